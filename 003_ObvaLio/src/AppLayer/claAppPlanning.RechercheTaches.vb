' Searches a resource's rows in the in-memory TACHE table by date window, and re-chains those
' tasks after calendar dates change. Actualise_Tache_Changement_Calendrier maps each changed
' calendar to its resource, or to every resource for "BaseCalendar", and calls
' f_Actualise_Tache_Ressource_Calendrier once per date while updating the shared progress display.
' That function loads the tasks from the day onward through Recherche_Liste_Taches_SurJour, then
' walks them in start order so each begins where the previous one ended, pushing overlapped tasks
' past locked ones. The remaining members set the current task row held in _oTacheCourante, or
' forward to the non-overlap routine.
Imports System.Data.OleDb
Imports CalreVo.Kernel
Imports System.Collections.Generic
Imports System.Data
Imports ObvaLio.AppLayer

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot
#Region "liste de tache par ressource"
    ''' <summary>
    ''' Returns the resource's current rows with the given flag whose span covers the instant
    ''' p_Date, both bounds inclusive, ordered by start; e.g. a task from 08:00 to 12:00 matches
    ''' 12:00 but not 12:01.
    ''' </summary>
    Public Function Recherche_Liste_Taches(ByVal p_Date As Date, ByVal p_Code_Ressource As String, ByVal p_blnAplanifier As Boolean) As List(Of dsTache1.TACHERow)
        Dim L_Liste As New List(Of dsTache1.TACHERow)
        Dim L_Condition As String = String.Empty
        L_Condition = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName & " = " & SqlTools.PrepareString(p_Code_Ressource, True)
        L_Condition &= " AND "
        L_Condition &= dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName & " = " & p_blnAplanifier.ToString
        L_Condition &= " AND "
        L_Condition &= dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName & " <= " & SqlTools.PrepareDateTime(p_Date)
        L_Condition &= " AND "
        L_Condition &= dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & " >= " & SqlTools.PrepareDateTime(p_Date)
        Dim L_Liste_paliers() As dsTache1.TACHERow
        ' Only CurrentRows are searched, so deleted rows are skipped; the result list is empty
        ' when nothing matches.
        L_Liste_paliers = CType(_dsTache.TACHE.Select(L_Condition, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows), dsTache1.TACHERow())
        L_Liste.AddRange(L_Liste_paliers)
        Return L_Liste
    End Function
    ''' <summary>
    ''' With p_Etendue &gt; 0 the window runs from midnight of p_Date to midnight p_Etendue days
    ''' later, and a row matches when it lies inside it, spans all of it, or starts before its end
    ''' and ends at or after it. With p_Etendue &lt;= 0 only the lower bound remains, so every row
    ''' starting at or after that midnight matches. Example: 10 March 14:30 with p_Etendue 1 gives
    ''' 10 March 00:00 to 11 March 00:00.
    ''' </summary>
    Public Function Recherche_Liste_Taches_SurJour(ByVal p_Date As Date, ByVal p_Code_Ressource As String, ByVal p_blnAplanifier As Boolean, Optional p_Etendue As Integer = 1) As List(Of dsTache1.TACHERow)
        Dim L_Liste As New List(Of dsTache1.TACHERow)
        Dim L_Condition As String = String.Empty
        L_Condition = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName & " = " & SqlTools.PrepareString(p_Code_Ressource, True)
        L_Condition &= " AND "
        L_Condition &= dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName & " = " & p_blnAplanifier.ToString
        ' The two brackets opened here are closed by the two after the If block, so the filter
        ' stays balanced in both branches.
        L_Condition &= " AND (( "
        L_Condition &= dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName & " >= " & SqlTools.PrepareDateTime(p_Date.Date)
        If p_Etendue > 0 Then
            L_Condition &= " AND "
            L_Condition &= dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & " <= " & SqlTools.PrepareDateTime(p_Date.Date.AddDays(p_Etendue))
            L_Condition &= ") OR ( "
            L_Condition &= dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName & " <= " & SqlTools.PrepareDateTime(p_Date.Date)
            L_Condition &= " AND "
            L_Condition &= dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & " >= " & SqlTools.PrepareDateTime(p_Date.Date.AddDays(p_Etendue))
            L_Condition &= " ) "
            L_Condition &= " OR ( "
            L_Condition &= dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName & " < " & SqlTools.PrepareDateTime(p_Date.Date.AddDays(p_Etendue))
            L_Condition &= " AND "
            L_Condition &= dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & " >= " & SqlTools.PrepareDateTime(p_Date.Date.AddDays(p_Etendue))
        End If
        L_Condition &= " ) "
        L_Condition &= " ) "

        Dim L_Liste_paliers() As dsTache1.TACHERow

        L_Liste_paliers = CType(_dsTache.TACHE.Select(L_Condition, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows), dsTache1.TACHERow())
        L_Liste.AddRange(L_Liste_paliers)
        Return L_Liste
    End Function
    ''' <summary>
    ''' Returns the resource's current rows with the given flag that end at or after p_Date,
    ''' whatever their start, ordered by start.
    ''' </summary>
    Public Function Recherche_Liste_Taches_Suivante(ByVal p_Date As Date, ByVal p_Code_Ressource As String, ByVal p_blnAplanifier As Boolean) As List(Of dsTache1.TACHERow)
        Dim L_Liste As New List(Of dsTache1.TACHERow)
        Dim L_Condition As String = String.Empty
        L_Condition = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName & " = " & SqlTools.PrepareString(p_Code_Ressource, True)
        L_Condition &= " AND "
        L_Condition &= dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName & " = " & p_blnAplanifier.ToString
        L_Condition &= " AND "
        L_Condition &= dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName & " >= " & SqlTools.PrepareDateTime(p_Date)
        Dim L_Liste_paliers() As dsTache1.TACHERow
        L_Liste_paliers = CType(_dsTache.TACHE.Select(L_Condition, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows), dsTache1.TACHERow())
        L_Liste.AddRange(L_Liste_paliers)
        Return L_Liste
    End Function

    ''' <summary>
    ''' p_Liste maps a calendar code to its changed dates. Dates of a calendar matched to one
    ''' resource are sorted in place, reordering the caller's lists; "BaseCalendar" dates are used
    ''' in list order. L_DateBase and L_ListIgnore are shared by every call.
    ''' </summary>
    Public Sub Actualise_Tache_Changement_Calendrier(ByRef p_Liste As Dictionary(Of String, List(Of Date)))
        Dim l_code_ressource As String
        Dim L_DateBase As Date = Date.MaxValue
        Dim L_ListIgnore As List(Of Long) = New List(Of Long)
        Dim l_Progression As Boolean = False
        ' The progress display is started and stopped here only when no caller already has it
        ' open.
        If _oBag.Progression.Visible = False Then
            l_Progression = True
            _oBag.Progression.Start(_oBag.Local.GetText(CInt(My.Resources.Resources.ID_RES), "_#1525", "Actualisation des calendriers"))
            _oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(CInt(My.Resources.Resources.ID_RES), "_#1798", "Actualisation des tâches"))
        End If
        Dim t As Integer
        Dim tt As Integer = p_Liste.Count
        Dim i As Integer
        Dim j As Integer
        For Each l_calendrier As String In p_Liste.Keys
            ' A calendar used by several resources or by none yields an empty code and falls to
            ' the Else branch.
            l_code_ressource = f_getCodeRessourceByCalendrier(l_calendrier)
            If String.IsNullOrEmpty(l_code_ressource) = False Then
                p_Liste(l_calendrier).Sort()
                t = p_Liste(l_calendrier).Count
                i = 0
                For Each l_datecal As Date In p_Liste(l_calendrier)
                    L_DateBase = f_Actualise_Tache_Ressource_Calendrier(l_code_ressource, l_datecal, True, L_DateBase, L_ListIgnore)
                    ' i is read before it is incremented, so four dates show 0, 25, 50 and 75; an
                    ' empty list never reaches the division.
                    _oBag.Progression.ModifierProgression2(CShort(CType(i / t, Double) * 100), _oBag.Local.GetText(CInt(My.Resources.Resources.ID_RES), "_#1799", "Actualisation des tâches dates"))
                    i += 1
                Next
                j += 1
            Else
                ' p_Planifier is True for a matched calendar and False here, so the search selects
                ' rows whose to-plan flag is False there and True here.
                If l_calendrier = "BaseCalendar" Then
                    For Each vTempRes As claAppGestionRessource In claAppGestionRessource.GetListe(_oBag, Me)
                        t = p_Liste(l_calendrier).Count
                        i = 0
                        For Each l_datecal As Date In p_Liste(l_calendrier)
                            L_DateBase = f_Actualise_Tache_Ressource_Calendrier(vTempRes.Code_Ressource, l_datecal, False, L_DateBase, L_ListIgnore)
                            _oBag.Progression.ModifierProgression2(CShort(CType(i / t, Double) * 100), _oBag.Local.GetText(CInt(My.Resources.Resources.ID_RES), "_#1799", "Actualisation des tâches dates"))
                            i += 1
                        Next
                    Next
                End If
            End If
            ' j grows only for matched calendars; three of them show 33, 67 and 100.
            _oBag.Progression.ModifierProgression1(CShort(CType(j / tt, Double) * 100), _oBag.Local.GetText(CInt(My.Resources.Resources.ID_RES), "_#1798", "Actualisation des tâches"))
        Next
        If l_Progression Then
            _oBag.Progression.Stop()
        End If
    End Sub

    ''' <summary>
    ''' A code is returned only when exactly one resource uses the calendar; none or several give an
    ''' empty string.
    ''' </summary>
    Private Function f_getCodeRessourceByCalendrier(ByVal p_CodeCalendrier As String) As String
        Dim l_result As String
        Dim L_Row() As dsRessource0.RESSOURCERow = _dsRessource.RESSOURCE.FindByCodCalendrier(p_CodeCalendrier)
        If Not L_Row Is Nothing AndAlso L_Row.Length = 1 Then
            l_result = L_Row(0).COD_RESSOURCE
        Else
            l_result = String.Empty
        End If
        Return l_result
    End Function

    ''' <summary>
    ''' Returns the resource's calendar code, or an empty string when the resource is absent.
    ''' </summary>
    Private Function f_getCalendrierByCodeRessource(ByVal p_CodeRessource As String) As String
        Dim l_result As String
        Dim L_Row As dsRessource0.RESSOURCERow = _dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_CodeRessource)
        If Not L_Row Is Nothing Then
            l_result = L_Row.COD_CALENDRIER
        Else
            l_result = String.Empty
        End If
        Return l_result
    End Function

    ''' <summary>
    ''' The first task keeps its start, or moves to the next working time if unstarted and outside
    ''' it; each later task starts where the previous ended, until one starts after the running end
    ''' date. Each visited task's id is appended to p_ListDejaTraiter. The returned date equals
    ''' p_dteBase on every path.
    ''' </summary>
    Private Function f_Actualise_Tache_Ressource_Calendrier(ByVal p_CodeRessource As String, ByVal p_dteActualisee As Date, ByVal p_Planifier As Boolean, ByRef p_dteBase As Date, ByRef p_ListDejaTraiter As List(Of Long)) As Date
        Dim L_Tache As New claAppGestionTache(_oBag, Me)
        Dim L_TacheCourante As claAppGestionTache = Nothing
        Dim L_Modif As claModifTache = Nothing
        Dim L_DateBase As Date = Date.MinValue
        Dim L_ListeTache As List(Of dsTache1.TACHERow)
        Dim L_DateFin As Date = Date.MaxValue
        Dim L_IndexCourant As Integer = 0
        Dim L_TacheSuivante As claAppGestionTache = Nothing
        Dim L_DateDebut As Date = Date.MinValue
        Dim L_FindDeplacement As Boolean = False
        ' p_Etendue -1 drops the upper bound, selecting every task from that midnight onward.
        L_ListeTache = Recherche_Liste_Taches_SurJour(p_dteActualisee, p_CodeRessource, Not p_Planifier, -1)
        Dim l_Count As Integer = L_ListeTache.Count
        If p_dteBase <> Date.MinValue Then
            L_DateBase = p_dteBase
        End If
        If L_ListeTache.Count = 0 Then
            Return p_dteBase
        Else
            If Not claAppGestionTache.Factory(Me, L_ListeTache(0).ID_TACHE, L_Tache, True) Then
                Return p_dteBase
            End If
        End If
        ' L_TacheCourante is the next task, loaded ahead; since L_IndexCourant is incremented
        ' first, L_IndexCourant - 1 is L_Tache's own index.
        Do While Not L_Tache Is Nothing AndAlso L_Tache.EstCharger
            L_IndexCourant += 1
            L_FindDeplacement = False
            ' The change record is only added to _colModifTache at the end of the iteration, so an
            ' early return while loading the next task drops it.
            L_Modif = New claModifTache(CInt(L_Tache.Identifiant))
            L_Modif.ModifierTout()
            If L_IndexCourant <= L_ListeTache.Count - 1 Then
                If Not claAppGestionTache.Factory(Me, L_ListeTache(L_IndexCourant).ID_TACHE, L_TacheCourante, True) Then
                    Return p_dteBase
                End If
            Else
                L_TacheCourante = Nothing
            End If

            ' L_DateFin starts at Date.MaxValue, so the first task never stops the loop;
            ' afterwards a gap after the chain end stops the cascade.
            If L_Tache.Date_Debut_Tache > L_DateFin Then
                Exit Do
            End If
            ' A started task keeps its start date. Only the first task sets L_DateDebut, an unstarted
            ' one moved to the next working time if needed; after that, L_DateDebut comes from the
            ' previous task's end.
            If L_Tache.Commencer Then
                L_Tache.Recalcul_Tache()
                If L_DateDebut = Date.MinValue Then
                    L_DateDebut = L_Tache.Date_Debut_Tache
                End If
            Else
                If L_DateDebut = Date.MinValue Then
                    If Me.Chrono.Calendrier_IsWorktime(L_Tache.Date_Debut_Tache, L_Tache.GetCodeCalendrier) = False Then
                        L_DateDebut = Me.Chrono.Calendrier_GetStartOfNextWorktime(L_Tache.Date_Debut_Tache, L_Tache.GetCodeCalendrier)
                    Else
                        L_DateDebut = L_Tache.Date_Debut_Tache
                    End If
                End If
            End If
            ' A locked task outside working time is unlocked, then either moved to L_DateDebut
            ' with a DEPLACE_RENDRE_DISPO alert or unplanned with DEPLACEMENT_INTERDIT, depending
            ' on the registry option; when unplanned, L_FindDeplacement stops it from setting the
            ' chain end.
            If L_Tache.Verrouiller Then
                Dim L_Date As Date = L_Tache.Date_Debut_Tache
                If Chrono.Calendrier_IsWorktime(L_Date, L_Tache.GetCodeCalendrier) = False Then
                    If Me.SysRegistre.Planification_Gestion_Sans_Deplanification Then
                        L_Tache.Verrouiller = False
                        L_Tache.Assigne_Date_Debut_Tache(L_DateDebut, False)
                        L_Tache.Recalcul_Tache()
                        L_Tache.Alertes.Ajouter_Alerte(eFamille_Alerte.PLANIFICATION, eClasse_Alerte.INFO, eNumero_Alerte.DEPLACE_RENDRE_DISPO, 0, L_Tache.Date_Debut_Tache, L_Tache.Date_Fin_Tache)
                    Else
                        L_Tache.Verrouiller = False
                        L_Tache.Non_Planifier()
                        L_Tache.Recalcul_Tache()
                        L_Tache.Alertes.Ajouter_Alerte(eFamille_Alerte.PLANIFICATION, eClasse_Alerte.INFO, eNumero_Alerte.DEPLACEMENT_INTERDIT, 0, L_Tache.Date_Debut_Tache, L_Tache.Date_Fin_Tache)
                        L_FindDeplacement = True
                    End If
                Else
                    ' A locked task in working time keeps its dates; the backward walk starts at
                    ' the locked task itself and stops at the first earlier task ending at or
                    ' before its start.
                    Dim L_IndexVerouille As Integer = L_IndexCourant - 1
                    Dim L_IndexVerouilleSuivant As Integer = 0
                    Dim L_DateVérouille As Date = L_Tache.Date_Fin_Tache
                    If L_IndexVerouille >= 0 Then
                        If claAppGestionTache.Factory(Me, L_ListeTache(L_IndexVerouille).ID_TACHE, L_TacheSuivante, True) Then
                            ' Example: locked task at index 2; indexes 2 and 1 end after its
                            ' start, 0 does not, so L_IndexVerouilleSuivant ends at 1 and only
                            ' index 1 is moved. If the walk never enters, it stays 0 and the
                            ' forward loop starts at the first row.
                            While L_IndexVerouille >= 0 AndAlso L_TacheSuivante.Date_Fin_Tache > L_Tache.Date_Debut_Tache
                                L_IndexVerouilleSuivant = L_IndexVerouille
                                L_IndexVerouille -= 1
                                If L_IndexVerouille >= 0 Then
                                    If Not claAppGestionTache.Factory(Me, L_ListeTache(L_IndexVerouille).ID_TACHE, L_TacheSuivante, True) Then
                                        Exit While
                                    End If
                                End If

                            End While
                        End If
                    End If
                    ' Each overlapping task starts at L_DateVérouille, the end of the locked task
                    ' or of the task moved before it, stacking them past the locked task.
                    While L_IndexVerouilleSuivant < L_IndexCourant - 1
                        If claAppGestionTache.Factory(Me, L_ListeTache(L_IndexVerouilleSuivant).ID_TACHE, L_TacheSuivante, True) Then
                            L_TacheSuivante.Assigne_Date_Debut_Tache(L_DateVérouille, False)
                            L_TacheSuivante.Recalcul_Tache()
                            ' With the option set the moved task stays planned; without it, it is
                            ' unplanned after the move.
                            If Me.SysRegistre.Planification_Gestion_Sans_Deplanification Then
                                L_FindDeplacement = True
                                L_DateFin = L_DateVérouille
                                L_DateDebut = L_DateFin
                            Else
                                L_TacheSuivante.Non_Planifier()
                                L_TacheSuivante.Alertes.Ajouter_Alerte(eFamille_Alerte.PLANIFICATION, eClasse_Alerte.INFO, eNumero_Alerte.DEPLACEMENT_INTERDIT, 0, L_TacheSuivante.Date_Debut_Tache, L_TacheSuivante.Date_Fin_Tache)
                            End If
                            L_DateVérouille = L_TacheSuivante.Date_Fin_Tache
                            If L_TacheSuivante.Valider Then
                                L_TacheSuivante.EnregistrerFull(True, False)
                            End If
                        End If
                        L_IndexVerouilleSuivant += 1
                    End While
                    ' The next task then starts after the last pushed task; without the option the
                    ' chain end is taken from the locked task below.
                    If Me.SysRegistre.Planification_Gestion_Sans_Deplanification Then
                        L_FindDeplacement = True
                        L_DateFin = L_DateVérouille
                        L_DateDebut = L_DateFin
                    End If
                End If
            Else
                ' The task moves only when its end differs from the calendar end for L_DateDebut
                ' plus its duration; a 2-hour task at 08:00 ending 10:00 stays as it is.
                If L_Tache.Date_Fin_Tache <> Me.Chrono.Calendrier_CalculerDateFin(L_DateDebut, L_Tache.Duree_Tache, L_Tache.GetCodeCalendrier) Then
                    L_Tache.Assigne_Date_Debut_Tache(L_DateDebut, False)
                    L_Tache.Recalcul_Tache()
                End If
            End If
            If L_FindDeplacement = False Then
                L_DateFin = L_Tache.Date_Fin_Tache
                L_DateDebut = L_DateFin
            End If

            _colModifTache.Add(L_Modif)
            If L_Tache.Valider Then
                L_Tache.EnregistrerFull(True, False)
            End If
            p_ListDejaTraiter.Add(L_Tache.Identifiant)
            L_Tache = L_TacheCourante
        Loop
        Return L_DateBase
    End Function

    ''' <summary>
    ''' Always returns True.
    ''' </summary>
    Public Function Nouvelle_Tache(ByRef p_Tache As claAppGestionTache) As Boolean
        _oTacheCourante = p_Tache.Enregistrement
        Return True
    End Function
#End Region
#Region "selection de la tache Courante index/tache"

    Public Function Selectionner_Tache(ByVal p_Id As Integer) As Boolean
        ' The current task is replaced before the check, so an unknown id clears it and returns
        ' False.
        Me._oTacheCourante = Me.dsTache.TACHE.FindByID_TACHE(p_Id)
        If Me._oTacheCourante Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Nothing clears the current task and returns True; a detached row is refused and leaves the
    ''' current task unchanged.
    ''' </summary>
    Public Function Selectionner_Tache(ByRef p_tache As dsTache1.TACHERow) As Boolean
        If p_tache Is Nothing Then
            _oTacheCourante = Nothing
            Return True
        Else
            If p_tache.RowState = DataRowState.Detached Then
                Return False
            End If
            _oTacheCourante = p_tache
            Return True
        End If
    End Function

    ''' <summary>
    ''' Forwards every argument unchanged; p_verifLock defaults to False.
    ''' </summary>
    Private Function f_IndusTaches_NonChevauchement(ByVal p_RessourceID As String, ByRef p_TacheRef As dsTache1.TACHERow, ByVal p_Alertes As Boolean, ByVal p_Histo As Boolean, ByVal p_ActivationManuelle As Boolean, Optional p_verifLock As Boolean = False) As Integer
        Return f_IndusTaches_NonChevauchement_ALL(p_RessourceID, p_TacheRef, p_Alertes, p_Histo, p_ActivationManuelle, p_verifLock)
    End Function

#End Region
End Class
End Namespace
