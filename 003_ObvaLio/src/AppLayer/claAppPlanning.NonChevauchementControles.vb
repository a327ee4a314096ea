Imports CalreVo.DirectPlanning.Kernel
Imports CalreVo.DirectPlanning.Kernel.Planning
Imports CalreVo.Kernel
Imports CalreVo.DirectPlanning.AppLayer
Imports CalreVo.DirectPlanning.AppLayer.Relevage.claAppRelevage
Imports CalreVo.DirectPlanning.AppLayer.Fabrication.claAppFabrication

Namespace ObvaLio.AppLayer
    Partial Public Class claAppPlanning
        Inherits claAppRoot

#Region " Declaration des variables "


        '**************************************************************************************************************************************
        '*정> Bug DEV : 34147 Le 01/09/2021 (En cours de traitement)																			 <**
        '*정>    - Ajout de la variable _blnPasseDeux gérant l'autorisation d'un deuxième passage sur une même tâche							 <**
        '**************************************************************************************************************************************

#End Region

#Region " Déclaration des propriétés "

#End Region

#Region " Déclaration des événements "

        ''' <summary>
        ''' Typed by the Import_RAZEventHandler delegate, so any handler attached to it must match
        ''' that delegate's signature.
        ''' </summary>
        Public Event Import_RAZ As Import_RAZEventHandler

#End Region

