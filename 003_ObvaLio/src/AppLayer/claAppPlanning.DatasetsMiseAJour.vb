' Writes the planning's pending DataSet changes to the database in numbered steps, seeds default
' calendar records, and routes saving and loading to and from files. f_Datasets_Update takes a
' step number from 1 to 8 and a DataRowState; it writes the changed rows of that kind for one
' fixed group of tables, stopping at the first failed write. During the task step it can retry
' inserts, using f_Recupere_Erreur_Alertes to remove duplicate alerts. Charger_Datasets marks the
' planning as opened from a file before loading it, and Signaler_Modifications checks that flag
' and refuses to run when it is set.
Imports ObvaLio.DataLayer

Namespace ObvaLio.AppLayer
    Partial Public Class claAppPlanning
        Inherits claAppRoot

        ''' =========================================================================
        ''' <summary>
        ''' Mise a jour de la persistance suite à des ajouts ou modifications ou suprressions
        ''' </summary>
        ''' <returns>
        ''' <para>Return True si mise à jour OK</para>
        ''' </returns>
        ''' =========================================================================
        Private Function f_Datasets_Update(ByVal p_Num_Sequence As Integer, ByVal p_DataRowState As DataRowState) As Boolean

            ' One localized message is built up front and shown for every failed write in every
            ' step. Only the data layer's ErrorMsg, wrapped in an Exception, differs from one
            ' failure to the next.
            Dim l_strMsg As String = _oBag.Local.GetText(
            My.Resources.Resources.ID_RES, "_#1160",
            "Une erreur s'est produite lors de la sauvegarde des données dans la base.%/Elle peut être dûe à une erreur réseau ou à une indisponibilité temporaire du serveur.%/Veuillez contacter votre administrateur réseau. )")

            ' Any exception raised inside a step is caught below and turned into a False return.
            ' Writes that already succeeded earlier in the same call are not undone here.
            Try
                ' Each step number selects a fixed group of tables. Within a step, tables are
                ' written in the listed order and the first failure returns False, so later tables
                ' in that step are left unwritten. GetChanges(p_DataRowState) passes only the rows
                ' currently in that state, so a caller wanting inserts, updates and deletes must
                ' call the same step once per state.
                Select Case p_Num_Sequence
                    Case 1
                        '=== config

                        If p_DataRowState <> DataRowState.Deleted Then
                            ' The progress bar is moved only for non-delete passes. The targets
                            ' rise from step to step (25, 30, 35, 40, 45, 50, 80), so the bar
                            ' moves forward as the steps advance.
                            _oBag.Progression.ModifierProgression1(_NBMAXELEMENT, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0104", "Sauvegarde de la configuration du planning"))
                        End If

                        ' Each table follows the same pattern: write its changes, report a failure
                        ' and stop, otherwise pass any non-fatal WarningMsg from the data object
                        ' to f_Catch_Warning.
                        If Not _oDataConfig.Update_Liste_ConfigEntite(_dsConfigEntite.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        If Not _oDataConfig.Update_Liste_ConfigElementTechnique(_dsConfigElementTechnique.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        If Not _oDataConfig.Update_Liste_UniteOeuvre(_dsUniteOeuvre.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        If Not _oDataConfig.Update_List_DonneeReference(_dsDonneesReference.GetChanges(p_DataRowState), False) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        If Not _oDataConfig.Update_List_Config_InfoProcess(_dsConfigInfoProcess.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        '=== Méthodes de calcul
                        If Not _oDataConfig.Update_Liste_Methodes_Calcul(_dsMethodesCalcul.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        If Not _oDataConfig.Update_Liste_Plugin(_dsPlugin.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                        '=== Resource_Secondaire
                        If Not _oDataRessourcesSecondaires.Update_Liste_Ressources_Secondaires(_dsRessourceSecondaire.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessourcesSecondaires.ErrorMsg))
                            Return False
                        End If

                        If Not _oDataRessourcesSecondaires.Update_Liste_Besoins(_dsRessourceSecondaire.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessourcesSecondaires.ErrorMsg))
                            Return False
                        End If

                    Case 2
                        If p_DataRowState <> DataRowState.Deleted Then
                            _oBag.Progression.ModifierProgression1(25, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0104", "Sauvegarde de la configuration du planning"))
                        End If

                        If Not _oDataConfig.Update_Liste_ConfigMarqueur(_dsConfigMarqueur.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)
                        If Not _oDataConfig.Update_Liste_ModeAffichage(_dsModeAffichage.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)
                        If Not _oDataConfig.Update_Liste_ModeAffichageRessource(_dsModeAffichageRessource.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)
                        ' The row state is passed along as well as the filtered changes, so the
                        ' data layer can tell which kind of pass is running.
                        If Not _oDataConfig.Update_Liste_ListeParametrable(_dsListeParametrable.GetChanges(p_DataRowState), p_DataRowState) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataConfig.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataConfig.WarningMsg)

                    Case 3
                        '=== sysUser
                        If Not _oDataUSer.Update_SysUser(_dsSysUser.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataUSer.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataUSer.WarningMsg)

                        '=== Table SYS_REGISTRE
                        If Not _oDataSysRegistre.Update_SysRegistre(_dsSysRegistre.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataSysRegistre.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataSysRegistre.WarningMsg)

                        '=== Groupe
                        If p_DataRowState <> DataRowState.Deleted Then
                            _oBag.Progression.ModifierProgression1(30, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0105", "Sauvegarde des données"))
                        End If

                        If Not _oDataRessource.Update_Liste_GroupeRessource(_dsGroupeRessource.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessource.WarningMsg)

                        '=== Activité 
                        If Not _oDataRessource.Update_Liste_Activite(_dsActivite.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessource.WarningMsg)

                        '=== Calendrier
                        If Not _oDataCalendrier.Update_Liste_JourType(_dsCalendrier.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataCalendrier.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataCalendrier.WarningMsg)

                        If Not _oDataCalendrier.Update_Liste_Feries(_dsCalendrier.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataCalendrier.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataCalendrier.WarningMsg)
                    Case 4
                        '=== Ressource

                        If p_DataRowState <> DataRowState.Deleted Then
                            _oBag.Progression.ModifierProgression1(35, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0105", "Sauvegarde des données"))
                        End If

                        ' The second argument is True only on a delete pass, so the data layer is
                        ' told whether the resource changes are removals.
                        If Not _oDataRessource.Update_Liste_Ressource(_dsRessource.GetChanges(p_DataRowState), p_DataRowState = DataRowState.Deleted) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        If Not _oDataEntite.Update_Liste_Entite(_dsEntite.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataEntite.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataEntite.WarningMsg)

                        If Not _oDataElementTechnique.Update_Liste_ElementTechnique(_dsElementTechnique.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataElementTechnique.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataElementTechnique.WarningMsg)

                        '=== Activite_Ressource_Famille

                        If Not _oDataRessource.Update_Liste_Activite_Famille_Ressource(_dsActiviteFamilleRessource.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessource.WarningMsg)

                        '=== Table SemaineType
                        If Not _oDataCalendrier.Update_Liste_SemaineType(dsCalendrier.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataCalendrier.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataCalendrier.WarningMsg)
                    Case 5
                        '=== Activite_Ressource
                        If p_DataRowState <> DataRowState.Deleted Then
                            _oBag.Progression.ModifierProgression1(40, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0105", "Sauvegarde des données"))
                        End If
                        f_Catch_Warning(_oDataElementTechnique.WarningMsg)

                        If Not _oDataRessource.Update_Liste_Activite_Ressource(_dsActiviteRessource.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessource.WarningMsg)

                        '=== Calendrier année

                        If Not _oDataCalendrier.Update_Liste_CalendrierAnnee(_dsCalendrier.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataCalendrier.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataCalendrier.WarningMsg)

                    Case 6
                        '=== Activite_Ressource_Reglage & Calendrier semaine
                        If p_DataRowState <> DataRowState.Deleted Then
                            _oBag.Progression.ModifierProgression1(45, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0105", "Sauvegarde des données"))
                        End If

                        If Not _oDataRessource.Update_Liste_Activite_Ressource_Reglage(_dsActiviteRessourceReglage.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessource.WarningMsg)

                        If Not _oDataRessource.Update_Liste_Activite_Ressource_Cadence(_dsActiviteRessourceCadence.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessource.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessource.WarningMsg)

                        If Not _oDataCalendrier.Update_Liste_CalendrierSemaine(_dsCalendrier.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataCalendrier.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataCalendrier.WarningMsg)

                        ' The row state is passed through here too, as in the parameterised-list
                        ' write of step 2.
                        If Not _oDataRessourcesSecondaires.Update_Ressources_Secondaires(_dsRessourceSecondaire.GetChanges(p_DataRowState), p_DataRowState) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessourcesSecondaires.ErrorMsg))
                            Return False
                        End If
                        f_Catch_Warning(_oDataRessourcesSecondaires.WarningMsg)

                    Case 7
                        '=== Tache

                        If p_DataRowState <> DataRowState.Deleted Then
                            _oBag.Progression.ModifierProgression1(50, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0106", "Sauvegarde des tâches"))
                        End If
                        ' Tasks are handled differently by pass. A delete pass writes the deleted
                        ' rows directly. Any other pass writes modified rows first and then added
                        ' rows, whatever state was requested.
                        If p_DataRowState = DataRowState.Deleted Then
                            If Not _oDataTache.Update_Liste_Tache(_dsTache.GetChanges(p_DataRowState), p_DataRowState) Then
                                f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataTache.ErrorMsg))
                                Return False
                            End If

                            f_Catch_Warning(_oDataTache.WarningMsg)
                        Else

                            If Not _oDataTache.Update_Liste_Tache(_dsTache.GetChanges(DataRowState.Modified), p_DataRowState) Then
                                f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataTache.ErrorMsg))
                                Return False
                            End If

                            Dim strWarningMessage As String = ""
                            ' When inserting the added tasks fails, the error text is treated as a
                            ' possible duplicate-alert violation. Duplicates are removed and the
                            ' insert is retried.
                            If Not _oDataTache.Update_Liste_Tache(_dsTache.GetChanges(DataRowState.Added), p_DataRowState) Then
                                Dim boolError As Boolean = True
                                Dim nNbLoops As Integer = 0
                                strWarningMessage = _oDataTache.ErrorMsg
                                ' Each retry first cleans the duplicates named in the last error
                                ' and then re-inserts. nNbLoops is checked after it is
                                ' incremented, so the body runs at most 101 times. Counting the
                                ' first attempt, that makes up to 102 insert attempts before the
                                ' last error text is shown.
                                Do
                                    nNbLoops += 1
                                    f_Recupere_Erreur_Alertes(strWarningMessage)
                                    If Not _oDataTache.Update_Liste_Tache(_dsTache.GetChanges(DataRowState.Added), p_DataRowState) Then
                                        strWarningMessage = _oDataTache.ErrorMsg
                                        ' Messages are cleared after each failed retry so the next
                                        ' ErrorMsg holds only the newest error.
                                        _oDataTache.Efface_Messages()
                                    Else
                                        boolError = False
                                    End If
                                    'eviter de se faire un processus infini
                                Loop While boolError And nNbLoops <= 100

                                If boolError Then
                                    f_Afficher_Message_Erreur(l_strMsg, New Exception(strWarningMessage))
                                    Return False
                                End If
                            End If
                            f_Catch_Warning(_oDataTache.WarningMsg)
                        End If

                    ' Links are written only when the planning type is not Service_Service. Task
                    ' needs (besoins) are written in every case.
                    Case 8
                        '=== Lien
                        If Type_Planning <> eTypePlanning.Service_Service Then

                            If p_DataRowState <> DataRowState.Deleted Then
                                _oBag.Progression.ModifierProgression1(80, _oLocal.GetText(My.Resources.Resources.ID_RES, "_#0108", "Sauvegarde des liens"))
                            End If

                            If Not _oDataTache.Update_Liste_Lien(_dsLien.GetChanges(p_DataRowState)) Then
                                f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataTache.ErrorMsg))
                                Return False
                            End If

                            f_Catch_Warning(_oDataTache.WarningMsg)
                        End If
                        '=== Besoin

                        If Not _oDataRessourcesSecondaires.Update_Liste_Taches_Besoin(_dsRessourceSecondaire.GetChanges(p_DataRowState)) Then
                            f_Afficher_Message_Erreur(l_strMsg, New Exception(_oDataRessourcesSecondaires.ErrorMsg))
                            Return False
                        End If
                    Case Else
                        ' A step number outside 1 to 8 is reported as an internal error and
                        ' returns False without touching the database.
                        f_Afficher_Message_Erreur("Internal Error - f_Datasets_Update : Sequence " & CStr(p_Num_Sequence) & " not found")
                        Return False
                End Select

            Catch e As Exception
                ' The exception text is kept in _strDerniereErreur so callers can read it after
                ' the False return.
                _strDerniereErreur = e.Message
                f_Afficher_Message_Erreur("Internal Error - f_Datasets_Update : Sequence " & CStr(p_Num_Sequence) & Environment.NewLine & "Error : " & e.Message)
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Parses the error text left by a failed task insert. For each task named in a
        ''' duplicate-key violation on IX_TACHE_ALERTES, it logs the duplicate and asks that task's
        ''' alert list to drop its duplicates. Text that does not match leaves everything unchanged,
        ''' so the caller's retry simply fails again.
        ''' </summary>
        Private Sub f_Recupere_Erreur_Alertes(p_strWarningMessage As String)
            ' Captures the five numbers listed after "The duplicate key value is", written in the
            ' form "(a, b, c, d, e)". Group 1 is read as the task number, and group 5 is put into
            ' the journal text as the alert code.
            Dim alertesKeyViolationRegex As New Text.RegularExpressions.Regex(".*'IX_TACHE_ALERTES'.*The duplicate key value is \(\s*(\d*)\,\s* (\d*)\,\s* (\d*)\,\s* (\d*)\,\s* (\d*)\)")
            Dim lMatches As Text.RegularExpressions.MatchCollection
            Dim lAG As claAppGestionTache

            ' Holds the task handled by the previous match. Repeats are skipped only when they are
            ' next to each other: matches for tasks 12, 12, 15 clean task 12 once and then task
            ' 15.
            Dim lActuelTache As Long = &H0
            Dim lTache As Long

            lMatches = alertesKeyViolationRegex.Matches(p_strWarningMessage)
            If lMatches.Count > 0 Then

                For Each match As Text.RegularExpressions.Match In lMatches
                    lTache = Long.Parse(match.Groups(1).Value)

                    ' Reset for each match, so the Factory output never carries over an alert
                    ' manager from an earlier task.
                    lAG = Nothing

                    If lActuelTache <> lTache Then
                        _oBag.AjouterJournal(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#0000", "Erreur d'insertion de doublon d'alerte sur la tâche %1 sur le code d'alerte %2", lTache, match.Groups(5).Value), 0)
                        ' The duplicates are removed only if Factory succeeds for this task. The
                        ' task is still logged and marked as handled even when Factory fails.
                        If claAppGestionTache.Factory(Me, lTache, lAG, True) Then
                            lAG.Alertes.Supprimer_Doublons()
                        End If
                        lActuelTache = lTache
                    End If
                Next

            End If

        End Sub

        ''' <summary>
        ''' Positionner DataRow pour acces rapide
        ''' </summary>
        ''' <returns>
        ''' <para>Return True si OK </para>
        ''' </returns>
        Private Function f_Datasets_Positionner_Rows_Config() As Boolean

            ' The only check made is that SYS_REGISTRE holds at least one row. An empty registry
            ' table makes the method report an internal error and return False.
            If _dsSysRegistre.SYS_REGISTRE.Rows.Count = 0 Then
                f_Afficher_Message_Erreur("Internal Error - Table 'SysRegistre' is empty.")
                Return False
            End If

            Return True
        End Function

        '========================================================================================
        ''' <summary>
        ''' Lecture fichier de commandes et execution des commandes 
        ''' </summary>
        Public Function Creation_Enregistrements_Base() As Boolean
            ' The script data object receives the shared bag and is pointed at the user's roaming
            ' application-data folder before its commands are loaded and run against this
            ' planning.
            Dim l_oDataSriptDP As New DataLayer.claDataScriptDP(_oBag)
            ' Commandes definition
            Dim l_strApplicationData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            l_oDataSriptDP.Repertoire_App = l_strApplicationData

            l_oDataSriptDP.Charge_Commandes(Me)

            ' Returns True in every case; the result of Charge_Commandes is not checked here.
            Return True

        End Function

        ''' <summary>
        ''' Controle la présence en mémoire des enregistrements issus de 
        ''' PDF_EnregistrementsBase.Creation_Enregistrements_Base
        ''' </summary>
        Public Sub Creation_Enregistrement_base_calendriers()

            ' Seeds three default day types and then three default week types, adding each only
            ' when its code is not already in the table. Running this again therefore adds nothing
            ' new. Any exception is swallowed, so a failure partway through leaves only the rows
            ' already added.
            Try
                Dim oJT As dsCalendrier.JOUR_TYPERow

                'jour type férié
                oJT = dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow
                ' The ItemArray values are assigned by position, so their order must match the
                ' column order of JOUR_TYPE.
                oJT.ItemArray = New Object() {"JT_FERIE", 1, "Férié", 0, 0, 0, 0, 0}
                If dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(oJT.COD_JOUR_TYPE) Is Nothing Then dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oJT)

                'jour type non travaillé
                oJT = dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow
                oJT.ItemArray = New Object() {"JT_NT", 1, "Non travaillé", 0, 0, 0, 0, 0}
                If dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(oJT.COD_JOUR_TYPE) Is Nothing Then dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oJT)

                'jour type travaillé 24h
                oJT = dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow
                oJT.ItemArray = New Object() {"JT_24H", 1, "24h", 0, 0, 0, 0, 0}
                If dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(oJT.COD_JOUR_TYPE) Is Nothing Then dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(oJT)

                ' The week types refer to the day types JT_24H and JT_NT by code, which is why the
                ' day types are added first.
                Dim oST As dsCalendrier.SEMAINE_TYPERow
                oST = Me.dsCalendrier.SEMAINE_TYPE.NewSEMAINE_TYPERow
                ' The week-type ItemArray is also positional. Each day's day-type code sits among
                ' the other values, and the description comes from the localized resources.
                oST.ItemArray = New Object() {"ST_24H", 1, _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1122", "Travaillé 24h"), 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", -1, 2}
                If Me.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(oST.COD_SEMAINE_TYPE) Is Nothing Then Me.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(oST)

                oST = Me.dsCalendrier.SEMAINE_TYPE.NewSEMAINE_TYPERow
                oST.ItemArray = New Object() {"ST_NT", 1, _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1120", "Non travaillé"), 1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", -1, 1}
                If Me.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(oST.COD_SEMAINE_TYPE) Is Nothing Then Me.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(oST)
                ' ST_STD 
                oST = Me.dsCalendrier.SEMAINE_TYPE.NewSEMAINE_TYPERow
                oST.ItemArray = New Object() {"ST_STD", 1, _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1800", "Travaillé 24h hors week-end"), 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_NT", 1, 0, "JT_NT", -1, 3}
                If Me.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(oST.COD_SEMAINE_TYPE) Is Nothing Then Me.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(oST)


            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Renumbers the display order of the calendar records. Selected day types and week types
        ''' each get ORDRE values 1, 2, 3 and so on, counted separately for each table.
        ''' </summary>
        Private Sub Reorder_Enregistrement_Base()
            Dim l_loop As Integer
            Dim l_nNumberOrder As Integer = 0
            Dim l_Jour_Type As System.Data.DataRow()
            ' Selects only current day-type rows whose category is not 0, sorted by code. For
            ' example, if JT_24H, JT_FERIE and JT_NT are all selected, they get ORDRE 1, 2 and 3
            ' in that order.
            l_Jour_Type = dsCalendrier.JOUR_TYPE.Select(dsCalendrier.JOUR_TYPE.CATEGORIE_JOUR_TYPEColumn.ColumnName & " <> 0 ", dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName, DataViewRowState.CurrentRows)
            For l_loop = 0 To l_Jour_Type.Length - 1
                With CType(l_Jour_Type(l_loop), dsCalendrier.JOUR_TYPERow)
                    l_nNumberOrder += 1
                    .ORDRE = l_nNumberOrder
                End With
            Next
            ' The counter is reset so the week types start again at 1.
            l_nNumberOrder = 0
            Dim l_Semaine_Type As System.Data.DataRow()
            ' Selects week types whose category is 1. The sort expression is empty, so they are
            ' numbered in the order Select returns them.
            l_Semaine_Type = dsCalendrier.SEMAINE_TYPE.Select(dsCalendrier.SEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn.ColumnName & " =1 ", "", DataViewRowState.CurrentRows)
            For l_loop = 0 To l_Semaine_Type.Length - 1
                With CType(l_Semaine_Type(l_loop), dsCalendrier.SEMAINE_TYPERow)
                    l_nNumberOrder += 1
                    .ORDRE = l_nNumberOrder
                End With
            Next
        End Sub

        ''' <summary>
        ''' Status is set to ImportExportEnCours during the export and put back to Normal
        ''' afterwards. A planning loaded from a file (Est_Fichier, set by Charger_Datasets) gets an
        ''' error message and a False result instead of an export.
        ''' </summary>
        Public Function Signaler_Modifications() As Boolean
            Statut = eStatutPlanning.ImportExportEnCours
            With New claImportExportFichier(_oBag, Me)

                If Not FileInfo.Est_Fichier Then
                    Signaler_Modifications = .lanceExportMineur
                Else
                    ' Progress is stopped while the message is shown and restarted afterwards.
                    _oBag.Progression.Stop()
                    f_Afficher_Message_Erreur(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1572", "Vous ne pouvez pas signaler vos modifications sur un planning ouvert à partir d'un fichier."))
                    _oBag.Progression.Start()
                    Signaler_Modifications = False
                End If
            End With
            Statut = eStatutPlanning.Normal
        End Function

        Public Function Importer_Modifications() As Boolean

            ' Always returns True and does nothing else.
            Return True

        End Function

        Public Function Sauvegarder_Datasets(ByVal p_Info As claFileInfo)
            ' Delegates directly to f_Sauvegarder_Datasets with the given file info.
            Return f_Sauvegarder_Datasets(p_Info)
        End Function

        Public Function Charger_Datasets(ByVal p_Info As claFileInfo)

            ' The file info is stored and flagged as file-based before loading. The flag is what
            ' makes Signaler_Modifications refuse to export later.
            _oFileInfo = p_Info
            _oFileInfo.Est_Fichier = True
            ' The datasets are created before the file is read, so the loader fills fresh, empty
            ' datasets.
            f_Datasets_Creer()
            Return f_Datasets_Charger_Fichier()

        End Function
        ''' =========================================================================
        ''' <summary>
        ''' Chargement des Datasets depuis un fichier
        ''' </summary>
        ''' <returns>
        ''' <para>Return True si OK</para>
        ''' </returns>
        ''' =========================================================================
        Private Function f_Datasets_Charger_Fichier() As Boolean

            ' Opening and immediately closing a reader makes a missing or unreadable file raise an
            ' exception here, before any loading starts.
            Dim l_objFichierDadris As New IO.StreamReader(_oFileInfo.FilePath)
            l_objFichierDadris.Close()
            Dim l_objXmlDoc As New Xml.XmlDocument

            ' The file object is kept in _FichierExport, and its Chargement result is returned as
            ' this method's result.
            _FichierExport = New claFichierDP(Me, False)

            Return _FichierExport.Chargement(_oFileInfo.FilePath)

        End Function

    End Class

End Namespace
