' Fills a spreadsheet sheet, reached through late-bound objects, with the grid's exportable
' columns and rows. It first builds border descriptors and locale-aware number format codes, then
' writes the title block, the column header row, the per-column number formats, every data row and
' an optional totals row. Sheet cells are addressed with zero-based column and row indexes, while
' ranges are built as one-based text, so the same row appears as n-1 in one call and n in the
' other. Progress is raised every 100 rows, and a False answer cancels the export. _Status keeps a
' text trail of the current step.
Imports System.Globalization

Partial Public Class VSDataGridView
    Inherits Windows.Forms.DataGridView

    ''' <summary>
    ''' Text describing the step in progress, overwritten before each stage so a failure can be
    ''' traced to the cell or stage that was being written.
    ''' </summary>
    Private _Status As String
    ''' <summary>
    ''' Progress message template whose gs_RecordNumberMin and gs_RecordNumberMax placeholders are
    ''' replaced with the bounds of the current 100-row block.
    ''' </summary>
    Private _ProgressBar_ProgressValue_FromRecordCount As String
    Private _TitleLine As String
    Private _ReportParameterText As String
    Private _SubTitleLine As String
    Private _HeaderLines As List(Of String)
    ''' <summary>
    ''' The totals row is written only when this flag is set and oSumBar is not Nothing.
    ''' </summary>
    Private bShowSumBar As Boolean
    Private oSumBar As VSDataGridViewSumBar

#Region "Public Subs"

    Private Function f_OpenOffice_ExportDataGridView_WriteSheet(_ServiceManager As Object, _NumberFormats As Object, _Sheet As Object) As Boolean
        Dim oColumns As Object = Nothing
        Dim Cell As Object
        Dim oRange As Object

        Dim sCellRange As String

        Dim iRecord As Integer
        Dim iRowCount As Integer

        Dim Col As VSDataGridViewColumn

        Dim iDataColumn As Integer = 1
        Dim iColumnCount As Integer
        Dim iHeaderRowCount As Integer = 4
        Dim iDataRowCount As Integer

        Dim oBorderLine As Object = Nothing
        Dim oBorderLineHeader As Object = Nothing
        Dim oTableBorder As Object = Nothing
        Dim oTableBorderHeader As Object = Nothing

        Dim CellValue As Object
        Dim iDuration As Integer
        Dim dPercent As Double
        Dim lCellFormat As String
        Dim NumberDecimalFormat As String
        Dim sDateMin As Date

        Dim iTextFormat As Integer = -1
        Dim IntegerFormat As Integer = -1

        Dim _PercentTotal As Integer
        Dim _PercentStatus As String

        Dim iColumn As Integer

        _Status = "Task Initialization"

        oColumns = _Sheet.Columns

        ' The decimal and group separators come from the current culture, so the format codes
        ' built below use the same separators as the user's locale.
        Dim as_Locale As String = CultureInfo.CurrentCulture.Name
        Dim s_LocaleFrench As New System.Globalization.CultureInfo(as_Locale, False)
        Dim DecimalSeparator As String = s_LocaleFrench.NumberFormat.NumberDecimalSeparator
        Dim GroupSeparator As String = s_LocaleFrench.NumberFormat.NumberGroupSeparator

        ' Formatage des Styles

        lCellFormat = "#" & GroupSeparator & "##0" & GroupSeparator & ""
        IntegerFormat = f_Excel_GetFormatCode(_NumberFormats, lCellFormat)
        iTextFormat = f_Excel_GetFormatCode(_NumberFormats, "")

        oBorderLine = _ServiceManager.CreateInstance("")
        oBorderLineHeader = _ServiceManager.CreateInstance("")

        ' Thin line used for the inner grid lines of the data block.
        With oBorderLine
            .Color = 0
            .InnerLineWidth = 0
            .OuterLineWidth = 40
            .LineDistance = 0
        End With

        ' Thicker line used for the outer edges, and for the header and totals rows.
        With oBorderLineHeader
            .Color = 0
            .InnerLineWidth = 0
            .OuterLineWidth = 60
            .LineDistance = 0
        End With

        ' Data block border: thick outer edges with thin horizontal and vertical inner lines.
        oTableBorder = _ServiceManager.CreateInstance("")
        With oTableBorder
            .TopLine = oBorderLineHeader
            .IsTopLineValid = True
            .BottomLine = oBorderLineHeader
            .IsBottomLineValid = True
            .LeftLine = oBorderLineHeader
            .IsLeftLineValid = True
            .RightLine = oBorderLineHeader
            .IsRightLineValid = True
            .HorizontalLine = oBorderLine
            .IsHorizontalLineValid = True
            .VerticalLine = oBorderLine
            .IsVerticalLineValid = True
        End With

        ' Header border has no horizontal inner line because it frames a single row.
        oTableBorderHeader = _ServiceManager.CreateInstance("")
        With oTableBorderHeader
            .TopLine = oBorderLineHeader
            .IsTopLineValid = True
            .BottomLine = oBorderLineHeader
            .IsBottomLineValid = True
            .LeftLine = oBorderLineHeader
            .IsLeftLineValid = True
            .RightLine = oBorderLineHeader
            .IsRightLineValid = True
            .VerticalLine = oBorderLineHeader
            .IsVerticalLineValid = True
        End With

        ' Roughly centres the title over the exported columns. Example: 5 exported columns give
        ' Ceiling(2.5) = 3, so the title goes in zero-based column 2.
        iDataColumn = CInt(Math.Ceiling(GetExportColumnsCount() / 2))
        Cell = _Sheet.Cell(iDataColumn - 1, 0)

        Cell.NumberFormat = iTextFormat
        Cell.Value = _TitleLine
        Cell.FontWeight = 150
        Cell.HorizontalAlignment = 2
        Cell.WrapText = False

        If Not String.IsNullOrWhiteSpace(_SubTitleLine) Then
            Cell = _Sheet.Cell(0, 1)
            Cell.NumberFormat = iTextFormat
            Cell.Value = _SubTitleLine
            Cell.FontWeight = 150
            Cell.WrapText = False
        End If

        ' A report parameter line takes an extra header row. The header row count starts at 4 and
        ' becomes 5 here.
        If Not _ReportParameterText.Equals("") Then
            iDataColumn = CInt(Math.Ceiling(GetExportColumnsCount() / 2))
            Cell = _Sheet.Cell(iDataColumn - 1, 2)
            Cell.Value = _ReportParameterText
            Cell.FontWeight = 150
            Cell.HorizontalAlignment = 2
            Cell.WrapText = False

            iHeaderRowCount = iHeaderRowCount + 1
        End If

        ' Each title line takes one more row, and a blank row follows the block when there is at
        ' least one line. Example: parameter text plus 2 lines gives 4 → 5 → 7 → 8, so the column
        ' headers sit on zero-based row 7.
        For Each sHeaderLine As String In _TitleLines
            Cell = _Sheet.Cell(2, iHeaderRowCount - 1)
            Cell.Value = sHeaderLine
            Cell.FontWeight = 150

            iHeaderRowCount = iHeaderRowCount + 1
        Next

        If _TitleLines.Count > 0 Then
            iHeaderRowCount = iHeaderRowCount + 1
        End If

        iRowCount = f_DGV_GetRowsCount()
        ' One-based index of the last data row. Example: 8 header rows and 100 records give 108,
        ' which matches zero-based row 107 written for the last record.
        iDataRowCount = iRowCount + iHeaderRowCount

        _Status = _ProgressBar_ProgressValue_FromColumnHeader

        ' Starts at -1 and rises only for columns GetExportColumn returns, so exported columns are
        ' packed into adjacent sheet columns with no gaps.
        iDataColumn = -1
        For iColumn = 0 To Me.Columns.Count - 1
            Col = Me.GetExportColumn(iColumn)
            If Col Is Nothing Then
                Continue For
            End If

            iDataColumn = iDataColumn + 1
            Cell = _Sheet.Cell(iDataColumn, iHeaderRowCount - 1)

            Cell.NumberFormat = iTextFormat
            Cell.Value = Me.Columns(iColumn).HeaderText
        Next iColumn

        iColumnCount = iDataColumn + 1

        _Status = _ProgressBar_ProgressValue_FromColumnHeader
        ' Same row as the header cells above, written as a one-based range from column 1 to the
        ' last exported column.
        sCellRange = f_Excel_GetRangeText(iHeaderRowCount, 1, iHeaderRowCount, iColumnCount)
        oRange = _Sheet.Range(sCellRange)

        oRange.BackgroundColor = f_OpenOffice_Color_to_Integer(ColumnHeadersDefaultCellStyle.BackColor)
        oRange.NumberFormat = iTextFormat
        oRange.TableBorder = oTableBorderHeader

        ' Formatage des colonnes
        iDataColumn = -1

        For iColumn = 0 To Me.Columns.Count - 1

            Col = Me.GetExportColumn(iColumn)
            If Col Is Nothing Then
                Continue For
            End If

            _Status = "f_Excel_GetRangeText # " & CStr(iColumn)

            iDataColumn = iDataColumn + 1
            ' Applies the format to the whole data column at once, from the row after the headers
            ' to iDataRowCount, before any values are written.
            sCellRange = f_Excel_GetRangeText(iHeaderRowCount + 1, iDataColumn + 1, iDataRowCount, iDataColumn + 1)

            oRange = _Sheet.Range(sCellRange)

            Select Case Col.ColumnType
                Case eTextBoxColumnType.String
                    oRange.NumberFormat = iTextFormat

                Case eTextBoxColumnType.Integer
                    oRange.NumberFormat = IntegerFormat

                Case eTextBoxColumnType.Decimal
                    ' Example: 2 digits with a "," separator give ",00" for the fraction part.
                    ' With 0 digits the column reuses the integer format.
                    If Col.DecimalDigits > 0 Then
                        NumberDecimalFormat = DecimalSeparator & StrDup(Col.DecimalDigits, "0")
                        lCellFormat = "#" & GroupSeparator & "##0" & NumberDecimalFormat & "" & GroupSeparator & "##0" & NumberDecimalFormat & "" & NumberDecimalFormat
                        oRange.NumberFormat = f_Excel_GetFormatCode(_NumberFormats, lCellFormat)
                    Else
                        oRange.NumberFormat = IntegerFormat
                    End If

                ' Example: 2 digits with a "." separator give "0.00%". Values are divided by 100
                ' when written, to suit this format.
                Case eTextBoxColumnType.Pourcent
                    If Col.DecimalDigits > 0 Then
                        lCellFormat = "0" & DecimalSeparator & StrDup(Col.DecimalDigits, "0") & "%"
                    Else
                        lCellFormat = "0%"
                    End If
                    oRange.NumberFormat = f_Excel_GetFormatCode(_NumberFormats, lCellFormat)

                Case eTextBoxColumnType.Date
                    oRange.HorizontalAlignment = 1
                    ' With an ExportFormat, the real Date is written later and formatted by the
                    ' sheet. Without one, a preformatted string goes into a text-formatted column.
                    If Not String.IsNullOrEmpty(Col.ExportFormat) Then
                        oRange.NumberFormat = f_Excel_GetFormatCode(_NumberFormats, Col.ExportFormat)
                    Else
                        oRange.NumberFormat = iTextFormat
                    End If

                Case eTextBoxColumnType.MinTimeSpan
                    lCellFormat = "#   [h]:mm:ss"
                    oRange.NumberFormat = f_Excel_GetFormatCode(_NumberFormats, lCellFormat)
            End Select
        Next

        _Status = _ProgressBar_ProgressValue

        For iRecord = 0 To iRowCount - 1
            ' Reports progress once per 100 rows. Example with 250 rows, at record 200: 10 +
            ' Floor(0.8 × 80) = 74%, and the status shows records 201 to 250, since the upper
            ' bound is capped at the row count.
            If iRecord Mod 100 = 0 Then
                _PercentTotal = CInt(10 + Math.Floor(iRecord / iRowCount * 80))
                _PercentStatus = _ProgressBar_ProgressValue_FromRecordCount.Replace(gs_RecordNumberMin, CStr(iRecord + 1))
                _PercentStatus = _PercentStatus.Replace(gs_RecordNumberMax, CStr(Math.Min(iRecord + 100, iRowCount)))
                If Not RaiseProcessingStep(_PercentTotal, _PercentStatus) Then
                    Return False ' Cancel Click
                End If
            End If

            iDataColumn = -1

            For iColumn = 0 To Me.Columns.Count - 1

                Col = Me.GetExportColumn(iColumn)
                If Col Is Nothing Then
                    Continue For
                End If

                iDataColumn = iDataColumn + 1

                _Status = "f_Excel_SetCell # Row " & CStr(iRecord) & " / Column " & CStr(iColumn)

                ' Reads the value by the grid column index, not the packed sheet column index.
                CellValue = Me.Item(iRecord)(Col.Index).Value

                ' Record r goes on the zero-based row equal to the header row count plus r, just
                ' below the column headers.
                Cell = _Sheet.Cell(iDataColumn, iHeaderRowCount + iRecord)

                If IsDBNull(CellValue) Then
                    Cell.Value = ""
                ElseIf Col.ColumnType = eTextBoxColumnType.Date Then
                    If IsDate(CellValue) Then
                        sDateMin = CDate(CellValue)
                        ' A date equal to the column's MinDate is treated as empty and written as
                        ' a blank cell. Non-date values are blanked too.
                        If sDateMin = Col.MinDate Then
                            Cell.Value = ""
                        Else
                            If Not String.IsNullOrEmpty(Col.ExportFormat) Then
                                Cell.Value = sDateMin
                            Else
                                CellValue = Format(sDateMin, Col.DefaultCellStyle.Format)
                                Cell.Value = CStr(CellValue)
                            End If
                        End If
                    Else
                        Cell.Value = ""
                    End If
                ElseIf Col.ColumnType = eTextBoxColumnType.MinTimeSpan Then
                    ' Minutes are turned into a fraction of a day for the [h]:mm:ss format.
                    ' Example: 90 / 1440 = 0.0625, shown as 1:30:00. Non-integer values leave the
                    ' cell unwritten.
                    If Integer.TryParse(CellValue, iDuration) Then
                        ' Divide by number of minutes per day
                        Cell.Value = iDuration / (24 * 60)
                    End If
                ElseIf Col.ColumnType = eTextBoxColumnType.Boolean Then
                    Cell.Value = CBool(CellValue)
                ElseIf Col.ColumnType = eTextBoxColumnType.Pourcent Then
                    ' Percentages are scaled for the % format. Example: 25 → 0.25
                    ' shows as 25%. Values that do not parse as a number leave the cell
                    ' unwritten.
                    If Double.TryParse(CellValue, dPercent) Then
                        Cell.Value = dPercent / 100
                    End If
                ElseIf Col.ColumnType = eTextBoxColumnType.String Then
                    Cell.Value = CStr(CellValue)
                Else
                    Cell.Value = CellValue
                End If

            Next iColumn

        Next iRecord

        ' The totals row goes on the zero-based row right after the last data row, which is
        ' iDataRowCount + 1 in the one-based range below.
        If bShowSumBar AndAlso oSumBar IsNot Nothing Then
            iDataColumn = 0
            For iColumn = 0 To Me.Columns.Count - 1
                Col = Me.GetExportColumn(iColumn)
                If Col Is Nothing Then
                    Continue For
                End If

                If Col.SumVisible Then
                    CellValue = oSumBar.Value(Col.Index)
                    Cell = _Sheet.Cell(iDataColumn, iDataRowCount)
                    ' When the column has a MaxValue, the total is written as text in the form
                    ' "total/max", for example "12/20".
                    If Col.MaxValue IsNot Nothing Then
                        CellValue = CellValue.ToString & "/" & Col.MaxValue.ToString
                    End If
                    Cell.Value = CellValue.ToString
                    Cell.HorizontalAlignment = 3
                End If

                iDataColumn = iDataColumn + 1
            Next iColumn

            sCellRange = f_Excel_GetRangeText(iDataRowCount + 1, 1, iDataRowCount + 1, iColumnCount)
            oRange = _Sheet.Range(sCellRange)

            oRange.BackgroundColor = f_OpenOffice_Color_to_Integer(ColumnHeadersDefaultCellStyle.BackColor)
            oRange.NumberFormat = iTextFormat
            oRange.TableBorder = oTableBorderHeader

        End If

        _Status = _ProgressBar_Save

        ' Draws the data grid border over every data row and exported column, after all values are
        ' written.
        sCellRange = f_Excel_GetRangeText(iHeaderRowCount + 1, 1, iDataRowCount, iColumnCount)
        oRange = _Sheet.Range(sCellRange)

        oRange.TableBorder = oTableBorder

        iDataColumn = -1

        For iColumn = 0 To Me.Columns.Count - 1
            Col = Me.GetExportColumn(iColumn)
            If Col Is Nothing Then
                Continue For
            End If

            iDataColumn = iDataColumn + 1

            _Status = "r_ExcelAddIn -> Col.Dat  to true " & CStr(iColumn)

            ' Sets bold on each exported sheet column, counted with the same packed indexing used
            ' for the headers and data.
            oColumns.Column(iDataColumn).Bold = True

        Next iColumn

        ' Releases the references to the late-bound sheet objects. The True result tells the
        ' caller the export ran to the end without being cancelled.
        oRange = Nothing
        Cell = Nothing

        Return True

    End Function

#End Region

End Class
