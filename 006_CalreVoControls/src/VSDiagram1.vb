' Lays out, paints and hit-tests a diagram control of two or three rows of boxes around one
' central box, with optional stacks of boxes per relation and links to or from the central box.
' Callers choose NbLevels and SetMaxRelation, then add the central box, outer boxes and links
' through the Add methods, which store them in sorted lists keyed by level, relation and Id and
' clear _Built. The next OnPaint or Print runs Build, which sizes and centres the control,
' positions every box, then calls Build2 or Build3 for link geometry. OnMouseDown updates
' selection and raises the click events.
Option Explicit On
Imports System.ComponentModel

''' <summary>
''' Levels are numbered from the top. With three levels, 0 is the top row, 1 holds the central box
''' and 2 is the bottom row. With two levels, 0 holds the central box and 1 is the bottom row.
''' </summary>
Public Class VSDiagram1

    ''' <summary>
    ''' Runs the designer setup and then InitForm, so the control starts with the default layout
    ''' values and an empty diagram.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitForm()

    End Sub

    ''' <summary>
    ''' AllPaintingInWmPaint with DoubleBuffer and UserPaint makes OnPaint draw the whole diagram
    ''' off-screen, avoiding flicker on each Invalidate. The bookkeeping fields start in the same
    ''' empty state that Clear restores.
    ''' </summary>
    Private Sub InitForm()
        'Initialisation des drapeaux
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)

        'Initialisation des propriétés
        _NbLevels = 3 '2 ou 3 niveaux (3by defaut)
        ' These defaults match the DefaultValue attributes on the matching properties, so the
        ' designer treats them as unchanged.
        _CentralBoxLines = 3 'Nombre de lignes de texte dans la boite centrale = 3 (3 by defaut)
        _BoxLines = 3 'Nombre de lignes de texte dans les boites périfériques = 3 (3 by defaut)
        _BoxWidth = 150 'Largeur d'une boite = 150 (150 by defaut)
        _BoxSpacing = 30 'Espace horizontal entre 2 boites = 30
        _LevelSpacing = 50 'Espace vertical entre 2 niveaux = 50
        _StackSpacing = 2 'Espace vertical entre 2 boites empilées = 2
        _VerticalMargin = 50 'Marge en haut et en bas du diagramme = 50
        _HorizontalMargin = 50 'Marge à gauche et à droite du diagramme = 50
        _BoxTextAlignment = StringAlignment.Near 'Alignement des textes dans les boites = Near (Near by defaut)
        _BoxBackColor = Color.White 'Couleur de fond des boites = White
        _BoxBorderColor = Color.Black 'Couleur de bordure des boites = Black
        _LinkColor = Color.Black
        _LinkLabelForeColor = Color.Black 'Couleur de texte des étiquettes de lien = Black
        _LinkLabelBackColor = Color.White 'Couleur de fond des étiquettes de lien = White
        _LinkLabelBorderColor = Color.White 'Couleur de bordure des étiquettes de lien = White
        _LinkLabelVisible = True 'Vrai si les étiquettes de lien sont visibles = True
        _LinkLabelWidth = 30 'Largeur d'une étiquette de lien = 30 (30 by defaut)
        _LinkLabelHeight = 18 'Hauteur d'une étiquette de lien = 18 (18 by defaut)
        _LinkLabelOnArrow = False 'True si les étiquettes sont affichées par dessus les flêches = False
        _LinkSelectable = True 'Vrai si les liens sont sélectionnables = True
        ' With 0, levels sit LevelSpacing apart. A positive value adds that much to every gap
        ' between levels in Build and to the elbow offsets in Build2 and Build3.
        _ArrowHeight = 0
        _ImageList = Nothing
        ' False forces Build on the first OnPaint or Print.
        _Built = False
        _StackExists = False
        ' -1 is the marker for no central box yet, tested by AddCentralBox and by every Add...Link
        ' method.
        _Max_Id_Central_Box = -1
        ' While this is -1, every non-negative relation number counts as beyond the limit, so
        ' AddTopStackBox and AddBottomStackBox add plain boxes and never stack.
        _Max_Relation = -1
        ' These arrays stay zero-length until SetMaxRelation sizes them.
        _MaxTopStackBoxIdArray = New Integer(-1) {}
        _MaxBottomStackBoxIdArray = New Integer(-1) {}
    End Sub

