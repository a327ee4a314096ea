' Holds a user's saved choice for a configurable list (planning identifier, list number and
' directory) and round-trips it through a string dictionary.
Namespace ObvaLio
Public Class claPreferenceUtilisateurListeParametrable

    Private _intIdentifiant As Integer
    Private _strPlanning As String
    Private _strRepertoire As String

    Public Sub New()
    End Sub

    Public Property Planning() As String
        Get
            Return Me._strPlanning
        End Get
        Set(ByVal Value As String)
            Me._strPlanning = Value
        End Set
    End Property

    Public Property Identifiant() As Integer
        Get
            Return Me._intIdentifiant
        End Get
        Set(ByVal Value As Integer)
            Me._intIdentifiant = Value
        End Set
    End Property

    Public Property Repertoire() As String
        Get
            Return Me._strRepertoire
        End Get
        Set(ByVal Value As String)
            Me._strRepertoire = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike New, which leaves 0 and Nothing, this sets the list number to -1 and both strings to
    ''' empty.
    ''' </summary>
    Public Sub Reinitialiser()
        Me._intIdentifiant = -1
        Me._strPlanning = String.Empty
        Me._strRepertoire = String.Empty
    End Sub

    ''' <summary>
    ''' Keys differ from property names: Planning is written under Identifiant_Planning and
    ''' Identifiant, converted to text, under Identifiant_Liste.
    ''' </summary>
    Public Function Serialize() As Generic.Dictionary(Of String, String)
        Dim oDico As New Generic.Dictionary(Of String, String)

        oDico.Add("Identifiant_Planning", Me._strPlanning)
        oDico.Add("Identifiant_Liste", Me._intIdentifiant)
        oDico.Add("Repertoire", Me._strRepertoire)

        Return oDico
    End Function

    ''' <summary>
    ''' Unknown keys are ignored, and a missing key leaves its field unchanged. A non-numeric
    ''' Identifiant_Liste value throws when converted to Integer.
    ''' </summary>
    Public Sub Deserialize(ByVal p_Dico As Generic.Dictionary(Of String, String))
        Dim oKeyValue As Generic.KeyValuePair(Of String, String)

        For Each oKeyValue In p_Dico
            Select Case oKeyValue.Key
                Case "Identifiant_Planning"
                    Me._strPlanning = CType(oKeyValue.Value.Clone, String)
                Case "Identifiant_Liste"
                    Me._intIdentifiant = CType(oKeyValue.Value.Clone, Integer)
                Case "Repertoire"
                    Me._strRepertoire = CType(oKeyValue.Value.Clone, String)
            End Select
        Next

    End Sub

End Class
End Namespace
