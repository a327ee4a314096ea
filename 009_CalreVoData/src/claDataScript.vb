''' <summary>
''' A database creation script: Creation_Base makes the database on the server, then
''' Creation_Structure runs the statements of _alScript on the connection given in
''' DataConnection. The script of an application fills _alScript and names the next base.
''' </summary>
Public MustInherit Class claDataScript
    Protected _oDataConnection As claDataConnection
    Protected _LastError As String = ""
    ' Statements, in order.
    Protected _alScript As New ArrayList

    Public Property DataConnection As claDataConnection
        Get
            Return _oDataConnection
        End Get
        Set(value As claDataConnection)
            _oDataConnection = value
        End Set
    End Property

    Public ReadOnly Property LastError As String
        Get
            Return _LastError
        End Get
    End Property

    ''' <summary>The name of the next database to create.</summary>
    Public MustOverride Function Get_Nom_Prochaine_Base() As String

    ''' <summary>Creates the database p_strNomBase on the server of DataConnection.</summary>
    Public Overridable Function Creation_Base(ByVal p_strNomBase As String) As Boolean
        Return f_Executer("CREATE DATABASE [" & p_strNomBase.Replace("]", "]]") & "]")
    End Function

    ''' <summary>
    ''' Runs the script; in a transaction when p_blnTransaction, rolled back at the first error.
    ''' </summary>
    Public Overridable Function Creation_Structure(ByVal p_blnTransaction As Boolean) As Boolean
        _LastError = ""
        If p_blnTransaction AndAlso Not _oDataConnection.BeginTransaction() Then
            _LastError = _oDataConnection.ErrorMsg
            Return False
        End If
        For Each strSQL As String In _alScript
            If Not f_Executer(strSQL) Then
                If p_blnTransaction Then _oDataConnection.Rollback()
                Return False
            End If
        Next
        If p_blnTransaction AndAlso Not _oDataConnection.Commit() Then
            _LastError = _oDataConnection.ErrorMsg
            Return False
        End If
        Return True
    End Function

    Protected Function f_Executer(ByVal p_strSQL As String) As Boolean
        Dim oCommand As claDataCommand = New claDataObjectProvider(_oDataConnection).NewDataCommand()
        oCommand.CommandText = p_strSQL
        If Not oCommand.ExecuteNonQuery() Then
            _LastError = oCommand.ErrorMsg & Environment.NewLine & p_strSQL
            Return False
        End If
        Return True
    End Function
End Class
