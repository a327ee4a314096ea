''' <summary>
''' Shows a row of read-only total boxes under a VSDataGridView, one per grid column, filled with
''' totals computed from the grid's data source. Assigning DataGridView detaches handlers from any
''' previous grid, hooks the new grid's events, sets the grid's back-reference to this bar and
''' builds the boxes. Building creates the boxes, then ArrangeSumBoxes lines them up under the
''' columns. Later grid events (scroll, width change, column move, data change, recalculate, reset)
''' re-arrange, recompute or rebuild the boxes. Calculate reads the grid's DataView, DataTable or
''' DataSet table, combines its row filter with Filter, and writes one total per box.
''' </summary>
Public Class VSDataGridViewSumBar
#Region "Variables"
	Private _dataGridView As VSDataGridView
	''' <summary>
	''' Indexed by the grid column's Index, not by display order; a slot stays Nothing only if no
	''' box was created for it.
	''' </summary>
	Private _sumBoxes() As VSTextBox
	Private _isUpdating As Boolean
	Private _isSettingText As Boolean = False
	Private _sumBackColor As System.Drawing.Color
	Private _sumForeColor As System.Drawing.Color
	Private _sumErrorBackColor As System.Drawing.Color
#End Region
	'SumBar constants
	Private Const SumUnknownText As String = " (?)"
	''' <summary>
	''' Extra row filter expression; Calculate joins it with AND to the DataView's RowFilter, or
	''' uses it alone for DataTable and DataSet sources.
	''' </summary>
	Private _filter As String
#Region "Public Construction and Destruction"
	Public Sub New()
		MyBase.New()

		'Chiamata richiesta da Progettazione Windows Form.
		InitializeComponent()

		'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

		GridControlLibrary_Init()
	End Sub
#End Region
#Region "Public Methods"
#Region "Initialize"
	Private Sub GridControlLibrary_Init()
		Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint Or System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.DoubleBuffer, True)

		Me.Height = 23 ' Default TextBox Height for Textbox Font

		' A zero-length array gives GetUpperBound(0) = -1, so the For loops over the boxes run
		' zero times before the first build.
		ReDim _sumBoxes(-1) 'svuoto
		_isUpdating = False
		_sumBackColor = Color.LemonChiffon
		_sumForeColor = Color.Black
		_sumErrorBackColor = Color.LightSalmon
	End Sub
#End Region
	<System.ComponentModel.DefaultValue(GetType(String), "")>
	Public Property Filter() As String
		Get
			Return _filter
		End Get
		Set(ByVal value As String)
			_filter = value
		End Set
	End Property
	<System.ComponentModel.DefaultValue(GetType(VSDataGridView), Nothing)>
	Public Property DataGridView As VSDataGridView
		Get
			Return _dataGridView
		End Get
		Set(ByVal Value As VSDataGridView)
			' Detaching every handler from the old grid stops it from moving, resizing or
			' recalculating this bar after it is replaced.
			If _dataGridView IsNot Nothing Then
				RemoveHandler _dataGridView.Calculate, New VSDataGridView.CalculateEventHandler(AddressOf OnGridCalculate)
				RemoveHandler _dataGridView.Reseted, New VSDataGridView.ResetedEventHandler(AddressOf OnGridReseted)
				RemoveHandler _dataGridView.Resize, New System.EventHandler(AddressOf OnGridResize)
				RemoveHandler _dataGridView.ColumnDisplayIndexChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnDataGridColumnMoved)
				RemoveHandler _dataGridView.Scroll, New System.Windows.Forms.ScrollEventHandler(AddressOf f_OnScroll)
				RemoveHandler _dataGridView.ColumnWidthChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnColumnWidthChanged)
				RemoveHandler _dataGridView.ColumnDisplayIndexChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnColumnWidthChanged)
				RemoveHandler _dataGridView.DataModified, New VSDataGridView.DataModifiedEventHandler(AddressOf OnDataModified)
			End If
			_dataGridView = Value
			If _dataGridView IsNot Nothing Then
				AddHandler _dataGridView.Calculate, New VSDataGridView.CalculateEventHandler(AddressOf OnGridCalculate)
				AddHandler _dataGridView.Reseted, New VSDataGridView.ResetedEventHandler(AddressOf OnGridReseted)
				' Gives the grid a back-reference to this bar.
				_dataGridView.DataGridViewSumBar = Me
			End If
			If Value Is Nothing Then
				ClearSumBar()
			Else
				InitSumBar()
			End If
		End Set
	End Property
	''' <summary>
	''' An index outside 0..upper bound returns an empty string instead of throwing.
	''' </summary>
	Default Public ReadOnly Property SumText(Index As Integer) As String
		Get
			If Index >= 0 And Index <= _sumBoxes.GetUpperBound(0) Then
				Return _sumBoxes(Index).BoxText
			Else
				Return ""
			End If
		End Get
	End Property
	Public Sub SetSumText(index As Integer, Text As String)
		If index >= 0 And index <= _sumBoxes.GetUpperBound(0) Then
			If _sumBoxes(index) IsNot Nothing Then
				_isSettingText = True
				_sumBoxes(index).BoxText = Text
				_isSettingText = False
			End If
		End If
	End Sub
	''' <summary>
	''' These colours are copied into each box only when the box is created; Calculate later sets
	''' the back colour again to this colour or to SumErrorBackColor, while the fore colour changes
	''' only on a rebuild.
	''' </summary>
	<System.ComponentModel.DefaultValue(GetType(Color), "LemonChiffon")>
	Public Property SumBackColor As Color
		Get
			Return _sumBackColor
		End Get
		Set(ByVal value As Color)
			_sumBackColor = value
		End Set
	End Property
	<System.ComponentModel.DefaultValue(GetType(Color), "Black")>
	Public Property SumForeColor As Color
		Get
			Return _sumForeColor
		End Get
		Set(ByVal value As Color)
			_sumForeColor = value
		End Set
	End Property
	<System.ComponentModel.DefaultValue(GetType(Color), "LightSalmon")>
	Public Property SumErrorBackColor As Color
		Get
			Return _sumErrorBackColor
		End Get
		Set(ByVal value As Color)
			_sumErrorBackColor = value
		End Set
	End Property
#Region "Initialize SumBar"
	''' <summary>
	''' Removes each box from Controls and disposes it before shrinking the array, so no old box is
	''' left on screen.
	''' </summary>
	Private Sub ClearSumBar()
		Dim Index As Integer
		'svuoto la SumBar
		For Index = 0 To _sumBoxes.GetUpperBound(0)
			If _sumBoxes(Index) IsNot Nothing Then
				Me.Controls.Remove(_sumBoxes(Index))
				_sumBoxes(Index).Dispose()
				_sumBoxes(Index) = Nothing
			End If
		Next Index
		ReDim _sumBoxes(-1) 'svuoto
	End Sub
	Private Function HasColumns() As Boolean
		If _dataGridView Is Nothing Then
			Return False
		Else
			If _dataGridView.ColumnCount = 0 Then
				Return False
			Else
				Return (_dataGridView.ColumnCount > 0)
			End If
		End If
	End Function
	''' <summary>
	''' Called only from the DataGridView setter with a non-null grid, which OnGridResize needs in
	''' order to read the grid's size and position.
	''' </summary>
	Private Sub InitSumBar()
		OnGridResize(Me, New System.EventArgs)
		ClearSumBar()
		If HasColumns() Then
			BuildSumBar()
		End If
	End Sub
	''' <summary>
	''' Every call throws away the existing boxes, so totals show " ?" again until Calculate runs.
	''' </summary>
	Private Sub BuildSumBar()
		Dim Index, Left As Integer
		ClearSumBar()
		If HasColumns() Then
			ReDim _sumBoxes(_dataGridView.ColumnCount - 1)
			Left = 0
			For Index = 0 To _dataGridView.ColumnCount - 1
				AddSumBox(Index, _dataGridView.Columns(Index), Left)
				' Left is a running sum of column widths and gives each box its first position;
				' ArrangeSumBoxes then replaces it with the scrolled and frozen layout.
				Left = Left + _dataGridView.Columns(Index).Width
			Next Index
			ArrangeSumBoxes()

			' Removing before adding keeps one subscription per handler however often the bar is
			' rebuilt. Resize and column-move handlers are only hooked here, so a grid with no
			' columns never gets them.
			RemoveHandler _dataGridView.Resize, New System.EventHandler(AddressOf OnGridResize)
			RemoveHandler _dataGridView.ColumnDisplayIndexChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnDataGridColumnMoved)
			AddHandler _dataGridView.Resize, New System.EventHandler(AddressOf OnGridResize)
			AddHandler _dataGridView.ColumnDisplayIndexChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnDataGridColumnMoved)
		End If
	End Sub
	Private Sub AddSumBox(ByVal Index As Integer, ByVal Column As VSDataGridViewColumn, ByVal Left As Integer)
		_sumBoxes(Index) = New VSTextBox
		With _sumBoxes(Index)
			'put tag with the DataPropertyName to use with the compute command of the DataTable
			.Tag = IIf(Column.SumVisible, Column.DataPropertyName, "")
			'Property Text box
			.Visible = Column.SumVisible
			'Property window
			.Left = Left + 2
			.Top = 2
			.Width = Column.Width - 1
			.BoxWidth = .Width
			.Height = Me.Height
			.BoxRoBackColor = _sumBackColor
			.BoxRoForeColor = _sumForeColor
			.ReadOnly = True
			'Property Box
			If Column.SumLeftText.Length > 0 Then
				.LeftUnit = Column.SumLeftText
			Else
				.LeftUnit = Column.LeftUnit
			End If
			' With a MaxValue the right unit shows the limit instead; for time-span columns the
			' value is taken as minutes, so 90 becomes " / 1:30".
			If (Column.MaxValue Is Nothing) Then
				If Column.SumRightText.Length > 0 Then
					.RightUnit = Column.SumRightText
				Else
					.RightUnit = Column.RightUnit
				End If
			Else
				Select Case Column.ColumnType
					Case eTextBoxColumnType.Integer
						.RightUnit = " / " + Column.MaxValue.ToString()
					Case eTextBoxColumnType.IntTimeSpan, eTextBoxColumnType.MinTimeSpan
						.RightUnit = " / " + TimeSpan.FromMinutes(Column.MaxValue).ToString("h\:mm")
					Case Else
						.RightUnit = " / " + Column.MaxValue.ToString()
				End Select
			End If

			.DecimalDigits = Column.DecimalDigits

			.ThousandsVisible = Column.ThousandsVisible

			.ZeroValue = eTextBoxZero.ZeroYes

			Select Case Column.ColumnType
				Case eTextBoxColumnType.Integer
					.BoxDataType = eTextBoxDataType.Integer
				Case eTextBoxColumnType.IntTimeSpan, eTextBoxColumnType.MinTimeSpan
					.BoxDataType = eTextBoxDataType.MinTimeSpan
				Case Else
					.BoxDataType = eTextBoxDataType.[Decimal]
			End Select

			Select Case Column.TextAlignment
				Case System.Drawing.StringAlignment.Center
					.TextAlign = HorizontalAlignment.Center
				Case System.Drawing.StringAlignment.Far
					.TextAlign = HorizontalAlignment.Right
				Case Else
					.TextAlign = HorizontalAlignment.Left
			End Select

			.BoxText = " ?"
		End With
		Me.Controls.Add(_sumBoxes(Index))

		' AddSumBox runs once per column, so without this remove-then-add each handler would be
		' attached once per column and fire that many times.
		RemoveHandler _dataGridView.Scroll, New System.Windows.Forms.ScrollEventHandler(AddressOf f_OnScroll)
		RemoveHandler _dataGridView.ColumnWidthChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnColumnWidthChanged)
		RemoveHandler _dataGridView.ColumnDisplayIndexChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnColumnWidthChanged)
		RemoveHandler _dataGridView.DataModified, New VSDataGridView.DataModifiedEventHandler(AddressOf OnDataModified)
		AddHandler _dataGridView.Scroll, New System.Windows.Forms.ScrollEventHandler(AddressOf f_OnScroll)
		AddHandler _dataGridView.ColumnWidthChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnColumnWidthChanged)
		AddHandler _dataGridView.ColumnDisplayIndexChanged, New System.Windows.Forms.DataGridViewColumnEventHandler(AddressOf f_OnColumnWidthChanged)
		AddHandler _dataGridView.DataModified, New VSDataGridView.DataModifiedEventHandler(AddressOf OnDataModified)
	End Sub
