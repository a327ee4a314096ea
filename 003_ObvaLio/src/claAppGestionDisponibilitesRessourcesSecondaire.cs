/*
 * Keeps the availability calendar of one secondary resource as a dictionary of claAppGestionCalRs
 * entries keyed by IdCal, each holding a DATE_DEBUT–DATE_FIN span and a QTE_DISPONIBLE quantity.
 * ClasseMaitre must be assigned before Charger, Ajouter or the default lookups run, since they
 * read its Identifiant or call its getDisponibilitesParDefaut. Charger fills the dictionary from
 * the planning dataset's Calendrier_Ressource_Secondaire rows. Ajouter then folds a new span into
 * the entries by replacing, splitting, trimming or stretching them, and ends with passes that
 * merge same-quantity neighbours and call Supprimer on empty spans. Enregistrer validates and
 * saves the loaded entries, then drops unloaded ones from the dictionary, while Preserve records a
 * snapshot so that Annuler later cancels only entries outside it.
 */
using ObvaLio.AppLayer;
using System;
using System.Collections.Generic;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// Besides its own operations, it exposes the whole IDictionary&lt;Int64,
    /// claAppGestionCalRs&gt; contract by forwarding each member to _colDisponibilites, so callers
    /// can index, enumerate and add entries directly.
    /// </summary>
    public class claAppGestionDisponibilitesRessourcesSecondaire : claAppGestionRoot ,
                                        IDictionary<Int64, claAppGestionCalRs>
    {
        /// <summary>
        /// Entries on which Supprimer is called are not taken out of this dictionary by the
        /// deletion code here, so most queries below filter on EstCharger and EstSupprimer.
        /// </summary>
        private Dictionary<Int64, claAppGestionCalRs> _colDisponibilites;
        /// <summary>
        /// Null after construction; Charger, Ajouter, f_Ajoute_Disponibilite and both default
        /// lookups dereference it, so it has to be assigned through ClasseMaitre first.
        /// </summary>
        private claAppGestionRessourceSecondaire _oClasseMaitre;
        private claAppGestionCalRs _oDernierAjout;
        public claAppGestionRessourceSecondaire ClasseMaitre
        {
            get { return _oClasseMaitre; }
            set { _oClasseMaitre = value; }
        }
        public claAppGestionCalRs DernierAjout
        {
            get { return _oDernierAjout; }
        }

        /// <summary>
        /// The first loop returns true for any entry with EstModifie or EstSupprimer set, so the
        /// result is false only when every entry has both flags clear.
        /// </summary>
        public bool EstModifie
        {
            get
            {
                claAppGestionCalRs oEltCur;
                foreach (Int64 idCal in this.Keys)
				{
				    oEltCur = this[idCal];
                    if (oEltCur.EstModifie || oEltCur.EstSupprimer)
				    {
				        return true;
				    }
                }
                foreach (Int64 idCal in this.Keys)
                {
                    oEltCur = this[idCal];
                    if ((_dicColPreserver.ContainsKey(idCal) == false) && oEltCur.EstModifie)
                    {
                        return true;
                    }
                }
                return false;
            }
        }


        /// <summary>
        /// Filled by Preserve and emptied by PurgePReserve; it holds the same entry objects as the
        /// main dictionary, and Annuler leaves alone any entry whose key is found here.
        /// </summary>
        private Dictionary<Int64, claAppGestionCalRs> _dicColPreserver = new Dictionary<Int64, claAppGestionCalRs>();

        public claAppGestionDisponibilitesRessourcesSecondaire(claBag p_obag, ClaAppPlanning p_oPlanning)
            : base(p_obag, p_oPlanning)
        {
            _oClasseMaitre = null;
            _colDisponibilites = new Dictionary<Int64, claAppGestionCalRs>();
        }

        /// <summary>
        /// Returns the first non-deleted entry, in dictionary enumeration order, that either covers
        /// the whole requested span or lies strictly inside it; a partial overlap does not count.
        /// Example: an entry 10–20 matches a query 12–15 (it covers it) and 5–25 (it lies inside)
        /// but not 15–25. EstCharger is not tested here, unlike FindAll.
        /// </summary>
        public claAppGestionCalRs Find(DateTime p_dteDebut,
                                    DateTime p_dteFin)
        {
	       IEnumerable<claAppGestionCalRs> col;
            col = this._colDisponibilites.Values.Where(x => ((x.DATE_DEBUT <= p_dteDebut && x.DATE_FIN >= p_dteFin ) ||
                                                            (x.DATE_DEBUT > p_dteDebut && x.DATE_FIN < p_dteFin)) && x.EstSupprimer == false);
            if (col.Count() > 0)
            {
                return col.ElementAtOrDefault(0);
            }
            return null;
        }

        /// <summary>
        /// Returns every loaded, non-deleted entry that shares time with the span, whatever the
        /// kind of overlap; an entry that only touches it at an end point is left out. Example: for
        /// 10–20, entries 5–12 and 15–25 are returned, 1–10 and 20–30 are not.
        /// </summary>
        public List<claAppGestionCalRs> FindAll(DateTime p_dteDebut,
                                                DateTime p_dteFin)
        {
            return this._colDisponibilites.Values.Where(x => x.EstCharger == true &&
                                                            ((x.DATE_DEBUT <= p_dteDebut && x.DATE_FIN >= p_dteFin) ||
                                                            (x.DATE_DEBUT > p_dteDebut && x.DATE_FIN < p_dteFin) || 
                                                            (x.DATE_DEBUT <= p_dteDebut && x.DATE_FIN > p_dteDebut) ||
                                                            (x.DATE_DEBUT < p_dteFin && x.DATE_FIN >= p_dteFin)) &&
                                                            x.EstSupprimer == false).ToList();
        }
        /// <summary>
        /// Dictionary.Add throws ArgumentException on a key already present, so PurgePReserve has
        /// to run before Preserve is called again for the same entries.
        /// </summary>
        public void Preserve()
        {
            foreach (long idCal in _colDisponibilites.Keys)
            {
                _dicColPreserver.Add(idCal, _colDisponibilites[idCal]);
            }
        }

        public void PurgePReserve()
        {
            _dicColPreserver.Clear();
        }

        /// <summary>
        /// Selects the rows whose ID_RS equals ClasseMaitre.Identifiant, ordered by DATE_DEBUT, and
        /// loads one claAppGestionCalRs per row from its ID_RS and ID_CAL. Rows whose entry fails
        /// to load are skipped, and the method still sets _blnCharger and returns true.
        /// Dictionary.Add throws on an IdCal already present, so loading again without clearing the
        /// collection fails.
        /// </summary>
        public bool Charger(int p_idRessource)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.ID_RSColumn, ref strFiltre, _oClasseMaitre.Identifiant, false);
            dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow[] oLignes = (dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow[]) _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.Select(strFiltre, _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.DATE_DEBUTColumn.ColumnName);

            foreach (dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow dr in oLignes)
            {
                claAppGestionCalRs oGestion = new claAppGestionCalRs(_oBag, _oPlanning);
                if (oGestion.Charger(dr.ID_RS, dr.ID_CAL))
                {
                    _colDisponibilites.Add(oGestion.IdCal, oGestion);
                }
            }
            _blnCharger = true;
            return true;
        }
        /// <summary>
        /// Only a boxed int is forwarded to Charger(int); any other runtime type, a boxed long
        /// included, returns false without loading anything.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            if (p_Code.GetType() == typeof(int))
            {
                return Charger((int)p_Code);
            }
            return false;
        }

        public override bool Decharger()
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Validates only loaded entries and stops at the first one that fails; each entry's return
        /// code goes into a local, and p_intCodeRetour is left unchanged.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            foreach (claAppGestionCalRs oCalendrier in this.Values)
            {
                if (oCalendrier.EstCharger)
                {
                    int i = -1;
                    if (!oCalendrier.Valider(ref i))
                    {
                        return false;
                    }
                }
            }
            return true;
        }
        /// <summary>
        /// Overwrites the quantity of an entry whose span already equals the requested one; its
        /// dates are kept, and the method always returns true.
        /// </summary>
        bool f_Dispo_Remplace(claAppGestionCalRs p_CalRS, double p_decDisponibilite, 
                                List<PlagesRSDisponibilite> p_lstDefaut)
        {
            p_CalRS.QTE_DISPONIBLE = p_decDisponibilite;
            return true;
        }

        /// <summary>
        /// Splits an entry that strictly contains the new span into three pieces. Example: 1–31 at
        /// 2 with new 10–20 at 5 adds 10–20 at 5 and 20–31 at 2, then cuts the entry itself to 1–10
        /// at 2.
        /// </summary>
        bool f_Dispo_Incluse(claAppGestionCalRs p_CalRS, DateTime p_DateDebut, DateTime p_DateFin, 
                            double p_decDisponibilite, List<PlagesRSDisponibilite> p_lstDefaut)
        {
            if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
            {
                return false;
            } 
            if (!f_Ajoute_Disponibilite(p_DateFin, p_CalRS.DATE_FIN, p_CalRS.QTE_DISPONIBLE))
            {
                return false;
            }
            // The cut must come after the second add, which reads the entry's original DATE_FIN
            // and QTE_DISPONIBLE. If either add fails, the entry keeps its full span, though a
            // piece from the first add may already be in the collection.
            p_CalRS.DATE_FIN = p_DateDebut;
            return true;
        }

        /// <summary>
        /// When the new span starts before the entry and ends inside it, the entry's start is moved
        /// to p_DateFin and the new span is added. Example: entry 10–20 at 2 with new 5–15 at 5
        /// gives 5–15 at 5 and 15–20 at 2. The move happens before the add, so a failed add leaves
        /// the entry shortened.
        /// </summary>
        bool f_Dispo_Incluant(claAppGestionCalRs p_CalRS, DateTime p_DateDebut, DateTime p_DateFin, double p_decDisponibilite, List<PlagesRSDisponibilite> p_lstDefaut)
        {
            p_CalRS.DATE_DEBUT = p_DateFin;
            if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Calls Supprimer on the entry first, then overwrites DATE_FIN and QTE_DISPONIBLE on that
        /// same object; nothing is added to the collection and p_DateDebut is not read.
        /// </summary>
        void f_Dispo_Etend(claAppGestionCalRs p_CalRS, DateTime p_DateDebut, DateTime p_DateFin, double p_decDisponibilite, List<PlagesRSDisponibilite> p_lstDefaut)
        {

            p_CalRS.Supprimer();
            p_CalRS.DATE_FIN = p_DateFin;
            p_CalRS.QTE_DISPONIBLE = p_decDisponibilite;
        }
        bool f_Dispo_Debute(claAppGestionCalRs p_CalRS, DateTime p_DateDebut, DateTime p_DateFin, double p_decDisponibilite, List<PlagesRSDisponibilite> p_lstDefaut)
        {

            // The work runs once, whatever the default ranges. Example: 10–31 at 2 and new 10–20
            // at 5 give 10–20 at 5 and 20–31 at 2.
            {
                // Because the start is moved before the add, a failing add leaves the entry
                // shortened and the span p_DateDebut–p_DateFin with no entry at all.
                p_CalRS.DATE_DEBUT = p_DateFin;
                if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
                {
                    return false;
                }
            }
            return true;

        }

        /// <summary>
        /// For an entry that starts earlier and ends at p_DateFin, its end is cut back to
        /// p_DateDebut and the new span is added after it. Example: 1–20 at 2 with new 10–20 at 5
        /// gives 1–10 at 2 and 10–20 at 5. As in f_Dispo_Debute, the cut comes before the add.
        /// </summary>
        bool f_Dispo_Termine(claAppGestionCalRs p_CalRS, DateTime p_DateDebut, DateTime p_DateFin, double p_decDisponibilite, List<PlagesRSDisponibilite> p_lstDefaut)
        {
            p_CalRS.DATE_FIN = p_DateDebut;
            if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Settles the new span against the entries Ajouter gathered, walking them in list order,
        /// which is by DATE_DEBUT. blnAdded makes the new span go into the collection at most once,
        /// and once it is set, later entries are only trimmed, stretched or deleted. A break in
        /// case 1 or case 2 ends the whole loop, so later entries in the list are not looked at.
        /// </summary>
        bool f_Dispo_Chevauche(List<claAppGestionCalRs> p_lstCalChevauchee, DateTime p_DateDebut, DateTime p_DateFin, double p_decDisponibilite, 
                                List<PlagesRSDisponibilite> p_lstDefaut, eTypeInterval p_Interval)
        {
            List<PlagesRSDisponibilite> lstDefaut = f_getValeurDisponibilitesDefaut(p_DateDebut, p_DateFin, p_Interval);
            List<PlagesRSDisponibilite> lstPlages = new List<PlagesRSDisponibilite>();
            bool blnAdded = false;

            foreach (claAppGestionCalRs oCalCh in p_lstCalChevauchee)
            {
                //  Cas 1 : début chevauche en fin, fin identique
                if (oCalCh.DATE_DEBUT < p_DateDebut && oCalCh.DATE_FIN == p_DateFin)
                {
                    // A same-quantity entry that starts earlier and ends exactly at p_DateFin
                    // already covers the new span, so nothing changes and the loop stops.
                    if (oCalCh.QTE_DISPONIBLE == p_decDisponibilite)
                    {
                        break;
                    }
                    // Example: entry 1–20 at 2 with new 10–20 at 5 adds 10–20 at 5, and the entry
                    // is then cut to 1–10.
                    if (!f_Ajoute_Disponibilite(p_DateDebut, oCalCh.DATE_FIN, p_decDisponibilite))
                    {
                        return false;
                    }
                    blnAdded = true;
                    oCalCh.DATE_FIN = p_DateDebut;
                    break;
                }

                // Cas 2 : début identique, fin chevauchée
                if (oCalCh.DATE_DEBUT == p_DateDebut && oCalCh.DATE_FIN > p_DateFin)
                {
                    if (oCalCh.QTE_DISPONIBLE == p_decDisponibilite)
                    {
                        break;
                    }
                    // Example: entry 10–30 at 2 with new 10–20 at 5 adds 10–20 at 5 and moves the
                    // entry's start to 20, giving 20–30 at 2.
                    if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
                    {
                        return false;
                    }
                    oCalCh.DATE_DEBUT = p_DateFin;
                    break;
                }
                // Cas 3début et fin identique
                if (p_DateDebut == oCalCh.DATE_DEBUT && (p_DateFin == oCalCh.DATE_FIN))
                {
                    // An entry with exactly the same span gets the new quantity in place, and
                    // blnAdded then keeps later overlapping entries from adding the span a second
                    // time.
                    if (oCalCh.QTE_DISPONIBLE != p_decDisponibilite)
                    {
                        if (!f_Dispo_Remplace(oCalCh, p_decDisponibilite, lstDefaut))
                        {
                            return false;
                        }
                        blnAdded = true;
                    }

                }
                else
                {

                    // Cas 5 : début avant En cours, fin identique
                    if (p_DateDebut < oCalCh.DATE_DEBUT && 
                        p_DateFin > oCalCh.DATE_DEBUT && 
                        p_DateFin <= oCalCh.DATE_FIN)
                    {
                        // Different quantity: new 5–15 at 5 over entry 10–20 at 2 adds 5–15 once
                        // and moves the entry to 15–20. If p_DateFin equals the entry's end, the
                        // entry becomes an empty span that f_Supprime_Plages_Vides deletes later.
                        if (oCalCh.QTE_DISPONIBLE != p_decDisponibilite)
                        {
                            if (!blnAdded)
                            {
                                if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
                                {
                                    return false;
                                }
                            }
                            blnAdded = true;
                            oCalCh.DATE_DEBUT = p_DateFin;
                        }
                        else if (blnAdded &&
                                    oCalCh.DATE_DEBUT >= p_DateDebut &&
                                    oCalCh.DATE_DEBUT < p_DateFin &&
                                    oCalCh.DATE_FIN <= p_DateFin)
                        {
                            // Inside this case, the condition holds only for an entry ending
                            // exactly at p_DateFin; with the span already added, that entry is
                            // fully covered and is deleted.
                            oCalCh.Supprimer();
                        }
                        else
                        {
                            if (!blnAdded)
                            {
                                // With nothing added yet, the same-quantity entry is stretched
                                // back to p_DateDebut and stands for the new span: new 5–15 at 2
                                // over entry 10–20 at 2 gives 5–20.
                                oCalCh.DATE_DEBUT = p_DateDebut;
                            }
                        }

                    }
                    else
                    {
                        // Cas 3début et fin identique On remplace la valeur définit.
                        if ( (p_DateDebut == oCalCh.DATE_DEBUT) && (p_DateFin == oCalCh.DATE_FIN) )
                        {
                            if (oCalCh.QTE_DISPONIBLE != p_decDisponibilite)
                            {
                                if (!f_Dispo_Remplace(oCalCh, p_decDisponibilite, lstDefaut))
                                {
                                    return false;
                                }
                            }
                        }
                        else
                        {
                            // Cas 6 : début identique, fin avant En cours
                            if (p_DateDebut >= oCalCh.DATE_DEBUT &&
                                p_DateDebut < oCalCh.DATE_FIN &&
                                p_DateFin >= oCalCh.DATE_FIN)
                            {
                                // Different quantity: entry 1–10 at 2 with new 5–15 at 5 adds 5–15
                                // once and cuts the entry to 1–5. An entry that starts at
                                // p_DateDebut is cut to an empty span, which
                                // f_Supprime_Plages_Vides deletes later.
                                if (oCalCh.QTE_DISPONIBLE != p_decDisponibilite)
                                {
                                    if (!blnAdded)
                                    {
                                        if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
                                        {
                                            return false;
                                        }
                                    }
                                    blnAdded = true;
                                    oCalCh.DATE_FIN = p_DateDebut;
                                }
                                else if (oCalCh.DATE_DEBUT > p_DateDebut &&
                                            oCalCh.DATE_DEBUT < p_DateFin &&
                                            oCalCh.DATE_FIN <= p_DateFin)
                                {
                                    oCalCh.Supprimer();
                                }
                                else
                                {
                                    // Same quantity: the entry's end is stretched to p_DateFin, so
                                    // entry 1–10 at 2 with new 5–15 at 2 becomes 1–15 without a
                                    // separate add.
                                    oCalCh.DATE_FIN = p_DateFin;
                                }
                            }
                            else
                            {
                                // Cas 7 : début avant En cours, fin après
                                if (p_DateDebut < oCalCh.DATE_DEBUT && p_DateFin > oCalCh.DATE_DEBUT && p_DateFin > oCalCh.DATE_FIN)
                                {
                                    // An entry lying strictly inside the new span is deleted
                                    // whatever its quantity, and the new span is added unless an
                                    // earlier entry in the loop already added it.
                                    oCalCh.Supprimer();
                                    if (!blnAdded)
                                    {
                                        if (!f_Ajoute_Disponibilite(p_DateDebut, p_DateFin, p_decDisponibilite))
                                        {
                                            return false;
                                        }
                                    }
                                    blnAdded = true;
                                }
                            }
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Creates an entry for the master resource through claAppGestionCalRs.Ajouter. If a
        /// loaded, non-deleted entry already compares Equal to it, the new object is not put in the
        /// collection, yet the call still reports success. Returns false only when that Ajouter
        /// fails.
        /// </summary>
        bool f_Ajoute_Disponibilite(DateTime p_DateDebut, DateTime p_DateFin, double p_decDisponibilite)
        {
            claAppGestionCalRs oCalCreer = new claAppGestionCalRs(_oBag, _oPlanning);
            if (!oCalCreer.Ajouter(_oClasseMaitre.Identifiant, p_DateDebut, p_DateFin, p_decDisponibilite))
            {
                return false;
            }
            foreach (claAppGestionCalRs oCalCur in _colDisponibilites.Values)
            {
                if (oCalCur.EstCharger && oCalCur.EstSupprimer == false && oCalCur.Equals(oCalCreer))
                {
                    return true;
                }
            }
            _colDisponibilites.Add(oCalCreer.IdCal, oCalCreer);
            return true;
        }

        /// <summary>
        /// Folds the span p_DateDebut–p_DateFin with quantity p_decDisponibilite into the calendar.
        /// Overlapping entries are either settled one by one or handed to f_Dispo_Chevauche. With
        /// no overlap, a touching neighbour of equal quantity is stretched instead. If nothing
        /// changed, a new entry is created. The three cleanup passes run on every path, and the
        /// method returns false only when that final creation fails.
        /// </summary>
        public bool Ajouter( DateTime p_DateDebut, 
                             DateTime p_DateFin, 
                             double p_decDisponibilite,
                             eTypeInterval p_interval)
        {
            bool blnChange = false;
            int iIndice = 0;
            claAppGestionCalRs oCalCur;
            claAppGestionCalRs oCalCreer = new claAppGestionCalRs(_oBag, _oPlanning);
            List<claAppGestionCalRs> lstCalRS = new List<claAppGestionCalRs>();
            bool blnAgrege = false;

            // Same overlap test as FindAll; ToList fixes the set and its order, so the date
            // changes made inside the loop do not reshape it.
            IEnumerable<claAppGestionCalRs> col = this._colDisponibilites.Values.Where(x => x.EstCharger && x.EstSupprimer==false &&
                                                                                            (x.DATE_DEBUT > p_DateDebut && x.DATE_FIN < p_DateFin ||
                                                                                            x.DATE_DEBUT <= p_DateDebut && x.DATE_FIN >= p_DateFin ||
                                                                                            x.DATE_DEBUT <= p_DateDebut && x.DATE_FIN > p_DateDebut ||
                                                                                            x.DATE_DEBUT < p_DateFin && x.DATE_FIN >= p_DateFin)).OrderBy(x => x.DATE_DEBUT).ToList();

            List <PlagesRSDisponibilite> lstDefautDispo = f_getValeurDisponibilitesDefaut(p_DateDebut, p_DateFin, p_interval) ; 

            if (col != null)
            {
                if (col.Count() > 0)
                {
                    for (iIndice = 0; iIndice <= col.Count() - 1; iIndice++)
                    {
                        oCalCur = col.ElementAtOrDefault(iIndice);
                        if (!oCalCur.EstSupprimer)
                        {
                            //  Disponibilité changé ?
                            if (oCalCur.QTE_DISPONIBLE != p_decDisponibilite)
                            {

                                // Quantité changé et intervales identique.
                                if (oCalCur.DATE_DEBUT == p_DateDebut && oCalCur.DATE_FIN == p_DateFin)
                                {
                                    f_Dispo_Remplace(oCalCur, p_decDisponibilite, lstDefautDispo);
                                    blnChange = true;
                                }
                                // intervale inclus dans le calRS
                                else if (oCalCur.DATE_DEBUT < p_DateDebut && oCalCur.DATE_FIN > p_DateFin)
                                {
                                    f_Dispo_Incluse(oCalCur, p_DateDebut, p_DateFin, p_decDisponibilite, lstDefautDispo);
                                    blnChange = true;
                                }
                                // intervale parent du intervale du calRS
                                else if (oCalCur.DATE_DEBUT == p_DateDebut && oCalCur.DATE_FIN < p_DateFin)
                                {
                                    // Same start with an earlier end: in f_Dispo_Chevauche this is
                                    // case 6, which adds the new span and cuts the entry to an
                                    // empty span.
                                    blnAgrege = true;
                                    lstCalRS.Add(oCalCur);
                                    blnChange = true;
                                }
                                else if (oCalCur.DATE_DEBUT == p_DateDebut && oCalCur.DATE_FIN > p_DateFin)
                                {
                                    f_Dispo_Debute(oCalCur, p_DateDebut, p_DateFin, p_decDisponibilite, lstDefautDispo);
                                    blnChange = true;
                                }
                                else if (oCalCur.DATE_DEBUT < p_DateDebut && oCalCur.DATE_FIN == p_DateFin)
                                {
                                    f_Dispo_Termine(oCalCur, p_DateDebut, p_DateFin, p_decDisponibilite, lstDefautDispo);
                                    blnChange = true;
                                }
                                // intervale parent du intervale du calRS
                                else if (oCalCur.DATE_DEBUT > p_DateDebut && oCalCur.DATE_FIN < p_DateFin)
                                {
                                    blnAgrege = true;
                                    lstCalRS.Add(oCalCur);
                                    blnChange = true;

                                }
                                else if (oCalCur.DATE_DEBUT < p_DateDebut && oCalCur.DATE_FIN < p_DateFin)
                                {
                                    blnAgrege = true;
                                    lstCalRS.Add(oCalCur);
                                    blnChange = true;

                                }
                                else
                                {
                                    blnAgrege = true;
                                    lstCalRS.Add(oCalCur);
                                    blnChange = true;
                                }
                            }
                            else
                            {
                                // Disponibilité identique
                                if (oCalCur.DATE_DEBUT <= p_DateDebut && oCalCur.DATE_FIN >= p_DateFin)
                                {
                                    // Same quantity and the entry covers the span:
                                    // f_Dispo_Chevauche finds nothing to change for it, and
                                    // blnChange stops the fallback add, so this entry stays as it
                                    // was.
                                    blnAgrege = true;
                                    lstCalRS.Add(oCalCur);
                                    blnChange = true;
                                }
                                else
                                {
                                    if (oCalCur.DATE_DEBUT < p_DateDebut && oCalCur.DATE_FIN > p_DateDebut && oCalCur.DATE_FIN < p_DateFin)
                                    {
                                        // Same quantity, with the entry starting earlier and
                                        // ending inside the span: its end is stretched to
                                        // p_DateFin, so 1–10 and new 5–15 become 1–15.
                                        oCalCur.DATE_FIN = p_DateFin;
                                        blnChange = true;
                                    }
                                    else
                                    {
                                        blnAgrege = true;
                                        lstCalRS.Add(oCalCur);
                                        blnChange = true;
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    // No overlap, so only entries touching the span at an end point are
                    // considered, and one with the same quantity is stretched over it. Example:
                    // 10–20 at 2 with new 5–10 at 2 gives 5–20. With equal neighbours 1–5 and
                    // 10–20, both stretch, to 1–10 and 5–20, and f_Epure_Plages_En_Chevauchement
                    // then joins them into 1–20.
                    col = this._colDisponibilites.Values.Where(x => x.EstCharger == true && x.EstSupprimer == false &&
                                                                (x.DATE_DEBUT == p_DateFin || x.DATE_FIN == p_DateDebut)).ToList();
                    if (col != null)
                    {
                        for (iIndice = 0; iIndice <= col.Count() - 1; iIndice++)
                        {
                            oCalCur = col.ElementAtOrDefault(iIndice);
                            // Dispo identique.
                            if (oCalCur.QTE_DISPONIBLE == p_decDisponibilite)
                            {

                                if (oCalCur.DATE_DEBUT == p_DateFin)
                                {
                                    if (oCalCur.DATE_DEBUT.Date == p_DateFin.Date)
                                    {
                                        oCalCur.DATE_DEBUT = p_DateDebut;
                                        blnChange = true;
                                    }
                                }
                                else
                                {
                                    if (oCalCur.DATE_FIN == p_DateDebut)
                                    {
                                        if (oCalCur.DATE_FIN.Date == p_DateDebut.Date)
                                        {
                                            oCalCur.DATE_FIN = p_DateFin;
                                            blnChange = true;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                if (blnAgrege)
                {

                    // Runs only after every overlapping entry has been classified, so the list it
                    // walks is complete and in DATE_DEBUT order.
                    f_Dispo_Chevauche(lstCalRS, p_DateDebut, p_DateFin, p_decDisponibilite, lstDefautDispo, p_interval); 
                }
                if (!blnChange)
                {

                    // On a rien fait - on ajoute.
                    oCalCreer = new claAppGestionCalRs(_oBag, _oPlanning);
                    // Nothing was altered, so the span becomes a new entry directly, without the
                    // Equals check that f_Ajoute_Disponibilite makes.
                    if (!oCalCreer.Ajouter(_oClasseMaitre.Identifiant, p_DateDebut, p_DateFin, p_decDisponibilite))
                    {
                        return false;
                    }
                    _colDisponibilites.Add(oCalCreer.IdCal, oCalCreer);


                }
                // Epuration dans le cas de chevauchement en début.
                f_Epure_Plages_En_Chevauchement(p_interval);
                // Runs after the overlap pass, which can leave two same-quantity entries meeting
                // end to start.
                f_Fusionne_Plages_Suivantes();
                // Runs last so that spans cut to zero length by the earlier steps, such as a case
                // 5 or case 6 cut, are deleted.
                f_Supprime_Plages_Vides();

            }
            return true;
        }


        /// <summary>
        /// Calls Supprimer on every loaded entry whose start equals its end, whether or not it is
        /// already flagged.
        /// </summary>
        private void f_Supprime_Plages_Vides()
        {
            foreach (claAppGestionCalRs oCalCurVide in this._colDisponibilites.Values.Where(x => x.EstCharger == true && x.DATE_DEBUT == x.DATE_FIN))
            {
                oCalCurVide.Supprimer();
            }
        }

        /// <summary>
        /// Walks the loaded entries by DATE_DEBUT, pairing each non-deleted entry with the next
        /// non-deleted one. When the first ends where the second starts and the quantities match,
        /// the first is stretched and the second is deleted. Example: 1–5 at 2 and 5–10 at 2 become
        /// 1–10. Because col is a deferred LINQ query, each Count and ElementAtOrDefault call
        /// filters and sorts the current dates again.
        /// </summary>
        private void f_Fusionne_Plages_Suivantes()
        {
            // Fusion des plages suivantent, si l'intervalle est le même
            claAppGestionCalRs oCalCur, oCalNext;

            IEnumerable<claAppGestionCalRs> col = this._colDisponibilites.Values.Where(x => x.EstCharger == true).OrderBy(x => x.DATE_DEBUT);
            if (col.Count() > 1)
            {
                for (int iIndice = 0; iIndice <= col.Count() - 2; iIndice++)
                {
                    oCalCur = col.ElementAtOrDefault(iIndice);
                    if (!oCalCur.EstSupprimer)
                    {
                        oCalNext = col.ElementAtOrDefault(iIndice + 1);
                        while (oCalNext != null && oCalNext.EstSupprimer)
                        {
                            iIndice++;
                            if (iIndice < col.Count())
                            {
                                oCalNext = col.ElementAtOrDefault(iIndice);
                            }
                            else
                            {
                                oCalNext = null;
                                break;
                            }
                        }
                        if (oCalNext != null)
                        {
                            if (oCalCur.DATE_FIN == oCalNext.DATE_DEBUT && oCalNext.QTE_DISPONIBLE ==
                                oCalCur.QTE_DISPONIBLE)
                            {
                                oCalCur.DATE_FIN = oCalNext.DATE_FIN;
                                oCalNext.Supprimer();
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Uses the same walk as f_Fusionne_Plages_Suivantes, with three steps per entry. Later
        /// entries with exactly the same span are deleted. An adjacent next entry is merged only if
        /// both the quantities and the first default value of the two spans match. A next entry
        /// that the current one runs into is merged when the quantities match.
        /// </summary>
        private void f_Epure_Plages_En_Chevauchement(eTypeInterval p_interval)
        {
            claAppGestionCalRs oCalCur, oCalNext;

            IEnumerable<claAppGestionCalRs> col = this._colDisponibilites.Values.Where(x => (x.EstCharger == true)).OrderBy(x => x.DATE_DEBUT);
            if (col.Count() > 1)
            {
                for (int iIndice = 0; iIndice <= col.Count() - 2; iIndice++)
                {
                    oCalCur = col.ElementAtOrDefault(iIndice);
                    if (!oCalCur.EstSupprimer)
                    {
                        oCalNext = col.ElementAtOrDefault(iIndice + 1);
                        while (oCalNext != null && oCalNext.EstSupprimer)
                        {
                            iIndice++;
                            if (iIndice < col.Count())
                            {
                                oCalNext = col.ElementAtOrDefault(iIndice);
                            }
                            else
                            {
                                oCalNext = null;
                                break;
                            }
                        }
                        // Entries with the current span are deleted one after another;
                        // ElementAtOrDefault returns null past the end, which ends this loop.
                        while (oCalNext != null && oCalNext.DATE_DEBUT == oCalCur.DATE_DEBUT && oCalNext.DATE_FIN == oCalCur.DATE_FIN )
                        {
                            oCalNext.Supprimer();
                            iIndice++;
                            oCalNext = col.ElementAtOrDefault(iIndice);
                        }
                        if (oCalNext != null)
                        {

                            // Both lookups come from f_getPremiereValeurDisponibilitesDefaut,
                            // which never returns null, so Valeur can be read directly;
                            // short-circuiting runs them only when the spans touch and the
                            // quantities match.
                            if (oCalCur.DATE_FIN == oCalNext.DATE_DEBUT && oCalCur.QTE_DISPONIBLE == oCalNext.QTE_DISPONIBLE 
                                && f_getPremiereValeurDisponibilitesDefaut(oCalCur.DATE_DEBUT, oCalCur.DATE_FIN, p_interval).Valeur == 
                                    f_getPremiereValeurDisponibilitesDefaut(oCalNext.DATE_DEBUT, oCalNext.DATE_FIN, p_interval).Valeur
                                && oCalNext.EstSupprimer == false)
                            {
                                oCalCur.DATE_FIN = oCalNext.DATE_FIN;
                                oCalNext.Supprimer();
                            }
                            // Example: current 1–10 and next 5–20 with the same quantity become
                            // 1–20, and the next entry is deleted; a next entry ending before the
                            // current one is left untouched here.
                            if (oCalNext != null && (oCalCur.DATE_FIN > oCalNext.DATE_DEBUT && oCalCur.DATE_FIN <= oCalNext.DATE_FIN))
                            {

                                if (oCalCur.QTE_DISPONIBLE == oCalNext.QTE_DISPONIBLE && oCalNext.EstSupprimer == false)
                                {
                                    oCalCur.DATE_FIN = oCalNext.DATE_FIN;
                                    oCalNext.Supprimer();
                                }
                            }
                        }
                    }
                }
            }

        }


        /// <summary>
        /// Returns the plage's Valeur when the span overlaps it, otherwise -1.
        /// </summary>
        double f_getValeurDefaut(DateTime p_DateDebutInter, DateTime p_DateFinInter,
                                 PlagesRSDisponibilite p_Defauts)
        {
            double dbl = -1;
            if (f_IntervalInclus(p_DateDebutInter, p_DateFinInter, p_Defauts))
            {
                dbl = p_Defauts.Valeur;
            }
            return dbl;
        }

        double f_getValeurDefaut(claAppGestionCalRs p_CalDispo, 
                                 PlagesRSDisponibilite p_Defauts)
        {
            double dbl = -1;
            if (f_IntervalInclus(p_CalDispo, p_Defauts))
            { 
                dbl = p_Defauts.Valeur; 
            }
            return dbl;
        }
        /// <summary>
        /// Returns the Valeur of the first plage, in list order, that overlaps the entry, or 0 when
        /// none does or the list is empty.
        /// </summary>
        double f_getValeurDefaut(ref claAppGestionCalRs p_CalDispo, ref List<PlagesRSDisponibilite> p_lstDefauts)
        {
            double dbl = 0;
            foreach ( PlagesRSDisponibilite oPlagesInter in p_lstDefauts)
            {
                if (f_IntervalInclus(p_CalDispo, oPlagesInter))
                {
                    dbl = oPlagesInter.Valeur;
                    break;
                }
            }
            return dbl;
        }
        bool f_IntervalInclus(DateTime p_DateDebutInter, DateTime p_DateFinInter, PlagesRSDisponibilite p_Plage)
        {
            return f_IntervalInclus(p_DateDebutInter, p_DateFinInter, p_Plage.DateDebut, p_Plage.DateFin);
        }

        bool f_IntervalInclus(claAppGestionCalRs p_CalDispo, PlagesRSDisponibilite p_Plage)
        {
            return f_IntervalInclus(p_CalDispo.DATE_DEBUT, p_CalDispo.DATE_FIN, p_Plage.DateDebut, p_Plage.DateFin);
        }
        bool f_IntervalInclus(claAppGestionCalRs p_cal, claAppGestionCalRs p_CalRef)
        {
            return f_IntervalInclus(p_cal.DATE_DEBUT, p_cal.DATE_FIN, p_CalRef.DATE_DEBUT, p_CalRef.DATE_FIN);
        }
        /// <summary>
        /// Despite the name, this tests overlap rather than inclusion: the spans must share time,
        /// and touching end points do not count. Example: 10–20 against 19–30 is true, against
        /// 20–30 false.
        /// </summary>
        bool f_IntervalInclus(DateTime p_DateDebutInter, DateTime p_DateFinInter, DateTime p_DateDebutRef, DateTime p_DateFinRef)
        {
            if (p_DateDebutInter < p_DateFinRef && p_DateFinInter > p_DateDebutRef)
            {
                return true;
            }

            return false;
        }

        public override bool Ajouter(string p_Code)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Calls Supprimer on every entry, loaded or not, leaves all of them in the dictionary, and
        /// always returns true.
        /// </summary>
        public override bool Supprimer()
        {
            foreach (claAppGestionCalRs oCal in Values)
            {
                oCal.Supprimer();
            }
            return true;
        }

        /// <summary>
        /// Validates and then saves each loaded entry, stopping at the first failure; entries
        /// handled before that one are not rolled back here, and no purge runs. Only after a full
        /// pass does f_Epure_Collection drop entries that are null or no longer loaded.
        /// </summary>
        public override bool Enregistrer()
        {
            foreach (claAppGestionCalRs oCalendrier in this.Values)
            {
                if (oCalendrier.EstCharger)
                {
                    int i = -1;
                    if (!oCalendrier.Valider(ref i))
                    {
                        return false;
                    }
                    if (!oCalendrier.Enregistrer())
                    {
                        return false;
                    }
                }
            }
            f_Epure_Collection();
            return true;
        }

        /// <summary>
        /// Keys are collected first and removed afterward, because removing from a Dictionary while
        /// enumerating its Keys throws InvalidOperationException.
        /// </summary>
        private void f_Epure_Collection()
        {
            List<long> lstId = new List<long>();
            foreach (long IdCal in this._colDisponibilites.Keys)
            {
                if (this._colDisponibilites[IdCal] == null || this._colDisponibilites[IdCal].EstCharger == false)
                {
                    lstId.Add(IdCal);
                }
            }
            foreach (long IdCal in lstId)
            {
                this._colDisponibilites.Remove(IdCal);
            }
        }

        /// <summary>
        /// Cancels, through each entry's annuler, every loaded entry whose key is not in the
        /// Preserve snapshot; entries in the snapshot are left as they are. Entries reporting
        /// EstNouveau are also removed from the dictionary, after the loop, since the keys are
        /// being enumerated. A failing annuler returns false at once, before any removal; otherwise
        /// f_Epure_Collection then drops null or unloaded entries.
        /// </summary>
        public override bool Annuler()
        {
            List<int> lstIdCal = new List<int>();
            int iIdCalCur = 0;
            foreach (long idCal in this.Keys)
            {
                iIdCalCur = (int)idCal;
                claAppGestionCalRs oCalCur = this[iIdCalCur];
                if (oCalCur.EstCharger && _dicColPreserver.ContainsKey(iIdCalCur) == false)
                {
                    if (oCalCur.EstNouveau)
                    {
                        lstIdCal.Add(iIdCalCur);
                    }
                    if (!oCalCur.annuler())
                    {
                        return false;
                    }
                }
            }
            foreach (int iId in lstIdCal)
            {
                this.Remove(iId);
            }
            f_Epure_Collection();
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            throw new NotSupportedException();
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// The inner Dictionary throws ArgumentException on a key already present, and no date or
        /// overlap rules are applied on this path.
        /// </summary>
        public void Add(long key, claAppGestionCalRs value)
        {
            ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).Add(key, value);
        }

        public void Add(KeyValuePair<long, claAppGestionCalRs> item)
        {
            ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).Add(item);
        }

        public void Clear()
        {
            ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).Clear();
        }

        public void CopyTo(KeyValuePair<long, claAppGestionCalRs>[] array, int arrayIndex)
        {
            ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).CopyTo(array, arrayIndex);
        }

        public bool ContainsKey(long key)
        {
            return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).ContainsKey(key);
        }

        public bool Remove(long key)
        {
            return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).Remove(key);
        }

        public bool Remove(KeyValuePair<long, claAppGestionCalRs> item)
        {
            return ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).Remove(item);
        }

        public bool TryGetValue(long key, out claAppGestionCalRs value)
        {
            return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).TryGetValue(key, out value);
        }

        public bool Contains(KeyValuePair<long, claAppGestionCalRs> item)
        {
            return ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).Contains(item);
        }

        public IEnumerator<KeyValuePair<long, claAppGestionCalRs>> GetEnumerator()
        {
            return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).GetEnumerator();
        }

        private System.Collections.IEnumerator IEnumerable_GetEnumerator()
        {
            return ((System.Collections.IEnumerable)_colDisponibilites).GetEnumerator();
        }
         
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return IEnumerable_GetEnumerator();
        }

        /// <summary>
        /// The getter throws KeyNotFoundException for an absent key; the setter adds or replaces
        /// the entry without any date checks.
        /// </summary>
        public claAppGestionCalRs this[Int64 key]
        {
            get
            {
                return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites)[key];
            }
            set
            {
                ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites)[key] = value;
            }
        }

        /// <summary>
        /// A live view of the inner dictionary: it reflects later additions and removals, and
        /// enumerating it while the dictionary changes throws.
        /// </summary>
        public ICollection<Int64> Keys
        {
            get
            {
                return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).Keys;
            }
        }

        public ICollection<claAppGestionCalRs> Values
        {
            get
            {
                return ((IDictionary<Int64, claAppGestionCalRs>)_colDisponibilites).Values;
            }
        }

        public int Count
        {
            get
            {
                return ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).Count;
            }
        }

        /// <summary>
        /// A Dictionary reports false here, so callers see the collection as writable.
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                return ((ICollection<KeyValuePair<Int64, claAppGestionCalRs>>)_colDisponibilites).IsReadOnly;
            }
        }

        // Obtient les disponibilitées par défauts du CalRs.
        private List<PlagesRSDisponibilite> f_getValeurDisponibilitesDefaut(DateTime p_dteDebut,
                                                       DateTime p_dteFin,
                                                       eTypeInterval p_interval
                                   )
        {
            // Asks ClasseMaitre for the default ranges of the span at the given interval type; the
            // empty list created first is replaced by that result.
            List<PlagesRSDisponibilite> lstDefaut = new List<PlagesRSDisponibilite>();
            lstDefaut = ClasseMaitre.getDisponibilitesParDefaut(p_dteDebut, p_dteFin, p_interval);
           return lstDefaut;
        }

        private PlagesRSDisponibilite f_getPremiereValeurDisponibilitesDefaut(DateTime p_dteDebut,
                                                       DateTime p_dteFin,
                                                       eTypeInterval p_interval
                                   )
        {
            // Returns the first default range ClasseMaitre gives for the span, or, when it gives
            // none, a new PlagesRSDisponibilite built from the same dates and 0, so callers can
            // read Valeur without a count check.
            List<PlagesRSDisponibilite> lstDefaut = new List<PlagesRSDisponibilite>();
            lstDefaut = ClasseMaitre.getDisponibilitesParDefaut(p_dteDebut, p_dteFin, p_interval);
            if (lstDefaut.Count > 0)
            {
            }
            else
            {
                return new PlagesRSDisponibilite(p_dteDebut, p_dteFin, 0);
            }
            return lstDefaut[0];

        }

    }
}
