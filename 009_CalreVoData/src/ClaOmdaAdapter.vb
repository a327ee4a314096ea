' Wraps an Oracle managed data adapter behind the claDataAdapter base, which holds the SQL texts,
' parameter lists, connection and error state. Callers register table mappings and parameters; the
' build methods then turn those into INSERT, UPDATE and DELETE text. Fill, FillSchema and Update
' each copy the stored SQL into a command with literal substrings swapped, join the connection's
' open transaction if there is one, and run the adapter. They report failure by returning False
' and leaving the message in _ErrorMsg. ClaOmdaFillAdapter is a select-only variant that uses its
' own substitutions.
Imports Oracle.ManagedDataAccess.Client

Public Class ClaOmdaAdapter
	Inherits claDataAdapter
	''' <summary>
	''' The adapter holds these four commands for its whole life, so setting CommandText on them
	''' before each call is how the base-class SQL texts reach it.
	''' </summary>
	Private oda As OracleDataAdapter = New OracleDataAdapter()
	Private ocSelect As OracleCommand = New OracleCommand()
	Private ocUpdate As OracleCommand = New OracleCommand()
	Private ocInsert As OracleCommand = New OracleCommand()
	Private ocDelete As OracleCommand = New OracleCommand()
	Public Sub New(Connection As ClaOmdaConnection)
		MyBase.New(Connection)
		' Given in seconds; only Fill and Update copy it into CommandTimeout, so FillSchema runs
		' with the command's default timeout.
		_TimeOut = 900

		' Binding by name lets the ":name" placeholders in the built SQL match parameters in any
		' order, and lets Fill look up parameters by name.
		ocSelect.BindByName = True
		ocUpdate.BindByName = True
		ocInsert.BindByName = True
		ocDelete.BindByName = True

		ocSelect.Connection = Connection.OracleConnection
		ocUpdate.Connection = Connection.OracleConnection
		ocInsert.Connection = Connection.OracleConnection
		ocDelete.Connection = Connection.OracleConnection

		oda.SelectCommand = ocSelect
		oda.UpdateCommand = ocUpdate
		oda.InsertCommand = ocInsert
		oda.DeleteCommand = ocDelete

		' Later code casts this field back to ClaOmdaConnection to reach its transaction, error
		' formatting and parameter sizing.
		_Connection = Connection
	End Sub
	Public Overrides Function FillSchema(ByRef p_DataSet As DataSet, p_NewTableName As String) As Boolean
		' Replace returns a new string, so _SelectText keeps its "-ApplicationDB." text for later
		' calls; only this command sees "-DatawarehouseDB.".
		ocSelect.CommandText = _SelectText.Replace("-ApplicationDB.", "-DatawarehouseDB.")
		' A command left holding the transaction from an earlier call would otherwise reuse it, so
		' the transaction is set or cleared on every call.
		If _Connection.TransactionStarted Then
			ocSelect.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocSelect.Transaction = Nothing
		End If
		Try
			' SchemaType.Mapped applies oda.TableMappings. Select parameter values are not pushed
			' here, unlike in Fill.
			oda.FillSchema(p_DataSet, SchemaType.Mapped, p_NewTableName)
			Return True
		Catch oraex As OracleException
			' Oracle errors are formatted by the connection and other errors keep their message.
			' Unlike Fill, this method does not clear _ErrorMsg, _ErrorRow or _StackTrace first.
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Function FillSchema(ByRef p_DataTable As DataTable) As Boolean
		' Replace is case-sensitive, so only the lowercase "_resume" is swapped for "_schema".
		ocSelect.CommandText = _SelectText.Replace("_resume", "_schema")
		If _Connection.TransactionStarted Then
			ocSelect.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocSelect.Transaction = Nothing
		End If
		Try
			oda.FillSchema(p_DataTable, SchemaType.Mapped)
			Return True
		Catch oraex As OracleException
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Function Fill(p_Dataset As DataSet) As Boolean
		' A DataSet with no tables makes this indexer throw, and the exception reaches the caller
		' because this line is outside the Try.
		Dim _table As DataTable = p_Dataset.Tables(0)
		_ErrorMsg = ""
		_ErrorRow = Nothing
		_StackTrace.Clear()
		' Reverses the swap made by FillSchema(DataTable), this time writing "_Resume" with a
		' capital R.
		ocSelect.CommandText = _SelectText.Replace("_schema", "_Resume")
		If _Connection.TransactionStarted Then
			ocSelect.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocSelect.Transaction = Nothing
		End If
		ocSelect.CommandTimeout = _TimeOut
		' AddSelectParameter stores an empty string as each value, so a bind receives "" unless
		' that entry is overwritten before Fill.
		If _ValSelectParameters.Count > 0 Then
			Dim _idict As IDictionaryEnumerator = _ValSelectParameters.GetEnumerator()
			Do While _idict.MoveNext
				' The key has its "@" removed before the lookup, so it then equals the
				' parameter name given in AddSelectParameter. This loop runs outside the Try,
				' so an error here reaches the caller instead of _ErrorMsg.
				ocSelect.Parameters(_idict.Key.Replace(_PRELEXICAL_TAG, "")).Value = _idict.Value
			Loop
		End If
		Try
			oda.Fill(p_Dataset)
			Return True
		Catch oraex As OracleException
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Function Update(p_Dataset As DataSet) As Boolean
		' DataSet.Copy keeps row states, so the copy carries the same pending changes. The
		' normalising below never alters the caller's rows, and after a successful update the
		' caller's DataSet still shows its changes as pending.
		Dim dsAux As DataSet = p_Dataset.Copy
		Dim _table As DataTable = dsAux.Tables(0)
		_ErrorMsg = ""
		_ErrorRow = Nothing
		_StackTrace.Clear()

		' Only the write texts get "-ApplicationPrimaryDB."; the select text used by Fill is
		' untouched.
		ocUpdate.CommandText = _UpdateText.Replace("-ApplicationDB.", "-ApplicationPrimaryDB.")
		ocInsert.CommandText = _InsertText.Replace("-ApplicationDB.", "-ApplicationPrimaryDB.")
		ocDelete.CommandText = _DeleteText.Replace("-ApplicationDB.", "-ApplicationPrimaryDB.")
		If _Connection.TransactionStarted Then
			ocUpdate.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
			ocInsert.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
			ocDelete.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocUpdate.Transaction = Nothing
			ocInsert.Transaction = Nothing
			ocDelete.Transaction = Nothing
		End If
		ocUpdate.CommandTimeout = _TimeOut
		ocInsert.CommandTimeout = _TimeOut
		ocDelete.CommandTimeout = _TimeOut


		' Only Added and Modified rows are visited, so Deleted rows reach the delete command
		' unchanged. In a string column "" becomes _SPACE, while "abc" and DBNull are left as they
		' are.
		Dim dr As DataRow, dcl As DataColumn
		For Each dr In _table.Rows
			If dr.RowState = DataRowState.Added Or dr.RowState = DataRowState.Modified Then
				For Each dcl In _table.Columns
					If dcl.DataType Is GetType(System.String) Then
						If Not IsDBNull(dr.Item(dcl.ColumnName)) _
							AndAlso dr.Item(dcl.ColumnName).ToString.Length = 0 Then
							dr.Item(dcl.ColumnName) = _SPACE
						End If
					End If
				Next
			End If
		Next

		' Only in the eDataContext.Catalan context, every occurrence of _CA_CEDILLA_UC_UTF inside
		' a non-null string value is replaced by Chr(199). Other contexts skip this pass.
		Select Case CType(_Connection, ClaOmdaConnection).DataContext
			Case eDataContext.Catalan
				For Each dr In _table.Rows
					If dr.RowState = DataRowState.Added Or dr.RowState = DataRowState.Modified Then
						For Each dcl In _table.Columns
							If dcl.DataType Is GetType(System.String) Then
								If Not IsDBNull(dr.Item(dcl.ColumnName)) _
									AndAlso dr.Item(dcl.ColumnName).ToString.IndexOf(_CA_CEDILLA_UC_UTF) > -1 Then
									dr.Item(dcl.ColumnName) = dr.Item(dcl.ColumnName).ToString.Replace(_CA_CEDILLA_UC_UTF, Chr(199))
								End If
							End If
						Next
					End If
				Next
		End Select
		Try
			' The adapter routes each row by its state: Added rows go to ocInsert, Modified rows
			' to ocUpdate and Deleted rows to ocDelete. It fills each parameter from the row by
			' SourceColumn and SourceVersion.
			oda.Update(dsAux)
			Return True
		Catch oraex As OracleException
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Sub AddTableMappings(DatasetTable As String)
		' The counter is raised before the test, so the bare "MapCol" name appears only if it was
		' -1 beforehand; from 0 the names run MapCol1, MapCol2 and so on. The build methods take
		' their table name from the first mapping only.
		_IdxTableMappings += 1
		Dim DatasetColumn As String = IIf(_IdxTableMappings = 0, "MapCol", "MapCol" & _IdxTableMappings.ToString)
		oda.TableMappings.Add(DatasetColumn, DatasetTable)
	End Sub

	Public Overrides Sub AddSelectParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim par As OracleParameter = New OracleParameter
		' The name is trimmed, lowercased and stripped of "@", as the bind in the SQL text names
		' it. The _ValSelectParameters key keeps "@", and Fill strips it before the lookup.
		par.ParameterName = Name.Trim.ToLower.Replace(_PRELEXICAL_TAG, "")
		' Every Add*Parameter method converts the type through the same shared
		' ClaOmdaConnection.OracleDataType mapping.
		par.OracleDbType = ClaOmdaConnection.OracleDataType(Type)
		par.SourceColumn = Column.Trim
		par.SourceVersion = IIf(Original, DataRowVersion.Original, DataRowVersion.Current)
		ocSelect.Parameters.Add(par)
		_ValSelectParameters.Add(Name.Trim.ToLower, "")
	End Sub
	''' <summary>
	''' Strips _APP_TAG rather than the select tag. Both this method and AddInsertParameter size the
	''' parameter through the connection, while select and delete parameters get no sizing.
	''' </summary>
	Public Overrides Sub AddUpdateParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim par As OracleParameter = New OracleParameter
		par.ParameterName = Name.Trim.ToLower.Replace(_APP_TAG, "")
		par.OracleDbType = ClaOmdaConnection.OracleDataType(Type)
		par.SourceColumn = Column.Trim
		par.SourceVersion = IIf(Original, DataRowVersion.Original, DataRowVersion.Current)
		CType(_Connection, ClaOmdaConnection).Set_size_Parameter(par)
		ocUpdate.Parameters.Add(par)
	End Sub
	''' <summary>
	''' The order of these calls fixes the column order of the generated INSERT statement.
	''' </summary>
	Public Overrides Sub AddInsertParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim par As OracleParameter = New OracleParameter
		par.ParameterName = Name.Trim.ToLower.Replace(_PRI_APP_TAG, "")
		par.OracleDbType = ClaOmdaConnection.OracleDataType(Type)
		par.SourceColumn = Column.Trim
		par.SourceVersion = IIf(Original, DataRowVersion.Original, DataRowVersion.Current)
		CType(_Connection, ClaOmdaConnection).Set_size_Parameter(par)
		ocInsert.Parameters.Add(par)
	End Sub
	''' <summary>
	''' Parameters added here stay in ocDelete next to any that BuildDeleteCommand adds later from
	''' the where bag.
	''' </summary>
	Public Overrides Sub AddDeleteParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim par As OracleParameter = New OracleParameter
		par.ParameterName = Name.Trim.ToLower.Replace(_DELWHERE_TAG, "")
		par.OracleDbType = ClaOmdaConnection.OracleDataType(Type)
		par.SourceColumn = Column.Trim
		par.SourceVersion = IIf(Original, DataRowVersion.Original, DataRowVersion.Current)
		ocDelete.Parameters.Add(par)
	End Sub
	''' <summary>
	''' One call binds the same column into both the INSERT and the SET list of the UPDATE, each
	''' with its own tag stripped from the name.
	''' </summary>
	Public Overrides Sub AddWriteParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		AddInsertParameter(Name, Column, Type, Original)
		AddUpdateParameter(Name, Column, Type, Original)
	End Sub
	''' <summary>
	''' Where parameters are only recorded here. Each call of BuildWriteCommands or
	''' BuildDeleteCommand turns the whole bag into new OracleParameters and appends them to its
	''' command, and both methods read the same bag.
	''' </summary>
	Public Overrides Sub AddWhereParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim _bag As New claBagParameter
		_bag.Name = Name.Trim.ToLower.Replace(_UPDWHERE_TAG, "")
		_bag.Type = Type
		_bag.Column = Column.Trim
		_bag.Original = Original
		_BagWhereParameters.Add(_bag)
	End Sub
	Public Overrides Sub BuildWriteCommands()
		' Without a mapping there is no table name to write into the SQL, so nothing is built.
		If oda.TableMappings.Count = 0 Then
			Exit Sub
		End If

		Dim par As OracleParameter
		' With columns id and name bound as :id and :name on table T, this produces "INSERT INTO T
		' ( id, name ) VALUES ( :id, :name )".
		If (ocInsert.Parameters.Count > 0) Then
			Dim _sql As New Text.StringBuilder("INSERT INTO ")
			_sql.Append(oda.TableMappings(0).DataSetTable)
			With ocInsert
				_sql.Append(" ( ")
				_sql.Append(.Parameters(0).SourceColumn)
				Dim _idx As Integer
				For _idx = 1 To .Parameters.Count - 1
					_sql.Append(", ")
					_sql.Append(.Parameters(_idx).SourceColumn)
				Next
				_sql.Append(" ) VALUES ( ")
				_sql.Append(":" & .Parameters(0).ParameterName)
				For _idx = 1 To .Parameters.Count - 1
					_sql.Append(", ")
					_sql.Append(":" & .Parameters(_idx).ParameterName)
				Next
				_sql.Append(" )")
			End With
			' Update later takes its insert SQL from _InsertText.
			MyBase.InsertText = _sql.ToString
		End If
		If ocUpdate.Parameters.Count > 0 Then
			' An UPDATE is produced only when at least one where parameter exists; otherwise the
			' update text keeps whatever it held before.
			If _BagWhereParameters.Count > 0 Then
				Dim __sql As New Text.StringBuilder
				Dim _sqlWhere As New Text.StringBuilder
				Dim _idx2 As Integer
				For _idx2 = 0 To ocUpdate.Parameters.Count - 1
					If __sql.Length = 0 Then
						__sql.Append(" SET ")
						__sql.Append(ocUpdate.Parameters(_idx2).SourceColumn)
						__sql.Append(" =:")
						__sql.Append(ocUpdate.Parameters(_idx2).ParameterName)
					Else
						__sql.Append(", ")
						__sql.Append(ocUpdate.Parameters(_idx2).SourceColumn)
						__sql.Append(" =:")
						__sql.Append(ocUpdate.Parameters(_idx2).ParameterName)
					End If
				Next
				Dim _bag As claBagParameter
				For Each _bag In _BagWhereParameters
					If _sqlWhere.Length = 0 Then
						_sqlWhere.Append(" WHERE ")
						_sqlWhere.Append(_bag.Column)
						_sqlWhere.Append(" =:")
						_sqlWhere.Append(_bag.Name)
					Else
						_sqlWhere.Append(" AND ")
						_sqlWhere.Append(_bag.Column)
						_sqlWhere.Append(" =:")
						_sqlWhere.Append(_bag.Name)
					End If
					' The where parameters are appended after the SET parameters. Because binding
					' is by name, their position in the collection does not matter.
					par = New OracleParameter
					par.ParameterName = _bag.Name
					par.OracleDbType = ClaOmdaConnection.OracleDataType(_bag.Type)
					par.SourceColumn = _bag.Column
					par.SourceVersion = IIf(_bag.Original, DataRowVersion.Original, DataRowVersion.Current)
					ocUpdate.Parameters.Add(par)
				Next

				' With SET name and key id, this yields "UPDATE T SET name =:name WHERE id =:id".
				MyBase.UpdateText = "UPDATE " & oda.TableMappings(0).DataSetTable & __sql.ToString & _sqlWhere.ToString
			End If
		End If

	End Sub
	Public Overrides Sub BuildDeleteCommand()
		If oda.TableMappings.Count = 0 Then
			Exit Sub
		End If

		Dim par As OracleParameter
		' With keys id and ver, this yields "DELETE FROM T WHERE id =:id AND ver =:ver". With an
		' empty bag the delete text is left unchanged.
		If _BagWhereParameters.Count > 0 Then
			Dim __sql As New Text.StringBuilder
			Dim _sqlWhere As New Text.StringBuilder
			Dim _bag As claBagParameter
			For Each _bag In _BagWhereParameters
				If _sqlWhere.Length = 0 Then
					_sqlWhere.Append(" WHERE ")
					_sqlWhere.Append(_bag.Column)
					_sqlWhere.Append(" =:")
					_sqlWhere.Append(_bag.Name)
				Else
					_sqlWhere.Append(" AND ")
					_sqlWhere.Append(_bag.Column)
					_sqlWhere.Append(" =:")
					_sqlWhere.Append(_bag.Name)
				End If
				par = New OracleParameter
				par.ParameterName = _bag.Name
				par.OracleDbType = ClaOmdaConnection.OracleDataType(_bag.Type)
				par.SourceColumn = _bag.Column
				par.SourceVersion = IIf(_bag.Original, DataRowVersion.Original, DataRowVersion.Current)
				ocDelete.Parameters.Add(par)
			Next

			MyBase.DeleteText = "DELETE FROM " & oda.TableMappings(0).DataSetTable & __sql.ToString & _sqlWhere.ToString
		End If
	End Sub
	Public Overrides Sub Cancel()
		' Only the select command is cancelled here; a running write command is not.
		MyBase.Cancel()
		If Not ocSelect Is Nothing Then
			ocSelect.Cancel()
		End If
	End Sub

