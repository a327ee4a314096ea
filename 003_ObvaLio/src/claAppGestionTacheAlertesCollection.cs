/*
 * Holds the alerts of one task as a list of claAppGestionTacheAlerte objects, loaded from the
 * planning's TACHE_ALERTES rows for a task id and cached per task in the planning's
 * _oTabAlerteTaches dictionary by Factory. Ajouter_Alerte, Activer_Alerte and Supprimer_Alerte
 * find an alert by its family, class, number and reference, change it, record a history entry in
 * _oPlanning.Historique and, when ForceEnregistrement is set, run Valider then Enregistrer,
 * calling Annuler if the save fails. After a change they recompute the highest visible alert with
 * getAlertePrioritaire, which fills the fields read by the priority getters, and raise
 * CollectionChange. These methods return false until Charger has succeeded. GetLibAlerte_Tache
 * turns an alert number into a localised label and a colour taken from the planning registry.
 */
using System;
using ClosedXML.Excel;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    //================================================================
    /// <summary>
    /// Classe de collection d'alertes d'une tâche
    /// </summary>
    //================================================================
    public class claAppGestionTacheAlertesCollection : claAppGestionRoot, IEnumerable
    {
        public delegate void CollectionChangeEventHandler(object sender, EventArgs arg);
        /// <summary>
        /// Raised with an empty EventArgs by Ajouter_Alerte, Activer_Alerte and Supprimer_Alerte
        /// after a change. AcquitterAlerte changes alerts without raising it.
        /// </summary>
        public event CollectionChangeEventHandler CollectionChange;
        //--------------------------------------------
        // Attributs
        //--------------------------------------------
        // ID de la tache
        private Int64 _IdentifiantTache;
        /// <summary>
        /// Holds every alert loaded for the task, including inactive, acknowledged and
        /// deletion-flagged ones. Each counting and lookup member applies its own filter on
        /// EstCharger, row state, EstSupprimer and Active, so the filters differ from member to
        /// member.
        /// </summary>
        private List<claAppGestionTacheAlerte> _lstGestionTacheAlertes;
        // dernier alerte ajouté à la collection.
        private claAppGestionTacheAlerte _oLastAdded;
        // L'alerte la plus prioritaire
        private int _intAlertePrioritaire;
        // La reference des l'alerte la plus prioritaire
        private int _intReferencePrioritaire;
        // La famille des l'alerte la plus prioritaire
        private int _intFamillePrioritaire;
        // si alerte à forcer
        private bool _blnAlerteForcee;
        // si alerte à supprimer
        private bool _blnASupprimer;
        // Si enregistrement forcé automatique
        private bool _blnForceEnregistrement;
        // si il y a déjà une alerte équivalente sur la tache
        private bool _blnAlerteDejaPresente;
        // si alerte sur tâche terminee
        private bool _blnAlerteVisibleTeminee;

        //--------------------------------------------
        // Methodes
        //--------------------------------------------

        /// <summary>
        /// constructeur par defaut
        /// </summary>
        public claAppGestionTacheAlertesCollection()
        {
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public claAppGestionTacheAlertesCollection(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            // Only the title lookup depends on _oBag; the rest of the initialisation runs whether
            // or not a bag is given.
            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1239", "Collection des objets de gestion des alertes d'une tâche");
            }

            // The list is created here and not in the parameterless constructor.
            _lstGestionTacheAlertes = new List<claAppGestionTacheAlerte>();

            // -1 means no task yet. Charger replaces it with the requested id, and Decharger puts
            // -1 back.
            _IdentifiantTache = -1;

            _oLastAdded = null;
            // Saving is forced by default. Factory sets the flag back to false on every instance
            // it returns.
            _blnForceEnregistrement = true;

            _intAlertePrioritaire = 0;
            _intReferencePrioritaire = 0;
            _intFamillePrioritaire = 0;
            _blnASupprimer = false;
        }

        /// <summary>
        /// Factory
        /// </summary>
        public static claAppGestionTacheAlertesCollection Factory(claBag p_oBag, ClaAppPlanning p_oPlanning, Int64 p_Id_Tache)
        {
            // Returns one shared collection per task id. On a cache miss it builds a collection,
            // loads it for the task and stores it under that id.
            claAppGestionTacheAlertesCollection oAlerteTache = null;

            // A hit returns the cached instance as it stands, including any unsaved changes made
            // through an earlier caller.
            if(!p_oPlanning._oTabAlerteTaches.TryGetValue(p_Id_Tache, out oAlerteTache) )
            {
                oAlerteTache = new claAppGestionTacheAlertesCollection(p_oBag, p_oPlanning);
                // The result of Charger is not tested. The entry is stored whatever it returns,
                // and a collection that failed to load keeps _blnCharger false.
                oAlerteTache.Charger(p_Id_Tache);

                p_oPlanning._oTabAlerteTaches.Add(p_Id_Tache, oAlerteTache);
            }

            // This applies to cached and new instances alike. Alerts changed through a Factory
            // instance are therefore not saved by the alert methods unless the caller calls
            // Enregistrer or sets ForceEnregistrement back to true.
            oAlerteTache.ForceEnregistrement = false;
            return oAlerteTache;
        }

        /// <summary>
        /// Description de l'objet
        /// </summary>
        /// <returns></returns>
        public new String ToString()
        {
            // The count here is the raw list size, which includes inactive and deletion-flagged
            // alerts, unlike get_Count. Example: task 42 with three entries gives "Tache  : 42 -
            // Nombre alertes : 3". An unloaded collection gives an empty string.
            if (EstCharger)
            {
                return "Tache  : " + Identifiant_Tache.ToString() + " - Nombre alertes : " + _lstGestionTacheAlertes.Count.ToString();
            }
            else
            {
                return String.Empty;
            }
        }

        #region Getteurs

        /// <summary>
        /// Retourne le nombre d'alertes utilisateur présentes
        /// </summary>
        public int NbAlertesUtilisateur
        {
            get
            {
                // A user alert is a MEMO_Notification_Alerte in the Erreur_Lies_Process family
                // that is active and carries neither acknowledgement flag. getAlertesByFamille has
                // already left out unloaded alerts, alerts without a record and Deleted rows.
                List<claAppGestionTacheAlerte> lstAlertesUser = getAlertesByFamille(eFamille_Alerte.Erreur_Lies_Process).
                    FindAll((x) => x.Active  && x.Numero_Alerte == eNumero_Alerte.MEMO_Notification_Alerte &&
                                                    !x.Alerte_Acquittee && !x.Alerte_Acquittee_Permanent);

                return lstAlertesUser.Count;

            }
        }

        /// <summary>
        /// Retourne si une alerte du même type est présente
        /// </summary>
        public bool AlerteDejaPresente
        {
            get
            {
                return _blnAlerteDejaPresente;
            }
        }

        /// <summary>
        /// Retourne si une alerte a été ajouté sur une tâche terminée
        /// </summary>
        public bool AlerteVisibleTacheTerminee
        {
            get
            {
                return _blnAlerteVisibleTeminee;
            }
        }

        /// <summary>
        /// Getter Enumerateur
        /// </summary>
        public List<claAppGestionTacheAlerte>.Enumerator Enumerator
        {
            // Returns a List enumerator over the live list. Adding or removing alerts while it is
            // in use makes the next MoveNext throw InvalidOperationException.
            get { return _lstGestionTacheAlertes.GetEnumerator(); }
        }

        /// <summary>
        /// Getter i élément de la collection
        /// </summary>
        public claAppGestionTacheAlerte this[int p_Item]
        {
            // Indexes the raw list, so it can return inactive or deletion-flagged alerts. An index
            // outside 0..Count-1 throws ArgumentOutOfRangeException.
            get { return _lstGestionTacheAlertes[p_Item]; }
        }

        /// <summary>
        /// Getter sur le dérnier élément ajouté
        /// </summary>
        public claAppGestionTacheAlerte Dernier_Ajouter
        {
            get { return _oLastAdded; }
        }

        /// <summary>
        /// Getter sur l'idcaf de la tache
        /// </summary>
        public Int64 Identifiant_Tache
        {
            get { return _IdentifiantTache; }
        }

        /// <summary>
        /// getter ID Reference prioritaire (jointure sur référence )
        /// </summary>
        public int Id_Reference_Prioritaire
        {
            get { return _intReferencePrioritaire; }
        }

        /// <summary>
        /// Getter alerte prioritaire
        /// </summary>
        public eNumero_Alerte Alerte_Prioritaire
        {
            // The number is stored as an int by getAlertePrioritaire and cast back here. After
            // Decharger it is -1, and after the constructor or a recompute with no visible alert
            // it is 0.
            get { return (eNumero_Alerte)_intAlertePrioritaire; }
        }

        /// <summary>
        /// Getter famille prioritaire
        /// </summary>
        public eFamille_Alerte Famille_Prioritaire
        {
            get { return (eFamille_Alerte)_intFamillePrioritaire; }
        }

        /// <summary>
        /// Getter alerte forcée
        /// </summary>
        public bool Alerte_Forcee
        {
            get { return _blnAlerteForcee; }
        }

        /// <summary>
        /// Retourne le nombre d'alertes
        /// </summary>
        /// <returns></returns>
        public int get_Count(bool p_All = false)
        {
            // Counts alerts that are loaded, whose row is not Deleted, that are not flagged
            // EstSupprimer and that are active. Example: three such alerts, one of them
            // acknowledged, give get_Count() = 2 and get_Count(true) = 3, while Count_Acquittees
            // gives 1.
            int intNbAlertes = 0;

            foreach (claAppGestionTacheAlerte oAlerte in _lstGestionTacheAlertes)
            {
                if (oAlerte.EstCharger && oAlerte.Enregistrement.RowState != DataRowState.Deleted && !oAlerte.EstSupprimer && oAlerte.Active)
                {
                    // With p_All true, the acknowledgement test is bypassed and every alert
                    // passing the outer filter is counted.
                    if ((!oAlerte.Alerte_Acquittee && !oAlerte.Alerte_Acquittee_Permanent) || p_All)
                    {
                        intNbAlertes++;
                    }
                }
            }

            return intNbAlertes;
        }

        /// <summary>
        /// Retourne le nombre d'alertes acquitées
        /// </summary>
        /// <returns></returns>
        public int Count_Acquittees
        {
            get
            {
                int intNbAlertes = 0;

                // Uses the same outer filter as get_Count and counts only alerts that have at
                // least one of the two acknowledgement flags set.
                foreach (claAppGestionTacheAlerte oAlerte in _lstGestionTacheAlertes)
                {
                    if (oAlerte.EstCharger && oAlerte.Enregistrement.RowState != DataRowState.Deleted && !oAlerte.EstSupprimer && oAlerte.Active)
                    {
                        if ((oAlerte.Alerte_Acquittee || oAlerte.Alerte_Acquittee_Permanent))
                        {
                            intNbAlertes++;
                        }
                    }
                }

                return intNbAlertes;
            }
        }

        /// <summary>
        /// Getter / Setter sur le forçage de l'enregistrement
        /// </summary>
        public bool ForceEnregistrement
        {
            get { return _blnForceEnregistrement; }
            set { _blnForceEnregistrement = value; }
        }
        #endregion

        /// <summary>
        /// Fonction de sélection par famille d'alerte.
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <returns></returns>
        public List<claAppGestionTacheAlerte> getAlertesByFamille(eFamille_Alerte p_Famille, bool p_blnAll = false)
        {
            List<claAppGestionTacheAlerte> lstAlertes = new List<claAppGestionTacheAlerte>();

            // Returns a new list, so callers can loop over it while the collection changes. The
            // filter ignores Active, EstSupprimer and acknowledgement, which lets the add,
            // activate and delete methods find disabled or flagged alerts and act on them.
            lstAlertes = _lstGestionTacheAlertes.FindAll((w_Alerte) => w_Alerte.EstCharger && w_Alerte.Enregistrement != null && w_Alerte.Enregistrement.RowState != DataRowState.Deleted && w_Alerte.Famille_Alerte == p_Famille);

            return lstAlertes;
        }

        /// <summary>
        /// retourne l'alerte utilisateur concernant le commentaire demandé
        /// </summary>
        /// <param name="p_idUser"></param>
        /// <returns></returns>
        public claAppGestionTacheAlerte getAlerteUtilisateur(int p_idUser)
        {
            claAppGestionTacheAlerte lstAlertes = null;

            // The loop does not stop at the first hit. When several alerts match the reference,
            // the last one in list order is returned, and null is returned when none matches.
            foreach (claAppGestionTacheAlerte oAlerte in _lstGestionTacheAlertes)
            {
                if (oAlerte.EstCharger && oAlerte.Enregistrement.RowState != DataRowState.Deleted &&
                    oAlerte.Active && oAlerte.Famille_Alerte == eFamille_Alerte.Erreur_Lies_Process &&
                   oAlerte.Id_Reference == p_idUser)
                {
                    lstAlertes = oAlerte;
                }
            }

            return lstAlertes;
        }

        /// <summary>
        /// Ajouter
        /// </summary>
        /// <param name="p_Code"></param>
        /// <returns></returns>
        public override bool Ajouter(string p_Code)
        {
            // Alerts cannot be added from a string code, so this override always refuses. Use the
            // typed overload or Ajouter_Alerte.
            return false;
        }

        #region Generique
        /// <summary>
        /// Ajouter alerte
        /// </summary>
        /// <returns></returns>
        public bool Ajouter(Int64 p_IdTache, eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_IdReference)
        {
            // Creates an alert for the given key and appends it to the list. It returns false when
            // the collection is read-only or not loaded, when an alert with the same class, number
            // and reference already exists in the family, when the alert's own creation or
            // uniqueness check fails, or when an exception occurs.
            int int_i = 0;
            claAppGestionTacheAlerte oAlerte;
            claAppGestionTacheAlerte oNewAlerte = new claAppGestionTacheAlerte(_oBag, _oPlanning);
            claAppHistorique oChangement = new claAppHistorique();
            bool blnTrouve = false;

            // Test si le collection est en lecture seule oubien non chargé 
            if (Lecture_Seule)
            {
                return false;
            }

            if (_blnCharger == false)
            {
                return false;
            }

            try
            {
                // Because getAlertesByFamille keeps inactive and deletion-flagged alerts, such an
                // alert still counts as existing. In that case this method refuses, and
                // Ajouter_Alerte reactivates the alert instead.
                foreach (claAppGestionTacheAlerte alerte in getAlertesByFamille(p_Famille, false))
                {
                    if(alerte.Classe_Alerte == p_Classe &&
                        alerte.Numero_Alerte == p_NumAlerte && alerte.Id_Reference == p_IdReference )
                    {
                        blnTrouve = true;
                        break;
                    }
                }

                // Only the family, class, number and reference are compared here. The task id
                // passed in is forwarded to the new alert and is not checked against
                // _IdentifiantTache.
                if (!blnTrouve)
                {
                    // Création de l'alerte
                    if (oNewAlerte.Ajouter(p_IdTache, p_Famille, p_Classe, p_NumAlerte, p_IdReference))
                    {
                        // Controle avant ajout
                        for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
                        {
                            oAlerte = _lstGestionTacheAlertes[int_i];
                            // A true result from the new alert's check against any existing entry
                            // stops the add. Nothing is appended and no history is recorded.
                            if (oNewAlerte.Controle_Unicite(oAlerte))
                            {
                                return false;
                            }
                        }

                        // The history entry is built from the new alert's record before the alert
                        // joins the list.
                        oChangement.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oNewAlerte.Enregistrement);

                        // When the history refuses the entry it is disposed. The add still goes
                        // ahead.
                        if (!_oPlanning.Historique.Ajouter_Element(oChangement))
                        {
                            oChangement.Dispose();
                            oChangement = null;
                        }

                        // _oLastAdded is set before returning so that Ajouter_Alerte can set the
                        // dates of the new alert through Dernier_Ajouter.
                        _oLastAdded = oNewAlerte;
                        _lstGestionTacheAlertes.Add(oNewAlerte);
                        _blnModifier = true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false; // pas d'ajout car il existe déjà
                }
            }
            catch
            {
                // Any exception from the lookup, creation or history step lands here. The user is
                // shown the not-created message, and the method returns false without appending
                // the alert.
                f_Message_Objet_Non_Creer();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Ajouter Alerte
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <param name="p_Classe"></param>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_IdReference"></param>
        /// <returns></returns>
        public bool Ajouter_Alerte(eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_IdReference, DateTime p_dteDebutTache, DateTime p_dteFinTache, [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(false)] ref bool p_blnDejaPresent)
        {
            // Main entry point for raising an alert. It returns true when the call created the
            // alert or revived a deleted or disabled one, and false when a matching alert was
            // already present as is or when a step failed. p_blnDejaPresent receives the opposite
            // of a successful result.
            claAppGestionTacheAlerte oAlerte = null;
            // The task modification record covers every field (ModifierTout). It is queued into
            // _oPlanning.ColModifTache only when an existing alert is reactivated or its dates
            // change, and never for a newly created alert.
            claModifTache oModif = new claModifTache(Identifiant_Tache);
            Boolean blnCrea;
            Boolean blnAlerteAChanger;

            oModif.ModifierTout();

            blnCrea = false;
            blnAlerteAChanger = false;
            // Reset on each call so that AlerteDejaPresente describes only the latest call. The
            // reset happens before the loaded test, so an unloaded collection also reports false.
            _blnAlerteDejaPresente = false;

            if (_blnCharger == false)
            {
                return false;
            }

            #region Ajouter l'alerte
            // Parcours des alertes de la tache en cours
            foreach (claAppGestionTacheAlerte alerte in getAlertesByFamille(p_Famille, false))
            {
                oAlerte = alerte;
                // Si meme famille + classe + Numero Alerte
                if(   oAlerte.Classe_Alerte == p_Classe &&
                             oAlerte.Numero_Alerte == p_NumAlerte && oAlerte.Id_Reference == p_IdReference 
                  )
                {
                    // A matching alert, even an inactive or deletion-flagged one, becomes
                    // Dernier_Ajouter. _blnAlerteDejaPresente stays true for it even if the
                    // branches below revive it.
                    _oLastAdded = oAlerte;
                    blnCrea = true;
                    _blnAlerteDejaPresente = true;
                    break; // alerte déjà présente => ne rien créer. 
                }
            }
            #endregion

            // si l'alerte n'a pas déja à été trouvée il faut la créer
            if (!blnCrea || oAlerte == null)
            {
                #region si l'alerte n'a pas déja à été trouvée il faut la créer
                // The new alert is created for this collection's own task id, not one supplied by
                // the caller.
                if (Ajouter(Identifiant_Tache, p_Famille, p_Classe, p_NumAlerte, p_IdReference))
                {
                    _blnModifier = true;
                    blnAlerteAChanger = true;

                    if (Dernier_Ajouter != null)
                    {
                        // A start date earlier than claGlobalInfo.XGANTT_DATE_NULLE counts as no
                        // date. Example: passing DateTime.MinValue at 10:00 gives the alert the
                        // window 10:00 to 10:01. Any other start date uses both given dates as
                        // they are.
                        if (p_dteDebutTache < claGlobalInfo.XGANTT_DATE_NULLE)
                        {
                            Dernier_Ajouter.Date_Debut_Tache_Alerte = DateTime.Now;
                            Dernier_Ajouter.Date_Fin_Tache_Alerte = DateTime.Now.AddMinutes(1);
                        }
                        else
                        {
                            Dernier_Ajouter.Date_Debut_Tache_Alerte = p_dteDebutTache;
                            Dernier_Ajouter.Date_Fin_Tache_Alerte = p_dteFinTache;

                        }
                    }
                }
                else
                {
                    return false;
                }
                #endregion
            }
            else
            {
                // si l'alerte a déja été trouvée et que l'alerte est à l'état supprimée, il faut la réactiver
                if (oAlerte.EstSupprimer)
                {
                    // Reviving a deletion-flagged alert clears blnCrea, so the call reports the
                    // alert as new (returns true) even though AlerteDejaPresente is true.
                    oAlerte.EstSupprimer = false;
                    _blnModifier = true;
                    blnAlerteAChanger = true;
                    blnCrea = false;
                }

                // si une alerte a été trouvée mais qu'elle est désactivée, il faut la réactiver
                if (!oAlerte.Active)
                {
                    // Reactivating a disabled alert also clears blnCrea and queues the task
                    // modification so the task is refreshed.
                    oAlerte.Active = true;
                    _blnModifier = true;
                    blnAlerteAChanger = true;
                    blnCrea = false;

                    _oPlanning.ColModifTache.Add(oModif);
                }

                // Si L'alerte est acquité
                if (oAlerte.Alerte_Acquittee && !oAlerte.Alerte_Acquittee_Permanent)
                {
                    // Mise à jour des dates
                    if (oAlerte.Date_Debut_Tache_Alerte != p_dteDebutTache ||
                        oAlerte.Date_Fin_Tache_Alerte != p_dteFinTache)
                    {
                        // This branch runs when the alert is acknowledged but not permanently and
                        // its dates differ. Clearing the acknowledgement makes the alert visible
                        // again. The history entry is initialised from the record before its
                        // fields change.
                        claAppHistorique oChangement = new claAppHistorique();

                        oChangement.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Alertes, oAlerte.Enregistrement);

                        // Permet de ré-afficher une alerte acquittée si les dates d'apparition changent
                        oAlerte.Alerte_Acquittee = false;

                        oAlerte.Date_Debut_Tache_Alerte = p_dteDebutTache;
                        oAlerte.Date_Fin_Tache_Alerte = p_dteFinTache;

                        _blnModifier = true;
                        blnAlerteAChanger = true;

                        _oPlanning.ColModifTache.Add(oModif);

                        if (!_oPlanning.Historique.Ajouter_Element(oChangement))
                        {
                            oChangement.Dispose();
                            oChangement = null;
                        }
                    }
                }
                // Permet de ré-afficher une alerte acquittée permanente si les dates d'apparition changent
                else if (!oAlerte.Alerte_Acquittee_Permanent)
                {
                    // Mise à jour des dates
                    if (oAlerte.Date_Debut_Tache_Alerte != p_dteDebutTache ||
                        oAlerte.Date_Fin_Tache_Alerte != p_dteFinTache)
                    {
                        // This branch runs when the alert has no permanent acknowledgement and no
                        // regular one, and only refreshes its dates. An alert with the permanent
                        // flag set passes neither test, so its dates and acknowledgement stay as
                        // they are.
                        claAppHistorique oChangement = new claAppHistorique();

                        oChangement.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Alertes, oAlerte.Enregistrement);

                        oAlerte.Date_Debut_Tache_Alerte = p_dteDebutTache;
                        oAlerte.Date_Fin_Tache_Alerte = p_dteFinTache;

                        _blnModifier = true;
                        blnAlerteAChanger = true;

                        _oPlanning.ColModifTache.Add(oModif);

                        if (!_oPlanning.Historique.Ajouter_Element(oChangement))
                        {
                            oChangement.Dispose();
                            oChangement = null;
                        }
                    }
                }
            }

            // Valider checks every loaded alert even when nothing changed. A validation failure
            // returns false without calling Annuler, while a save failure cancels the whole
            // collection.
            int int_NbErreur = -1;

            if (Valider(ref int_NbErreur))
            {
                if (blnAlerteAChanger)
                {
                    // Saving only happens when this call changed something and saving is forced.
                    // With Factory's default of false, the changes stay pending in the dataset.
                    if (_blnForceEnregistrement)
                    {
                        if (!Enregistrer())
                        {
                            Annuler();
                            return false;
                        }
                    }
                }
            }
            else
            {
                // Validation problematique
                return false;
            }

            #region Marquer la collection pour modification s'il le faut
            // A ajouter le marquage pour le planning
            if ((int)p_NumAlerte >= (int)Alerte_Prioritaire)
            {
                // A recompute is only needed when the alert's number can reach the current top.
                // Example: with a current priority of 150, raising number 120 skips it and raising
                // 200 recomputes.
                getAlertePrioritaire();
            }

            if (_blnModifier)
            {
                // _blnModifier is cleared by Charger, Annuler and a completed Enregistrer. It may
                // therefore still be true from earlier pending changes, in which case the event
                // fires even if this call changed nothing.
                if (CollectionChange != null)
                    CollectionChange(this, new EventArgs());
            }

            // Trace: an existing active alert gives blnCrea true, so the method returns false with
            // p_blnDejaPresent true. A new or revived alert gives true with p_blnDejaPresent
            // false.
            p_blnDejaPresent = blnCrea;
            return !blnCrea;
            #endregion
        }

        /// <summary>
        /// Activer / Désactiver une alerte
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <param name="p_Classe"></param>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_IdReference"></param>
        /// <param name="p_Actif"></param>
        /// <returns></returns>
        public bool Activer_Alerte(eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_IdReference, bool p_Actif)
        {
            // Sets the active state of the first alert matching the key. It returns true whenever
            // a match is found, even if the state was already as requested. It returns false when
            // the collection is not loaded, when no alert matches or when a forced save fails.
            bool blnTrouve = false;
            bool blnModif = false;
            claAppHistorique oChangement = new claAppHistorique();

            if (_blnCharger == true)
            { 
                foreach (claAppGestionTacheAlerte alerte in getAlertesByFamille(p_Famille, false))
                {
                    if (alerte.Classe_Alerte == p_Classe &&
                        alerte.Numero_Alerte == p_NumAlerte && alerte.Id_Reference == p_IdReference)
                    {

                        // The history entry is initialised for the matched alert before the state
                        // test. It is added to the history further down even when the active state
                        // did not change.
                        oChangement.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Alertes, alerte.Enregistrement);

                        // Deactivation also clears both acknowledgement flags, so the alert shows
                        // again when it is later reactivated.
                        if (alerte.Active != p_Actif)
                        {
                            alerte.Active = p_Actif;

                            // dans le cas d'une désactivation on supprime l'acquittement permanent
                            if (!p_Actif)
                            {
                                alerte.Alerte_Acquittee = false;
                                alerte.Alerte_Acquittee_Permanent = false;
                            }

                            _blnModifier = true;
                            blnModif = true;

                            _oLastAdded = alerte;
                        }

                        blnTrouve = true;
                        break; // alerte déjà présente => ne rien créer. 
                    }
                }
            }
            else
            {
                return false;
            }

            if (blnTrouve)
            {
                int int_NbErreur = -1;

                // A failed Valider does not stop this method. It goes on to the priority, history
                // and event steps and still returns true.
                if (Valider(ref int_NbErreur))
                {
                    if (blnModif)
                    {
                        if (_blnForceEnregistrement)
                        {
                            if (!Enregistrer())
                            {
                                Annuler();
                                return false;
                            }
                        }
                    }
                }

                // A ajouter le marquage pour le planning
                if ((int)p_NumAlerte >= (int)Alerte_Prioritaire)
                {
                    // Uses the same threshold as Ajouter_Alerte. Disabling the alert that
                    // currently holds the top number passes the equality test and triggers a
                    // recompute.
                    getAlertePrioritaire();
                }

                // The entry is disposed when the history refuses it.
                if (!_oPlanning.Historique.Ajouter_Element(oChangement))
                {
                    oChangement.Dispose();
                    oChangement = null;
                }

                if (blnModif)
                {
                    if (CollectionChange != null)
                        CollectionChange(this, new EventArgs());
                }

                return true;
            }
            else
                return blnModif;
        }

        /// <summary>
        /// Permet d'acquitter une alerte
        /// </summary>
        /// <param name="p_IdAlerte"></param>
        /// <param name="p_Permanent"></param>
        /// <param name="p_Acquitter"></param>
        /// <returns></returns>
        public bool AcquitterAlerte(Int64 p_IdAlerte, bool p_Permanent, bool p_Acquitter)
        {
            // Finds alerts by their own Identifiant among loaded, active alerts. p_Permanent
            // selects which acknowledgement flag is set to p_Acquitter. It returns true only when
            // a flag actually changed. It does not check _blnCharger, does not save and does not
            // raise CollectionChange.
            bool blnTrouve = false;
            claAppHistorique oChangement = new claAppHistorique();

            foreach (claAppGestionTacheAlerte alerte in _lstGestionTacheAlertes)
            {

                if (alerte.EstCharger && alerte.Active && alerte.Identifiant == p_IdAlerte)
                {

                    oChangement.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Alertes, alerte.Enregistrement);

                    // Only the selected flag is written. Clearing the permanent flag leaves a
                    // regular acknowledgement in place, and the reverse is also true.
                    if (p_Permanent)
                    {
                        if (alerte.Alerte_Acquittee_Permanent != p_Acquitter)
                        {
                            alerte.Alerte_Acquittee_Permanent = p_Acquitter;

                            _blnModifier = true;
                            blnTrouve = true;

                            _oLastAdded = alerte;
                        }
                    }
                    else if (alerte.Alerte_Acquittee != p_Acquitter)
                    {
                        alerte.Alerte_Acquittee = p_Acquitter;

                        _blnModifier = true;
                        blnTrouve = true;

                        _oLastAdded = alerte;
                    }
                }
            }

            if (blnTrouve)
            {
                #region Marquer la collection pour modification s'il le faut
                // A ajouter le marquage pour le planning
                getAlertePrioritaire();

                // The recompute runs on every change, since acknowledging hides an alert from the
                // priority scan and clearing the flag brings it back.
                if (!_oPlanning.Historique.Ajouter_Element(oChangement))
                {
                    oChangement.Dispose();
                    oChangement = null;
                }
                #endregion
            }

            return blnTrouve;
        }

        /// <summary>
        /// Supprimer Alerte
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <param name="p_Classe"></param>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_IdReference"></param>
        /// <returns></returns>
        public bool Supprimer_Alerte(eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_IdReference)
        {
            // Flags the first alert matching the key through the alert's own Supprimer, then
            // sweeps unusable entries out of the list. It saves when forced. It returns true only
            // if a match was flagged.
            bool blnTrouve = false;
            claAppHistorique oChangement = new claAppHistorique();

            if (_blnCharger == true)
            {
                foreach (claAppGestionTacheAlerte alerte in getAlertesByFamille(p_Famille, true))
                {
                    // The entry is initialised for each visited alert before the key test. After
                    // the break it therefore holds the matched alert's record.
                    oChangement.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Alertes, alerte.Enregistrement);

                    if (alerte.Classe_Alerte == p_Classe &&
                      alerte.Numero_Alerte == p_NumAlerte && alerte.Id_Reference == p_IdReference)
                    {
                        alerte.Supprimer();

                        _blnModifier = true;
                        blnTrouve = true;
                        break;
                    }
                }

                // Supprimer les alertes en double (doit pas aboutir normalement)
                for (int int_i = _lstGestionTacheAlertes.Count - 1; int_i >= 0; int_i--)
                {
                    // The sweep walks backwards so that each removal does not shift entries not
                    // yet visited. It drops null entries, unloaded alerts, rows already Deleted
                    // and Detached rows of alerts that are not new. Deletion-flagged alerts with
                    // live rows stay until Enregistrer.
                    claAppGestionTacheAlerte alerte = _lstGestionTacheAlertes[int_i];

                    // on vérifie que l'alerte est chargée
                    if (alerte != null)
                    {
                        if (!alerte.EstCharger)
                        {
                            _lstGestionTacheAlertes.Remove(alerte);
                        }
                        // si l'alerte a bien été supprimée
                        else if (alerte.Enregistrement.RowState == DataRowState.Deleted)
                        {
                            _lstGestionTacheAlertes.Remove(alerte);
                        }
                        // si une alerte a été ajoutée ailleurs
                        else if (alerte.Enregistrement.RowState == DataRowState.Detached && !alerte.EstNouveau)
                        {
                            _lstGestionTacheAlertes.Remove(alerte);
                        }
                    }
                    else
                    {
                        _lstGestionTacheAlertes.Remove(alerte);
                    }
                }
            }
            else
            {
                return false;
            }

            if (blnTrouve)
            {
                int int_NbErreur = -1;

                // A failed Valider skips the save but does not stop the method. The later steps
                // still run and it returns true.
                if (Valider(ref int_NbErreur))
                {
                    if (_blnForceEnregistrement)
                    {
                        if (!Enregistrer())
                        {
                            Annuler();
                            return false;
                        }
                    }
                }

                // A ajouter le marquage pour le planning
                if ((int)p_NumAlerte >= (int)Alerte_Prioritaire)
                {
                    getAlertePrioritaire();
                }

                // The entry is recorded after the save attempt. When the history refuses it, it is
                // disposed.
                if (!_oPlanning.Historique.Ajouter_Element(oChangement))
                {
                    oChangement.Dispose();
                    oChangement = null;
                }

                if (_blnModifier)
                {
                    if (CollectionChange != null)
                        CollectionChange(this, new EventArgs());
                }

                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Chargement collection 
        /// </summary>
        /// <param name="p_Code"></param>
        /// <returns></returns>
        public override bool Charger(object p_Code)
        {
            // Accepts only a boxed Int32 or Int64. Any other type, such as a string "12", returns
            // false with nothing changed, and a null p_Code throws on GetType.
            bool blnResultat = false;

            if ((p_Code.GetType() != typeof(System.Int32)) &&
                (p_Code.GetType() != typeof(System.Int64)))
            {
                return false;
            }

            // The task id is stored before loading and is kept even when loading fails.
            _IdentifiantTache = System.Convert.ToInt64(p_Code);

            try
            {
                // Each TACHE_ALERTES row of the task becomes an alert object loaded by its
                // ID_ALERTE. The object takes the collection's read-only setting.
                foreach (dsTache1.TACHE_ALERTESRow new_Enregistrement in _oPlanning.dsTache.TACHE_ALERTES.FindByID_TACHE(_IdentifiantTache))
                {
                    if (new_Enregistrement != null)
                    {
                        claAppGestionTacheAlerte oAlerte = new claAppGestionTacheAlerte(_oBag, _oPlanning);

                        oAlerte.Lecture_Seule = Lecture_Seule;

                        if (oAlerte.Charger(new_Enregistrement.ID_ALERTE))
                        {
                            _lstGestionTacheAlertes.Add(oAlerte);
                        }
                        else
                        {
                            // The first alert that fails to load ends the method with false.
                            // Alerts already appended stay in the list, and _blnCharger keeps its
                            // previous value.
                            blnResultat = false;
                            return blnResultat;
                        }
                    }
                }
            }
            catch
            {
                // An exception, for example from the table lookup, marks the collection as not
                // loaded.
                _blnCharger = false;
                return blnResultat;
            }

            // The list is not cleared on entry, so a second call without Decharger appends the
            // rows again. Recharger clears it first.
            _blnCharger = true;
            _blnModifier = false;

            return true;
        }

        /// <summary>
        /// Recharger
        /// </summary>
        /// <returns></returns>
        public object Recharger()
        {
            // Unloads each alert, empties the list, loads the same task id again and recomputes
            // the priority. It returns a boxed true whatever Charger returned.
            foreach (claAppGestionTacheAlerte alerte in _lstGestionTacheAlertes)
            {
                alerte.Decharger();
            }

            _lstGestionTacheAlertes.Clear();

            Charger(_IdentifiantTache);

            getAlertePrioritaire();
            return true;
        }

        /// <summary>
        /// Contrôle Unicité 
        /// </summary>
        /// <param name="p_Code"></param>
        /// <param name="p_Libelle"></param>
        /// <returns></returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            // The string-based uniqueness check of the base type is not used for alerts. Each
            // alert's own Controle_Unicite is used instead.
            return true;
        }

        /// <summary>
        /// Contrôle Unicité 
        /// </summary>
        /// <returns></returns>
        public bool Controle_Unicite()
        {
            // Each alert marked EstNouveau is compared with every other entry through that entry's
            // Controle_Unicite. The scan ends at the first true result.
            int int_i, int_j;
            claAppGestionTacheAlerte oAlerteA;
            claAppGestionTacheAlerte oAlerteB;

            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                oAlerteA = _lstGestionTacheAlertes[int_i];
                if (oAlerteA.EstNouveau)
                {
                    for (int_j = 0; int_j <= _lstGestionTacheAlertes.Count - 1; int_j++)
                    {
                        if (int_j != int_i)
                        {
                            oAlerteB = _lstGestionTacheAlertes[int_j];
                            if (oAlerteB.Controle_Unicite(oAlerteA))
                            {
                                return true;
                            }
                        }
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Annuler
        /// </summary>
        /// <returns></returns>
        public override bool Annuler()
        {
            // Cancels the alerts in list order and stops at the first one that refuses. Earlier
            // alerts then stay cancelled, and _blnModifier is cleared only when all of them
            // succeed.
            int int_i;

            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                if (!_lstGestionTacheAlertes[int_i].Annuler())
                {
                    return false;
                }
            }

            _blnModifier = false;
            return true;
        }

        /// <summary>
        /// Décharger sans annuler
        /// </summary>
        /// <returns></returns>
        public override bool Decharger()
        {
            int int_i;

            // Unloads without cancelling pending changes. If an alert refuses to unload, the
            // method returns false and the list is neither cleared nor reset.
            _oLastAdded = null;

            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                if (!_lstGestionTacheAlertes[int_i].Decharger())
                {
                    return false;
                }
            }

            _lstGestionTacheAlertes.Clear();
            // The priority fields are set to -1 here, while the constructor and
            // getAlertePrioritaire use 0 for no alert.
            _intAlertePrioritaire = -1;
            _intFamillePrioritaire = -1;
            _intReferencePrioritaire = -1;
            _IdentifiantTache = -1;

            _blnCharger = false;
            _blnEdition = false;
            _blnValide = false;
            return true;
        }

        /// <summary>
        /// Dupliquer
        /// </summary>
        /// <param name="p_Code"></param>
        /// <returns></returns>
        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Enregistrer
        /// </summary>
        /// <returns></returns>
        public override bool Enregistrer()
        {
            int int_i;
            claAppGestionTacheAlerte oAlerte;
            bool asupprimer = false;

            List<int> lstASupprimer = new List<int>();

            // When the base edit flag _blnEdition is off, the method returns true without saving
            // or removing anything.
            if (!_blnEdition)
            {
                return true;
            }

            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                oAlerte = _lstGestionTacheAlertes[int_i];
                if (oAlerte != null && oAlerte.EstCharger)
                {
                    if (oAlerte.EstValide)
                    {

                        // A deletion-flagged alert is switched inactive before its own save, and
                        // its list index is recorded for removal.
                        asupprimer = oAlerte.EstSupprimer;

                        if (asupprimer)
                            oAlerte.Active = false;

                        if (!oAlerte.Enregistrer())
                        {
                            return false;
                        }
                    }

                    if (asupprimer)
                    {
                        lstASupprimer.Add(int_i);
                    }
                }
            }

            // Indices are collected in ascending order and removed from the highest down so that
            // the earlier ones stay valid. Example: with [1, 3], index 3 is removed first and then
            // index 1.
            for (int int_index = lstASupprimer.Count - 1; int_index >= 0; int_index--)
            {
                _lstGestionTacheAlertes.RemoveAt(lstASupprimer[int_index]);
            }

            // After the collection-level Supprimer, a save drops this collection from the planning
            // cache. The next Factory call for the task then builds and loads a new one.
            if (_blnASupprimer)
            {
                _oPlanning._oTabAlerteTaches.Remove(_IdentifiantTache);
            }

            _blnASupprimer = false;
            _blnModifier = false;
            _blnNouveau = false;

            return true;
        }

        /// <summary>
        /// Supprimer (Annulable)
        /// </summary>
        /// <returns></returns>
        public override bool Supprimer()
        {
            int int_i;
            claAppGestionTacheAlerte oAlerte;

            // Flags every loaded alert through its own Supprimer, which keeps the operation
            // cancellable. The alerts leave the list and the cache in Enregistrer.
            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                oAlerte = _lstGestionTacheAlertes[int_i];
                if (oAlerte != null && oAlerte.EstCharger)
                {
                    if (!oAlerte.Supprimer())
                    {
                        return false;
                    }
                }
            }

            // Checked and cleared by Enregistrer.
            _blnASupprimer = true;

            return true;
        }

        /// <summary>
        /// Valider
        /// </summary>
        /// <param name="p_intCodeRetour"></param>
        /// <returns></returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            int int_i;
            claAppGestionTacheAlerte oAlerte;

            try
            {
                // Validates the loaded alerts in list order. The first failure copies that alert's
                // Dernier_Message into the collection message and returns false. An exception's
                // text is also stored in the message.
                for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
                {
                    oAlerte = _lstGestionTacheAlertes[int_i];
                    if (oAlerte != null && oAlerte.EstCharger)
                    {
                        if (!oAlerte.Valider(ref p_intCodeRetour))
                        {
                            _strMessage = oAlerte.Dernier_Message;
                            return false;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _strMessage = ex.Message;
            }

            return true;
        }

        #endregion

        #region spécifique



        /// <summary>
        /// Vérifie si l'alerte manuelle est acquitée
        /// </summary>
        /// <returns></returns>
        public bool Alerte_Manuelle_Acquitee()
        {
            // Recherche une alerte manuelle
            claAppGestionTacheAlerte alertMan = Find(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0);

            // Find ignores Active and row state but skips deletion-flagged alerts, and it looks
            // only at reference 0. Only the regular acknowledgement is returned, so a permanently
            // acknowledged manual alert reads false. False is also returned when no manual alert
            // exists.
            if (alertMan != null)
                // Retourne si acquittée ou non.
                return alertMan.Alerte_Acquittee;
            else
                return false;
        }

        /// <summary>
        /// Vérification de l'existence d'une alerte
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <param name="p_Classe"></param>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_Id_Reference"></param>
        /// <returns></returns>
        public bool Existe(eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_Id_Reference)
        {
            // Queries the planning's dataset table rather than the in-memory list. The filter
            // covers the task id and the four key columns. Rows Added but not yet saved are found
            // through DataViewRowState.CurrentRows, and Deleted rows are not.
            string w_SelectString = string.Empty;


            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_TACHEColumn, ref w_SelectString, Identifiant_Tache, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_FAMILLE_ALERTEColumn, ref w_SelectString, (int)p_Famille, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn, ref w_SelectString, (int)p_Classe, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.NUM_ALERTEColumn, ref w_SelectString, (int)p_NumAlerte, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_REFERENCEColumn, ref w_SelectString, (int)p_Id_Reference, false);

            // No sort order is given, so the matching rows come back in the table's own order.
            dsTache1.TACHE_ALERTESRow[] tAlarmes = (dsTache1.TACHE_ALERTESRow[])_oPlanning.dsTache.TACHE_ALERTES.Select(w_SelectString, "", DataViewRowState.CurrentRows);

            if (tAlarmes.Length > 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Détenir une ligne de la table des alertes
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <param name="p_Classe"></param>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_Id_Reference"></param>
        /// <returns></returns>
        public dsTache1.TACHE_ALERTESRow Select(eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_NumAlerte, int p_Id_Reference)
        {
            string w_SelectString = string.Empty;


            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_TACHEColumn, ref w_SelectString, Identifiant_Tache, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_FAMILLE_ALERTEColumn, ref w_SelectString, (int)p_Famille, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn, ref w_SelectString, (int)p_Classe, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.NUM_ALERTEColumn, ref w_SelectString, (int)p_NumAlerte, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE_ALERTES.ID_REFERENCEColumn, ref w_SelectString, (int)p_Id_Reference, false);

            // Uses the same filter as Existe and returns the first matching row, or null when none
            // matches.
            dsTache1.TACHE_ALERTESRow[] tAlarmes = (dsTache1.TACHE_ALERTESRow[])_oPlanning.dsTache.TACHE_ALERTES.Select(w_SelectString, "", DataViewRowState.CurrentRows);

            if (tAlarmes.Length > 0)
                return tAlarmes[0];
            else
                return null;
        }

        /// <summary>
        /// Cette méthode est utilisé lorsqu'une tâche est ajoutée
        /// Dans ce cas on met aussitôt l'id à jour afin que les alertes puissent s'y raccrocher.
        /// </summary>
        /// <param name="p_idTache"></param>
        public void Change_Id_Tache(Int64 p_idTache)
        {
            // On récupère le nouvel ID
            _IdentifiantTache = p_idTache;

            // On met à jour toutes les alertes chargées.
            foreach (claAppGestionTacheAlerte oAlerte in _lstGestionTacheAlertes)
            {
                // Every alert in the list is moved to the new task id, including inactive and
                // deletion-flagged ones. The planning cache entry in _oTabAlerteTaches remains
                // under the old key.
                oAlerte.Id_Tache = p_idTache;
            }
        }

        /// <summary>
        /// Charge les alertes à afficher sur la tàche en cours
        /// A UTILISER DANS LES RESSOURCES !!
        /// </summary>
        /// <param name="p_tab_lib_alerte"></param>
        /// <returns></returns>
        public int GetListeAlertes(ArrayList p_tab_lib_alerte, ArrayList p_tab_couleurs)
        {
            int couleur = -1;
            string w_Alerte = string.Empty;

            // The label list is always emptied. The colour list is optional and, when given, is
            // filled in step with the labels.
            p_tab_lib_alerte.Clear();

            if (p_tab_couleurs != null)
            {
                p_tab_couleurs.Clear();
            }
            
            // The sort is done in place on the live list. After this call, the indexer, the
            // enumerators and the first-found rules of getAlertePrioritaire and Find follow the
            // order defined by claAppGestionTacheAlerteComparer.
            claAppGestionTacheAlerteComparer oComparer = new claAppGestionTacheAlerteComparer();

            // On détermine le tri souhaité
            _lstGestionTacheAlertes.Sort(oComparer);

            foreach (claAppGestionTacheAlerte oAlerte in _lstGestionTacheAlertes)
            {
                // Only visible alerts are listed: loaded, row not Deleted, active and carrying
                // neither acknowledgement flag. Each label is the long form for this collection's
                // task, and the same colour variable is reused for each call.
                if (oAlerte != null && oAlerte.EstCharger && oAlerte.Enregistrement.RowState != DataRowState.Deleted
                    && oAlerte.Active && !oAlerte.Alerte_Acquittee && !oAlerte.Alerte_Acquittee_Permanent)
                {
                    w_Alerte = GetLibAlerte_Tache((int)oAlerte.Numero_Alerte, oAlerte.Id_Reference, ref couleur, false, Identifiant_Tache);
                    p_tab_lib_alerte.Add(w_Alerte);
                    if(p_tab_couleurs != null)
                    {
                        p_tab_couleurs.Add(couleur);
                    }
                }
            }

            return p_tab_lib_alerte.Count;
        }

        /// <summary>
        /// Retourne l'alerte prioritaire
        /// </summary>
        /// <returns></returns>
        public int getAlertePrioritaire()
        {
            int int_i;
            claAppGestionTacheAlerte oAlerte;

            // The priority alert is the visible alert with the highest number. The strict
            // comparison keeps the first alert in list order on a tie. Example: visible numbers
            // 120, 250 and 250 give 250 from the first of the two, with _blnAlerteForcee true
            // because 250 >= 200.
            _intAlertePrioritaire = 0;
            _intReferencePrioritaire = 0;

            // With an empty list the method returns 0 after the reset, and the family and flags
            // keep their previous values.
            if (_lstGestionTacheAlertes.Count == 0)
            {
                return _intAlertePrioritaire;
            }

            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                oAlerte = _lstGestionTacheAlertes[int_i];
                if (oAlerte.EstCharger && !oAlerte.EstSupprimer && oAlerte.Enregistrement.RowState != DataRowState.Deleted
                    && oAlerte.Active && !oAlerte.Alerte_Acquittee && !oAlerte.Alerte_Acquittee_Permanent
                    && _intAlertePrioritaire < (int)oAlerte.Numero_Alerte)
                {
                    _intAlertePrioritaire = (int)oAlerte.Numero_Alerte;
                    _intFamillePrioritaire = (int)oAlerte.Famille_Alerte;
                    _intReferencePrioritaire = oAlerte.Id_Reference;
                    // Numbers of 200 and above mark the alert as forced.
                    _blnAlerteForcee = (int)oAlerte.Numero_Alerte >= 200;

                    // For the listed alert numbers, the alert is not kept visible on a finished
                    // task. Any other number sets the flag to true. The value comes from the alert
                    // that ends up as the priority alert.
                    if (oAlerte.Numero_Alerte == eNumero_Alerte.MARQ_Notification_Date_Recep || oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Erreur_Trop_Tot ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard || oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Notification_Trop_Tard ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_Unlock || oAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_Unlock_Start ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_UnPlanif || oAlerte.Numero_Alerte == eNumero_Alerte.AP_Notification_Inco_Tache_Amont ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Tache_Incompatible || oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Tache_Operation_Incompatible)
                    {
                        _blnAlerteVisibleTeminee = false;
                    }
                    else
                    {
                        _blnAlerteVisibleTeminee = true;
                    }
                }
            }

            return _intAlertePrioritaire;
        }

        /// <summary>
        /// Retourne l'alerte prioritaire hormi l'alerte manuelle
        /// </summary>
        /// <returns></returns>
        public int getAlertePrioritaireSansAlerteManuelle(ref int p_intReferenceAlerte)
        {
            // Runs the same scan as getAlertePrioritaire but skips the manual alert. The result
            // goes to the return value and p_intReferenceAlerte, and the stored priority fields
            // are not touched. _blnAlerteForcee and _blnAlerteVisibleTeminee are still
            // overwritten.
            int int_i;
            claAppGestionTacheAlerte oAlerte;
            int intAlertePrioritaire = 0, intReferencePrioritaire = 0;

            if (_lstGestionTacheAlertes.Count == 0)
            {
                return intAlertePrioritaire;
            }

            for (int_i = 0; int_i <= _lstGestionTacheAlertes.Count - 1; int_i++)
            {
                oAlerte = _lstGestionTacheAlertes[int_i];
                if (oAlerte.EstCharger && !oAlerte.EstSupprimer && oAlerte.Enregistrement.RowState != DataRowState.Deleted
                    && oAlerte.Active && !oAlerte.Alerte_Acquittee && !oAlerte.Alerte_Acquittee_Permanent
                    && intAlertePrioritaire < (int)oAlerte.Numero_Alerte
                    && oAlerte.Numero_Alerte != eNumero_Alerte.MAN_Notification_Alerte_Manuelle)
                {
                    intAlertePrioritaire = (int)oAlerte.Numero_Alerte;
                    intReferencePrioritaire = oAlerte.Id_Reference;
                    _blnAlerteForcee = (int)oAlerte.Numero_Alerte >= 200;

                    if (oAlerte.Numero_Alerte == eNumero_Alerte.MARQ_Notification_Date_Recep || oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Erreur_Trop_Tot ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard || oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Notification_Trop_Tard ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_Unlock || oAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_Unlock_Start ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_UnPlanif || oAlerte.Numero_Alerte == eNumero_Alerte.AP_Notification_Inco_Tache_Amont ||
                        oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Tache_Incompatible || oAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Tache_Operation_Incompatible)
                    {
                        _blnAlerteVisibleTeminee = false;
                    }
                    else
                    {
                        _blnAlerteVisibleTeminee = true;
                    }
                }
            }

            // With an empty list the method returns early and p_intReferenceAlerte keeps the
            // caller's value. With no matching alert it is set to 0.
            p_intReferenceAlerte = intReferencePrioritaire;
            return intAlertePrioritaire;
        }


        /// <summary>
        /// Récupération de l'alerte du texte d'une alerte
        /// </summary>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_IdReference"></param>
        /// <param name="p_Couleur"></param>
        /// <param name="p_blnCourt"></param>
        /// <param name="p_IdTache"></param>
        /// <param name="p_oTache"></param>
        /// <returns></returns>
        public string Invoke_GetLibAlerte_Tache(int p_NumAlerte, int p_IdReference, int p_Couleur, bool p_blnCourt, int p_IdTache = -1, claAppGestionTache p_oTache = null)
        {
            // p_Couleur is placed by value in the argument array. The colour written by
            // GetLibAlerte_Tache lands in param[2] and is not passed back to the caller, so only
            // the label is returned.
            object[] param = new object[] {p_NumAlerte, p_IdReference , p_Couleur, p_blnCourt, p_IdTache, p_oTache };

            // The method is looked up by name through reflection, so renaming GetLibAlerte_Tache
            // or adding an overload with that name breaks this call.
            return this.GetType().GetMethod("GetLibAlerte_Tache").Invoke(this, param).ToString();
        }

        /// <summary>
        /// Récupération de l'alerte du texte d'une alerte
        /// </summary>
        /// <param name="p_NumAlerte"></param>
        /// <param name="p_IdReference"></param>
        /// <param name="p_Couleur"></param>
        /// <param name="p_blnCourt"></param>
        /// <param name="p_IdTache"></param>
        /// <param name="p_oTache"></param>
        /// <returns></returns>
        public string GetLibAlerte_Tache(int p_NumAlerte, int p_IdReference, ref int p_Couleur, bool p_blnCourt, long p_IdTache = -1, claAppGestionTache p_oTache = null)
        {
            // Returns the localised label for an alert number, short when p_blnCourt is true and
            // long otherwise, and writes the display colour to p_Couleur. Some cases add text from
            // the task, its comments, its resource or a marker record.
            eNumero_Alerte eAlerte = (eNumero_Alerte)p_NumAlerte;
            string w_Alerte = string.Empty;

            switch (eAlerte)
            {
                case eNumero_Alerte.AP_Erreur_Inco_Tache_Amont:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1207", "Incohérence / tâche amont");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1208", "Incohérence de positionnement avérée avec la tâche en amont ");
                    }
                    // Error-type numbers take the registry's error colour and notification-type
                    // numbers the notification colour. Late and late-risk alerts use their own
                    // colours.
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.AP_Notification_Inco_Tache_Amont:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1286", "Incohérence probable / tâche amont");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1287", "Incohérence de positionnement probable avec la tâche en amont ");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Notifications;
                    break;
                case eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1154", "Risque de retard");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1000", "La tâche risque d'être en retard");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Risque_Trop_Tard;
                    break;
                case eNumero_Alerte.FONCT_Notification_Trop_Tard:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1155", "Retard");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1001", "La tâche est en retard");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Trop_Tard;
                    break;
                case eNumero_Alerte.FONCT_Erreur_Trop_Tot:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1156", "Trop tôt");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1635", "La tâche est positionnée avant sa date de début au plus tôt.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.MARQ_Notification_Date_Recep:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1288", "Retard en réception ");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#0111", "Retard en réception détecté");
                    }
                    // Here p_IdReference is a marker id. The marker is loaded read-only only to
                    // read its label and colour, and it is unloaded afterwards.
                    claAppgestionConfigMarqueur oMarqueur = new claAppgestionConfigMarqueur(_oBag, _oPlanning);

                    oMarqueur.Lecture_Seule = true;

                    // When the marker loads, its label is appended in quotes and its own alert
                    // colour replaces p_Couleur. Otherwise p_Couleur keeps the value the caller
                    // passed in.
                    if (oMarqueur.Charger(p_IdReference))
                    {
                        w_Alerte = w_Alerte + " '" + oMarqueur.Enregistrement.LABEL_MARQUEUR + "'";
                        p_Couleur = oMarqueur.Enregistrement.COULEUR_ALERTE;
                    }

                    oMarqueur.Decharger();
                    break;
                case eNumero_Alerte.MEMO_Notification_Alerte:
                    w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1241", "Alerte utilisateur");
                    // Here p_IdReference is used both as the comment id on the task and as the
                    // user id. With no positive task id, the label stays the generic user-alert
                    // text. The task comes from p_oTache when given and is otherwise obtained
                    // through claAppGestionTache.Factory.
                    if (p_IdTache > 0)
                    {
                        claAppGestionTache oTache;

                        if (p_oTache == null)
                        {
                            // on charge la taches
                            oTache = null;

                            if (p_IdTache == -1)
                            {
                                claAppGestionTache.Factory(_oPlanning, _IdentifiantTache, out oTache, true);
                            }
                            else
                            {
                                claAppGestionTache.Factory(_oPlanning, p_IdTache, out oTache, true);
                            }
                        }
                        else
                        {
                            oTache = p_oTache;
                        }

                        if (oTache != null && oTache.EstCharger)
                        {
                            // The label is only extended when the task is loaded and the comment
                            // is found and loaded.
                            claAppGestionTacheCommentaire oComm = oTache.Commentaires.Get_Commentaire(p_IdReference, true);
                            if (oComm != null && oComm.EstCharger)
                            {
                                if (!p_blnCourt)
                                {
                                    claAppGestionUtilisateur oUtilisateur = new claAppGestionUtilisateur(_oBag, _oPlanning);
                                    String strNomUser = string.Empty;

                                    oUtilisateur.Lecture_Seule = true;
                                    if (oUtilisateur.Charger(p_IdReference))
                                    {
                                        strNomUser = " ( " + oUtilisateur.Enregistrement.NOM + " " + oUtilisateur.Enregistrement.PRENOM + " )";
                                    }
                                    oUtilisateur.Decharger();

                                    // The long form adds the user's name in parentheses. When the
                                    // stored comment is empty, the task's
                                    // SUP_COMM_UTILISATEUR_COURANT text is used instead. Line
                                    // feeds become spaces and carriage returns are removed, so
                                    // "a\r\nb" gives "a b".
                                    if (string.IsNullOrEmpty(oComm.Commentaire) && !string.IsNullOrEmpty(oTache.SUP_COMM_UTILISATEUR_COURANT))
                                    {
                                        w_Alerte = w_Alerte + strNomUser + " : " + oTache.SUP_COMM_UTILISATEUR_COURANT.Replace("\x000A", " ").Replace("\x000D", "");
                                    }
                                    else
                                    {
                                        w_Alerte = w_Alerte + strNomUser + " : " + oComm.Commentaire.Replace("\x000A", " ").Replace("\x000D", "");
                                    }
                                }
                                else
                                {
                                    // The short form is the cleaned comment text alone, without
                                    // the generic label.
                                    w_Alerte = oComm.Commentaire.Replace("\x000A", " ").Replace("\x000D", "");
                                }
                            }
                        }
                    }

                    // The user-alert colour is set whether or not the comment was found.
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Utilisateur;
                    break;
                case eNumero_Alerte.NCT_Erreur_Task_End_Declare:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1212", "Incohérence / date fin déclarée");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1213", "La tâche est terminée mais ne se termine pas à sa date de fin déclarée.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.NCT_Erreur_Task_Start_Declare:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1214", "Incohérence / date début déclarée");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1215", "La tâche n’est pas positionnée à sa date de début déclarée.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.NCT_Notification_Unlock:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1216", "Verrou supprimé / chevauchement");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1217", "Verrou supprimé suite à un chevauchement avec une tâche commencée.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Notifications;
                    break;
                case eNumero_Alerte.NCT_Notification_UnPlanif:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1579", "Déplanifiée / chevauchement");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1580", "Déplanifiée suite à déplacement sur une tâche non déplaçable.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Notifications;
                    break;
                case eNumero_Alerte.NCT_Notification_Unlock_Start:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1289", "Verrou supprimé / tâche amont");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1218", "La tâche a été déverrouillée car elle ne respectait pas les contraintes liées à une tâche commencée.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Notifications;
                    break;
                case eNumero_Alerte.CYCL_Erreur_Cycle:
                    w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1034", "Cycle détecté");
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.CYCL_Erreur_Cycle_Detecter:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1290", "Impliqué dans un cycle");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1291", "La tâche est impliquée dans un cycle de contraintes non résolues.");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1292", "Cycle détecté / déplacement impossible");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1293", "Déplacement de la tâche impossible car impliquée dans un cycle");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                case eNumero_Alerte.MAN_Notification_Alerte_Manuelle:
                    // The comment is read from the task's Lib_Alerte_Manuelle. The long form
                    // appends it after the label, and the short form replaces the label with it.
                    w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1242", "Alerte Manuelle");

                    // Récupération du commentaire
                    if (p_IdTache > 0)
                    {
                        claAppGestionTache oTache = null;

                        if (p_oTache == null)
                        {
                            if (p_IdTache == -1)
                            {
                                claAppGestionTache.Factory(_oPlanning, _IdentifiantTache, out oTache, true);
                            }
                            else
                            {
                                claAppGestionTache.Factory(_oPlanning, p_IdTache, out oTache, true);
                            }
                        }
                        else
                        {
                            oTache = p_oTache;
                        }

                        if (oTache != null && oTache.EstCharger)
                        {
                            if (!p_blnCourt)
                            {
                                // When the task cannot be loaded, the label stays the generic
                                // manual-alert text.
                                w_Alerte += " : " + oTache.Lib_Alerte_Manuelle;
                            }
                            else
                            {
                                w_Alerte = oTache.Lib_Alerte_Manuelle;
                            }
                        }
                    }

                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Manuelle;
                    break;

                case eNumero_Alerte.FONCT_Tache_Incompatible:
                    {
                        // Unlike the other task-based cases, this one has no positive task id
                        // guard. The default -1 loads this collection's own task.
                        claAppGestionTache oTache = null;

                        if (p_oTache == null)
                        {
                            if (p_IdTache == -1)
                            {
                                claAppGestionTache.Factory(_oPlanning, _IdentifiantTache, out oTache, true);
                            }
                            else
                            {
                                claAppGestionTache.Factory(_oPlanning, p_IdTache, out oTache, true);
                            }
                        }
                        else
                        {
                            oTache = p_oTache;
                        }


                        // When the task's resource reports it incompatible, the label lists the
                        // returned constraint text. Otherwise no label text is set, but the error
                        // colour is still applied.
                        string strContrainte = string.Empty;
                        bool blnTacheIncompatible = false;

                        // Recherche si le tâche a des contraintes incompatibles 
                        if (oTache != null && oTache.EstCharger && !oTache.Ressource.Est_Tache_Compatible(oTache, ref strContrainte, ref blnTacheIncompatible))
                        {
                            w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1581", "Contraintes : ");

                            if (!p_blnCourt)
                            {
                                w_Alerte += strContrainte;
                            }
                            else
                            {
                                w_Alerte = strContrainte;
                            }
                        }

                        p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                        break;
                    }
                case eNumero_Alerte.FONCT_Tache_Operation_Incompatible:
                    if (p_blnCourt)
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1587", "Opération incompatible");
                    }
                    else
                    {
                        w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1588", "L'opération n'est pas compatible avec cette machine");
                    }
                    p_Couleur = _oPlanning.SysRegistre.Couleur_Alerte_Erreurs;
                    break;
                // An unknown number gets the unknown-alert text and colour -1.
                default:
                    w_Alerte = _oBag.Local.GetText(Asy.Id_Res, "_#1314", "Alerte inconnue");
                    p_Couleur = -1;
                    break;
            }

            return w_Alerte;
        }

        /// <summary>
        /// Donne le Libellé d'une famille d'alerte
        /// </summary>
        /// <param name="p_Famille"></param>
        /// <returns></returns>
        public string Famille_Libelle(eFamille_Alerte p_Famille)
        {
            string w_Famille = string.Empty;

            // Maps each family to its localised heading. A family not listed gets the
            // unknown-family text.
            switch (p_Famille)
            {
                case eFamille_Alerte.Erreur_Incoherence:
                    w_Famille = _oBag.Local.GetText(Asy.Id_Res, "_#1294", "Notifications liées au process");
                    break;
                case eFamille_Alerte.Erreur_Lies_Process:
                    w_Famille = _oBag.Local.GetText(Asy.Id_Res, "_#1295", "Erreurs d'incohérence de positionnement");
                    break;
                case eFamille_Alerte.Notifications_Incoherence:
                    w_Famille = _oBag.Local.GetText(Asy.Id_Res, "_#1296", "Notifications d'incohérence de positionnement");
                    break;
                default:
                    w_Famille = _oBag.Local.GetText(Asy.Id_Res, "_#1297", "Famille inconnue");
                    break;
            }

            return w_Famille;
        }

        /// <summary>
        /// Libellé d'une classe d''alerte
        /// </summary>
        /// <param name="p_Classe"></param>
        /// <returns></returns>
        public string Classe_Libelle(eClasse_Alerte p_Classe)
        {
            string w_Classe = string.Empty;

            // Only the notification and error classes have a label. Any other class returns an
            // empty string.
            switch (p_Classe)
            {
                case eClasse_Alerte.Notification:
                    w_Classe = _oBag.Local.GetText(Asy.Id_Res, "_#1250", "Notification");
                    break;
                case eClasse_Alerte.Erreur:
                    w_Classe = _oBag.Local.GetText(Asy.Id_Res, "_#1249", "Erreur");
                    break;
            }

            return w_Classe;
        }
        #endregion

        #region Interface

        /// <summary>
        /// Renvoi un énumérateur spécialisé
        /// </summary>
        /// <returns></returns>
        public System.Collections.IEnumerator GetEnumerator()
        {
            // Returns the list's enumerator boxed as IEnumerator so the collection can be used
            // directly in foreach. The same live-list rules as the Enumerator getter apply.
            return (System.Collections.IEnumerator)_lstGestionTacheAlertes.GetEnumerator();
        }
        #endregion

        #region Membres privés

        /// <summary>
        /// Détenir une alerte
        /// </summary>
        public claAppGestionTacheAlerte Find(eFamille_Alerte p_Famille, eClasse_Alerte p_Classe, eNumero_Alerte p_Numero, int p_idReference)
        {
            // Returns the first match in list order. It requires the alert to be loaded and not
            // flagged EstSupprimer, but ignores Active, row state and acknowledgement. It returns
            // null when nothing matches.
            return _lstGestionTacheAlertes.Find(alert => alert.EstCharger && !alert.EstSupprimer && alert.Famille_Alerte == p_Famille && alert.Classe_Alerte == p_Classe && alert.Numero_Alerte == p_Numero && alert.Id_Reference == p_idReference);
        }

        /// <summary>
        /// Permet de détecter les doublons d'une tâche (devrait pas arriver mais avéré qq fois avec le bug des IDCAF négatifs "fusionnés" par dataTable)
        /// et de supprimer les doublons
        /// </summary>
        /// <returns></returns>
        public bool Supprimer_Doublons()
        {
            // Compares each live alert with the ones after it and flags every later duplicate of
            // the same family, class, number and reference, keeping the first occurrence. Example:
            // three entries A, B and C with the same key leave A and flag B and C. It returns true
            // if anything was flagged.
            bool blnResultat = false;

            for (int i = 0; i <= _lstGestionTacheAlertes.Count - 1; i++)
            {
                claAppGestionTacheAlerte chkAl = _lstGestionTacheAlertes[i];

                if (chkAl.EstCharger && !chkAl.EstSupprimer)
                {

                    // Starting at i + 1 compares each pair only once. A flagged alert is skipped
                    // when it becomes the outer alert, because of the EstSupprimer test.
                    for (int j = i + 1; j <= _lstGestionTacheAlertes.Count - 1; j++)
                    {
                        claAppGestionTacheAlerte al = _lstGestionTacheAlertes[j];

                        // si il y a doublon
                        if (al.EstCharger && !al.EstSupprimer && chkAl.Classe_Alerte == al.Classe_Alerte && chkAl.Id_Reference == al.Id_Reference &&
                            chkAl.Numero_Alerte == al.Numero_Alerte && chkAl.Famille_Alerte == al.Famille_Alerte && chkAl.Id_Reference == al.Id_Reference)
                        {
                            // Each removal is written to the bag's log with the task id and the
                            // alert number filled into the message.
                            _oBag.AjouterJournal(_oBag.Local.GetText(Asy.Id_Res, "_#0000", "Suppression de l'alerte %2 sur la tâche %1", al.Id_Tache.ToString(), al.Numero_Alerte.ToString()), 0);
                            al.Supprimer();
                            int intErreur = 0;
                            al.Valider(ref intErreur);

                            blnResultat = true;
                        }
                    }
                }
            }

            // Enregistrement on supprime le déchet
            for (int i = 0; i <= _lstGestionTacheAlertes.Count - 1; i++)
            {
                // Every alert is saved and the results are ignored. Flagged alerts stay in the
                // list; only the collection's Enregistrer or the sweep in Supprimer_Alerte removes
                // entries.
                _lstGestionTacheAlertes[i].Enregistrer();
            }

            return blnResultat;
        }

        #endregion
    }
}
