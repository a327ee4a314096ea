' Works out the earliest start and latest end dates of the gamme a task belongs to. claAppColGamme
' caches each gamme it builds and maps every task id in it to that gamme, so later lookups for
' tasks of the same gamme skip the search. The row and id overloads do not use that cache: they
' load the task through claAppGestionTache.Factory and read its Debut_Gamme and Fin_Gamme
' constraint dates. The namespace also holds an iCalendar event property bag with enums for status
' and classification.
Namespace ObvaLio
	Public Class claAppCalculCharge

		Private pc_Ressource As claAppGestionRessource
		Private pc_oPlanning As AppLayer.claAppPlanning

		Public Sub New(ByRef p_oplanning As AppLayer.claAppPlanning, ByRef p_Ressource As claAppGestionRessource)
			Me.pc_Ressource = p_Ressource
			Me.pc_oPlanning = p_oplanning
		End Sub

		Public Function Calcul_Charge(ByVal p_dteDebut As Date, ByVal p_dteFin As Date) As Boolean
			Return True
		End Function

	End Class
	Public Class claAppColGamme

		Private m_Dict_Des_Gammes As SortedList(Of Integer, AppLayer.claAppGamme)
		''' <summary>
		''' Maps a task id to the identifier of the cached gamme that contains it, which is a key of
		''' m_Dict_Des_Gammes.
		''' </summary>
		Private m_Dict_Id_Des_Tache_Des_Gammes As SortedDictionary(Of Integer, Integer)
		Private pc_oPlanning As AppLayer.claAppPlanning
		Private pc_oBag As claBag

		Public Sub New(ByRef p_oBag As claBag, ByRef p_Planning As AppLayer.claAppPlanning)
			pc_oBag = p_oBag
			pc_oPlanning = p_Planning
			m_Dict_Des_Gammes = New SortedList(Of Integer, AppLayer.claAppGamme)
			m_Dict_Id_Des_Tache_Des_Gammes = New SortedDictionary(Of Integer, Integer)
		End Sub
		Public Function GetDatesReellesTaches(ByRef p_rowTache As dsTache1.TACHERow _
		 , ByRef p_DateDebutPlusTot As Date _
		 , ByRef p_DateFinPlusTard As Date _
		 ) As Boolean

			Return GetDatesReellesTaches(p_rowTache.ID_TACHE, p_DateDebutPlusTot, p_DateFinPlusTard)
		End Function
		Public Function GetDatesReellesTaches(ByRef p_IdTache As Integer _
		 , ByRef p_DateDebutPlusTot As Date _
		 , ByRef p_DateFinPlusTard As Date _
		 ) As Boolean

			Dim Tache As New claAppGestionTache(pc_oBag, pc_oPlanning)
			' Both branches return, so the body runs once. False means Factory could not load the
			' task, and the ByRef dates are then left unassigned.
			While True

				If claAppGestionTache.Factory(pc_oPlanning, p_IdTache, Tache, True) = True Then
					p_DateDebutPlusTot = Tache.GetDateContrainte(eTypeContrainte.Debut_Gamme, -1)
					p_DateFinPlusTard = Tache.GetDateContrainte(eTypeContrainte.Fin_Gamme, -1)
					Tache.Decharger()
					Return True

				Else
					Return False
				End If

				Exit While
			End While
		End Function
		Public Function GetDatesReellesTaches(ByRef p_Tache As claAppGestionTache _
		  , ByRef p_DateDebutPlusTot As Date _
		  , ByRef p_DateFinPlusTard As Date) As Boolean
			Dim Gamme_Cour As AppLayer.claAppGamme
			Try
				' Cache hit: the task was registered when its gamme was first searched, so its
				' dates come straight from that gamme.
				If m_Dict_Id_Des_Tache_Des_Gammes.ContainsKey(p_Tache.Enregistrement.ID_TACHE) Then
					With m_Dict_Des_Gammes.Item(m_Dict_Id_Des_Tache_Des_Gammes.Item(p_Tache.Enregistrement.ID_TACHE))
						p_DateDebutPlusTot = .GetDatePlusTot
						p_DateFinPlusTard = .GetDatePlusTard
					End With
				Else
					' The new gamme is built with Count + 1, so with two gammes cached it gets 3.
					Gamme_Cour = New AppLayer.claAppGamme(pc_oBag, pc_oPlanning, m_Dict_Des_Gammes.Count + 1)
					'Fixe la gamme de la tache.
					If Gamme_Cour.RechercheDatesReelleSurGamme(p_Tache) Then
						m_Dict_Des_Gammes.Add(Gamme_Cour.Identifiant, Gamme_Cour)
						' Registers every task of the gamme. A task id that is already mapped
						' makes Add throw, and the Catch turns that into False.
						For Each IdD As Integer In Gamme_Cour.Tableau_Tache
							m_Dict_Id_Des_Tache_Des_Gammes.Add(IdD, Gamme_Cour.Identifiant)
						Next
						p_DateDebutPlusTot = Gamme_Cour.GetDatePlusTot
					Else
						Gamme_Cour.Dispose()
						Return False
					End If

					p_DateFinPlusTard = Gamme_Cour.GetDatePlusTard
				End If

			Catch ex As Exception
				' Any exception, whether from the search or from registration, gives False. The
				' ByRef dates may already hold values set earlier in this call.
				Return False
			End Try

			Gamme_Cour = Nothing
			Return True

		End Function
	End Class
	Public Class claICS_File

	End Class
	Public Class claICS_EventItem
		''' <summary>
		''' Each property mirrors the iCalendar event field of the same name, and STATUS and
		''' CLASSIFICATION use the enums below.
		''' </summary>
		Public Property CREATED As Date
		Public Property DTSTART As Date
		Public Property DTEND As Date
		Public Property DTSTAMP As Date
		Public Property SUMMARY As String
		Public Property LOCATION As String
		Public Property CATEGORIES As String
		Public Property [STATUS] As eICSStatutItem
		Public Property DESCRIPTION As String
		Public Property TRANSP As String
		Public Property SEQUENCE As String
		Public Property UID As String
		Public Property LAST_MODIFICATION As Date
		Public Property [CLASSIFICATION] As eICSClassificationItem
		Public Property ORGANIZER As String
		Public Property PRIORITY As Integer
		Public Property DURATION As Integer
		Public Property GEOGRAPHIC_LATITUDE As Double
		Public Property GEOGRAPHIC_LONGITUDE As Double
		Public Property URL As String
		Public Property RECURID As String
		Public Property ATTENDEE As String
	End Class
	Public Enum eICSClassificationItem
		[Public]
		[Private]
		Confidential
	End Enum
	''' <summary>
	''' Members follow the iCalendar STATUS values, with underscores where those values have
	''' hyphens.
	''' </summary>
	Public Enum eICSStatutItem
		Tentative
		Confirmed
		Cancelled
		Needs_Action
		Completed
		In_Process
		Draft
		Final
	End Enum
End Namespace
