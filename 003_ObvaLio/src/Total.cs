/*
 * Holds one numeric total for a date and time slot and derives WPF brushes from its value for
 * display; only setting BackgroundColor notifies bound views through PropertyChanged.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Media;

namespace ObvaLio
{
    public class Total : INotifyPropertyChanged
    {
        private Brush _backgroundColor;
        public DateTime Date { get; set; }
        public Tuple<DateTime, int> Creneau { get; set; }
        public double Value { get; set; }
        public claRessourcesBesoinDisponibilites.ValueCell ValueCell { get; set; }
        public Brush BackgroundColor
        {
            get
            {
                // Until a brush is assigned, the colour is derived: a Value of 3 gives red, while
                // 0 or a negative value gives transparent.
                if (_backgroundColor == null)
                {
                    if (Value > 0)
                        return Brushes.Red;
                    else
                        return Brushes.Transparent;
                }

                return _backgroundColor;
            }
            set
            {
                _backgroundColor = value;
                OnPropertyChanged(nameof(BackgroundColor));
            }
        }

        public Brush ForegroundColor
        {
            get
            {
                // Always derived and never stored; white text matches the red default background
                // whenever Value is above zero.
                if (Value > 0)
                    return Brushes.White;
                else
                    return Brushes.Black;
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged([CallerMemberName] string propName = null)
        {
            // The null-conditional call skips raising the event when no handler is attached.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propName));
        }

        public bool IsLastFromDate { get; set; }
    }
}
