Imports System.Globalization
Imports System.Reflection

''' <summary>
''' Makes the connection for an engine, then the commands, readers and adapters of the provider
''' of that connection, and writes values as SQL literals of its engine. The Informix provider
''' is in the assembly Calrevo.Data.Informix, which references this one: it is loaded by name.
''' </summary>
Public Class claDataObjectProvider
    Private Const ct_AssemblyInformix As String = "Calrevo.Data.Informix"
    Private Const ct_NamespaceInformix As String = "Calrevo.Data."

    Private _oDataConnection As claDataConnection

    Public Sub New()
    End Sub

    ''' <summary>A provider for an existing connection.</summary>
    Public Sub New(ByVal p_oDataConnection As claDataConnection)
        _oDataConnection = p_oDataConnection
    End Sub

    Public ReadOnly Property DataConnection As claDataConnection
        Get
            Return _oDataConnection
        End Get
    End Property

    ''' <summary>
    ''' A new connection of the engine's provider, kept as this provider's connection; Nothing
    ''' for an engine that has no provider. p_strDataSourceName, when given, is set as its
    ''' DataSourceName.
    ''' </summary>
    Public Function NewDataConnection(ByVal p_DataEngine As eDataEngine, Optional ByVal p_strDataSourceName As String = "") As claDataConnection
        Select Case p_DataEngine
            Case eDataEngine.SQLSERVER, eDataEngine.SQLOLEDB, eDataEngine.OpenJET2007
                _oDataConnection = New claSQLConnection(p_DataEngine)
            Case eDataEngine.Oracle, eDataEngine.OracleManagedDataAccess
                _oDataConnection = New ClaOmdaConnection
            Case eDataEngine.Informix
                _oDataConnection = CType(f_NewInformix("claIfxConnection"), claDataConnection)
            Case Else
                _oDataConnection = Nothing
        End Select
        If Not _oDataConnection Is Nothing AndAlso p_strDataSourceName.Length > 0 Then
            _oDataConnection.DataSourceName = p_strDataSourceName
        End If
        Return _oDataConnection
    End Function

    Public Function NewDataCommand() As claDataCommand
        If TypeOf _oDataConnection Is claSQLConnection Then Return New claSQLCommand(CType(_oDataConnection, claSQLConnection))
        If TypeOf _oDataConnection Is ClaOmdaConnection Then Return New ClaOmdaCommand(CType(_oDataConnection, ClaOmdaConnection))
        If f_IsInformix() Then Return CType(f_NewInformix("claIfxCommand", _oDataConnection), claDataCommand)
        Return Nothing
    End Function

    Public Function NewDataReader() As claDataReader
        If TypeOf _oDataConnection Is claSQLConnection Then Return New claSQLReader(CType(_oDataConnection, claSQLConnection))
        If TypeOf _oDataConnection Is ClaOmdaConnection Then Return New ClaOmdaReader(CType(_oDataConnection, ClaOmdaConnection))
        If f_IsInformix() Then Return CType(f_NewInformix("claIfxReader", _oDataConnection), claDataReader)
        Return Nothing
    End Function

    Public Function NewDataAdapter() As claDataAdapter
        If TypeOf _oDataConnection Is claSQLConnection Then Return New claSQLAdapter(CType(_oDataConnection, claSQLConnection))
        If TypeOf _oDataConnection Is ClaOmdaConnection Then Return New ClaOmdaAdapter(CType(_oDataConnection, ClaOmdaConnection))
        If f_IsInformix() Then Return CType(f_NewInformix("claIfxAdapter", _oDataConnection), claDataAdapter)
        Return Nothing
    End Function

    ''' <summary>An adapter that only reads (Oracle has its own); the others read with their adapter.</summary>
    Public Function NewFillAdapter() As claDataAdapter
        If TypeOf _oDataConnection Is ClaOmdaConnection Then Return New ClaOmdaFillAdapter(CType(_oDataConnection, ClaOmdaConnection))
        Return NewDataAdapter()
    End Function

    ''' <summary>
    ''' An adapter for a table of a typed DataSet: it reads every column of the table of that
    ''' name, inserts every column, and updates and deletes by the primary key (no key: no update
    ''' nor delete). Its texts stay open to change before use.
    ''' </summary>
    Public Function NewGenericDataAdapter(ByVal p_oTable As DataTable) As claDataAdapter
        Dim oAdapter As claDataAdapter = NewDataAdapter()
        If oAdapter Is Nothing Then Return Nothing
        Dim sqlCols As New Text.StringBuilder
        Dim oCol As DataColumn
        oAdapter.AddTableMappings(p_oTable.TableName)
        For Each oCol In p_oTable.Columns
            ' A computed column has no place in the base.
            If oCol.Expression.Length > 0 Then Continue For
            If sqlCols.Length > 0 Then sqlCols.Append(", ")
            sqlCols.Append(oCol.ColumnName)
            oAdapter.AddInsertParameter("@" & oCol.ColumnName, oCol.ColumnName, f_DataType(oCol.DataType))
            If Array.IndexOf(p_oTable.PrimaryKey, oCol) < 0 Then
                oAdapter.AddUpdateParameter("@" & oCol.ColumnName, oCol.ColumnName, f_DataType(oCol.DataType))
            End If
        Next
        For Each oCol In p_oTable.PrimaryKey
            oAdapter.AddWhereParameter("@w_" & oCol.ColumnName, oCol.ColumnName, f_DataType(oCol.DataType), True)
        Next
        oAdapter.SelectText = "SELECT " & sqlCols.ToString & " FROM " & p_oTable.TableName
        oAdapter.BuildWriteCommands()
        oAdapter.BuildDeleteCommand()
        Return oAdapter
    End Function

    ''' <summary>The eDataType of a column's .NET type.</summary>
    Private Shared Function f_DataType(ByVal p_Type As Type) As eDataType
        Select Case Type.GetTypeCode(p_Type)
            Case TypeCode.DateTime : Return eDataType.DateTime
            Case TypeCode.Boolean : Return eDataType.Bit
            Case TypeCode.Byte : Return eDataType.TinyInt
            Case TypeCode.Int16 : Return eDataType.SmallInt
            Case TypeCode.Int32 : Return eDataType.Int
            Case TypeCode.Int64 : Return eDataType.BigInt
            Case TypeCode.Decimal : Return eDataType.Decimal
            Case TypeCode.Double, TypeCode.Single : Return eDataType.Float
        End Select
        If p_Type Is GetType(Byte()) Then Return eDataType.Image
        If p_Type Is GetType(TimeSpan) Then Return eDataType.Time
        If p_Type Is GetType(DateTimeOffset) Then Return eDataType.DateTimeOffset
        Return eDataType.VarChar
    End Function

    Private ReadOnly Property f_DataEngine As eDataEngine
        Get
            If _oDataConnection Is Nothing Then Return eDataEngine.SQLSERVER
            Return _oDataConnection.DataEngine
        End Get
    End Property

    ''' <summary>
    ''' A value as an SQL literal of the connection's engine: NULL, a number in invariant form,
    ''' 1/0 for a Boolean, a date through SQLvalue_Date, else quoted text with its quotes doubled.
    ''' </summary>
    Public Function SQLvalue(ByVal p_Value As Object) As String
        If p_Value Is Nothing OrElse IsDBNull(p_Value) Then Return "NULL"
        If TypeOf p_Value Is Date Then Return SQLvalue_Date(CDate(p_Value))
        If TypeOf p_Value Is Boolean Then Return IIf(CBool(p_Value), "1", "0")
        Select Case Type.GetTypeCode(p_Value.GetType)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                Return CType(p_Value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        End Select
        Return "'" & p_Value.ToString.Replace("'", "''") & "'"
    End Function

    ''' <summary>A date and time as an SQL literal of the connection's engine, to the second.</summary>
    Public Function SQLvalue_Date(ByVal p_Date As Date) As String
        Dim strDate As String = p_Date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Select Case f_DataEngine
            Case eDataEngine.Oracle, eDataEngine.OracleManagedDataAccess
                Return "TO_DATE('" & strDate & "', 'YYYY-MM-DD HH24:MI:SS')"
            Case eDataEngine.Informix
                Return "DATETIME(" & strDate & ") YEAR TO SECOND"
            Case Else
                Return "CONVERT(DATETIME, '" & strDate & "', 120)"
        End Select
    End Function

    Private Function f_IsInformix() As Boolean
        Return Not _oDataConnection Is Nothing AndAlso _oDataConnection.DataEngine = eDataEngine.Informix
    End Function

    ''' <summary>An object of the Informix provider, made by its class name.</summary>
    Private Shared Function f_NewInformix(ByVal p_strClasse As String, ByVal ParamArray p_Args() As Object) As Object
        Dim oAssembly As [Assembly] = [Assembly].Load(ct_AssemblyInformix)
        Dim oType As Type = oAssembly.GetType(ct_NamespaceInformix & p_strClasse, True, True)
        Return Activator.CreateInstance(oType, p_Args)
    End Function
End Class
