' Runs the planning automaton over a collection of task rows and exposes the date-window and link
' helpers it relies on. The main function picks a task per resource key. The key is the resource
' code, with " [*]" appended for tasks whose FLAG_TACHE_A_PLANIFIER is set. Each key goes through
' f_IndusTaches_NonChevauchement. When planning-aid mode is on, it then runs
' f_IndusTache_CalculAidePlanification_Limite and reports any task IDs left in _colTachesCycle.
' State is shared through SysRegistre dates and flags and through fields such as
' _tabRessourceAPlanifierVisible, _lstTachesDeplanifieesFull and _IndusDateMaxNodeImpacte, which
' are reset at the start of each run.
#Region "Imports"


Imports CalreVo.Kernel
Imports CalreVo.Ctl
#End Region

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

#Region "Déclarations"




#End Region

#Region "Evènements"



#End Region

#Region "Proprietés"


#End Region

#Region "Fonctions Publique"


	''' <summary>
	''' Returns -1 from the direct branch. On the other path every nonzero error is thrown through
	''' f_construireErreur, so it returns 0. The enum arguments are passed on through CBool, so an
	''' enum value of zero becomes False.
	''' </summary>
	Public Function IndusTache_AutomatePlanificationCollection(ByRef p_colTacheRef As Collection, ByVal p_MajAlertes As ePlanif_MajAlertes, ByVal p_Historisation As ePlanif_Historisation, ByVal p_ActivationManuelle As ePlanif_ActivationManuelle, Optional ByVal p_VerifVerrouillees As ePlanif_VerifVerrouillees = ePlanif_VerifVerrouillees.Sans) As Integer
		'

		Dim Erreur As Integer
		' Keys are the resource keys themselves; the Contains check before each Add keeps each key
		' once, so each resource key is processed once later.
		Dim colRessource As New Collection
		Dim pasopti As Boolean
		Dim Obj As dsTache.TACHERow
		Dim strKey As String
        Dim objTemp As dsTache.TACHERow = Nothing
		' Starts at Date.MaxValue so the first valid task always replaces it; objTemp then tracks
		' the earliest-starting task seen in the direct branch.
		Dim datTemp As Date = Date.MaxValue

		Dim oGestionTache As claAppGestionTache
		Dim oGestionTache1 As claAppGestionTache

		Dim Journal As claJournal = Nothing

		Dim chakub As Boolean

		Dim SW As System.Diagnostics.Stopwatch = Nothing
		Dim swGlobal As System.Diagnostics.Stopwatch = Nothing

        ' Cleared on every call so resources recorded by a previous run do not leak into this one.
        _tabRessourceAPlanifierVisible.Clear()
		_lstTachesDeplanifieesFull = New List(Of Long)

		' Maps each resource key to its earliest-starting task; a key added only from a linked
		' gamme has no entry and yields Nothing below.
		Dim dico As New Dictionary(Of String, dsTache.TACHERow)

        ' SW measures the traced steps and is stopped and restarted around each phase so the
        ' journal shows cumulative elapsed times.
        If claGlobalInfo.ModeTrace Then
            SW = New System.Diagnostics.Stopwatch
            ' Si le mode Trace est active, ajout d'une entree au journal pour le debut de planification
            _oBag.AjouterJournalEtTrace("Aide à la planification -  Debut de la procédure", 0)
            SW.Start()
        End If
        If claGlobalInfo.ModeCalculTemps Then
            swGlobal = New System.Diagnostics.Stopwatch
            swGlobal.Start()
        End If

		' -------------------------------------------------------------------------------
		' Verif Tache deja changé dans le futur
		' -------------------------------------------------------------------------------

        If IsNothing(p_colTacheRef) = False Then

            ' Direct branch: taken when planning aid is off or the planning type is
            ' Service_Service; it processes tasks itself and returns without the aid calculation.
            If SysRegistre.Mode_Aide_Planification = False OrElse Type_Planning = eTypePlanning.Service_Service Then

                ' A VB array declared with upper bound Count holds Count+1 slots, so there is
                ' always room for one slot per distinct resource/flag pair.
                Dim Tempco(p_colTacheRef.Count) As dsTache.TACHERow

                Dim Position As Integer = 0
                Dim tot As Integer = 0
                Dim pos As Integer
                For Each Obj In p_colTacheRef

                    If IsNothing(Obj) = False AndAlso Obj.RowState <> DataRowState.Detached Then


                        pasopti = False

                        Dim chakbis As Boolean = False
                        ' Scans every slot for a task on the same resource with the same flag;
                        ' when the stored one starts later than Obj, its slot index is kept so Obj
                        ' can replace it.
                        For pos = 0 To Tempco.Length - 1
                            If IsNothing(Tempco(pos)) = False AndAlso Tempco(pos).COD_RESSOURCE = Obj.COD_RESSOURCE AndAlso Tempco(pos).FLAG_TACHE_A_PLANIFIER = Obj.FLAG_TACHE_A_PLANIFIER Then
                                pasopti = True
                                If Tempco(pos).DATE_DEBUT_TACHE > Obj.DATE_DEBUT_TACHE Then
                                    chakbis = True
                                    Position = pos
                                End If
                            End If
                        Next

                        If datTemp > Obj.DATE_DEBUT_TACHE Then
                            datTemp = Obj.DATE_DEBUT_TACHE
                            objTemp = Obj
                        End If

                        ' Example: A (R1, 10:00), B (R1, 08:00), C (R2, 09:00), all unflagged,
                        ' give slot 0 = A, then B replaces A, then slot 1 = C, with tot = 2; only
                        ' the earliest task per pair survives.
                        If pasopti = False Then
                            Tempco(tot) = Obj

                            tot = tot + 1
                        Else
                            If chakbis Then
                                Tempco(Position) = Obj
                            End If
                        End If

                    End If
                Next

                ' Empty slots beyond tot are Nothing and are skipped by the check below.
                For Each Obj In Tempco

                    If IsNothing(Obj) = False AndAlso Obj.RowState <> DataRowState.Detached Then
                        ' An unflagged task is processed on its plain resource. If
                        ' _blnTacheDeplanifier is true afterwards, the starred key is processed
                        ' too, and the resource is recorded once in
                        ' _tabRessourceAPlanifierVisible.
                        If Obj.FLAG_TACHE_A_PLANIFIER = False Then
                            Erreur = f_IndusTaches_NonChevauchement(Obj.COD_RESSOURCE, Obj, CBool(p_MajAlertes), CBool(p_Historisation), CBool(p_ActivationManuelle), CBool(p_VerifVerrouillees))

                            ' Se vérifie : a-t-on déplanifié la tâche
                            If _blnTacheDeplanifier Then
                                Erreur = f_IndusTaches_NonChevauchement(Obj.COD_RESSOURCE & " [*]", Obj, CBool(p_MajAlertes), CBool(p_Historisation), CBool(p_ActivationManuelle), CBool(p_VerifVerrouillees))
                                If Not _tabRessourceAPlanifierVisible.Contains(Obj.COD_RESSOURCE) Then _tabRessourceAPlanifierVisible.Add(Obj.COD_RESSOURCE)
                            End If
                        Else
                            ' Flagged tasks are processed only under the starred key.
                            Erreur = f_IndusTaches_NonChevauchement(Obj.COD_RESSOURCE & " [*]", Obj, CBool(p_MajAlertes), CBool(p_Historisation), CBool(p_ActivationManuelle), CBool(p_VerifVerrouillees))


                        End If
                    End If

                Next

                If claGlobalInfo.ModeTrace Then
                    SW.Stop()
                    _oBag.AjouterJournalEtTrace("Aide à la planification - Fin de la procédure : " & SW.Elapsed.ToString, 0)
                End If
                ' Returning here skips the shared non-overlap loop, the aid calculation and the
                ' Fin_AidePlanification event.
                Return -1
            Else
                If claGlobalInfo.ModeTrace Then
                    ' The journal file is opened only in this branch and only under trace mode.
                    Journal = New claJournal("log_AidePlanif.txt", False)
                End If

                ' L'aide à la planification est activée 
                ' -------------------------------------------------------------------------------
                ' Si le mode Trace est active, ajout d'une entree au journal pour le debut de planification
                ' -------------------------------------------------------------------------------
                If claGlobalInfo.ModeTrace Then
                    Journal.AjouterInfo("Debut Automate planification")
                End If

                colRessource = New Collection
                _IndusDateMaxNodeImpacte = Nothing
                chakub = False

                ' Creation de deux objets de gestion de tache utiles pour les differents appels 
                oGestionTache = New claAppGestionTache(_oBag, _
                                                        Me)
                oGestionTache1 = New claAppGestionTache(_oBag, _
                                                        Me)
                ' Both management objects are read-only and reused for every task; each is
                ' unloaded with Decharger after use so the next Factory call starts clean.
                oGestionTache.Lecture_Seule = True
                oGestionTache1.Lecture_Seule = True


                For Each Obj In p_colTacheRef
                    ' Unlike the direct branch, Deleted rows are skipped here as well as Detached
                    ' ones.
                    If IsNothing(Obj) = False AndAlso Obj.RowState <> DataRowState.Deleted AndAlso Obj.RowState <> DataRowState.Detached Then

                        'Balayage de la collection afin de noter les differents couples ressource date ayant une tache importante
                        strKey = Obj.COD_RESSOURCE

                        ' Flagged tasks get the " [*]" key so that they are handled separately
                        ' from the resource's ordinary tasks.
                        If Obj.FLAG_TACHE_A_PLANIFIER Then
                            strKey = strKey & " [*]"
                        End If

                        If colRessource.Contains(strKey) = False Then
                            colRessource.Add(strKey, strKey)
                        End If

                        ' Factory loads the task into oGestionTache; the real gamme is computed
                        ' only if it has not been loaded yet.
                        If claAppGestionTache.Factory(Me, Obj.ID_TACHE, oGestionTache, True) Then
                            If oGestionTache.GammeReel Is Nothing Then
                                oGestionTache.Recherche_Gamme_Reelle()
                            End If

                            ' Every other node of the task's real gamme contributes its resource's
                            ' plain code, so resources linked through the gamme are also run
                            ' through non-overlap.
                            For Each Gamm As sNoeudReel In oGestionTache.GammeReel
                                'recherche de tousles couple ressource date.
                                If Gamm.lngIdentifiant <> oGestionTache.Identifiant Then
                                    If claAppGestionTache.Factory(Me, Gamm.lngIdentifiant, oGestionTache1, True) Then
                                        If colRessource.Contains(oGestionTache1.Ressource.Enregistrement.COD_RESSOURCE) = False Then
                                            colRessource.Add(oGestionTache1.Ressource.Enregistrement.COD_RESSOURCE, oGestionTache1.Ressource.Enregistrement.COD_RESSOURCE)
                                        End If
                                    End If
                                    oGestionTache1.Decharger()
                                End If
                            Next
                        End If

                        ' Keeps the earliest-starting task per key; on equal start dates (>=) the
                        ' task seen later replaces the stored one.
                        If dico.ContainsKey(strKey) Then
                            If dico.Item(strKey).DATE_DEBUT_TACHE >= Obj.DATE_DEBUT_TACHE Then dico.Item(strKey) = Obj
                        Else
                            dico.Add(strKey, Obj)
                        End If

                        ' Decharger l'objet gestion de tache
                        oGestionTache.Decharger()

                        ' Set once any valid task was handled; this alone forces the aid
                        ' calculation below.
                        chakub = True

                    End If
                Next


            End If
        End If

        ' In the aid branch, processing reaches this shared loop; when p_colTacheRef is Nothing,
        ' colRessource is empty and the loop does nothing.
        If claGlobalInfo.ModeTrace Then
            SW.Stop()
            _oBag.AjouterJournalEtTrace("Aide à la planification - Debut des traitement de non chevauchement " & SW.Elapsed.ToString, 0)
            SW.Start()
        End If
		' engage un premier passage dans toutes les taches de l'écran concernées et ayant un chevauchement
        For Each strKey In colRessource
            objTemp = Nothing
            dico.TryGetValue(strKey, objTemp)
            Erreur = f_IndusTaches_NonChevauchement(strKey, objTemp, CBool(p_MajAlertes), CBool(p_Historisation), CBool(p_ActivationManuelle), CBool(p_VerifVerrouillees))

            If Erreur <> 0 Then

                Throw f_construireErreur(Erreur)
            End If
        Next
        If claGlobalInfo.ModeTrace Then
            SW.Stop()
            _oBag.AjouterJournalEtTrace("Aide à la planification - Fin des traitement de non chevauchement" & SW.Elapsed.ToString, 0)
            SW.Start()
        End If
		' pasopti is reused here as the calage flag: True under left calage, False otherwise.
		If SysRegistre.Mode_Aide_Planification Then

            If SysRegistre.Mode_Calage_Gauche Then

                pasopti = True

            Else


                pasopti = False

            End If


            'decouvre toutes les tâches à deplacer a paetir de la date debut plan
            If chakub OrElse _IndusDateMaxNodeImpacte >= SysRegistre.Date_Debut_Aide_Planification Then
                Erreur = f_IndusTache_CalculAidePlanification_Limite(pasopti, Nothing, CBool(p_MajAlertes), CBool(p_Historisation), CBool(p_ActivationManuelle), False)


                If Erreur <> 0 Then
                    Throw f_construireErreur(Erreur)

                End If
            End If

			' _colTachesCycle lists task IDs that the aid calculation could not move without a
			' cycle; each ID is loaded without read-only mode and appended to the message.
			If _colTachesCycle IsNot Nothing Then
				If _colTachesCycle.Count > 0 Then
                    oGestionTache = New claAppGestionTache(_oBag, _
                                                           Me)

                    If claGlobalInfo.ModeTrace Then
                        Journal.AjouterInfo("Automate planification : Cycle lors du déplacement")
                    End If

					Dim strMessage As String
					strMessage = "-------------------------------------------------------------------------"
					strMessage += System.Environment.NewLine

					For Each lngVal As Long In _colTachesCycle
                        If claAppGestionTache.Factory(Me, lngVal, oGestionTache, False) Then
                            strMessage += _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1793", "Machine : ") & oGestionTache.Code_Ressource & " ID ERP : " & oGestionTache.Identifiant_ERP & " - " & _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1805", " du ") & CStr(oGestionTache.Date_Debut_Tache) & _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1806", " au ") & CStr(oGestionTache.Date_Debut_Tache)
                            strMessage += System.Environment.NewLine
                        End If
                    Next

                    ' The localized text receives the task list through its %1 placeholder; the
                    ' same list is then copied to the clipboard.
                    Me.f_Afficher_Message(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1794", "Des cycles ont été détectés, veuillez contrôler le planning.%/La liste ci-dessous fournis les tâches concernées.%/%1%/Cette liste a été placée dans le presse papier", strMessage), _
                                          _oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1509", "Avertissement"), _
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    ' Clipboard failures are swallowed so the run still finishes, closes the
                    ' journal and raises its event.
                    Try
                        System.Windows.Forms.Clipboard.SetData(DataFormats.Text, strMessage)
                    Catch ex As Exception

                    End Try


                End If
            End If
        End If

        ' Closes and releases the journal opened in the aid branch.
        If claGlobalInfo.ModeTrace Then Journal.AjouterInfo("Fin Automate planification")
		If claGlobalInfo.ModeTrace Then Journal.Dispose()
		journal = Nothing

		' The total run time is kept in claGlobalInfo.DernierCalcul when timing mode is on.
		If claGlobalInfo.ModeCalculTemps Then
            swGlobal.Stop()
            claGlobalInfo.DernierCalcul = "Temps d'éxecution de l'automate d'aide à la planificiation : " & swGlobal.Elapsed.ToString
        End If

        If claGlobalInfo.ModeTrace Then
            SW.Stop()
            _oBag.AjouterJournalEtTrace("Aide à la planification - Fin de la procédure : " & SW.Elapsed.ToString, 0)
            _oBag.AjouterJournalEtTrace("---------", 0)
        End If

        ' Raised on every path that gets here, which excludes the direct -1 return and any thrown
        ' error.
        RaiseEvent Fin_AidePlanification(Me, EventArgs.Empty)

        ' Each nonzero result from the loop or the aid calculation threw earlier, so this value is
        ' 0 here.
        Return Erreur

    End Function

    ''' <summary>
    ''' Vérifier qu'aucune tâche ne chevauche une autre sur les ressources passées en paramètres
    ''' </summary>
    ''' <param name="p_lstRessources">Liste des ressources à traiter</param>
    ''' <returns>0 = aucun problème, -1 = aucune ressource trouvée</returns>
    ''' <remarks></remarks>
    Public Function IndusTache_NonChevauchementDesTaches(ByVal p_Alertes As ePlanif_MajAlertes, ByVal p_Histo As ePlanif_Historisation, _
                                                         ByVal p_ActivationManuelle As ePlanif_ActivationManuelle, _
                                                         Optional ByVal p_verifLock As ePlanif_VerifVerrouillees = ePlanif_VerifVerrouillees.Sans, _
                                                         Optional ByRef p_lstRessources As List(Of String) = Nothing) As Integer
        Dim tableRESSOURCE() As dsRessource.RESSOURCERow
        Dim exprFiltre As String

        ' With no list, every current resource row is checked. An empty list returns -1 without
        ' touching _lstTachesDeplanifieesFull.
        If p_lstRessources Is Nothing Then
            tableRESSOURCE = CType(_dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows), dsRessource.RESSOURCERow())
        Else
            If p_lstRessources.Count = 0 Then Return -1

            exprFiltre = String.Empty

            ' Builds a quoted IN list with apostrophes doubled for the filter syntax, e.g. ["A",
            ' "O'B"] gives 'A','O''B'.
            For i As Integer = 0 To p_lstRessources.Count - 1
                exprFiltre &= "'" & Replace(p_lstRessources(i), "'", "''") & "'"

                If i < p_lstRessources.Count - 1 Then
                    exprFiltre &= ","
                End If
            Next

            tableRESSOURCE = CType(_dsRessource.RESSOURCE.Select(_dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName & " IN (" & exprFiltre & ")", "", DataViewRowState.CurrentRows), dsRessource.RESSOURCERow())
        End If
        ' Reset before the loop so it reflects only this run.
        _lstTachesDeplanifieesFull = New List(Of Long)

        Dim intErreur As Integer

        ' Each resource is checked twice, first on its plain code and then on its " [*]" key; the
        ' first nonzero code is returned at once and later resources are left unchecked.
        For Each oRow As dsRessource.RESSOURCERow In tableRESSOURCE
            intErreur = f_IndusTaches_NonChevauchement_ALL(oRow.COD_RESSOURCE, _
                                                           Nothing, _
                                                           CBool(p_Alertes), _
                                                           CBool(p_Histo), _
                                                           CBool(p_ActivationManuelle), CBool(p_verifLock))


            If intErreur <> 0 Then
                Return intErreur
            End If

            intErreur = f_IndusTaches_NonChevauchement_ALL(oRow.COD_RESSOURCE & " [*]", _
                                                         Nothing, _
                                                         CBool(p_Alertes), _
                                                         CBool(p_Histo), _
                                                         CBool(p_ActivationManuelle), CBool(p_verifLock))

            If intErreur <> 0 Then
                Return intErreur
            End If
        Next

        Return 0
    End Function

#End Region

#Region "Fonction privées/Friend"

    ''' <summary>
    ''' An idMethodeReglage of 0 means none is set, so the expert setup method is looked up from the
    ''' affectation derived from the task's activity and resource; otherwise it is found by ID.
    ''' </summary>
    Private Function GetMethodeCalculReglage(ByRef p_Tache As TYPE_SURTACHE) As claAppGestionMethodeCalcul

        If p_Tache.idMethodeReglage = 0 Then
            Return _MethodesCalculPlanning.FindByAffectationType(claAppGestionMethodeCalcul.getAffectationFromActiviteRessource(p_Tache.RowTache.COD_ACTIVITE, p_Tache.RowTache.COD_RESSOURCE), eTypeMethodeCalcul.CalculReglageExpert)
        Else
            Return _MethodesCalculPlanning.FindByID(p_Tache.idMethodeReglage)
        End If

    End Function

    ''' <summary>
    ''' Returns the stored start or end of the ordonnancement window, depending on p_blnDebut.
    ''' </summary>
    Public Function IndusTache_GetDatesOrdonnancement(ByVal p_blnDebut As Boolean) As Date
        If p_blnDebut Then
            Return SysRegistre.Date_Debut_Ordonnancement
        Else
            Return SysRegistre.Date_Fin_Ordonnancement
        End If
    End Function

    ''' <summary>
    ''' Returns the stored start or end of the planning-aid window, depending on p_blnDebut.
    ''' </summary>
    Public Function IndusTache_GetDatesPlanification(ByVal p_blnDebut As Boolean) As Date
        If p_blnDebut Then
            Return SysRegistre.Date_Debut_Aide_Planification
        Else
            Return SysRegistre.Date_Fin_Aide_Planification
        End If
    End Function

    ''' <summary>
    ''' Changer les dates de la période de planification dans la BDD
    ''' </summary>
    ''' <param name="p_dateDebut">Date de début de période de planification</param>
    ''' <param name="p_dateFin">Date de fin de période de planification</param>
    ''' <returns>TRUE lorsque tous les traitements sont effectués convenablement</returns>
    ''' <remarks></remarks>
    Public Function IndusTache_ChangeDates(ByVal p_dateDebut As Date, _
                           ByVal p_dateFin As Date) As Boolean
        ' Becomes True only when a new end date is stored while left calage is on; it tells the
        ' aid calculation to use that calage.
        Dim p_blnCalage As Boolean = False

        ClearColModifTache() 'Appelée ici car sinon on risque de sauvegarder une tache modifiée par l'utilisateur avec les alertes d'aide planif désactivées (alertes jamais calculées)

        ' Rejects reversed ranges and ranges shorter than Delta_Jours_Ordonancement days; with a
        ' delta of 7, the 1st to the 5th gives a DateDiff of 4, so it returns False and nothing is
        ' stored.
        If p_dateDebut > p_dateFin OrElse _
           DateDiff(Microsoft.VisualBasic.DateInterval.Day, _
                    p_dateDebut, _
                    p_dateFin) < SysRegistre.Delta_Jours_Ordonancement Then
            Return False
        End If

        ' #12/31/1899# means "leave unchanged", so either bound can be updated alone; stored dates
        ' pass through DateTimeTools.DateTimeInMinutes.
        If p_dateDebut <> #12/31/1899# Then SysRegistre.Date_Debut_Ordonnancement = DateTimeTools.DateTimeInMinutes(p_dateDebut)

        If p_dateFin <> #12/31/1899# Then
            SysRegistre.Date_Fin_Ordonnancement = DateTimeTools.DateTimeInMinutes(p_dateFin)

            If SysRegistre.Mode_Calage_Gauche = True Then
                p_blnCalage = True
            End If
        End If

        ' The aid calculation's result is not checked: True means aid mode was on and it ran.
        ' False here means aid mode was off, though the dates were still stored.
        If SysRegistre.Mode_Aide_Planification Then
            Dim intResult As Integer
            intResult = f_IndusTache_CalculAidePlanification_Limite(p_blnCalage, _
                                                                    Nothing, True, False, False, False)

            Return True
        Else
            Return False
        End If
    End Function

    Public Function IndusTache_ChangeDatesOrdonnancement(ByVal p_Date As Date, _
                           ByVal p_blnDebut As Boolean) As Boolean
        Dim dateTempo As Date


        ' Removes only the seconds component: 10:15:42 becomes 10:15:00 before any comparison or
        ' storage.
        dateTempo = p_Date.AddSeconds(-p_Date.Second)

        ' The sentinel date means no value was given, so nothing changes.
        If p_Date = #12/31/1899# Then Return False

        If p_blnDebut Then
            ' A new start must lie inside the planning-aid window (bounds included) and strictly
            ' before the current ordonnancement end; otherwise a warning is shown and False is
            ' returned.
            If dateTempo >= SysRegistre.Date_Debut_Aide_Planification AndAlso _
               dateTempo <= SysRegistre.Date_Fin_Aide_Planification Then

                If dateTempo < SysRegistre.Date_Fin_Ordonnancement Then
                    SysRegistre.Date_Debut_Ordonnancement = DateTimeTools.DateTimeInMinutes(dateTempo)
                Else
                    Me.f_Afficher_Message(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1338", "La date de début d'ordonnancement ne peut pas être placée après la date de fin d'ordonnancement"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Else
                Me.f_Afficher_Message(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1339", "La date de début d'ordonnancement doit être placée entre les dates de l'aide à la planification"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Else
            ' A new end must lie inside the planning-aid window (bounds included) and strictly
            ' after the current ordonnancement start.
            If dateTempo >= SysRegistre.Date_Debut_Aide_Planification AndAlso _
               dateTempo <= SysRegistre.Date_Fin_Aide_Planification Then

                If dateTempo > SysRegistre.Date_Debut_Ordonnancement Then
                    SysRegistre.Date_Fin_Ordonnancement = DateTimeTools.DateTimeInMinutes(dateTempo)
                Else
                    Me.f_Afficher_Message(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1340", "La date de fin d'ordonnancement ne peut pas être placée avant la date de début d'ordonnancement"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            Else
                Me.f_Afficher_Message(_oBag.Local.GetText(CInt(My.Resources.ID_RES), "_#1341", "La date de fin d'ordonnancement doit être placée entre les dates de l'aide à la planification"), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Depth-first walk over the link table in both directions, collecting every task connected to
    ''' p_rowTache into p_table keyed by ID_TACHE. The ContainsKey checks stop revisits, so cycles
    ''' terminate. The starting task is added only if a link leads back to it. Deleted or detached
    ''' tasks are neither added nor traversed.
    ''' </summary>
    Public Sub IndusTache_trouverGamme(ByRef p_rowTache As dsTache.TACHERow, _
                                       ByRef p_table As System.Collections.Hashtable)
        Dim r0 As dsTache.TACHERow
        Dim r1 As dsLien.LIENRow

        Dim expr As String


        'Trouver tout d'abord les prédécesseurs
        expr = (dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName + " = " + CStr(p_rowTache.ID_TACHE))

        ' Predecessors are links whose destination is this task; each new source is added before
        ' recursing so that it is not visited twice.
        For Each r1 In CType(dsLien.LIEN.Select(expr, "", DataViewRowState.CurrentRows), dsLien.LIENRow())

            If Not p_table.ContainsKey(r1.ID_TACHE_SOURCE) Then
                'Chargement de la tache 
                r0 = dsTache.TACHE.FindByID_TACHE(r1.ID_TACHE_SOURCE)

                If r0 IsNot Nothing Then
                    If Not (r0.RowState = DataRowState.Deleted Or r0.RowState = DataRowState.Detached) Then
                        p_table.Add(r0.ID_TACHE, r0)
                        IndusTache_trouverGamme(r0, p_table)

                    End If
                End If

            End If
        Next


        'Trouver maintenant les successeurs
        expr = (dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName + " = " + CStr(p_rowTache.ID_TACHE))

        ' Successors are links whose source is this task, handled the same way.
        For Each r1 In CType(dsLien.LIEN.Select(expr, "", DataViewRowState.CurrentRows), dsLien.LIENRow())


            If Not p_table.ContainsKey(r1.ID_TACHE_DESTINATION) Then
                'Chargement de la tache 
                r0 = dsTache.TACHE.FindByID_TACHE(r1.ID_TACHE_DESTINATION)

                If r0 IsNot Nothing Then
                    If Not (r0.RowState = DataRowState.Deleted Or r0.RowState = DataRowState.Detached) Then
                        p_table.Add(r0.ID_TACHE, r0)
                        IndusTache_trouverGamme(r0, p_table)
                    End If
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Turns off planning aid and both calage directions together, so no calage flag stays on
    ''' without aid mode.
    ''' </summary>
    Public Sub IndusTache_Desactiver_AidePlanif_et_Calage()
        _oSysRegistre.Mode_Aide_Planification = False
        _oSysRegistre.Mode_Calage_Droite = False
        _oSysRegistre.Mode_Calage_Gauche = False
    End Sub


#End Region

End Class
End Namespace
