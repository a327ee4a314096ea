' Holds the application-layer logic for one planning task, working on the task, link, resource and
' marker tables of the parent planning object. It sets up task rows and checks whether a proposed
' precedence link would close a cycle, using Kahn's topological sort over all live tasks and
' links. It also deletes a task together with its markers and links. The remaining methods turn
' alert numbers into localized labels and colours, either through the task's alert collection or
' from the numeric alert fields on the row. Colours come from the system registry or the marker
' configuration, and every data access goes through moParent, so the planning object given to the
' constructor must stay usable until Dispose clears it.
Imports System.Drawing
Imports ObvaLio.AppLayer


Namespace ObvaLio.AppLayer
Public Class claAppTache
    Inherits claAppRoot
    ''' <summary>
    ''' Owning planning object, and the source of every dataset, the registry and the resource
    ''' calendar lookup used below. It is set once by the constructor and cleared in Dispose.
    ''' </summary>
    Private moParent As claAppPlanning
    ''' <summary>
    ''' Exposed through MessageRefus. No method of this class sets it to anything but the empty
    ''' string.
    ''' </summary>
    Private msMessageRefus As String = ("")

    ''' <summary>
    ''' The bag is handed to the base constructor, and the planning reference is stored for all
    ''' later lookups.
    ''' </summary>
    Public Sub New(ByRef p_oBag As claBag, ByRef p_oPlanning As claAppPlanning)
        MyBase.New(p_oBag)
        moParent = p_oPlanning
    End Sub

    ''' <summary>
    ''' Drops the parent reference before base disposal. Any method called afterwards would fail on
    ''' moParent.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        moParent = Nothing
        msMessageRefus = String.Empty
        MyBase.Dispose(disposing)
    End Sub

    Public Overloads ReadOnly Property MessageRefus() As String
        Get
            Return msMessageRefus
        End Get
    End Property

    ''' <summary>
    ''' Sets the display calendar code. A task still flagged as to-plan gets the literal "Aucun";
    ''' otherwise the code is looked up in the resource table by the task's COD_RESSOURCE. The
    ''' column is not refreshed by itself when the flag or the resource changes later.
    ''' </summary>
    Public Sub UpdateCalendrier(ByVal p_RowTache As dsTache1.TACHERow)
        If p_RowTache.FLAG_TACHE_A_PLANIFIER Then
            p_RowTache.SUP_COD_CALENDRIER = "Aucun"
        Else
            p_RowTache.SUP_COD_CALENDRIER = moParent.dsRessource.RESSOURCE.GetCodCalendrier(p_RowTache.COD_RESSOURCE)
        End If
    End Sub

    ''' <summary>
    ''' Puts a new task row into a neutral state: no ERP id, not to-plan, not locked, and all
    ''' realised, planned and stop durations at zero. It is Overridable, so derived task types can
    ''' add their own defaults.
    ''' </summary>
    Public Overridable Overloads Sub Initialise(ByRef p_RowTache As dsTache1.TACHERow)
        p_RowTache.ID_TACHE_ERP = ""
        p_RowTache.FLAG_TACHE_A_PLANIFIER = False
        p_RowTache.FLAG_TACHE_VERROUILLEE = False
        p_RowTache.DUREE_REGLAGE_REALISEE = 0
        p_RowTache.DUREE_TACHE_REALISEE = 0
        p_RowTache.DUREE_TACHE_PLANIFIEE = 0
        p_RowTache.DUREE_ARRETS_REALISEE = 0
    End Sub

    ''' <summary>
    ''' Accepts every row unconditionally, whatever it holds.
    ''' </summary>
    Public Function Valider_Tache(ByRef p_Tache As dsTache1.TACHERow) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returns True when adding the link source→destination would create a cycle. It builds an
    ''' index-based graph from the non-deleted tasks and links plus the proposed link, then runs
    ''' Kahn's sort; if every task can be popped, the graph is acyclic. Example: tasks A, B, C with
    ''' links A→B and B→C. Proposing C→A gives every task in-degree 1, so the queue starts empty and
    ''' jcour stays 0 ≠ 3, giving True. Proposing A→C instead pops A, B and C in turn, so jcour = 3
    ''' and the result is False.
    ''' </summary>
    Public Function Detecter_Cycle_Creation_Lien(ByVal p_id_Tache_Source As Integer, ByVal p_id_Tache_Destination As Integer) As Boolean

        Dim NbAhierarchiser As Integer
        Dim TabIdTache() As Integer
        Dim TabInDegree() As Integer
        Dim TabOutDegree() As Integer
        Dim TabAdjacencyList(,) As Integer
        Dim TabKahnQueue() As Integer
        Dim j As Integer
        Dim Cpt As Integer
        Dim jdeb As Integer
        Dim jcour As Integer
        Dim Ttpop As Integer
        Dim jvois As Integer

        ' tableau des taches à hiérarchiser
        NbAhierarchiser = moParent.dsTache.TACHE.Count

        ' 1 - récupération des identifiants des tâches 
        ' 2 - récupération du degré entrant (= nombre de tâches précédentes)
        '  - récupération du degré sortant (= nombre de tâches suivantes)
        Cpt = 0
        ' Arrays are sized NbAhierarchiser + 1. Positions are task indices in row enumeration
        ' order, not ID_TACHE values.
        ReDim TabIdTache(0 To NbAhierarchiser)
        ReDim TabInDegree(0 To NbAhierarchiser)
        ReDim TabOutDegree(0 To NbAhierarchiser)
        ' Each row holds up to 21 successor indices (columns 0 To 20), so a task's out-degree,
        ' including the proposed link, must stay within that bound.
        ReDim TabAdjacencyList(0 To NbAhierarchiser, 0 To 20)
        ReDim TabKahnQueue(0 To NbAhierarchiser)

        Dim oTache As dsTache1.TACHERow
        For Each oTache In moParent.dsTache.TACHE.Rows
            ' Rows marked Deleted stay in the table until changes are accepted, and reading their
            ' columns throws, so they are skipped.
            If oTache.RowState <> DataRowState.Deleted Then
                TabIdTache(Cpt) = oTache.ID_TACHE
                TabOutDegree(Cpt) = 0
                TabInDegree(Cpt) = 0
                Cpt += 1
            End If
        Next


        ' on fait la même chose pour chaque lien en testant si la source et la destination sont des tâches à hiérarchiser
        Dim oLien As dsLien0.LIENRow
        For Each oLien In moParent.dsLien.LIEN.Rows
            If oLien.RowState <> DataRowState.Deleted Then
                ' Each live link becomes an edge. Links whose destination is not a live task are
                ' dropped by Main_CreerListeAdjacente.
                Main_CreerListeAdjacente(oLien.ID_TACHE_SOURCE, oLien.ID_TACHE_DESTINATION, TabIdTache, TabOutDegree, TabAdjacencyList, TabInDegree)
            End If
        Next
        ' The proposed link is added last, exactly like an existing one. If it duplicates an
        ' existing link, the edge counts twice: the in-degree is raised twice and lowered twice
        ' during the sort, so the result is unchanged.
        Main_CreerListeAdjacente(p_id_Tache_Source, p_id_Tache_Destination, TabIdTache, TabOutDegree, TabAdjacencyList, TabInDegree)

        ' 3 - création de la queue   
        Dim TabOutDegreetemp As Integer
        Dim ComptQueue As Int32
        ComptQueue = 0
        ' Seeds the queue with every task that has no predecessor. TabKahnQueue holds indices, and
        ' ComptQueue is its tail.
        For j = 0 To NbAhierarchiser - 1
            If TabInDegree(j) = 0 Then
                TabKahnQueue(ComptQueue) = j
                ComptQueue += 1
            End If
        Next j

        ' 4 - tri 
        jdeb = 0
        jcour = 0
        ' jdeb is the queue head. The queue needs at most one slot per task, because an index is
        ' enqueued only when its in-degree reaches zero, which happens once.
        While jdeb < ComptQueue
            Ttpop = TabKahnQueue(jdeb)
            jdeb += 1

            ' Popping a task decrements the in-degree of each of its successors. A successor whose
            ' predecessors have all been popped joins the queue.
            For jvois = 0 To TabOutDegree(Ttpop) - 1
                TabOutDegreetemp = TabAdjacencyList(Ttpop, jvois)
                TabInDegree(TabOutDegreetemp) -= 1
                If TabInDegree(TabOutDegreetemp) = 0 Then
                    TabKahnQueue(ComptQueue) = TabOutDegreetemp
                    ComptQueue += 1
                End If
            Next
            ' jcour counts tasks taken out of the queue. Tasks on or behind a cycle never reach
            ' in-degree zero and so are never counted.
            jcour += 1
        End While

        ' 5 - cycle ? 
        If jcour = NbAhierarchiser Then
            ' Every task was popped, so a full topological order exists and the new link closes no
            ' cycle.
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds one edge a→b to the adjacency arrays, converting both task ids to their positions in
    ''' m_pIdTache with linear searches. When the destination id is found, the successor index goes
    ''' into the next free column of the source's row, and the source's out-degree and the
    ''' destination's in-degree each grow by one.
    ''' </summary>
    Private Sub Main_CreerListeAdjacente(ByVal a As Integer, ByVal b As Integer, ByRef m_pIdTache() As Integer, ByRef pOutDegree() As Integer, ByRef m_pAdjacencyList(,) As Integer, ByRef pInDegree() As Integer)

        Dim Trouve As Boolean
        Dim i As Integer = 0
        Dim Compteur As Integer
        Trouve = False

        i = 0
        ' Stops at the first match, so i is the position of the first entry equal to a.
        While Not Trouve And i < m_pIdTache.Length
            If m_pIdTache(i) = a Then
                Trouve = True
            Else
                i += 1
            End If
        End While

        'Calcul de l'indice de la tâche destination dans la liste de référence 
        Trouve = False
        Compteur = 0
        While Not Trouve And Compteur < m_pIdTache.Length
            If m_pIdTache(Compteur) = b Then
                Trouve = True
            Else
                Compteur += 1
            End If
        End While

        If Trouve Then
            ' pOutDegree(i) doubles as the next free column in the source's row, so it is read
            ' before being incremented.
            m_pAdjacencyList(i, pOutDegree(i)) = Compteur
            pOutDegree(i) += 1
            pInDegree(Compteur) += 1
        End If

    End Sub

    ''' <summary>
    ''' Always returns True without touching any data.
    ''' </summary>
    Private Function moMain_AddTache(ByVal p_id_tache As Integer) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Removes a task and everything attached to it, in this order: its markers, the links where it
    ''' is the destination, the links where it is the source, then the task row itself. Deleting the
    ''' dependent rows first leaves no marker or link row pointing at a task already marked deleted.
    ''' The task must exist in TACHE, since a Nothing result from FindByID_TACHE would make the
    ''' final Delete throw.
    ''' </summary>
    Private Sub moMain_DeleteTache(ByVal p_idTache As Integer)

        'Suppression des marqueurs liés à la tâche 
        Dim RowMarqueur() As dsTache1.TACHE_MARQUEURRow = moParent.dsTache.TACHE_MARQUEUR.FindByID_TACHE(p_idTache)
        Dim Rowmarqueuritem As dsTache1.TACHE_MARQUEURRow
        For Each Rowmarqueuritem In RowMarqueur
            ' DataRow.Delete marks loaded rows Deleted and detaches rows added since the last
            ' AcceptChanges. This is why the loops elsewhere in the class skip Deleted rows.
            Rowmarqueuritem.Delete()
        Next

        'Suppression des liens liés à la tâche (en tant que destination)
        Dim RowLienDest() As dsLien0.LIENRow = moParent.dsLien.LIEN.FindByID_TACHE_DESTINATION(p_idTache)
        Dim i As Integer
        For i = 0 To RowLienDest.Length - 1
            RowLienDest(i).Delete()
        Next

        'Suppression des liens liés à la tâche (en tant que Source)
        Dim RowLienSource() As dsLien0.LIENRow = moParent.dsLien.LIEN.FindByID_TACHE_SOURCE(p_idTache)
        i = 0
        While i < RowLienSource.Length
            RowLienSource(i).Delete()
            i += 1
        End While

        'Suppression de la tâche Courante 
        moParent.dsTache.TACHE.FindByID_TACHE(p_idTache).Delete()

    End Sub

    ''' <summary>
    ''' Always returns True; no saving happens here.
    ''' </summary>
    Private Function bMain_Save(ByRef a As dsTache1.TACHERow) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Fills the ByRef outputs with the label, colour and forced flag of the task's
    ''' highest-priority alert, and returns the count reported by the collection. When the
    ''' collection is not loaded, the outputs stay at "", -1 and False and 0 is returned. p_blnCourt
    ''' selects the short label form.
    ''' </summary>
    Public Function GetAlertePrioritaire(ByRef p_rowTache As dsTache1.TACHERow, ByRef p_rowAffichage As dsModeAffichage0.MODE_AFFICHAGERow, ByRef p_lib_alerte As String, ByRef p_couleur_alerte As Int32, ByRef p_alerte_forcee As Boolean, ByVal p_blnCourt As Boolean) As Integer
        p_lib_alerte = ""
        p_couleur_alerte = -1
        p_alerte_forcee = False
        Dim Index As Integer = 0
        ' The alert collection for this task id is obtained from the Factory on each call.
        Dim alerte As claAppGestionTacheAlertesCollection = claAppGestionTacheAlertesCollection.Factory(_oBag, moParent, p_rowTache.ID_TACHE)
        If alerte.EstCharger Then
            Dim intNumAlertePrioritaire = alerte.getAlertePrioritaire()
            Dim intIdReference = alerte.Id_Reference_Prioritaire
            ' The manual alert has no generated label, so the text stored on the task row is
            ' shown, with the manual-alert colour from the registry.
            If intNumAlertePrioritaire = eNumero_Alerte.MAN_Notification_Alerte_Manuelle Then
                p_lib_alerte = p_rowTache.LIB_ALERTE_MANUELLE
                p_couleur_alerte = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle)
            Else
                ' For every other alert, the collection builds the label and sets p_couleur_alerte
                ' through its ByRef argument.
                p_lib_alerte = alerte.GetLibAlerte_Tache(intNumAlertePrioritaire, intIdReference, p_couleur_alerte, p_blnCourt, p_rowTache.ID_TACHE, Nothing)
            End If

            Index = alerte.get_Count(False)


            ' Alert numbers at or below AP_Erreur_Inco_Tache_Amont in the eNumero_Alerte ordering
            ' are reported as forced.
            If intNumAlertePrioritaire <= eNumero_Alerte.AP_Erreur_Inco_Tache_Amont Then
                p_alerte_forcee = True
            End If
        End If


        ' A finished task is always drawn white, overriding any alert colour. The ARGB value goes
        ' through a string and back to Int32 by implicit conversion.
        If p_rowTache.FLAG_TACHE_TERMINEE Then
            p_couleur_alerte = Color.White.ToArgb().ToString()
        End If

        Return Index
    End Function

    ''' <summary>
    ''' Builds parallel label and colour lists from the numeric alert fields on the task row rather
    ''' than from the alert collection, in this order: cycle, task, marker, manual. A field of zero
    ''' or less means no alert of that kind. p_tab_lib_alerte must not be Nothing, while
    ''' p_tab_couleur_alerte may be Nothing when only labels are wanted. A colour is added only
    ''' beside its label, so index k of both lists describes the same alert. Returns the number of
    ''' labels.
    ''' </summary>
    Public Function GetListeAlertes_Old(ByRef p_rowTache As dsTache1.TACHERow, ByRef p_tab_lib_alerte As ArrayList, ByRef p_tab_couleur_alerte As ArrayList) As Integer
        p_tab_lib_alerte.Clear()

        If p_tab_couleur_alerte IsNot Nothing Then
            p_tab_couleur_alerte.Clear()
        End If

        'Alertes systèmes
        If p_rowTache.NUM_ALERTE_CYCLE > 0 Then
            p_tab_lib_alerte.Add(GetLibAlerte_Cycle(p_rowTache.NUM_ALERTE_CYCLE))

            If p_tab_couleur_alerte IsNot Nothing Then
                p_tab_couleur_alerte.Add(moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle))
            End If
        End If

        'Alertes tâches et journal
        If p_rowTache.NUM_ALERTE_TACHE > 0 Then
            p_tab_lib_alerte.Add(GetLibAlerte_Tache(p_rowTache.NUM_ALERTE_TACHE, False))

            If p_tab_couleur_alerte IsNot Nothing Then
                p_tab_couleur_alerte.Add(GetCouleurAlerte_Tache(p_rowTache.NUM_ALERTE_TACHE))
            End If
        End If

        'Alerte Marqueur
        Dim rowmarqueur As dsTache1.TACHE_MARQUEURRow
        If p_rowTache.NUM_ALERTE_MARQUEURS > 0 Then
            ' Each marker of the task whose own alert number is above zero adds one entry. Its
            ' configuration is loaded read-only to get the marker label.
            For Each rowmarqueur In moParent.dsTache.TACHE_MARQUEUR.FindByID_TACHE(p_rowTache.ID_TACHE)
                If rowmarqueur.NUM_ALERTE_MARQUEUR > 0 Then
                    Dim DaoMarqueur As claAppgestionConfigMarqueur = New claAppgestionConfigMarqueur(_oBag, moParent)
                    DaoMarqueur.Lecture_Seule = True
                    If DaoMarqueur.Charger(rowmarqueur.NUM_MARQUEUR) Then
                        Dim strLibAlerte As String = GetLibAlerte_Marqueur(rowmarqueur.NUM_ALERTE_MARQUEUR)
                        ' The marker label is passed as a parameter into the localized text, and a
                        ' closing parenthesis is appended.
                        strLibAlerte = strLibAlerte & " " & _oBag.Local.GetText(My.Resources.pce, 55994, 200, New String() {DaoMarqueur.Enregistrement.LABEL_MARQUEUR}) & ")"
                        p_tab_lib_alerte.Add(strLibAlerte)


                        If p_tab_couleur_alerte IsNot Nothing Then
                            p_tab_couleur_alerte.Add(GetCouleurAlerte_Marqueur(rowmarqueur))
                        End If
                    End If
                    ' Decharger is called whether or not Charger succeeded.
                    DaoMarqueur.Decharger()
                End If
            Next
        End If

        ' Manual alerts reuse the free text stored on the row, coloured with the registry's
        ' manual-alert colour.
        If p_rowTache.NUM_ALERTE_MANUELLE > 0 Then
            p_tab_lib_alerte.Add(p_rowTache.LIB_ALERTE_MANUELLE)

            If p_tab_couleur_alerte IsNot Nothing Then
                p_tab_couleur_alerte.Add(moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle))
            End If
        End If

        Return p_tab_lib_alerte.Count
    End Function

    ''' <summary>
    ''' Collection-based counterpart of GetListeAlertes_Old. Every alert item that is loaded,
    ''' neither Deleted nor Detached, and active yields one label, plus one colour when
    ''' p_tab_couleurs is given. Returns the number of labels; an unloaded collection returns 0 with
    ''' both lists cleared.
    ''' </summary>
    Public Function GetListeAlertes(ByRef p_Tache As dsTache1.TACHERow, ByRef p_tab_lib_alerte As ArrayList, ByRef p_tab_couleurs As ArrayList) As Integer
        Dim intCouleurAlerte As Integer = -1
        Dim strLibAlerte As String = String.Empty

        p_tab_lib_alerte.Clear()

        If p_tab_couleurs IsNot Nothing Then
            p_tab_couleurs.Clear()
        End If

        Dim alerte As claAppGestionTacheAlertesCollection = claAppGestionTacheAlertesCollection.Factory(_oBag, moParent, p_Tache.ID_TACHE)

        If alerte.EstCharger Then
            For Each item As claAppGestionTacheAlerte In alerte
                ' AndAlso stops at the first failing test, so RowState is read only on loaded
                ' items.
                If item.EstCharger AndAlso item.Enregistrement.RowState <> DataRowState.Deleted AndAlso item.Enregistrement.RowState <> DataRowState.Detached Then
                    If item.Active Then
                        If item.Numero_Alerte <> eNumero_Alerte.MAN_Notification_Alerte_Manuelle Then
                            ' intCouleurAlerte is filled through the ByRef colour argument of the
                            ' collection's GetLibAlerte_Tache.
                            strLibAlerte = alerte.GetLibAlerte_Tache(item.Numero_Alerte, item.Id_Reference, intCouleurAlerte, False, p_Tache.ID_TACHE, Nothing)
                        Else
                            strLibAlerte = p_Tache.LIB_ALERTE_MANUELLE
                        End If

                        p_tab_lib_alerte.Add(strLibAlerte)

                        If p_tab_couleurs IsNot Nothing Then
                            p_tab_couleurs.Add(intCouleurAlerte)
                        End If
                    End If
                End If
            Next
        End If

        Return p_tab_lib_alerte.Count

    End Function

    ''' <summary>
    ''' Maps task alert numbers 1, 2 and 3 to localized text in short or long form, and returns an
    ''' empty string for any other number. GetListeAlertes_Old calls it with the long form.
    ''' </summary>
    Public Function GetLibAlerte_Tache(ByVal p_NumAlerte As Integer, ByVal p_blnCourt As Boolean) As String
        Select Case p_NumAlerte

            Case 3
                If p_blnCourt Then
                    Return _oLocal.GetText(My.Resources.pce, 52771, 52760)
                Else
                    Return _oLocal.GetText(My.Resources.pce, 52753, 52758)
                End If

            Case 2
                If p_blnCourt Then
                    Return _oLocal.GetText(My.Resources.pce, 51681, 51686)
                Else
                    Return _oLocal.GetText(My.Resources.pce, 51657, 51662)
                End If

            Case 1
                If p_blnCourt Then
                    Return _oLocal.GetText(My.Resources.pce, 52862, 52855)
                Else
                    Return _oLocal.GetText(My.Resources.pce, 52833, 52838)
                End If

            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Maps an eNumero_Alerte value to a localized label and writes the matching colour into
    ''' p_Couleur. Most colours come from the Alertes section of the registry, but the marker case
    ''' uses the marker's own COULEUR_ALERTE. p_IdReference names a marker or a user, depending on
    ''' the case. The manual alert returns an empty label, because the caller supplies the task's
    ''' text. An unknown number gets a generic label and leaves p_Couleur unchanged.
    ''' </summary>
    Public Function GetLibAlerte_Tache(ByVal p_NumAlerte As Integer, ByVal p_IdReference As Integer, ByRef p_Couleur As Integer, ByVal p_blnCourt As Boolean) As String
        ' The Integer is converted to the enum so the cases can use named members; numbers with no
        ' matching member fall to Case Else.
        Dim numAlerte As eNumero_Alerte = p_NumAlerte
        Dim strLibAlerte As String = String.Empty

        Select Case numAlerte
            Case eNumero_Alerte.AP_Erreur_Inco_Tache_Amont ' Erreur_Incongruente_Avec_Tache_Amont
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52802, 52923)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52977, 52982)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alertes_Systeme)


            Case eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard 'Notification_Risk_Trop_Tard 
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 53013, 53002)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 53117, 53106)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard)

            Case eNumero_Alerte.FONCT_Notification_Trop_Tard 'Notification_Trop_Tard 
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 53079, 53068)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 53061, 53178)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard)

            Case eNumero_Alerte.FONCT_Erreur_Trop_Tot ' Erreur_Trop_Tot
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 53154, 53147)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 53141, 53130)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tot)

            Case eNumero_Alerte.MARQ_Notification_Date_Recep ' Notification_Date_Recep
                If p_blnCourt Then
                    strLibAlerte = _oBag.Local.GetText(My.Resources.pce, 53238, 53231)
                Else
                    strLibAlerte = _oBag.Local.GetText(My.Resources.pce, 53205, 53194)
                End If

                ' p_IdReference is the marker number here. The marker's label is appended in
                ' parentheses when its configuration loads.
                Dim DaoMarqueur As claAppgestionConfigMarqueur = New claAppgestionConfigMarqueur(_oBag, moParent)
                DaoMarqueur.Lecture_Seule = True
                If DaoMarqueur.Charger(p_IdReference) Then
                    strLibAlerte = strLibAlerte & " (" & DaoMarqueur.Enregistrement.LABEL_MARQUEUR & ")"
                End If
                p_Couleur = DaoMarqueur.Enregistrement.COULEUR_ALERTE
                DaoMarqueur.Decharger()


            Case eNumero_Alerte.MEMO_Notification_Alerte ' Notification_Alerte
                'Calcul du libellé en fonction de l'id utilisateur fourni.

                Dim DaoUtilisateur As claAppGestionUtilisateur = New claAppGestionUtilisateur(_oBag, moParent)
                DaoUtilisateur.Lecture_Seule = True
                ' p_IdReference is a user id here. When the user loads, last and first names are
                ' inserted into the label; otherwise a label without a name is used. The colour is
                ' the manual-alert one in both cases.
                If DaoUtilisateur.Charger(p_IdReference) Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52235, 52224, New String() {DaoUtilisateur.Enregistrement.NOM & " " & DaoUtilisateur.Enregistrement.PRENOM})
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52270, 52263)

                End If
                DaoUtilisateur.Decharger()

                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle)

            Case eNumero_Alerte.NCT_Erreur_Task_End_Declare ' Erreur_Task_End_Declare
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52337, 52342)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52401, 52406)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alertes_Systeme)

            Case eNumero_Alerte.NCT_Erreur_Task_Start_Declare ' Erreur_Task_Start_Declare
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52433, 52438)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52498, 52491)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alertes_Systeme)

            Case eNumero_Alerte.NCT_Notification_Unlock 'Notification_Unlock
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52663, 52652)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52622, 52615)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle)

            ' Shares its short label with NCT_Notification_Unlock; only the long form differs.
            Case eNumero_Alerte.NCT_Notification_Unlock_Start
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 52663, 52652)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 78364, 78357)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle)
            Case eNumero_Alerte.NCT_Notification_UnPlanif
                If p_blnCourt Then
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 78499, 78488)
                Else
                    strLibAlerte = _oLocal.GetText(My.Resources.pce, 78584, 78577)
                End If
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle)

            ' Both cycle variants share one label and have no short form.
            Case eNumero_Alerte.CYCL_Erreur_Cycle, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter
                strLibAlerte = _oLocal.GetText(My.Resources.pce, 78603, 78592)
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle)
            Case eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible
                strLibAlerte = _oLocal.GetText(My.Resources.pce, 78704, 78697)
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle)
            Case eNumero_Alerte.MAN_Notification_Alerte_Manuelle

                strLibAlerte = String.Empty
                p_Couleur = moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle)
            Case Else
                strLibAlerte = _oLocal.GetText(My.Resources.pce, 78673, 78678)
        End Select

        Return strLibAlerte


    End Function

    ''' <summary>
    ''' Only cycle alert numbers 2 and 3 have labels; every other value, including 0 and 1, returns
    ''' an empty string.
    ''' </summary>
    Public Function GetLibAlerte_Cycle(ByVal p_NumAlerte As Integer) As String
        Select Case p_NumAlerte
            Case 2
                Return _oLocal.GetText(My.Resources.pce, 78662, 78783)
            Case 3
                Return _oLocal.GetText(My.Resources.pce, 78767, 78756)
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Only marker alert number 1 has a label; GetListeAlertes_Old appends the marker name to it.
    ''' </summary>
    Public Function GetLibAlerte_Marqueur(ByVal p_NumAlerte As Integer) As String
        Select Case p_NumAlerte
            Case 1
                Return _oLocal.GetText(My.Resources.pce, 78732, 78725)
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Colour for the numeric task alert codes stored on the row. Codes 140, 120 and 110 read the
    ''' too-early, too-late and risk-of-too-late registry colours; 161, 171, 179 and 180 read the
    ''' system-alert colour; 200 reads the cycle-error colour. Any other code returns -1, which
    ''' GetListeAlertes_Old adds to its colour list as is.
    ''' </summary>
    Public Function GetCouleurAlerte_Tache(ByVal p_NumAlerte As Integer) As Integer
        Select Case (p_NumAlerte)
            'Alertes paramétrées en registre
            Case 140
                Return moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tot)

            Case 120
                Return moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard)

            Case 110
                Return moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard)

            'Alertes systèmes
            Case 161, 179, 180
                Return moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alertes_Systeme)
            Case 171
                Return moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alertes_Systeme)
            Case 200
                Return moParent.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle)
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Looks up the marker configuration by NUM_MARQUEUR in the parent's dataset and returns its
    ''' alert colour, or -1 when no configuration row exists.
    ''' </summary>
    Public Function GetCouleurAlerte_Marqueur(ByVal p_RowMarqueur As dsTache1.TACHE_MARQUEURRow) As Integer
        Dim RowConfigMarquer As dsConfigMarqueur0.CONFIG_MARQUEURRow
        RowConfigMarquer = moParent.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR(p_RowMarqueur.NUM_MARQUEUR)
        If RowConfigMarquer IsNot Nothing Then
            Return RowConfigMarquer.COULEUR_ALERTE
        Else
            Return -1
        End If
    End Function

End Class

End Namespace
