' Manages the planning application's in-memory datasets: detecting unsaved changes, accepting
' them, emptying and reloading them, and filling defaults into empty ones. f_Datasets_HasChanges
' and f_Datasets_AcceptChanges share the _tabHasChange dictionary. The first caches which dataset
' was found changed, and the second clears that cache once every dataset has been accepted.
' f_Datasets_Charger runs emptying, creation and loading in that order, then raises
' Fin_Chargement_DataSet. f_Datasets_Initialiser fills the registry only when it is empty and
' makes sure display mode 1 exists. f_Datasets_Initialiser_Affichage_Defaut depends on that row
' and throws if it is absent.
#Region "Imports"
Imports System.Drawing
Imports ObvaLio.DataLayer
Imports CalreVo.Data
Imports CalreVo.Kernel
#End Region

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

#Region "Constantes / Enumeration"
#End Region

#Region "Membres"
    ' DataSets

    ' Data Access
    ' Mode de fonctionnement de l'application

    ' Accés à l'utilisateur

    ' last error

    ' Evenements

    ' detection des modif pour les tables

#End Region

#Region "Méthodes Privées"

    'DPX-389 : modif sur la detection des changes : on verifie d'abord via les aciega et on deroule tout au premier vrai changes pour eviter les calculs inutiles
    ''' <summary>
    ''' Indique si un changement est présent dans la base planning
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function f_Datasets_HasChanges(Optional p_blnExclureDSPlugin As Boolean = False) As Boolean

        ' These constants are keys into _tabHasChange. Keys 0 to 2 belong to the
        ' restricted-modification group and keys 3 to 26 to the full-modification group. The two
        ' loops below scan these ranges as blocks, so a new table must get a key inside the range
        ' of the access group that checks it.
        Const cstCst_Table_Tache As Integer = 0
        Const cstCst_Table_Lien As Integer = 1
        Const cstCst_Table_Ressource_Secondaire As Integer = 2

        Const cstCst_Table_GroupeRessource As Integer = 3
        Const cstCst_Table_Ressource As Integer = 4
        Const cstCst_Table_Entite As Integer = 5
        Const cstCst_Table_ElementTechnique As Integer = 6

        Const cstCst_Table_Activite As Integer = 8
        Const cstCst_Table_Activite_Famille_Ressource As Integer = 9
        Const cstCst_Table_Activite_Ressource As Integer = 10
        Const cstCst_Table_Activite_Ressource_Reglage As Integer = 11
        Const cstCst_Table_Activite_Ressource_Cadence As Integer = 12
        Const cstCst_Table_Calendrier As Integer = 13
        Const cstCst_Table_ConfigEntite As Integer = 14
        Const cstCst_Table_ConfigElementTechnique As Integer = 15
        Const cstCst_Table_ConfigMarqueur As Integer = 16
        Const cstCst_Table_ModeAffichageRessource As Integer = 17
        Const cstCst_Table_UniteOeuvre As Integer = 18

        Const cstCst_Table_ListeParametrable As Integer = 19
        Const cstCst_Table_ModeAffichage As Integer = 20

        Const cstCst_Table_SysRegistre As Integer = 21
        Const cstCst_Table_DonneesReference As Integer = 22
        Const cstCst_Table_InfoProcess As Integer = 23
        Const cstCst_Table_SysMethodeCalcul As Integer = 24
        Const cstCst_Table_Plugins As Integer = 25
        Const cstCst_Table_RessourceSecondaire As Integer = 26

        ' Consultation mode reports no change unless access is restricted, so the caller is never
        ' asked to save. Creation mode always reports a change, so a new planning is always
        ' offered for saving.
        If Me._ModeSaisie = eModeSaisie.Consultation And Not Me.Acces_Restreint Then Return False
        ' The mode tests come before the cache is built. In these two modes the answer never
        ' depends on dataset state, so no work is done.
        If Me._ModeSaisie = eModeSaisie.Creation Then Return True

        'DPX-389
        If Me._tabHasChange.Count = 0 Then
            ' The cache is built lazily with 28 entries, keys 0 to 27, all False. It is rebuilt
            ' here after f_Datasets_AcceptChanges clears it, so the first call after an accept
            ' starts from a clean cache.
            For i As Int16 = 0 To 27
                Me._tabHasChange.Add(i, False)
            Next
        End If

        ' The restricted group covers tasks, links and the user dataset. A user who passes only
        ' this access test never gets the larger group below checked.
        If Me.Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_ModificationRestreinte) Then
            ' A flag set by an earlier call makes the method return at once. The datasets are
            ' scanned only while no change has yet been cached, and each later call costs a few
            ' dictionary reads.
            For i As Int16 = cstCst_Table_Tache To cstCst_Table_Ressource_Secondaire
                If Me._tabHasChange(i) Then Return True
            Next

            ' These three datasets go through the DatasetTools.HasChanges helper, while the ones
            ' below call the DataSet's own HasChanges. The first changed dataset found sets its
            ' flag and ends the scan, so later datasets are not examined.
            If CalreVo.Kernel.DatasetTools.HasChanges(Me._dsTache) Then
                Me._tabHasChange(cstCst_Table_Tache) = True
                Return True
            End If

            If CalreVo.Kernel.DatasetTools.HasChanges(Me._dsLien) Then
                Me._tabHasChange(cstCst_Table_Lien) = True
                Return True
            End If

            ' The user dataset's change is stored under the key named
            ' cstCst_Table_Ressource_Secondaire (2), not under a key of its own.
            If CalreVo.Kernel.DatasetTools.HasChanges(Me._dsSysUser) Then
                Me._tabHasChange(cstCst_Table_Ressource_Secondaire) = True
                Return True
            End If

        End If

        ' This is checked on its own after the restricted group, so a user with modification
        ' access gets both groups scanned, restricted group first.
        If Me.Utilisateur_Courant.Test_Niveau_Acces(eNiveauAccesUtilisateur.NiveauAcces_Modification) Then
            ' Cached flags 3 to 26 are read before any dataset is queried. A change cached by a
            ' previous call returns True without calling HasChanges again.
            For i As Int16 = cstCst_Table_GroupeRessource To cstCst_Table_RessourceSecondaire
                If Me._tabHasChange(i) Then Return True
            Next

            ' The datasets below are tested in a fixed order. Only the first changed one gets its
            ' flag set, so the cache records one dataset and not the full set of changed ones.
            If Me._dsGroupeRessource.HasChanges Then
                Me._tabHasChange(cstCst_Table_GroupeRessource) = True
                Return True
            End If
            If Me._dsRessource.HasChanges Then
                Me._tabHasChange(cstCst_Table_Ressource) = True
                Return True
            End If
            If Me._dsEntite.HasChanges Then
                Me._tabHasChange(cstCst_Table_Entite) = True
                Return True
            End If
            If Me._dsElementTechnique.HasChanges Then
                Me._tabHasChange(cstCst_Table_ElementTechnique) = True
                Return True
            End If


            If Me._dsActivite.HasChanges Then
                Me._tabHasChange(cstCst_Table_Activite) = True
                Return True
            End If
            If Me._dsActiviteFamilleRessource.HasChanges Then
                Me._tabHasChange(cstCst_Table_Activite_Famille_Ressource) = True
                Return True
            End If
            If Me._dsActiviteRessource.HasChanges Then
                Me._tabHasChange(cstCst_Table_Activite_Ressource) = True
                Return True
            End If
            If Me._dsActiviteRessourceReglage.HasChanges Then
                Me._tabHasChange(cstCst_Table_Activite_Ressource_Reglage) = True
                Return True
            End If
            If Me._dsActiviteRessourceCadence.HasChanges Then
                Me._tabHasChange(cstCst_Table_Activite_Ressource_Cadence) = True
                Return True
            End If


            If Me._dsCalendrier.HasChanges Then
                Me._tabHasChange(cstCst_Table_Calendrier) = True
                Return True
            End If


            If Me._dsConfigEntite.HasChanges Then
                Me._tabHasChange(cstCst_Table_ConfigEntite) = True
                Return True
            End If
            If Me._dsConfigElementTechnique.HasChanges Then
                Me._tabHasChange(cstCst_Table_ConfigElementTechnique) = True
                Return True
            End If
            If Me._dsConfigMarqueur.HasChanges Then
                Me._tabHasChange(cstCst_Table_ConfigMarqueur) = True
                Return True
            End If

            If Me._dsModeAffichageRessource.HasChanges Then
                Me._tabHasChange(cstCst_Table_ModeAffichageRessource) = True
                Return True
            End If


            If Me._dsUniteOeuvre.HasChanges Then
                Me._tabHasChange(cstCst_Table_UniteOeuvre) = True
                Return True
            End If

            If Me._dsListeParametrable.HasChanges Then
                Me._tabHasChange(cstCst_Table_ListeParametrable) = True
                Return True
            End If

            ' dans une view , on n'execute pas le accept changes de l'utilisateur alors on ne propose pas de le conserver
            ' les changements sur le mode d'affichage par défaut ne sont pas pris en compte
            For Each p_drwModeAffichage As dsModeAffichage.MODE_AFFICHAGERow In Me._dsModeAffichage.MODE_AFFICHAGE.Rows
                ' The row state is tested before ID_MODE_AFFICHAGE is read. Added or modified rows
                ' count as a change only when they are not the default mode 1, so the edits
                ' written by f_Datasets_Initialiser_Affichage_Defaut alone never trigger a save
                ' prompt.
                If p_drwModeAffichage.RowState = DataRowState.Modified Or p_drwModeAffichage.RowState = DataRowState.Added Then
                    If p_drwModeAffichage.ID_MODE_AFFICHAGE <> 1 Then
                        Me._tabHasChange(_NBMAXELEMENT) = True
                        Return True
                    End If
                End If
                ' Deleted rows are handled apart and never have their ID read, because a deleted
                ' DataRow throws when its current values are accessed. Any deletion counts as a
                ' change, whatever the row's ID.
                If p_drwModeAffichage.RowState = DataRowState.Deleted Or p_drwModeAffichage.RowState = DataRowState.Detached Then
                    Me._tabHasChange(_NBMAXELEMENT) = True
                    Return True
                End If

            Next

            ' The datasets from here on mark their flags with offsets from _NBMAXELEMENT instead
            ' of the local constants declared above.
            If Me._dsSysRegistre.HasChanges Then
                Me._tabHasChange(_NBMAXELEMENT + 1) = True
                Return True
            End If

            If Me._dsDonneesReference.HasChanges Then
                Me._tabHasChange(_NBMAXELEMENT + 2) = True
                Return True
            End If
            If Me._dsConfigInfoProcess.HasChanges Then
                Me._tabHasChange(_NBMAXELEMENT + 3) = True
                Return True
            End If
            If Me._dsMethodesCalcul.HasChanges Then
                Me._tabHasChange(_NBMAXELEMENT + 4) = True
                Return True
            End If
            ' With p_blnExclureDSPlugin True, plugin changes are ignored entirely: no flag is set
            ' and the scan goes on to the secondary resource dataset.
            If Not p_blnExclureDSPlugin Then
                If Me._dsPlugin.HasChanges Then
                    Me._tabHasChange(_NBMAXELEMENT + 5) = True
                    Return True
                End If
            End If
            If Me._dsRessourceSecondaire.HasChanges Then
                Me._tabHasChange(_NBMAXELEMENT + 6) = True
                Return True
            End If

        End If

        ' This is reached when the mode is neither consultation nor creation, the user passes
        ' neither access test, or no checked dataset and no cached flag shows a change.
        Return False

    End Function

    ''' <summary>
    ''' accepte les changements du datasets
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_Datasets_AcceptChanges() As Boolean

        ' accept all dataset
        Try

            ' Each of the 26 datasets is accepted in turn, so pending added, modified and deleted
            ' rows become their new originals. This includes the user dataset, which the
            ' restricted-group check reads. The change cache is cleared only after the last accept
            ' succeeds.
            Me._dsTache.AcceptChanges()
            Me._dsLien.AcceptChanges()
            Me._dsGroupeRessource.AcceptChanges()
            Me._dsRessource.AcceptChanges()
            Me._dsEntite.AcceptChanges()
            Me._dsElementTechnique.AcceptChanges()
            Me._dsActivite.AcceptChanges()
            Me._dsActiviteFamilleRessource.AcceptChanges()
            Me._dsActiviteRessource.AcceptChanges()
            Me._dsActiviteRessourceReglage.AcceptChanges()
            Me._dsActiviteRessourceCadence.AcceptChanges()
            Me._dsCalendrier.AcceptChanges()
            Me._dsConfigEntite.AcceptChanges()
            Me._dsConfigElementTechnique.AcceptChanges()
            Me._dsConfigMarqueur.AcceptChanges()
            Me._dsModeAffichage.AcceptChanges()
            Me._dsModeAffichageRessource.AcceptChanges()
            Me._dsUniteOeuvre.AcceptChanges()
            Me._dsListeParametrable.AcceptChanges()
            Me._dsSysRegistre.AcceptChanges()
            Me._dsSysUser.AcceptChanges()
            Me._dsDonneesReference.AcceptChanges()
            Me._dsConfigInfoProcess.AcceptChanges()
            Me._dsMethodesCalcul.AcceptChanges()
            Me._dsPlugin.AcceptChanges()
            Me._dsRessourceSecondaire.AcceptChanges()

            'DPX-389
            Me._tabHasChange.Clear()

        Catch ex As System.Exception
            ' On an exception, the datasets accepted before the failing one stay accepted and the
            ' cache is kept. The message is stored in _strDerniereErreur for the caller, and False
            ' is returned.
            Me._strDerniereErreur = ex.Message
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Démarer le suivi du changement
    ''' modif appliqée à chaque enregisterment
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Datasets_SetRowsAdded()

        ' Applies DatasetTools.SetRowsAdded to each listed dataset, in the same order as the
        ' accept list. The registry and user datasets are not passed here.
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsTache)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsLien)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsGroupeRessource)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsRessource)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsEntite)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsElementTechnique)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsActivite)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsActiviteFamilleRessource)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsActiviteRessource)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsActiviteRessourceReglage)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsActiviteRessourceCadence)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsCalendrier)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsConfigEntite)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsConfigElementTechnique)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsConfigMarqueur)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsModeAffichage)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsModeAffichageRessource)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsUniteOeuvre)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsListeParametrable)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsDonneesReference)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsConfigInfoProcess)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsMethodesCalcul)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsPlugin)
        CalreVo.Kernel.DatasetTools.SetRowsAdded(Me._dsRessourceSecondaire)

    End Sub


    ''' <summary>
    ''' initialisation du dataset
    ''' ajout par defaut si necessaire des differentes entité au dataset
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Datasets_Initialiser()

        ' -) Initialisation du Dataset des Registres
        Me.f_Datasets_Initialiser_Registres()


        ' -) Initialisation du Dataset des modes d'affichage
        Dim _drwModeAff As dsModeAffichage.MODE_AFFICHAGERow
        ' _blnInsert records whether the default-mode row was created here. Only such a new row
        ' may be added to the table, since adding a row that already belongs to a DataTable
        ' throws.
        Dim _blnInsert As Boolean
        ' Display mode 1 is the default view. This lookup and the insert below ensure it exists,
        ' which f_Datasets_Initialiser_Affichage_Defaut and the change detection above rely on.
        _drwModeAff = Me._dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1)
        If _drwModeAff IsNot Nothing Then

            ' le mode d'affichage existe en base
            _blnInsert = False

        Else

            ' le mode d'affichage n'existe pas en base, il faut le créer
            _drwModeAff = Me._dsModeAffichage.MODE_AFFICHAGE.InitNewRow(1)
            ' InitNewRow(1) builds a row carrying ID 1 that is not yet attached. It joins the
            ' table through the Rows.Add call guarded by _blnInsert.
            _blnInsert = True

        End If
        ' Adding the row gives it the Added state. f_Datasets_HasChanges ignores added or modified
        ' rows with ID 1, so this insert alone does not make the planning look changed.
        If _blnInsert Then
            Me._dsModeAffichage.MODE_AFFICHAGE.Rows.Add(_drwModeAff)
        End If

        'PRQA S 1800 2
        If _oDataBasePlanning IsNot Nothing AndAlso Me._oDataBasePlanning.DataConnection IsNot Nothing Then

            ' The data-config object is created once, on first initialisation with a live
            ' connection, and reused on later calls. Without a database or connection, the units
            ' of work are not loaded, and the inactive-marker label below is still set.
            If Me._oDataConfig Is Nothing Then Me._oDataConfig = New claDataConfig(Me._oDataBasePlanning)

            ' Init des Unités d'oeuvre
            'PRQA S 3000 6
            If Not Me._oDataConfig.Fill_Liste_UniteOeuvre(Me._dsUniteOeuvre) Then

                ' erreur : 0 unité d'oeuvre de retourné
                Me.f_Afficher_Message_Erreur(Me._oDataConfig.ErrorMsg)
                ' When the unit-of-work list fails to fill, the error is shown and initialisation
                ' stops here, so the inactive-marker label below is not set for this run.
                Exit Sub

            End If

        End If


        ' -) Initialisation des Libéllé
        'PRQA S 3000 2
        Me.dsConfigMarqueur.CONFIG_MARQUEUR.Lib_Inactif = Me._oBag.Local.GetText(
        CInt(My.Resources.ID_RES), "_#0086", "Inactif")


    End Sub

    ''' <summary>
    ''' Initialise le dataset registre
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Datasets_Initialiser_Registres()

        ' --------------------------------------------------------
        '00 - Initialisation Palette de couleur
        Dim _oPaletteDPDefaut As New claPaletteDP()


        ' --------------------------------------------------------
        ' 01 - Initialisation des pramametres dans le registre

        ' Verifie s'il y a 0 car le registre n'est pas initialisé
        If Me._dsSysRegistre.SYS_REGISTRE.Rows.Count > 0 Then Exit Sub

        ' DIRECTPLANNING 4.0.0.0 - Initialisation de la version
        With Me.SysRegistre
            ' Nothing here runs when SYS_REGISTRE already holds rows. Settings loaded from an
            ' existing database are never overwritten, and f_Datasets_Initialiser_Ordo runs only
            ' for an empty registry. The database version and revision are written first.
            .Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base, "4.0.0")
            .Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Revision_Base, 0)
        End With

        ' -) PARAMETRES DU PLANNING
        With Me.SysRegistre

            ' Mode Aide
            .Mode_Aide_Planification = False

            ' Mode de la planification
            .Mode_Calage_Gauche = False
            ' Both alignment modes are set False, so a new planning starts with neither left nor
            ' right alignment.
            .Mode_Calage_Droite = False


            ' Date
            .Date_Debut_Ordonnancement = DateTimeTools.NowInMinutes()
            ' The end date is 100 days after the current time, taken in whole minutes, matching
            ' Delta_Jours_Ordonancement below. For example, a start at 08:30 on day D gives an end
            ' at 08:30 on day D+100.
            .Date_Fin_Ordonnancement = DateTimeTools.NowInMinutes.AddDays(100)
            ' This must stay equal to the day gap between the two dates above if either is
            ' changed.
            .Delta_Jours_Ordonancement = 100
            ' The marker width is passed as a Short (15), so the registry gets that type rather
            ' than an Integer.
            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Largeur_Marqueurs, CShort(15))
            ' DIRECTPLANNING 3.0.7 : confirmation patch
            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_2_0_0_1, True)

        End With

        ' -) Ordonnancement
        Me.f_Datasets_Initialiser_Ordo()

    End Sub

    ''' <summary>
    ''' initialisation des libellés propres au metier
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Datasets_Initialiser_Ressource_1()

        ' -) Ressource Identifiant Section du Type Section
        ' Libéllé Section
        ' Libéllé Code Section
        ' Libéllé Libéllé Section
        ' Libéllé Ressource
        ' Libéllé Code Ressource
        ' Libéllé Code Libéllé
        If Me.Type_Planning = eTypePlanning.Industrie Then

            ' In an industry-type planning, the six resource labels use section and machine
            ' wording. Each label is a localised text fetched with a resource key and a literal
            ' label, then stored in the registry under its key.
            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Groupe_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0087", "Section"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0088", "Code section"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0089", "Libellé section"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0090", "Machine"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Cod_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0091", "Code machine"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Lib_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0092", "Libellé machine"))

        Else

            ' Any other planning type writes the same six registry keys with grouping and resource
            ' wording. The keys are identical in both branches, so exactly one vocabulary is
            ' stored.
            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Groupe_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0093", "Groupement"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0094", "Code groupement"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0095", "Libellé groupement"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0096", "Ressource"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Cod_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0097", "Code ressource"))

            Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                               eSousChapitreSysRegistre_General.Ressource,
                                               eCleSysRegistre_Ressource.Label_Lib_Ressource,
                                               Me._oLocal.GetText(CInt(My.Resources.ID_RES), "_#0098", "Libellé ressource"))

        End If

    End Sub

    'PRQA S 3240 -- cette methode sera utilisee pour la Version Pro

    ''' <summary>
    ''' cree un utilisateur dans le dataset
    ''' puis le sauvegarde en base
    ''' avec le login Planificateur ou superuser
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_Creer_Utilisateur() As Boolean
        ' Creates or resets the user with ID 0 in the user dataset. When the row already exists,
        ' its fields are overwritten in place. When it does not, a new row is filled first and
        ' added only at the end.
        Dim _drwUSer As dsSysUser.SYS_USERRow
        Dim _blnSave As Boolean

        ' -) declaration
        _blnSave = False
        Dim _oCrypt As ClaCryptographie = New ClaCryptographie("<encryption-key>", "<encryption-salt>")
        ' The row is looked up by primary key 0. A row found here is already in the table and must
        ' not be added a second time, which is what _blnSave prevents.
        _drwUSer = Me.dsSysUser.SYS_USER.FindByID_USER(0)

        ' -) creation d'une nouvelle ligne
        ' si elle n'existe pas
        If _drwUSer Is Nothing Then
            ' NewSYS_USERRow only builds a detached row from the table schema. It becomes part of
            ' the dataset only through AddSYS_USERRow below.
            _drwUSer = Me.dsSysUser.SYS_USER.NewSYS_USERRow()
            _blnSave = True
        End If

        ' -) add login/password admin
        _drwUSer.ID_USER = 0
        ' Every field is assigned, including on an existing row, so any earlier values for user 0
        ' are replaced.
        _drwUSer.FLAG_ACTIF = True
        _drwUSer.NOM = "Administrateur"
        _drwUSer.PRENOM = ""
        _drwUSer.LOGIN = "Admin"
        ' This plain value is replaced by the encrypted form just below when encryption succeeds.
        ' If encryption fails, the exception leaves a new row un-added, while an existing row
        ' keeps the fields already assigned above.
        _drwUSer.PASSWORD = "admin"
        _drwUSer.PRIVILEGES = 31L
        _drwUSer.NIVEAU_ACCES_PLANNING = 4
        _drwUSer.EMAIL = ""
        _drwUSer.ID_MODE_AFFICHAGE_DEFAUT = 1 ' on initialise avec le mode d'affichage par defaut

        ' On success, ChaineEncryptee holds the encrypted form of the string passed to
        ' EncrypteChaine, and it becomes the stored password.
        If _oCrypt.EncrypteChaine("admin") Then
            _drwUSer.PASSWORD = _oCrypt.ChaineEncryptee
        Else
            ' Failure is signalled by an exception rather than a False return, so callers must
            ' catch it. This function's only return is True.
            Throw New Exception("Error While Cripting password")
        End If


        ' -) add en dataset
        If _blnSave Then
            ' Only a row created in this call is added, and it is added after all its fields and
            ' the encrypted password are set.
            Me.dsSysUser.SYS_USER.AddSYS_USERRow(_drwUSer)
        End If

        ' Reaching this line means the row is filled. Every failure path leaves through the
        ' exception above.
        Return True
    End Function
    'PRQA S 3240 ++

    Private Function f_Datasets_Initialiser_Calendrier() As Object

        ' Performs no initialisation and always returns True, boxed in the Object return type.
        Return True

    End Function

    ''' <summary>
    ''' Writes the default view settings into display mode row 1. It must run after
    ''' f_Datasets_Initialiser or a load has put that row in the dataset.
    ''' </summary>
    Public Function f_Datasets_Initialiser_Affichage_Defaut() As Object
        Dim __oConfigEntite As claAppGestionConfigEntite = Nothing
        Dim _blnIsPlanning As Boolean = False

        ' The row is found by its primary key, 1.
        Dim drwModeAffichageDefaut As dsModeAffichage.MODE_AFFICHAGERow = dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1)

        ' The missing row is reported as an exception, not as a return value, because every
        ' setting below is written into that row.
        If drwModeAffichageDefaut Is Nothing Then Throw New Exception("Internal error : the default view mode is not present")

        With drwModeAffichageDefaut
            'affichage par défaut
            .LIB_MODE_AFFICHAGE = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0099", "Par défaut")
            ' Each zone is a key built by claZoneDonnee.BuildUniqueKey from a field prefix, a
            ' table name and two numbers. Tasks are coloured by resource code, grouped by
            ' resource-group code, labelled and sorted by that group, and projected on resources
            ' in the same way.
            .ZONE_COULEUR_TACHE = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0)
            .FLAG_ACTIVE_COULEUR_DEGRADEE = True
            .ZONE_GROUPEMENT = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 1, 0)
            .ZONE_GROUPEMENT_AFFICHAGE = claZoneDonnee.BuildUniqueKey("LIB", "GROUPE_RESSOURCE", 1, 0)
            .ZONE_GROUPEMENT_TRI = claZoneDonnee.BuildUniqueKey("ORDRE", "GROUPE_RESSOURCE", 1, 0)
            .FLAG_TRI_ASC_GROUPEMENT = True
            .ZONE_PROJECTION = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0)
            .ZONE_PROJECTION_AFFICHAGE = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 1, 0)
            .ZONE_PROJECTION_TRI = claZoneDonnee.BuildUniqueKey("ORDRE", "RESSOURCE", 1, 0)
            .FLAG_TRI_ASC_PROJECTION = True
            .NB_LIGNE_PAR_TACHE = 2
            ' Layer 1 shows the task label (LIB on TACHE with 0 and 0).
            .ZONE_LAYER_1_A = claZoneDonnee.BuildUniqueKey("LIB", "TACHE", 0, 0)

            ' Entity numbers 1 to 10 are tried in order, and the first one accepted by
            ' claAppGestionConfigEntite.Factory decides the layer-2 text. For example, if 1 and 2
            ' fail and 3 succeeds, layer 2 shows entity 3's label.
            For i As Integer = 1 To 10 'PRQA S 2513
                ' Factory is given the current application, the entity number and __oConfigEntite
                ' by reference, with False as its last argument. Only its Boolean result is used
                ' here.
                If claAppGestionConfigEntite.Factory(Me, i, __oConfigEntite, False) And i <= 10 Then 'PRQA S 2513
                    .ZONE_LAYER_2_A = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", i, 0)
                    _blnIsPlanning = True
                    Exit For
                End If
            Next

            ' When none of the ten entity numbers is accepted, layer 2 falls back to the task ID,
            ' so the layer is always filled.
            If Not _blnIsPlanning Then
                .ZONE_LAYER_2_A = claZoneDonnee.BuildUniqueKey("ID", "TACHE", 0, 0)
            End If

            'layer 1 : couleur tiret, avancement etc
            .FLAG_AFFICHE_VERROU = True
            .FLAG_AFFICHE_ALERTE = True
            .FLAG_AFFICHE_GRILLE = True
            .FLAG_AFFICHE_JAUGE = True
            .FLAG_ECHELLE_TEMPS_CONDENSEE = True
            .FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT = False
            .NUM_LIGNE_ALERTE = 2

            'layer 2 : echelle de temps
            .NUM_ECHELLE_TEMPS = 2

            'layer 4 : marqueurs
            .FLAG_AFFICHE_MARQUEUR_1 = True
            .FLAG_AFFICHE_MARQUEUR_2 = True
            .FLAG_AFFICHE_MARQUEUR_3 = True
            .FLAG_AFFICHE_MARQUEUR_4 = True
            .FLAG_AFFICHE_MARQUEUR_5 = True
            .FLAG_AFFICHE_MARQUEUR_6 = True
            .FLAG_AFFICHE_MARQUEUR_7 = True
            .FLAG_AFFICHE_MARQUEUR_8 = True
            .FLAG_AFFICHE_MARQUEUR_9 = True
            .FLAG_AFFICHE_MARQUEUR_10 = True
            ' All ten markers are switched on. The text size and the colour below are fixed
            ' values, not read from the registry.
            .TAILLE_TEXTE = 300

            'couleur Creneaux INACTIF
            .COULEUR_ZONES_INACTIVITE = Color.FromArgb(170, 170, 255).ToArgb()
            ' Inactive zones use the single ARGB colour above, with no gradient.
            .FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE = False
            'affichage regle
            .FLAG_AFFICHE_LAYER_REGLAGE = True

        End With
        ' Clearing the local variable only drops this reference. The row itself stays in the table
        ' with the values just written.
        drwModeAffichageDefaut = Nothing
        Return True
    End Function

    ''' <summary>
    ''' charge toute les tables declarées dans 
    ''' la fonction virtuel DatasetsCharger
    ''' on distingue systématiquement deux cas
    '''  -I    le dataset est chargué complétement (aucun WHERE)
    '''  -II   le dataset ne charge que des données de travails (WHERE SELECTED)
    '''
    ''' </summary>
    ''' <returns>RETURN False si une erreur est survenue</returns>
    ''' <remarks></remarks>
    Private Function f_Datasets_Charger() As Boolean


        ' -) Fermeture des Donnees du Dataset en cours
        If Not Me.f_Dataset_Vider() Then
            ' Emptying must succeed before anything is created or loaded. On failure the loaded
            ' data is left as it was and no event is raised.
            Return False
        End If

        ' la création et l'initialisation du dataset
        Me.f_Datasets_Creer()

        ' on charge TOUS les Dataset
        If Not Me.f_Datasets_Charger_Par() Then
            ' When loading fails, False is returned before the event, so subscribers only see
            ' Fin_Chargement_DataSet after a complete load.
            Return False
        End If

        ' levé d'un event lorsque le dataset est fini de charger
        ' particulierement utile sur les mode_affichage 
        ' car les groupement et regroupement sont stocké dans des string
        RaiseEvent Fin_Chargement_DataSet(Me, EventArgs.Empty)

        ' True means emptying, creation and loading all succeeded, and the end-of-load event has
        ' been raised.
        Return True
    End Function

    ''' <summary>
    ''' conversion des types de données 
    ''' </summary>
    ''' <param name="p_TypeZone"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function f_SetTypeZone(ByVal p_TypeZone As eNumTypeZone) As System.Type
        ' Initialise le Type de la zone par défaut
        Dim _Type As System.Type = GetType(String)

        ' Maps a zone type to the CLR type of its data column. For example, Decimale3 gives
        ' Decimal and Date_Simple gives DateTime. Any zone type not listed keeps the String
        ' default.
        Select Case p_TypeZone
            Case eNumTypeZone.CheckBox
                _Type = GetType(Boolean)
            Case eNumTypeZone.Date_Heure, eNumTypeZone.Date_Simple
                _Type = GetType(DateTime)
            Case eNumTypeZone.Decimale2, eNumTypeZone.Decimale3
                _Type = GetType(Decimal)
            Case eNumTypeZone.Entier
                _Type = GetType(Integer)
        End Select

        ' Never returns Nothing, because String is set before the Select Case.
        Return _Type
    End Function

    ''' <summary>
    ''' vide tous les datasets
    ''' avant le rechargement
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_Dataset_Vider() As Boolean

        ' Any exception raised while emptying returns False without storing a message in
        ' _strDerniereErreur, unlike f_Datasets_AcceptChanges.
        Try

            ' The task dataset stands for the whole set. When it is Nothing, as before the first
            ' f_Datasets_Creer, nothing is cleared and True is returned.
            If Me._dsTache IsNot Nothing Then

                ' DataSet.Clear removes every row from every table, while the dataset objects and
                ' their schemas stay in place for f_Datasets_Creer and loading.
                Me._dsTache.Clear()
                Me._dsLien.Clear()
                Me._dsTache.Clear()
                Me._dsActiviteRessourceCadence.Clear()
                Me._dsActiviteRessourceReglage.Clear()
                Me._dsActiviteRessource.Clear()
                Me._dsActiviteFamilleRessource.Clear()
                Me._dsActivite.Clear()
                Me._dsGroupeRessource.Clear()
                Me._dsRessource.Clear()
                Me._dsEntite.Clear()
                Me._dsElementTechnique.Clear()
                Me._dsCalendrier.Clear()
                Me._dsConfigEntite.Clear()
                Me._dsConfigElementTechnique.Clear()
                Me._dsConfigMarqueur.Clear()
                Me._dsModeAffichage.Clear()
                Me._dsModeAffichageRessource.Clear()

                'PRQA S 3240 5
                ' Utilisateur
                Me._dsSysUser.Clear()

                'DP-198
                Me._dsSysRegistre.Clear()
                Me._dsDonneesReference.Clear()
                Me._dsConfigInfoProcess.Clear()
                Me._dsMethodesCalcul.Clear()
                Me._dsPlugin.Clear()
                Me._dsRessourceSecondaire.Clear()

            End If

        Catch ex As System.Exception
            ' The datasets cleared before the failure stay empty. The caller sees only False.
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' True si les données des utilisateurs
    ''' ont été chargé avec succes
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_DatasetCharger_Utilisateur() As Boolean

        ' Any exception while creating or filling returns False, and the message is not kept.
        Try
            ' On charge les Données concernant les utilisateurs
            Me._dsSysUser = New dsSysUser
            ' _dsSysUser is replaced by a new instance rather than cleared. Code still holding the
            ' previous instance keeps the old one, so references must be read again after this
            ' call.
            Me._oDataUSer = New claDataSysUSer(Me._oDataBasePlanning)
            Me._oDataUSer.Fill_SysUser(Me._dsSysUser)

        Catch ex As Exception
            ' If Fill_SysUser throws, _dsSysUser and _oDataUSer already point to their new objects
            ' and the user dataset stays as the fill left it.
            Return False
        End Try


        Return True
    End Function

#End Region

End Class
End Namespace
