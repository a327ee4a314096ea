' Wraps Oracle Managed Data Access behind the application's generic connection, reader and command
' base classes. ClaOmdaConnection owns the OracleConnection and at most one OracleTransaction,
' tracked by _TransactionStarted. ClaOmdaReader and ClaOmdaCommand each build their own
' OracleCommand on that connection and attach the connection's transaction at every execution, but
' only while one is started. SQL is written with @name placeholders, rewritten to :name, and
' values are bound by name after AddParameter registers them. Open has to be called before
' creating readers or commands, because their constructors capture the OracleConnection object
' current at that moment, and a later Open replaces it with a new one.
Imports Oracle.ManagedDataAccess.Client

Public Class ClaOmdaConnection
	Inherits claDataConnection
	Private cnOmda As OracleConnection
	Private trOmda As OracleTransaction
	''' <summary>
	''' Maps each eDataType to an OracleDbType by position: AddParameter indexes it with CInt(Type),
	''' so entry 0 serves enum value 0 and this order must follow the enum's order; values past the
	''' thirteenth entry raise IndexOutOfRangeException.
	''' </summary>
	Public Shared OracleDataType() As OracleDbType = {OracleDbType.NVarchar2, OracleDbType.Date, OracleDbType.Decimal,
								                     OracleDbType.Decimal, OracleDbType.Decimal, OracleDbType.Decimal,
								                     OracleDbType.Decimal, OracleDbType.Decimal, OracleDbType.Decimal,
								                     OracleDbType.NClob, OracleDbType.Blob, OracleDbType.IntervalDS,
								                     OracleDbType.TimeStampTZ
}


	ReadOnly Property OracleConnection As OracleConnection
		Get
			Return (cnOmda)
		End Get
	End Property

	ReadOnly Property OracleTransaction As OracleTransaction
		Get
			Return (trOmda)
		End Get
	End Property

	''' <summary>
	''' Sets defaults only; Open reads these fields to build the connection string, so they have to
	''' be set before it is called.
	''' </summary>
	Public Sub New()
		Me._DataEngine = eDataEngine.OracleManagedDataAccess
		Me._UserId = "appuser"
		Me._UserPassword = ""
		Me._DataSourceName = ""
		Me._DataBaseName = ""
	End Sub

	Public Overrides Function Open() As Boolean
		' Reopening first closes and disposes the previous connection, which also clears the
		' transaction flag.
		If Not cnOmda Is Nothing Then Close()
		cnOmda = New OracleConnection
		Me._TransactionStarted = False
		' A zero timeout falls back to 15 seconds, so _TimeOut 0 yields CONNECTION_TIMEOUT=15 in
		' the string below.
		If Me._TimeOut = 0 Then Me._TimeOut = 15
		cnOmda.ConnectionString = "DATA SOURCE=" & Me._DataSourceName & ";USER ID=" & Me._UserId & ";PASSWORD=" & Me._UserPassword & ";CONNECTION_TIMEOUT=" & Me._TimeOut.ToString
		Try
			cnOmda.Open()
			Return (True)
		Catch ex As OracleException
			Me._ErrorMsg = SetErrorMsg(ex)
			' On failure the new connection is closed and disposed, so IsReady reports False and
			' the reason is left in _ErrorMsg.
			Close()
			Return (False)
		Catch ex As Exception
			Me._ErrorMsg = ex.Message
			Close()
			Return (False)
		End Try
	End Function

	Public Overrides Sub Close()
		If Not cnOmda Is Nothing Then
			Try
				If cnOmda.State = ConnectionState.Open Then
					cnOmda.Close()
					' Waits one second after closing an open connection, before disposing it.
					System.Threading.Thread.Sleep(1000)
				End If
				' Any error while closing or disposing is swallowed, so Close never throws.
				cnOmda.Dispose()
			Catch
			End Try
		End If
		' Cleared even when there was no connection, so a later BeginTransaction is allowed.
		Me._TransactionStarted = False
	End Sub

	Public Overrides Function IsReady() As Boolean
		If cnOmda Is Nothing Then Return (False)
		Return (cnOmda.State = ConnectionState.Open)
	End Function

	Public Overrides Function BeginTransaction() As Boolean
		' Only one transaction at a time; a second request fails without touching the current one.
		If Me._TransactionStarted Then
			Me._ErrorMsg = "Una transazione è già attiva ed aperta"
			Return (False)
		Else
			Try
				' If Open was never called cnOmda is Nothing, and the resulting exception lands in
				' the generic Catch below.
				trOmda = cnOmda.BeginTransaction()
				Me._TransactionStarted = True
				Return (True)
			Catch ex As OracleException
				Me._ErrorMsg = SetErrorMsg(ex)
				Return (False)
			Catch ex As Exception
				Me._ErrorMsg = ex.Message
				Return (False)
			End Try
		End If
	End Function

	Public Overrides Function Commit() As Boolean
		If Not Me._TransactionStarted Then
			Me._ErrorMsg = "Non è attiva una transazione aperta (non è stato richiesto inizio-transazione)"
			Return (False)
		Else
			Try
				trOmda.Commit()
				Me._TransactionStarted = False
				Return (True)
			Catch ex As OracleException
				Me._ErrorMsg = SetErrorMsg(ex)
				' A failed commit is followed by a rollback whose own errors are ignored, and the
				' flag is cleared either way so a new transaction can begin.
				Try
					trOmda.Rollback()
				Catch
				End Try
				Me._TransactionStarted = False
				Return (False)
			Catch ex As Exception
				Me._ErrorMsg = ex.Message
				Try
					trOmda.Rollback()
				Catch
				End Try
				Me._TransactionStarted = False
				Return (False)
			End Try
		End If
	End Function

	Public Overrides Sub Rollback()
		If Me._TransactionStarted Then
			' Unlike Commit, rollback errors are not caught: they reach the caller and the flag
			' stays set.
			trOmda.Rollback()
			Me._TransactionStarted = False
		End If
	End Sub

	''' <summary>
	''' Besides returning the message with the Oracle error number appended, records that number in
	''' _ErrorCode, so every Oracle failure path here updates both.
	''' </summary>
	Public Function SetErrorMsg(ByVal e As OracleException) As String
		SetErrorMsg = e.Message & "  [Codice errore = " & CStr(e.Number)
		Me._ErrorCode = e.Number
	End Function

	''' <summary>
	''' Gives variable-size types an explicit Size, NClob 4000 and NVarchar2 256; every other type
	''' keeps its default.
	''' </summary>
	Public Sub Set_size_Parameter(ByRef p_OracleParam As OracleParameter)
		Select Case p_OracleParam.OracleDbType
			Case OracleDbType.NClob
				p_OracleParam.Size = 4000
			Case OracleDbType.NVarchar2
				p_OracleParam.Size = 256
		End Select
	End Sub

End Class

''' <summary>
''' Typed getters return a default instead of throwing for a null column or an index past
''' FieldCount.
''' </summary>
Public Class ClaOmdaReader
	Inherits claDataReader
	Private aReader As OracleDataReader
	Private cmOmda As OracleCommand

	Public Overrides Property CommandText As String
		Get
			Return cmOmda.CommandText
		End Get
		Set(value As String)
			' Every @ becomes :, turning @name placeholders into Oracle's :name bind syntax; an @
			' inside a literal is changed too.
			cmOmda.CommandText = value.Replace("@", ":")
		End Set
	End Property

	Default Public Overrides ReadOnly Property Item(ByVal i As Integer) As Object
		Get
			Return aReader(i)
		End Get
	End Property

	Public Overrides ReadOnly Property HasRows As Boolean
		Get
			Return aReader.HasRows
		End Get
	End Property


	Public Sub New(connection As ClaOmdaConnection)
		cmOmda = New OracleCommand
		cmOmda.Connection = connection.OracleConnection
		' Command timeout in seconds, applied to the OracleCommand at each execution.
		Me._TimeOut = 900
		' Binding by name lets parameters be added in any order relative to their placeholders.
		cmOmda.BindByName = True
		Me._Connection = connection
	End Sub

	Public Overrides Function ExecuteReader() As Boolean
		Me._ErrorMsg = ""
		' The transaction is read at each execution, not at construction, so the same object
		' follows the connection into and out of transactions.
		If Me._Connection.TransactionStarted Then
			cmOmda.Transaction = CType(Me._Connection, ClaOmdaConnection).OracleTransaction
		Else
			cmOmda.Transaction = Nothing
		End If
		cmOmda.CommandTimeout = Me._TimeOut
		If Me._ValParameters.Count > 0 Then
			Dim p As IDictionaryEnumerator
			p = Me._ValParameters.GetEnumerator
			While p.MoveNext
				' Keys are lower-cased but keep the @, while parameter names had it removed;
				' stripping it here makes them match, so key "@id" finds parameter "id".
				cmOmda.Parameters(p.Key.Replace("@", "")).Value = p.Value
			End While
		End If
		Try
			' aReader serves Read, Item and the getters until Close; before any successful
			' execution it is Nothing and those calls fail.
			aReader = cmOmda.ExecuteReader()
			Return (True)
		Catch ex As OracleException
			Me._ErrorMsg = CType(Me._Connection, ClaOmdaConnection).SetErrorMsg(ex)
			Return (False)
		Catch ex As Exception
			Me._ErrorMsg = ex.Message
			Return (False)
		End Try
	End Function

	Public Overrides Sub AddParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim p As New OracleParameter
		' Name is trimmed, lower-cased and stripped of @, so " @CustId " becomes "custid"; the key
		' stored in _ValParameters keeps the @.
		p.ParameterName = Name.Trim.ToLower.Replace("@", "")
		p.OracleDbType = CalreVo.Data.ClaOmdaConnection.OracleDataType(CInt(Type))
		p.SourceColumn = Column.Trim
		' Chooses whether the original or the current row value feeds the parameter when it is
		' used against a DataRow column.
		p.SourceVersion = IIf(Original = True, DataRowVersion.Original, DataRowVersion.Current)
		cmOmda.Parameters.Add(p)
		' The value starts as an empty string; each execution copies whatever is stored under this
		' key into the parameter.
		Me._ValParameters.Add(Name.Trim.ToLower, "")
	End Sub

	Public Overrides Function Read() As Boolean
		Return (aReader.Read)
	End Function

	Public Overrides Function NextResult() As Boolean
		Return (aReader.NextResult)
	End Function

	Public Overrides Sub Close()
		If Not aReader Is Nothing Then
			aReader.Close()
		End If
	End Sub

	Public Overrides Function IsDBNull(i As Integer) As Boolean
		' Indexes past the last column count as null rather than raising, so optional columns can
		' be probed.
		If i >= aReader.FieldCount Then
			Return (True)
		Else
			Return (aReader.IsDBNull(i))
		End If
	End Function

	Public Overrides Function GetBoolean(i As Integer) As Boolean
		If i >= aReader.FieldCount Then
			Return (False)
		Else
			If aReader.IsDBNull(i) Then
				Return (False)
			Else
				' Numeric columns are read as Decimal and converted; any nonzero value, such as 2,
				' gives True.
				Return (CBool(aReader.GetDecimal(i)))
			End If
		End If
	End Function

	Public Overrides Function GetByte(i As Integer) As Byte
		If i >= aReader.FieldCount Then
			Return (0)
		Else
			If aReader.IsDBNull(i) Then
				Return (0)
			Else
				' CByte throws OverflowException outside 0 to 255, as for 300; these conversions
				' round halves to even, so 2.5 gives 2 and 3.5 gives 4.
				Return (CByte(aReader.GetDecimal(i)))
			End If
		End If
	End Function

	Public Overrides Function GetInt16(i As Integer) As Short
		If i >= aReader.FieldCount Then
			Return (0)
		Else
			If aReader.IsDBNull(i) Then
				Return (0)
			Else
				Return (CShort(aReader.GetDecimal(i)))
			End If
		End If
	End Function

	Public Overrides Function GetInt32(i As Integer) As Integer
		If i >= aReader.FieldCount Then
			Return (0)
		Else
			If aReader.IsDBNull(i) Then
				Return (0)
			Else
				Return (CInt(aReader.GetDecimal(i)))
			End If
		End If
	End Function

	Public Overrides Function GetInt64(i As Integer) As Long
		If i >= aReader.FieldCount Then
			Return (0)
		Else
			If aReader.IsDBNull(i) Then
				Return (0)
			Else
				Return (CLng(aReader.GetDecimal(i)))
			End If
		End If
	End Function

	Public Overrides Function GetString(i As Integer) As String
		If i >= aReader.FieldCount Then
			Return ("")
		Else
			If aReader.IsDBNull(i) Then
				Return ("")
			Else
				Return (aReader.GetString(i))
			End If
		End If
	End Function

	Public Overrides Function GetDecimal(i As Integer) As Decimal
		If i >= aReader.FieldCount Then
			Return (0)
		Else
			If aReader.IsDBNull(i) Then
				Return (0)
			Else
				Return (aReader.GetDecimal(i))
			End If
		End If
	End Function

	Public Overrides Function GetDateTime(i As Integer) As Date
		If i >= aReader.FieldCount Then
			Return (Date.MinValue)
		Else
			If aReader.IsDBNull(i) Then
				Return (Date.MinValue)
			Else
				' Null and out-of-range columns both yield Date.MinValue, indistinguishable from a
				' stored value of that date.
				Return (aReader.GetDateTime(i))
			End If
		End If
	End Function

	Public Overrides Sub Cancel()
		' Runs the base cancel first, then asks Oracle to stop the statement running on this
		' command.
		MyBase.Cancel()
		If Not cmOmda Is Nothing Then
			cmOmda.Cancel()
		End If
	End Sub

End Class
''' <summary>
''' Runs scalar and non-query statements, reporting outcomes through _Result, _RowCount and
''' _ErrorMsg.
''' </summary>
Public Class ClaOmdaCommand
	Inherits claDataCommand
	Private cmOmda As OracleCommand

	Public Sub New(ByVal Connection As ClaOmdaConnection)
		MyBase.New(Connection)
		cmOmda = New OracleCommand
		cmOmda.Connection = Connection.OracleConnection
		Me._TimeOut = 900
		cmOmda.BindByName = True
		Me._Connection = Connection
	End Sub
	Public Overrides Property CommandText As String
		Get
			Return cmOmda.CommandText
		End Get
		Set(value As String)
			cmOmda.CommandText = value.Replace("@", ":")
		End Set
	End Property

	Public Overrides Sub AddParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim p As New OracleParameter
		p.ParameterName = Name.Trim.ToLower.Replace("@", "")
		p.OracleDbType = CalreVo.Data.ClaOmdaConnection.OracleDataType(CInt(Type))
		p.SourceColumn = Column.Trim
		p.SourceVersion = IIf(Original = True, DataRowVersion.Original, DataRowVersion.Current)
		' Unlike the reader's AddParameter, sizes NClob and NVarchar2 parameters through the
		' connection.
		CType(Me._Connection, ClaOmdaConnection).Set_size_Parameter(p)
		cmOmda.Parameters.Add(p)
		Me._ValParameters.Add(Name.Trim.ToLower, "")
	End Sub

	Public Overrides Function ExecuteScalar() As Boolean
		Me._ErrorMsg = ""
		Me._Result = Nothing
		' -1 means no row count is known; ExecuteScalar leaves it there and puts its value in
		' _Result.
		Me._RowCount = -1
		If Me._Connection.TransactionStarted Then
			cmOmda.Transaction = CType(Me._Connection, ClaOmdaConnection).OracleTransaction
		Else
			cmOmda.Transaction = Nothing
		End If
		cmOmda.CommandTimeout = Me._TimeOut
		If Me._ValParameters.Count > 0 Then
			Dim p As IDictionaryEnumerator
			p = Me._ValParameters.GetEnumerator
			While p.MoveNext
				cmOmda.Parameters(p.Key.Replace("@", "")).Value = p.Value
			End While
		End If
		Try
			Me._Result = cmOmda.ExecuteScalar()
			Return (True)
		Catch ex As OracleException
			Me._ErrorMsg = CType(Me._Connection, ClaOmdaConnection).SetErrorMsg(ex)
			Return (False)
		Catch ex As Exception
			Me._ErrorMsg = ex.Message
			Return (False)
		End Try
	End Function

	Public Overrides Function ExecuteNonQuery() As Boolean
		Me._ErrorMsg = ""
		Me._Result = Nothing
		Me._RowCount = -1
		If Me._Connection.TransactionStarted Then
			cmOmda.Transaction = CType(Me._Connection, ClaOmdaConnection).OracleTransaction
		Else
			cmOmda.Transaction = Nothing
		End If
		cmOmda.CommandTimeout = Me._TimeOut
		If Me._ValParameters.Count > 0 Then
			Dim p As IDictionaryEnumerator
			p = Me._ValParameters.GetEnumerator
			While p.MoveNext
				Dim sParameter As String = p.Key.Replace("@", "")
				' Empty strings are sent as a single space, so "" becomes " "; non-string values,
				' DBNull included, pass unchanged.
				If TypeOf p.Value Is String AndAlso Not IsDBNull(p.Value) Then
					If p.Value.ToString.Length = 0 Then
						cmOmda.Parameters(sParameter).Value = " "
					Else
						cmOmda.Parameters(sParameter).Value = p.Value
					End If
				Else
					cmOmda.Parameters(sParameter).Value = p.Value
				End If
				Select Case CType(Me._Connection, ClaOmdaConnection).DataContext
					' In the FoxProNetwork context each "|" in a string value is replaced with the
					' character of code 199 before sending.
					Case eDataContext.FoxProNetwork ' modifica per FOX
						If TypeOf cmOmda.Parameters(sParameter).Value Is String AndAlso Not IsDBNull(cmOmda.Parameters(sParameter).Value) Then
							cmOmda.Parameters(sParameter).Value = cmOmda.Parameters(sParameter).Value.ToString.Replace("|", Chr(199))
						End If
				End Select
			End While
		End If
		Try
			' On failure _RowCount stays -1 and _ErrorMsg holds the reason.
			Me._RowCount = cmOmda.ExecuteNonQuery()
			Return (True)
		Catch ex As OracleException
			Me._ErrorMsg = CType(Me._Connection, ClaOmdaConnection).SetErrorMsg(ex)
			Return (False)
		Catch ex As Exception
			Me._ErrorMsg = ex.Message
			Return (False)
		End Try
	End Function

	Public Overrides Sub Cancel()
		MyBase.Cancel()
		If Not cmOmda Is Nothing Then
			cmOmda.Cancel()
		End If
	End Sub

End Class
