' Copies the grid into an Excel worksheet reached through late binding. It writes an optional
' title block at the top, group captions, a column header row, one sheet row per grid row and an
' optional totals row, then borders, number formats and column widths. Row-header columns fill the
' leftmost sheet columns, and the other export-visible columns follow in on-screen order. The
' variable row is pushed past the title block and then stays fixed as the header row, while
' LastColumn is reset and reused as the running sheet column in each pass. Progress is reported
' through RaiseProcessingStep once per grid row.
Imports System.Data.OleDb
Imports System
Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Partial Public Class VSDataGridView
    Inherits System.Windows.Forms.DataGridView

#Region "EXCEL - Export"

#Region "Methodes"

    ''' <summary>
    ''' Ws_Target is used through late binding, so member names and Excel constants are resolved
    ''' only at run time.
    ''' </summary>
    Private Sub f_Excel_Export(ByVal Ws_Target As Object)
        Dim wksheet As Object
        Dim cel As Object
        Dim LastColumn As Integer = 1
        ' Each title element pushes row down. With header, footer and two filter lines set, row
        ' goes 4, 5, 6; the lines land on rows 5 and 6 while row reaches 8, and the gap makes it
        ' 9. The column headers are then on row 9 and the data starts on row 10.
        Dim row As Integer = 4
        Dim DecimalSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        Dim GroupSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
        ' With a culture group separator of "," this yields "#,###,##0". The separators come from
        ' the current culture because NumberFormatLocal reads formats in local notation.
        Dim GroupSeparatorString As String = "#" & GroupSeparator & "###" & GroupSeparator & "##0"
        ' _DisplayIndexTable maps a display position to an index in Columns. Every column loop
        ' below walks through it, so sheet columns follow the on-screen order.
        GetDisplayIndexTable()
        ' Used as the right end of the merged header and footer ranges that start at column 2.
        Dim VisibleColumnsCount As Integer = GetVisibleColumnsCount()

        ' The sheet header goes on row 1, merged across columns 2 to VisibleColumnsCount and
        ' centered, with a medium outline. Border indexes 7 to 10 are Excel's outer edges, and
        ' -4138 is medium weight.
        If Not txt_ExcelHeader.Equals("") Then
            row += 1
            Ws_Target.Range(f_Excel_GetRangeText(1, 2, 1, VisibleColumnsCount)).Merge()
            cel = Ws_Target.Cells(1, 2)
            cel.Value = txt_ExcelHeader
            cel.Title.ShadeToForeground = True
            cel.HorizontalAlignment = -4108

            wksheet = Ws_Target.Range(f_Excel_GetRangeText(1, 2, 1, VisibleColumnsCount))

            For c As Integer = 7 To 10
                wksheet.Borders(c).LineStyle = 1
                wksheet.Borders(c).Weight = -4138
            Next

        End If
        ' The sheet name text sits alone in cell A2 and does not move row.
        If Not String.IsNullOrWhiteSpace(txt_ExcelFeuille) Then
            cel = Ws_Target.Cells(2, 1)
            cel.Value = txt_ExcelFeuille
            cel.Title.ShadeToForeground = True
            cel.HorizontalAlignment = -4108
        End If

        ' The footer is merged on row 3 in the same way as the header.
        If Not txt_ExcelFooter.Equals("") Then
            Ws_Target.Range(f_Excel_GetRangeText(3, 2, 3, VisibleColumnsCount)).Merge()
            cel = Ws_Target.Cells(3, 2)
            cel.Value = txt_ExcelFooter
            cel.Title.ShadeToForeground = True
            cel.HorizontalAlignment = -4108
            row += 1
        End If

        ' Each filter line is written one row above the current value of row, then row advances,
        ' so the lines stack downward with no gap.
        For Each linefilter As String In _TitleLines
            cel = Ws_Target.Cells(row - 1, 2)
            cel.Value = linefilter
            cel.Title.ShadeToForeground = False
            row += 1

        Next
        ' A blank row separates the filter lines from the column headers.
        If _TitleLines.Count > 0 Then
            row += 1
        End If

        ' Data rows occupy row + 1 to row + RowCount, so RowCountTotal is the last data row; with
        ' row 9 and 3 grid rows it is 12.
        Dim RowCountTotal As Integer = Me.RowCount + row

        'Ecriture de l'entéte de colonne
        LastColumn = 0
        ' Row-header columns take sheet columns 1, 2, ... in their collection order, independent
        ' of display order.
        For Each rowHeaderCol As VSDataGridViewColumn In Me.RowTemplate.HeaderCell.Columns.Values
            If rowHeaderCol.ExportVisible Then
                LastColumn += 1
                Ws_Target.Cells(row, LastColumn).Value = rowHeaderCol.Name
            End If
        Next

        ' When writing ordinary columns, each data row restarts its column cursor after this
        ' count.
        Dim LastColumnEntete As Integer = LastColumn
        ' Holds the last group number seen. A caption is drawn only when the number changes, so
        ' consecutive columns of one group share one merged caption.
        Dim GroupNum As String = -1
        Dim GpLastColumn As Integer = 0
        Dim GridHeaderCellBackColor = Me.ColumnHeadersDefaultCellStyle.BackColor
        Dim tmp_Col As Integer

        'Export de l'entéte 1
        For i_col As Integer = 0 To Me.Columns.Count - 1
            Dim NewCol = Me.Columns(_DisplayIndexTable(i_col))
            If NewCol.ExportVisible AndAlso Me.RowTemplate.HeaderCell.Columns.ContainsValue(NewCol) = False Then
                LastColumn += 1

                Ws_Target.Cells(row, LastColumn).Value = NewCol.HeaderText
                If (NewCol.GetHeaderCell.Groupe IsNot Nothing) Then
                    Dim grp As VSDatagridViewHeaderGroup = NewCol.GetHeaderCell.Groupe
                    If grp.NumGroup <> GroupNum Then
                        GroupNum = grp.NumGroup
                        tmp_Col = LastColumn
                        ' The caption spans one sheet column per visible member of the group.
                        ' Starting at column 5 with three visible members, GpLastColumn is 4 + 3 =
                        ' 7, so columns 5 to 7 are merged on the row above the headers.
                        GpLastColumn = tmp_Col - 1
                        For i_gcol As Integer = 0 To grp.ColumnsCount - 1
                            If grp.getColumn(i_gcol).Visible Then GpLastColumn += 1
                        Next
                        Ws_Target.Range(f_Excel_GetRangeText(row - 1, tmp_Col, row - 1, GpLastColumn)).Merge()
                        cel = Ws_Target.Cells(row - 1, tmp_Col)
                        cel.Value = grp.Libelle
                        cel.Title.ShadeToForeground = False
                        wksheet = Ws_Target.Range(f_Excel_GetRangeText(row - 1, tmp_Col, row - 1, GpLastColumn))
                        For c_width As Integer = 7 To 10
                            wksheet.Borders(c_width).LineStyle = 1
                            wksheet.Borders(c_width).Weight = -4138
                        Next
                        ' RGB packs the grid header colour into the integer that Interior.Color
                        ' expects.
                        wksheet.Interior.Color = RGB(GridHeaderCellBackColor.R, GridHeaderCellBackColor.G, GridHeaderCellBackColor.B)
                    End If
                End If
            End If

        Next

        ' This is the total number of exported sheet columns; it bounds the header shading, the
        ' data borders and the totals row.
        Dim LastColumnEnteteGroup As Integer = LastColumn
        Dim Rng_Header As String = f_Excel_GetRangeText(row, 1, row, LastColumnEnteteGroup)
        wksheet = Ws_Target.Range(Rng_Header)
        GridHeaderCellBackColor = Me.ColumnHeadersDefaultCellStyle.BackColor
        wksheet.Interior.Color = RGB(GridHeaderCellBackColor.R, GridHeaderCellBackColor.G, GridHeaderCellBackColor.B)
        wksheet.HorizontalAlignment = "-4108"
        ' Index 11 adds Excel's inside vertical borders between header cells.
        For c As Integer = 7 To 11
            wksheet.Borders(c).LineStyle = 1
            wksheet.Borders(c).Weight = -4138
        Next

        ' Declared outside the loop so that afterwards it holds RowCount, which the totals row
        ' relies on.
        Dim i_row As Integer

        For i_row = 0 To Me.RowCount - 1

            LastColumn = 0

            'Export du header en cloumn
            For Each rowHeaderCol As VSDataGridViewColumn In Me.RowTemplate.HeaderCell.Columns.Values
                If Not rowHeaderCol.ExportVisible Then Continue For
                LastColumn += 1
                Dim value = Me.Item(i_row)(rowHeaderCol.Index).Value
                Ws_Target.Cells(row + i_row + 1, LastColumn).HorizontalAlignment = "-4108"
                Ws_Target.Cells(row + i_row + 1, LastColumn).Value = value
                Ws_Target.Cells(row + i_row + 1, LastColumn).Value = TransformData(value, rowHeaderCol)
            Next


            LastColumn = LastColumnEntete

            'exporte des case suivant le header en ligne
            For i_col As Integer = 0 To Me.Columns.Count - 1
                Dim NewCol = Me.Columns(_DisplayIndexTable(i_col))
                If NewCol.ExportVisible AndAlso Me.RowTemplate.HeaderCell.Columns.ContainsValue(NewCol) = False Then
                    LastColumn += 1
                    Dim value = Me.Item(i_row)(_DisplayIndexTable(i_col)).Value
                    Dim valData = TransformData(value, NewCol)
                    ' A numeric zero leaves the cell empty unless ExportZeroValueVisible is set.
                    If bIsNumeric(valData) Then
                        If ExportZeroValueVisible = True OrElse ExportZeroValueVisible = False AndAlso valData <> 0 Then
                            Ws_Target.Cells(row + i_row + 1, LastColumn).Value = valData
                        End If

                    Else
                        Ws_Target.Cells(row + i_row + 1, LastColumn).Value = valData
                    End If
                End If

            Next
            ' VB's / gives a Double, so row 50 of 200 reports 25, and the last row reports just
            ' under 100.
            RaiseProcessingStep((i_row / RowCount) * 100, "")
        Next


        If Me.Export_Sum_Values Then
            If Me.DataGridViewSumBar IsNot Nothing Then
                ' Here i_row equals RowCount, so row + i_row + 1 is RowCountTotal + 1, the row
                ' just below the data.
                LastColumn = 0

                LastColumn = 0

                'exporte des case suivant le header en ligne
                For i_col As Integer = 0 To Me.Columns.Count - 1
                    Dim value As Object = Nothing
                    Dim NewCol = Me.Columns(_DisplayIndexTable(i_col))
                    ' Every export-visible column advances the cursor, but only sum-visible
                    ' ordinary columns get a value; the others stay empty in the totals row.
                    If NewCol.ExportVisible Then
                        LastColumn += 1
                        If NewCol.SumVisible AndAlso (Me.RowTemplate.HeaderCell.Columns.ContainsValue(NewCol) = False) Then

                            If NewCol.MaxValue IsNot Nothing Then
                                ' With a MaxValue set, the cell gets text such as "120 / 500"
                                ' instead of a plain sum.
                                value = Me.DataGridViewSumBar.Value(NewCol.Index) & " / " & NewCol.MaxValue
                            Else
                                value = Me.DataGridViewSumBar.Value(NewCol.Index)
                            End If

                            Ws_Target.Cells(row + i_row + 1, LastColumn).HorizontalAlignment = "-4108"
                            Ws_Target.Cells(row + i_row + 1, LastColumn).Value = value
                            Ws_Target.Cells(row + i_row + 1, LastColumn).Value = value
                            Ws_Target.Cells(row + i_row + 1, LastColumn).Value = TransformData(value, NewCol)
                            ' Totals are right-aligned (-4152) after the value is written.
                            Ws_Target.Cells(row + i_row + 1, LastColumn).HorizontalAlignment = -4152
                        End If

                    End If
                Next

                ' The totals row gets the header colour and full borders, like the column header
                ' row.
                Rng_Header = f_Excel_GetRangeText(RowCountTotal + 1, 1, RowCountTotal + 1, LastColumnEnteteGroup)
                wksheet = Ws_Target.Range(Rng_Header)
                GridHeaderCellBackColor = Me.ColumnHeadersDefaultCellStyle.BackColor
                wksheet.Interior.Color = RGB(GridHeaderCellBackColor.R, GridHeaderCellBackColor.G, GridHeaderCellBackColor.B)
                For c As Integer = 7 To 11
                    wksheet.Borders(c).LineStyle = 1
                    wksheet.Borders(c).Weight = -4138
                Next
            End If



        End If

        ' The data block, rows row + 1 to RowCountTotal, gets a medium outline. Inside lines are
        ' added only when the grid draws cell borders: thin vertical lines (index 11, weight 2)
        ' and hairline horizontal lines (index 12, weight 1).
        Rng_Header = f_Excel_GetRangeText(row + 1, 1, RowCountTotal, LastColumnEnteteGroup)
        wksheet = Ws_Target.Range(Rng_Header)

        For c As Integer = 7 To 10
            wksheet.Borders(c).LineStyle = 1
            wksheet.Borders(c).Weight = -4138
        Next

        If Me.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
            wksheet.Borders(11).LineStyle = 1
            wksheet.Borders(11).Weight = 2
            wksheet.Borders(12).LineStyle = 1
            wksheet.Borders(12).Weight = 1
        End If


        LastColumn = 0

        ' A last pass in display order sets a number format per column over its data rows and
        ' autofits its width.
        For i_col As Integer = 0 To Me.Columns.Count - 1
            Dim NewCol = Me.Columns(_DisplayIndexTable(i_col))
            If NewCol.ExportVisible Then
                LastColumn += 1
            Else
                Continue For
            End If
            If TypeOf NewCol Is VSDataGridViewColumn Then
                Dim col = NewCol
                Rng_Header = f_Excel_GetRangeText(row + 1, LastColumn, RowCountTotal, LastColumn)
                wksheet = Ws_Target.Range(Rng_Header)
                Select Case col.ColumnType
                    Case eTextBoxColumnType.Integer
                        wksheet.NumberFormatLocal = GroupSeparatorString

                    Case eTextBoxColumnType.Decimal
                        If col.DecimalDigits > 0 Then
                            Dim decimalSuffix = DecimalSeparator & StrDup(col.DecimalDigits, "0")
                            ' The three sections cover positive, negative and zero values. With
                            ' separator ",", group " " and 2 digits this gives "# ##0,00;-#
                            ' ##0,00;,00", so zero shows as ",00".
                            Dim DecimalFormat = "#" & GroupSeparator & "##0" & decimalSuffix & ";" & "-" & "#" & GroupSeparator & "##0" & decimalSuffix & ";" & decimalSuffix
                            wksheet.NumberFormatLocal = DecimalFormat
                        Else
                            wksheet.NumberFormatLocal = GroupSeparatorString
                        End If
                    Case eTextBoxColumnType.Date
                        ' Dates are left-aligned (-4131) and keep whatever format the cells
                        ' already have.
                        wksheet.HorizontalAlignment = -4131
                    Case Else

                End Select
            End If

            ' Cells(1, LastColumn).Columns is the whole sheet column, so AutoFit sizes the column
            ' to its content.
            Ws_Target.Cells(1, LastColumn).Columns.AutoFit()

        Next

    End Sub

#End Region

#Region "Propiétés"

#End Region

#End Region

End Class
