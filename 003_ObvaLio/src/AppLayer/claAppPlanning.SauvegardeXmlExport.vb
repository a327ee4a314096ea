' Writes every DataSet-typed property of the planning object into a single XML file, and turns
' such XML back into datasets through an in-memory stream. It also runs the automatic export of
' the current user's authorised parameterizable lists on a background task. That task works on a
' second planning instance, and that instance's progress and end events are relayed to this
' instance's listeners. Other helpers search configuration, active process information and the
' system registry for uses of a programmable-data formula, and reload calendars and recompute task
' times. The rest build a task's marker colour table, relay messages through the Message event,
' and delete rows in error from datasets.
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Text
Imports System.IO
Imports ObvaLio.DataLayer
Imports ObvaLio.AppLayer
Imports CalreVo.Kernel
Imports CalreVo.Controls

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot


#Region "Import dataset"

    ''' <summary>
    ''' Returns False without writing anything when the target file already exists, when any dataset
    ''' fails to serialize, or on any exception. Only after every dataset is written is the document
    ''' saved and True returned. A first pass counts the datasets so listeners receive the total
    ''' through Import_Max_Datasets before any dataset is processed.
    ''' </summary>
    Private Function f_Sauvegarder_Datasets(ByVal p_InfoFichier As claFileInfo) As Boolean

        Const cstTagName As String = "Root"

        Dim xDoc As New XmlDocument
        Dim xmlRoot As XmlNode
        Dim xmlNode As XmlNode
        Dim w_Nombre_Datasets As Integer = 0


        Try

            ' An existing file is never overwritten; the caller must delete it or choose another
            ' path.
            If File.Exists(p_InfoFichier.FilePath) Then
                Return False
            End If

            Dim Sw As New StringWriter()
            Dim xmlDec As XmlDeclaration

            xmlDec = xDoc.CreateXmlDeclaration("1.0", "UTF-8", "yes")

            xDoc.AppendChild(xmlDec)

            xmlRoot = xDoc.CreateNode(XmlNodeType.Element, cstTagName, "")
            xDoc.AppendChild(xmlRoot)

            ' Only properties whose declared type has DataSet as its immediate base class are
            ' counted, as with typed dataset classes. A property declared as DataSet itself, or
            ' deriving through an intermediate class, is skipped.
            For Each info As PropertyInfo In Me.GetType.GetProperties
                If info.PropertyType.BaseType Is GetType(DataSet) Then
                    w_Nombre_Datasets += 1
                End If
            Next

            RaiseEvent Import_RAZ(New DataScriptEventArg(0))
            RaiseEvent Import_Max_Datasets(New DataScriptEventArg(w_Nombre_Datasets))

            Dim w_DataSet As DataSet
            ' Uses the same filter as the counting pass, so the number of elements written matches
            ' the announced maximum.
            For Each info As PropertyInfo In Me.GetType.GetProperties
                If info.PropertyType.BaseType Is GetType(DataSet) Then
                    w_DataSet = CType(info.GetGetMethod().Invoke(Me, Nothing), DataSet)
                    ' The element is named after the dataset's first table. A dataset with no
                    ' tables throws here, which ends in the Catch with False and no file saved.
                    xmlNode = xDoc.CreateNode(XmlNodeType.Element, w_DataSet.Tables(0).TableName, "")

                    ' Returning here happens before Save, so a partial document never reaches
                    ' disk.
                    If Not f_Complete_Sauvegarde_Dataset(w_DataSet, xmlNode) Then
                        Return False
                    End If
                    xmlRoot.AppendChild(xmlNode)


                    ' The same event is raised again with the value 1 after each dataset element
                    ' is appended to the root.
                    RaiseEvent Import_Max_Datasets(New DataScriptEventArg(1))
                End If
            Next

            xDoc.Save(p_InfoFichier.FilePath)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Serializes the dataset into a memory stream, reads it back as text and assigns it as the
    ''' node's InnerXml. The dataset's own root element therefore becomes the node's child. Any
    ''' exception, including text that InnerXml cannot parse, gives False.
    ''' </summary>
    Private Function f_Complete_Sauvegarde_Dataset(ByRef p_dsSource As DataSet, ByVal p_xlmNode As XmlNode) As Boolean


        Try


            Dim str As New MemoryStream
            p_dsSource.WriteXml(str)


            Dim stmDoc As New StreamReader(str)
            ' WriteXml leaves the position at the end of the stream; without rewinding, ReadToEnd
            ' would return an empty string and the node would stay empty.
            stmDoc.BaseStream.Seek(0, SeekOrigin.Begin)

            p_xlmNode.InnerXml = stmDoc.ReadToEnd

        Catch ex As Exception
            Return False
        End Try


        Return True

    End Function
    ''' <summary>
    ''' Reverses f_Complete_Sauvegarde_Dataset in two steps. The node's inner XML is first copied
    ''' into a new memory stream, then loaded into the destination dataset. False is returned if
    ''' either step fails.
    ''' </summary>
    Private Function f_Complete_Chargement_Dataset(ByRef p_dsDestination As DataSet, ByVal p_xmlSource As XmlNode) As Boolean

        Dim stmDoc As MemoryStream = Nothing

        ' stmDoc stays Nothing until f_Sauvegarde_Xml_Dataset assigns the new stream through its
        ' ByRef parameter.
        If f_Sauvegarde_Xml_Dataset(stmDoc, p_xmlSource) Then
            If f_Chargement_Xml_Dataset(stmDoc, p_dsDestination) Then

            Else
                Return False
            End If
        Else
            Return False
        End If

        Return True


    End Function
    ''' <summary>
    ''' Creates the stream and hands it back through ByRef. It writes an XML declaration followed by
    ''' the element's inner XML only, so the wrapper element is dropped and the dataset's root
    ''' element becomes the document root again. The writer is not closed, so the stream remains
    ''' open for the reader that follows.
    ''' </summary>
    Private Function f_Sauvegarde_Xml_Dataset(ByRef p_stmDestination As Stream, ByRef p_XmlSource As XmlElement) As Boolean
        Try

            p_stmDestination = New MemoryStream
            p_stmDestination.Seek(0, SeekOrigin.Begin)
            Dim stmDoc As New StreamWriter(p_stmDestination)
            stmDoc.Write("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            stmDoc.Write(p_XmlSource.InnerXml)
            ' StreamWriter buffers its output; without Flush the memory stream could be empty or
            ' truncated when ReadXml reads it.
            stmDoc.Flush()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Rewinds first because writing left the position at the end. ReadXml adds the read rows to
    ''' whatever the destination already holds; it does not clear it first.
    ''' </summary>
    Private Function f_Chargement_Xml_Dataset(ByRef p_stmSource As Stream, ByRef p_dsDestination As DataSet) As Boolean

        Try
            p_stmSource.Seek(0, SeekOrigin.Begin)
            p_dsDestination.ReadXml(p_stmSource)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Export Automatique"

    ''' <summary>
    ''' Export_Liste_Parametrable carries the name of each list just before it is exported.
    ''' Process_Export_Automatique relays progress steps, and End_Process_Export_Automatique marks
    ''' the end of a run.
    ''' </summary>
    Public Event Export_Liste_Parametrable As Export_Liste_ParametrableEventHandler
    Public Event Process_Export_Automatique As Process_Export_AutomatiqueEventHandler
    Public Event End_Process_Export_Automatique As End_Process_Export_AutomatiqueEventHandler

    ''' <summary>
    ''' Attached to each list's ProcessingStep. Because e is passed ByRef, changes a listener makes
    ''' to the argument reach the list that raised it.
    ''' </summary>
    Private Sub f_ProcessExportAutomatique(ByVal sender As Object, ByRef e As VSProcessingStepEventArgs)
        RaiseEvent Process_Export_Automatique(sender, e)
    End Sub

    ''' <summary>
    ''' Loads each list the current user is authorised for and exports those whose automatic export
    ''' is enabled with a non-zero mode no higher than p_Mode. For example, a list set to a lower
    ''' mode than p_Mode is exported, while one set to a higher mode is skipped. A failed export is
    ''' logged as an error and the loop continues. The end event is raised in every path that
    ''' returns normally.
    ''' </summary>
    Public Sub Export_Liste_Parametrables(ByVal p_Mode As eModeExportAutomatique)

        Dim m_Liste_Param As claAppListeParamTache = Nothing

        ' When FileInfo.Est_Fichier is set, no list is exported, but the end event is still raised
        ' so a caller waiting for it is released.
        If Me.FileInfo.Est_Fichier Then
            Dim w_dFin As New Delegate_End_Process_Export_Automatique(AddressOf f_InvokeEnd)
            ' BeginInvoke runs f_InvokeEnd on a thread-pool thread, so the end event is raised
            ' concurrently with the rest of this call rather than on its stack.
            w_dFin.BeginInvoke(Nothing, Me)
            Exit Sub
        End If

        For Each l_Row As dsListeParametrable0.LISTE_PARAMETRABLERow In Utilisateur_Courant.GetListeListeParamAutorisees

            ' A new list object is created for each row, sharing the bag and using this planning
            ' instance.
            m_Liste_Param = New claAppListeParamTache(_oBag, Me)
            m_Liste_Param.Initialiser()
            ' A list that fails to load is skipped silently, and no handler is attached to it.
            If CBool(m_Liste_Param.Charger(l_Row.ID_LISTE_PARAMETRABLE)) Then
                ' Attached before the export so its progress steps are relayed. It is removed
                ' after each list whether or not that list was exported, so the list object keeps
                ' no reference to this handler.
                AddHandler m_Liste_Param.ProcessingStep, AddressOf f_ProcessExportAutomatique
                If m_Liste_Param.Origine.ExportAutomatique.Activer And m_Liste_Param.Origine.ExportAutomatique.Mode <> 0 Then
                    If m_Liste_Param.Origine.ExportAutomatique.Mode <= p_Mode Then
                        ' The list's data must be loaded before Exporter can run.
                        m_Liste_Param.Liste_Charger_Dataset(False, eDemandeRequeteSQL.Execution)
                        RaiseEvent Export_Liste_Parametrable(m_Liste_Param.Nom_Liste)
                        If Not m_Liste_Param.Exporter(p_Mode) Then _
                         _oBag.AjouterJournal(_oBag.Local.GetText(My.Resources.ID_RES, "_#1807", "Export automatique de la liste <%1> en echec."), eJournalEventType.Erreur)
                    End If
                End If
                RemoveHandler m_Liste_Param.ProcessingStep, AddressOf f_ProcessExportAutomatique
            End If

        Next
        ' When this runs on the background instance, the end event reaches
        ' f_End_Process_Export_Parametrable on the launching instance.
        Dim d As New Delegate_End_Process_Export_Automatique(AddressOf f_InvokeEnd)
        d.BeginInvoke(Nothing, Me)
    End Sub

    Private Sub f_InvokeEnd()
        RaiseEvent End_Process_Export_Automatique(Me)
    End Sub

    ''' <summary>
    ''' Builds a separate planning instance from this one and gives it the compiler. It wires that
    ''' instance's three events to relay handlers, then runs its Export_Liste_Parametrables on a
    ''' Task. The caller returns immediately, and all later notifications arrive as events.
    ''' </summary>
    Public Sub Lancement_Process_Export_Liste_Parametrables(ByVal p_Mode As eModeExportAutomatique, ByRef p_oCompilateur As claCompilateur)


        ' The lambda reads the _planningExport field when the task runs, not when the lambda is
        ' built, so it receives the instance created on the next lines.
        Dim w_MethodInvoker1 As System.Action =
              Sub() f_Process_Export_Liste_Parametrables(p_Mode, _planningExport)


        _planningExport = New claAppPlanning(Me)
        _planningExport.Compilateur = p_oCompilateur
        ' Handlers are attached before the task starts so no event from the export is missed.
        ' They are raised on a background thread, so UI handlers must marshal to the UI thread
        ' themselves.
        AddHandler _planningExport.Export_Liste_Parametrable, AddressOf f_Export_Liste_Parametrable
        AddHandler _planningExport.Process_Export_Automatique, AddressOf f_Process_Export_Parametrable
        AddHandler _planningExport.End_Process_Export_Automatique, AddressOf f_End_Process_Export_Parametrable

        ' The task is stored before it starts, so an end raised as soon as it runs finds it.
        w_taskExport = New Task(w_MethodInvoker1)
        w_taskExport.Start()

    End Sub

    ''' <summary>
    ''' Re-raised with Me as sender, so listeners see this planning rather than the background
    ''' instance.
    ''' </summary>
    Private Sub f_Process_Export_Parametrable(ByVal sender As Object, ByRef e As VSProcessingStepEventArgs)

        RaiseEvent Process_Export_Automatique(Me, e)

    End Sub

    ''' <summary>
    ''' Relays the list name from the background instance unchanged.
    ''' </summary>
    Private Sub f_Export_Liste_Parametrable(ByVal p_strNom As String)

        RaiseEvent Export_Liste_Parametrable(p_strNom)

    End Sub

    ''' <summary>
    ''' Runs on the task's thread, not on the caller's thread.
    ''' </summary>
    Private Sub f_Process_Export_Liste_Parametrables(ByVal p_Mode As eModeExportAutomatique, ByVal p_Planning As claAppPlanning)

        p_Planning.Export_Liste_Parametrables(p_Mode)

    End Sub

    ''' <summary>
    ''' The end event comes from a pool thread and may arrive while the task body is still
    ''' returning. The handler therefore polls every 100 ms until the task reports completion,
    ''' blocking that pool thread meanwhile. It then raises this instance's end event, unhooks the
    ''' three relays and clears the task. If w_taskExport is Nothing, nothing is done.
    ''' </summary>
    Private Sub f_End_Process_Export_Parametrable(ByVal sender As Object)

        If w_taskExport IsNot Nothing Then
            While Not w_taskExport.IsCompleted
                Threading.Thread.Sleep(100)
            End While

            RaiseEvent End_Process_Export_Automatique(Me)

            RemoveHandler _planningExport.Export_Liste_Parametrable, AddressOf f_Export_Liste_Parametrable
            RemoveHandler _planningExport.Process_Export_Automatique, AddressOf f_Process_Export_Parametrable
            RemoveHandler _planningExport.End_Process_Export_Automatique, AddressOf f_End_Process_Export_Parametrable
            w_taskExport = Nothing

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Test si une formule de type donnée programmable est utilisé dans une information de la sous config, d'un informations process
    ''' ou dans les informations préconfigurées.
    ''' </summary>
    ''' <param name="p_idMethode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Recherche_Utilisation_Formule_Donnee_Programmable(ByVal p_idMethode As Integer) As Boolean

        ' One decoder object is reused for every slot, and each Decode overwrites the previous
        ' result. The search runs through four sources in order and returns at the first match.
        Dim w_Ok As Boolean = False
        Dim w_Param As claAppGestionConfigEntite = Nothing
        Dim w_TypeParam As New claTypeParamComplexe(0)

        For j As Integer = 1 To 10
            ' Entity numbers 1 to 10 are tried; those for which Factory returns False are skipped.
            If claAppGestionConfigEntite.Factory(Me, j, w_Param, False) Then
                For i As Integer = 1 To 10
                    If w_Param.Param_Actif(i) Then
                        w_TypeParam.Decode(w_Param.Type_Parametre(i))
                        If w_TypeParam.TypeZone = eNumTypeZone.Donnee_Programmable Then
                            If w_TypeParam.NumFonction = p_idMethode Then
                                w_Ok = True
                                ' Exit For leaves only the slot loop; the check after it leaves
                                ' the entity loop.
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
            If w_Ok Then Exit For
        Next

        If w_Ok Then
            Return w_Ok
        End If


        ' Each process information is unloaded after inspection, matched or not. The loop stops
        ' after the entry where a match was found.
        For Each w_InfoProc_Actives As claAppGestionConfigInformationProcess In Donnee_Informations_Process_Actives(True)
            If Not w_InfoProc_Actives Is Nothing Then
                If w_InfoProc_Actives.EstCharger Then
                    For i As Integer = 1 To 10
                        If w_InfoProc_Actives.Param_Actif(i) Then
                            w_TypeParam.Decode(w_InfoProc_Actives.Type_Parametre(i))
                            If w_TypeParam.TypeZone = eNumTypeZone.Donnee_Programmable Then
                                If w_TypeParam.NumFonction = p_idMethode Then
                                    w_Ok = True
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            If w_InfoProc_Actives IsNot Nothing Then w_InfoProc_Actives.Decharger()
            If w_Ok Then Exit For
        Next

        If w_Ok Then
            Return w_Ok
        End If


        For i As Integer = 1 To 10
            ' Slot i reads key Information_Tache_Active_1 + (i - 1); for example, slot 3 uses the
            ' base key plus 2. This relies on the ten keys being consecutive enum values. The type
            ' is decoded from the parallel Information_Type_Tache_Active key.
            If Not String.IsNullOrWhiteSpace(Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Information_Tache_Active_1 + (i - 1))) Then
                w_TypeParam.Decode(Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Information_Type_Tache_Active_1 + (i - 1)))
                If w_TypeParam.TypeZone = eNumTypeZone.Donnee_Programmable Then
                    If w_TypeParam.NumFonction = p_idMethode Then
                        w_Ok = True
                    End If
                End If
            End If
            If w_Ok Then Exit For
        Next

        If w_Ok Then
            Return w_Ok
        End If

        For i As Integer = 1 To 10
            ' Follows the same ten-slot pattern for successor-link keys under the Ressource
            ' sub-chapter.
            If Not String.IsNullOrWhiteSpace(Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Taches.Lien_Tache_Succ + (i - 1))) Then
                w_TypeParam.Decode(Me.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Type_Lien_Tache_Succ + (i - 1)))
                If w_TypeParam.TypeZone = eNumTypeZone.Donnee_Programmable Then
                    If w_TypeParam.NumFonction = p_idMethode Then
                        w_Ok = True
                    End If
                End If
            End If
            If w_Ok Then Exit For
        Next
        Return w_Ok

    End Function


    ''' <summary>
    ''' Returns True only when the licence enables scheduling and neither an expert cadence method
    ''' nor an expert setting method is defined. Without the licence, the function ends with no
    ''' Return and yields the Boolean default, False.
    ''' </summary>
    Public Function OrdonnancementActif() As Boolean

        If _oBag.Licence.Ordonnancement Then
            '--------------------------------------------------------
            'Déterminer si la methode calcul cadence ou/et la methode calcul réglage est utilisee
            '-------------------------------------------------------
            Return ((Me.MethodesCalculPlanning.FindByType(eTypeMethodeCalcul.CalculCadenceExpert).Count = 0) AndAlso (Me.MethodesCalculPlanning.FindByType(eTypeMethodeCalcul.CalculReglageExpert).Count = 0))
        End If

    End Function

    ''' <summary>
    ''' Calendars are reset first, then Chrono is unloaded, reloaded and initialised in that order.
    ''' The current time is then recorded under Date_Derniere_MAJ.
    ''' </summary>
    Public Sub Reinitialise_Calendriers()
        'On reinitialise
        Calendriers.Initialise()
        Chrono.Decharger()
        'On recharge
        Chrono.Charger()
        Chrono.Initialise()

        Me.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Calendrier, _
                                           ecleSysRegistre_Calendrier.Date_Derniere_MAJ, Now)

    End Sub

#Region "Taches ou Elements techniques en cours de modif dans gestion de projet ou planning"

    ''' <summary>
    ''' Recomputes planned passage and setting times for each loaded task. When the progress display
    ''' is visible, it shows counter / count * 100; for example, the 3rd of 12 tasks gives 25. The
    ''' counter also advances for null or unloaded entries, so the display reaches 100 on the last
    ''' one. An empty collection never enters the loop, so no division by zero occurs.
    ''' </summary>
    Public Sub Relance_Calcul_Complet()

        Dim w_NbreTaches As Long
        Dim w_Compteur As Long

        w_NbreTaches = Me.Collection_Taches.Count
        w_Compteur = 0
        For Each p_tache As claAppGestionTache In Me.Collection_Taches.Values

            If Not p_tache Is Nothing Then
                If p_tache.EstCharger Then
                    p_tache.Calcul_Temps_Passage_Prevue(False, -1D)
                    p_tache.Calcul_Temps_Reglage_Prevu(False, -1, 0)
                End If

            End If
            w_Compteur += 1
            If _oBag.Progression.Visible Then
                _oBag.Progression.ModifierProgression1(w_Compteur / w_NbreTaches * 100, _
                                                       _oBag.Local.GetText(My.Resources.ID_RES, "_#1354", "Progression en cours ..."))
            End If

        Next

    End Sub
#End Region

    ''' <summary>
    ''' Empties the copy buffers for tasks, their technical elements, markers and memos, and links.
    ''' </summary>
    Public Sub ClearCopie()

        Me._dsCopieTache.TACHE.Rows.Clear()
        Me._dsCopieTache.TACHE_ELEMENT_TECHNIQUE.Rows.Clear()
        Me._dsCopieTache.TACHE_MARQUEUR.Rows.Clear()
        Me._dsCopieLien.LIEN.Rows.Clear()
        Me._dsCopieTache.TACHE_MEMO.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Returns a 10 × 2 table in which row NUM_MARQUEUR − 1 holds the colour in column 0 and the
    ''' pattern in column 1. Every row starts as "0" and "-1". A configured marker number outside 1
    ''' to 10 makes the indexing throw. The task is loaded again for each configured marker, and a
    ''' task that cannot be loaded leaves that row at its defaults.
    ''' </summary>
    Public Function GetCouleursMotifsMarqueurs_ByIdTache(p_IdTache As Integer) As String(,)

        Dim w_tab(9, 1) As String

        Dim w_row As dsTache1.TACHE_MARQUEURRow

        For i As Integer = 0 To 9
            w_tab(i, 0) = "0"
            w_tab(i, 1) = "-1"
        Next

        For Each w_MarqueurCfg As dsConfigMarqueur0.CONFIG_MARQUEURRow In _
            _dsConfigMarqueur.CONFIG_MARQUEUR.Select _
                              ("", _dsConfigMarqueur.CONFIG_MARQUEUR.NUM_MARQUEURColumn.ColumnName, DataViewRowState.CurrentRows)

            If w_MarqueurCfg.RowState <> DataRowState.Deleted Then

                Dim w_tache As claAppGestionTache = Nothing
                Dim w_Marqueur As claAppGestionTacheMarqueur = Nothing
                Dim w_bMaj As Boolean = False

                If claAppGestionTache.Factory(Me, p_IdTache, w_tache, True) Then
                    w_Marqueur = w_tache.ColGestionMarqueurs.GetMarqueur(w_MarqueurCfg.NUM_MARQUEUR)

                    If Not w_Marqueur Is Nothing AndAlso w_Marqueur.EstCharger Then
                        ' When the marker is inactive or has no record, only the colour changes,
                        ' and only if FLAG_INACTIF_VISIBLE is set; the pattern stays "-1".
                        w_row = w_Marqueur.Enregistrement
                        'Si le marqueur est hors plage d'activite, on prend la couleur inactive.
                        If w_row Is Nothing OrElse Not w_Marqueur.FLAG_ACTIF() Then
                            'On prendune autre couleur si le flag est à vrai.
                            If w_MarqueurCfg.FLAG_INACTIF_VISIBLE Then
                                w_tab(w_MarqueurCfg.NUM_MARQUEUR - 1, 0) = w_MarqueurCfg.COULEUR_INACTIF
                            End If

                        ElseIf w_MarqueurCfg.TYPE_MARQUEUR = 1 Then
                            'Marqueurde type simple
                            w_tab(w_MarqueurCfg.NUM_MARQUEUR - 1, 0) = w_MarqueurCfg.COULEUR_SIMPLE
                            ' Type 1 markers use a fixed colour and pattern; for example, marker 4
                            ' writes row 3.
                            w_tab(w_MarqueurCfg.NUM_MARQUEUR - 1, 1) = w_MarqueurCfg.MOTIF_SIMPLE
                        Else
                            'Desormais, on gère la couleur en fonction de l'état. La question étant : Que faire lorsque un double
                            'click est effectué sur un marqueur?
                            'Option1: Proposer les différents états en spécifiant la couleur associée. On verrait alors apparaître le nombre
                            '         de couleurs associées à chaque marqueur dans le planning.
                            'Option2: Le dblclick permettrait de gérer l'information de déclaration réception associée à chaque état. On serait alors
                            'plus dans la logique ordonnancement avec une confusion possible au niveau des deux marqueurs.
                            w_tab(w_MarqueurCfg.NUM_MARQUEUR - 1, 0) = w_MarqueurCfg.COULEUR_ETAT(w_row.NUM_ETAT)
                            ' Other marker types take their colour and pattern from the
                            ' configuration entry for the record's current state.
                            w_tab(w_MarqueurCfg.NUM_MARQUEUR - 1, 1) = w_MarqueurCfg.MOTIF_ETAT(w_row.NUM_ETAT)
                            'If première réception élément dans état actif
                            If w_MarqueurCfg.Item("RECEPTION_ELEMENT_ETAT_" & CStr(w_Marqueur.NUM_ETAT)) = 1 AndAlso w_Marqueur.RECEPTION_ELEMENT = eHorsAction.HorsAction Then
                                ' The column name is built from the marker's state; for example,
                                ' state 2 reads RECEPTION_ELEMENT_ETAT_2. So reading colours can
                                ' also mark the element as received and trigger the save below.
                                w_row.RECEPTION_ELEMENT = eHorsAction.ActionValider
                                w_bMaj = True
                            End If

                        End If


                    Else
                        'Aucun enregistrement
                        'On prend la couleur inactive si le flag est a vrai
                        If w_MarqueurCfg.FLAG_INACTIF_VISIBLE Then
                            w_tab(w_MarqueurCfg.NUM_MARQUEUR - 1, 0) = w_MarqueurCfg.COULEUR_INACTIF
                        End If
                    End If


                    ' The task is saved only when the reception flag was changed and validation
                    ' succeeds; if Valider fails, nothing is saved.
                    If w_bMaj Then
                        If w_tache.Valider(-1) Then
                            w_tache.Enregistrer()
                        End If
                    End If

                End If
            End If
        Next

        Return w_tab

    End Function

