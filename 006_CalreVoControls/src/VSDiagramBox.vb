''' <summary>
''' A box of a VSDiagram1: a five-label box placed on a level of the diagram, which counts the
''' links and stacked boxes hanging on it and keeps the anchor points its links start or end at.
''' The diagram and key it is built with are read by nothing and are not kept.
''' </summary>
Public Class VSDiagramBox
    Inherits VS5LabelsBaseBox

    Private m_Level As Integer
    Private m_Id_Box As Integer
    Private m_Id_Box_StackHeader As Integer
    Private m_NbBoxesStack As Integer
    Private m_NbLinksIn As Integer
    Private m_NbLinksOut As Integer
    Private m_AnchorSpacingIn As Integer
    Private m_AnchorSpacingOut As Integer
    Private m_LinkAnchorIn As Integer
    Private m_LinkAnchorOut As Integer
    Private m_LinkBreakHeight As Integer
    Private m_Symetry As Integer

    Public Sub New(ByVal p_Diagram As VSDiagram1, ByVal p_Key As String, ByVal p_Level As Integer, ByVal p_Id_Box As Integer)
        MyBase.New()
        m_Level = p_Level
        m_Id_Box = p_Id_Box
    End Sub

    Public ReadOnly Property Level() As Integer
        Get
            Return m_Level
        End Get
    End Property

    Public ReadOnly Property Id_Box() As Integer
        Get
            Return m_Id_Box
        End Get
    End Property

    ''' <summary>Id of the box heading the stack this box belongs to.</summary>
    Public Property Id_Box_StackHeader() As Integer
        Get
            Return m_Id_Box_StackHeader
        End Get
        Set(ByVal value As Integer)
            m_Id_Box_StackHeader = value
        End Set
    End Property

    Public ReadOnly Property NbBoxesStack() As Integer
        Get
            Return m_NbBoxesStack
        End Get
    End Property

    Public ReadOnly Property NbLinksIn() As Integer
        Get
            Return m_NbLinksIn
        End Get
    End Property

    Public ReadOnly Property NbLinksOut() As Integer
        Get
            Return m_NbLinksOut
        End Get
    End Property

    Public Sub IncBoxesStack()
        m_NbBoxesStack += 1
    End Sub

    Public Sub IncLinksIn()
        m_NbLinksIn += 1
    End Sub

    Public Sub IncLinksOut()
        m_NbLinksOut += 1
    End Sub

    ''' <summary>The links to stacked boxes are not counted: the layout reads no such count.</summary>
    Public Sub IncStackLinksIn()
    End Sub

    Public Sub IncStackLinksOut()
    End Sub

    ''' <summary>Horizontal step between the anchors of the incoming links.</summary>
    Public Property AnchorSpacingIn() As Integer
        Get
            Return m_AnchorSpacingIn
        End Get
        Set(ByVal value As Integer)
            m_AnchorSpacingIn = value
        End Set
    End Property

    ''' <summary>Horizontal step between the anchors of the outgoing links.</summary>
    Public Property AnchorSpacingOut() As Integer
        Get
            Return m_AnchorSpacingOut
        End Get
        Set(ByVal value As Integer)
            m_AnchorSpacingOut = value
        End Set
    End Property

    ''' <summary>Offset from the box's left of the anchor the next incoming link takes.</summary>
    Public Property LinkAnchorIn() As Integer
        Get
            Return m_LinkAnchorIn
        End Get
        Set(ByVal value As Integer)
            m_LinkAnchorIn = value
        End Set
    End Property

    ''' <summary>Offset from the box's left of the anchor the next outgoing link takes.</summary>
    Public Property LinkAnchorOut() As Integer
        Get
            Return m_LinkAnchorOut
        End Get
        Set(ByVal value As Integer)
            m_LinkAnchorOut = value
        End Set
    End Property

    ''' <summary>Distance from the box of the horizontal part of its links.</summary>
    Public Property LinkBreakHeight() As Integer
        Get
            Return m_LinkBreakHeight
        End Get
        Set(ByVal value As Integer)
            m_LinkBreakHeight = value
        End Set
    End Property

    ''' <summary>Position of the box against the middle of its level (0: the middle box).</summary>
    Public Property Symetry() As Integer
        Get
            Return m_Symetry
        End Get
        Set(ByVal value As Integer)
            m_Symetry = value
        End Set
    End Property

    ''' <summary>True to show the box's help tip when it is clicked; nothing sets it.</summary>
    Public ReadOnly Property HelpTextEnabled As Boolean
End Class