End Class

''' <summary>
''' Carries a single select command, so it builds no write SQL. Its FillSchema and Fill calls swap
''' the "-ApplicationDB.Missing" literal in place of the substitutions the main adapter uses.
''' </summary>
Public Class ClaOmdaFillAdapter
	Inherits claDataAdapter
	Private oda As OracleDataAdapter = New OracleDataAdapter()
	Private ocSelect As OracleCommand = New OracleCommand()
	Public Sub New(Connection As ClaOmdaConnection)
		MyBase.New(Connection)
		_TimeOut = 900
		ocSelect.BindByName = True
		ocSelect.Connection = Connection.OracleConnection
		oda.SelectCommand = ocSelect
		_Connection = Connection
	End Sub
	Public Overrides Function FillSchema(ByRef p_DataSet As DataSet, p_NewTableName As String) As Boolean
		' "_resume" becomes "-ApplicationDB.Missing" in the command text only; _SelectText itself
		' is not changed.
		ocSelect.CommandText = _SelectText.Replace("_resume", "-ApplicationDB.Missing")
		If _Connection.TransactionStarted Then
			ocSelect.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocSelect.Transaction = Nothing
		End If
		Try
			oda.FillSchema(p_DataSet, SchemaType.Mapped, p_NewTableName)
			Return True
		Catch oraex As OracleException
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Function FillSchema(ByRef p_DataTable As DataTable) As Boolean
		ocSelect.CommandText = _SelectText.Replace("-ApplicationDB.Missing", "_schema")
		If _Connection.TransactionStarted Then
			ocSelect.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocSelect.Transaction = Nothing
		End If
		Try
			oda.FillSchema(p_DataTable, SchemaType.Mapped)
			Return True
		Catch oraex As OracleException
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Function Fill(p_Dataset As DataSet) As Boolean
		_ErrorMsg = ""
		_ErrorRow = Nothing
		_StackTrace.Clear()
		' Any "-ApplicationDB.Missing" in the stored text becomes "-ApplicationDB.Resume" before
		' the query runs.
		ocSelect.CommandText = _SelectText.Replace("-ApplicationDB.Missing", "-ApplicationDB.Resume")
		If _Connection.TransactionStarted Then
			ocSelect.Transaction = DirectCast(_Connection, ClaOmdaConnection).OracleTransaction
		Else
			ocSelect.Transaction = Nothing
		End If
		ocSelect.CommandTimeout = _TimeOut
		If _ValSelectParameters.Count > 0 Then
			Dim _idict As IDictionaryEnumerator = _ValSelectParameters.GetEnumerator()
			Do While _idict.MoveNext
				' Here the key has "-ApplicationDB.Missing" removed rather than _PRELEXICAL_TAG.
				' The result must equal a parameter name added in AddSelectParameter, and an error
				' during lookup reaches the caller because this loop sits outside the Try.
				ocSelect.Parameters(_idict.Key.Replace("-ApplicationDB.Missing", "")).Value = _idict.Value
			Loop
		End If
		Try
			oda.Fill(p_Dataset)
			Return True
		Catch oraex As OracleException
			_ErrorMsg = DirectCast(_Connection, ClaOmdaConnection).SetErrorMsg(oraex)
			Return False
		Catch ex As Exception
			_ErrorMsg = ex.Message
			Return False
		End Try
	End Function
	Public Overrides Sub AddTableMappings(DatasetTable As String)
		_IdxTableMappings += 1
		' The mapping names follow the same counter rule as the main adapter, giving MapColOut1,
		' MapColOut2 and so on from a start of 0.
		Dim DatasetColumn As String = IIf(_IdxTableMappings = 0, "MapColOut", "MapColOut" & _IdxTableMappings.ToString)
		oda.TableMappings.Add(DatasetColumn, DatasetTable)
	End Sub
	Public Overrides Sub AddSelectParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
		Dim par As OracleParameter = New OracleParameter
		par.ParameterName = Name.Trim.ToLower.Replace(_PRELEXICAL_TAG, "")
		par.OracleDbType = ClaOmdaConnection.OracleDataType(Type)
		par.SourceColumn = Column.Trim
		par.SourceVersion = IIf(Original, DataRowVersion.Original, DataRowVersion.Current)
		ocSelect.Parameters.Add(par)
		' The key keeps its tag, while the parameter name above has the tag stripped.
		_ValSelectParameters.Add(Name.Trim.ToLower, "")
	End Sub
	Public Overrides Sub Cancel()
		MyBase.Cancel()
		If Not ocSelect Is Nothing Then
			ocSelect.Cancel()
		End If
	End Sub

End Class
