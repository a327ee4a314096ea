using ObvaLio.AppLayer;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace ObvaLio
{
    public class claAppGestionLien : claAppGestionRoot, IDisposable
    {
        private int _Duree_Tache_Source;
        private bool _blnASupprimer;
        private claAppHistorique _Historique;
        /// <summary>
        /// Set while f_supprimerLien is running, to stop nested deletions.
        /// </summary>
        private bool w_blnSuppressionEnCours;

        public claAppGestionLien()
            : base()
        {
            return;
        }

        public claAppGestionLien(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // The title is set only when a bag is supplied.
            if (_oBag != null)
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0347", "Contrôle de gestion des liens");
        }



        public bool EstCharger
        {
            get
            {
                if (base.EstCharger)
                {
                    // A row that is detached or deleted counts as not loaded, even when the base
                    // reports it loaded.
                    if (TestRowState(DataRowState.Detached | DataRowState.Deleted))
                        return false;
                }
                else
                    return false;

                return true;
            }
        }


        /// <summary>
        /// Accesseur sur la ligne courante
        /// </summary>
        public dsLien.LIENRow Enregistrement
        {
            get { return (dsLien.LIENRow)_rowDetail; }
        }


        /// <summary>
        /// Durée de la tache source 
        /// </summary>
        public int Duree_Tache_Source
        {
            get
            {
                return _Duree_Tache_Source;
            }
        }


        /// <summary>
        /// Booléen permettant de savoir si le lien doit être supprimé
        /// </summary>
        public bool ASupprimer
        {
            get
            {
                return _blnASupprimer;
            }
        }


        /// <summary>
        /// Identifiant de la tache source
        /// </summary>
        public long Identifiant_Source
        {
            get
            {
                return Enregistrement.ID_TACHE_SOURCE;
            }
        }


        /// <summary>
        /// Identifiant de la tache destination
        /// </summary>
        public long Identifiant_Destination
        {
            get
            {
                return Enregistrement.ID_TACHE_DESTINATION;
            }
        }



        /// <summary>
        /// Type de lien
        /// </summary>
        public short Type_Lien
        {
            get
            {
                return Enregistrement.TYPE_LIEN;
            }
        }


        /// <summary>
        /// Champ DUREE_LIEN
        /// </summary>
        public int Duree
        {
            get
            {
                return Enregistrement.DUREE_LIEN;
            }
            set
            {
                // The modified flag is raised only when the value actually changes.
                if (Enregistrement.DUREE_LIEN != value)
                {
                    Enregistrement.DUREE_LIEN = value;
                    _blnModifier = true;
                }
            }
        }



        /// <summary>
        /// Accès a l'identifiant ERP de la tache source pour pouvoir afficher le libellé correspondante
        /// </summary>
        public string Identifiant_ERP_Source
        {
            get
            {
                dsTache.TACHERow oRow;
                string strIdent = string.Empty;

                // Ids of zero or below return an empty string without a lookup. So does a task
                // that is not found.
                if (Enregistrement.ID_TACHE_SOURCE > 0)
                {
                    oRow = _oPlanning.dsTache.TACHE.FindByID_TACHE(Enregistrement.ID_TACHE_SOURCE);
                    if (oRow != null)
                        strIdent = oRow.ID_TACHE_ERP;
                }

                return strIdent;
            }
        }


        /// <summary>
        /// Accès a l'identifiant ERP de la tache destination pour pouvoir afficher le libellé correspondante
        /// </summary>
        public string Identifiant_ERP_Destination
        {
            get
            {
                dsTache.TACHERow oRow;
                string strIdent = string.Empty;

                if (Enregistrement.ID_TACHE_DESTINATION > 0)
                {
                    oRow = _oPlanning.dsTache.TACHE.FindByID_TACHE(Enregistrement.ID_TACHE_DESTINATION);
                    if (oRow != null)
                        strIdent = oRow.ID_TACHE_ERP;
                }

                return strIdent;
            }
        }


        /// <summary>
        /// Champ DATE_MISE_A_JOUR
        /// </summary>
        public DateTime Date_MAJ
        {
            get
            {
                // A null update date is reported as DateTime.MinValue.
                if (Enregistrement.IsDATE_MISE_A_JOURNull())
                    return DateTime.MinValue;
                return Enregistrement.DATE_MISE_A_JOUR;
            }
        }


        /// <summary>
        /// Factory
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_IdSrc"></param>
        /// <param name="p_IdDest"></param>
        /// <param name="p_TypeLien"></param>
        /// <param name="p_claLien"></param>
        /// <returns></returns>
        public static bool Factory(ClaAppPlanning p_oPlanning, long p_IdSrc, long p_IdDest, short p_TypeLien, out claAppGestionLien p_claLien)
        {
            // The key has three parts, unlike the four-part format of Identifiant_Lien.
            string strIdent = p_IdSrc + "-" + p_IdDest + "-" + p_TypeLien;
            p_claLien = (claAppGestionLien)p_oPlanning.Collection_Liens[strIdent];
            if (p_claLien == null)
            {
                p_claLien = new claAppGestionLien(p_oPlanning.Bag, p_oPlanning);
                // Ids are narrowed to int before the load.
                if (p_claLien.Charger((int)p_IdSrc, (int)p_IdDest, p_TypeLien))
                {
                    try
                    {
                        // A failed add to the cache is ignored. The link stays loaded and is still
                        // saved.
                        p_oPlanning.Collection_Liens.Add(strIdent, p_claLien);
                    }
                    catch
                    {
                    }
                    // The result of this save is ignored. Factory returns true once the load has
                    // succeeded.
                    p_claLien.Enregistrer(true);
                    return true;
                }
                return false;
            }

            // A cached link commits any pending edit on its row before it is handed back.
            if (((claAppGestionLien)p_claLien).EstCharger)
                ((claAppGestionLien)p_claLien).Enregistrement.EndEdit();

            return true;
        }



        /// <summary>
        /// Calcul l'identifiant de lien entre deux taches
        /// </summary>
        /// <param name="p_idPredecesseur"></param>
        /// <param name="p_idSuccesseur"></param>
        /// <returns></returns>
        public static string Identifiant_Lien(long p_idPredecesseur, long p_idSuccesseur, short p_TypeLien = 1, short p_NumLien = 1)
        {
            // With the default type and number, source 12 and destination 34 give "12-34-1-1".
            return string.Format("{0}-{1}-{2}-{3}", p_idPredecesseur, p_idSuccesseur, p_TypeLien, p_NumLien);
        }



        /// <summary>
        /// Ajouter un enregistrement via un code en chaine de caractère
        /// </summary>
        /// <param name="p_Code">Code textuel de recherche</param>
        /// <returns>true la fin sans erreur</returns>
        public override bool Ajouter(string p_Code)
        {
            // Adding from a single code always returns false. Use the overload that takes source,
            // destination and type.
            return false;
        }


        /// <summary>
        /// Ajouter un nouvel enregistrement
        /// </summary>
        /// <returns>true la fin sans erreur</returns>
        public bool Ajouter(long p_id_Tache_Source, long p_id_Tache_Destination, short p_Type_Lien)
        {
            // Refused when a row is already loaded in this object. Unload it first.
            if (Enregistrement != null && this._blnCharger)
                return false;

            try
            {
                // Initialisation généraliste 
                _Duree_Tache_Source = 0;
                _blnValide = false;
                _blnCharger = false;
                _blnNouveau = false;

                // The new row is built before the checks. Every failed check sets _rowDetail back
                // to null, so the object stays unloaded.
                _rowDetail = _oPlanning.dsLien.LIEN.InitNewRow(p_id_Tache_Source, p_id_Tache_Destination, p_Type_Lien);

                // On s'assure qu'on ne crée pas un doublon
                if (_oPlanning.dsLien.LIEN.FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN(p_id_Tache_Source, p_id_Tache_Destination, p_Type_Lien) != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0348", "Le lien %1 existe déjà.", new string[] { p_id_Tache_Source.ToString() + "->" + p_id_Tache_Destination.ToString() });
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _rowDetail = null;
                    return false;
                }

                if (Detecter_Cycle_Creation_Lien(p_id_Tache_Source, p_id_Tache_Destination))
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1070", "Impossible de créer le lien %1 -> %2, car il provoque une boucle entre plusieurs tâches.", new string[] { p_id_Tache_Source.ToString(), p_id_Tache_Destination.ToString() });
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _rowDetail = null;
                    return false;
                }

                // At most 1000 outgoing links per source task and 1000 incoming links per
                // destination task.
                if (_oPlanning.dsLien.LIEN.FindByID_TACHE_SOURCE(p_id_Tache_Source).Length >= 1000)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0349", "Le nombre maximum de liens sortants a été atteint sur la tâche de départ.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _rowDetail = null;
                    return false;
                }
                if (_oPlanning.dsLien.LIEN.FindByID_TACHE_DESTINATION(p_id_Tache_Destination).Length >= 1000)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0350", "Le nombre maximum de liens entrants a été atteint sur la tâche de d'arrivée.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _rowDetail = null;
                    return false;
                }

                // On recherche la durée de la tache source
                if (!f_Rechercher_Duree_Tache_Source(p_id_Tache_Source))
                {
                    _blnCharger = false;
                    _rowDetail = null;
                    return false;
                }

                // The loaded, new and editing flags are set only after every check has passed.
                _blnCharger = true;
                _blnNouveau = true;
                _blnEdition = true;

                // Sauvegarde des infos présentes dans la zone d'édition
                // Cela facilitera la gestion de l'enregistrement de cet enregistrement
                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
                return false;
            }

            return true;
        }


        /// <summary>
        /// Charger un enregistrement via un code en chaine de caractère
        /// </summary>
        /// <param name="p_Code">Code textuel de recherche</param>
        /// <returns>true la fin sans erreur</returns>
        public override bool Charger(object p_Code)
        {
            // Loading from a single code always returns false. Use the overload that takes source,
            // destination and type.
            return false;
        }


        /// <summary>
        /// Charger un enregistrement via la primary key
        /// </summary>
        /// <param name="p_id_Tache_Source"></param>
        /// <param name="p_id_Tache_Destination"></param>
        /// <param name="p_Type_Lien"></param>
        /// <returns></returns>
        public bool Charger(long p_id_Tache_Source, long p_id_Tache_Destination, short p_Type_Lien)
        {
            try
            {
                // Initialisation généraliste 
                _Duree_Tache_Source = 0;

                _rowDetail = _oPlanning.dsLien.LIEN.FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN(p_id_Tache_Source, p_id_Tache_Destination, p_Type_Lien);
                if (_rowDetail == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0351", "Le lien %1 n'existe pas", new string[] { p_id_Tache_Source.ToString() + "->" + p_id_Tache_Destination.ToString() });
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                // On recherche la durée de la tache source
                if (!f_Rechercher_Duree_Tache_Source(p_id_Tache_Source))
                {
                    _blnCharger = false;
                    return false;
                }

                _blnCharger = true;

                // No second BeginEdit is started when the row already holds a Proposed version,
                // meaning an edit is already open, or when the object is read-only. _blnEdition
                // stays false, and Enregistrer then returns true without saving.
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }

                // Historisation
                _Historique = new claAppHistorique();
                // The Modification history entry captures the row as loaded, before any edit.
                _Historique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Lien, Enregistrement);

                // Sauvegarde des infos présentes dans la zone d'édition
                // Cela facilitera la gestion de l'enregistrement de cet enregistrement
                f_SauvegardeData();
                return true;
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0352", "Erreur lors du chargement du lien");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
        }


        /// <summary>
        ///  Fermeture explicite avec test de validité
        /// </summary>
        /// <returns></returns>
        public override bool Decharger()
        {
            // Always succeeds. The actual unload is done by DechargerInt.
            return true;
        }



        /// <summary>
        /// Exécution du déchargement du lien sans se soucier de l'état du rowstate
        /// </summary>
        /// <returns></returns>
        public bool DechargerInt()
        {
            // Si l'enregistement est charger on annule les modifications effectuées
            // On ferme facilement car on ne change pas de lieux
            if (Enregistrement != null && this._blnEdition)
            {
                // If the user answers No, everything stays loaded and the method returns false.
                // Otherwise the edit is cancelled and the row goes back to its state before
                // BeginEdit.
                if (f_ControleDataModifiees())
                {
                    // Indiquer que l'enregistrement courant a des modifications en cours et sera perdu sans enregistrement
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0353", "Le lien a été modifié, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                        return false;
                    _rowDetail.CancelEdit();
                }
                else
                {
                    _rowDetail.CancelEdit();
                }
            }

            // Liberation de l'enregistrement
            _rowDetail = null;

            //Remise à jour des flags de contrôles
            _blnCharger = false;
            _blnValide = false;
            _blnEdition = false;

            return true;
        }



        /// <summary>
        /// Enregistrer l'enregistrement courant
        /// </summary>
        /// <returns>true la fin sans erreur</returns>
        public override bool Enregistrer()
        {
            return Enregistrer(true);
        }



        /// <summary>
        /// Enregistrer l'enregistrement courant
        /// </summary>
        /// <returns>true la fin sans erreur</returns>
        public bool Enregistrer(bool p_ActualiseTaches = true)
        {
            // Not in edit mode means there is nothing to save, which counts as success.
            if (!_blnEdition)
                return true;
            // Valider must have succeeded before a save.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            // Historisation
            claAppHistorique oHisto = new claAppHistorique();

            try
            {
                // A deletion flagged by Supprimer is carried out here, so a delete needs Valider
                // and then Enregistrer like any other change.
                if (_blnASupprimer)
                    return f_supprimerLien(p_ActualiseTaches);

                // DATE MISE A JOUR
                Enregistrement.DATE_MISE_A_JOUR = DateTime.Now;

                // The edit is committed before the row is added to the table or put in the
                // history.
                Enregistrement.EndEdit();

                if (_blnNouveau)
                {
                    oHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Lien, Enregistrement);
                    // For a new link, the row built by InitNewRow enters the LIEN table only at
                    // this point.
                    _oPlanning.dsLien.LIEN.AddLIENRow(Enregistrement);

                    // The key format "source-destination-type" must match the one built in Factory
                    // and in f_supprimerLien. Otherwise lookups and removals miss.
                    string strCleOldPlanning = Enregistrement.ID_TACHE_SOURCE + "-" + Enregistrement.ID_TACHE_DESTINATION + "-" + Enregistrement.TYPE_LIEN;
                    // Only one object may hold a given key in Collection_Liens. An older holder is
                    // unloaded, which cancels its edits and may ask the user, and is then replaced
                    // by this one.
                    if (!_oPlanning.Collection_Liens.ContainsKey(strCleOldPlanning))
                        _oPlanning.Collection_Liens.Add(strCleOldPlanning, this);
                    else
                    {
                        ((dynamic)_oPlanning.Collection_Liens[strCleOldPlanning]).DechargerInt();
                        _oPlanning.Collection_Liens[strCleOldPlanning] = this;
                    }
                    _blnNouveau = false;
                    claAppGestionTache oTacheSource = null;
                    // Task dates, gamme links and constraints are touched only when scheduling
                    // help is on. The add history entry is still recorded when it is off.
                    if (_oPlanning.SysRegistre.Mode_Aide_Planification)
                    {
                        if (p_ActualiseTaches && claAppGestionTache.Factory(_oPlanning, this.Enregistrement.ID_TACHE_SOURCE, out oTacheSource))
                        {
                            claAppGestionTache oTacheDest = null;
                            if (claAppGestionTache.Factory(_oPlanning, this.Enregistrement.ID_TACHE_DESTINATION, out oTacheDest))
                            {
                                // Linking tasks from two different gammes first associates the
                                // gammes, using the link duration.
                                if (oTacheSource.IDGamme != oTacheDest.IDGamme)
                                {
                                    _oPlanning.Associe_Gamme(oTacheSource, oTacheDest, this.Duree);
                                }
                                oTacheSource.Ajoute_Gamme_Lien(oTacheSource.Identifiant, oTacheDest.Identifiant, Duree);

                                // Actualiser les tables de liens dans l'objet tache source
                                oTacheSource.Actualise_LiensSortants();
                                // Actualiser aussi l'objet tache destination
                                oTacheDest.Actualise_LiensEntrants();
                                // Si la tache successeur est plus tot que la fin de la tache predecesseur,
                                // et qu'elle n'est pas en mode commencer et qu'elle n'est pas verrouillée, 
                                // On recale la tache successeur en fonction de la fin tache predecesseur + duree du lien.
                                if (oTacheDest.Date_Debut_Tache < oTacheSource.Date_Fin_Tache && !oTacheDest.Commencer && !oTacheDest.Verrouiller)
                                {
                                    // With a lag of zero or more, the start moves only when source
                                    // end plus lag (in minutes) falls outside working time on the
                                    // destination's calendar. It then moves to the border given by
                                    // Calendrier_GetNextIntervalBorder. Otherwise the start is
                                    // left as it is. For example, an end at 17:00 with a 30-minute
                                    // lag moves the start only if 17:30 is not working time.
                                    if (Duree >= 0)
                                    {
                                        if (!_oPlanning.Chrono.Calendrier_IsWorktime(oTacheSource.Date_Fin_Tache.AddMinutes(Duree), oTacheDest.GetCodeCalendrier()))
                                            oTacheDest.Date_Debut_Tache = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(oTacheSource.Date_Fin_Tache.AddMinutes(Duree), oTacheDest.GetCodeCalendrier());
                                    }
                                    else
                                        oTacheDest.Date_Debut_Tache = _oPlanning.Chrono.Calendrier_AddDuration(oTacheSource.Date_Fin_Tache, Duree, oTacheDest.GetCodeCalendrier());
                                }

                                int iNbErr = -1;
                                int iNbErrS = -1;

                                // The destination is validated before the source. Both must pass
                                // before either is saved, and then constraints are propagated from
                                // the source.
                                if (oTacheDest.Valider(ref iNbErr))
                                {
                                    if (oTacheSource.Valider(ref iNbErrS))
                                    {
                                        oTacheDest.Enregistrer();
                                        oTacheSource.Enregistrer();
                                        oTacheSource.PropagerContraintes(true);
                                    }
                                }
                            }
                        }
                    }
                    // Fin d'historisation (Ajout non modifiable) spécifique à la création uniquement
                    _oPlanning.Historique.Ajouter_Element(oHisto);
                }
                else
                {
                    // For an existing link, the entry captured at load time, or after the last
                    // save, holds the state before these edits.
                    _oPlanning.Historique.Ajouter_Element(_Historique);
                }
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer();
                return false;
            }

            f_SauvegardeData();

            // Après un enregistrement, on génère un nouveau cache d'historisation
            // pour eviter les doublons successifs
            _Historique = new claAppHistorique();
            _Historique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Lien, Enregistrement);

            // Puis on repasse en mode edit sur notre enregistrement
            _rowDetail.BeginEdit();

            return true;
        }



        /// <summary>
        /// Supprimer l'enregistrement courant
        /// </summary>
        /// <returns>true la fin sans erreur</returns>
        public override bool Supprimer()
        {
            // ObvaLio : On supprime au moment du stockage en base
            // Soit via l'enregistrement, soit via des sauvegardes de masses.
            _blnASupprimer = true;
            // Nothing is deleted yet. Only the flag is set, and Enregistrer does the deletion.
            return true;
        }




        /// <summary>
        /// Valider l'enregistrement
        /// </summary>
        /// <param name="intCodeRetour">Erreur rencontrée pendant la validation
        /// Convention de codage:
        /// -    0 Pas d'erreur
        /// -    1 Le code est déjà utilisé
        /// -    2 Un des champs obligatoires n'est pas renseigné
        /// -  102 Une des tables filles n'est pas valide
        /// </param>
        /// <returns>true la fin sans erreur</returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // A link flagged for deletion is valid with no checks.
            if (_blnASupprimer)
            {
                _blnValide = true;
                return true;
            }

            // Both tasks must exist in the planning. On failure _blnValide is left unchanged. The
            // return code is never set by this method.
            if (_oPlanning.dsTache.TACHE.FindByID_TACHE(Enregistrement.ID_TACHE_SOURCE) == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0354", "La tâche source %1 n'existe pas.", new string[] { Enregistrement.ID_TACHE_SOURCE.ToString() });
                return false;
            }

            if (_oPlanning.dsTache.TACHE.FindByID_TACHE(Enregistrement.ID_TACHE_DESTINATION) == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0355", "La tâche destination %1 n'existe pas.", new string[] { Enregistrement.ID_TACHE_DESTINATION.ToString() });
                return false;
            }
            _blnValide = true;

            return true;
        }



        /// <summary>
        /// Annuler les modifications éventuelles
        /// </summary>
        /// <returns></returns>
        public override bool Annuler()
        {
            return base.Annuler();
        }


        /// <summary>
        /// Dupliquer l'enregistrement actuellement courrant
        /// </summary>
        /// <param name="p_Code"></param>
        /// <returns></returns>
        public override bool Dupliquer(object p_Code)
        {
            // Duplicating a link always returns false.
            return false;
        }



        /// <summary>
        /// Contrôle de l'unicité du code objet
        /// </summary>
        /// <param name="p_Code">Code</param>
        /// <param name="p_Libelle">Libelle</param>
        /// <returns>si test ok</returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            // Always returns false.
            return false;
        }



        /// <summary>
        /// Controle de la création d'un nouveau lien.
        /// Créer une boucle ?
        /// </summary>
        /// <param name="p_id_Tache_Source"></param>
        /// <param name="p_id_Tache_Destination"></param>
        /// <returns>
        /// true si cycle
        /// </returns>
        public bool Detecter_Cycle_Creation_Lien(long p_id_Tache_Source, long p_id_Tache_Destination)
        {
            //
            // ALGORITHME 
            // http://en.wikipedia.org/wiki/Topological_sorting
            //

            // On recupère le nombre de taches présentes dans le planning
            int iNbEnr = _oPlanning.dsTache.TACHE.Count;

            // Lecture des taches présentes
            long[] TabIdNodeId = new long[iNbEnr + 1];            // On donne les Identifiants des taches
            int[] TabIdTri = new int[iNbEnr + 1];                 // Nombre de successeurs de la tache
            // Each task keeps room for 1001 successor indices. Ajouter refuses a source that
            // already has 1000 outgoing links, and the link under test can add one more.
            int[,] TabIdPrec = new int[iNbEnr + 1, 1001];         // Liste des indices des taches successeurs
            int[] TabNbPrec = new int[iNbEnr + 1];                // Nombre de prédécesseurs de la tache
            int[] TabTri = new int[iNbEnr + 1];                   // Ordre trié


            int i, j, k, l, il, iSucc;
            int iIndice = 0;


            // Lecture des taches présentes dans le planning
            foreach (dsTache.TACHERow oRow in _oPlanning.dsTache.TACHE)
            {
                if (oRow.RowState != DataRowState.Deleted)
                {
                    TabIdNodeId[iIndice] = oRow.ID_TACHE;
                    TabIdTri[iIndice] = 0;
                    TabNbPrec[iIndice] = 0;
                    iIndice++;
                }
            }

            // Note :
            // Chaque tache sert de valeur en X et Y dans 
            // le tableau TabIdPrec, ainsi le champ (X,Y) indique si le successeur est Y 
            // de la tâche source X.

            // Lecture des liens du planning
            foreach (dsLien.LIENRow oRow in _oPlanning.dsLien.LIEN.Rows)
            {
                // Every stored link that is not deleted goes into the graph, and then the link
                // under test is added. Link type is not part of the graph, so any link between the
                // same two tasks counts toward a loop.
                if (oRow.RowState != DataRowState.Deleted)
                    f_Detecter_Cycle_Traiter_Lien(oRow.ID_TACHE_SOURCE, oRow.ID_TACHE_DESTINATION, ref TabIdNodeId, ref TabIdTri, ref TabIdPrec, ref TabNbPrec);
            }

            // On traite le nouveau lien
            f_Detecter_Cycle_Traiter_Lien(p_id_Tache_Source, p_id_Tache_Destination, ref TabIdNodeId, ref TabIdTri, ref TabIdPrec, ref TabNbPrec);

            // DEBUT ALGORITHME
            // On met par défaut nos indices dans l'ordre classique
            // Donc le tableau TabIndice final contient les indices des taches
            // classées dans l'ordre des primary key
            // ce qui rend ainsi le tri paralléle possible

            // L'index est automatiquement trié
            k = 0;    // premier element utile de TabTri
            l = 0;    // dernier element utile de TabTri
            // Start tasks are looked for over the first iNbEnr slots. The last slot of each array
            // is never filled.
            il = iNbEnr - 1;

            // On recherche les taches qui n'ont pas de predecesseur, ça veut dire qu'elles sont en début
            // TabNbPrec sert de TAG, si sa valeur = 0 (il n'y a pas de predecesseur), 
            // on stocke l'indice (pas le tableau d'indice) de cet element dans le tableau TabTri (le tableau trié)
            // On n'oublie pas que l'ordre des éléments dans TabTri et TabIndice est le même. 
            for (i = 0; i <= il; i++)
            {
                if (TabNbPrec[i] == 0)
                {
                    TabTri[l] = i;
                    l++;
                }
            }



            // This is Kahn's topological sort. Tasks with no remaining predecessor are taken in
            // turn, and each one lowers the count of its successors. If every task gets queued,
            // there is no loop. For example, with A->B, B->C and a new C->A, each task has one
            // predecessor, nothing is queued, l stays 0 and the method returns true.
            while (k < l)
            {
                i = TabTri[k];     // on parcours les taches et on retire la tache qui est dans un position libre
                k++;

                // On supprime la tache de la liste de ses successeurs
                // pour ça on met à jour le nombre de predecesseurs. 
                // On regarde à quel index est son successeur puis on modifie le nombre de predecesseurs de ce successeur
                // (on ne supprime pas Tabprec qui contient des infos sur les successeurs, 
                //  mais juste le champ qui contient le nombre de predecesseurs)
                for (j = 0; j <= TabIdTri[i] - 1; j++)
                {

                    iSucc = TabIdPrec[i, j];
                    // A successor whose last predecessor has just been removed becomes free and is
                    // added to the end of TabTri.
                    TabNbPrec[iSucc] = TabNbPrec[iSucc] - 1;
                    if (TabNbPrec[iSucc] == 0)
                    {
                        TabTri[l] = iSucc;
                        l++;
                    }
                }
            }

            // Si tous les elements du tableau sont travaillés, on sort car tout est trié.
            if (l == iNbEnr)
                return false;
            else
                return true;
        }


        #region Detection des cycles

        /// <summary>
        /// Ajouter un lien dans les tableaux de travail pour la détection des cycles
        /// </summary>
        /// <param name="p_id_Tache_Source"></param>
        /// <param name="p_id_Tache_Destination"></param>
        /// <param name="p_NodeId"></param>
        /// <param name="p_NodeNbSuccesseurs"></param>
        /// <param name="p_NodeSuccesseur"></param>
        /// <param name="p_NodeNbPred"></param>
        private void f_Detecter_Cycle_Traiter_Lien(long p_id_Tache_Source, long p_id_Tache_Destination,
                        ref long[] p_NodeId, ref int[] p_NodeNbSuccesseurs, ref int[,] p_NodeSuccesseur, ref int[] p_NodeNbPred)
        {
            bool var;
            int X;
            int Y;

            // On commence par la tache source, on recherche quel indice de tableau lui correspond
            var = false;
            X = 0;
            // Linear search for the source's slot. Slots are in the order the task rows were read,
            // not sorted by id.
            while ((!var) && (X < p_NodeId.Length))
            {
                if (p_NodeId[X] == p_id_Tache_Source)
                {
                    var = true;
                }
                else
                {
                    X++;
                }
            }


            // On renouvelle l'opération pour la tache destination.
            var = false;
            // If the destination id is not found, Y ends at the array length and var stays false.
            // The link is then left out of the graph and can never close a loop.
            Y = 0;
            while ((!var) && (Y < p_NodeId.Length))
            {
                if (p_NodeId[Y] == p_id_Tache_Destination)
                {
                    var = true;
                }
                else
                {
                    Y++;
                }
            }

            // Si la tache destination est connue
            if (var == true)
            {
                // On mémorise le nouveau succésseur
                p_NodeSuccesseur[X, p_NodeNbSuccesseurs[X]] = Y;

                // On mémorise le nouveau prédécesseur
                p_NodeNbSuccesseurs[X]++;
                // The source gains one successor and the destination one predecessor. These counts
                // drive the sort.
                p_NodeNbPred[Y]++;
            }
        }
        #endregion



        #region Méthodes privées

        /// <summary>
        /// Supprimer un lien 
        /// </summary>
        /// <returns></returns>
        private bool f_supprimerLien(bool p_ActualiseTaches)
        {
            claAppHistorique oHisto = new claAppHistorique();
            claAppGestionTache oTacheSource = null;
            claAppGestionTache oTacheDest = null;
            if (_blnCharger)
            {
                // Re-entry guard. A nested call made while this deletion is running returns true
                // and does nothing. The flag is cleared only when the deletion reaches its end.
                if (w_blnSuppressionEnCours)
                    return true;
                w_blnSuppressionEnCours = true;
                if (Enregistrement.RowState == DataRowState.Deleted)
                    return true;

                // Géneration vers l'historique

                oHisto.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Lien, Enregistrement);

                string strCleOldPlanning = Enregistrement.ID_TACHE_SOURCE + "-" + Enregistrement.ID_TACHE_DESTINATION + "-" + Enregistrement.TYPE_LIEN;

                if (p_ActualiseTaches && claAppGestionTache.Factory(_oPlanning, this.Enregistrement.ID_TACHE_SOURCE, out oTacheSource) &&
                    claAppGestionTache.Factory(_oPlanning, this.Enregistrement.ID_TACHE_DESTINATION, out oTacheDest))
                {
                    // Il y a un lien qui disparait, on supprime la table des liens dans le planning
                    if (oTacheSource.IDGamme == oTacheDest.IDGamme)
                    {
                        oTacheSource.Supprime_Gamme_Lien(oTacheSource.Identifiant, oTacheDest.Identifiant);
                        _oPlanning.Dissocie_Gamme_Taches(oTacheSource, oTacheDest);
                    }

                    // Actualiser les tables de liens dans l'objet tache source
                    oTacheSource.Actualise_LiensSortants();
                    // Actualiser aussi l'objet tache destination
                    oTacheDest.Actualise_LiensEntrants();
                    // Si la tache successeur est plus tot que la fin de la tache predecesseur,
                    // et qu'elle n'est pas en mode commencer et qu'elle n'est pas verrouillée,
                    // On recale la tache successeur en fonction de la fin tache predecesseur + duree du lien.
                    if (oTacheDest.Date_Debut_Tache < oTacheSource.Date_Fin_Tache && !oTacheDest.Commencer && !oTacheDest.Verrouiller)
                    {
                        if (Duree >= 0)
                        {
                            if (!_oPlanning.Chrono.Calendrier_IsWorktime(oTacheSource.Date_Fin_Tache.AddMinutes(Duree), oTacheDest.GetCodeCalendrier()))
                                oTacheDest.Date_Debut_Tache = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(oTacheSource.Date_Fin_Tache.AddMinutes(Duree), oTacheDest.GetCodeCalendrier());
                        }
                        else
                            oTacheDest.Date_Debut_Tache = _oPlanning.Chrono.Calendrier_AddDuration(oTacheSource.Date_Fin_Tache, Duree, oTacheDest.GetCodeCalendrier());
                    }

                    int iNbErr = -1;
                    int iNbErrS = -1;

                    if (oTacheDest.Valider(ref iNbErr))
                    {
                        if (oTacheSource.Valider(ref iNbErrS))
                        {
                            oTacheDest.Enregistrer();
                            // On deletion the source is saved with EnregistrerFull, and
                            // propagation starts from the destination rather than the source.
                            oTacheSource.EnregistrerFull(true, true);
                            oTacheDest.PropagerContraintes(true);
                        }
                    }

                }

                // The cache entry is removed before the row is deleted, because the key is read
                // from the row's fields.
                _oPlanning.Collection_Liens.Remove(strCleOldPlanning);

                // Delete marks a stored row as deleted. A row added since the last accept is
                // removed from the table.
                Enregistrement.Delete();

                // Fin de la Géneration vers l'historique
                _oPlanning.Historique.Ajouter_Element(oHisto);

                w_blnSuppressionEnCours = false;
            }
            else
                return false;

            return true;
        }



        /// <summary>
        /// Recherche la durée de la tache
        /// </summary>
        /// <returns>Succés ou âs</returns>
        private bool f_Rechercher_Duree_Tache_Source(long p_id_Tache_Source)
        {
            dsTache.TACHERow oRow = _oPlanning.dsTache.TACHE.FindByID_TACHE(p_id_Tache_Source);
            if (oRow == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0354", "La tâche source %1 n'existe pas.", new string[] { p_id_Tache_Source.ToString() });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // The source's planned duration is kept and exposed through Duree_Tache_Source.
            _Duree_Tache_Source = oRow.DUREE_PASSAGE_PLANIFIEE;

            return true;
        }
        #endregion


        #region Gestion du pattern desdingue

        // Pour détecter les appels redondants
        private bool disposedValue = false;

        // Ce code est ajouté par Visual Basic pour permettre l'implémentation correcte du modèle pouvant ëtre supprimé.
        protected virtual void Dispose(bool disposing)
        {
            // No resource is released here. Only the flag is set.
            if (!disposedValue)
            {
            }
            this.disposedValue = true;
        }

        // Ce code est ajouté par Visual Basic pour permettre l'implémentation correcte du modèle pouvant ëtre supprimé.
        public void Dispose()
        {
            // Ne modifiez pas ce code. Placez le code de nettoyage dans Dispose(ByVal disposing As Boolean) ci-dessus.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }
}