#Region " User Control Event Procedures "

    ''' <summary>
    ''' Keyed by BoxKey strings. SortedList enumerates in key order, and Build places each level's
    ''' boxes left to right in that order, so the string keys decide the horizontal sequence. For
    ''' example, "0:0:10" sorts before "0:0:2", which puts box 10 to the left of box 2.
    ''' </summary>
    Dim _BoxesList As New SortedList 'Boites principales
    ''' <summary>
    ''' Boxes stacked under a header box of _BoxesList. Each one records its header's Id in
    ''' Id_Box_StackHeader.
    ''' </summary>
    Dim _StackBoxesList As New SortedList 'Boites empilées
    ''' <summary>
    ''' Keyed by LinkKey. Build2 and Build3 walk this list in key order, and that order also decides
    ''' which link takes which anchor slot on a box.
    ''' </summary>
    Dim _LinksList As New SortedList 'Liens entre les boites principales
    ''' <summary>
    ''' Links with a stacked box at one end, kept apart from _LinksList but keyed the same way.
    ''' </summary>
    Dim _StackLinksList As New SortedList 'Liens entre les boites empilées
    ''' <summary>
    ''' A single tooltip shared by ShowBoxHelpText and hidden again on each mouse press.
    ''' </summary>
    Dim _ToolTip As New ToolTip()
    'Variables privées de définition du diagramme
    Private _CentralBoxLines As Integer
    Private _BoxLines As Integer
    ''' <summary>
    ''' Pixel height of a box on each level, indexed by level and filled by Build. It is Nothing
    ''' until the first Build.
    ''' </summary>
    Private _BoxHeight() As Integer
    Private _BoxWidth As Integer
    Private _BoxSpacing As Integer
    Private _StackSpacing As Integer
    Private _LevelSpacing As Integer
    Private _VerticalMargin As Integer
    Private _HorizontalMargin As Integer
    Private _LinkSpacing As Integer
    ''' <summary>
    ''' Only 2 or 3. It decides which level the central box and the bottom row take.
    ''' </summary>
    Private _NbLevels As Integer
    Private _BoxTextAlignment As StringAlignment
    Private _BoxBackColor As Color
    Private _BoxBorderColor As Color
    Private _LinkColor As Color
    Private _LinkHoverColor As Color
    Private _LinkLabelForeColor As Color
    Private _LinkLabelBackColor As Color
    Private _LinkLabelBorderColor As Color
    Private _LinkLabelVisible As Boolean
    Private _LinkSelectable As Boolean
    Private _LinkLabelWidth As Integer
    Private _LinkLabelHeight As Integer
    Private _LinkLabelOnArrow As Boolean
    Private _ArrowHeight As Integer
    Private _ImageList As ImageList
    'Variables privées d'état
    Private _Built As Boolean
    ''' <summary>
    ''' Set once any stacked box is added. Only Clear turns it back off.
    ''' </summary>
    Private _StackExists As Boolean
    ''' <summary>
    ''' Id of the single central box, or -1 when there is none yet. The link helpers compare box Ids
    ''' against it to choose link keys.
    ''' </summary>
    Private _Max_Id_Central_Box As Integer
    ''' <summary>
    ''' Indexed by relation number. It holds the Id of the first top box added for that relation,
    ''' which is its stack header; 0 means no header yet.
    ''' </summary>
    Private _MaxTopStackBoxIdArray() As Integer
    ''' <summary>
    ''' Same as the top array, for the last level.
    ''' </summary>
    Private _MaxBottomStackBoxIdArray() As Integer
    ''' <summary>
    ''' Highest relation number that may stack. SetMaxRelation sets it; -1 means stacking is off.
    ''' </summary>
    Private _Max_Relation As Integer
    
    'Propriétés d'affichage
    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(3)> _
    <System.ComponentModel.Description("Nombre de niveaux (2 ou 3).")> _
    Public Property NbLevels() As Integer
        Get
            Return _NbLevels
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 2 to 3 are ignored without an error, and the old value stays. Level
            ' numbers are fixed into box keys when boxes are added, so set this before adding any
            ' box.
            If Value < 2 Then
                Exit Property
            End If
            If Value > 3 Then
                Exit Property
            End If
            _NbLevels = Value
            ' Marks the layout stale, so the next paint runs Build again.
            _Built = False
        End Set
    End Property
    
    ''' <summary>
    ''' Only the widest level uses this gap exactly. Levels with fewer boxes spread theirs evenly
    ''' across the control width in Build.
    ''' </summary>
    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(30)> _
    <System.ComponentModel.Description("Espacement horizontal minimal entre 2 boites.")> _
    Public Property BoxSpacing() As Integer
        Get
            Return _BoxSpacing
        End Get
        Set(ByVal Value As Integer)
            _BoxSpacing = Value
            _Built = False
        End Set
    End Property

    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(50)> _
    <System.ComponentModel.Description("Espacement vertical entre 2 niveaux.")> _
    Public Property LevelSpacing() As Integer
        Get
            Return _LevelSpacing
        End Get
        Set(ByVal Value As Integer)
            _LevelSpacing = Value
            _Built = False
        End Set
    End Property
    
    ''' <summary>
    ''' Build adds this below each level gap, and Build2 and Build3 add it to the elbow offset. The
    ''' setter leaves _Built unchanged, so a new value shows only at the next Build caused by some
    ''' other change.
    ''' </summary>
    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("Hauteur des flêches (les liens entre 'LevelSpacing' et les boites).")> _
    Public Property ArrowHeight() As Integer
        Get
            Return _ArrowHeight
        End Get
        Set(ByVal Value As Integer)
            _ArrowHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Build uses this both for the control height and for the step between stacked boxes. The
    ''' setter leaves _Built as it is.
    ''' </summary>
    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(2)> _
    <System.ComponentModel.Description("Espacement vertical entre 2 boites empilées.")> _
    Public Property StackSpacing() As Integer
        Get
            Return _StackSpacing
        End Get
        Set(ByVal Value As Integer)
            _StackSpacing = Value
        End Set
    End Property

    ''' <summary>
    ''' Also the top offset of the first row, added after the height of any stack that grows above
    ''' level 0.
    ''' </summary>
    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(50)> _
    <System.ComponentModel.Description("Marge en haut et en bas du diagramme.")> _
    Public Property VerticalMargin() As Integer
        Get
            Return _VerticalMargin
        End Get
        Set(ByVal Value As Integer)
            _VerticalMargin = Value
            _Built = False
        End Set
    End Property
    
    ''' <summary>
    ''' Only the widest level starts at this margin. Narrower levels start at their computed gap
    ''' instead.
    ''' </summary>
    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(50)> _
    <System.ComponentModel.Description("Marge à gauche et à droite du diagramme.")> _
    Public Property HorizontalMargin() As Integer
        Get
            Return _HorizontalMargin
        End Get
        Set(ByVal Value As Integer)
            _HorizontalMargin = Value
            _Built = False
        End Set
    End Property

    <System.ComponentModel.Category("Diagram")> _
    <System.ComponentModel.DefaultValue(GetType(ImageList), Nothing)> _
    <System.ComponentModel.Description("Le contrôle ImageList associé.")> _
    Public Property ImageList() As ImageList
        Get
            Return _ImageList
        End Get
        Set(ByVal Value As ImageList)
            _ImageList = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 5 lines; other values are dropped silently. Build turns the count into the
    ''' central level's height, while boxes already added keep the TextLines value copied into them
    ''' when they were added.
    ''' </summary>
    <System.ComponentModel.Category("Box")> _
    <System.ComponentModel.DefaultValue(3)> _
    <System.ComponentModel.Description("Nombre de lignes de textes dans la boite centrale.")> _
    Public Property CentralBoxLines() As Integer
        Get
            Return _CentralBoxLines
        End Get
        Set(ByVal value As Integer)
            If value > 0 And value < 6 Then
                _CentralBoxLines = value
                _Built = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 1 to 5 rule as CentralBoxLines, applied to every box that is not the central one.
    ''' </summary>
    <System.ComponentModel.Category("Box")> _
    <System.ComponentModel.DefaultValue(3)> _
    <System.ComponentModel.Description("Nombre de lignes de textes dans les boites périphériques.")> _
    Public Property BoxLines() As Integer
        Get
            Return _BoxLines
        End Get
        Set(ByVal value As Integer)
            If value > 0 And value < 6 Then
                _BoxLines = value
                _Built = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the array itself from the last Build, indexed by level, or Nothing if Build has not
    ''' run yet.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property BoxHeight() As Integer()
        Get
            Return _BoxHeight
        End Get
    End Property

    ''' <summary>
    ''' Build uses this for every box rectangle and for the anchor spacing. It is also copied into
    ''' each box's Width when the box is added.
    ''' </summary>
    <System.ComponentModel.Category("Box")> _
    <System.ComponentModel.DefaultValue(150)> _
    <System.ComponentModel.Description("Largeur d'une boite.")> _
    Public Property BoxWidth() As Integer
        Get
            Return _BoxWidth
        End Get
        Set(ByVal Value As Integer)
            _BoxWidth = Value
            _Built = False
        End Set
    End Property
    
    ''' <summary>
    ''' BoxBackColor, BoxBorderColor and BoxTextAlignment are copied into each box when it is added.
    ''' Changing them afterwards only affects boxes added later.
    ''' </summary>
    <System.ComponentModel.Category("Box")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "White")> _
    <System.ComponentModel.Description("Couleur de fond des boites.")> _
    Public Property BoxBackColor() As Color
        Get
            Return _BoxBackColor
        End Get
        Set(ByVal Value As Color)
            _BoxBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Box")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
    <System.ComponentModel.Description("Couleur de bordure des boites.")> _
    Public Property BoxBorderColor() As Color
        Get
            Return _BoxBorderColor
        End Get
        Set(ByVal Value As Color)
            _BoxBorderColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Box")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.StringAlignment), "Near")> _
    <System.ComponentModel.Description("Alignement des lignes de texte dans les boites.")> _
    Public Property BoxTextAlignment() As StringAlignment
        Get
            Return _BoxTextAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _BoxTextAlignment = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(30)> _
    <System.ComponentModel.Description("Largeur d'une étiquette de lien.")> _
    Public Property LinkLabelWidth() As Integer
        Get
            Return _LinkLabelWidth
        End Get
        Set(ByVal Value As Integer)
            _LinkLabelWidth = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(18)> _
    <System.ComponentModel.Description("Hauteur d'une étiquette de lien.")> _
    Public Property LinkLabelHeight() As Integer
        Get
            Return _LinkLabelHeight
        End Get
        Set(ByVal Value As Integer)
            _LinkLabelHeight = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Indique si les étiquettes de lien sont visibles.")> _
    Public Property LinkLabelVisible() As Boolean
        Get
            Return _LinkLabelVisible
        End Get
        Set(ByVal Value As Boolean)
            _LinkLabelVisible = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Indique si les étiquettes sont affichées par dessus les flêches.")> _
    Public Property LinkLabelOnArrow() As Boolean
        Get
            Return _LinkLabelOnArrow
        End Get
        Set(ByVal Value As Boolean)
            _LinkLabelOnArrow = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
    <System.ComponentModel.Description("Couleur de texte des étiquettes de lien.")> _
    Public Property LinkLabelForeColor() As Color
        Get
            Return _LinkLabelForeColor
        End Get
        Set(ByVal Value As Color)
            _LinkLabelForeColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "White")> _
    <System.ComponentModel.Description("Couleur de fond des étiquettes de lien.")> _
    Public Property LinkLabelBackColor() As Color
        Get
            Return _LinkLabelBackColor
        End Get
        Set(ByVal Value As Color)
            _LinkLabelBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "White")> _
    <System.ComponentModel.Description("Couleur de bordure des étiquettes de lien.")> _
    Public Property LinkLabelBorderColor() As Color
        Get
            Return _LinkLabelBorderColor
        End Get
        Set(ByVal Value As Color)
            _LinkLabelBorderColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Link")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Indique si les liens sont sélectionnables.")> _
    Public Property LinkSelectable() As Boolean
        Get
            Return _LinkSelectable
        End Get
        Set(ByVal Value As Boolean)
            _LinkSelectable = Value
        End Set
    End Property

    ''' <summary>
    ''' True once at least one stacked box has been added, until Clear resets it.
    ''' </summary>
    Public ReadOnly Property StackExists() As Boolean
        Get
            Return _StackExists
        End Get
    End Property
    
    'Construction du diagramme
    Private Sub Build()
        ' Computes the whole layout: the height of each level, the control's size and position in
        ' its parent, each main box's rectangle, symmetry rank, elbow height and anchor spacing,
        ' and the rectangles of stacked boxes. It then hands link geometry to Build2 or Build3 and
        ' marks the diagram built. OnPaint and Print call it whenever _Built is False.
        Dim ar_Enum As System.Collections.IDictionaryEnumerator
        Dim sr_Enum As System.Collections.IDictionaryEnumerator
        Dim sbox As VSDiagramBox
        Dim obox As VSDiagramBox
        Dim i As Integer
        Dim l As Integer
        ar_Enum = Me._BoxesList.GetEnumerator
        sr_Enum = Me._StackBoxesList.GetEnumerator
        ' Every per-level array is sized from the current _NbLevels, so each box's Level must be
        ' below it.
        ReDim _BoxHeight(0 To _NbLevels - 1)
        Dim li_nbl() As Integer 'Nombre de lignes par niveau
        Dim li_nbb() As Integer 'Nombre de boites par niveau
        Dim li_bsh() As Integer 'Espacement horizontal par niveau
        Dim li_bsv() As Integer 'Espacement vertical par niveau
        Dim li_xpos() As Integer 'Abscisse du niveau
        Dim li_xsym() As Integer 'Symétrie par niveau
        Dim lb_symp() As Boolean 'Symétrie positionné par niveau
        Dim lt_ypos() As Integer

        ReDim li_nbl(0 To _NbLevels - 1)
        ReDim li_nbb(0 To _NbLevels - 1)
        ReDim li_bsh(0 To _NbLevels - 1)
        ReDim li_bsv(0 To _NbLevels - 1)
        ReDim li_xsym(0 To _NbLevels - 1)
        ReDim lb_symp(0 To _NbLevels - 1)
        ReDim li_xpos(0 To _NbLevels - 1)
        ReDim lt_ypos(0 To _NbLevels - 1)

        Dim li_MaxNbCol As Integer 'Nombre maximum d'éléments par ligne
        Dim li_ypos As Integer 'Décalage vertical dans le contrôle
        'Compte le nombre de lignes par niveau
        For i = 0 To _NbLevels - 1
            li_nbl(i) = 0
            li_nbb(i) = 0
            li_bsh(i) = 0
            li_bsv(i) = 0
            li_xsym(i) = 0
            lb_symp(i) = False
            li_xpos(i) = 0
            lt_ypos(i) = 0
        Next i
        li_MaxNbCol = 0
        li_ypos = 0
        ' Height comes from the line count: lines × (font height + 2) + 3. With a font height of
        ' 13 and 3 lines that is 3 × 15 + 3 = 48 pixels. The central level is 0 with two levels
        ' and 1 with three.
        Select Case _NbLevels
            Case 2
                _BoxHeight(0) = _CentralBoxLines * (Me.Font.Height + 2) + 3
                _BoxHeight(1) = _BoxLines * (Me.Font.Height + 2) + 3
            Case Else
                _BoxHeight(0) = _BoxLines * (Me.Font.Height + 2) + 3
                _BoxHeight(1) = _CentralBoxLines * (Me.Font.Height + 2) + 3
                _BoxHeight(2) = _BoxLines * (Me.Font.Height + 2) + 3
        End Select
        ' First pass over the boxes. li_nbl counts the main boxes on each level, and li_nbb keeps
        ' the deepest stack on that level, which later sizes the control vertically.
        Do While ar_Enum.MoveNext()
            obox = ar_Enum.Value
            li_nbl(obox.Level) += 1
            If (obox.NbBoxesStack > li_nbb(obox.Level)) Then
                li_nbb(obox.Level) = obox.NbBoxesStack
            End If
        Loop

        'Détermine le maximum d'éléments par ligne et calcul l'abscisse
        For i = 0 To _NbLevels - 1
            If li_nbl(i) > li_MaxNbCol Then
                li_MaxNbCol = li_nbl(i)
            End If
            ' Parity test: n / 2.0 equals n \ 2 only for even n. For 4, 2.0 = 2, but for 5, 2.5 ≠
            ' 2. An even level has no middle box, which the symmetry walk below needs to know.
            If (li_nbl(i) / 2.0) = (li_nbl(i) \ 2) Then
                lb_symp(i) = True
            End If
            ' Adds each level's box height plus room for its deepest stack. With three levels of
            ' 48 pixels, a stack depth of 2 on the bottom level and StackSpacing 2, this gives 48
            ' + 48 + 48 + 2 × 50 = 244. The control height then adds (levels − 1) × (LevelSpacing
            ' + ArrowHeight) and twice VerticalMargin: 244 + 100 + 100 = 444 with the defaults.
            li_ypos = li_ypos + _BoxHeight(i) + (_BoxHeight(i) + _StackSpacing) * li_nbb(i)
        Next i

        'Calcul de la hauteur du contrôle
        Me.Height = li_ypos + (_NbLevels - 1) * (_LevelSpacing + ArrowHeight) + (2 * _VerticalMargin)

        'Calcul de la largeur du contrôle
        If (li_MaxNbCol = 0) Then
            ' With no boxes at all, the control is only the two side margins wide.
            Me.Width = 2 * HorizontalMargin
        Else
            ' The widest level sets the width. Four boxes of 150 with spacing 30 and margins of 50
            ' give 600 + 90 + 100 = 790.
            Me.Width = (li_MaxNbCol * _BoxWidth) + ((li_MaxNbCol - 1) * _BoxSpacing) + (2 * _HorizontalMargin)
        End If

        'Centrage par rapport au conteneur
        If Not (Me.Parent Is Nothing) Then
            ' When the control is larger than its parent, it is pinned to the parent's left or top
            ' edge instead of getting a negative offset.
            If (Me.Parent.Width > Me.Width) Then
                Me.Left = (Me.Parent.Width - Me.Width) \ 2
            Else
                Me.Left = 0
            End If
            If (Me.Parent.Height > Me.Height) Then
                Me.Top = (Me.Parent.Height - Me.Height) \ 2
            Else
                Me.Top = 0
            End If
        End If

        'Calcul l'interdistance horizontal entre les boxes et l'abscisse
        li_ypos = _VerticalMargin + ((_BoxHeight(0) + _StackSpacing) * li_nbb(0))
        ' li_ypos starts below the top margin plus the room needed by stacks that grow upward
        ' above level 0.
        For i = 0 To _NbLevels - 1
            If li_nbl(i) = li_MaxNbCol Then
                li_bsh(i) = _BoxSpacing
                li_xpos(i) = _HorizontalMargin
            Else
                ' Narrower levels spread equal gaps before, between and after their boxes. With a
                ' width of 790 and 2 boxes, (790 − 300) \ 3 = 163, so the boxes start at 163 and
                ' 476.
                li_bsh(i) = (Me.Width - (li_nbl(i) * _BoxWidth)) \ (li_nbl(i) + 1)
                li_xpos(i) = li_bsh(i)
            End If
            lt_ypos(i) = li_ypos
            ' The symmetry rank starts at −(n \ 2) and is stepped box by box further down. For 5
            ' boxes the ranks are −2, −1, 0, 1, 2; for 4 boxes they are −2, −1, 1, 2. Only a level
            ' with an odd count gets a middle rank of 0.
            li_xsym(i) = (li_nbl(i) \ 2) * -1
            ' Vertical step between elbow rows: LevelSpacing divided into (n \ 2 + 1) parts, for
            ' example 50 \ 3 = 16 for 4 or 5 boxes.
            li_bsv(i) = _LevelSpacing \ ((li_nbl(i) \ 2) + 1)
            ' The next level starts below this level's row plus the level gap and arrow height.
            ' Stacks are only added on level 0 (above its row) and on the last level (below its
            ' row), so this row-to-row step leaves them out.
            li_ypos = li_ypos + _BoxHeight(i) + _LevelSpacing + _ArrowHeight
        Next i

        'Parcours des box pour mettre à jour les coordonnées.
        ar_Enum.Reset()
        Do While ar_Enum.MoveNext()
            obox = ar_Enum.Value
            ' The symmetry and elbow height are read before li_xsym is stepped at the end of this
            ' iteration, so each box gets its own rank.
            obox.Rect = New System.Drawing.Rectangle(li_xpos(obox.Level), lt_ypos(obox.Level), _BoxWidth, _BoxHeight(obox.Level))
            obox.Symetry = li_xsym(obox.Level)
            ' Outer boxes get taller elbows. With a step of 16, five boxes on a level get 32, 16,
            ' 0, 16, 32, so the horizontal link segments of different boxes sit at different
            ' heights.
            obox.LinkBreakHeight = li_bsv(obox.Level) * Math.Abs(li_xsym(obox.Level))
            ' Anchor slots divide the width evenly by link count: 150 \ (2 + 1) = 50 puts two
            ' anchors at 50 and 100. The running anchors are reset here and advanced by Build2 or
            ' Build3, so those must only run right after this pass.
            obox.AnchorSpacingIn = _BoxWidth \ (obox.NbLinksIn + 1)
            obox.AnchorSpacingOut = _BoxWidth \ (obox.NbLinksOut + 1)
            obox.LinkAnchorIn = obox.AnchorSpacingIn
            obox.LinkAnchorOut = obox.AnchorSpacingOut
            sr_Enum.Reset()
            ' Stacks on level 0 grow upward. A box at top 100 with height 48 and spacing 2 gets
            ' its first stacked box at 50 and the next at 0. On any other level they grow downward
            ' from the bottom edge, for example a bottom edge of 300 gives 302, then 352.
            If (obox.Level = 0) Then
                li_ypos = obox.Rect.Top - _BoxHeight(obox.Level) - _StackSpacing
                l = (-1) * _BoxHeight(obox.Level) - _StackSpacing
            Else
                li_ypos = obox.Rect.Bottom + _StackSpacing
                l = _BoxHeight(obox.Level) + _StackSpacing
            End If
            Do While sr_Enum.MoveNext()
                sbox = sr_Enum.Value
                ' Each main box rescans every stacked box. Matching uses the box Id alone, and a
                ' matched box takes its header's column.
                If sbox.Id_Box_StackHeader = obox.Id_Box Then
                    sbox.Rect = New System.Drawing.Rectangle(li_xpos(obox.Level), li_ypos, _BoxWidth, _BoxHeight(obox.Level))
                    li_ypos = li_ypos + l
                End If
            Loop
            ' Moves on to the next column of this level.
            li_xpos(obox.Level) += _BoxWidth + li_bsh(obox.Level)
            ' Steps the symmetry rank. From −1, an even level jumps straight to 1, skipping 0,
            ' while an odd level goes to its middle rank of 0.
            If (li_xsym(obox.Level) = -1) Then
                If lb_symp(obox.Level) Then
                    li_xsym(obox.Level) = 1
                Else
                    li_xsym(obox.Level) = 0
                End If
            Else
                li_xsym(obox.Level) += 1
            End If
        Loop

        ' Link geometry depends on the positions and anchor slots set above, so it runs last.
        Select Case _NbLevels
            Case 2
                Build2()
            Case Else
                Build3()
        End Select
        'On passe la diagramme à l'état constuit
        _Built = True
    End Sub
    'Construction du diagramme pour 2 niveaux
    Private Sub Build2()
        ' Two-level link geometry. Each link runs from the bottom edge of its first box, the
        ' central box on level 0, to the top edge of its bottom-row box. It takes the next
        ' out-anchor and in-anchor slot of each box, in link-key order.
        Dim curr_link As VSDiagramLink
        Dim curr_obox As VSDiagramBox
        Dim curr_cbox As VSDiagramBox
        Dim curr_olink_enum As System.Collections.IDictionaryEnumerator

        curr_olink_enum = _LinksList.GetEnumerator
        Do While curr_olink_enum.MoveNext()
            curr_link = curr_olink_enum.Value
            ' Key_Box1 and Key_Box2 were checked to exist in _BoxesList when the link was added
            ' through f_AddLink.
            curr_cbox = _BoxesList(curr_link.Key_Box1)
            curr_obox = _BoxesList(curr_link.Key_Box2)
            'Calcul les coordonnées des ancres
            curr_link.Anchor1 = New Point(curr_cbox.X + curr_cbox.LinkAnchorOut, curr_cbox.Y + _BoxHeight(curr_cbox.Level))
            curr_link.Anchor2 = New Point(curr_obox.X + curr_obox.LinkAnchorIn, curr_obox.Y)
            ' A bottom box with rank 0 is moved onto the central box's anchor column, which gives
            ' a straight vertical link. Every other link bends twice at a common height above its
            ' target.
            If curr_obox.Symetry = 0 Then
                'Pas de décalage
                curr_link.Anchor2 = New Point(curr_link.Anchor1.X, curr_link.Anchor2.Y)
                curr_link.Break1 = curr_link.Anchor1
                curr_link.Break2 = curr_link.Anchor2
            Else
                'Calcul les coordonnées des décalages
                Dim yph As Integer 'horizontal pos.Y
                ' The elbow sits above the target box by its LinkBreakHeight plus ArrowHeight. For
                ' example, a top at 200, a break of 32 and an arrow of 0 give y 168.
                yph = curr_obox.Y - curr_obox.LinkBreakHeight - _ArrowHeight
                curr_link.Break1 = New Point(curr_link.Anchor1.X, yph)
                curr_link.Break2 = New Point(curr_link.Anchor2.X, yph)
            End If
            'Actualiser les pointeurs des ancres
            curr_cbox.LinkAnchorOut += curr_cbox.AnchorSpacingOut
            ' Advancing after each link hands the next link on the same box the next slot along
            ' its edge.
            curr_obox.LinkAnchorIn += curr_obox.AnchorSpacingIn
        Loop
    End Sub
    'Construction du diagramme pour 3 niveaux
    Private Sub Build3()
        ' Three-level link geometry. Links from a top box end at the central box, and links from
        ' the central box end at bottom boxes. A link whose outer box has rank 0 is made straight
        ' by moving its outer end onto the central box's anchor column. Other links bend at a
        ' height set by the outer box's LinkBreakHeight.
        Dim curr_link As VSDiagramLink
        Dim curr_obox As VSDiagramBox
        Dim curr_cbox As VSDiagramBox
        Dim curr_olink_enum As System.Collections.IDictionaryEnumerator

        curr_olink_enum = _LinksList.GetEnumerator
        Do While curr_olink_enum.MoveNext()
            curr_link = curr_olink_enum.Value
            curr_cbox = _BoxesList(curr_link.Key_Box1)
            curr_obox = _BoxesList(curr_link.Key_Box2)
            'Calcul les coordonnées des ancres
            curr_link.Anchor1 = New Point(curr_cbox.X + curr_cbox.LinkAnchorOut, curr_cbox.Y + _BoxHeight(curr_cbox.Level))
            curr_link.Anchor2 = New Point(curr_obox.X + curr_obox.LinkAnchorIn, curr_obox.Y)
            ' A middle top-row box is moved onto the central box's in-anchor column, so the link
            ' drops straight down.
            If (curr_cbox.Symetry = 0) AndAlso (curr_cbox.Level = 0) Then
                'Pas de décalage au niveau supérieur
                curr_link.Anchor1 = New Point(curr_link.Anchor2.X, curr_link.Anchor1.Y)
                curr_link.Break1 = curr_link.Anchor1
                curr_link.Break2 = curr_link.Anchor2
            ElseIf (curr_obox.Symetry = 0) AndAlso (curr_obox.Level = 2) Then
                'Pas de décalage au niveau inférieur
                curr_link.Anchor2 = New Point(curr_link.Anchor1.X, curr_link.Anchor2.Y)
                curr_link.Break1 = curr_link.Anchor1
                curr_link.Break2 = curr_link.Anchor2
            Else
                'Calcul les coordonnées des décalages
                Dim yph As Integer 'horizontal pos.Y
                ' When the first box is on level 0, this is a top link and the elbow row sits
                ' below the top box. Otherwise it is a bottom link, and the row sits above the
                ' bottom box.
                If curr_cbox.Level = 0 Then
                    ' For example, a top box at y 50 with height 48, a break of 16 and an arrow of
                    ' 0 gives an elbow at 114.
                    yph = curr_cbox.Y + _BoxHeight(curr_cbox.Level) + curr_cbox.LinkBreakHeight + _ArrowHeight
                Else
                    yph = curr_obox.Y - curr_obox.LinkBreakHeight - _ArrowHeight
                End If
                curr_link.Break1 = New Point(curr_link.Anchor1.X, yph)
                curr_link.Break2 = New Point(curr_link.Anchor2.X, yph)
            End If
            'Actualiser les pointeurs des ancres
            curr_cbox.LinkAnchorOut += curr_cbox.AnchorSpacingOut
            curr_obox.LinkAnchorIn += curr_obox.AnchorSpacingIn
        Loop
    End Sub

    'Déselection de toutes les boites et liens 
    Private Sub UnSelect()
        ' Clears Selected on every main box, stacked box and main link, walking each list once.
        ' Callers repaint afterwards.
        Dim curr_box_enum As System.Collections.IDictionaryEnumerator
        Dim curr_sbox_enum As System.Collections.IDictionaryEnumerator
        Dim curr_link_enum As System.Collections.IDictionaryEnumerator
        curr_box_enum = _BoxesList.GetEnumerator
        curr_sbox_enum = _StackBoxesList.GetEnumerator
        curr_link_enum = _LinksList.GetEnumerator
        'Boites du diagramme niveau 1ou2 et 3
        Do While curr_box_enum.MoveNext()
            CType(curr_box_enum.Value, VSDiagramBox).Selected = False
        Loop
        Do While curr_sbox_enum.MoveNext()
            CType(curr_sbox_enum.Value, VSDiagramBox).Selected = False
        Loop
        Do While curr_link_enum.MoveNext()
            CType(curr_link_enum.Value, VSDiagramLink).Selected = False
        Loop
    End Sub

    ''' <summary>
    ''' Builds a key of the form "level:relation:id"; for example, level 0, relation 2, box 17 gives
    ''' "0:2:17". Boxes with the same Id can coexist on different levels or relations, and plain
    ''' boxes use relation 0.
    ''' </summary>
    Private Function BoxKey(ByVal p_Level As Integer, ByVal p_Id_Relation As Integer, ByVal p_Id_Box As Integer) As String
        Return p_Level.ToString(0) + ":" + p_Id_Relation.ToString(0) + ":" + p_Id_Box.ToString
    End Function

    ''' <summary>
    ''' A link touching the central box is keyed by its other box's key alone, so that box can hold
    ''' only one such link. A link between two boxes that are not central joins both keys with ':'.
    ''' The central box is recognised by its Id, compared with _Max_Id_Central_Box.
    ''' </summary>
    Private Function LinkKey(ByVal p_Id_Box1 As Integer, ByVal p_Id_Box2 As Integer, ByVal p_Key_Box1 As String, ByVal p_Key_Box2 As String) As String
        Dim key As String
        If (p_Id_Box1 = _Max_Id_Central_Box) Then
            'Lien à partir de la boite centrale
            key = p_Key_Box2
        Else
            If (p_Id_Box2 = _Max_Id_Central_Box) Then
                'Lien vers la boite centrale
                key = p_Key_Box1
            Else
                'Ni l'une ni l'autre...
                key = p_Key_Box1 + ":" + p_Key_Box2
            End If
        End If
        Return key
    End Function

    ''' <summary>
    ''' Creates a main box, copies the current font, width, colours, line count and alignment into
    ''' it, and registers it under its BoxKey. When that key is already taken, it returns Nothing
    ''' and changes nothing.
    ''' </summary>
    Private Function AddBox(p_Level As Integer, p_Id_Relation As Integer, p_Id_Box As Integer, p_Is_Central As Boolean) As VSDiagramBox
        Dim newbox As VSDiagramBox
        Dim key As String
        key = Me.BoxKey(p_Level, p_Id_Relation, p_Id_Box)
        'Test s'il existe déjà une boite ayant cet identifiant
        If Me._BoxesList.ContainsKey(key) Then
            Return Nothing
        End If
        newbox = New VSDiagramBox(Me, key, p_Level, p_Id_Box)
        newbox.Font = Me.Font
        newbox.Width = Me._BoxWidth
        newbox.ForeColor = Me.ForeColor
        newbox.BackColor = Me._BoxBackColor
        newbox.ContainerBackColor = Me.BackColor
        newbox.BorderColor = Me._BoxBorderColor
        ' The central box uses CentralBoxLines, and every other box uses BoxLines.
        newbox.TextLines = IIf(p_Is_Central, Me._CentralBoxLines, Me._BoxLines)
        newbox.TextAlignment = Me._BoxTextAlignment
        Me._BoxesList.Add(key, newbox)
        'Le diagramme n'est plus construit
        Me._Built = False
        Return newbox
    End Function

    ''' <summary>
    ''' Adds a box to the stack under an existing main box with the same level and relation. It
    ''' returns Nothing when the key is taken or the header is missing. On success it increases the
    ''' header's stack count, which Build turns into extra control height.
    ''' </summary>
    Private Function AddStackBox(p_Level As Integer, p_Id_Relation As Integer, p_Id_Box As Integer, p_Id_Box_StackHeader As Integer) As VSDiagramBox
        Dim newbox As VSDiagramBox
        Dim key As String
        Dim key_sbox As String
        key = Me.BoxKey(p_Level, p_Id_Relation, p_Id_Box)
        'Test s'il existe déjà une boite ayant cet identifiant
        If Me._StackBoxesList.ContainsKey(key) Then
            Return Nothing
        End If
        'Test s'il existe une boite entête de pile à laquelle raccrocher la boite à ajouter
        key_sbox = Me.BoxKey(p_Level, p_Id_Relation, p_Id_Box_StackHeader)
        If Not Me._BoxesList.ContainsKey(key_sbox) Then
            Return Nothing
        End If
        newbox = New VSDiagramBox(Me, key, p_Level, p_Id_Box)
        newbox.Id_Box_StackHeader = p_Id_Box_StackHeader
        newbox.Font = Me.Font
        newbox.Width = Me._BoxWidth
        newbox.ForeColor = Me.ForeColor
        newbox.BackColor = Me._BoxBackColor
        newbox.ContainerBackColor = Me.BackColor
        newbox.BorderColor = Me._BoxBorderColor
        newbox.TextLines = Me._BoxLines
        newbox.TextAlignment = Me._BoxTextAlignment
        Me._StackBoxesList.Add(key, newbox)
        'Incrémente le nombre de boite dans la pile d'un niveau
        CType(Me._BoxesList(key_sbox), VSDiagramBox).IncBoxesStack()
        Me._StackExists = True
        'Le diagramme n'est plus construit
        Me._Built = False
        Return newbox
    End Function

    ''' <summary>
    ''' A top link keys its first box with the relation and its second box, the central one, with
    ''' relation 0. A bottom link does the opposite, so the relation always sits on the outer box.
    ''' Both boxes must already exist as main boxes and the link key must be new; otherwise it
    ''' returns Nothing and no counter changes.
    ''' </summary>
    Public Function f_AddLink(ByVal p_Id_Link As Integer, ByVal p_Level1 As Integer, ByVal p_Id_Box1 As Integer, ByVal p_Level2 As Integer, ByVal p_Id_Box2 As Integer, ByVal p_Id_Relation As Integer, ByVal p_IsTopLink As Boolean) As VSDiagramLink
        Dim newlink As VSDiagramLink
        Dim key_box1 As String
        Dim key_box2 As String
        Dim key As String
        If p_IsTopLink Then
            key_box1 = BoxKey(p_Level1, p_Id_Relation, p_Id_Box1)
            key_box2 = BoxKey(p_Level2, 0, p_Id_Box2)
        Else
            key_box1 = BoxKey(p_Level1, 0, p_Id_Box1)
            key_box2 = BoxKey(p_Level2, p_Id_Relation, p_Id_Box2)
        End If
        'Test s'il existe deux boites aux identifiants spécifiés
        If Not Me._BoxesList.ContainsKey(key_box1.ToString) Or Not Me._BoxesList.ContainsKey(key_box2.ToString) Then
            Return Nothing
        End If
        key = LinkKey(p_Id_Box1, p_Id_Box2, key_box1, key_box2)
        'Test s'il existe déjà un lien ayant cette clé
        If Me._LinksList.ContainsKey(key) Then
            Return Nothing
        End If
        'Création et initialisation du lien
        newlink = New VSDiagramLink(Me, key, p_Id_Link)
        newlink.Id_Box1 = p_Id_Box1
        newlink.Id_Box2 = p_Id_Box2
        newlink.Key_Box1 = key_box1
        newlink.Key_Box2 = key_box2
        newlink.LinkColor = Color.Black
        newlink.IsTopLink = p_IsTopLink
        'Ajout du lien à la collection de lien
        Me._LinksList.Add(key, newlink)
        'Ajout la boite de départ et d'arrivée
        'Incrémente le compteur de liens sortants sur la boite de départ
        CType(Me._BoxesList(key_box1), VSDiagramBox).IncLinksOut()
        'Incrémente le compteur de liens entrants sur la boite d'arrivée
        CType(Me._BoxesList(key_box2), VSDiagramBox).IncLinksIn()
        'Le diagramme n'est plus construit
        Me._Built = False
        Return newlink
    End Function

    ''' <summary>
    ''' Uses the same key scheme as f_AddLink but stores into _StackLinksList, and the boxes need
    ''' not exist. Each end's stack-link counter is increased in whichever box list holds its key,
    ''' checking the main list first; an end found in neither list is skipped. Only a duplicate link
    ''' key makes it return Nothing.
    ''' </summary>
    Public Function f_AddStackLink(ByVal p_Id_Link As Integer, ByVal p_Level1 As Integer, ByVal p_Id_Box1 As Integer, ByVal p_Level2 As Integer, ByVal p_Id_Box2 As Integer, ByVal p_Id_Relation As Integer, ByVal p_IsTopLink As Boolean) As VSDiagramLink
        Dim newlink As VSDiagramLink
        Dim key_box1 As String
        Dim key_box2 As String
        Dim key As String
        If p_IsTopLink Then
            key_box1 = BoxKey(p_Level1, p_Id_Relation, p_Id_Box1)
            key_box2 = BoxKey(p_Level2, 0, p_Id_Box2)
        Else
            key_box1 = BoxKey(p_Level1, 0, p_Id_Box1)
            key_box2 = BoxKey(p_Level2, p_Id_Relation, p_Id_Box2)
        End If
        key = LinkKey(p_Id_Box1, p_Id_Box2, key_box1, key_box2)
        If Me._StackLinksList.ContainsKey(key) Then
            Return Nothing
        End If
        'Création et initialisation du lien
        newlink = New VSDiagramLink(Me, key, p_Id_Link)
        newlink.Id_Box1 = p_Id_Box1
        newlink.Id_Box2 = p_Id_Box2
        newlink.Key_Box1 = key_box1
        newlink.Key_Box2 = key_box2
        newlink.LinkColor = Color.Black
        newlink.IsTopLink = p_IsTopLink
        'Ajout du lien à la collection de lien
        Me._StackLinksList.Add(key, newlink)
        'Ajout la boite de départ et d'arrivée
        If Me._BoxesList.ContainsKey(key_box1.ToString) Then
            CType(Me._BoxesList(key_box1), VSDiagramBox).IncStackLinksOut()
        Else
            If Me._StackBoxesList.ContainsKey(key_box1.ToString) Then
                CType(Me._StackBoxesList(key_box1), VSDiagramBox).IncStackLinksOut()
            End If
        End If
        If Me._BoxesList.ContainsKey(key_box2.ToString) Then
            CType(Me._BoxesList(key_box2), VSDiagramBox).IncStackLinksIn()
        Else
            If Me._StackBoxesList.ContainsKey(key_box2.ToString) Then
                CType(Me._StackBoxesList(key_box2), VSDiagramBox).IncStackLinksIn()
            End If
        End If
        'Le diagramme n'est plus construit
        Me._Built = False

        Return newlink
    End Function

    ''' <summary>
    ''' Enables stacking for relations 0 to p_Max_Relation. Both header arrays get p_Max_Relation +
    ''' 1 slots, all 0, meaning no header yet. Call it before adding stacked boxes. Calling it again
    ''' forgets earlier headers, while boxes already added stay.
    ''' </summary>
    Public Sub SetMaxRelation(ByVal p_Max_Relation As Integer)
        Me._Max_Relation = p_Max_Relation
        ReDim _MaxTopStackBoxIdArray(0 To p_Max_Relation)
        ReDim _MaxBottomStackBoxIdArray(0 To p_Max_Relation)
        Dim i As Integer
        For i = 0 To p_Max_Relation
            _MaxTopStackBoxIdArray(i) = 0
            _MaxBottomStackBoxIdArray(i) = 0
        Next
    End Sub

    ''' <summary>
    ''' Only one central box is allowed; once _Max_Id_Central_Box holds an Id, further calls return
    ''' Nothing. The box goes on level NbLevels − 2 (1 with three levels, 0 with two) with relation
    ''' 0. The Id is recorded only if AddBox succeeds.
    ''' </summary>
    Public Function AddCentralBox(ByVal Id_Box As Integer) As VSDiagramBox
        Dim ncbox As VSDiagramBox
        If _Max_Id_Central_Box > -1 Then
            Return Nothing
        End If
        ncbox = AddBox(_NbLevels - 2, 0, Id_Box, True)
        If Not ncbox Is Nothing Then
            Me._Max_Id_Central_Box = Id_Box
        End If
        Return ncbox
    End Function

    ''' <summary>
    ''' A plain box on level 0 with relation 0. With two levels, level 0 is the central box's row.
    ''' </summary>
    Public Function AddTopBox(ByVal Id_Box As Integer) As VSDiagramBox
        Return AddBox(0, 0, Id_Box, False)
    End Function

    ''' <summary>
    ''' For a relation within the SetMaxRelation limit, the first box added becomes a main box and
    ''' the relation's stack header, and later boxes are stacked above it. For example, relation 1
    ''' with boxes 7 and then 9 stores 7 as main box "0:1:7" and 9 as stacked box "0:1:9" under
    ''' header 7. Beyond the limit, every box is a plain main box.
    ''' </summary>
    Public Function AddTopStackBox(ByVal Id_Box As Integer, ByVal Id_Relation As Integer) As VSDiagramBox
        If Id_Relation > _Max_Relation Then
            Return AddBox(0, Id_Relation, Id_Box, False)
        Else
            If _MaxTopStackBoxIdArray(Id_Relation) = 0 Then
                ' The header Id is recorded before AddBox runs, so it stays recorded even if
                ' AddBox returns Nothing for a duplicate key.
                _MaxTopStackBoxIdArray(Id_Relation) = Id_Box
                Return AddBox(0, Id_Relation, Id_Box, False)
            Else
                Return AddStackBox(0, Id_Relation, Id_Box, _MaxTopStackBoxIdArray(Id_Relation))
            End If
        End If
    End Function

    ''' <summary>
    ''' A plain box on the last level, NbLevels − 1, with relation 0.
    ''' </summary>
    Public Function AddBottomBox(ByVal Id_Box As Integer) As VSDiagramBox
        Return AddBox(_NbLevels - 1, 0, Id_Box, False)
    End Function

    ''' <summary>
    ''' Mirrors AddTopStackBox on the last level, using the bottom header array. Build grows these
    ''' stacks downward.
    ''' </summary>
    Public Function AddBottomStackBox(ByVal Id_Box As Integer, ByVal Id_Relation As Integer) As VSDiagramBox
        If Id_Relation > _Max_Relation Then
            Return AddBox(_NbLevels - 1, Id_Relation, Id_Box, False)
        Else
            If _MaxBottomStackBoxIdArray(Id_Relation) = 0 Then
                _MaxBottomStackBoxIdArray(Id_Relation) = Id_Box
                Return AddBox(_NbLevels - 1, Id_Relation, Id_Box, False)
            Else
                Return AddStackBox(NbLevels - 1, Id_Relation, Id_Box, _MaxBottomStackBoxIdArray(Id_Relation))
            End If
        End If
    End Function

    ''' <summary>
    ''' Links a top box to the central box. It needs an existing central box and three levels, and
    ''' returns Nothing otherwise. The top box must have been added with the same relation number,
    ''' because its key is built from it.
    ''' </summary>
    Public Function AddTopLink(ByVal Id_Link As Integer, ByVal Id_Box As Integer, ByVal Id_Relation As Integer) As VSDiagramLink
        'Boite centrale Inexistante
        If _Max_Id_Central_Box = -1 Then
            Return Nothing
        End If
        'Moins de trois niveaux, erreur 
        If _NbLevels < 3 Then
            Return Nothing
        End If
        Return f_AddLink(Id_Link, 0, Id_Box, 1, _Max_Id_Central_Box, Id_Relation, True)
    End Function

    ''' <summary>
    ''' Picks the list by where the top box lives. Beyond the relation limit, or when the box is the
    ''' relation's stack header, the box is a main box and gets a normal link. Any other box was
    ''' stacked, so its link goes to _StackLinksList.
    ''' </summary>
    Public Function AddTopStackLink(ByVal Id_Link As Integer, ByVal Id_Box As Integer, ByVal Id_Relation As Integer) As VSDiagramLink
        'Boite centrale Inexistante
        If _Max_Id_Central_Box = -1 Then
            Return Nothing
        End If
        'Moins de trois niveaux, erreur 
        If _NbLevels < 3 Then
            Return Nothing
        End If
        'Boite au dessus de la boite centrale
        If Id_Relation > _Max_Relation Then
            Return f_AddLink(Id_Link, 0, Id_Box, 1, _Max_Id_Central_Box, Id_Relation, True)
        End If
        'Boite au dessus de la boite centrale
        If _MaxTopStackBoxIdArray(Id_Relation) = Id_Box Then
            Return f_AddLink(Id_Link, 0, Id_Box, 1, _Max_Id_Central_Box, Id_Relation, True)
        End If
        Return f_AddStackLink(Id_Link, 0, Id_Box, 1, _Max_Id_Central_Box, Id_Relation, True)
    End Function

    ''' <summary>
    ''' Links the central box to a bottom box. It works with two or three levels, because the
    ''' central and bottom levels are always NbLevels − 2 and NbLevels − 1.
    ''' </summary>
    Public Function AddBottomLink(ByVal Id_Link As Integer, ByVal Id_Box As Integer, ByVal Id_Relation As Integer) As VSDiagramLink
        'Boite centrale Inexistante
        If _Max_Id_Central_Box = -1 Then
            Return Nothing
        End If
        Return f_AddLink(Id_Link, _NbLevels - 2, _Max_Id_Central_Box, _NbLevels - 1, Id_Box, Id_Relation, False)
    End Function

    ''' <summary>
    ''' The bottom counterpart of AddTopStackLink: an end on a main box gets f_AddLink, and a
    ''' stacked end gets f_AddStackLink.
    ''' </summary>
    Public Function AddBottomStackLink(ByVal Id_Link As Integer, ByVal Id_Box As Integer, ByVal Id_Relation As Integer) As VSDiagramLink
        'Boite centrale Inexistante
        If _Max_Id_Central_Box = -1 Then
            Return Nothing
        End If
        'Boite en dessous de la boite centrale
        If Id_Relation > _Max_Relation Then
            Return f_AddLink(Id_Link, _NbLevels - 2, _Max_Id_Central_Box, _NbLevels - 1, Id_Box, Id_Relation, False)
        End If
        'Boite en dessous de la boite centrale
        If _MaxBottomStackBoxIdArray(Id_Relation) = Id_Box Then
            Return f_AddLink(Id_Link, _NbLevels - 2, _Max_Id_Central_Box, _NbLevels - 1, Id_Box, Id_Relation, False)
        End If
        Return f_AddStackLink(Id_Link, NbLevels - 2, _Max_Id_Central_Box, _NbLevels - 1, Id_Box, Id_Relation, False)
    End Function

    ''' <summary>
    ''' Drops every box and link by replacing the four lists, and resets the central-box and
    ''' stacking state, including the relation limit. SetMaxRelation and AddCentralBox must
    ''' therefore be called again. Display properties and NbLevels keep their values, and the
    ''' repaint rebuilds an empty layout.
    ''' </summary>
    Public Sub Clear()
        'Réinitialise le contenu du diagramme
        Me._BoxesList = New SortedList 'Boites d'achat/vente
        Me._StackBoxesList = New SortedList 'Boites d'achat/vente empilées
        Me._LinksList = New SortedList 'Liens entre les boite 
        Me._StackLinksList = New SortedList 'Liens entre les boites supplémentaires

        'Réinitialise les paramètres du controles
        Me._Max_Id_Central_Box = -1
        Me._Built = False
        Me._StackExists = False
        Me._Max_Relation = -1
        Me._MaxTopStackBoxIdArray = New Integer(-1) {}
        Me._MaxBottomStackBoxIdArray = New Integer(-1) {}
        'Efface le diagramme
        Invalidate()
    End Sub

    ''' <summary>
    ''' Public wrapper that clears every selection and then repaints.
    ''' </summary>
    Public Sub UnSelectAll()
        'Cette méthode désélectionne toutes les boites et tous les liens
        'Déselection de toutes les boites et liens
        UnSelect()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Looks up a key made by BoxKey, first in the main list and then in the stacked list.
    ''' </summary>
    Public Function GetBox(ByVal p_Key As String) As VSDiagramBox
        'Cette méthode retourne la boite ayant la clé p_key
        'Si elle existe, sinon elle retourne Nothing
        If Me._BoxesList.Contains(p_Key) Then
            Return CType(Me._BoxesList(p_Key), VSDiagramBox)
        End If
        If Me._StackBoxesList.Contains(p_Key) Then
            Return CType(Me._StackBoxesList(p_Key), VSDiagramBox)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same lookup order as GetBox: main links first, then stacked links.
    ''' </summary>
    Public Function GetLink(ByVal p_Key As String) As VSDiagramLink
        'Cette méthode retourne le lien ayant la clé p_Key
        'Si elle existe, sinon elle retourne Nothing
        If Me._LinksList.Contains(p_Key) Then
            Return CType(Me._LinksList(p_Key), VSDiagramLink)
        End If
        If Me._StackLinksList.Contains(p_Key) Then
            Return CType(Me._StackLinksList(p_Key), VSDiagramLink)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first selected box in key order, checking main boxes before stacked ones. The
    ''' exist flag is needed because curr_box still holds the last box visited when nothing is
    ''' selected.
    ''' </summary>
    Public Function GetBoxSelected() As VSDiagramBox
        'Cette méthode retourne la boite selectionnée
        'S'il n'y a aucune boite selectionnée, elle retourne nothing
        Dim boxe_enum As System.Collections.IDictionaryEnumerator
        Dim stbx_enum As System.Collections.IDictionaryEnumerator
        Dim curr_box As VSDiagramBox
        Dim exist As Boolean

        curr_box = Nothing
        boxe_enum = _BoxesList.GetEnumerator
        stbx_enum = _StackBoxesList.GetEnumerator
        exist = False
        Do While boxe_enum.MoveNext()
            curr_box = boxe_enum.Value
            If curr_box.Selected Then
                exist = True
                Exit Do
            End If
        Loop
        If exist = False Then
            Do While stbx_enum.MoveNext()
                curr_box = stbx_enum.Value
                If curr_box.Selected Then
                    exist = True
                    Exit Do
                End If
            Loop
        End If
        If exist Then
            Return curr_box
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans only _LinksList; stacked links are not searched here.
    ''' </summary>
    Public Function GetLinkSelected() As VSDiagramLink
        'Cette méthode retourne le lien selectionnée
        'S'il n'y a aucun lien selectionné, elle retourne nothing
        Dim link_enum As System.Collections.IDictionaryEnumerator
        Dim curr_link As VSDiagramLink
        Dim exist As Boolean
        curr_link = Nothing
        link_enum = _LinksList.GetEnumerator
        exist = False
        Do While link_enum.MoveNext()
            curr_link = link_enum.Value
            If curr_link.Selected Then
                exist = True
                Exit Do
            End If
        Loop
        If exist Then
            Return curr_link
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Does what a click on an empty area does in OnMouseDown, for callers outside mouse handling.
    ''' </summary>
    Public Sub ClickInDiagram()
        UnSelect()
        Invalidate()
        RaiseEvent DiagramClick()
    End Sub

    ''' <summary>
    ''' Draws the same content as OnPaint onto any Graphics, and builds the layout first if it is
    ''' stale. Links are drawn after boxes, so they appear on top.
    ''' </summary>
    Public Sub Print(ByVal g As System.Drawing.Graphics)
        Dim boxe_enum As System.Collections.IDictionaryEnumerator
        Dim stbx_enum As System.Collections.IDictionaryEnumerator
        Dim link_enum As System.Collections.IDictionaryEnumerator
        boxe_enum = _BoxesList.GetEnumerator
        stbx_enum = _StackBoxesList.GetEnumerator
        link_enum = _LinksList.GetEnumerator
        ' Rebuilding first makes sure the positions set by Build are current when each object
        ' draws.
        If Not Me._Built Then Build()
        Do While boxe_enum.MoveNext()
            CType(boxe_enum.Value, VSDiagramBox).Draw(g)
        Loop
        Do While stbx_enum.MoveNext()
            CType(stbx_enum.Value, VSDiagramBox).Draw(g)
        Loop
        Do While link_enum.MoveNext()
            CType(link_enum.Value, VSDiagramLink).Draw(g)
        Loop
    End Sub

    'Gestion des évènements du diagramme
    Public Event DiagramClick()
    ''' <summary>
    ''' BoxClick and BoxDoubleClick carry the box, the mouse button and the location. DiagramClick
    ''' carries no arguments.
    ''' </summary>
    Public Event BoxClick As VSDiagramBoxClicEventHandler
    Public Event LinkClick As VSDiagramLinkClicEventHandler
    Public Event BoxDoubleClick As VSDiagramBoxClicEventHandler
    Public Event LinkDoubleClick As VSDiagramLinkClicEventHandler

    ''' <summary>
    ''' Draws the same content as Print on the control's own surface. The base OnPaint runs last, so
    ''' Paint event handlers draw over the diagram.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        Dim boxe_enum As System.Collections.IDictionaryEnumerator
        Dim stbx_enum As System.Collections.IDictionaryEnumerator
        Dim link_enum As System.Collections.IDictionaryEnumerator
        boxe_enum = _BoxesList.GetEnumerator
        stbx_enum = _StackBoxesList.GetEnumerator
        link_enum = _LinksList.GetEnumerator
        If Not Me._Built Then Build()
        Do While boxe_enum.MoveNext()
            CType(boxe_enum.Value, VSDiagramBox).Draw(pe.Graphics)
        Loop
        Do While stbx_enum.MoveNext()
            CType(stbx_enum.Value, VSDiagramBox).Draw(pe.Graphics)
        Loop
        Do While link_enum.MoveNext()
            CType(link_enum.Value, VSDiagramLink).Draw(pe.Graphics)
        Loop
        MyBase.OnPaint(pe)
    End Sub

    ''' <summary>
    ''' Hit-tests in a fixed order (main boxes, then stacked boxes, then links) and stops at the
    ''' first hit. A single click clears the old selection, selects the hit object, repaints, shows
    ''' help text for a box and raises BoxClick or LinkClick. A double click only raises the
    ''' double-click event and keeps the selection from the first click.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim boxe_enum As System.Collections.IDictionaryEnumerator
        Dim stbx_enum As System.Collections.IDictionaryEnumerator
        Dim link_enum As System.Collections.IDictionaryEnumerator
        Dim curr_box As VSDiagramBox
        Dim curr_link As VSDiagramLink
        Dim selobj As Boolean
        selobj = False
        MyBase.OnMouseDown(e)
        _ToolTip.Hide(Me)
        ' In the designer, nothing is selected and no events are raised.
        If Me.DesignMode Then Exit Sub
        'Rechercher si la boite qui a été cliquée
        boxe_enum = _BoxesList.GetEnumerator
        stbx_enum = _StackBoxesList.GetEnumerator
        link_enum = _LinksList.GetEnumerator
        If e.Clicks = 1 Then
            UnSelect()
        End If
        Do While boxe_enum.MoveNext()
            curr_box = boxe_enum.Value
            If curr_box.Rect.Contains(e.X, e.Y) Then
                If e.Clicks = 2 Then 'Double click
                    RaiseEvent BoxDoubleClick(Me, New VSDiagramBoxClicEventArgs(curr_box, e.Button, e.Location))
                Else
                    curr_box.Selected = True
                    Invalidate()
                    ShowBoxHelpText(curr_box)
                    RaiseEvent BoxClick(Me, New VSDiagramBoxClicEventArgs(curr_box, e.Button, e.Location))
                End If
                selobj = True
                Exit Do
            End If
        Loop
        If selobj Then Exit Sub
        'Essai de sélection d'une boite de deuxieme pile au premier niveau
        Do While stbx_enum.MoveNext()
            curr_box = stbx_enum.Value
            If curr_box.Rect.Contains(e.X, e.Y) Then
                If e.Clicks = 2 Then 'Double click
                    RaiseEvent BoxDoubleClick(Me, New VSDiagramBoxClicEventArgs(curr_box, e.Button, e.Location))
                Else
                    curr_box.Selected = True
                    Invalidate()
                    ShowBoxHelpText(curr_box)
                    RaiseEvent BoxClick(Me, New VSDiagramBoxClicEventArgs(curr_box, e.Button, e.Location))
                End If
                selobj = True
                Exit Do
            End If
        Loop
        If selobj Then Exit Sub
        Do While link_enum.MoveNext()
            curr_link = link_enum.Value
            If curr_link.Contains(e.X, e.Y) Then
                ' A link that is hit but not selectable still ends the search, so the click does
                ' not become a DiagramClick.
                If curr_link.Selectable Then
                    If e.Clicks = 2 Then 'Double click
                        RaiseEvent LinkDoubleClick(Me, New VSDiagramLinkClicEventArgs(curr_link, e.Button, e.Location))
                    Else
                        curr_link.Selected = True
                        Invalidate()
                        RaiseEvent LinkClick(Me, New VSDiagramLinkClicEventArgs(curr_link, e.Button, e.Location))
                    End If
                End If
                selobj = True
                Exit Do
            End If
        Loop
        ' A click on empty space clears the selection (for a single click), repaints and raises
        ' DiagramClick.
        If selobj = False Then
            Me.Invalidate()
            RaiseEvent DiagramClick()
        End If
    End Sub

    ''' <summary>
    ''' Shows the tooltip just right of the box's top-right corner, and only for boxes with
    ''' HelpTextEnabled. The next mouse press hides it.
    ''' </summary>
    Private Sub ShowBoxHelpText(ByVal p_Box As VSDiagramBox)
        Dim ht As String
        If Not p_Box.HelpTextEnabled Then
            Exit Sub
        End If
        'Affiche l'aide 
        ht = ""
        _ToolTip.Show(ht, Me, New Point(p_Box.X + p_Box.Width, p_Box.Y))
    End Sub

#End Region


End Class
