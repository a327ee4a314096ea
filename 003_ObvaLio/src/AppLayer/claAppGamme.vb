Namespace ObvaLio.AppLayer

    Public Class claAppGamme
        Inherits claAppRoot

        Private _dDatePlusTot As Date

        Private _dDatePlusTard As Date

        Private _iIdentifiant As Integer

        Private _Tableau_Tache As New List(Of Integer)

        Private _AppPlanning As claAppPlanning

        ''' <summary>
        ''' Constructeur de la class des gammes de tache
        ''' </summary>
        ''' <param name="p_oBag">Une bag pour lectir les données venant de la DB</param>
        ''' <param name="p_oPlanning">Le planning dans lequel les gammes sont rattacher</param>
        ''' <param name="p_IdGamme">Lidentifiant de la gamme</param>
        Public Sub New(ByRef p_oBag As claBag, ByRef p_oPlanning As claAppPlanning, ByVal p_IdGamme As Integer)
            MyBase.New(p_oBag)
            _AppPlanning = p_oPlanning
            _iIdentifiant = p_IdGamme
        End Sub

        ''' <summary>
        ''' Date la plus tot de la gamme
        ''' </summary>
        Public ReadOnly Property GetDatePlusTot() As DateTime
            Get
                Return _dDatePlusTot
            End Get
        End Property
        ''' <summary>
        ''' Date la plus tard de la gamme
        ''' </summary>
        Public ReadOnly Property GetDatePlusTard() As DateTime
            Get
                Return _dDatePlusTard
            End Get
        End Property

        ''' <summary>
        ''' Liste des taches appartenant a la gamme
        ''' </summary>
        Public ReadOnly Property Tableau_Tache() As List(Of Integer)
            Get
                Return _Tableau_Tache
            End Get
        End Property
        ''' <summary>
        ''' Identifiant de la gamme
        ''' </summary>
        Public ReadOnly Property Identifiant() As Integer
            Get
                Return _iIdentifiant
            End Get
        End Property

        ''' <summary>
        ''' Recherche les date les plus tot et les plus tard dentre toutes les taches et prenant en compte les branche ou donc il y a jonction ou des branche qui sont "au echec"...
        ''' </summary>
        Public Function RechercheDatesReelleSurGamme(ByVal p_oTache As claAppGestionTache) As Boolean
            Dim iId As Integer = p_oTache.Enregistrement.ID_TACHE
            ' The list is kept between calls. Once a task is in this group, calling again with any
            ' member leaves the dates unchanged.
            If Not _Tableau_Tache.Contains(iId) Then
                ' Seeded from the start task, then only widened. Example: start 3–10 Mar with a
                ' destination of 1–15 Mar gives 1–15 Mar.
                _dDatePlusTot = p_oTache.GetDateDebutPlusTot
                _dDatePlusTard = p_oTache.GetDateFinPlusTard
                RechercheTachesPrecedente(iId, _dDatePlusTot, _dDatePlusTard, _Tableau_Tache)
            End If
            ' Always True, whether or not anything was searched.
            Return True
        End Function

        ''' <summary>
        ''' Recherche de façon recursive tous les tache dans le chemin de depart de p_iIdTache. La recherche est fait dans les deux sens avec les taches destination et les tache source.
        ''' </summary>
        Private Sub RechercheTachesPrecedente(ByVal p_iIdTache As Integer, ByRef p_dDateDebut As Date, ByRef p_dDateFin As Date, ByRef ListTachePrecedente As List(Of Integer))
            Dim dDateDebutTemp, dDateFinTemp As Date
            ' Each call makes its own instance and reuses it for every link at this level. Deeper
            ' calls never touch it.
            Dim oGammeTache As New claAppGestionTache(_oBag, _AppPlanning)
            oGammeTache.Lecture_Seule = True
            ' Links are followed both ways, so every link is seen from each end. Marking the task
            ' before recursing keeps a cycle or a back-link from recursing forever.
            If Not ListTachePrecedente.Contains(p_iIdTache) Then
                ListTachePrecedente.Add(p_iIdTache)

                For Each oRow As dsLien0.LIENRow In _AppPlanning.dsLien.LIEN.FindByID_TACHE_SOURCE(p_iIdTache)
                    If claAppGestionTache.Factory(_AppPlanning, oRow.ID_TACHE_DESTINATION, oGammeTache, True) Then
                        dDateDebutTemp = oGammeTache.GetDateDebutPlusTot
                        If p_dDateDebut = New Date(1900, 1, 1) Then
                            If dDateDebutTemp > New Date(1900, 1, 1) Then p_dDateDebut = dDateDebutTemp
                        ElseIf dDateDebutTemp > New Date(1900, 1, 1) AndAlso dDateDebutTemp < p_dDateDebut Then
                            p_dDateDebut = dDateDebutTemp
                        End If

                        dDateFinTemp = oGammeTache.GetDateFinPlusTard
                        If dDateFinTemp > p_dDateFin Then p_dDateFin = dDateFinTemp
                    End If
                    ' Recursion runs even when Factory fails, so the walk goes on past a task that
                    ' cannot be loaded.
                    RechercheTachesPrecedente(oRow.ID_TACHE_DESTINATION, p_dDateDebut, p_dDateFin, ListTachePrecedente)
                    oGammeTache.Decharger()
                Next

                For Each oRow As dsLien0.LIENRow In _AppPlanning.dsLien.LIEN.FindByID_TACHE_DESTINATION(p_iIdTache)
                    If claAppGestionTache.Factory(_AppPlanning, oRow.ID_TACHE_SOURCE, oGammeTache, True) Then
                        dDateDebutTemp = oGammeTache.GetDateDebutPlusTot
                        ' 1900-01-01 means "not set". A real date replaces it and the placeholder
                        ' never beats a real date. Example: current start 1900-01-01, source
                        ' starts 3 Mar → start becomes 3 Mar.
                        If p_dDateDebut = New Date(1900, 1, 1) Then
                            If dDateDebutTemp > New Date(1900, 1, 1) Then p_dDateDebut = dDateDebutTemp
                        ElseIf dDateDebutTemp > New Date(1900, 1, 1) AndAlso dDateDebutTemp < p_dDateDebut Then
                            p_dDateDebut = dDateDebutTemp
                        End If

                        dDateFinTemp = oGammeTache.GetDateFinPlusTard
                        If p_dDateFin = New Date(1900, 1, 1) Then
                            If dDateFinTemp > New Date(1900, 1, 1) Then p_dDateFin = dDateFinTemp
                        ElseIf dDateFinTemp > p_dDateFin Then
                            p_dDateFin = dDateFinTemp
                        End If
                    End If
                    RechercheTachesPrecedente(oRow.ID_TACHE_SOURCE, p_dDateDebut, p_dDateFin, ListTachePrecedente)
                    oGammeTache.Decharger()
                Next

            End If
        End Sub

    End Class

End Namespace
