' Checks and repairs the task data of a planning, propagates task constraints, writes backup
' copies of the planning to disk and builds the planning's datasets. The integrity pass first
' recalculates, validates and saves new or changed tasks through claAppGestionTache. It then
' deletes orphan or duplicate rows in the element, marker, information-process, link and alert
' tables, logging each removal through f_Catch_Warning and reporting progress on
' _oBag.Progression. The backup writes a local file with claFichierDP and, when centralisation is
' enabled in the registry, copies that same file into a configured folder, so the local save must
' succeed before any copy happens. Dataset creation replaces every dataset field and then raises
' Fin_Creation_DataSet.
Imports System.Windows.Forms

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

    ''' <summary>
    ''' Contrôle l'integrité du planning
    ''' </summary>
    Private Sub f_Controle_Integrite()
        ' The loop below enumerates a DataRow array, so each element is converted to this typed
        ' TACHERow as it is taken.
        Dim w_TacheRow As dsTache.TACHERow

        Dim w_Tache As claAppGestionTache = Nothing
        Dim w_Nbr As Integer

        ' Counts processed tasks so the progress bar can be set as a percentage of w_Nbr.
        Dim w_NbCourant As Integer = 0

        f_Catch_Warning("----------------------------------------------")
        f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1601", "Lancement de la procédure de contrôle d'intégrité"))
        _oBag.Progression.Titre = _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0083", "Contrôle de l'intégrité des tâches")
        ' Progress is started here and stopped after the outer Try, so it is stopped even when a
        ' step fails and the catch logs the error.
        _oBag.Progression.Start()
        _oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0084", "Traitement en cours"))


        Try
            'on vérifie les taches élémentaires
            Dim w_TacheRows() As DataRow = dsTache.TACHE.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)
            w_Nbr = w_TacheRows.Length
            For Each w_TacheRow In w_TacheRows

                w_NbCourant += 1
                ' A task is recalculated only when Factory returns True, and Enregistrer is
                ' reached only when Valider(-1) succeeds, so an invalid task stays unsaved while
                ' the loop moves on.
                If claAppGestionTache.Factory(Me, w_TacheRow.ID_TACHE, w_Tache, True) Then
                    w_Tache.Recalcul_Tache()
                    If w_Tache.Valider(-1) Then
                        w_Tache.Enregistrer()
                    End If

                End If
                ' Percentage of tasks done: for 3 of 12 tasks, 3 / 12 * 100 gives 25. With no
                ' changed tasks the loop body never runs, so there is no division by zero.
                _oBag.Progression.ModifierProgression1(CShort((w_NbCourant / w_Nbr) * 100), _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0084", "Traitement en cours"))

            Next

            ' Orphan technical elements are looked for only when the table reports errors, and
            ' only among Added rows. An element whose task ID is not found in TACHE is logged and
            ' deleted; if the lookup or the log itself throws, the row is deleted anyway.
            If dsTache.TACHE_ELEMENT_TECHNIQUE.HasErrors Then

                For Each w_TacheElementRow As dsTache.TACHE_ELEMENT_TECHNIQUERow In dsTache.TACHE_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.Added)

                    'on regarde si le lien est OK.
                    Try
                        If dsTache.TACHE.FindByID_TACHE(w_TacheElementRow.ID_TACHE) Is Nothing Then
                            f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1602", "Suppression de l'élément technique : %1 - %2", {CStr(w_TacheElementRow.ID_TACHE), CStr(w_TacheElementRow.NUM_ELEMENT_TECHNIQUE)}))
                            w_TacheElementRow.Delete()
                        End If
                    Catch ex As Exception
                        w_TacheElementRow.Delete()
                    End Try
                Next
            End If

            'Verification Marqueur
            For Each w_TacheMarqueurRow As dsTache.TACHE_MARQUEURRow In dsTache.TACHE_MARQUEUR.Select("", "", DataViewRowState.CurrentRows)

                'on regarde si le marqueur est toujours associé à une tâche.
                If w_TacheMarqueurRow.TACHERow Is Nothing Then
                    'Suppression
                    Try
                        f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1603", "Suppression du marqueur sans tâche : %1 - %2", {CStr(w_TacheMarqueurRow.ID_TACHE), CStr(w_TacheMarqueurRow.NUM_MARQUEUR)}))
                    Catch ex As Exception
                    End Try
                    w_TacheMarqueurRow.Delete()
                End If
            Next

            'Verification InfoProcess
            If dsTache.TACHE_INFO_PROCESS.HasErrors Then
                Dim w_RowWithError() As DataRow
                ' GetErrors returns only rows that carry an error. Each is either an orphan with
                ' no parent task, which is deleted and accepted at once, or is kept unless its
                ' ID_TACHE-NUM_INFO_PROCESS key was already seen.
                w_RowWithError = _dsTache.TACHE_INFO_PROCESS.GetErrors()

                ' Keys seen so far, as "ID_TACHE-NUM_INFO_PROCESS". With two error rows both keyed
                ' "42-3", the first is added here and kept, the second is logged as a duplicate
                ' and deleted.
                Dim w_liste As New Generic.List(Of String)
                For w_i As Integer = 0 To w_RowWithError.Length - 1
                    If CType(w_RowWithError(w_i), dsTache.TACHE_INFO_PROCESSRow).TACHERow Is Nothing Then
                        w_RowWithError(w_i).Delete()
                        w_RowWithError(w_i).AcceptChanges()
                    Else
                        'Suppression
                        If Not w_liste.Contains(CStr(w_RowWithError(w_i).Item(_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName) & "-" & w_RowWithError(w_i).Item(_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName))) Then
                            w_liste.Add(CStr(w_RowWithError(w_i).Item(_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName) & "-" & w_RowWithError(w_i).Item(_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName)))
                        Else
                            'Exception IP en double
                            'Suppression
                            f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1607", "Suppression d'une IP en double : %1 - %2", {CStr(w_RowWithError(w_i).Item(_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName)), CStr(w_RowWithError(w_i).Item(_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName))}))
                            w_RowWithError(w_i).Delete()
                        End If
                    End If
                Next
            End If


            'on supprime les liens entre tâches qui ne sont plus reliées
            If dsLien.LIEN.HasErrors Then

                ' Links are scanned only when the LIEN table has errors, but then every current
                ' link is checked, not just the erroneous ones.
                For Each row As dsLien.LIENRow In dsLien.LIEN.Select("", "", DataViewRowState.CurrentRows)
                    If row IsNot Nothing Then
                        ' The filter matches the source and the destination task; fewer than two
                        ' matches means at least one end no longer exists. For a link from 12 to
                        ' 15 where only task 12 remains, one row comes back and the link is
                        ' deleted. A link whose source and destination are the same task also
                        ' yields one row and is deleted.
                        If dsTache.TACHE.Select(dsTache.TACHE.ID_TACHEColumn.ColumnName & " = '" & CStr(row.ID_TACHE_DESTINATION) & "' OR " & dsTache.TACHE.ID_TACHEColumn.ColumnName & " = '" & CStr(row.ID_TACHE_SOURCE) & "'").Length < 2 Then
                            Try
                                f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1605", "Suppression du lien entre  : %1 - %2", {CStr(row.ID_TACHE_SOURCE), CStr(row.ID_TACHE_DESTINATION)}))
                            Catch ex As Exception
                            End Try
                            row.Delete()
                        End If
                    End If
                Next

            End If

            If dsTache.TACHE_ALERTES.HasErrors Then
                Dim w_Liste As New Generic.List(Of String)
                ' The table is walked from the last index down because deleting an Added row
                ' removes it from Rows at once; going backwards keeps the indexes still to be
                ' visited valid. As a result, among duplicates the row with the highest index is
                ' the one kept.
                For w_i As Long = dsTache.TACHE_ALERTES.Rows.Count - 1 To 0 Step -1
                    Dim w_Row As dsTache.TACHE_ALERTESRow = CType(dsTache.TACHE_ALERTES.Rows(CInt(w_i)), dsTache.TACHE_ALERTESRow)
                    Try
                        ' Rows already deleted or detached are skipped because their current
                        ' values cannot be read.
                        If w_Row.RowState <> DataRowState.Deleted AndAlso w_Row.RowState <> DataRowState.Detached Then
                            w_Row = CType(dsTache.TACHE_ALERTES.Rows(CInt(w_i)), dsTache.TACHE_ALERTESRow)
                            Try
                                ' Reading the typed ID_ALERTE property throws when the column is
                                ' null; the inner catch then deletes the row, so alerts without an
                                ' identifier are removed as well.
                                Dim w_Id_Alerte As Object = w_Row.ID_ALERTE
                                'On teste si l'alerte n'est pas en double.
                                If Not w_Liste.Contains(CStr(w_Row.Item(_dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName) & "-" & w_Row.Item(_dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName))) Then
                                    w_Liste.Add(CStr(w_Row.Item(_dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName) & "-" & w_Row.Item(_dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName)))
                                Else
                                    'Suppression
                                    f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1772", "Suppression d'une alerte en double : %1 - %2", {CStr(w_Row.Item(_dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName)), CStr(w_Row.Item(_dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName))}))
                                    w_Row.Delete()
                                End If
                            Catch ex As Exception
                                w_Row.Delete()
                            End Try
                        End If
                    Catch ex As Exception
                        ' A failure outside the inner Try ends the alert scan, leaving the
                        ' remaining lower-index rows unchecked.
                        Exit For
                    End Try
                Next
            End If

        Catch ex As Exception
            ' Any exception escaping the steps above ends the whole pass: the remaining checks are
            ' skipped and only a generic message is logged, without the exception text.
            f_Catch_Warning("----------------------------------------------")
            f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1610", "Erreur lors de la procédure de contrôle d'intégrité "))
        End Try
        _oBag.Progression.Stop()

        f_Catch_Warning("----------------------------------------------")
        f_Catch_Warning(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1611", "Fin de la procédure de contrôle d'intégrité"))
        f_Catch_Warning("----------------------------------------------")
    End Sub

    ''' <summary>
    ''' Permet de vérifier l'intégrité des dataset des taches 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Check_Integrite(ByRef w_pMsg As String)

        Dim w_Tache As New claAppGestionTache(_oBag, Me)

        ' Walks every task in Collection_Taches and each of its information-process entries; only
        ' entries already loaded are probed.
        For Each w_Tache In Collection_Taches.Values
            For Each w_InfoProcess As claAppGestionTacheInformationProcess In w_Tache.InformationsProcess.Informations.Values
                Try
                    If w_InfoProcess IsNot Nothing Then
                        If w_InfoProcess.EstCharger Then
                            ' The ID_TACHE read only forces access to the underlying row: if it
                            ' throws, the task identifier is appended to w_pMsg and the scan goes
                            ' on. No data is changed.
                            Dim w_IdTache As Object = w_InfoProcess.Enregistrement.ID_TACHE
                            'Ok
                            'Rien a faire
                        End If
                    End If
                Catch ex As Exception
                    ' Messages are concatenated onto whatever the caller passed in, one per
                    ' failing entry, so a task with several bad entries appears several times.
                    w_pMsg &= "Erreur de lecture d'une information Process sur la tâche : " & w_Tache.Identifiant
                End Try
            Next
        Next

    End Sub

    ''' <summary>
    ''' Contrôle les contraintes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Controle_Containtes()

        Dim w_Tache As New claAppGestionTache(_oBag, Me)

        ' Each task propagates its constraints with False as argument; nothing is collected, and
        ' an exception from one task stops the loop and reaches the caller.
        For Each w_Tache In Collection_Taches.Values
            w_Tache.PropagerContraintes(False)
        Next
    End Sub

    ''' <summary>
    ''' Sauvegarde le fichier du planning
    ''' </summary>
    Public Function Backup_Files() As Boolean
        ' faire une sauvegarde des données tâches dans un fichier propre à DirectPlanning

        Return f_ProcessusTraitement_Backup()

    End Function

    ''' <summary>
    ''' sauvegarder les données tâches dans un fichier propre à DirectPlanning
    ''' </summary>
    Private Function f_ProcessusTraitement_Backup() As Boolean
        ' faire une sauvegarde des données tâches dans un fichier propre à DirectPlanning

        Dim w_NomFichierSave As String = String.Empty

        ' This Try covers the local backup: an exception here or a failed Sauvegarde returns
        ' False, and the central copies are never attempted.
        Try
            If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Début de la procedure (f_ProcessusTraitement_Backup) ")
            ' The name is the current base name from the registry followed by FilePath with
            ' "directplanning" replaced by "." (case-sensitive). With base "Atelier" and FilePath
            ' "plan_directplanning" it becomes "Atelierplan_.", giving "Atelierplan_..backup.dpl2"
            ' in a Backup folder under the user's application data.
            w_NomFichierSave = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
            w_NomFichierSave &= FileInfo.FilePath.Replace("directplanning", ".")
            w_NomFichierSave = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Studio\DirectPlanning 4\Backup\" & w_NomFichierSave & ".backup.dpl2"

            ' The claFichierDP object is filled with header fields (title, origin base and
            ' machine, base and software versions, creation date) before Sauvegarde writes it.
            Dim w_clafichierBiblio As claFichierDP = New claFichierDP(Me, False)

            w_clafichierBiblio.Type_Fichier = tyFichierDP.Backup_Planning
            w_clafichierBiblio.Titre_Document = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
            w_clafichierBiblio.Base_Origine = FileInfo.DataBaseName
            w_clafichierBiblio.Machine_Origine = FileInfo.HostName
            w_clafichierBiblio.Version_Base = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base)
            w_clafichierBiblio.Version_Logicielle = Application.ProductVersion
            w_clafichierBiblio.Description = String.Empty
            ' The creation date is stored as text in day/month/year hour:minute form, not as a
            ' DateTime.
            w_clafichierBiblio.Date_Creation_Fichier = Now.ToString("dd/MM/yyyy HH:mm")

            ' The fixed-name file is deleted first, so each local backup replaces the previous one
            ' rather than keeping a history.
            If IO.File.Exists(w_NomFichierSave) Then
                IO.File.Delete(w_NomFichierSave)
            End If

            If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Export des données vers :" & w_NomFichierSave)
            ' A failed save shows claFichierDP's own error message and returns False.
            If Not w_clafichierBiblio.Sauvegarde(w_NomFichierSave) Then
                f_Afficher_Message_Erreur(w_clafichierBiblio.Message_Erreur)
                Return False
            End If


        Catch ex As Exception
            If _oBag IsNot Nothing Then
                f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0085", "Impossible d'enregistrer le planning vers ") & w_NomFichierSave & vbCrLf & ex.Message)
                If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  :" & _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0085", "Impossible d'enregistrer le planning vers ") & w_NomFichierSave & vbCrLf & ex.Message)
            End If
            Return False
        End Try
        ' The central copies run only after the local file exists, since both copy from
        ' w_NomFichierSave. Errors here are shown to the user but the function still returns True,
        ' because the local backup already succeeded.
        Try
            'Ajout de la sauvegarde Master.
            If CType(SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup), Boolean) Then
                Dim w_fileName As String
                w_fileName = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
                w_fileName &= FileInfo.FilePath.Replace("directplanning", ".")
                Dim w_dossier As String = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Dossier_Centralisation_Backup)

                ' First central copy: stamped with the server date from Lock.Date_Serveur in
                ' year.month.day-hour.minute.second form, so successive backups accumulate in the
                ' central folder, each under its own name.
                w_fileName = w_dossier & "\" & w_fileName & ".backup." & Lock.Date_Serveur().ToString("yyyy.MM.dd-HH.mm.ss") & ".dpl2"
                Try
                    ' File.Copy is called without overwrite and throws on an existing target, so a
                    ' file already carrying this name is deleted first.
                    If IO.File.Exists(w_fileName) Then
                        If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Suppression du fichier :" & w_fileName)
                        IO.File.Delete(w_fileName)
                    End If
                    ' The copy is made only when the configured folder is non-blank and exists;
                    ' otherwise the step is skipped without any message.
                    If w_dossier.Trim.Length > 0 AndAlso IO.Directory.Exists(w_dossier) Then
                        If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Copie du fichier :" & w_fileName)
                        IO.File.Copy(sourceFileName:=w_NomFichierSave, destFileName:=w_fileName)
                    End If
                Catch ex As Exception
                    f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0085", "Impossible d'enregistrer le planning vers ") & w_fileName & vbCrLf & ex.Message)
                End Try

                ' Second central copy: same name without a timestamp, so the central folder also
                ' holds a latest backup that is replaced on every run. The registry is read again
                ' rather than reusing the values above.
                w_fileName = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
                w_fileName &= FileInfo.FilePath.Replace("directplanning", ".")
                w_dossier = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Dossier_Centralisation_Backup)
                w_fileName = w_dossier & "\" & w_fileName & ".backup.dpl2"
                Try
                    If IO.File.Exists(w_fileName) Then
                        If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Suppression du fichier :" & w_fileName)
                        IO.File.Delete(w_fileName)
                    End If
                    If w_dossier.Trim.Length > 0 AndAlso IO.Directory.Exists(w_dossier) Then
                        If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Copie du fichier :" & w_fileName)
                        IO.File.Copy(sourceFileName:=w_NomFichierSave, destFileName:=w_fileName)
                    End If
                Catch ex As Exception
                    If _oBag IsNot Nothing Then
                        f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0085", "Impossible d'enregistrer le planning vers ") & w_fileName & vbCrLf & ex.Message)
                    End If
                    If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  :" & _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0085", "Impossible d'enregistrer le planning vers ") & w_fileName & vbCrLf & ex.Message)
                End Try
            End If
            If claGlobalInfo.ModeTrace Then _oBag.Trace.AjouterInfo("claAppPlanning  : Fin de la procedure (f_ProcessusTraitement_Backup) ")

        Catch ex As Exception
            ' Errors are reported only when _oBag exists, since the message text is obtained
            ' through it.
            If _oBag IsNot Nothing Then
                f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1618", "Impossible d'enregistrer le planning ") & vbCrLf & ex.Message)
            End If
            If claGlobalInfo.ModeTrace AndAlso _oBag IsNot Nothing Then
                _oBag.Trace.AjouterInfo("claAppPlanning  :" & _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1618", "Impossible d'enregistrer le planning ") & vbCrLf & ex.Message)
            End If

        End Try

        ' Also reached after central-copy failures, which have already been shown to the user.
        Return True


    End Function

    ''' <summary>
    ''' Writes an emergency save named with ".autosave-error." and the local time down to the
    ''' second, so each call produces a new file; returns its full path, or an empty string when
    ''' Sauvegarde fails. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Private Function f_ProcessusTraitement_Backup_Erreur() As String
        ' faire une sauvegarde des données tâches dans un fichier propre à DirectPlanning

        Dim w_NomFichierSave As String = String.Empty

        w_NomFichierSave = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
        ' The FilePath part is appended only when FileInfo.Est_Fichier is False; otherwise the
        ' name is the base name alone.
        If Not FileInfo.Est_Fichier Then
            w_NomFichierSave &= FileInfo.FilePath.Replace("directplanning", ".")
        End If
        w_NomFichierSave = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Northwind Studio\DirectPlanning 4\Backup\" & w_NomFichierSave & ".autosave-error." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".dpl2"

        ' Unlike the regular backup, claFichierDP is built with True here; the other header fields
        ' are filled as in f_ProcessusTraitement_Backup.
        Dim w_clafichierBiblio As claFichierDP = New claFichierDP(Me, True)
        w_clafichierBiblio.Type_Fichier = tyFichierDP.Backup_Planning

        w_clafichierBiblio.Titre_Document = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
        w_clafichierBiblio.Base_Origine = FileInfo.DataBaseName
        w_clafichierBiblio.Machine_Origine = FileInfo.HostName
        w_clafichierBiblio.Version_Base = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base)
        w_clafichierBiblio.Version_Logicielle = Application.ProductVersion
        w_clafichierBiblio.Description = String.Empty
        w_clafichierBiblio.Date_Creation_Fichier = Now.ToString("dd/MM/yyyy HH:mm")

        If IO.File.Exists(w_NomFichierSave) Then
            IO.File.Delete(w_NomFichierSave)
        End If
        If Not w_clafichierBiblio.Sauvegarde(w_NomFichierSave) Then
            f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1144", "Impossible de créer un fichier de sauvegarde : %/%1", {w_clafichierBiblio.Message_Erreur}))
            Return String.Empty
        Else
            Return w_NomFichierSave
        End If

    End Function

    ''' <summary>
    ''' permet d'insérer les datasets tache dans l'application
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Datasets_Creer()

        ' Every dataset field is replaced by a new empty instance, so data held in the previous
        ' instances is no longer reachable through these fields.
        Try
            _dsTache = New dsTache
            _dsTacheMarqueur = New dsTacheMarqueur
            _dsLien = New dsLien
            _dsGroupeRessource = New dsGroupeRessource
            _dsRessource = New dsRessource
            _dsEntite = New dsEntite(True)
            _dsElementTechnique = New dsElementTechnique
            _dsActivite = New dsActivite
            _dsActiviteFamilleRessource = New dsActivite_Famille_Ressource
            _dsActiviteRessource = New dsActiviteRessource
            _dsActiviteRessourceReglage = New dsActiviteRessourceReglage
            _dsActiviteRessourceCadence = New dsActiviteRessourceCadence
            _dsCalendrier = New dsCalendrier

            _dsConfigEntite = New dsConfigEntite
            _dsConfigElementTechnique = New dsConfigElementTechnique
            _dsConfigMarqueur = New dsConfigMarqueur

            _dsModeAffichage = New dsModeAffichage
            _dsModeAffichageRessource = New dsModeAffichageRessource
            _dsUniteOeuvre = New dsUniteOeuvre
            _dsListeParametrable = New dsListeParametrable
            _dsSysRegistre = New dsSysRegistre
            _dsSysUser = New dsSysUser

            ' The registry helper is pointed at the new registry dataset right after it is
            ' created, so later registry reads go to this instance.
            _oSysRegistre.DataSet_Registre = _dsSysRegistre
            _dsDonneesReference = New dsDonneesReference

            _dsConfigInfoProcess = New dsConfigInfoProcess


            _dsMethodesCalcul = New dsMethodesCalcul

            _dsPlugin = New dsPlugin


            ' The copy datasets are separate instances of dsTache and dsLien, independent of
            ' _dsTache and _dsLien.
            _dsCopieTache = New dsTache
            _dsCopieLien = New dsLien

            _dsRessourceSecondaire = New dsRessourceSecondaire
        Catch ex As Exception
            ' A failure is rethrown as a plain Exception carrying only the original message; the
            ' original type and inner exception are not kept.
            Throw New Exception(ex.Message)
        End Try

        ' The event is raised only when every dataset was created, since any failure leaves
        ' through the Throw above.
        RaiseEvent Fin_Creation_DataSet(Me, EventArgs.Empty)

    End Sub

End Class
End Namespace
