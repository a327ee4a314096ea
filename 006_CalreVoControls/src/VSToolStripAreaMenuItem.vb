' A menu item split into two side-by-side VSToolStripArea buttons, where a click selects the area
' under the pointer. OnPaint measures both texts to give them a common cell size. It then draws
' area 1 at the right of the item and area 0 in the space to its left. OnMouseDown tests against
' the Bounds left by that painting.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.ControlPaint

''' <exclude />
Public Class VSToolStripAreaMenuItem
    Inherits ToolStripMenuItem
    ''' <summary>
    ''' The two areas have indices 0 and 1. OnPaint addresses both by index, so an array set through
    ''' Area needs at least two elements.
    ''' </summary>
    Private m_Area(1) As VSToolStripArea
    Private m_AreaIndex As Byte = 0
    Private m_DefaultAreaIndex As Byte = 0
    Private m_btn1TextWidth, m_btn1TextHeight As Integer

    Public Sub New()
        Dim i As Integer

        For i = 0 To m_Area.GetUpperBound(0)
            m_Area(i) = New VSToolStripArea(Me, i)
        Next i
    End Sub
    Public Property Area() As VSToolStripArea()
        Get
            Return m_Area
        End Get
        Set(ByVal Value As VSToolStripArea())
            m_Area = Value
        End Set
    End Property

    Public Property AreaIndex() As Byte
        Get
            Return m_AreaIndex
        End Get
        Set(ByVal Value As Byte)
            ' The setter stores any nonzero value as 1.
            m_AreaIndex = CByte(IIf(Value = 0, 0, 1))
        End Set
    End Property
    Public Property DefaultIndex() As Byte
        Get
            Return m_DefaultAreaIndex
        End Get
        Set(ByVal Value As Byte)
            m_DefaultAreaIndex = CByte(IIf(Value = 0, 0, 1))
        End Set
    End Property
    Friend ReadOnly Property btnTextWidth() As Integer
        Get
            Return m_btn1TextWidth
        End Get
    End Property
    Friend ReadOnly Property btnTextHeight() As Integer
        Get
            Return m_btn1TextHeight
        End Get
    End Property
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)

        Dim iSizef As SizeF
        Dim i As Integer

        m_btn1TextWidth = 0
        m_btn1TextHeight = 0

        For i = 0 To m_Area.GetUpperBound(0)
            ' Both texts are measured with the item's Font, even if an area has its own Font. The
            ' larger width and the larger height, rounded by CInt, size both text cells.
            iSizef = pe.Graphics.MeasureString(m_Area(i).Text, Me.Font)
            m_btn1TextWidth = CInt(Math.Max(m_btn1TextWidth, iSizef.Width))
            m_btn1TextHeight = CInt(Math.Max(m_btn1TextHeight, iSizef.Height))
        Next i

        ' Area 1 must be drawn first, because its Bounds.X is only known after its Draw, and area
        ' 0 gets a width that ends 5 px before that point.
        m_Area(1).Draw(pe.Graphics, Me.Size)

        m_Area(0).Draw(pe.Graphics, New Size(m_Area(1).Bounds.X - 5, Me.Height))

    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim i As Integer

        If Not Me.DesignMode Then
            MyBase.OnMouseDown(e)
            ' When the item is not checked, a click first falls back to the default area. A hit on
            ' an area then overrides that choice. A click outside both areas keeps the fallback,
            ' or keeps the previous index if the item is checked.
            If Me.Checked = False Then
                m_AreaIndex = m_DefaultAreaIndex
            End If
            For i = 0 To m_Area.GetUpperBound(0)
                ' Bounds come from the last paint. Before any paint they are empty, so nothing is
                ' hit.
                If m_Area(i).Bounds.Contains(e.X, e.Y) Then
                    m_AreaIndex = CByte(i)
                    Exit For
                End If
            Next i
        End If
    End Sub

End Class
