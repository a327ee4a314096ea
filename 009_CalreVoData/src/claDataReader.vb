''' <summary>
''' A forward-only reader on a claDataConnection. The Get* methods answer the type's default
''' value for a NULL or missing column.
''' </summary>
Public MustInherit Class claDataReader
    ''' <summary>
    ''' The connection this reader runs on. The constructor below does not set it, so each derived
    ''' reader assigns it itself, as claSQLReader does.
    ''' </summary>
    Protected _Connection As claDataConnection
    ' In seconds.
    Protected _TimeOut As Integer = 30
    ''' <summary>
    ''' Read through ErrorMsg. claSQLReader clears it at each ExecuteReader and fills it when that
    ''' call fails.
    ''' </summary>
    Protected _ErrorMsg As String = ""
    ' Parameter name (trimmed, lower case) -> claBagParameter, and name -> value.
    Protected _BagParameters As New Hashtable
    Protected _ValParameters As New Hashtable

    ''' <summary>
    ''' Takes no connection, unlike claDataCommand. The connection and the timeout are left for the
    ''' derived reader to set.
    ''' </summary>
    Public Sub New()
    End Sub

    Public ReadOnly Property Connection As claDataConnection
        Get
            Return _Connection
        End Get
    End Property

    Public MustOverride Property CommandText As String
    Default Public MustOverride ReadOnly Property Item(ByVal i As Integer) As Object
    Public MustOverride ReadOnly Property HasRows As Boolean

    Public MustOverride Function ExecuteReader() As Boolean
    Public MustOverride Sub AddParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
    Public MustOverride Function Read() As Boolean
    Public MustOverride Function NextResult() As Boolean
    Public MustOverride Sub Close()
    Public MustOverride Function IsDBNull(i As Integer) As Boolean
    Public MustOverride Function GetBoolean(i As Integer) As Boolean
    Public MustOverride Function GetByte(i As Integer) As Byte
    Public MustOverride Function GetInt16(i As Integer) As Short
    Public MustOverride Function GetInt32(i As Integer) As Integer
    Public MustOverride Function GetInt64(i As Integer) As Long
    Public MustOverride Function GetString(i As Integer) As String
    Public MustOverride Function GetDecimal(i As Integer) As Decimal
    Public MustOverride Function GetDateTime(i As Integer) As Date

    ''' <summary>Value of a parameter declared with AddParameter, by the name given there.</summary>
    Public Property ParameterValue(Name As String) As Object
        Get
            ' A name that was never declared reads back Nothing, since a Hashtable answers Nothing
            ' for a missing key. Example: after AddParameter("@Id", ...), ParameterValue("@ID")
            ' returns the empty string stored at declaration until a value is set.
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

    Public Overridable Sub Cancel()
    End Sub
End Class
