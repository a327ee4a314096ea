/*
 * Keeps, for one task, the info-process objects of that task in a dictionary keyed by info-process
 * number. The list of numbers comes from the task's TACHE_INFO_PROCESS rows plus the numbers
 * declared on the master task's resource. Each load path (Ajouter, the Charger overloads,
 * Actualise, Recharger) first asks claAppGestionTacheInformationProcess.Factory for an existing
 * record, may fall back to the item's own Ajouter, then subscribes f_Modification_Param so that a
 * parameter edit on any item makes the master task recalculate. Save, cancel, validate and delete
 * run over every item in _colInfos in turn.
 */
using System.Collections;
using System;
using System.Data;
using System.Collections.Generic;

namespace ObvaLio
{
    /// <summary>
    /// The fields _oBag, _oPlanning, _blnCharger, _blnNouveau and _rowDetail, and the helper
    /// AddFiltreEgale, are used here without being declared in this class, so they come from
    /// claAppGestionRoot.
    /// </summary>
    public class claAppGestionTacheInformationProcessCollection : claAppGestionRoot
    {
        // Attributs locaux
        private System.Collections.Generic.Dictionary<int, claAppGestionTacheInformationProcess> _colInfos;
        /// <summary>
        /// Holds items that get_Information_Ou_Vide builds for numbers not active on the master
        /// task's resource. They stay out of _colInfos, so the save, cancel, validate and
        /// event-toggle loops never reach them.
        /// </summary>
        private System.Collections.Generic.Dictionary<int, claAppGestionTacheInformationProcess> _colTempos;
        /// <summary>
        /// Task id used by Factory and Ajouter calls. It is set by the Charger overloads and by
        /// Change_Id_Tache, taken from TacheMaitre in Ajouter, and reset to -1 by Decharger.
        /// </summary>
        private Int64 _IdTache;
        private claAppGestionTache _oClaTacheMaitre;
        private claAppGestionTacheInformationProcess _InfoCourante;
        /// <summary>
        /// Copied into each item added through Ajouter, and pushed to every current item by
        /// Active_Gestion_Evenements_Calculs and Suspend_Gestion_Evenements_Calculs.
        /// </summary>
        private bool _blnActive_Evenement_Calcul;
        // Properties
        public System.Collections.Generic.Dictionary<int, claAppGestionTacheInformationProcess> Informations
        {
            // Returns the live dictionary rather than a copy, so callers see later loads and can
            // change its contents directly.
            get { return _colInfos; }
        }
        /// <summary>
        /// Lien vers la tache maitre de cet objet Enfant
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public claAppGestionTache TacheMaitre { get { return _oClaTacheMaitre; } set { _oClaTacheMaitre = value; } }
        public claAppGestionTacheInformationProcess Information_Courante { get { return _InfoCourante; } }
        /// <summary>
        /// true si au moins une des contraintes est modifiée
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool EstModifie
        {
            get
            {
                // Stops at the first modified item. An empty collection therefore reports false.
                foreach (claAppGestionTacheInformationProcess info in _colInfos.Values)
                {
                    if (info.EstModifie)
                        return true;
                }
                return false;
            }
        }
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="p_oBag"></param>
        /// <param name="p_oPlanning"></param>
        /// <remarks></remarks>
        public claAppGestionTacheInformationProcessCollection(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            _colInfos = new System.Collections.Generic.Dictionary<int, claAppGestionTacheInformationProcess>();
            _colTempos = new System.Collections.Generic.Dictionary<int, claAppGestionTacheInformationProcess>();
            _InfoCourante = null;
            // Calculation events start enabled, so items added before any call to
            // Suspend_Gestion_Evenements_Calculs fire recalculations.
            _blnActive_Evenement_Calcul = true;
        }
        /// <summary>
        /// True si une collection a été chargée
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool EstCharger
        {
            // One successful Ajouter or Charger sets this flag, and only Decharger clears it.
            // After a single Ajouter, Charger(Int64) and Charger() therefore refuse to load.
            get { return _blnCharger; }
        }

        /// <summary>
        /// Annule toutes les modifications effectuer depuis le denier chargement.
        /// </summary>
        /// <remarks>
        /// </remarks>
        public override bool Annuler()
        {
            // Each item is rolled back before the base state is rolled back.
            foreach (claAppGestionTacheInformationProcess it in _colInfos.Values)
                it.Annuler();
            return base.Annuler();
        }

