/*
 * Wraps one row of the TACHE_ALERTES table of the planning's dsTache dataset as an alert attached
 * to a task, with typed accessors for its keys, classification, acknowledgement flags and dates.
 * The object follows a load, edit, validate and save cycle from its base class. Ajouter prepares a
 * new row, or Charger finds an existing one and opens an edit, and the property setters write into
 * that row only while _blnEdition is set. Valider checks value ranges and the family, number and
 * class combination and sets _blnValide; Enregistrer then commits, deletes or cancels the edit and
 * records history entries and task-change notices on the planning. Supprimer only marks the object
 * so that the next Enregistrer removes the row, CompareTo orders alerts by descending alert
 * number, and EventAlerte carries an alert number and an acknowledge flag.
 */
using System;
using System.Data;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// Comparaison de claAppGestionTacheAlerte sur le numéro d'alerte #102 [aaaammjjhhmmss] 2018-02-09 : réel comparaison
    /// </summary>
    public class claAppGestionTacheAlerte : claAppGestionRoot, IComparable
    {
        /// <summary>
        /// Deletion mark set by Supprimer or EstSupprimer; while true, Valider passes without
        /// checks, Enregistrer deletes the row instead of committing it, and the Active setter
        /// refuses changes.
        /// </summary>
        private bool _blnSupprimer;
        /// <summary>
        /// History entry for the pending change: prepared as a Modification in Charger and again at
        /// the end of every Enregistrer, replaced by an Ajout entry when a new row is saved, and
        /// handed to the planning history when edits are committed. It is set to null when the
        /// planning history rejects it.
        /// </summary>
        private claAppHistorique _oHistorique;

        /// <summary>
        /// Pour classe sérialisable
        /// </summary>
        public claAppGestionTacheAlerte() : base() { }

        /// <summary>
        /// Constructeur par Box (claAppPlanning)
        /// </summary>
        /// <param name="p_oBag">Box / sac</param>
        /// <param name="p_oPlanning"></param>
        public claAppGestionTacheAlerte(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            // Only this constructor sets up the deletion mark and the history object; an instance
            // built with the parameterless constructor keeps _oHistorique null.
            _blnSupprimer = false;
            _oHistorique = new claAppHistorique();
            // Registers indexes 0 and 1 in the key-field list held by the base class.
            _lstIDChampsCles.Add(0);
            _lstIDChampsCles.Add(1);
        } // claAppGestionTacheAlerte;

        /// <summary>
        /// Enregistrement
        /// </summary>
        public dsTache1.TACHE_ALERTESRow Enregistrement
        {
            // Typed view of the base's current row; the cast holds because this class only assigns
            // _rowDetail rows of TACHE_ALERTES (in Charger and Ajouter), and the row is null
            // whenever the object has been unloaded by Decharger.
            get { return (dsTache1.TACHE_ALERTESRow)_rowDetail; }
        } // Enregistrement

        /// <summary>
        /// identifiant unique
        /// </summary>
        /// <returns></returns>
        public Int64 Identifiant
        {
            get
            {
                // No try/catch here, unlike the other getters: an unloaded object or a deleted row
                // yields 0, but any other failure while reading the row reaches the caller. For a
                // new row this is the identifier given by InitNewRow until Enregistrer replaces it
                // on a key collision.
                if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                    return Enregistrement.ID_ALERTE;
                else
                    return 0;
            } // get
        } // Identifiant

        /// <summary>
        /// identifiant Tache
        /// </summary>
        /// <returns></returns>
        public Int64 Id_Tache
        {
            get
            {
                // Getters in this class share one pattern: return the column when the object is
                // loaded and its row not deleted, otherwise a neutral default (0, false, the null
                // date or a fallback enum value), and the catch turns any read failure, such as a
                // null column on the typed row, into that same default.
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.ID_TACHE;
                    else
                        return 0;
                }
                catch
                {
                    return 0;
                }
            } // Get

            set
            {
                // Setters write only while the row is in edition, which Charger and Ajouter switch
                // on; outside edition the assignment is silently ignored. This one writes even
                // when the value is unchanged and still marks the object modified.
                if (_blnEdition == true)
                {
                    Enregistrement.ID_TACHE = value;
                    _blnModifier = true;
                } // if (_blnEdition == true)

            } // set

        } // Id_Tache

        /// <summary>
        /// référence (ex: numéro OF) de l'alerte
        /// </summary>
        /// <returns></returns>
        public int Id_Reference
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.ID_REFERENCE;
                    else
                        return 0;
                }
                catch
                {
                    return 0;
                }
            } // Get

            set
            {
                // Comparing first keeps _blnModifier false when the caller assigns the value
                // already stored, so a no-op assignment does not by itself count as a change.
                if ((_blnEdition == true) && (Enregistrement.ID_REFERENCE != value))
                {
                    Enregistrement.ID_REFERENCE = value;
                    _blnModifier = true;
                } // if (_blnEdition == true)

            } // set

        } // Id_Reference

        /// <summary>
        /// numero de l'alerte
        /// </summary>
        /// <returns></returns>
        public eNumero_Alerte Numero_Alerte
        {
            get
            {
                try
                {
                    // The stored number is rounded to the nearest whole value before the enum
                    // cast; a deleted row, an unloaded object or a read error all report
                    // MEMO_Notification_Alerte, so callers cannot tell those cases from a real
                    // alert of that number.
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return (eNumero_Alerte)Math.Round(Enregistrement.NUM_ALERTE);
                    else
                        return eNumero_Alerte.MEMO_Notification_Alerte;
                }
                catch
                {
                    return eNumero_Alerte.MEMO_Notification_Alerte;
                }
            } // Get

            set
            {
                // The enum is stored as its int value, which the getter's rounding leaves
                // unchanged, so a number written here reads back as the same enum value.
                if ((_blnEdition == true) && (Enregistrement.NUM_ALERTE != (int)value))
                {
                    Enregistrement.NUM_ALERTE = (int)value;
                    _blnModifier = true;
                } // if (_blnEdition == true)

            } // set

        } // Numero_Alerte

        /// <summary>
        /// Famille de l'alerte
        /// </summary>
        /// <returns></returns>
        public eFamille_Alerte Famille_Alerte
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return (eFamille_Alerte)Enregistrement.ID_FAMILLE_ALERTE;
                    else
                        return eFamille_Alerte.Erreur_Incoherence;
                }
                catch
                {
                    return eFamille_Alerte.Erreur_Incoherence;
                }
            } // Get

            set
            {
                if ((_blnEdition == true) && (Enregistrement.ID_FAMILLE_ALERTE != (int)value))
                {
                    // The column holds a byte, so the enum value is narrowed on write while the
                    // comparison above uses its int value.
                    Enregistrement.ID_FAMILLE_ALERTE = (byte)(int)value;
                    _blnModifier = true;
                } // if (_blnEdition == true)

            } // set

        } // Famille_Alerte

        /// <summary>
        /// Classe de l'alerte
        /// </summary>
        /// <returns></returns>
        public eClasse_Alerte Classe_Alerte
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return (eClasse_Alerte)Enregistrement.ID_CLASSE_ALERTE;
                    else
                        return eClasse_Alerte.Erreur;
                }
                catch
                {
                    return eClasse_Alerte.Erreur;
                }
            } // Get

            set
            {
                if ((_blnEdition == true) && (Enregistrement.ID_CLASSE_ALERTE != (int)value))
                {
                    // Narrowed to a byte on write, like the family column.
                    Enregistrement.ID_CLASSE_ALERTE = (byte)(int)value;
                    _blnModifier = true;
                } // if (_blnEdition == true)

            } // set

        } // Classe_Alerte

        /// <summary>
        /// Alerte active / inactive
        /// </summary>
        /// <returns></returns>
        public bool Active
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.FLAG_ACTIVE;
                    else
                        return false;
                }
                catch
                {
                    // A failed read also clears _blnCharger, so afterwards the object counts as
                    // unloaded for methods testing that flag, such as Enregistrer and Valider,
                    // which then return true without doing anything.
                    _blnCharger = false;
                    return false;
                }
            } // Get

            set
            {
                // Stricter than the other setters: besides edition, the object must be loaded, not
                // marked for deletion and its row not deleted, so changing the flag of an alert
                // already queued for deletion is ignored.
                if ((_blnEdition & !_blnSupprimer) && (EstCharger) &&
                    (Enregistrement.RowState != DataRowState.Deleted) &&
                    (Enregistrement.FLAG_ACTIVE != value))
                {
                    Enregistrement.FLAG_ACTIVE = value;
                    _blnModifier = true;
                }
            } // set

        } // Active

        public DateTime Date_Creation
        {
            get
            {
                try
                {
                    // Read-only: nothing in this class assigns DATE_CREATION, so its value comes
                    // from InitNewRow or from the stored row.
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.DATE_CREATION;
                    else
                        return claGlobalInfo.XGANTT_DATE_NULLE;
                }
                catch
                {
                    return claGlobalInfo.XGANTT_DATE_NULLE;
                }
            } // Get

        } // Date_Creation

        /// <summary>
        /// Alerte Supprimer / inactive
        /// </summary>
        /// <returns></returns>
        public bool EstSupprimer
        {
            get
            {
                // Plain flag with no side effect of its own.
                return _blnSupprimer;
            } // get

            set
            {
                // Setting it back to false before Enregistrer cancels a deletion queued by
                // Supprimer, since Enregistrer only tests this field.
                _blnSupprimer = value;
            } // set

        } // EstSupprimer

        /// <summary>
        /// Date_Acquittement
        /// </summary>
        /// <returns></returns>
        public DateTime Date_Acquittement
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                    {
                        // A null acknowledgement date is reported as
                        // claGlobalInfo.XGANTT_DATE_NULLE, the same sentinel that the setter turns
                        // back into a null column.
                        if (Enregistrement.IsDATE_ACQUITTEMENTNull())
                            return claGlobalInfo.XGANTT_DATE_NULLE;
                        else
                            return Enregistrement.DATE_ACQUITTEMENT;
                    }
                    else
                        return claGlobalInfo.XGANTT_DATE_NULLE;
                }
                catch
                {
                    return claGlobalInfo.XGANTT_DATE_NULLE;
                }
            } // Get

            set
            {
                // Only an existing record in edition accepts this value; on a row created by
                // Ajouter (_blnNouveau true) the assignment is ignored until the row has been
                // saved once.
                if ((_blnEdition == true) && (_blnNouveau == false))
                {
                    // Passing the sentinel empties the column rather than storing the sentinel
                    // date itself.
                    if (value == claGlobalInfo.XGANTT_DATE_NULLE)
                        Enregistrement.SetDATE_ACQUITTEMENTNull();
                    else
                    {
                        // Filling a previously null column writes the date without setting
                        // _blnModifier; only replacing one date by a different one marks the
                        // object modified.
                        if (Enregistrement.IsDATE_ACQUITTEMENTNull())
                            Enregistrement.DATE_ACQUITTEMENT = value;
                        else
                        {
                            if (Enregistrement.DATE_ACQUITTEMENT != value)
                            {
                                Enregistrement.DATE_ACQUITTEMENT = value;
                                _blnModifier = true;
                            } // if (Enregistrement.DATE_ACQUITTEMENT != value)
                        } // if (Enregistrement.IsDATE_ACQUITTEMENTNull())
                    } // if (value == claGlobalInfo.XGANTT_DATE_NULLE)

                } // if (_blnEdition == true) 
            } // set
        } // Date_Acquittement

        /// <summary>
        /// Date_Debut_Tache_Alerte
        /// </summary>
        /// <returns></returns>
        public DateTime Date_Debut_Tache_Alerte
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.DATE_DEBUT_TACHE_ALERTE;
                    else
                        return claGlobalInfo.XGANTT_DATE_NULLE;
                }
                catch
                {
                    return claGlobalInfo.XGANTT_DATE_NULLE;
                }
            } // Get

            set
            {
                // The date is written to the row when in edition and different, with _blnModifier
                // left unchanged.
                if ((_blnEdition == true) && (Enregistrement.DATE_DEBUT_TACHE_ALERTE != value))
                    Enregistrement.DATE_DEBUT_TACHE_ALERTE = value;
            } // set
        } // Date_Debut_Tache_Alerte

        /// <summary>
        /// Date_Fin_Tache_Alerte
        /// </summary>
        /// <returns></returns>
        public DateTime Date_Fin_Tache_Alerte
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.DATE_FIN_TACHE_ALERTE;
                    else
                        return claGlobalInfo.XGANTT_DATE_NULLE;
                }
                catch
                {
                    return claGlobalInfo.XGANTT_DATE_NULLE;
                }
            } // Get

            set
            {
                // Same rule as Date_Debut_Tache_Alerte: written in edition when different, with
                // _blnModifier left unchanged.
                if ((_blnEdition == true) && (Enregistrement.DATE_FIN_TACHE_ALERTE != value))
                    Enregistrement.DATE_FIN_TACHE_ALERTE = value;
            } // set
        } // Date_Fin_Tache_Alerte

        /// <summary>
        /// Alerte_Acquittee (attention, del __alerte_acquittee=0 en fermeture)
        /// </summary>
        /// <returns></returns>
        public bool Alerte_Acquittee
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.FLAG_ALERTE_ACQUITTEE;
                    else
                        return false;
                }
                catch
                {
                    return false;
                }
            } // Get

            set
            {
                if ((_blnEdition == true) &&
                    (Enregistrement.FLAG_ALERTE_ACQUITTEE != value))
                {
                    Enregistrement.FLAG_ALERTE_ACQUITTEE = value;
                    // Acknowledging stamps the acknowledgement date with the local clock and the
                    // current planning user's identifier; clearing the flag keeps the previous
                    // date and user in the row.
                    if (value == true)
                    {
                        Enregistrement.DATE_ACQUITTEMENT = DateTime.Now;
                        Enregistrement.ID_USER_ACQUITTEMENT = _oPlanning.Utilisateur_Courant.Identifiant;
                    } // if (value == true)
                    _blnModifier = true;
                } // if ((_blnEdition == true) && ...
            } // set
        } // Alerte_Acquittee

        /// <summary>
        /// Alerte_Acquittee_Permanent
        /// </summary>
        /// <returns></returns>
        public bool Alerte_Acquittee_Permanent
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.FLAG_ALERTE_ACQUITTEE_PERMANENT;
                    else
                        return false;
                }
                catch
                {
                    return false;
                }
            } // Get

            set
            {
                if ((_blnEdition == true) &&
                    (Enregistrement.FLAG_ALERTE_ACQUITTEE_PERMANENT != value))
                {
                    // Permanent acknowledgement is a separate column but stamps the same date and
                    // user fields as Alerte_Acquittee, so whichever flag was set to true last
                    // determines them.
                    Enregistrement.FLAG_ALERTE_ACQUITTEE_PERMANENT = value;
                    if (value == true)
                    {
                        Enregistrement.DATE_ACQUITTEMENT = DateTime.Now;
                        Enregistrement.ID_USER_ACQUITTEMENT = _oPlanning.Utilisateur_Courant.Identifiant;
                    } // if (value == true)
                    _blnModifier = true;
                } // if ((_blnEdition == true) && ...
            } // set
        } // Alerte_Acquittee_Permanent

        /// <summary>
        /// Id_Utilisateur_Acquittement
        /// </summary>
        /// <returns></returns>
        public int Id_Utilisateur_Acquittement
        {
            get
            {
                try
                {
                    if (EstCharger && (Enregistrement.RowState != DataRowState.Deleted))
                        return Enregistrement.ID_USER_ACQUITTEMENT;
                    else
                        return 0;
                }
                catch
                {
                    return 0;
                }
            } // Get

            set
            {
                // No edition or loaded check here: the value goes straight into the row whenever
                // it differs, so a row must be present (Enregistrement not null) before assigning.
                if (Enregistrement.ID_USER_ACQUITTEMENT != value)
                {
                    Enregistrement.ID_USER_ACQUITTEMENT = value;
                    _blnModifier = true;
                } // if (Enregistrement.ID_USER_ACQUITTEMENT != value)

            } // set

        } // Id_Utilisateur_Acquittement

        public DateTime Date_MAJ
        {
            get
            {
                // Returns DateTime.MinValue, not XGANTT_DATE_NULLE, when the row is deleted or
                // DATE_MISE_A_JOUR is null; in this class that column is set only in Enregistrer.
                // It checks the row state only, so it needs a loaded row.
                if ((Enregistrement.RowState == DataRowState.Deleted) || (Enregistrement.IsDATE_MISE_A_JOURNull()))
                    return DateTime.MinValue;
                else
                    return Enregistrement.DATE_MISE_A_JOUR;
            }
        } // Date_MAJ

        public claAppGestionTacheAlerteComparer claAppGestionTacheAlerteComparer
        {
            get { return null; }
            set { }
        }

        /// <summary>
        /// Annule les données en courantes (nouveau ou les dernières modifications) pour remettre dans l'état avant l'enregistrement.
        /// </summary>
        /// <returns></returns>
        public override bool Annuler()
        {
            // Cancellation is left entirely to the base implementation; this override does nothing
            // alert-specific, so the private deletion mark is not reset by it.
            return base.Annuler();
        } // Annuler

        /// <summary>
        /// Ajout par code non géré pour TACHE_ALERTE
        /// </summary>
        /// <returns></returns>
        public override bool Ajouter(string p_Code)
        {
            // Creation by a string code is not supported for alerts; use the overload taking the
            // task, family, class, number and reference.
            return false;
        } // Ajouter

        /// <summary>
        /// Création d'un enregistrement
        /// </summary>
        /// <returns></returns>
        /// <remarks>moulinette</remarks>
        public bool Ajouter(Int64 p_Id_Tache, eFamille_Alerte p_Famille
            , eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_Id_Reference)
        {
            String strSQL;
            // Refused on a read-only object and on one already holding a row; call Decharger first
            // to reuse an instance.
            if (_blnLectureSeule == true) return false;
            if (_blnCharger == true) return false;

            try
            {
                strSQL = "";
                // Builds an equality filter on the five identifying columns in strSQL, each
                // AddFiltreEgale call appending to the same string through ref.
                AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_TACHEColumn, ref strSQL, p_Id_Tache);
                AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_FAMILLE_ALERTEColumn, ref strSQL, (int)p_Famille);
                AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn, ref strSQL, (int)p_Classe);
                AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.NUM_ALERTEColumn, ref strSQL, (int)p_NumAlerte);
                AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_REFERENCEColumn, ref strSQL, p_Id_Reference);
                // CurrentRows excludes deleted rows, so an alert deleted but not yet accepted does
                // not block recreating the same combination; any current match sets the localized
                // message and refuses creation.
                if (_oPlanning.dsTache.TACHE_ALERTES.Select(strSQL, "", DataViewRowState.CurrentRows).Length > 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1238", "Cette alerte existe déjà pour cette tâche");
                    return false;
                } // if (_oPlanning.dsTache.TACHE_ALERTES.Select(strSQL, ...).Length > 0)
                // The new row is not added to the table here; Enregistrer adds it with
                // AddTACHE_ALERTESRow after settling its ID_ALERTE.
                _rowDetail = _oPlanning.dsTache.TACHE_ALERTES.InitNewRow();
                // The flags are raised before the property assignments below because each setter
                // writes only when _blnEdition is true; in the reverse order all five values would
                // be dropped.
                _blnModifier = true;
                _blnNouveau = true;
                _blnCharger = true;
                _blnEdition = true;
                Id_Tache = p_Id_Tache;
                Id_Reference = p_Id_Reference;
                Famille_Alerte = p_Famille;
                Classe_Alerte = p_Classe;
                Numero_Alerte = p_NumAlerte;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
                return false;
            }
            return true;
        } // Ajouter

        /// <summary>
        /// charge les informations et les mets en mémoire, si besoin
        /// </summary>
        /// <param name="p_Code"></param>
        /// <remarks>moulinette</remarks>
        public override bool Charger(object p_Code)
        {
            // The code must be a boxed Int64; an int or any other type makes loading fail without
            // a message, e.g. Charger(5) fails while Charger(5L) looks up ID_ALERTE 5.
            if (p_Code.GetType() != typeof(Int64))
                return false;

            // FindByID_ALERTE looks up the primary key in the in-memory table only; nothing is
            // read from the database here.
            _rowDetail = _oPlanning.dsTache.TACHE_ALERTES.FindByID_ALERTE((Int64)p_Code);
            if (_rowDetail == null)
            {
                f_Message_Objet_Non_Charger();
                _blnCharger = false;
                return false;
            }

            // A successful load starts with no pending modification, whatever the previous state
            // of the object.
            _blnCharger = true;
            _blnModifier = false;

            // ----> gérer le problème global de lecture seule
            if ((_blnLectureSeule == false) || (_rowDetail.HasVersion(DataRowVersion.Proposed)))
            {
                // The row enters edit mode so that later setters hold proposed values that
                // Enregistrer can end or cancel. A read-only object whose row has no proposed
                // version skips BeginEdit but still gets _blnEdition, so its setters still write
                // to the row.
                _rowDetail.BeginEdit();
                _blnEdition = true;
            }
            else
                _blnEdition = true; // ça permets de modifier pour annuler, sinon la modif est interdite...

            // f_SauvegardeData runs once the row is positioned and in edit, before the history
            // entry is taken from the loaded row.
            f_SauvegardeData();

            // The entry is initialised as a Modification from the row as loaded; Enregistrer hands
            // it to the planning history only when an existing row's changes are committed.
            _oHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Alertes, Enregistrement);
            return true;
        } // Charger

        /// <summary>
        /// contrôle si l'unicite n'est pas déjà affecté
        /// </summary>
        /// <param name="p_Code"></param>
        /// <param name="p_Libelle"></param>
        /// <returns>indique si le controle est respecté (TRUE) ou non (FALSE)</returns>
        /// <remarks>XI_INTERFACE_API_SI</remarks>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        } // Controle_Unicite

        /// <summary>
        /// contrôle si l'unicite n'est pas déjà affecté
        /// </summary>
        /// <param name="p_oAControler">Objet à contrôler</param>
        /// <returns>indique si le controle est respecté (TRUE) ou invalide (FALSE)</returns>
        /// <remarks>moulinette</remarks>
        public bool Controle_Unicite(claAppGestionTacheAlerte p_oAControler)
        {
            // An unloaded object never matches. The result is true when the other alert has the
            // same task, family, class, number and reference as this one, i.e. when it is a
            // duplicate.
            if (p_oAControler._blnCharger == false)
                return false;
            else
            {
                // Reads the five keys through the other object's getters, which fall back to their
                // defaults if its row has been deleted.
                return Controle_Unicite(p_oAControler.Id_Tache
                    , p_oAControler.Famille_Alerte
                    , p_oAControler.Classe_Alerte
                    , p_oAControler.Numero_Alerte
                    , p_oAControler.Id_Reference);
            } // if (p_oAControler._blnCharger == false)
        } // Controle_Unicite

        /// <summary>
        /// contrôle si l'unicite n'est pas déjà affecté
        /// </summary>
        /// <returns>indique si le controle est respecté (TRUE) ou non (FALSE)</returns>
        /// <remarks>moulinette</remarks>
        public bool Controle_Unicite(Int64 p_IdTache
            , eFamille_Alerte p_Famille
            , eClasse_Alerte p_Classe
            , eNumero_Alerte p_NumAlerte
            , int p_IdReference)
        {
            // All five identifying fields must be equal for true; a difference in any one, e.g.
            // the same task and number but another reference, gives false. On an unloaded instance
            // every getter returns its default, so only an all-default key matches.
            if ((Id_Tache == p_IdTache) && (Famille_Alerte == p_Famille) && (Classe_Alerte == p_Classe)
                && (Numero_Alerte == p_NumAlerte) && (Id_Reference == p_IdReference))
            {
                return true;
            }
            else
                return false;
        } // Controle_Unicite


        /// <summary>
        /// décharge les informations et les mets en mémoire, si besoin
        /// </summary>
        /// <remarks>moulinette</remarks>
        public override bool Decharger()
        {
            // Unloading an object that holds nothing succeeds at once.
            if (_blnCharger == false) return true;
            // CancelEdit throws away proposed values still pending in the row, so unsaved edits
            // are lost; a new row from Ajouter, never added to the table, is simply dropped with
            // _rowDetail. _blnSupprimer and _blnModifier are left as they were.
            if ((Enregistrement != null) && (_blnEdition == true))
                Enregistrement.CancelEdit();
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            _blnNouveau = false;
            return true;
        } // Decharger

        /// <summary>
        /// Duplique l'objet actuel non géré pour TACHE_ALERTE
        /// </summary>
        /// <returns></returns>
        public override bool Dupliquer(object p_Code)
        {
            // Duplication is not supported for alerts and always reports failure.
            return false;
        } // Dupliquer

        /// <summary>
        /// sauvegarde dans la DB
        /// </summary>
        /// <remarks>moulinette</remarks>
        public override bool Enregistrer()
        {
            // Order of checks: nothing loaded counts as success, Valider must have set _blnValide
            // first, and a missing, non-edited or already deleted row is refused.
            if (_blnCharger == false) return true;
            if (_blnValide == false) return false;
            if ((Enregistrement == null) || (_blnEdition == false) ||
                (Enregistrement.RowState == DataRowState.Deleted)) return false;

            // Deletion branch: records a Suppression entry in the planning history, notifies the
            // owning task through ColModifTache, then cancels pending edits and deletes the row in
            // the dataset. The object is unloaded first, so a second Enregistrer returns true at
            // once.
            if (_blnSupprimer == true)
            {
                // la suppression est gérée dans planning (car il faut lier avec TACHE / RESSOURCE / LIEN / AFFECTATION)

                _blnCharger = false;

                // ---> La tâche à été supprimée entre temps.
                // ---> Je ne vois pas comment c'est possible mais il semblerait qu'il y ai qlq noeud déjà supprimé dans l'arborescence.
                if (_rowDetail.RowState == DataRowState.Deleted || _rowDetail.RowState == DataRowState.Detached)
                    return true;

                // The entry is initialised from the row before Delete, while its values are still
                // readable; if the planning history refuses it, the entry is disposed.
                claAppHistorique oSuppTacheAlerte = new claAppHistorique();
                oSuppTacheAlerte.Initialiser(eTypeActionModification.Suppression
                    , eTypeElementModification.Alertes, _rowDetail);
                if (!_oPlanning.Historique.Ajouter_Element(oSuppTacheAlerte))
                {
                    oSuppTacheAlerte.Dispose();
                    oSuppTacheAlerte = null;
                } // if (!_oPlanning.Historique.Ajouter_Element(oSuppTacheAlerte))

                // ID_TACHE is read here, before Delete, because a deleted row no longer gives
                // access to its current values.
                claModifTache oModifTacheSupp =
                    new claModifTache(Enregistrement.ID_TACHE, eTypeActionModification.Modification);
                _oPlanning.ColModifTache.Add(oModifTacheSupp);

                // CancelEdit before Delete discards pending proposed values so the deletion
                // applies to the row as last committed.
                _rowDetail.CancelEdit();
                _rowDetail.Delete();
            }
            else
            {
                if (_blnNouveau == true)
                {
                    // recherche si déjà existant (normalement ok, car INIT)
                    try
                    {
                        // A new row keeps its initial ID_ALERTE unless that key is already in the
                        // table; GetNewId is then asked again until a free key comes back.
                        long al_id = Enregistrement.ID_ALERTE;
                        while (_oPlanning.dsTache.TACHE_ALERTES.FindByID_ALERTE(al_id) != null)
                            al_id = _oPlanning.dsTache.TACHE_ALERTES.GetNewId();
                        Enregistrement.ID_ALERTE = al_id;
                    }
                    catch
                    {
                        // Fallback when the lookup fails: take the highest ID_ALERTE among current
                        // rows plus one, e.g. 41 when the largest is 40; with an empty table the
                        // initial identifier is kept.
                        dsTache1.TACHE_ALERTESRow[] orw = (dsTache1.TACHE_ALERTESRow[])_oPlanning.dsTache.TACHE_ALERTES.Select(""
                            , _oPlanning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName + "  DESC", DataViewRowState.CurrentRows);
                        if (orw.Length > 0)
                            Enregistrement.ID_ALERTE = orw[0].ID_ALERTE + 1;
                    }

                    // Only now does the row join TACHE_ALERTES, so code reading the table sees the
                    // alert from this point on.
                    _oPlanning.dsTache.TACHE_ALERTES.AddTACHE_ALERTESRow(Enregistrement);

                    // logger les événements unitaires !!
                    _oHistorique = new claAppHistorique();
                    // A new alert is logged as one Ajout entry at once, replacing the Modification
                    // entry prepared earlier; the commit block below adds no second entry for it
                    // because _blnNouveau is still true there.
                    _oHistorique.Initialiser(eTypeActionModification.Ajout
                        , eTypeElementModification.Alertes, Enregistrement);
                    if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                    {
                        _oHistorique.Dispose();
                        _oHistorique = null;
                    } // if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                } // if (_blnNouveau == true)
                  // pour la maj des modifs => restore...
                try
                {
                    // A new row always commits; an existing one commits only when
                    // f_ControleDataModifiees reports changes, otherwise its edit is cancelled. In
                    // both cases a row deleted or detached in the meantime just unloads the object
                    // and reports success.
                    if ((_blnNouveau == true) || (f_ControleDataModifiees() == true))
                    {
                        // ---> La tâche à été supprimée dans ce thread
                        if (_rowDetail.RowState == DataRowState.Deleted || _rowDetail.RowState == DataRowState.Detached)
                        {
                            _blnNouveau = false;
                            _blnModifier = false;
                            _blnCharger = false;
                            return true;
                        }

                        // The update date is stamped just before EndEdit so that it is part of the
                        // committed values.
                        Enregistrement.DATE_MISE_A_JOUR = DateTime.Now;
                        // EndEdit turns the proposed values into current ones; for an existing row
                        // the Modification entry prepared at load time is then passed to the
                        // planning history and disposed if refused.
                        _rowDetail.EndEdit();
                        // generer les evenements TACHE
                        if ((_blnNouveau == false) && !_oPlanning.Historique.Ajouter_Element(_oHistorique))
                            if (_oHistorique != null)
                            {
                                _oHistorique.Dispose();
                                _oHistorique = null;
                            } //  if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                    }
                    else
                    {
                        // ---> La tâche à été supprimée dans ce thread
                        if (_rowDetail.RowState == DataRowState.Deleted || _rowDetail.RowState == DataRowState.Detached)
                        {
                            _blnNouveau = false;
                            _blnModifier = false;
                            _blnCharger = false;
                            return true;
                        }

                        // No change detected: CancelEdit drops the proposed values and the row
                        // keeps its committed state.
                        _rowDetail.CancelEdit();
                    } // if ((_blnNouveau == true) || (f_ControleDataModifiees() == true))
                }
                catch
                {
                    // Any exception during the commit unloads the object and returns false.
                    _rowDetail = null;
                    _blnNouveau = false;
                    _blnModifier = false;
                    _blnCharger = false;
                    return false;
                }
                // After the commit the row is saved again through f_SauvegardeData and reopened
                // for edit, so the object can keep being modified without another Charger.
                f_SauvegardeData();
                _rowDetail.BeginEdit();
                // ----> #78 : 2014/11/28
                claModifTache oModifTache = new claModifTache(Enregistrement.ID_TACHE, eTypeActionModification.Modification);
                // Every successful save of a non-deleted alert, changed or not, queues a
                // Modification notice for its task in ColModifTache.
                _oPlanning.ColModifTache.Add(oModifTache);
            }
            // Both branches end by preparing a fresh Modification entry from the current row for
            // the next round of edits and clearing the new and modified flags; after the deletion
            // branch _blnCharger stays false.
            _oHistorique = new claAppHistorique();
            _oHistorique.Initialiser(eTypeActionModification.Modification
                , eTypeElementModification.Alertes, Enregistrement);
            _blnNouveau = false;
            _blnModifier = false;
            return true;
        } // Enregistrer

        /// <summary>
        /// Suppression d'un objet (prépare à l'enregistrement)
        /// </summary>
        /// <remarks>moulinette</remarks>
        public override bool Supprimer()
        {
            // Only marks the alert; the row stays in the table until Valider and then Enregistrer
            // run. This always succeeds, even on an unloaded object.
            _blnSupprimer = true;
            return true;
        } // Supprimer

        /// <summary>
        /// Contrôle les informations ET PRÉPARE POUR UN ENREGISTREMENT
        /// </summary>
        /// <param name="p_intCodeRetour">code erreur en retour</param>
        /// <returns></returns>
        /// <remarks>moulinette</remarks>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // With nothing loaded there is nothing to check and _blnValide is left untouched; with
            // the deletion mark the object is declared valid so that Enregistrer can delete it.
            if (_blnCharger == false) return true;
            if (_blnSupprimer == true)
            {
                _blnValide = true;
                return true;
            }
            else
            {
                // A row deleted or detached elsewhere is accepted as valid so that Enregistrer can
                // unload the object.
                if ((_rowDetail.RowState == DataRowState.Detached) || (_rowDetail.RowState == DataRowState.Deleted))
                {
                    _blnValide = true;
                    return true;
                }
                try
                {
                    // Range checks: each identifying or user column must be zero or more; the
                    // first negative one fails validation without a message.
                    if (Enregistrement.ID_CLASSE_ALERTE < 0)
                    {
                        _blnValide = false;
                        return false;
                    } // if (Enregistrement.ID_CLASSE_ALERTE < 0)

                    if (Enregistrement.ID_FAMILLE_ALERTE < 0)
                    {
                        _blnValide = false;
                        return false;
                    } // if (Enregistrement.ID_FAMILLE_ALERTE < 0)

                    if (Enregistrement.ID_REFERENCE < 0)
                    {
                        _blnValide = false;
                        return false;
                    } // if (Enregistrement.ID_REFERENCE < 0)

                    if (Enregistrement.ID_TACHE < 0)
                    {
                        _blnValide = false;
                        return false;
                    } // if (Enregistrement.ID_TACHE < 0)

                    if (Enregistrement.ID_USER_ACQUITTEMENT < 0)
                    {
                        _blnValide = false;
                        return false;
                    } // if (Enregistrement.ID_USER_ACQUITTEMENT < 0)

                    if (Enregistrement.NUM_ALERTE < 0)
                    {
                        _blnValide = false;
                        return false;
                    } // if (Enregistrement.NUM_ALERTE < 0)
                }
                catch
                {
                    _blnValide = false;
                    return false;
                }

                // ---> Check si l'alerte est compatible
                _blnValide = false;
                // _blnValide was reset just above so that every early return below leaves the
                // object invalid, with _strMessage set. Only these three families are checked; any
                // other family passes straight through to success.
                switch (Famille_Alerte)
                {
                    case eFamille_Alerte.Erreur_Lies_Process:
                        switch (Numero_Alerte)
                        {
                            case eNumero_Alerte.FONCT_Erreur_Trop_Tot:
                                // For this number the alert is refused, with message _#1318 naming
                                // the number and the task, when its class is the enum value 0.
                                if (Classe_Alerte == 0)
                                {
                                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                        , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                    return false;
                                } //if (Classe_Alerte == 0) 
                                break;

                            case eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard:
                            case eNumero_Alerte.FONCT_Notification_Trop_Tard:
                            case eNumero_Alerte.MARQ_Notification_Date_Recep:
                            case eNumero_Alerte.MAN_Notification_Alerte_Manuelle:
                            case eNumero_Alerte.MEMO_Notification_Alerte:
                            case eNumero_Alerte.MAIL_SHOPMVT_Alerte_Generique:
                            case eNumero_Alerte.MAIL_SHOPMVT_Alerte_Massif:
                                // These numbers are accepted in this family in any class except
                                // Erreur.
                                if (Classe_Alerte == eClasse_Alerte.Erreur)
                                {
                                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                        , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                    return false;
                                } //if (Classe_Alerte == eClasse_Alerte.Erreur)
                                break;

                            // A number not listed for the family is rejected as unknown with
                            // message _#1319, e.g. a CYCL number under Erreur_Lies_Process.
                            default:
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1319", "Le numéro d'alerte %1 n'est pas connu sur la tâche %2."
                                   , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                return false;
                        } //switch (Numero_Alerte)
                        break;

                    case eFamille_Alerte.Erreur_Incoherence:
                        switch (Numero_Alerte)
                        {
                            case eNumero_Alerte.FONCT_Erreur_Trop_Tot:
                            case eNumero_Alerte.NCT_Erreur_Task_Start_Declare:
                            case eNumero_Alerte.NCT_Erreur_Task_End_Declare:
                            case eNumero_Alerte.FONCT_Tache_Operation_Incompatible:
                            case eNumero_Alerte.FONCT_Tache_Incompatible:
                                if (Classe_Alerte == 0)
                                {
                                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                        , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                    return false;
                                } //if (Classe_Alerte == 0) 
                                break;

                            case eNumero_Alerte.CYCL_Erreur_Cycle:
                            case eNumero_Alerte.CYCL_Erreur_Cycle_Detecter:
                            case eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible:
                            case eNumero_Alerte.AP_Erreur_Inco_Tache_Amont:
                                if (Classe_Alerte == 0)
                                {
                                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                        , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                    return false;
                                } //if (Classe_Alerte == 0)
                                break;

                            case eNumero_Alerte.AP_Notification_Inco_Tache_Amont:
                            case eNumero_Alerte.AP_Notification_Inco_Tache_Prec:
                                if (Classe_Alerte == eClasse_Alerte.Erreur)
                                {
                                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                        , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                    return false;
                                } //if (Classe_Alerte == eClasse_Alerte.Erreur)
                                break;

                            default:
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1319", "Le numéro d'alerte %1 n'est pas connu sur la tâche %2."
                                  , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                return false;
                        } //switch (Numero_Alerte)
                        break;

                    case eFamille_Alerte.Notifications_Incoherence:
                        switch (Numero_Alerte)
                        {
                            case eNumero_Alerte.MAIL_SHOPMVT_Alerte_Generique:
                            case eNumero_Alerte.MAIL_SHOPMVT_Alerte_Massif:
                            case eNumero_Alerte.MEMO_Notification_Alerte:
                            case eNumero_Alerte.IHM_Notification_Composition_Intervention:
                            case eNumero_Alerte.INI_ChargementInitial:
                                if (Classe_Alerte == eClasse_Alerte.Erreur)
                                {
                                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                        , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                    return false;
                                } //if (Classe_Alerte == eClasse_Alerte.Erreur)
                                break;

                            default:
                                // Unlisted numbers in this family are still accepted when their
                                // integer value is between 100 and 102 or between 111 and 112, in
                                // any class but Erreur; e.g. an unlisted 105 falls outside both
                                // ranges and is rejected as unknown, while 112 with a non-Erreur
                                // class passes.
                                if ((((int)Numero_Alerte >= 100) && ((int)Numero_Alerte <= 102))
                                    || (((int)Numero_Alerte >= 111) && ((int)Numero_Alerte <= 112)))
                                {
                                    if (Classe_Alerte == eClasse_Alerte.Erreur)
                                    {
                                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1318", "L'alerte %1 n'est pas valide sur la tâche %2."
                                            , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                        return false;
                                    } //if (Classe_Alerte == eClasse_Alerte.Erreur)
                                    break;
                                }
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1319", "Le numéro d'alerte %1 n'est pas connu sur la tâche %2."
                               , new string[] { ((int)Numero_Alerte).ToString(), Id_Tache.ToString() });
                                return false;
                        } //switch (Numero_Alerte)
                        break;

                } //switch (Famille_Alerte)

                // Reached only when no rule above rejected the alert; Enregistrer requires this
                // flag.
                _blnValide = true;
                return true;
            }
        } // Valider

        /// <summary>
        /// Comparable claAppGestionTacheAlerte #102 [aaaammjjhhmmss] 2018-02-09 : réel comparaison
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int CompareTo(object obj)
        {
            // This instance is placed after null and after any object whose exact type differs,
            // subclasses included.
            if (obj == null) return 1;

            if (obj.GetType() != typeof(claAppGestionTacheAlerte)) return 1;

            claAppGestionTacheAlerte otherTache = (claAppGestionTacheAlerte)obj;
            // Only the alert number is compared, in reverse: a higher number returns -1 and so
            // sorts first. For numbers 10 and 5, comparing 10 to 5 gives -1 and an ascending sort
            // lists 10 before 5; alerts with equal numbers compare as equal whatever their task or
            // dates.
            if (Numero_Alerte == otherTache.Numero_Alerte)
                return 0;
            else
            {
                // #167 [202105272257] : sens de comparaison sur les numéros d'alerte (tri dans doc d'étude)
                if (Numero_Alerte > otherTache.Numero_Alerte)
                    return -1;
                else
                    return 1;
            }
        }
    }
    /// <summary>
    /// Évènement appelé à l'affichage d'une alerte
    /// </summary>
    public class EventAlerte : EventArgs
    {
        /// <summary>
        /// Numéro de l'alerte
        /// </summary>
        public eNumero_Alerte NumAlerte
        {
            get;
            set;
        }
        /// <summary>
        /// Savoir si l'on acquitte
        /// </summary>
        public bool Acquitter
        {
            get;
            set;
        }

        /// <summary>
        /// Carries the alert number and whether it is being acknowledged; both properties stay
        /// writable after construction.
        /// </summary>
        public EventAlerte(eNumero_Alerte p_NumAlerte, bool p_Acquitter) : base()
        {
            this.NumAlerte = p_NumAlerte;
            this.Acquitter = p_Acquitter;
        }
    }
}
