' Works out which planning type the loaded data requires and saves the planning in three ways: in
' place, to a new database file, or as user preferences only. Type detection counts current rows,
' which leaves out deleted ones, in the technical element, activity, link and task datasets.
' Controle_Changement_Type uses that type to allow or refuse a type change, and
' Controle_Type_Courant also builds a localized report of its reasons. Enregistrer and
' EnregistrerSous both go through f_Planning_Enregistrer and then clear Historique.
' EnregistrerSous swaps _oDataBasePlanning and _oFileInfo and turns lock management off until it
' succeeds. The private part creates a new planning, converts a file through claConvDoc, reorders
' display modes and reloads the current user.
Imports VB = Microsoft.VisualBasic
Imports CalreVo.Kernel
Imports ObvaLio.DataLayer


Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
	Inherits claAppRoot

#Region "Constantes"
#End Region


#Region "Variables Privées"

#End Region

#Region "Evènements"
#End Region

#Region "Méthodes Publiques"
    ''' <summary>
    ''' Returns whether the planning may switch to p_TypeDestination, given the smallest type its
    ''' current data needs. Switching to Industrie is always allowed. Service_Projet is refused only
    ''' when the data needs Industrie, and Service_Service is allowed only when the data needs
    ''' nothing more than Service_Service. For example, a task with QTE_PREVUE 5 makes the source
    ''' Industrie, so asking for Service_Projet returns False.
    ''' </summary>
    Public Function Controle_Changement_Type(ByVal p_TypeDestination As ObvaLio.AppLayer.eTypePlanning) As Boolean

        Dim enuTypeSource As eTypePlanning

        ' Every branch of the If chain below assigns enuTypeSource, so the result rests on the
        ' data alone.
        enuTypeSource = Me.Type_Planning

        ' The tests run from the strongest type to the weakest, and the first match decides.
        ' Technical element configuration, activities, setup durations, quantities and marker
        ' dates all mean Industrie.
        If _dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Industrie
        ElseIf _dsActivite.ACTIVITE.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Industrie
        ElseIf _dsTache.TACHE.Select((_dsTache.TACHE.DUREE_REGLAGE_PREVUEColumn.ColumnName & " > 0 OR " & _dsTache.TACHE.DUREE_REGLAGE_REALISEEColumn.ColumnName & " > 0 "), "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Industrie
        ElseIf _dsTache.TACHE.Select((_dsTache.TACHE.QTE_PREVUEColumn.ColumnName & " > 0 OR " & _dsTache.TACHE.QTE_REALISEEColumn.ColumnName & " > 0 "), "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Industrie
        ElseIf _dsTache.TACHE.Select((_dsTache.TACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn.ColumnName & " <> NULL"), "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Industrie
        ElseIf _dsLien.LIEN.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Service_Projet
        ElseIf _dsTache.TACHE.Select((_dsTache.TACHE.DUREE_PASSAGE_REALISEEColumn.ColumnName & " > 0 OR " & _dsTache.TACHE.DUREE_ARRETS_REALISEEColumn.ColumnName & " > 0 "), "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Service_Projet
        ElseIf _dsTache.TACHE.Select((_dsTache.TACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn.ColumnName & " <> NULL OR " & _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn.ColumnName & " <> NULL OR " & _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn.ColumnName & " <> NULL"), "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Service_Projet
        ElseIf _dsTache.TACHE.Select(_dsTache.TACHE.DEGRE_AVANCEMENTColumn.ColumnName & " > 0", "", DataViewRowState.CurrentRows).Length > 0 Then
            enuTypeSource = eTypePlanning.Service_Projet
        Else
            enuTypeSource = eTypePlanning.Service_Service
        End If

        Select Case p_TypeDestination

            Case eTypePlanning.Industrie
                Return True
            Case eTypePlanning.Service_Projet
                If enuTypeSource = eTypePlanning.Industrie Then
                    Return False
                Else
                    Return True
                End If
            Case eTypePlanning.Service_Service
                If enuTypeSource <> eTypePlanning.Service_Service Then
                    Return False
                Else
                    Return True
                End If
        End Select

        ' Reached only for a destination value that no Case above handles, and such a change is
        ' allowed.
        Return True

    End Function

    ''' <summary>Cette application fonction renvoie le type du planning ainsi qu'un rapport pour expliquer
    ''' pourquoi tel type a été donné</summary>
    ''' <param name="p_rapport">Rapport donnant la raison pour laquelle le type a été retourné par la méthode</param>
    ''' <returns>Renvoie le type du planning</returns>
    Public Function Controle_Type_Courant(ByRef p_rapport As String) As eTypePlanning
        ' Each flag records one kind of data found, l_nbRaison counts them, and l_rapportComp
        ' collects one bulleted line per reason in the order they are tested. Unlike
        ' Controle_Changement_Type, setup durations and quantities are not looked at here.
        Dim l_TypeIndustrie As Boolean = False
        Dim l_AvecOperation As Boolean = False
        Dim l_TypeServiceProjet As Boolean = False
        Dim l_AvecContrainte As Boolean = False
        Dim l_DegreAvancement As Boolean = False
        Dim l_ReturnType As eTypePlanning
        Dim l_newLine As String = Environment.NewLine & "  - "
        Dim l_nbRaison As Integer = 0
        Dim l_rapportComp As String = ""

        ' The report is cleared first, so a planning that meets none of the conditions returns
        ' Service_Service with an empty report.
        p_rapport = ""
        'Déterminer si des éléments techniques sont configurés
        If _dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
            l_TypeIndustrie = True
            l_nbRaison += 1
            l_rapportComp &= l_newLine & _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0034", "Des éléments techniques sont configurés")
        End If

        'Déterminer s'il existe des opérations
        If _dsActivite.ACTIVITE.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
            l_AvecOperation = True
            l_nbRaison += 1
            l_rapportComp &= l_newLine & _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0035", "Des opérations sont configurées")
        End If

        'Déterminer s'il existe des liens
        If _dsLien.LIEN.Select("", "", DataViewRowState.CurrentRows).Length > 0 Then
            l_TypeServiceProjet = True
            l_nbRaison += 1
            l_rapportComp &= l_newLine & _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0036", "Il existe des liens entre certaines tâches")
        End If

        'Déterminer s'il existe des contraintes horaires
        If _dsTache.TACHE.Select((_dsTache.TACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn.ColumnName & " <> NULL OR " & _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn.ColumnName & " <> NULL OR " & _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn.ColumnName & " <> NULL"), "", DataViewRowState.CurrentRows).Length > 0 Then
            l_AvecContrainte = True
            l_nbRaison += 1
            l_rapportComp &= l_newLine & _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0037", "Il existe des tâches avec des contraintes horaires")
        End If

        'Déterminer s'il existe des taches dont le degré d'avancement est supérieur à zéro
        If _dsTache.TACHE.Select(_dsTache.TACHE.DEGRE_AVANCEMENTColumn.ColumnName & " > 0", "", DataViewRowState.CurrentRows).Length > 0 Then
            l_DegreAvancement = True
            l_nbRaison += 1
            l_rapportComp &= l_newLine & _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0038", "Il existe des tâches dont l'état d'avancement est supérieur à zéro")
        End If

        'S'il existe des éléments techniques ou des opérations alors le type est Industrie
        If l_TypeIndustrie OrElse l_AvecOperation Then
            l_ReturnType = eTypePlanning.Industrie
            'Sinon s'il existe des liens, des tâches avec contraintes horaires ou des tâches dont l'état d'avancement est supérieur à zéro alors le type est Service_Projet
        ElseIf l_TypeServiceProjet OrElse l_AvecContrainte OrElse l_DegreAvancement Then
            l_ReturnType = eTypePlanning.Service_Projet
            'Sinon le type est Service_Service
        Else
            l_ReturnType = eTypePlanning.Service_Service
        End If

        ' The heading receives the type's description for its %1 placeholder, and its wording
        ' depends on the count. For example, links plus a task at 20 percent progress give two
        ' reasons, Service_Projet, the plural wording and two bulleted lines.
        If l_nbRaison > 0 Then
            p_rapport = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0039", "L'application a déterminé le type minimum du planning que vous désirez importer comme de type '%1' ", claEnumAcces.GetDescription(l_ReturnType))
            If l_nbRaison > 1 Then
                p_rapport &= _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0040", "pour les raisons suivantes : ") & l_rapportComp
            Else
                p_rapport &= _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0041", "pour la raison suivante : ") & l_rapportComp
            End If
        End If
        Return l_ReturnType

    End Function

    ''' <summary>
    ''' Saves the planning in place. Modified task managers are saved before any other check, so
    ''' they are saved even when the method goes on to return False. Returns False when no database
    ''' is open, the file is converted, or f_Planning_Enregistrer fails.
    ''' </summary>
    Public Function Enregistrer(Optional p_blnFermeture As Boolean = False) As Boolean

        Dim l_oAppTache As claAppGestionTache
        For Each l_oAppTache In Collection_Taches.Values
            If l_oAppTache.EstModifie Then
                l_oAppTache.Enregistrer()
            End If
        Next

        If _oDataBasePlanning Is Nothing Then
            Return False
        End If

        If _oFileInfo.IsConverted Then
            Return False
        End If

        ' The scheduling dates are written to the registry before the datasets are saved, so that
        ' they are part of the same save.
        SysRegistre.EnregitreDatesOrdonnancement()

        If Not f_Planning_Enregistrer(True, p_blnFermeture) Then
            Return False
        End If

        ' The undo history and the last save time are reset only after a successful save.
        Historique.Effacer_Tout()
        _dteDerniereSauvegarde = Now

        Return True

    End Function

    ''' <summary>
    ''' Saves only the current user's row and preferences, through
    ''' f_Planning_Enregistrer_Utilisateur, without saving the rest of the planning. Returns False
    ''' when no database is open, the file is converted or there is no current user.
    ''' </summary>
    Public Function EnregistrerPreferencesUtilisateur() As Boolean

        If _oDataBasePlanning Is Nothing Then
            Return False
        End If

        If _oFileInfo.IsConverted Or Me.Utilisateur_Courant Is Nothing Then
            Return False
        End If

        ' The user's own SYS_USER row is found by its identifier and saved before the preferences
        ' are saved into the same dataset.
        Me.Utilisateur_Courant.Sauvegarder(Me._dsSysUser.SYS_USER.FindByID_USER(Me.Utilisateur_Courant.Identifiant), Me._dsSysUser)
        Me.Utilisateur_Courant.SauvegarderPreferencesUtilisateurs(Me._dsSysUser)

        f_Planning_Enregistrer_Utilisateur()

        Return True

    End Function

    ''' <summary>
    ''' Saves the whole planning to the file described by p_oFileInfo, which becomes the current
    ''' file on success. The original database object is kept so that it can be put back if the
    ''' target cannot be opened.
    ''' </summary>
    Public Function EnregistrerSous(ByVal p_oFileInfo As claFileInfo) As Boolean

        Dim l_oFileInfo As claFileInfo
        Dim l_nbTentative As Integer
        Dim l_blnOk As Boolean
        Dim l_oDataBasePlanningOrigine As ObvaLio.DataLayer.claDataBasePlanning = _oDataBasePlanning

        ' The new database object is opened before any current state changes, so a failed open
        ' changes nothing but the log.
        _oDataBasePlanning = New ObvaLio.DataLayer.claDataBasePlanning(p_oFileInfo, _oBag)
        If Not _oDataBasePlanning.Open(False) Then
            _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.EnregistrerSous)", eTypeLog.ApplicationError)
            _oDataBasePlanning = l_oDataBasePlanningOrigine
            Return False
        End If

        ' The lock is removed only when the current plan is not a real file and its name starts
        ' with "directplanning", in any case, and only once the target is open.
        If (Not _oFileInfo.Est_Fichier AndAlso _oFileInfo.FileName.ToLower.StartsWith("directplanning")) Then
            'Cette condition permet de gérer le cas particulier d' "Enregistrer sous" le fichier par défaut
            _oClaLock.Supprime_Lock(False)
        End If

        ' The flag stays True while the save runs and is set back to False only on full success.
        _blnEnregistrerSous = True

        l_oFileInfo = _oFileInfo
        _oFileInfo = p_oFileInfo
        ' Lock management is turned off while the file info points at the target, and it is turned
        ' back on at the end.
        _oClaLock.Gestion_Lock = False

        l_blnOk = False
        l_nbTentative = 0

        ' The whole batch of datasets is passed to DatasetTools.SetRowsAdded again, from the first
        ' one, after each exception. Exceptions are swallowed until the fourth one.
        Do While Not l_blnOk
            Try
                DatasetTools.SetRowsAdded(Me.dsActivite)
                DatasetTools.SetRowsAdded(Me.dsActiviteFamilleRessource)
                DatasetTools.SetRowsAdded(Me.dsActiviteRessource)
                DatasetTools.SetRowsAdded(Me.dsActiviteRessourceCadence)
                DatasetTools.SetRowsAdded(Me.dsActiviteRessourceReglage)
                DatasetTools.SetRowsAdded(Me.dsCalendrier)
                DatasetTools.SetRowsAdded(Me.dsConfigElementTechnique)
                DatasetTools.SetRowsAdded(Me.dsConfigEntite)
                DatasetTools.SetRowsAdded(Me.dsConfigMarqueur)
                DatasetTools.SetRowsAdded(Me.dsElementTechnique)
                DatasetTools.SetRowsAdded(Me.dsEntite)
                DatasetTools.SetRowsAdded(Me.dsGroupeRessource)
                DatasetTools.SetRowsAdded(Me.dsLien)
                DatasetTools.SetRowsAdded(Me.dsModeAffichage)
                DatasetTools.SetRowsAdded(Me.dsModeAffichageRessource)
                DatasetTools.SetRowsAdded(Me.dsRessource)
                DatasetTools.SetRowsAdded(Me.dsSysRegistre)
                DatasetTools.SetRowsAdded(Me.dsSysUser)
                DatasetTools.SetRowsAdded(Me.dsTache)
                DatasetTools.SetRowsAdded(Me.dsUniteOeuvre)
                DatasetTools.SetRowsAdded(Me.dsListeParametrable)
                DatasetTools.SetRowsAdded(Me.dsConfigInfoProcess)
                DatasetTools.SetRowsAdded(Me.dsDonneesReference)
                DatasetTools.SetRowsAdded(Me.dsMethodesCalcul)
                DatasetTools.SetRowsAdded(Me.dsPlugin)
                DatasetTools.SetRowsAdded(Me.dsRessourceSecondaire)
                l_blnOk = True

            Catch ex As Exception
                l_nbTentative += 1
            End Try

            ' Failures 1 to 3 bring the count to 1, 2 and 3 and the loop tries again. The fourth
            ' failure makes it 4, which stores -99 in _intCodeRetourSauvegarde and stops after at
            ' most four attempts.
            If l_nbTentative > 3 Then
                _intCodeRetourSauvegarde = -99
                Return False
            End If

        Loop

        ' The first argument is False here, while Enregistrer passes True. If the save fails, the
        ' previous file info is put back.
        If Not f_Planning_Enregistrer(False, False) Then
            _oFileInfo = l_oFileInfo
            Return False
        End If

        ' The import and export folder checks only warn the user and do not change the return
        ' value. A missing import folder also sets _blnErreurDossierImport.
        If SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto) Then
            If Not System.IO.Directory.Exists(SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Dossier_Import)) Then
                _blnErreurDossierImport = True
                f_Afficher_Message(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1191", "Le dossier d'import n'existe pas%/Veuillez vérifier la configuration."), "DirectPlanning 4", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End If

        If SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto) Then
            If Not System.IO.Directory.Exists(SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Dossier_Export)) Then
                f_Afficher_Message(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1192", "Le dossier d'export n'existe pas%/Veuillez vérifier la configuration."), "DirectPlanning 4", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End If

        ' From here on the new file is the current planning in modification mode, with an empty
        ' undo history.
        Historique.Effacer_Tout()

        _oClaLock.Gestion_Lock = True
        _ModeSaisie = eModeSaisie.Modification
        _blnEnregistrerSous = False

        Return True

    End Function

    ''' <summary>
    ''' Delegates to f_ProcessusTraitement_Backup_Erreur and passes on its string unchanged.
    ''' </summary>
    Public Function Enregistrer_BackupErreur() As String

        Return f_ProcessusTraitement_Backup_Erreur()

    End Function

#End Region

#Region "Méthodes Privées"

    ''' <summary>
    ''' Builds an empty planning of the given type, Industrie by default. The type is set after the
    ''' datasets are created and initialized and before the scheduling and resource defaults are
    ''' added. The method stops with False when positioning the configuration rows or creating the
    ''' base records fails, and in that case display defaults, calendars and creation mode are not
    ''' set.
    ''' </summary>
    Private Function f_Planning_Nouveau(Optional ByVal p_TypePlanning As eTypePlanning = eTypePlanning.Industrie) As Boolean

        f_Datasets_Creer()
        f_Datasets_Initialiser()

        Me.Type_Planning = p_TypePlanning

        f_Datasets_Initialiser_Ordo()

        f_Datasets_Initialiser_Ressource_1()

        If Not f_Datasets_Positionner_Rows_Config() Then Return False

        If Not Me.Creation_Enregistrements_Base() Then Return False

        f_Datasets_Initialiser_Affichage_Defaut()

        f_Datasets_Initialiser_Calendrier()


        Me.ModeSaisie = eModeSaisie.Creation

        Return True

    End Function

    ''' <summary>
    ''' Converts the file named by _oFileInfo into freshly created datasets through claConvDoc,
    ''' under a progress window that cannot be cancelled. Each failure path stops the progress
    ''' window before returning False. On success the registry is filled with base information and
    ''' colour settings, and Recopie_Datasets is started.
    ''' </summary>
    Private Function f_Planning_ConvertFromV1() As Boolean
        Dim l_oProgEvol As New frmProgression
        Dim l_oUser As claUser
        Dim l_enuType As eTypePlanning
        Dim l_oDle As claConvDoc
        Dim l_oAppConfigElemTehcnique As claAppGestionConfigElementTechnique
        Dim l_tabDefautCouleurAuto As Boolean()

        _oBag.Progression.Titre = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0042", "Conversion du planning")
        _oBag.Progression.EtatText = _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0043", "Etat")
        _oBag.Progression.AfficherBoutonAnnuler = False

        _oBag.Progression.Start()

        f_Datasets_Creer()
        f_Datasets_Initialiser()

        f_Datasets_Initialiser_Ordo()
        f_Datasets_Initialiser_Affichage_Defaut()

        f_Creer_Utilisateur()

        Creation_Enregistrements_Base()

        l_oDle = New claConvDoc(_oBag, Me, Nothing)
        l_oDle.FilePath = _oFileInfo.FilePath
        l_oDle.FileName = _oFileInfo.FileName

        ' The file is added to the recent documents before loading, so it is listed even if the
        ' conversion then fails.
        _oBag.UserGlobalSettings.AddDocRecent(_oFileInfo)

        ' Only Load_Part_1 is wrapped in Try. Both exception types are handled alike, and the
        ' message is kept in _strDerniereErreur.
        Try
            If Not l_oDle.Load_Part_1() Then
                _oBag.Progression.Stop()
                Return False
            End If
        Catch ex As claException
            _oBag.Progression.Stop()
            _strDerniereErreur = ex.Message
            Return False
        Catch ex As Exception
            _oBag.Progression.Stop()
            _strDerniereErreur = ex.Message
            Return False
        End Try

        If Not l_oDle.Load_Part_2() Then
            _oBag.Progression.Stop()
            Return False
        End If

        l_oDle.f_genererAffectation()

        If Not f_Datasets_Positionner_Rows_Config() Then
            Me._oBag.Progression.Stop()
            Return False
        End If

        ' The progress window is stopped before the warning prompt and started again afterwards.
        _oBag.Progression.Stop()

        If l_oDle.log.Warning Then
            If System.Windows.Forms.MessageBox.Show(_oLocal.GetText(My.Resources.Resources.ID_RES, "_#0044", "La conversion du fichier a généré des messages d'avertissement.") & System.Environment.NewLine & _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0045", "Voulez-vous voir le journal de conversion ?"), "DirectPlanning 4", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                l_oDle.log.AfficherJournal()
            End If
        End If

        _oBag.Progression.Start()

        f_Datasets_Initialiser_Affichage_Defaut()

        ' The current user is found by the login name. When more than one display mode exists, the
        ' user's choice becomes their default mode.
        If Not _oUserCollection.Charger(_dsSysUser) Then Return False
        l_oUser = _oUserCollection.Find(_oBag.LoginUser)
        l_oUser.EstCourant(Me)
        _oUserCollection.Utilisateur_Courant = l_oUser

        If _dsModeAffichage.MODE_AFFICHAGE.Rows.Count > 1 Then
            l_oUser.ClasseGestion.Enregistrement.ID_MODE_AFFICHAGE_DEFAUT = f_Affiche_Liste_ModeAffichage()
        End If

        _oBag.Progression.Start()

        l_enuType = eTypePlanning.Industrie
        ' A converted planning is always recorded as Industrie, and its current name is the file
        ' name without its extension.
        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning, l_enuType)

        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Creation, Now)
        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, "4.0.0")
        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Revision_Base, 0)
        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base, System.IO.Path.GetFileNameWithoutExtension(_oFileInfo.FileName))

        l_oAppConfigElemTehcnique = New claAppGestionConfigElementTechnique(Me._oBag, Me)
        l_oAppConfigElemTehcnique.Lecture_Seule = True
        ' Element numbers start at 1 and the colour array starts at 0, so element i sets slot i -
        ' 1. For example, element 1 sets index 0. The array is read again and written back for
        ' each element that loads, and Decharger runs on every pass.
        For i As Integer = 1 To _NBMAXELEMENT
            If l_oAppConfigElemTehcnique.Charger(i) Then
                l_tabDefautCouleurAuto = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Element_Technique)
                l_tabDefautCouleurAuto(i - 1) = True
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Element_Technique, l_tabDefautCouleurAuto)
            End If
            l_oAppConfigElemTehcnique.Decharger()
        Next
        l_oAppConfigElemTehcnique = Nothing

        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Groupe_Ressource, True)
        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Ressource, True)
        SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Activite, True)

        Me.f_retirerAlerte()

        ' Recopie_Datasets runs on a background task that is not awaited, so True is returned
        ' without waiting for it.
        Task.Factory.StartNew(AddressOf Recopie_Datasets)

        Return True

    End Function

    ''' <summary>
    ''' Raises Evt_Afficher_Selection_ModeAffichage with 1 as the default so that a handler can pick
    ''' a mode. Any choice above 1 is moved to the first position. Returns the chosen identifier,
    ''' which is 1 when no handler changes it.
    ''' </summary>
    Private Function f_Affiche_Liste_ModeAffichage() As Integer
        Dim l_evnt As New EventModeAffichage(1)
        RaiseEvent Evt_Afficher_Selection_ModeAffichage(Me, l_evnt)

        If l_evnt.intModeAffichage > 1 Then
            f_Change_Affichage_Principal(l_evnt.intModeAffichage)
        End If

        Return l_evnt.intModeAffichage

    End Function

    ''' <summary>
    ''' Makes p_idModeAffichage the user's default and first in display order, and moves mode 1 to
    ''' the last position. For example, with IDs 1 to 4 at ORDRE 1 to 4, choosing ID 3 gives ID 3 =
    ''' 1, ID 2 = 2, ID 4 = 3 and ID 1 = 4.
    ''' </summary>
    Private Function f_Change_Affichage_Principal(p_idModeAffichage As Integer) As Boolean
        Dim l_aModeAffichage As dsModeAffichage.MODE_AFFICHAGERow()

        Utilisateur_Courant.ClasseGestion.Enregistrement.ID_MODE_AFFICHAGE_DEFAUT = p_idModeAffichage

        ' The old position is read before it is overwritten, because the shift below starts from
        ' it.
        Dim l_oldOrdre As Integer = Me.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_idModeAffichage).ORDRE
        Me.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_idModeAffichage).ORDRE = 1
        ' The modes from the chosen mode's old position on move up one place.
        l_aModeAffichage = Me.dsModeAffichage.MODE_AFFICHAGE.Select(CStr(Me.dsModeAffichage.MODE_AFFICHAGE.ORDREColumn.ColumnName & " >= " & l_oldOrdre), Me.dsModeAffichage.MODE_AFFICHAGE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows)

        For Each l_ModeAffichageRow As dsModeAffichage.MODE_AFFICHAGERow In l_aModeAffichage
            l_ModeAffichageRow.ORDRE -= 1
        Next

        Me.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1).ORDRE = Me.dsModeAffichage.MODE_AFFICHAGE.Rows.Count
        ' AcceptChanges makes the new order the baseline of the table, so these edits are no
        ' longer pending changes.
        Me.dsModeAffichage.MODE_AFFICHAGE.AcceptChanges()
        Return True

    End Function

    ''' <summary>
    ''' Reloads the user list from _dsSysUser and makes the login user current again. The method
    ''' returns silently when the collection is missing, loading fails, or there is no bag or login
    ''' name.
    ''' </summary>
    Public Sub RechargeListe_Utilisateurs()

        If _oUserCollection Is Nothing Then Return

        If Not _oUserCollection.Charger(_dsSysUser) Then Return

        If _oBag Is Nothing Then Return
        If String.IsNullOrEmpty(_oBag.LoginUser) Then Return

        Dim l_oUser As claUser
        l_oUser = _oUserCollection.Find(_oBag.LoginUser)
        l_oUser.EstCourant(Me)
        _oUserCollection.Utilisateur_Courant = l_oUser

    End Sub

    ''' <summary>Cette application fonction réinitialise certaines variables</summary>
    Public Function Initialisation_Memoire() As Boolean

        ' An existing file info is kept, and one is created only when none exists.
        If _oFileInfo Is Nothing Then _oFileInfo = New claFileInfo

        ' A fresh registry object is bound to _dsSysRegistre before the task, list, display and
        ' calendar completion steps run.
        _oSysRegistre = New claSysRegistre(Me._oBag, Me)
        _oSysRegistre.DataSet_Registre = _dsSysRegistre

        f_Datasets_Completer_Taches()

        f_Completer_ListeParametrables()

        f_Datasets_Initialiser_Affichage_Defaut()

        Calendriers.Initialise()

        ' _blnOuvert is set only after the users load and the login user has been made current. A
        ' failed load returns False with the planning still marked as not open.
        If Not _oUserCollection.Charger(_dsSysUser) Then Return False
        Dim l_oUser As claUser = _oUserCollection.Find(_oBag.LoginUser)
        l_oUser.EstCourant(Me)
        _oUserCollection.Utilisateur_Courant = l_oUser

        _blnOuvert = True

        Return True

    End Function

#End Region


End Class
End Namespace
