''' <summary>
''' Objet permettant le remplissage de la liste associeé pour la colonne InputLib
''' </summary>
Public Class VSDataGridViewItemDataSource

	''' <summary>
	''' Constructeur par défaut
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Crée un nouvel élément pour la liste de chois
	''' </summary>
	''' <param name="p_strCode">Key</param>
	''' <param name="p_strLibelle">Valeur affichée</param>
	Public Sub New(ByVal p_strCode As Object, ByVal p_strLibelle As String)
		' The parameterless constructor does nothing, so the field initializers supply the
		' defaults.
		Me.New()
		m_Libelle = p_strLibelle
		m_Code = p_strCode
	End Sub

	''' <summary>
	''' Crée un nouvel élément pour la liste de chois
	''' </summary>
	''' <param name="p_strCode">Key</param>
	''' <param name="p_strLibelle">Valeur affichée</param>
	''' <param name="p_imgImage">Image liée</param>
	Public Sub New(ByVal p_strCode As Object, ByVal p_strLibelle As String, ByRef p_imgImage As Image, Optional ByVal p_strParent As String = "", Optional ByVal p_imgIndex As Integer = -1)
		Me.New()
		m_Libelle = p_strLibelle
		m_Code = p_strCode
		m_Image = p_imgImage
		' A whitespace-only parent leaves Parent empty. A Nothing parent throws on Trim.
		If p_strParent.Trim.Length > 0 Then
			m_Parent = p_strParent
		End If
		' The default of -1 makes the cell draw Image; any other index is looked up in the
		' column's ListeImage instead.
		m_ImageIndex = p_imgIndex
	End Sub

#Region "Propriétés"

	Private m_Libelle As String = String.Empty
	''' <summary>
	''' Valeur affichée
	''' </summary>
	''' <value>String</value>
	''' <returns>String</returns>
	Public Property Libelle() As String
		Get
			Return m_Libelle
		End Get
		Set(ByVal value As String)
			m_Libelle = value
		End Set
	End Property

	''' <summary>
	''' The cell compares Code with the text of the cell value, so Code should give the same text as
	''' the values stored in the column.
	''' </summary>
	Private m_Code As Object = String.Empty
	''' <summary>
	''' Clé de l'élement
	''' </summary>
	''' <value>Object (string, int etc...)</value>
	''' <returns>Object (string, int etc...)</returns>
	Public Property Code() As Object
		Get
			Return m_Code
		End Get
		Set(ByVal value As Object)
			m_Code = value
		End Set
	End Property

	Private m_Image As Image = Nothing
	''' <summary>
	''' Image associeé Nothing sinon
	''' </summary>
	''' <value>Image ou nothing</value>
	''' <returns>Image ou nothing</returns>
	Public Property Image() As Image
		Get
			Return m_Image
		End Get
		Set(ByVal value As Image)
			m_Image = value
		End Set
	End Property

	Private m_Parent As String = String.Empty
	''' <summary>
	''' Parent de l'élément, vide sinon
	''' </summary>
	''' <value>String</value>
	''' <returns>String</returns>
	Public Property Parent() As String
		Get
			Return m_Parent
		End Get
		Set(ByVal value As String)
			m_Parent = value
		End Set
	End Property

	Private m_ImageIndex As Integer = -1
	''' <summary>
	''' Index de l'image dans la liste d'images, -1 sinon
	''' </summary>
	''' <value>Integer</value>
	''' <returns>Integer</returns>
	Public Property ImageIndex() As Integer
		Get
			Return m_ImageIndex
		End Get
		Set(ByVal value As Integer)
			m_ImageIndex = value
		End Set
	End Property

#End Region

#Region "Surcharges"

	''' <summary>
	''' Retourne le contenu de l'élément
	''' </summary>
	''' <returns>string</returns>
	Public Overloads Function ToString() As String
		' Overloads hides Object.ToString rather than overriding it, so calls made through an
		' Object reference still reach the base method. Code 5 with Libelle "Oui" gives "5 ->
		' Oui".
		Return m_Code & " -> " & m_Libelle
	End Function

#End Region

End Class
