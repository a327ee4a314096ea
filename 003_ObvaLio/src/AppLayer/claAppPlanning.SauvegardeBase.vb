' Saves the planning to its database, either just the system-user table or the whole planning.
' Both paths open the database, make their writes, and on any failed step roll back if needed and
' close the database before returning False. In-memory changes are accepted only after the commit,
' so after a failure the dataset rows keep their pending states and a later save resends them. The
' full save also checks the session lock, retries once on duplicate-key or reference errors, and
' stamps modification information into SysRegistre. After the commit it hands a clone of the
' planning to _oSauvExport. Failures set _intCodeRetourSauvegarde and record an unsuccessful save
' date through _oClaLock.
Imports ObvaLio.DataLayer
Imports CalreVo.Ordo.Kernel
Imports CalreVo.Ordo2.Kernel
Imports CalreVo.Ordo3.Kernel
Imports CalreVo.Kernel
Imports CalreVo.Kernel.Log
Imports CalreVo.UI
Imports CalreVo.Data
Imports System.Threading
Imports System.IO
Imports CalreVo.Data.Serialisation
Imports CalreVo

Namespace ObvaLio.AppLayer

Partial Public Class claAppPlanning
    Inherits claAppRoot






#Region "Sauvegarde"


    ''' <summary>
    ''' Saves only the user changes held in _dsSysUser, in one transaction on _oDataBasePlanning.
    ''' Returns False after showing a message whenever opening, beginning, either update or
    ''' committing fails.
    ''' </summary>
    Private Function f_Planning_Enregistrer_Utilisateur() As Boolean


        ' Cleared at the start so a True value never carries over from an earlier save.
        _blnPlanningForcerFermeture = False

        ' A file-based planning has no database to write to. It returns True without touching
        ' _dsSysUser, whose pending changes are kept.
        If _oFileInfo.Est_Fichier Then
            Return True
        End If


        ' OPEN DATABASE
        If Not _oDataBasePlanning.Open(False) Then
            _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.f_planning_enregistrer_utilisateur)", elogLevelEnum.Information)
            Dim lstrMessage As String = _oLocal.GetText(My.Resources.ID_RES, "_#0064", "L'ouverture du planning a échoué.")
            f_Afficher_Message(lstrMessage, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If


        ' Created after Open succeeds so that the user data access works on the connection just
        ' opened.
        _oDataUSer = New claDataSysUSer(_oDataBasePlanning)

        'BEGIN TRANSACTION
        If Not _oDataBasePlanning.BeginTransaction Then
            _oDataBasePlanning.Close()
            f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg)
            Return False
        End If


        ' _oUserCollection writes its state into _dsSysUser first, because the GetChanges calls
        ' below select rows by their row state.
        _oUserCollection.Sauvegarder(_dsSysUser)

        ' Deleted rows go in their own batch, ahead of added and modified rows, inside the same
        ' transaction.
        If (Not _oDataUSer.Update_SysUser(_dsSysUser.GetChanges(DataRowState.Deleted))) Then
            f_Afficher_Message_Erreur(_oDataUSer.ErrorMsg)
            ' Rollback comes before Close so that neither batch is kept when one of them fails.
            _oDataBasePlanning.Rollback()
            _oDataBasePlanning.Close()
            f_Afficher_Message_Erreur("Internal error : f_Datasets_Sauver")
            Return False
        End If
        If (Not _oDataUSer.Update_SysUser(_dsSysUser.GetChanges(DataRowState.Added Or DataRowState.Modified))) Then
            f_Afficher_Message_Erreur(_oDataUSer.ErrorMsg)
            _oDataBasePlanning.Rollback()
            _oDataBasePlanning.Close()
            f_Afficher_Message_Erreur("Internal error : f_Datasets_Sauver")
            Return False
        End If


        ' COMMIT TRANSACTION
        If Not _oDataBasePlanning.Commit Then
            ' A failed commit still rolls back and closes, leaving _dsSysUser unaccepted.
            f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg)
            _oDataBasePlanning.Rollback()
            _oDataBasePlanning.Close()
            Return False
        End If

        '
        ' CLOSE DATABASE
        '
        _oDataBasePlanning.Close()

        '
        ' ACCEPCHANGE
        '
        _dsSysUser.AcceptChanges()

        ' This point is reached only after a commit, a close and AcceptChanges, so the row states
        ' now match the database.
        Return True
    End Function

    ''' <summary>
    ''' Saves the whole planning. p_Avec_Transaction decides whether begin, commit and rollback are
    ''' issued at all. p_blnFermeture makes it call FinSauvegarde after the export starts. It
    ''' returns True even when accepting changes or re-enabling constraints fails afterwards, since
    ''' the data is already committed by then.
    ''' </summary>
    Private Function f_Planning_Enregistrer(ByVal p_Avec_Transaction As Boolean, Optional ByVal p_blnFermeture As Boolean = False) As Boolean

        ' Error code of the save step, checked after f_Datasets_Sauver. Any nonzero value counts
        ' as a failed save. Bd_Error_Duplicate_Key and Bd_Error_Reference are the only values that
        ' allow a second attempt.
        Dim lint_ISO_Path As Integer
        ' Tells the outer Catch whether a rollback and close are still needed. It is set only
        ' after Open succeeds and cleared after the normal Close.
        Dim lblnBaseOuverte As Boolean = False

        ' Cleared so that the Finally block writes a warning log only for warnings raised during
        ' this call.
        _WarningMsg = ""

        Try

#Region "Detection erreurs DS"
            ' The flag is reset first so that f_Find_Errors_In_Dataset can report errors found in
            ' _dsTache again.
            Me.MsgFindErrorDisplayed = False
            Me.f_Find_Errors_In_Dataset(_dsTache)

#End Region

            ' The elapsed time is passed to Set_Session_Date_Sauvegarde only on the successful
            ' path.
            Dim oDiag As New Stopwatch
            oDiag.Start()

            If claGlobalInfo.ModeTrace Then
                _oBag.Trace.AjouterInfo("claAppPlanning  : Début de la procedure (f_Planning_Enregistrer) ")
            End If

            ' Every exit, early returns included, goes through Finally, which puts Statut back to
            ' Normal.
            Me.Statut = eStatutPlanning.SauvegardeEnCours

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '            OPEN DATABASE
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            _blnPlanningForcerFermeture = False
            ' A previous export still alive on its thread is cancelled before the database is
            ' opened. A new export with a fresh clone is started only after a successful commit.
            If (_oSauvExport IsNot Nothing) AndAlso _oSauvExport.IsThreadAlise Then
                If claGlobalInfo.ModeTrace Then
                    _oBag.Trace.AjouterInfo("claAppPlanning  : Annulation de la procédure d'export précédente")
                End If
                _oSauvExport.Annuler(False)
            End If
            _oBag.AjouterJournalEtTrace("Début d'enregistrement de la base de données " & _oDataBasePlanning.FileInfo.DataBaseName, elogLevelEnum.Information)

            ' The database is not marked open on this path, so nothing later tries to close it.
            ' The failure is reported as Erreur_Lock.
            If Not _oDataBasePlanning.Open(False) Then
                _oBag.Progression.Stop()
                _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg & " (claAppPlanning.f_planning_enregistrer)", elogLevelEnum.Information)
                Dim lstrMessage As String = _oLocal.GetText(My.Resources.ID_RES, "_#0064", "L'ouverture du planning a échoué.")
                f_Afficher_Message(lstrMessage, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)
                _intCodeRetourSauvegarde = eCodeRetourSauvegarde.Erreur_Lock
                _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur, False, Nothing)
                Return False
            End If
            lblnBaseOuverte = True

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '            POSE DU LOCK
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If claGlobalInfo.ModeTrace Then
                _oBag.Trace.AjouterInfo("claAppPlanning  : Création du lock ")
            End If

            ' Get_Lock succeeding while Lock_Obtenu is False means the session no longer holds the
            ' edit lock. A current lock of type Consultation gets the missing-lock message, and
            ' any other type gets the message about an administrator ending the session.
            If _oClaLock.Get_Lock Then
                '
                If Not _oClaLock.Lock_Obtenu Then
                    Dim lMessage As String
                    If _oClaLock.Lock_Courant.Type_Lock = eTypeLock.Consultation Then
                        '
                        _oBag.Progression.Stop()
                        lMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0078", "Une anomalie a été détectée : le verrou du planning en modification n'existe plus.%/Il a peut-être été supprimé par votre administrateur.%/%/Vous allez perdre les éventuelles modifications en cours et le planning va être fermé.")
                        f_Afficher_Message(lMessage, _oBag.Local.GetText(My.Resources.ID_RES, "_#0079", "Anomalie détectée"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        '
                        If (claGlobalInfo.ModeTrace) Then _oBag.Trace.AjouterInfo("claAppPlanning  : Echec de la création du lock : Aucun lock obtenu")
                    Else
                        _oBag.Progression.Stop()
                        lMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#0080", "Une anomalie a été détectée : il semble que le planning a été verrouillé en modification par un administrateur qui a mis fin à votre session.%/%/Vous allez perdre les éventuelles modifications en cours et le planning va être fermé.")
                        f_Afficher_Message(lMessage, _oBag.Local.GetText(My.Resources.ID_RES, "_#0079", "Anomalie détectée"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        If (claGlobalInfo.ModeTrace) Then _oBag.Trace.AjouterInfo("claAppPlanning  : Echec de la création du lock : Lock déjà posé par un autre utilisateur")
                    End If
                    ' Both lock cases end the same way: backup error handling runs, the session
                    ' ends with the message shown, and _blnPlanningForcerFermeture stays True
                    ' after the return.
                    Me.f_ProcessusTraitement_Backup_Erreur()
                    _oClaLock.Termine_Session(True, lMessage)
                    _blnPlanningForcerFermeture = True
                    _oDataBasePlanning.Close()
                    _intCodeRetourSauvegarde = eCodeRetourSauvegarde.Erreur_Lock
                    _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur, False, Nothing)
                    Return False
                End If
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'CONTROLE DES VALEURS PAR DEFAUT DES OPTIONS D'IMPORT SUR ERREUR
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives) > 0 Then
                ' Export_Desactives is used as a bit mask of disabled import, export and
                ' backup-centralisation options. Any nonzero value stops the progress display and
                ' asks the user.
                _oBag.Progression.Stop()

                Dim lMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#1637", "Une des options d'import, d'export ou de centralisation des sauvegardes à été désactivée. Désirez-vous les ré-activer ?")
                If f_Afficher_Message(lMessage, _oBag.Local.GetText(My.Resources.ID_RES, "_#1345", "Attention") _
                                      , MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
                = System.Windows.Forms.DialogResult.Yes Then
                    ' Each eExportDesactive bit is tested with And and re-enables only its own
                    ' option. For example, a mask with the Import and Backup bits set turns
                    ' automatic import and backup centralisation back on, and leaves automatic
                    ' export as it was.
                    If (SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives) And CInt(eExportDesactive.Import)) > 0 Then _
                    SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto, True)
                    If (SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives) And CInt(eExportDesactive.Export)) > 0 Then _
                     SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto, True)
                    If (SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives) And CInt(eExportDesactive.Backup)) > 0 Then _
                    SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup, True)
                End If
                ' The mask is reset to 0 whatever the answer, so the question is asked once.
                ' Answering No leaves the options disabled.
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Export_Desactives, 0)

                ' Restarted because the dialog above needed the progress display stopped.
                _oBag.Progression.Start()
            End If
            '
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'DEBUT SAUVEGARDE
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim lintcompteSave As Integer = 0

            ' At most two attempts. If attempt 1 fails with Duplicate_Key or Reference,
            ' f_Controle_Integrite runs and the loop goes again. Attempt 2 always exits, since 2 <
            ' 2 is false. Success or any other code exits after attempt 1.
            Do
                lintcompteSave += 1
                If (claGlobalInfo.ModeTrace) Then
                    _oBag.Trace.AjouterInfo("claAppPlanning  : Tentative n° " & lintcompteSave.ToString)
                    _oBag.Trace.AjouterInfo("claAppPlanning  : Démarrage de la transaction ")
                End If
                ' BEGIN TRANSACTION
                If p_Avec_Transaction Then
                    ' Begun on each attempt because a failed attempt has already rolled back its
                    ' own transaction.
                    If Not _oDataBasePlanning.BeginTransaction Then
                        _oDataBasePlanning.Close()
                        f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg)
                        _intCodeRetourSauvegarde = eCodeRetourSauvegarde.Erreur_Lock
                        _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur, False, Nothing)
                        Return False
                    End If
                End If

                ' The modification date, user identifier and product version are written on every
                ' attempt, before the datasets are saved.
                Dim Date_Modif As Date = Now()
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Modification, Date_Modif)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Id_Utilisateur_Modification, Me.Utilisateur_Courant.Identifiant)
                SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Software, claGlobalInfo.Version_Produit)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '               SAUVEGARDE DATA
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                If (claGlobalInfo.ModeTrace) Then _oBag.Trace.AjouterInfo("claAppPlanning  : Sauvegarde des datasets")
                ' Plugins with the Sauvegarde trigger run only in Modification mode, and before
                ' the data is written.
                If ((_colPlugins IsNot Nothing) AndAlso (Me.ModeSaisie = eModeSaisie.Modification)) Then
                    _colPlugins.Lancer_Traitement(eDeclencheurPlugin.Sauvegarde)
                End If
                ' On failure, the errors folder is purged and history and _dsTache are dumped for
                ' diagnosis. The attempt is added to the warnings, and the transaction is rolled
                ' back before backup error handling runs.
                If Not f_Datasets_Sauver(lint_ISO_Path) Then
                    Me.f_Purge_Dossier_Errors()
                    Me.f_Dump_Historique()
                    Me.f_Dump_Dataset(Me.dsTache)
                    f_Catch_Warning("ECHEC Sauvegarde - Tentative n° " & lintcompteSave.ToString)
                    If p_Avec_Transaction Then _oDataBasePlanning.Rollback()
                    Me.f_ProcessusTraitement_Backup_Erreur()

                    ' Integrity control runs only after the first attempt and only for these two
                    ' codes, so the second attempt runs on the data it has checked.
                    If (lint_ISO_Path = eSaveErrorCode.Bd_Error_Duplicate_Key OrElse lint_ISO_Path = eSaveErrorCode.Bd_Error_Reference) AndAlso lintcompteSave < 2 Then
                        'Si cas d'erreur clé primaire dupliquée... On recherche l'erreur
                        f_Controle_Integrite()
                    End If

                Else
                    ' A success after a retry is recorded as a warning, so the Finally block
                    ' writes a warning log even though the save succeeded.
                    If lintcompteSave > 1 Then
                        f_Catch_Warning("Sauvegarde réussie - Tentative n° " & lintcompteSave.ToString)
                    End If
                End If
                ' This mirrors the retry condition above. The loop repeats only for a
                ' first-attempt Duplicate_Key or Reference code.
                If Not ((lint_ISO_Path = eSaveErrorCode.Bd_Error_Duplicate_Key OrElse lint_ISO_Path = eSaveErrorCode.Bd_Error_Reference) AndAlso lintcompteSave < 2) Then Exit Do
            Loop


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'FIN SAUVEGARDE
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            ' CLOSE DATABASE
            If lint_ISO_Path Then
                ' The code left after the loop is nonzero, so the save failed. The database is
                ' closed without a commit, and the result is Erreur_Sauvegarde_Sans_Transaction.
                _oDataBasePlanning.Close()
                _intCodeRetourSauvegarde = eCodeRetourSauvegarde.Erreur_Sauvegarde_Sans_Transaction
                Me.f_ProcessusTraitement_Backup_Erreur()
                _oBag.AjouterJournalEtTrace("Erreur lors de la sauvegarde des données, le planning n'a pas été sauvegardé", elogLevelEnum.Information)

                Dim Message = _oBag.Local.GetText(My.Resources.ID_RES, "_#1593", "Une erreur s'est produite lors de la sauvegarde des données sur le serveur.")
                Message &= Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1594", "La sauvegarde ne s'est pas terminée correctement.")
                Message &= Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1600", "Voulez-vous consulter le rapport d'erreur ?")
                ' The last recorded error text is appended so the user sees it without opening the
                ' report.
                Message &= Environment.NewLine & _strDerniereErreur

                Dim lblnResultat As Boolean = False
                ' The answer is stored, and the report file is opened only after the warning log
                ' has been written below.
                If f_Afficher_Message(Message, _oBag.Local.GetText(My.Resources.ID_RES, "_#0079", "Anomalie détectée"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                    lblnResultat = True
                End If

                _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur, False, Nothing)

                ' Sauvegarde fichier warning dans target
                If (claGlobalInfo.ModeTrace) Then
                    _oBag.Trace.AjouterInfo("Save Warning : " & _WarningMsg)
                End If
                ' The accumulated warnings, including every failed attempt, are written to a log
                ' file whose path is used for the Notepad call.
                Dim lstrfilewarninfo As String = f_Create_Error_LogFile("Warning-log", _WarningMsg)

                ' Open file if YesNo
                If lblnResultat Then
                    ' The path is wrapped in double quotes so that a path containing spaces
                    ' reaches Notepad as a single argument.
                    Process.Start("notepad.exe", """" & lstrfilewarninfo & """")
                End If

                Return False
            End If

            If (claGlobalInfo.ModeTrace) Then _oBag.Trace.AjouterInfo("claAppPlanning  : Validation de la transaction ")
            ' COMMIT TRANSACTION
            If p_Avec_Transaction Then
                ' A failed commit rolls back, closes and reports Erreur_Lock, the same code used
                ' for the open and begin failures.
                If Not _oDataBasePlanning.Commit Then
                    f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg)
                    _oDataBasePlanning.Rollback()
                    _oDataBasePlanning.Close()
                    _intCodeRetourSauvegarde = eCodeRetourSauvegarde.Erreur_Lock
                    _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur, False, Nothing)
                    Return False
                End If
            End If

            '
            '            CLOSE DATABASE
            '
            _oBag.AjouterJournalEtTrace("Fin d'enregistrement de la base de données " & _oDataBasePlanning.FileInfo.DataBaseName, elogLevelEnum.Information)
            _oBag.AjouterJournalEtTrace("Mémoire utilisée par l'application : " & CalreVo.Kernel.SystemTools.Get_ApplicationProcess_MemoryUsed, elogLevelEnum.Information)
            oDiag.Stop()
            ' The save is marked successful with its measured duration before the database is
            ' closed.
            _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur, True, oDiag.Elapsed)

            _oDataBasePlanning.Close()
            lblnBaseOuverte = False

            ' The export works on a clone of this planning taken after the commit and close, not
            ' on the live object.
            _oSauvExport.setPlanning(Me.Clone)
            _oSauvExport.Sauvegarde()

            ' Export paramétrable hors thread et conditionné à la saisie automatique par registre
            Export_Liste_Parametrables(eModeExportAutomatique.Automatique)

            ' FinSauvegarde runs before the in-memory changes are accepted.
            If p_blnFermeture Then
                Me.FinSauvegarde()
            End If

            '
            '            ACCEPT CHANGES

            If Not f_Datasets_AcceptChanges() Then
                ' The data is already committed at this point, so a failure here only tells the
                ' user to reload. The function still returns True.
                Dim lMessage = _oBag.Local.GetText(My.Resources.ID_RES, "_#1586", "Une erreur s'est produite lors de la validation des données en mémoire.")
                lMessage &= Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1560", "Vous devez recharger le planning.")
                lMessage &= Environment.NewLine & _strDerniereErreur
                f_Afficher_Message(lMessage, _oBag.Local.GetText(My.Resources.ID_RES, "_#0079", "Anomalie détectée"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Try
                ' Turning constraints back on throws when rows in memory break them. The Catch
                ' then repairs the rows and rebuilds the data.
                _dsTache.EnforceConstraints = True
            Catch ex As Exception

                Dim drsErr() As DataRow

                'Gestion des erreurs tables
                If _dsTache.TACHE.HasErrors Then
                    ' The TACHE error rows are collected, but the loop that follows does nothing
                    ' with them.
                    drsErr = _dsTache.TACHE.GetErrors
                    Dim drError As DataRow
                    For Each drError In drsErr
                    Next
                End If

                If _dsTache.TACHE_INFO_PROCESS.HasErrors Then
                    ' Only the first error row for each ID_TACHE is kept. Later rows with the same
                    ' ID_TACHE are deleted and accepted, so they leave no pending delete. For
                    ' example, error rows with ID_TACHE 5, 5 and 7 keep the first 5 and the 7.
                    drsErr = _dsTache.TACHE_INFO_PROCESS.GetErrors
                    Dim lstLines As New List(Of Long)
                    For i As Integer = 0 To drsErr.Length - 1
                        If Not lstLines.Contains(drsErr(i).Item(_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName)) Then
                            lstLines.Add(drsErr(i).Item(_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName))
                        Else
                            drsErr(i).Delete()
                            drsErr(i).AcceptChanges()
                        End If
                    Next
                End If

                ' The collections are unloaded, and _dsTache is rebuilt from the database through
                ' a new claDataTache. It is then completed, and the collections are loaded again
                ' from the new dataset.
                Dechargement_Collections()
                _dsTache = New dsTache1
                Me._oDataTache = New claDataTache(Me._oDataBasePlanning)
                _oDataTache.Fill_Liste_Tache(_dsTache)

                f_Datasets_Completer_Taches()
                f_Completer_ListeParametrables()
                Chargement_Collections(False)
            End Try

            ' Reached only when the save has succeeded, so a failed save is not added to the
            ' recent documents.
            _oBag.UserGlobalSettings.AddDocRecent(_oFileInfo)

        Catch ex As Exception

            ' A rollback and close are done only when the database is still open. An exception
            ' after the normal Close skips both.
            If lblnBaseOuverte Then
                If p_Avec_Transaction Then _oDataBasePlanning.Rollback()
                _oDataBasePlanning.Close()
            End If

            Dim Message As String = ex.Message

            ' Storing the exception text here also makes the Finally block write a warning log.
            _WarningMsg = Message
            ' Création fichier Waring
            Dim lstrfilewarninfo As String = _oBag.Create_Error_LogFile("Warning-log", _WarningMsg & Environment.NewLine & ex.StackTrace)

            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Message = _oBag.Local.GetText(My.Resources.ID_RES, "_#1638", "L'enregistrement du planning a echoué.")
            ' The %1 placeholder in the localized text receives the exception message.
            Message &= Environment.NewLine & Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1639", "L'erreur %1 a été levée.", {_WarningMsg})

            Message &= Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1515", "Un fichier contenant le descriptif de l'anomalie a été créé") & " : " & lstrfilewarninfo

            Message &= Environment.NewLine & Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1640", "Vous pouvez tenter de refaire un enregistrement.")
            Message &= Environment.NewLine & Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1641", "Vous pouvez tenter également d'enregistrer le planning au format DPL2.")
            Message &= Environment.NewLine & Environment.NewLine & _oBag.Local.GetText(My.Resources.ID_RES, "_#1642", "Si le problème persiste ou si vous désirez plus d'informations contactez le support.")

            f_Afficher_Message(Message, _oBag.Local.GetText(My.Resources.ID_RES, "_#1643", "Erreur détectée"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally

            ' This runs on every exit, returns included, and writes the warning log whenever a
            ' warning was recorded.
            Statut = eStatutPlanning.Normal
            If Not String.IsNullOrEmpty(_WarningMsg) Then
                ' Création fichier Log
                If (claGlobalInfo.ModeTrace) Then
                    _oBag.Trace.AjouterInfo("Save Warning : " & _WarningMsg)
                End If

                f_Create_Error_LogFile("Warning-log", _WarningMsg)

            End If
        End Try

        ' This is reached only when the Try block finished without returning. Statut was already
        ' reset in Finally.
        Statut = eStatutPlanning.Normal

        If (claGlobalInfo.ModeTrace) Then
            _oBag.Trace.AjouterInfo("claAppPlanning  : Fin de la procedure (f_Planning_Enregistrer) ")
        End If

        Return True
    End Function
#End Region

End Class

End Namespace
