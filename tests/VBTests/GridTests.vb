Imports Xunit
Imports System.IO
Imports CalreVo.Controls

''' <summary>
''' The VSDataGridView and its bars: moving past the last row, the text cells' display, copy and
''' paste of empty cells, the bars once taken off their grid, a cell added twice to the selection,
''' and percentages in the CSV export.
''' </summary>
Public Class GridTests

    Private Shared Function Table() As DataTable
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Code", GetType(String))
        dt.Columns.Add("Quantite", GetType(Integer))
        dt.Columns.Add("Prix", GetType(Decimal))
        dt.Rows.Add("A1", 3, 12.5D)
        dt.Rows.Add("B2", DBNull.Value, 0.75D)
        Return dt
    End Function

    ''' <summary>A VSDataGridView of Table()'s three columns, shown on p_Form.</summary>
    Private Shared Function GrilleVue(ByVal p_Form As Form) As VSDataGridView
        Dim oGrille As New VSDataGridView
        p_Form.Controls.Add(oGrille)
        oGrille.AddColumn("Code", "Code", eTextBoxColumnType.String)
        oGrille.AddColumn("Quantité", "Quantite", eTextBoxColumnType.Integer)
        oGrille.AddColumn("Prix", "Prix", eTextBoxColumnType.Decimal)
        oGrille.AutoGenerateColumns = False
        oGrille.DataSource = Table()
        p_Form.Show()
        Return oGrille
    End Function

    <Fact>
    Public Sub SelectNextCell_ApresLaDerniereLigne_PasseALaColonneVisibleSuivante()
        Using oForm As New Form
            Dim oGrille As VSDataGridView = GrilleVue(oForm)
            oGrille.AllowUserToAddRows = False
            oGrille.SelectionMode = DataGridViewSelectionMode.CellSelect
            oGrille.Columns(1).Visible = False

            ' Past the last row of Code, Quantité is hidden: the next cell is the first of Prix.
            oGrille.SelectNextCell(2, 0)
            Assert.Equal(New Point(2, 0), oGrille.CurrentCellAddress)
            ' Past the last row of the last column, it goes back to the first column.
            oGrille.SelectNextCell(2, 2)
            Assert.Equal(New Point(0, 0), oGrille.CurrentCellAddress)
        End Using
    End Sub

    <Fact>
    Public Sub CelluleTexte_Decimales_SAffichentAvecLeursChiffres()
        Using oForm As New Form
            Dim oGrille As VSDataGridView = GrilleVue(oForm)
            ' Prix has two decimal digits.
            Assert.Equal(New String() {12.5D.ToString("0.00"), 0.75D.ToString("0.00")}, {0, 1}.Select(Function(r) CStr(oGrille(r)(2).FormattedValue)).ToArray())
        End Using
    End Sub

    ''' <summary>A row of objects, whose empty texts the grid shows as Nothing.</summary>
    Public Class Ligne
        Public Property A As String
        Public Property B As String
    End Class

    <Fact>
    Public Sub Coller_CellulesVides_RemplaceLesValeurs()
        Dim oLignes As New System.ComponentModel.BindingList(Of Ligne) From {New Ligne With {.B = "Y"}, New Ligne With {.A = "X"}}
        Using oForm As New Form, oGrille As New VSDataGridView
            oForm.Controls.Add(oGrille)
            oGrille.AddColumn("A", "A", eTextBoxColumnType.String, eDataGridViewTypeSaisie.Standard, 100, False)
            oGrille.AddColumn("B", "B", eTextBoxColumnType.String, eDataGridViewTypeSaisie.Standard, 100, False)
            oGrille.AutoGenerateColumns = False
            oGrille.DataSource = oLignes
            oGrille.ReadOnly = False
            oGrille.SelectionMode = DataGridViewSelectionMode.CellSelect
            oForm.Show()

            ' One empty cell copied onto a filled one.
            oGrille.CellSelectionRange(0, 0)
            Assert.True(oGrille.Copier(Nothing))
            oGrille.ClearSelection()
            oGrille.CellSelectionRange(1, 0)
            Assert.True(oGrille.Coller(oGrille(1)(0)))
            Assert.Null(oLignes(1).A)

            ' Row 0 (empty, "Y") copied onto row 1 ("X" again, empty).
            oGrille(1)(0).Value = "X"
            oGrille.ClearSelection()
            oGrille.CellSelectionRange(0, 0)
            oGrille.CellSelectionRange(0, 1, True, True)
            Assert.True(oGrille.Copier(Nothing))
            Assert.True(oGrille.Coller(oGrille(1)(0)))
            Assert.Null(oLignes(1).A)
            Assert.Equal("Y", oLignes(1).B)
        End Using
    End Sub

    <Fact>
    Public Sub Barres_OteesDeLaGrille_NeSuiventPlusSesChangements()
        Using oForm As New Form
            Dim oGrille As VSDataGridView = GrilleVue(oForm)
            ' Each bar is set on a grid, then taken off it; the grid is then resized and a column
            ' widened.
            Dim oSomme As New VSDataGridViewSumBar
            oForm.Controls.Add(oSomme)
            oSomme.DataGridView = oGrille
            oSomme.DataGridView = Nothing
            oGrille.Width += 50
            oGrille.Columns(0).Width += 10

            Dim dt As New DataTable("Taches")
            dt.Columns.Add("Code", GetType(String))
            Dim oStyle As New DataGridTableStyle With {.MappingName = "Taches"}
            oStyle.GridColumnStyles.Add(New VSDataGridTextBoxColumn(0) With {.MappingName = "Code", .Width = 60})
            Dim oAncienne As New VSDataGrid
            oAncienne.TableStyles.Add(oStyle)
            oForm.Controls.Add(oAncienne)
            oAncienne.DataSource = dt
            Dim oFiltre As New VSDataGridFilterBar
            Dim oTotal As New VSDataGridSumBar
            oForm.Controls.Add(oFiltre)
            oForm.Controls.Add(oTotal)
            oFiltre.DataGrid = oAncienne
            oTotal.DataGrid = oAncienne
            oFiltre.DataGrid = Nothing
            oTotal.DataGrid = Nothing
            oAncienne.Width += 50
            oStyle.GridColumnStyles(0).Width += 10
        End Using
    End Sub

    <Fact>
    Public Sub CellSelectionAdd_CelluleDejaChoisie_LaisseLesSelectionsSuivantesPrevenir()
        Using oForm As New Form
            Dim oGrille As VSDataGridView = GrilleVue(oForm)
            oGrille.SelectionMode = DataGridViewSelectionMode.CellSelect
            oGrille.CellSelectionAdd(0, 0)
            ' The cell is already in the selection: nothing is added, and the next selection is told.
            oGrille.CellSelectionAdd(0, 0)
            Dim nChangements As Integer = 0
            AddHandler oGrille.SelectionChanged, Sub(s, e) nChangements += 1
            oGrille.CellSelectionChange(1, 1)
            Assert.True(nChangements > 0)
        End Using
    End Sub

    ''' <summary>Table() with its Prix column read as a percentage.</summary>
    Private Shared Function GrillePourcent(ByVal p_Form As Form) As VSDataGridView
        Dim oGrille As New VSDataGridView
        p_Form.Controls.Add(oGrille)
        oGrille.AddColumn("Code", "Code", eTextBoxColumnType.String)
        oGrille.AddColumn("Taux", "Prix", eTextBoxColumnType.Pourcent)
        oGrille.AutoGenerateColumns = False
        oGrille.AllowUserToAddRows = False
        oGrille.DataSource = Table()
        p_Form.CreateControl()
        Return oGrille
    End Function

    <Fact>
    Public Sub ExportCSV_PourcentageDecimal_EstRamene()
        Dim sFichier As String = Path.Combine(Path.GetTempPath(), "grid_" & Guid.NewGuid.ToString("N") & ".csv")
        Using oForm As New Form
            Assert.True(GrillePourcent(oForm).ExportCSV(sFichier, ";"))
        End Using
        Try
            Assert.Equal(New String() {"A1;" & 0.125.ToString(), "B2;" & 0.0075.ToString()}, File.ReadAllLines(sFichier))
        Finally
            File.Delete(sFichier)
        End Try
    End Sub

    <Fact>
    Public Sub PrintPage_ColonneDeRupture_FinitLaPageAChaqueRupture()
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Groupe", GetType(String))
        For Each sGroupe As String In {"A", "A", "B", "B", "C"}
            dt.Rows.Add(sGroupe)
        Next
        Using oForm As New Form, oGrille As New VSDataGridView, oImage As New Bitmap(850, 1100), oGraphics As Graphics = Graphics.FromImage(oImage)
            oForm.Controls.Add(oGrille)
            oGrille.AddColumn("Groupe", "Groupe", eTextBoxColumnType.String)
            oGrille.AutoGenerateColumns = False
            oGrille.AllowUserToAddRows = False
            oGrille.DataSource = dt
            oForm.CreateControl()
            oGrille.BreakMappingName = "Groupe"
            oGrille.BreakSumPrinted = True

            ' Each group of the break column ends its page, well before the page is full: A, B, C.
            Dim iPages As Integer = 0
            Dim oPage As System.Drawing.Printing.PrintPageEventArgs
            Do
                oPage = New System.Drawing.Printing.PrintPageEventArgs(oGraphics, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
                oGrille.PrintPage(oPage)
                iPages += 1
            Loop While oPage.HasMorePages AndAlso iPages < 10
            Assert.Equal(3, iPages)
        End Using
    End Sub

End Class
