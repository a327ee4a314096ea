''' <summary>
''' The enumerations the controls of this library share (column, box and selection kinds).
''' </summary>

''' <summary>
''' Kind of the values a grid column holds, and so how they are shown, edited and summed. The
''' program also passes Integer as 2 and DateTime as 5.
''' </summary>
Public Enum eTextBoxColumnType
    [String]
    Text
    [Integer]
    [Decimal]
    [Date]
    DateTime
    Pourcent
    TimeSpan
    MinTimeSpan
    IntTimeSpan
    [Boolean]
End Enum

''' <summary>Kind of the value a VSTextBox accepts.</summary>
Public Enum eTextBoxDataType
    [String]
    [Integer]
    [Decimal]
    MinTimeSpan
End Enum

''' <summary>How a numeric box or column shows the value zero.</summary>
Public Enum eTextBoxZero
    ZeroYesHide
    ZeroYesVisible
    ZeroYes
    ZeroNo
    ZeroEmptyYes
End Enum

''' <summary>Where a combo takes the image of each item from.</summary>
Public Enum eItemImageMethodSelection
    ''' <summary>The item's position is its image index.</summary>
    Standard
    ''' <summary>The image index is stored for each item in the ItemImageIndex table.</summary>
    DirectStore
End Enum

''' <summary>What the current selection of a VSDataGridView covers.</summary>
Public Enum eDataGridViewTypeSelection
    Aucun
    Cellule
    Ligne
    Colonne
    Tout
End Enum

''' <summary>How a cell of a VSDataGridView column is edited.</summary>
Public Enum eDataGridViewTypeSaisie
    Standard
    Liste
    ComboBox
    ImageComboBox
    TreeView
    Bascule
End Enum

''' <summary>Where a filter box applies its filter: a DataSet's RowFilter or a SQL Server query.</summary>
Public Enum eFilterTextBoxEngine
    DataSet
    SQLServer
End Enum

''' <summary>Kind of the values a filter box filters.</summary>
Public Enum eFilterTextBoxColumnType
    [String]
    Text
    [Integer]
    [Decimal]
    Pourcent
    [Date]
    DateTime
    MinTimeSpan
    IntTimeSpan
    [Boolean]
    Time
End Enum

''' <summary>Unit a VSDurationBox shows its duration in.</summary>
Public Enum eDurationBoxUnit
    HourMinute
    Day
End Enum

''' <summary>What a VSDateTimeBox edits: a date, a time or both.</summary>
Public Enum eDateTimeBoxDataType
    [Date]
    Time
    DateTime
End Enum

''' <summary>Kind of the value a VSUniteTextBox accepts.</summary>
Public Enum eUniteBoxDataType
    [String]
    [Integer]
    [Decimal]
    Duree
End Enum

''' <summary>Rounding of a decimal value: to the nearest, down or up.</summary>
Public Enum eArrondi
    Normal
    Inferieur
    Superieur
End Enum

''' <summary>How a VSSplitButton behaves.</summary>
Public Enum eSplitButtonType
    SimpleButton
    SplitButton
    ScrollButton
End Enum

''' <summary>State of the row a VSDataGrid cell is drawn in.</summary>
Public Enum eDataGridRowState
    Normal
    Current
    Selected
End Enum

''' <summary>Where the text of an Outlook-bar button stands against its image.</summary>
Public Enum CategoryLayoutType
    TextBelow
End Enum

''' <summary>What a text-and-image cell shows.</summary>
Public Enum VSDataGridViewImageTextCellType
    Image
    ImageText
    TextImage
End Enum

''' <summary>How the background colour of a column's cells is chosen.</summary>
Public Enum VSDataGridViewBackGroundColorType
    Standard
    ''' <summary>The colour follows the value of a cell (see BackgroundColorReference).</summary>
    Dynamique
End Enum

''' <summary>What the background colour of a cell refers to.</summary>
Public Enum VSDataGridViewBackGroundColorReference
    Column
End Enum
