''' <summary>
''' Reads a DataSet with SelectText and writes its changes back with Insert/Update/DeleteText.
''' Failures are reported by a False result with the message in ErrorMsg; ForceUpdate may also
''' leave WarningMsg set after a save that went through.
''' </summary>
Public MustInherit Class claDataAdapter
    ' Oracle keeps an empty string as NULL, so the Oracle adapter writes this instead.
    Protected Const _SPACE As String = " "
    ' Upper-case C cedilla as UTF-16 text (Catalan data context).
    Protected Const _CA_CEDILLA_UC_UTF As String = ChrW(199)
    ' Prefixes taken off parameter names where the provider binds without them.
    Protected Const _APP_TAG As String = "@"
    Protected Const _PRI_APP_TAG As String = "@"
    Protected Const _DELWHERE_TAG As String = "@"
    Protected Const _UPDWHERE_TAG As String = "@"
    Protected Const _PRELEXICAL_TAG As String = "@"

    Protected _Connection As claDataConnection
    ' In seconds.
    Protected _TimeOut As Integer = 30
    Protected _SelectText As String = ""
    Protected _UpdateText As String = ""
    Protected _InsertText As String = ""
    Protected _DeleteText As String = ""
    Protected _ErrorMsg As String = ""
    Protected _WarningMsg As String = ""
    Protected _ErrorRow As DataRow = Nothing
    Protected _StackTrace As New Text.StringBuilder
    ' Name (trimmed, lower case) -> value of the select parameters.
    Protected _ValSelectParameters As New Hashtable
    ' Name (trimmed, lower case) -> claBagParameter.
    Protected _BagSelectParameters As New Hashtable
    Protected _BagUpdateParameters As New Hashtable
    Protected _BagInsertParameters As New Hashtable
    Protected _BagDeleteParameters As New Hashtable
    ' claBagParameter, in the order of the WHERE clause.
    Protected _BagWhereParameters As New ArrayList
    ' Raised before each use, so the first mapping is made with 0 ("Table", as Fill names it).
    Protected _IdxTableMappings As Integer = -1

    Public Sub New(ByVal Connection As claDataConnection)
        _Connection = Connection
    End Sub

    Public ReadOnly Property Connection As claDataConnection
        Get
            Return _Connection
        End Get
    End Property

    Public Property SelectText As String
        Get
            Return _SelectText
        End Get
        Set(value As String)
            _SelectText = value
        End Set
    End Property

    Public Property UpdateText As String
        Get
            Return _UpdateText
        End Get
        Set(value As String)
            _UpdateText = value
        End Set
    End Property

    Public Property InsertText As String
        Get
            Return _InsertText
        End Get
        Set(value As String)
            _InsertText = value
        End Set
    End Property

    Public Property DeleteText As String
        Get
            Return _DeleteText
        End Get
        Set(value As String)
            _DeleteText = value
        End Set
    End Property

    ''' <summary>Value of a parameter declared with AddSelectParameter, by the name given there.</summary>
    Public Property SelectParameterValue(Name As String) As Object
        Get
            Return _ValSelectParameters(Name.Trim.ToLower)
        End Get
        Set(value As Object)
            _ValSelectParameters(Name.Trim.ToLower) = value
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

    Public ReadOnly Property WarningMsg As String
        Get
            Return _WarningMsg
        End Get
    End Property

    Public ReadOnly Property StackTrace As String
        Get
            Return _StackTrace.ToString
        End Get
    End Property

    Public MustOverride Function Fill(p_Dataset As DataSet) As Boolean
    Public MustOverride Sub AddTableMappings(DatasetTable As String)
    Public MustOverride Sub AddSelectParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)

    ''' <summary>A select-only adapter writes nothing and answers False.</summary>
    Public Overridable Function Update(p_Dataset As DataSet) As Boolean
        _ErrorMsg = "Internal Error - Update not available on a select-only adapter"
        Return False
    End Function

    ''' <summary>
    ''' Saves the changes of p_Dataset like Update. Providers that can go on past a row in error
    ''' write the other rows and list the rows in error in WarningMsg.
    ''' </summary>
    Public Overridable Function ForceUpdate(p_Dataset As DataSet) As Boolean
        _WarningMsg = ""
        Return Update(p_Dataset)
    End Function

    Public Overridable Function FillSchema(ByRef p_DataSet As DataSet, p_NewTableName As String) As Boolean
        _ErrorMsg = "Internal Error - FillSchema not available for this engine"
        Return False
    End Function

    Public Overridable Function FillSchema(ByRef p_DataTable As DataTable) As Boolean
        _ErrorMsg = "Internal Error - FillSchema not available for this engine"
        Return False
    End Function

    ' A select-only adapter has no write commands: the write parameters and builders below do
    ' nothing there.
    Public Overridable Sub AddUpdateParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
    End Sub
    Public Overridable Sub AddInsertParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
    End Sub
    Public Overridable Sub AddDeleteParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
    End Sub
    Public Overridable Sub AddWriteParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
    End Sub
    Public Overridable Sub AddWhereParameter(Name As String, Column As String, Type As eDataType, Optional Original As Boolean = False)
    End Sub
    Public Overridable Sub BuildWriteCommands()
    End Sub
    Public Overridable Sub BuildDeleteCommand()
    End Sub

    Public Overridable Sub Cancel()
    End Sub
End Class
