Imports System.Data.SqlClient

''' <summary>
''' SQL Server provider (engines SQLSERVER, SQLOLEDB and OpenJET2007, the planning bases) over
''' System.Data.SqlClient. It holds one SqlConnection and at most one running transaction, tracked
''' by _TransactionStarted.
''' </summary>
Public Class claSQLConnection
    Inherits claDataConnection
    ''' <summary>
    ''' Nothing until Open succeeds, and Nothing again after a failed Open. Close disposes it but
    ''' keeps the reference, so IsReady then sees a state other than Open and answers False.
    ''' </summary>
    Private _oSqlConnection As SqlConnection
    ''' <summary>
    ''' Has meaning only while _TransactionStarted is True. It stays in place after Commit or
    ''' Rollback, and f_Preparer and the adapter hand it to commands only while the flag is set.
    ''' </summary>
    Private _oSqlTransaction As SqlTransaction

    ''' <summary>Indexed by the integer value of eDataType, so entries follow that enum.</summary>
    Public Shared SQLDataType() As SqlDbType = {SqlDbType.NVarChar, SqlDbType.DateTime, SqlDbType.Bit,
                                                SqlDbType.TinyInt, SqlDbType.SmallInt, SqlDbType.Int,
                                                SqlDbType.BigInt, SqlDbType.Decimal, SqlDbType.Float,
                                                SqlDbType.NText, SqlDbType.Image, SqlDbType.Time,
                                                SqlDbType.DateTimeOffset}

    Public ReadOnly Property SqlConnection As SqlConnection
        Get
            Return _oSqlConnection
        End Get
    End Property

    Public ReadOnly Property SqlTransaction As SqlTransaction
        Get
            Return _oSqlTransaction
        End Get
    End Property

    Public Sub New()
        Me.New(eDataEngine.SQLSERVER)
    End Sub

    Public Sub New(ByVal p_DataEngine As eDataEngine)
        MyBase.New()
        Me._DataEngine = p_DataEngine
    End Sub

    ''' <summary>Server DataSourceName, database p_strBase, user UserId; TimeOut in seconds (15 when unset).</summary>
    Private Function f_ConnectionString(ByVal p_strBase As String) As String
        ' With an empty p_strBase no InitialCatalog is written, and the server uses the login's
        ' default database. This timeout only bounds the connect: commands use their own TimeOut.
        ' Example: TimeOut 0 gives ConnectTimeout 15, and TimeOut 60 gives 60.
        Dim oBuilder As New SqlConnectionStringBuilder
        oBuilder.DataSource = Me._DataSourceName
        If p_strBase.Length > 0 Then oBuilder.InitialCatalog = p_strBase
        oBuilder.UserID = Me._UserId
        oBuilder.Password = Me._UserPassword
        oBuilder.ConnectTimeout = IIf(Me._TimeOut = 0, 15, Me._TimeOut)
        Return oBuilder.ConnectionString
    End Function

    ''' <summary>
    ''' Any earlier connection is closed and replaced, and the transaction flag is cleared.
    ''' Commands, readers and adapters built before take the old SqlConnection.
    ''' </summary>
    Public Overrides Function Open() As Boolean
        ' Closes first, so a second Open does not leave the previous SqlConnection open. Any
        ' running transaction is dropped with it, since Close clears the flag.
        Close()
        Me._ErrorMsg = ""
        ' ErrorCode is cleared here, so after a failed Open it holds a server number only when the
        ' failure came from the server.
        Me._ErrorCode = ""
        Me._oSqlConnection = New SqlConnection(f_ConnectionString(Me._DataBaseName))
        Try
            Me._oSqlConnection.Open()
            Return True
        Catch ex As Exception
            Me._ErrorMsg = f_Message(ex)
            Me._StackTrace = ex.StackTrace
            ' Cleared so IsReady answers False. BeginTransaction on it then fails with a
            ' NullReferenceException, which lands in ErrorMsg, and the call answers False.
            Me._oSqlConnection = Nothing
            Return False
        End Try
    End Function

    Public Overrides Sub Close()
        If Not Me._oSqlConnection Is Nothing Then
            Try
                ' Errors while closing are swallowed, and the transaction flag is cleared in every
                ' case. Closing a SqlConnection rolls back a local transaction that is still
                ' pending.
                Me._oSqlConnection.Close()
                Me._oSqlConnection.Dispose()
            Catch
            End Try
        End If
        Me._TransactionStarted = False
    End Sub

    Public Overrides Function IsReady() As Boolean
        If Me._oSqlConnection Is Nothing Then Return False
        Return Me._oSqlConnection.State = ConnectionState.Open
    End Function

    Public Overrides Function BeginTransaction() As Boolean
        ' Allows one transaction at a time. A second BeginTransaction without Commit or Rollback
        ' answers False and leaves the running transaction untouched.
        If Me._TransactionStarted Then
            Me._ErrorMsg = "Internal Error - Try to Start a Transaction Already Running"
            Return False
        End If
        Try
            ' Throws into the catch when Open has not succeeded, because the connection is then
            ' Nothing or closed.
            Me._oSqlTransaction = Me._oSqlConnection.BeginTransaction()
            Me._TransactionStarted = True
            Return True
        Catch ex As Exception
            Me._ErrorMsg = f_Message(ex)
            Return False
        End Try
    End Function

    ''' <summary>A failed commit is rolled back, so a new transaction must be begun.</summary>
    Public Overrides Function Commit() As Boolean
        If Not Me._TransactionStarted Then
            Me._ErrorMsg = "Internal Error - Try to Commit a Transaction not Running"
            Return False
        End If
        Try
            Me._oSqlTransaction.Commit()
            Me._TransactionStarted = False
            Return True
        Catch ex As Exception
            Me._ErrorMsg = f_Message(ex)
            ' A rollback that also fails is ignored. The flag is cleared either way, so the
            ' connection is ready for a new BeginTransaction.
            Try
                Me._oSqlTransaction.Rollback()
            Catch
            End Try
            Me._TransactionStarted = False
            Return False
        End Try
    End Function

    Public Overrides Sub Rollback()
        ' Does nothing when no transaction runs. Unlike in Commit, an exception from Rollback is
        ' not caught here and reaches the caller.
        If Me._TransactionStarted Then
            Me._oSqlTransaction.Rollback()
            Me._TransactionStarted = False
        End If
    End Sub

    ''' <summary>The message with the server's error number, which is also kept in ErrorCode (18456: login failed).</summary>
    Public Function SetErrorMsg(ByVal e As SqlException) As String
        ' Example: a message M with number 2627 gives "M  [Code erreur = 2627]", with two spaces
        ' before the bracket, and ErrorCode "2627".
        Me._ErrorCode = e.Number.ToString
        Me._StackTrace = e.StackTrace
        Return e.Message & "  [Code erreur = " & e.Number.ToString & "]"
    End Function

    ''' <summary>The message of ex: through SetErrorMsg for an error of the server.</summary>
    Friend Function f_Message(ByVal ex As Exception) As String
        If TypeOf ex Is SqlException Then Return SetErrorMsg(CType(ex, SqlException))
        ' Any other exception keeps its plain message and leaves ErrorCode and StackTrace as they
        ' were before.
        Return ex.Message
    End Function

    ''' <summary>Transaction, timeout and parameter values (name -> value) of p_oCommand before it runs.</summary>
    Friend Sub f_Preparer(ByVal p_oCommand As SqlCommand, ByVal p_intTimeOut As Integer, ByVal p_Valeurs As Hashtable)
        ' SqlClient refuses a command on a connection with a pending local transaction unless the
        ' command carries that transaction, so every execution is joined to it here. Nothing is
        ' set otherwise, so a command reused after Commit does not point at the finished
        ' transaction.
        If Me._TransactionStarted Then
            p_oCommand.Transaction = Me._oSqlTransaction
        Else
            p_oCommand.Transaction = Nothing
        End If
        p_oCommand.CommandTimeout = p_intTimeOut
        ' Each key was stored by AddParameter under the parameter's own name, so the lookup by
        ' name finds it. A key added through ParameterValue for an undeclared name has no
        ' parameter: the indexer throws, and the execution answers False with that message.
        Dim p As IDictionaryEnumerator = p_Valeurs.GetEnumerator
        While p.MoveNext
            p_oCommand.Parameters(CStr(p.Key)).Value = p.Value
        End While
    End Sub

    ''' <summary>A parameter named as in the SQL text (@name), trimmed and in lower case.</summary>
    Friend Shared Function NewParameter(Name As String, Column As String, Type As eDataType, Original As Boolean) As SqlParameter
        Dim p As New SqlParameter
        ' Lower-casing is what makes the value table's keys and the parameter names match.
        ' Example: "@Id" is sent as "@id".
        p.ParameterName = Name.Trim.ToLower
        ' The eDataType value indexes SQLDataType directly, so a value past its last entry throws
        ' IndexOutOfRangeException.
        p.SqlDbType = SQLDataType(CInt(Type))
        p.SourceColumn = Column.Trim
        ' Original makes the adapter read the row's value as it was loaded. The WHERE parameters
        ' of an update or delete need it to find a row whose key was changed.
        p.SourceVersion = IIf(Original, DataRowVersion.Original, DataRowVersion.Current)
        Return p
    End Function

    ''' <summary>Creates the database DataBaseName, through master.</summary>
    Public Overrides Function CreateDatabase() As Boolean
        Me._ErrorMsg = ""
        ' A separate connection to master, opened and disposed here. CreateDatabase therefore
        ' works before Open and never touches the main connection or its transaction. It uses the
        ' same server and credentials.
        Using oConnection As New SqlConnection(f_ConnectionString("master"))
            Try
                oConnection.Open()
                ' Closing brackets are doubled inside the brackets, so a name such as a]b is sent
                ' as [a]]b] and stays one identifier.
                Using oCommand As New SqlCommand("CREATE DATABASE [" & Me._DataBaseName.Replace("]", "]]") & "]", oConnection)
                    oCommand.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                Me._ErrorMsg = f_Message(ex)
                Return False
            End Try
        End Using
    End Function

    Public Overrides Function FillTableList(ByRef ds As DataSet) As Boolean
        Return f_FillInfo(ds, "SELECT TABLE_SCHEMA, TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' ORDER BY TABLE_NAME")
    End Function

    Public Overrides Function FillInfosBase(ByRef ds As DataSet) As Boolean
        ' DB_NAME() is the current database of the open connection: DataBaseName, or the login's
        ' default database when that was empty.
        Return f_FillInfo(ds, "SELECT name, create_date, compatibility_level, collation_name, state_desc, recovery_model_desc FROM sys.databases WHERE name = DB_NAME()")
    End Function

    Public Overrides Function FillFileList(ByRef ds As DataSet) As Boolean
        Return f_FillInfo(ds, "SELECT name, physical_name, type_desc, size FROM sys.database_files")
    End Function

    ''' <summary>Reads p_strSQL into the first table of ds (or a new one) on the open connection.</summary>
    Private Function f_FillInfo(ByRef ds As DataSet, ByVal p_strSQL As String) As Boolean
        Me._ErrorMsg = ""
        ' ds is ByRef, so a caller passing Nothing gets the new DataSet back.
        If ds Is Nothing Then ds = New DataSet
        Try
            Using oCommand As New SqlCommand(p_strSQL, Me._oSqlConnection)
                ' Joined to the running transaction for the same reason as in f_Preparer.
                If Me._TransactionStarted Then oCommand.Transaction = Me._oSqlTransaction
                Using oAdapter As New SqlDataAdapter(oCommand)
                    ' Maps the adapter's default result name onto the existing first table, so
                    ' rows go into that table rather than into a new one. With no table in ds,
                    ' Fill creates one named Table.
                    If ds.Tables.Count > 0 Then oAdapter.TableMappings.Add("Table", ds.Tables(0).TableName)
                    oAdapter.Fill(ds)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Me._ErrorMsg = f_Message(ex)
            Return False
        End Try
    End Function
