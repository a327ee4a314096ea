' Exports the grid's rows to an Excel workbook through ClosedXML or to a delimited text file
' through VSCtlCSVStreamWriter. ExportOpenXML calls bExportOpenXML, which builds the workbook, has
' bWriteOpenXML fill one sheet, then saves. ExportCSV calls bExportCSV, which has bWriteDocSheet
' stream the rows, then closes the writer. Both paths share the progress flow: bShowProgressBar at
' 5 before work, every 100 rows during the loop, and at 95 before saving, with a refusal at any
' point ending the export. sModuleAction records the current step so the Excel error message can
' name where it failed.
Imports ClosedXML.Excel
Imports System.IO
Imports System.Globalization

Partial Public Class VSDataGridView
    Inherits System.Windows.Forms.DataGridView

#Region "declaration"

    ''' <summary>
    ''' Name of the current export step, refreshed before each risky call and shown in the Excel
    ''' error message box; the format helpers set it to the column index.
    ''' </summary>
    Private sModuleAction As String
    Private sExcelTitle As String
    ''' <summary>
    ''' Progress template whose {0} and {1} are swapped with String.Replace for the first and last
    ''' row numbers of the current 100-row block, not passed through String.Format.
    ''' </summary>
    Private sExcelMessageExportEncours As String = "Export des lignes {0} à {1}"
    Private sExcelMessageFin As String
    ''' <summary>
    ''' When set, bWriteDocSheet writes the group-label and column-header lines before the CSV data;
    ''' otherwise only data rows are written.
    ''' </summary>
    Private bInhibeExcel As Boolean
    ''' <summary>
    ''' Optional text for the merged first sheet row; an empty value leaves row 1 free and shifts
    ''' the table up by two rows.
    ''' </summary>
    Private sPosition As String = ""
    Private sModuleComment As String = ""
    Private sModuleTitle As String = ""
    Private mContextSort As ContextMenuStrip

    ''' <summary>
    ''' Extra lines written one per row in column 2 just above the table headers, each pushing the
    ''' table one row lower.
    ''' </summary>
    Private mGroupesHeaders As New List(Of String)
    ''' <summary>
    ''' Supplies the totals row written below the data when bShowSumBar is on; read by column index.
    ''' </summary>
    Private mSumbar As VSDataGridViewSumBar
    ''' <summary>
    ''' When False, numeric cells equal to zero are left blank in the Excel export; when True they
    ''' are written.
    ''' </summary>
    Private bJamais0 As Boolean
#End Region

#Region "export"

    '!!!! DEPRECATED !!!!! use ClosedXML instead of Visual OpenOffice
    Public Shared Function f_OpenOffice_Color_to_Integer(ByVal Color As Drawing.Color) As Integer
        ' Each channel becomes two hex digits, zero giving "00"; the three pairs are joined red,
        ' green, blue.
        Dim sRed As String = IIf(Color.R <> 0, Color.R.ToString("X2"), "00")
        Dim sGreen As String = IIf(Color.G <> 0, Color.G.ToString("X2"), "00")
        Dim sBlue As String = IIf(Color.B <> 0, Color.B.ToString("X2"), "00")

        ' The "&H" prefix makes CInt parse the six digits as hexadecimal, e.g. R=255, G=128, B=0
        ' gives "&HFF8000", that is 16744448.
        Return CInt("&H" & sRed.PadLeft(2, "0"c) & sGreen.PadLeft(2, "0"c) & sBlue.PadLeft(2, "0"c))
    End Function

#Region "excel 2007 format"
    ''' <summary>
    ''' The path is passed with output mode 0, the only mode bExportOpenXML acts on.
    ''' </summary>
    Public Function ExportOpenXML(ByVal p_Path As String) As Boolean
        'return is not used if output is a file

        Return bExportOpenXML(0, p_Path)
    End Function

    ''' <summary>
    ''' Result is False only when an exception was caught; a refused progress bar or a failed sheet
    ''' write also returns True, and the file is then not saved.
    ''' </summary>
    Private Function bExportOpenXML(ByVal p_OutputMode As Byte, ByVal p_Path As String) As Boolean
        '0 = FicheXls To pvt
        '1 = fichierTXT To File
        'return is not used if output is a file

        Dim excelApp As XLWorkbook
        Dim excelSheet As IXLWorksheet

        Dim sDisplayTitle As String = "Excel Open XML"
        Dim bExportOK As Boolean = False
        Dim bCancel As Boolean = False

        sModuleAction = "openmodal"
        ' Refusal here returns before the wait cursor and the workbook are created.
        If Not bShowProgressBar(5, sExcelTitle) Then
            bCancel = True
            Return True
        End If

        Cursor.Current = Cursors.WaitCursor
        sModuleAction = "new Workbook"
        ' The whole workbook is held in memory until SaveAs, so every row is written before
        ' anything reaches disk.
        excelApp = New XLWorkbook()

        Try
            'Write column header
            sModuleAction = "add sheet"
            excelSheet = excelApp.Worksheets.Add("Data")

            ' Any mode other than 0 skips the sheet fill and saves a workbook with an empty "Data"
            ' sheet.
            Select Case p_OutputMode
                Case 0 'FicheXls To Grid
                    If bWriteOpenXML(excelSheet) Then

                    Else
                        bCancel = True
                        Return True
                    End If

            End Select

            sModuleAction = "openmodal2"
            ' Checked after all rows are written, so a refusal here discards the finished workbook
            ' without saving.
            If Not bShowProgressBar(95, sExcelMessageFin) Then
                bCancel = True
                Return True
            End If

            ' An existing file at the path is deleted first so SaveAs always writes a fresh file.
            If File.Exists(p_Path) Then File.Delete(p_Path)
            excelApp.SaveAs(p_Path)
            bExportOK = True 'when file

        Catch ex As Exception
            ' sModuleAction tells which step threw, e.g. "add sheet" or "ColWidth4".
            MsgBox(" error on excel " & sModuleAction & ". " & ex.Message, MsgBoxStyle.Critical, sDisplayTitle)

        Finally

            Try

            Catch exClose As Exception

            End Try

            ' Runs on every exit from the Try, including the early Return True paths.
            Cursor.Current = Cursors.Default
        End Try

        Return bExportOK

    End Function
