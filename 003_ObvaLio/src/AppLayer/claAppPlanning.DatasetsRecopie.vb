' Loads the planning datasets from the database and then derives the display-only columns that the
' screens show next to the stored data. f_Datasets_Charger_Std builds one data-access object per
' area and fills each dataset in a fixed order, stopping at the first failure. Recopie_Datasets
' then copies shared lookup tables into the resource and activity datasets and resolves the labels
' of linked entities. It also seeds task markers and needs, localises user access levels and
' display modes, and describes the automatic export settings of each parametrable list.
' Recopie_Datasets reads fields that f_Datasets_Charger_Std fills, so it gives meaningful results
' only after a successful load.
Imports CalreVo.Kernel
Imports CalreVo.DataBase.Common
Imports ObvaLio.DataLayer

Namespace ObvaLio.AppLayer

Partial Public Class claAppPlanning
    Inherits AppLayer.claAppRoot

#Region "Dataset"





    ''' <summary>
    ''' Refreshes copies and computed SUP_ columns across the loaded datasets. Work inside the Try
    ''' stops at the first exception, which is shown to the user. The entity AcceptChanges and the
    ''' parametrable-list pass after it run anyway, and exceptions there reach the caller.
    ''' </summary>
    Public Sub Recopie_Datasets()

        ' Each target table is cleared before the merge, so repeated calls replace its content
        ' instead of accumulating rows. Nothing is copied when any of the four tested datasets is
        ' Nothing.
        If Me.dsRessource IsNot Nothing AndAlso Me.dsActivite IsNot Nothing AndAlso Me.dsActiviteRessource IsNot Nothing AndAlso Me.dsUniteOeuvre IsNot Nothing Then

            Me.dsRessource.GROUPE_RESSOURCE.Clear()
            Me.dsRessource.GROUPE_RESSOURCE.Merge(Me.dsGroupeRessource.GROUPE_RESSOURCE)

            Me.dsActivite.UNITE_OEUVRE.Clear()
            ' Copy gives each target dataset its own rows, so later edits in one dataset do not
            ' change the shared source table.
            Me.dsActivite.UNITE_OEUVRE.Merge(Me.dsUniteOeuvre.UNITE_OEUVRE.Copy)

            Me.dsRessource.UNITE_OEUVRE.Clear()
            Me.dsRessource.UNITE_OEUVRE.Merge(Me.dsUniteOeuvre.UNITE_OEUVRE.Copy)

            Me.dsActivite.ACTIVITE_RESSOURCE.Clear()
            Me.dsActivite.ACTIVITE_RESSOURCE.Merge(Me.dsActiviteRessource.ACTIVITE_RESSOURCE.Copy)

        End If


        Dim oDataView As DataView


        Try

            Dim lngIndex As Short
            ' The arrays are indexed by entity number, and 0 to 10 gives eleven slots. An entity
            ' number outside that range raises an index error, which ends the Try block.
            Dim oLienListe(10) As List(Of Short)
            Dim oTestCheck(10) As Boolean

            Dim oDicString(10) As Dictionary(Of String, String)

            For lngIndex = 0 To 10
                oTestCheck(lngIndex) = False
                oDicString(lngIndex) = New Dictionary(Of String, String)
                oLienListe(lngIndex) = New List(Of Short)
            Next

            ' For each configured entity, link slots 1 to 9 are tested. oLienListe(entity)
            ' collects the entity numbers it links to, and oTestCheck(n) records that entity n is
            ' the target of at least one link. For example, a config row with NUM_ENTITE = 2 and
            ' LIAISON_ENTITE(5) true gives oLienListe(2) = {5} and oTestCheck(5) = True.
            For Each oRowS As dsConfigEntite.CONFIG_ENTITERow In _dsConfigEntite.CONFIG_ENTITE
                For lngIndex = 1 To 9
                    If oRowS.LIAISON_ENTITE(lngIndex) Then
                        oLienListe(oRowS.NUM_ENTITE).Add(lngIndex)
                        oTestCheck(lngIndex) = True
                    End If
                Next
            Next

            ' Entities are visited in ascending NUM_ENTITE order. Every code-to-label
            ' dictionary is built in a first pass, and links are resolved in a second pass,
            ' so a link resolves whatever the order of the entity numbers.
            oDataView = New DataView(_dsEntite.ENTITE)
            oDataView.Sort = _dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName

            Dim oRowL As dsEntite.ENTITERow
            For Each oRowV As DataRowView In oDataView
                oRowL = DirectCast(oRowV.Row, dsEntite.ENTITERow)

                ' Only entities that some link targets get a code-to-label dictionary.
                ' Dictionary.Add throws when the same code appears twice within one entity number,
                ' and the Catch block then reports it.
                If oTestCheck(oRowL.NUM_ENTITE) Then
                    oDicString(oRowL.NUM_ENTITE).Add(oRowL.COD_ENTITE, oRowL.LIB_ENTITE)
                End If
            Next

            For Each oRowV As DataRowView In oDataView
                oRowL = DirectCast(oRowV.Row, dsEntite.ENTITERow)

                ' Continuing the example, each entity-2 row looks up its linked code
                ' COD_ENTITE_LIEE(5) in the entity-5 dictionary. Only rows whose SUP_LIB_ENTITE_5
                ' already holds a value are processed.
                For Each lngIndex In oLienListe(oRowL.NUM_ENTITE)
                    If Not IsDBNull(oRowL.Item("SUP_LIB_ENTITE_" & CStr(lngIndex))) Then
                        ' The row item is passed ByRef through a property, so VB copies the value
                        ' that TryGetValue outputs back into the SUP_LIB_ENTITE_ column after the
                        ' call.
                        oDicString(lngIndex).TryGetValue(oRowL.COD_ENTITE_LIEE(lngIndex), oRowL("SUP_LIB_ENTITE_" & CStr(lngIndex)))
                    End If
                Next

            Next

            'Marqueur de Planification
            If dsTache.TACHE_MARQUEUR.Rows.Count = 0 AndAlso dsTacheMarqueur.TACHE_MARQUEUR.Rows.Count > 0 Then
                ' Markers are seeded from dsTacheMarqueur only while the task dataset has none, so
                ' a second call does not duplicate them. AcceptChanges marks the merged rows
                ' Unchanged so they are not treated as new rows to insert.
                dsTache.TACHE_MARQUEUR.Merge(dsTacheMarqueur.TACHE_MARQUEUR.Copy)
                dsTache.TACHE_MARQUEUR.AcceptChanges()
            End If

            ' Same seeding rule for task needs, taken from the secondary-resource dataset.
            If dsTache.TACHE_BESOIN.Rows.Count = 0 AndAlso Me.dsRessourceSecondaire.TACHE_BESOIN.Rows.Count > 0 Then
                dsTache.TACHE_BESOIN.Merge(Me.dsRessourceSecondaire.TACHE_BESOIN.Copy)
                dsTache.TACHE_BESOIN.AcceptChanges()
            End If

            For Each orow As dsSysUser.SYS_USERRow In _dsSysUser.SYS_USER

                ' The access level is turned into a localised label, with the literal as the
                ' default text. Any value outside the four known levels gets the unknown label.
                Select Case orow.NIVEAU_ACCES_PLANNING
                    Case enumNiveauAccesPlanning.Consultation
                        orow.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(My.Resources.ID_RES, "_#0012", "Consultation")
                    Case enumNiveauAccesPlanning.Modification_Restreinte
                        orow.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(My.Resources.ID_RES, "_#1644", "Modification restreinte")
                    Case enumNiveauAccesPlanning.Modification
                        orow.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(My.Resources.ID_RES, "_#0010", "Modification")
                    Case enumNiveauAccesPlanning.SuperUtilisateur
                        orow.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(My.Resources.ID_RES, "_#1645", "Super utilisateur")
                    Case Else
                        orow.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(My.Resources.ID_RES, "_#1646", "<Inconnue>")
                End Select

                ' The filter string is built from the numeric id, so an id of 3 gives
                ' "ID_MODE_AFFICHAGE = 3".
                Dim oList() As dsModeAffichage.MODE_AFFICHAGERow = DirectCast(dsModeAffichage.MODE_AFFICHAGE.Select(dsModeAffichage.MODE_AFFICHAGE.ID_MODE_AFFICHAGEColumn.ColumnName & " = " & CStr(orow.ID_MODE_AFFICHAGE_DEFAUT)), dsModeAffichage.MODE_AFFICHAGERow())

                ' The label is set only when exactly one display mode matches. With zero or
                ' several matches, the previous value is kept.
                If oList.Length = 1 Then
                    orow.SUP_LIB_MOD_AFFICHAGE_DEFAUT = oList(0).LIB_MODE_AFFICHAGE
                End If

            Next

        Catch ex As Exception
            ' The message includes only the exception text, and execution continues after the Try.
            f_Afficher_Message_Erreur("Internal Error - claAppPlanning.Recopie_Datasets : " & ex.Message)
        End Try

        ' Accepting changes makes the resolved labels count as the current state rather than as
        ' pending edits.
        _dsEntite.AcceptChanges()

        ' génération des libelles pour les champs supplémentaires
        ' export automatique : étape 2
        For Each oRow As dsListeParametrable.LISTE_PARAMETRABLERow In _dsListeParametrable.LISTE_PARAMETRABLE.Rows
            ' The group label is copied only when the row has a related group row.
            If oRow.GROUPE_LISTE_PARAMETRABLERow IsNot Nothing Then oRow.SUP_LIBELLE_GROUPE = oRow.GROUPE_LISTE_PARAMETRABLERow.LIB_GROUPE

            Dim oXmlSerialze As New claXmlStream
            Dim oLP As New claXMLListeParamTache
            ' Each row's settings are stored as serialised XML in SERIALIZE and are read back into
            ' a claXMLListeParamTache before they are inspected.
            oXmlSerialze.Deserialiser(oRow.SERIALIZE, oLP)

            ' génération des champs info sup pour l'export automatque des listes parametrables xml
            If oLP.ExportAutomatique.Activer Then
                ' For an active export, both the mode label and the type label are set. An
                ' inactive export sets only the mode label and leaves SUP_TYPE_EXPORT untouched.
                If oLP.ExportAutomatique.Mode = eModeExportAutomatique.Automatique Then
                    oRow.SUP_MODE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#4092", "Automatique")
                Else
                    oRow.SUP_MODE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#4093", "Manuel")
                End If

                Dim oTypeExport As eTypeExportFichier = oLP.ExportAutomatique.Type
                Dim oExtension As String = claEnumAcces.GetDescription(oTypeExport)
                Dim oCodeLocalisation As String = claEnumAcces.GetCodeLocalisation(oTypeExport)
                Dim oSourceLocalisation As String = claEnumAcces.GetSourceLocalisation(oTypeExport)

                ' pas de libellé dans la D.L.L, on détermine de manière special le libellé
                Select Case oLP.ExportAutomatique.Type
                    Case eTypeExportFichier.tabur
                        ' The spreadsheet type has no label of its own, so one localised text is
                        ' used with OpenOffice or Excel as the extra argument, chosen by the
                        ' user's global spreadsheet setting.
                        If _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Tableur_Logiciel) = eTableurLogiciel.OPENOFFICE Then
                            oRow.SUP_TYPE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#1648", "Export %1", "OpenOffice")
                        Else
                            oRow.SUP_TYPE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#1648", "Export %1", "Excel")
                        End If

                    Case Else
                        ' Every other type takes its label from the enum metadata. The
                        ' localisation source is converted with CInt, and the description serves
                        ' as the default text. A source string that is not numeric throws, and no
                        ' Try surrounds this loop.
                        oRow.SUP_TYPE_EXPORT = _oBag.Local.GetText(CInt(oSourceLocalisation), oCodeLocalisation, oExtension)
                End Select
            Else
                oRow.SUP_MODE_EXPORT = _oLocal.GetText(My.Resources.ID_RES, "_#0086", "Inactif")
            End If

        Next
        ' The computed list columns are accepted so they do not appear as user changes.
        _dsListeParametrable.LISTE_PARAMETRABLE.AcceptChanges()

    End Sub


    ''' <summary>
    ''' Returns True only when every fill succeeds, in the order written. On the first failure it
    ''' shows a localised save error with the data object's ErrorMsg and returns False, leaving
    ''' every dataset after it unfilled.
    ''' </summary>
    Private Function f_Datasets_Charger_Std() As Boolean


        ' The message is resolved once and reused for every failure below.
        Dim zMsgErr As String = _oBag.Local.GetText(My.Resources.ID_RES, "_#1160", "Une erreur s'est produite lors de la sauvegarde des données dans la base.%/Elle peut être dûe à une erreur réseau ou à une indisponibilité temporaire du serveur.%/Veuillez contacter votre administrateur réseau. )")

        ' Every data-access object works on the same planning database connection object,
        ' _oDataBasePlanning.
        Me._oDataConfig = New ObvaLio.DataLayer.claDataConfig(_oDataBasePlanning)
        Me._oDataRessource = New ObvaLio.DataLayer.claDataRessource(_oDataBasePlanning)
        Me._oDataTache = New ObvaLio.DataLayer.claDataTache(_oDataBasePlanning)
        Me._oDataEntite = New ObvaLio.DataLayer.claDataEntite(_oDataBasePlanning)
        Me._oDataElementTechnique = New ObvaLio.DataLayer.claDataElementTechnique(_oDataBasePlanning)
        Me._oDataCalendrier = New ObvaLio.DataLayer.claDataCalendrier(_oDataBasePlanning)

        Me._oDataSysRegistre = New ObvaLio.DataLayer.claDataSysRegistre(_oDataBasePlanning)
        Me._oDataUSer = New ObvaLio.DataLayer.claDataSysUSer(_oDataBasePlanning)

        Me._oDataRessourcesSecondaires = New claDataRessourcesSecondaires(_oDataBasePlanning)

        '-------------------------------------
        If Not Me._oDataTache.Fill_Liste_Tache(_dsTache) Then
            ' Each failing fill is reported with this shared message, and ErrorMsg from the data
            ' object that failed is wrapped in an Exception as the detail.
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataTache.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataTache.Fill_Liste_Lien(_dsLien) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataTache.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_GroupeRessource(_dsGroupeRessource) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_Ressource(_dsRessource) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_Activite(_dsActivite) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_Activite_Famille_Ressource(_dsActiviteFamilleRessource) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_Activite_Ressource(_dsActiviteRessource) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_Activite_Ressource_Reglage(_dsActiviteRessourceReglage) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataRessource.Fill_Liste_Activite_Ressource_Cadence(_dsActiviteRessourceCadence) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataRessource.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataEntite.Fill_Liste_Entite(_dsEntite) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataEntite.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not _oDataElementTechnique.Fill_Liste_ElementTechnique(_dsElementTechnique) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataElementTechnique.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not _oDataCalendrier.Fill_Liste_CalendrierAnnee(_dsCalendrier) Then
            ' All four calendar fills write into the same _dsCalendrier, covering years, weeks,
            ' typical weeks and typical days.
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataCalendrier.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataCalendrier.Fill_Liste_CalendrierSemaine(_dsCalendrier) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataCalendrier.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataCalendrier.Fill_Liste_SemaineType(_dsCalendrier) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataCalendrier.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataCalendrier.Fill_Liste_JourType(_dsCalendrier) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataCalendrier.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataConfig.Fill_Liste_ConfigEntite(_dsConfigEntite) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataConfig.Fill_Liste_ConfigElementTechnique(_dsConfigElementTechnique) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataConfig.Fill_Liste_ConfigMarqueur(_dsConfigMarqueur) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If
        '-------------------------------------
        If Not Me._oDataSysRegistre.Fill_SysRegistre(_dsSysRegistre) Then
            f_Afficher_Message_Erreur(zMsgErr, New Exception(Me._oDataSysRegistre.ErrorMsg))
            Return False
        End If

        '-------------------------------------
        If Not Me._oDataUSer.Fill_SysUser(_dsSysUser) Then
            f_Afficher_Message_Erreur(zMsgErr, New Exception(Me._oDataUSer.ErrorMsg))
            Return False
        End If


        ' The display modes loaded here are the ones Recopie_Datasets searches to label each
        ' user's default display mode.
        If Not Me._oDataConfig.Fill_Liste_ModeAffichage(_dsModeAffichage) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If

        If Not Me._oDataConfig.Fill_Liste_ModeAffichageRessource(_dsModeAffichageRessource) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If

        'Unités d'oeuvre
        If Not _oDataConfig.Fill_Liste_UniteOeuvre(_dsUniteOeuvre) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If

        'Listes parametrables
        If Not _oDataConfig.Fill_Liste_ListeParametrable(_dsListeParametrable) Then
            f_Afficher_Message_Erreur(zMsgErr, _
                                      New Exception( _
                                            Me._oDataConfig.ErrorMsg))
            Return False
        End If

        ' After a full load, six data-access objects are released. The registry, user and
        ' secondary-resource objects stay assigned, and on an early return none of them are
        ' released.
        _oDataConfig = Nothing
        _oDataRessource = Nothing
        _oDataTache = Nothing
        _oDataEntite = Nothing
        _oDataElementTechnique = Nothing
        _oDataCalendrier = Nothing

        '-------------------------------------

        Return True

    End Function


#End Region

End Class

End Namespace
