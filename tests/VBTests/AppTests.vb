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

    ''' <summary>
    ''' A new task row given to claAppTache.Initialise comes back with no ERP id, neither to plan nor
    ''' locked, and every duration at zero.
    ''' </summary>
    <Fact>
    Public Sub Tache_Initialise_RemetLaNouvelleTacheAZero()
        Dim oPlanning As New ClaAppPlanning(CType(Nothing, claBag))
        oPlanning.dsTache = New dsTache1()
        Dim oTableTache As Object = oPlanning.dsTache.Tables("TACHE")
        Dim oRow As dsTache1.TACHERow = CType(oTableTache.InitNewRow(1L), dsTache1.TACHERow)
        oRow.DUREE_TACHE_PLANIFIEE = 90

        Dim oTache As New claAppTache(Nothing, oPlanning)
        oTache.Initialise(oRow)

        Assert.Equal("", oRow.ID_TACHE_ERP)
        Assert.False(oRow.FLAG_TACHE_A_PLANIFIER)
        Assert.Equal(0, oRow.DUREE_TACHE_PLANIFIEE)
    End Sub

    ''' <summary>
    ''' A standard day type may be coded bare "JT": a day type added after it with no code still
    ''' gets the next free number, JT1.
    ''' </summary>
    <Fact>
    Public Sub Jour_CodeJTSansNumero_LaisseGenererLeCodeSuivant()
        Dim oBag As New claBag()
        Try
            Dim oPlanning As New ClaAppPlanning(oBag, False)
            oPlanning.Nouveau(eTypePlanning.Industrie)
            Dim oJour As New claAppGestionJour(oBag, oPlanning)
            Dim intCode As Integer
            Assert.True(oJour.Ajouter("JT"))
            oJour.Enregistrement.LIB_JOUR_TYPE = "Jour"
            Assert.True(oJour.Valider(intCode))
            Assert.True(oJour.Enregistrer())
            Assert.True(oJour.Decharger())

            Assert.True(oJour.Ajouter(""))
            Assert.Equal("JT1", oJour.Enregistrement.COD_JOUR_TYPE)
        Finally
            oBag.Progression.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' claAppGestionJourOld on the converted day types: after a template coded bare "JT" the next
    ''' code is JT1; a new template dropped unsaved leaves an existing one to be saved again; a
    ''' calendar template, whose code needs a date, is not duplicated and no row is added.
    ''' </summary>
    <Fact>
    Public Sub JourOld_AjoutAbandonne_LaisseEnregistrerLeJourExistant()
        Dim oBag As New claBag()
        Try
            Dim oPlanning As New ClaAppPlanning(oBag, False)
            oPlanning.Nouveau(eTypePlanning.Industrie)
            Dim oTable As DataTable = oPlanning.dsCalendrier.Tables("JOUR_TYPE_OLD")
            Dim oJour As New claAppGestionJourOld(oBag, oPlanning)
            Dim intCode As Integer
            Assert.True(oJour.Ajouter("JT"))
            oJour.Enregistrement.LIB_JOUR_TYPE = "Jour"
            Assert.True(oJour.Valider(intCode))
            Assert.True(oJour.Enregistrer())
            Assert.True(oJour.Decharger())

            Assert.True(oJour.Ajouter(""))
            Assert.Equal("JT1", oJour.Enregistrement.COD_JOUR_TYPE)
            Assert.True(oJour.Decharger())
            Assert.True(oJour.Charger("JT"))
            Assert.True(oJour.Valider(intCode))
            Assert.True(oJour.Enregistrer())
            Assert.True(oJour.Decharger())

            Dim oCalendrier As dsCalendrier.JOUR_TYPE_OLDRow = oPlanning.dsCalendrier.JOUR_TYPE_OLD.InitNewRow("CA1-2024-03-04-JT")
            oCalendrier.CATEGORIE_JOUR_TYPE = 3
            oTable.Rows.Add(oCalendrier)
            Dim intNbLignes As Integer = oTable.Rows.Count
            Assert.False(oJour.Dupliquer("CA1-2024-03-04-JT"))
            Assert.Equal(intNbLignes, oTable.Rows.Count)
        Finally
            oBag.Progression.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' claConvDoc reads the alert code of a task record: cycle alert codes 801, 802 and 803 give
    ''' cycle alerts 1, 2 and 3, as task alert codes 401 to 403 give task alerts 1 to 3.
    ''' </summary>
    <Fact>
    Public Sub ConvDoc_CodeAlerteCycle_DonneLAlerteDeCeNumero()
        Dim oPlanning As New ClaAppPlanning(CType(Nothing, claBag))
        oPlanning.dsTache = New dsTache1()
        Dim oConv As New claConvDoc(Nothing, oPlanning, Nothing)
        Dim oAjouter As Reflection.MethodInfo = GetType(claConvDoc).GetMethod("f_ajouterTache", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For intAlerte As Integer = 1 To 3
            Dim tabData(claConvDoc.NB_DATA_NODE) As String
            For i As Integer = 0 To claConvDoc.NB_DATA_NODE
                tabData(i) = ""
            Next
            tabData(0) = intAlerte.ToString()               ' task id
            tabData(53) = "0"                               ' progress
            tabData(54) = "60"                              ' duration
            tabData(55) = (800 + intAlerte).ToString()      ' alert code
            oAjouter.Invoke(oConv, New Object() {tabData, oPlanning.dsTache})
            Assert.Equal(intAlerte, CInt(oPlanning.dsTache.Tables("TACHE").Rows.Find(intAlerte)("NUM_ALERTE_CYCLE")))
        Next
    End Sub

End Class