#Region " Déclaration des fonctions "


        '******************************************************************************
        '*	Name: IndusTaches_NonChevauchement							Date: 04/02/2020 *
        '*	Extension:															       *
        '*	Comments:															       *
        '*	Liste des modification:    												   *
        '* Date          Modification							                       *
        '* 04/06/2020    Revue de code(Mise à jour Xds)			                       *
        '* 04/02/2020    Modif Planifier tâches à Plus tard		                       *
        '* 09/05/2022    Bug DEV N° 7411                                               *
        '* 25/07/2023    Bug DEV N° 43250: Nouvelle gestion PLT, PTT                   * 
        '* 26/04/2024    Optimisations 44878                                           *
        '******************************************************************************
        Private Function f_IndusTaches_NonChevauchement_Traitement_TV(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, p_NumTache As Integer)
            ' Recomputes the task's dates without forcing its start after the resource's DateFin,
            ' then repeatedly runs the PTT and PTC checks, plus PTV once the task is both
            ' Verrouillee and blnAlerte, and returns an end date for the resource in dteFinR. A
            ' conflict with a blocking task that starts no later than the task either restores the
            ' task's initial dates or re-links its NumPred, depending on
            ' Planification_Gestion_Sans_Deplanification. The function has no As clause, so
            ' callers receive the DateTime as Object.
            Dim blnPTC = False
            Dim blnPTT = False
            Dim blnPTV As Boolean = False
            Dim blnInchangee As Boolean = True
            ' Holds the resource's current end until a pass replaces it with the task's end or a
            ' blocking task's end; this is the value returned.
            Dim dteFinR As DateTime = p_Ressource.DateFin
            ' Date.MinValue means no limit has been recorded yet; later passes compare this value
            ' with the task start to detect a pass that moved nothing.
            Dim dteFinTacheLimite As DateTime = Date.MinValue
            Dim intBoucle As Integer

            '***************************************************************************************************************
            '* Date: 27/03/2023       																					  	*
            '* Objet: anomalie 37569                                                                                       *
            '***************************************************************************************************************
            '***************************************************************************************************************
            '* Date: 21/03/2023       																					  	*
            '* Objet: BUG DEV 35704                                                                                        *
            '***************************************************************************************************************


            f_ReCalcul_Dates(p_Ressource, p_tabTaches, p_NumTache, False)
            ' Each pass runs the checks again, because moving the task past one blocking task can
            ' make it overlap an entry in another list; the loop repeats while PTT or PTC reported
            ' a move.
            Do

                blnPTT = f_IndusTaches_NonChevauchement_Controle_PTT(p_Ressource, p_tabTaches, p_NumTache)
                blnPTC = f_IndusTaches_NonChevauchement_Controle_PTC(p_Ressource, p_tabTaches, p_NumTache)
                ' blnAlerte can become True further down in this loop, so PTV may start running on
                ' a later pass; when PTV is skipped, blnPTV keeps its value from the previous
                ' pass.
                If p_tabTaches(p_NumTache).Verrouillee AndAlso p_tabTaches(p_NumTache).blnAlerte Then
                    blnPTV = f_IndusTaches_NonChevauchement_Controle_PTV(p_Ressource, p_tabTaches, p_NumTache)
                End If

                If blnPTT OrElse blnPTC OrElse blnPTV Then
                    blnInchangee = False
                    Dim tmpNumDeadLine As Integer
                    ' The deadline cursor points one past the last entry consumed, so the entry
                    ' just before it is the blocking one; at cursor 0 the first entry,
                    ' DeadLine(0), is used. Example: NumDeadLine = 3 reads DeadLine(2).
                    If p_Ressource.NumDeadLine > 0 Then
                        tmpNumDeadLine = p_Ressource.DeadLine(p_Ressource.NumDeadLine - 1)
                    Else
                        tmpNumDeadLine = p_Ressource.DeadLine(p_Ressource.NumDeadLine)
                    End If
                    dteFinR = p_tabTaches(tmpNumDeadLine).DateFin
                    ' AndAlso binds tighter than OrElse, so the test reads as (start moved AndAlso
                    ' DureeMontage unchanged) OrElse end moved; either case raises both blnAlerte
                    ' and blnDeverrouiller on the task.
                    If p_tabTaches(p_NumTache).DateDebutInit <> p_tabTaches(p_NumTache).DateDebut _
                        AndAlso p_tabTaches(p_NumTache).DureeMontage = p_tabTaches(p_NumTache).DureeMontageInit OrElse p_tabTaches(p_NumTache).DateFinInit <> p_tabTaches(p_NumTache).DateFin Then

                        p_tabTaches(p_NumTache).blnAlerte = True
                        p_tabTaches(p_NumTache).blnDeverrouiller = True
                    End If
                    ' Follows the same cursor rule as the deadlines: the ended task the PTT check
                    ' just stepped past is Ended(NumEnded - 1), or Ended(0) while the cursor is
                    ' still at zero.
                    If blnPTT Then
                        Dim tmpNumEnded As Integer
                        If p_Ressource.NumEnded > 0 Then
                            tmpNumEnded = p_Ressource.Ended(p_Ressource.NumEnded - 1)
                        Else
                            tmpNumEnded = p_Ressource.Ended(p_Ressource.NumEnded)
                        End If
                        ' A blocking ended task counts as a conflict needing this handling only
                        ' when it starts no later than the task.
                        If p_tabTaches(tmpNumEnded).DateDebut <= p_tabTaches(p_NumTache).DateDebut Then
                            ' When Planification_Gestion_Sans_Deplanification is False, a task
                            ' whose initial start was not after the blocking task goes back to its
                            ' initial dates and gets blnDeplanifier. In either case on this
                            ' branch, the returned end becomes the blocking task's end and the
                            ' loop stops at once.
                            If Not SysRegistre.Planification_Gestion_Sans_Deplanification Then
                                If p_tabTaches(p_NumTache).DateDebutInit <= p_tabTaches(tmpNumEnded).DateDebut Then

                                    p_tabTaches(p_NumTache).blnDeplanifier = True
                                    p_tabTaches(p_NumTache).DateDebut = p_tabTaches(p_NumTache).DateDebutInit
                                    p_tabTaches(p_NumTache).DateFin = p_tabTaches(p_NumTache).DateFinInit
                                End If
                                dteFinTacheLimite = p_tabTaches(tmpNumEnded).DateFin
                                dteFinR = dteFinTacheLimite
                                Exit Do
                            Else
                                ' When Planification_Gestion_Sans_Deplanification is True, the
                                ' task stays where the check pushed it and the blocking ended task
                                ' becomes its predecessor in the chain.
                                p_tabTaches(p_NumTache).NumPred = tmpNumEnded

                            End If
                        End If
                    End If
                    ' PTC conflicts follow the PTT pattern, with one difference: when deplanning
                    ' is allowed, the initial dates are restored whether or not blnDeplanifier was
                    ' set.
                    If blnPTC Then
                        Dim tmpNumStarted As Integer
                        If p_Ressource.NumStarted > 0 Then
                            tmpNumStarted = p_Ressource.Started(p_Ressource.NumStarted - 1)
                        Else
                            tmpNumStarted = p_Ressource.Started(p_Ressource.NumStarted)
                        End If
                        If p_tabTaches(tmpNumStarted).DateDebut <= p_tabTaches(p_NumTache).DateDebut Then
                            If Not SysRegistre.Planification_Gestion_Sans_Deplanification Then
                                If p_tabTaches(p_NumTache).DateDebutInit <= p_tabTaches(tmpNumStarted).DateDebut Then
                                    p_tabTaches(p_NumTache).blnDeplanifier = True
                                End If
                                p_tabTaches(p_NumTache).DateDebut = p_tabTaches(p_NumTache).DateDebutInit
                                p_tabTaches(p_NumTache).DateFin = p_tabTaches(p_NumTache).DateFinInit
                                dteFinTacheLimite = p_tabTaches(tmpNumStarted).DateFin
                                dteFinR = dteFinTacheLimite
                                Exit Do
                            Else
                                p_tabTaches(p_NumTache).NumPred = tmpNumStarted
                            End If
                        End If
                    End If
                    ' The deadline case reuses tmpNumDeadLine, chosen above, and makes the same
                    ' restore-or-re-link choice as the PTC case.
                    If blnPTV AndAlso p_tabTaches(tmpNumDeadLine).DateDebut <= p_tabTaches(p_NumTache).DateDebut Then
                        If Not SysRegistre.Planification_Gestion_Sans_Deplanification Then
                            If p_tabTaches(p_NumTache).DateDebutInit <= p_tabTaches(tmpNumDeadLine).DateDebut Then
                                p_tabTaches(p_NumTache).blnDeplanifier = True
                            End If
                            p_tabTaches(p_NumTache).DateDebut = p_tabTaches(p_NumTache).DateDebutInit
                            p_tabTaches(p_NumTache).DateFin = p_tabTaches(p_NumTache).DateFinInit
                            dteFinTacheLimite = p_tabTaches(tmpNumDeadLine).DateFin
                            dteFinR = dteFinTacheLimite
                            Exit Do
                        Else
                            p_tabTaches(p_NumTache).NumPred = tmpNumDeadLine

                        End If
                    End If
                Else
                    ' No check moved the task, so its own end becomes the candidate resource end
                    ' for this pass.
                    dteFinR = p_tabTaches(p_NumTache).DateFin
                End If
                ' Stops once a pass leaves the start exactly where the previous pass put it.
                ' Example: the first pass pushes the start to 10:00 and dteFinTacheLimite becomes
                ' 10:00; if the next pass still has the start at 10:00, the loop ends even though
                ' a check returned True.
                If dteFinTacheLimite = p_tabTaches(p_NumTache).DateDebut Then
                    Exit Do
                End If
                dteFinTacheLimite = DateTimeTools.GetMaxDate(dteFinTacheLimite, p_tabTaches(p_NumTache).DateDebut)
                ' The cap of roughly 5000 passes keeps the loop from running indefinitely when the
                ' checks keep reporting moves.
                If intBoucle > 5000 Then Exit Do
                intBoucle = intBoucle + 1
            Loop While blnPTT OrElse blnPTC
            ' When no check ever fired, the resource end can only grow. Example: a resource end of
            ' 14:00 and a task end of 12:00 return 14:00.
            If blnInchangee Then
                dteFinR = DateTimeTools.GetMaxDate(p_Ressource.DateFin, dteFinR)
            End If

            Return dteFinR

        End Function

        ''' <summary>
        ''' Handles tasks that must come after the resource's current end. Each pass raises the
        ''' start to at least p_Ressource.DateFin, then runs all three checks, and the loop repeats
        ''' while any of them reported a move. It returns the task's end, or an earlier limit date
        ''' when a PTV conflict deplans the task.
        ''' </summary>
        Private Function f_IndusTaches_NonChevauchement_Traitement_TNC(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, p_NumTache As Integer) As DateTime
            Dim blnPTC As Boolean = False
            Dim blnPTT As Boolean = False
            Dim blnPTV As Boolean = False
            ' New DateTime is DateTime.MinValue, so the first comparison further down never stops
            ' the loop on its own.
            Dim dteFinTacheLimite As New DateTime
            Dim intboucle As Integer
            Dim intNumDeadLineActuel As Integer

            ' Saves the deadline cursor so it can be restored when the task is deplanned instead
            ' of moved, which undoes the advance that PTV made.
            intNumDeadLineActuel = p_Ressource.NumDeadLine

            Do
                ' Passing True makes the start the later of the task start and the resource
                ' DateFin before it is snapped to worktime.
                f_ReCalcul_Dates(p_Ressource, p_tabTaches, p_NumTache, True)
                blnPTT = f_IndusTaches_NonChevauchement_Controle_PTT(p_Ressource, p_tabTaches, p_NumTache)
                blnPTC = f_IndusTaches_NonChevauchement_Controle_PTC(p_Ressource, p_tabTaches, p_NumTache)
                blnPTV = f_IndusTaches_NonChevauchement_Controle_PTV(p_Ressource, p_tabTaches, p_NumTache)

                ' Only a PTV conflict gets extra handling here, and only when the deadline task
                ' starts after the task's initial start and the task is neither Verrouillee nor
                ' FLAG_TACHE_A_PLANIFIER; PTT and PTC moves simply feed the next pass.
                ' DeadLine(NumDeadLine - 1) is a valid index because PTV advances the cursor on
                ' every path that returns True.
                If blnPTT OrElse blnPTC OrElse blnPTV Then
                    '***************************************************************************************************************
                    '* Date: 12/05/2022       																					  	*
                    '* Objet: bug DEV 36387                                                                                                        *
                    '* Condition Supplementaire Ajoutee:                                                                                               *
                    '                  .    blnPTV potentiellement vrai                                                                                                                                                              *
                    '                  .    verifier que la date de debut de la tache ne depasse pas l'indus de la recherche de trou(date debut tvm) *
                    '                  .    verifier que la tache ne soit pas verrouillee                                                              *
                    '***************************************************************************************************************
                    If blnPTV AndAlso p_tabTaches(p_Ressource.DeadLine(p_Ressource.NumDeadLine - 1)).DateDebut > p_tabTaches(p_NumTache).DateDebutInit AndAlso Not p_tabTaches(p_NumTache).Verrouillee AndAlso Not p_tabTaches(p_NumTache).RowTache.FLAG_TACHE_A_PLANIFIER Then

                        ' On the deplanning path, the task goes back to its initial dates and the
                        ' function returns immediately with a limit taken from the initial layout.
                        If Not SysRegistre.Planification_Gestion_Sans_Deplanification Then
                            p_tabTaches(p_NumTache).blnDeplanifier = True
                            dteFinTacheLimite = p_tabTaches(p_NumTache).DateFinInit
                            ' For an index below NbTaches, the limit is the DateDebutInit of the
                            ' next array entry; otherwise it stays at the task's own DateFinInit.
                            If p_NumTache < p_Ressource.NbTaches Then
                                dteFinTacheLimite = p_tabTaches(p_NumTache + 1).DateDebutInit
                            End If
                            p_tabTaches(p_NumTache).DateDebut = p_tabTaches(p_NumTache).DateDebutInit
                            p_tabTaches(p_NumTache).DateFin = p_tabTaches(p_NumTache).DateFinInit
                            If blnPTV Then
                                ' blnPTV is always True on this path, so the cursor is always put
                                ' back to its value on entry.
                                p_Ressource.NumDeadLine = intNumDeadLineActuel
                            End If
                            Return dteFinTacheLimite
                        Else

                            ' On the re-link path, the task is chained after the deadline task. If
                            ' the deadline task had this task as its predecessor, it first takes
                            ' over this task's old predecessor and its setup time is recomputed,
                            ' so the two tasks do not end up as each other's predecessor.
                            Dim intDeadLine As Integer = p_Ressource.DeadLine(p_Ressource.NumDeadLine - 1)
                            Dim intInterDeadLine As Integer = p_tabTaches(p_NumTache).NumPred
                            If p_tabTaches(intDeadLine).NumPred = p_NumTache Then

                                p_tabTaches(intDeadLine).NumPred = intInterDeadLine
                                f_Calcul_Temps_Reglage_Methode_Calcul(p_tabTaches, p_Ressource.DeadLine(p_Ressource.NumDeadLine - 1))

                            End If
                            p_tabTaches(p_NumTache).NumPred = intDeadLine
                        End If
                    End If
                End If

                ' Stops when this pass did not move the start beyond the start recorded by the
                ' previous pass; because the test uses >=, a start that moved earlier also ends
                ' the loop.
                If dteFinTacheLimite >= p_tabTaches(p_NumTache).DateDebut Then Exit Do
                dteFinTacheLimite = p_tabTaches(p_NumTache).DateDebut
                ' Uses the same 5000-pass cap as the TV variant.
                If intboucle > 5000 Then
                    Exit Do
                End If

                intboucle = intboucle + 1
            Loop While blnPTT OrElse blnPTC OrElse blnPTV

            ' On a normal exit, the result is the task's end after all moves.
            Return p_tabTaches(p_NumTache).DateFin

        End Function

        ''' <summary>
        ''' Scans the Ended list from NumEnded and pushes the task past an ended task it overlaps;
        ''' it returns True when the task's dates were changed. The cursor is first rewound, and
        ''' each non-conflicting entry that ends by the task start advances it, so later calls skip
        ''' entries already behind the task. The function has no As clause, so the Boolean is
        ''' returned as Object.
        ''' </summary>
        Private Function f_IndusTaches_NonChevauchement_Controle_PTT(ByRef p_Ressource As TYPE_SURRESSOURCE,
                                                                     ByRef p_tabTaches() As TYPE_SURTACHE,
                                                                     p_NumTache As Integer)
            Dim intNumTacheTerminee As Integer
            Dim dteDateDebutTerminee As Date
            Dim blnPTT As Boolean = False
            Dim blnTachesRehaussees As Boolean = False

            ' Steps the cursor back while the ended task just before it ends after the task start,
            ' so entries that now overlap the task are examined again. Example: with the cursor at
            ' 4, Ended(3) ending at 11:00 and a task starting at 10:00, the cursor moves to 3 and
            ' keeps going back until an entry ends by 10:00 or the cursor reaches 0.
            While p_Ressource.NumEnded > 0
                If p_tabTaches(p_Ressource.Ended(p_Ressource.NumEnded - 1)).DateFin <= p_tabTaches(p_NumTache).DateDebut Then Exit While
                p_Ressource.NumEnded -= 1
            End While

            '***************************************************************************************************************
            '* Date: 27/03/2023       																					  	*
            '* Objet: anomalie 36578                                                                                       *
            '***************************************************************************************************************
            Do
                ' Reset on each pass; only the branches that skip a non-conflicting entry set it
                ' to True, so a pass that moves the task ends the scan.
                blnTachesRehaussees = False
                ' A cursor equal to NbEnded means no ended task is left to compare, and the flag
                ' is returned as it stands.
                If p_Ressource.NumEnded < p_Ressource.NbEnded Then
                    intNumTacheTerminee = p_Ressource.Ended(p_Ressource.NumEnded)
                    If intNumTacheTerminee <> p_NumTache Then
                        dteDateDebutTerminee = p_tabTaches(intNumTacheTerminee).DateDebut
                        ' A task that is not Verrouillee becomes a candidate for a move when the
                        ' ended task starts at or after the resource end, or when the task starts
                        ' before the ended task finishes.
                        If Not p_tabTaches(p_NumTache).Verrouillee Then
                            If dteDateDebutTerminee >= p_Ressource.DateFin _
                                OrElse (p_tabTaches(p_NumTache).DateDebut < p_tabTaches(intNumTacheTerminee).DateFin) Then
                                If p_NumTache <> intNumTacheTerminee Then


                                    ' The task moves only if it reaches into the ended task and,
                                    ' for a task marked Terminer, only if it starts no later than
                                    ' the ended task's end. Example: a task at 09:00–11:00 and an
                                    ' ended task at 10:00–12:00 give 11:00 > 10:00, so the task is
                                    ' pushed after the ended task.
                                    If p_tabTaches(p_NumTache).DateFin > dteDateDebutTerminee _
                                       AndAlso ((Not p_tabTaches(p_NumTache).Terminer) OrElse (p_tabTaches(p_NumTache).Terminer AndAlso p_tabTaches(p_NumTache).DateDebut <= p_tabTaches(intNumTacheTerminee).DateFin)) Then

                                        ' The new start is based on the ended task's stored
                                        ' DATE_FIN_TACHE, not on its working DateFin in the array.
                                        dteDateDebutTerminee = p_tabTaches(intNumTacheTerminee).RowTache.DATE_FIN_TACHE
                                        blnPTT = True

                                        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutTerminee, p_Ressource.Calendar)
                                        p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)

                                        '***************************************************************************************************************
                                        '* Date: 04/06/2020       																					  	*
                                        '* Objet: Planifier tâches à Plus tard                                                                         *
                                        '* Condition Supplementaire Ajoutee:                                                                           *
                                        '*                     .      Tester si "p_tabTaches(p_NumTache).DateDebut <> dteDateDebutTerminee"            *
                                        '*                            Quand condition non vérifiée =>    ne pas faire de recherche de trou            *
                                        '*                            Quand condition vérifiée     =>    faire la recherche de trou                   *
                                        '***************************************************************************************************************
                                        p_Ressource.NumEnded += 1
                                        ' After the cursor steps past the ended task, this call
                                        ' places that ended task just before the current task in
                                        ' the chain and recomputes the current task's Duree and
                                        ' DateFin.
                                        f_Calcul_Nouvelles_Dates(p_Ressource, p_tabTaches, intNumTacheTerminee, p_NumTache)
                                    End If
                                Else

                                    If p_tabTaches(p_NumTache).DateDebut <> dteDateDebutTerminee Then
                                        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutTerminee, p_Ressource.Calendar)
                                        p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)
                                    End If
                                End If
                                ' Continue Do jumps to the Loop While test; blnTachesRehaussees is
                                ' still False on this path, so the scan ends here.
                                Continue Do
                            End If
                        End If
                        ' A task that is Verrouillee is examined when the ended task starts at or
                        ' after the resource end, or when the task starts before the resource end,
                        ' and it is moved only if it truly overlaps the ended task.
                        If p_tabTaches(p_NumTache).Verrouillee Then
                            If (dteDateDebutTerminee >= p_Ressource.DateFin) OrElse p_tabTaches(p_NumTache).DateDebut < p_Ressource.DateFin Then

                                If p_NumTache <> intNumTacheTerminee AndAlso p_tabTaches(p_NumTache).DateDebut < p_tabTaches(intNumTacheTerminee).DateFin Then

                                    If p_tabTaches(p_NumTache).DateFin > dteDateDebutTerminee Then
                                        dteDateDebutTerminee = p_tabTaches(intNumTacheTerminee).RowTache.DATE_FIN_TACHE
                                        blnPTT = True

                                        ' The cursor moves past the ended task only when the task
                                        ' ends at or after it; otherwise the same entry stays
                                        ' under the cursor for the next call.
                                        If p_tabTaches(p_NumTache).DateFin >= p_tabTaches(intNumTacheTerminee).DateFin Then
                                            p_Ressource.NumEnded += 1
                                        End If

                                        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutTerminee, p_Ressource.Calendar)
                                        p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)

                                        f_Calcul_Nouvelles_Dates(p_Ressource, p_tabTaches, intNumTacheTerminee, p_NumTache)
                                    End If
                                End If
                                Continue Do
                            End If
                        End If
                        ' Non-conflicting entries fall through to here: the cursor advances, and
                        ' the scan continues only if that entry ends by the task start, so an
                        ' entry ending later stops the scan without a move.
                        p_Ressource.NumEnded += 1
                        If p_tabTaches(intNumTacheTerminee).DateFin <= p_tabTaches(p_NumTache).DateDebut Then
                            blnTachesRehaussees = True
                        End If
                    Else
                        ' When the entry under the cursor is the task itself, the cursor steps
                        ' over it only when its end equals its start.
                        If p_tabTaches(intNumTacheTerminee).DateFin < p_tabTaches(p_NumTache).DateDebut Then
                            blnTachesRehaussees = True
                        Else
                            If p_tabTaches(intNumTacheTerminee).DateFin = p_tabTaches(p_NumTache).DateDebut Then
                                p_Ressource.NumEnded += 1
                                blnTachesRehaussees = True
                            End If
                        End If
                    End If
                End If
            Loop While blnTachesRehaussees
            ' True means at least one ended task changed the task's dates during this call.
            Return blnPTT
        End Function

        ''' <summary>
        ''' Swaps the positions of two task numbers in the resource's Ordo array, using the first
        ''' occurrence of each within Ordo(0) to Ordo(NbTaches - 1). Example: Ordo = {5, 8, 2} with
        ''' p_numTachePrec 5 and p_numTacheSuiv 2 becomes {2, 8, 5}.
        ''' </summary>
        Private Sub f_Inverse_Tache_Ressource(ByRef p_Ressource As TYPE_SURRESSOURCE, p_numTachePrec As Integer, p_numTacheSuiv As Integer)
            'DEV 43250
            Dim iLigneTPrec As Integer = -1
            Dim iLigneTSuiv As Integer = -1
            Dim iOrdoTampon As Integer = -1
            For i = 0 To p_Ressource.NbTaches - 1
                If iLigneTPrec = -1 AndAlso
                    p_Ressource.Ordo(i) = p_numTachePrec Then
                    iLigneTPrec = i
                ElseIf iLigneTSuiv = -1 AndAlso
                    p_Ressource.Ordo(i) = p_numTacheSuiv Then
                    iLigneTSuiv = i
                ElseIf iLigneTSuiv <> -1 AndAlso
                    iLigneTPrec <> -1 Then
                    ' The early exit fires only on an entry that matches neither number after both
                    ' positions are known.
                    Exit For
                End If
            Next
            ' If either number is absent from the first NbTaches entries, Ordo is left unchanged.
            If iLigneTSuiv <> -1 AndAlso
                iLigneTPrec <> -1 Then
                iOrdoTampon = p_Ressource.Ordo(iLigneTPrec)
                p_Ressource.Ordo(iLigneTPrec) = p_Ressource.Ordo(iLigneTSuiv)
                p_Ressource.Ordo(iLigneTSuiv) = iOrdoTampon
            End If

        End Sub
        ''' <summary>
        ''' Records a history entry for a task the first time its id appears in _tabHistoModifNCT,
        ''' capturing the DataRow passed in; later calls with the same id do nothing, so the history
        ''' keeps the state from the first call.
        ''' </summary>
        Private Sub f_InitTacheModifiee(p_IdTache As Integer,
                                        ByVal p_tache As DataRow)

            Dim objHisto As claAppHistorique

            objHisto = New claAppHistorique

            If Not _tabHistoModifNCT.ContainsKey(p_IdTache) Then

                objHisto.Initialiser(eTypeActionModification.Modification,
                                     eTypeElementModification.Tache,
                                     p_tache)
                _tabHistoModifNCT.Add(p_IdTache, objHisto)
                ' The id is added to _tabHistoModifNCT before Historique.Ajouter_Element is tried,
                ' so when the add fails and the object is disposed, the id still counts as
                ' recorded and no second attempt is made for it.
                If Not Historique.Ajouter_Element(objHisto) Then
                    objHisto.Dispose()
                    objHisto = Nothing
                End If


            End If

        End Sub
        ''' <summary>
        ''' Queues a claModifTache for the id with both ModifDates and ModifAlerte set; each call
        ''' appends a new object, even for an id that is already queued.
        ''' </summary>
        Private Sub f_AjouteTacheModifiee(p_IdTache As Integer)

            Dim objModifTache As claModifTache
            objModifTache = New claModifTache(p_IdTache)
            objModifTache.ModifDates = True
            objModifTache.ModifAlerte = True
            ColModifTache.Add(objModifTache)

        End Sub
        '******************************************************************************
        '*	Name: f_IndusTaches_PasDeChevauchement_Controle_PTC					      *    
        '*	Extension:															       *
        '*	Comments:			 												           *
        '*	Liste des modification:    												   *
        '*	Date:        Modification:							                       *
        '*	29/03/2023   Anomalie_Dev_37569                                            *
        '*	04/06/2020   Planifier tâches à Plus tard	                               *
        '*	04/06/2020   suppression de dteDateDebut car inutile                       *
        '*	24/06/2022   Mantis 0035069                       	                       *
        '*  18/01/2023   Bug DEV 43444                                                 *
        '******************************************************************************
        Private Function f_IndusTaches_NonChevauchement_Controle_PTC(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, p_NumTache As Integer)
            ' Scans the Started list and pushes the task past a started task it overlaps,
            ' returning True when the task itself was moved. A started task that overlaps an ended
            ' task is first pushed after that ended task. A task that is Verrouillee and must move
            ' also gets blnAlerte, blnDeverrouiller and blnDeplanifier. The function has no As
            ' clause, so the Boolean is returned as Object.
            Dim intNumTacheDemarree As Integer
            Dim dteDateDebutDemarree As Date
            Dim blnPTC As Boolean = False
            Dim blnTachesRehaussees As Boolean = False
            Dim blnTacheTermineeSurRessource As Boolean

            '***************************************************************************************************************
            '* Date: 27/03/2023       																					  	*
            '* Objet: anomalie 37569                                                                                       *
            '***************************************************************************************************************
            Do
                blnTachesRehaussees = False
                ' On the first pass only, the cursor jumps to the first started task that ends
                ' after the task start; blnTacheTermineeSurRessource then stays True, so later
                ' passes keep the cursor. If no started task qualifies, NumStarted keeps its value
                ' from earlier calls.
                If Not blnTacheTermineeSurRessource Then
                    For i As Integer = 0 To p_Ressource.NbStarted - 1
                        intNumTacheDemarree = p_Ressource.Started(i)
                        If p_tabTaches(intNumTacheDemarree).DateFin > p_tabTaches(p_NumTache).DateDebut Then
                            p_Ressource.NumStarted = i
                            blnTacheTermineeSurRessource = True
                            Exit For
                        End If
                    Next
                End If
                ' A cursor equal to NbStarted leaves nothing to compare, so the scan ends with the
                ' current flag.
                If p_Ressource.NumStarted < p_Ressource.NbStarted Then

                    intNumTacheDemarree = p_Ressource.Started(p_Ressource.NumStarted)
                    dteDateDebutDemarree = p_tabTaches(intNumTacheDemarree).DateDebut
                    ' A started task is a candidate conflict when it begins after the resource
                    ' end, when the task starts at or before it, or when the task starts inside it
                    ' and runs past its end. Example: a task at 10:00–13:00 and a started task at
                    ' 09:00–12:00 match the third case.
                    If dteDateDebutDemarree > p_Ressource.DateFin _
                        OrElse p_tabTaches(p_NumTache).DateDebut <= dteDateDebutDemarree _
                        OrElse (p_tabTaches(p_NumTache).DateDebut < p_tabTaches(intNumTacheDemarree).DateFin AndAlso p_tabTaches(p_NumTache).DateFin > p_tabTaches(intNumTacheDemarree).DateFin) Then
                        If p_NumTache <> intNumTacheDemarree Then
                            '*** 18/01/2023 : N° 43444 - Ajout de la condition "AndAlso p_tabTaches(p_NumTache).DateFin > p_tabTaches(intNumTacheDemarree).DateDebut" pour commencer la recherche de trou seulement si la fin de la tâche à tester est sur la deadline *** 
                            If p_tabTaches(p_NumTache).DateFin > dteDateDebutDemarree Then
                                Dim dteFinTacheTache As Date = New Date
                                ' Resolves the started task against the Ended list first. If an
                                ' ended task overlaps it and ends at a real date that differs from
                                ' the started task's start, the started task is moved after that
                                ' end, the chain is fixed, and the scan repeats with the new
                                ' dates.
                                If f_Controle_Tache_Terminee_A_Cheval(p_Ressource, p_tabTaches, intNumTacheDemarree, dteFinTacheTache) _
                                    AndAlso dteFinTacheTache > Date.MinValue AndAlso p_tabTaches(intNumTacheDemarree).DateDebut <> dteFinTacheTache Then
                                    p_tabTaches(intNumTacheDemarree).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteFinTacheTache, p_Ressource.Calendar)
                                    f_Calcul_Nouvelles_Dates(p_Ressource, p_tabTaches, intNumTacheDemarree, p_NumTache)
                                    blnTachesRehaussees = True
                                    Continue Do
                                ElseIf Not p_tabTaches(p_NumTache).Verrouillee Then
                                    If dteDateDebutDemarree <> p_tabTaches(intNumTacheDemarree).RowTache.DATE_FIN_TACHE Then

                                        dteDateDebutDemarree = p_tabTaches(intNumTacheDemarree).RowTache.DATE_FIN_TACHE
                                        blnPTC = True

                                        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutDemarree, p_Ressource.Calendar)

                                        p_Ressource.NumStarted += 1

                                        f_Calcul_Nouvelles_Dates(p_Ressource, p_tabTaches, intNumTacheDemarree, p_NumTache)
                                        blnTachesRehaussees = True
                                        Continue Do
                                    Else
                                        ' When those two dates are equal, Continue Do reaches the
                                        ' Loop While test with blnTachesRehaussees still False, so
                                        ' the scan ends with no move.
                                        Continue Do
                                    End If
                                Else
                                    ' A task that is Verrouillee and overlaps a started task is
                                    ' pushed after that task's stored end and flagged for alert,
                                    ' unlocking and deplanning; the scan then ends because
                                    ' blnTachesRehaussees stays False.
                                    dteDateDebutDemarree = p_tabTaches(intNumTacheDemarree).RowTache.DATE_FIN_TACHE
                                    p_Ressource.NumStarted += 1
                                    blnPTC = True
                                    p_tabTaches(p_NumTache).blnAlerte = True
                                    p_tabTaches(p_NumTache).blnDeverrouiller = True
                                    p_tabTaches(p_NumTache).blnDeplanifier = True
                                    p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutDemarree, p_Ressource.Calendar)
                                    f_Calcul_Nouvelles_Dates(p_Ressource, p_tabTaches, intNumTacheDemarree, p_NumTache)

                                    '***************************************************************************************************************
                                    '* Date: 04/03/2022       																					  	*
                                    '* Bug DEV: N° 35069                                                                                           *
                                    '***************************************************************************************************************
                                    If blnTacheTermineeSurRessource Then
                                        ' When the first-pass search found a started task ending
                                        ' after the task start, the start is set again from the
                                        ' same stored end and f_Calcul_Nouvelles_Dates runs a
                                        ' second time.
                                        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutDemarree, p_Ressource.Calendar)
                                        f_Calcul_Nouvelles_Dates(p_Ressource, p_tabTaches, intNumTacheDemarree, p_NumTache)
                                    End If
                                End If
                            End If
                        Else
                            If p_tabTaches(p_NumTache).DateDebut <> dteDateDebutDemarree Then

                                p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(CDate(DateTimeTools.GetMaxDate(dteDateDebutDemarree, p_Ressource.DateFin)), p_Ressource.Calendar)
                                p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)
                                blnTachesRehaussees = True
                                Continue Do
                            Else
                                ' With the task itself under the cursor, if dteFinTerminee or
                                ' dteFinCommencee lies after its start, the task is pushed after
                                ' the latest of those dates and rescanned. Example: a start of
                                ' 08:00, dteFinTerminee of 09:00 and dteFinCommencee of 10:30 give
                                ' a start derived from 10:30.
                                If DateTimeTools.GetMaxDate(p_Ressource.dteFinTerminee, p_Ressource.dteFinCommencee) > dteDateDebutDemarree Then

                                    p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(CDate(DateTimeTools.GetMaxDate(dteDateDebutDemarree, DateTimeTools.GetMaxDate(p_Ressource.dteFinTerminee, p_Ressource.dteFinCommencee))), p_Ressource.Calendar)
                                    p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)
                                    blnTachesRehaussees = True
                                    Continue Do
                                End If
                            End If
                        End If
                    Else
                        ' There is no conflict with this started task, so the cursor steps past it
                        ' and the scan continues.
                        p_Ressource.NumStarted += 1
                        blnTachesRehaussees = True
                    End If
                End If
            Loop While blnTachesRehaussees
            Return blnPTC
        End Function

        '******************************************************************************
        '*	Name: f_Controle_Tache_Terminee_A_Cheval					              *    
        '*	Date: 29/17/2023	                                                       *
        '*	Extension:															       *
        '*	Comments:			 												           *
        '*	Liste des modification:    												   *
        '*	Date:        Modification:								                   *
        '*	29/03/2023   Bug_Dev_37569                                                 *
        '******************************************************************************
        Private Function f_Controle_Tache_Terminee_A_Cheval(ByRef p_Ressource As TYPE_SURRESSOURCE,
                                                                     ByRef p_tabTaches() As TYPE_SURTACHE,
                                                                     p_numTache As Integer, ByRef p_Datefin As DateTime) As Boolean

            ' Searches from NumEnded onward for the first ended task that overlaps p_numTache,
            ' without moving the cursor, and returns that task's end through p_Datefin; a False
            ' result leaves p_Datefin unchanged.
            Dim tmpIndice As Integer
            Dim numLine As Integer
            tmpIndice = p_Ressource.NumEnded
            For i As Integer = tmpIndice To p_Ressource.NbEnded - 1
                numLine = p_Ressource.Ended(i)
                ' An overlap means either the ended task starts inside p_numTache's [start, end)
                ' and ends after its start, or its end falls within p_numTache's [start, end].
                ' Example: for p_numTache at 10:00–12:00, an ended task at 09:00–10:00 matches the
                ' second test because its end equals 10:00.
                If (p_tabTaches(numLine).DateFin > p_tabTaches(p_numTache).DateDebut AndAlso p_tabTaches(numLine).DateDebut >= p_tabTaches(p_numTache).DateDebut AndAlso p_tabTaches(numLine).DateDebut < p_tabTaches(p_numTache).DateFin) _
                OrElse (p_tabTaches(numLine).DateFin >= p_tabTaches(p_numTache).DateDebut AndAlso p_tabTaches(numLine).DateFin <= p_tabTaches(p_numTache).DateFin) Then
                    p_Datefin = p_tabTaches(numLine).DateFin
                    Return True
                End If
            Next
            Return False

        End Function

        ''' <summary>
        ''' Relocates p_numTacheLck immediately ahead of p_numTacheCur in the chain, where -1 marks
        ''' a missing neighbour, and then rebuilds p_numTacheCur's duration and end. Example:
        ''' A→Cur→Lck→B: B gets Cur as predecessor, Cur points to B, A points to Lck, Lck gets A and
        ''' points to Cur, Cur gets Lck, which gives A→Lck→Cur→B.
        ''' </summary>
        Private Sub f_Calcul_Nouvelles_Dates(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, p_numTacheLck As Integer, p_numTacheCur As Integer)
            Dim NumOrdoLckBefore As Integer = -1
            Dim NumOrdoLckNext As Integer = -1
            Dim NumOrdoCurBefore As Integer = -1
            Dim NumOrdoCurNext As Integer = -1

            NumOrdoLckBefore = p_tabTaches(p_numTacheLck).NumPred
            NumOrdoLckNext = p_tabTaches(p_numTacheLck).TacheSuivante

            NumOrdoCurBefore = p_tabTaches(p_numTacheCur).NumPred
            NumOrdoCurNext = p_tabTaches(p_numTacheCur).TacheSuivante

            ' Lck's old predecessor and old successor are linked straight to each other, and Cur's
            ' old predecessor now points forward to Lck. After that, Lck takes Cur's old
            ' predecessor and points forward to Cur.
            If NumOrdoLckNext > -1 Then
                p_tabTaches(NumOrdoLckNext).NumPred = NumOrdoLckBefore
            End If
            If NumOrdoLckBefore > -1 Then
                p_tabTaches(NumOrdoLckBefore).TacheSuivante = NumOrdoLckNext
            End If
            If NumOrdoCurBefore > -1 Then
                p_tabTaches(NumOrdoCurBefore).TacheSuivante = p_numTacheLck
            End If
            p_tabTaches(p_numTacheLck).NumPred = NumOrdoCurBefore
            p_tabTaches(p_numTacheLck).TacheSuivante = p_numTacheCur
            p_tabTaches(p_numTacheCur).NumPred = p_numTacheLck
            ' Covers the case where Lck sat right after Cur: Cur's successor must skip Lck and
            ' take Lck's old successor, otherwise Cur would point back at Lck.
            p_tabTaches(p_numTacheCur).TacheSuivante = If(NumOrdoCurNext = p_numTacheLck, NumOrdoLckNext, NumOrdoCurNext)
            '***************************************************************************************************************
            '* Date: 03/06/2020       																					  	*
            '* Objet: Planifier tâches à Plus tard                                                                         *
            '* Appel de la fonction de calcul du temps de régalge d'une tâche															 *
            '* Ce calcule varie en fonction du paramétrage qui a été fait sur la tâche                                                     *
            '***************************************************************************************************************
            p_tabTaches(p_numTacheCur).Duree = p_tabTaches(p_numTacheCur).DureeMontage +
                                               p_tabTaches(p_numTacheCur).RowTache.DUREE_TACHE_PLANIFIEE
            ' The end is computed from the Duree rebuilt just above, DureeMontage plus the row's
            ' DUREE_TACHE_PLANIFIEE, so the current setup duration is counted in the task's end.
            p_tabTaches(p_numTacheCur).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_numTacheCur).DateDebut,
                                                                               p_tabTaches(p_numTacheCur).Duree,
                                                                               p_Ressource.Calendar)
        End Sub

        ''' <summary>
        ''' Snaps the task's start to worktime on the resource calendar and recomputes its end from
        ''' Duree; with p_blnUseMax, the start is first raised to the resource DateFin. The TNC
        ''' driver passes True and the TV driver passes False.
        ''' </summary>
        Private Sub f_ReCalcul_Dates(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, p_NumTache As Integer, ByVal p_blnUseMax As Boolean)

            If p_blnUseMax = True Then
                p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(DateTimeTools.GetMaxDate(p_tabTaches(p_NumTache).DateDebut, p_Ressource.DateFin), p_Ressource.Calendar)
            Else
                p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(CDate(p_tabTaches(p_NumTache).DateDebut), p_Ressource.Calendar)
            End If

            p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)
        End Sub

        ''' <summary>
        ''' Walks the DeadLine list from NumDeadLine and handles the first entry that is neither the
        ''' task itself nor already blnDeverrouiller. If they overlap, a task that is not Commencer
        ''' is pushed after the deadline task. A Commencer task instead sets blnAlerte on the
        ''' deadline task and, when that task ends within the task, unlocks it, deplans it and moves
        ''' it after the task. Returns True only when a task was moved; the function has no As
        ''' clause, so the result is returned as Object.
        ''' </summary>
        Private Function f_IndusTaches_NonChevauchement_Controle_PTV(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, p_NumTache As Integer)
            Dim intNumTacheVerrouillee As Integer
            Dim dteDateDebutVerrouillee As DateTime
            Dim blnPTV As Boolean = False
            Dim blnInitRecherchePos As Boolean = False

            ' Each pass either skips an entry and continues, or stops after handling one relevant
            ' entry.
            While p_Ressource.NumDeadLine < p_Ressource.NbDeadLines
                intNumTacheVerrouillee = p_Ressource.DeadLine(p_Ressource.NumDeadLine)
                dteDateDebutVerrouillee = p_tabTaches(intNumTacheVerrouillee).DateDebut
                If intNumTacheVerrouillee <> p_NumTache AndAlso Not p_tabTaches(intNumTacheVerrouillee).blnDeverrouiller Then

                    ' The cursor is rewound at most once per call, on the first relevant entry;
                    ' intNumTacheVerrouillee is not read again afterwards, so the checks below use
                    ' the entry found before the rewind.
                    If Not blnInitRecherchePos Then
                        If p_Ressource.NumDeadLine >= 1 Then
                            'L'objectif de cette recherche est le replacement de p_Ressource.NumDeadLine direct au bon indice 
                            'lorsque la tâche p_NumTache rehaussée voit sa date de debut AU DESSUS de plusieurs DeadLines

                            While p_tabTaches(p_Ressource.DeadLine(p_Ressource.NumDeadLine)).DateDebut > p_tabTaches(p_NumTache).DateDebut
                                p_Ressource.NumDeadLine -= 1
                                If p_Ressource.NumDeadLine = 0 Then
                                    Exit While
                                End If
                            End While
                        End If
                        blnInitRecherchePos = True
                    End If
                    ' A deadline task that ends before the task starts is skipped when it also
                    ' ends by the resource end or is blnDeverrouiller; otherwise it falls through
                    ' to the overlap test.
                    If p_tabTaches(intNumTacheVerrouillee).DateFin < p_tabTaches(p_NumTache).DateDebut Then
                        If p_tabTaches(intNumTacheVerrouillee).DateFin <= p_Ressource.DateFin OrElse p_tabTaches(intNumTacheVerrouillee).blnDeverrouiller Then
                            p_Ressource.NumDeadLine += 1
                            Continue While
                        End If
                    End If
                    ' The overlap test passes when the task starts at or before the deadline task
                    ' and ends after its start, starts inside it, or lies within it. Example: a
                    ' task at 08:00–12:00 and a deadline task at 10:00–11:00 match the first
                    ' clause; a task at 10:30–11:30 matches the second.
                    If (p_tabTaches(p_NumTache).DateDebut <= p_tabTaches(intNumTacheVerrouillee).DateDebut AndAlso p_tabTaches(p_NumTache).DateFin > p_tabTaches(intNumTacheVerrouillee).DateDebut) _
                        OrElse ((p_tabTaches(p_NumTache).DateDebut >= p_tabTaches(intNumTacheVerrouillee).DateDebut AndAlso p_tabTaches(p_NumTache).DateDebut < p_tabTaches(intNumTacheVerrouillee).DateFin) _
                            OrElse (p_tabTaches(p_NumTache).DateDebut >= p_tabTaches(intNumTacheVerrouillee).DateDebut AndAlso p_tabTaches(p_NumTache).DateFin <= p_tabTaches(intNumTacheVerrouillee).DateFin)) Then

                        '***************************************************************************************************************
                        '* Date: 04/06/2020       																					  	*
                        '* Objet: Planifier tâches à Plus tard                                                                         *
                        '* Appel de f_AjouteTacheModifiee à cet endroit dans le code                                                               *
                        '* pour informer le système que la tâche sera modifiée                                                                     *
                        '*                                                                                                                         *
                        '***************************************************************************************************************

                        If Not p_tabTaches(p_NumTache).Commencer Then
                            ' A task that is not Commencer can still move, so it is pushed after
                            ' the deadline task's stored DATE_FIN_TACHE, the cursor advances, and
                            ' the task is queued in ColModifTache through its IdXgantt.
                            dteDateDebutVerrouillee = p_tabTaches(intNumTacheVerrouillee).RowTache.DATE_FIN_TACHE
                            blnPTV = True

                            p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDateDebutVerrouillee, p_Ressource.Calendar)
                            p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)

                            p_Ressource.NumDeadLine += 1

                            f_AjouteTacheModifiee(p_tabTaches(p_NumTache).IdXgantt)
                        Else
                            '***************************************************************************************************************
                            '* Date: 19/11/2021       																					  	*
                            '* Objet: Bug Dev 32816																                         *
                            '* Revirement de la modification apportée à f_IndusTaches_NonChevauchement_Traitement_TV                                                                     *
                            '*Ce corectif a été ajouté dans une dll															                                            *  
                            '***************************************************************************************************************

                            '***************************************************************************************************************
                            '* Date: 05/17/2022       																					  	*
                            '* Debut: Bug Dev 38046 : Le bloc de la condition "if(p_tabTaches...... AndAlso (dteFinDeadLine... ...))" a été supprimée *
                            '***************************************************************************************************************

                            p_tabTaches(intNumTacheVerrouillee).blnAlerte = True

                            '###############################################################################################################################################
                            '' Dev n° 31973 : Le traitement de la planification directe concerne la planification directe et la planification en revers
                            '' Le bloc de code suivant a été ajouté pour régler et secondariser le bug suivant:
                            '' A la lecture du code suivant, sur le premier passé on a intNumTaceVerrouillee = 1 mais le if(p_tabTaches...dateFin < ...)
                            '' indique que on doit avoir intNumTaceVerrouillee dont la date de fin est suppérieure à celle de p_NumTache dont les dates ont été inversées
                            ' De ce fait, ce passé sans modif, conduit à un passe supplémentaire pour rehausser 1 et3 i n'en rehausse pas ou pas assez
                            '###############################################################################################################################################
                            If _blnPasseDeux Then
                                ' With _blnPasseDeux set, the deadline task is unlocked and
                                ' flagged for deplanning straight away, even when the test below
                                ' leaves it in place.
                                p_tabTaches(intNumTacheVerrouillee).blnDeverrouiller = True
                                p_tabTaches(intNumTacheVerrouillee).blnDeplanifier = True
                                _blnTachedeverrouillee = True
                            End If


                            ' A deadline task that ends after the task stays where it is, alerted
                            ' and, on a second pass, flagged; the scan stops without setting
                            ' blnPTV.
                            If p_tabTaches(intNumTacheVerrouillee).DateFin > p_tabTaches(p_NumTache).DateFin Then
                                Exit While
                            End If

                            p_tabTaches(intNumTacheVerrouillee).blnDeverrouiller = True
                            p_tabTaches(intNumTacheVerrouillee).blnDeplanifier = True
                            _blnTachedeverrouillee = True
                            ' Otherwise the deadline task restarts from the worktime that the
                            ' calendar gives for ten minutes before the task's end, and its end is
                            ' recomputed from its own Duree.
                            p_tabTaches(intNumTacheVerrouillee).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches(p_NumTache).DateFin.AddMinutes(-10), p_Ressource.Calendar)
                            p_tabTaches(intNumTacheVerrouillee).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(intNumTacheVerrouillee).DateDebut, p_tabTaches(intNumTacheVerrouillee).Duree, p_Ressource.Calendar)
                            p_Ressource.NumDeadLine += 1
                            blnPTV = True
                        End If


                        ' Once an overlap has been handled for one deadline task, the scan stops.
                        Exit While
                    Else
                        ' With no overlap, the cursor advances only past a deadline task that ends
                        ' by the task start, and the scan stops either way.
                        If p_tabTaches(intNumTacheVerrouillee).DateFin <= p_tabTaches(p_NumTache).DateDebut Then
                            p_Ressource.NumDeadLine += 1
                        End If
                    End If
                    Exit While
                End If
                ' Reached for the task itself or for an entry that is already blnDeverrouiller:
                ' the entry is skipped and the scan continues.
                p_Ressource.NumDeadLine += 1
            End While

            ' True only when this call moved the task or the deadline task.
            Return blnPTV

        End Function

#End Region

    End Class

End Namespace
