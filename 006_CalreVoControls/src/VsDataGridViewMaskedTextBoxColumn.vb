' A DataGridView column whose cells are VsDataGridViewMaskedTextBoxCell, exposing the masked-input
' settings at column level. Each setting (mask, prompt character, prompt and literal inclusion,
' validating type) is stored in a field, then copied to the cell template and to the cell of this
' column in every row of the attached grid. Setters return without doing anything when the new
' value equals the stored one. The Boolean settings are turned into DataGridViewTriState by the
' shared helper before reaching the cells.
#Region "Imports"
#End Region

''' <summary>
''' VsDataGridViewMaskedTextBoxColumn is a DataGridViewColumn that displays
'''     data to the user in a masked format.
''' </summary>
<ToolboxBitmap(GetType(DataGridViewTextBoxColumn), "DataGridViewTextBoxColumn.bmp")> _
Public Class VsDataGridViewMaskedTextBoxColumn
	Inherits DataGridViewColumn

	''' <summary>
	''' Constructeur
	''' </summary>
	Public Sub New()
		' Installs a masked cell as template from the start; the setters below cast CellTemplate
		' to the masked cell and assume it is not Nothing.
		MyBase.New(New VsDataGridViewMaskedTextBoxCell())
	End Sub

	''' <summary>
	''' Retourne le tristate correspondant au type boolean
	''' </summary>
	''' <param name="p_include">Inclure ?</param>
	''' <returns>Le DataGridViewTristate correspondant</returns>
	Private Shared Function CvIncludeDataGridViewTriState(ByVal p_include As Boolean) As DataGridViewTriState
		' Maps False to DataGridViewTriState.False and True to DataGridViewTriState.True; NotSet
		' is never produced, so column settings always override the cells.
		Return If(p_include = False, DataGridViewTriState.[False], DataGridViewTriState.[True])
	End Function

	''' <summary>
	''' Retourne ou assigne l'objet cellule modèle associée à cette colonne.
	''' </summary>
	Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
		Get
			Return MyBase.CellTemplate
		End Get
		Set(ByVal value As DataGridViewCell)
			' Nothing skips the type check and clears the template.
			If Not value Is Nothing AndAlso _
			  Not GetType(VsDataGridViewMaskedTextBoxCell).IsAssignableFrom(value.[GetType]()) Then
				' Same rule as the other column: the value's type must be the cell type or derive
				' from it.
				Throw New InvalidCastException("Seul les cellules du type VsDataGridViewMaskedTextBoxColumn sont autorisées")
			End If
			MyBase.CellTemplate = value
		End Set
	End Property

	Private mvar_Mask As String
	Public Property Mask() As String
		Get
			Return Me.mvar_Mask
		End Get
		Set(ByVal value As String)
			' VB string comparison treats Nothing as an empty string, so setting "" while the
			' field is still Nothing counts as no change and nothing is propagated.
			If Me.mvar_Mask <> value Then
				Me.mvar_Mask = value

				' Updating the template makes rows created later inherit the mask, since new cells
				' are cloned from it.
				DirectCast(CellTemplate, VsDataGridViewMaskedTextBoxCell).Mask = value
				If DataGridView IsNot Nothing AndAlso DataGridView.Rows IsNot Nothing Then
					' With no rows (Count = 0) the loop body never runs and only the template is
					' updated.
					For I As Integer = 0 To DataGridView.Rows.Count - 1
						' SharedRow reads the row without unsharing it; the cell of a shared row
						' may be common to several rows, so one assignment can reach all of them.
						Dim lc_Cell As DataGridViewCell = DataGridView.Rows.SharedRow(I).Cells(Me.Index)
						' Cells of another type assigned individually to this column are left
						' untouched.
						If TypeOf lc_Cell Is VsDataGridViewMaskedTextBoxCell Then
							DirectCast(lc_Cell, VsDataGridViewMaskedTextBoxCell).Mask = value
						End If
					Next
				End If
			End If
		End Set
	End Property


	Private _PromptChar As Char
	Public Overridable Property PromptChar() As Char
		Get
			Return _PromptChar
		End Get
		Set(ByVal value As Char)
			If _PromptChar <> value Then
				_PromptChar = value
				DirectCast(CellTemplate, VsDataGridViewMaskedTextBoxCell).PromptChar = value

				If DataGridView IsNot Nothing AndAlso DataGridView.Rows IsNot Nothing Then
					For I As Integer = 0 To DataGridView.Rows.Count - 1
						Dim lc_Cell As DataGridViewCell = DataGridView.Rows.SharedRow(I).Cells(Me.Index)
						If TypeOf lc_Cell Is VsDataGridViewMaskedTextBoxCell Then
							DirectCast(lc_Cell, VsDataGridViewMaskedTextBoxCell).PromptChar = value
						End If
					Next
				End If
			End If
		End Set
	End Property

	Private _IncludePrompt As Boolean
	Public Overridable Property IncludePrompt() As Boolean
		Get
			Return _IncludePrompt
		End Get
		Set(ByVal value As Boolean)
			If _IncludePrompt <> value Then
				_IncludePrompt = value
				' Stored as a Boolean here but passed to the cell as a tristate.
				DirectCast(CellTemplate, VsDataGridViewMaskedTextBoxCell).IncludePrompt = CvIncludeDataGridViewTriState(value)

				If DataGridView IsNot Nothing AndAlso DataGridView.Rows IsNot Nothing Then
					For I As Integer = 0 To DataGridView.Rows.Count - 1
						Dim lc_Cell As DataGridViewCell = DataGridView.Rows.SharedRow(I).Cells(Me.Index)
						If TypeOf lc_Cell Is VsDataGridViewMaskedTextBoxCell Then
							DirectCast(lc_Cell, VsDataGridViewMaskedTextBoxCell).IncludePrompt = CvIncludeDataGridViewTriState(value)
						End If
					Next
				End If
			End If
		End Set
	End Property

	Private _IncludeLiterals As Boolean
	Public Overridable Property IncludeLiterals() As Boolean
		Get
			Return _IncludeLiterals
		End Get
		Set(ByVal value As Boolean)
			If _IncludeLiterals <> value Then
				_IncludeLiterals = value
				DirectCast(CellTemplate, VsDataGridViewMaskedTextBoxCell).IncludeLiterals = CvIncludeDataGridViewTriState(value)

				If DataGridView IsNot Nothing AndAlso DataGridView.Rows IsNot Nothing Then
					For I As Integer = 0 To DataGridView.Rows.Count - 1
						Dim lc_Cell As DataGridViewCell = DataGridView.Rows.SharedRow(I).Cells(Me.Index)
						If TypeOf lc_Cell Is VsDataGridViewMaskedTextBoxCell Then
							DirectCast(lc_Cell, VsDataGridViewMaskedTextBoxCell).IncludeLiterals = CvIncludeDataGridViewTriState(value)
						End If
					Next
				End If
			End If
		End Set
	End Property

	Private _DataType As System.Type
	Public Overridable Property ValidatingType() As Type
		Get
			Return _DataType
		End Get
		Set(ByVal value As Type)
			' Type objects are compared by reference, which is reliable because each runtime type
			' has a single Type instance.
			If _DataType IsNot value Then
				_DataType = value
				DirectCast(CellTemplate, VsDataGridViewMaskedTextBoxCell).ValidatingType = value

				If DataGridView IsNot Nothing AndAlso DataGridView.Rows IsNot Nothing Then
					For I As Integer = 0 To DataGridView.Rows.Count - 1
						Dim lc_Cell As DataGridViewCell = DataGridView.Rows.SharedRow(I).Cells(Me.Index)
						If TypeOf lc_Cell Is VsDataGridViewMaskedTextBoxCell Then
							DirectCast(lc_Cell, VsDataGridViewMaskedTextBoxCell).ValidatingType = value
						End If
					Next
				End If
			End If
		End Set
	End Property

End Class
