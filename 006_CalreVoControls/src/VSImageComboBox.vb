Imports System.ComponentModel
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Reflection

''' <summary>
''' Combobox avec possibilité de dessiner des images indexées et de les attribuer à chaque item.
''' </summary>
Public Class VSImageComboBox

    ''' <summary>
    ''' Disposed in Dispose, outside the disposing check, and reused for every item drawn.
    ''' </summary>
    Private m_StringFormat As StringFormat
    Private m_Imagelist As System.Windows.Forms.ImageList
    Private m_ImageItemVisible As Boolean = False
    Private m_Item0Text As String = ""
    Private m_Item0ForeColor As System.Drawing.Color
    Private m_ItemImageIndex As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
    Private m_ItemImageMethodSelection As eItemImageMethodSelection = eItemImageMethodSelection.Standard

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent
        InitializeComponents()
    End Sub

    ''' <summary>
    ''' Le contrôle ImageList associé.
    ''' </summary>
    <Category("Images"), Description("Le contrôle ImageList associé.")> _
    Public Property ImageList() As ImageList
        Get
            Return m_Imagelist
        End Get
        Set(ByVal Value As ImageList)

            ' The old list's RecreateHandle is unhooked before the new one is hooked, so a
            ' replaced list no longer repaints this control and the same list is never hooked
            ' twice.
            If Not (m_Imagelist Is Nothing) Then
                RemoveHandler m_Imagelist.RecreateHandle, AddressOf Me.ImagelistHandler
            End If
            m_Imagelist = Value

            If Not (m_Imagelist Is Nothing) Then
                AddHandler m_Imagelist.RecreateHandle, AddressOf Me.ImagelistHandler
            End If

            ' Repaints at once so the items show the new list's images.
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Indique si une image doit être dessinée devant chaque élément.
    ''' </summary>
    <Category("Images"), DefaultValue(False), Description("Indique si une image doit être dessinée devant chaque élément.")> _
    Public Property ImageItemVisible() As Boolean
        Get
            Return m_ImageItemVisible
        End Get
        Set(ByVal Value As Boolean)
            m_ImageItemVisible = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Indique le texte forcé de l'élément dont ValueMember='0'.
    ''' </summary>
    <Category("Box"), DefaultValue(False), Description("Indique le texte forcé de l'élément dont ValueMember='0'.")> _
    Public Property Item0Text() As String
        Get
            Return m_Item0Text
        End Get
        Set(ByVal Value As String)
            m_Item0Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Indique la couleur du texte de l'élément dont ValueMember='0'.
    ''' </summary>
    <Category("Box"), DefaultValue(""), Description("Indique la couleur du texte de l'élément dont ValueMember='0'.")> _
    Public Property Item0ForeColor() As Color
        Get
            Return m_Item0ForeColor
        End Get
        Set(ByVal Value As Color)
            m_Item0ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Récupère ou définit l'index image d'un élément par son index/clé
    ''' </summary>
    ''' <param name="p_ItemIndex">Index ou clé de l'élément dont l'image est à récupérer ou définir</param>
    Default Public Property ItemImageIndex(ByVal p_ItemIndex As Object) As Object
        Get
            Dim v_ImageIndex As Integer = -1
            If Not m_ItemImageIndex.TryGetValue(p_ItemIndex, v_ImageIndex) Then v_ImageIndex = -1
            Return v_ImageIndex
        End Get
        Set(ByVal Value As Object)

            'la validité de l'index ou de la clé est testée par ContainsKey
            If m_ItemImageIndex.ContainsKey(p_ItemIndex) Then
                m_ItemImageIndex(p_ItemIndex) = Value
            Else
                m_ItemImageIndex.Add(p_ItemIndex, Value)
            End If
            ' Repaints so the changed image index shows without waiting for another redraw.
            Invalidate()

        End Set
    End Property

    ''' <summary>
    ''' Permet de choisir la manière de sélectionner les images affectées aux éléments.
    ''' </summary>
    Public Property ItemImageMethodSelection() As eItemImageMethodSelection
        Get
            Return m_ItemImageMethodSelection
        End Get
        Set(ByVal Value As eItemImageMethodSelection)
            m_ItemImageMethodSelection = Value
            Invalidate()
        End Set
    End Property

    'Initialisation des propriétés d'affichage
    Private Sub InitializeComponents()
        'On force la combo en mode dessiné par le programme.
        'Il faut utiliser l'evénement OnDrawItem pour dessiner
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed

        'Désactive le tri automatique sur les éléments
        Me.Sorted = False

        'style de la combo en sélection uniquement.
        Me.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList

        'Paramètre d'affichage des éléments de la combo
        m_StringFormat = New StringFormat
        With m_StringFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            ' Affiche les points de suspension quand c'est trop long...
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        'Couleur d'affichage du texte de l'élément 0 (liste statique)
        m_Item0ForeColor = Color.Blue
    End Sub


    ''' <summary>
    ''' Dessine l'image dans l'item
    ''' </summary>
    ''' <param name="e">le graphique à dessiner</param>
    ''' <param name="Bounds">Coordonnées en x,y de l'item à dessiner</param>
    ''' <param name="Index">Index de l'image à dessiner</param>
    ''' <returns>un integer indiquant la position de départ du texte de l'item</returns>
    Private Function DrawImageItemList(ByVal e As Graphics, ByVal Bounds As Rectangle, ByVal Index As Integer) As Integer
        Dim rect As Rectangle = New Rectangle
        Dim currentImage As Image = Nothing
        Dim intOffsetText As Integer

        ' Any index outside the list, including -1, draws no image and keeps the 2-pixel
        ' margin, so the text lines up with items that have no image. m_Imagelist must be set
        ' whenever images are shown, because Images is read without a null check.
        If Index >= 0 And Index < m_Imagelist.Images.Count Then
            currentImage = m_Imagelist.Images.Item(Index)
            rect.X = Bounds.X
            rect.Y = Bounds.Y
            rect.Size = currentImage.Size
            ' ItemHeight only grows here, up to the tallest image drawn so far, and is never
            ' reduced.
            If Me.ItemHeight < currentImage.Height Then
                Me.ItemHeight = currentImage.Height
            End If

            ' The image keeps its own size and sits in the top-left corner of the item.
            e.DrawImage(currentImage, rect)
            ' The text starts 2 pixels after the image; a 16-pixel-wide image gives an offset
            ' of 18.
            intOffsetText = currentImage.Width + 2
        Else
            intOffsetText = 2  'Marge standard
        End If
        Return intOffsetText
    End Function

    ''' <summary>
    ''' Dessine le texte de l'item
    ''' </summary>
    ''' <param name="e">le graphique à dessiner</param>
    ''' <param name="Offset">Décalage de départ du texte</param>
    Private Sub DrawTextItemList(ByVal e As DrawItemEventArgs, ByVal Offset As Integer)
        Dim itemRect As Rectangle = New Rectangle
        Dim drawBrush As SolidBrush

        ' The offset is added to Bounds.X.
        itemRect.X = e.Bounds.X + Offset
        itemRect.Y = e.Bounds.Y
        ' The text gets what the image leaves; a 200-pixel item with offset 18 leaves 182
        ' pixels.
        itemRect.Width = e.Bounds.Width - Offset
        itemRect.Height = e.Bounds.Height

        ' Rows are read by list position, so the table's row order must match the order shown
        ' in the combo.
        If TypeOf Me.DataSource Is DataTable Then
            'Ajout des items avec le data source : en DataTable
            If (CType(Me.DataSource, DataTable).Rows(e.Index)(Me.ValueMember)) = "0" Then
                ' When the item background equals the combo's BackColor the item is not
                ' highlighted. Highlighted items draw their text in the combo's BackColor.
                If e.BackColor.Equals(Me.BackColor) Then
                    drawBrush = New SolidBrush(m_Item0ForeColor) 'Not selected
                Else
                    drawBrush = New SolidBrush(Me.BackColor) 'Selected
                End If
            Else
                If e.BackColor.Equals(Me.BackColor) Then
                    drawBrush = New SolidBrush(Me.ForeColor) 'Not selected
                Else
                    drawBrush = New SolidBrush(Me.BackColor) 'Selected
                End If
            End If
            If (CType(Me.DataSource, DataTable).Rows(e.Index)(Me.ValueMember)) = "0" Then
                ' An empty Item0Text falls back to the row's DisplayMember text.
                If m_Item0Text.Length > 0 Then
                    e.Graphics.DrawString(m_Item0Text, Me.Font, drawBrush, itemRect, m_StringFormat)
                Else
                    e.Graphics.DrawString(CType(Me.DataSource, DataTable).Rows(e.Index)(Me.DisplayMember), Me.Font, drawBrush, itemRect, m_StringFormat)
                End If
            Else
                e.Graphics.DrawString(CType(Me.DataSource, DataTable).Rows(e.Index)(Me.DisplayMember), Me.Font, drawBrush, itemRect, m_StringFormat)
            End If
        Else
            If e.BackColor.Equals(Me.BackColor) Then
                drawBrush = New SolidBrush(Me.ForeColor) 'Not selected
            Else
                drawBrush = New SolidBrush(Me.BackColor) 'Selected
            End If

            Dim myItems As Object = Me.Items.Item(e.Index)

            Dim currentText As String
            ' String items are drawn as they are. Any other item is read through its
            ' DisplayMember property, which must be a public instance property, or the
            ' placeholder text is shown.
            If myItems.GetType Is GetType(String) Then
                currentText = myItems
            Else
                Dim myPropertyInfo As PropertyInfo = myItems.GetType().GetProperty(Me.DisplayMember, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.GetProperty)
                If Not (myPropertyInfo Is Nothing) Then
                    currentText = myPropertyInfo.GetValue(myItems, Nothing)
                Else
                    currentText = "<Erreur DisplayMember>"
                End If

            End If

            ' Selon la valeur du DisplayMember
            e.Graphics.DrawString(currentText, Me.Font, drawBrush, itemRect, m_StringFormat)

        End If

        ' Every branch creates a brush, so one brush is disposed per item drawn.
        If Not (drawBrush Is Nothing) Then drawBrush.Dispose()
    End Sub

    Private Sub ImagelistHandler(ByVal Sender As Object, ByVal e As EventArgs)
        Me.Invalidate()
    End Sub

#Region " Overrides"

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        'Redessine pour gérer le redimensionnement dynamique des éléments
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        'Handler de dimensionnement pour les éléments pouvant varier en hauteur
        'Facultatif : cette procédure permet de choisir une hauteur fixe pour tous les items de la combo
        MyBase.OnMeasureItem(e)
        e.ItemHeight = 30
        e.ItemWidth = 200
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        'Handler principal de dessin des items
        MyBase.OnDrawItem(e)
        Dim offsetX As Integer

        'Permet de dessiner le fond de la couleur du Backcolor du parent
        'Arrière plan couleur du BackColor de la combo (éléments non sélectionnés)
        'Arrière plan couleur du BackColor de l'item (élément sélectionné)
        e.DrawBackground()

        'Permet de dessiner un élément
        If e.Index <> -1 Then

            ' Without images the text uses the same 2-pixel margin as an item whose image
            ' index is out of range.
            If m_ImageItemVisible Then

                ' Standard uses the item's position as the image index, so item 3 draws image
                ' 3. The other mode looks the item's position up in the ItemImageIndex table.
                If m_ItemImageMethodSelection = eItemImageMethodSelection.Standard Then

                    offsetX = DrawImageItemList(e.Graphics, e.Bounds, e.Index)

                Else
                    Dim index As Integer = -1
                    If Not m_ItemImageIndex.TryGetValue(e.Index, index) Then index = -1

                    offsetX = DrawImageItemList(e.Graphics, e.Bounds, index)
                End If
            Else
                'marge standard
                offsetX = 2
            End If


            ' The text is drawn last because its start depends on the width of the image drawn
            ' before it.
            DrawTextItemList(e, offsetX)
        End If

    End Sub

#End Region

End Class
