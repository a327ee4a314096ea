Imports Xunit
Imports System.IO
Imports CalreVo.Controls

' WinForms and GDI+ under Mono are not thread-safe: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The controls of 006: the grid's header menu, its exports to CSV (through VSCtlCSVStreamWriter),
''' to Excel (ClosedXML) and to Excel and OpenOffice (through their stand-ins of stubs/) on a small
''' DataTable, and the typed value of a VSTextBox.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Two rows shared by the exports below; row B2 has no Quantite (DBNull), so it shows as an
    ''' empty field, and Prix holds 12.5 and 0.75, which the CSV test reads back as text and the
    ''' percentage test as 0.125 and 0.0075.
    ''' </summary>
    Private Shared Function Table() As DataTable
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Code", GetType(String))
        dt.Columns.Add("Quantite", GetType(Integer))
        dt.Columns.Add("Prix", GetType(Decimal))
        dt.Rows.Add("A1", 3, 12.5D)
        dt.Rows.Add("B2", DBNull.Value, 0.75D)
        Return dt
    End Function

    <Fact>
    Public Sub ExportCSV_EcritUneLigneParLigneDeLaGrille()
        ' A GUID in "N" format (32 hex digits, no hyphens) makes the temporary name unique for
        ' each run; the Finally below deletes the file even when an assertion fails.
        Dim sFichier As String = Path.Combine(Path.GetTempPath(), "ctl_" & Guid.NewGuid.ToString("N") & ".csv")
        Using oForm As New Form, oGrille As New VSDataGridView
            oForm.Controls.Add(oGrille)
            ' The first argument is the header text and the second the bound column, as the
            ' spreadsheet tests show by reading the header "Quantité" for the column Quantite.
            oGrille.AddColumn("Code", "Code", eTextBoxColumnType.String)
            oGrille.AddColumn("Quantité", "Quantite", eTextBoxColumnType.Integer)
            oGrille.AddColumn("Prix", "Prix", eTextBoxColumnType.Decimal)
            ' Set after AddColumn and before DataSource, so binding fills only the declared
            ' columns instead of adding one per table column.
            oGrille.AutoGenerateColumns = False
            oGrille.DataSource = Table()
            ' The form's handle is created so that the grid has its rows before it exports;
            ' without it the export would have nothing to write.
            oForm.CreateControl()

            ' Expected file: no header line, one line per row, the empty Quantite of B2 between
            ' two separators, and decimals written with a dot, as "A1;3;12.5" and "B2;;0.75".
            Assert.True(oGrille.ExportCSV(sFichier, ";"))
        End Using
        Try
            ' The file is read after the Using block, so the grid and form are already disposed
            ' and the export must have been written and closed by then.
            Dim lignes As String() = File.ReadAllLines(sFichier)
            Assert.Equal(New String() {"A1;3;12.5", "B2;;0.75"}, lignes)
        Finally
            File.Delete(sFichier)
        End Try
    End Sub

    ''' <summary>A VSDataGridView of Table()'s Code and Quantite, shown on p_Form.</summary>
    Private Shared Function GrilleVue(ByVal p_Form As Form) As VSDataGridView
        ' Builds only Code and Quantite, so Prix never reaches the exports that use this grid; the
        ' caller's form owns the grid and disposes it.
        Dim oGrille As New VSDataGridView
        p_Form.Controls.Add(oGrille)
        oGrille.AddColumn("Code", "Code", eTextBoxColumnType.String)
        oGrille.AddColumn("Quantité", "Quantite", eTextBoxColumnType.Integer)
        oGrille.AutoGenerateColumns = False
        oGrille.DataSource = Table()
        p_Form.CreateControl()
        Return oGrille
    End Function

    ''' <summary>Paints a VSComboBox and hands it a click, as Windows does.</summary>
    Private Class ComboCliquee
        Inherits VSComboBox
        Public Sub Peindre()
            ' Paints onto an off-screen bitmap the size of the control, calling OnPaint directly
            ' because the combo is never shown on screen.
            Using oImage As New Bitmap(Width, Height), g As Graphics = Graphics.FromImage(oImage)
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
        End Sub
        Public Sub Cliquer(ByVal p_Point As Point)
            ' A press and a release at the same point, the pair a click is built from.
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, p_Point.X, p_Point.Y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, p_Point.X, p_Point.Y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub VSComboBox_FormeAgrandie_BoutonDroitSuitLaBoite()
        Using oForm As New Form, oCombo As New ComboCliquee
            ' With font scaling and a 16-point font, the box laid out at BoxLeft 100 and BoxWidth
            ' 100 is enlarged; the button must follow the scaled box, not the unscaled numbers.
            oForm.AutoScaleMode = AutoScaleMode.Font
            oForm.Font = New Font(FontFamily.GenericSansSerif, 16.0F)
            oForm.Controls.Add(oCombo)
            oCombo.Width = 600
            oCombo.BoxLeft = 100
            oCombo.BoxWidth = 100
            oCombo.RbtnImage = New Bitmap(16, 16)
            oCombo.RbtnButtonVisible = True
            ' The combo is painted before the click, so the box and the right button are placed
            ' where the click will look for them.
            oCombo.Peindre()
            oCombo.Peindre()
            Dim bClic As Boolean = False
            AddHandler oCombo.RightButtonClick, Sub(s, e) bClic = True

            ' Just right of the scaled box, past the 3-pixel gap.
            Dim oBoite As Control = oCombo.Controls(0)
            ' Proves the scaling took place: the inner box moved right of the unscaled left edge
            ' of 100.
            Assert.True(oBoite.Left > 100)
            ' Aims 4 pixels past the box's right edge, just over the 3-pixel gap, and at half the
            ' height (integer division), so the click lands on the right button.
            oCombo.Cliquer(New Point(oBoite.Right + 4, oCombo.Height \ 2))
            Assert.True(bClic)
        End Using
    End Sub

    <Fact>
    Public Sub ExportOpenXML_EcritLEnteteEtLesLignes()
        Dim sFichier As String = Path.Combine(Path.GetTempPath(), "ctl_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Using oForm As New Form
            ' Dispose of the form before the workbook is opened, so the file is complete when
            ' ClosedXML reads it.
            Assert.True(GrilleVue(oForm).ExportOpenXML(sFichier))
        End Using
        Try
            Using oClasseur As New ClosedXML.Excel.XLWorkbook(sFichier)
                Dim oFeuille = oClasseur.Worksheet(1)
                ' Without title lines the column headers stand on row 3 and the rows follow.
                Assert.Equal("Code", oFeuille.Cell(3, 1).GetString())
                ' The header text, not the bound column name, is written: "Quantité" on row 3,
                ' then A1 and B2 on rows 4 and 5.
                Assert.Equal("Quantité", oFeuille.Cell(3, 2).GetString())
                Assert.Equal("A1", oFeuille.Cell(4, 1).GetString())
                Assert.Equal("B2", oFeuille.Cell(5, 1).GetString())
            End Using
        Finally
            File.Delete(sFichier)
        End Try
    End Sub

    ''' <summary>Hands the grid a mouse press, as Windows does.</summary>
    Private Class GrilleCliquee
        Inherits VSDataGridView
        Public Sub Appuyer(ByVal p_Bouton As MouseButtons, ByVal p_Point As Point)
            ' Only the press is sent: the header context menu is expected to open on a right
            ' press, with no release needed.
            OnMouseDown(New MouseEventArgs(p_Bouton, 1, p_Point.X, p_Point.Y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub MenuEntete_TriDecroissant_TrieLaColonneCliquee()
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Code", GetType(String))
        dt.Columns.Add("Quantite", GetType(Integer))
        ' Quantities 1, 3 and 2 on rows B, A and C; sorting Quantite descending gives 3, 2, 1, so
        ' the Code column reads A, C, B.
        dt.Rows.Add("B", 1)
        dt.Rows.Add("A", 3)
        dt.Rows.Add("C", 2)
        Using oForm As New Form, oGrille As New GrilleCliquee
            oForm.Controls.Add(oGrille)
            oGrille.AddColumn("Code", "Code", eTextBoxColumnType.String)
            oGrille.AddColumn("Quantité", "Quantite", eTextBoxColumnType.Integer)
            oGrille.AutoGenerateColumns = False
            oGrille.DataSource = dt
            ' Shown, not only created, so the header cells get display rectangles that the press
            ' below can aim at.
            oForm.Show()
            Dim oMenu As ContextMenuStrip = Nothing
            ' The menu is captured from the event, since the test cannot reach it otherwise.
            AddHandler oGrille.ContextMenuShow, Sub(s, e) oMenu = e.ContextMenu

            ' Right press on the header of the second column, then its "sort descending" item (Tag 9).
            Dim oEntete As Rectangle = oGrille.GetCellDisplayRectangle(1, -1, False)
            oGrille.Appuyer(MouseButtons.Right, New Point(oEntete.X + oEntete.Width \ 2, oEntete.Y + oEntete.Height \ 2))
            ' Finds the item by its Tag rather than by text or position, and clicks it as a user
            ' would.
            oMenu.Items.Cast(Of ToolStripItem).First(Function(i) CInt(i.Tag) = 9).PerformClick()
            oMenu.Hide()

            ' Reads the Code cell of each of the three rows in display order after the sort.
            Assert.Equal(New String() {"A", "C", "B"}, Enumerable.Range(0, 3).Select(Function(i) CStr(oGrille(i)(0).Value)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub UnSort_GrilleSurUnDataSet_RendLOrdreDesLignes()
        Dim ds As New DataSet
        ds.Tables.Add(Table())
        Using oForm As New Form, oGrille As New VSDataGridView
            oForm.Controls.Add(oGrille)
            oGrille.AddColumn("Code", "Code", eTextBoxColumnType.String)
            oGrille.AutoGenerateColumns = False
            ' Bound through a DataSet and DataMember rather than to the table directly, the case
            ' UnSort must handle.
            oGrille.DataSource = ds
            oGrille.DataMember = "Taches"
            oForm.Show()
            Dim Codes As Func(Of String()) = Function() Enumerable.Range(0, 2).Select(Function(i) CStr(oGrille(i)(0).Value)).ToArray()

            ' Descending on Code puts B2 before A1.
            oGrille.Sort(oGrille.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            Assert.Equal(New String() {"B2", "A1"}, Codes())
            ' UnSort brings back the table's own row order and leaves SortString empty.
            oGrille.UnSort(True)
            Assert.Equal(New String() {"A1", "B2"}, Codes())
            Assert.Equal("", oGrille.SortString)
        End Using
    End Sub

    ''' <summary>A VSDataGrid of three rows, its columns given by a table style, as its callers build it.</summary>
    Private Shared Function GrilleDeTroisLignes(ByVal p_Form As Form) As VSDataGrid
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Code", GetType(String))
        dt.Columns.Add("Quantite", GetType(Integer))
        dt.Rows.Add("A1", 3)
        dt.Rows.Add("B2", 5)
        dt.Rows.Add("C3", 7)
        ' The MappingName matches the table name "Taches", so the style and its two columns apply
        ' when the table is bound.
        Dim oStyle As New DataGridTableStyle With {.MappingName = "Taches"}
        oStyle.GridColumnStyles.Add(New VSDataGridTextBoxColumn(0) With {.MappingName = "Code", .HeaderText = "Code", .Width = 60})
        ' Typed as Integer, so the exports write Quantite as numbers, read back as 3, 5 and 7.
        oStyle.GridColumnStyles.Add(New VSDataGridTextBoxColumn(1) With {.MappingName = "Quantite", .HeaderText = "Quantité", .Width = 60, .ColumnType = eTextBoxColumnType.Integer})
        Dim oGrille As New VSDataGrid
        oGrille.TableStyles.Add(oStyle)
        p_Form.Controls.Add(oGrille)
        oGrille.DataSource = dt
        Return oGrille
    End Function

    <Fact>
    Public Sub ExportExcelData_EcritLesLignesParExcel()
        Dim sFichier As String = Path.Combine(Path.GetTempPath(), "ctl_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Using oForm As New Form
            ' The whole export happens while the form exists; the file is read only after the form
            ' is disposed.
            Assert.True(GrilleDeTroisLignes(oForm).ExportExcelData(sFichier))
        End Using
        Try
            Using oClasseur As New ClosedXML.Excel.XLWorkbook(sFichier)
                Dim oFeuille = oClasseur.Worksheet("Page1")
                ' Without a caption the headers stand on row 4 and the rows follow.
                Assert.Equal("Quantité", oFeuille.Cell(4, 2).GetString())
                ' Rows 5 to 7 hold A1, B2 and C3 in table order, one row below the headers on row
                ' 4.
                Assert.Equal(New String() {"A1", "B2", "C3"}, {5, 6, 7}.Select(Function(r) oFeuille.Cell(r, 1).GetString()).ToArray())
                Assert.Equal(New Double() {3, 5, 7}, {5, 6, 7}.Select(Function(r) oFeuille.Cell(r, 2).Value.GetNumber()).ToArray())
            End Using
        Finally
            File.Delete(sFichier)
        End Try
    End Sub

    ''' <summary>
    ''' Runs an export that shows its document: the stand-in writes it in the folder STUBS_OFFICE_FOLDER
    ''' names, whose one file's sheet is then checked.
    ''' </summary>
    Private Shared Sub VerifierDocumentMontre(ByVal p_Export As Action(Of Form), ByVal p_Feuille As String, ByVal p_Verifier As Action(Of ClosedXML.Excel.IXLWorksheet))
        Dim sDossier As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ctl_" & Guid.NewGuid.ToString("N"))).FullName
        Environment.SetEnvironmentVariable("STUBS_OFFICE_FOLDER", sDossier)
        Try
            Using oForm As New Form
                p_Export(oForm)
            End Using
            ' Single fails unless the export wrote exactly one file in the folder.
            Using oClasseur As New ClosedXML.Excel.XLWorkbook(Directory.GetFiles(sDossier).Single())
                p_Verifier(oClasseur.Worksheet(p_Feuille))
            End Using
        Finally
            ' Clears the variable and deletes the folder with its content, so the next test starts
            ' clean.
            Environment.SetEnvironmentVariable("STUBS_OFFICE_FOLDER", Nothing)
            Directory.Delete(sDossier, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExportOpenOffice_MontreLesLignesDansLeTableur()
        ' The same three-row grid as the Excel export, but here the headers are one row higher, on
        ' row 3, with the data on rows 4 to 6.
        VerifierDocumentMontre(Sub(oForm) GrilleDeTroisLignes(oForm).ExportOpenOffice(), "Page1",
            Sub(oFeuille)
                ' The headers stand on row 3 and the rows follow.
                Assert.Equal("Quantité", oFeuille.Cell(3, 2).GetString())
                Assert.Equal(New String() {"A1", "B2", "C3"}, {4, 5, 6}.Select(Function(r) oFeuille.Cell(r, 1).GetString()).ToArray())
                Assert.Equal(New Double() {3, 5, 7}, {4, 5, 6}.Select(Function(r) oFeuille.Cell(r, 2).Value.GetNumber()).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub VSDataGridView_ExportOpenOffice_MontreLesLignesDansLeTableur()
        ' The same stand-in, reached through the grid's own OpenOffice export and its sheet writer.
        VerifierDocumentMontre(Sub(oForm) GrilleVue(oForm).ExportOpenOffice(), "Data",
            Sub(oFeuille)
                ' Below the four title rows: the column headers, then the rows.
                Assert.Equal(New String() {"Code", "A1", "B2"}, {4, 5, 6}.Select(Function(r) oFeuille.Cell(r, 1).GetString()).ToArray())
                ' Quantite of A1 is read as the number 3; the empty Quantite of B2 is not checked.
                Assert.Equal(3.0, oFeuille.Cell(5, 2).Value.GetNumber())
            End Sub)
    End Sub

    <Fact>
    Public Sub VSDataGridView_ExportOpenOffice_PourcentageDecimal_EstEcrit()
        ' Prix read as a percentage with two decimal digits: 12.5 and 0.75 percent.
        VerifierDocumentMontre(
            Sub(oForm)
                Dim oGrille As New VSDataGridView
                oForm.Controls.Add(oGrille)
                ' A percentage column over Prix: stored values 12.5 and 0.75 are written as 0.125
                ' and 0.0075, that is divided by 100.
                oGrille.AddColumn("Taux", "Prix", eTextBoxColumnType.Pourcent)
                oGrille.AutoGenerateColumns = False
                oGrille.DataSource = Table()
                oForm.CreateControl()
                oGrille.ExportOpenOffice()
            End Sub, "Data",
            Sub(oFeuille) Assert.Equal(New Double() {0.125, 0.0075}, {5, 6}.Select(Function(r) oFeuille.Cell(r, 1).Value.GetNumber()).ToArray()))
    End Sub

    <Fact>
    Public Sub CSVStreamWriter_ChampsVidesEtLigneVide()
        Dim sFichier As String = Path.Combine(Path.GetTempPath(), "ctl_" & Guid.NewGuid.ToString("N") & ".csv")
        Dim oCSV As New VSCtlCSVStreamWriter(sFichier, ",", False)
        ' DBNull writes an empty field, so the first line starts with the separator: ",1.5".
        oCSV.AddValue(CObj(DBNull.Value))
        oCSV.AddValue(CObj(1.5D))
        oCSV.NewLine()
        ' A row with no value writes no line; Close writes the pending row.
        oCSV.NewLine()
        ' The 7 begins a new row; it is written when Close is called.
        oCSV.AddValue(CObj(7))
        oCSV.Close()
        Try
            ' Only two lines: the NewLine that closed no value added nothing.
            Assert.Equal(New String() {",1.5", "7"}, File.ReadAllLines(sFichier))
        Finally
            File.Delete(sFichier)
        End Try
    End Sub

    <Fact>
    Public Sub VSTextBox_ValeurSuitLeTypeDeDonnees()
        Using oBox As New VSTextBox
            oBox.BoxDataType = eTextBoxDataType.Integer
            ' Integer type: "1234" reads as the integer 1234.
            oBox.BoxText = "1234"
            Assert.Equal(1234, oBox.Value)
            ' Text that is not an integer reads as zero.
            oBox.BoxText = "12.5"
            Assert.Equal(0, oBox.Value)

            oBox.BoxDataType = eTextBoxDataType.String
            ' String type: the same "12.5" now comes back as the text unchanged.
            oBox.BoxText = "12.5"
            Assert.Equal("12.5", oBox.Value)
        End Using
    End Sub

    <Fact>
    Public Sub CSVStreamWriter_ChampAvecSautDeLigne_EncadreCommeUnChampAvecSeparateur()
        Dim sFichier As String = Path.Combine(Path.GetTempPath(), "ctl_" & Guid.NewGuid.ToString("N") & ".csv")
        Dim oCSV As New VSCtlCSVStreamWriter(sFichier, ";", False)
        ' Holds the separator, so the writer must enclose this field.
        oCSV.AddValue("x;y")
        oCSV.NewLine()
        oCSV.AddValue("Ligne 1" & vbLf & "ligne 2")
        oCSV.Close()
        Try
            Dim sTexte As String = File.ReadAllText(sFichier)
            ' What the writer puts around the field holding the separator must also keep the line
            ' break inside its field.
            Dim sEncadre As String = sTexte.Substring(0, sTexte.IndexOf("x;y"))
            ' The second field, which holds a line feed, must be enclosed the same way and its
            ' line ended by Environment.NewLine, so a reader keeps both lines in one field.
            Assert.EndsWith(sEncadre & "Ligne 1" & vbLf & "ligne 2" & sEncadre & Environment.NewLine, sTexte)
        Finally
            File.Delete(sFichier)
        End Try
    End Sub

    <Fact>
    Public Sub VSSplitButton_BindData_LieEnfonceALaColonne()
        Dim dt As New DataTable("Options")
        dt.Columns.Add("Enfonce", GetType(Boolean))
        dt.Rows.Add(True)
        Using oForm As New Form, oBouton As New VSSplitButton
            oForm.Controls.Add(oBouton)
            ' Binds Pressed to the Boolean column Enfonce, whose only row holds True.
            oBouton.BindData(dt, "Enfonce")
            ' Created after BindData, so the bound value is applied before Pressed is read.
            oForm.CreateControl()

            Assert.True(oBouton.Pressed)
        End Using
    End Sub

    <Fact>
    Public Sub FormFormat_OK_GardeLeFormatEtLaValeurNulleRecus()
        ' Once for a number format and once for a currency format.
        For Each sFormat As String In {"N2", "C2"}
            Using oDialogue As New FormFormat("(vide)", sFormat)
                oDialogue.Show()
                ' Finds the OK button among nested controls (second argument True) and clicks it.
                CType(oDialogue.Controls.Find("btnOK", True)(0), Button).PerformClick()

                ' After OK, the dialog returns the format and the empty-value text it was opened
                ' with.
                Assert.Equal(sFormat, oDialogue.Format)
                Assert.Equal("(vide)", oDialogue.NullValue)
            End Using
        Next
    End Sub

End Class
