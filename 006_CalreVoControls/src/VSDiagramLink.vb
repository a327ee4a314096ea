Imports System.Drawing.Drawing2D

Public Delegate Sub VSDiagramBoxClicEventHandler(ByVal sender As Object, ByVal e As VSDiagramBoxClicEventArgs)
Public Delegate Sub VSDiagramLinkClicEventHandler(ByVal sender As Object, ByVal e As VSDiagramLinkClicEventArgs)

''' <summary>
''' A link of a VSDiagram1 between two boxes: a line from Anchor1 through Break1 and Break2 to
''' Anchor2, ended by an arrow on Anchor2. Its key and id are read by nothing and are not kept.
''' </summary>
Public Class VSDiagramLink

    ''' <summary>Distance in pixels from the line within which a click hits the link.</summary>
    Private Const HitTolerance As Single = 3

    Private m_Id_Box1 As Integer
    Private m_Id_Box2 As Integer
    Private m_Key_Box1 As String
    Private m_Key_Box2 As String
    Private m_LinkColor As Color = Color.Black
    Private m_IsTopLink As Boolean
    Private m_Selected As Boolean
    Private m_Selectable As Boolean = True
    Private m_Anchor1 As Point
    Private m_Anchor2 As Point
    Private m_Break1 As Point
    Private m_Break2 As Point

    Public Sub New(ByVal p_Diagram As VSDiagram1, ByVal p_Key As String, ByVal p_Id_Link As Integer)
        If p_Diagram IsNot Nothing Then m_Selectable = p_Diagram.LinkSelectable
    End Sub

    Public Property Id_Box1() As Integer
        Get
            Return m_Id_Box1
        End Get
        Set(ByVal value As Integer)
            m_Id_Box1 = value
        End Set
    End Property

    Public Property Id_Box2() As Integer
        Get
            Return m_Id_Box2
        End Get
        Set(ByVal value As Integer)
            m_Id_Box2 = value
        End Set
    End Property

    ''' <summary>Key of the box the link starts from.</summary>
    Public Property Key_Box1() As String
        Get
            Return m_Key_Box1
        End Get
        Set(ByVal value As String)
            m_Key_Box1 = value
        End Set
    End Property

    ''' <summary>Key of the box the link ends at.</summary>
    Public Property Key_Box2() As String
        Get
            Return m_Key_Box2
        End Get
        Set(ByVal value As String)
            m_Key_Box2 = value
        End Set
    End Property

    Public Property LinkColor() As Color
        Get
            Return m_LinkColor
        End Get
        Set(ByVal value As Color)
            m_LinkColor = value
        End Set
    End Property

    ''' <summary>True for a link from an upper box to the central box.</summary>
    Public Property IsTopLink() As Boolean
        Get
            Return m_IsTopLink
        End Get
        Set(ByVal value As Boolean)
            m_IsTopLink = value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal value As Boolean)
            m_Selected = value
        End Set
    End Property

    Public Property Selectable() As Boolean
        Get
            Return m_Selectable
        End Get
        Set(ByVal value As Boolean)
            m_Selectable = value
        End Set
    End Property

    Public Property Anchor1() As Point
        Get
            Return m_Anchor1
        End Get
        Set(ByVal value As Point)
            m_Anchor1 = value
        End Set
    End Property

    Public Property Anchor2() As Point
        Get
            Return m_Anchor2
        End Get
        Set(ByVal value As Point)
            m_Anchor2 = value
        End Set
    End Property

    Public Property Break1() As Point
        Get
            Return m_Break1
        End Get
        Set(ByVal value As Point)
            m_Break1 = value
        End Set
    End Property

    Public Property Break2() As Point
        Get
            Return m_Break2
        End Get
        Set(ByVal value As Point)
            m_Break2 = value
        End Set
    End Property

    ''' <summary>True when the point lies on one of the three segments of the link.</summary>
    Public Function Contains(ByVal x As Integer, ByVal y As Integer) As Boolean
        Using l_Path As New GraphicsPath()
            l_Path.AddLines(New Point() {m_Anchor1, m_Break1, m_Break2, m_Anchor2})
            Using l_Pen As New Pen(Color.Black, HitTolerance * 2)
                Return l_Path.IsOutlineVisible(x, y, l_Pen)
            End Using
        End Using
    End Function

    ''' <summary>Draws the link, thicker when selected, with its arrow on Anchor2.</summary>
    Public Sub Draw(ByVal g As Graphics)
        Using l_Pen As New Pen(m_LinkColor, If(m_Selected, 3, 1))
            l_Pen.CustomEndCap = New AdjustableArrowCap(4, 4)
            g.DrawLines(l_Pen, New Point() {m_Anchor1, m_Break1, m_Break2, m_Anchor2})
        End Using
    End Sub
End Class

''' <summary>A click on a box of a VSDiagram1 (no handler reads the box, button or place).</summary>
Public Class VSDiagramBoxClicEventArgs
    Inherits EventArgs

    Public Sub New(ByVal p_Box As VSDiagramBox, ByVal p_Button As MouseButtons, ByVal p_Location As Point)
    End Sub
End Class

''' <summary>A click on a link of a VSDiagram1 (no handler reads the link, button or place).</summary>
Public Class VSDiagramLinkClicEventArgs
    Inherits EventArgs

    Public Sub New(ByVal p_Link As VSDiagramLink, ByVal p_Button As MouseButtons, ByVal p_Location As Point)
    End Sub
End Class
