' Holds a task id with its start date, and a comparer that orders and matches such items. An item
' with DateTime.MaxValue as its date counts as having no date. OrderItemEvidence sorts items by
' start date and falls back to task id when dates tie or one date is missing. It matches items by
' task id only, so sets and Distinct keep one item per task.
Namespace ObvaLio.AppLayer
Public Class claItemEvidence


#Region "Membres Privés"

    Private mcIdTache As Integer = -1
    ''' <summary>
    ''' MaxValue means no date; Compare then lets the task id decide instead of the date.
    ''' </summary>
    Private mcDateDebut As DateTime = DateTime.MaxValue

#End Region


#Region "Constructeurs"

    ''' <summary>
    ''' Créer une nouvelle instance claItemEvidence.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Créer une nouvelle instance de claItemEvidence.
    ''' </summary>
    ''' <param name="p_idTache">Indique l'Id de la tâche en évidence</param>
    Public Sub New(ByVal p_idTache As Integer,
                   ByVal p_dteTache As DateTime)
        mcIdTache = p_idTache
        mcDateDebut = p_dteTache
    End Sub

#End Region


#Region "Propriétés Publiques"

    ''' <summary>
    ''' Obtient ou définir l'Id de la tâche en évidence.
    ''' </summary>
    Public Property Id_Tache() As Integer
        Get
            Return mcIdTache
        End Get
        Set(ByVal valeur As Integer)
            mcIdTache = valeur
        End Set
    End Property
    Public Property Date_Debut() As DateTime
        Get
            Return mcDateDebut
        End Get
        Set(value As DateTime)
            mcDateDebut = value
        End Set
    End Property


#End Region
End Class
Public Class OrderItemEvidence
    Implements IComparer(Of claItemEvidence)
    Implements IEqualityComparer(Of claItemEvidence)

    Public Function Compare(x As claItemEvidence,
                            y As claItemEvidence) As Integer Implements IComparer(Of claItemEvidence).Compare

        Dim iRes As Integer
        Dim iResTache As Integer = x.Id_Tache.CompareTo(y.Id_Tache)
        Dim iResDate As Integer
        ' If either date is MaxValue, the date test counts as a tie. Example: x = (5, MaxValue)
        ' and y = (3, a real date) gives a date result of 0, then 5 vs 3 gives 1.
        If x.Date_Debut = DateTime.MaxValue Then
            iResDate = 0
        Else
            If y.Date_Debut = DateTime.MaxValue Then
                iResDate = 0
            Else
                iResDate = x.Date_Debut.CompareTo(y.Date_Debut)
            End If
        End If
        If iResDate <> 0 Then
            iRes = iResDate
        Else
            If iResTache = 0 Then
                iRes = 0
            Else
                iRes = iResTache
            End If
        End If
        Return iRes

    End Function

    ''' <summary>
    ''' The dates are ignored, so two items with the same id match even when their start dates
    ''' differ.
    ''' </summary>
    Public Overloads Function Equals(x As claItemEvidence,
                           y As claItemEvidence) As Boolean Implements IEqualityComparer(Of claItemEvidence).Equals
        Dim bRes As Boolean = False
        If x.Id_Tache = y.Id_Tache Then
            bRes = True
        Else
            bRes = False
        End If

        Return bRes
    End Function

    Public Overloads Function GetHashCode(obj As claItemEvidence) As Integer Implements IEqualityComparer(Of claItemEvidence).GetHashCode
        ' The id itself is the hash, which agrees with Equals because both use only the id.
        Return obj.Id_Tache
    End Function

End Class
End Namespace
