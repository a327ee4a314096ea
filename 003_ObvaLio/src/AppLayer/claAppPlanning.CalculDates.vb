Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.CallType
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

    ''' <summary>
    ''' This returns False for every resource code, and the code is not read.
    ''' </summary>
    Private Function f_IndusRessource_transitionActif(ByVal p_codRessource As String) As Boolean
        Return False
    End Function


    ''' <summary>
    ''' This returns Nothing for any code other than -100, -2 and -1. The third argument to GetText
    ''' is the text used by default for that resource key.
    ''' </summary>
    Private Function f_construireErreur(ByVal p_code As Integer) As claException

        Dim vException As claException = Nothing
        Dim vMessage As String

        Select Case p_code
            Case -100
                vException = New claException(_oLocal.GetText(My.Resources.ID_RES, "_#0032", "Internal Error : Aide à la planification"))

            Case -2
                vException = New claException(_oLocal.GetText(My.Resources.ID_RES, "_#0031", "Le moteur de l'aide à la planification a impérativement besoin de déplacer des tâches pour respecter les contraintes de lien ou de début au plus tôt. Certaines de ces tâches étant verrouillées, l'aide à la planification n'a pu être achevée avec succès, elle a donc été désactivée. Des alertes « Déplacement impossible » ont été générées sur les tâches incriminées.%/Merci de supprimer les verrous incorrects et de tenter à nouveau d'activer l'aide à la planification."))

            Case -1
                'Surcharge du message d'erreur
                vMessage = _oLocal.GetText(My.Resources.ID_RES, "_#1030", "L'aide à la planification vient d'être désactivée.") & System.Environment.NewLine & System.Environment.NewLine
                vMessage = vMessage & _oLocal.GetText(My.Resources.ID_RES, "_#1031", "Votre planning contient un ensemble de tâches formant un cycle de contraintes non applicables.") & System.Environment.NewLine
                vMessage = vMessage & _oLocal.GetText(My.Resources.ID_RES, "_#1032", "Pour supprimer ce cycle, utilisez la fonction d'ordonnancement ou déplacez manuellement les tâches impliquées dans ce cycle.") & System.Environment.NewLine
                vMessage &= _oLocal.GetText(My.Resources.ID_RES, "_#1033", "Les tâches impliquées dans ce cycle portent un message d'alerte orange 'Cycle détecté'.")
                vException = New claException(vMessage)
        End Select

        Return vException
    End Function

    Private Sub f_retirerAlerte()

        Dim vStringWhere As String
        Dim vaRow() As dsTache.TACHERow
        Dim vRowTache As dsTache.TACHERow
        Dim vAppGestionTache As claAppGestionTache = Nothing
        Dim vModif As claModifTache

        ' DataViewRowState.CurrentRows leaves deleted tasks out. Select returns a separate array,
        ' so resetting the alert inside the loop does not change the rows being iterated.
        vStringWhere = Me.dsTache.TACHE.NUM_ALERTE_CYCLEColumn.ColumnName & " <> 0"
        vaRow = CType(dsTache.TACHE.Select(vStringWhere, "", DataViewRowState.CurrentRows), dsTache.TACHERow())
        For Each vRowTache In vaRow
            claAppGestionTache.Factory(Me, vRowTache.ID_TACHE, vAppGestionTache, True)
            vAppGestionTache.Num_Alerte_Cycle = 0
            ' The task is validated, saved and then released, before the next task is loaded into
            ' the same variable.
            vAppGestionTache.Valider(-1)
            vAppGestionTache.Enregistrer()
            vAppGestionTache.Decharger()
            ' Each cleared task is recorded as an alert change in ColModifTache.
            vModif = New claModifTache(vRowTache.ID_TACHE)
            vModif.ModifAlerte = True
            Me.ColModifTache.Add(vModif)
            vRowTache.EndEdit()
        Next

    End Sub
    ''' <summary>
    ''' Si cette tâche est placée après d'autres, alors
    ''' sa date de début au plus tôt est au plus tard égale
    ''' à la date de fin au plus tôt des tâches précédentes + les délais
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_IndusTache_PropagerDateDebutAuPlusTot(ByRef p_rowTache As dsTache.TACHERow)

        Dim vaRowLien() As dsLien.LIENRow
        Dim vRowLien As dsLien.LIENRow
        Dim vRowTache As dsTache.TACHERow
        Dim vAppGestionTache As claAppGestionTache = Nothing

        'Rechercher les liens
        vaRowLien = CType(_dsLien.LIEN.Select(_dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName & " = " & p_rowTache.ID_TACHE, _
                                              "", DataViewRowState.CurrentRows), dsLien.LIENRow())

        ' Recursion goes on through a successor only when its earliest start changed, so a branch
        ' stops as soon as dates stop moving. The successor's alert is set after its own
        ' successors have been handled.
        For Each vRowLien In vaRowLien
            'Prendre la tâche qui suit
            If claAppGestionTache.Factory(Me, vRowLien.ID_TACHE_DESTINATION, vAppGestionTache, True) Then
                vRowTache = vAppGestionTache.Enregistrement
                'La faire proposer sa fin de date au plus tard
                If vRowTache IsNot Nothing Then
                    If vAppGestionTache.CalculerDateDebutAuPlusTot(Nothing, Nothing) Then
                        f_IndusTache_PropagerDateDebutAuPlusTot(vRowTache)
                        vAppGestionTache.SetAlerte()
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Si cette tâche est placée avant d'autres tâches, alors
    ''' sa date de fin au plus tard est au plus tôt égale
    ''' à la date de début au plus tard des tâches suivantes - les délais
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_IndusTache_PropagerDateFinAuPlusTard(ByRef p_rowTache As dsTache.TACHERow)

        Dim vaRowLien() As dsLien.LIENRow
        Dim vRowLien As dsLien.LIENRow
        Dim vRowTache As dsTache.TACHERow
        Dim vAppGestionTache As claAppGestionTache = Nothing

        'Rechercher les liens
        vaRowLien = CType(_dsLien.LIEN.Select(_dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName & " = " & p_rowTache.ID_TACHE, _
                                              "", DataViewRowState.CurrentRows), dsLien.LIENRow())

        ' The links found here have this task as destination, so the tasks loaded are its
        ' predecessors. Recursion stops on a branch when the latest finish does not change.
        For Each vRowLien In vaRowLien
            'Prendre la tâche qui suit
            If claAppGestionTache.Factory(Me, vRowLien.ID_TACHE_SOURCE, vAppGestionTache, True) Then
                vRowTache = vAppGestionTache.Enregistrement
                'La faire proposer sa fin de date au plus tard
                If vRowTache IsNot Nothing Then
                    If vAppGestionTache.CalculerDateFinAuPlusTard(Nothing, Nothing) Then
                        f_IndusTache_PropagerDateFinAuPlusTard(vRowTache)
                        vAppGestionTache.SetAlerte()
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Each incoming link gives a candidate date: the predecessor's earliest start (entered,
    ''' computed or from markers), plus its planned duration on its resource's calendar, plus the
    ''' link delay in minutes. The latest candidate over all links wins. For example, a start of
    ''' 08:00 plus 240 working minutes ending at 12:00, plus a 30 minute link, gives 12:30.
    ''' </summary>
    Private Function f_IndusTache_CalculerDateDebutAuPlusTot(ByRef p_rowTache As dsTache.TACHERow) As Boolean

        Dim vaRowLien() As dsLien.LIENRow
        Dim vRowLien As dsLien.LIENRow
        Dim vRowTache As dsTache.TACHERow
        Dim vValeurCalculee As Boolean = False
        Dim vDate As DateTime
        Dim vDateCritique As DateTime
        Dim vDebutCritiqueInit As Boolean = False
        Dim vAppHistorique As New claAppHistorique
        Dim vCalendrier As String
        Dim vAppGestionTache As claAppGestionTache = Nothing

        ' The history entry is initialised before any setter runs on the task.
        vAppHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, p_rowTache)

        vDebutCritiqueInit = False

        'Rechercher les liens
        vaRowLien = CType(_dsLien.LIEN.Select(_dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName & " = " & p_rowTache.ID_TACHE, _
                                              "", DataViewRowState.CurrentRows), dsLien.LIENRow())

        For Each vRowLien In vaRowLien
            'Prendre la tâche précédente
            vRowTache = _dsTache.TACHE.FindByID_TACHE(vRowLien.ID_TACHE_SOURCE)
            If vRowTache Is Nothing = False Then
                'Le calendrier générique supportant cette tâche
                vCalendrier = f_getCalendrierByCodeRessource(vRowTache.COD_RESSOURCE)
                'Proposer une date de début
                If vRowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull = False Then
                    vDate = vRowTache.DATE_DEBUT_PLUS_TOT_SAISIE
                    vDate = Me.Chrono.Calendrier_AddDuration(vDate, vRowTache.DUREE_TACHE_PLANIFIEE, vCalendrier)
                    'Tenir compte de la contrainte de lien
                    vDate = vDate.AddMinutes(vRowLien.DUREE_LIEN)
                    If vDebutCritiqueInit = False Then
                        vDateCritique = vDate
                        vDebutCritiqueInit = True
                    Else
                        vDateCritique = DateTimeTools.GetMaxDate(vDateCritique, vDate)
                    End If
                End If

                If vRowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull = False Then
                    vDate = vRowTache.DATE_DEBUT_PLUS_TOT_CALCULEE
                    vDate = Me.Chrono.Calendrier_AddDuration(vDate, vRowTache.DUREE_TACHE_PLANIFIEE, vCalendrier)
                    'Tenir compte de la contrainte de lien
                    vDate = vDate.AddMinutes(vRowLien.DUREE_LIEN)
                    If vDebutCritiqueInit = False Then
                        vDateCritique = vDate
                        vDebutCritiqueInit = True
                    Else
                        vDateCritique = DateTimeTools.GetMaxDate(vDateCritique, vDate)
                    End If
                End If

                If vRowTache.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull = False Then
                    vDate = vRowTache.DATE_DEBUT_PLUS_TOT_MARQUEURS
                    vDate = Me.Chrono.Calendrier_AddDuration(vDate, vRowTache.DUREE_TACHE_PLANIFIEE, vCalendrier)
                    'Tenir compte de la contrainte de lien
                    vDate = vDate.AddMinutes(vRowLien.DUREE_LIEN)
                    If vDebutCritiqueInit = False Then
                        vDateCritique = vDate
                        vDebutCritiqueInit = True
                    Else
                        vDateCritique = DateTimeTools.GetMaxDate(vDateCritique, vDate)
                    End If
                End If

            End If ' Si on a trouvé la tâche précédente

        Next

        vValeurCalculee = False
        ' The flag, not the date value, shows whether any predecessor gave a candidate.
        ' vDateCritique holds no meaningful value until the flag is set.
        If vDebutCritiqueInit Then
            '2010 454 - Avant de proposer une date au plus tôt, 
            '           on vérifie si la contrainte de lien est respectée
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull = False Then
                vDate = CType(p_rowTache.DATE_DEBUT_PLUS_TOT_CALCULEE, Date)
                If vDate <> vDateCritique Then
                    If vAppGestionTache Is Nothing Then
                        claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                    End If
                    vAppGestionTache.Date_Debut_Plus_Tot_Calculee = vDateCritique
                    vValeurCalculee = True
                End If
            Else
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Debut_Plus_Tot_Calculee = vDateCritique
                vValeurCalculee = True
            End If
        Else
            '2010 458 - Après avoir supprimé le verrou "Placer avant une contrainte"
            '           le lien ne pèse plus sur le planning
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull = False Then

                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Debut_Plus_Tot_Calculee = Date.MinValue
                vValeurCalculee = True

            End If

        End If

        '2007/07/20 - V4.00.2009
        'La date de début au plus tôt réelle doit est égale 
        '     Soit à la date de début au plus tôt calculée
        '     Soit à la date de début au plus tôt saisie
        '     On ne change rien lorsque aucun critère comparable n'est renseigné
        vDateCritique = Date.MaxValue
        If p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull = False Then
            vDateCritique = p_rowTache.DATE_DEBUT_PLUS_TOT_CALCULEE
        End If
        If p_rowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull = False Then
            If vDateCritique = Date.MaxValue OrElse vDateCritique < p_rowTache.DATE_DEBUT_PLUS_TOT_SAISIE Then
                vDateCritique = p_rowTache.DATE_DEBUT_PLUS_TOT_SAISIE
            End If
        End If
        If vDateCritique < Date.MaxValue Then
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_REELLENull OrElse _
                    CType(p_rowTache.DATE_DEBUT_PLUS_TOT_REELLE, Date) <> vDateCritique Then
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Debut_Au_plus_Tot_Reelle = vDateCritique
            End If
        Else
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_REELLENull = False Then
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Debut_Au_plus_Tot_Reelle = Date.MinValue
            End If
        End If

        ' The task object is created only when one of the fields above must change, so unchanged
        ' tasks are not saved. Valider comes before the save, and Decharger releases the object
        ' last.
        If vAppGestionTache Is Nothing = False Then
            vAppGestionTache.Valider(-1)
            '2012 92 Afin de garder la cohérence des dates
            'Il nous faut lancer la mise à jour des dates manuellement
            vAppGestionTache.EnregistrerFull(False, True)
            vAppGestionTache.Recalcul_Dates_Contraintes(False)
            vAppGestionTache.Decharger()
        End If


        'Ajouter l'élément à l'historique si il y a eu modif
        If vValeurCalculee Then
            ' When the history refuses the entry, it is disposed here because nothing else holds
            ' it.
            If Me.Historique.Ajouter_Element(vAppHistorique) = False Then
                vAppHistorique.Dispose()
                vAppHistorique = Nothing
            End If
        End If


        Return vValeurCalculee

    End Function

    ''' <summary>
    ''' This mirrors the earliest-start calculation using the links where this task is the source.
    ''' The successor's latest finish (entered or computed) minus its duration and minus the link
    ''' delay gives each candidate, and the earliest candidate wins. Here the duration is subtracted
    ''' as plain minutes, without the calendar, so 18:00 minus 120 minus 30 gives 15:30.
    ''' </summary>
    Private Function f_IndusTache_CalculerDateFinAuPlusTard(ByRef p_rowTache As dsTache.TACHERow) As Boolean

        Dim vaRowLien() As dsLien.LIENRow
        Dim vRowLien As dsLien.LIENRow
        Dim vRowTache As dsTache.TACHERow
        Dim vValeurCalculee As Boolean = False
        Dim vDate As DateTime
        Dim vDateCritique As DateTime
        Dim vFinCritiqueInit As Boolean = False
        Dim vAppGestionTache As claAppGestionTache = Nothing
        Dim vAppHistorique As New claAppHistorique

        vAppHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, p_rowTache)

        vFinCritiqueInit = False
        'Rechercher les liens
        vaRowLien = CType(_dsLien.LIEN.Select(_dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName & " = " & p_rowTache.ID_TACHE, _
                                              "", DataViewRowState.CurrentRows), dsLien.LIENRow())

        For Each vRowLien In vaRowLien
            'Prendre la tâche qui suit
            vRowTache = _dsTache.TACHE.FindByID_TACHE(vRowLien.ID_TACHE_DESTINATION)
            If vRowTache Is Nothing = False Then
                'Proposer une date de début

                If vRowTache.IsDATE_FIN_PLUS_TARD_SAISIENull = False Then
                    vDate = vRowTache.DATE_FIN_PLUS_TARD_SAISIE
                    vDate = vDate.AddMinutes(-vRowTache.DUREE_TACHE_PLANIFIEE)
                    vDate = vDate.AddMinutes(-vRowLien.DUREE_LIEN)
                    If vFinCritiqueInit = False Then
                        vDateCritique = vDate
                        vFinCritiqueInit = True
                    Else
                        vDateCritique = DateTimeTools.GetMinDate(vDateCritique, vDate)
                    End If
                End If

                If vRowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull = False Then
                    vDate = vRowTache.DATE_FIN_PLUS_TARD_CALCULEE
                    vDate = vDate.AddMinutes(-vRowTache.DUREE_TACHE_PLANIFIEE)
                    vDate = vDate.AddMinutes(-vRowLien.DUREE_LIEN)
                    If vFinCritiqueInit = False Then
                        vDateCritique = vDate
                        vFinCritiqueInit = True
                    Else
                        vDateCritique = DateTimeTools.GetMinDate(vDateCritique, vDate)
                    End If
                End If

            End If ' Si on a trouvé la tâche précédente

        Next

        vValeurCalculee = False
        If vFinCritiqueInit Then
            If p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull = False Then
                vDate = CType(p_rowTache.DATE_FIN_PLUS_TARD_CALCULEE, Date)
                If vDate <> vDateCritique Then
                    '2009 372 - Null
                    If vAppGestionTache Is Nothing Then
                        claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                    End If
                    vAppGestionTache.Date_Fin_Plus_Tard_Calculee = vDateCritique
                    vValeurCalculee = True
                End If
            Else
                '2009 372 - Null
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Fin_Plus_Tard_Calculee = vDateCritique
                vValeurCalculee = True
            End If
        Else
            If p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull = False Then
                '2009 372 - Null
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Fin_Plus_Tard_Calculee = Date.MinValue
                vValeurCalculee = True
            End If
        End If

        '2007/07/20 - V4.00.2009
        'La date de fin au plus tard réelle doit être égale 
        '     Soit à la date de fin au plus tard calculée
        '     Soit à la date de fin au plus tard saisie
        '     On ne change rien lorsque aucun critère comparable n'est renseigné
        vDateCritique = Date.MaxValue
        If p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull = False Then
            vDateCritique = p_rowTache.DATE_FIN_PLUS_TARD_CALCULEE
        End If
        If p_rowTache.IsDATE_FIN_PLUS_TARD_SAISIENull = False Then
            If vDateCritique > p_rowTache.DATE_FIN_PLUS_TARD_SAISIE Then
                vDateCritique = p_rowTache.DATE_FIN_PLUS_TARD_SAISIE
            End If
        End If
        If vDateCritique < Date.MaxValue Then
            If p_rowTache.IsDATE_FIN_AU_PLUS_TARD_REELLENull OrElse _
                    CType(p_rowTache.DATE_FIN_AU_PLUS_TARD_REELLE, Date) <> vDateCritique Then
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Fin_Au_Plus_Tard_Reelle = vDateCritique
            End If
        Else
            If p_rowTache.IsDATE_FIN_AU_PLUS_TARD_REELLENull = False Then
                If vAppGestionTache Is Nothing Then
                    claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, vAppGestionTache, True)
                End If
                vAppGestionTache.Date_Fin_Au_Plus_Tard_Reelle = Date.MinValue
            End If
        End If

        If vAppGestionTache Is Nothing = False Then
            vAppGestionTache.Valider(-1)
            '2012 92 Afin de garder la cohérence des dates
            'Il nous faut lancer la mise à jour des dates manuellement
            vAppGestionTache.EnregistrerFull(False, True)
            vAppGestionTache.Recalcul_Dates_Contraintes(False)
            vAppGestionTache.Decharger()
        End If


        'Ajouter l'élément à l'historique si il y a eu modif
        If vValeurCalculee Then
            If Me.Historique.Ajouter_Element(vAppHistorique) = False Then
                vAppHistorique.Dispose()
                vAppHistorique = Nothing
            End If
        End If

        Return vValeurCalculee

    End Function


    ''' <summary>
    ''' This returns p_dureeCur unchanged when the task cannot be loaded or is finished. In those
    ''' cases p_dureeReglage keeps the caller's value.
    ''' </summary>
    Private Function f_IndusTache_Calcul_Duree_Tache_Prec(ByVal p_idTache As Long, _
                            ByVal p_idTachePrec As Long, _
                            ByVal p_dureeCur As Integer, _
                            ByRef p_dureeReglage As Integer) As Integer
        Dim vAppGestionTache As claAppGestionTache = Nothing
        Dim vDureeCur As Integer

        vDureeCur = p_dureeCur
        '#2010 782
        If claAppGestionTache.Factory(Me, p_idTache, vAppGestionTache, True) = False Then
            Return p_dureeCur
        End If

        '#2010 782
        '#2010 793 - Si la tâche sélectionnée est terminée, on ne prend pas en compte le temps de reglage
        If vAppGestionTache.Terminer = False Then
            ' The setup time depends on the previous task, so a setup of 15 plus a passage of 60
            ' gives 75.
            p_dureeReglage = vAppGestionTache.Temps_Reglage_Prevu(-1, p_idTachePrec)
            vDureeCur = p_dureeReglage + vAppGestionTache.Duree_Passage_Planifie
        Else
            vDureeCur = p_dureeCur
        End If

        Return vDureeCur

    End Function


    ''' <summary>
    ''' The end date is always computed from the task's own start date, on the calendar of the
    ''' resource at index Ressource. That index must lie within p_SRessource.
    ''' </summary>
    Private Sub f_IndusTache_Calcul_Date_Fin(ByRef p_STache() As TYPE_SURTACHE, _
                               ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                               ByRef p_numTache As Integer)
        '#2010 879 
        Dim vDuree As Integer = 0

        '#2010 879 
        '##1906 - Pour le calcul chronologique des dates, toujours partir de la date de début de la tâche qui
        'est elle-même calculée par cette fonction.
        p_STache(p_numTache).DateFin = _
         Me.Chrono.Calendrier_CalculerDateFin(p_STache(p_numTache).DateDebutTache, _
             vDuree + p_STache(p_numTache).Duree, p_SRessource(p_STache(p_numTache).Ressource).Calendar)

    End Sub

End Class
End Namespace