End Class

Public Class claSQLCommand
    Inherits claDataCommand
    Private _oSqlCommand As SqlCommand

    ''' <summary>The SqlConnection is taken here, so create the command after Open.</summary>
    Public Sub New(ByVal Connection As claSQLConnection)
        MyBase.New(Connection)
        Me._oSqlCommand = New SqlCommand
        Me._oSqlCommand.Connection = Connection.SqlConnection
        ' Replaces the 30 seconds set by claDataCommand. CommandTimeout counts seconds, and 0
        ' means no limit.
        Me._TimeOut = 900
    End Sub

    Public Overrides Property CommandText As String
        Get
            Return Me._oSqlCommand.CommandText
        End Get
        Set(value As String)
            Me._oSqlCommand.CommandText = value
        End Set
    End Property

    ''' <summary>Name is the @name written in the SQL text.</summary>
    Public Overrides Sub AddParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Dim p As SqlParameter = claSQLConnection.NewParameter(Name, Column, Type, Original)
        Me._oSqlCommand.Parameters.Add(p)
        ' Every declared parameter starts with the empty string as its value and is sent that way
        ' until ParameterValue sets it. Declaring the same name twice makes Hashtable.Add throw
        ' ArgumentException.
        Me._ValParameters.Add(p.ParameterName, "")
    End Sub

    Public Overrides Function ExecuteScalar() As Boolean
        Return f_Executer(True)
    End Function

    Public Overrides Function ExecuteNonQuery() As Boolean
        Return f_Executer(False)
    End Function

    ''' <summary>Result is set by a scalar call only, RowCount by a non-query only (-1 otherwise).</summary>
    Private Function f_Executer(ByVal p_blnScalar As Boolean) As Boolean
        ' Reset before running, so a failed call leaves Result Nothing (NotFound True) and
        ' RowCount -1 rather than the values of the previous call.
        Me._ErrorMsg = ""
        Me._Result = Nothing
        Me._RowCount = -1
        Try
            CType(Me._Connection, claSQLConnection).f_Preparer(Me._oSqlCommand, Me._TimeOut, Me._ValParameters)
            If p_blnScalar Then
                ' SqlClient gives the first column of the first row: Nothing when there is no row,
                ' and DBNull for a NULL value. NotFound covers both cases.
                Me._Result = Me._oSqlCommand.ExecuteScalar()
            Else
                ' SqlClient counts the rows of INSERT, UPDATE and DELETE. Other statements, or SET
                ' NOCOUNT ON, give -1.
                Me._RowCount = Me._oSqlCommand.ExecuteNonQuery()
            End If
            Return True
        Catch ex As Exception
            Me._ErrorMsg = CType(Me._Connection, claSQLConnection).f_Message(ex)
            Return False
        End Try
    End Function

    Public Overrides Sub Cancel()
        MyBase.Cancel()
        ' Asks the server to stop this command's running execution. With nothing running it has no
        ' effect.
        Me._oSqlCommand.Cancel()
    End Sub
End Class

Public Class claSQLReader
    Inherits claDataReader
    Private _oSqlReader As SqlDataReader
    Private _oSqlCommand As SqlCommand

    ''' <summary>The SqlConnection is taken here, so create the reader after Open.</summary>
    Public Sub New(ByVal Connection As claSQLConnection)
        MyBase.New()
        Me._oSqlCommand = New SqlCommand
        Me._oSqlCommand.Connection = Connection.SqlConnection
        Me._TimeOut = 900
        ' Set here because claDataReader's constructor takes no connection. ExecuteReader and its
        ' error path cast it back to claSQLConnection.
        Me._Connection = Connection
    End Sub

    Public Overrides Property CommandText As String
        Get
            Return Me._oSqlCommand.CommandText
        End Get
        Set(value As String)
            Me._oSqlCommand.CommandText = value
        End Set
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal i As Integer) As Object
        Get
            ' Gives DBNull.Value for a NULL, unlike the Get methods, and throws for an index out
            ' of range.
            Return Me._oSqlReader(i)
        End Get
    End Property

    Public Overrides ReadOnly Property HasRows As Boolean
        Get
            Return Me._oSqlReader.HasRows
        End Get
    End Property

    Public Overrides Sub AddParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Dim p As SqlParameter = claSQLConnection.NewParameter(Name, Column, Type, Original)
        Me._oSqlCommand.Parameters.Add(p)
        Me._ValParameters.Add(p.ParameterName, "")
    End Sub

    Public Overrides Function ExecuteReader() As Boolean
        Me._ErrorMsg = ""
        Try
            CType(Me._Connection, claSQLConnection).f_Preparer(Me._oSqlCommand, Me._TimeOut, Me._ValParameters)
            ' The connection string from claSQLConnection does not enable multiple active result
            ' sets. A reader left open therefore makes other commands on the same connection fail
            ' until Close.
            Me._oSqlReader = Me._oSqlCommand.ExecuteReader()
            Return True
        Catch ex As Exception
            Me._ErrorMsg = CType(Me._Connection, claSQLConnection).f_Message(ex)
            Return False
        End Try
    End Function

    Public Overrides Function Read() As Boolean
        ' Needs a successful ExecuteReader first. Before it, _oSqlReader is Nothing, and Read,
        ' HasRows and Item throw.
        Return Me._oSqlReader.Read
    End Function

    Public Overrides Function NextResult() As Boolean
        Return Me._oSqlReader.NextResult
    End Function

    Public Overrides Sub Close()
        ' Does nothing before the first ExecuteReader. Closing the reader leaves the connection
        ' open.
        If Not Me._oSqlReader Is Nothing Then Me._oSqlReader.Close()
    End Sub

    ''' <summary>An index at or past FieldCount reads as NULL.</summary>
    Public Overrides Function IsDBNull(i As Integer) As Boolean
        ' Example: with 3 columns, IsDBNull(3) answers True, so GetInt32(3) returns 0 instead of
        ' throwing.
        If i >= Me._oSqlReader.FieldCount Then Return True
        Return Me._oSqlReader.IsDBNull(i)
    End Function

    ' Missing or NULL columns give the type's default; numbers convert from any numeric column.
    Public Overrides Function GetBoolean(i As Integer) As Boolean
        If IsDBNull(i) Then Return False
        Return CBool(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetByte(i As Integer) As Byte
        If IsDBNull(i) Then Return 0
        Return CByte(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetInt16(i As Integer) As Short
        If IsDBNull(i) Then Return 0
        Return CShort(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetInt32(i As Integer) As Integer
        If IsDBNull(i) Then Return 0
        ' CInt rounds half to even: a decimal 2.5 gives 2, and 3.5 gives 4. A value outside
        ' Integer's range throws OverflowException, which these methods do not catch.
        Return CInt(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetInt64(i As Integer) As Long
        If IsDBNull(i) Then Return 0
        Return CLng(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetString(i As Integer) As String
        If IsDBNull(i) Then Return ""
        ' CStr converts any column type: an int 5 gives "5", and a date is written in the current
        ' culture.
        Return CStr(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetDecimal(i As Integer) As Decimal
        If IsDBNull(i) Then Return 0
        Return CDec(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Function GetDateTime(i As Integer) As Date
        ' Date.MinValue stands for NULL, so a caller cannot tell it apart from that date stored in
        ' the column.
        If IsDBNull(i) Then Return Date.MinValue
        Return CDate(Me._oSqlReader.GetValue(i))
    End Function

    Public Overrides Sub Cancel()
        MyBase.Cancel()
        Me._oSqlCommand.Cancel()
    End Sub
End Class

''' <summary>
''' SQL Server adapter. Parameters are named (@name) in the texts, so the texts may be changed
''' after the commands are built, as long as the names stay.
''' </summary>
Public Class claSQLAdapter
    Inherits claDataAdapter
    ''' <summary>
    ''' The four commands are created once and reused, so parameters accumulate across the Add*
    ''' calls for the adapter's whole life.
    ''' </summary>
    Private _oSqlAdapter As New SqlDataAdapter
    Private _oSqlSelect As New SqlCommand
    Private _oSqlInsert As New SqlCommand
    Private _oSqlUpdate As New SqlCommand
    Private _oSqlDelete As New SqlCommand

    Public Sub New(ByVal Connection As claSQLConnection)
        MyBase.New(Connection)
        Me._TimeOut = 900
        ' All four commands take the SqlConnection present at construction, so build the adapter
        ' after Open.
        Me._oSqlSelect.Connection = Connection.SqlConnection
        Me._oSqlInsert.Connection = Connection.SqlConnection
        Me._oSqlUpdate.Connection = Connection.SqlConnection
        Me._oSqlDelete.Connection = Connection.SqlConnection
        Me._oSqlAdapter.SelectCommand = Me._oSqlSelect
        Me._oSqlAdapter.InsertCommand = Me._oSqlInsert
        Me._oSqlAdapter.UpdateCommand = Me._oSqlUpdate
        Me._oSqlAdapter.DeleteCommand = Me._oSqlDelete
    End Sub

    ''' <summary>Texts, transaction and timeout of the commands, as they stand now.</summary>
    Private Sub f_Preparer()
        ' The texts are copied at each call, so texts changed after BuildWriteCommands are the
        ' ones that run.
        Me._oSqlSelect.CommandText = Me._SelectText
        Me._oSqlInsert.CommandText = Me._InsertText
        Me._oSqlUpdate.CommandText = Me._UpdateText
        Me._oSqlDelete.CommandText = Me._DeleteText
        Dim oTransaction As SqlTransaction = Nothing
        ' Joined to the running transaction for the reason given in claSQLConnection.f_Preparer.
        ' Nothing is set otherwise.
        If Me._Connection.TransactionStarted Then oTransaction = CType(Me._Connection, claSQLConnection).SqlTransaction
        For Each oCommand As SqlCommand In New SqlCommand() {Me._oSqlSelect, Me._oSqlInsert, Me._oSqlUpdate, Me._oSqlDelete}
            oCommand.Transaction = oTransaction
            oCommand.CommandTimeout = Me._TimeOut
        Next
    End Sub

    Public Overrides Function Fill(p_Dataset As DataSet) As Boolean
        Me._ErrorMsg = ""
        Me._StackTrace.Clear()
        Try
            f_Preparer()
            Dim p As IDictionaryEnumerator = Me._ValSelectParameters.GetEnumerator
            While p.MoveNext
                ' Only the select command takes values from the value table. The insert, update
                ' and delete parameters read each row through SourceColumn and SourceVersion.
                Me._oSqlSelect.Parameters(CStr(p.Key)).Value = p.Value
            End While
            Me._oSqlAdapter.Fill(p_Dataset)
            Return True
        Catch ex As Exception
            Me._ErrorMsg = CType(Me._Connection, claSQLConnection).f_Message(ex)
            Me._StackTrace.Append(ex.StackTrace)
            Return False
        End Try
    End Function

    Public Overrides Function FillSchema(ByRef p_DataSet As DataSet, p_NewTableName As String) As Boolean
        Try
            f_Preparer()
            ' SchemaType.Mapped applies the table mappings to the schema read. Only the select
            ' command runs.
            Me._oSqlAdapter.FillSchema(p_DataSet, SchemaType.Mapped, p_NewTableName)
            Return True
        Catch ex As Exception
            Me._ErrorMsg = CType(Me._Connection, claSQLConnection).f_Message(ex)
            Return False
        End Try
    End Function

    Public Overrides Function FillSchema(ByRef p_DataTable As DataTable) As Boolean
        Try
            f_Preparer()
            Me._oSqlAdapter.FillSchema(p_DataTable, SchemaType.Mapped)
            Return True
        Catch ex As Exception
            Me._ErrorMsg = CType(Me._Connection, claSQLConnection).f_Message(ex)
            Return False
        End Try
    End Function

    Public Overrides Function Update(p_Dataset As DataSet) As Boolean
        Return f_Update(p_Dataset, False)
    End Function

    ''' <summary>
    ''' Writes every row it can: a row the server refuses (or that no longer stands as it was
    ''' read) keeps its change and its error, and is listed in WarningMsg.
    ''' </summary>
    Public Overrides Function ForceUpdate(p_Dataset As DataSet) As Boolean
        Return f_Update(p_Dataset, True)
    End Function

    Private Function f_Update(p_Dataset As DataSet, p_blnForce As Boolean) As Boolean
        Me._ErrorMsg = ""
        Me._WarningMsg = ""
        Me._StackTrace.Clear()
        Try
            f_Preparer()
            ' With ContinueUpdateOnError False, the first failing row throws into the catch, and
            ' rows sent before it stay written unless a transaction is rolled back. With True, a
            ' failing row gets its RowError and the loop goes on. An UPDATE or DELETE that affects
            ' no row counts as a failure.
            Me._oSqlAdapter.ContinueUpdateOnError = p_blnForce
            Me._oSqlAdapter.Update(p_Dataset)
        Catch ex As Exception
            Me._ErrorMsg = CType(Me._Connection, claSQLConnection).f_Message(ex)
            Me._StackTrace.Append(ex.StackTrace)
            Return False
        End Try
        ' Reached only when Update did not throw. In forced mode the refused rows are collected
        ' here rather than stopping the save.
        If p_blnForce Then Me._WarningMsg = CalreVo.Kernel.DataTools.Find_Errors_In_Dataset(p_Dataset)
        Return True
    End Function

    ''' <summary>The n-th mapping reads the n-th result ("Table", "Table1"...) into DatasetTable.</summary>
    Public Overrides Sub AddTableMappings(DatasetTable As String)
        Me._IdxTableMappings += 1
        ' Example: after the increment, index 0 gives "Table", 1 gives "Table1" and 2 gives
        ' "Table2". These match the names SqlDataAdapter gives successive result sets.
        Dim vTable As String = IIf(Me._IdxTableMappings = 0, "Table", "Table" & Me._IdxTableMappings.ToString)
        Me._oSqlAdapter.TableMappings.Add(vTable, DatasetTable)
    End Sub

    Public Overrides Sub AddSelectParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Dim p As SqlParameter = claSQLConnection.NewParameter(Name, Column, Type, Original)
        Me._oSqlSelect.Parameters.Add(p)
        ' Only select parameters get a value entry, which Fill copies onto the command.
        Me._ValSelectParameters.Add(p.ParameterName, "")
    End Sub

    Public Overrides Sub AddUpdateParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Me._oSqlUpdate.Parameters.Add(claSQLConnection.NewParameter(Name, Column, Type, Original))
    End Sub

    Public Overrides Sub AddInsertParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Me._oSqlInsert.Parameters.Add(claSQLConnection.NewParameter(Name, Column, Type, Original))
    End Sub

    Public Overrides Sub AddDeleteParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Me._oSqlDelete.Parameters.Add(claSQLConnection.NewParameter(Name, Column, Type, Original))
    End Sub

    Public Overrides Sub AddWriteParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        ' Insert and update each get their own SqlParameter, since one parameter cannot belong to
        ' two parameter collections.
        AddInsertParameter(Name, Column, Type, Original)
        AddUpdateParameter(Name, Column, Type, Original)
    End Sub

    ''' <summary>Kept aside: BuildWriteCommands and BuildDeleteCommand both make their WHERE from it.</summary>
    Public Overrides Sub AddWhereParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
        Dim oParam As New claBagParameter
        oParam.Name = Name.Trim.ToLower
        oParam.Type = Type
        oParam.Column = Column.Trim
        oParam.Original = Original
        ' Not yet on any command. Add it before BuildWriteCommands and BuildDeleteCommand, which
        ' are the only places that turn it into parameters.
        Me._BagWhereParameters.Add(oParam)
    End Sub

    ''' <summary>" WHERE a=@w_a AND b=@w_b", adding the WHERE parameters to p_Command.</summary>
    Private Function f_Where(p_Command As SqlCommand) As String
        Dim sqlWhere As New Text.StringBuilder
        For Each oParam As claBagParameter In Me._BagWhereParameters
            sqlWhere.Append(IIf(sqlWhere.Length = 0, " WHERE ", " AND "))
            ' Example: a bag entry "@W_Id" on column "Id" was stored as "@w_id", so this writes "
            ' WHERE Id=@w_id".
            sqlWhere.Append(oParam.Column).Append("=").Append(oParam.Name)
            ' Each command gets a new SqlParameter, for the same reason as in AddWriteParameter.
            p_Command.Parameters.Add(claSQLConnection.NewParameter(oParam.Name, oParam.Column, oParam.Type, oParam.Original))
        Next
        Return sqlWhere.ToString
    End Function

    ''' <summary>
    ''' INSERT from the insert parameters; UPDATE from the update parameters and the WHERE
    ''' parameters (none: no UPDATE, so a save never touches every row). The table is the first
    ''' mapping's DataSetTable.
    ''' </summary>
    Public Overrides Sub BuildWriteCommands()
        ' With no mapping nothing is built, and the texts keep whatever was set by hand.
        If Me._oSqlAdapter.TableMappings.Count = 0 Then Exit Sub
        Dim strTable As String = Me._oSqlAdapter.TableMappings(0).DataSetTable
        Dim idx As Integer
        If Me._oSqlInsert.Parameters.Count > 0 Then
            Dim sqlCols As New Text.StringBuilder
            Dim sqlValues As New Text.StringBuilder
            For idx = 0 To Me._oSqlInsert.Parameters.Count - 1
                If idx > 0 Then
                    sqlCols.Append(", ")
                    sqlValues.Append(", ")
                End If
                sqlCols.Append(Me._oSqlInsert.Parameters(idx).SourceColumn)
                ' Example: parameters @name on Name and @qty on Qty for the table Orders give
                ' "INSERT INTO Orders (Name, Qty) VALUES (@name, @qty)".
                sqlValues.Append(Me._oSqlInsert.Parameters(idx).ParameterName)
            Next
            Me._InsertText = "INSERT INTO " & strTable & " (" & sqlCols.ToString & ") VALUES (" & sqlValues.ToString & ")"
        End If
        If Me._oSqlUpdate.Parameters.Count > 0 AndAlso Me._BagWhereParameters.Count > 0 Then
            Dim sqlSet As New Text.StringBuilder
            For idx = 0 To Me._oSqlUpdate.Parameters.Count - 1
                sqlSet.Append(IIf(idx = 0, " SET ", ", "))
                sqlSet.Append(Me._oSqlUpdate.Parameters(idx).SourceColumn).Append("=").Append(Me._oSqlUpdate.Parameters(idx).ParameterName)
            Next
            ' Example: an update parameter @qty on Qty and a WHERE parameter @w_id on Id give
            ' "UPDATE Orders SET Qty=@qty WHERE Id=@w_id".
            Me._UpdateText = "UPDATE " & strTable & sqlSet.ToString & f_Where(Me._oSqlUpdate)
        End If
    End Sub

    Public Overrides Sub BuildDeleteCommand()
        If Me._oSqlAdapter.TableMappings.Count = 0 Then Exit Sub
        ' With no WHERE parameter no DELETE text is built, so a save never deletes every row.
        If Me._BagWhereParameters.Count = 0 Then Exit Sub
        Me._DeleteText = "DELETE FROM " & Me._oSqlAdapter.TableMappings(0).DataSetTable & f_Where(Me._oSqlDelete)
    End Sub

    Public Overrides Sub Cancel()
        MyBase.Cancel()
        ' Only the select command is cancelled, which stops a running Fill or FillSchema.
        Me._oSqlSelect.Cancel()
    End Sub
End Class
