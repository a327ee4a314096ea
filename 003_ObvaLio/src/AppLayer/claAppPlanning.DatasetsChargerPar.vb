' Loads the planning data from the database in parallel, then rebuilds the class-level typed
' datasets from detached copies of what was loaded. f_Datasets_Charger_Par opens the connection if
' needed and binds a set of data-access objects to the shared _oDataBasePlanning. It then runs 26
' Boolean loaders as concurrent tasks, waits for all of them, and checks their results in a fixed
' order. Only when every loader succeeds does it call Recopie_Datasets and then
' Dataset_Copie_Merge. Dataset_Copie_Merge copies every class-level dataset, calls
' f_Datasets_Creer, and merges the copies back into the fields. Any failure is shown to the user,
' and the method returns False.
Imports CalreVo.Kernel
Imports CalreVo.Data
Imports CalreVo.AppServices
Imports DirectPlanning.Entities
Imports ObvaLio.DataLayer
Imports DirectPlanning.Outils

Namespace ObvaLio.AppLayer

    Partial Public Class claAppPlanning
        Inherits claAppRoot

#Region "Déclarations des DataSets"

        ' dataset global a la table usr
#End Region

#Region "Déclarations des classes datas"

#End Region

#Region "FonctionsDatas"
#Region "Datasets"
        ''' <summary>
        ''' Returns True only when every loader task reports success and the copy-and-merge step
        ''' completes without an exception; every failure path displays sMsg and returns False. On
        ''' an early False return, Recopie_Datasets and Dataset_Copie_Merge do not run, and the
        ''' tasks are not disposed.
        ''' </summary>
        Private Function f_Datasets_Charger_Par() As Boolean
            Dim dsTache1 As New dsTache1
            Dim dsLien As New dsLien0
            Dim dsGroupeRessource As New dsGroupeRessource0
            Dim dsRessource As New dsRessource0
            Dim dsActivite As New dsActivite0
            Dim dsActiviteFamilleRessource As New dsActivite_Famille_Ressource1
            Dim dsActiviteRessource As New dsActiviteRessource0
            Dim dsActiviteRessourceReglage As New dsActiviteRessourceReglage0
            Dim dsActiviteRessourceCadence As New dsActiviteRessourceCadence0
            Dim dsEntite As New dsEntite0
            Dim dsElementTechnique As New dsElementTechnique0
            Dim dsCalendrier As New dsCalendrier
            Dim dsConfigEntite As New dsEntite0
            Dim dsMethodesCalcul As New dsMethodesCalcul
            Dim sMsg As String
            ' The message is built once, before the Try, so every failure branch and the Catch
            ' show the same localized text. It is looked up by the "_#1159" key in the resource
            ' set identified by My.Resources.ID_RES. The French string is the fallback text, made
            ' of three sentences joined by a percent sign and a slash.
            sMsg = _
                _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1159", _
                        "Une erreur s'est produite lors de la lecture des données dans la base." & _
                        Chr(37) & "/" & "Elle peut être dûe à une erreur réseau ou a une indisponibilité termporaire du serveur." & _
                        Chr(37) & "/" & "Veuillez contacter votre administrateur réseau.")


            ' Everything from opening the connection to the final merge runs inside this Try. An
            ' exception from any step, including one rethrown by Dataset_Copie_Merge, ends in the
            ' Catch below with the same sMsg.
            Try
                ' The connection is opened only when it is not already ready, so a repeat call
                ' reuses an open connection. The loaders started below all go through this same
                ' _oDataBasePlanning.
                If Not _oDataBasePlanning.DataConnection.IsReady Then _oDataBasePlanning.Open(False)
                ' These data-access objects must exist before the result checks. Each failed
                ' loader is reported through the ErrorMsg of one of them, and t26 runs a method of
                ' _oDataRessourcesSecondaires directly.
                _oDataConfig = New claDataConfig(_oDataBasePlanning)
                _oDataRessource = New claDataRessource(_oDataBasePlanning)
                _oDataTache = New claDataTache(_oDataBasePlanning)
                _oDataEntite = New claDataEntite(_oDataBasePlanning)
                _oDataElementTechnique = New claDataElementTechnique(_oDataBasePlanning)
                _oDataCalendrier = New claDataCalendrier(_oDataBasePlanning)
                _oDataSysRegistre = New claDataSysRegistre(_oDataBasePlanning)
                _oDataUSer = New claDataSysUSer(_oDataBasePlanning)
                _oDataRessourcesSecondaires = New claDataRessourcesSecondaires(_oDataBasePlanning)

                ' The token is read from the default task factory and passed to every StartNew
                ' call. It is tested only once, after all tasks have finished.
                Dim oCtToken As Threading.CancellationToken
                oCtToken = Threading.Tasks.Task.Factory.CancellationToken

                ' In AddressOf expr.Method, expr is evaluated when the delegate is created. So
                ' f_Bdd() is called here on the calling thread, and each task runs its loader on
                ' the object returned at that moment. The StartNew(Func(Of Boolean),
                ' CancellationToken) overload is used, so each task's Result is the loader's own
                ' True/False.
                Dim t1 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_TypeElementTechnique_Charger_Par, oCtToken)
                Dim t2 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_TypeTache_Charger_Par, oCtToken)
                Dim t3 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Ressource_Charger_Par, oCtToken)
                Dim t4 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Ressource_Gestion, oCtToken)
                Dim t5 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Famille_ressource_Lister, oCtToken)
                Dim t6 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Famille_ressource_Lister_Par_Ressource, oCtToken)
                Dim t7 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_GetRessourcesSecondairesByIds_W, oCtToken)

                ' These five loaders read the activity tables and the activity links to resource
                ' families, resources, settings and rates. They start right after the resource
                ' loaders and run at the same time as them.
                Dim t8 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Activite_Lister, oCtToken)
                Dim t9 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Activite_Famille_Ressource_Lister_Par_Activite, oCtToken)
                Dim t10 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Activite_Ressource_Lister_Par_Activite, oCtToken)
                Dim t11 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Activite_Ressource_Reglage_Lister_Par_Activite, oCtToken)
                Dim t12 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Activite_Ressource_Cadence_Lister_Par_Activite, oCtToken)

                ' Display modes, entities, technical elements, calendars, configuration, registry,
                ' user, process info, calculation methods and markers are loaded here. t20 and t21
                ' go through f_data_SysRegistre() and f_data_SysUser() instead of f_Bdd(); t26
                ' goes through _oDataRessourcesSecondaires.
                Dim t13 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_ModeAffichage_Lister, oCtToken)
                Dim t14 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Entite_Charger_Par_Activite, oCtToken)
                Dim t15 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_ElementTechnique_Charger_Tous, oCtToken)
                Dim t16 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Calendrier_Charger_Par_Activite, oCtToken)
                Dim t17 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Entite_Charger_Par_Config, oCtToken)
                Dim t18 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_ElementTechnique_Charger_Par_Config, oCtToken)
                Dim t19 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Config_Definir_Gestion_Des_Calendriers, oCtToken)
                Dim t20 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_data_SysRegistre().f_Initialiser_Par_PRAG, oCtToken)
                Dim t21 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_data_SysUser().f_SysUser_charger_par_user_M, oCtToken)
                Dim t22 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_ConfigInfoProcess_Charger_Par_Prag, oCtToken)
                Dim t23 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_MethodesCalcul_Charger_Par_Prag, oCtToken)
                Dim t24 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_Config_Under_W, oCtToken)
                Dim t25 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataBasePlanning.f_Bdd().f_ConfigMarqueur_Load_Prag, oCtToken)
                Dim t26 As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Factory.StartNew(AddressOf _oDataRessourcesSecondaires.f_RessourcesSecondaires_charger_Par, oCtToken)

                ' WaitAll blocks until every listed task has completed. If a loader throws,
                ' WaitAll raises an AggregateException once all tasks are done, and the Catch
                ' reports its Message. Waiting first is what lets the Result reads below return at
                ' once and the Dispose calls run on finished tasks.
                Threading.Tasks.Task.WaitAll(New Threading.Tasks.Task() {t1, t3, t2, t3, t4, t4, t5, t6, t7, t8, t9, t10, t11, t12, t13, t14, t15, t16, t17, t18, t19, t20, t21, t22, t23, t24, t25, t26})

                ' This only shows a message; execution continues into the result checks.
                If oCtToken.IsCancellationRequested Then
                    f_Afficher_Message_Erreur("Work canceled")
                End If

                ' Results are checked from t1 to t26, and the first False stops the method. For
                ' example, if t3 and t9 both fail, only t3's failure is shown, with
                ' _oDataRessource.ErrorMsg as the detail, and t9 is never examined. Each branch
                ' pairs the generic sMsg with the ErrorMsg of the data object named in that
                ' branch.
                If Not t1.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataTache.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t2.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataTache.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t3.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t4.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t5.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t6.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t7.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t8.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t9.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessource.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t10.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataEntite.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t11.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataElementTechnique.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t12.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataCalendrier.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t13.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t14.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t15.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t16.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataCalendrier.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t17.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t18.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t19.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t20.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t21.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataUSer.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t22.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If
                If Not t23.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If

                If Not t24.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If

                If Not t25.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataConfig.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If

                ' The secondary-resource loader is the only one whose error detail comes from the
                ' same object that ran it.
                If Not t26.Result Then
                    f_Afficher_Message_Erreur(sMsg, New claException(_oDataRessourcesSecondaires.ErrorMsg))
                    f_Datasets_Charger_Par = False
                    Exit Function
                End If

                ' Recopie_Datasets runs only after every result has been checked as True. So it
                ' never sees the output of a partly failed load.
                Recopie_Datasets()

                ' Six of the data-access objects are released here. _oDataSysRegistre, _oDataUSer
                ' and _oDataRessourcesSecondaires keep their references after the load.
                _oDataConfig = Nothing
                _oDataRessource = Nothing
                _oDataTache = Nothing
                _oDataEntite = Nothing
                _oDataElementTechnique = Nothing
                _oDataCalendrier = Nothing

                ' Disposing a Task is allowed only once it has completed, which WaitAll guarantees
                ' here. The early-return paths above skip these calls.
                t1.Dispose()
                t2.Dispose()
                t3.Dispose()
                t4.Dispose()
                t5.Dispose()
                t6.Dispose()
                t7.Dispose()
                t8.Dispose()
                t9.Dispose()
                t10.Dispose()
                t11.Dispose()
                t12.Dispose()
                t13.Dispose()
                t14.Dispose()
                t15.Dispose()
                t16.Dispose()
                t17.Dispose()
                t18.Dispose()
                t19.Dispose()
                t20.Dispose()
                t21.Dispose()
                t22.Dispose()
                t23.Dispose()
                t24.Dispose()
                t25.Dispose()
                t26.Dispose()

                ' The copy-and-merge step runs last, after the tasks are disposed. Its exceptions
                ' carry the name of the failing dataset and reach the Catch below.
                Dataset_Copie_Merge()
            Catch ex As Exception
                ' Any exception in the Try lands here, whether it comes from opening the
                ' connection, creating the data objects, WaitAll, Recopie_Datasets or
                ' Dataset_Copie_Merge. The exception text becomes the detail under the common
                ' sMsg.
                f_Afficher_Message_Erreur(sMsg, New claException(ex.Message))
                f_Datasets_Charger_Par = False
                Exit Function
            End Try
            ' This is reached only when no branch has exited early and no exception was thrown.
            f_Datasets_Charger_Par = True
        End Function

        ''' <summary>
        ''' Takes a detached copy of each of the 27 class-level datasets, calls f_Datasets_Creer,
        ''' and merges each copy back into the dataset field of the same name. Because DataSet.Copy
        ''' duplicates both schema and rows, the loaded data outlives whatever f_Datasets_Creer does
        ''' to the fields. Both phases rethrow with the dataset name so the caller can report it.
        ''' </summary>
        Private Sub Dataset_Copie_Merge()
            ' These locals hold the detached copies across the f_Datasets_Creer call. Each is
            ' overwritten by the Copy result in the first Try.
            Dim dsActivite As New dsActivite0
            Dim dsActiviteFamilleRessource As New dsActivite_Famille_Ressource1
            Dim dsActiviteRessource As New dsActiviteRessource0
            Dim dsActiviteRessourceCadence As New dsActiviteRessourceCadence0
            Dim dsActiviteRessourceReglage As New dsActiviteRessourceReglage0
            Dim dsCalendrier As New dsCalendrier
            Dim dsConfigElementTechnique As New dsConfigElementTechnique0
            Dim dsConfigEntite As New dsConfigEntite0
            Dim dsConfigInfoProcess As New dsConfigInfoProcess
            Dim dsConfigMarqueur As New dsConfigMarqueur0
            Dim dsDonneesReference As New dsDonneesReference
            Dim dsElementTechnique As New dsElementTechnique0
            Dim dsEntite As New dsEntite0
            Dim dsGroupeRessource As New dsGroupeRessource0
            Dim dsLien As New dsLien0
            Dim dsListeParametrable As New dsListeParametrable0
            Dim dsMethodesCalcul As New dsMethodesCalcul
            Dim dsModeAffichage As New dsModeAffichage0
            Dim dsModeAffichageRessource As New dsModeAffichageRessource0
            Dim dsPlugin As New dsPlugin
            Dim dsRessource As New dsRessource0
            Dim dsSysRegistre As New dsSysRegistre
            Dim dsSysUser As New dsSysUser
            Dim dsTache As New dsTache1
            Dim dsTacheMarqueur As New dsTacheMarqueur0
            Dim dsUniteOeuvre As New dsUniteOeuvre0
            Dim dsRessourceSecondaire As New dsRessourceSecondaire
            ' s is set before each step to the name of the dataset being handled. Both error
            ' messages append it, so a failure names its dataset.
            Dim s As String = String.Empty

            ' For example, if copying _dsLien throws, s is "dsLien" at that moment. The rethrown
            ' message is then "Erreur en copie sur le dataset : dsLien", a new line, and the
            ' original message.
            Try
                s = "dsActivite"
                ' DirectCast is needed because DataSet.Copy returns the base DataSet type. The
                ' copy keeps the typed dataset's runtime type, so the cast to the same typed class
                ' holds.
                dsActivite = DirectCast(_dsActivite.Copy(), dsActivite0)
                s = "dsActiviteFamilleRessource"
                dsActiviteFamilleRessource = DirectCast(_dsActiviteFamilleRessource.Copy(), dsActivite_Famille_Ressource1)
                s = "dsActiviteRessource"
                dsActiviteRessource = DirectCast(_dsActiviteRessource.Copy(), dsActiviteRessource0)
                s = "dsActiviteRessourceCadence"
                dsActiviteRessourceCadence = DirectCast(_dsActiviteRessourceCadence.Copy(), dsActiviteRessourceCadence0)
                s = "dsActiviteRessourceReglage"
                dsActiviteRessourceReglage = DirectCast(_dsActiviteRessourceReglage.Copy(), dsActiviteRessourceReglage0)
                s = "dsCalendrier"
                dsCalendrier = DirectCast(_dsCalendrier.Copy(), dsCalendrier)
                s = "dsConfigElementTechnique"
                dsConfigElementTechnique = DirectCast(_dsConfigElementTechnique.Copy(), dsConfigElementTechnique0)
                s = "dsConfigEntite"
                dsConfigEntite = DirectCast(_dsConfigEntite.Copy(), dsConfigEntite0)
                s = "dsConfigInfoProcess"
                dsConfigInfoProcess = DirectCast(_dsConfigInfoProcess.Copy(), dsConfigInfoProcess)
                s = "dsConfigMarqueur"
                dsConfigMarqueur = DirectCast(_dsConfigMarqueur.Copy(), dsConfigMarqueur0)
                s = "dsDonneesReference"
                dsDonneesReference = DirectCast(_dsDonneesReference.Copy(), dsDonneesReference)
                s = "dsElementTechnique"
                dsElementTechnique = DirectCast(_dsElementTechnique.Copy(), dsElementTechnique0)
                s = "dsEntite"
                dsEntite = DirectCast(_dsEntite.Copy(), dsEntite0)
                s = "dsGroupeRessource"
                dsGroupeRessource = DirectCast(_dsGroupeRessource.Copy(), dsGroupeRessource0)
                s = "dsLien"
                dsLien = DirectCast(_dsLien.Copy(), dsLien0)
                s = "dsListeParametrable"
                dsListeParametrable = DirectCast(_dsListeParametrable.Copy(), dsListeParametrable0)
                s = "dsMatriceTransition"
                s = "dsMethodesCalcul"
                dsMethodesCalcul = DirectCast(_dsMethodesCalcul.Copy(), dsMethodesCalcul)
                s = "dsModeAffichage"
                dsModeAffichage = DirectCast(_dsModeAffichage.Copy(), dsModeAffichage0)
                s = "dsModeAffichageRessource"
                dsModeAffichageRessource = DirectCast(_dsModeAffichageRessource.Copy(), dsModeAffichageRessource0)
                s = "dsPlugin"
                dsPlugin = DirectCast(_dsPlugin.Copy(), dsPlugin)
                s = "dsRessource"
                dsRessource = DirectCast(_dsRessource.Copy(), dsRessource0)
                s = "dsSysRegistre"
                dsSysRegistre = DirectCast(_dsSysRegistre.Copy(), dsSysRegistre)
                s = "dsSysUser"
                dsSysUser = DirectCast(_dsSysUser.Copy(), dsSysUser)
                s = "dsTache"
                dsTache = DirectCast(_dsTache.Copy(), dsTache1)
                s = "dsTacheMarqueur"
                dsTacheMarqueur = DirectCast(_dsTacheMarqueur.Copy(), dsTacheMarqueur0)
                s = "dsUniteOeuvre"
                dsUniteOeuvre = DirectCast(_dsUniteOeuvre.Copy(), dsUniteOeuvre0)
                s = "dsResssourcesSecondaires"
                dsRessourceSecondaire = DirectCast(_dsRessourceSecondaire.Copy(), dsRessourceSecondaire)
            Catch ex As Exception
                ' The original exception becomes text only in the new Exception's message, and
                ' f_Datasets_Creer is not reached. The fields are left exactly as they were before
                ' the copy attempt.
                Throw New Exception("Erreur en copie sur le dataset : " & s & Environment.NewLine & ex.Message)
            End Try
            ' f_Datasets_Creer runs strictly between the two phases. All copies are complete
            ' before it is called, and all merges happen after it returns.
            Call f_Datasets_Creer()
            ' Each Merge brings the rows of a copy into the dataset instance the field holds after
            ' f_Datasets_Creer. The merges run in the same order as the copies, with s tracking
            ' progress the same way.
            Try
                s = "dsActivite"
                ' DataSet.Merge matches tables by name. Rows whose primary key already exists in
                ' the target are updated, and the others are added.
                _dsActivite.Merge(dsActivite)
                s = "dsActiviteFamilleRessource"
                _dsActiviteFamilleRessource.Merge(dsActiviteFamilleRessource)
                s = "dsActiviteRessource"
                _dsActiviteRessource.Merge(dsActiviteRessource)
                s = "dsActiviteRessourceCadence"
                _dsActiviteRessourceCadence.Merge(dsActiviteRessourceCadence)
                s = "dsActiviteRessourceReglage"
                _dsActiviteRessourceReglage.Merge(dsActiviteRessourceReglage)
                s = "dsCalendrier"
                _dsCalendrier.Merge(dsCalendrier)
                s = "dsConfigElementTechnique"
                _dsConfigElementTechnique.Merge(dsConfigElementTechnique)
                s = "dsConfigEntite"
                _dsConfigEntite.Merge(dsConfigEntite)
                s = "dsConfigInfoProcess"
                _dsConfigInfoProcess.Merge(dsConfigInfoProcess)
                s = "dsConfigMarqueur"
                _dsConfigMarqueur.Merge(dsConfigMarqueur)
                s = "dsDonneesReference"
                _dsDonneesReference.Merge(dsDonneesReference)
                s = "dsElementTechnique"
                _dsElementTechnique.Merge(dsElementTechnique)
                s = "dsEntite"
                _dsEntite.Merge(dsEntite)
                s = "dsGroupeRessource"
                _dsGroupeRessource.Merge(dsGroupeRessource)
                s = "dsLien"
                _dsLien.Merge(dsLien)
                s = "dsListeParametrable"
                _dsListeParametrable.Merge(dsListeParametrable)
                s = "dsMatriceTransition"
                s = "dsMethodesCalcul"
                _dsMethodesCalcul.Merge(dsMethodesCalcul)
                s = "dsModeAffichage"
                _dsModeAffichage.Merge(dsModeAffichage)
                s = "dsModeAffichageRessource"
                _dsModeAffichageRessource.Merge(dsModeAffichageRessource)
                s = "dsPlugin"
                _dsPlugin.Merge(dsPlugin)
                s = "dsRessource"
                _dsRessource.Merge(dsRessource)
                s = "dsSysRegistre"
                _dsSysRegistre.Merge(dsSysRegistre)
                s = "dsSysUser"
                _dsSysUser.Merge(dsSysUser)
                s = "dsTache"
                _dsTache.Merge(dsTache)
                s = "dsTacheMarqueur"
                _dsTacheMarqueur.Merge(dsTacheMarqueur)
                s = "dsUniteOeuvre"
                _dsUniteOeuvre.Merge(dsUniteOeuvre)
                s = "dsRessoucesSecondaires"
                ' The secondary-resource dataset is the last one merged, so a failure here leaves
                ' all the earlier datasets already merged.
                _dsRessourceSecondaire.Merge(dsRessourceSecondaire)
            Catch ex As Exception
                ' A merge failure stops the remaining merges. Datasets before the failing one are
                ' already merged, while the failing one and those after it keep whatever
                ' f_Datasets_Creer left in them.
                Throw New Exception("Erreur en merge sur le dataset : " & s & Environment.NewLine & ex.Message)
            End Try
        End Sub

#End Region
#End Region

    End Class

End Namespace
