''' <summary>
''' SQL Server maintenance: the administrator account tried when the application account fails,
''' and the scripts of maintenance jobs, loaded into al_ScriptTool one statement a line.
''' </summary>
Public Class SQLServerTool
    Public Const st_SUPERUSER As String = "sa"
    Public Const st_SUPERPASSWORD As String = "SA_PASSWORD_PLACEHOLDER"
    Public Const st_SUPERPASSWORD_STRONG As String = "SA_STRONG_PASSWORD_PLACEHOLDER"
    Public Const st_SUPERPASSWORD_OLD As String = "SA_OLD_PASSWORD_PLACEHOLDER"

    ''' <summary>The statements of the last script loaded, to run in order.</summary>
    Public Shared al_ScriptTool As New ArrayList

    Private Shared Function f_Nom(ByVal p_strNomBase As String) As String
        Return "[" & p_strNomBase.Replace("]", "]]") & "]"
    End Function

    ''' <summary>Shrinks the database and its files.</summary>
    Public Shared Sub LoadScript_ShrinkBase(ByVal p_strNomBase As String)
        al_ScriptTool.Clear()
        al_ScriptTool.Add("DBCC SHRINKDATABASE (" & f_Nom(p_strNomBase) & ")")
    End Sub

    ''' <summary>Rebuilds every index of every table of the database.</summary>
    Public Shared Sub LoadScript_Reorganize_Or_rebuild_All_Indexes(ByVal p_strNomBase As String)
        al_ScriptTool.Clear()
        al_ScriptTool.Add("USE " & f_Nom(p_strNomBase))
        al_ScriptTool.Add("EXEC sp_MSforeachtable 'ALTER INDEX ALL ON ? REBUILD'")
        al_ScriptTool.Add("EXEC sp_updatestats")
    End Sub
End Class
