' Wraps an Informix command so callers can write SQL with named @ parameters, set their values by
' name and get a Boolean success result instead of an exception. AddParameter declares each name
' in the inherited bags. On the first run, the connection's ExtractParameters turns those names
' into positional IfxParameters and rewrites the text with '?'. Every run then copies the current
' values across by name, joins the connection's open transaction if any, and leaves failures in
' _ErrorMsg.
Imports IBM.Data.Informix

Public Class claIfxCommand
    Inherits Calrevo.Data.claDataCommand

    Private _oIfxCommand As IfxCommand
    ''' <summary>
    ''' Set after the first successful extraction and never cleared, so extraction happens once per
    ''' instance; by then CommandText already holds the '?' form.
    ''' </summary>
    Private _ParametersOK As Boolean = False


    Public Sub New(ByVal Connection As claIfxConnection)
        MyBase.New(Connection)

        Me._oIfxCommand = New IfxCommand
        ' The connection's IfxConnection object is captured here, and Open on the connection
        ' creates a new one, so the command must be built after the connection is opened.
        Me._oIfxCommand.Connection = Connection.IfxConnection
        ' Seconds, so 900 allows fifteen minutes.
        Me._oIfxCommand.CommandTimeout = 900
        Me._Connection = Connection
    End Sub

    Public Overrides Property CommandText() As String
        Get
            Return Me._oIfxCommand.CommandText
        End Get
        Set(ByVal Value As String)
            Me._oIfxCommand.CommandText = Value
        End Set
    End Property

    Public Overrides Sub AddParameter(ByVal Name As String, ByVal Column As String, ByVal Type As eDataType, Optional ByVal Original As Boolean = False)
        Dim oBagParameter As claBagParameter

        oBagParameter = New claBagParameter

        ' Keys are trimmed and lower-cased and must keep the leading '@', because
        ' ExtractParameters reads names from the '@' onward; declaring the same name twice throws
        ' from Hashtable.Add.
        oBagParameter.Name = Name.Trim.ToLower
        oBagParameter.type = Type
        oBagParameter.Column = Column.Trim
        oBagParameter.Original = Original

        Me._BagParameters.Add(oBagParameter.Name, oBagParameter)
        ' Each declared parameter starts with an empty-string value, which is sent if the caller
        ' never sets one.
        Me._ValParameters.Add(oBagParameter.Name, "")
    End Sub

    Public Overrides Function ExecuteScalar() As Boolean
        Me._ErrorMsg = ""
        Me._Result = Nothing
        Me._RowCount = -1

        ' Checked on every call, so a command created outside a transaction still joins one begun
        ' later.
        If Me._Connection.TransactionStarted Then
            Me._oIfxCommand.Transaction = CType(Me._Connection, claIfxConnection).IfxTransaction
        Else
            Me._oIfxCommand.Transaction = Nothing
        End If

        If Not Me._ParametersOK Then
            If Not CType(Me._Connection, claIfxConnection).ExtractParameters(Me._oIfxCommand, Me._oIfxCommand.CommandText, Me._BagParameters) Then
                Me._ErrorMsg = "[Internal Error] extraction des parametres IfxCommand : " & Me._oIfxCommand.CommandText
                Return False
            End If
            Me._ParametersOK = True
        End If

        If Me._ValParameters.Count > 0 Then
            Dim enumBag As IDictionaryEnumerator
            enumBag = Me._ValParameters.GetEnumerator
            Do While enumBag.MoveNext
                ' Keys are the lower-case names, matching the ParameterName that ExtractParameters
                ' assigns.
                Me._oIfxCommand.Parameters(enumBag.Key).value = enumBag.Value
            Loop
        End If

        Try
            Me._Result = Me._oIfxCommand.ExecuteScalar
            Return True

        Catch ifxErr As IfxException
            Me._ErrorMsg = CType(Me._Connection, claIfxConnection).SetErrorMsg(ifxErr)
            Return False
        Catch err As Exception
            Me._ErrorMsg = err.Message
            Return False
        End Try
    End Function

    Public Overrides Function ExecuteNonQuery() As Boolean
        Me._ErrorMsg = ""
        Me._Result = Nothing
        Me._RowCount = -1

        If Me._Connection.TransactionStarted Then
            Me._oIfxCommand.Transaction = CType(Me._Connection, claIfxConnection).IfxTransaction
        Else
            Me._oIfxCommand.Transaction = Nothing
        End If

        If Not Me._ParametersOK Then
            If Not CType(Me._Connection, claIfxConnection).ExtractParameters(Me._oIfxCommand, Me._oIfxCommand.CommandText, Me._BagParameters) Then
                Me._ErrorMsg = "[Internal Error] extraction des parametres IfxCommand : " & Me._oIfxCommand.CommandText
                Return False
            End If
            Me._ParametersOK = True
        End If

        If Me._ValParameters.Count > 0 Then
            Dim enumBag As IDictionaryEnumerator
            enumBag = Me._ValParameters.GetEnumerator

            ' Only in Batch context is each euro sign in a string value replaced by Chr(&HC7)
            ' before sending; other values and contexts pass through unchanged.
            Select Case CType(Me._Connection, claIfxConnection).DataContext
                Case eDataContext.Batch
                    Do While enumBag.MoveNext
                        If TypeOf (enumBag.Value) Is String AndAlso Not IsDBNull(enumBag.Value) Then
                            Me._oIfxCommand.Parameters(enumBag.Key).Value = enumBag.Value.ToString.Replace("€", Chr(&HC7))
                        Else
                            Me._oIfxCommand.Parameters(enumBag.Key).Value = enumBag.Value
                        End If
                    Loop
                Case Else
                    Do While enumBag.MoveNext
                        Me._oIfxCommand.Parameters(enumBag.Key).Value = enumBag.Value
                    Loop
            End Select
        End If

        Try
            ' Holds the number of rows affected; it stays -1 when execution fails.
            Me._RowCount = Me._oIfxCommand.ExecuteNonQuery
            Return True

        Catch ifxErr As IfxException
            Me._ErrorMsg = CType(Me._Connection, claIfxConnection).SetErrorMsg(ifxErr)
            Return False
        Catch err As Exception
            Me._ErrorMsg = err.Message
            Return False
        End Try
    End Function

End Class