        /// <summary>
        /// Ajoute un element dans la collection
        /// </summary>
        /// <param name="p_Code">objet identifiant l'élément à créer</param>
        /// <remarks>
        /// Le contexte permet dans les classes avec collections d'enfants de définir
        /// les noms de colonnes à utiliser
        /// </remarks>
        public override bool Ajouter(string p_Code)
        {
            // Items are keyed by number, so this string overload always refuses. Use
            // Ajouter(Int16) instead.
            return false;
        }

        public bool Ajouter(Int16 p_NumInformation)
        {
            claAppGestionTacheInformationProcess info = new claAppGestionTacheInformationProcess(_oBag, _oPlanning);

            // A number already present is refused, and the existing entry is left untouched.
            if (_colInfos.ContainsKey(p_NumInformation))
                return false;
            // Without a master task, the last _IdTache value is kept, which may be -1 after
            // Decharger.
            if (TacheMaitre != null)
                _IdTache = TacheMaitre.Identifiant;

            // The out argument replaces the object built just above. When Factory finds no record,
            // the object it hands back is asked to create a new one for this task and number.
            if (claAppGestionTacheInformationProcess.Factory(_oPlanning, _IdTache, p_NumInformation, out info) == false)
            {
                if (info.Ajouter(_IdTache, p_NumInformation, false) == false)
                    return false;
            }

            _colInfos.Add(p_NumInformation, info);
            // Every item added here is wired so that its parameter changes trigger
            // f_Modification_Param.
            info.Modification_Donnee_Param += new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);

            info.TacheMaitre = TacheMaitre;
            info.Active_Evenements_Calculs = _blnActive_Evenement_Calcul;

            // Marks the whole collection as loaded, even if it was empty before this call.
            _blnCharger = true;
            return true;
        }

        public override bool Charger(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Chargement par copie, utiliser en modif 
        /// </summary>
        /// <param name="p_IdTache"></param>
        /// <param name="p_InfoSource"></param>
        /// <returns></returns>
        public bool Charger(Int64 p_IdTache, claAppGestionTacheInformationProcessCollection p_InfoSource)
        {
            // Copies the entries of another collection onto this task, for editing. _IdTache is
            // set first so that Ajouter uses it when there is no master task.
            _IdTache = p_IdTache;
            claAppHistorique w_oHisto;

            if (p_InfoSource.Informations != null)
            {
                foreach (claAppGestionTacheInformationProcess oldInformation in p_InfoSource.Informations.Values)
                {
                    w_oHisto = new claAppHistorique();
                    // Source items are skipped when they are not loaded or when their row lacks a
                    // task id or a number.
                    if ((oldInformation.EstCharger == false) || (oldInformation.Enregistrement[_oPlanning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName] is System.DBNull) || (oldInformation.Enregistrement[_oPlanning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName] is System.DBNull))
                        continue;

                    // If the number already exists here, Ajouter returns false, but
                    // get_Information still returns the existing item. The copy then overwrites
                    // that item's parameters.
                    this.Ajouter(oldInformation.Numero_Info_Process);
                    claAppGestionTacheInformationProcess info = get_Information(oldInformation.Numero_Info_Process);
                    if (info == null)
                        continue;

                    // A history entry of type Ajout is built for the target row and is queued in
                    // the planning history at the end of each pass.
                    w_oHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.InformationProcess, info.Enregistrement);

                    //récupération des paramètres de la dernière version
                    if ((info != null) && (info.EstCharger == true))
                    {
                        // Parameters 1 through 10 of the source are copied one by one onto the
                        // target.
                        for (int j = 1; j <= 10; j++)
                            info.set_Donnee_Param(j, oldInformation.get_Donnee_Param(j));
                    }

                    // Removing the handler before adding it again leaves exactly one subscription,
                    // whether Ajouter attached it or the item was already present and subscribed.
                    info.Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                    info.Modification_Donnee_Param += new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);

                    _oPlanning.Historique.Ajouter_Element(w_oHisto);
                }
            }


