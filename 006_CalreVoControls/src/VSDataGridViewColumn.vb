' A DataGridView column that holds per-column display settings and turns raw cell values into
' display text. FormatCell is the main path. On first use it builds a .NET format string from the
' column type, thousands flag, decimal digits and unit texts, and keeps it until a unit or
' thousands setting changes. It then hands the value to a type-specific formatter that also
' handles DBNull, zero and the minimum date. ColumnType sets the data type and the cell template's
' format, a code list supports index lookup and wrap-around stepping, and relation settings count
' as active only when both names are non-blank.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

#Region "VSDataGridViewColumn"
Public Class VSDataGridViewColumn
    Inherits DataGridViewColumn

#Region "Friend Menbers"
    Private components As System.ComponentModel.IContainer
    Private _thousands As Boolean = False
    Private _leftunit As String = ""
    Private _rightunit As String = ""
    ''' <summary>
    ''' Cached format string built by SetFormat and used by the numeric and date formatters; it is
    ''' only meaningful while _formatactive is True.
    ''' </summary>
    Private _format As String = ""
    Private _ColumnType As eTextBoxColumnType
    Private _DataType As System.Type
    Private _DecimalDigits As Integer
    ''' <summary>
    ''' Cache flag for _format: False makes the next FormatCell call rebuild the format;
    ''' ThousandsVisible, LeftUnit and RightUnit set it back to False.
    ''' </summary>
    Private _formatactive As Boolean = False
    Private _ZeroValue As eTextBoxZero
    ''' <summary>
    ''' Date that SetFormatDate shows as blank; left unset it keeps the default Date value.
    ''' </summary>
    Private _MinDate As Date
    ''' <summary>
    ''' Backing field for SumVisible; the name differs from the public property.
    ''' </summary>
    Private _NoteActive As Boolean = False
    Private _DBNullVisible As Boolean = False
    Private _ListeImage As New ImageList
    Private _ListeImageSelection As New ImageList
    ''' <summary>
    ''' Alignment holder read and written by TextAlignment and LineAlignment; only the constructor
    ''' taking a cell template assigns it.
    ''' </summary>
    Protected _StringFormat As StringFormat
    Private _ExportFormat As String = ""
    Private _ExportVisible As Boolean = True
    Protected _ValueVisible As Boolean = True
    Private _FilterVisible As Boolean = True
    Private _GroupFunctionLeftText As String = ""
    Private _GroupFunctionRightText As String = ""
    Private _MaxValue As Object = Nothing
    Private _Autosize As Boolean = False
    Private _MinimumWidth As Integer = 0
    Private _RelationName As String
    Private _ColumnRelationName As String
    Private _RelationActive As Boolean
    ''' <summary>
    ''' Code list searched by FindIndexList and stepped through by GetNextIndexList; Nothing or
    ''' empty makes both return -1.
    ''' </summary>
    Private _List As List(Of VSDataGridViewItemDataSource)
    Private _Bascule As Boolean
    Private _AllowUserInput As Boolean
    Private _Selectable As Boolean
    Private _Selected As Boolean
    Private _BackgroundColorType As VSDataGridViewBackGroundColorType
    Private _BackgroundColorReference As VSDataGridViewBackGroundColorReference
    Private _BackgroundColorFieldReference As String
    Private _BackGroundColorRelationReference As String
    Private _BackGroundColorRelationColumnReference As String
    Private _AutoSizeWidth As Boolean
    Private _Copied As Boolean
    Private _EditOnSelect As Boolean
    ''' <summary>
    ''' Set to -1 by the cell-template constructor; any other value comes only from the
    ''' SortedLinkColumn setter.
    ''' </summary>
    Private _SortedLinkColumn As Integer
    Private _OriginalDisplayIndex As Integer
    Private _Moveable As Boolean
#End Region

