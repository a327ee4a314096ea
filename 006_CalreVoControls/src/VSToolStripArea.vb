' Lays out and paints one clickable area of a VSToolStripAreaMenuItem: a text cell followed by an
' image cell, right-aligned inside the size that the parent passes in. Draw recomputes Bounds on
' every paint from that size and from the parent's shared text measurements. The parent then
' hit-tests mouse clicks against those Bounds. The fill and border depend on the parent's Checked,
' AreaIndex and DefaultIndex, so one area can show as pressed or as the default.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.ControlPaint

''' <exclude />
Public Class VSToolStripArea
    ''' <summary>
    ''' The owner, whose font, measured text size and selection state drive this area's layout and
    ''' colours.
    ''' </summary>
    Private m_Parent As VSToolStripAreaMenuItem
    ''' <summary>
    ''' This area's position in the parent's array, compared with AreaIndex and DefaultIndex to
    ''' choose the drawing style.
    ''' </summary>
    Private m_btnIndex As Integer
    Private m_btnText As String
    Private m_btnImage As Image
    Private m_btnBounds As Rectangle
    Private m_btnTextBounds As Rectangle
    Private m_btnImageBounds As Rectangle
    Private m_btnTextFont As Font
    Private m_btnTextFormat As StringFormat

    ''' <summary>
    ''' The text font starts as the parent's Font. The text is left-aligned, centred vertically,
    ''' kept on one line and trimmed with an ellipsis.
    ''' </summary>
    Public Sub New(ByVal p_Parent As VSToolStripAreaMenuItem, ByVal p_Index As Integer)
        m_Parent = p_Parent
        m_btnIndex = p_Index
        m_btnTextFont = m_Parent.Font
        m_btnText = ""
        m_btnTextBounds = New Rectangle(0, 0, 0, 0)
        m_btnImageBounds = New Rectangle(0, 0, 0, 0)
        m_btnTextFormat = New StringFormat
        With m_btnTextFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With
    End Sub
    Public Property Image() As Image
        Get
            Return m_btnImage
        End Get
        Set(ByVal Value As Image)
            m_btnImage = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return m_btnText
        End Get
        Set(ByVal Value As String)
            m_btnText = Value
        End Set
    End Property
    Public Property Bounds() As Rectangle
        Get
            Return m_btnBounds
        End Get
        Set(ByVal Value As Rectangle)
            m_btnBounds = Value
        End Set
    End Property
    Public Property Font() As Font
        Get
            Return m_btnTextFont
        End Get
        Set(ByVal Value As Font)
            m_btnTextFont = Value
        End Set
    End Property

    Public Sub Draw(ByVal g As Graphics, ByVal p_ItemSize As Size)
        Dim iScope As Size
        Dim iTxtBrush As New SolidBrush(Color.Black)
        Dim iPen As Pen = Nothing
        Dim iBrush As SolidBrush = Nothing
        If m_btnImage Is Nothing Then
            ' Without an image, the image cell becomes a square 2 px smaller than the item height.
            iScope = New Size(p_ItemSize.Height - 2, p_ItemSize.Height - 2)
        Else
            iScope = m_btnImage.Size()
        End If
        ' Layout runs from right to left. For a 200x24 item with no image and a shared text width
        ' of 50, the image cell is 22x22 at (174,1). The text cell then starts at 174-50-7=117 and
        ' is 54 wide, and Bounds runs from 115 to 198, 22 high.
        m_btnImageBounds.X = p_ItemSize.Width - iScope.Width - 4
        m_btnImageBounds.Y = (p_ItemSize.Height - iScope.Height) \ 2
        m_btnImageBounds.Width = iScope.Width
        m_btnImageBounds.Height = iScope.Height
        ' The text cell uses the parent's widest text instead of this area's own, so both areas
        ' get text cells of equal width.
        m_btnTextBounds.X = m_btnImageBounds.X - m_Parent.btnTextWidth - 7
        m_btnTextBounds.Y = (p_ItemSize.Height - m_Parent.btnTextHeight) \ 2
        m_btnTextBounds.Width = m_Parent.btnTextWidth + 4
        m_btnTextBounds.Height = m_Parent.btnTextHeight
        m_btnBounds.X = m_btnTextBounds.X - 2
        m_btnBounds.Y = 0
        m_btnBounds.Width = p_ItemSize.Width - m_btnBounds.X - 2
        m_btnBounds.Height = p_ItemSize.Height - 2
        'Drawing -----------
        If m_Parent.Checked Then
            If m_btnIndex = m_Parent.AreaIndex Then
                ' Bouton appuyé
                iBrush = New SolidBrush(Color.FromArgb(255, 192, 111))
                g.FillRectangle(iBrush, m_btnBounds)
                iPen = New Pen(Color.Black, 1)
                g.DrawRectangle(iPen, m_btnBounds)
                iBrush.Dispose()
                iPen.Dispose()
            Else
                ' Bouton relaché
                iPen = New Pen(Color.LightGray, 1)
                g.DrawRectangle(iPen, m_btnBounds)
                iPen.Dispose()
            End If
        Else
            If m_btnIndex = m_Parent.DefaultIndex Then
                ' Bouton Actif
                iBrush = New SolidBrush(Color.Bisque)
                g.FillRectangle(iBrush, m_btnBounds)
                iBrush.Dispose()
            End If
            iPen = New Pen(Color.LightGray, 1)
            g.DrawRectangle(iPen, m_btnBounds)
            iPen.Dispose()
        End If

        'Text -----------
        g.DrawString(m_btnText, m_btnTextFont, iTxtBrush, m_btnTextBounds, m_btnTextFormat)

        'Image -----------
        If m_btnImage Is Nothing Then
            ' A missing image is shown as an empty square with a black outline in the image cell.
            iPen = New Pen(Color.Black, 1)
            g.DrawRectangle(iPen, m_btnImageBounds)
            iPen.Dispose()
        Else
            g.DrawImage(m_btnImage, m_btnImageBounds)
        End If
        iTxtBrush.Dispose()
    End Sub
End Class
