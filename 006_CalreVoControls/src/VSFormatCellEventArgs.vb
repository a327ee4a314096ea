Imports System
Imports System.Resources
Imports System.Drawing
''' <summary>
''' Cell coordinates, row and column, together with a pixel position X and Y.
''' </summary>
Public Class VSCellPositionEventArgs
    Inherits EventArgs

    Private m_Row As Integer
    Private m_Column As Integer
    Private m_X As Integer
    Private m_Y As Integer

    ''' <summary>
    ''' Arguments arrive as row, then column, then X and Y. They are stored as given, so negative or
    ''' out-of-range indices pass through unchanged.
    ''' </summary>
    Public Sub New(ByVal Row As Integer, ByVal Column As Integer, ByVal X As Integer, ByVal Y As Integer)

        m_Row = Row
        m_Column = Column
        m_X = X
        m_Y = Y

    End Sub

    ''' <summary>
    ''' The getter's "Row = m_Row" sets the property's return value in the VB manner. It is not a
    ''' recursive call.
    ''' </summary>
    Public Property Row() As Integer
        Get
            Row = m_Row
        End Get
        Set(ByVal Value As Integer)
            ' Setters store any Integer without checks, so any handler can move the event to
            ' another cell in place.
            m_Row = Value
        End Set
    End Property

    Public Property Column() As Integer
        Get
            Column = m_Column
        End Get
        Set(ByVal Value As Integer)
            m_Column = Value
        End Set
    End Property

    ''' <summary>
    ''' X and Y are whole-pixel Integers kept apart from Row and Column, and nothing checks that the
    ''' point lies inside that cell.
    ''' </summary>
    Public Property X() As Integer
        Get
            X = m_X
        End Get
        Set(ByVal Value As Integer)
            m_X = Value
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Y = m_Y
        End Get
        Set(ByVal Value As Integer)
            m_Y = Value
        End Set
    End Property

End Class

''' <summary>
''' Formatting data for one cell. Handlers can replace the font and brushes or change the other
''' settings before the cell is drawn.
''' </summary>
Public Class VSFormatCellEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Table is a third index held next to column and row, stored and returned the same way without
    ''' checks.
    ''' </summary>
    Private m_Table As Integer
    Private m_Column As Integer
    Private m_Row As Integer
    Private m_TextFont As Font
    Private m_BackBrush As Brush
    Private m_ForeBrush As Brush
    ''' <summary>
    ''' The image index starts at -1, which lies outside any zero-based list, so an index of 0 stays
    ''' distinct from the unset value.
    ''' </summary>
    Private m_ImageIndex As Integer = -1
    ''' <summary>
    ''' These defaults hold unless a handler changes them: Normal state, base drawing off, value
    ''' shown, border width 0.
    ''' </summary>
    Private m_RowState As eDataGridRowState = eDataGridRowState.Normal
    Private m_UseBaseClassDrawing As Boolean = False
    Private m_ValueVisible As Boolean = True
    Private m_BorderWidth As Integer = 0

    ''' <summary>
    ''' Unlike VSCellPositionEventArgs, this constructor takes column before row. Callers passing
    ''' positional arguments must keep that order.
    ''' </summary>
    Public Sub New(ByVal Table As Integer, ByVal Column As Integer, ByVal Row As Integer, _
                    ByVal Font1 As Font, ByVal BackBrush As Brush, ByVal ForeBrush As Brush)

        m_Row = Row
        m_Column = Column
        m_Table = Table
        ' Font and brushes are held by reference and are never disposed here.
        m_TextFont = Font1
        m_BackBrush = BackBrush
        m_ForeBrush = ForeBrush

    End Sub

    Public Property Table() As Integer
        Get
            Table = m_Table
        End Get
        Set(ByVal Value As Integer)
            m_Table = Value
        End Set
    End Property

    Public Property Column() As Integer
        Get
            Column = m_Column
        End Get
        Set(ByVal Value As Integer)
            m_Column = Value
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Row = m_Row
        End Get
        Set(ByVal Value As Integer)
            m_Row = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the font or a brush swaps only the reference. The object held before is not disposed
    ''' here, and a null value is stored as is.
    ''' </summary>
    Public Property TextFont() As Font
        Get
            TextFont = m_TextFont
        End Get
        Set(ByVal Value As Font)
            m_TextFont = Value
        End Set
    End Property

    Public Property BackBrush() As Brush
        Get
            BackBrush = m_BackBrush
        End Get
        Set(ByVal Value As Brush)
            m_BackBrush = Value
        End Set
    End Property

    Public Property ForeBrush() As Brush
        Get
            ForeBrush = m_ForeBrush
        End Get
        Set(ByVal Value As Brush)
            m_ForeBrush = Value
        End Set
    End Property

    ''' <summary>
    ''' ImageIndex, RowState and the flags below are not constructor arguments. They keep their
    ''' field defaults until a handler sets them.
    ''' </summary>
    Public Property ImageIndex() As Integer
        Get
            Return m_ImageIndex
        End Get
        Set(ByVal Value As Integer)
            m_ImageIndex = Value
        End Set
    End Property

    Public Property RowState() As eDataGridRowState
        Get
            Return m_RowState
        End Get
        Set(ByVal Value As eDataGridRowState)
            m_RowState = Value
        End Set
    End Property

    ''' <summary>
    ''' UseBaseClassDrawing and ValueVisible are independent Booleans, and setting one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property UseBaseClassDrawing() As Boolean
        Get
            Return m_UseBaseClassDrawing
        End Get
        Set(ByVal Value As Boolean)
            m_UseBaseClassDrawing = Value
        End Set
    End Property

    Public Property ValueVisible() As Boolean
        Get
            Return m_ValueVisible
        End Get
        Set(ByVal Value As Boolean)
            m_ValueVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Border width is stored unchecked, so zero or negative values are kept exactly as given.
    ''' </summary>
    Public Property BorderWidth() As Integer
        Get
            Return m_BorderWidth
        End Get
        Set(ByVal value As Integer)
            m_BorderWidth = value
        End Set
    End Property

End Class
