' Fills display-only SUP_ columns on the planning's datasets and writes the datasets back to the
' database. One routine gives each task its calendar and clears its cycle alerts. Another turns
' each configurable list's serialized export settings into localized mode and type labels. The
' save routine saves users and switches off every table's constraints through sp_msforeachtable,
' then runs f_Datasets_Update over steps 8 down to 1 for deleted rows and 1 up to 8 for added or
' modified rows, and finally re-checks all constraints. It reports the outcome through its Boolean
' result and a code in p_intRetour.
Option Strict Off
Option Explicit On

Imports ObvaLio.DataLayer
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

#Region "Attributes / Properties"

    ' DATA
    '******************************************************************************************************

#End Region

#Region "Requetes"

    Private Sub f_Datasets_Completer_Taches()
        ' Maps each resource code to its calendar code; Add throws if two current resource rows
        ' share a code.
        Dim oHashDefaultCal As New Dictionary(Of String, String)
        ' Only current rows are read, so a resource deleted in the dataset has no entry in the
        ' map.
        For Each oResourceRow As dsRessource.RESSOURCERow In _dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows)
            oHashDefaultCal.Add(oResourceRow.COD_RESSOURCE, oResourceRow.COD_CALENDRIER)
        Next

        Dim bln_SS As Boolean = (Type_Planning = eTypePlanning.Service_Service)

        For Each oTacheRow As dsTache.TACHERow In _dsTache.TACHE.Rows
            ' Deleted rows are skipped because reading their fields would throw.
            If oTacheRow.RowState = DataRowState.Deleted Then Continue For

            If oTacheRow.FLAG_TACHE_A_PLANIFIER = True Then
                '----------------------------------------------------------------------------------------------
                ' Les taches a planifier ne peuvent pas etre caler sur la ressource elle meme
                '----------------------------------------------------------------------------------------------
                oTacheRow.SUP_COD_CALENDRIER = "BaseCalendar"
            Else
                ' Item throws KeyNotFoundException when the task's resource is missing from the
                ' map, for example because it was deleted, which stops the whole loop.
                oTacheRow.SUP_COD_CALENDRIER = oHashDefaultCal.Item(oTacheRow.COD_RESSOURCE)
            End If

            oTacheRow.SUP_TACHE_A_CALER = False

            ' Cycle state is reset only for Service_Service plannings: the counter goes back to 0
            ' and the three cycle error alerts are removed.
            If bln_SS = True Then
                oTacheRow.NUM_ALERTE_CYCLE = 0
                Call Supprime_AlerteTache(oTacheRow, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, True)
                Call Supprime_AlerteTache(oTacheRow, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter, 0, True)
                Call Supprime_AlerteTache(oTacheRow, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0, True)
            End If

        Next

        ' AcceptChanges marks every row Unchanged and removes rows in Deleted state, so these
        ' computed values, and any change still pending in this dataset, are not picked up by the
        ' Added, Modified or Deleted passes of f_Datasets_Sauver.
        _dsTache.TACHE.AcceptChanges()
        _dsTache.AcceptChanges()

    End Sub

    Private Sub f_Completer_ListeParametrables()
        For Each oListeParam As dsListeParametrable.LISTE_PARAMETRABLERow In _dsListeParametrable.LISTE_PARAMETRABLE.Rows

            ' The group label is copied only when the row has a parent group row; otherwise
            ' SUP_LIBELLE_GROUPE keeps its current value.
            If Not oListeParam.GROUPE_LISTE_PARAMETRABLERow Is Nothing Then
                oListeParam.SUP_LIBELLE_GROUPE = oListeParam.GROUPE_LISTE_PARAMETRABLERow.LIB_GROUPE
            End If

            Dim oXMLStream As New claXmlStream
            Dim oParam As New claXMLListeParamTache
            ' Each row's SERIALIZE text is read into a fresh settings object, so values from one
            ' row never carry over to the next.
            oXMLStream.Deserialiser(oListeParam.SERIALIZE, oParam)
            If oParam.ExportAutomatique.Activer Then

                If oParam.ExportAutomatique.Mode = eModeExportAutomatique.Automatique Then
                    oListeParam.SUP_MODE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#1809", "Automatique")
                Else
                    oListeParam.SUP_MODE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#1810", "Manuel")
                End If

                Dim eTypeExport As eTypeExportFichier
                eTypeExport = oParam.ExportAutomatique.Type

                ' These three values are used only by the Case Else branch, which localizes the
                ' export type from its enum metadata.
                Dim strText As String = claEnumAcces.GetDescription(eTypeExport)
                Dim strCode As String = claEnumAcces.GetCodeLocalisation(eTypeExport)
                Dim strSource As String = claEnumAcces.GetSourceLocalisation(eTypeExport, 0)

                Select Case oParam.ExportAutomatique.Type

                    Case eTypeExportFichier.Tableur
                        ' For the spreadsheet type, the label depends on the user's chosen
                        ' spreadsheet program: "OpenOffice" or "Excel" is passed as the extra
                        ' argument to the "Export %1" text.
                        If _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Tableur_Logiciel) = eTypeTableurLogiciel.OpenOffice Then
                            oListeParam.SUP_TYPE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#1648", "Export %1", "OpenOffice")
                        Else
                            oListeParam.SUP_TYPE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#1648", "Export %1", "Excel")
                        End If

                    Case Else
                        oListeParam.SUP_TYPE_EXPORT = _oBag.Local.GetText(strSource, strCode, strText)

                End Select

            Else
                ' When automatic export is off, only the mode is set and SUP_TYPE_EXPORT is left
                ' as it was.
                oListeParam.SUP_MODE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#0086", "Inactif")
            End If



        Next oListeParam
    End Sub

    ''' <summary>
    ''' Return codes: 0 on success, -1 if constraints cannot be disabled, -2 for the delete pass, -3
    ''' for the add/modify pass and -4 for the final constraint check. An exception returns False
    ''' with p_intRetour still 0, so callers must test the Boolean.
    ''' </summary>
    Private Function f_Datasets_Sauver(ByRef p_intRetour As Integer) As Boolean

        Dim oState As DataRowState
        Dim i_Etape As Integer
        Dim oDatacommand As CalreVo.Data.claDataCommand
        Dim oDatacommandReactivation As CalreVo.Data.claDataCommand = Nothing

        Try
            ' A copy is never saved and still reports success, and p_intRetour is not touched on
            ' this path.
            If _blnCopie = True Then
                Return True
            End If

            p_intRetour = 0

            _oDataConfig = New ObvaLio.DataLayer.claDataConfig(_oDataBasePlanning)
            _oDataRessource = New ObvaLio.DataLayer.claDataRessource(_oDataBasePlanning)
            _oDataTache = New ObvaLio.DataLayer.claDataTache(_oDataBasePlanning)
            _oDataEntite = New ObvaLio.DataLayer.claDataEntite(_oDataBasePlanning)
            _oDataElementTechnique = New ObvaLio.DataLayer.claDataElementTechnique(_oDataBasePlanning)
            _oDataCalendrier = New ObvaLio.DataLayer.claDataCalendrier(_oDataBasePlanning)
            _oDataSysRegistre = New ObvaLio.DataLayer.claDataSysRegistre(_oDataBasePlanning)
            _oDataUSer = New ObvaLio.DataLayer.claDataSysUSer(_oDataBasePlanning)
            _oDataRessourcesSecondaires = New ObvaLio.AppLayer.claDataRessourcesSecondaires(_oDataBasePlanning)

            ' Sauvegarde des utilisateurs  
            '***************************************************************************************************
            _oUserCollection.Sauvegarder(_dsSysUser)

            ' For a save-as, pending states are cleared first so that DatasetTools.SetRowsAdded
            ' starts from Unchanged user rows.
            If _blnEnregistrerSous = True Then
                Me.dsSysUser.AcceptChanges()
                DatasetTools.SetRowsAdded(_dsSysUser)
            End If

            oDatacommand = _oDataBasePlanning.Provider.NewDataCommand
            oDatacommand.CommandText = "EXEC sp_msforeachtable 'ALTER TABLE ? NOCHECK CONSTRAINT all'"
            ' When constraints cannot be turned off, nothing has been written yet, so the method
            ' stops with -1 before any update.
            If oDatacommand.ExecuteNonQuery = False Then
                _oBag.Progression.Stop()
                f_Afficher_Message_Erreur("Internal Error - Nocheck Constraints : " & oDatacommand.ErrorMsg)
                f_Create_Error_LogFile("DataSet_Constraints_Error_NoCheck", oDatacommand.ErrorMsg)
                p_intRetour = -1
                Return False
            End If
            ' From here until the final check, a non-Nothing reference tells the Finally block
            ' that constraints are still switched off.
            oDatacommandReactivation = oDatacommand

            oState = DataRowState.Deleted

            _oBag.Progression.ModifierProgression1(10, _oLocal.GetText(My.Resources.ID_RES, "_#0100", "Traitement des éléments supprimés"))
            '*********************************************************************************************************************
            ' Structure
            '*********************************************************************************************************************

            For i_Etape = 8 To 1 Step -1
                ' Deletions run from step 8 down to 1, the reverse of the order used for inserts
                ' and updates.
                If f_Datasets_Update(i_Etape, oState) = False Then

                    ' EchecMAJ
                    _oBag.Progression.Stop()
                    p_intRetour = -2
                    Return False
                End If
            Next

            '*********************************************************************************************************************
            ' Données du planning
            '*********************************************************************************************************************

            oState = DataRowState.Added Or DataRowState.Modified

            ' The flags are combined, so this single pass handles both added and modified rows.
            For i_Etape = 1 To 8 Step 1
                If f_Datasets_Update(i_Etape, oState) = False Then

                    ' EchecMAJ
                    _oBag.Progression.Stop()

                    p_intRetour = -3
                    Return False
                End If
            Next
            _oBag.Progression.ModifierProgression1(85, _oLocal.GetText(My.Resources.ID_RES, "_#0101", "Contrôle des contraintes d'intégrité."))
            ' This is cleared before the final check so that the Finally block does not send its
            ' own re-enable as well.
            oDatacommandReactivation = Nothing
            ' WITH CHECK also checks the rows already in each table, so any row written while
            ' constraints were off that breaks a constraint makes this step fail with -4.
            oDatacommand.CommandText = "exec sp_msforeachtable @command1=" + """" + "print '?'" + """" + ", @command2=" + """" + "ALTER TABLE ? WITH CHECK CHECK CONSTRAINT all" + """"
            If oDatacommand.ExecuteNonQuery = False Then
                _oBag.Progression.Stop()
                f_Catch_Warning("Internal Error - First try to apply 'ALTER TABLE ? WITH CHECK CHECK CONSTRAINT all'")
                f_Catch_Warning("DataCommand Error : " & oDatacommand.ErrorMsg)
                f_Create_Error_LogFile("DataSet_ConstraintsError_Check", Me._WarningMsg)
                p_intRetour = -4
                Return False
            End If

            ' Only these six data-layer fields are released after a successful save.
            _oDataConfig = Nothing
            _oDataRessource = Nothing
            _oDataTache = Nothing
            _oDataEntite = Nothing
            _oDataElementTechnique = Nothing
            _oDataCalendrier = Nothing

        Catch ex As Exception
            ' Any exception, including one thrown by f_Datasets_Update, is logged and turned into
            ' a False result.
            f_Catch_Warning("Internal Error - While updating database")
            f_Catch_Warning("DataCommand Error : " & ex.Message)
            f_Create_Error_LogFile("DataSet_CrashError", ex.Message)
            Return False

        Finally
            ' A save stopped between the two ALTER TABLE commands switches the constraints back on.
            If oDatacommandReactivation IsNot Nothing Then
                ' Errors here are only recorded as warnings, so the re-enable attempt cannot
                ' replace the result or exception the Try block already produced.
                Try
                    ' This plain CHECK turns constraints back on without checking rows that are
                    ' already stored.
                    oDatacommandReactivation.CommandText = "EXEC sp_msforeachtable 'ALTER TABLE ? CHECK CONSTRAINT all'"
                    If oDatacommandReactivation.ExecuteNonQuery = False Then
                        f_Catch_Warning("DataCommand Error : " & oDatacommandReactivation.ErrorMsg)
                    End If
                Catch exReactivation As Exception
                    f_Catch_Warning("DataCommand Error : " & exReactivation.Message)
                End Try
            End If
        End Try

        ' This line is reached only after the final constraint check has passed.
        Return True

    End Function


#End Region

End Class
End Namespace
