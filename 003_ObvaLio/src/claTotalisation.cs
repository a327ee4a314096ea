/*
 * Accumulates or overwrites a double per date and slot key, where Tuple keys compare by value so
 * equal dates and slots share one entry; failures in Add and Set are logged through the bag and
 * reported as a boxed false.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class claTotalisation
    {
        /// <summary>
        /// Collection des totaux
        /// </summary>
        private Dictionary<Tuple<DateTime, int>, double> _colTotaux;

        private claBag _oBag;

        /// <summary>
        /// Indexes directly, so a key that was never added throws KeyNotFoundException instead of
        /// returning zero.
        /// </summary>
        public double get_Total(Tuple<DateTime, int> p_key)
        {
            return _colTotaux[p_key];        
        }

        public Dictionary<Tuple<DateTime, int>, double> ListeTotaux { get => _colTotaux; }

        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public claTotalisation(claBag p_oBag)
        {
            _oBag = p_oBag;
            _colTotaux = new Dictionary<Tuple<DateTime, int>, double>(); 
        }

        /// <summary>
        /// Ajouter une valeur au total de la clé date / créneau
        /// </summary>
        /// <param name="p_key">Date et créneau</param>
        /// <param name="p_intValeur">Valeur à ajouter</param>
        public Object Add(Tuple<DateTime, int> p_key, Double p_intValeur)
        {
            try
            {
                // Example: Add((d, 8), 2) then Add((d, 8), 3) leaves 5 for that key; a null key
                // makes the dictionary throw, which the catch turns into false.
                if (_colTotaux.ContainsKey(p_key))
                {
                    _colTotaux[p_key] += p_intValeur;
                }
                else
                {
                    _colTotaux.Add(p_key, p_intValeur);
                }
            }
            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }

            return true;
        }

        public Object Set(Tuple<DateTime, int> p_key, Double p_intValeur)
        {
            try
            {
                // Same as Add but replaces the stored value, so Set((d, 8), 1) after the sums
                // above leaves 1.
                if (_colTotaux.ContainsKey(p_key))
                {
                    _colTotaux[p_key] = p_intValeur;
                }
                else
                {
                    _colTotaux.Add(p_key, p_intValeur);
                }
            }
            catch (Exception ex)
            {
                _oBag.AjouterJournalEtTrace(ex.StackTrace);
                return false;
            }

            return true;
        }
    }
}