#End Region

#Region "Export vers interface Excel ClosedXML"

    ''' <summary>
    ''' Lays out the sheet top-down: optional position, title and comment rows, group header lines,
    ''' group labels, column headers, data, optional totals row, then column widths; returns False
    ''' when there is nothing to export or the user refuses the progress bar.
    ''' </summary>
    Private Function bWriteOpenXML(sh As IXLWorksheet) As Boolean

        Dim LastRowNum As Integer = 0
        Dim ColCount As Integer = 1
        ' idxExcel ends as the column-header row; data starts one row below it. With no position,
        ' title, comment or group lines it stays 3, so headers sit on row 3 and data starts on row
        ' 4.
        Dim idxExcel As Integer = 3 'first visible row

        sModuleAction = "get grid header"
        ' Despite its name, headerRowCount is the number of grid rows to export and drives both
        ' the data loop and the last data row.
        Dim headerRowCount As Integer = f_DGV_GetRowsCount()
        Dim iColCount As Integer = GetVisibleColumnsCount()

        ' Half the export column count rounded up picks the centred cell in row 1, e.g. 5 columns
        ' gives column 3; zero export columns ends the write with False.
        ColCount = CInt(Math.Ceiling((GetExportColumnsCount() / 2)))
        If ColCount <= 0 Then Return False

        With sh.Cell(1, ColCount)
            .Style.Font.SetBold()
            .Style.Alignment.SetWrapText(False)
            .Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center)
        End With
        sModuleAction = "write header"

        ' Both increments together move the table down two rows, since the position occupies row 1
        ' and row 2 is left for the title.
        If Not sPosition.Equals("") Then 'Ecriture Position
            idxExcel += 1

            ' The merge spans the visible column count from GetVisibleColumnsCount, which can
            ' differ from the exported column count used for the table.
            sh.Range(f_Excel_GetRangeText(1, 1, 1, iColCount)).Merge()
            With sh.Cell(1, 1)
                .Value = sPosition
                .Style.Font.Bold = True
                .Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            End With
            With sh.Range(f_Excel_GetRangeText(1, 1, 1, iColCount))
                .Style.Border.SetTopBorder(XLBorderStyleValues.Medium)
                .Style.Border.SetBottomBorder(XLBorderStyleValues.Medium)
                .Style.Border.SetLeftBorder(XLBorderStyleValues.Medium)
                .Style.Border.SetRightBorder(XLBorderStyleValues.Medium)
            End With
            idxExcel += 1  'on saute une ligne pour insérer le module
        End If

        ' The title always goes to row 2 and the comment to row 3, whatever other optional rows
        ' are present; each adds one to idxExcel.
        If Not String.IsNullOrWhiteSpace(sModuleTitle) Then
            'Ecriture Titre
            With sh.Cell(2, 1)
                .Value = sModuleTitle
                .Style.Font.Bold = True
                .Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            End With
            idxExcel += 1  'on saute une ligne pour insérer le Commentaire
        End If

        If Not sModuleComment.Equals("") Then 'Ecriture Commentaire
            sh.Range(f_Excel_GetRangeText(3, 1, 3, iColCount)).Merge()
            With sh.Cell(3, 1)
                .Value = sModuleComment
                .Style.Font.Bold = True
                .Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            End With
            idxExcel += 1 'on saute une ligne pour insérer les libelles de colonne
        End If

        ' Each line is written one row above the current idxExcel and then idxExcel advances, so
        ' the lines stack directly above where the column headers end up.
        For Each item As String In mGroupesHeaders
            With sh.Cell(idxExcel - 1, 2)
                .Value = item
                .Style.Font.Bold = False
            End With
            idxExcel += 1  'on saute une ligne pour remplir la suivante
        Next

        ColCount = 0
        ' Group labels are shifted right by this count, read from the row template's header cell.
        Dim firstColHeaderCode As Integer = RowTemplate.HeaderCell.Columns.Count
        If GroupExiste() Then
            'Si export avec groupe de colonnes
            For Each oColGroup As VSDatagridViewHeaderGroup In Groupes.Values

                For iCol As Integer = 0 To oColGroup.ColumnsCount - 1
                    Dim cell As VsDataGridViewColumnHeaderCell = oColGroup.getColumn(CShort(iCol))

                    If cell.OwningColumn.ExportVisible AndAlso cell.OwningColumn.Visible Then
                        ColCount += 1
                        ' The group label is repeated once per exported visible column of the
                        ' group, so a group covering three such columns writes its label in three
                        ' consecutive cells.
                        sh.Cell(idxExcel, ColCount + firstColHeaderCode).Value = oColGroup.Libelle
                    End If
                Next
            Next
            idxExcel += 1
        End If

        'écriture entête de colonne
        ColCount = 0
        ' ColCount counts only the columns GetExportColumn returns, so sheet columns stay
        ' contiguous even when grid columns are skipped.
        For iCol As Integer = 0 To Me.Columns.Count - 1
            Dim oVsCol As VSDataGridViewColumn = GetExportColumn(iCol)
            If Not oVsCol Is Nothing Then
                ColCount += 1
                sh.Cell(idxExcel, ColCount).Value = Me.Columns(iCol).HeaderText
            End If
        Next

        ' Last data row: header row plus row count, e.g. headers on row 3 and 10 rows gives 13,
        ' with data on rows 4 to 13.
        Dim NbEnteteRows As Integer = headerRowCount + idxExcel

        Dim sExcelColumnsRangeText As String

        ' LastRowNum holds the number of exported columns and is used as the right edge of every
        ' later range.
        LastRowNum = ColCount

        ' With groups the styled range starts one row higher so the group label row shares the
        ' header fill and borders.
        sModuleAction = "addHeaderColumns"

        'FORMAT
        If GroupExiste() Then
            'si header group on reprend la derniere ligne pour avoir la cellule compléte
            sExcelColumnsRangeText = f_Excel_GetRangeText(idxExcel - 1, 1, idxExcel, LastRowNum)
        Else
            sExcelColumnsRangeText = f_Excel_GetRangeText(idxExcel, 1, idxExcel, LastRowNum)
        End If

        With sh.Range(sExcelColumnsRangeText)
            .Style.Fill.SetBackgroundColor(XLColor.FromColor(Me.ColumnHeadersDefaultCellStyle.BackColor))
            ' The text format "@" keeps header captions from being read as numbers or dates.
            .Style.NumberFormat.SetFormat("@")
            .Style.Border.SetOutsideBorder(XLBorderStyleValues.Medium)
            .Style.Border.SetInsideBorder(XLBorderStyleValues.Medium)
        End With

        ColCount = 0
        For iCol As Integer = 0 To Me.Columns.Count - 1
            Dim oVsCol As VSDataGridViewColumn = GetExportColumn(iCol)
            If Not oVsCol Is Nothing Then
                ColCount += 1

                ' Each exported column's format covers only its data rows, from the row after the
                ' headers to NbEnteteRows.
                sExcelColumnsRangeText = f_Excel_GetRangeText(idxExcel + 1, ColCount, NbEnteteRows, ColCount)

                With sh.Range(sExcelColumnsRangeText)
                    .Style.NumberFormat.SetFormat(f_Excel_GetFormatFicheXls2007(iCol, oVsCol))
                End With

            End If
        Next

        sModuleAction = "export rows"
        Dim lastRow As Integer = headerRowCount - 1

        For RowIx As Integer = 0 To lastRow
            If RowIx Mod 100 = 0 Then

                ' Progress runs from 10 to 89 across the rows; e.g. row index 200 of 1000 gives 10
                ' + 16 = 26 and the message "Export des lignes 201 à 300". Math.Min caps the end,
                ' so 250 rows at index 200 shows "201 à 250".
                Dim iProgress As Integer = CInt(10 + Math.Floor(RowIx / headerRowCount * 80))
                Dim sMsg As String = sExcelMessageExportEncours.Replace("{0}", (RowIx + 1).ToString)
                sMsg = sMsg.Replace("{1}", Math.Min(RowIx + 100, headerRowCount).ToString)
                If Not bShowProgressBar(iProgress, sMsg) Then
                    'VsCancel: Finish Process
                    Return False
                End If
            End If

            ColCount = 0
            For iCol As Integer = 0 To Me.Columns.Count - 1
                Dim oVsCol As VSDataGridViewColumn = GetExportColumn(iCol)
                If Not oVsCol Is Nothing Then
                    ColCount += 1
                    ' IntTimeSpan values are turned into TimeSpan here before being written; other
                    ' column types pass through unchanged.
                    Dim v As Object = f_Excel_GetFormatExportValue(Me(RowIx)(iCol).Value, oVsCol)

                    'Excel
                    Try
                        If bIsNumeric(v) Then
                            ' A numeric zero is skipped when bJamais0 is False, leaving the cell
                            ' blank; non-numeric values are always written. Any exception while
                            ' reading or writing a cell is swallowed and the cell stays empty.
                            If bJamais0 OrElse (Not bJamais0 AndAlso v <> 0) Then
                                sh.Cell(idxExcel + RowIx + 1, ColCount).SetValue(XLCellValue.FromObject(v))
                            End If
                        Else
                            sh.Cell(idxExcel + RowIx + 1, ColCount).SetValue(XLCellValue.FromObject(v))
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next
        Next

        sModuleAction = ""
        ' One medium outline around all data rows and exported columns; inner data cells get no
        ' border.
        sExcelColumnsRangeText = f_Excel_GetRangeText(idxExcel + 1, 1, NbEnteteRows, LastRowNum)
        sh.Range(sExcelColumnsRangeText).Style.Border.SetOutsideBorder(XLBorderStyleValues.Medium)

        ColCount = 0
        If bShowSumBar AndAlso Not mSumbar Is Nothing Then
            For iCol As Integer = 0 To Me.Columns.Count - 1
                'si rows = 0 alors on doit quand même exporter le total
                Dim oVsCol As VSDataGridViewColumn = GetExportColumn(iCol)

                If Not oVsCol Is Nothing Then
                    ColCount += 1
                    If oVsCol.SumVisible Then
                        Dim v As Object = mSumbar.Value(oVsCol.Index)
                        If Not oVsCol.MaxValue Is Nothing Then
                            ' A column with MaxValue shows its total as text, e.g. 12 and 20
                            ' become "12 sur 20".
                            v = v.ToString & " sur " & oVsCol.MaxValue.ToString
                        End If
                        ' The totals go on the row just below the last data row; with zero rows
                        ' that is directly under the headers.
                        sh.Cell(NbEnteteRows + 1, ColCount).SetValue(XLCellValue.FromObject(v))
                        sh.Cell(NbEnteteRows + 1, ColCount).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                    End If
                End If
            Next
            'FORMAT
            sExcelColumnsRangeText = f_Excel_GetRangeText(NbEnteteRows + 1, 1, NbEnteteRows + 1, LastRowNum)

            With sh.Range(sExcelColumnsRangeText)
                .Style.Fill.SetBackgroundColor(XLColor.FromColor(Me.ColumnHeadersDefaultCellStyle.BackColor))
                .Style.Border.SetOutsideBorder(XLBorderStyleValues.Medium)
                .Style.Border.SetInsideBorder(XLBorderStyleValues.Medium)
            End With
        End If

        ColCount = 0
        For iCol As Integer = 0 To Me.Columns.Count - 1
            Dim oVsCol As VSDataGridViewColumn = GetExportColumn(iCol)
            If Not oVsCol Is Nothing Then

                sModuleAction = "ColWidth" & iCol

                ColCount += 1
                ' Each exported column is resized to fit the content already written, so this must
                ' run after the data and totals.
                sh.Cell(1, ColCount).WorksheetColumn.AdjustToContents()
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Matches the exact runtime type against the integral types, Decimal and Double; Single is not
    ''' listed, so Single zeros are still written. A Nothing value makes GetType throw, which the
    ''' caller's Try catches.
    ''' </summary>
    Private Function bIsNumeric(p_Value As Object) As Boolean
        Dim oType As Type = p_Value.GetType()

        If oType = GetType(Integer) OrElse oType = GetType(Decimal) OrElse oType = GetType(Long) OrElse oType = GetType(Double) OrElse oType = GetType(Short) OrElse oType = GetType(Integer) OrElse oType = GetType(Long) OrElse oType = GetType(UShort) OrElse oType = GetType(UInteger) OrElse oType = GetType(ULong) OrElse oType = GetType(Byte) OrElse oType = GetType(SByte) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function f_Excel_GetFormatExportValue(p_Value As Object, ByRef p_Column As VSDataGridViewColumn) As Object
        Select Case p_Column.ColumnType
            Case eTextBoxColumnType.IntTimeSpan
                ' The value is read as a count of minutes, e.g. 90 becomes a TimeSpan of 1:30:00.
                Return New TimeSpan(0, CInt(p_Value), 0)
            Case Else
                Return p_Value
        End Select
    End Function

    ''' <summary>
    ''' Chooses a cell format from the column type; the Date case takes the column's own
    ''' ExportFormat, the decimal cases repeat a digit piece DecimalDigits times with StrDup, and
    ''' column types not listed keep the initial sFormat.
    ''' </summary>
    Private Function f_Excel_GetFormatFicheXls(p_Col As Integer, p_Column As VSDataGridViewColumn) As String
        Dim sFormat As String = ""
        ' Separators come from the current culture, so the same column can yield different formats
        ' on machines with different regional settings.
        Dim sDecimalSeparator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        Dim sGroupSeparator As String = NumberFormatInfo.CurrentInfo.NumberGroupSeparator
        Dim sIntegerFormat As String = "" & sGroupSeparator & "" & sGroupSeparator & ""

        sModuleAction = "" & p_Col

        Select Case p_Column.ColumnType
            Case eTextBoxColumnType.String
                sFormat = ""
            Case eTextBoxColumnType.Integer
                sFormat = sIntegerFormat
            Case eTextBoxColumnType.Decimal
                If p_Column.DecimalDigits > 0 Then
                    Dim sDecimals As String = sDecimalSeparator & StrDup(p_Column.DecimalDigits, "")
                    sFormat = "" & sGroupSeparator & "" & sDecimals
                Else
                    sFormat = sIntegerFormat
                End If
            Case eTextBoxColumnType.Pourcent
                If p_Column.DecimalDigits > 0 Then
                    sFormat = "" & sDecimalSeparator & StrDup(p_Column.DecimalDigits, "") & ""
                Else
                    sFormat = ""
                End If
            Case eTextBoxColumnType.Date
                sFormat = p_Column.ExportFormat
            Case eTextBoxColumnType.MinTimeSpan, eTextBoxColumnType.IntTimeSpan
                sFormat = ""
        End Select

        Return sFormat
    End Function

    ''' <summary>
    ''' Same choice by column type as f_Excel_GetFormatFicheXls, but only the group separator is
    ''' taken from the culture and the decimal part is built without the culture's decimal
    ''' separator; this is the version bWriteOpenXML applies.
    ''' </summary>
    Private Function f_Excel_GetFormatFicheXls2007(p_Col As Integer, p_Column As VSDataGridViewColumn) As String
        Dim sFormat As String = ""
        Dim sGroupSeparator As String = NumberFormatInfo.CurrentInfo.NumberGroupSeparator
        Dim sIntegerFormat As String = "" & sGroupSeparator & "" & sGroupSeparator & ""

        sModuleAction = "" & p_Col

        Select Case p_Column.ColumnType
            Case eTextBoxColumnType.String
                sFormat = ""
            Case eTextBoxColumnType.Integer
                sFormat = sIntegerFormat
            Case eTextBoxColumnType.Decimal
                If p_Column.DecimalDigits > 0 Then
                    Dim sDecimals As String = "" & StrDup(p_Column.DecimalDigits, "")
                    sFormat = "" & sGroupSeparator & "" & sDecimals
                Else
                    sFormat = sIntegerFormat
                End If
            Case eTextBoxColumnType.Pourcent
                If p_Column.DecimalDigits > 0 Then
                    sFormat = "" & StrDup(p_Column.DecimalDigits, "") & ""
                Else
                    sFormat = ""
                End If
            Case eTextBoxColumnType.Date
                sFormat = p_Column.ExportFormat
            Case eTextBoxColumnType.MinTimeSpan, eTextBoxColumnType.IntTimeSpan
                sFormat = ""
        End Select

        Return sFormat
    End Function