#Region "Constructeur"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Requise pour la prise en charge du Concepteur Windows Form
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed resources are released only when called from Dispose, not from a finalizer; the
        ' base class is disposed in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Main constructor: installs the supplied cell template, a custom header cell and the defaults
    ''' that the other constructors do not set.
    ''' </summary>
    Public Sub New(ByRef p_CellTemplate As VsDataGridViewCell)
        MyBase.New()

        ' The template is installed before anything else because ColumnType, Format and
        ' DefaultBackColor all read CellTemplate.Style.
        CellTemplate = p_CellTemplate
        InitializeComponent()

        _StringFormat = StringFormat.GenericDefault
        HeaderCell = New VsDataGridViewColumnHeaderCell

        _List = Nothing
        _Bascule = False
        _AllowUserInput = True
        _BackgroundColorType = VSDataGridViewBackGroundColorType.Standard
        _Selectable = True
        _AutoSizeWidth = False
        _EditOnSelect = False
        ' -1 marks no linked sort column and no saved display position until one is assigned.
        _SortedLinkColumn = -1
        _OriginalDisplayIndex = -1
        _Moveable = True
    End Sub

    ''' <summary>
    ''' Public Dispose that releases the header cell and the cell template, then clears both
    ''' references so a second call skips them.
    ''' </summary>
    Public Overloads Sub Dispose()
        If Not HeaderCell Is Nothing Then
            HeaderCell.Dispose()
            HeaderCell = Nothing
        End If
        If Not CellTemplate Is Nothing Then
            CellTemplate.Dispose()
            CellTemplate = Nothing
        End If
    End Sub

#End Region

