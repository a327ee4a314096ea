''' <summary>
''' A connection to one database, whatever its engine. Failures are reported by a False result
''' with the message in ErrorMsg (and the engine's code in ErrorCode), not by exceptions.
''' </summary>
Public MustInherit Class claDataConnection
    Protected _DataEngine As eDataEngine
    Protected _DataContext As eDataContext = eDataContext.Standard
    Protected _UserId As String = ""
    Protected _UserPassword As String = ""
    Protected _DataSourceName As String = ""
    Protected _DataBaseName As String = ""
    Protected _HostName As String = ""
    Protected _ServerName As String = ""
    Protected _ClientLocale As String = ""
    Protected _DatabaseLocale As String = ""
    ' In seconds; zero lets the provider take its own default.
    Protected _TimeOut As Integer = 0
    Protected _TransactionStarted As Boolean = False
    Protected _ErrorMsg As String = ""
    Protected _ErrorCode As String = ""
    Protected _StackTrace As String = ""

    Public ReadOnly Property DataEngine As eDataEngine
        Get
            Return _DataEngine
        End Get
    End Property

    Public Property DataContext As eDataContext
        Get
            Return _DataContext
        End Get
        Set(value As eDataContext)
            _DataContext = value
        End Set
    End Property

    Public Property UserId As String
        Get
            Return _UserId
        End Get
        Set(value As String)
            _UserId = value
        End Set
    End Property

    Public Property UserPassword As String
        Get
            Return _UserPassword
        End Get
        Set(value As String)
            _UserPassword = value
        End Set
    End Property

    ''' <summary>The server (SQL Server instance, Oracle data source...).</summary>
    Public Property DataSourceName As String
        Get
            Return _DataSourceName
        End Get
        Set(value As String)
            _DataSourceName = value
        End Set
    End Property

    Public Property DataBaseName As String
        Get
            Return _DataBaseName
        End Get
        Set(value As String)
            _DataBaseName = value
        End Set
    End Property

    Public Property HostName As String
        Get
            Return _HostName
        End Get
        Set(value As String)
            _HostName = value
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

    Public ReadOnly Property TransactionStarted As Boolean
        Get
            Return _TransactionStarted
        End Get
    End Property

    Public ReadOnly Property ErrorMsg As String
        Get
            Return _ErrorMsg
        End Get
    End Property

    Public ReadOnly Property ErrorCode As String
        Get
            Return _ErrorCode
        End Get
    End Property

    Public ReadOnly Property StackTrace As String
        Get
            Return _StackTrace
        End Get
    End Property

    Public MustOverride Function Open() As Boolean
    Public MustOverride Sub Close()
    Public MustOverride Function IsReady() As Boolean
    Public MustOverride Function BeginTransaction() As Boolean
    Public MustOverride Function Commit() As Boolean
    Public MustOverride Sub Rollback()

    ''' <summary>Creates the database DataBaseName on the server; engines without it answer False.</summary>
    Public Overridable Function CreateDatabase() As Boolean
        _ErrorMsg = f_NotSupported("CreateDatabase")
        Return False
    End Function

    ''' <summary>Fills the first table of ds with the tables of the database.</summary>
    Public Overridable Function FillTableList(ByRef ds As DataSet) As Boolean
        _ErrorMsg = f_NotSupported("FillTableList")
        Return False
    End Function

    ''' <summary>Fills the first table of ds with the properties of the database.</summary>
    Public Overridable Function FillInfosBase(ByRef ds As DataSet) As Boolean
        _ErrorMsg = f_NotSupported("FillInfosBase")
        Return False
    End Function

    ''' <summary>Fills the first table of ds with the files of the database.</summary>
    Public Overridable Function FillFileList(ByRef ds As DataSet) As Boolean
        _ErrorMsg = f_NotSupported("FillFileList")
        Return False
    End Function

    Private Function f_NotSupported(p_strMethode As String) As String
        Return "Internal Error - " & p_strMethode & " not available for the engine " & _DataEngine.ToString
    End Function
End Class
