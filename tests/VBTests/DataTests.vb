Imports Xunit
Imports CalreVo.Data

''' <summary>
''' The data core through its factory, on the Informix and Oracle providers, whose drivers are
''' the replacements of stubs/ that hand the work on to PostgreSQL. The server is read from the
''' variable DATATESTS_PG_SERVER ("host:port", 127.0.0.1:5432 by default), user postgres without
''' password, database postgres.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' Read anew on each access. An unset variable and an empty one both give the local default, so
    ''' only a non-empty value changes the server.
    ''' </summary>
    Private Shared ReadOnly Property Serveur As String
        Get
            Dim s As String = Environment.GetEnvironmentVariable("DATATESTS_PG_SERVER")
            Return If(String.IsNullOrEmpty(s), "127.0.0.1:5432", s)
        End Get
    End Property

    ''' <summary>
    ''' The name is the prefix plus the first 12 hex digits of a GUID in "N" format, which has no
    ''' dashes. For example "ifx_" gives a 16-character name that begins with letters, so it can go
    ''' unquoted into the SQL. Each call gives a fresh table, so runs do not reuse one another's
    ''' leftovers.
    ''' </summary>
    Private Shared Function NomTable(ByVal p_strPrefixe As String) As String
        Return p_strPrefixe & Guid.NewGuid.ToString("N").Substring(0, 12)
    End Function

    ''' <summary>
    ''' Each engine is addressed in its own way. Informix takes the host and the database
    ''' separately, and the other engines take one "host:port/database" data source. The assertion
    ''' means a caller either gets an open connection or the test stops here.
    ''' </summary>
    Private Shared Function Ouvrir(ByVal p_oProvider As claDataObjectProvider, ByVal p_Engine As eDataEngine) As claDataConnection
        ' The connection comes from the provider. The commands, readers and adapters made later by
        ' the same provider are never handed this connection, so they depend on the provider to
        ' run on it.
        Dim oConnection As claDataConnection = p_oProvider.NewDataConnection(p_Engine)
        If p_Engine = eDataEngine.Informix Then
            oConnection.HostName = Serveur
            oConnection.DataBaseName = "postgres"
        Else
            oConnection.DataSourceName = Serveur & "/postgres"
        End If
        oConnection.UserId = "postgres"
        ' Passing ErrorMsg as the message makes xUnit show the driver's error text when Open
        ' answers False.
        Assert.True(oConnection.Open(), oConnection.ErrorMsg)
        Return oConnection
    End Function

    ''' <summary>
    ''' Used for statements that return no rows. A fresh command comes from the provider each time,
    ''' and a False answer fails the test with that command's ErrorMsg.
    ''' </summary>
    Private Shared Sub Executer(ByVal p_oProvider As claDataObjectProvider, ByVal p_strSQL As String)
        Dim oCommand As claDataCommand = p_oProvider.NewDataCommand()
        oCommand.CommandText = p_strSQL
        Assert.True(oCommand.ExecuteNonQuery(), oCommand.ErrorMsg)
    End Sub

    ''' <summary>Creates the table, inserts two rows with parameters, reads them back.</summary>
    Private Shared Sub CreerEtLire(ByVal p_oProvider As claDataObjectProvider, ByVal p_strTable As String)
        ' The primary key on id is what lets the later tests use Rows.Find and lets the generic
        ' adapter save rows by key.
        Executer(p_oProvider, "CREATE TABLE " & p_strTable & " (id integer PRIMARY KEY, libelle varchar(40))")

        Dim oInsert As claDataCommand = p_oProvider.NewDataCommand()
        oInsert.CommandText = "INSERT INTO " & p_strTable & " (id, libelle) VALUES (@id, @libelle)"
        ' The arguments are the placeholder, the source column and the type. The values are set
        ' afterwards through ParameterValue under the same placeholder name.
        oInsert.AddParameter("@id", "id", eDataType.Int)
        oInsert.AddParameter("@libelle", "libelle", eDataType.VarChar)
        ' One command serves both rows; only the parameter values change between the two
        ' executions.
        For Each oLigne In {New With {.Id = 1, .Libelle = "Tour"}, New With {.Id = 2, .Libelle = "Fraiseuse"}}
            oInsert.ParameterValue("@id") = oLigne.Id
            oInsert.ParameterValue("@libelle") = oLigne.Libelle
            Assert.True(oInsert.ExecuteNonQuery(), oInsert.ErrorMsg)
            ' RowCount is read after each ExecuteNonQuery, and each insert must report exactly one
            ' affected row.
            Assert.Equal(1, oInsert.RowCount)
        Next

        Dim oReader As claDataReader = p_oProvider.NewDataReader()
        ' With @min set to 2, only (2, "Fraiseuse") qualifies. The first Read finds it, and the
        ' second Read must answer False.
        oReader.CommandText = "SELECT id, libelle FROM " & p_strTable & " WHERE id >= @min ORDER BY id"
        oReader.AddParameter("@min", "id", eDataType.Int)
        oReader.ParameterValue("@min") = 2
        Assert.True(oReader.ExecuteReader(), oReader.ErrorMsg)
        Assert.True(oReader.Read())
        Assert.Equal(2, oReader.GetInt32(0))
        Assert.Equal("Fraiseuse", oReader.GetString(1))
        Assert.False(oReader.Read())
        ' Closing ends the result set before the caller runs further statements through the same
        ' provider.
        oReader.Close()
    End Sub

    <Fact>
    Public Sub Informix_Ecrit_Lit_Et_Remplit_Par_Le_Pilote_De_Remplacement()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.Informix)
        ' Checks that the factory chose the Informix connection class for this engine.
        Assert.Equal("claIfxConnection", oConnection.GetType.Name)
        Dim strTable As String = NomTable("ifx_")
        Try
            CreerEtLire(oProvider, strTable)

            Dim oAdapter As claDataAdapter = oProvider.NewDataAdapter()
            oAdapter.SelectText = "SELECT id, libelle FROM " & strTable & " ORDER BY id"
            ' The mapping name matches the table already added to the DataSet. Fill must load the
            ' 2 rows into it, with "Tour" first because of ORDER BY id.
            oAdapter.AddTableMappings("MACHINE")
            Dim ds As New DataSet
            ds.Tables.Add("MACHINE")
            Assert.True(oAdapter.Fill(ds), oAdapter.ErrorMsg)
            Assert.Equal(2, ds.Tables("MACHINE").Rows.Count)
            Assert.Equal("Tour", ds.Tables("MACHINE").Rows(0)("libelle"))
        Finally
            ' The table is dropped in Finally so that a failed assertion does not leave it behind.
            ' IF EXISTS covers the case where CREATE itself failed.
            Executer(oProvider, "DROP TABLE IF EXISTS " & strTable)
            oConnection.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Oracle_Ecrit_Lit_Et_Remplit_Par_Le_Pilote_De_Remplacement()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.OracleManagedDataAccess)
        Dim strTable As String = NomTable("omda_")
        Try
            CreerEtLire(oProvider, strTable)

            ' A fill adapter with a select parameter. With @max set to 1, only row 1, "Tour",
            ' comes back.
            Dim oAdapter As claDataAdapter = oProvider.NewFillAdapter()
            oAdapter.SelectText = "SELECT id, libelle FROM " & strTable & " WHERE id <= @max ORDER BY id"
            oAdapter.AddSelectParameter("@max", "id", eDataType.Int)
            oAdapter.SelectParameterValue("@max") = 1
            Dim ds As New DataSet
            ' No table mapping is added, and the rows are expected in this table named "Table".
            Dim dt As DataTable = ds.Tables.Add("Table")
            Assert.True(oAdapter.Fill(ds), oAdapter.ErrorMsg)
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal("Tour", dt.Rows(0)("libelle"))
        Finally
            Executer(oProvider, "DROP TABLE IF EXISTS " & strTable)
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>The table of CreerEtLire, keyed by id, in a DataSet of its own, as the data classes hold it.</summary>
    Private Shared Function TableGenerique(ByVal p_strTable As String) As DataTable
        ' NewGenericDataAdapter receives only this DataTable. Its name, its columns and its
        ' primary key are therefore all the adapter has to reach the database table, which is why
        ' the table bears the database table's name.
        Dim dt As New DataTable(p_strTable)
        dt.Columns.Add("id", GetType(Integer))
        dt.Columns.Add("libelle", GetType(String))
        ' The key serves Rows.Find in the tests and lets changed or deleted rows be matched by id
        ' when saving.
        dt.PrimaryKey = {dt.Columns("id")}
        ' The table is attached to a DataSet because Fill and ForceUpdate take a DataSet, and the
        ' callers reach that DataSet through dt.DataSet.
        Dim ds As New DataSet
        ds.Tables.Add(dt)
        Return dt
    End Function

    ''' <summary>The table's rows as a new generic adapter reads them back.</summary>
    Private Shared Function Relire(ByVal p_oProvider As claDataObjectProvider, ByVal p_dt As DataTable) As DataTable
        Dim dsRelu As New DataSet
        ' Clone copies the name, columns and key but no rows. The re-read therefore shows only
        ' what the server holds, not the edits still held in memory.
        dsRelu.Tables.Add(p_dt.Clone)
        ' The adapter is built from the original table but filled into dsRelu, whose clone has the
        ' same table name.
        Assert.True(p_oProvider.NewGenericDataAdapter(p_dt).Fill(dsRelu))
        Return dsRelu.Tables(0)
    End Function

    ''' <summary>
    ''' The adapter the data classes build from a DataTable: it saves a new and a changed row by
    ''' the primary key, and reads them back.
    ''' </summary>
    <Fact>
    Public Sub Adaptateur_Generique_Enregistre_Par_La_Cle()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.Informix)
        Dim strTable As String = NomTable("gen_")
        Try
            CreerEtLire(oProvider, strTable)
            Dim dt As DataTable = TableGenerique(strTable)
            Dim ds As DataSet = dt.DataSet

            Dim oAdapter As claDataAdapter = oProvider.NewGenericDataAdapter(dt)
            ' CreerEtLire left ids 1 and 2, so Fill must bring back 2 rows.
            Assert.True(oAdapter.Fill(ds), oAdapter.ErrorMsg)
            Assert.Equal(2, dt.Rows.Count)
            ' Row 2 becomes Modified and row 3 becomes Added. ForceUpdate must send an update for
            ' id 2 and an insert for id 3.
            dt.Rows.Find(2)("libelle") = "Rectifieuse"
            dt.Rows.Add(3, "Presse")
            Assert.True(oAdapter.ForceUpdate(ds), oAdapter.ErrorMsg)

            Dim oRelu As DataTable = Relire(oProvider, dt)
            ' Three rows are expected: 1 unchanged, 2 renamed and 3 new.
            Assert.Equal(3, oRelu.Rows.Count)
            Assert.Equal("Rectifieuse", oRelu.Rows.Find(2)("libelle"))
            Assert.Equal("Presse", oRelu.Rows.Find(3)("libelle"))
        Finally
            Executer(oProvider, "DROP TABLE IF EXISTS " & strTable)
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The same adapter on the Oracle provider: it fills the DataSet's own table, then saves a new,
    ''' a changed and a deleted row.
    ''' </summary>
    <Fact>
    Public Sub Oracle_Adaptateur_Generique_Remplit_La_Table_Et_Enregistre()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.OracleManagedDataAccess)
        Dim strTable As String = NomTable("omgen_")
        Try
            CreerEtLire(oProvider, strTable)
            Dim dt As DataTable = TableGenerique(strTable)
            Dim ds As DataSet = dt.DataSet

            Dim oAdapter As claDataAdapter = oProvider.NewGenericDataAdapter(dt)
            Assert.True(oAdapter.Fill(ds), oAdapter.ErrorMsg)
            ' Fill must load into dt itself rather than add a second table to the DataSet.
            Assert.Equal(1, ds.Tables.Count)
            Assert.Equal(2, dt.Rows.Count)
            ' Marks row 1 as Deleted. Starting from 2 rows, one is deleted and one is added, so
            ' the re-read expects 2 rows.
            dt.Rows.Find(1).Delete()
            dt.Rows.Find(2)("libelle") = "Rectifieuse"
            dt.Rows.Add(3, "Presse")
            Assert.True(oAdapter.ForceUpdate(ds), oAdapter.ErrorMsg)

            Dim oRelu As DataTable = Relire(oProvider, dt)
            Assert.Equal(2, oRelu.Rows.Count)
            Assert.Equal("Rectifieuse", oRelu.Rows.Find(2)("libelle"))
            Assert.Equal("Presse", oRelu.Rows.Find(3)("libelle"))
        Finally
            Executer(oProvider, "DROP TABLE IF EXISTS " & strTable)
            oConnection.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Requete_Fautive_Rend_False_Et_Laisse_ErrorMsg()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.Informix)
        Try
            Dim oCommand As claDataCommand = oProvider.NewDataCommand()
            ' The random suffix makes sure no such table exists.
            oCommand.CommandText = "SELECT libelle FROM table_absente_" & Guid.NewGuid.ToString("N")
            ' A failed query answers False instead of throwing, and ErrorMsg carries the server's
            ' text, which names the table.
            Assert.False(oCommand.ExecuteScalar())
            Assert.Contains("table_absente_", oCommand.ErrorMsg)
            ' The Informix provider adds the SQLSTATE of the error (42P01: no such table).
            Assert.Contains("Code    : 42P01", oCommand.ErrorMsg)

            Dim oAdapter As claDataAdapter = oProvider.NewDataAdapter()
            ' The misspelled keyword gives a syntax error, and the adapter's Fill must also answer
            ' False with a non-empty ErrorMsg.
            oAdapter.SelectText = "SELEC 1"
            Dim ds As New DataSet
            ds.Tables.Add("Table")
            Assert.False(oAdapter.Fill(ds))
            Assert.NotEqual("", oAdapter.ErrorMsg)
        Finally
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>The literals the data classes paste into their SQL come back as they were.</summary>
    <Fact>
    Public Sub SQLvalue_Ecrit_Des_Litteraux_Que_Le_Serveur_Relit()
        Dim oProvider As New claDataObjectProvider
        ' This test uses the Oracle engine value, not the managed one.
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.Oracle)
        Try
            Dim oCommand As claDataCommand = oProvider.NewDataCommand()
            ' The string holds a quote, a semicolon and a comment marker. SQLvalue must quote it
            ' so that all of it stays one literal. The decimal must be written as 2.5 so that the
            ' concatenation reads it back as that text.
            oCommand.CommandText = "SELECT " & oProvider.SQLvalue("l'atelier ; --") & " || " & oProvider.SQLvalue(2.5D)
            Assert.True(oCommand.ExecuteScalar(), oCommand.ErrorMsg)
            ' Result holds the scalar, which must be the exact concatenation "l'atelier ; --"
            ' followed by "2.5".
            Assert.Equal("l'atelier ; --2.5", oCommand.Result)
        Finally
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>The Oracle adapter reads with a select parameter whose name holds "pre".</summary>
    <Fact>
    Public Sub Oracle_Adaptateur_Remplit_Avec_Un_Parametre_Nomme_Pre()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.OracleManagedDataAccess)
        Dim strTable As String = NomTable("ompre_")
        Try
            CreerEtLire(oProvider, strTable)
            Dim oAdapter As claDataAdapter = oProvider.NewDataAdapter()
            oAdapter.SelectText = "SELECT id, libelle FROM " & strTable & " WHERE id >= @premier ORDER BY id"
            oAdapter.AddSelectParameter("@premier", "id", eDataType.Int)
            ' With @premier set to 2, only (2, "Fraiseuse") must come back.
            oAdapter.SelectParameterValue("@premier") = 2
            Dim ds As New DataSet
            Dim dt As DataTable = ds.Tables.Add("Table")
            Assert.True(oAdapter.Fill(ds), oAdapter.ErrorMsg)
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal("Fraiseuse", dt.Rows(0)("libelle"))
        Finally
            Executer(oProvider, "DROP TABLE IF EXISTS " & strTable)
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A commit on a connection that the server has dropped answers False and ends the transaction,
    ''' on both providers.
    ''' </summary>
    <Theory>
    <InlineData(eDataEngine.Informix)>
    <InlineData(eDataEngine.OracleManagedDataAccess)>
    Public Sub Commit_Sur_Connexion_Perdue_Rend_False(ByVal p_Engine As eDataEngine)
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, p_Engine)
        ' A second provider gives a separate session, so the kill runs from outside the session it
        ' ends.
        Dim oAutre As New claDataObjectProvider
        Dim oAutreConnection As claDataConnection = Ouvrir(oAutre, p_Engine)
        Try
            Assert.True(oConnection.BeginTransaction(), oConnection.ErrorMsg)
            Dim oCommand As claDataCommand = oProvider.NewDataCommand()
            ' pg_backend_pid returns the server process of this session, asked for while its
            ' transaction is open.
            oCommand.CommandText = "SELECT pg_backend_pid()"
            Assert.True(oCommand.ExecuteScalar(), oCommand.ErrorMsg)
            ' pg_terminate_backend ends that process, so the first connection is dropped with its
            ' transaction still open.
            Executer(oAutre, "SELECT pg_terminate_backend(" & oCommand.Result.ToString & ")")
            Assert.False(oConnection.Commit())
            ' The failed commit must still clear TransactionStarted, so the connection does not go
            ' on believing a transaction is open.
            Assert.False(oConnection.TransactionStarted)
        Finally
            oAutreConnection.Close()
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' In the web context the Informix adapter shows Chr(199) as the euro sign: the filled rows hold
    ''' no change, and rows whose key holds that character are saved and deleted by that key.
    ''' </summary>
    <Fact>
    Public Sub Informix_Contexte_Web_Remplit_Sans_Changement_Et_Enregistre()
        Dim oProvider As New claDataObjectProvider
        Dim oConnection As claDataConnection = Ouvrir(oProvider, eDataEngine.Informix)
        ' The context is set on the connection before any command is made.
        oConnection.DataContext = eDataContext.Web
        Dim strTable As String = NomTable("ifxweb_")
        Try
            Executer(oProvider, "CREATE TABLE " & strTable & " (code varchar(20) PRIMARY KEY, libelle varchar(40))")
            ' The rows are written with Chr(199) through plain SQL, which is the form the server
            ' holds.
            Executer(oProvider, "INSERT INTO " & strTable & " VALUES ('P" & Chr(199) & "1', 'Tour " & Chr(199) & "'), ('P" & Chr(199) & "2', 'Presse')")
            Dim dt As New DataTable(strTable)
            dt.Columns.Add("code", GetType(String))
            dt.Columns.Add("libelle", GetType(String))
            dt.PrimaryKey = {dt.Columns("code")}
            Dim ds As New DataSet
            ds.Tables.Add(dt)

            Dim oAdapter As claDataAdapter = oProvider.NewGenericDataAdapter(dt)
            ' The delete statement, keyed on code, is given to the generic adapter explicitly.
            oAdapter.DeleteText = "DELETE FROM " & strTable & " WHERE code = @code"
            oAdapter.AddDeleteParameter("@code", "code", eDataType.VarChar, True)
            Assert.True(oAdapter.Fill(ds), oAdapter.ErrorMsg)
            Assert.Equal("Tour €", dt.Rows.Find("P€1")("libelle"))
            ' Converting the character during the fill must not leave the rows Modified, or Update
            ' would write every row back.
            Assert.False(ds.HasChanges())
            dt.Rows.Find("P€1")("libelle") = "Fraiseuse €"
            dt.Rows.Find("P€2").Delete()
            ' Update writes only the pending changes: the update of P€1 and the deletion of P€2,
            ' each matched by its key.
            Assert.True(oAdapter.Update(ds), oAdapter.ErrorMsg)

            Dim oCommand As claDataCommand = oProvider.NewDataCommand()
            ' One row remains, so string_agg returns a single "code=libelle" pair.
            oCommand.CommandText = "SELECT string_agg(code || '=' || libelle, ';') FROM " & strTable
            Assert.True(oCommand.ExecuteScalar(), oCommand.ErrorMsg)
            ' The euro sign that was saved must be stored as Chr(199) again, in both the key and
            ' the libelle.
            Assert.Equal("P" & Chr(199) & "1=Fraiseuse " & Chr(199), oCommand.Result)
        Finally
            Executer(oProvider, "DROP TABLE IF EXISTS " & strTable)
            oConnection.Close()
        End Try
    End Sub
End Class
