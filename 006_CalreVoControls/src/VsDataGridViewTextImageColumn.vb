''' <summary>
''' Objet de Session de colonne d'image et de text
''' </summary>
Public Class VsDataGridViewTextImageColumn
	Inherits VSDataGridViewColumn

	Public Sub New()
		MyBase.New(New VsDataGridViewTextImageCell())
	End Sub

#Region "Propriétés"

	''' <summary>
	''' Read by the cell's Paint, which handles only Image, ImageText and TextImage.
	''' </summary>
	Private mvar_TypeImageTextColumn As VSDataGridViewImageTextCellType
	''' <summary>
	''' Type de session de colonne
	''' </summary>
	Public Property TypeImageTextColumn() As VSDataGridViewImageTextCellType
		Get
			Return mvar_TypeImageTextColumn
		End Get
		Set(ByVal value As VSDataGridViewImageTextCellType)
			mvar_TypeImageTextColumn = value
		End Set
	End Property

#Region "Surcharge"

	''' <summary>
	''' Proriétés effectuant le contrôle du type template pour la colonne
	''' </summary>
	''' <value>DataGridViewCell</value>
	''' <returns>A cell that represents the template to use as a model for all the cells in this column.</returns>
	''' <remarks>Propriétes standard, sauf sur l'affectation ou le traitement est redirigé sur le control de type VsDataGridViewCell</remarks>
	Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
		Get
			Return MyBase.CellTemplate
		End Get
		Set(ByVal value As DataGridViewCell)
			If Not value Is Nothing Then
				' Accepts cells whose type is VsDataGridViewTextImageCell or derives from
				' it. Nothing is passed through.
				If Not GetType(VsDataGridViewTextImageCell).IsAssignableFrom(value.GetType) Then
					Throw New System.InvalidCastException("Seul les cellules du type VsDataGridViewCell sont autorisées")
				End If
			End If
			MyBase.CellTemplate = value
		End Set
	End Property

#End Region

#End Region

End Class
