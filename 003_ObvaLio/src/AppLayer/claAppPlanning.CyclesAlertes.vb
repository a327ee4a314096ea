' Detects cycles in the task graph, reorders resource sequences to break or avoid them, propagates
' a start-date move to later tasks, and keeps each task's alerts in step with its state. The graph
' has two kinds of edge: a task's Successeur links, and the next task in its resource's Ordo,
' reached through the task's Position. Every task array is indexed by task number, and Position
' must stay equal to the task's index in its resource's Ordo. The cycle methods reuse DispoMachine
' as a visited flag. The alert helpers all reload the shared _oAlertes field for one task before
' using it. Changed tasks are recorded in ColModifTache.
Option Explicit On

Imports CalreVo.Kernel.SelectionTools
Imports CalreVo.Kernel.SqlTools
Imports CalreVo.Kernel.DateTimeTools
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Collections.Concurrent
Imports System.Linq
Imports CalreVo.Kernel
Imports DirectPlanning.Database.Modeles
Imports ObvaLio.AppLayer.clsTacheComparer2

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot


        ''' <summary>
        ''' Runs in two phases. First, a breadth-first walk from every task marks Cycle on each task
        ''' that can reach itself. Then, within each resource's Ordo, the first run of two or more
        ''' consecutive Cycle tasks is found, and the run's first task is moved to the end of the
        ''' run. After a move the method returns True at once, so any further runs are left for a
        ''' later call.
        ''' </summary>
        Private Function f_IndusTache_CAP_CorrigerCycles( _
            ByRef p_SRessource() As TYPE_SURRESSOURCE, _
            ByRef p_NbSRessources As Integer, _
            ByRef p_tabTache() As TYPE_SURTACHE, _
            ByRef p_NbTaches As Integer) As Boolean

            Dim toReturn As Boolean = False
            ' Dim with p_NbTaches gives p_NbTaches + 1 slots. Each task is queued at most once per
            ' head because DispoMachine is set before it is queued, so the queue cannot overflow.
            Dim v_TablePile(p_NbTaches) As Integer
            Dim v_NumTacheTete As Integer
            Dim v_PosTacheTete As Integer
            Dim v_NumTacheSucc As Integer
            Dim v_NumTachePred As Integer
            Dim v_NumTache As Integer
            Dim v_PosTache As Integer
            Dim v_numressource As Integer
            Dim v_iSuccesseur As Integer
            Dim v_Position As Integer

            Dim nNumTacheCourante As Integer
            Dim nNumTacheSuivante As Integer
            Dim v_SRessource As TYPE_SURRESSOURCE
            Dim Num_tache As Integer
            Dim position_tache As Integer
            Dim numtache_finboucle As Integer
            Dim positiontache_finboucle As Integer


            ' Each task becomes the head of its own walk. The cost is one full graph traversal per
            ' task.
            For v_NumTacheTete = 0 To p_NbTaches - 1
                For v_NumTache = 0 To p_NbTaches - 1
                    ' Visited flags are cleared before every head, because a task seen in the
                    ' previous walk must be reachable again in this one.
                    p_tabTache(v_NumTache).DispoMachine = False
                Next
                p_tabTache(v_NumTacheTete).DispoMachine = True
                ' ReleaseTim2 is restored to its initial value only for tasks that are used as a
                ' head.
                p_tabTache(v_NumTacheTete).ReleaseTim2 = p_tabTache(v_NumTacheTete).ReleaseTim2Init
                v_PosTacheTete = 0
                v_PosTache = 0
                v_TablePile(v_PosTache) = v_NumTacheTete	'On ajoute la tâche dans la pile
                v_PosTache += 1	'on incrémente d'une case apres avoir placé une tâche dans la pile
                ' v_PosTacheTete is the read index and v_PosTache is the write index, so tasks
                ' leave in the order they were queued. The loop ends when the reader catches up
                ' with the writer.
                While v_PosTacheTete < v_PosTache
                    '*** Traitement de la tâche ***
                    v_NumTache = v_TablePile(v_PosTacheTete)

                    'positionnement du pointeur sur la tache suivante
                    v_PosTacheTete += 1

                    v_numressource = p_tabTache(v_NumTache).Ressource
                    v_Position = p_tabTache(v_NumTache).Position
                    ' Precedence edges. Any edge that lands on the head proves the head lies on a
                    ' cycle, even when that edge is not the first path found.
                    For v_iSuccesseur = 0 To p_tabTache(v_NumTache).NbSuccesseurs - 1
                        v_NumTacheSucc = p_tabTache(v_NumTache).Successeur(v_iSuccesseur)
                        If v_NumTacheSucc = v_NumTacheTete Then
                            ' Cycle is only ever set to True in this method. A value left over
                            ' from before the call is never cleared here.
                            p_tabTache(v_NumTacheTete).Cycle = True
                        End If
                        If p_tabTache(v_NumTacheSucc).DispoMachine = False Then
                            p_tabTache(v_NumTacheSucc).DispoMachine = True
                            v_TablePile(v_PosTache) = v_NumTacheSucc
                            v_PosTache += 1
                        End If
                    Next v_iSuccesseur
                    ' Resource-order edge, to the task that follows in the same Ordo. The last
                    ' task of a resource has no such edge.
                    If v_Position < p_SRessource(v_numressource).NbTaches - 1 Then
                        v_NumTacheSucc = p_SRessource(v_numressource).Ordo(v_Position + 1)
                        If v_NumTacheSucc = v_NumTacheTete Then
                            p_tabTache(v_NumTacheTete).Cycle = True
                        End If
                        If p_tabTache(v_NumTacheSucc).DispoMachine = False Then
                            p_tabTache(v_NumTacheSucc).DispoMachine = True
                            v_TablePile(v_PosTache) = v_NumTacheSucc
                            v_PosTache += 1
                        End If
                    End If
                End While
            Next v_NumTacheTete

            'ICI ON CHERCHE LES CYCLES ET LES CORRIGE
            For v_numressource = 0 To CInt(p_NbSRessources) - 1
                ' Phase two works on each resource's Ordo array and on the Position of each task
                ' in it.
                v_SRessource = p_SRessource(v_numressource)
                With v_SRessource
                    For nNumTacheCourante = 0 To .NbTaches - 1
                        Num_tache = .Ordo(nNumTacheCourante)
                        ' Example: Ordo = A, B, C, D, where A, B and C have Cycle set and D does
                        ' not. The scan below stops at D (index 3), then steps back to index 2, so
                        ' the run is A..C.
                        If p_tabTache(Num_tache).Cycle Then
                            nNumTacheSuivante = nNumTacheCourante + 1
                            Do While nNumTacheSuivante < .NbTaches AndAlso p_tabTache(.Ordo(nNumTacheSuivante)).Cycle
                                nNumTacheSuivante += 1
                            Loop
                            nNumTacheSuivante -= 1

                            ' A run of a single task is left alone, because a one-task run gives
                            ' nothing to swap with.
                            If Not (nNumTacheCourante = nNumTacheSuivante) Then
                                toReturn = True
                                numtache_finboucle = .Ordo(nNumTacheSuivante)
                                'si un lien lie une tache de la boucle et la tache juste après la boucle on n'intervertit pas
                                Dim b_LienDirect As Boolean = False
                                ' When the first task already links directly to the last task of
                                ' the run, nothing is swapped. Exit For stops the scan of this
                                ' resource only, and toReturn has already been set to True.
                                For j As Integer = 0 To p_tabTache(Num_tache).NbSuccesseurs - 1
                                    If p_tabTache(Num_tache).Successeur(j) = numtache_finboucle Then b_LienDirect = True
                                Next
                                If b_LienDirect Then Exit For

                                ' Shifts the rest of the run one slot left and refreshes each
                                ' Position. In the example, Ordo becomes B, C, _, D with B at 0
                                ' and C at 1.
                                For i As Integer = nNumTacheCourante To nNumTacheSuivante - 1
                                    .Ordo(i) = .Ordo(i + 1)
                                    p_tabTache(.Ordo(i)).Position = i
                                Next i

                                'c'est la tache à intervertir avec la tache juste avant
                                p_tabTache(Num_tache).DateDebutInit = p_tabTache(numtache_finboucle).DateDebutInit.AddMinutes(1)


                                'on met à jour le chaînage des taches par cette nouvelle permutation
                                .Ordo(nNumTacheSuivante) = Num_tache
                                ' In the example A lands at index 2, which gives B, C, A, D with
                                ' Position 2. This keeps the Position and Ordo indices matching.
                                p_tabTache(Num_tache).Position = nNumTacheSuivante

                                ' NumPred and NumSucc form a doubly linked chain, with -1 marking
                                ' its ends. The task is first unlinked from its old neighbours,
                                ' then relinked between numtache_finboucle and that task's former
                                ' successor.
                                If Not p_tabTache(Num_tache).NumPred = -1 Then
                                    p_tabTache(p_tabTache(Num_tache).NumPred).NumSucc _
                                        = p_tabTache(Num_tache).NumSucc
                                End If
                                p_tabTache(p_tabTache(Num_tache).NumSucc).NumPred _
                                    = p_tabTache(Num_tache).NumPred

                                ' The task that used to follow the run's last task now points back
                                ' to the moved task.
                                If Not p_tabTache(numtache_finboucle).NumSucc = -1 Then
                                    p_tabTache(p_tabTache(numtache_finboucle).NumSucc).NumPred = Num_tache
                                End If
                                p_tabTache(Num_tache).NumSucc = p_tabTache(numtache_finboucle).NumSucc
                                p_tabTache(Num_tache).NumPred = numtache_finboucle
                                p_tabTache(numtache_finboucle).NumSucc = Num_tache
                                ' Only one move is made per call, because the Ordo and the chain
                                ' have just changed under the scan.
                                Return True
                            End If

                        End If
                    Next nNumTacheCourante

                End With
            Next v_numressource

            ' Reaching this point with True means a run was found but skipped because of a direct
            ' link. False means no run of two or more Cycle tasks exists.
            Return toReturn
        End Function


        ''' <summary>
        ''' Checks every precedence link between initial dates. Whenever a head ends after its
        ''' successor starts, the successor is pushed later in its resource's Ordo by
        ''' f_Decale_Tache_Resource. This changes only the order in Ordo, not any DateDebutInit or
        ''' DateFinInit.
        ''' </summary>
        Private Function f_IndusTache_Correction_Cycles( _
            ByRef p_SRessource() As TYPE_SURRESSOURCE, _
            ByRef p_NbSRessources As Integer, _
            ByRef p_tabTache() As TYPE_SURTACHE, _
            ByRef p_NbTaches As Integer) As Boolean

            Dim toReturn As Boolean = False
            Dim v_TablePile(p_NbTaches) As Integer

            Dim v_NumTacheTete As Integer
            Dim v_NumTache As Integer
            Dim v_PosTache As Integer
            Dim v_PosTacheTete As Integer
            Dim v_iSuccesseur As Integer

            ' The flags are cleared once for the whole pass, not once per head. Each head then
            ' sets its own flag, which nothing in this method reads again.
            For v_NumTache = 0 To p_NbTaches - 1
                p_tabTache(v_NumTache).DispoMachine = False
            Next
            For v_NumTacheTete = 0 To p_NbTaches - 1
                p_tabTache(v_NumTacheTete).DispoMachine = True
                p_tabTache(v_NumTacheTete).ReleaseTim2 = p_tabTache(v_NumTacheTete).ReleaseTim2Init
                For v_iSuccesseur = 0 To p_tabTache(v_NumTacheTete).NbSuccesseurs - 1
                    v_NumTache = p_tabTache(v_NumTacheTete).Successeur(v_iSuccesseur)

                    ' Only links that are actually broken are handled: those where the head's
                    ' initial end falls after the successor's initial start.
                    If p_tabTache(v_NumTacheTete).DateFinInit > p_tabTache(v_NumTache).DateDebutInit Then
                        'la tache doit commencer avant
                        If p_tabTache(v_NumTacheTete).DateDebutInit > p_tabTache(v_NumTache).DateDebutInit Then
                            'cas de plusieurs chevauchements entre ces deux taches
                            'avec décalages multiples on choisit la méthode la moins destructive
                            f_Decale_Tache_Resource(p_SRessource, p_tabTache, v_NumTache, p_tabTache(v_NumTacheTete).DateFinInit)
                        Else
                            'cas ou la tache tempo est contrainte par rapport à la tache precedente
                            Dim dureeLienS As Integer = p_tabTache(v_NumTacheTete).DureeLienS(v_iSuccesseur)
                            ' DureeLienS is indexed like Successeur, so this is the lag of this
                            ' particular link. With zero lag, the successor must pass every task
                            ' that ends before the head's end.
                            If dureeLienS = 0 Then
                                f_Decale_Tache_Resource(p_SRessource, p_tabTache, v_NumTache, p_tabTache(v_NumTacheTete).DateFinInit)
                            ElseIf dureeLienS > 0 Then
                                ' A positive lag is added in the calendar of the head's resource.
                                ' Example: a head ending at 16:00 with a lag of 60 gives 17:00,
                                ' unless that calendar has a break in that hour.
                                Dim dateRelease As Date = Chrono.Calendrier_AddDuration(p_tabTache(v_NumTacheTete).DateFinInit, _
                                    p_tabTache(v_NumTacheTete).DureeLienS(v_iSuccesseur), p_SRessource(p_tabTache(v_NumTacheTete).Ressource).Calendar)
                                f_Decale_Tache_Resource(p_SRessource, p_tabTache, v_NumTache, dateRelease)
                            Else

                                'determiner si l'échec de ce lien est du au goulet ou est intrinseque à la tache de liste
                                'soit une décalage permis par les calendriers, décalage surajouté

                                Dim dateReleaseMin As Date = Chrono.Calendrier_AddDuration( _
                                     p_tabTache(v_NumTacheTete).DateFinInit, p_tabTache(v_NumTacheTete).DureeLienS(v_iSuccesseur), p_SRessource(p_tabTache(v_NumTacheTete).Ressource).Calendar)
                                ' With a negative lag, the successor is moved only when the
                                ' lag-shortened head end is still later than the successor's
                                ' start. Otherwise the overlap is allowed by the lag.
                                If dateReleaseMin > p_tabTache(v_NumTache).DateDebutInit Then
                                    f_Decale_Tache_Resource(p_SRessource, p_tabTache, v_NumTache, dateReleaseMin)
                                End If
                            End If

                        End If
                    End If
                Next v_iSuccesseur
            Next v_NumTacheTete

            Return toReturn
        End Function

        ''' <summary>
        ''' Moves the task later in its resource's Ordo one swap at a time. Position is updated for
        ''' both swapped tasks so it keeps matching the index in Ordo. The task passes each next
        ''' task that ends before p_DateRelease, never going past the resource's last task.
        ''' </summary>
        Private Function f_Decale_Tache_Resource(ByRef p_SRessource() As TYPE_SURRESSOURCE _
                                                 , ByRef p_tabTache() As TYPE_SURTACHE _
                                                 , p_NumTache As Integer _
                                                 , p_DateRelease As Date) As Boolean

            Dim numressource As Integer = p_tabTache(p_NumTache).Ressource
            Dim i As Integer
            Dim positiontache As Integer
            Dim positiontache_finboucle As Integer
            Dim numtache_finboucle As Integer
            Dim nombreTaches As Integer

            'on trouve la position de la tache dans le tableau ordo de la ressource
            For i = 0 To CInt(p_SRessource(numressource).Ordo.Length) - 1
                ' The search runs over the full length of Ordo, not just NbTaches. The first slot
                ' holding the task number is used.
                If p_SRessource(numressource).Ordo(i) = p_NumTache Then
                    positiontache = i
                    Exit For
                End If
            Next

            nombreTaches = p_SRessource(numressource).NbTaches

            positiontache_finboucle = positiontache
            numtache_finboucle = CInt(p_SRessource(numressource).Ordo(positiontache))

            ' The comparison is strict. Example: with a release of 09:00, a next task ending at
            ' 08:00 is passed, and one ending at exactly 09:00 stops the move.
            While positiontache < nombreTaches - 1 _
                AndAlso p_tabTache(p_SRessource(numressource).Ordo(positiontache + 1)).DateFinInit < p_DateRelease

                ' In the loop, positiontache_finboucle holds the number of the next task, not a
                ' position. That is why it indexes p_tabTache.
                positiontache_finboucle = CInt(p_SRessource(numressource).Ordo(positiontache + 1))
                p_SRessource(numressource).Ordo(positiontache) = positiontache_finboucle
                p_tabTache(positiontache_finboucle).Position = positiontache
                p_SRessource(numressource).Ordo(positiontache + 1) = numtache_finboucle
                p_tabTache(numtache_finboucle).Position = positiontache + 1
                positiontache = positiontache + 1
            End While

            ' The result is True whether or not any swap took place.
            Return True

        End Function

        '----------------------------------------------------------------
        'Permet de verifier si la tache pointee par le numero passe en
        'parametre peut etre deplacee a la date passee en parametre
        'Si oui, la date de debut de la tache est modifiee
        '----------------------------------------------------------------
        Private Function f_IndusTache_CAP_DetecterDeplacementImpossible( _
                ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                ByRef p_NbSRessources As Integer, _
                ByRef p_tabTache() As TYPE_SURTACHE, _
                ByRef p_NbTaches As Integer, _
                ByRef p_NumTache As Integer, _
                ByRef p_date As Date) As Microsoft.VisualBasic.Collection

            '-----------------------------------
            'Variables de fonctionnement interne
            '-----------------------------------
            Dim v_TablePile(p_NbTaches) As Integer
            Dim v_PosTache As Integer
            Dim v_PosTacheTete As Integer
            Dim v_NumTacheTete As Integer
            Dim v_NumTacheSucc As Integer
            Dim v_iSuccesseur As Integer
            Dim v_dureeLien As Integer
            Dim v_tsDureeLien As New TimeSpan
            Dim v_dureeInit As Integer
            Dim v_DebutTache As Date
            Dim v_FinTache As Date
            Dim v_DebutSucc As Date
            Dim v_Calendar As String
            'Collection des taches violant un lien de precedence
            Dim v_coltachesaumovais As New Microsoft.VisualBasic.Collection
            Dim v_DureeToSub As TimeSpan
            Dim v_DureeToAdd As TimeSpan

            ' The roles of the two indices are the reverse of the other walks in this file:
            ' v_PosTache reads and v_PosTacheTete writes.
            v_PosTache = 0
            v_PosTacheTete = 0
            'On ajoute la tâche a deplacer à la liste
            v_TablePile(v_PosTacheTete) = p_NumTache
            v_PosTacheTete += 1

            ' The moved task takes p_date with no check. It is reported as well when Commencer is
            ' False.
            p_tabTache(p_NumTache).DateDebut = p_date
            If Not p_tabTache(p_NumTache).Commencer Then
                v_coltachesaumovais.Add(p_tabTache(p_NumTache).RowTache, Nothing, Nothing, Nothing)
            End If

            Try
                ' There is no visited flag in this walk, so a task reached through several paths
                ' can be queued more than once. Any exception, including running past the end of
                ' the queue, ends the walk, and the tasks gathered so far are returned.
                While v_PosTache < v_PosTacheTete
                    '*** Traitement de la tâche ***
                    v_NumTacheTete = v_TablePile(v_PosTache)
                    v_PosTache += 1
                    Dim v_DebutLie As DateTime
                    ' v_DebutTache and v_FinTache keep the dates from before this step, while
                    ' DateFin is recomputed just below.
                    v_DebutTache = p_tabTache(v_NumTacheTete).DateDebut
                    v_FinTache = p_tabTache(v_NumTacheTete).DateFin

                    v_Calendar = p_tabTache(v_NumTacheTete).Calendar
                    ' The end is recomputed from the possibly changed start, the initial duration
                    ' and the task's calendar, before any successor is compared with it.
                    p_tabTache(v_NumTacheTete).DateFin = Chrono.Calendrier_CalculerDateFin( _
                        p_tabTache(v_NumTacheTete).DateDebut, _
                        p_tabTache(v_NumTacheTete).DureeInit, _
                        v_Calendar)
                    For v_iSuccesseur = 0 To p_tabTache(v_NumTacheTete).NbSuccesseurs - 1
                        v_NumTacheSucc = p_tabTache(v_NumTacheTete).Successeur(v_iSuccesseur)
                        'Cas ou la tache suivante n'est pas ordonnancee
                        If Not p_tabTache(v_NumTacheSucc).Commencer Then
                            'on calcule la date de debut
                            v_dureeLien = 0
                            '-------------------------------------------------------------------------------------
                            'Si la tache en cours est deplacee, on deplace les successeurs liees en Debut-Debut
                            '-------------------------------------------------------------------------------------
                            If p_tabTache(v_NumTacheTete).DureeLienS(v_iSuccesseur) >= 0 Then
                                ' A lag of zero or more is added as plain minutes, without a
                                ' calendar. Example: an end at 10:00 with a lag of 30 gives 10:30.
                                v_DebutLie = p_tabTache(v_NumTacheTete).DateFin.AddMinutes(p_tabTache(v_NumTacheTete).DureeLienS(v_iSuccesseur))
                            Else
                                ' A negative lag is applied through the head's calendar, after the
                                ' head's end has been passed by reference to the summer-time
                                ' check.
                                claAppChronoDP.HeureEte_ValideDateByRef(p_tabTache(v_NumTacheTete).DateFin)
                                v_DebutLie = Chrono.Calendrier_AddDuration(p_tabTache(v_NumTacheTete).DateFin, p_tabTache(v_NumTacheTete).DureeLienS(v_iSuccesseur), p_tabTache(v_NumTacheTete).Calendar)
                                If v_DebutLie > Date.MinValue Then
                                    ' When the linked start falls exactly at the start of a work
                                    ' period in the head's calendar, it is replaced. The result is
                                    ' that start minus (that start minus the successor calendar's
                                    ' previous interval border), which equals that border.
                                    If v_DebutLie.Equals(Chrono.Calendrier_GetStartOfNextWorktime(v_DebutLie.AddSeconds(-1), p_tabTache(v_NumTacheTete).Calendar)) Then
                                        Dim nextStartTach1 As Date = Chrono.Calendrier_GetStartOfNextWorktime(v_DebutLie.AddSeconds(-1), p_tabTache(v_NumTacheTete).Calendar)
                                        Dim nextStartTach2 As Date = Chrono.Calendrier_GetPreviousIntervalBorder(v_DebutLie.AddSeconds(-1), p_tabTache(v_NumTacheSucc).Calendar)
                                        v_DebutLie = v_DebutLie.Subtract(nextStartTach1.Subtract(nextStartTach2))
                                    End If
                                End If
                            End If
                            ' A locked successor keeps its start. It can still be reported and
                            ' walked further below.
                            If Not p_tabTache(v_NumTacheSucc).Verrouillee Then
                                p_tabTache(v_NumTacheSucc).DateDebut = GetMaxDate(p_tabTache(v_NumTacheSucc).DateDebut, v_DebutLie)
                                ' The second GetMaxDate compares the start with the head's newly
                                ' computed end. v_dureeLien is always 0 here, so the AddMinutes
                                ' has no effect.
                                p_tabTache(v_NumTacheSucc).DateDebut = GetMaxDate(p_tabTache(v_NumTacheSucc).DateDebut, p_tabTache(v_NumTacheTete).DateFin).AddMinutes(v_dureeLien)
                            End If
                            'si la tache respecte sa plus tard n'est pas deplacee
                            If p_tabTache(v_NumTacheSucc).TestDeadLine _
                            AndAlso p_tabTache(v_NumTacheTete).DateFin > p_tabTache(v_NumTacheSucc).ReleaseTime Then
                                ' Only successors that are reported are queued. The move therefore
                                ' spreads only through tasks flagged by the deadline test.
                                v_coltachesaumovais.Add(p_tabTache(v_NumTacheSucc).RowTache)
                                v_TablePile(v_PosTacheTete) = v_NumTacheSucc
                                v_PosTacheTete += 1
                            End If
                        End If
                    Next v_iSuccesseur
                End While
            Catch ex As Exception
            End Try
            ' The collection holds TACHERow objects and has no keys. A task queued twice may
            ' therefore appear twice.
            Return v_coltachesaumovais

        End Function

        ''' <summary>
        ''' Uses the same per-head breadth-first walk as f_IndusTache_CAP_CorrigerCycles. Here, an
        ''' edge back to the head raises a cycle alert instead of setting Cycle.
        ''' </summary>
        Private Sub f_IndusTache_CAP_AfficherCycles( _
                ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                ByRef p_NbSRessources As Integer, _
                ByRef p_tabTache() As TYPE_SURTACHE, _
                ByRef p_NbTaches As Integer)

            '-----------------------------------
            'Variables de fonctionnement interne
            '-----------------------------------
            Dim v_TablePile(p_NbTaches) As Integer

            Dim v_NumTacheTete As Integer
            Dim v_NumTacheSucc As Integer
            Dim v_NumTache As Integer
            Dim v_PosTache As Integer
            Dim v_PosTacheTete As Integer
            Dim v_numressource As Integer
            Dim v_iSuccesseur As Integer
            Dim v_Position As Integer

            Dim newModifTaskC As claModifTache

            ' Every task is a head, and the visited flags are cleared for each one so the walks do
            ' not affect one another.
            For v_NumTacheTete = 0 To p_NbTaches - 1
                For v_NumTache = 0 To p_NbTaches - 1
                    p_tabTache(v_NumTache).DispoMachine = False
                Next
                p_tabTache(v_NumTacheTete).DispoMachine = True
                v_PosTacheTete = 0
                v_PosTache = 0
                v_TablePile(v_PosTache) = v_NumTacheTete	'On ajoute la tâche à la pile
                v_PosTache += 1	'on incrémente d'une case apres avoir placé une tâche dans la pile

                While v_PosTacheTete < v_PosTache
                    '*** Traitement de la tâche ***
                    v_NumTache = v_TablePile(v_PosTacheTete)

                    'positionnement du pointeur sur la tache suivante
                    v_PosTacheTete += 1

                    v_numressource = p_tabTache(v_NumTache).Ressource
                    v_Position = p_tabTache(v_NumTache).Position
                    Dim OK As Boolean
                    For v_iSuccesseur = 0 To p_tabTache(v_NumTache).NbSuccesseurs - 1
                        v_NumTacheSucc = p_tabTache(v_NumTache).Successeur(v_iSuccesseur)

                        ' When cycle alerts are enabled and the head's Commencer is False, the
                        ' alert is added and the task is recorded as changed. This can happen
                        ' several times for one head, once for each edge that closes the loop.
                        If v_NumTacheSucc = v_NumTacheTete Then
                            If SysRegistre.Active_Alerte_Erreur_Cycle Then
                                If Not p_tabTache(v_NumTacheTete).Commencer Then
                                    p_tabTache(v_NumTacheTete).RowTache.NUM_ALERTE_CYCLE = 3
                                    OK = Ajoute_AlerteTache(p_tabTache(v_NumTacheTete).RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0, True, Nothing)
                                    newModifTaskC = New claModifTache(p_tabTache(v_NumTacheTete).RowTache.ID_TACHE)
                                    newModifTaskC.ModifAlerte = True
                                    Me.ColModifTache.Add(newModifTaskC)
                                End If
                            End If
                        Else
                            ' Each edge that does not return to the head triggers a removal
                            ' attempt for the other alert, CYCL_Erreur_Deplacement_Impossible. A
                            ' change is recorded only when that removal reports True.
                            If Supprime_AlerteTache(p_tabTache(v_NumTacheTete).RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0) Then
                                newModifTaskC = New claModifTache(p_tabTache(v_NumTacheTete).RowTache.ID_TACHE)
                                newModifTaskC.ModifAlerte = True
                                Me.ColModifTache.Add(newModifTaskC)
                            End If
                        End If

                        If p_tabTache(v_NumTacheSucc).DispoMachine = False Then
                            p_tabTache(v_NumTacheSucc).DispoMachine = True
                            v_TablePile(v_PosTache) = v_NumTacheSucc
                            v_PosTache += 1
                        End If
                    Next v_iSuccesseur


                    ' The same handling is applied to the resource-order edge, to the next task in
                    ' the same Ordo.
                    If v_Position < p_SRessource(v_numressource).NbTaches - 1 Then
                        v_NumTacheSucc = p_SRessource(v_numressource).Ordo(v_Position + 1)
                        If v_NumTacheSucc = v_NumTacheTete Then
                            If SysRegistre.Active_Alerte_Erreur_Cycle Then
                                If Not p_tabTache(v_NumTacheTete).Commencer Then
                                    p_tabTache(v_NumTacheTete).RowTache.NUM_ALERTE_CYCLE = 3
                                    OK = Ajoute_AlerteTache(p_tabTache(v_NumTacheTete).RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0, True, Nothing)
                                    newModifTaskC = New claModifTache(p_tabTache(v_NumTacheTete).RowTache.ID_TACHE)
                                    newModifTaskC.ModifAlerte = True
                                    Me.ColModifTache.Add(newModifTaskC)
                                End If
                            End If
                        Else
                            If Supprime_AlerteTache(p_tabTache(v_NumTacheTete).RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0) Then
                                newModifTaskC = New claModifTache(p_tabTache(v_NumTacheTete).RowTache.ID_TACHE)
                                newModifTaskC.ModifAlerte = True
                                Me.ColModifTache.Add(newModifTaskC)
                            End If
                        End If
                        If p_tabTache(v_NumTacheSucc).DispoMachine = False Then
                            p_tabTache(v_NumTacheSucc).DispoMachine = True
                            v_TablePile(v_PosTache) = v_NumTacheSucc
                            v_PosTache += 1
                        End If
                    End If
                End While
            Next v_NumTacheTete
        End Sub

    ''' <summary>
    ''' Refreshes alerts for every current row of the TACHE table. The earliest real start and the
    ''' latest real end are computed per row and compared with the row's own dates.
    ''' </summary>
    Public Sub IndusTache_Actualise_Alertes()
        For Each rowTache As dsTache.TACHERow In dsTache.TACHE.Select
            Dim debutOrd As Date = f_IndusTache_GetDateDebutPlusTotReelle(rowTache)
            Dim finOrd As Date = f_IndusTache_GetDateFinPlusTardReelle(rowTache)
            IndusTache_SetAlerte(rowTache, debutOrd, finOrd, rowTache.DATE_DEBUT_TACHE, rowTache.DATE_FIN_TACHE)
        Next
    End Sub

    ''' <summary>
    ''' Runs the date-alert check and the marker check one after the other, and returns True if
    ''' either one reported a change. Both checks always run, so a change found by the first does
    ''' not skip the second.
    ''' </summary>
    Public Function IndusTache_SetAlerte(ByRef p_rowTache As dsTache.TACHERow, ByVal p_Date_PlusTot As Date, ByVal p_Date_PlusTard As Date, ByVal p_Date_Debut As Date, ByVal p_Date_Fin As Date, Optional ByVal p_ForceEnregistrement As Boolean = True) As Boolean
        Dim ok As Boolean = False

        Dim oTache = New claAppGestionTache(_oBag, Me)
        oTache.Lecture_Seule = True
        Dim newModifTaskC As claModifTache

        If f_IndusTache_SetAlerte_Tache(p_rowTache, p_Date_PlusTot, p_Date_PlusTard, p_Date_Debut, p_Date_Fin, p_ForceEnregistrement) Then
            ok = True
        End If

        If Me.SetAlerte_Marqueurs(p_rowTache) Then
            ok = True
        End If
        ' A single modification entry is recorded per call, however many alerts changed.
        If ok Then
            newModifTaskC = New claModifTache(p_rowTache.ID_TACHE)
            newModifTaskC.ModifAlerte = True
            Me.ColModifTache.Add(newModifTaskC)
        End If
        Return ok
    End Function

    Public Function SetAlerte_Marqueurs(ByRef p_rowTache As dsTache.TACHERow) As Boolean
        Dim v_newMArq As Boolean = False
        Dim val As Short = 0
        Dim value As Short = 0
        Dim v_ok As Boolean = False

        Dim v_retrowMarqueur As dsConfigMarqueur.CONFIG_MARQUEURRow
        Dim v_rowMarq As dsTache.TACHE_MARQUEURRow


        'Pour chaque marqueur de réception on va chercher le marqueur sur la tache
        Dim tabMarq As dsConfigMarqueur.CONFIG_MARQUEURRow() = dsConfigMarqueur.CONFIG_MARQUEUR.GetMarqueursReception(True)
        ' With no reception markers configured, the only work left is to clear the task's summary
        ' flag. The return then reports whether that flag was cleared.
        If tabMarq Is Nothing Then
            If p_rowTache.NUM_ALERTE_MARQUEURS Then
                v_ok = True
                p_rowTache.NUM_ALERTE_MARQUEURS = 0
            End If
            Return v_ok
        End If
        For Each v_retrowMarqueur In tabMarq
            v_rowMarq = dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_rowTache.ID_TACHE, v_retrowMarqueur.NUM_MARQUEUR)
            If v_rowMarq IsNot Nothing Then
                val = 0
                ' A marker is late only if it is active, its RECEPTION_ELEMENT is 0, and its
                ' expected date is set and lies before the current date.
                If v_rowMarq.FLAG_ACTIF Then
                    If v_rowMarq.RECEPTION_ELEMENT = 0 Then
                        If Not v_rowMarq.IsDATE_RECEPTION_PREVUENull Then
                            If v_rowMarq.DATE_RECEPTION_PREVUE < SysRegistre.GetDateNow(False) Then
                                val = 1
                                ' value becomes 1 at the first late marker and stays 1. Example:
                                ' with one marker on time and one late, value ends at 1.
                                If value = 0 Then
                                    value = val
                                End If
                            End If
                        End If
                    End If
                End If
                ' Each marker row stores its own flag, and a change to any of those flags is what
                ' the method reports.
                If Not v_rowMarq.NUM_ALERTE_MARQUEUR = val Then
                    v_rowMarq.NUM_ALERTE_MARQUEUR = val
                    v_newMArq = True
                End If

                ' The notification is added or removed on each pass, keyed by the marker number,
                ' so each marker has its own alert.
                If val Then
                    Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MARQ_Notification_Date_Recep, v_retrowMarqueur.NUM_MARQUEUR)
                Else
                    Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MARQ_Notification_Date_Recep, v_retrowMarqueur.NUM_MARQUEUR)
                End If
            End If
        Next

        ' The task's summary flag is written only when at least one marker row changed. Adding or
        ' removing alerts alone does not touch it.
        If v_newMArq Then
            If p_rowTache.NUM_ALERTE_MARQUEURS <> value Then
                p_rowTache.NUM_ALERTE_MARQUEURS = value
            End If
        End If
        Return v_newMArq

    End Function

    ''' <summary>
    ''' Reloads _oAlertes for the task, then adds the alert using the task's current start and end
    ''' dates. False is returned when loading fails or an exception is raised.
    ''' </summary>
    Public Function Ajoute_AlerteTache(ByRef p_rowTache As dsTache.TACHERow, ByVal p_Famille As eFamille_Alerte, ByVal p_Classe As eClasse_Alerte, ByVal p_Numero As eNumero_Alerte, ByVal p_IdReference As Integer, Optional p_ForceEnregistrement As Boolean = True, Optional ByRef p_DejaPresent As Boolean = False) As Boolean
        Dim ok As Boolean = False
        Try

            If Charger_AlerteTache(p_rowTache.ID_TACHE) Then
                ' ForceEnregistrement is set only for this one call and is put back to False
                ' afterwards, so it does not carry over to the next helper that uses _oAlertes.
                _oAlertes.ForceEnregistrement = p_ForceEnregistrement
                If _oAlertes.Ajouter_Alerte(p_Famille, p_Classe, p_Numero, p_IdReference, p_rowTache.DATE_DEBUT_TACHE, p_rowTache.DATE_FIN_TACHE, p_DejaPresent) Then
                    ok = True
                End If
                ' The ByRef flag tells the caller whether the alert already existed before the
                ' call.
                p_DejaPresent = _oAlertes.AlerteDejaPresente
                _oAlertes.ForceEnregistrement = False
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return ok
    End Function

    ''' <summary>
    ''' Follows the same load, set flag, act and reset pattern as Ajoute_AlerteTache. A failed load
    ''' leaves the result False.
    ''' </summary>
    Public Function Supprime_AlerteTache(ByRef p_rowTache As dsTache.TACHERow, ByVal p_Famille As eFamille_Alerte, ByVal p_Classe As eClasse_Alerte, ByVal p_Numero As eNumero_Alerte, ByVal p_IdReference As Integer, _
                                         Optional ByVal p_ForceEnregistrement As Boolean = True) As Boolean
        Dim ok As Boolean = False
        Try
            If Charger_AlerteTache(p_rowTache.ID_TACHE) Then
                _oAlertes.ForceEnregistrement = p_ForceEnregistrement
                If _oAlertes.Supprimer_Alerte(p_Famille, p_Classe, p_Numero, p_IdReference) Then
                    ok = True
                End If
                _oAlertes.ForceEnregistrement = False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return ok

    End Function

    ''' <summary>
    ''' Switches one alert on or off through the same load, flag and reset pattern. A failed load
    ''' returns False.
    ''' </summary>
    Public Function Activer_AlerteTache(ByRef p_rowTache As dsTache.TACHERow, ByVal p_Famille As eFamille_Alerte, ByVal p_Classe As eClasse_Alerte, ByVal p_Numero As eNumero_Alerte, ByVal p_IdReference As Integer, ByVal p_Active As Boolean, Optional ByVal p_ForceEnregistrement As Boolean = True) As Boolean
        Dim ok As Boolean = False
        Try
            If Charger_AlerteTache(p_rowTache.ID_TACHE) Then
                _oAlertes.ForceEnregistrement = p_ForceEnregistrement
                If _oAlertes.Activer_Alerte(p_Famille, p_Classe, p_Numero, p_IdReference, p_Active) Then
                    ok = True
                End If
                _oAlertes.ForceEnregistrement = False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return ok
    End Function

    ''' <summary>
    ''' Sets Active on every alert of the family for the task, then validates and saves the whole
    ''' collection.
    ''' </summary>
    Public Function Activer_Famille_AlerteTache(ByRef p_rowTache As dsTache.TACHERow, ByVal p_Famille As eFamille_Alerte, ByVal p_Active As Boolean) As Boolean
        Try
            If Charger_AlerteTache(p_rowTache.ID_TACHE) Then
                For Each v_Alerte As claAppGestionTacheAlerte In _oAlertes.getAlertesByFamille(p_Famille, False)
                    v_Alerte.Active = p_Active
                Next
                ' When validation fails, nothing is saved, yet the method still returns True.
                ' False comes only from a failed load or an exception.
                If _oAlertes.Valider(-1) Then
                    _oAlertes.Enregistrer()
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Replaces the shared _oAlertes field on each call. After any helper runs, the field refers to
    ''' the alerts of the last task loaded.
    ''' </summary>
    Public Function Charger_AlerteTache(ByVal p_IdTache As Integer) As Boolean
        Try
            _oAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, Me, p_IdTache)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Visits every current row of TACHE_ALERTES and clears all alerts of that row's task. A task
    ''' with several alert rows is loaded once per row.
    ''' </summary>
    Public Function Supprimer_Toutes_Alertes() As Boolean
        Try
            Dim rowAlerte As dsTache.TACHE_ALERTESRow
            ' Select returns an array fixed before the loop. The state check below skips rows that
            ' have been deleted or detached since then, for example by an earlier pass over the
            ' same task.
            For Each rowAlerte In dsTache.TACHE_ALERTES.Select("", "", DataViewRowState.CurrentRows)
                If rowAlerte IsNot Nothing Then
                    If rowAlerte.RowState <> DataRowState.Deleted AndAlso rowAlerte.RowState <> DataRowState.Detached Then
                        Try
                            _oAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, Me, rowAlerte.ID_TACHE)
                            If _oAlertes IsNot Nothing AndAlso _oAlertes.EstCharger Then
                                _oAlertes.Supprimer()
                                ' A failed validation shows a message and stops the whole loop.
                                ' Tasks after it keep their alerts.
                                If Not _oAlertes.Valider(-1) Then
                                    f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1199", "Impossible de supprimer les alertes de la tâche : %1 .", New String() {_oAlertes.Identifiant_Tache}))
                                    Return False
                                End If
                                Dim oTache As claAppGestionTache = Nothing
                                ' The task's in-memory alert state is reset as well, so it matches
                                ' the cleared alert rows.
                                If ObvaLio.claAppGestionTache.Factory(Me, _oAlertes.Identifiant_Tache, oTache, True) Then
                                    oTache.ReinitialiseAlertes()
                                End If
                                _oAlertes.Enregistrer()

                                Dim newModifTaskC As New claModifTache(_oAlertes.Identifiant_Tache)
                                newModifTaskC.ModifAlerte = True
                                Me.ColModifTache.Add(newModifTaskC)
                            Else
                                _oAlertes = Nothing
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            ' An error outside the per-row handler is shown to the user. The method still returns
            ' True.
            f_Afficher_Message_Erreur(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1200", "Erreur lors de la procédure de suppression des alertes"))
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Only tasks ending at or after p_DteLimite are handled, sorted by end date. Of those, only
    ''' tasks with an entered earliest start or latest end are processed.
    ''' </summary>
    Public Function Recalcul_Dates_Contraintes(p_DteLimite As Date) As Boolean
        Dim SqlChoix As String = String.Empty
        Dim oTache As claAppGestionTache = Nothing
        Try
            'Filtre des lignes de tache
            SqlChoix = dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & " >= " & PrepareDateTime(p_DteLimite)
            Dim rowsTache As dsTache.TACHERow() = dsTache.TACHE.Select(SqlChoix, dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName)
            For Each rowTache In rowsTache
                ' A task with neither entered date has no constraint to propagate, so it is
                ' skipped.
                If rowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull AndAlso rowTache.IsDATE_FIN_PLUS_TARD_SAISIENull Then
                    Continue For
                End If
                If Not ObvaLio.claAppGestionTache.Factory(Me, rowTache.ID_TACHE, oTache, True) Then
                    Continue For
                End If
                ' Constraints are propagated, then the task is saved only if validation succeeds.
                ' A task that fails validation is left unsaved, and the loop moves on.
                oTache.PropagerContraintes(True)
                If oTache.Valider(-1) Then
                    oTache.EnregistrerFull(True, True)
                End If
            Next
        Catch ex As Exception
            ' An exception stops the loop, so tasks later in end-date order are not recalculated.
            Return False
        End Try
        Return True
    End Function


End Class
End Namespace
