Imports ObvaLio
Imports ObvaLio.AppLayer
Imports Xunit

Public Class AppTests

    ''' <summary>
    ''' Before a link is created between two tasks of a planning, claAppTache checks that it would not
    ''' close a cycle: with A -&gt; B -&gt; C, the link C -&gt; A is refused and A -&gt; C is accepted, and
    ''' the check leaves the LIEN table as it was.
    ''' </summary>
    <Fact>
    Public Sub Tache_DetecterCycle_RefuseLeLienQuiFermeUneBoucle()
        Dim oPlanning As New ClaAppPlanning(CType(Nothing, claBag))
        oPlanning.dsTache = New dsTache1()
        oPlanning.dsLien = New dsLien0()
        ' The typed tables are reached late-bound: this project has no reference to
        ' System.Data.DataSetExtensions, where their base class stands.
        Dim oTableTache As Object = oPlanning.dsTache.Tables("TACHE")
        Dim oTableLien As Object = oPlanning.dsLien.Tables("LIEN")
        For lngId As Long = 1 To 3
            oTableTache.AddTACHERow(oTableTache.InitNewRow(lngId))
        Next
        oTableLien.AddLIENRow(oTableLien.InitNewRow(1L, 2L, 0S))
        oTableLien.AddLIENRow(oTableLien.InitNewRow(2L, 3L, 0S))

        Dim oTache As New claAppTache(Nothing, oPlanning)

        Assert.True(oTache.Detecter_Cycle_Creation_Lien(3, 1))
        Assert.False(oTache.Detecter_Cycle_Creation_Lien(1, 3))
        Assert.Equal(2, oPlanning.dsLien.Tables("LIEN").Rows.Count)
    End Sub

End Class