#End Region

#Region "export CSV"

    ''' <summary>
    ''' The writer is created here with the path and separator and is owned by bExportCSV, which
    ''' closes it on every exit path.
    ''' </summary>
    Public Function ExportCSV(p_Path As String, p_Separator As String) As Boolean

        Dim oCSV As New VSCtlCSVStreamWriter(p_Path, p_Separator)

        Return bExportCSV(p_Path, oCSV)
    End Function

    ''' <summary>
    ''' Same as the overload above, with the decimal-comma flag passed on to the writer.
    ''' </summary>
    Public Function ExportCSV(p_Path As String, p_Separator As String, p_DecimalPointIsComma As Boolean) As Boolean

        Dim oCSV As New VSCtlCSVStreamWriter(p_Path, p_Separator, p_DecimalPointIsComma)

        Return bExportCSV(p_Path, oCSV)
    End Function

    ''' <summary>
    ''' Returns False only when an exception was caught; a refused progress bar or a cancelled row
    ''' loop returns True, with the writer closed either way.
    ''' </summary>
    Private Function bExportCSV(p_Path As String, ByRef p_CSV As VSCtlCSVStreamWriter) As Boolean

        Dim bExportOK As Boolean = False
        Dim sDisplayTitle As String = "Export CSV"

        ' The writer is already open at this point, so a refusal here must close it before
        ' leaving.
        If Not bShowProgressBar(5, sExcelTitle) Then
            p_CSV.Close()
            Return True
        End If

        Cursor.Current = Cursors.WaitCursor

        Try
            If bWriteDocSheet(p_CSV) Then
                'nothing
            Else
                ' bExportOK is still False on this and the next early return, so the Finally block
                ' closes the writer.
                Return True
            End If

            If Not bShowProgressBar(95, sExcelMessageFin) Then
                Return True
            End If

            ' Closing here on success is why the Finally block closes only when bExportOK is
            ' False, so the writer is never closed twice by this method.
            p_CSV.Close()

            bExportOK = True
        Catch ex As Exception

            MsgBox(" Error on Export CSV. " & ex.Message, MsgBoxStyle.Critical, sDisplayTitle)

        Finally

            If Not bExportOK Then
                Try
                    p_CSV.Close()
                Catch
                End Try
            End If

            Cursor.Current = Cursors.Default

        End Try

        Return bExportOK

    End Function

    ''' <summary>
    ''' Writes optional header lines, then one line per grid row with each exported column's value
    ''' converted by column type; returns False only when the user refuses the progress bar.
    ''' </summary>
    Private Function bWriteDocSheet(ByRef p_CSV As VSCtlCSVStreamWriter) As Boolean
        Dim iColCount As Integer
        Dim RowNum As Integer
        Dim oColumn As VSDataGridViewColumn

        ' Header lines are written only when bInhibeExcel is set; otherwise the output holds data
        ' rows alone.
        If bInhibeExcel Then
            iColCount = RowTemplate.HeaderCell.Columns.Count

            If GroupExiste() Then
                ' One empty value per row-template header column keeps the group labels aligned
                ' with the header columns below.
                For idx As Integer = 0 To iColCount - 1
                    p_CSV.AddValue(String.Empty)
                Next

                For Each oColGroup As VSDatagridViewHeaderGroup In Groupes.Values

                    For iCol As Integer = 0 To oColGroup.ColumnsCount - 1
                        Dim cell As VsDataGridViewColumnHeaderCell = oColGroup.getColumn(CShort(iCol))

                        If cell.OwningColumn.ExportVisible AndAlso cell.OwningColumn.Visible Then
                            Try
                                p_CSV.AddValue(oColGroup.Libelle)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    Next
                Next
                ' Ends the group label line before the column headers start.
                p_CSV.NewLine()
            End If

            'écriture entête de colonne
            For iCol As Integer = 0 To Me.Columns.Count - 1
                oColumn = GetExportColumn(iCol)
                If Not oColumn Is Nothing Then
                    Try
                        p_CSV.AddValue(Me.Columns(iCol).HeaderText)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            Next
        End If

        ' Progress uses the same formula and 100-row blocks as the Excel export, from 10 up to 89.
        Dim iRowCount As Integer = f_DGV_GetRowsCount()

        For RowNum = 0 To iRowCount - 1
            If (RowNum Mod 100) = 0 Then
                Dim iProgress As Integer = CInt(10 + Math.Floor(RowNum / iRowCount * 80))
                Dim sMsg As String = sExcelMessageExportEncours.Replace("{0}", (RowNum + 1).ToString)
                sMsg = sMsg.Replace("{1}", Math.Min(RowNum + 100, iRowCount).ToString)
                If Not bShowProgressBar(iProgress, sMsg) Then
                    'VsCancel: Finish Process
                    Return False
                End If
            End If

            ' NewLine is called before each row's values, once per row.
            p_CSV.NewLine()

            For iCol As Integer = 0 To Me.Columns.Count - 1
                oColumn = GetExportColumn(iCol)

                If Not oColumn Is Nothing Then
                    ' DBNull becomes an empty string before any conversion, so empty cells reach
                    ' the writer as "".
                    Dim val As Object = Me(RowNum)(iCol).Value

                    If IsDBNull(val) Then
                        val = ""
                    End If

                    Try
                        If oColumn.ColumnType = eTextBoxColumnType.Date Then
                            If IsDate(val) Then
                                Dim d As Date = CDate(val)

                                ' A date equal to the column's MinDate is written as empty, as is
                                ' any value IsDate rejects.
                                If d = oColumn.MinDate Then
                                    val = ""
                                Else
                                    val = d
                                End If
                            Else
                                val = ""
                            End If
                        ElseIf oColumn.ColumnType = eTextBoxColumnType.MinTimeSpan OrElse oColumn.ColumnType = eTextBoxColumnType.IntTimeSpan Then
                            Dim oVal As Type = val.GetType

                            Select Case oVal
                                Case GetType(Integer)
                                    ' Integer minutes become days-hours:minutes, e.g. 1530 gives
                                    ' "1-01:30"; a TimeSpan uses the same pattern and any other
                                    ' type is written with ToString.
                                    val = System.TimeSpan.FromMinutes(CDbl(val)).ToString("d\-hh\:mm")
                                Case GetType(TimeSpan)
                                    Dim ts As TimeSpan = CType(val, TimeSpan)
                                    val = ts.ToString("d\-hh\:mm")
                                Case Else
                                    val = val.ToString
                            End Select

                        ElseIf oColumn.ColumnType = eTextBoxColumnType.Pourcent Then
                            Dim NewVal As Double

                            ' Numbers are divided by 100, so 25 becomes 0.25 and 12.5 becomes
                            ' 0.125. Anything that does not parse as a number is written unchanged.
                            If Double.TryParse(val, NewVal) Then
                                val = (NewVal) / 100
                            End If
                        ElseIf oColumn.ColumnType = eTextBoxColumnType.Boolean Then
                            ' Booleans are written as their ToString text, e.g. "True" or "False".
                            val = CBool(val).ToString
                        End If
                        ' A conversion or write error shows a message box and skips AddValue for
                        ' this cell only; the loop continues with the next column.
                        p_CSV.AddValue(val)

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Appends "Trier par" only when the menu already has items; an empty menu is left unchanged,
    ''' and mContextSort must already exist.
    ''' </summary>
    Private Sub _ContextSort_SetSortOption()

        If mContextSort.Items.Count > 0 Then
            mContextSort.Items.Add("Trier par")
        End If

    End Sub

#End Region

#End Region

End Class
