#Region "Imports"
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
#End Region

''' <summary>
''' Classe de gestion de cellules texte / image
''' </summary>
Public Class VsDataGridViewTextImageCell
	Inherits VsDataGridViewCell

	''' <summary>
	''' Constructeur de base
	''' </summary>
	Public Sub New()
		' An empty format string means no format pattern is applied to the value when it is
		' formatted.
		Style.Format = ""
	End Sub

#Region "Surcharge"

	''' <summary>
	''' Initialiser la cellule d'édition 
	''' </summary>
	''' <param name="rowIndex">Rangé de la cellule</param>
	''' <param name="initialFormattedValue">Valeur</param>
	''' <param name="dataGridViewCellStyle">Style</param>
	Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, _
	  ByVal dataGridViewCellStyle As DataGridViewCellStyle)

		Dim lb_DropDown As Boolean = False
		Dim lc_CbxEdit As VsDataGridViewComboBoxEditingControl

		' Read before the base initialization: a row index or column of -1 means the control has
		' not yet served a cell, and only in that case is the list dropped down below.
		lc_CbxEdit = CType(Me.DataGridView.EditingControl, VsDataGridViewComboBoxEditingControl)

		If lc_CbxEdit.EditingControlRowIndex = -1 OrElse lc_CbxEdit.Column = -1 Then
			lb_DropDown = True
		End If

		' Initialisation classique
		MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

		lc_CbxEdit = CType(Me.DataGridView.EditingControl, VsDataGridViewComboBoxEditingControl)

		With lc_CbxEdit
			' The list is reloaded only when the control moves to another column, so within one
			' column the list built for the earlier row is kept even though the row index is
			' passed.
			If .Column <> OwningColumn.Index Then
				.Column = OwningColumn.Index
				.Liste = VsDataGridView.getEditControlDataList(OwningColumn.Index, rowIndex)
			End If

			' Dans ce cas c'est à nous de gérer le type de données
			.SelectedValue = Convert.ToString(Me.DataGridView.Rows(rowIndex).Cells(OwningColumn.Index).Value)

			If lb_DropDown = True Then
				.DroppedDown = True
			End If

			' Without free input the combo accepts list items only, and a value that matches no
			' item falls back to the first item, so Liste must hold at least one item.
			If OwningColumn.AllowUserInput = False Then
				.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
				.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
				.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append

				If .SelectedValue Is Nothing Then
					.SelectedItem = .Liste(0)
					.Text = CStr(.SelectedValue)
				End If
			End If
		End With
	End Sub

	''' <summary>Propriétés de type de contrôle utilisé pour l'édition</summary>
	Public Overrides ReadOnly Property EditType() As System.Type
		Get
			' InitializeEditingControl and ParseFormattedValue cast the grid's editing control to
			' this type.
			Return GetType(VsDataGridViewComboBoxEditingControl)
		End Get
	End Property

	''' <summary>
	''' Type de valeurs pour la cellule
	''' </summary>
	''' <value>System.Type</value>
	''' <remarks>Toujours lecture seule (string)</remarks>
	Public Overrides ReadOnly Property ValueType() As System.Type
		Get
			' The column's value type is used, and String only when the cell has no owning column,
			' as for a template.
			If Not OwningColumn Is Nothing Then
				Return OwningColumn.ValueType
			Else
				Return GetType(String)
			End If
		End Get
	End Property

	''' <summary>
	''' An empty string is not Nothing, so Paint still runs the base paint and the code lookup for a
	''' new row.
	''' </summary>
	Public Overrides ReadOnly Property DefaultNewRowValue() As Object
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	''' Reformatter les valeurs si nécessairte
	''' </summary>
	''' <param name="value">valeur</param>
	''' <param name="rowIndex">index de la ligne</param>
	''' <param name="cellStyle">Style de la cellule</param>
	''' <param name="formattedValueTypeConverter">Convertisseur de type</param>
	''' <param name="valueTypeConverter">Convertisseur de type</param>
	''' <param name="context">Contextes</param>
	''' <returns>Valeur cf. Value</returns>
	Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, _
	 ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object

		' The raw value is returned only when its exact runtime type equals the column's data
		' type; an Int16 value in an Int32 column gives Nothing.
		If (Not value Is Nothing) AndAlso value.GetType Is OwningColumn.DataColumnType Then
			Return value
		End If

		Return Nothing
	End Function

	''' <summary>
	''' Procedure d'affichage de la cellule
	''' </summary>
	Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, _
	ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, _
	 ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

		Dim li_Offset As Integer = 0

		' Uniquement si elle a une valeur
		If Not value Is Nothing Then
			' The base paint runs first, so the image and text below are drawn over it.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

			' The cast requires the owning column to be a VsDataGridViewTextImageColumn, or
			' InvalidCastException is thrown. Any other cell type value draws nothing more.
			Select Case CType(OwningColumn, VsDataGridViewTextImageColumn).TypeImageTextColumn
				Case VSDataGridViewImageTextCellType.Image
					' Centred alignments pass -1 so the image is centred horizontally, and all
					' other alignments draw it at the left edge.
					If cellStyle.Alignment = DataGridViewContentAlignment.BottomCenter OrElse _
					cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter OrElse _
					cellStyle.Alignment = DataGridViewContentAlignment.TopCenter Then
						li_Offset = pr_PaintImage(graphics, clipBounds, cellBounds, -1, value)
					Else
						li_Offset = pr_PaintImage(graphics, clipBounds, cellBounds, 0, value)
					End If
				' The value gives the image, and TextSup is drawn after it, starting at the image
				' width.
				Case VSDataGridViewImageTextCellType.ImageText
					' Affichage de l'inmage
					li_Offset = pr_PaintImage(graphics, clipBounds, cellBounds, 0, value)
					If Not TextSup Is Nothing Then
						' Affichage du texte
						li_Offset = pr_PaintText(graphics, cellBounds, cellStyle, li_Offset, TextSup)
					End If
				Case VSDataGridViewImageTextCellType.TextImage
					' The value is converted to String and drawn as text, and ImageSup follows at
					' the measured text width.
					li_Offset = pr_PaintText(graphics, cellBounds, cellStyle, 0, value)
					If Not ImageSup Is Nothing Then
						' Affichage de l'image
						li_Offset = pr_PaintImage(graphics, clipBounds, cellBounds, li_Offset, ImageSup)
					End If
			End Select
		End If
	End Sub

	''' <summary>
	''' Formatter la valeure de la cellule pour la validation
	''' </summary>
	''' <param name="formattedValue">Valeur à convertir en valeur</param>
	''' <param name="formattedValueTypeConverter">TypeConvertereur pour la valeur formatée</param>
	''' <param name="valueTypeConverter">TypeConvertereur pour la valeur</param>
	''' <returns>Valeur de la cellule</returns>
	Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
	ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object

		Dim lc_CbxEdit As VsDataGridViewComboBoxEditingControl
		lc_CbxEdit = TryCast(Me.DataGridView.EditingControl, VsDataGridViewComboBoxEditingControl)
		' When nothing is selected an empty string is returned for a String value type, and the
		' Integer 0 otherwise.
		If lc_CbxEdit.SelectedValue Is Nothing Then
			If ValueType Is GetType(String) Then
				Return String.Empty
			End If
			Return 0
		Else
			Return lc_CbxEdit.SelectedValue
		End If
	End Function

#End Region

#Region "Subs Privées"

	''' <summary>
	''' Permet le dessin de l'image
	''' </summary>
	''' <param name="p_Gph">Graphique</param>
	''' <param name="p_rectClipBounds">Zone de clipping</param>
	''' <param name="p_rectCellBounds"> Zone de la cellule</param>
	''' <param name="p_Offset"> Offset avant le dessin</param>
	''' <param name="p_objValue"> Valeur de la cellule</param>
	''' <returns>Offset à appliquée sur le texte</returns>
	Private Function pr_PaintImage(ByVal p_Gph As Graphics, ByVal p_rectClipBounds As Rectangle, ByVal p_rectCellBounds As Rectangle, _
		ByVal p_Offset As Integer, ByRef p_objValue As Object) As Integer
		Dim li_Valeur As Integer
		Dim lb_Trouve As Boolean

		' Integer and string values are codes, resolved through the column's List or used as an
		' ImageList key.
		If Not p_objValue Is Nothing AndAlso (p_objValue.GetType Is GetType(Integer) OrElse _
					p_objValue.GetType Is GetType(Int16) OrElse _
					p_objValue.GetType Is GetType(Int32) OrElse _
					p_objValue.GetType Is GetType(Int64) OrElse _
					p_objValue.GetType Is GetType(Decimal) OrElse _
					p_objValue.GetType Is GetType(Byte) OrElse _
					p_objValue.GetType Is GetType(String)) Then

			' Pas l'objet, une valeur qui renvoie à la liste
			' récupération de l'objet si plus de valeur dans la liste
			If Not OwningColumn.List Is Nothing Then
				' Récupérer l'objet de la liste vvourdu par les propriétés
				For Each lc_Source As VSDataGridViewItemDataSource In OwningColumn.List
					' Matching is done on the value's text, and the first matching item wins.
					' ImageIndex takes precedence over the item's own Image.
					If lc_Source.Code = p_objValue.ToString Then
						If lc_Source.ImageIndex <> -1 Then
							li_Valeur = pr_PaintImage(p_Gph, p_rectCellBounds, p_Offset, OwningColumn.ListeImage.Images(lc_Source.ImageIndex))
							lb_Trouve = True
						Else
							li_Valeur = pr_PaintImage(p_Gph, p_rectCellBounds, p_Offset, lc_Source.Image)
							lb_Trouve = True
						End If

						Exit For
					End If
				Next
			ElseIf OwningColumn.ListeImage.Images.ContainsKey(p_objValue) Then
				li_Valeur = pr_PaintImage(p_Gph, p_rectCellBounds, p_Offset, OwningColumn.ListeImage.Images.Item(p_objValue))
				lb_Trouve = True
			End If

		ElseIf TypeOf p_objValue Is Image Then
			li_Valeur = pr_PaintImage(p_Gph, p_rectCellBounds, p_Offset, CType(p_objValue, Image))
			lb_Trouve = True
		End If

		' Si l'image n'a pas été trouvé effacer la cellule
		If lb_Trouve = False Then
			' Nothing was drawn, so the text starts at the cell's left edge.
			li_Valeur = 0
		End If
		Return li_Valeur
	End Function

	''' <summary>
	''' Permet le dessin de l'image
	''' </summary>
	''' <param name="p_Gph">Graphique</param>
	''' <param name="p_rectCellBounds"> Zone de la cellule</param>
	''' <param name="p_offset"> Offset avant le dessin</param>		
	''' <param name="p_imgToDraw"> Image à dessiner</param>
	''' <returns>Offset à appliquée sur le texte</returns>
	Private Function pr_PaintImage(ByVal p_Gph As Graphics, ByVal p_rectCellBounds As Rectangle, _
	 ByVal p_offset As Integer, ByVal p_imgToDraw As Image) As Integer

		Dim li_Y As Integer
		Dim li_X As Integer


		' Session du calul de l'image à afficher
		If p_imgToDraw Is Nothing Then
			' Pas d'image dessin du rectangle de fong
			Dim lc_BackBrush As SolidBrush = New SolidBrush(Me.Style.BackColor)
			' The fill uses the cell's own Style.BackColor, not the style passed to Paint, and
			' covers the whole cell.
			p_Gph.FillRectangle(lc_BackBrush, p_rectCellBounds)
			lc_BackBrush.Dispose()
			Return 0
		End If

		' Vertical centring: a 22-pixel cell with a 16-pixel image gives y = 3. A taller image is
		' clamped to the top.
		li_Y = CType(((p_rectCellBounds.Height - p_imgToDraw.Height) / 2), Integer)
		If li_Y < 0 Then
			li_Y = 0
		End If

		If p_offset = -1 Then
			' Horizontal centring: a 100-pixel cell with a 16-pixel image gives x = 42.
			p_offset = CInt((p_rectCellBounds.Width - p_imgToDraw.Width) / 2)
		End If
		li_X = p_offset
		If li_X < 0 Then
			li_X = 0
		End If
		li_X += p_rectCellBounds.Left
		li_Y += p_rectCellBounds.Top

		' Dessin de l'image
		p_Gph.DrawImage(p_imgToDraw, li_X, li_Y, p_imgToDraw.Width, p_imgToDraw.Height)
		' Only the width is returned, not the X position, so the following text starts one image
		' width from the cell's left edge.
		Return p_imgToDraw.Width
	End Function

	''' <summary>
	''' Permet le dessin du texte
	''' </summary>
	''' <param name="p_Gph">Graphique</param>
	''' <param name="p_cellStyle">Style de la cellule</param>
	''' <param name="p_rectCellBounds"> Zone de la cellule</param>
	''' <param name="p_Offset"> Offset avant le dessin</param>
	''' <param name="p_strValue"> Valeur de la cellule</param>
	''' <returns>Offset après le texte</returns>
	Private Function pr_PaintText(ByVal p_Gph As Graphics, ByVal p_rectCellBounds As Rectangle, ByVal p_cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
 ByVal p_Offset As Integer, ByVal p_strValue As String) As Integer
		Dim lc_BackBrush As SolidBrush
		Dim lc_Rect As Rectangle

		lc_Rect = New Rectangle
		lc_BackBrush = New SolidBrush(p_cellStyle.ForeColor)

		' With an offset of 16 in a cell 100 pixels wide, the text box starts 16 pixels in and is
		' 84 pixels wide.
		lc_Rect.X = p_rectCellBounds.X + p_Offset
		lc_Rect.Y = p_rectCellBounds.Y
		lc_Rect.Width = p_rectCellBounds.Width - p_Offset
		lc_Rect.Height = p_rectCellBounds.Height
		p_Gph.DrawString(p_strValue, p_cellStyle.Font, lc_BackBrush, lc_Rect)

		lc_BackBrush.Dispose()
		' MeasureString returns a Single, and CInt rounds it to the nearest integer, so the offset
		' after the text is approximate.
		Return CInt(p_Offset + p_Gph.MeasureString(p_strValue, p_cellStyle.Font).Width)
	End Function

#End Region


End Class
