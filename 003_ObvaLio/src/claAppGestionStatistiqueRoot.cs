using ObvaLio.AppLayer;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;

namespace ObvaLio
{
    /// <summary>
    /// Base for the statistics views. It runs the calculation for a date range and interval, keeps
    /// the resulting tables, and records which slot starts exist on each date.
    /// </summary>
    [Obfuscation(Exclude = true, ApplyToMembers = false)]
    public abstract class claAppGestionStatistiqueRoot
    {
        #region Variables

        /// <summary>
        /// Objet gérant les fonctionnalité de l'application
        /// </summary>
        protected claBag _oBag;

        /// <summary>
        /// Objet Planning
        /// </summary>
        protected ClaAppPlanning _oPlanning;

        /// <summary>
        /// Pouvoir utiliser un claPeriode
        /// </summary>
        protected claAppCalculBesoinsDisponibilites _claCalcul;

        /// <summary>
        /// Liste des creneau en plus de la plage d'intervant
        /// </summary>
        protected Dictionary<DateTime,List<int>> _colDateCreneau;

        /// <summary>
        /// Retourne un DataTable des besoin
        /// </summary>
        protected DataTable _dtBesoins;

        /// <summary>
        /// Retourne un DataTable des disponibilites et affectations
        /// </summary>
        protected DataTable _dtDisponibilite;

        /// <summary>
        /// Retourne un DataTable des totaux
        /// </summary>
        protected DataTable _dtTotaux;

        /// <summary>
        /// Retourne un DataTable des solde ressource
        /// </summary>
        protected DataTable _dtSolde_Ressources;

        /// <summary>
        /// Reprensenter un objet claBesoins contenant les ressource et la dispo pour chaque besoin
        /// </summary>
        protected List<claBesoins> _lstBesoinsCalcules;

        /// <summary>
        /// Date Debut
        /// </summary>
        protected DateTime _dteDateDeb;

        /// <summary>
        /// Date Fin
        /// </summary>
        protected DateTime _dteDateFin;

        /// <summary>
        /// Interval: heures, journée, etc
        /// </summary>
        protected eTypeInterval _eInterval;
        #endregion

        #region Properties
        /// <summary>
        /// Date de debut sélectionnée
        /// </summary>
        public DateTime DateDebut { get => _dteDateDeb; set => _dteDateDeb = value; }

        /// <summary>
        /// Date de fin sélectionnée
        /// </summary>
        public DateTime DateFin { get => _dteDateFin; set => _dteDateFin = value; }

        /// <summary>
        /// Interval souhaité. Heure, jour, semaine ou mois
        /// </summary>
        public eTypeInterval Interval { get => _eInterval; set => _eInterval = value; }

        #endregion

        #region Constructor
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        /// <param name="p_oBag">Object Global Gérant les fonctions de l'application</param>
        public claAppGestionStatistiqueRoot(claBag p_oBag, ref ClaAppPlanning p_oPlanning)
        {
            _oBag = p_oBag;

            _oPlanning = p_oPlanning;

            // The calculator is created once per instance and shares this bag and planning, so
            // every call to LancerCalcul reuses it.
            _claCalcul = new claAppCalculBesoinsDisponibilites(_oBag, _oPlanning);

            // Only f_Crenaux fills this, and it empties it first on each call, so only slots from
            // the latest run stay in it.
            _colDateCreneau = new Dictionary<DateTime, List<int>>();

            // Stays null until f_ChargerBesoinsDesRessources builds it.
            _lstBesoinsCalcules = null;
        }
        #endregion

        /// <summary>
        /// Lancer le calcul
        /// </summary>
        /// <param name="p_dteDateDeb">Date debut à Calculer</param>
        /// <param name="p_dteDateFin">Date fin à calculer</param>
        /// <param name="p_eInterval">Calcul par Heure, jour,semaine, mois</param>
        public virtual Boolean LancerCalcul(List<claAppGestionBesoin> p_lstSelectionBesoins, eTypeInterval p_eInterval, DateTime p_dteDateDeb = default(DateTime), DateTime p_dteDateFin = default(DateTime))
        {
            // A default date or a year up to 1900 counts as unset. With neither date given, the
            // range is now to now plus one day.
            if (p_dteDateDeb == default(DateTime) || p_dteDateDeb.Year <= 1900)
                p_dteDateDeb = DateTime.Now;

            if (p_dteDateFin == default(DateTime) || p_dteDateFin.Year <= 1900)
            {
                p_dteDateFin = DateTime.Now.AddDays(1);
            }
            // An interval of aucun is calculated hourly.
            if (p_eInterval == eTypeInterval.aucun)
                p_eInterval = eTypeInterval.Heure;

            // Runs after the defaults are applied, and returns false before any progress window is
            // started.
            if (_oBag == null | _oPlanning == null)
                return false;

            #region Lancement de la Progression
            _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#1865", "Calcul des besoins en cours");
            _oBag.Progression.EtatText = _oBag.Local.GetText(Asy.Id_Res, "_#0043", "Etat");
            // The cancel button is hidden, so the user cannot stop the run once it starts.
            _oBag.Progression.AfficherBoutonAnnuler = false;
            _oBag.Progression.Start();
            #endregion

            _oBag.Progression.ModifierProgression1(10, _oBag.Local.GetText(Asy.Id_Res, "#0000", "Chargement des besoins"));

            // The selection is passed by ref, so the calculator may replace the caller's list.
            if (!_claCalcul.Lancer_Calcul(p_dteDateDeb, p_dteDateFin, p_eInterval, ref p_lstSelectionBesoins))
            {
                _oBag.Progression.Stop();
                return false;
            }

            // The tables are read only after Lancer_Calcul has run. They are the calculator's own
            // table references.
            _dtBesoins = _claCalcul.DtBesoins;

            _dtDisponibilite = _claCalcul.Disponibilites;

            _dtTotaux = _claCalcul.Totaux;

            _dtSolde_Ressources = _claCalcul.Solde_Ressources;

            // Must run after Lancer_Calcul, because it reads the calculator's Creneaux table.
            f_Crenaux();

            _oBag.Progression.Stop();

            return true;
        }

