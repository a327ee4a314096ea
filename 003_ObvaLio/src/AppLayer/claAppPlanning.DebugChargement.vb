' Gathers diagnostic and support routines of the planning application class. It writes history
' dumps, dataset dumps and error text files into a per-user Errors folder, purges old files there,
' and scans datasets for empty primary keys in trace mode. It also relays local events and builds
' lists of reference-data and process-information objects from loaded datasets. It reads and
' writes the environment-link settings through the registry accessors and fills each member
' dataset through its data-layer object. The three file writers share one naming scheme (base
' name, kind, timestamp, numeric suffix on collision) and swallow every file error, so diagnostics
' never raise into the caller.
Imports DirectPlanning.TemplateLayer
Imports ObvaLio.DataLayer
Imports System.ComponentModel
Imports System.IO
Imports DirectPlanning.Tools

Namespace ObvaLio.AppLayer

    Partial Public Class claAppPlanning
        Inherits claAppRoot

#Region "Déclarations"


#Region " Dataset"
#End Region

#Region " DataLayer"
#End Region

#Region " Dataset"

#End Region

#Region " Sauvegarde Export Planning"
#End Region

#End Region


#Region "Debug"
        ''' <summary>
        ''' Serialises the history manager to XML and writes it as a .dmp file in the Errors folder.
        ''' Any failure inside the Try, including the XML conversion itself, is silently ignored, so
        ''' a failed dump leaves no file and raises nothing.
        ''' </summary>
        Private Sub f_Dump_Historique()
            Dim l_Dump As String
            Dim l_DumpFilename As String = String.Empty
            Dim l_Base As String = String.Empty
            Dim l_count As Integer = 1


            ' The current base name read from the registry prefixes every dump file, so dumps
            ' taken on different bases can be told apart in the shared Errors folder.
            l_Base = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
            l_DumpFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\" & l_Base & ".Dump_Historique." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".dmp"

            Try
                l_Dump = Me._oClaGestionHistorique.To_XML()
                If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\") Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\")
                End If
                ' Collision handling: if Base.Dump_Historique.STAMP.dmp exists, Base_1 is tried,
                ' then Base_2, and so on. The stamp is recomputed on each pass, so a pass that
                ' crosses a second boundary also changes the time part of the name.
                Do While File.Exists(l_DumpFilename)
                    l_DumpFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\" & l_Base & "_" & l_count & ".Dump_Historique." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".dmp"
                    l_count = l_count + 1
                Loop
                File.WriteAllText(l_DumpFilename, l_Dump)
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Uses the same naming and collision scheme as the history dump, but writes the dataset's
        ''' XML from GetXml (data without schema) and adds the DataSetName to the file name.
        ''' </summary>
        Private Sub f_Dump_Dataset(ByVal p_Dataset As DataSet)

            Dim l_Dump As String = String.Empty
            Dim l_DumpFilename As String = String.Empty
            Dim l_Base As String = String.Empty
            Dim l_count As Integer = 1

            l_Base = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
            ' DataSetName and the registry read sit outside the Try, so a Nothing dataset or a
            ' registry failure raises here instead of being swallowed like the file errors below.
            l_DumpFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\" & l_Base & ".Dump_Dataset." & p_Dataset.DataSetName & "." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".dmp"

            Try
                l_Dump = p_Dataset.GetXml()
                If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\") Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\")
                End If
                Do While File.Exists(l_DumpFilename)
                    l_DumpFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\" & l_Base & "_" & l_count & ".Dump_Dataset." & p_Dataset.DataSetName & "." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".dmp"
                    l_count = l_count + 1
                Loop
                File.WriteAllText(l_DumpFilename, l_Dump)
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Writes p_Msg to a .txt file named Base.p_Nom.STAMP, with _1, _2 suffixes added to the
        ''' base when the name is taken, and returns the path last chosen. That path is returned
        ''' even when the write failed, because the exception is swallowed.
        ''' </summary>
        Private Function f_Create_Error_LogFile(ByVal p_Nom As String, ByVal p_Msg As String) As String

            Dim l_ErrorFilename As String = String.Empty
            Dim l_Base As String = String.Empty
            Dim l_count As Integer = 1

            l_Base = SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base)
            l_ErrorFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\" & l_Base & "." & p_Nom & "." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".txt"

            Try
                If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\") Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\")
                End If
                Do While File.Exists(l_ErrorFilename)
                    l_ErrorFilename = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\" & l_Base & "_" & l_count & "." & p_Nom & "." & Now.ToString("yyyy.MM.dd-HH.mm.ss") & ".txt"
                    l_count = l_count + 1
                Loop
                File.WriteAllText(l_ErrorFilename, p_Msg)
            Catch ex As Exception

            End Try

            Return l_ErrorFilename
        End Function

        ''' <summary>
        ''' Deletes files in the Errors folder older than 15 whole days, judged by creation time. A
        ''' missing folder ends the routine at once. An I/O error, such as a locked file, stops the
        ''' purge silently and leaves the remaining files in place.
        ''' </summary>
        Private Sub f_Purge_Dossier_Errors()
            Dim l_DumpDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fabrikam Tools\DirectPlanning 4\Errors\"

            Try
                If Not Directory.Exists(l_DumpDirectory) Then
                    Exit Sub
                End If

                Dim l_DirInfo As New DirectoryInfo(l_DumpDirectory)

                For Each l_FileInfo As FileInfo In l_DirInfo.GetFiles
                    ' TimeSpan.Days truncates. A file created 15 days and 23 hours ago gives 15
                    ' and is kept; one created 16 days ago gives 16 and is deleted.
                    If (Now - l_FileInfo.CreationTime).Days > 15 Then
                        l_FileInfo.Delete()
                    End If
                Next
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Exposes the once-shown flag checked by f_Find_Errors_In_Dataset. Setting it back to
        ''' False lets the anomaly warning appear again on the next scan.
        ''' </summary>
        Public Property MsgFindErrorDisplayed
            Get
                Return _blnMsgFindErrorDisplayed
            End Get
            Set(ByVal value)
                _blnMsgFindErrorDisplayed = value
            End Set
        End Property

        ''' <summary>
        ''' In trace mode only, walks every row of every table of p_ds and reports primary-key
        ''' columns holding Nothing or DBNull, then shows one warning box. Once the box has been
        ''' shown, later calls do nothing until the flag is reset.
        ''' </summary>
        Public Sub f_Find_Errors_In_Dataset(ByVal p_ds As DataSet)

            Dim l_blnFound As Boolean = False
            Dim l_strMsg As String = ""

            If claGlobalInfo.ModeTrace AndAlso Not _blnMsgFindErrorDisplayed Then
                f_Check_Integrite(l_strMsg)
                Try
                    ' The message starts with the dataset's constraint-enforcement state, followed
                    ' by one header section per table.
                    l_strMsg = "Dataset.EnforceConstraints = " & p_ds.EnforceConstraints.ToString
                    For Each l_dt As DataTable In p_ds.Tables
                        l_strMsg &= Environment.NewLine
                        l_strMsg &= "List of errors in Dataset " & p_ds.DataSetName & " Table " & l_dt.TableName & " : "
                        Dim l_DataColumn As DataColumn
                        Dim l_arrKey() As DataColumn
                        ' A table without a primary key yields an empty array, so it appears as a
                        ' header with no row checks under it.
                        l_arrKey = l_dt.PrimaryKey
                        For Each l_dr As DataRow In l_dt.Rows
                            ' Deleted rows have no Current version, so their key is read from the
                            ' Original version; reading Current on a deleted row would throw.
                            If l_dr.RowState = DataRowState.Deleted Then
                                ' Exit For stops at the first faulty key column, so each row adds
                                ' at most one line to the message.
                                For Each l_DataColumn In l_arrKey
                                    If l_dr.Item(l_DataColumn, DataRowVersion.Original) Is Nothing Then
                                        l_strMsg &= "Datatable " & l_dt.TableName & " ==> Datarow {*" & l_dr.RowState.ToString & "*} Key " & l_DataColumn.ColumnName & " is Nothing" & Environment.NewLine
                                        l_blnFound = True
                                        Exit For
                                    ElseIf IsDBNull(l_dr.Item(l_DataColumn, DataRowVersion.Original)) Then
                                        l_strMsg &= "Datatable " & l_dt.TableName & " ==> Datarow {*" & l_dr.RowState.ToString & "*} Key " & l_DataColumn.ColumnName & " is DBNull" & Environment.NewLine
                                        l_blnFound = True
                                        Exit For
                                    End If
                                Next
                            Else
                                ' For added, modified and unchanged rows the Current version holds
                                ' the key value being checked.
                                For Each l_DataColumn In l_arrKey
                                    If l_dr.Item(l_DataColumn, DataRowVersion.Current) Is Nothing Then
                                        l_strMsg &= "Datatable " & l_dt.TableName & " ==> Datarow {*" & l_dr.RowState.ToString & "*} Key " & l_DataColumn.ColumnName & " is Nothing" & Environment.NewLine
                                        l_blnFound = True
                                        Exit For
                                    ElseIf IsDBNull(l_dr.Item(l_DataColumn, DataRowVersion.Current)) Then
                                        l_strMsg &= "Datatable " & l_dt.TableName & " ==> Datarow {*" & l_dr.RowState.ToString & "*} Key " & l_DataColumn.ColumnName & " is DBNull" & Environment.NewLine
                                        l_blnFound = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Next
                Catch ex As Exception
                    ' An exception during the scan is appended and counted as an anomaly, so the
                    ' warning still appears with whatever was gathered up to that point.
                    l_strMsg &= Environment.NewLine & ex.Message
                    l_blnFound = True
                End Try
                ' The title comes from the localisation resources with a French fallback. The flag
                ' is set only after a warning has actually been displayed, so clean scans never
                ' block later ones.
                If l_blnFound Then
                    f_Afficher_Message(l_strMsg,
                                       Me._oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#0079", "Anomalie détectée", {}), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me._blnMsgFindErrorDisplayed = True
                End If

            End If


        End Sub

#End Region


#Region "Propriété"

        Public ReadOnly Property Historique As claAppGestionHistorique
            Get
                Return Me._oClaGestionHistorique
            End Get
        End Property

#End Region

#Region "Evénements Locaux"
        ''' <summary>
        ''' Relays the planning-close event from the view layer to this class's own subscribers.
        ''' </summary>
        Public Sub f_Evt_VLS_Fermer_Planning(ByRef sender As Object, ByRef e As EventArgs)
            RaiseEvent Evt_Fermer_Planning()
        End Sub

        ''' <summary>
        ''' Re-raises the calendar load request with this object as sender, passing the same event
        ''' data on unchanged.
        ''' </summary>
        Public Sub f_Chargement_Calendrier_Affichage(ByRef sender As Object, ByRef e As EventCalendrier)
            RaiseEvent ChargementSemaine(Me, e)
        End Sub

#End Region

#Region "Evénements AppPlanning"

        ''' <summary>
        ''' Handles the end of a save/export. The planning reference is cleared on the export object
        ''' before it is cancelled with True, then a full garbage collection is requested to reclaim
        ''' the memory the export used.
        ''' </summary>
        Private Sub f_FinSauvegardeExport(ByRef sender As Object, ByRef e As EventArgs)
            Me._oSauvExport.setPlanning(Nothing)
            Me._oSauvExport.Annuler(True)
            GC.Collect()
        End Sub

#End Region


#Region "Méthodes et Fonctions"

#Region "Données de Référence"
        ''' <summary>
        ''' Builds one configuration object per reference-data row, sorted by ORDRE. CurrentRows
        ''' leaves deleted rows out, and an empty table gives an empty list. Each object is loaded
        ''' by its number before the read-only flag is applied to it.
        ''' </summary>
        Public Function get_Donnee_Reference_Actives(Optional ByVal p_LectureSeule As Boolean = True) As List(Of claAppGestionConfigDonneeReference)
            Dim l_Liste As New List(Of claAppGestionConfigDonneeReference)
            Dim l_ODonneeReference As claAppGestionConfigDonneeReference
            For Each l_DRRow As dsDonneesReference.CONFIG_DONNEE_REFRow In _dsDonneesReference.CONFIG_DONNEE_REF.Select("", _dsDonneesReference.CONFIG_DONNEE_REF.ORDREColumn.ColumnName, DataViewRowState.CurrentRows)
                l_ODonneeReference = New claAppGestionConfigDonneeReference(Me._oBag, Me)
                l_ODonneeReference.Charger(l_DRRow.NUM_DONNEE_REF)
                l_ODonneeReference.Lecture_Seule = p_LectureSeule
                l_Liste.Add(l_ODonneeReference)
            Next
            Return l_Liste
        End Function


#End Region
#Region "Informations Dynamique Process"
        ''' <summary>
        ''' Builds one process-information object per current row, filled by the shared Factory with
        ''' False as its last argument. No sort expression is given, so the list follows the table's
        ''' own row order.
        ''' </summary>
        Public Function get_Donnee_Informations_Process_Actives(Optional p_LectureSeule As Boolean = True) As List(Of claAppGestionConfigInformationProcess)
            Dim l_Liste As New List(Of claAppGestionConfigInformationProcess)
            Dim l_Infos As claAppGestionConfigInformationProcess
            For Each l_CIPRow As dsConfigInfoProcess.CONFIG_INFO_PROCESSRow In _dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", "", DataViewRowState.CurrentRows)
                l_Infos = New claAppGestionConfigInformationProcess(Me._oBag, Me)
                claAppGestionConfigInformationProcess.Factory(Me, l_CIPRow.NUM_INFO_PROCESS, l_Infos, False)
                l_Liste.Add(l_Infos)
            Next
            Return l_Liste
        End Function

#End Region

#Region "Importation Planning"
        ''' <summary>
        ''' Returns the stored link code only while the link flag is set. Otherwise it returns an
        ''' empty string, even if a code is still stored.
        ''' </summary>
        Public Function get_Code_Environnement_Lier() As String
            Dim l_strCode As String = String.Empty
            If CBool(Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier)) Then
                l_strCode = Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier)
            End If
            Return l_strCode
        End Function
        ''' <summary>
        ''' Reports only the link flag and does not compare any code.
        ''' </summary>
        Public Function Est_Lier_Environnement() As Boolean
            Return CBool(Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier))
        End Function

        ''' <summary>
        ''' True only when the link flag is set and the stored code equals p_strCode, so an unlinked
        ''' environment never matches any code.
        ''' </summary>
        Public Function Controle_Liaison_Environnement(ByVal p_strCode As String) As Boolean
            If CBool(Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier)) AndAlso (Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier) = p_strCode) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Records the link only when none exists. An existing link, even one with another code, is
        ''' left unchanged, and the result is True in every case.
        ''' </summary>
        Public Function Lier_Environnement(ByVal p_strCode As String) As Boolean
            If Not Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier) Then
                Me.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier, True)
                Me.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier, p_strCode)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Clears the flag and the code only when p_strCode matches the current link. A mismatch or
        ''' an unlinked environment changes nothing, yet still returns True.
        ''' </summary>
        Public Function Supprime_Environnement(ByVal p_strCode As String) As Boolean
            If CBool(Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier)) AndAlso (Me.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier) = p_strCode) Then
                Me.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Environnement_Lier, False)
                Me.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Code_Environnement_Lier, String.Empty)
            End If
            Return True
        End Function

#End Region

#Region "Version"
        ''' <summary>
        ''' Returns the software version from the registry, or an empty string if reading or
        ''' converting it throws.
        ''' </summary>
        Public Function getVersion_Planning() As String
            Dim l_vers As String = String.Empty
            Try
                l_vers = CStr(Me.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Software))
            Catch ex As Exception
            End Try
            Return l_vers
        End Function

        ''' <summary>
        ''' Secondary resources are allowed only on an open planning. Then either the licence option
        ''' grants them, or a file-based demonstration planning opened with the demo login.
        ''' </summary>
        Public Function AutoriseBesoinsEtRessources() As Boolean

            If Not Me.Est_Ouvert Then
                Return False
            Else
                Return Me._oBag.Licence.OptionRessourceSecondaire OrElse (Me.Planning_Demonstration AndAlso Me.Utilisateur_Courant.Login = "demo" AndAlso Me._oFileInfo.Est_Fichier)
            End If
        End Function

#End Region

#Region "Chargement des données"

        ''' <summary>
        ''' Each loader hands one member dataset to the matching data-layer object and returns that
        ''' object's Boolean result unchanged. The datasets are filled in place, so callers read the
        ''' members afterwards.
        ''' </summary>
        Private Function f_ChargerDatasetTache() As Boolean
            Return _oDataTache.Fill_Liste_Tache(_dsTache)
        End Function

        Private Function f_ChargerDatasetLien() As Boolean
            Return _oDataTache.Fill_Liste_Lien(_dsLien)
        End Function

        Private Function f_ChargerDatasetGroupeRessource() As Boolean
            Return _oDataRessource.Fill_Liste_GroupeRessource(_dsGroupeRessource)
        End Function

        Private Function f_ChargerDatasetRessource() As Boolean
            Return _oDataRessource.Fill_Liste_Ressource(_dsRessource)
        End Function

        Private Function f_ChargerDatasetActivite() As Boolean
            Return _oDataRessource.Fill_Liste_Activite(_dsActivite)
        End Function

        Private Function f_ChargerDatasetActiviteFamilleRessource() As Boolean
            Return _oDataRessource.Fill_Liste_Activite_Famille_Ressource(_dsActiviteFamilleRessource)
        End Function

        Private Function f_ChargerDatasetActiviteRessource() As Boolean
            Return _oDataRessource.Fill_Liste_Activite_Ressource(_dsActiviteRessource)
        End Function

        Private Function f_ChargerDatasetActiviteRessourceReglage() As Boolean
            Return _oDataRessource.Fill_Liste_Activite_Ressource_Reglage(_dsActiviteRessourceReglage)
        End Function

        Private Function f_ChargerDatasetActiviteRessourceCadence() As Boolean
            Return _oDataRessource.Fill_Liste_Activite_Ressource_Cadence(_dsActiviteRessourceCadence)
        End Function

        Private Function f_ChargerDatasetEntite() As Boolean
            Return _oDataEntite.Fill_Liste_Entite(_dsEntite)
        End Function

        Private Function f_ChargerDatasetElementTechnique() As Boolean
            Return _oDataElementTechnique.Fill_Liste_ElementTechnique(_dsElementTechnique)
        End Function

        Private Function f_ChargerDatasetCalendrier() As Boolean
            Return _oDataCalendrier.Fill_Listes(_dsCalendrier)
        End Function

        Private Function f_ChargerDatasetConfigEntite() As Boolean
            Return _oDataConfig.Fill_Liste_ConfigEntite(_dsConfigEntite)
        End Function

        Private Function f_ChargerDatasetConfigElementTechnique() As Boolean
            Return _oDataConfig.Fill_Liste_ConfigElementTechnique(_dsConfigElementTechnique)
        End Function

        Private Function f_ChargerDatasetConfigMarqueur() As Boolean
            Return _oDataConfig.Fill_Liste_ConfigMarqueur(_dsConfigMarqueur)
        End Function

        Private Function f_ChargerDatasetSysRegistre() As Boolean
            Return _oDataSysRegistre.Fill_SysRegistre(_dsSysRegistre)
        End Function

        Private Function f_ChargerDatasetSysUser() As Boolean
            Return _oDataUSer.Fill_SysUser(_dsSysUser)
        End Function


        Private Function f_ChargerDatasetModeAffichage() As Boolean
            Return _oDataConfig.Fill_Liste_ModeAffichage(_dsModeAffichage)
        End Function

        Private Function f_ChargerDatasetModeAffichageRessource() As Boolean
            Return _oDataConfig.Fill_Liste_ModeAffichageRessource(_dsModeAffichageRessource)
        End Function

        Private Function f_ChargerDatasetUniteOeuvre() As Boolean
            Return _oDataConfig.Fill_Liste_UniteOeuvre(_dsUniteOeuvre)
        End Function

        Private Function f_ChargerDatasetListeParametrable() As Boolean
            Return _oDataConfig.Fill_Liste_ListeParametrable(_dsListeParametrable)
        End Function

        ''' <summary>
        ''' Fills the dataset that get_Donnee_Reference_Actives reads its rows from.
        ''' </summary>
        Private Function f_ChargerDatasetDonneeReference() As Boolean
            Return _oDataConfig.Fill_List_DonneeReference(_dsDonneesReference)
        End Function
        ''' <summary>
        ''' Fills the dataset that get_Donnee_Informations_Process_Actives reads its rows from.
        ''' </summary>
        Private Function f_ChargerDatasetInformationProcess() As Boolean
            Return _oDataConfig.Fill_List_Config_InfoProcess(_dsConfigInfoProcess)
        End Function

#End Region

#End Region

    End Class

End Namespace
