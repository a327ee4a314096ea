' Opens a planning database and loads it for use. The main opening method runs a fixed chain of
' checks: local service, connection, schema version, maintenance, user, and licensed planning
' type. Each failing check closes the connection and, in most cases, leaves a code in
' _intCodeRetourOuverture. An optional update runs under an update lock, and then the datasets are
' loaded and users reloaded. After that the licence is loaded, and an Update lock plus a
' modification session are taken, or the planning falls back to consultation. Refresh reloads
' everything while keeping the selected task. The V1 import converts an older file, records its
' planning type and adds missing default day types.
Imports CalreVo.Tools

Imports ObvaLio.AppLayer
Imports ObvaLio.DataLayer
Imports msg_Loc = My.Resources


Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

    '---------------------------------------------------------------------------
#Region " Données membres privées "




#End Region   ' Données membres privées 


    '---------------------------------------------------------------------------
#Region " Ouverture de la base de Données "
#Region " Ouverture et chargement de la base pour utilisation "

#Region "f_Planning_Ouvrir_Base"
    ''' <summary>Ouvre et charge une base de données</summary>
    ''' <returns>True si le chargement s'est bien déroulé, False sinon</returns>
    Private Function f_Planning_Ouvrir_Base(Optional ByRef p_FrmMain As System.Windows.Forms.Form = Nothing,
                                            Optional ByVal p_blnSansControl As Boolean = False) As Boolean

        Dim strLoginUser As String = String.Empty
        Dim strMsgErr As String = String.Empty
        Dim strTitre As String = String.Empty
        Dim eTypePlanningADMIN As eTypePlanning
        ' DS is the script helper passed to both the version check and the schema update, and its
        ' LastError text feeds the update failure message. Its folder and application name are set
        ' here, before either call uses it.
        Dim DS As New ObvaLio.DataLayer.claDataScriptDP(_oBag)
        Dim blnConvertisseurV1 As Boolean = False
        DS.Repertoire_App = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        DS.Nom_Application = "DirectPlanning 4"

        ' Progress is stopped before any check runs. It is started again only around the update
        ' and around dataset loading.
        _oBag.Progression.Stop()

        'Init code retour
        _intCodeRetourOuverture = 0

        'Cas particuliet ou la base est installer sur ce poste mais le service pas lancer
        If _oDataBasePlanning.FileInfo.Est_Base_Locale AndAlso Not claDataBasePlanning.TestServiceIsLaunch Then
            ' When the database lives on this machine but its local service is not running, the
            ' opening is refused before any connection attempt and returns code -1.
            strMsgErr = _oLocal.GetText(msg_Loc.ID_RES,
                                       "_#1157",
                                       "Sur votre poste, SQL Server pour Direct Planning n'est pas installé ou n'est pas démarré.%/Vous ne pouvez pas enregistrer le planning au format base de données.%/Pour plus d'informations se reporter au guide administrateur ou contacter Fabrikam %/%/(Anomalie à communiquer : Serveur non trouvé)")
            MessageBox.Show(strMsgErr, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _intCodeRetourOuverture = -1
            Return False
        End If

        '-- Ouverture base
        _oBag.AjouterJournalEtTrace("Ouverture base de données " & _oDataBasePlanning.FileInfo.DataBaseName, 0)

        'si on empêche la MAJ auto > Ici le FALSE
        If p_blnSansControl Then
            ' Must be set before Open is called, since the block is a property of the database
            ' object that Open then works with.
            _oDataBasePlanning.BloqueCreationUtilisateur = True
        End If


        ' A failed connection is logged with the method name, then shown with the database error
        ' code as %1 and the current planning name as %2, and returns code -1 like the service
        ' case.
        If _oDataBasePlanning.Open(False) = False Then
            Me._oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.f_planning_ouvrir_base)", 0)
            strMsgErr = _oLocal.GetText(msg_Loc.ID_RES,
                                       "_#0046",
                                       "L'ouverture du planning '%2' a échoué.%/%/Soit le planning n'existe plus ou il est inaccessible.%/Merci de contacter votre administrateur.%/%/(Code de l'anomalie à communiquer : %1)",
                                       _oDataBasePlanning.CodeErreur, _oFileInfo.Nom_Courant)
            MessageBox.Show(strMsgErr, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _intCodeRetourOuverture = -1
            Return False
        End If
        ' The version check is skipped when controls are disabled. A failed check closes the
        ' connection and returns code 1.
        If p_blnSansControl = False Then
            '-- Controle version base
            If Me.f_Controler_Version(DS) = False Then
                _oDataBasePlanning.Close()
                _intCodeRetourOuverture = 1
                Return False
            End If
        End If
        Me._oBag.AjouterJournalEtTrace("Fermeture base de données " & _oDataBasePlanning.FileInfo.DataBaseName, 0)

        'Blocage Exe Serveur :
        If Not f_Controle_Maintenance() Then
            ' The maintenance check runs even when controls are skipped. A failure closes the
            ' connection and returns code 2.
            _oDataBasePlanning.Close()
            _intCodeRetourOuverture = 2
            Return False
        End If

        _oBag.Progression.Stop()
        '-- Nom planning (accélère l'ouverture)
        Me._oFileInfo.Nom_Courant = Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
        'CHARGEMENT DES DONNEES UTILISATEURS


        If Not p_blnSansControl Then
            '-- Controle des utiliateurs
            '---------------------------


            If Not f_Controle_Utilisateur(strMsgErr, p_FrmMain) Then

                ' The user check may fill strMsgErr and uses p_FrmMain. A failure closes the
                ' connection and returns code 3.
                _oDataBasePlanning.Close()
                _intCodeRetourOuverture = 3
                Return False
            End If
        Else
            'Controle saute car PowerShell simple Ouverture > Utilisation ADMIN / Admin
            _oBag.LoginUser = "admin"
            ' With controls skipped, the login is fixed to admin/admin without any check. The same
            ' flag later forces consultation mode, so this path never edits.
            _oBag.PasswordUser = "admin"
        End If

        'Controle autorisation type de planning ADMIN
        eTypePlanningADMIN = CInt(Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning))
        ' The planning type stored in the registry is converted with CInt and must be allowed by
        ' the licence. Otherwise the connection is closed before the licence message is shown, and
        ' the code is -2.
        If Not _oBag.Licence.Autoriser_TypePlanning(eTypePlanningADMIN, False) Then

            _oDataBasePlanning.Close()

            'cas PLNG_PARTAGE, il y a une possibilité de "faire évoluer le planning pour les administrateurs :
            f_Afficher_Message(_oBag.Licence.Message,
                                "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _intCodeRetourOuverture = -2
            Return False
        End If

        ' Holds only the title of the lock-conflict message box.
        Dim strNomPlanning As String = String.Empty
        ' Controle de la version du planning
        If _blnPlanningMiseAJour Then
            'CHARGEMENT DES DONNEES UTILISATEURS -- VARIABLE LOCALE
            f_DatasetCharger_Utilisateur()

            'Mise à jour des données
            If Not Me._oUserCollection.Charger(_dsSysUser) Then
                ' On the update path, users are loaded from _dsSysUser so the current login can be
                ' looked up. A load failure stops progress and returns code -5.
                _oDataBasePlanning.Close()
                _oBag.Progression.Stop()
                _intCodeRetourOuverture = -5
                Return False
            End If

            Dim u As claUser
            ' The lookup is by login. A login absent from the collection ends the update path with
            ' the unknown-user message and code 6.
            u = Me._oUserCollection.Find(_oBag.LoginUser)
            If u IsNot Nothing Then

                'Set le user courant
                u.EstCourant(Me)
                ' The user is made current before the access test, so the super-user level check
                ' and the update itself run under this user.
                Me._oUserCollection.Utilisateur_Courant = u

                ' Controle l'accès via le niveau d'accès de l'utilisateur courant
                If u.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_SuperUtilisateur) Then
                    '-- Utilisateur Ok
                    '--------------
                    Dim b As Boolean = True
                    ' Controle la présence d'un lock
                    If Not _oClaLock.Pose_Lock(eTypeLock.Mise_A_Jour) Then
                        'Planning réservé par un autre utilisateur
                        strNomPlanning = Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                   "_#0047",
                                                   "Planning réservé par un autre utilisateur ")
                        ' The update needs the Mise_A_Jour lock. If another user holds it, the
                        ' reservation message is shown, the connection is closed and the code is
                        ' 4.
                        strMsgErr = Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                   "_#0048",
                                                   "L'accès au planning pour effectuer la mise à jour n'est pas possible, car il est réservé par un autre utilisateur.")
                        f_Afficher_Message(strMsgErr,
                                           strNomPlanning,
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Error)

                        _oDataBasePlanning.Close()
                        _intCodeRetourOuverture = 4
                        Return False
                    End If

                    'Vérifier que le planning à MAJ est de la bone version si Eval >
                    'Exemple V3 non possible de MAJ d'un planning V2.

                    If _oBag.Licence.LicenceManager.Eval IsNot Nothing AndAlso
                        _oBag.Licence.LicenceManager.Eval.Activee AndAlso
                        _VersionPlanning.Majeur <> My.Application.Info.Version.Major Then
                        ' With an active evaluation licence, the update is refused when the
                        ' planning's major version differs from the running application's major
                        ' version. For example, planning major 3 against application major 4 is
                        ' refused. The code is 4, the lock just taken is released, and a failed
                        ' release replaces the code with 5.
                        strMsgErr = Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                          "_#1343",
                                                          "Mise à jour impossible : Votre licence doit être actualisée.%/%/Cette version de Direct Planning %1 est une version majeure.%/La migration de votre planning ne peut se faire que dans le cadre d'un contrat de maintenance.%/Merci de contacter Fabrikam pour l'actualisation de vos licences.",
                                                          My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor)
                        f_Afficher_Message(strMsgErr,
                                           "DirectPlanning 4",
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Error)
                        _intCodeRetourOuverture = 4
                        b = False

                        ' suppression du lock
                        If Not _oClaLock.Supprime_Lock(False) Then
                            f_Afficher_Message("Internal error: unable to delete the lock",
                                               "DirectPlanning 4",
                                               MessageBoxButtons.OK,
                                               MessageBoxIcon.Error)
                            _intCodeRetourOuverture = 5
                            b = False

                        End If

                        Return False
                    End If


                    ' Planning réservé
                    strMsgErr = Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                       "_#0049",
                                                       "Vous disposez de l'habilitation nécessaire pour mettre à jour le planning '%1' de la version %2 à la version %3.%/%/Voulez-vous procéder à la mise à jour ?",
                                                       _oFileInfo.Nom_Courant, _VersionPlanning.ToString, claGlobalInfo.VersionBase.ToString)

                    ' lancer mise à jour planning
                    _oBag.Progression.Titre = Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                                "_#0051",
                                                                "Mise à jour de la base de données")
                    ' Progress is reset to 0 with a processing label and started so the update
                    ' runs with a visible progress window. It is stopped as soon as the update
                    ' returns.
                    _oBag.Progression.ModifierProgression1(0, Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                                "_#0052",
                                                                "Traitement en cours ..."))
                    _oBag.Progression.Start()
                    ' The update result goes into b, which the lock release below can still turn
                    ' to False.
                    b = f_Planning_Mise_A_Jour(DS)

                    _oBag.Progression.Stop()

                    ' suppression du lock
                    If Not _oClaLock.Supprime_Lock(False) Then
                        ' The lock is released whether or not the update succeeded. A failed
                        ' release sets code 5 and b False, and the generic failure test that
                        ' follows then replaces 5 with 99.
                        f_Afficher_Message("Internal error: unable to delete the lock",
                                           "DirectPlanning 4",
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Error)
                        _intCodeRetourOuverture = 5
                        b = False

                    End If
                    If b = False Then
                        ' The helper's last error is passed as %1 so the message shows why the
                        ' update failed.
                        f_Afficher_Message(Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                       "_#0053",
                                                       "Une erreur s'est produite lors de la mise à jour de la base de données./%1", DS.LastError),
                                                       "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        _intCodeRetourOuverture = 99
                        b = False
                        Return False
                    End If
                    ' Remembered so the base version and revision can be written into the registry
                    ' once the datasets have loaded.
                    blnConvertisseurV1 = True
                Else
                    'niveau d'accés de l'utilisateur invalide
                    f_Afficher_Message(Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                       "_#0054",
                                                       "Vous n'avez pas le niveau d'accès requis."),
                                       "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Else
                ' Reached when the login is not found in the reloaded users, and returns code 6.
                f_Afficher_Message(Me._oBag.Local.GetText(msg_Loc.ID_RES,
                                                       "_#0055",
                                                       "Utilisateur inconnu."),
                                   "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
                _intCodeRetourOuverture = 6
                Return False
            End If

        End If

        ' This test sits after the update block, which is not itself guarded by p_blnSansControl.
        ' With controls skipped and the planning flagged for update, loading stops here after
        ' closing the connection, with code -4.
        If p_blnSansControl Then
            If _blnPlanningMiseAJour Then
                '--Nettoyage & arrêt ouverture
                _oDataBasePlanning.Close()

                _oBag.Progression.Stop()
                _intCodeRetourOuverture = -4 'Annulé  par l'utilisation
                Return False

            End If
        End If


        '-- Chargement planning
        '-----------------------
        Me._oBag.Progression.Titre = Me._oLocal.GetText(msg_Loc.ID_RES,
                                                       "_#0056",
                                                       "Ouverture du planning")
        ' The title and state label are set and the cancel button is hidden before starting, so
        ' loading cannot be cancelled from the progress window.
        Me._oBag.Progression.EtatText = Me._oLocal.GetText(msg_Loc.ID_RES,
                                                       "_#0043",
                                                       "Etat")
        Me._oBag.Progression.AfficherBoutonAnnuler = False
        _oBag.Progression.Start()


        ' Progress moves to 10, and the datasets are created before they are filled, because the
        ' load step below works on them.
        Me._oBag.Progression.ModifierProgression1(10, Me._oLocal.GetText(msg_Loc.ID_RES, "_#0057", "Chargement des données"))
        Me.f_Datasets_Creer()

        '--Chargement des valeurs
        If Me.f_Datasets_Charger = False Then
            ' A dataset load failure closes the connection and returns -4, the same code as the
            ' stop for skipped controls.
            _oDataBasePlanning.Close()
            _oBag.Progression.Stop()
            _intCodeRetourOuverture = -4
            Return False
        End If

        '-- Conversion de l'indicateur PATCH v3.1.0.3

        If _blnPlanningMiseAJour AndAlso Not Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2) Then
            ' The day-type conversion and ordering run only for an updated planning whose registry
            ' Patch flag is not yet set. Setting the flag to True afterwards makes the conversion
            ' run once per base.
            claDataScriptDP.Converti_Jour_Type_V2_0_0(Me.dsCalendrier)
            claDataScriptDP.SetOrdre_V2_0_0(Me.dsCalendrier)
            Me.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.jour_type_v2, True)
        End If
        If blnConvertisseurV1 Then
            ' After a successful update, the base version is recorded as "4.0.0" with revision 0
            ' in the system registry.
            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, "4.0.0")
            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Revision_Base, 0)
        End If

        ' The file is added to the recent documents before the user and licence checks, so a later
        ' failure still leaves it in the list.
        Me._oBag.UserGlobalSettings.AddDocRecent(Me._oFileInfo)

        'RECHARGEMENT DES DONNEES UTILISATEURS
        '-------------------------------------
        If Not Me._oUserCollection.Charger(_dsSysUser) Then
            ' Users are reloaded from the freshly loaded _dsSysUser, replacing any earlier load,
            ' and a failure returns code -5.
            _oDataBasePlanning.Close()
            _oBag.Progression.Stop()
            _intCodeRetourOuverture = -5
            Return False
        End If

        'Positionne le user courant
        Dim u_courant As claUser
        ' The current user is set again from the reloaded collection so later access tests use the
        ' newly loaded rows.
        u_courant = Me._oUserCollection.Find(_oBag.LoginUser)
        u_courant.EstCourant(Me)
        Me._oUserCollection.Utilisateur_Courant = u_courant
        ' Consultation is forced when controls are skipped or the user lacks the Modification
        ' level. That choice decides whether a lock is sought below.
        If p_blnSansControl OrElse Me.Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_Modification) = False Then
            Me.ModeSaisie = eModeSaisie.Consultation
        End If

        '-- Chargement de la licence
        'Car chargement possibe sans thrad ouvert

        If Not Me.f_Planning_Gerer_Licence() Then
            ' The licence step may itself switch the planning to consultation. Because it runs
            ' before the lock block, that switch skips the lock attempt, and a failure returns
            ' code 7.
            _oDataBasePlanning.Close()
            _intCodeRetourOuverture = 7
            Return False
        End If


        ' Only editing mode tries to take the Update lock and start a modification session.
        If Me.ModeSaisie <> eModeSaisie.Consultation Then
            '-- Controle des locks
            If Not _oClaLock.Pose_Lock(eTypeLock.Update) Then


                ' If Pose_Lock fails while Lock_Obtenu is still true, no question is asked and no
                ' session is started, and loading continues.
                If Not _oClaLock.Lock_Obtenu Then
                    _oBag.Progression.Stop()

                    ' False means the user refused consultation, so the licence is unloaded, the
                    ' connection closed and code 8 returned. True means consultation was accepted,
                    ' and a modification session is still started as a waiting session.
                    If Not f_Planning_Gerer_Verrou() Then
                        '-- Si lock non obtenu et pas en consultation
                        '-- Arret du chargement 
                        _oBag.Licence.Decharger()

                        _oDataBasePlanning.Close()
                        _oBag.Progression.Stop()
                        _intCodeRetourOuverture = 8
                        Return False
                    Else
                        '-- Si en consultation --> démarrage session de modification en attente
                        If Not _oClaLock.Demarrage_Session(eTypeSession.Modification) Then
                            _oBag.Licence.Decharger()

                            _oBag.Progression.Stop()

                            ' A session start failure unloads the licence and returns code 9.
                            f_Afficher_Message_Erreur("Internal Error : Unable to start the session")
                            _oDataBasePlanning.Close()
                            _intCodeRetourOuverture = 9
                            Return False
                        End If
                        ' Progress was stopped before the lock dialog and is restarted for the
                        ' remaining load steps.
                        _oBag.Progression.Start()
                    End If
                End If
            Else
                'Lock obtenu --> démarrage session de modification (effecive)
                If Not _oClaLock.Demarrage_Session(eTypeSession.Modification) Then
                    ' With the lock obtained, the modification session must start. Otherwise the
                    ' licence is unloaded and the code is 9, as in the waiting case.
                    _oBag.Licence.Decharger()

                    _oBag.Progression.Stop()
                    f_Afficher_Message_Erreur("Internal Error : Unable to start the session")
                    _oDataBasePlanning.Close()
                    _intCodeRetourOuverture = 9
                    Return False
                End If
            End If
        End If

        ' A plain user in consultation is admitted only when automatic import is enabled in the
        ' general import configuration. Otherwise the licence is unloaded and the code is 10.
        If Me.ModeSaisie = eModeSaisie.Consultation AndAlso Me.Utilisateur_Courant.Niveau_Acces = eNiveauAccesUtilisateur.NiveauAcces_Utilisateur Then
            If Not Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto) Then
                _oBag.Licence.Decharger()

                _oBag.Progression.Stop()
                f_Afficher_Message(Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0058", "La connexion en tant qu'utilisateur en mode « modification restreinte » n'est possible que pour un planning pour lequel l'option d'import automatique a été activée. Merci de contacter votre administrateur."),
                                   Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0587", "Import non actif"),
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                _oDataBasePlanning.Close()
                _intCodeRetourOuverture = 10
                Return False
            End If
        End If

        '-- Complete datasets
        Me.f_Datasets_Completer_Taches()

        ' The tasks are completed and the configurable lists filled before the config rows are
        ' positioned, the same order the refresh uses.
        Me.f_Completer_ListeParametrables()


        '-- Positionne les rows du config
        If Not Me.f_Datasets_Positionner_Rows_Config() Then
            ' A positioning failure unloads the licence, stops progress, closes the connection and
            ' returns code 11.
            _oBag.Licence.Decharger()

            _oBag.Progression.Stop()

            _oDataBasePlanning.Close()
            _intCodeRetourOuverture = 11
            Return False

        Else

            '-- Affichage par défaut
            Me.f_Datasets_Initialiser_Affichage_Defaut()

            '-- AcceptChanges des DS
            '--------------------------
            _oDataBasePlanning.Close()

            ' Changes are accepted only after the default display is set and the connection
            ' closed, the last step before success.
            Me.f_Datasets_AcceptChanges()

            ' The only True return of this method; _intCodeRetourOuverture is still 0 here.
            Return True


        End If


    End Function
#End Region 'f_Planning_Ouvrir_Base

#Region "Licence"
    ''' <summary>Méthode permettant de charger la licence</summary>
    '''<returns></returns>
    Private Function f_Planning_Gerer_Licence() As Boolean
        Dim strMsgErreur As String


        ' A first licence load failure always unloads the licence and stops progress before the
        ' cause is examined.
        If Not Me._oBag.Licence.Charger(Me) Then
            Me._oBag.Licence.Decharger()

            Me._oBag.Progression.Stop()

            'Soit problème de lock
            If Me._oBag.Licence.Echec_Jeton_Modif Then
                'Demande si vraiment l'utilisateur ne veut pas se mettre en consultation
                strMsgErreur = Me._oBag.Licence.Message & "."
                ' Only a modification-token failure offers consultation. The licence message is
                ' followed by the same yes/no prompt used for lock conflicts, and No returns
                ' False.
                strMsgErreur &= Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0063",
                                                       "%/Désirez-vous ouvrir ce planning en consultation ?")
                If Me.f_Afficher_Message(strMsgErreur,
                                        "DirectPlanning 4", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                    Return False

                End If
                'Passage mode consultation
                Me.ModeSaisie = eModeSaisie.Consultation
                ' The planning and the current user both switch to consultation before the retry,
                ' which receives Me and so sees the new mode.
                Me._oUserCollection.Utilisateur_Courant.ModeConsultation = True

                'Pose d'un lock de lecture - Normalement chargement toujours possible
                If Me._oBag.Licence.Charger(Me) Then
                    ' The second load succeeded in consultation, so the caller continues without
                    ' seeking a lock.
                    Return True
                Else
                    Me._oBag.Progression.Stop()
                    _oBag.Licence.Decharger()
                    ' The licence message is shown only when it is not empty. A second failure
                    ' returns False after unloading.
                    If _oBag.Licence.Message.Length > 0 Then f_Afficher_Message(Me._oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Else

                ' Other licence failures show the message only when it is not empty, and return
                ' False with no retry.
                If _oBag.Licence.Message.Length > 0 Then f_Afficher_Message(Me._oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Else
            Return True

        End If


    End Function
#End Region 'Licence

#Region "Verrou"
    ''' <summary>Méthode permettant de gérer les cas d'éhec de pose de verrou</summary>
    ''' <returns>True si le choix de l'utilisateur est de continuer en lecture seule</returns>
    Private Function f_Planning_Gerer_Verrou() As Boolean
        Dim u As claUser
        Dim strMsgErreur As String
        'Récupère le user a l'origine du verrroulage
        u = Me._oUserCollection.Find(_oClaLock.Lock_Courant.Id_User)
        ' A lock holder missing from the user collection is replaced by a new empty user, so the
        ' name fields can still fill the message.
        If u Is Nothing Then u = New claUser(Me._oBag)

        strMsgErreur = Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0060",
                                              "L'accès au planning en modification est refusé.")



        ' The message names the lock holder and the lock time, formatted with the current
        ' culture's short date and short time patterns joined by a space.
        strMsgErreur &= Environment.NewLine & Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0061",
                                                                     "Le planning est réservé en modification par %1 %2 depuis le %3.",
                                                                     u.Nom, u.Prenom, _
                                                                         Me._oClaLock.Lock_Courant.Date_Lock.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & _
                                                                                                                      System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern))
        ' Environment.NewLine is passed as an extra argument to the notification text.
        strMsgErreur &= " " & Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0062", "%/Il va recevoir une notification concernant votre demande d'accès en modification.%/%/Vous recevrez en retour une notification dès que le planning sera disponible.", Environment.NewLine)
        ' This is the same consultation prompt as in the licence step.
        strMsgErreur &= vbCrLf & Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#0063",
                                             "%/Désirez-vous ouvrir ce planning en consultation ?")

        ' No returns False with nothing changed, and the caller then aborts the opening with code
        ' 8.
        If Me.f_Afficher_Message(strMsgErreur,
                                "DirectPlanning 4", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
            Return False
        End If

        ' Yes sends a lock-waiting notification, then sets consultation on both the planning and
        ' the current user before returning True.
        Me._oClaLock.Notification(eTypeNotification.Attente_Lock)

        Me.ModeSaisie = eModeSaisie.Consultation
        Me._oUserCollection.Utilisateur_Courant.ModeConsultation = True
        Return True


    End Function
#End Region 'Verrou

#End Region 'Ouverture et chargement de la base pour utilisation 


#End Region ' Ouverture de la base de Données 

    '---------------------------------------------------------------------------
#Region " Fermeture de la base de données "
#End Region


#Region " Actualiser "

#Region "f_Decharger_ListeTaches"
    ''' <summary>
    ''' Empties the task table held in _tabTaches.
    ''' </summary>
    Private Sub Decharger_ListeTaches()
        Me._tabTaches.Clear()
    End Sub
#End Region 'Décharger liste Tache

#Region "f_Planning_Actualiser"
    ''' <summary>
    ''' Reloads every dataset and collection from the database while the planning stays open, then
    ''' restores the previously selected task by its ID.
    ''' </summary>
    Private Function f_Planning_Actualiser() As Boolean
        Dim strErr As String = String.Empty
        ' -1 means there is no task to restore.
        Dim intTacheCouranteID As Integer = -1

        ' Dechargement minimum du DS pour eviter les dépendances avec la clé primaire et étrangere
        ' Sauvegarde tache courante
        If Me.Tache_Courante IsNot Nothing AndAlso
            Me.Tache_Courante.RowState <> DataRowState.Deleted AndAlso
            Me.Tache_Courante.RowState <> DataRowState.Detached Then
            ' The ID is read only from a row that is neither deleted nor detached. ADO.NET does
            ' not allow reading a deleted row's current values, and a detached row is not in the
            ' table to be found again.
            intTacheCouranteID = Me.Tache_Courante.ID_TACHE
        End If

        '-- Ouverture base
        If Me._oDataBasePlanning.Open(False) = False Then
            ' A failed connection is logged with the method name and shown as a generic message.
            ' No return code is set on this path.
            Me._oBag.AjouterJournalEtTrace(Me._oDataBasePlanning.ErrorMsg & " (claAppPlanning.f_planning_actualiser)", 0)
            MessageBox.Show(Me._oLocal.GetText(msg_Loc.ID_RES,
                                               "_#0064",
                                               "L'ouverture du planning a échoué."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Any exception from here on closes the connection, stops progress and returns code -6.
        Try


            ' Alerts, calculation methods, plugins when present and collections are unloaded
            ' before the datasets are refilled, so nothing still refers to rows about to be
            ' replaced.
            Me.Decharge_AlerteTache()

            '-- Dechargement collections 
            ' introduit avec la version 3.2, cf uniques régénérées pour le layout
            Me._MethodesCalculPlanning.Decharger()

            If Me._colPlugins IsNot Nothing Then
                Me._colPlugins.Decharger()
            End If
            Me.Dechargement_Collections()

            '-- Chargement des valeurs
            If Not Me.f_Datasets_Charger() Then
                ' A load failure closes the connection and returns False with no code set.
                Me._oDataBasePlanning.Close()
                Return False

            End If

            '-- Complete datasets
            Me.f_Datasets_Completer_Taches()

            Me.f_Completer_ListeParametrables()

            '-- Positionne les rows du config
            If Me.f_Datasets_Positionner_Rows_Config() = False Then
                ' A config-row positioning failure closes the connection and returns False.
                Me._oDataBasePlanning.Close()
                Return False

            End If

            '-- Affichage par défaut
            Me.f_Datasets_Initialiser_Affichage_Defaut()

            ' The connection is closed once the data is read. The user reload below works from the
            ' in-memory _dsSysUser.
            Me._oDataBasePlanning.Close()

            '-- Chargement des données utilisateurs
            If Not Me._oUserCollection.Charger(_dsSysUser) Then
                Me._oDataBasePlanning.Close()

                Me._oBag.Progression.Stop()

                ' A user load failure stops progress and returns code -5, as in the opening.
                _intCodeRetourOuverture = -5
                Return False
            End If
            'Positionne le user courant
            Dim u_courant As claUser
            ' The current user is set again from the reloaded collection under the same login.
            u_courant = Me._oUserCollection.Find(_oBag.LoginUser)
            u_courant.EstCourant(Me)
            Me._oUserCollection.Utilisateur_Courant = u_courant

            '-- Initialisation du calendrier
            Me.Calendriers.Initialise()

            '-- Charger les collections 
            Me.Chargement_Collections(True)

            '-- Recharger les méthodes de calcul
            Me._MethodesCalculPlanning.Charger()

            ' Plugins are reloaded after the collections and calculation methods, then changes are
            ' accepted.
            Me._colPlugins.Charger()

            '-- AcceptChanges des DS
            Me.f_Datasets_AcceptChanges()

            '-- Restauration de la dernire tâche sélectionnée par l'utilisateur
            If intTacheCouranteID <> -1 Then
                ' The task is looked up by ID in the reloaded TACHE table. A typed FindBy returns
                ' Nothing for a missing key, so a task removed in the meantime, for example ID 42,
                ' leaves no current task.
                _oTacheCourante = dsTache.TACHE.FindByID_TACHE(intTacheCouranteID)
            End If
        Catch ex As Exception
            _oDataBasePlanning.Close()
            Me._oBag.Progression.Stop()
            _intCodeRetourOuverture = -6
            Return False
        End Try

        ' Success after the task has been restored.
        Return True
    End Function
#End Region 'Actualiser planning

#End Region 'Actualiser

#Region " Import planning V1 "
    ''' <summary>
    ''' Converts an older-format planning through f_Planning_ConvertFromV1. On failure, the last
    ''' stored error is shown for information and the method returns False.
    ''' </summary>
    Private Function f_Planning_Ouvrir_Fichier_Version_1() As Boolean
        Dim eTypeplanning As eTypePlanning
        Dim sMsg As String = ""
        Dim eModeAcces As eModeAccesLicence

        If Not Me.f_Planning_ConvertFromV1() Then
            f_Afficher_Message(Me._strDerniereErreur, "DirectPlanning 4",
                               MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        'Déterminer Type Planning DP4
        eTypeplanning = Me.Controle_Type_Courant(sMsg)
        ' The planning type computed from the converted data is stored in the Mode_Planning
        ' registry key, the same key the opening reads for the licence check.
        Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning, eTypeplanning)

        ' A message is shown only when the type is not Service_Service, and progress is stopped
        ' first so the message is visible.
        If eTypeplanning <> eTypePlanning.Service_Service Then
            'Afficher message pour signaler type v4 de planning
            Me._oBag.Progression.Stop()
            f_Afficher_Message(sMsg, "DirectPlanning 4",
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        '-- Chargement de la licence (votre série cf procedure open)
        eModeAcces = eModeAccesLicence.Consultation

        ' The licence is loaded in Consultation access mode. A failure unloads it, closes the
        ' connection, shows any non-empty message and returns code -2.
        If Not Me._oBag.Licence.Charger(Me, eModeAcces, False) Then
            Me._oBag.Licence.Decharger()

            Me._oDataBasePlanning.Close()

            If Me._oBag.Licence.Message.Length > 0 Then
                f_Afficher_Message(Me._oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Me._intCodeRetourOuverture = -2
            Return False

        End If

        'Converir les jours types pour le type Charge-Charge
        claDataScriptDP.Converti_Jour_Type_V2_0_0(Me.dsCalendrier)
        ' Unlike the opening, the day-type conversion and ordering always run for a V1 import. The
        ' Patch flag is set so a later opening does not convert again.
        claDataScriptDP.SetOrdre_V2_0_0(Me.dsCalendrier)
        Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base,
                               eSousChapitreSysRegistre_Information.Patch,
                               eCleSysRegistre_Patch.jour_type_v2,
                               True)

        'PATCH: ajout du jour type non travaillé s'il n'existe pas.
        If Me.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_NT") Is Nothing Then
            ' Each default day type is added only if its code is absent, so an existing one is
            ' never duplicated. All three are marked non-deletable with category 1.
            Dim oRow As dsCalendrier.JOUR_TYPERow
            oRow = Me.dsCalendrier.JOUR_TYPE.InitNewRow("JT_NT")
            oRow.LIB_JOUR_TYPE = Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#1120", "Non travaillé")
            oRow.CATEGORIE_JOUR_TYPE = 1
            oRow.FLAG_SUPPRIMABLE = False
            oRow.FLAG_FACTION_JOUR_ACTIVE = False
            Me.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oRow)

        End If

        If Me.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_FERIE") Is Nothing Then
            Dim oRow As dsCalendrier.JOUR_TYPERow
            oRow = Me.dsCalendrier.JOUR_TYPE.InitNewRow("JT_FERIE")
            oRow.LIB_JOUR_TYPE = Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#1121", "Férié")
            oRow.CATEGORIE_JOUR_TYPE = 1
            oRow.FLAG_SUPPRIMABLE = False
            oRow.FLAG_FACTION_JOUR_ACTIVE = False
            Me.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oRow)

        End If

        If Me.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_24H") Is Nothing Then
            Dim oRowJTs As dsCalendrier.JOUR_TYPERow
            oRowJTs = Me.dsCalendrier.JOUR_TYPE.InitNewRow("JT_24H")
            oRowJTs.LIB_JOUR_TYPE = Me._oBag.Local.GetText(msg_Loc.ID_RES, "_#1122", "Travaillé 24H")
            oRowJTs.FLAG_FACTION_JOUR_ACTIVE = True
            oRowJTs.CATEGORIE_JOUR_TYPE = 1
            oRowJTs.FLAG_SUPPRIMABLE = False
            Me.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oRowJTs)

            Dim oRowJT24H As dsCalendrier.DETAIL_JOUR_TYPERow
            ' The 24-hour day type also gets one detail row for the Jour faction, with start and
            ' end hours both set to 0.
            oRowJT24H = Me.dsCalendrier.DETAIL_JOUR_TYPE.InitNewRow("JT_24H", eFaction.Jour)
            oRowJT24H.HEURE_DEBUT_FACTION = CType(0, System.UInt32)
            oRowJT24H.HEURE_FIN_FACTION = CType(0, System.UInt32)
            Me.dsCalendrier.DETAIL_JOUR_TYPE.AddDETAIL_JOUR_TYPERow(oRowJT24H)

        End If

        ' True is returned with the licence still loaded in consultation mode.
        Return True
    End Function
#End Region '

End Class
End Namespace
