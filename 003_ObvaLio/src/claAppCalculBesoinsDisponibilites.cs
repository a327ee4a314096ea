/*
 * Computes, for a date range cut into fixed slots of 15, 30 or 60 minutes or a whole day, how much
 * of each need the planned tasks require and how the secondary resources' availability is shared
 * out among those needs. Lancer_Calcul runs a fixed sequence: build the in-memory tables, turn
 * planned tasks into raw timed need rows, condense them into one line per need, machine and slot
 * with a peak total, register the filtered needs, then walk slot by slot handing each secondary
 * resource's balance to the needs in their configured order. The methods share state only through
 * the fields, and results accumulate in the DataTables and dictionaries that the properties
 * expose. Progress is shown through the bag's progression display during the run.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CalreVo.Data;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Holds the state of one calculation run; every property returns the live table or dictionary
    /// held in a field, so a reader sees the changes made by later steps.
    /// </summary>
    public class claAppCalculBesoinsDisponibilites
    {
        /// <summary>
        /// Peak-total collections keyed by need id, created on demand by f_getTotaux;
        /// f_calculTotalBesoin writes TotalMax into them and f_Calculs reads it back to seed the
        /// Solde column of Solde_Ressources.
        /// </summary>
        Dictionary<long, CollectionTotalBesoins> _colTotaux = new Dictionary<long, CollectionTotalBesoins>();
        /// <summary>
        /// Remaining need balance per slot, keyed by need id; an entry is created in f_Calculs the
        /// first time a need is processed and its slot value is overwritten after each allocation.
        /// </summary>
        Dictionary<long, CollectionSoldeBesoins> _colSolde = new Dictionary<long, CollectionSoldeBesoins>();
        /// <summary>
        /// Per-need calculation objects keyed by need id, created by f_getCalculBesoin during
        /// f_Charger_Besoins; f_Calculs reads this dictionary with its indexer, so a need that
        /// never passed through f_Charger_Besoins raises KeyNotFoundException there and the run
        /// returns false.
        /// </summary>
        Dictionary<long, claDataBesoinDisponibilites> _colCalculs = new Dictionary<long, claDataBesoinDisponibilites>();
        /// <summary>
        /// Per-secondary-resource results keyed by RS id, filled by f_Ajoute_Dispo_Ressource,
        /// f_Ajoute_Solde_Ressource and f_Ajoute_Affectation_Besoin_Sur_Ressource; the constructor
        /// replaces this first instance with a new empty dictionary.
        /// </summary>
        Dictionary<int, claDataRessourcesBesoin> _colRessourceBesoin = new Dictionary<int, claDataRessourcesBesoin>();
        /// <summary>
        /// Cache of secondary resource labels by id, filled by f_getLibelleRessource so a label is
        /// resolved through the Factory only until one lookup succeeds.
        /// </summary>
        Dictionary<int, string> w_lstRessourceLibelle = new Dictionary<int, string>();

        /// <summary>
        /// Returns the same dictionary object as Collection_Ressources_Besoins.
        /// </summary>
        public Dictionary<int, claDataRessourcesBesoin> CollectionRessourcesBesoins
        {
            get { return _colRessourceBesoin; }
        }
        public Dictionary<long, claDataBesoinDisponibilites> CollectionCalculs
        {
            get { return _colCalculs; }
        }
        public Dictionary<long, CollectionTotalBesoins> CollectionTotaux
        {
            get { return _colTotaux; }
        }
        /// <summary>
        /// Exposes _colSolde under this name; callers must use the spelling as it stands.
        /// </summary>
        public Dictionary<long, CollectionSoldeBesoins> CollectionSodle
        {
            get { return _colSolde; }
        }
        #region parametres
        /// <summary>
        /// Source of the progression display and of the localised texts used for titles and shift
        /// labels.
        /// </summary>
        claBag _oBag;
        /// <summary>
        /// Planning that supplies tasks, needs, secondary resources, their links, the calendar and
        /// the typed dataset read by the calculation.
        /// </summary>
        ObvaLio.AppLayer.ClaAppPlanning _oPlanning;

        #endregion

        #region Datatables


        /// <summary>
        /// Container that owns every DataTable built by f_Initialise_Dataset; a new DataSet
        /// replaces the previous one each time the tables are initialised.
        /// </summary>
        DataSet _oDsSource;
        /// <summary>
        /// Raw need rows, one per task, need and calendar stretch, with full DateTime bounds;
        /// written by f_Ajoute_BesoinBruts_Table and read only by f_Charger_Besoins.
        /// </summary>
        DataTable _oDtBesoinsBruts;
        /// <summary>
        /// Condensed lines, one per need, machine code and slot, with De and A in minutes from
        /// midnight; f_Calculs allocates against Solde_Ligne and writes the Id_Rs_{id} columns.
        /// </summary>
        DataTable _oDtBesoins;
        /// <summary>
        /// Availability rows copied from each secondary resource's calendar dataset, repeated for
        /// each need loaded in f_Charger_Besoins_Bruts.
        /// </summary>
        DataTable _oDtDispos;
        /// <summary>
        /// One row per need and slot, created by f_calculTotalBesoin with Total, Affectes and Solde
        /// at 0.
        /// </summary>
        DataTable _oDtTotaux;
        /// <summary>
        /// One row per slot that holds at least one line, carrying the shift number, label and
        /// colour picked in f_Charger_Besoins.
        /// </summary>
        DataTable _oDtCreneaux;
        /// <summary>
        /// One row per need and slot; Solde starts from the peak total and grows by each amount
        /// allocated, and Total marks that f_Calculs has processed the slot.
        /// </summary>
        DataTable _oDtSoldesRessources;
        /// <summary>
        /// One row per RS and slot with the amount allocated to each need and the balance left
        /// after the latest allocation.
        /// </summary>
        DataTable _oDtTotauxRessources;
        /// <summary>
        /// One row per RS listing the needs that received some of it, stored in numbered slots
        /// rather than by need id.
        /// </summary>
        DataTable _oDtTotauxRessourcesBesoins;

        Dictionary<int, Dictionary<string, List<claBesoinPeriode>>> _lstRessources;
        /// <summary>
        /// One availability controller per secondary resource id, filled by
        /// f_Initialise_Disponibilites_RS and queried for each slot by f_getDisponibilites_RS.
        /// </summary>
        Dictionary<int, claControleurDisponibilitesRS> _odicCtrlDisponibilites;
        /// <summary>
        /// Number of needs counted while Totaux_Ressources was built; it bounds the numbered-slot
        /// search in f_Ajoute_Total_Ressource_Besoin.
        /// </summary>
        int _intMaxBesoins;

        #endregion

        #region Parametres de Travail
        /// <summary>
        /// Ids of the needs to compute: the filter's own needs plus those collected by
        /// f_Recherche_Besoin_Associe; f_Calculs skips every need not listed, and the field stays
        /// null until f_Initialise_Filtres runs.
        /// </summary>
        private List<int> _lstIdBesoinsFiltre;
        /// <summary>
        /// The caller's filter list itself, held by reference, read by f_Ressource_A_Calculer; null
        /// from construction until f_Initialise_Filtres.
        /// </summary>
        private List<claAppGestionBesoin> _lstFiltreBesoins;
        #endregion
        #region Propriétés
        public DataTable DtBesoins
        {
            get { return _oDtBesoins; }
        }
        public DataTable Creneaux
        {
            get { return _oDtCreneaux; }
        }
        public DataTable Solde_Ressources
        {
            get { return _oDtSoldesRessources; }
        }
        public DataTable Disponibilites
        {
            get { return _oDtDispos; }
        }
        public DataTable Totaux
        {
            get { return _oDtTotaux; }
        }
        public DataTable Totaux_Ressources
        {
            get { return _oDtTotauxRessources; }
        }
        public DataTable Totaux_Ressources_Besoins
        {
            get { return _oDtTotauxRessourcesBesoins; }
        }
        public Dictionary<int, claDataRessourcesBesoin> Collection_Ressources_Besoins
        {
            get { return _colRessourceBesoin; }
        }

        #endregion

        /// <summary>
        /// Stores the bag and the planning only; no DataTable exists until Lancer_Calcul calls
        /// f_Initialise_Dataset, so the table properties return null before the first run.
        /// </summary>
        public claAppCalculBesoinsDisponibilites(claBag p_claBag, ObvaLio.AppLayer.ClaAppPlanning p_Planning)
        {
            _oBag = p_claBag;
            _oPlanning = p_Planning;

            // Controllers are added per resource later, in f_Initialise_Disponibilites_RS.
            _odicCtrlDisponibilites  = new Dictionary<int, claControleurDisponibilitesRS>();

            // Incremented once per need by f_Initialise_DataTable_TotauxRessources.
            _intMaxBesoins = 0;
            _colRessourceBesoin = new Dictionary<int, claDataRessourcesBesoin>();
            // Keeps f_Ressource_A_Calculer returning false until a filter is registered.
            _lstFiltreBesoins = null;

        }


        /// <summary>
        /// Runs the whole calculation for the period at the given slot size and returns true only
        /// when every checked step succeeds. The order matters: tables must exist before rows are
        /// written, f_Charger_Besoins reads the raw rows made by f_Charger_Besoins_Bruts, and
        /// f_Calculs reads the filter ids set by f_Initialise_Filtres. Every early return stops the
        /// progression first. p_listeFiltre is stored by reference in _lstFiltreBesoins and is not
        /// reassigned here.
        /// </summary>
        public bool Lancer_Calcul(DateTime  p_dteDebut, DateTime p_dteFin , eTypeInterval p_Interval,ref List<claAppGestionBesoin> p_listeFiltre)
        {
            _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#1893", "Calcul des données en cours ..."); 
            _oBag.Progression.EtatText = _oBag.Local.GetText(Asy.Id_Res, "_#0043", "Etat");
            _oBag.Progression.AfficherBoutonAnnuler = false;
            // The progression stays open for the whole run and is closed on every return path
            // below.
            _oBag.Progression.Start();


            if (!f_Initialise_Dataset()) { _oBag.Progression.Stop(); return false; }
            if (!f_Charger_Besoins_Bruts(p_dteDebut, p_dteFin, p_Interval)) { _oBag.Progression.Stop(); return false; }
            if (!f_Charger_Besoins(p_dteDebut, p_dteFin, p_Interval)) { _oBag.Progression.Stop(); return false; }
            // Its result is not tested; it always returns true, but it throws when p_listeFiltre
            // is null, and that exception leaves this method without stopping the progression.
            f_Initialise_Filtres(ref p_listeFiltre);

            // Allocation runs last, once needs, totals and filters are all in place.
            if (!f_Calculs(p_dteDebut, p_dteFin, p_Interval)) { _oBag.Progression.Stop(); return false; }
            _oBag.Progression.Stop();
            return true;

        }

        /// <summary>
        /// Allocates secondary resource availability to need lines slot by slot. For each slot it
        /// fetches the availability of every (need, RS) link from Besoin_Ressource_Secondaire, then
        /// walks those links by ORDRE, giving each line of a filtered need as much of the link's
        /// balance as it still lacks, and finally passes the RS's remaining balance on to the other
        /// links that use the same RS. Any exception inside the slot loop is written to the console
        /// and turns into false.
        /// </summary>
        private bool f_Calculs(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_Interval)
        {
            // Availability and running balance per (need id, RS id) for the current slot; cleared
            // and rebuilt at the start of every slot.
            Dictionary<Tuple<int, int>, claDisponibiliteRessourceSecondaire> dicRessourcesSecondaire = new Dictionary<Tuple<int, int>, claDisponibiliteRessourceSecondaire>();
            DateTime w_intCurrentDebut;
            DateTime w_intCurrentFin;
            Int32 w_intInterval = 0;
            Double w_intdisponibilite = 0;
            // Running total allocated to the lines of the current link row, rounded to a whole
            // number after each addition and reset to 0 once that row is done.
            Double w_attBesoin = 0;
            Dictionary<int, DataRow> w__lstPreMiereRessourceBesoins = new Dictionary<int, DataRow>();

            claTotalBesoinPeriode w_totaux = null;

            DataRow w_rowTtsRessources;
            #region Attribution Disponibilités RS
            int w_intCpt = 0;
            // Controllers are built before the slot loop and outside the try block, so an
            // exception raised while loading them propagates to Lancer_Calcul instead of producing
            // false.
            if (!f_Initialise_Disponibilites_RS(p_dteDebut, p_dteFin, p_Interval)) { return false; }
            #endregion
            // Slot length in minutes; Demi_Heure gives 30, so slots start at 00:00, 00:30, 01:00
            // and so on.
            switch (p_Interval)
            {
                case eTypeInterval.Quart_Heure:
                    w_intInterval = 15;
                    break;
                case eTypeInterval.Demi_Heure:
                    w_intInterval = 30;
                    break;
                case eTypeInterval.Heure:
                    w_intInterval = 60;
                    break;
                case eTypeInterval.Jour:
                    w_intInterval = 60 * 24;
                    break;
            }
            // Slots are aligned on midnight of the start day whatever the start time.
            w_intCurrentDebut = p_dteDebut.Date;
            w_intCurrentFin = w_intCurrentDebut.AddMinutes(w_intInterval);


            #region Comptage



            // Counts slots only to scale the progress bar. With Jour, a start anywhere on day D
            // and an end at midnight of D+1, the bound is midnight of D+2: slots start at D and
            // D+1, giving 2; the do-while always counts at least one.
            Int32 w_intNbIntervals = 0;
            do
            {
                w_intNbIntervals++;
                w_intCurrentDebut = w_intCurrentFin;
                w_intCurrentFin = w_intCurrentDebut.AddMinutes(w_intInterval);
            } while (w_intCurrentDebut < p_dteFin.AddDays(1));

            #endregion

            #region Boucle
            // Back to the first slot for the real pass.
            w_intCurrentDebut = p_dteDebut.Date;
            w_intCurrentFin = w_intCurrentDebut.AddMinutes(w_intInterval);

            w_intCpt = 0;
            try
            {
                // Links read once, ascending by ORDRE; CurrentRows leaves deleted rows out, and
                // the same array serves every slot.
                DataRow[] w_lstRowSecondaires = _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Select("", "ORDRE", DataViewRowState.CurrentRows);
                // Carried across links and slots; only its very first value affects the balance
                // hand-over below.
                Boolean w_booPremiereRessource = false;
                do
                {
                    w_intCpt++;
                    // Progress is the share of slots done, e.g. slot 3 of 12 shows 25.
                    _oBag.Progression.ModifierProgression1(Convert.ToInt16(Math.Round((Convert.ToDouble(w_intCpt * 100) / Convert.ToDouble(w_intNbIntervals)))), _oBag.Local.GetText(Asy.Id_Res, "#0000", "Tri des ressources des besoins"));
                    w__lstPreMiereRessourceBesoins.Clear();
                    dicRessourcesSecondaire.Clear();

                    #region Charge les premières ressources par besoin à servir
                    // Loads availability for every link, filtered or not; f_getDisponibilites_RS
                    // uses Add, so a (need, RS) pair listed twice throws and the catch returns
                    // false, while a link whose RS has no controller gets no entry.
                    foreach (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow w_row in w_lstRowSecondaires)
                    {
                        f_getDisponibilites_RS(ref dicRessourcesSecondaire, w_row.ID_BESOIN, w_row.ID_RS, w_intCurrentDebut, w_intCurrentFin, p_Interval);
                    }
                    #endregion

                    #region Boucle sur les besoins

                    // Second pass in the same order: links with a lower ORDRE are served first and
                    // use up the RS balance before the following ones.
                    foreach (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow w_rowOrdre in w_lstRowSecondaires)
                    {
                        // Needs outside the filter are skipped here but still had their
                        // availability loaded above.
                        if (_lstIdBesoinsFiltre.Contains(w_rowOrdre.ID_BESOIN))
                        {
                            CollectionTotalBesoins w_totalBesoins = f_getTotaux(w_rowOrdre.ID_BESOIN);
                            if (w_rowOrdre.RowState != DataRowState.Deleted && w_rowOrdre.RowState != DataRowState.Detached)
                            {
                                // Selects this need's condensed lines that lie wholly inside the
                                // slot on its date; an end at 00:00 of the next day is written as
                                // 1440 to match how f_Charger_Besoins stores A.
                                String w_strSql = "ID_BESOIN = " + w_rowOrdre.ID_BESOIN;



                                w_strSql += " AND Date = " + SqlTools.PrepareDate(w_intCurrentDebut);

                                w_strSql += " AND [DE] >= " + w_intCurrentDebut.TimeOfDay.TotalMinutes;
                                w_strSql += " AND [A] <= " + (w_intCurrentFin.TimeOfDay.TotalMinutes != 0 ? w_intCurrentFin.TimeOfDay :new TimeSpan(24,0,0)).TotalMinutes;

                                // Lines come back ordered by section then machine order, which is
                                // the order in which they draw on the link's balance.
                                DataRow[] w_arrRows = _oDtBesoins.Select(w_strSql, "ORDRE_SECTION,ORDRE_RESSOURCE");
                                // Gets or creates the Solde_Ressources row for the need and slot;
                                // an end at midnight becomes 1440 here too.
                                w_rowTtsRessources = f_AjouteLigneSoldeRessourceBesoin(w_rowOrdre.ID_BESOIN, w_intCurrentDebut, Convert.ToInt32(Math.Round(w_intCurrentDebut.TimeOfDay.TotalMinutes)), Convert.ToInt32(Math.Round(w_intCurrentFin.TimeOfDay.TotalMinutes == 0 ? 24 * 60 : w_intCurrentFin.TimeOfDay.TotalMinutes)));
                                // First time this need is seen: create its balance collection
                                // before it is written at the end of the allocation.
                                if(!_colSolde.ContainsKey((long)w_rowOrdre.ID_BESOIN))
                                {
                                    _colSolde.Add(w_rowOrdre.ID_BESOIN, new CollectionSoldeBesoins(w_rowOrdre.ID_BESOIN));
                                }

                                // Peak total of the need from _colTotaux for this slot.
                                w_totaux = w_totalBesoins.GetTotal(w_intCurrentDebut.Date, w_intCurrentFin);
                                claDataBesoinDisponibilites w_CalculBesoin = _colCalculs[w_rowOrdre.ID_BESOIN];

                                // Each link of the same need in the same slot sets Solde back to
                                // the peak total before adding its own allocations.
                                w_rowTtsRessources["Solde"] = w_totaux.TotalMax;
                                // Key of the slot in the per-need and per-RS objects: date plus
                                // start minute, e.g. a slot starting at 08:30 gives (date, 510).
                                Tuple<DateTime, int> w_keyPeriode = new Tuple<DateTime, int>(w_intCurrentDebut.Date, Convert.ToInt32(Math.Round(w_intCurrentDebut.TimeOfDay.TotalMinutes)));

                                // When the need has no line in this slot, only the RS availability
                                // is recorded, and only when some resource entry already exists
                                // and the RS belongs to a need in the caller's filter.
                                if (w_arrRows.Count() == 0)
                                {
                                    if(_colRessourceBesoin.Count > 0 && f_Ressource_A_Calculer(w_rowOrdre.ID_RS) )
                                    {
                                        f_Ajoute_Ressource_Liste(w_keyPeriode, w_rowOrdre, w_CalculBesoin, dicRessourcesSecondaire);
                                    }                                                                        
                                }
                                else
                                {
                                    foreach (DataRow w_row in w_arrRows)
                                    {
                                        // Registers the RS on the need's calculation object for
                                        // every line, with the cached label.
                                        claRessourcesBesoinDisponibilites w_ressCal = w_CalculBesoin.AddRessource(w_rowOrdre.ID_RS, f_getLibelleRessource(w_rowOrdre.ID_RS));
                                        // Throws KeyNotFoundException when the link's RS had no
                                        // controller, which ends the run with false through the
                                        // catch.
                                        claDisponibiliteRessourceSecondaire w_CalculDispoRS = dicRessourcesSecondaire[new Tuple<int, int>(w_rowOrdre.ID_BESOIN, w_rowOrdre.ID_RS)];

                                        // Availability is recorded per RS only for resources tied
                                        // to a need of the caller's filter.
                                        if(f_Ressource_A_Calculer(w_rowOrdre.ID_RS))
                                            f_Ajoute_Dispo_Ressource(w_rowOrdre.ID_RS, w_rowOrdre.RSRow.LIB_RS, w_rowOrdre.RSRow.ORDRE_RS, w_keyPeriode, w_rowOrdre.BESOINRow.ORDRE_BESOIN, w_CalculDispoRS.Disponible);
                                        w_intdisponibilite = 0;
                                        Boolean w_booAffecte = false;

                                        // A line draws only while it is not complete and the link
                                        // still has a positive balance; once an earlier line
                                        // empties the balance, later lines of this link get
                                        // nothing in this slot.
                                        if (!(Boolean)w_row["Complet"] && w_CalculDispoRS.Solde > 0)
                                        {
                                            Boolean w_boolPossibiliteAffectation = false;
                                            // DBNull in the per-RS affected column counts as
                                            // allowed.
                                            if (w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Affectes"] is DBNull)
                                            {
                                                w_boolPossibiliteAffectation = true;
                                            }
                                            else
                                            {
                                                // A set value allows allocation only while it is not
                                                // above the line's remaining need.
                                                if ((Int32)w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Affectes"] <= (Int32)w_row["Solde_Ligne"])
                                                {
                                                    w_boolPossibiliteAffectation = true;
                                                }
                                            }

                                            if (w_boolPossibiliteAffectation)
                                            {
                                                // Unique lines, flagged in f_Charger_Besoins, are
                                                // closed with nothing taken from the RS: the line's
                                                // remaining need goes to 0, the RS balance is
                                                // recorded unchanged and stays available for the
                                                // next lines.
                                                if ((Boolean)w_row["Unique"] )
                                                {
                                                    w_row["Complet"] = true;
                                                    w_row["Id_Rs_Utilises"] = w_rowOrdre.ID_RS.ToString();
                                                    w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Dispo"] = w_CalculDispoRS.Solde;
                                                    w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Affectes"] = 0;
                                                    w_ressCal.getDisponibilites(w_keyPeriode).Affectes += 0;
                                                    w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Solde"] = w_CalculDispoRS.Solde;
                                                    w_ressCal.getDisponibilites(w_keyPeriode).Solde = w_CalculDispoRS.Solde;
                                                    w_row["Solde_Ligne"] = 0;
                                                }
                                                else
                                                {
                                                    // Takes the smaller of the link balance and the
                                                    // line's remaining need. Example: balance 5 and
                                                    // lines needing 3 then 4; the first takes 3
                                                    // (Affectes 3, balance 2, Complet true), the second
                                                    // takes 2 (Affectes 5, balance 0, Complet false, 2
                                                    // still needed), and a third line gets nothing
                                                    // because the balance is no longer positive.
                                                    w_intdisponibilite = Math.Min(w_CalculDispoRS.Solde, Convert.ToDouble(w_row["Solde_Ligne"]));
                                                    w_CalculDispoRS.Affectes = w_CalculDispoRS.Affectes + w_intdisponibilite;
                                                    // The balance before this allocation is kept to be
                                                    // written as Disponible of the Totaux_Ressources
                                                    // row.
                                                    Double w_decSolde = w_CalculDispoRS.Solde; //Tmp utilisé pour être enregistrer par la suite le solde avant affectation
                                                    // Balance is recomputed as availability minus
                                                    // everything allocated so far on this link; when
                                                    // Disponible is not above 0 the balance keeps its
                                                    // previous value.
                                                    if (w_CalculDispoRS.Disponible > 0)
                                                    {
                                                        w_CalculDispoRS.Solde = w_CalculDispoRS.Disponible - w_CalculDispoRS.Affectes;
                                                    }

                                                    w_row["Id_Rs_Utilises"] = w_rowOrdre.ID_RS.ToString();
                                                    // Mirrors the link's figures onto the RS cell of the
                                                    // need's calculation object for this slot.
                                                    w_ressCal.getDisponibilites(w_keyPeriode).Disponible = w_CalculDispoRS.Disponible;
                                                    w_ressCal.getDisponibilites(w_keyPeriode).Affectes += w_intdisponibilite;
                                                    w_ressCal.getDisponibilites(w_keyPeriode).Solde = w_CalculDispoRS.Solde;

                                                    // Complet is decided against the remaining need
                                                    // before it is reduced on the next line.
                                                    w_row["Complet"] = (w_intdisponibilite >= Convert.ToDouble(w_row["Solde_Ligne"]));
                                                    w_row["Solde_Ligne"] = Convert.ToDouble(w_row["Solde_Ligne"]) - w_intdisponibilite;

                                                    // The running total is rounded to an integer at each
                                                    // step, so fractional amounts are rounded as they
                                                    // accumulate.
                                                    w_attBesoin = Convert.ToInt32(Math.Round(w_attBesoin + w_intdisponibilite));
                                                    // Amounts of 0 create no Totaux_Ressources or
                                                    // Totaux_Ressources_Besoins entries.
                                                    if (w_intdisponibilite > 0)
                                                    {
                                                        f_Ajoute_Total_Ressource_Besoin(w_rowOrdre.ID_RS, w_rowOrdre.RSRow.LIB_RS, w_rowOrdre.RSRow.ORDRE_RS.ToString(), w_rowOrdre.ID_BESOIN, w_rowOrdre.BESOINRow.LIB_BESOIN);
                                                        // The balance before allocation becomes the row's
                                                        // Disponible and the balance after becomes its
                                                        // Solde.
                                                        f_Ajoute_Affectation_RS_Besoin(w_rowOrdre.ID_RS, w_rowOrdre.ID_BESOIN, w_intCurrentDebut, w_intCurrentFin, w_intdisponibilite, w_decSolde, w_CalculDispoRS.Solde);
                                                        if (f_Ressource_A_Calculer(w_rowOrdre.ID_RS))
                                                            f_Ajoute_Affectation_Besoin_Sur_Ressource(w_rowOrdre.ID_RS, w_rowOrdre.RSRow.LIB_RS, w_rowOrdre.RSRow.ORDRE_RS, w_rowOrdre.ID_BESOIN, w_rowOrdre.BESOINRow.LIB_BESOIN, w_rowOrdre.BESOINRow.ORDRE_BESOIN, w_keyPeriode, Convert.ToDouble(w_intdisponibilite));
                                                    }
                                                    // The need's Solde_Ressources row accumulates every
                                                    // amount allocated in this slot.
                                                    w_rowTtsRessources["Solde"] = Convert.ToDouble(w_rowTtsRessources["Solde"]) + w_intdisponibilite;
                                                    // Negative amounts are clamped so the per-slot total
                                                    // never decreases.
                                                    w_CalculBesoin.GetTotal(w_keyPeriode).Affectes += Math.Max(0,w_intdisponibilite);
                                                    // Keeps, per RS and slot, the lowest balance
                                                    // reported by any need.
                                                    f_Ajoute_Solde_Ressource(w_rowOrdre.ID_RS, w_rowOrdre.RSRow.LIB_RS, w_rowOrdre.RSRow.ORDRE_RS, w_keyPeriode, Convert.ToDouble(w_CalculDispoRS.Solde));
                                                }
                                                // Solde_Besoin is reduced by the running total of
                                                // this link so far, not only by this line's amount:
                                                // lines taking 3 then 2 subtract 3 from the first
                                                // line and 5 from the second.
                                                w_row["Solde_Besoin"] = Convert.ToDouble(w_row["Solde_Besoin"]) - w_attBesoin;
                                                // The need balance for the slot ends up holding the
                                                // value of the last line processed.
                                                _colSolde[w_rowOrdre.ID_BESOIN].GetSolde(w_intCurrentDebut, w_intCurrentFin).Solde = Convert.ToDouble(w_row["Solde_Besoin"]);
                                                w_booAffecte = true;
                                            }
                                        }

                                        // When nothing was allocated, the link's availability and
                                        // balance are written on the line, at most once per slot
                                        // since Cumul is then set.
                                        if (!w_booAffecte && !w_CalculDispoRS.Cumul)
                                        {
                                            w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Dispo"] = w_CalculDispoRS.Disponible;
                                            w_row["Id_Rs_" + w_rowOrdre.ID_RS.ToString() + "_Solde"] = w_CalculDispoRS.Solde;
                                            w_CalculDispoRS.Cumul = true;
                                        }
                                        // Gives the RS a cell for this slot even when nothing was
                                        // allocated to it.
                                        if (!w_ressCal.DisponibiliteExiste(w_keyPeriode))
                                        {
                                            w_ressCal.getDisponibilites(w_keyPeriode).Disponible = w_CalculDispoRS.Disponible;
                                            w_ressCal.getDisponibilites(w_keyPeriode).Affectes = 0;
                                            w_ressCal.getDisponibilites(w_keyPeriode).Solde = w_CalculDispoRS.Solde;
                                        }

                                    }
                                }
                                // Marks the need's Solde_Ressources row as processed for this
                                // slot.
                                if (!(Boolean)w_rowTtsRessources["Total"])
                                {
                                    w_rowTtsRessources["Total"] = true;
                                }


                                //Reinitialisation des soldes
                                foreach (Tuple<Int32, Int32> w_key in dicRessourcesSecondaire.Keys)
                                {
                                    // Hands the link's remaining balance to every other link using
                                    // the same RS, so needs later in ORDRE start from what this
                                    // one left. The flag is set true after each key and cleared
                                    // only on the current link's own key, so every other key
                                    // qualifies; it starts false, so the first key visited in the
                                    // run is left as is. Example: RS 7 with balance 5 for needs A
                                    // and B; A takes 3, so B's entry gets Disponible 2 and Solde
                                    // 2.
                                    if (w_key.Item1 == w_rowOrdre.ID_BESOIN && w_key.Item2 == w_rowOrdre.ID_RS)
                                    {
                                        w_booPremiereRessource = false;
                                    }
                                    if (w_booPremiereRessource && w_key.Item2 == w_rowOrdre.ID_RS)
                                    {
                                        claDisponibiliteRessourceSecondaire w_disponibilite = dicRessourcesSecondaire[new Tuple<Int32, Int32>(w_rowOrdre.ID_BESOIN, w_rowOrdre.ID_RS)];
                                        dicRessourcesSecondaire[w_key].Disponible = w_disponibilite.Solde;
                                        dicRessourcesSecondaire[w_key].Solde = w_disponibilite.Solde;
                                    }
                                    w_booPremiereRessource = true;
                                }
                                // The running total starts again at 0 for the next link.
                                w_attBesoin = 0;
                            }
                        }
                    }
                    // Next slot; the loop runs until the slot start reaches the day after
                    // p_dteFin.
                    w_intCurrentDebut = w_intCurrentFin;
                    w_intCurrentFin = w_intCurrentDebut.AddMinutes(w_intInterval);
                    #endregion
                } while (w_intCurrentDebut < p_dteFin.AddDays(1));
            }
            catch (Exception ex)
            {

                // The stack trace goes to the console and the caller gets false, then stops the
                // progression.
                Console.WriteLine(ex.StackTrace);
                return false;
            }


            #endregion
            return true;
        }

        /// <summary>
        /// True only when the caller's filter list is set and at least one of its needs has the RS
        /// among RessourcesAssociees; needs added to _lstIdBesoinsFiltre by
        /// f_Recherche_Besoin_Associe are not examined here. Before f_Initialise_Filtres the result
        /// is always false.
        /// </summary>
        private bool f_Ressource_A_Calculer(int iD_RS)
        {
            Boolean w_boolRetour = false;
            if(_lstFiltreBesoins != null)
            {
                foreach (claAppGestionBesoin w_besoin in _lstFiltreBesoins)
                {
                    if (w_besoin.RessourcesAssociees.ContainsKey(iD_RS))
                    {
                        w_boolRetour = true; break;
                    }
                }
            }


            return w_boolRetour;
        }

        /// <summary>
        /// Records a link's availability for a slot where its need has no line: on the per-RS
        /// results and on the need's resource cell, with Disponible and Solde from the link and no
        /// allocation. The link must have an entry in the dictionary, otherwise
        /// KeyNotFoundException is thrown.
        /// </summary>
        private void f_Ajoute_Ressource_Liste(Tuple<DateTime, int> w_keyPeriode, dsRessourceSecondaire.Besoin_Ressource_SecondaireRow w_rowOrdre, claDataBesoinDisponibilites w_DataBesoin, Dictionary<Tuple<int, int>, claDisponibiliteRessourceSecondaire> w_dicRessourcesSecondaire)
        {
            claRessourcesBesoinDisponibilites w_ressCal = w_DataBesoin.AddRessource(w_rowOrdre.ID_RS, f_getLibelleRessource(w_rowOrdre.ID_RS));
            claDisponibiliteRessourceSecondaire w_CalculDispoRS = w_dicRessourcesSecondaire[new Tuple<int, int>(w_rowOrdre.ID_BESOIN, w_rowOrdre.ID_RS)];

            f_Ajoute_Dispo_Ressource(w_rowOrdre.ID_RS, w_rowOrdre.RSRow.LIB_RS, w_rowOrdre.RSRow.ORDRE_RS, w_keyPeriode, w_rowOrdre.BESOINRow.ORDRE_BESOIN, w_CalculDispoRS.Disponible);
            w_ressCal.getDisponibilites(w_keyPeriode).Disponible = w_CalculDispoRS.Disponible;
            w_ressCal.getDisponibilites(w_keyPeriode).Solde = w_CalculDispoRS.Solde;
        }

        /// <summary>
        /// On a cache miss TryGetValue leaves w_strLibelle null; if the Factory then fails, null is
        /// returned and nothing is cached, so the next call for that id tries the Factory again.
        /// </summary>
        private string f_getLibelleRessource(Int32 p_idRessource)
        {
            String w_strLibelle = String.Empty;

            claAppGestionRessourceSecondaire w_objRS = null;
            if (!w_lstRessourceLibelle.TryGetValue(p_idRessource, out w_strLibelle))
            {

                if ((claAppGestionRessourceSecondaire.Factory(_oPlanning, p_idRessource, out w_objRS, true)))
                {
                    w_strLibelle = w_objRS.Libelle;
                    w_lstRessourceLibelle.Add(p_idRessource, w_strLibelle);
                }
            }

            return w_strLibelle;
        }

        /// <summary>
        /// Computes the largest quantity a need reaches at one time within a slot from raw rows
        /// that can overlap, and stores it as TotalMax in _colTotaux and as Total on the need's
        /// calculation object. The Totaux row is created only on the first call for a need and
        /// slot, which is also the only case that returns a row; otherwise the result is null. With
        /// no rows the peak is 0.
        /// </summary>
        private DataRow f_calculTotalBesoin(Int32 p_IdBesoin, DataRow[] p_arrRows, DateTime p_dteDebutInterval, DateTime p_dteFinInterval, eTypeInterval p_Interval)
        {
            DataRow w_recTotal = null;
            claTotalBesoinPeriode w_total;
            Double w_dblMax = 0;
            Double w_dblCourante = 0;


            #region Chargement collection right
            CollectionTotalBesoins w_Tt = f_getTotaux(p_IdBesoin);

            #endregion            

            claDataBesoinDisponibilites w_CalculBesoin = f_getCalculBesoin(p_IdBesoin);
            w_total = w_Tt.GetTotal(p_dteDebutInterval, p_dteFinInterval);
            claDataTotalBesoinPeriode w_totalKey = w_CalculBesoin.GetTotal(p_dteDebutInterval.Date, Convert.ToInt32(Math.Round(p_dteDebutInterval.TimeOfDay.TotalMinutes)));


            // The Added flag keeps one Totaux row per need and slot even if this method runs again
            // for them.
            if (!w_total.Added)
            {
                w_recTotal = _oDtTotaux.NewRow();
                w_recTotal["Id_Besoin"] = p_IdBesoin;
                w_recTotal["Lib_Besoin"] = "";
                w_recTotal["Date"] = p_dteDebutInterval.Date;
                w_recTotal["De"] = p_dteDebutInterval.TimeOfDay.TotalMinutes;
                // An end at midnight is stored as 1440 minutes.
                w_recTotal["A"] = (p_dteFinInterval.TimeOfDay.TotalMinutes == 0 ? 24 * 60 : p_dteFinInterval.TimeOfDay.TotalMinutes);
                w_recTotal["Total"] = 0;
                w_recTotal["Affectes"] = 0;
                w_recTotal["Solde"] = 0;
                w_total.Added = true;
                w_total.Row = w_recTotal;
                _oDtTotaux.Rows.Add(w_recTotal);
            }





            List<DataRow> w_lstRows = new List<DataRow>();
            List<DataRow> w_lstRowsReste = new List<DataRow>();
            DateTime w_dteCurrentDateMax = DateTime.MinValue;
            List<String> w_strLstCodeRessourceCourante = new List<String>();

            #region Boucle de première courants machines
            // First pass: the first row of each machine code becomes active and adds its quantity
            // to the running total; later rows of an already active machine wait in
            // w_lstRowsReste. Example: M1 2 units 08:00 to 08:10, M2 3 units 08:00 to 08:15, M1 4
            // units 08:10 to 08:15 give active M1(2) and M2(3), running total and peak 5, with
            // M1(4) waiting.
            foreach (DataRow w_row in p_arrRows)
            {
                if (!w_strLstCodeRessourceCourante.Contains((String)w_row["Code_Ressource"]))
                {
                    w_lstRows.Add(w_row);
                    w_dblCourante = w_dblCourante + Convert.ToDouble(w_row["Qte"]);
                    w_dblMax = w_dblCourante;
                    w_dteCurrentDateMax = DateTimeTools.GetMaxDate((DateTime)w_row["A"], w_dteCurrentDateMax);
                    w_strLstCodeRessourceCourante.Add((String)w_row["Code_Ressource"]);
                }
                else
                {
                    w_lstRowsReste.Add(w_row);
                }

            }
            #endregion

            Boolean w_boolEnCours = true;
            DataRow w_recCourante = null;
            DataRow w_recAAjouter = null;
            int w_intCourante = 0;


            #region Boucle de calcul
            // Consumes waiting rows one by one until none is left; the rows still active at that
            // point no longer change the peak.
            while (w_boolEnCours)
            {
                if (w_lstRowsReste.Count > 0)
                {
                    // Both lists are sorted again on each pass, active rows with
                    // BesoinDatarowComparerA and waiting rows with BesoinDatarowComparerDe; only
                    // the first active row is then examined.
                    w_lstRows.Sort(new BesoinDatarowComparerA());
                    w_lstRowsReste.Sort(new BesoinDatarowComparerDe());

                    if (w_lstRows.Count > 0)
                    {
                        w_recCourante = w_lstRows[0];

                        if (w_lstRowsReste.Count > 0)
                        {
                            w_intCourante = 0;
                            // Looks for a waiting row with the same machine code as the first
                            // active row; w_intCourante comes back as its index or -1.
                            w_recAAjouter = f_getCouranteMachine((String)w_recCourante["Code_Ressource"], ref w_lstRowsReste, ref w_intCourante);
                            if (w_intCourante > -1)
                            {
                                // If the active row ends at or before the waiting row starts, the
                                // waiting row takes its place. In the example, with M1(2) first: 5
                                // minus 2 plus 4 gives 7, so the peak becomes 7 and nothing is
                                // left waiting.
                                if ((DateTime)w_recCourante["A"] <= (DateTime)w_recAAjouter["De"])
                                {
                                    w_dblCourante = w_dblCourante - Convert.ToDouble(w_recCourante["Qte"]);
                                    w_dblCourante = w_dblCourante + Convert.ToDouble(w_recAAjouter["Qte"]);
                                    w_dblMax = Math.Max(w_dblMax, w_dblCourante);
                                    w_lstRows.RemoveAt(0);
                                    w_lstRows.Add(w_recAAjouter);
                                    w_lstRowsReste.Remove(w_recAAjouter);
                                }
                                else
                                {
                                    // Overlapping rows of the same machine both count: the waiting
                                    // row joins the active list and its quantity is added to the
                                    // running total.
                                    w_lstRows.Add(w_recAAjouter);
                                    w_dblCourante = w_dblCourante + Convert.ToDouble(w_recAAjouter["Qte"]);
                                    w_dblMax = Math.Max(w_dblMax, w_dblCourante);
                                    w_lstRowsReste.RemoveAt(0);
                                }
                            }
                            else
                            {
                                // No waiting row for this machine: the first active row ends and
                                // its quantity leaves the running total, so the next pass looks at
                                // another active row.
                                w_dblCourante = w_dblCourante - Convert.ToDouble(w_recCourante["Qte"]);
                                w_lstRows.RemoveAt(0);
                            }
                        }
                        else
                        {
                            w_lstRows.RemoveAt(0);
                        }




                        w_dteCurrentDateMax = DateTimeTools.GetMaxDate((DateTime)w_recCourante["A"], w_dteCurrentDateMax);




                    }
                    else
                    {
                        // With no active row left, the first waiting row becomes active and counts
                        // towards the total.
                        w_recAAjouter = w_lstRowsReste[0];
                        w_lstRows.Add(w_recAAjouter);
                        w_dblCourante = w_dblCourante + Convert.ToDouble(w_recAAjouter["Qte"]);
                        w_dblMax = Math.Max(w_dblMax, w_dblCourante);
                        w_lstRowsReste.RemoveAt(0);
                    }
                }
                else
                {



                    w_boolEnCours = false;
                }
            }
            #endregion
            // The same peak is stored in both per-need structures.
            w_total.TotalMax = w_dblMax;
            w_totalKey.Total = w_dblMax;
            return (w_recTotal);
        }

        /// <summary>
        /// Scans w_lstCourante from index w_intCourante for the first row with the given machine
        /// code and leaves its index in w_intCourante. If none matches, w_intCourante becomes -1
        /// and the last row examined is returned, so callers must test the index, not the row. The
        /// list must hold at least one row at the starting index.
        /// </summary>
        private DataRow f_getCouranteMachine(string p_strCodeRessource, ref List<DataRow> w_lstCourante, ref int w_intCourante)
        {
            DataRow w_rowReturn = w_lstCourante[w_intCourante];
            Boolean w_boolEncours = true;
            do
            {
                if (w_rowReturn["Code_Ressource"].ToString() == p_strCodeRessource)
                {
                    w_boolEncours = false;
                }
                else
                {
                    w_intCourante = w_intCourante + 1;
                    if (w_intCourante <= w_lstCourante.Count - 1)
                    {
                        w_rowReturn = w_lstCourante[w_intCourante];
                    }
                    else
                    {
                        w_intCourante = -1;
                        w_boolEncours = false;
                    }

                }



            } while (w_boolEncours);
            return w_rowReturn;
        }

        /// <summary>
        /// Returns the totals collection of the need, creating and registering an empty one on
        /// first use.
        /// </summary>
        private CollectionTotalBesoins f_getTotaux(long p_idBesoin)
        {
            CollectionTotalBesoins w_Tt = null;
            if (!_colTotaux.TryGetValue(p_idBesoin, out w_Tt))
            {
                w_Tt = new CollectionTotalBesoins(p_idBesoin);
                _colTotaux.Add(p_idBesoin, w_Tt);
            }

            return w_Tt;
        }

        /// <summary>
        /// Returns the first Solde_Ressources row of the need on that date lying within p_debut to
        /// p_Fin minutes, creating one with Solde 0 and Total false when none exists, so repeated
        /// calls for the same slot share a single row.
        /// </summary>
        private DataRow f_AjouteLigneSoldeRessourceBesoin(Int32 p_idBesoin, DateTime p_DateDebut, Int32 p_debut, Int32 p_Fin)
        {
            String w_strSql = "ID_BESOIN = " + p_idBesoin;
            w_strSql += " AND Date = " + SqlTools.PrepareDate(p_DateDebut.Date);
            w_strSql += " AND [DE] >= " + p_debut;
            w_strSql += " AND [A] <=" + p_Fin;
            DataRow[] w_checkExist = _oDtSoldesRessources.Select(w_strSql);
            if (w_checkExist.Length == 0)
            {
                DataRow w_drRow = _oDtSoldesRessources.NewRow();
                w_drRow["ID_BESOIN"] = p_idBesoin;
                w_drRow["Date"] = p_DateDebut.Date;
                w_drRow["De"] = p_debut;
                w_drRow["A"] = p_Fin;
                w_drRow["Solde"] = 0;
                w_drRow["Total"] = false;
                _oDtSoldesRessources.Rows.Add(w_drRow);
                return w_drRow;
            }
            return w_checkExist[0];
        }

        /// <summary>
        /// Creates, initialises and loads one controller per secondary resource of the planning for
        /// the period; the result of Charger_Dataset is not tested and the method always returns
        /// true. Add throws if an id is already present in _odicCtrlDisponibilites.
        /// </summary>
        private bool f_Initialise_Disponibilites_RS(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_Interval)
        {
            foreach (claAppGestionRessourceSecondaire w_rs in _oPlanning.Collection_Ressources_Secondaires.Values)
            {
                _odicCtrlDisponibilites.Add(w_rs.Identifiant, new claControleurDisponibilitesRS(_oBag, _oPlanning));
                _odicCtrlDisponibilites[w_rs.Identifiant].Initialise(w_rs);
                _odicCtrlDisponibilites[w_rs.Identifiant].Charger_Dataset(p_dteDebut, p_dteFin, p_Interval);
            }
            return true;
        }

        /// <summary>
        /// Adds the availability of RS p_idRS for the slot under the key (need, RS), as returned by
        /// the controller's getValeurDisponibiliteouDefaut for the slot bounds. Nothing is added
        /// when the RS has no controller; the method always returns true.
        /// </summary>
        private Boolean f_getDisponibilites_RS(ref Dictionary<Tuple<Int32, Int32>, claDisponibiliteRessourceSecondaire> p_dic, Int32 p_idBesoin, Int32 p_idRS, DateTime p_dteDebutInterval, DateTime p_dteFinInterval, eTypeInterval p_Interval)
        {
            PlagesRSDisponibilite w_plage = new PlagesRSDisponibilite();
            w_plage.DateDebut = p_dteDebutInterval;
            w_plage.DateFin = p_dteFinInterval;
            claControleurDisponibilitesRS w_ctrlDispo = null;
            if (_odicCtrlDisponibilites.TryGetValue(p_idRS, out w_ctrlDispo))
            {
                p_dic.Add(new Tuple<Int32, Int32>(p_idBesoin, p_idRS), new claDisponibiliteRessourceSecondaire(w_ctrlDispo.getValeurDisponibiliteouDefaut(ref w_plage, p_Interval))); 
            }   

            return true;
        }


        /// <summary>
        /// Turns planned tasks that touch the period into raw need rows. A task qualifies when it
        /// spans p_dteDebut, spans p_dteFin or lies inside the period, and tasks are processed by
        /// start date. Each machine need of a loaded task that is also associated with the task's
        /// resource gives one row per calendar stretch of the task; each need is loaded once per id
        /// and its availability is copied on that first load. Always returns true.
        /// </summary>
        private Boolean f_Charger_Besoins_Bruts(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_Interval)
        {

            claAppGestionBesoin w_besoins = new claAppGestionBesoin(_oBag, _oPlanning);
            w_besoins.Lecture_Seule = true;
            Dictionary<Int32, claAppGestionBesoin> w_lstBesoins = new Dictionary<Int32, claAppGestionBesoin>();
            _lstRessources = new Dictionary<Int32, Dictionary<String, List<claBesoinPeriode>>>();




            #region Chargement Besoins

            foreach (claAppGestionTache w_tache in _oPlanning.Collection_Taches.Values.Cast<claAppGestionTache>().Where(x => x.Est_Planifier && ((x.Date_Debut_Tache <= p_dteDebut && x.Date_Fin_Tache >= p_dteDebut) || (x.Date_Debut_Tache < p_dteFin && x.Date_Fin_Tache >= p_dteFin) || (x.Date_Debut_Tache >= p_dteDebut && x.Date_Fin_Tache < p_dteFin))).ToList().OrderBy(x => x.Date_Debut_Tache))
            {
                if (w_tache != null)
                {
                    if (w_tache.EstCharger)
                    {
                        Int32 w_intCpt = 0;
                        foreach (Int32 w_BesoinMachine in w_tache.Besoins.Besoins_Machines().Keys)
                        {
                            // Only needs that the task's resource lists among its associated needs
                            // are kept.
                            if (w_tache.Ressource.Liste_Besoins_Associes().Find(x => x.Identifiant == w_BesoinMachine) != null)
                            {
                                // Quantity defaults to the machine need value and is replaced just
                                // below by the task's own Quantite_Besoin when the task defines
                                // one.
                                Double w_decBesoin = w_tache.Besoins.Besoins_Machines()[w_BesoinMachine];

                                w_intCpt++;
                                // Progress is the share of the task's machine needs handled, e.g.
                                // the 2nd of 4 shows 50.
                                _oBag.Progression.ModifierProgression1(Convert.ToInt16(Math.Round(Convert.ToDouble(w_intCpt * 100) / Convert.ToDouble(w_tache.Besoins.Besoins_Machines().Count))), _oBag.Local.GetText(Asy.Id_Res, "_#1909", "Calcul des besoins pour la tâche %1", w_tache.ID_TACHE.ToString()));

                                if (w_tache.Besoins.ContainsKey(w_BesoinMachine))
                                {
                                    w_decBesoin = (Double)w_tache.Besoins[w_BesoinMachine].Quantite_Besoin;
                                }

                                // A need is loaded at most once per id; f_Charger_Disponibilites
                                // runs only after a successful first load.
                                if (!w_lstBesoins.ContainsKey(w_BesoinMachine))
                                {
                                    w_besoins = new claAppGestionBesoin(_oBag, _oPlanning);
                                    w_besoins.Lecture_Seule = true;

                                    if (w_besoins.Charger(w_BesoinMachine))
                                    {
                                        w_lstBesoins.Add(w_BesoinMachine, w_besoins);
                                        f_Charger_Disponibilites(p_dteDebut, p_dteFin, p_Interval, w_besoins.Identifiant);
                                    }
                                }

                                // A need that failed to load is skipped for this task; a later
                                // task using it tries to load it again.
                                if (!w_lstBesoins.ContainsKey(w_BesoinMachine))
                                {
                                    continue;
                                }

                                // First calendar border after the task start, using the task's
                                // calendar code.
                                DateTime w_dteNext = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(w_tache.Date_Debut_Tache, w_tache.GetCodeCalendrier());

                                // One row covers the whole task when the next border is at or
                                // after its end, or equals its start.
                                if (w_dteNext >= w_tache.Date_Fin_Tache || w_dteNext == w_tache.Date_Debut_Tache)
                                {
                                    f_Ajoute_BesoinBruts_Table(w_BesoinMachine, w_lstBesoins[w_BesoinMachine].Libelle, w_tache, w_tache.Date_Debut_Tache, w_tache.Date_Fin_Tache, w_decBesoin);


                                }
                                else
                                {
                                    DateTime w_dteOldNext;
                                    DateTime w_dteCurrentDebut = w_tache.Date_Debut_Tache;

                                    // With borders b1, b2, b3 and so on after the start, rows are
                                    // written for start to b1, then b2 to b3, b4 to b5 and so on,
                                    // each pair taken from two successive lookups, with
                                    // AddSeconds(1) moving each lookup past the current border.
                                    // When the border after the current one is at or past
                                    // Date_Fin_Tache, a last row runs from the current border to
                                    // Date_Fin_Tache and the loop ends; it also ends when the
                                    // border stops moving.
                                    do
                                    {
                                        f_Ajoute_BesoinBruts_Table(w_BesoinMachine, w_lstBesoins[w_BesoinMachine].Libelle, w_tache, w_dteCurrentDebut, w_dteNext, w_decBesoin);
                                        w_dteOldNext = w_dteNext;
                                        w_dteNext = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(w_dteNext.AddSeconds(1), w_tache.GetCodeCalendrier());

                                        DateTime w_dteNextPlusUn = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(w_dteNext.AddSeconds(1), w_tache.GetCodeCalendrier());


                                        w_dteCurrentDebut = w_dteNext;
                                        if (w_dteNextPlusUn >= w_tache.Date_Fin_Tache)
                                        {
                                            f_Ajoute_BesoinBruts_Table(w_BesoinMachine, w_lstBesoins[w_BesoinMachine].Libelle, w_tache, w_dteCurrentDebut, w_tache.Date_Fin_Tache, w_decBesoin);
                                        }
                                        w_dteNext = w_dteNextPlusUn;
                                    } while ((w_dteOldNext != w_dteNext) && (w_dteNext < w_tache.Date_Fin_Tache));


                                }





                            }
                        }
                    }
                }


            }

            #endregion

            return true;

        }

        /// <summary>
        /// For every secondary resource, loads its calendar dataset for the period and copies each
        /// cell into Disponibles tagged with p_intIdBesoin. Only columns whose name parses as a
        /// 64-bit integer are read; that number is turned into the row date with
        /// DateTime.FromBinary and the cell becomes Qte. Resources whose dataset fails to load are
        /// skipped, and one controller instance is re-initialised for each resource. Always returns
        /// true.
        /// </summary>
        private Boolean f_Charger_Disponibilites(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_Interval, Int32 p_intIdBesoin)
        {
            claControleurDisponibilitesRS w_ctn = new claControleurDisponibilitesRS(_oBag, _oPlanning);
            foreach (claAppGestionRessourceSecondaire w_resSecondaire in _oPlanning.Collection_Ressources_Secondaires.Values)
            {
                w_ctn.Initialise(w_resSecondaire.Identifiant);
                if (w_ctn.Charger_Dataset(p_dteDebut, p_dteFin, p_Interval))
                {
                    foreach (DataRow w_rowRS in w_ctn.DataSource.Tables["Calendriers"].Rows)
                    {
                        foreach (DataColumn w_column in w_ctn.DataSource.Tables["Calendriers"].Columns)
                        {
                            Int64 w_intNum;
                            if (Int64.TryParse(w_column.ColumnName, out w_intNum))
                            {
                                DateTime w_dteDate = DateTime.FromBinary(w_intNum);
                                DataRow w_dr = _oDtDispos.NewRow();
                                w_dr["Id_Besoin"] = p_intIdBesoin;
                                w_dr["Id_RS"] = w_resSecondaire.Identifiant;
                                w_dr["Lib_RS"] = w_resSecondaire.Libelle;
                                w_dr["Faction"] = w_rowRS["Faction"];
                                w_dr["Num_Faction"] = w_rowRS["Num_Faction"];
                                w_dr["De"] = w_rowRS["De"];
                                // An end of 0 is stored as 1440 minutes, the same convention as
                                // the other tables.
                                w_dr["A"] = (Int32)w_rowRS["A"] == 0 ? 24 * 60 : w_rowRS["A"];
                                w_dr["Date"] = w_dteDate;
                                w_dr["Qte"] = w_rowRS[w_column.ColumnName];

                                _oDtDispos.Rows.Add(w_dr);
                            }

                        }
                    }


                }
            }
            return true;



        }


        /// <summary>
        /// For each need, steps through the period slot by slot from midnight of p_dteDebut while
        /// the slot start is before p_dteFin, condensing the raw rows that overlap a slot into one
        /// Besoins line per machine code, computing the peak through f_calculTotalBesoin and adding
        /// a Creneaux row for each slot that has at least one line. Always returns true.
        /// </summary>
        private Boolean f_Charger_Besoins(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_Interval)
        {
            DataRow w_rowCurrent;
            DataRow[] w_rows;
            DateTime w_dteInterval_Debut = p_dteDebut.Date;
            DateTime w_dteInterval_Fin = p_dteFin;
            int w_attMinutes = 0;
            Double w_qte;

            List<DataRow> w_lstRowBesoins = new List<DataRow>();
            Boolean w_booTotal = false;

            switch (p_Interval)
            {
                case eTypeInterval.Quart_Heure:
                    w_attMinutes = 15;
                    break;
                case eTypeInterval.Demi_Heure:
                    w_attMinutes = 30;
                    break;
                case eTypeInterval.Heure:
                    w_attMinutes = 60;
                    break;
                case eTypeInterval.Jour:
                    w_attMinutes = (60 * 24);
                    break;
            }

            w_dteInterval_Fin = w_dteInterval_Debut.AddMinutes(w_attMinutes);
            // Needs are taken in ID_BESOIN order, deleted rows left out.
            DataRow[] w_lstBesoins = _oPlanning.dsRessourceSecondaire.BESOIN.Select("", "ID_BESOIN", DataViewRowState.CurrentRows);
            int w_intCpt = 0;
            foreach (dsRessourceSecondaire.BESOINRow w_besoin in w_lstBesoins)
            {
                w_intCpt++;

                _oBag.Progression.ModifierProgression1(Convert.ToInt16(Math.Round((Convert.ToDouble(w_intCpt * 100) / Convert.ToDouble(w_lstBesoins.Count())))), _oBag.Local.GetText(Asy.Id_Res, "#0000", "Calcul du besoin %1", w_besoin.LIB_BESOIN));

                if (w_besoin.RowState != DataRowState.Deleted && w_besoin.RowState != DataRowState.Detached)
                {

                    // Each need restarts from the first slot of the period.
                    w_dteInterval_Debut = p_dteDebut.Date;
                    w_dteInterval_Fin = w_dteInterval_Debut.AddMinutes(w_attMinutes);

                    w_booTotal = false;

                    do
                    {
                        // The four alternatives together match any overlap: wholly inside, starts
                        // inside, ends inside, or covers the slot. For a slot 08:00 to 08:30, a
                        // row 07:50 to 08:10 matches on ends inside, a row 07:00 to 09:00 on
                        // covers, and a row 08:30 to 09:00 matches none.
                        String w_strFiltre = String.Format("ID_BESOIN = {0} AND (([DE] >= {1} AND [A] <= {2})  OR ([DE] >= {1} AND [DE] < {2})  OR ([A]> {1} AND [A] < {2})  OR ([DE] < {1} AND [A] >= {2}) )", w_besoin.ID_BESOIN, SqlTools.PrepareDateTime(w_dteInterval_Debut), SqlTools.PrepareDateTime(w_dteInterval_Fin));
                        // Rows come sorted by start then machine order; the first-row-per-machine
                        // pass of f_calculTotalBesoin and the Unique test below both depend on
                        // this order.
                        DataRow[] w_lstRows = _oDtBesoinsBruts.Select(w_strFiltre, "[DE],Ordre_Ressource");

                        w_rowCurrent = null;


                        claDataBesoinDisponibilites w_dataBesoin = f_getCalculBesoin(w_besoin.ID_BESOIN);
                        // Runs for every slot, including slots without rows, whose Totaux row then
                        // gets a peak of 0.
                        f_calculTotalBesoin(w_besoin.ID_BESOIN, w_lstRows, w_dteInterval_Debut, w_dteInterval_Fin, p_Interval);
                        Dictionary<String, DataRow> w_lstMachine = new Dictionary<String, DataRow>();
                        DateTime w_currentDebut = DateTime.MinValue;
                        DataRow w_courante = null;
                        DataRow w_AAjouter = null;
                        foreach (DataRow w_row in w_lstRows)
                        {
                            // Registers the machine on the need's calculation object for every raw
                            // row.
                            claMachineBesoinDisponibilites w_datMachine = w_dataBesoin.AddMachine((int)w_row["Ordre_Ressource"], (String)w_row["Code_Ressource"], (String)w_row["Lib_Ressource"], (int)w_row["Ordre_Ressource"]);


                            // The first raw row of a machine code in the slot creates its line,
                            // with the remaining need equal to its quantity.
                            if (!w_lstMachine.ContainsKey((String)w_row["Code_Ressource"]))
                            {
                                w_datMachine.addBesoin(w_dteInterval_Debut.Date, Convert.ToInt32(Math.Round(w_dteInterval_Debut.TimeOfDay.TotalMinutes)), new claRessourcesBesoinDisponibilites.ValueCell(Convert.ToDouble(w_row["Qte"]), false, false));
                                w_rowCurrent = _oDtBesoins.NewRow();
                                w_rowCurrent["ID_BESOIN"] = w_row["ID_BESOIN"];
                                w_rowCurrent["Lib_Besoin"] = w_row["Lib_Besoin"];
                                w_rowCurrent["Ordre_Section"] = w_row["Ordre_Section"];
                                w_rowCurrent["Ordre_Ressource"] = w_row["Ordre_Ressource"];
                                w_rowCurrent["Code_Ressource"] = w_row["Code_Ressource"];
                                w_rowCurrent["Lib_Ressource"] = w_row["Lib_Ressource"];
                                w_rowCurrent["Date"] = w_dteInterval_Debut.Date;
                                w_rowCurrent["De"] = w_dteInterval_Debut.TimeOfDay.TotalMinutes;
                                w_rowCurrent["A"] = (w_dteInterval_Fin.TimeOfDay.TotalMinutes == 0 ? 24 * 60 : w_dteInterval_Fin.TimeOfDay.TotalMinutes);
                                w_rowCurrent["Qte"] = w_row["Qte"];
                                w_rowCurrent["Solde_Ligne"] = w_row["Qte"];
                                w_rowCurrent["Id_Rs_Utilises"] = String.Empty;
                                w_rowCurrent["Complet"] = false;
                                w_rowCurrent["Unique"] = false;
                                // Compares with the previous new line only when the raw row behind
                                // it ended by this row's start and the latest end seen so far is
                                // before this row's start, that is when this row overlaps none
                                // before it. The line with the smaller remaining need, or the
                                // current one on a tie, is then flagged Unique and f_Calculs
                                // closes it without drawing on a resource. Example: machine A 4
                                // units 08:00 to 08:10, then machine B 6 units 08:15 to 08:25, so
                                // A's line becomes Unique.
                                if (w_currentDebut > DateTime.MinValue && w_courante != null)
                                {
                                    if ((DateTime)w_courante["A"] <= (DateTime)w_row["De"] && w_currentDebut < (DateTime)w_row["De"])
                                    {
                                        if (Convert.ToDouble(w_AAjouter["Solde_Ligne"]) < Convert.ToDouble(w_rowCurrent["Solde_Ligne"]))
                                        {
                                            w_AAjouter["Unique"] = true;
                                            w_datMachine.setBesoin(w_dteInterval_Debut.Date, Convert.ToInt32(Math.Round(w_dteInterval_Debut.TimeOfDay.TotalMinutes)), new claRessourcesBesoinDisponibilites.ValueCell(Convert.ToDouble(w_rowCurrent["Solde_Ligne"]), false, false));
                                        }
                                        else
                                        {
                                            w_rowCurrent["Unique"] = true;
                                        }
                                    }
                                }
                                w_lstRowBesoins.Add(w_rowCurrent);
                                _oDtBesoins.Rows.Add(w_rowCurrent);

                                w_courante = w_row;
                                w_AAjouter = w_rowCurrent;
                                w_lstMachine.Add((String)w_row["Code_Ressource"], w_rowCurrent);
                            }
                            else
                            {
                                // A later row for the same machine in the slot keeps the larger
                                // quantity, resets the remaining need to it and clears Unique,
                                // e.g. 3 then 5 gives 5.
                                w_rowCurrent = w_lstMachine[(String)w_row["Code_Ressource"]];
                                w_rowCurrent["Qte"] = Math.Max((double)w_rowCurrent["Qte"], (Double)w_row["Qte"]);
                                w_rowCurrent["Solde_Ligne"] = w_rowCurrent["Qte"];
                                w_datMachine.setBesoin(w_dteInterval_Debut.Date, Convert.ToInt32(Math.Round(w_dteInterval_Debut.TimeOfDay.TotalMinutes)), new claRessourcesBesoinDisponibilites.ValueCell(Convert.ToDouble(w_rowCurrent["Qte"]), false, false));
                                w_rowCurrent["Unique"] = false;
                            }

                            // Latest end seen so far among the slot's rows, used by the Unique
                            // test.
                            w_currentDebut = DateTimeTools.GetMaxDate((DateTime)w_row["A"], w_currentDebut);

                            w_booTotal = true;
                        }

                        // Sum of the machine lines' quantities becomes Solde_Besoin on every line
                        // created in this slot, e.g. lines of 4 and 6 both get 10.
                        w_qte = 0;

                        foreach (DataRow w_row in w_lstMachine.Values)
                        {
                            w_qte += (Double)w_row["Qte"];
                        }

                        foreach (DataRow w_row in w_lstRowBesoins)
                        {
                            w_row["Solde_Besoin"] = w_qte;
                        }
                        w_qte = 0;
                        w_lstRowBesoins.Clear();


                        if (w_booTotal)
                        {
                            // One Creneaux row per date and minute range; the lookup only matches
                            // rows in the Added state. A is the end minute, or 1440 when the end
                            // minute is not after the start, as for a slot ending at midnight or a
                            // Jour slot.
                            if (_oDtCreneaux.Select("DATE = " + SqlTools.PrepareDate(w_dteInterval_Debut.Date) + " AND [DE] = " + w_dteInterval_Debut.TimeOfDay.TotalMinutes + " AND [A] = " + (w_dteInterval_Debut.TimeOfDay.TotalMinutes < w_dteInterval_Fin.TimeOfDay.TotalMinutes ? w_dteInterval_Fin.TimeOfDay.TotalMinutes : 60 * 24), "", DataViewRowState.Added).Length == 0)
                            {
                                DataRow w_dr = _oDtCreneaux.NewRow();
                                w_dr["Date"] = w_dteInterval_Debut.Date;
                                w_dr["De"] = w_dteInterval_Debut.TimeOfDay.TotalMinutes;
                                w_dr["A"] = (w_dteInterval_Debut.TimeOfDay.TotalMinutes < w_dteInterval_Fin.TimeOfDay.TotalMinutes ? w_dteInterval_Fin.TimeOfDay.TotalMinutes : 60 * 24);

                                // The label comes from the first threshold, tested night,
                                // afternoon and morning in that order, that lies below the slot's
                                // end in minutes. The final else applies when none does.
                                if (_oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit.TotalMinutes < (int)w_dr["A"])
                                {
                                    w_dr["Num_Faction"] = (int)eFaction.Nuit;
                                    w_dr["Faction"] = _oBag.Local.GetText(Asy.Id_Res, "_#1127", "Nuit");
                                    w_dr["Coul_Faction"] = _oPlanning.SysRegistre.Couleur_Faction_Ressource_Secondaire_Nuit.ToArgb();
                                }
                                else if (_oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi.TotalMinutes < (int)w_dr["A"])
                                {
                                    w_dr["Num_Faction"] = (int)eFaction.Apres_Midi;
                                    w_dr["Faction"] = _oBag.Local.GetText(Asy.Id_Res, "_#1894", "Après-Midi");
                                    w_dr["Coul_Faction"] = _oPlanning.SysRegistre.Couleur_Faction_Ressource_Secondaire_Apres_Midi.ToArgb();
                                }
                                else if (_oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin.TotalMinutes < (int)w_dr["A"])
                                {
                                    w_dr["Num_Faction"] = (int)eFaction.Matin;
                                    w_dr["Faction"] = _oBag.Local.GetText(Asy.Id_Res, "_#1128", "Matin");
                                    w_dr["Coul_Faction"] = _oPlanning.SysRegistre.Couleur_Faction_Ressource_Secondaire_Matin.ToArgb();
                                }
                                else
                                {
                                    w_dr["Num_Faction"] = (int)eFaction.Nuit;
                                    w_dr["Faction"] = _oBag.Local.GetText(Asy.Id_Res, "_#1127", "Nuit");
                                    w_dr["Coul_Faction"] = _oPlanning.SysRegistre.Couleur_Faction_Ressource_Secondaire_Nuit.ToArgb();
                                }

                                _oDtCreneaux.Rows.Add(w_dr);
                            }
                        }
                        // Next slot for the same need.
                        w_dteInterval_Debut = w_dteInterval_Fin;
                        w_dteInterval_Fin = w_dteInterval_Debut.AddMinutes(w_attMinutes);

                    } while (w_dteInterval_Debut < p_dteFin);


                }
            }


            return true;
        }

        /// <summary>
        /// Returns the need's calculation object, creating and registering it on first use.
        /// </summary>
        private claDataBesoinDisponibilites f_getCalculBesoin(Int64 p_lngIdBesoin)
        {
            if (!_colCalculs.ContainsKey(p_lngIdBesoin))
            {
                _colCalculs.Add(p_lngIdBesoin, new claDataBesoinDisponibilites(p_lngIdBesoin, _oBag));

            }

            return _colCalculs[p_lngIdBesoin];
        }

        /// <summary>
        /// Stores the caller's list in _lstFiltreBesoins and builds _lstIdBesoinsFiltre from its
        /// need ids without duplicates, then adds the needs that come before them on a shared
        /// secondary resource through f_Recherche_Besoin_Associe. p_lstFiltreBesoins must not be
        /// null; an empty list leaves no need to compute, so f_Calculs allocates nothing. Always
        /// returns true.
        /// </summary>
        private Boolean f_Initialise_Filtres(ref List<claAppGestionBesoin> p_lstFiltreBesoins)
        {
            Int32 w_intOrdre = 0;
            _lstIdBesoinsFiltre = new List<int>();
            _lstFiltreBesoins = p_lstFiltreBesoins;
            foreach (claAppGestionBesoin w_besoin in p_lstFiltreBesoins)
            {
                if (!_lstIdBesoinsFiltre.Contains(w_besoin.Identifiant))
                {
                    _lstIdBesoinsFiltre.Add(w_besoin.Identifiant);
                }

                foreach (claAppGestionBesoinRessourceSecondaire w_rs in w_besoin.RessourcesAssociees.Values)
                {
                    foreach (claAppGestionBesoinRessourceSecondaire w_besoinRS in _oPlanning.Collection_Besoins_Ressources_Secondaires.Values)
                    {
                        if (w_rs.Identifiant_Ressource_Secondaire == w_besoinRS.Identifiant_Ressource_Secondaire)
                        {
                            if (w_besoinRS.Identifiant_Besoin == w_besoin.Identifiant)
                            {
                                w_intOrdre = Math.Max(w_intOrdre, w_besoinRS.Ordre);
                            }
                        }
                    }
                }
            }
            foreach (claAppGestionBesoin w_besoin in p_lstFiltreBesoins)
            {
                // Int32.MaxValue as the limit lets every link order pass the first test in
                // f_Recherche_Besoin_Associe.
                f_Recherche_Besoin_Associe(w_besoin, ref _lstIdBesoinsFiltre, Int32.MaxValue);
            }
            return true;
        }
        
        /// <summary>
        /// For each RS linked to p_Besoin, adds every need whose link to the same RS has a smaller
        /// Ordre than p_Besoin's link and is below p_intOrdre, then repeats from that need,
        /// collecting the chain of needs ahead of it on shared resources so f_Calculs allocates to
        /// them too. The Contains test before the recursive call stops cycles and repeats. Example:
        /// need A on RS 7 with Ordre 3 and need B on RS 7 with Ordre 1; filtering on A adds B, then
        /// B's own predecessors.
        /// </summary>
        private Boolean f_Recherche_Besoin_Associe(claAppGestionBesoin p_Besoin, ref List<Int32> p_lstBesoins, Int32 p_intOrdre)
        {
            foreach (claAppGestionBesoinRessourceSecondaire w_rs in p_Besoin.RessourcesAssociees.Values)
            {
                foreach (claAppGestionBesoinRessourceSecondaire w_besoinRS in _oPlanning.Collection_Besoins_Ressources_Secondaires.Values)
                {
                    if (p_intOrdre > w_besoinRS.Ordre)
                    {                      
                        if (w_besoinRS.Ordre < w_rs.Ordre)
                        {                            
                            if (w_besoinRS.Identifiant_Ressource_Secondaire == w_rs.Identifiant_Ressource_Secondaire)
                            {
                                if (!p_lstBesoins.Contains(w_besoinRS.Identifiant_Besoin))
                                {
                                    p_lstBesoins.Add(w_besoinRS.Identifiant_Besoin);
                                    f_Recherche_Besoin_Associe(w_besoinRS.Besoin, ref p_lstBesoins, p_intOrdre);
                                }

                            }
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Creates a new DataSet and its eight tables in a fixed order, stopping at the first table
        /// that fails to build; each builder catches its own exception and reports false.
        /// </summary>
        private Boolean f_Initialise_Dataset()
        {
            _oDsSource = null;
            #region Datasets
            _oDsSource = new DataSet();
            #endregion
            #region Besoins Bruts

            if (!f_Initialise_DataTable_BesoinsBruts())
                return false;

            #endregion
            #region Besoins

            if (!f_Initialise_DataTable_Besoins())
                return false;

            #endregion
            #region Disponibilites
            if (!f_Initialise_DataTable_Dispos())
                return false;
            #endregion
            #region Totaux
            if (!f_Initialise_DataTable_Totaux())
                return false;

            #endregion
            #region Creneaux
            if (!f_Initialise_DataTable_Creneaux())
                return false;

            #endregion
            #region SoldesRessources
            if (!f_Initialise_DataTable_SoldeRessources())
                return false;
            #endregion
            #region totauxRessources
            if (!f_Initialise_DataTable_TotauxRessources())
                return false;
            #endregion
            #region totauxRessourcesBesoins
            if (!f_Initialise_DataTable_TotauxRessourcesBesoins())
                return false;
            #endregion

            return true;
        }

        /// <summary>
        /// Solde_Ressources: slot date, De and A in minutes, need id, balance and the processed
        /// flag.
        /// </summary>
        private bool f_Initialise_DataTable_SoldeRessources()
        {
            #region Souldes Ressources
            try
            {
                _oDtSoldesRessources = new DataTable("Solde_Ressources");

                _oDtSoldesRessources.Columns.Add("Date", typeof(DateTime));
                _oDtSoldesRessources.Columns.Add("De", typeof(Int32));
                _oDtSoldesRessources.Columns.Add("A", typeof(Int32));

                _oDtSoldesRessources.Columns.Add("Id_Besoin", typeof(Int32));

                _oDtSoldesRessources.Columns.Add("Solde", typeof(Double));

                _oDtSoldesRessources.Columns.Add("Total", typeof(Boolean));


                _oDsSource.Tables.Add(_oDtSoldesRessources);
            }
            catch
            {
                return false;
            }


            #endregion

            return true;
        }
        /// <summary>
        /// Creneaux: slot bounds in minutes plus shift label, shift number and ARGB colour.
        /// </summary>
        private bool f_Initialise_DataTable_Creneaux()
        {
            #region Creneaux
            try
            {
                _oDtCreneaux = new DataTable("Creneaux");

                _oDtCreneaux.Columns.Add("Date", typeof(DateTime));
                _oDtCreneaux.Columns.Add("De", typeof(Int32));
                _oDtCreneaux.Columns.Add("A", typeof(Int32));

                _oDtCreneaux.Columns.Add("Faction", typeof(String));
                _oDtCreneaux.Columns.Add("Num_Faction", typeof(Int32));
                _oDtCreneaux.Columns.Add("Coul_Faction", typeof(Int32));


                _oDsSource.Tables.Add(_oDtCreneaux);
            }
            catch
            {
                return false;
            }


            #endregion

            return true;
        }
        /// <summary>
        /// Besoins_Bruts keeps De and A as full DateTimes, unlike the minute columns of the
        /// condensed tables.
        /// </summary>
        private bool f_Initialise_DataTable_BesoinsBruts()
        {
            #region Besoins

            try
            {
                _oDtBesoinsBruts = new DataTable("Besoins_Bruts");
                _oDtBesoinsBruts.Columns.Add("Id_Besoin", typeof(Int32));
                _oDtBesoinsBruts.Columns.Add("Lib_Besoin", typeof(String));
                _oDtBesoinsBruts.Columns.Add("Ordre_Section", typeof(Int32));
                _oDtBesoinsBruts.Columns.Add("Ordre_Ressource", typeof(Int32));
                _oDtBesoinsBruts.Columns.Add("Code_Ressource", typeof(String));
                _oDtBesoinsBruts.Columns.Add("Lib_Ressource", typeof(String));
                _oDtBesoinsBruts.Columns.Add("De", typeof(DateTime));
                _oDtBesoinsBruts.Columns.Add("A", typeof(DateTime));
                _oDtBesoinsBruts.Columns.Add("Qte", typeof(Double));
                _oDsSource.Tables.Add(_oDtBesoinsBruts);
            }
            catch
            {
                return false;
            }

            #endregion

            return true;
        }
        /// <summary>
        /// Besides the fixed columns, adds three columns per secondary resource known now,
        /// Id_Rs_{id}_Dispo, _Affectes and _Solde; f_Calculs builds the same names to reach them,
        /// so a resource added to the planning after this call has no such columns.
        /// </summary>
        private bool f_Initialise_DataTable_Besoins()
        {
            #region Besoins

            try
            {
                _oDtBesoins = new DataTable("Besoins");
                _oDtBesoins.Columns.Add("Id_Besoin", typeof(Int32));
                _oDtBesoins.Columns.Add("Lib_Besoin", typeof(String));
                _oDtBesoins.Columns.Add("Ordre_Section", typeof(Int32));
                _oDtBesoins.Columns.Add("Ordre_Ressource", typeof(Int32));
                _oDtBesoins.Columns.Add("Code_Ressource", typeof(String));
                _oDtBesoins.Columns.Add("Lib_Ressource", typeof(String));
                _oDtBesoins.Columns.Add("Date", typeof(DateTime));
                _oDtBesoins.Columns.Add("De", typeof(Int32));
                _oDtBesoins.Columns.Add("A", typeof(Int32));
                _oDtBesoins.Columns.Add("Qte", typeof(Double));
                _oDtBesoins.Columns.Add("Solde_Ligne", typeof(Double));
                _oDtBesoins.Columns.Add("Id_Rs_Utilises", typeof(String));
                _oDtBesoins.Columns.Add("Complet", typeof(Boolean));
                _oDtBesoins.Columns.Add("Unique", typeof(Boolean));
                _oDtBesoins.Columns.Add("Solde_Besoin", typeof(Double));
                _oDtBesoins.Columns.Add("Ajout_Totaux", typeof(Boolean));


                foreach (claAppGestionRessourceSecondaire w_rs in _oPlanning.Collection_Ressources_Secondaires.Values)
                {
                    _oDtBesoins.Columns.Add("Id_Rs_" + w_rs.Identifiant.ToString() + "_Dispo", typeof(Double));
                    _oDtBesoins.Columns.Add("Id_Rs_" + w_rs.Identifiant.ToString() + "_Affectes", typeof(Double));
                    _oDtBesoins.Columns.Add("Id_Rs_" + w_rs.Identifiant.ToString() + "_Solde", typeof(Double));
                }
                _oDsSource.Tables.Add(_oDtBesoins);
            }
            catch
            {
                return false;
            }

            #endregion

            return true;
        }
        /// <summary>
        /// Disponibles: availability per need, RS, date and minute range, with the shift it comes
        /// from.
        /// </summary>
        private bool f_Initialise_DataTable_Dispos()
        {
            #region Besoins

            try
            {
                _oDtDispos = new DataTable("Disponibles");
                _oDtDispos.Columns.Add("Id_Besoin", typeof(Int32));
                _oDtDispos.Columns.Add("Id_RS", typeof(Int32));
                _oDtDispos.Columns.Add("Lib_RS", typeof(String));
                _oDtDispos.Columns.Add("Date", typeof(DateTime));
                _oDtDispos.Columns.Add("De", typeof(Int32));
                _oDtDispos.Columns.Add("A", typeof(Int32));
                _oDtDispos.Columns.Add("Faction", typeof(String));
                _oDtDispos.Columns.Add("Num_Faction", typeof(Int32));
                _oDtDispos.Columns.Add("Qte", typeof(Double));

                _oDsSource.Tables.Add(_oDtDispos);


            }
            catch
            {
                return false;
            }

            #endregion
            return true;
        }

        /// <summary>
        /// Totaux: one row per need and slot with total, allocated and balance.
        /// </summary>
        private bool f_Initialise_DataTable_Totaux()
        {
            #region Totaux

            try
            {
                _oDtTotaux = new DataTable("Totaux");
                _oDtTotaux.Columns.Add("Id_Besoin", typeof(Int32));
                _oDtTotaux.Columns.Add("Lib_Besoin", typeof(String));
                _oDtTotaux.Columns.Add("Date", typeof(DateTime));
                _oDtTotaux.Columns.Add("De", typeof(Int32));
                _oDtTotaux.Columns.Add("A", typeof(Int32));
                _oDtTotaux.Columns.Add("Total", typeof(Double));
                _oDtTotaux.Columns.Add("Affectes", typeof(Double));
                _oDtTotaux.Columns.Add("Solde", typeof(Double));
                _oDsSource.Tables.Add(_oDtTotaux);
            }
            catch
            {
                return false;
            }

            #endregion
            return true;
        }

        /// <summary>
        /// Adds one Id_Besoin_{id}_Affectes column per need of the planning, named by need id,
        /// between Disponible and Solde; each need also adds 1 to _intMaxBesoins, on top of its
        /// current value.
        /// </summary>
        private bool f_Initialise_DataTable_TotauxRessources()
        {
            #region Totaux
            try
            {
                _oDtTotauxRessources = new DataTable("Totaux_Ressources");
                _oDtTotauxRessources.Columns.Add("Date", typeof(DateTime));
                _oDtTotauxRessources.Columns.Add("De", typeof(Int32));
                _oDtTotauxRessources.Columns.Add("A", typeof(Int32));
                _oDtTotauxRessources.Columns.Add("ID_RS", typeof(Int32));
                _oDtTotauxRessources.Columns.Add("Disponible", typeof(Double));
                foreach (claAppGestionBesoin w_besoin in _oPlanning.Collection_Besoins.Values)
                {
                    _oDtTotauxRessources.Columns.Add("Id_Besoin_" + w_besoin.Identifiant.ToString() + "_Affectes", typeof(Double));
                    _intMaxBesoins++;

                }
                _oDtTotauxRessources.Columns.Add("Solde", typeof(Double));

                _oDsSource.Tables.Add(_oDtTotauxRessources);
            }
            catch
            {
                return false;
            }

            #endregion
            return true;
        }

        /// <summary>
        /// Adds numbered column pairs Id_Besoin_{n}_Code and _Libelle, one pair per need of the
        /// planning, so three needs give pairs 1 to 3 whatever their ids.
        /// </summary>
        private bool f_Initialise_DataTable_TotauxRessourcesBesoins()
        {
            Int32 w_intMaxBesoin = 1;
            #region Totaux



            try
            {
                _oDtTotauxRessourcesBesoins = new DataTable("Totaux_Ressources_Besoins");
                _oDtTotauxRessourcesBesoins.Columns.Add("ID_RS", typeof(Int32));
                _oDtTotauxRessourcesBesoins.Columns.Add("LIB_RS", typeof(String));
                _oDtTotauxRessourcesBesoins.Columns.Add("ORDRE_RS", typeof(String));
                foreach (claAppGestionBesoin w_besoin in _oPlanning.Collection_Besoins.Values)
                {
                    _oDtTotauxRessourcesBesoins.Columns.Add("Id_Besoin_" + w_intMaxBesoin.ToString() + "_Code", typeof(Int32));
                    _oDtTotauxRessourcesBesoins.Columns.Add("Id_Besoin_" + w_intMaxBesoin.ToString() + "_Libelle", typeof(String));
                    w_intMaxBesoin++;
                }
                _oDsSource.Tables.Add(_oDtTotauxRessourcesBesoins);
            }
            catch
            {
                return false;
            }

            #endregion
            return true;
        }
        /// <summary>
        /// Adds an allocated amount to the Totaux_Ressources row of the RS and slot, creating it
        /// when first seen with every per-need column at 0 and Disponible set to p_decDisponible;
        /// later calls keep that Disponible, while Solde always takes the latest balance. Example:
        /// balance 5 before, need X takes 3, giving Disponible 5, X 3, Solde 2; need Y then takes
        /// 2, giving X 3, Y 2, Solde 0, Disponible still 5. p_idBesoin must have a column in the
        /// table.
        /// </summary>
        private void f_Ajoute_Affectation_RS_Besoin(Int32 p_idRessource, Int32 p_idBesoin, DateTime p_dteDebut, DateTime p_dteFin, Double p_decAffectee, Double p_decDisponible, Double p_decSolde)
        {
            DataRow w_recTotal;
            DataRow[] w_lstRows = _oDtTotauxRessources.Select("[ID_RS] = " + p_idRessource + " AND [Date] = " + SqlTools.PrepareDate(p_dteDebut.Date) + " AND [DE] = " + p_dteDebut.TimeOfDay.TotalMinutes + " AND [A] = " + (p_dteFin.TimeOfDay.TotalMinutes == 0 ? 24 * 60 : p_dteFin.TimeOfDay.TotalMinutes));



            if (w_lstRows.Length == 0)
            {
                w_recTotal = _oDtTotauxRessources.NewRow();
                w_recTotal["ID_RS"] = p_idRessource;
                w_recTotal["Date"] = p_dteDebut.Date;
                w_recTotal["DE"] = p_dteDebut.TimeOfDay.TotalMinutes;
                w_recTotal["A"] = (p_dteFin.TimeOfDay.TotalMinutes == 0 ? 24 * 60 : p_dteFin.TimeOfDay.TotalMinutes);
                w_recTotal["Disponible"] = p_decDisponible;


                foreach (claAppGestionBesoin w_besoin in _oPlanning.Collection_Besoins.Values)
                {
                    w_recTotal["Id_Besoin_" + w_besoin.Identifiant.ToString() + "_Affectes"] = 0;
                }

                _oDtTotauxRessources.Rows.Add(w_recTotal);
            }
            else
            {
                w_recTotal = w_lstRows[0];
            }


            w_recTotal["Id_Besoin_" + p_idBesoin.ToString() + "_Affectes"] = Convert.ToDouble(w_recTotal["Id_Besoin_" + p_idBesoin.ToString() + "_Affectes"]) + p_decAffectee;

            w_recTotal["Solde"] = p_decSolde;

        }

        /// <summary>
        /// Keeps, per RS, the needs that received some of it. The first need goes in pair 1 and the
        /// new row is accepted; afterwards pairs 1 to _intMaxBesoins are scanned, the first empty
        /// one (DBNull or 0) takes the need, and the scan stops when the need is already present.
        /// Example: needs 12, 15, then 12 again give pair 1 = 12, pair 2 = 15, and the third call
        /// returns at pair 1. The final AcceptChanges is reached only when no pair was free or
        /// matching.
        /// </summary>
        private void f_Ajoute_Total_Ressource_Besoin(Int32 p_idRessource, String p_strRessource, String p_intOrdre, Int32 p_idBesoin, String p_strBesoin)
        {
            DataRow w_recTotal;
            DataRow[] w_lstRows = _oDtTotauxRessourcesBesoins.Select("[ID_RS] = " + p_idRessource);
            if (w_lstRows.Length == 0)
            {
                w_recTotal = _oDtTotauxRessourcesBesoins.NewRow();
                w_recTotal["ID_RS"] = p_idRessource;
                w_recTotal["LIB_RS"] = p_strRessource;
                w_recTotal["ORDRE_RS"] = p_intOrdre;
                w_recTotal["Id_Besoin_1_Code"] = p_idBesoin;
                w_recTotal["Id_Besoin_1_Libelle"] = p_strBesoin;
                _oDtTotauxRessourcesBesoins.Rows.Add(w_recTotal);
                w_recTotal.AcceptChanges();
                return;
            }

            for (Int32 w_pos = 1; w_pos <= _intMaxBesoins; w_pos++)
            {
                if (w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Code"] is DBNull)
                {
                    w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Code"] = p_idBesoin;
                    w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Libelle"] = p_strBesoin;
                    return;
                }
                if ((Int32)(w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Code"]) == 0)
                {
                    w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Code"] = p_idBesoin;
                    w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Libelle"] = p_strBesoin;
                    return;
                }
                if ((Int32)(w_lstRows[0]["Id_Besoin_" + w_pos.ToString() + "_Code"]) == p_idBesoin)
                {
                    return;
                }
            }
            w_lstRows[0].AcceptChanges();

        }

        /// <summary>
        /// A Disponible of -1 is treated as not yet set: the first value sets both Disponible and
        /// Solde, and later values keep the larger Disponible without touching Solde, e.g. 3 then 5
        /// gives 5.
        /// </summary>
        private void f_Ajoute_Dispo_Ressource(Int32 p_idRessource, String p_strRessource, int p_intOrdre, Tuple<DateTime, Int32> p_key, Int32 p_intOrdreBesoin, Double p_dblDisponible)
        {

            claDataBesoins w_donnee;
            claDataRessourcesBesoin w_ressourceBesoin;
            if (!_colRessourceBesoin.ContainsKey(p_idRessource))
            {
                w_ressourceBesoin = new claDataRessourcesBesoin(p_idRessource,p_strRessource,p_intOrdre);
                _colRessourceBesoin.Add(p_idRessource, w_ressourceBesoin);
            }
            else
            {
                w_ressourceBesoin = _colRessourceBesoin[p_idRessource];
            }
            w_donnee = w_ressourceBesoin.AjouteData(p_key, 0, 0);
            if (w_donnee.Disponible == -1)
            {
                w_donnee.Disponible = p_dblDisponible;
                w_donnee.Solde = p_dblDisponible;
            }
            else
            {
                w_donnee.Disponible = Math.Max(p_dblDisponible, w_donnee.Disponible);
            }

        }
        /// <summary>
        /// Keeps the lowest balance per RS and slot, with -1 treated as not yet set: 4 then 1 gives
        /// 1, and 1 then 4 stays 1.
        /// </summary>
        private void f_Ajoute_Solde_Ressource(Int32 p_idRessource, String p_strRessource, int p_intOrdre, Tuple<DateTime, Int32> p_key, Double p_dblSolde)
        {
            claDataBesoins w_donnee;
            claDataRessourcesBesoin w_ressourceBesoin;
            if (!_colRessourceBesoin.ContainsKey(p_idRessource))
            {
                w_ressourceBesoin = new claDataRessourcesBesoin(p_idRessource, p_strRessource, p_intOrdre);
                _colRessourceBesoin.Add(p_idRessource, w_ressourceBesoin);
            }
            else
            {
                w_ressourceBesoin = _colRessourceBesoin[p_idRessource];
            }
            w_donnee = w_ressourceBesoin.AjouteData(p_key, -1, -1);
            if (w_donnee.Solde != -1)
            {
                w_donnee.Solde = Math.Min(p_dblSolde, w_donnee.Solde);
            }
            else
            {
                w_donnee.Solde = p_dblSolde;
            }

        }

        /// <summary>
        /// Registers the amount allocated to a need on the RS's cell for the slot, creating the RS
        /// entry on first use.
        /// </summary>
        private void f_Ajoute_Affectation_Besoin_Sur_Ressource(Int32 p_idRessource, String p_strRessource, Int32 p_intOrdreRS, Int32 p_idBesoin, String p_strBesoin, Int32 p_intOrdreBesoin, Tuple<DateTime, int> p_key, Double p_dblAffecte)
        {
            claDataRessourcesBesoin w_ressourceBesoin;
            if (!_colRessourceBesoin.ContainsKey(p_idRessource))
            {
                w_ressourceBesoin = new claDataRessourcesBesoin(p_idRessource, p_strRessource, p_intOrdreRS);
                _colRessourceBesoin.Add(p_idRessource, w_ressourceBesoin);
            }
            else
            {
                w_ressourceBesoin = _colRessourceBesoin[p_idRessource];
            }
            w_ressourceBesoin.AjouteData(p_key, p_idBesoin, p_intOrdreBesoin).AjouteBesoin(p_idBesoin, p_strBesoin, p_intOrdreBesoin, p_dblAffecte);
        }


        /// <summary>
        /// Writes one raw need row; the section and machine order and the machine code and label
        /// come from the task's resource group and resource.
        /// </summary>
        private void f_Ajoute_BesoinBruts_Table(Int32 p_idBesoin, String p_LibBesoin, claAppGestionTache p_tache, DateTime p_dteDebut, DateTime p_dteFin, Double p_decBesoin)
        {
            DataRow w_dr;

            w_dr = _oDtBesoinsBruts.NewRow();
            w_dr["Id_Besoin"] = p_idBesoin;
            w_dr["Lib_Besoin"] = p_LibBesoin;
            w_dr["Ordre_Section"] = p_tache.GroupeRessource.Ordre;
            w_dr["Ordre_Ressource"] = p_tache.Ressource.Ordre;
            w_dr["Code_Ressource"] = p_tache.Ressource.Code_Ressource;
            w_dr["Lib_Ressource"] = p_tache.Ressource.Libelle;
            w_dr["De"] = p_dteDebut;
            w_dr["A"] = p_dteFin;
            w_dr["Qte"] = p_decBesoin;
            _oDtBesoinsBruts.Rows.Add(w_dr);
        }

        private bool f_Remplit_DataTable_Besoins(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_interval)
        {
            DateTime w_dteCurrent = p_dteDebut;
            DataRow w_drCurrent;
            eFaction w_eFaction = eFaction.Jour;
            int w_attMinutes = 0;
            TimeSpan w_IntervalDebut;
            TimeSpan w_IntervalFin = new TimeSpan();
            bool w_booLigneNouvelle = false;
            try
            {
                switch (p_interval)
                {
                    case eTypeInterval.Quart_Heure:
                        w_attMinutes = 15;
                        break;
                    case eTypeInterval.Demi_Heure:
                        w_attMinutes = 30;
                        break;
                    case eTypeInterval.Heure:
                        w_attMinutes = 60;
                        break;
                    case eTypeInterval.Jour:
                        w_attMinutes = 1440;
                        break;
                }
                w_IntervalDebut = TimeSpan.Zero;
                do
                {
                    w_booLigneNouvelle = false;
                    foreach (Int32 w_Typefiltre in _lstRessources.Keys)
                    {
                        Dictionary<string, List<claBesoinPeriode>> w_lstRessourcesBesoin = _lstRessources[w_Typefiltre];
                        foreach (String w_section in w_lstRessourcesBesoin.Keys)
                        {
                            foreach (var w_besoin in w_lstRessourcesBesoin[w_section])
                            {

                                w_IntervalFin = TimeSpan.FromMinutes(w_IntervalDebut.TotalMinutes + w_attMinutes);

                                eTypeInterval w_enTtm = (eTypeInterval)w_eFaction;
                                var w_attQte = Math.Round(f_getBesoin(w_IntervalDebut, w_IntervalFin,ref w_enTtm));
                                w_eFaction=(eFaction) w_enTtm;
                                if (w_attQte>-1)
                                {
                                    w_booLigneNouvelle = true;
                                }

                                if (w_booLigneNouvelle)
                                {
                                    w_drCurrent = _oDtBesoins.NewRow();

                                    w_drCurrent["Date"] = w_dteCurrent.Date;
                                    w_drCurrent["Num_Faction"] = w_eFaction;
                                    w_drCurrent["Faction"] = claEnumAcces.GetDescription(w_eFaction);
                                    w_drCurrent["De"] = w_IntervalDebut.TotalMinutes;
                                    w_drCurrent["A"] = w_IntervalFin.TotalMinutes;
                                    f_Remplit_Jours_Interval(ref w_drCurrent, p_dteDebut, p_dteFin, w_IntervalDebut, w_IntervalFin, Convert.ToInt32(Math.Round(w_attQte)));
                                    _oDtBesoins.Rows.Add(w_drCurrent);
                                }
                            } 
                        }
                    }
                    w_IntervalDebut = w_IntervalFin;
                } while ((double)w_IntervalDebut.TotalMinutes < 1440);
            }
            catch
            {
                return false;
            }
            return true;
        }

        private void f_Remplit_Jours_Interval(ref DataRow p_recCourant, DateTime p_dteDebut, DateTime p_dteFin, TimeSpan p_intervalDebut, TimeSpan p_intervalFin, int p_intQteDispoDefaut)
        {
            DateTime w_dteCourant = p_dteDebut.AddMinutes(p_intervalDebut.TotalMinutes);
            DateTime w_dteCourantFin = p_dteDebut.AddMinutes(p_intervalFin.TotalMinutes);

            claAppGestionCalRs w_ressource;
            List<claAppGestionCalRs> w_lstRessources = null;
            do
            {
                if (w_lstRessources.Count == 1)
                {
                    foreach (claAppGestionCalRs w_row in w_lstRessources)
                    {
                        w_ressource = w_row;
                        if ((w_ressource.DATE_DEBUT == w_dteCourant && w_ressource.DATE_FIN == w_dteCourantFin) || ((w_ressource.DATE_DEBUT <= w_dteCourant && w_ressource.DATE_FIN >= w_dteCourantFin)))
                        {
                            p_recCourant[w_dteCourant.Date.Ticks.ToString()] = w_ressource.QTE_DISPONIBLE;
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Mod"] = true;

                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"] = -1;
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Max"] = -1;

                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Def"] = p_intQteDispoDefaut;
                        }
                        else
                        {
                            p_recCourant[w_dteCourant.Date.Ticks.ToString()] = p_intQteDispoDefaut < w_ressource.QTE_DISPONIBLE ? p_intQteDispoDefaut : w_ressource.QTE_DISPONIBLE;
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Mod"] = true;
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"] = Math.Min((Double)p_intQteDispoDefaut, w_ressource.QTE_DISPONIBLE);
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Max"] = Math.Max((Double)p_intQteDispoDefaut, w_ressource.QTE_DISPONIBLE);
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Def"] = p_intQteDispoDefaut;
                        }
                    }
                }
                else if (w_lstRessources.Count > 1)
                {
                    foreach (claAppGestionCalRs w_row in w_lstRessources)
                    {
                        w_ressource = w_row;

                        p_recCourant[w_dteCourant.Date.Ticks.ToString()] = Math.Min(w_ressource.QTE_DISPONIBLE, Convert.ToDouble(p_recCourant[w_dteCourant.Date.Ticks.ToString()]));
                        p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Mod"] = true;
                        if ((Double)(p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"]) == -1)
                        {
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"] = w_ressource.QTE_DISPONIBLE;
                        }
                        else
                        {
                            p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"] = Math.Min(w_ressource.QTE_DISPONIBLE, Convert.ToDouble(p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"]));
                        }

                        p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Max"] = Math.Max(w_ressource.QTE_DISPONIBLE, Convert.ToDouble(p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Max"]));

                        p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Def"] = p_intQteDispoDefaut;
                    }
                }
                else if ((Int32)p_recCourant[w_dteCourant.Date.Ticks.ToString()] == -1)
                {
                    p_recCourant[w_dteCourant.Date.Ticks.ToString()] = p_intQteDispoDefaut;
                    p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Mod"] = false;
                    p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Min"] = -1;
                    p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Max"] = -1;
                    p_recCourant[w_dteCourant.Date.Ticks.ToString() + "-Def"] = p_intQteDispoDefaut;
                }
                w_dteCourant = w_dteCourant.AddDays(1);
                w_dteCourantFin = w_dteCourantFin.AddDays(1);
            }
            while (w_dteCourant <= p_dteFin);
        }

        private double f_getBesoin(TimeSpan p_intervalDebut, TimeSpan p_intervalFin, ref eTypeInterval p_eFaction)
        {
            return 0;
        }
    }
}