#Region "Evenements ErrorProvider"

    ''' <summary>
    ''' Raises Message and returns the eResult that a listener sets on the argument. Listeners must
    ''' set it before returning, because the value is read as soon as the event returns.
    ''' </summary>
    Private Function f_Afficher_Message(ByVal p_Msg As String, ByVal p_Titre As String, _
                                        ByVal p_button As MessageBoxButtons, ByVal p_icon As MessageBoxIcon) As DialogResult
        Dim w_EventMsg As New EventMessage(p_Msg, p_Titre, p_button, p_icon)
        RaiseEvent Message(Me, w_EventMsg)

        Return w_EventMsg.eResult

    End Function

    ''' <summary>
    ''' Uses the exception's message as the text and p_Description as the detail, under the same
    ''' fixed title as the error overloads.
    ''' </summary>
    Private Function f_Afficher_Message(ByVal p_Description As String, ByRef p_Ex As Exception, ByVal p_button As MessageBoxButtons, ByVal p_icon As MessageBoxIcon) As DialogResult

        Dim w_EventMessage As New EventMessage(p_Ex.Message, "DirectPlanning 4", p_Description, p_button, p_icon, p_Ex)

        RaiseEvent Message(Me, w_EventMessage)

        Return w_EventMessage.eResult

    End Function

    Private Sub f_Afficher_Message_Erreur(ByVal p_Msg As String)

        f_Afficher_Message(p_Msg, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    Private Sub f_Afficher_Message_Erreur(ByVal p_strDescription As String, ByVal p_Ex As Exception)
        f_Afficher_Message(p_strDescription, p_Ex, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Appends each non-empty warning to _WarningMsg through StringTools.ConcatNewLine; null or
    ''' empty messages are ignored.
    ''' </summary>
    Protected Sub f_Catch_Warning(ByVal p_new_WarningMsg As String)

        If Not String.IsNullOrEmpty(p_new_WarningMsg) Then
            StringTools.ConcatNewLine(Me._WarningMsg, p_new_WarningMsg)
        End If


    End Sub


#End Region

    ''' <summary>
    ''' Does nothing unless the dataset reports errors, and only tables with errors are processed.
    ''' Null violations are removed before duplicates, and the duplicate pass skips rows already
    ''' deleted.
    ''' </summary>
    Private Sub f_purge_doublons_et_null(ByVal p_dsDataSet As DataSet)
        If p_dsDataSet.HasErrors Then
            For Each w_Table As DataTable In p_dsDataSet.Tables
                If w_Table.HasErrors Then
                    f_Supprime_Null(w_Table)
                    f_Supprime_Doublons(w_Table)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Supprime les lignes dupliquées
    ''' </summary>
    ''' <param name="p_dtDataTable"></param>
    ''' <remarks></remarks>
    Private Sub f_Supprime_Doublons(ByVal p_dtDataTable As DataTable)

        ' Each row whose error text contains UNIQUE, in any case, is compared with every other
        ' live error row on the columns in error. When all of them match, the row is deleted. For
        ' example, with rows A and B both in error on ID = 5, A matches B and is deleted. When B
        ' is examined, A is already deleted and cannot match, so B survives. GetErrors returns an
        ' array, so deleting during the loop does not disturb the enumeration.
        For Each w_row As DataRow In p_dtDataTable.GetErrors
            'Recherche des champs qui ont une correspondance
            If w_row.RowError.ToUpper.Contains("UNIQUE") AndAlso w_row.RowState <> DataRowState.Deleted Then
                'Pour chaque ligne qui a une erreur de violation de contrainte de données
                For Each w_row2 As DataRow In p_dtDataTable.GetErrors

                    ' A row with no columns in error gets a count of 0, which equals its column
                    ' count of 0, so it is deleted as soon as any other live error row exists.
                    If Not w_row.RowState = DataRowState.Deleted And Not w_row2.RowState = DataRowState.Deleted AndAlso Not w_row Is w_row2 Then
                        Dim w_iColumnSame As Integer = 0
                        For Each w_col As DataColumn In w_row.GetColumnsInError

                            ' These console lines only trace the comparison; they do not affect
                            ' the result.
                            Console.WriteLine(String.Format("Comparaison entre les colonnes {0} ", w_col.ColumnName))
                            Console.WriteLine(String.Format("Valeur de la colonne sur w_row {0} ", w_row.Item(w_col.ColumnName)))
                            Console.WriteLine(String.Format("Valeur de la colonne sur w_row2 {0} ", w_row2.Item(w_col.ColumnName)))
                            If w_row.Item(w_col.ColumnName).Equals(w_row2.Item(w_col.ColumnName)) Then
                                w_iColumnSame += 1
                                Console.WriteLine(String.Format("Valeur de la colonne {0} identique détectée", w_col.ColumnName))
                            End If

                        Next

                        'Si le nombre de colonne identique correspond au nombre de colonne de la ligne 
                        ' alors la ligne est dupliquée et donc commet doit être supprimée
                        If w_iColumnSame = w_row.GetColumnsInError.Count Then
                            w_row.Delete()
                            Console.WriteLine("Ligne supprimée")
                            Exit For
                        End If

                    End If
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Deletes every error row whose message contains NULL, in any case. Deleting a newly added row
    ''' removes it from the table outright.
    ''' </summary>
    Private Sub f_Supprime_Null(ByVal p_dtDataTable As DataTable)

        For Each w_row As DataRow In p_dtDataTable.GetErrors
            Console.WriteLine(w_row.RowError.ToUpper)
            If w_row.RowError.ToUpper.Contains("NULL") AndAlso w_row.RowState <> DataRowState.Deleted Then
                w_row.Delete()
            End If
        Next
    End Sub

End Class
End Namespace
