' Prints the grid page by page and exports it to an Excel workbook. The print routines share the
' vertical cursor _PrintY, the area _PrintArea and the current _PrintPageArgs. PrintHeader draws
' the titles and column headers, and PrintRow draws each row and adds summed values into
' _ReportSums and _BreakSums. PrintBreakSum prints and zeroes the running totals, PrintReportSum
' prints the grand totals, and each routine moves _PrintY down past what it drew. bExportExcel
' drives Excel through late-bound Object calls and lets f_Excel_Export fill the first sheet of a
' new workbook.
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class VSDataGridView
    Inherits DataGridView

    ''' <summary>
    ''' Declared without an instance, so it must be assigned before AddTitleLine or ClearTitleLine
    ''' run, or their calls on it throw.
    ''' </summary>
    Private _TitleLines As List(Of String)

    ' ------------------------------------------------ nouvelle methode d'impression--------------------- 
    Private Sub PrintHeader(ByVal pNumPage As Boolean)

        ' Draws the title, an optional subtitle, an optional page number, the group band and
        ' the column headers, then the separator line. On return _PrintY sits below the headers.
        Dim Hrect, nscol As Rectangle
        Hrect = New Rectangle
        nscol = New Rectangle
        Dim maString As String
        Dim sf As New StringFormat
        Hrect.X = _PrintLeft
        Hrect.Y = _PrintY
        Hrect.Width = _PrintArea.Width
        ' GetHeight returns a Single that is converted to the Integer rectangle height; for
        ' example, 18.6 becomes 19.
        Hrect.Height = _TitleFont.GetHeight(_PrintPageArgs.Graphics)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        ' NoWrap with EllipsisCharacter keeps each title on one line and ends a title that is too
        ' long with an ellipsis.
        sf.FormatFlags = StringFormatFlags.NoWrap
        'Titre et SousTitre
        _PrintPageArgs.Graphics.DrawString(_Title, _TitleFont, Brushes.Black, Hrect, sf)
        ' _SubTitle must not be Nothing, since Trim is called on it.
        If _SubTitle.Trim.Length > 0 Then
            _PrintY += _TitleFont.GetHeight(_PrintPageArgs.Graphics)
            Hrect.X = _PrintLeft
            Hrect.Y = _PrintY
            Hrect.Width = _PrintArea.Width
            Hrect.Height = _TitleFont.GetHeight(_PrintPageArgs.Graphics)
            _PrintPageArgs.Graphics.DrawString(_SubTitle, _TitleFont, Brushes.Black, Hrect, sf)
        End If

        If pNumPage Then
            ' The counter is raised before drawing, so a counter that starts at 0 prints 1 on the
            ' first page.
            _PrintPageNumber += 1   ' Incremente le numero de page 
            maString = ag.cge(19037) + _PrintPageNumber.ToString
            sf.Alignment = StringAlignment.Far
            ' Right-aligned in the same rectangle as the last title line drawn, so the page number
            ' shares that line, in the control's Font.
            _PrintPageArgs.Graphics.DrawString(maString, Font, Brushes.Black, Hrect, sf)
            ' The cursor still sits at the top of the last title line. With a title height of 20,
            ' the headers start 60 lower with a page number and 23 lower without one.
            _PrintY += (Hrect.Height * 3)
        Else
            _PrintY += Hrect.Height + 3
        End If

        'tete de page
        Hrect.X = _PrintLeft
        Hrect.Y = _PrintY
        Hrect.Width = 0
        Hrect.Height = ColumnHeadersHeight
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.FormatFlags = StringFormatFlags.NoWrap

        Dim x As Boolean
        ' Holds the last group number whose label was drawn. It starts as "-1", so the first group
        ' met gets its label unless its own number is -1.
        Dim GroupeNum As String = -1
        Dim cpt As Integer = 0
        Dim intBegin As Integer = 0

        ' Leaves a 20-unit band above the header text, where group labels are drawn at Hrect.Y -
        ' 20.
        If GroupExiste() Then
            Hrect.Y += 20
        End If

        ' Row-header columns come first, labelled by Name. Each rectangle starts where the
        ' previous one ended, beginning at _PrintLeft with width 0.
        For Each hc As VSDataGridViewColumn In RowTemplate.HeaderCell.Columns.Values
            cpt += 1
            Hrect.X += Hrect.Width
            x = False
            If Hrect.X > _PrintArea.Right Then Exit For
            Hrect.Width = hc.Width
            ' A column crossing _PrintArea.Right is cut to fit and marked. The loop then stops, so
            ' the columns after it are not printed on this page.
            If Hrect.X + Hrect.Width > _PrintArea.Right Then
                Hrect.Width = _PrintArea.Right - Hrect.X
                x = True
            End If
            _PrintPageArgs.Graphics.DrawString(hc.Name, hc.HeaderCell.InheritedStyle.Font, Brushes.Black, Hrect, sf)
            If x Then Exit For
        Next

        Dim sCol As VSDataGridViewColumn
        For i As Integer = 0 To Me.Columns.Count - 1
            ' _DisplayIndexTable maps display position i to a column index, so headers print in
            ' on-screen order rather than collection order.
            sCol = CType(Me.Columns(_DisplayIndexTable(i)), VSDataGridViewColumn)
            If sCol.Visible = True Then
                Hrect.X += Hrect.Width
                x = False
                If Hrect.X > _PrintArea.Right Then Exit For
                Hrect.Width = sCol.Width
                If Hrect.X + Hrect.Width > _PrintArea.Right Then
                    Hrect.Width = _PrintArea.Right - Hrect.X
                    x = True
                End If
                _PrintPageArgs.Graphics.DrawString(sCol.HeaderText, sCol.HeaderCell.InheritedStyle.Font, Brushes.Black, Hrect, sf)
                If sCol.GetHeaderCell.Groupe IsNot Nothing Then
                    nscol = Hrect
                    nscol.Y -= 20
                    Dim g As VSDatagridViewHeaderGroup = sCol.GetHeaderCell.Groupe
                    ' A label is drawn only when the group number changes, so a run of adjacent
                    ' columns in one group shows it once, above the first visible column of the
                    ' run.
                    If g.NumGroup <> GroupeNum Then
                        GroupeNum = g.NumGroup
                        intBegin = cpt - 1
                        For col = 0 To g.ColumnsCount - 1
                            If g.getColumn(col).Visible Then
                                intBegin += 1
                            End If
                        Next
                        ' The label rectangle is only as wide as this one column, so a longer
                        ' label is cut with an ellipsis; for example, a 60-unit column shows at
                        ' most 60 units of label.
                        _PrintPageArgs.Graphics.DrawString(g.Libelle, sCol.HeaderCell.InheritedStyle.Font, Brushes.Black, nscol, sf)
                    End If
                End If
                If x Then Exit For
            End If
        Next
        ' The cursor advances by ColumnHeadersHeight, because every header rectangle used that
        ' height.
        _PrintY += Hrect.Height

        Hrect.X += Hrect.Width
        ' Clamped so that a column cut at the edge does not push the separator past
        ' _PrintArea.Right.
        If Hrect.X > _PrintArea.Right Then Hrect.X = _PrintArea.Right
        ' Kept so that PrintSeparatorLine's separator spans exactly the printed header width.
        _PrintHeaderRight = Hrect.X

        PrintSeparatorLine()

    End Sub
    ''' <summary>
    ''' Draws a rule from _PrintLeft to _PrintHeaderRight at the cursor, then leaves a 3-unit gap.
    ''' </summary>
    Private Sub PrintSeparatorLine()
        _PrintPageArgs.Graphics.DrawLine(Pens.Black, _PrintLeft, _PrintY, _PrintHeaderRight, _PrintY)
        _PrintY += 3
    End Sub
    ''' <summary>
    ''' Draws one row at _PrintY, walking the columns as PrintHeader does so that cells line up
    ''' under their headers, then moves _PrintY down by the row height.
    ''' </summary>
    Private Sub PrintRow(ByVal pRow As DataGridViewRow, ByVal pIndex As Integer)

        Dim cellStyle As DataGridViewCellStyle
        Dim CellVal As Object
        Dim Hrect As Rectangle
        Hrect = New Rectangle
        Dim x As Boolean
        Dim sf As New StringFormat

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.FormatFlags = StringFormatFlags.NoWrap
        Hrect.X = _PrintLeft
        Hrect.Y = _PrintY
        Hrect.Width = 0
        Hrect.Height = pRow.Height
        For Each hc As VSDataGridViewColumn In RowTemplate.HeaderCell.Columns.Values
            Hrect.X += Hrect.Width
            x = False
            If Hrect.X > _PrintArea.Right Then Exit For
            Hrect.Width = hc.Width
            If Hrect.X + Hrect.Width > _PrintArea.Right Then
                Hrect.Width = _PrintArea.Right - Hrect.X
                x = True
            End If
            ' Row-header cells print their raw Value through CStr, unlike the columns below, which
            ' print FormattedValue.
            cellStyle = pRow.Cells(hc.Index).InheritedStyle
            _PrintPageArgs.Graphics.DrawString(CStr(pRow.Cells(hc.Index).Value), cellStyle.Font, Brushes.Black, Hrect, sf)
            If x Then Exit For
        Next

        Dim oCol As DataGridViewColumn
        ' Parcour des colonnes d'affichage
        For i As Integer = 0 To Me.Columns.Count - 1
            oCol = CType(Me.Columns(_DisplayIndexTable(i)), DataGridViewColumn)
            If oCol.Visible = True Then
                cellStyle = pRow.Cells(_DisplayIndexTable(i)).InheritedStyle
                ' FormattedValue gives the text as the grid displays it, including the column
                ' format.
                CellVal = pRow.Cells(_DisplayIndexTable(i)).FormattedValue
                Hrect.X += Hrect.Width
                x = False
                If Hrect.X > _PrintArea.Right Then Exit For
                Hrect.Width = oCol.Width
                If Hrect.X + Hrect.Width > _PrintArea.Right Then
                    Hrect.Width = _PrintArea.Right - Hrect.X
                    x = True
                End If

                If TypeOf oCol Is VSDataGridViewColumn Then
                    _PrintPageArgs.Graphics.DrawString(CellVal, cellStyle.Font, Brushes.Black, Hrect, sf)
                    ' Sums are indexed by the display position i, the same index PrintBreakSum and
                    ' PrintReportSum read. Val takes the leading number of the text with '.' as
                    ' decimal point, so "12.5" adds 12.5 and text with no leading number adds 0.
                    If CType(oCol, VSDataGridViewColumn).SumVisible And Not IsDBNull(CellVal) Then
                        If _ReportSumPrinted Then
                            ' Grand totals build up only while _ReportSumPrinted is True, and
                            ' running totals only while _BreakSumPrinted is True.
                            _ReportSums(i) += Val(CellVal)
                        End If
                        If _BreakSumPrinted Then
                            _BreakSums(i) += Val(CellVal)
                        End If
                    End If

                ElseIf TypeOf oCol Is DataGridViewTextBoxColumn OrElse TypeOf oCol Is DataGridViewLinkColumn Then
                    _PrintPageArgs.Graphics.DrawString(CStr(CellVal), cellStyle.Font, Brushes.Black, Hrect, sf)

                ElseIf TypeOf oCol Is DataGridViewButtonColumn Then

                    ' A button cell is drawn by rendering an off-screen Button showing the cell
                    ' text into a bitmap and stamping that image at the cell origin.
                    Dim oCtl As New Button
                    oCtl.Text = CellVal.ToString()
                    ' Uses the full column width rather than the clipped Hrect.Width, so a cut
                    ' button image can reach past the right edge.
                    oCtl.Size = New Size(oCol.Width, Hrect.Height)

                    Dim oBmp As New Bitmap(oCtl.Width, oCtl.Height)
                    oCtl.DrawToBitmap(oBmp, New Rectangle(0, 0, oBmp.Width, oBmp.Height))
                    _PrintPageArgs.Graphics.DrawImage(oBmp, New Point(Hrect.X, Hrect.Y))

                ElseIf TypeOf oCol Is DataGridViewCheckBoxColumn Then
                    Dim oCtl As New CheckBox
                    oCtl.Size = New Size(14, 14)
                    oCtl.Checked = CBool(CellVal)
                    Dim oBmp As New Bitmap(Hrect.Width, Hrect.Height)
                    Dim gfx As Graphics = Graphics.FromImage(oBmp)
                    gfx.FillRectangle(Brushes.White, New Rectangle(0, 0, oBmp.Width, oBmp.Height))
                    ' Centres the 14x14 box in a white bitmap the size of the cell; for a 100x22
                    ' cell the box lands at (43, 4).
                    oCtl.DrawToBitmap(oBmp, New Rectangle((oBmp.Width - oCtl.Width) / 2.0, (oBmp.Height - oCtl.Height) / 2.0, oCtl.Width, oCtl.Height))
                    _PrintPageArgs.Graphics.DrawImage(oBmp, New Point(Hrect.X, Hrect.Y))
                    gfx.Dispose()

                ElseIf TypeOf oCol Is DataGridViewComboBoxColumn Then
                    Dim oCtl As New ComboBox
                    oCtl.Size = New Size(Hrect.Width, Hrect.Height)
                    Dim oBmp As New Bitmap(oCtl.Width, oCtl.Height)
                    oCtl.DrawToBitmap(oBmp, New Rectangle(0, 0, oBmp.Width, oBmp.Height))
                    _PrintPageArgs.Graphics.DrawImage(oBmp, New Point(Hrect.X, Hrect.Y))
                    ' The empty combo image is drawn first, then the text over it, 1 unit in from
                    ' the left and 16 units narrower, leaving room for the drop-down arrow.
                    _PrintPageArgs.Graphics.DrawString(CellVal.ToString(), cellStyle.Font, Brushes.Black, New RectangleF(Hrect.X + 1, Hrect.Y, Hrect.Width - 16, Hrect.Height), sf)

                ElseIf TypeOf oCol Is DataGridViewImageColumn AndAlso CellVal IsNot Nothing AndAlso TypeOf CellVal Is Image Then
                    Dim sz As Size = CType(CellVal, Image).Size
                    ' Images print at their natural size, centred in the cell; a 16x16 image in a
                    ' 100x22 cell lands at offset (42, 3).
                    _PrintPageArgs.Graphics.DrawImage(CellVal, New Rectangle(Hrect.X + CInt((Hrect.Width - sz.Width) / 2.0), Hrect.Y + CInt((Hrect.Height - sz.Height) / 2.0), CType(CellVal, Image).Width, CType(CellVal, Image).Height))
                End If

                ' Column types not handled above print nothing, yet their width is still used, so
                ' the columns after them stay aligned.
                If x Then Exit For
            End If
        Next
        _PrintY += pRow.Height
    End Sub

    ''' <summary>
    ''' Prints the running total line: the label _BreakSumText with _PreviousBreakValue, then the _BreakSums sum under each
    ''' summed column.
    ''' </summary>
    Private Sub PrintBreakSum()
        Dim sf As New StringFormat
        Dim sBrush As New SolidBrush(Color.Black)
        Dim R As New Rectangle
        Dim iMax As Integer = 0
        ' The rule is drawn first and moves the cursor down 3, so the label and sums sit below it.
        PrintSeparatorLine()
        ' _BreakSumText must not be Nothing. When it is non-empty, _PreviousBreakValue must not be Nothing either.
        If _BreakSumText.Length > 0 Then
            R.X = _PrintLeft
            R.Y = _PrintY
            R.Width = _PrintPageArgs.MarginBounds.Width
            R.Height = Me.Font.GetHeight(_PrintPageArgs.Graphics)
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap
            ' The label is the break text, the separator string from ag.cge(19399), then the break
            ' value being closed.
            _PrintPageArgs.Graphics.DrawString(_BreakSumText + ag.cge(19399) + _PreviousBreakValue.ToString(), Me.Font, sBrush, R, sf)
            iMax = R.Height
        End If
        ' R.Y is the same as the label's, so the sums print on the label line, under their
        ' columns.
        R.X = _PrintLeft
        R.Y = _PrintY
        R.Width = 0
        R.Height = 0
        For Each hc As VSDataGridViewColumn In RowTemplate.HeaderCell.Columns.Values
            R.X += R.Width
        Next

        Dim sCol As DataGridViewColumn
        For i As Integer = 0 To Me.Columns.Count - 1
            sCol = CType(Me.Columns(_DisplayIndexTable(i)), DataGridViewColumn)
            If sCol.Visible = True Then
                R.X += R.Width
                If R.X > _PrintArea.Right Then Exit For
                R.Width = sCol.Width
                If R.X + R.Width > _PrintArea.Right Then
                    R.Width = _PrintArea.Right - R.X
                End If

                If TypeOf sCol Is VSDataGridViewColumn Then
                    If CType(sCol, VSDataGridViewColumn).SumVisible Then
                        _PrintPageArgs.Graphics.DrawString(CStr(_BreakSums(i)), Me.Font, sBrush, R, sf)
                        ' Reset after printing, so the next running total starts from zero.
                        ' _ReportSums is not reset here.
                        _BreakSums(i) = 0
                    End If
                    ' R.Height stays 0 in this loop, so the line height comes only from the label;
                    ' with an empty _BreakSumText, _PrintY moves only by the separator's 3.
                    If R.Height > iMax Then iMax = R.Height
                End If
            End If
        Next
        _PrintY += iMax
        sBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Prints the grand total line from _ReportSums. Unlike PrintBreakSum, it clips against the page margins
    ''' rather than _PrintArea.
    ''' </summary>
    Private Sub PrintReportSum()
        Dim sf As New StringFormat
        Dim sBrush As New SolidBrush(Color.Black)
        Dim R As New Rectangle
        Dim iMax As Integer = 0
        PrintSeparatorLine()
        ' _ReportSumText must not be Nothing, since Length is read on it.
        If _ReportSumText.Length > 0 Then
            R.X = _PrintLeft
            R.Y = _PrintY
            R.Width = _PrintPageArgs.MarginBounds.Width
            R.Height = Me.Font.GetHeight(_PrintPageArgs.Graphics)
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap
            _PrintPageArgs.Graphics.DrawString(_ReportSumText, Me.Font, sBrush, R, sf)
            iMax = R.Height
        End If
        R.X = _PrintLeft
        R.Y = _PrintY
        R.Width = 0
        R.Height = 0
        For Each hc As VSDataGridViewColumn In RowTemplate.HeaderCell.Columns.Values
            R.X += R.Width
        Next

        Dim sCol As DataGridViewColumn
        For i As Integer = 0 To Me.Columns.Count - 1
            sCol = CType(Me.Columns(_DisplayIndexTable(i)), DataGridViewColumn)
            If sCol.Visible = True Then
                R.X += R.Width
                If R.X > _PrintPageArgs.MarginBounds.Right Then Exit For
                R.Width = sCol.Width
                If R.X + R.Width > _PrintPageArgs.MarginBounds.Right Then
                    R.Width = _PrintPageArgs.MarginBounds.Right - R.X
                End If

                If TypeOf sCol Is VSDataGridViewColumn Then
                    If CType(sCol, VSDataGridViewColumn).SumVisible Then
                        ' Grand totals are not zeroed here, so they hold every row added since
                        ' they were last cleared.
                        _PrintPageArgs.Graphics.DrawString(CStr(_ReportSums(i)), Font, Brushes.Black, R, sf)
                    End If
                    If R.Height > iMax Then iMax = R.Height
                End If
            End If
        Next
        ' As in PrintBreakSum, iMax is set only by the label, so the line height is zero when
        ' _ReportSumText is empty.
        _PrintY += iMax
        sBrush.Dispose()
    End Sub


    ''' <summary>
    ''' Ajout d'une ligne de de titre qui sera visible pendant l'impression
    ''' </summary>
    ''' <param name="pstrTitle">ligne de titre suplémentaire</param>
    ''' <param name="p_Clear">True pour effacer les lignes de titre existantes avant l'ajout</param>
    ''' <remarks></remarks>
    Public Sub AddTitleLine(ByVal pstrTitle As String, Optional p_Clear As Boolean = False)
        ' With p_Clear True the list is emptied first, so the new line becomes the only title
        ' line.
        If p_Clear Then
            _TitleLines.Clear()
        End If
        _TitleLines.Add(pstrTitle)
    End Sub

    ''' <summary>
    ''' Efface la liste des lignes de tires
    ''' </summary>
    ''' <remarks>La methode <see cref="VSDataGridView.AddTitleLine">AddTitleLine</see> ajoute une ligne au titre de l'export</remarks>
    Public Sub ClearTitleLine()
        _TitleLines.Clear()
    End Sub

    ''' <summary>
    '''  Exporte les données actuelle du datagrid vers Excel
    ''' </summary>
    ''' <param name="pMode">Mode d'export : 0 Pressepapier, 1 fichier</param>
    ''' <param name="pFileName">Nom de fichier qui reçois les données</param>
    ''' <returns>True si l'export a réussi, sinon False.</returns>
    ''' <remarks></remarks>
    Private Function bExportExcel(ByVal pMode As Byte, ByVal pFileName As String) As Boolean
        Dim Rtn As Boolean
        Dim oExcel, W, cxF As Object
        Dim messageTitle As String = ag.cge(17652)
        Dim newInstance As Boolean = False
        Dim bPaste, bFichier As Boolean
        bPaste = False : bFichier = False

        ' Exports with more than 256 columns are refused with a message before Excel is touched.
        If Columns.Count > 256 Then
            MsgBox(ag.cge(17422), MsgBoxStyle.Critical, messageTitle)
            bExportExcel = False
            Exit Function
        End If
        Cursor.Current = Cursors.WaitCursor
        Try
            ' First tries to attach to a running instance of the ProgID in ag.cge(17528). Only if
            ' that fails does it start a new one, which newInstance records for the cleanup in
            ' Finally.
            oExcel = GetObject(, ag.cge(17528)) ' Appel de la methode GetObject pour acceder à l'objet excel.
        Catch
            Try
                oExcel = CreateObject(ag.cge(17528)) 'Instancier le composant Excel.Application
                newInstance = True
            Catch
                oExcel = Nothing
                Cursor.Current = Cursors.Default
                MsgBox(ag.cge(17482), MsgBoxStyle.Critical, messageTitle)
                bExportExcel = False
                Exit Function
            End Try
        End Try

        Try
            ' Alerts and screen updates are turned off while the workbook is built; ScreenUpdating
            ' comes back on only for clipboard mode, and DisplayAlerts is restored in Finally
            ' unless a new instance gets the ag.cge(16634) call.
            oExcel.DisplayAlerts = False
            oExcel.ScreenUpdating = False
            W = oExcel.Workbooks.Add 'Ajoute un classeur
            cxF = W.Worksheets(1) 'premiere feuille du classeur
            ' Both modes fill the sheet the same way and differ only in the flag they set. A pMode
            ' other than 0 or 1 fills nothing and falls through to the non-paste path.
            Select Case pMode
                Case 0 ' Pressepapier
                    f_Excel_Export(cxF)
                    bPaste = True
                Case 1 ' fichier
                    f_Excel_Export(cxF)
                    bFichier = True
            End Select

            ' An existing file is deleted before SaveCopyAs writes the workbook. In file mode with
            ' an empty name nothing is saved, yet the function still returns True.
            If (bFichier) AndAlso Not String.IsNullOrEmpty(pFileName) Then ' sauvegarder dans le fichier
                If File.Exists(pFileName) Then
                    File.Delete(pFileName)
                End If
                W.SaveCopyAs(pFileName)
            End If
            If bPaste Then
                oExcel.ScreenUpdating = True
                ' In clipboard mode Excel is left open to the user, and the property named by
                ' ag.cge(18423) is set to 0 when it reads 2.
                If CallByName(oExcel, ag.cge(18423), CallType.Get) = 2 Then
                    CallByName(oExcel, ag.cge(18423), CallType.Let, 0)
                End If
            Else
                ' Outside clipboard mode the workbook method named by ag.cge(18288) is invoked
                ' with argument False.
                CallByName(W, ag.cge(18288), CallType.Method, False)
            End If
            ' Rtn stays False if any step above throws; the exception message is shown instead.
            Rtn = True
        Catch ex As Exception
            MsgBox(ag.cge(18294) & ex.Message, MsgBoxStyle.Critical, messageTitle)
        Finally
            Try
                ' Only an instance this function started, and only outside clipboard mode, gets
                ' the ag.cge(16634) call. Errors during this cleanup are swallowed, so the result
                ' stays as set above.
                If Not bPaste And newInstance Then
                    CallByName(oExcel, ag.cge(16634), CallType.Method)
                Else
                    oExcel.DisplayAlerts = True
                End If
            Catch

            End Try
            ' Dropping the late-bound references lets the automation objects be released.
            cxF = Nothing
            W = Nothing
            oExcel = Nothing
            Cursor.Current = Cursors.Default
        End Try
        bExportExcel = Rtn
    End Function

End Class
