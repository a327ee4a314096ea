''' <summary>
''' A command (scalar or non-query) on a claDataConnection. Parameters are declared with
''' AddParameter and their values set through ParameterValue before each execution.
''' </summary>
Public MustInherit Class claDataCommand
    Protected _Connection As claDataConnection
    ' In seconds.
    Protected _TimeOut As Integer = 30
    Protected _ErrorMsg As String = ""
    Protected _Result As Object = Nothing
    Protected _RowCount As Integer = -1
    ' Parameter name (trimmed, lower case) -> claBagParameter, and name -> value.
    Protected _BagParameters As New Hashtable
    Protected _ValParameters As New Hashtable

    Public Sub New(ByVal Connection As claDataConnection)
        _Connection = Connection
    End Sub

    Public ReadOnly Property Connection As claDataConnection
        Get
            Return _Connection
        End Get
    End Property

    Public MustOverride Property CommandText As String

    Public MustOverride Sub AddParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)

    Public MustOverride Function ExecuteScalar() As Boolean

    Public MustOverride Function ExecuteNonQuery() As Boolean

    ''' <summary>Value of a parameter declared with AddParameter, by the name given there.</summary>
    Public Property ParameterValue(Name As String) As Object
        Get
            Return _ValParameters(Name.Trim.ToLower)
        End Get
        Set(value As Object)
            _ValParameters(Name.Trim.ToLower) = value
        End Set
    End Property

    Public Property TimeOut As Integer
        Get
            Return _TimeOut
        End Get
        Set(value As Integer)
            _TimeOut = value
        End Set
    End Property

    Public ReadOnly Property ErrorMsg As String
        Get
            Return _ErrorMsg
        End Get
    End Property

    ''' <summary>The value read by the last ExecuteScalar.</summary>
    Public ReadOnly Property Result As Object
        Get
            Return _Result
        End Get
    End Property

    ''' <summary>True when the last ExecuteScalar found no value (no row, or NULL).</summary>
    Public ReadOnly Property NotFound As Boolean
        Get
            Return _Result Is Nothing OrElse IsDBNull(_Result)
        End Get
    End Property

    ''' <summary>Rows touched by the last ExecuteNonQuery; -1 otherwise.</summary>
    Public ReadOnly Property RowCount As Integer
        Get
            Return _RowCount
        End Get
    End Property

    Public Overridable Sub Cancel()
    End Sub
End Class