#Region "Evènements"

    ''' <summary>
    ''' Hides the base DisplayIndex with an Object-typed property; the setter needs the column to
    ''' belong to a DataGridView.
    ''' </summary>
    Shadows Property DisplayIndex() As Object
        Get
            Return MyBase.DisplayIndex
        End Get
        Set(ByVal value As Object)
            ' Out-of-range positions are ignored instead of raising: with ColumnCount 5, a value
            ' of 7 or -1 leaves the position unchanged.
            If value >= 0 Then
                If value < Me.DataGridView.ColumnCount Then
                    MyBase.DisplayIndex = CInt(value)
                End If
            End If

        End Set
    End Property

    Public Property Moveable() As Boolean
        Get
            Return _Moveable
        End Get
        Set(ByVal value As Boolean)
            _Moveable = value
        End Set
    End Property

    ''' <summary>
    ''' Read value: the template's back colour, or a light grey (ARGB 255,240,240,240) when there is
    ''' no template or its colour is Color.Empty.
    ''' </summary>
    Public Property DefaultBackColor() As Color
        Get
            If Not CellTemplate Is Nothing Then
                If CellTemplate.Style.BackColor = Color.Empty Then
                    DefaultBackColor = Color.FromArgb(255, 240, 240, 240)
                Else
                    DefaultBackColor = CellTemplate.Style.BackColor
                End If
            Else
                DefaultBackColor = Color.FromArgb(255, 240, 240, 240)
            End If
        End Get
        Set(ByVal value As Color)
            ' Without a cell template the new colour is silently dropped.
            If Not CellTemplate Is Nothing Then
                CellTemplate.Style.BackColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' formating of Export  cell in Excel
    ''' </summary>
    ''' <value>
    ''' Column type : ex : number, currency, 
    ''' </value>
    Public Property ExportFormat() As String
        Get
            Return _ExportFormat
        End Get
        Set(ByVal value As String)
            _ExportFormat = value
        End Set
    End Property

    ''' <summary>
    ''' value of cell exported or not in Yes/No Mode in Excel
    ''' </summary>
    ''' <value>
    ''' true/false
    ''' </value>
    Public Property ExportVisible() As Boolean
        Get
            Return _ExportVisible
        End Get
        Set(ByVal value As Boolean)
            _ExportVisible = value
        End Set
    End Property

    Public Property EditOnSelect() As Boolean
        Get
            Return _EditOnSelect
        End Get
        Set(ByVal value As Boolean)
            _EditOnSelect = value
        End Set
    End Property


    ''' <summary>
    ''' column type :  integer, decimal, date, text, boolean
    ''' </summary>
    ''' <value>
    ''' Column type : ex ; date, text
    ''' </value>
    Public Property ColumnType() As eTextBoxColumnType
        Get
            Return _ColumnType
        End Get
        Set(ByVal value As eTextBoxColumnType)
            _ColumnType = value

            ' TimeSpan and MinTimeSpan are typed as DateTime and IntTimeSpan as Int32, all shown
            ' as "HH:mm"; any kind not listed falls back to String with no format.
            Select Case _ColumnType
                Case eTextBoxColumnType.Boolean
                    _DataType = System.Type.GetType("System.Boolean")
                    ' Needs a cell template; these writes go to CellTemplate.Style, not to the
                    ' column's DefaultCellStyle that SetFormat checks.
                    CellTemplate.Style.Format = "0"
                Case eTextBoxColumnType.Integer
                    _DataType = System.Type.GetType("System.Int32")
                    CellTemplate.Style.Format = "0"
                Case eTextBoxColumnType.Decimal
                    _DataType = System.Type.GetType("System.Decimal")
                    CellTemplate.Style.Format = "0.00"
                Case eTextBoxColumnType.Date
                    _DataType = System.Type.GetType("System.DateTime")
                    CellTemplate.Style.Format = "dd/MM/yyyy"
                Case eTextBoxColumnType.DateTime
                    _DataType = System.Type.GetType("System.DateTime")
                    CellTemplate.Style.Format = "dd/MM/yyyy HH:mm:ss"
                Case eTextBoxColumnType.TimeSpan, eTextBoxColumnType.MinTimeSpan
                    _DataType = System.Type.GetType("System.DateTime")
                    CellTemplate.Style.Format = "HH:mm"
                Case eTextBoxColumnType.IntTimeSpan
                    _DataType = System.Type.GetType("System.Int32")
                    CellTemplate.Style.Format = "HH:mm"
                Case Else
                    _DataType = System.Type.GetType("System.String")
                    CellTemplate.Style.Format = ""
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Column type : ex ; date, text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Format() As String
        Get
            Return CellTemplate.Style.Format
        End Get
        Set(ByVal value As String)
            CellTemplate.Style.Format = value
        End Set
    End Property

    ''' <summary>
    ''' Permet de specifier une colonne Dattype specifique
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataColumnType() As System.Type
        Get
            Return _DataType
        End Get
        Set(ByVal value As System.Type)
            _DataType = value
        End Set
    End Property

    Public Property DecimalDigits() As Integer
        'nombres de chiffre après la virgule si c'est un dicimal
        Get
            Return _DecimalDigits
        End Get
        Set(ByVal value As Integer)
            ' Values outside 0..10 fall back to 0, e.g. 12 gives no decimals. Changing this does
            ' not clear _formatactive, so an already built format keeps its old digits.
            If value >= 0 And value <= 10 Then
                _DecimalDigits = value
            Else
                _DecimalDigits = 0
            End If
        End Set
    End Property

    Public Property ZeroValue() As eTextBoxZero
        'Indique comment tu dois se comporter si la valeur ZERO 
        Get
            Return _ZeroValue
        End Get
        Set(ByVal value As eTextBoxZero)
            _ZeroValue = value
        End Set
    End Property

    ''' <summary>
    ''' Grouping switch for Integer and Decimal formats; changing it clears the cache so the next
    ''' FormatCell call rebuilds the format.
    ''' </summary>
    Public Property ThousandsVisible() As Boolean
        Get
            Return _thousands
        End Get
        Set(ByVal value As Boolean)
            _thousands = value
            _formatactive = False
        End Set
    End Property

    ''' <summary>
    ''' Stored in _NoteActive; the class itself does not read it beyond this property.
    ''' </summary>
    Public Property SumVisible() As Boolean
        Get
            Return _NoteActive
        End Get
        Set(ByVal value As Boolean)
            _NoteActive = value
        End Set
    End Property

    Public Property SumLeftText() As String
        Get
            Return _GroupFunctionLeftText
        End Get
        Set(ByVal value As String)
            _GroupFunctionLeftText = value
        End Set
    End Property

    Public Property SumRightText() As String
        Get
            Return _GroupFunctionRightText
        End Get
        Set(ByVal value As String)
            _GroupFunctionRightText = value
        End Set
    End Property

    Public Property MaxValue() As Object
        Get
            Return _MaxValue
        End Get
        Set(ByVal value As Object)
            _MaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the horizontal alignment and also moves the template's alignment to the matching
    ''' horizontal slot while keeping its vertical row.
    ''' </summary>
    Public Property TextAlignment() As StringAlignment
        Get
            Return _StringFormat.Alignment
        End Get
        Set(ByVal value As StringAlignment)
            _StringFormat.Alignment = value
            ' Each outer case is one vertical row: BottomLeft with Far becomes BottomRight, and
            ' NotSet is treated as the middle row, so NotSet with Center becomes MiddleCenter.
            Select Case CellTemplate.Style.Alignment
                Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.TopRight
                    Select Case value
                        Case StringAlignment.Center
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopCenter
                        Case StringAlignment.Far
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopRight
                        Case StringAlignment.Near
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopLeft
                    End Select
                Case DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.NotSet
                    Select Case value
                        Case StringAlignment.Center
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case StringAlignment.Far
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case StringAlignment.Near
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End Select
                Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.BottomRight
                    Select Case value
                        Case StringAlignment.Center
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                        Case StringAlignment.Far
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.BottomRight
                        Case StringAlignment.Near
                            CellTemplate.Style.Alignment = DataGridViewContentAlignment.BottomLeft
                    End Select
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Only updates _StringFormat; unlike TextAlignment it does not change the cell template's
    ''' alignment.
    ''' </summary>
    Public Property LineAlignment() As StringAlignment
        Get
            Return _StringFormat.LineAlignment
        End Get
        Set(ByVal value As StringAlignment)
            _StringFormat.LineAlignment = value
        End Set
    End Property

    Public Property Autosize() As Boolean
        Get
            Return _Autosize
        End Get
        Set(ByVal value As Boolean)
            _Autosize = value

        End Set
    End Property

    ''' <summary>
    ''' Turning it on also locks the column against user resizing; turning it off does not make the
    ''' column resizable again.
    ''' </summary>
    Public Property AutoSizeWidth() As Boolean
        Get
            Return _AutoSizeWidth

        End Get
        Set(ByVal value As Boolean)
            _AutoSizeWidth = value
            If value = True Then
                MyBase.Resizable = DataGridViewTriState.False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text placed before Decimal values as a quoted literal in the format; changing it clears the
    ''' cache.
    ''' </summary>
    Public Property LeftUnit() As String
        Get
            Return _leftunit
        End Get
        Set(ByVal value As String)
            _leftunit = value
            _formatactive = False
        End Set
    End Property

    ''' <summary>
    ''' Text appended after Decimal values, preceded by a space; changing it clears the cache.
    ''' </summary>
    Public Property RightUnit() As String
        Get
            Return _rightunit
        End Get
        Set(ByVal value As String)
            _rightunit = value
            _formatactive = False
        End Set
    End Property

    Public Property MinDate() As Date
        Get
            Return _MinDate
        End Get
        Set(ByVal value As Date)
            _MinDate = value
        End Set
    End Property

    ''' <summary>
    ''' When True, FormatCell shows DBNull as the text "NULL" instead of an empty string.
    ''' </summary>
    Public Property DBNullVisible() As Boolean
        Get
            Return _DBNullVisible
        End Get
        Set(ByVal value As Boolean)
            _DBNullVisible = value
        End Set
    End Property

    Public Property ListeImage() As ImageList
        Get
            Return _ListeImage
        End Get
        Set(ByVal value As ImageList)
            _ListeImage = value
        End Set
    End Property

    Public Property ListeImageSelection() As ImageList
        Get
            Return _ListeImageSelection
        End Get
        Set(ByVal value As ImageList)
            _ListeImageSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Each relation setter re-evaluates RelationActive, so the two names can be set in either
    ''' order.
    ''' </summary>
    Public Property RelationName() As String
        Get
            Return _RelationName
        End Get
        Set(ByVal value As String)
            _RelationName = value
            GestionRela()
        End Set
    End Property

    Public Property ColumnRelationName() As String
        Get
            Return _ColumnRelationName
        End Get
        Set(ByVal value As String)
            _ColumnRelationName = value
            GestionRela()
        End Set
    End Property

    Public ReadOnly Property RelationActive() As Boolean
        Get
            Return _RelationActive
        End Get
    End Property

    ''' <summary>
    ''' Returns the base HeaderCell without a type check; it is the custom type when the
    ''' cell-template constructor created it.
    ''' </summary>
    ReadOnly Property GetHeaderCell() As VsDataGridViewColumnHeaderCell
        Get
            Return Me.HeaderCell
        End Get
    End Property

    Public Property List() As List(Of VSDataGridViewItemDataSource)
        Get
            Return _List
        End Get
        Set(ByVal value As List(Of VSDataGridViewItemDataSource))
            _List = value
        End Set
    End Property

    ''' <summary>
    ''' Indique si on affiche la liste comme une bascule ou une liste déroulante
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Bascule() As Boolean
        Get
            Return _Bascule
        End Get
        Set(ByVal value As Boolean)
            _Bascule = value
        End Set
    End Property

    Public Property AllowUserInput() As Boolean
        Get
            Return _AllowUserInput
        End Get
        Set(ByVal value As Boolean)
            _AllowUserInput = value
        End Set
    End Property

    Public Property BackgroundColorType() As VSDataGridViewBackGroundColorType
        Get
            Return _BackgroundColorType
        End Get
        Set(ByVal value As VSDataGridViewBackGroundColorType)
            _BackgroundColorType = value
        End Set
    End Property

    Public Property BackgroundColorReference() As VSDataGridViewBackGroundColorReference
        Get
            Return _BackgroundColorReference
        End Get
        Set(ByVal value As VSDataGridViewBackGroundColorReference)
            _BackgroundColorReference = value
        End Set
    End Property

    Public Property BackgroundColorFieldReference() As String
        Get
            Return _BackgroundColorFieldReference
        End Get
        Set(ByVal value As String)
            _BackgroundColorFieldReference = value
        End Set
    End Property

    Public Property BackGroundColorRelationReference() As String
        Get
            Return _BackGroundColorRelationReference
        End Get
        Set(ByVal value As String)
            _BackGroundColorRelationReference = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Integer but stored in a String field, so values go through VB's implicit
    ''' conversion both ways.
    ''' </summary>
    Public Property BackGroundColorColumnReference() As Integer
        Get
            Return _BackGroundColorRelationColumnReference
        End Get
        Set(ByVal value As Integer)
            _BackGroundColorRelationColumnReference = value
        End Set
    End Property

    Public Property Selectable() As Boolean
        Get
            Return _Selectable
        End Get
        Set(ByVal value As Boolean)
            _Selectable = value
        End Set
    End Property

    Public Property Copied() As Boolean
        Get
            Return _Copied
        End Get
        Set(ByVal value As Boolean)
            _Copied = value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            _Selected = value
        End Set
    End Property

    Public Property SortedLinkColumn() As Integer
        Get
            Return _SortedLinkColumn
        End Get
        Set(ByVal value As Integer)
            _SortedLinkColumn = value
        End Set
    End Property

    Public Property OriginalDisplayIndex() As Integer
        Get
            Return _OriginalDisplayIndex
        End Get
        Set(ByVal value As Integer)
            _OriginalDisplayIndex = value
        End Set
    End Property

    Public Property FilterVisible() As Boolean
        Get
            Return _FilterVisible
        End Get
        Set(ByVal value As Boolean)
            _FilterVisible = value
        End Set
    End Property

    ''' <summary>
    ''' formating des cellules
    ''' </summary>
    ''' <value>
    ''' P_value : Contient la valeur à mettre en forme
    ''' </value>
    Public Function FormatCell(ByRef p_value As Object) As String
        ' Lazy rebuild: this is the only place SetFormat runs, so a format is always ready before
        ' the formatters below read _format.
        If _formatactive = False Then SetFormat()

        If IsDBNull(p_value) Then
            If _DBNullVisible Then
                Return "NULL"
            Else
                Return ""
            End If
        Else
            Select Case _ColumnType
                Case eTextBoxColumnType.Decimal
                    Return SetFormatNum(p_value)
                Case eTextBoxColumnType.Integer
                    Return SetFormatInt(p_value)
                Case eTextBoxColumnType.MinTimeSpan
                    Return SetFormatMinTimeSpan(p_value)
                Case eTextBoxColumnType.Date
                    Return SetFormatDate(p_value)
                Case Else
                    Return CStr(p_value)
            End Select
        End If
    End Function


    ''' <summary>
    ''' Permet de retrouver l'index d'un code 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindIndexList(ByVal value As Object) As Integer
        If (Not _List Is Nothing) AndAlso (_List.Count > 0) Then
            For i As Integer = 0 To _List.Count - 1
                If _List(i).Code = value.ToString Then
                    Return i
                End If
            Next
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Steps to the next list position and wraps around: with 3 items, 0 gives 1 and 2 gives 0. -1
    ''' gives 0, and -1 comes back when there is no list.
    ''' </summary>
    Public Function GetNextIndexList(ByVal p_indexCur As Integer) As Integer
        If (Not _List Is Nothing) AndAlso (_List.Count > 0) Then
            If p_indexCur < _List.Count - 1 Then
                Return p_indexCur + 1
            Else
                Return 0
            End If
        Else
            Return -1
        End If
    End Function


#End Region

#Region "methodes privées"

    ''' <summary>
    ''' Permet de vérifier si la gestion de relation est active
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GestionRela()

        If (_ColumnRelationName IsNot Nothing) Then
            If (_RelationName IsNot Nothing) Then
                If _RelationName.Trim.Length > 0 Then
                    If _ColumnRelationName.Trim.Length > 0 Then
                        _RelationActive = True
                        Exit Sub
                    End If
                End If
            End If
        End If
        _RelationActive = False
    End Sub


    ''' <summary>
    ''' Initialise le format PANIER
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFormat()
        ' A format set on the column's DefaultCellStyle takes priority over everything built
        ' below.
        If MyBase.DefaultCellStyle.Format.Length > 0 Then
            _format = MyBase.DefaultCellStyle.Format
        Else
            Select Case _ColumnType
                Case eTextBoxColumnType.Integer
                    If _thousands = False Then
                        ' Integer without grouping is the plain "0" format; with grouping,
                        ' "#,##0".
                        _format = New String("0"c, 1)
                    Else
                        _format = "#,##0"
                    End If
                Case eTextBoxColumnType.Decimal
                    If _thousands Then
                        ' Decimal with grouping and 2 digits gives "#,##0.00", and with 0 digits
                        ' just "#,##0". Without grouping the base is "0", e.g. "0.00".
                        _format = "#,##0" + If(_DecimalDigits > 0, "." + New String("0"c, _DecimalDigits), "")
                    Else
                        _format = "0" + If(_DecimalDigits > 0, "." + New String("0"c, _DecimalDigits), "")
                    End If
                    ' Units are wrapped in single quotes so their characters are printed
                    ' literally. Left "$" and right "EUR" on "#,##0.00" give "'$'#,##0.00 'EUR'",
                    ' and 1234.5 shows as $1,234.50 EUR under a culture with comma grouping and
                    ' point decimals.
                    If _leftunit.Length > 0 Then _format = "'" + _leftunit + "'" + _format
                    If _rightunit.Length > 0 Then _format += " " + "'" + _rightunit + "'"
                Case eTextBoxColumnType.Date
                    _format = "dd/MM/yyyy"
                Case Else
                    _format = ""
            End Select

        End If

        ' Marks the cache valid so later FormatCell calls reuse _format until a setter clears the
        ' flag.
        _formatactive = True
    End Sub


    ''' <summary>
    ''' Non-numeric input gives an empty string. CInt rounds to the nearest even integer, so 2.5
    ''' becomes 2 before formatting.
    ''' </summary>
    Private Function SetFormatInt(ByVal c As Object) As String
        If IsNumeric(c) Then
            Dim val As Integer = CInt(c)
            ' Zero is blanked only for ZeroYesHide; any other ZeroValue formats zero normally,
            ' e.g. "0" with the plain format.
            If val = 0 Then
                Select Case _ZeroValue
                    Case eTextBoxZero.ZeroYesHide
                        Return ""
                End Select
            End If
            Return val.ToString(_format)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Same rules as SetFormatInt but keeps Decimal precision. With "0.00", 3.456 shows as 3.46 and
    ''' zero shows as 0.00 unless ZeroYesHide applies.
    ''' </summary>
    Private Function SetFormatNum(ByVal c As Object) As String
        If IsNumeric(c) Then
            Dim val As Decimal = CDec(c)
            If val = 0 Then
                Select Case _ZeroValue
                    Case eTextBoxZero.ZeroYesHide
                        Return ""
                End Select
            End If

            Return val.ToString(_format)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Non-date input and the MinDate value both give an empty string; other dates use the cached
    ''' format, "dd/MM/yyyy" unless DefaultCellStyle overrides it.
    ''' </summary>
    Private Function SetFormatDate(ByVal c As Object) As String
        If IsDate(c) Then
            Dim val As DateTime = CDate(c)
            If val = MinDate Then
                Return ""
            Else
                Return val.ToString(_format)
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Treats the value as a number of minutes and shows total hours and minutes with an "mn"
    ''' suffix, ignoring _format.
    ''' </summary>
    Private Function SetFormatMinTimeSpan(ByVal c As Object) As String
        If IsNumeric(c) Then
            Dim val As Decimal = CDec(c)
            If val = 0 Then
                Select Case _ZeroValue
                    Case eTextBoxZero.ZeroYesHide
                        Return ""
                End Select
            End If
            Dim SpanTime As TimeSpan = TimeSpan.FromMinutes(val)
            ' Days are folded into hours so spans over a day keep counting: 1500 minutes is 1 day
            ' 1 hour, giving TotalHours 25 and "25:00mn".
            Dim TotalHours As Integer = SpanTime.Days * 24 + SpanTime.Hours

            ' 135 minutes gives TotalHours 2 and "2:15mn" with minutes padded to two digits; 45
            ' minutes has no hours and gives just "45mn".
            If TotalHours > 0 Then
                Return TotalHours & ":" & SpanTime.Minutes.ToString.PadLeft(2, "0"c) & "mn"
            Else
                Return SpanTime.Minutes & "mn"
            End If
        Else
            Return ""
        End If
    End Function
#End Region

    ''' <summary>
    ''' Reports the width this column wants for automatic sizing, never narrower than the base
    ''' MinimumWidth.
    ''' </summary>
    Public Overrides Function GetPreferredWidth(autoSizeColumnMode As DataGridViewAutoSizeColumnMode, fixedHeight As Boolean) As Integer

        ' For Fill, NotSet and None the function exits without assigning a result, so it returns 0
        ' and the base calculation is skipped.
        Select Case autoSizeColumnMode
            Case Windows.Forms.DataGridViewAutoSizeColumnMode.Fill, Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet, Windows.Forms.DataGridViewAutoSizeColumnMode.None
                Exit Function

        End Select

        Dim x As Integer = MyBase.GetPreferredWidth(autoSizeColumnMode, fixedHeight)

        ' Clamps to the base MinimumWidth property, not the _MinimumWidth field: a base width of
        ' 30 with MinimumWidth 50 gives 50.
        If x < MinimumWidth Then
            x = MinimumWidth
        End If

        GetPreferredWidth = x
    End Function

End Class
#End Region
