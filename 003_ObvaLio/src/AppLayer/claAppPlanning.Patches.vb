' Applies one-time data corrections to the planning's in-memory datasets and registry values, and
' builds a per-information-process table of tasks. f_Planning_MiseAJour_Patches runs the patches
' in a fixed order between two progress-bar updates and ignores their Boolean results, so one
' failed patch does not stop the later ones. Apart from f_Patch_Ordre_Jour_Type, each patch shown
' first tests its own flag under the Patch sub-chapter and returns at once if it is set. It sets
' that flag only after its rows have been rewritten, so a patch that throws or stops early runs
' again on the next load. Messages to the user are shown with the progress bar stopped and then
' restarted.
Imports System.Drawing
Imports System.Windows.Forms
Imports CalreVo.Kernel
Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot


    ''' <summary>
    ''' For each configured information process, registers an empty Hashtable in _tabIp under its
    ''' NUM_INFO_PROCESS, then builds a manager for each of its tasks through the Factory and saves
    ''' the ones that validate.
    ''' </summary>
    Public Sub Charger_Collection_IP()

        Dim oConfig_Info_ProcessRow As dsConfigInfoProcess.CONFIG_INFO_PROCESSRow
        Dim aMyTasksRow() As dsTache1.TACHE_INFO_PROCESSRow
        Dim oMyTaskRow As dsTache1.TACHE_INFO_PROCESSRow
        Dim objClaAppGestionTacheInformationProcess As claAppGestionTacheInformationProcess = Nothing

        For Each oConfig_Info_ProcessRow In _dsConfigInfoProcess.CONFIG_INFO_PROCESS.Rows

            ' Selects only current (not deleted) task rows of this process, sorted by ID_TACHE;
            ' the process number is concatenated unquoted, so the filter relies on it being
            ' numeric.
            aMyTasksRow = CType(_dsTache.TACHE_INFO_PROCESS.Select(_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName & " =  " & oConfig_Info_ProcessRow.NUM_INFO_PROCESS, _dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName, DataViewRowState.CurrentRows), dsTache1.TACHE_INFO_PROCESSRow())

            ' The table is sized to the task count plus 500 spare slots, so it is created even for
            ' a process with no tasks.
            _tabIp.Add(oConfig_Info_ProcessRow.NUM_INFO_PROCESS, New Hashtable(aMyTasksRow.Length + 500))

            For Each oMyTaskRow In aMyTasksRow

                ' The manager used below is the object the Factory call leaves in
                ' objClaAppGestionTacheInformationProcess; a False result skips the task without
                ' saving anything.
                If ObvaLio.claAppGestionTacheInformationProcess.Factory(Me, oMyTaskRow.ID_TACHE, oMyTaskRow.NUM_INFO_PROCESS, objClaAppGestionTacheInformationProcess) = True Then

                    With objClaAppGestionTacheInformationProcess
                        ' Enregistrer is reached only when Valider succeeds, so a task that fails
                        ' validation is left unsaved.
                        If .Valider = True Then
                            objClaAppGestionTacheInformationProcess.Enregistrer()
                        End If

                    End With

                End If

            Next oMyTaskRow

        Next oConfig_Info_ProcessRow

    End Sub

    ''' <summary>
    ''' The getter always returns Nothing and the setter discards its value, so nothing can be
    ''' stored or read back through this property.
    ''' </summary>
    Public Property claAppGestionTacheInformationProcess() As claAppGestionTacheInformationProcess
        Get
            Return Nothing
        End Get
        Set(ByVal value As claAppGestionTacheInformationProcess)
        End Set
    End Property

    ''' <summary>
    ''' Same shape as above: reading gives Nothing and assigning has no effect.
    ''' </summary>
    Public Property claAppGestionCalendrier() As claAppGestionCalendrier
        Get
            Return Nothing
        End Get
        Set(ByVal value As claAppGestionCalendrier)
        End Set
    End Property


    ''' <summary>
    ''' Same shape as above: reading gives Nothing and assigning has no effect.
    ''' </summary>
    Public Property claAppGestionTache() As claAppGestionTache
        Get
            Return Nothing
        End Get
        Set(ByVal value As claAppGestionTache)
        End Set
    End Property

    ''' <summary>
    ''' Patch de changement de version
    ''' </summary>
    Public Sub f_Planning_MiseAJour_Patches()

        ' Nouvelle méthode pour barre de progression équivalente à la V2
        If _oBag.Progression.Visible Then
            ' Moves the first progress stage to 25 with a localized label; the third argument is
            ' the text used when the resource id has no translation.
            _oBag.Progression.ModifierProgression1(25, _oBag.Local.GetText(My.Resources.ID_RES, "_#1283", "Application des patchs"))
        End If

        ' f_Patch_2_0_0_1 is a Sub with no Try, so an exception in it escapes this method and no
        ' later patch runs; the other calls are functions that catch their own errors.
        f_Patch_2_0_0_1()
        f_Patch_Ordre_Jour_Type()

        'Patch de la version 2.2.0.0
        f_Patch_Mise_Ajour_Couleur_2_2_0()
        ' Runs after the colour patch and before the alert rebuild, in the order listed here.
        f_Patch_EtatTache()
        f_Patch_Alertes_2_2_0()

        'Patch de la version 2.2.0.1
        f_Patch_Exculsion_Mode_Affichage()

        f_Patch_Alerte_Manuelle()

        ' Rewrites ERP task codes before the resource patches; it works only on the task table and
        ' the registry flag.
        f_Patch_Subdivision_Id_ERP()
        f_Patch_Ressource_3_1_0()

        f_Patch_Jours_Feries()
        f_Patch_Active_Methodes_Calucul()
        f_Patch_Alertes_3_3_0()
        f_Patch_Mode_Calcul_Taches_3_8_0()
        f_patch_Format_export_3_9_2()

        ' Last patch in the sequence; it ensures the default secondary-resource family with key 0
        ' exists.
        f_Patch_Ressource_3_10_0()

        ' Nouvelle méthode pour barre de progression équivalente à la V2
        If _oBag.Progression.Visible Then
            ' Closes the progress stage opened at the start of this method.
            _oBag.Progression.ModifierProgression2()
        End If

    End Sub


    ''' <summary>
    ''' Patch de la version 2.0.0.1
    ''' </summary>
    Public Sub f_Patch_2_0_0_1()

        Dim drSysRegistre As dsSysRegistre.SYS_REGISTRERow
        Dim dtDate_Creation As Date
        Dim dtDate_Modification As Date
        Dim dtDebutOrdo As Date
        Dim dtFinOrdo As Date
        Dim lAnnee_Bissextile As Boolean
        Dim lAnnee_Bissextile_DateDebutOrdo As Boolean
        Dim lAnnee_Bissextile_DateFinOrdo As Boolean
        Dim lAnnee_Bissextile_Creation As Boolean
        Dim eCode_Patch As Short

        Dim strResult As String = ""

        ' Reads the raw stored text of the scheduling start date; if the row is missing, strResult
        ' stays empty.
        drSysRegistre = _dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription(eChapitreSysRegistre.Configuration_General), claEnumAcces.GetDescription(eCleSysRegistre_Planification.Date_Debut_Ordonnancement), claEnumAcces.GetDescription(eSousChapitreSysRegistre_General.Planification))
        If Not drSysRegistre Is Nothing Then
            strResult = drSysRegistre.VALEUR
        End If

        ' Runs when the patch flag is unset or when the stored start date has no "T", as in an ISO
        ' date-time. A missing row leaves strResult empty, so the patch also runs then, even if
        ' its flag is already set.
        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_2_0_0_1) <> True OrElse Not strResult.Contains("T") Then

            ' Each flag is reset here and tested after its read below, so its value comes from the
            ' matching f_Get_Valeur_Registre_Sans_Date_ISO call.
            lAnnee_Bissextile_Creation = False
            lAnnee_Bissextile = False
            lAnnee_Bissextile_DateDebutOrdo = False
            lAnnee_Bissextile_DateFinOrdo = False

            ' eCode_Patch picks the outcome: -1 swaps day and month on flagged dates, 0 resets the
            ' dates to now and the default window, 1 keeps them as read.
            eCode_Patch = 0

            dtDate_Modification = CDate(_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Modification, lAnnee_Bissextile, True))
            dtDate_Creation = CDate(_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Creation, lAnnee_Bissextile_Creation, True))
            dtDebutOrdo = CDate(_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Ordonnancement, lAnnee_Bissextile_DateDebutOrdo, True))

            dtFinOrdo = CDate(_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Ordonnancement, lAnnee_Bissextile_DateFinOrdo, True))

            ' If any of the modification, start or end flags is off, the swap branch is chosen and
            ' the remaining checks are skipped.
            If Not lAnnee_Bissextile OrElse Not lAnnee_Bissextile_DateDebutOrdo OrElse Not lAnnee_Bissextile_DateFinOrdo Then
                eCode_Patch = -1
            End If

            If eCode_Patch = 0 Then

                ' A day above 12 cannot be a swapped month, so the dates are kept as read; for
                ' example a day of 25 can only be a day.
                If dtDate_Modification.Day > 12 OrElse dtDebutOrdo.Day > 12 OrElse dtFinOrdo.Day > 12 Then
                    eCode_Patch = 1
                End If
            End If

            If eCode_Patch = 0 Then
                ' The window is rejected when the end, moved back by Delta_Jours_Ordonancement
                ' days, falls before the start. For example, with a delta of 30 and an end only 20
                ' days after the start, this gives -1.
                If dtFinOrdo.AddDays(0 - _oSysRegistre.Delta_Jours_Ordonancement) < dtDebutOrdo Then
                    eCode_Patch = -1
                End If
            End If

            If eCode_Patch = 0 Then
                ' A modification date later than today is taken as misread and sends the dates to
                ' the swap branch.
                If dtDate_Modification.Date > Today Then
                    eCode_Patch = -1
                End If
            End If

            If eCode_Patch = 0 Then
                ' The creation date is compared only when its own flag is off; a modification
                ' before creation also gives -1.
                If Not lAnnee_Bissextile_Creation Then
                    If dtDate_Modification < dtDate_Creation Then
                        eCode_Patch = -1
                    End If
                End If
            End If

            Select Case eCode_Patch
                Case -1

                    ' Only the dates whose flag is set are swapped, each through
                    ' f_Patch_Intervertir_Jour_Mois by reference.
                    If lAnnee_Bissextile Then
                        f_Patch_Intervertir_Jour_Mois(dtDate_Modification)
                    End If

                    If lAnnee_Bissextile_DateDebutOrdo Then
                        f_Patch_Intervertir_Jour_Mois(dtDebutOrdo)
                    End If

                    If lAnnee_Bissextile_DateFinOrdo Then
                        f_Patch_Intervertir_Jour_Mois(dtFinOrdo)
                    End If

                    If lAnnee_Bissextile_Creation Then
                        f_Patch_Intervertir_Jour_Mois(dtDate_Creation)
                    End If

                Case 0

                    ' Start and modification both become now, and the end becomes now plus the
                    ' default window length.
                    dtDate_Modification = Now()
                    dtDebutOrdo = dtDate_Modification

                    dtFinOrdo = dtDebutOrdo.AddDays(_oSysRegistre.Delta_Jours_Ordonancement)

                    ' The creation date is replaced only when its flag is set; otherwise it is
                    ' written back unchanged.
                    If lAnnee_Bissextile_Creation Then
                        dtDate_Creation = dtDate_Modification
                    End If

                    ' In service mode there is no message, and the planning-aid switch keeps its
                    ' value. Otherwise the aid is turned off and the user is told, with the
                    ' progress bar paused around the modal box.
                    If Type_Planning <> eTypePlanning.Service_Service Then

                        _oBag.Progression.Stop()
                        _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Aide_Planification, False, True)
                        f_Afficher_Message(_oBag.Local.GetText(My.Resources.ID_RES, "_#1110", "Suite au patch 2.0.7.1 l'aide à la planification a été désactivée.%/Merci de vérifier votre date de début d'aide à la planification avant de la réactiver."), _oBag.Local.GetText(My.Resources.ID_RES, "_#1145", "Application d'un patch"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        _oBag.Progression.Start()

                    End If

                ' Case 1 changes nothing, so the dates read above are written back as they are.
                Case 1

            End Select

            ' All four dates are written back whatever the outcome, each passing True like the
            ' reads above.
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Creation, dtDate_Creation, True)
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Modification, dtDate_Modification, True)
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Ordonnancement, dtDebutOrdo, True)
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Ordonnancement, dtFinOrdo, True)

            ' Every user's stored last planning date is reset to the 31/12/1899 marker in ISO
            ' form, and the current user's preference is reset just after.
            For Each drSysUser As dsSysUser.SYS_USER_REGISTRERow In _dsSysUser.SYS_USER_REGISTRE.Rows

                If drSysUser.CLE = "Derniere_Date_Planning" Then
                    drSysUser.VALEUR = DateTimeTools.DateTimeToISO(#12/31/1899#)
                End If

            Next

            Utilisateur_Courant.SetPreference(eChapitreSysRegistreUtilisateur.Configuration_Generale, eSousChapitreSysRegistreUtilisateur.Planning, eCleSysRegistreUtilisateur_Preferences.Planning_Derniere_Date_Planning, #12/31/1899#)

            ' The flag is set last, so an exception anywhere above leaves it unset and the patch
            ' runs again next load.
            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_2_0_0_1, True)

        End If
    End Sub

    ''' <summary>
    ''' Patch d'ordre des jours types
    ''' </summary>
    Private Function f_Patch_Ordre_Jour_Type() As Boolean

        ' Has no registry flag and runs on every load: it makes the ORDRE values of category-1 day
        ' types unique and non-zero, and only shows a message when it changed something.
        Try

            Dim listOrdre As New List(Of Integer)
            Dim currentOrdre As Integer = 1
            Dim hasMiseAJour As Boolean = False

            ' Uses the dsCalendrier property rather than a field; the rows come back in no defined
            ' sort order, and that order decides which duplicate keeps its number.
            Dim aJourTypes As dsCalendrier.JOUR_TYPERow() = dsCalendrier.JOUR_TYPE.Select(dsCalendrier.JOUR_TYPE.CATEGORIE_JOUR_TYPEColumn.ColumnName & " = 1", "", DataViewRowState.CurrentRows)

            For Each drJourType As dsCalendrier.JOUR_TYPERow In aJourTypes
                ' First pass: the first row seen with a non-zero order keeps it, and later rows
                ' with the same value are set to 0. Negative values are kept as they are.
                If drJourType.ORDRE <> 0 Then
                    If Not listOrdre.Contains(drJourType.ORDRE) Then
                        listOrdre.Add(drJourType.ORDRE)
                    Else
                        drJourType.ORDRE = 0
                        hasMiseAJour = True
                    End If
                End If
            Next

            For Each drJourType As dsCalendrier.JOUR_TYPERow In aJourTypes
                ' Second pass: before each row, currentOrdre moves past every number in use. For
                ' example, orders 2,2,0,1 become 2,0,0,1 after the first pass, then 2,3,4,1.
                While listOrdre.Contains(currentOrdre)
                    currentOrdre += 1
                End While

                If drJourType.ORDRE = 0 Then
                    drJourType.ORDRE = currentOrdre
                    listOrdre.Add(currentOrdre)
                    hasMiseAJour = True
                End If
            Next

            If hasMiseAJour Then
                _oBag.Progression.Stop()
                f_Afficher_Message(_oBag.Local.GetText(My.Resources.ID_RES, "_#1284", "Suite à un problème technique, les numéros d'ordre de certains jours types étaient à 0.%/Le planning a mis à jour ces numéros d'ordre.%/Ce problème n'est pas bloquant, mais l'affichage des jours types n'était plus correct.%/Veuillez vous rendre dans la liste des jours types pour la contrôler."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Information)
                _oBag.Progression.Start()
            End If

        Catch ex As Exception

            ' On an exception the rows already changed stay changed, and no message is shown.
            Return False

        End Try

        Return True

    End Function


    ''' <summary>
    ''' Swaps day and month in place when the day is 12 or less, so day 5 of month 11 becomes day 11
    ''' of month 5. Milliseconds and the date's Kind are not carried over.
    ''' </summary>
    Private Sub f_Patch_Intervertir_Jour_Mois(ByRef p_date As Date)

        If p_date.Day < 13 Then

            Try
                p_date = New Date(p_date.Year, p_date.Day, p_date.Month, p_date.Hour, p_date.Minute, p_date.Second)

            Catch
                ' N'a pas la possibilité de changer le jour et le mois
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Ajoute un flag d'état des tâches pendant la saisie
    ''' </summary>
    Private Function f_Patch_EtatTache() As Boolean

        ' Guarded by the patch_base_v2_2_0_0 flag.
        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_0) = True Then
            Return True
        End If

        Try

            ' Pour chaque tache
            For Each drTache As dsTache1.TACHERow In dsTache.TACHE

                ' BeginEdit and EndEdit group the row's changes so they are committed together at
                ' EndEdit.
                drTache.BeginEdit()

                ' Si tâche commencée
                If drTache.DEGRE_AVANCEMENT = 0 AndAlso drTache.QTE_REALISEE > 0 AndAlso drTache.QTE_PREVUE > 0 Then
                    ' Derives progress from quantities, capped at 100. For example, 30 done of 120
                    ' planned gives 25, and 150 of 100 gives 100.
                    drTache.DEGRE_AVANCEMENT = Math.Min(100, drTache.QTE_REALISEE / drTache.QTE_PREVUE * 100)
                End If

                ' Any progress, realised duration or finished setup marks the task as started. Its
                ' current start and end are copied into the declared and initial dates, and the
                ' lock is cleared.
                If drTache.DEGRE_AVANCEMENT > 0 OrElse drTache.DUREE_TACHE_REALISEE > 0 OrElse drTache.DUREE_REGLAGE_REALISEE > 0 OrElse drTache.FLAG_REGLAGE_REALISE_TERMINE Then
                    drTache.FLAG_TACHE_COMMENCEE = True

                    drTache.DATE_DEBUT_TACHE_DECLAREE = drTache.DATE_DEBUT_TACHE
                    drTache.DATE_DEBUT_TACHE_INITIALE = drTache.DATE_DEBUT_TACHE
                    drTache.DATE_FIN_TACHE_INITIALE = drTache.DATE_FIN_TACHE
                    drTache.FLAG_TACHE_VERROUILLEE = False
                End If

                ' Time entry method 1 is set whenever a realised task or setup duration is
                ' positive.
                If drTache.DUREE_TACHE_REALISEE > 0 OrElse drTache.DUREE_REGLAGE_REALISEE > 0 OrElse (drTache.FLAG_REGLAGE_REALISE_TERMINE AndAlso (drTache.DUREE_TACHE_REALISEE > 0 OrElse drTache.DUREE_REGLAGE_REALISEE > 0)) Then
                    drTache.METHODE_SAISIE_TEMPS = 1
                End If

                ' For a finished task, method 0 fills realised setup and passage from the planned
                ' values. Any other method fills passage only when it is still 0.
                If drTache.DEGRE_AVANCEMENT >= 100 Then
                    drTache.FLAG_TACHE_TERMINEE = True
                    drTache.DATE_FIN_TACHE_DECLAREE = drTache.DATE_FIN_TACHE

                    If drTache.METHODE_SAISIE_TEMPS = 0 Then
                        drTache.DUREE_REGLAGE_REALISEE = drTache.DUREE_REGLAGE_PREVUE
                        drTache.FLAG_REGLAGE_REALISE_TERMINE = True
                        drTache.DUREE_PASSAGE_REALISEE = drTache.DUREE_PASSAGE_PREVUE
                    Else
                        If drTache.DUREE_PASSAGE_REALISEE = 0 Then
                            drTache.DUREE_PASSAGE_REALISEE = drTache.DUREE_PASSAGE_PREVUE
                        End If
                    End If

                End If

                drTache.EndEdit()

            Next

            ' The flag is set only after every task row has been processed.
            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_0, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Patch pour ajout d'un restriction pour les modes de vues des ressources
    ''' </summary>
    Private Function f_Patch_Exculsion_Mode_Affichage() As Boolean

        ' Guarded by the patch_base_v2_2_0_1 flag; sets each display mode's "to plan" visibility
        ' to the opposite of its exclusion flag.
        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_1) Then
            Return True
        End If

        Try

            For Each drModeAffichage As dsModeAffichage0.MODE_AFFICHAGERow In dsModeAffichage.MODE_AFFICHAGE

                drModeAffichage.BeginEdit()
                ' Example: a mode with FLAG_ACTIVE_EXCLUSION_A_PLANIFIER True ends with
                ' FLAG_AFFICHE_A_PLANIFIER False, and the reverse.
                drModeAffichage.FLAG_AFFICHE_A_PLANIFIER = Not drModeAffichage.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER
                drModeAffichage.EndEdit()

            Next

            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_1, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Patch de remplacement des alertes manuels dans la subdivision
    ''' </summary>
    Private Function f_Patch_Alerte_Manuelle() As Boolean

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alerte_Manuelle) Then
            Return True
        End If
        Try

            ' Only current task rows with a non-zero manual-alert number are taken.
            Dim aTaches As dsTache1.TACHERow() = dsTache.TACHE.Select(dsTache.TACHE.NUM_ALERTE_MANUELLEColumn.ColumnName & " <> 0", "", DataViewRowState.CurrentRows)

            For Each drTache As dsTache1.TACHERow In aTaches

                ' The values are declared inside the loop, so each call to Ajoute_AlerteTache
                ' starts from the same family, class and number, identifier 0, terminated True and
                ' no help display.
                Dim iFamille As Integer = eFamille_Alerte.Ordonnancement
                Dim iClasse As Integer = eClasse_Alerte.Alerte_Non_Traitee
                Dim iNUmero As Integer = eNumero_Alerte.Alerte_Manuelle
                Dim iIdentifiant As Integer = 0
                Dim lTermine As Boolean = True
                Dim lAffichageAide As Boolean = False

                Ajoute_AlerteTache(drTache, iFamille, iClasse, iNUmero, iIdentifiant, lTermine, lAffichageAide)

            Next


            ' The flag is set once every selected task has been given its alert; an exception
            ' part-way leaves the flag unset.
            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alerte_Manuelle, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function


    ''' <summary>
    ''' Patch de mise à jour des couleurs pour les alertes
    ''' </summary>
    Private Function f_Patch_Mise_Ajour_Couleur_2_2_0() As Boolean

        ' Overwrites the six alert colours with fixed values, whatever they were before, then sets
        ' its flag.
        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mise_Ajour_Couleur_2_2_0) Then
            Return True
        End If

        Try

            ' Color.FromArgb with three components gives an opaque colour, and ToArgb stores it as
            ' a packed integer.
            _oSysRegistre.Couleur_Alerte_Trop_Tard = Color.FromArgb(255, 187, 0).ToArgb()
            _oSysRegistre.Couleur_Alerte_Risque_Trop_Tard = Color.FromArgb(255, 255, 0).ToArgb()
            _oSysRegistre.Couleur_Alerte_Erreurs = Color.FromArgb(255, 85, 0).ToArgb()
            _oSysRegistre.Couleur_Alerte_Manuelle = Color.FromArgb(173, 255, 173).ToArgb()
            _oSysRegistre.Couleur_Alerte_Notifications = Color.FromArgb(255, 153, 0).ToArgb()
            _oSysRegistre.Couleur_Alerte_Utilisateur = Color.FromArgb(0, 255, 255).ToArgb()

            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mise_Ajour_Couleur_2_2_0, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Patch de changement d'affichage des alertes
    ''' </summary>
    Private Function f_Patch_Alertes_2_2_0() As Boolean

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_2_2_0) Then
            Return True
        End If

        Try

            ' The calendars are initialised before any alert is removed or rebuilt.
            Calendriers.Initialise()

            ' The flag is set only when Supprimer_Toutes_Alertes returns True. Otherwise the
            ' function still returns True, the flag stays unset, and the patch is tried again next
            ' load.
            If Supprimer_Toutes_Alertes() Then

                Actualise_Toutes_Alertes(Nothing, False, False)

                _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_2_2_0, True)
            End If

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Guarded by the Patch_Familles_3_10_0 flag; creates a secondary-resource family with key 0
    ''' and the localized "Défaut" label when that key is missing.
    ''' </summary>
    Private Function f_Patch_Ressource_3_10_0() As Boolean

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Familles_3_10_0) Then
            Return True
        End If

        Try

            If Not Collection_Familles_Ressources_Secondaires.ContainsKey(0) Then

                Dim objGestionFamilleRessourceSec As New claAppGestionFamilleRessourceSecondaire(Bag, Me)
                objGestionFamilleRessourceSec.Ajouter(_oBag.Local.GetText(My.Resources.ID_RES, "_#1899", "Défaut"))
                ' Identifiant is set after Ajouter, so the family is saved under key 0, which is
                ' the key ContainsKey checks on the next run.
                objGestionFamilleRessourceSec.Identifiant = 0
                objGestionFamilleRessourceSec.Valider()
                objGestionFamilleRessourceSec.Enregistrer()

            End If

            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Familles_3_10_0, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Patch de codification de la subdivision plus propre ( suite au patch de la table tache pour décembre 2015 )
    ''' </summary>
    Private Function f_Patch_Subdivision_Id_ERP() As Boolean

        ' Guarded by the patch_base_v3_0_0 flag; first shortens ERP task codes, then makes
        ' duplicate codes unique with a numeric suffix.
        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v3_0_0) = True Then
            Return True
        End If

        ' Matches a code with a further "#" part after its first "#number"; for example
        ' "OF#12#sub" keeps "OF#12".
        Dim regCodeISTdemande As New Text.RegularExpressions.Regex("^([^#]+#\d+)#.+$")
        ' Splits a code into its base and its trailing number; because (.+) is greedy, "A#B#7"
        ' gives base "A#B" and number 7.
        Dim regCodePaternBase As New Text.RegularExpressions.Regex("^(.+)#(\d+)$")

        Try
            Dim res As Text.RegularExpressions.Match
            Dim filter As String
            Dim ref As Integer
            Dim newPattern, newCode As String

            ' decoupe tous id tache ERP de la base pour garder série DP seule
            For Each tachRow As dsTache1.TACHERow In dsTache.TACHE
                ' Codes that do not match, such as "OF#12" or "ABC", are left unchanged.
                res = regCodeISTdemande.Match(tachRow.ID_TACHE_ERP)

                If res.Success AndAlso res.Groups.Count > 1 Then
                    tachRow.BeginEdit()
                    tachRow.ID_TACHE_ERP = res.Groups(1).Value
                    tachRow.EndEdit()
                End If
            Next

            ' si doublon, etant le second, on suffixe par incrément -> pattern avec filtre Select
            For Each tachRow As dsTache1.TACHERow In dsTache.TACHE
                ' Empty codes and "0" are never treated as duplicates.
                If tachRow.ID_TACHE_ERP.Trim.Length > 0 _
                    AndAlso tachRow.ID_TACHE_ERP.Trim <> "0" Then

                    ' The filter finds other tasks with the same code; both values pass through
                    ' SqlTools.PrepareString before being placed in the Select expression.
                    filter = dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName & " = " & CalreVo.Kernel.SqlTools.PrepareString(tachRow.ID_TACHE_ERP, True) _
                             & " AND " & dsTache.TACHE.ID_TACHEColumn.ColumnName & " <> " & CalreVo.Kernel.SqlTools.PrepareString(tachRow.ID_TACHE, True)
                    ' Detection doublon puis pour chaque doublon trouvé par tâche à parcourir
                    If dsTache.TACHE.Select(filter, "", DataViewRowState.CurrentRows).Length Then
                        ' différencie base et incrément
                        res = regCodePaternBase.Match(tachRow.ID_TACHE_ERP)
                        ' Without a trailing number, the whole code becomes the base and the count
                        ' starts at 0, so "ABC" is tried as "ABC#1" first.
                        If res.Success AndAlso res.Groups.Count > 2 Then
                            newPattern = res.Groups(1).Value
                            ' A number too large for Integer makes Parse throw, so the function
                            ' returns False and the flag stays unset.
                            ref = Integer.Parse(res.Groups(2).Value)
                        Else
                            newPattern = tachRow.ID_TACHE_ERP
                            ref = 0
                        End If

                        ' incrémente jusqu'à trouver code libre
                        Do
                            ' Counts up until no row uses the code. For example, with two tasks
                            ' both "OF#12", the first becomes "OF#13" if that code is free, and
                            ' the second then keeps "OF#12".
                            ref += 1
                            newCode = newPattern & "#" & ref
                        Loop While dsTache.TACHE.Select(dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName & " = " & SqlTools.PrepareString(newCode, True), "", DataViewRowState.CurrentRows).Length
                        tachRow.BeginEdit()
                        tachRow.ID_TACHE_ERP = newCode
                        tachRow.EndEdit()
                    End If
                End If
            Next

            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v3_0_0, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Guarded by the Patch_Ressources_3_1_0 flag; sets each resource's automatic-calculation flag
    ''' and copies its unit code into the two new unit fields.
    ''' </summary>
    Private Function f_Patch_Ressource_3_1_0() As Boolean

        If _oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Ressources_3_1_0) Then
            Return True
        End If

        Try

            ' Select with an empty filter returns an array of current rows only, so deleted
            ' resources are skipped.
            For Each drRessource As dsRessource0.RESSOURCERow In _dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows)

                ' Automatic calculation is off only when both the setup duration and the average
                ' rate are 0; for example, a rate of 5 with no setup turns it on.
                If drRessource.DUREE_REGLAGE = 0 AndAlso drRessource.CADENCE_MOYENNE = 0 Then
                    drRessource.FLAG_CALCUL_AUTOMATIQUE = False
                Else
                    drRessource.FLAG_CALCUL_AUTOMATIQUE = True
                End If
                ' Both the rate unit and the operation unit start equal to the existing unit code.
                drRessource.COD_UNITE_OEUVRE_CAD = drRessource.COD_UNITE_OEUVRE
                drRessource.COD_UNITE_OEUVRE_OPE = drRessource.COD_UNITE_OEUVRE
            Next

            ' The flag is written after every resource has been updated, so an exception part-way
            ' leaves it unset and all resources are processed again next load.
            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Ressources_3_1_0, True)

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

End Class
End Namespace
