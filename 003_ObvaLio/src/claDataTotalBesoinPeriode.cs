/*
 * Accumulates, for one slot identified by a date and an integer start, the total and the assigned
 * quantity of a need, and derives a balance and display brushes from them. Both setters reject
 * negative values, and Solde is computed on each read rather than stored. A separate per-resource
 * balance, SoldeRessources, is summed through AddSoldeRessource, which counts each resource id
 * once. Brushes set explicitly override the value-based colours and raise PropertyChanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;

namespace ObvaLio
{
    public class claDataTotalBesoinPeriode : INotifyPropertyChanged
    {
        double _decAffectes;
        double _decTotal;
        claRessourcesBesoinDisponibilites.ValueCell _valueCell;
        System.Windows.Media.Brush _brushAffectes;
        System.Windows.Media.Brush _brushSold;
        /// <summary>
        /// Ids already counted into SoldeRessources; the shown code only ever adds to it.
        /// </summary>
        List<int> _lstIdRessourceAjoutees;

        public bool Added { get; set; }

        public DateTime DebutPeriode { get; set; }
        public int _intDebut { get; set; }

        public double Total
        {
            get { return _decTotal; }
            // A negative value is ignored and the previous total is kept.
            set { if (value >= 0) _decTotal = value; }
        }

        public double Solde
        {
            get
            {
                // Only a shortfall is reported: Affectes 3 and Total 5 give -2, while Affectes 6
                // and Total 5 give 0.
                return Math.Min(0, this._decAffectes - this._decTotal);
            }
        }

        /// <summary>
        /// Propriété utilisé car il peu avoir plusieurs "TotalParDate" par ressource
        /// cependant il ne faut afficher qu'une fois le solde pour cette même ressource
        /// Il faut donc un solde spécifique a ressource donc ce champ ce fait.
        /// </summary>
        public double SoldeRessources { get; set; }

        public double Affectes
        {
            get { return _decAffectes; }
            set { if (value >= 0) _decAffectes = value; }
        }

        public bool IsAffecte
        {
            get { return this.Affectes > 0; }
        }

        public System.Windows.Media.Brush BrushAffectes
        {
            get
            {
                // With no brush set, a new SolidColorBrush is created on every read while the slot
                // is assigned.
                if (_brushAffectes == null)
                {
                    if (this.IsAffecte == false)
                    {
                        return System.Windows.Media.Brushes.Transparent;
                    }
                    else
                    {
                        return new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(0, 176, 240));
                    }
                }

                return _brushAffectes;
            }
            set
            {
                _brushAffectes = value;
                OnPropertyChanged();
            }
        }



        public bool IsSolde
        {
            get { return this.Solde > 0; }
        }



        /// <summary>
        /// Same rule as BrushAffectes, but driven by IsSolde and the second colour.
        /// </summary>
        public System.Windows.Media.Brush BrushSolde
        {
            get
            {
                if (_brushSold == null)
                {
                    if (this.IsSolde == false)
                    {
                        return System.Windows.Media.Brushes.Transparent;
                    }
                    else
                    {
                        return new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(146, 208, 80));
                    }
                }

                return _brushSold;
            }
            set
            {
                _brushSold = value;
                OnPropertyChanged();
            }
        }

        public bool IsLastFromDate { get; set; }

        public claRessourcesBesoinDisponibilites.ValueCell ValueCell
        {
            get { return _valueCell; }
        }

        /// <summary>
        /// Méthode qui définis le solde pour nos ressource. Le solde n'est pas multiplié pour un même Id de ressource
        /// </summary>
        /// <param name="p_idRess">id de la ressource</param>
        /// <param name="p_decSolde">valeur du solde pour cette ressource</param>
        public void AddSoldeRessource(int p_idRess, double p_decSolde)
        {
            // First value wins per resource: adding 2.5 then 1.0 for id 4 leaves SoldeRessources
            // at 2.5, and a later 1.0 for id 7 raises it to 3.5.
            if ((_lstIdRessourceAjoutees.Contains(p_idRess)) == false)
            {
                SoldeRessources += p_decSolde;
                _lstIdRessourceAjoutees.Add(p_idRess);
            }
            else
            {
                return;
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propName = null)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propName));
        }

        /// <summary>
        /// Starts with zero figures, an empty id list and its own ValueCell.
        /// </summary>
        public claDataTotalBesoinPeriode(DateTime p_DebutPeriode, int p_intDebut)
        {
            this.DebutPeriode = p_DebutPeriode;
            this._intDebut = p_intDebut;
            this.Added = false;
            _decAffectes = 0;
            _decTotal = 0;
            SoldeRessources = 0;
            _lstIdRessourceAjoutees = new List<int>();
            IsLastFromDate = false;
            _valueCell = new claRessourcesBesoinDisponibilites.ValueCell();
        }

        public override string ToString()
        {
            // Shows date, start and total separated by fixed markers; the date uses the current
            // culture's default format.
            return this.DebutPeriode.ToString() + " - " + this._intDebut + " ** " + _decTotal.ToString();
        }
    }
}