        /// <summary>
        /// Lister les dates et créneaux qui ne sont pas inclus dans la plage d'intervenant
        /// Ex: Du lundi au vendredi de 8h à 12h, 
        /// le Samedi sera hors creneau meme si il y a des besoins et des affectations
        /// de plus si vous avez un intervenant du lundi au vendredi de 13 à 16
        /// le crenau 8h à 12h sera aussi hors de ce creneau
        /// </summary>
        private void f_Crenaux()
        {
            // An empty filter returns every row. Sorting by Date then De makes each new date's
            // list start in ascending order.
            var w_RowsPlageinter = _claCalcul.Creneaux.Select("", "Date, De");

            _colDateCreneau.Clear();

            foreach (DataRow w_drPlageinter in w_RowsPlageinter)
            {
                // A repeated Date/De pair is kept once. Keys compare on the full DateTime, time of
                // day included.
                if (_colDateCreneau.ContainsKey((DateTime)w_drPlageinter["Date"]))
                {
                    if (!_colDateCreneau[(DateTime)w_drPlageinter["Date"]].Contains((int)w_drPlageinter["De"]))
                        _colDateCreneau[(DateTime)w_drPlageinter["Date"]].Add((int)w_drPlageinter["De"]);
                }
                else
                    _colDateCreneau.Add((DateTime)w_drPlageinter["Date"], new List<int>() { (int)w_drPlageinter["De"] });
            }
        }

        /// <summary>
        /// Builds one claBesoins for each consecutive run of rows with the same Id_Besoin. Rows
        /// must be grouped by need: ids 1,1,2,1 give three entries.
        /// </summary>
        private void f_ChargerBesoinsDesRessources()
        {
            int tpt = 0;
            claBesoins _curBesoins = null;
            claRessource _curRessource = null;
            _lstBesoinsCalcules = new List<claBesoins>();

            foreach (DataRow drBesoins in _dtBesoins.Rows)
            {
                tpt++;
                // Percent is rows done times 100 over total rows, rounded. For example, 1 of 3
                // gives 33.
                _oBag.Progression.ModifierProgression1((short)Math.Round((double)(tpt * 100) / (double)_dtBesoins.Rows.Count), _oBag.Local.GetText(Asy.Id_Res, "#0000", $"Calcul pour le besoin {drBesoins["Lib_Besoin"]}"));
                // The date plus slot start is the key in both PlageBesoins and CollectionDispos.
                var _key = new Tuple<DateTime, int>((DateTime)drBesoins["Date"], (int)drBesoins["De"]);


                if (_curBesoins == null || _curBesoins.IdBesoin != (int)drBesoins["Id_Besoin"])
                {

                    var _lstRessource = new List<claRessource>();
                    _curRessource = new claRessource() { IdRessource = drBesoins["Code_Ressource"].ToString(), Libelle = drBesoins["Lib_Ressource"].ToString() };
                    // Dictionary.Add throws if the same resource already has this date and slot.
                    _curRessource.PlageBesoins.Add(_key, (double)drBesoins["Qte"]);
                    _lstRessource.Add(_curRessource);
                    _curBesoins = new claBesoins() { IdBesoin = (int)drBesoins["Id_Besoin"], Libelle = (string)drBesoins["Lib_Besoin"], ListeRessource = _lstRessource };
                    _lstBesoinsCalcules.Add(_curBesoins);
                }
                else
                {
                    // Linear search, by resource code, among the current need's resources.
                    bool trouve = false;
                    foreach (var _curR in _curBesoins.ListeRessource)
                    {
                        if (_curR.IdRessource == drBesoins["Code_Ressource"].ToString())
                        {
                            _curR.PlageBesoins.Add(_key, (double)drBesoins["Qte"]);
                            trouve = true;
                            break;
                        }
                    }
                    if (!trouve)
                    {
                        _curRessource = new claRessource() { IdRessource = (string)drBesoins["Code_Ressource"], Libelle = (string)drBesoins["Lib_Ressource"] };
                        _curRessource.PlageBesoins.Add(_key, (double)drBesoins["Qte"]);
                        _curBesoins.ListeRessource.Add(_curRessource);
                    }
                }
                // The dictionary is changed in place. Assigning it back stores the same reference.
                var _colDispo = _curBesoins.CollectionDispos;
                f_ListerDisposAffectation(drBesoins, _colDispo, _key);
                _curBesoins.CollectionDispos = _colDispo;
            }
        }

