/*
 * Describes one resource's availability for a need: per-slot figures keyed by a date and an
 * integer start, created on demand by getDisponibilites, plus column headings read through the
 * shared bag. The nested ValueCell is the observable cell the data classes share for binding, and
 * TotalMax pairs a date with such a cell and picks alert colours from its value.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class claRessourcesBesoinDisponibilites
    {
        #region trads

        /// <summary>
        /// Each heading is fetched through the bag's Local.GetText on every read; nothing is cached
        /// in this class.
        /// </summary>
        public string tradSoldeDisponibilites
        {
            get
            {
                return _oBag.Local.GetText(1, @"_#1887", @"Solde disponibilités");
            }
        }

        public string tradDisponibilites
        {
            get
            {
                return _oBag.Local.GetText(1, @"_#1884", @"Disponibilités");
            }
        }

        public string tradAffectesBesoin
        {
            get
            {
                return _oBag.Local.GetText(1, @"_#1886", @"Affectés à ce besoin");
            }
        }

        #endregion

        private readonly claBag _oBag;

        public long Identifiant { get; set; }
        public string Libelle { get; set; }
        public Dictionary<Tuple<DateTime, int>, claDataDisponibilitesRessource> Disponibilites { get; set; }

        public claRessourcesBesoinDisponibilites(long p_lngId, string p_strLibelle, claBag p_bag)
        {
            Identifiant = p_lngId;
            Libelle = p_strLibelle;
            _oBag = p_bag;
            Disponibilites = new Dictionary<Tuple<DateTime, int>, claDataDisponibilitesRessource>();
        }

        public claDataDisponibilitesRessource getDisponibilites(DateTime p_date, int p_intDebut)
        {
            return getDisponibilites(new Tuple<DateTime, int>(p_date, p_intDebut));
        }

        /// <summary>
        /// Creates and stores an empty record for an unknown slot, so callers that only want to
        /// test presence should use DisponibiliteExiste, which adds nothing.
        /// </summary>
        public claDataDisponibilitesRessource getDisponibilites(Tuple<DateTime, int> p_Key)
        {
            if (!Disponibilites.ContainsKey(p_Key))
            {
                Disponibilites.Add(p_Key, new claDataDisponibilitesRessource());
            }
            return Disponibilites[p_Key];
        }

        public bool DisponibiliteExiste(DateTime p_date, int p_intDebut)
        {
            return DisponibiliteExiste(new Tuple<DateTime, int>(p_date, p_intDebut));
        }

        public bool DisponibiliteExiste(Tuple<DateTime, int> p_Key)
        {
            return Disponibilites.ContainsKey(p_Key);
        }

        public class TotalMax
        {
            public DateTime Date { get; set; }
            private ValueCell _valueCell;
            /// <summary>
            /// When no cell has been assigned, every read returns a fresh empty ValueCell that is
            /// not stored, so changes made to it are lost and each read gives a different object.
            /// </summary>
            public ValueCell Value
            {
                get
                {
                    if (_valueCell == null)
                    {
                        return new ValueCell();
                    }

                    return _valueCell;
                }
                set
                {
                    _valueCell = value;
                }
            }


            public System.Windows.Media.Brush BackgroundColor
            {
                get
                {
                    // Zero, negative or not-a-number values give transparent; only a positive
                    // value turns the cell red.
                    if (!(Value.Value > 0))
                    {
                        return System.Windows.Media.Brushes.Transparent;
                    }
                    else
                    {
                        return System.Windows.Media.Brushes.Red;
                    }
                }
            }

            public System.Windows.Media.Brush ForegroundColor
            {
                get
                {
                    // Black text on the transparent cell, white text on the red one.
                    if (!(Value.Value > 0))
                    {
                        return System.Windows.Media.Brushes.Black;
                    }
                    else
                    {
                        return System.Windows.Media.Brushes.White;
                    }
                }
            }
        }

        public class ValueCell : System.ComponentModel.INotifyPropertyChanged
        {
            private double _value;
            public double Value
            {
                get { return _value; }
                set
                {
                    // Notifies only on an actual change, so assigning the same value raises no
                    // event.
                    if (_value != value)
                    {
                        _value = value;
                        OnPropertyChanged("Value");
                    }
                }
            }

            private bool _isLastFromDate;
            public bool IsLastFromDate
            {
                get { return _isLastFromDate; }
                set
                {
                    if (_isLastFromDate != value)
                    {
                        _isLastFromDate = value;
                        OnPropertyChanged("IsLastFromDate");
                    }
                }
            }

            private bool _isSelected;
            public bool IsSelected
            {
                get { return _isSelected; }
                set
                {
                    if (_isSelected != value)
                    {
                        _isSelected = value;
                        OnPropertyChanged("IsSelected");
                    }
                }
            }

            public ValueCell() { }

            /// <summary>
            /// Fills the fields directly, so construction raises no PropertyChanged.
            /// </summary>
            public ValueCell(double p_value, bool p_isLast, bool p_isSelected = false) { this._value = p_value; _isLastFromDate = p_isLast; _isSelected = p_isSelected; }

            public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
            /// <summary>
            /// The setters above pass property names explicitly; CallerMemberName only supplies the
            /// name when the argument is omitted.
            /// </summary>
            protected void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propName = null)
            {
                if (PropertyChanged != null)
                    PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propName));
            }
        }
    }
}
