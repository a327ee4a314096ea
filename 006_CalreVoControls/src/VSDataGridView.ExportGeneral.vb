Imports System.IO

Partial Public Class VSDataGridView
	Inherits DataGridView

	Private p_FileName_PIC As String 'current step of the export, shown when the export fails
	Private p_Excel_FileName_Extension As String
	Private p_CSVUnicode_FileName_Extension As String
	Private p_FileName_PIC_ComboBox_Values As String 'text of the first banner row
	Private p_FileName_PIC_Excel_Export2 As String 'text of the third banner row
	Private p_FileName_PIC_Excel_Export1 As String 'text of the second banner row
	Private pColumnDisplayed() As Integer 'used to hold the displayed columns to transfer to Excel
	Private p_Excel_Export_List As List(Of String)

	''' <summary>
	''' Text, tree, combo and check box values pass through unchanged. Date and other columns call
	''' GetType on the value, so it must not be Nothing there.
	''' </summary>
	Private Function TransformData(ByVal p_DataValue As Object, ByRef p_DataExportColumnObj As Object) As Object
		If (TypeOf p_DataExportColumnObj Is VsDataGridViewTextBoxColumn _
			  OrElse TypeOf p_DataExportColumnObj Is VsDataGridViewTreeViewColumn _
			  OrElse TypeOf p_DataExportColumnObj Is VsDataGridViewComboBoxColumn _
			  OrElse TypeOf p_DataExportColumnObj Is VsDataGridViewCheckBoxColumn) Then
			Return p_DataValue

		ElseIf TypeOf p_DataExportColumnObj Is VsDataGridViewTextImageColumn Then
			Return p_DataExportColumnObj.DescriptionLookup.px_Get_Desc_Only(p_DataValue).ToString()

		ElseIf TypeOf p_DataExportColumnObj Is VsDataGridViewDateTimeColumn Then

			Select Case p_DataValue.GetType().FullName
				Case "System.DateTime"
					Dim p_pattern = "M/d/yyyy"
					p_DataValue = CDate(p_DataValue).ToString(p_pattern)
				Case "System.DateTimeOffset"
					Dim p_pattern = "M/d/yyyy"
					p_DataValue = CType(p_DataValue, DateTimeOffset).ToString(p_pattern)
				Case "System.TimeSpan"
					Dim p_pattern = "h:mm tt"
					p_DataValue = Date.MinValue.Add(CType(p_DataValue, TimeSpan)).ToString(p_pattern)
				' A numeric value in a date/time column is taken as a count of minutes.
				Case "System.Decimal", "System.Int32", "System.Int64"
					Dim p_pattern = "h:mm tt"
					Dim p_TimeSpanVal As TimeSpan
					p_TimeSpanVal = TimeSpan.FromMinutes(CInt(p_DataValue))
					p_DataValue = Date.MinValue.Add(p_TimeSpanVal).ToString(p_pattern)
			End Select
			Return p_DataValue

		Else
			Select Case p_DataValue.GetType()
				Case GetType(System.DateTime)
					Return CDate(p_DataValue).ToString( _
																Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & _
																Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern)
				Case GetType(System.Decimal)

			End Select
			Return p_DataValue
		End If 'If TypeOf p_DataExportColumnObj Is VsDataGridViewTextBoxColumn OrElse TypeOf p_DataExportColumnObj Is VsDataGridViewComboBoxColumn OrElse TypeOf p_DataExportColumnObj Is VsDataGridViewCheckBoxColumn Then
	End Function 'TransformData(ByVal p_DataValue As Object, ByRef p_DataExportColumnObj As Object) As Object


	Private Sub CreateExcelSheet(ByVal p_ExcelWS As Object)
		Dim pColumnIndex As Integer = 1 'Index for columns in Excel sheet.
		Dim p_ExportColumnCount As Integer
		' Running Excel row counter, 1-based. Each banner row that is set and each export list
		' entry advance it, so the header row lands below everything written above it.
		Dim p_Column_Count As Integer = 1
		Dim p_MaxExcelRow As Integer
		Dim p_Column_Header_Ref As Object
		Dim p_Range As Object
		Dim p_RangeText As String
		Dim p_DataGridViewColumn As VSDataGridViewColumn

		Dim p_integerstringformat As String
		Dim p_DecSeparator As String = Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
		Dim p_NumDecSeparator As String = Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
		' Uses the current culture's group separator. With "," this gives "#,##,##0".
		p_integerstringformat = "#" & p_NumDecSeparator & "##" & p_NumDecSeparator & "##0"

		' The loops below read pColumnDisplayed for every index from 0 to Columns.Count - 1, so
		' this call must come before them.
		GetDisplayIndexTable() ' used when reoodering export columns

		'Get the number of columns to be used in the Excel export sheet.  It will go until the end of the columns collection
		Dim p_Column_Size As Integer = GetVisibleColumnsCount()

		' Equals is called on the field, so it must not be Nothing here. The same holds for
		' p_FileName_PIC_Excel_Export2 below.
		If Not p_FileName_PIC_ComboBox_Values.Equals("") Then
			p_Column_Count = p_Column_Count + 1

			p_ExcelWS.Range(f_Excel_GetRangeText(1, 2, 1, p_Column_Size)).unhide()
			p_Column_Header_Ref = p_ExcelWS.Cells(1, 1)
			p_Column_Header_Ref.Value = p_FileName_PIC_ComboBox_Values
			p_Column_Header_Ref.Font.Bold = True
			p_Column_Header_Ref.HorizontalAlignment = -4108 'xlCenter
			p_Range = p_ExcelWS.Range(f_Excel_GetRangeText(1, 2, 1, p_Column_Size))

			'sets the borders of the banner row
			For j As Integer = 7 To 10
				p_Range.Borders(j).LineStyle = 1
				p_Range.Borders(j).ColorIndex = -4138
			Next 'j As Integer = 7 To 10

		End If 'If Not p_FileName_PIC_ComboBox_Values.Equals("") Then


		If Not String.IsNullOrWhiteSpace(p_FileName_PIC_Excel_Export1) Then
			p_Column_Count = p_Column_Count + 1
			p_Column_Header_Ref = p_ExcelWS.Cells(2, 1)
			p_Column_Header_Ref.Value = p_FileName_PIC_Excel_Export1
			p_Column_Header_Ref.Font.Bold = True
			p_Column_Header_Ref.HorizontalAlignment = -4108 'xlCenter

		End If 'If Not string.IsNullOrWhiteSpace(p_FileName_PIC_Excel_Export1) Then

		If Not p_FileName_PIC_Excel_Export2.Equals("") Then
			p_ExcelWS.Range(f_Excel_GetRangeText(3, 2, 3, p_Column_Size)).unhide()
			p_Column_Header_Ref = p_ExcelWS.Cells(3, 2)
			p_Column_Header_Ref.Value = p_FileName_PIC_Excel_Export2
			p_Column_Header_Ref.Font.Bold = True
			p_Column_Header_Ref.HorizontalAlignment = -4108 'xlCenter

			p_Column_Count = p_Column_Count + 1

		End If 'If Not p_FileName_PIC_Excel_Export2.Equals("") Then

		'Create the export list rows of the Excel sheet.
		For Each p_DataGridViewColumn_Export As String In p_Excel_Export_List

			' Each list entry is written at the current counter row, in column 2, and the
			' counter then advances.
			p_Column_Header_Ref = p_ExcelWS.Cells(p_Column_Count, 2)
			p_Column_Header_Ref.Value = p_DataGridViewColumn_Export
			p_Column_Header_Ref.Font.Bold = False
			p_Column_Count = p_Column_Count + 1

		Next 'Each p_DataGridViewColumn_Export As String In p_Excel_Export_List

		'VH (Put Data to Excel.) -- BEGIN

		'VH (prepare new row)
		If p_Excel_Export_List.Count > 0 Then
			p_Column_Count = p_Column_Count + 1
		End If

		'VH (Prepare to assign properties to the whole data block)
		p_MaxExcelRow = Me.RowCount + p_Column_Count
		' Excel columns are 1-based and count only ExportVisible columns. The header, data and
		' format loops must walk pColumnDisplayed in the same order so each column keeps the same
		' Excel index in all three.
		pColumnIndex = 0
		For i As Integer = 0 To (Me.Columns.Count - 1)
			'Skip non-exportable columns.
			p_DataGridViewColumn = Me.Columns(pColumnDisplayed(i))

			If p_DataGridViewColumn.ExportVisible Then
				pColumnIndex += 1
				p_ExcelWS.Cells(p_Column_Count, pColumnIndex).Value = p_DataGridViewColumn.HeaderText
			End If
		Next

		'VH (Set the column header properties)
		p_ExportColumnCount = pColumnIndex
		p_RangeText = f_Excel_GetRangeText(p_Column_Count, 1, p_Column_Count, p_ExportColumnCount)
		p_Range = p_ExcelWS.Range(p_RangeText)
		p_Range.Font.Bold = True

		'VH (Prepare cell data)
		'Me will skip hidden columns and transform cell values using the information from p_DataGridViewColumn
		For i As Integer = 0 To (Me.RowCount - 1)
			pColumnIndex = 0
			For n As Integer = 0 To (Me.Columns.Count - 1)
				p_DataGridViewColumn = Me.Columns(pColumnDisplayed(n))

				If p_DataGridViewColumn.ExportVisible Then
					Dim p_Value As Object
					p_Value = Me(i)(pColumnDisplayed(n)).Value

					If TypeOf p_DataGridViewColumn Is VSDataGridViewColumn Then
						Dim p_Column As VSDataGridViewColumn = p_DataGridViewColumn

						' A date equal to the column's MinDate is treated as no value and leaves
						' the cell empty.
						If (p_Column.ColumnType = eTextBoxColumnType.Date) AndAlso p_Value = p_Column.MinDate Then
							'VH (Don't populate cells if value equals min date.)
							p_Value = ""
						End If
						pColumnIndex += 1
						p_ExcelWS.Cells(p_Column_Count + i + 1, pColumnIndex).Value = p_Value
					End If
				End If


			Next n
		Next i


		'VH (Format and unhide columns)
		pColumnIndex = 0
		For n As Integer = 0 To (Me.Columns.Count - 1)
			p_DataGridViewColumn = Me.Columns(pColumnDisplayed(n))
			If p_DataGridViewColumn.ExportVisible Then
				pColumnIndex += 1
				If TypeOf p_DataGridViewColumn Is VSDataGridViewColumn Then
					Dim p_Column As VSDataGridViewColumn = p_DataGridViewColumn
					p_RangeText = f_Excel_GetRangeText(p_Column_Count + 1, _
																						 pColumnIndex, _
																						 p_MaxExcelRow, _
																						 pColumnIndex)
					p_Range = p_ExcelWS.Range(p_RangeText)

					Select Case p_Column.ColumnType
						Case eTextBoxColumnType.Integer
							'VH (Use simplier and faster formating to speed up filling long columns.)
							p_Range.NumberFormat = p_integerstringformat
						Case eTextBoxColumnType.Decimal
							If p_Column.DecimalDigits > 0 Then
								Dim strDigits As String = StrDup(p_Column.DecimalDigits, "0")
								Dim strFormatting As String = p_DecSeparator & strDigits
								' With DecimalDigits = 2 and separators "." and ",", this gives
								' "#,##,##0.00;[Red](-#,##,##0.00)", so negatives show in red
								' inside parentheses.
								Dim strNumberFormat As String = "#" & p_NumDecSeparator & "##" & p_NumDecSeparator & "##0" & strFormatting & ";[Red](-" & "#" & p_NumDecSeparator & "##" & p_NumDecSeparator & "##0" & strFormatting & ")"
								p_Range.NumberFormat = strNumberFormat
							Else
								p_Range.NumberFormat = p_integerstringformat
							End If
						Case eTextBoxColumnType.Date
							p_Range.HorizontalAlignment = -4131 'xlLeft
					End Select
				End If
				p_ExcelWS.Cells(1, pColumnIndex).EntireColumn.unhide()
			End If
		Next n

	End Sub 'CreateExcelSheet(ByVal p_ExcelWS As Object)
	Public Shared Function f_Excel_GetRangeText(ByVal p_Cell1_Row As Integer, ByVal p_Cell1_Column As Integer, _
																							ByVal p_Cell2_Row As Integer, ByVal p_Cell2_Column As Integer) As String 'RANGE ("A4:AI169") ALSO (97,9,99,3) CELL1(ROW 97, COLUMN 9), CELL2 (ROW 99, COLUMN 3)
		' Arguments are row then column for each corner. (1, 2, 1, 5) returns "B1:E1".
		Return (f_Excel_ColumnNumber_2_Letter(p_Cell1_Column) & p_Cell1_Row.ToString & ":" & f_Excel_ColumnNumber_2_Letter(p_Cell2_Column) & p_Cell2_Row.ToString)
	End Function

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'   PURPOSE:  THIS FUNCTION TAKES AS INPUT A COLUMN NUMBER FROM EXCEL AND RETURNS THE COLUMN LETTER
	'					  THE COLUMN LETTER INPUT HAS A MAXIMUM VALUE OF THE MAX NUMBER ALLOWED BY EXCEL 2002 VERSION, 256
	'					  THIS MAX AMOUNT CALCULATES TO 'IV' WHICH IS THE MAXIMUM NUMBER OF COLUMNS EXCEL SUPPORTS.
	'   PARAMETERS: P_COLUMNNUMBER INDICATES THE COLUMN NUMBER
	'
	'   RETURN: P_COMUNLETTER THE COLUMN LETTER CORRESPONDING
	'           TO THE INPUT COLUMN NUMBER
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Shared Function f_Excel_ColumnNumber_2_Letter(ByVal p_ColumnNumber As Integer) As String
		'---------------------------------------------------------------------------
		Dim p_ColumnLetter As String
		Dim p_CharSeq = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
		If p_ColumnNumber <= 26 Then
			p_ColumnLetter = p_CharSeq.Substring(p_ColumnNumber - 1, 1)
		Else 'If p_ColumnNumber <= 26 Then
			p_ColumnNumber = p_ColumnNumber - 1
			' For numbers above 26, subtracting 1 makes the arithmetic zero-based. 28 becomes 27,
			' Int(27 / 26) - 1 = 0 gives "A" and 27 Mod 26 = 1 gives "B", so the result is "AB".
			' Only 1 to 702 ("ZZ") map; 703 or more, or 0 or less, throws from Substring.
			p_ColumnLetter = p_CharSeq.Substring((Int((p_ColumnNumber) / 26) - 1), 1) + p_CharSeq.Substring(p_ColumnNumber Mod 26, 1)
		End If 'If p_ColumnNumber <= 26 Then
		Return p_ColumnLetter

	End Function	'FUNCTION    f_ColumnNumber_2_Letter(ByVal p_ColumnNumber)
	Public Sub ExportOpenOffice()
		Export_General(0, "")
	End Sub


	''' <summary>
	''' Export Funktion 
	''' </summary>
	''' <param name="p_MODE">0=Sheet, 1=CSV</param>
	''' <param name="p_Export_Filename"></param>
	''' <remarks></remarks>
	Private Function Export_General(ByVal p_MODE As Byte, ByVal p_Export_Filename As String) As Boolean
		Dim p_ExcelApp As Object = Nothing
		Dim p_ExcelDesktop As Object = Nothing
		Dim p_ExcelWorkbook As Object = Nothing
		Dim p_ExcelWorksheet_Data As Object = Nothing

		Dim p_lc_Cap_Application1 As String = "CalreVo Price Manager"
		Dim p_CreateThisApp As Boolean = False
		Dim p_ShowExport As Boolean = False

		Dim p_IsCreateExcelSheet As Boolean = False
		Dim p_returnCode As Boolean = False
		Dim p_Cancelled As Boolean = False

		Dim p_FileName_PIC1 As Object() = Nothing

		' p_FileName_PIC names the step in progress. Each step sets it first, so the error message
		' reports where the export failed.
		p_FileName_PIC = "ENG"

		If Not bShowProgressBar(5, p_Excel_FileName_Extension) Then
			p_Cancelled = True
			' This return comes before the Try, so no cleanup is needed.
			Return True
		End If

		Cursor.Current = Cursors.WaitCursor
		p_FileName_PIC = "OPENING EXCEL"

		Try
			p_ExcelApp = CreateObject("com.sun.star.ServiceManager")
			p_CreateThisApp = True
		Catch
			p_ExcelApp = Nothing
			Cursor.Current = Cursors.Default
			MsgBox("Could Not start Excel.  Either EXCEL is not installed or not fully registered.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, p_lc_Cap_Application1)
			Return False
		End Try
		'--- OPEN IT ------------------------------------------------------------
		Try
			p_FileName_PIC = "OPENING EXCEL OBJECT"
			p_ExcelDesktop = p_ExcelApp.createInstance("com.sun.star.frame.Desktop")

			p_FileName_PIC = "ASSIGNING FORMATTING PROPERTIES"

			ReDim p_FileName_PIC1(0)
			p_FileName_PIC1(0) = p_ExcelApp.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
			' Loading with Hidden = True keeps the document invisible until the export is
			' finished.
			p_FileName_PIC1(0).Name = "Hidden"
			p_FileName_PIC1(0).Value = True

			p_ExcelWorkbook = p_ExcelDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, p_FileName_PIC1)

			p_ExcelWorksheet_Data = p_ExcelWorkbook.Sheets.getByIndex(0)

			p_ExcelWorksheet_Data.Name = "Data"

			' Paired with unlockControllers in the cleanup when the document is shown. The
			' cancelled path also closes the document with dispose.
			p_ExcelWorkbook.lockControllers()

			'CODE TO HANDLE CREATING EXPORT SHEET

			Select Case p_MODE
				Case 0 ' SHEET
					If Not FillExportSheet(p_ExcelApp, p_ExcelWorkbook, p_ExcelWorksheet_Data) Then
						p_Cancelled = True
						' Returning inside the Try still runs the Finally block, which disposes
						' the workbook and terminates the desktop.
						Return True
					End If
					p_ShowExport = True

				Case 1 'CSV
					p_IsCreateExcelSheet = True
			End Select

			If p_IsCreateExcelSheet AndAlso Not String.IsNullOrEmpty(p_Export_Filename) Then

				p_FileName_PIC = "CONVERTING DATA TO EXCEL"
				If Not bShowProgressBar(95, p_CSVUnicode_FileName_Extension) Then
					p_Cancelled = True
					Return True
				End If

				' An existing file is deleted first, so SaveAs writes a new file.
				If System.IO.File.Exists(p_Export_Filename) Then
					File.Delete(p_Export_Filename)
				End If
				p_ExcelWorkbook.SaveAs(p_Export_Filename)

			End If 'If p_IsCreateExcelSheet AndAlso Not String.IsNullOrEmpty(p_Export_Filename) Then

			p_returnCode = True
		Catch
			MsgBox("ERROR CAUSING EXCEL EXPORT FAILURE DURING " & p_FileName_PIC, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, p_lc_Cap_Application1)
		Finally
			' Errors during cleanup are swallowed, so the COM release calls below always run.
			Try
				'--- CLEAN UP -----------------------------------------------------------
				If p_Cancelled Then
					p_ExcelWorkbook.dispose()
					If p_CreateThisApp Then
						p_ExcelDesktop.terminate()
					Else
						p_ExcelWorkbook.getCurrentController.getFrame.getContainerWindow.setVisible(True)
						p_ExcelWorkbook.unlockControllers()
					End If
				ElseIf p_ShowExport Then
					p_FileName_PIC = "SHOWING EXCEL"
					p_ExcelWorkbook.getCurrentController.getFrame.getContainerWindow.setVisible(True)
					p_ExcelWorkbook.unlockControllers()
				Else
					If p_ExcelWorkbook IsNot Nothing Then p_ExcelWorkbook.dispose()
					If p_CreateThisApp Then
						p_ExcelDesktop.terminate()
					End If
				End If
			Catch
			End Try

			' References are released in reverse order of creation: sheet, workbook, desktop, then
			' application.
			If Not p_ExcelWorksheet_Data Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(p_ExcelWorksheet_Data) Then
				System.Runtime.InteropServices.Marshal.ReleaseComObject(p_ExcelWorksheet_Data)
				p_ExcelWorksheet_Data = Nothing
			End If

			If Not p_ExcelWorkbook Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(p_ExcelWorkbook) Then
				System.Runtime.InteropServices.Marshal.ReleaseComObject(p_ExcelWorkbook)
				p_ExcelWorkbook = Nothing
			End If

			If Not p_ExcelDesktop Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(p_ExcelDesktop) Then
				System.Runtime.InteropServices.Marshal.ReleaseComObject(p_ExcelDesktop)
				p_ExcelDesktop = Nothing
			End If

			If Not p_ExcelApp Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(p_ExcelApp) Then
				System.Runtime.InteropServices.Marshal.ReleaseComObject(p_ExcelApp)
				p_ExcelApp = Nothing
			End If

			Cursor.Current = Cursors.Default
		End Try

		Return p_returnCode

	End Function

End Class ' Partial Class VSDataGridView
