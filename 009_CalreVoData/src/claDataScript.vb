''' <summary>
''' A database creation script: Creation_Base makes the database on the server, then
''' Creation_Structure builds its structure on the connection given in DataConnection. The script
''' of an application names the next base and holds the statements.
''' </summary>
Public MustInherit Class claDataScript
    Protected _oDataConnection As claDataConnection
    Protected _LastError As String = ""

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
    Public MustOverride Function Creation_Base(ByVal p_strNomBase As String) As Boolean

    ''' <summary>Runs the script; in a transaction when p_blnTransaction.</summary>
    Public MustOverride Function Creation_Structure(ByVal p_blnTransaction As Boolean) As Boolean
End Class