#End Region
	''' <summary>
	''' Refresh also rebuilds every box, so computed totals are replaced by " ?" until the next
	''' Calculate.
	''' </summary>
	Public Overloads Overrides Sub Refresh()
		MyBase.Refresh()
		BuildSumBar()
	End Sub
#Region "Other Event Handler"
	Private Sub OnGridCalculate(ByVal sender As Object, ByVal e As EventArgs)
		Calculate()
	End Sub
	Private Sub OnGridReseted(ByVal sender As Object, ByVal e As EventArgs)
		BuildSumBar()
	End Sub
#End Region

#Region "VSDataGridView Calculate"
	Public Sub Calculate()
		If HasColumns() Then
			Dim dt As DataTable
			Dim TableName As String = ""

			Dim sCalc As String
			Dim sFilter As String = ""

			' The table and starting filter depend on the source type. With a DataView RowFilter
			' "Qty > 0" and Filter "Price < 10", sFilter becomes "Qty > 0 AND Price < 10". A
			' DataSet source needs DataMember to name the table. Any other source returns with no
			' box changed.
			If TypeOf _dataGridView.Datasource Is DataView Then
				Dim temp_dv As DataView
				temp_dv = CType(_dataGridView.Datasource, DataView)
				dt = temp_dv.Table
				sFilter = temp_dv.RowFilter
				If (Not String.IsNullOrWhiteSpace(_filter)) Then
					sFilter = sFilter & IIf(sFilter.Trim().Length > 0, " AND ", "") & _filter
				End If
			ElseIf TypeOf _dataGridView.Datasource Is DataTable Then
				dt = CType(_dataGridView.Datasource, DataTable)
				sFilter = ""
				If (Not String.IsNullOrWhiteSpace(_filter)) Then
					sFilter = sFilter & IIf(sFilter.Trim().Length > 0, " AND ", "") & _filter
				End If
			ElseIf TypeOf _dataGridView.Datasource Is DataSet Then
				TableName = _dataGridView.DataMember
				If TableName.Length > 0 Then
					dt = CType(_dataGridView.Datasource, DataSet).Tables(TableName)
					sFilter = ""
					If (Not String.IsNullOrWhiteSpace(_filter)) Then
						sFilter = sFilter & IIf(sFilter.Trim().Length > 0, " AND ", "") & _filter
					End If
				Else
					Return
				End If
			Else
				Return
			End If

			Dim sum As Object
			Dim idxCol As Integer

			For i As Integer = 0 To _sumBoxes.GetUpperBound(0)
				' Any exception inside the Try is caught and ignored, so that box keeps its
				' previous value and colour.
				If _sumBoxes(i) IsNot Nothing AndAlso Not String.IsNullOrEmpty(_sumBoxes(i).Tag) Then
					Try
						Select Case _dataGridView.Columns(i).ColumnType
							Case eTextBoxColumnType.[Boolean]
								sCalc = "COUNT(" & _sumBoxes(i).Tag & ")"
								' Boolean columns are counted by hand: the filtered rows are
								' selected and only rows whose cell converts to True are counted.
								sum = dt.[Select](sFilter)
								idxCol = dt.Columns.IndexOf(_sumBoxes(i).Tag)
								Dim iCounter As Integer = 0
								For Each Recordrow As DataRow In sum
									If CBool(Recordrow.ItemArray(idxCol)) Then
										iCounter += 1
									End If
								Next
								sum = iCounter
							Case eTextBoxColumnType.String, eTextBoxColumnType.Text
								sCalc = "COUNT(" & _sumBoxes(i).Tag & ")"
								' Counts values in the column, with the condition Tag <> ' ' added
								' to the filter; for Tag "Name" and no filter the condition is
								' "Name <> ' '".
								sum = dt.Compute(sCalc, sFilter & IIf(sFilter.Trim().Length > 0, " AND ", "") & _sumBoxes(i).Tag & " <> ' '")
							Case Else
								' Se con il nome di un campo vengono indicati due campi della stessa tabella ad esempio campo1 - campo2 
								' Compute gestisce senza parentesi quadre solo nomi di campi che composti da una sola voce (non fatti di calcoli es senza +,-)
								sCalc = "SUM(" & _sumBoxes(i).Tag & ")"
								sum = dt.Compute(sCalc, sFilter)
						End Select
						' Compute returns DBNull when no row matches, which is shown as 0.
						If IsDBNull(sum) Then
							_sumBoxes(i).SetValue(0)
						Else
							' TimeSpan totals are turned into total minutes to match the
							' MinTimeSpan box type set in AddSumBox.
							If sum.GetType Is GetType(TimeSpan) Then
								sum = CType(sum, TimeSpan).TotalMinutes
							Else
								sum = sum
							End If
							_sumBoxes(i).SetValue(sum)
						End If

						' A total above the column's MaxValue turns the box to the error colour;
						' otherwise the normal colour is put back.
						If _dataGridView.Columns(i).MaxValue IsNot Nothing AndAlso _dataGridView.Columns(i).MaxValue < sum Then
							_sumBoxes(i).BoxRoBackColor = _sumErrorBackColor 'LightSalmon
						Else
							_sumBoxes(i).BoxRoBackColor = _sumBackColor 'Color.LemonChiffon
						End If
						_sumBoxes(i).Refresh()
					Catch ex As Exception
					End Try
				End If
			Next i
		End If
	End Sub
	''' <summary>Restituisce Value del Textbox in posizione p_IdxColumn</summary>
	Public Function Value(ByVal p_IdxColumn As Integer) As Object
		' An index past the last box, or an empty slot, gives 0.
		If _sumBoxes.Length > p_IdxColumn AndAlso _sumBoxes(p_IdxColumn) IsNot Nothing Then
			Return _sumBoxes(p_IdxColumn).Value
		Else
			Return 0
		End If
	End Function
#End Region
	''' <summary>
	''' Keeps the bar directly under the grid, with the grid's width and left edge and a fixed
	''' 23-pixel height.
	''' </summary>
	Private Sub OnGridResize(ByVal Sender As Object, ByVal e As System.EventArgs)
		Me.Width = _dataGridView.Width
		Me.Height = 23 ' Default TextBox Height for Textbox Font
		Me.Top = _dataGridView.Top + _dataGridView.Height
		Me.Left = _dataGridView.Left
	End Sub
#Region "DataGrid Event Handler"
	''' <summary>
	''' Moving a column re-places the bar and boxes and then recomputes all totals.
	''' </summary>
	Public Sub f_OnDataGridColumnMoved(ByVal Sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
		If HasColumns() Then
			ArrangeSumBoxes()
			f_OnColumnWidthChanged(Me, New EventArgs)
			Calculate()
		End If
	End Sub
	Public Sub f_OnColumnLocationChanged(ByVal Sender As Object, ByVal e As VSGridColumnMovedEventArgs)
		If HasColumns() Then
			ArrangeSumBoxes()
		End If
	End Sub
	Public Sub f_OnColumnWidthChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.Width = _dataGridView.Width
		Me.Height = 23 ' Default TextBox Height for Textbox Font
		Me.Top = _dataGridView.Top + _dataGridView.Height
		Me.Left = _dataGridView.Left
		If HasColumns() Then
			ArrangeSumBoxes()
		End If
	End Sub
	Private Sub OnDataModified(ByRef Sender As Object, ByRef e As System.EventArgs)
		Calculate()
	End Sub
#End Region
	Public Sub f_OnScroll(ByVal Sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
		ArrangeSumBoxes()
	End Sub
	''' <summary>
	''' Lays out boxes in display order. Frozen columns go first, right after the row headers, and
	''' ignore scrolling. Other columns follow, shifted by HorizontalScrollingOffset.
	''' </summary>
	Private Sub ArrangeSumBoxes()
		Dim RowHeaderWidth As Integer
		If _dataGridView.RowHeadersVisible Then
			RowHeaderWidth = _dataGridView.RowHeadersWidth
		End If

		Dim GridWidthFrozen As Integer

		For Each cols As VSDataGridViewColumn In _dataGridView.getColumnsByDisplayOrder()
			' GridWidthFrozen ends as the right edge of the frozen area, for example 40 + 100 =
			' 140 with 40-pixel row headers and one frozen column 100 wide.
			If cols.Visible AndAlso cols.Frozen AndAlso (_sumBoxes.Length > cols.Index AndAlso _sumBoxes(cols.Index) IsNot Nothing) Then
				_sumBoxes(cols.Index).Left = RowHeaderWidth
				_sumBoxes(cols.Index).Width = _dataGridView.Columns(cols.Index).Width - 1
				_sumBoxes(cols.Index).BoxWidth = _sumBoxes(cols.Index).Width - 1
				RowHeaderWidth = RowHeaderWidth + _dataGridView.Columns(cols.Index).Width
				GridWidthFrozen = RowHeaderWidth
			End If
		Next cols

		For Each cols As VSDataGridViewColumn In _dataGridView.getColumnsByDisplayOrder()
			If (_sumBoxes.Length > cols.Index AndAlso _sumBoxes(cols.Index) IsNot Nothing) Then
				_sumBoxes(cols.Index).Visible = cols.Visible And cols.SumVisible
				If cols.Visible AndAlso Not cols.Frozen Then
					' With the frozen edge at 140, an 80-wide column and offset 200, Left = 140 -
					' 200 = -60 and Right = 19, so the box is hidden below.
					_sumBoxes(cols.Index).Left = RowHeaderWidth - _dataGridView.HorizontalScrollingOffset
					_sumBoxes(cols.Index).Width = _dataGridView.Columns(cols.Index).Width - 1
					_sumBoxes(cols.Index).BoxWidth = _sumBoxes(cols.Index).Width - 1
					RowHeaderWidth = RowHeaderWidth + _dataGridView.Columns(cols.Index).Width
					' A box scrolled fully under the frozen area is hidden; with no frozen columns
					' the edge is 0.
					If _sumBoxes(cols.Index).Right <= GridWidthFrozen Then
						_sumBoxes(cols.Index).Visible = False
					End If
				End If
			End If
		Next cols

		' Passing True also repaints the child boxes after they move.
		Me.Invalidate(True)
	End Sub
#End Region
End Class
