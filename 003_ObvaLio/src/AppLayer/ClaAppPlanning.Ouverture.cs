/*
 * Opens a planning either from a database or from an export or model file, and reloads an open
 * planning from its database. Each path loads datasets into memory, patches older day-type data,
 * chooses the current user and the entry mode (modification or consultation), loads the licence,
 * and for the database path also takes a lock and starts a session. The database is opened only
 * for the checks and the loading, then closed, so later work runs on the in-memory datasets. Each
 * failure sets _intCodeRetourOuverture to a code specific to that step and returns false, so
 * callers can tell which step stopped the opening.
 */
using System;
using System.Data;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CalreVo.Tools;
using ObvaLio.DataLayer;
using System.Globalization;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        /**
         * Ouvrir la base
         * @param blnSansControl Sans contrôle utilisateur pour le moteur
         * @return
         */
        private bool f_Planning_Ouvrir_Base([Optional] Form p_FrmMain, bool p_blnSansControl = false)
        {
            claUser _oUtilisateur;
            string _firstMessage = String.Empty;
            string _Profil = string.Empty;
            string _FirstMsg = string.Empty;
            eTypePlanning _iMode_Planning;
            // Receives the application data folder and name, then goes to the version check and to
            // the structure update.
            claDataScriptDP _oDataMAJ_Structure = new claDataScriptDP(_oBag);
            bool _blnMiseAJourReussie = false;

            _oDataMAJ_Structure.Repertoire_App = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _oDataMAJ_Structure.Nom_Application = "DirectPlanning 4";

            _oBag.Progression.Stop();

            // Reset first, so a successful opening leaves the code at 0.
            _intCodeRetourOuverture = 0;

            // A local base can only be opened while its SQL Server service runs. Remote bases skip
            // this test.
            if (_oDataBasePlanning.FileInfo.Est_Base_Locale() && !claDataBasePlanning.TestServiceIsLaunch())
            {
                _firstMessage = _oLocal.GetText(Asy.Id_Res, "_#1157", "Sur votre poste, SQL Server pour Direct Planning n'est pas installé ou n'est pas démarré.%/Vous ne pouvez pas enregistrer le planning au format base de données.%/Pour plus d'informations se reporter au guide administrateur ou contacter Kestrel Logiciels %/%/(Anomalie à communiquer : Serveur non trouvé)");

                MessageBox.Show(_firstMessage, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                _intCodeRetourOuverture = -1;
                return false;
            }

            _oBag.AjouterJournalEtTrace("Ouverture base de données " + _oDataBasePlanning.FileInfo.DataBaseName, (int)eGestionTrace.gestion_trace_non_filtre);

            // Set before Open so that the open call already sees that no user may be created.
            if (p_blnSansControl)
                _oDataBasePlanning.BloqueCreationUtilisateur = true;

            if (_oDataBasePlanning.Open(false) == false)
            {
                _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.f_planning_ouvrir_base)", (int)eGestionTrace.gestion_trace_non_gerable);

                _FirstMsg = _oLocal.GetText(Asy.Id_Res, "_#0046", "L'ouverture du planning '%2' a échoué.%/%/Soit le planning n'existe plus ou il est inaccessible.%/Merci de contacter votre administrateur.%/%/(Code de l'anomalie à communiquer : %1)", _oDataBasePlanning.CodeErreur, _oFileInfo.Nom_Courant);

                MessageBox.Show(_FirstMsg, "DirectPlanning 4",MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                _intCodeRetourOuverture = -1;
                return false;
            }

            // When the version check is skipped in unattended mode, the else branch still runs and
            // writes the trace line.
            if (!p_blnSansControl && !f_Controler_Version(_oDataMAJ_Structure))
            {
                _oDataBasePlanning.Close();
                _intCodeRetourOuverture = 1;
                return false;
            }
            else
                _oBag.AjouterJournalEtTrace("Fermeture base de données " + _oDataBasePlanning.FileInfo.DataBaseName, (int)eGestionTrace.gestion_trace_non_filtre);

            // Maintenance is checked after the version check, with the base still open. A refusal
            // closes the base and gives code 2.
            if (!f_Controle_Maintenance())
            {
                _oDataBasePlanning.Close();
                _intCodeRetourOuverture = 2;
                return false;
            }

            _oBag.Progression.Stop();

            // The display name is read from the base's registry once the base is open and the
            // checks above have passed.
            _oFileInfo.Nom_Courant = (string)Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);
            if (!p_blnSansControl)
            {
                // On refusal the base is closed here, because nothing else releases it before the
                // return.
                if (!f_Controle_Utilisateur(ref _firstMessage, p_FrmMain))
                {
                    _oDataBasePlanning.Close(); /* fermeture ici*/
                    _intCodeRetourOuverture = 3;
                    return false;
                }
            }
            else
            {
                // Unattended mode has no login, so fixed credentials are put in the bag for the
                // user lookups that follow.
                _oBag.LoginUser = "admin";
                _oBag.PasswordUser = "admin";
            }

            // Verifier compatibilité mode du planning et modes accessible par la licence
            _iMode_Planning = (eTypePlanning)Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning);
            // The planning's mode is read from the base and compared with the modes the licence
            // allows. A mismatch closes the base with code -2.
            if (!_oBag.Licence.Autoriser_TypePlanning(_iMode_Planning, false))
            {
                _oDataBasePlanning.Close();
                f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                _intCodeRetourOuverture = -2;
                return false;
            }

            _Profil = string.Empty;

            // A base flagged for update can only be upgraded by a known user with super-user
            // access. All other cases stop the opening.
            if (_blnPlanningMiseAJour)
            {
                f_DatasetCharger_Utilisateur();
                // The user table is loaded here, before the main data load, so the login can be
                // resolved for the update rights test.
                if (!_oUserCollection.Charger(_dsSysUser))
                {
                    _oDataBasePlanning.Close();
                    _oBag.Progression.Stop();
                    _intCodeRetourOuverture = -5;
                    return false;
                }

                _oUtilisateur = _oUserCollection.Find(_oBag.LoginUser);

                if (_oUtilisateur != null)
                {
                    _oUtilisateur.EstCourant(this);
                    _oUserCollection.Utilisateur_Courant = _oUtilisateur;

                    if (_oUtilisateur.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_SuperUtilisateur))
                    {
                        bool blReturn = true;

                        // The exclusive update lock keeps two users from upgrading the same base
                        // together. If another user holds it, the opening stops with code 4.
                        if (!_oClaLock.Pose_Lock(eTypeLock.Mise_A_Jour))
                        {
                            _Profil = _oBag.Local.GetText(Asy.Id_Res, "_#0047", "Planning réservé par un autre utilisateur ");

                            _FirstMsg = _oBag.Local.GetText(Asy.Id_Res, "_#0048", "L'accès au planning pour effectuer la mise à jour n'est pas possible, car il est réservé par un autre utilisateur.");

                            f_Afficher_Message(_FirstMsg, _Profil, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                            _oDataBasePlanning.Close();
                            _intCodeRetourOuverture = 4;
                            return false;
                        }
                        else
                        {
                            // With an active evaluation licence, the base's major version must
                            // equal the running assembly's major version. If they differ, the
                            // update is refused and the lock just taken is released before
                            // returning.
                            if (_oBag.Licence.LicenceManager.Eval != null && _oBag.Licence.LicenceManager.Eval.Activee == true && _VersionPlanning.Majeur != Assembly.GetExecutingAssembly().GetName().Version.Major)
                            {
                                _FirstMsg = _oBag.Local.GetText(Asy.Id_Res, "_#1343", "Mise à jour impossible : Votre licence doit être actualisée.%/%/Cette version de Direct Planning %1 est une version majeure.%/La migration de votre planning ne peut se faire que dans le cadre d'un contrat de maintenance.%/Merci de contacter Kestrel Logiciels pour l'actualisation de vos licences.", Assembly.GetExecutingAssembly().GetName().Version.Major + "." + Assembly.GetExecutingAssembly().GetName().Version.Minor);

                                f_Afficher_Message(_FirstMsg, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);

                                _intCodeRetourOuverture = (int)Math.Round(4.5);
                                blReturn = false;
                                // If the release fails, code 5 replaces the one set above.
                                if (!_oClaLock.Supprime_Lock(false))
                                {
                                    f_Afficher_Message("Internal error: unable to delete the lock", "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                                    _intCodeRetourOuverture = 5;
                                    blReturn = false;
                                }
                                return false;
                            }

                            _FirstMsg = _oBag.Local.GetText(Asy.Id_Res, "_#0049", "Vous disposez de l'habilitation nécessaire pour mettre à jour le planning '%1' de la version %2 à la version %3.%/%/Voulez-vous procéder à la mise à jour ?", _oFileInfo.Nom_Courant, _VersionPlanning.ToString(), claGlobalInfo.VersionBase.ToString());

                            _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#0051", "Mise à jour de la base de données");
                            _oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ..."));
                            // The progress display wraps only the structure update and is stopped
                            // before the lock is released.
                            _oBag.Progression.Start();

                            blReturn = f_Planning_Mise_A_Jour(_oDataMAJ_Structure);

                            _oBag.Progression.Stop();

                            // The lock is released whether the update succeeded or not. A failed
                            // release sets blReturn to false, so the block below reports 99 in
                            // place of 5.
                            if (!_oClaLock.Supprime_Lock(false))
                            {
                                f_Afficher_Message("Internal error: unable to delete the lock", "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                                _intCodeRetourOuverture = 5;
                                blReturn = false;
                            }

                            if (!blReturn)
                            {
                                f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#0053", "Une erreur s'est produite lors de la mise à jour de la base de données./%1", _oDataMAJ_Structure.LastError), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                                _intCodeRetourOuverture = 99;
                                blReturn = false;
                                return false;
                            }
                            else
                                _blnMiseAJourReussie = true;
                        }
                    }
                    else
                    {
                        // This return leaves _intCodeRetourOuverture unchanged, at 0.
                        f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#0054", "Vous n'avez pas le niveau d'accès requis."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                        return false;
                    }
                }
                else
                {
                    f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#0055", "Utilisateur inconnu."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    _intCodeRetourOuverture = 6;
                    return false;
                }
            }

            // Even after the update block above, an unattended opening of a base that needed
            // updating stops here with -4.
            if (p_blnSansControl && _blnPlanningMiseAJour)
            {
                _oDataBasePlanning.Close();
                _oBag.Progression.Stop();
                _intCodeRetourOuverture = -4;
                return false;
            }

            _oBag.Progression.Titre = _oLocal.GetText(Asy.Id_Res, "_#0056", "Ouverture du planning");
            _oBag.Progression.EtatText = _oLocal.GetText(Asy.Id_Res, "_#0043", "Etat");
            _oBag.Progression.AfficherBoutonAnnuler = false;
            _oBag.Progression.Start();
            // The progress display is set up for the data load and stays on until the lock
            // handling below.
            _oBag.Progression.ModifierProgression1(10, _oLocal.GetText(Asy.Id_Res, "_#0057", "Chargement des données"));

            // The datasets are created before any load. The same pair of calls is used when
            // opening from a file.
            f_Datasets_Creer();
            if (!f_Datasets_Charger())
            {
                _oDataBasePlanning.Close();
                _oBag.Progression.Stop();
                _intCodeRetourOuverture = -4;
                return false;
            }

            // The day-type conversion runs only once per base: the patch flag is set right after
            // the conversion and ordering steps.
            if(_blnPlanningMiseAJour)
            {
                if(!( bool)Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2))
                {
                    claDataScriptDP.Converti_Jour_Type_V2_0_0(this.dsCalendrier);
                    claDataScriptDP.SetOrdre_V2_0_0(this.dsCalendrier);
                    Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2, true);
                }
            }


            // After a successful update, version "4.2.0" and revision 0 are written to the
            // registry. This is the same threshold the file path compares against.
            if (_blnMiseAJourReussie)
            {
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, "4.2.0");
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Revision_Base, 0);
            }

            //#[1605406] et 16063010
            _oBag.UserGlobalSettings.AddDocRecent(_oFileInfo);
            // Users are loaded again from the freshly loaded dataset, and the current user is
            // chosen from it.
            if (!_oUserCollection.Charger(_dsSysUser))
            {
                _oDataBasePlanning.Close();
                _oBag.Progression.Stop();
                _intCodeRetourOuverture = -5;
                return false;
            }

            _oUtilisateur = _oUserCollection.Find(_oBag.LoginUser);
            _oUtilisateur.EstCourant(this);
            _oUserCollection.Utilisateur_Courant = _oUtilisateur;
            // Unattended openings and users without modification access are put in consultation
            // before the licence is loaded, so the licence sees that mode.
            if (p_blnSansControl || !Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_Modification))
                ModeSaisie = eModeSaisie.Consultation;

            // Licence handling may itself switch to consultation when no modification token is
            // available (code 7 if refused).
            if (!f_Planning_Gerer_Licence())
            {
                _oDataBasePlanning.Close();
                _intCodeRetourOuverture = 7;
                return false;
            }

            // Only a modification opening takes the update lock and starts a modification session.
            if (ModeSaisie != eModeSaisie.Consultation)
            {
                if (!_oClaLock.Pose_Lock(eTypeLock.Update))
                {
                    // Another user holds the lock. The user is asked whether to open in
                    // consultation (code 8 if they decline), and then a modification session is
                    // still started (code 9 on failure). If Pose_Lock fails while Lock_Obtenu is
                    // true, neither branch runs and no session is started.
                    if (!_oClaLock.Lock_Obtenu)
                    {
                        _oBag.Progression.Stop();
                        if (!f_Planning_Gerer_Verrou())
                        {
                            _oBag.Licence.Decharger();
                            _oDataBasePlanning.Close();
                            _oBag.Progression.Stop();
                            _intCodeRetourOuverture = 8;
                            return false;
                        }

                        if (!_oClaLock.Demarrage_Session(eTypeSession.Modification))
                        {
                            _oBag.Licence.Decharger();
                            _oBag.Progression.Stop();
                            f_Afficher_Message_Erreur("Internal Error : Unable to start the session");
                            _oDataBasePlanning.Close();
                            _intCodeRetourOuverture = 9;
                            return false;
                        }
                        _oBag.Progression.Start();
                    }
                }
                else
                {
                    if (!_oClaLock.Demarrage_Session(eTypeSession.Modification))
                    {
                        _oBag.Licence.Decharger();
                        _oBag.Progression.Stop();
                        f_Afficher_Message_Erreur("Internal Error : Unable to start the session");
                        _oDataBasePlanning.Close();
                        _intCodeRetourOuverture = 9;
                        return false;
                    }
                }
            }

            // A consultation opening by a user whose access level equals 2 is refused with code
            // 10, unless automatic import is enabled in the general configuration.
            if (ModeSaisie == eModeSaisie.Consultation && Utilisateur_Courant.Niveau_Acces == 2 && !(bool)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto))
            {

                _oBag.Licence.Decharger();
                _oBag.Progression.Stop();

                f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#0058", "La connexion en tant qu'utilisateur en mode « modification restreinte » n'est possible que pour un planning pour lequel l'option d'import automatique a été activée. Merci de contacter votre administrateur."), _oBag.Local.GetText(Asy.Id_Res, "_#0587", "Import non actif"), MessageBoxButtons.OK, MessageBoxIcon.Stop);
                _oDataBasePlanning.Close();
                _intCodeRetourOuverture = 10;
                return false;

            }


            // Derived task data and parameter lists are filled in before the configuration rows
            // are positioned. A positioning failure unloads the licence and gives code 11.
            f_Datasets_Completer_Taches();
            f_Completer_ListeParametrables();

            if (!f_Datasets_Positionner_Rows_Config())
            {
                _oBag.Licence.Decharger();
                _oBag.Progression.Stop();
                _oDataBasePlanning.Close();
                _intCodeRetourOuverture = 11;
                return false;
            }

            f_Datasets_Initialiser_Affichage_Defaut();
            // The base is closed once all data is in memory. Accepting changes afterwards keeps
            // the loading work from being counted as edits.
            _oDataBasePlanning.Close();
            f_Datasets_AcceptChanges();

            return true;
        }

        /// <summary>
        /// Loads the licence. If only the modification token was missing, it offers to retry in
        /// consultation. It returns true once a licence is loaded, and false when the user declines
        /// or the second load also fails.
        /// </summary>
        private bool f_Planning_Gerer_Licence()
        {
            if (!_oBag.Licence.Charger(this))
            {
                _oBag.Licence.Decharger();
                _oBag.Progression.Stop();
                // Echec_Jeton_Modif singles out the token failure. Any other licence failure just
                // shows the licence message, if there is one, and returns false.
                if (_oBag.Licence.Echec_Jeton_Modif)
                {
                    string m = _oBag.Licence.Message + ".";
                    m += _oBag.Local.GetText(Asy.Id_Res, "_#0063", "%/Désirez-vous ouvrir ce planning en consultation ?");

                    if (f_Afficher_Message(m, "DirectPlanning 4", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) == DialogResult.No)
                        return false;

                    // Consultation is set on both the planning and the current user before the
                    // second load, so the retry asks for a consultation licence.
                    ModeSaisie = eModeSaisie.Consultation;
                    this._oUserCollection.Utilisateur_Courant.ModeConsultation = true;

                    if (!this._oBag.Licence.Charger(this))
                    {
                        _oBag.Progression.Stop();
                        _oBag.Licence.Decharger();
                        if (_oBag.Licence.Message.Length > 0)
                            f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                        return false;
                    }
                }
                else
                {
                    if (_oBag.Licence.Message.Length > 0)
                        f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop);
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Called when the update lock is held by someone else. It builds a message naming the
        /// holder and the time the lock was taken, and lets the user open in consultation.
        /// </summary>
        private bool f_Planning_Gerer_Verrou()
        {
            string m;

            // If the lock holder is not in the user collection, an empty user is created so the
            // message can still be formatted.
            claUser _oUseCurrent = _oUserCollection.Find(_oClaLock.Lock_Courant.Id_User);
            if (_oUseCurrent == null)
                _oUseCurrent = new claUser(_oBag);
            m = _oBag.Local.GetText(Asy.Id_Res, "_#0060", "L'accès au planning en modification est refusé.");

            m += System.Environment.NewLine;
            // The lock date uses the current culture's short date and short time patterns joined
            // by a space, e.g. a date then a time such as 14:05.
            m += _oBag.Local.GetText(Asy.Id_Res, "_#0061", "Le planning est réservé en modification par %1 %2 depuis le %3.", _oUseCurrent.Nom, _oUseCurrent.Prenom, _oClaLock.Lock_Courant.Date_Lock.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " " + CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern));

            m += " " + _oBag.Local.GetText(Asy.Id_Res, "_#0062", "%/Il va recevoir une notification concernant votre demande d'accès en modification.%/%/Vous recevrez en retour une notification dès que le planning sera disponible.", System.Environment.NewLine);

            m += System.Environment.NewLine;
            m += _oBag.Local.GetText(Asy.Id_Res, "_#0063", "%/Désirez-vous ouvrir ce planning en consultation ?");

            if (f_Afficher_Message(m, "DirectPlanning 4", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) == DialogResult.No)
                return false;

            // The holder is notified only after the user accepts consultation. Declining returns
            // false with no notification sent.
            _oClaLock.Notification(eTypeNotification.Attente_Lock);

            ModeSaisie = eModeSaisie.Consultation;
            _oUserCollection.Utilisateur_Courant.ModeConsultation = true;

            return true;
        }

     

        /// <summary>
        /// Empties the task table held in _tabTaches.
        /// </summary>
        private void Decharger_ListeTaches()
        {
            _tabTaches.Clear();
        }

        /// <summary>
        /// Rereads the whole planning from the open database while keeping the same current task.
        /// Runtime collections, plugins and calculation methods are unloaded before the reload and
        /// loaded again after it. Any exception closes the base and gives code -6.
        /// </summary>
        private bool f_Planning_Actualiser()
        {
            string _nomBase = string.Empty;
            long IdTacheCrt = -1;

            // The task ID is saved before the reload, because the row itself is discarded. A
            // deleted or detached row is skipped, since reading fields from a deleted row throws.
            if (Tache_Courante != null && Tache_Courante.RowState != DataRowState.Deleted && Tache_Courante.RowState != DataRowState.Detached)
            {
                IdTacheCrt = Tache_Courante.ID_TACHE;
            }

            if (_oDataBasePlanning.Open(false) == false)
            {
                _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.f_planning_actualiser)", (int)eGestionTrace.gestion_trace_non_gerable);
                MessageBox.Show(_oLocal.GetText(Asy.Id_Res, "_#0064", "L'ouverture du planning a échoué."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                return false;
            }

            try
            {
                // Alerts, calculation methods, plugins and collections are unloaded first, so none
                // of them keeps rows from the datasets about to be reloaded.
                Decharge_AlerteTache();
                _MethodesCalculPlanning.Decharger();

                if (_colPlugins != null)
                    _colPlugins.Decharger();

                Dechargement_Collections();

                if (!f_Datasets_Charger())
                {
                    _oDataBasePlanning.Close();
                    return false;
                }

                f_Datasets_Completer_Taches();
                f_Completer_ListeParametrables();
                if (!f_Datasets_Positionner_Rows_Config())
                {
                    _oDataBasePlanning.Close();
                    return false;
                }
                f_Datasets_Initialiser_Affichage_Defaut();
                // The base is closed before the users are loaded, because the user collection is
                // built from the in-memory _dsSysUser.
                _oDataBasePlanning.Close();

                if (!_oUserCollection.Charger(_dsSysUser))
                {
                    _oDataBasePlanning.Close();
                    _oBag.Progression.Stop();
                    _intCodeRetourOuverture = -5;
                    return false;
                }

                // The current user is chosen again from the reloaded collection by the login kept
                // in the bag.
                claUser _oUtilisateur = _oUserCollection.Find(_oBag.LoginUser);
                _oUtilisateur.EstCourant(this);
                _oUserCollection.Utilisateur_Courant = _oUtilisateur;

                Calendriers.Initialise();

                // Reloaded in the opposite order from the unloading above: collections, then
                // calculation methods, then plugins.
                Chargement_Collections(true);
                _MethodesCalculPlanning.Charger();

                _colPlugins.Charger();

                f_Datasets_AcceptChanges();

                if (IdTacheCrt != -1)
                {
                    // Puts the current task back by its saved ID. If the task no longer exists
                    // after the reload, FindByID_TACHE gives null.
                    _oTacheCourante = dsTache.TACHE.FindByID_TACHE(IdTacheCrt);
                }
            }
            catch
            {
                {
                    _oDataBasePlanning.Close();
                    _oBag.Progression.Stop();
                    _intCodeRetourOuverture = -6;
                    return false;
                }
            }
            return true;
        }


        /// <summary>
        /// Opens an export or model file into memory. It refuses old export formats, patches older
        /// day-type data, turns off automatic synchronisation, asks for a login only for export
        /// files, and loads the licence in a mode that depends on the file type. Codes are -3 for
        /// format errors, -2 for user or licence load failures, and 1 or 2 for login or user lookup
        /// failures.
        /// </summary>
        private bool f_Planning_Ouvrir_Fichier([Optional] Form p_FrmMain)
        {
            claUser _oUtilisateur;
            string _Message = string.Empty;

            _intCodeRetourOuverture = 0;
            f_Datasets_Creer();
            if (!f_Datasets_Charger_Fichier())
            {
                // _FichierExport can be null after a failed load. In that case no message is
                // shown, and only code -3 is set.
                if (_FichierExport != null)
                {
                    _oBag.Progression.Stop();
                    f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1153", "Le format du fichier ne correspond pas avec la version attendue.%1Impossible d'ouvrir le fichier.%1", System.Environment.NewLine) + _FichierExport.Message_Erreur);
                }
                _intCodeRetourOuverture = -3;
                _oBag.Progression.Start();
                return false;
            }

            // Interdire ouverture d'un fichier d'export DP2
            if (_FichierExport.Version_Base.StartsWith("2"))
            {
                _oBag.Progression.Stop();
                f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1907", "L'ouverture d'un fichier d'export Direct Planning 2, n'est pas possible.%/Veuillez contacter le support technique.", System.Environment.NewLine));
                _intCodeRetourOuverture = -3;
                _oBag.Progression.Start();
                return false;
            }

            f_Datasets_Completer_Taches();
            f_Completer_ListeParametrables();
            Recopie_Datasets();
            // The file type is compared as the decimal string of the enum value. Only the model
            // type sets _blnEstModele.
            if ((_FichierExport.Type_Fichier ?? "") == (((int)eTypeFichierDP.Modele).ToString() ?? ""))
            {
                _blnEstModele = true;
            }
            else
            {
                _blnEstModele = false;
            }

            f_Patch_Ajout_Enregistrements_Obligatoires();

            // Si Version de la base à vide, On considère que c'est une ancienne version.
            if (this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString().Trim().Length == 0 || Version.Parse("4.2.0") > Version.Parse(this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString()))
            {
                string _V = this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString();
                if (!(bool) _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2))
                {

                    claDataScriptDP.Converti_Jour_Type_V2_0_0(this.dsCalendrier);
                    claDataScriptDP.SetOrdre_V2_0_0(this.dsCalendrier);

                    this.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2, true);
                }

                this.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, claGlobalInfo.VersionBase);

            }
            else
            {
                if (!(bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2))
                {
                    // For a recent file, the conversion runs only when old day-type rows exist and
                    // the new table is still empty.
                    if (this.dsCalendrier.JOUR_TYPE_OLD.Rows.Count > 0 && this.dsCalendrier.JOUR_TYPE.Rows.Count == 0)
                    {
                        claDataScriptDP.Converti_Jour_Type_V2_0_0(this.dsCalendrier);
                        claDataScriptDP.SetOrdre_V2_0_0(this.dsCalendrier);
                        this.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2, true);

                    }

                    this.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, claGlobalInfo.VersionBase);
                }

                if (!(bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_base_manquant))
                {

                    // If the day-type row with that code is missing, the base records are created
                    // and reordered. The flag set right after means this check runs only once per
                    // file.
                    if (this.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_NT") == null)
                    {
                        //Ajouter les js manquants
                        Creation_Enregistrements_Base();
                        Reorder_Enregistrement_Base();

                    }
                }
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_base_manquant, true);
            }


            //Sauvegarder l'import, export et backup actif 
            //15052012 Extrait du patch pour tous les cas
            short _tmp = 0;
            // The enabled import, export and backup options are added up into Export_Desactives
            // before the three are turned off. For example, with import and backup enabled, the
            // stored value is IMPORT + BACKUP.
            if ((bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto))
            {
                _tmp = (short)eOptionSynchronisation.IMPORT;
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives, _tmp);
            }

            if ((bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto))
            {
                _tmp += (short)eOptionSynchronisation.EXPORT;
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives, _tmp);
            }

            if ((bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup))
            {
                _tmp += (short)eOptionSynchronisation.BACKUP;
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives, _tmp);
            }

            //pas de modif prevues sur ces tables
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto, false);
            SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup, false);

            this._dsPlugin.PLUGIN.Desactiver_Tout();

            eTypePlanning _iMode_Planning = (eTypePlanning)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning);

            _oFileInfo.Nom_Courant = (string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base);

            _oBag.UserGlobalSettings.AddDocRecent(_oFileInfo);
            // A user-load failure shares code -2 with the licence failure below.
            if (!_oUserCollection.Charger(_dsSysUser))
            {
                _intCodeRetourOuverture = -2;
                return false;
            }

            _oBag.Progression.Stop();

            //Controle de LOGIN PASSWORD
            if ((_FichierExport.Type_Fichier ?? "") == (((int)eTypeFichierDP.Export).ToString() ?? ""))
            {
                if (!f_Controle_Utilisateur_Memoire(p_FrmMain))
                {
                    _oBag.Progression.Start();
                    _intCodeRetourOuverture = 1;
                    return false;
                }
            }
            else
            {
                _oBag.LoginUser = "admin";
            }

            _oBag.Progression.Start();

            _oUtilisateur = _oUserCollection.Find(_oBag.LoginUser);
            if (_oUtilisateur == null)
            {
                _intCodeRetourOuverture = 2;
                return false;
            }
            _oUtilisateur.EstCourant(this);
            _oUserCollection.Utilisateur_Courant = _oUtilisateur;
            // The access level alone chooses the mode here. There is no lock or session on this
            // path.
            if (Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_Modification))
                ModeSaisie = eModeSaisie.Modification;
            else
                ModeSaisie = eModeSaisie.Consultation;

            eModeAccesLicence _oModeAcces;
            // A model gets a modification licence and its registry values reset. Every other file
            // type is loaded with a consultation licence.
            if ((_FichierExport.Type_Fichier ?? "") == (((int)eTypeFichierDP.Modele).ToString() ?? ""))
            {
                _oModeAcces = eModeAccesLicence.Modification;
                // Réinitialisation du modèle
                f_Datasets_Initialiser_Registres();
            }
            else
            {
                _oModeAcces = eModeAccesLicence.Consultation;
            }

            if (!_oBag.Licence.Charger(this, _oModeAcces, Planning_Demonstration))
            {
                _oBag.Licence.Decharger();
                _oDataBasePlanning.Close();
                if (_oBag.Licence.Message.Length > 0)
                    f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                _intCodeRetourOuverture = -2;
                return false;
            }

            f_Datasets_AcceptChanges();
            // The export file object is released and cleared only on success, after the last use
            // of its type.
            _FichierExport.Dispose();
            _FichierExport = null;

            return true;
        }

    }
}
