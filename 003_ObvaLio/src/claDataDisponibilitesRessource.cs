/*
 * Holds one resource's available, assigned and balance figures for one slot and turns each figure
 * into a background brush for display. A brush assigned through BackgroundAffectes or
 * BackgroundSolde overrides the colour chosen from the value and raises PropertyChanged; setting
 * it back to null restores the value-based colour.
 */
using System.ComponentModel;
using System.Windows.Media;

namespace ObvaLio
{
    public class claDataDisponibilitesRessource : INotifyPropertyChanged
    {
        private readonly SolidColorBrush _blueBrush = new SolidColorBrush(Color.FromRgb(0, 176, 240));
        private readonly SolidColorBrush _greenBrush = new SolidColorBrush(Color.FromRgb(146, 208, 80));
        private claRessourcesBesoinDisponibilites.ValueCell _valueCell;

        public double Disponible { get; set; }

        /// <summary>
        /// Zero, negative or not-a-number values give a transparent background; only a positive
        /// value gets the first brush.
        /// </summary>
        public Brush BackgroundDisponible
        {
            get
            {
                return !(this.Disponible > 0) ? Brushes.Transparent : _blueBrush;
            }
        }

        public double Affectes { get; set; }

        public Brush BackgroundAffectes
        {
            get
            {
                // Changing Affectes raises no notification, so a bound view only shows a new
                // computed colour when it reads the property again.
                return _backgroundAffectes ?? (!(this.Affectes > 0) ? Brushes.Transparent : _blueBrush);
            }
            set
            {
                _backgroundAffectes = value;
                OnPropertyChanged();
            }
        }

        public double Solde { get; set; }

        public bool IsLastFromDate { get; set; }

        /// <summary>
        /// Created once in the constructor and exposed without a setter, so bindings keep seeing
        /// the same cell object.
        /// </summary>
        public claRessourcesBesoinDisponibilites.ValueCell ValueCell
        {
            get { return _valueCell; }
        }

        public Brush BackgroundSolde
        {
            get
            {
                return _backgroundSolde ?? (!(this.Solde > 0) ? Brushes.Transparent : _greenBrush);
            }
            set
            {
                _backgroundSolde = value;
                OnPropertyChanged();
            }
        }

        private Brush _backgroundAffectes;
        private Brush _backgroundSolde;

        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propName = null)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propName));
        }

        public claDataDisponibilitesRessource()
        {
            this.Disponible = 0;
            this.Affectes = 0;
            this.Solde = 0;
            this.IsLastFromDate = false;
            _valueCell = new claRessourcesBesoinDisponibilites.ValueCell();
        }
    }
}