            // The collection counts as loaded even when the source was empty or every source item
            // was skipped.
            _blnCharger = true;
            return true;
        }

        public bool Charger(Int64 p_IdTache)
        {
            // A second load is refused. Decharger must run first.
            if (EstCharger == true)
                return false;
            _IdTache = p_IdTache;
            // If there is no master task, this list is empty, yet the collection is still marked
            // loaded.
            List<int> w_lst_InformationProcess = f_getListeInformationProcess(p_IdTache);
            foreach (Int32 i in w_lst_InformationProcess)
            {
                ObvaLio.claAppGestionTacheInformationProcess ip = null;
                // Only numbers for which Factory finds a record are added here. Actualise, by
                // contrast, also creates the missing ones.
                if (ObvaLio.claAppGestionTacheInformationProcess.Factory(_oPlanning, _IdTache, (Int16)i, out ip))
                {
                    ip.TacheMaitre = _oClaTacheMaitre;
                    // Keeps the first item for a number, and the handler is attached only to items
                    // actually added.
                    if (_colInfos.ContainsKey(i) == false)
                    {
                        _colInfos.Add(i, ip);
                        ip.Modification_Donnee_Param += new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                    }
                }
            }

            _blnCharger = true;
            return true;
        }

        public bool Charger()
        {
            if (EstCharger == true)
                return false;

            // Requires a loaded master task, whose Identifiant becomes the task id for the load.
            if ((_oClaTacheMaitre == null) || (_oClaTacheMaitre.EstCharger == false))
                return false;

            return Charger(_oClaTacheMaitre.Identifiant);
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            // No uniqueness check is made, so this always accepts.
            return true;
        }

        /// <summary>
        /// Unloads the single loaded item with the given number, and the entry stays in the
        /// dictionary. Any loaded item whose row is already Deleted or Detached is also unloaded,
        /// whatever its number. Errors are swallowed, and the method always returns true.
        /// </summary>
        public bool Decharger(Int32 p_intNumIp)
        {
            Hashtable w_colIP;

            if (EstCharger == true)
            {
                foreach (ObvaLio.claAppGestionTacheInformationProcess ip in _colInfos.Values)
                {
                    if ((ip.EstCharger == true))
                    {
                        if (ip.Enregistrement.RowState != DataRowState.Deleted && ip.Enregistrement.RowState != DataRowState.Detached)
                        {
                            // For example, with items 2 and 5 live, p_intNumIp 5 unloads only item
                            // 5.
                            if (p_intNumIp == ip.Numero_Info_Process)
                            {
                                ip.Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);

                                try
                                {
                                    // Retirer la tâche de la collection des informations process du planning
                                    w_colIP = (Hashtable)_oPlanning.Collection_IP[ip.Numero_Info_Process];
                                    // The planning keeps, per info-process number, a table of task
                                    // ids. This task is removed from it before the item is rolled
                                    // back.
                                    if (w_colIP != null)
                                        w_colIP.Remove(ip.Id_Tache);

                                    ip.Annuler();
                                    ip.DechargerInt();
                                }
                                catch
                                {

                                }
                            }
                        }
                        else
                        {
                            ip.Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                            try
                            {
                                ip.Annuler();
                                ip.DechargerInt();
                            }
                            catch
                            {

                            }
                        }
                    }
                }
            }


            return true;
        }

        /// <summary>
        /// Unloads every item, then empties the collection and clears the task link. Charger can
        /// then be called again, after TacheMaitre has been set again.
        /// </summary>
        public override bool Decharger()
        {
            Hashtable w_colIP;
            if (EstCharger == true)
            {
                foreach (ObvaLio.claAppGestionTacheInformationProcess ip in _colInfos.Values)
                {
                    // The handler is detached from every item first, including items that are not
                    // loaded.
                    ip.Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                    if ((ip.EstCharger == true))
                    {
                        if (ip.Enregistrement.RowState != DataRowState.Deleted && ip.Enregistrement.RowState != DataRowState.Detached)
                        {
                            try
                            {
                                // Retirer la tâche de la collection des informations process du planning
                                w_colIP = (Hashtable)_oPlanning.Collection_IP[ip.Numero_Info_Process];
                                if (w_colIP != null)
                                    w_colIP.Remove(ip.Id_Tache);

                                ip.Annuler();
                                ip.DechargerInt();
                            }
                            catch
                            {

                            }
                        }
                        else
                        {
                            ip.Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                            try
                            {
                                ip.Annuler();
                                ip.DechargerInt();
                            }
                            catch
                            {

                            }
                        }
                    }
                }
            }

            // Only _colInfos is cleared.
            _colInfos.Clear();

            _IdTache = -1;
            _oClaTacheMaitre = null;
            _blnCharger = false;
            _blnNouveau = false;
            _rowDetail = null;
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            // The object overload is unsupported and always returns false.
            return false;
        }

        /// <summary>
        /// Builds a new item for each number listed for the source task and keeps those whose
        /// Dupliquer succeeds. The resource-level numbers in that list come from the current master
        /// task's resource. Items added here get no event handler and no TacheMaitre, and
        /// _blnCharger is left unchanged.
        /// </summary>
        public bool Dupliquer(Int64 p_IdTacheSource)
        {
            List<int> w_lst_InformationProcess = f_getListeInformationProcess(p_IdTacheSource);
            foreach (Int32 i in w_lst_InformationProcess)
            {
                claAppGestionTacheInformationProcess info = new claAppGestionTacheInformationProcess(_oBag, _oPlanning);

                // Dictionary.Add throws if the number is already present.
                if (info.Dupliquer(p_IdTacheSource, (Int16)i))
                    _colInfos.Add(i, info);
            }

            return true;
        }

        /// <summary>
        /// Enregistre les modifications dans la base de données
        /// </summary>
        /// <returns></returns>
        /// <remarks>
        /// </remarks>
        public override bool Enregistrer()
        {
            // Numbers of items flagged as deleted are gathered during the loop and removed
            // afterwards, because a dictionary cannot be changed while its keys are being
            // enumerated.
            List<int> w_lstASupprimer = new List<int>();

            foreach (Int32 key in _colInfos.Keys)
            {
                claAppGestionTacheInformationProcess info = null;
                info = _colInfos[key];
                if (info.EstCharger == true)
                {
                    // A deleted item is still saved below, so that its deletion reaches the data.
                    // Only after that is it dropped from the collection.
                    if (info.EstSupprime == true)
                    {
                        try
                        {
                            w_lstASupprimer.Add(info.Numero_Info_Process);
                        }
                        catch
                        {
                            _colInfos.Remove(key);
                        }
                    }
                    //Enregistre 
                    if (info.Enregistrer() == false)
                        return false;
                }
            }

            foreach (Int32 i in w_lstASupprimer)
                _colInfos.Remove(i);

            return true;
        }

        /// <summary>
        /// Supprime tous les éléments chargés de la collection.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public override bool Supprimer()
        {
            // Calls Supprimer on each item in turn and stops at the first refusal. Items already
            // processed keep their state. The items leave the dictionary only in a later
            // Enregistrer.
            foreach (claAppGestionTacheInformationProcess ip in _colInfos.Values)
            {
                if (ip.Supprimer() == false)
                    return false;
            }
            return true;
        }

        public bool Remove(int p_intNumero)
        {
            // Drops only the dictionary entry. The item keeps its handler subscription and its
            // row.
            if (_colInfos.ContainsKey(p_intNumero))
            {
                _colInfos.Remove(p_intNumero);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Valider tous les éléments de la collection. Enverra une exception si le uk est mal formé ou pas unique. Renverra true si tout va bien
        /// </summary>
        /// <param name="p_intCodeRetour"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public override bool Valider(ref Int32 p_intCodeRetour)
        {
            // p_intCodeRetour is never written. Each item is validated with its own local code,
            // null entries are skipped, and the first failure returns false.
            foreach (claAppGestionTacheInformationProcess info in _colInfos.Values)
            {
                if (info != null)
                {
                    int testOk = -1;
                    if (info.Valider(ref testOk) == false)
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Declared with new rather than override, so this text appears only when the call is made
        /// through a reference typed as this class.
        /// </summary>
        public new string ToString()
        {
            string w_strRetour = string.Empty;
            if (EstCharger == true)
            {
                if (TacheMaitre != null)
                    w_strRetour = w_strRetour + "Tache Maitre = " + TacheMaitre.Identifiant.ToString();
                else
                    w_strRetour += "Tache Maitre = inconnue ";
                // For example, a loaded collection with master task 42 and three items gives
                // "Tache Maitre = 42 - 3".
                w_strRetour = w_strRetour + " - " + _colInfos.Count.ToString();
            }
            else
                w_strRetour = "Non chargée";

            return w_strRetour;
        }
        public void Active_Gestion_Evenements_Calculs()
        {
            _blnActive_Evenement_Calcul = true;
            foreach (claAppGestionTacheInformationProcess info in this._colInfos.Values)
            {
                // Items waiting in _colTempos are not switched.
                info.Active_Evenements_Calculs = true;
            }
        }
        public void Suspend_Gestion_Evenements_Calculs()
        {
            _blnActive_Evenement_Calcul = false;
            foreach (claAppGestionTacheInformationProcess info in this._colInfos.Values)
            {
                info.Active_Evenements_Calculs = false;
            }
        }
        /// <summary>
        /// Rewrites ID_TACHE on the row of every loaded item, so that a later Enregistrer writes
        /// them under the new task id.
        /// </summary>
        public void Change_Id_Tache(Int64 p_idTache)
        {
            _IdTache = p_idTache;

            foreach (claAppGestionTacheInformationProcess info in this._colInfos.Values)
            {
                if ((info != null) && info.EstCharger)
                    info.Enregistrement.ID_TACHE = p_idTache;
            }
        }


        /// <summary>
        /// Retourner l'objet claAppGestionTacheInformationProcess contenu dans la collection attachée à la tache maitre
        /// course à partir du numéro.
        /// </summary>
        /// <param name="p_NumInfoProcess"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public claAppGestionTacheInformationProcess get_Information(Int32 p_NumInfoProcess)
        {
            // Returns null when the number is absent. It never creates an item.
            if (_colInfos.ContainsKey(p_NumInfoProcess))
                return _colInfos[p_NumInfoProcess];
            return null;
        }

        /// <summary>
        /// Retourner l'objet claAppGestionTacheInformationProcess contenu dans la collection attachée à la tache maitre
        /// course à partir du numéro. Si l'info n'existe pas, elle est créée.
        /// </summary>
        /// <param name="p_NumInfoProcess"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public claAppGestionTacheInformationProcess get_NewInformation(Int32 p_NumInfoProcess)
        {
            claAppGestionTacheInformationProcess w_oAppInformationProcess = null;

            // An entry that exists but is not loaded is treated like a missing one.
            if (_colInfos.ContainsKey(p_NumInfoProcess))
                w_oAppInformationProcess = _colInfos[p_NumInfoProcess];

            if ((w_oAppInformationProcess == null) || (w_oAppInformationProcess.EstCharger == false))
            {
                // The stale entry must be removed first, or Ajouter would refuse the number as a
                // duplicate.
                if (_colInfos.ContainsKey(p_NumInfoProcess))
                    _colInfos.Remove(p_NumInfoProcess);

                if (this.Ajouter((Int16)p_NumInfoProcess) == true)
                    w_oAppInformationProcess = _colInfos[p_NumInfoProcess];
                else
                {
                    // If Ajouter fails, a standalone item is created for the master task and
                    // returned without being stored in the collection. This path needs a non-null
                    // master task.
                    w_oAppInformationProcess = new claAppGestionTacheInformationProcess(_oBag, _oPlanning);
                    w_oAppInformationProcess.Ajouter(_oClaTacheMaitre.Identifiant, (Int16)p_NumInfoProcess, false);
                }

                w_oAppInformationProcess.TacheMaitre = this.TacheMaitre;
            }

            return w_oAppInformationProcess;
        }


        public claAppGestionTacheInformationProcess get_Information_Ou_Vide(int p_NumInfoProcess)
        {
            claAppGestionTacheInformationProcess w_oAppInformationProcess = null;

            // The main dictionary is checked first. An item from _colTempos is returned as it is,
            // even if it is not loaded.
            if (_colInfos.ContainsKey(p_NumInfoProcess))
                w_oAppInformationProcess = _colInfos[p_NumInfoProcess];
            else
            {
                if (_colTempos.ContainsKey(p_NumInfoProcess))
                {
                    w_oAppInformationProcess = _colTempos[p_NumInfoProcess];
                    return w_oAppInformationProcess;
                }
            }

            if ((w_oAppInformationProcess == null) || (w_oAppInformationProcess.EstCharger == false))
            {
                // Factory is called with the master task's Identifiant, so this method requires
                // TacheMaitre to be set.
                if (claAppGestionTacheInformationProcess.Factory(_oPlanning, this.TacheMaitre.Identifiant, (Int16)p_NumInfoProcess, out w_oAppInformationProcess) == false)
                {
                    w_oAppInformationProcess = new claAppGestionTacheInformationProcess(_oBag, _oPlanning);
                    w_oAppInformationProcess.Ajouter(_oClaTacheMaitre.Identifiant, (Int16)p_NumInfoProcess, true);
                    w_oAppInformationProcess.TacheMaitre = this.TacheMaitre;
                }

                // An item whose number is active on the master task's resource joins the main
                // collection. Otherwise it is parked in _colTempos, where saving and validation do
                // not see it.
                if ((TacheMaitre != null) && (TacheMaitre.Ressource != null) && (TacheMaitre.Ressource.Est_Information_Process_Active_Sur_Ressource((Int16)p_NumInfoProcess) == true))
                {
                    // When an unloaded entry already exists under this number, that entry stays in
                    // the dictionary and the newly built item is only returned.
                    if (!_colInfos.ContainsKey(p_NumInfoProcess))
                        _colInfos.Add(p_NumInfoProcess, w_oAppInformationProcess);
                }
                else
                {
                    if (!_colTempos.ContainsKey(p_NumInfoProcess))
                        _colTempos.Add(p_NumInfoProcess, w_oAppInformationProcess);
                }
            }

            return w_oAppInformationProcess;
        }

        public bool InformationExiste(Int32 p_NumInfoProcess)
        {
            return _colInfos.ContainsKey(p_NumInfoProcess);
        }

        /// <summary>
        /// Recharge la collection en ajoutant les nouvelles informations s'il y en a
        /// </summary>
        /// <remarks>
        /// utilisé après un changement manuel de la ressource
        /// </remarks>
        public void Actualise()
        {
            // Adds items for numbers that have newly appeared, for example after the task's
            // resource has changed. Numbers that are no longer listed are kept. With items {1,2}
            // and a list {1,2,5}, only item 5 is added.
            if (EstCharger == false)
                return;

            List<int> w_lst_InformationProcess = f_getListeInformationProcess(_IdTache);
            foreach (Int32 i in w_lst_InformationProcess)
            {
                if (_colInfos.ContainsKey(i) == false)
                {
                    ObvaLio.claAppGestionTacheInformationProcess ip = null;
                    if (claAppGestionTacheInformationProcess.Factory(_oPlanning, _IdTache, (Int16)i, out ip))
                    {
                        ip.TacheMaitre = _oClaTacheMaitre;
                        _colInfos.Add(i, ip);
                    }
                    else
                    {
                        // The item handed back by Factory through its out argument is asked to
                        // create the record. If that fails, the number is skipped.
                        if (ip.Ajouter(_IdTache, (Int16)i, false) == false)
                            continue;
                        ip.TacheMaitre = _oClaTacheMaitre;
                        _colInfos.Add(i, ip);
                    }

                    ip.Modification_Donnee_Param += new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                }

            }


        }

        /// <summary>
        /// Recharge un élément d'info-process donné
        /// </summary>
        /// <remarks>
        /// utilisé après un changement manuel de la ressource
        /// </remarks>
        public void Recharger(int p_intNumInfo)
        {
            // Replaces one entry with a freshly built item. If neither Factory nor Ajouter yields
            // one, the number ends up absent from the collection.
            if (EstCharger == false)
                return;

            if (_colInfos.ContainsKey(p_intNumInfo))
            {
                _colInfos[p_intNumInfo].Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                _colInfos[p_intNumInfo].Decharger();
                _colInfos.Remove(p_intNumInfo);
            }

            ObvaLio.claAppGestionTacheInformationProcess ip = null;
            if (claAppGestionTacheInformationProcess.Factory(_oPlanning, _IdTache, (Int16)p_intNumInfo, out ip))
            {
                ip.TacheMaitre = _oClaTacheMaitre;
                _colInfos.Add(p_intNumInfo, ip);
            }
            else
            {
                if (ip.Ajouter(_IdTache, (Int16)p_intNumInfo, false) == false)
                    return;
                ip.TacheMaitre = _oClaTacheMaitre;
                _colInfos.Add(p_intNumInfo, ip);
            }

            ip.Modification_Donnee_Param += new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);

        }


        public void Recharger()
        {
            // The collection must already be loaded. Clearing the dictionary below does not reset
            // _blnCharger, so the Actualise call that follows still runs and rebuilds every item.
            if (EstCharger == false)
                return;

            foreach (claAppGestionTacheInformationProcess info in _colInfos.Values)
            {
                info.Modification_Donnee_Param -= new ObvaLio.claAppGestionTacheInformationProcess.Modification_Donnee_ParamEventHandler(f_Modification_Param);
                // The handler is detached before each item is unloaded.
                info.Decharger();
            }

            _colInfos.Clear();

            Actualise();
        }


        // Méthode privée
        private List<int> f_getListeInformationProcess(Int64 p_IdTache)
        {
            // Returns the numbers on the task's own rows first, then the numbers from the resource
            // that are not already listed. For example, task rows 3 and 1 with resource numbers 1
            // and 7 give [3, 1, 7].
            string w_strFiltre = string.Empty;
            List<int> w_listInfoProcess = new List<int>();
            claAppGestionRessourceInformationProcessCollection w_oAppInfoProcessRess = new claAppGestionRessourceInformationProcessCollection(_oBag, _oPlanning);
            // The resource collection is loaded read-only, only to read its numbers.
            w_oAppInfoProcessRess.Lecture_Seule = true;
            // Without a master task the list stays empty. Any exception during the lookup is
            // swallowed, and the numbers gathered up to that point are returned.
            if (_oClaTacheMaitre != null)
            {
                try
                {
                    // Rechercher dans la base
                    AddFiltreEgale(_oPlanning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn, ref w_strFiltre, p_IdTache, false);
                    // The filter selects current rows only. The loop below still skips rows that
                    // are Deleted or Detached and checks ID_TACHE again.
                    foreach (dsTache1.TACHE_INFO_PROCESSRow ligne in (dsTache1.TACHE_INFO_PROCESSRow[])_oPlanning.dsTache.TACHE_INFO_PROCESS.Select(w_strFiltre, "", DataViewRowState.CurrentRows))
                    {
                        if (ligne != null && ligne.RowState != DataRowState.Deleted && ligne.RowState != DataRowState.Detached && ligne.ID_TACHE == p_IdTache)
                            w_listInfoProcess.Add(ligne.NUM_INFO_PROCESS);
                    }


                    //Ajouter les informations process de la ressource de la tâche
                    if (w_oAppInfoProcessRess.Charger(_oClaTacheMaitre.Code_Ressource) == true)
                    {
                        foreach (ObvaLio.claAppGestionRessourceInformationProcess claInfoProcess in w_oAppInfoProcessRess.Informations.Values)
                        {
                            if (!w_listInfoProcess.Contains(claInfoProcess.Numero_Info_Process))
                                w_listInfoProcess.Add(claInfoProcess.Numero_Info_Process);
                        }
                    }
                }
                catch
                {

                }
            }
            return w_listInfoProcess;
        }

        /// <summary>
        /// Runs when a parameter of an item changes. It tells the master task which info-process
        /// and which zone changed, asks it to rerun its calculation methods, and stamps its update
        /// date. Errors are swallowed.
        /// </summary>
        private void f_Modification_Param(ref object sender, ref IdEventArg e)
        {
            try
            {
                // No recalculation runs without a master task or once Decharger has cleared
                // _blnCharger.
                if ((TacheMaitre != null) && (_blnCharger == true))
                {
                    sElementSource p_oSource = new sElementSource();
                    p_oSource.eTypeSource = eTypeElementSource.Information_Process;
                    p_oSource.NumSource = (Int16)((claAppGestionTacheInformationProcess)sender).Numero_Info_Process;
                    // e.Id carries the number of the changed zone.
                    p_oSource.Num_Zone_ZP = e.Id;
                    p_oSource.Nom_Zone = string.Empty;
                    TacheMaitre.Lance_Recalcul_Methodes(p_oSource);
                    TacheMaitre.Date_MAJ = DateTime.Now;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// This property returns null and ignores assignments. It holds no state.
        /// </summary>
        public claAppGestionTacheInformationProcess claAppGestionTacheInformationProcess
        {
            get { return null; }
            set { }
        }
    }
}