        /// <summary>
        /// Reads the columns named Id_Rs_&lt;id&gt;_&lt;state&gt; from one need row. It merges them
        /// into one claDisponibilite per secondary resource for the key, and rows sharing a key add
        /// to the same entries.
        /// </summary>
        private void f_ListerDisposAffectation(DataRow p_drDataRow, Dictionary<Tuple<DateTime, int>, List<claDisponibilite>> p_colDispo, Tuple<DateTime, int> p_key)
        {
            List<claDisponibilite> dispos = new List<claDisponibilite>();
            claDisponibilite _curDispo = null;
            int _intCurId = 0;
            //instance de gestion des ressources secondaires
            claAppGestionRessourceSecondaire g = new claAppGestionRessourceSecondaire(_oBag, _oPlanning);

            // The key must exist before Find is called on its list.
            if (!p_colDispo.ContainsKey(p_key))
                p_colDispo.Add(p_key, new List<claDisponibilite>());
            //on parcourt toutes les colonnes du dataset
            foreach (DataColumn _oDC in _dtBesoins.Columns)
            {

                //on saute la colonne s'il elle contient   
                //- si elle n'a pas un id similaire à "Id_Rs_ number"
                //- si son champs est null
                if (_oDC.ColumnName.Contains("Id_Rs") && Regex.IsMatch(_oDC.ColumnName, @"^Id_Rs_\d") && !(p_drDataRow[_oDC.ColumnName] is DBNull))
                {
                    //on recupere l'id de la ressource secondaire courante
                    int w_intCurId;
                    // Splitting on '_' puts the id at index 2 and the state at index 3. For
                    // example, "Id_Rs_12_Solde" gives 12 and "Solde".
                    if (int.TryParse(_oDC.ColumnName.Split('_').GetValue(2).ToString(), out w_intCurId))
                    {

                        //si l'id courant est different de l'id de la ressource courante ou null
                        //on doit créer une nouvelle ressource
                        if (w_intCurId != _intCurId)
                        {

                            g.Decharger();
                            _curDispo = null;
                            //on charge notre claAppGestionRessourceSecondaire avec le nouvel id 
                            if (g.Charger(w_intCurId))
                            {
                                _curDispo = p_colDispo[p_key].Find(x => x.ID == w_intCurId);
                                // The need and resource pair must have a row in
                                // Besoin_Ressource_Secondaire, because ORDRE is read from it
                                // directly.
                                var _ordreDB = _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.FindByID_BESOINID_RS((int)p_drDataRow["Id_Besoin"], w_intCurId);
                                int _ordre = _ordreDB.ORDRE;
                                if (_curDispo == null)
                                {
                                    // Solde starts at Double.MaxValue so the first Min takes the
                                    // row's value. After that, Solde keeps the lowest balance,
                                    // Dispo the highest, and Affecte the sum. Affectes of 2 then 3
                                    // gives 5.
                                    _curDispo = new claDisponibilite() { ID = g.Identifiant, Libelle = g.Libelle, Solde = Double.MaxValue, Ordre = _ordre };
                                    p_colDispo[p_key].Add(_curDispo);
                                }
                                _intCurId = w_intCurId;
                            }
                        }

                        // si les champ à remplir sont differents de null
                        //ou qu'il a été intialisé avant
                        if (_curDispo != null)
                        {
                            string w_strEtatRessource = _oDC.ColumnName.Split('_').GetValue(3).ToString();

                            switch (w_strEtatRessource)
                            {
                                case "Affectes":
                                    _curDispo.Affecte += (Double)p_drDataRow[_oDC.ColumnName];
                                    break;
                                case "Solde":
                                    _curDispo.Solde = Math.Min(_curDispo.Solde, (Double)p_drDataRow[_oDC.ColumnName]);
                                    break;
                                case "Dispo":
                                    // The Dispo column must hold an Int32, or the unboxing cast
                                    // throws.
                                    _curDispo.Dispo = Math.Max(_curDispo.Dispo, (int)p_drDataRow[_oDC.ColumnName]);
                                    break;
                            }
                        }
                    }
                }
            }
            if (!p_colDispo.ContainsKey(p_key))
                p_colDispo.Add(p_key, dispos);
            else
                p_colDispo[p_key].AddRange(dispos);
        }
    }
}
