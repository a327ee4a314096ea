' Runs a query and exposes the Informix data reader row by row, with typed getters that return a
' default instead of throwing for NULL or out-of-range columns. Parameters are declared, extracted
' once and filled by name, as in the command wrapper. HasRows peeks by reading a row, and Read
' hands that result back once, so both share a flag pair. The expected order is ExecuteReader,
' optionally HasRows, then Read in a loop, then Close.
Imports IBM.Data.Informix

Public Class claIfxReader
    Inherits Calrevo.Data.claDataReader

    Private _oIfxDataReader As IfxDataReader
    Private _oIfxCommand As IfxCommand
    ''' <summary>
    ''' Set after the first successful extraction and never cleared; later executions reuse the
    ''' parameters and the rewritten text.
    ''' </summary>
    Private _ParametersOK As Boolean = False
    ''' <summary>
    ''' Set by HasRows: this flag says a row was already read, and the next field keeps that Read's
    ''' result for the following Read call.
    ''' </summary>
    Private _Flag_HasRows_demande As Boolean = False
    Private _Retour_Read_HasRows As Boolean = False


    Public Overrides Property CommandText() As String
        Get
            Return Me._oIfxCommand.CommandText
        End Get
        Set(ByVal Value As String)
            Me._oIfxCommand.CommandText = Value
        End Set
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal i As Integer) As Object
        Get
            ' Returns the raw value, so NULL comes back as DBNull, unlike the typed getters.
            Return Me._oIfxDataReader(i)
        End Get
    End Property

    ' Vérifie que le Read a bien une Ligne
    ' Attention : le curseur de lecture est déjà positionné sur la première ligne lue
    Public Overrides ReadOnly Property HasRows() As Boolean
        Get
            Me._Flag_HasRows_demande = True
            ' Advances the cursor to answer, so calling HasRows twice in a row moves past one row.
            Me._Retour_Read_HasRows = Me._oIfxDataReader.Read
            Return Me._Retour_Read_HasRows
        End Get
    End Property


    Public Sub New(ByVal connection As claIfxConnection)
        MyBase.New()
        Me._oIfxCommand = New IfxCommand
        Me._oIfxCommand.CommandTimeout = 900
        ' The IfxConnection object is captured at construction, so the reader must be built after
        ' the connection is opened.
        Me._oIfxCommand.Connection = connection.IfxConnection
        Me._Connection = connection
    End Sub

    Public Overrides Function ExecuteReader() As Boolean
        Me._ErrorMsg = ""

        ' Cleared so that a HasRows result from an earlier execution is not replayed.
        Me._Flag_HasRows_demande = False
        Me._Retour_Read_HasRows = False

        If Me._Connection.TransactionStarted Then
            Me._oIfxCommand.Transaction = CType(Me._Connection, claIfxConnection).IfxTransaction
        Else
            Me._oIfxCommand.Transaction = Nothing
        End If

        If Not Me._ParametersOK Then
            If Not CType(Me._Connection, claIfxConnection).ExtractParameters(Me._oIfxCommand, Me._oIfxCommand.CommandText, Me._BagParameters) Then
                Me._ErrorMsg = "[Internal Error] extraction des parametres IfxReader : " & Me._oIfxCommand.CommandText
                Return False
            End If
            Me._ParametersOK = True
        End If

        If Me._ValParameters.Count > 0 Then
            Dim enumBag As IDictionaryEnumerator
            enumBag = Me._ValParameters.GetEnumerator
            Do While enumBag.MoveNext
                ' Keys are the lower-case declared names, matching the ParameterName set during
                ' extraction.
                Me._oIfxCommand.Parameters(enumBag.Key).value = enumBag.Value
            Loop
        End If

        Try
            Me._oIfxDataReader = Me._oIfxCommand.ExecuteReader
            Return True

        Catch ifxErr As IfxException
            Me._ErrorMsg = CType(Me._Connection, claIfxConnection).SetErrorMsg(ifxErr)
            Return False
        Catch err As Exception
            Me._ErrorMsg = err.Message
            Return False
        End Try
    End Function


    Public Overrides Sub AddParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oBagParameter As claBagParameter

        oBagParameter = New claBagParameter

        oBagParameter.Name = Name.Trim.ToLower
        oBagParameter.type = Type
        oBagParameter.Column = Column.Trim
        oBagParameter.Original = Original

        Me._BagParameters.Add(oBagParameter.Name, oBagParameter)
        Me._ValParameters.Add(oBagParameter.Name, "")
    End Sub

    Public Overrides Function Read() As Boolean
        ' After HasRows, the first Read returns the stored result without advancing, so the row
        ' that HasRows consumed is still seen; for a one-row result: HasRows True, Read True on
        ' that row, Read False.
        If Me._Flag_HasRows_demande Then
            Me._Flag_HasRows_demande = False
            Return Me._Retour_Read_HasRows
        End If

        Return Me._oIfxDataReader.Read
    End Function

    Public Overrides Function NextResult() As Boolean
        Return Me._oIfxDataReader.NextResult
    End Function

    Public Overrides Sub Close()
        ' Does nothing before the first successful ExecuteReader.
        If Not Me._oIfxDataReader Is Nothing Then
            Me._oIfxDataReader.Close()
        End If
    End Sub

    Public Overrides Function IsDBNull(ByVal i As Integer) As Boolean
        ' Indexes at or past FieldCount count as NULL; negative indexes reach the driver
        ' unchanged.
        If i >= Me._oIfxDataReader.FieldCount Then Return True
        Return Me._oIfxDataReader.IsDBNull(i)
    End Function

    Public Overrides Function GetByte(ByVal i As Integer) As Byte
        ' An out-of-range or NULL column gives 0; the string, Boolean and date getters below give
        ' "", False and Date's default value in the same cases.
        If i >= Me._oIfxDataReader.FieldCount Then Return 0
        If Me._oIfxDataReader.IsDBNull(i) Then Return 0
        Return Me._oIfxDataReader.GetByte(i)
    End Function

    Public Overrides Function GetInt16(ByVal i As Integer) As Short
        If i >= Me._oIfxDataReader.FieldCount Then Return 0
        If Me._oIfxDataReader.IsDBNull(i) Then Return 0
        Return Me._oIfxDataReader.GetInt16(i)
    End Function

    Public Overrides Function GetInt32(ByVal i As Integer) As Integer
        If i >= Me._oIfxDataReader.FieldCount Then Return 0
        If Me._oIfxDataReader.IsDBNull(i) Then Return 0

        ' Reads the value as Object and converts it with CInt, so decimal or smaller integer
        ' columns are accepted; a decimal rounds to even, e.g. 2.5 gives 2 and 3.5 gives 4.
        Dim val As Object = Me._oIfxDataReader.GetValue(i)
        If TypeOf (val) Is Integer Then
            Return CInt(val)
        Else
            Return CInt(val)
        End If
    End Function

    Public Overrides Function GetInt64(ByVal i As Integer) As Long
        If i >= Me._oIfxDataReader.FieldCount Then Return 0
        If Me._oIfxDataReader.IsDBNull(i) Then Return 0
        Return Me._oIfxDataReader.GetInt64(i)
    End Function

    Public Overrides Function GetString(ByVal i As Integer) As String
        If i >= Me._oIfxDataReader.FieldCount Then Return ""
        If Me._oIfxDataReader.IsDBNull(i) Then Return ""
        Return Me._oIfxDataReader.GetString(i)
    End Function

    Public Overrides Function GetBoolean(ByVal i As Integer) As Boolean
        If i >= Me._oIfxDataReader.FieldCount Then Return False
        If Me._oIfxDataReader.IsDBNull(i) Then Return False
        Return Me._oIfxDataReader.GetBoolean(i)
    End Function

    Public Overrides Function GetDecimal(ByVal i As Integer) As Decimal
        If i >= Me._oIfxDataReader.FieldCount Then Return 0
        If Me._oIfxDataReader.IsDBNull(i) Then Return 0
        Return Me._oIfxDataReader.GetDecimal(i)
    End Function

    Public Overrides Function GetDateTime(ByVal i As Integer) As Date
        ' Nothing here is Date.MinValue, the default of Date, not a null.
        If i >= Me._oIfxDataReader.FieldCount Then Return Nothing
        If Me._oIfxDataReader.IsDBNull(i) Then Return Nothing
        Return Me._oIfxDataReader.GetDateTime(i)
    End Function
End Class
