' Defines a drawable rectangular box with colors and a selection state, and a subclass that draws
' up to five single-line texts inside it. The base Draw fills the rectangle and then outlines it.
' The subclass Draw runs the base Draw first and then DrawText, which lays each line in its own
' row. For each line, DrawText asks the overridable FormatText for the text, and FormatText also
' sets the brush used to draw it. Copy and Clone duplicate boxes, and Dispose releases the
' subclass's font, brush and string format.
Imports System.Drawing.Drawing2D

Public Class VSBaseBox
    Implements ICloneable

    ''' <summary>
    ''' Default geometry is a 150 by 50 box at the origin.
    ''' </summary>
    Private m_boxRect As Rectangle = New Rectangle(0, 0, 150, 50)
    Private m_selected As Boolean = False
    Private m_backColor As Color = Color.White
    Private m_borderColor As Color = Color.Black
    Private m_selectedBorderColor As Color = Color.Blue
    Private m_containerBackColor As Color = Drawing.Color.White

    Public Overridable Sub Copy(ByVal p_Source As VSBaseBox)
        m_boxRect = p_Source.Rect
        m_selected = p_Source.Selected
        m_backColor = p_Source.BackColor
        m_borderColor = p_Source.BorderColor
        m_selectedBorderColor = p_Source.SelectedBorderColor
        m_containerBackColor = p_Source.ContainerBackColor
    End Sub

    ''' <summary>
    ''' Rectangle and Color are structures, so the clone's geometry and colors are independent
    ''' values; the subclass overrides this to build its own type.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Dim v_Clone As New VSBaseBox
        v_Clone.Copy(Me)
        Return v_Clone
    End Function


    'border color used when the box is selected
    Public Property SelectedBorderColor() As Color
        Get
            Return m_selectedBorderColor
        End Get
        Set(ByVal value As Color)
            m_selectedBorderColor = value
        End Set
    End Property

    'the box rectangle
    Public Property Rect() As Rectangle
        Get
            Return m_boxRect
        End Get
        Set(ByVal value As Rectangle)
            m_boxRect = value
        End Set
    End Property

    Public ReadOnly Property SelectionRect() As Rectangle
        Get
            ' Grows the box by 7 pixels on every side, so a 150x50 box at (0,0) gives a 164x64
            ' rectangle at (-7,-7).
            Return Rectangle.Inflate(m_boxRect, 7, 7)

        End Get
    End Property

    'top X, Y, width and height
    Public Property X() As Integer
        Get
            Return m_boxRect.X
        End Get
        Set(ByVal value As Integer)
            ' Assigning through the field changes the stored rectangle; doing the same through the
            ' Rect property would only change a returned copy of the structure.
            m_boxRect.X = value
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Return m_boxRect.Y
        End Get
        Set(ByVal value As Integer)
            m_boxRect.Y = value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return m_boxRect.Width
        End Get
        Set(ByVal value As Integer)
            m_boxRect.Width = value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Return m_boxRect.Height
        End Get
        Set(ByVal value As Integer)
            m_boxRect.Height = value
        End Set
    End Property

    'box background color
    Public Property BackColor() As Color
        Get
            Return m_backColor
        End Get
        Set(ByVal value As Color)
            m_backColor = value
        End Set
    End Property

    'background color of the container holding the box
    Public Property ContainerBackColor() As Color
        Get
            Return m_containerBackColor
        End Get
        Set(ByVal value As Color)
            m_containerBackColor = value
        End Set
    End Property

    'box border color
    Public Property BorderColor() As Color
        Get
            Return m_borderColor
        End Get
        Set(ByVal value As Color)
            m_borderColor = value
        End Set
    End Property

    'public property to set and ask whether the box has been selected
    Public Property Selected() As Boolean
        Get
            Return m_selected
        End Get
        Set(ByVal value As Boolean)
            m_selected = value
        End Set
    End Property

    'draw method generic method
    Public Overridable Sub Draw(ByVal g As Graphics)
        'box fill
        Dim boxbrush As SolidBrush = New SolidBrush(m_backColor)
        ' The fill comes before the border, so the border stays visible on top of it.
        g.FillRectangle(boxbrush, m_boxRect)

        'draw border
        If m_selected Then
            'selected box is drawn with a thick border in the selected border color
            Dim rect As New Rectangle
            Dim pen As New Pen(m_selectedBorderColor, 3)
            ' The four assignments make rect the same as m_boxRect; only the pen differs from the
            ' unselected case.
            rect.X = m_boxRect.X
            rect.Y = m_boxRect.Y
            rect.Width = m_boxRect.Width
            rect.Height = m_boxRect.Height
            g.DrawRectangle(pen, rect)
            pen.Dispose()
        ElseIf Not (m_borderColor.Equals(m_backColor)) Then
            'if border is not same as background box then draw box border
            Dim pen As New Pen(m_borderColor, 1)
            g.DrawRectangle(pen, m_boxRect)
            pen.Dispose()
        End If
        boxbrush.Dispose()
    End Sub

End Class

Public Class VS5LabelsBaseBox
    Inherits VSBaseBox

    ''' <summary>
    ''' Number of rows DrawText draws; the setter keeps it between 1 and 5.
    ''' </summary>
    Private m_textLines As Integer = 2
    ''' <summary>
    ''' Declared with upper bound 4, so it holds five lines, indexed 0 to 4.
    ''' </summary>
    Private m_text(4) As String
    Private m_font As System.Drawing.Font
    Private m_foreColor As System.Drawing.Color
    Private m_textAlign As System.Drawing.StringAlignment
    ''' <summary>
    ''' Stays Nothing until FormatText or Copy assigns it; DrawText calls FormatText before each
    ''' DrawString, so the brush is set by then.
    ''' </summary>
    Private m_textBrush As SolidBrush
    Private m_leftMargin As Integer

    ''' <summary>
    ''' One brush reused for every line; FormatText recolors it instead of creating a new one.
    ''' </summary>
    Private m_textBrushBase As SolidBrush
    Private m_stringFormat As StringFormat


    Public Sub New()
        MyBase.New()
        ' Every line starts as an empty string, so unset lines draw nothing.
        For i As Integer = 0 To m_text.GetUpperBound(0)
            m_text(i) = ""
        Next
        m_foreColor = System.Drawing.Color.Black
        m_font = New Font("Arial", 10)
        m_textBrushBase = New SolidBrush(System.Drawing.Color.Black)
        m_leftMargin = 2
        m_stringFormat = New StringFormat()
        m_textAlign = StringAlignment.Near
        With m_stringFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            ' With NoWrap and ellipsis trimming, each line stays on one row and is cut with an
            ' ellipsis when it is wider than the row.
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With
    End Sub

    ''' <summary>
    ''' Shadows rather than Overrides, so a call through a VSBaseBox reference runs only the base
    ''' Copy; the string format and base brush are not copied and keep the ones from the
    ''' constructor.
    ''' </summary>
    Public Shadows Sub Copy(ByVal p_Source As VS5LabelsBaseBox)
        MyBase.Copy(p_Source)

        m_textLines = p_Source.TextLines
        For i As Integer = 0 To m_text.GetUpperBound(0)
            m_text(i) = p_Source.Text(i)
        Next
        Dim v_oldFont As Font = m_font
        ' Builds a separate Font from the source's font, so each box owns its own font. The old
        ' font is disposed unless it is the very object the source holds.
        m_font = New Font(p_Source.Font, p_Source.Font.Style)
        If Not (v_oldFont Is Nothing) AndAlso Not (v_oldFont Is p_Source.Font) Then v_oldFont.Dispose()
        m_foreColor = p_Source.ForeColor
        m_textAlign = p_Source.TextAlignment
        ' The brush reference is shared with the source, not duplicated.
        m_textBrush = p_Source.TextBrush
        m_leftMargin = p_Source.LeftMargin
    End Sub

    Public Overrides Function Clone() As Object
        Dim v_Clone As New VS5LabelsBaseBox
        v_Clone.Copy(Me)
        Return v_Clone
    End Function

    Public Sub Dispose()
        m_textBrushBase.Dispose()
        If Not (m_font Is Nothing) Then m_font.Dispose()
        If Not (Me.m_stringFormat Is Nothing) Then m_stringFormat.Dispose()
    End Sub

    'amount of text lines that will be draw inside box
    Public Property TextLines() As Integer
        Get
            Return m_textLines
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 5 are ignored and the previous count is kept.
            If value >= 1 And value < 6 Then
                m_textLines = value
            End If
        End Set
    End Property

    'array of texts to show inside text
    Default Public Property Text(ByVal Index As Integer) As String
        Get
            ' The getter has no range check, so an index outside 0 to 4 raises the array's
            ' IndexOutOfRangeException.
            Return m_text(Index)
        End Get
        Set(ByVal Value As String)
            ' Out-of-range writes are silently dropped.
            If Index >= 0 And Index < 5 Then
                m_text(Index) = Value
            End If
        End Set
    End Property

    'Text font
    Public Property Font() As Font
        Get
            Return m_font
        End Get
        Set(ByVal Value As Font)
            m_font = Value
        End Set
    End Property

    'Text alignment
    Public Property TextAlignment() As StringAlignment
        Get
            Return Me.m_textAlign
        End Get
        Set(ByVal Value As StringAlignment)
            Me.m_textAlign = Value
        End Set
    End Property

    'text color
    Public Overridable Property ForeColor() As System.Drawing.Color
        Get
            Return m_foreColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_foreColor = Value
        End Set
    End Property

    Public Property TextBrush() As SolidBrush
        Get
            Return m_textBrush
        End Get
        Set(ByVal Value As SolidBrush)
            m_textBrush = Value
        End Set
    End Property

    'space between box left border and text
    Public Property LeftMargin() As Integer
        Get
            Return m_leftMargin
        End Get
        Set(ByVal Value As Integer)
            m_leftMargin = Value
        End Set
    End Property

    'private method to draw texts
    Private Sub DrawText(ByVal g As Graphics)
        Dim l_line As String 'donde se guardara temporalmente la linea de texto a dibujar
        Dim nRect As New Rectangle
        Dim i As Integer

        ' Horizontal alignment is reapplied on every draw, so TextAlignment changes take effect;
        ' each row's text is centered vertically.
        m_stringFormat.Alignment = m_textAlign
        m_stringFormat.LineAlignment = StringAlignment.Center


        ' Each row starts LeftMargin in from the box and leaves 2 pixels on the right. With X=0,
        ' Width=150 and margin 2, the row is 146 wide starting at X=2.
        nRect.X = Rect.X + Me.m_leftMargin
        nRect.Width = Rect.Width - Me.m_leftMargin - 2
        nRect.Height = Font.Height + 2

        For i = 0 To (Me.m_textLines - 1)
            l_line = Me.FormatText(m_text(i), i)
            ' Rows are stacked Font.Height+2 apart with a 1-pixel top offset. If Font.Height were
            ' 16 and Rect.Y were 0, the rows would start at 1, 19, 37 and so on. Nothing limits
            ' the rows to the box height.
            nRect.Y = i * (Font.Height + 2) + Rect.Y + 1
            g.DrawString(l_line, Font, m_textBrush, nRect, Me.m_stringFormat)
        Next i
    End Sub


    'draw method
    'draws the box and then its text lines
    Public Overrides Sub Draw(ByVal g As Graphics)
        ' The base fill and border come first, so the text is painted over them.
        MyBase.Draw(g)
        DrawText(g)
    End Sub

    'format the text in string

    Protected Overridable Function FormatText(ByVal p_Text As String, ByVal p_Line As Integer) As String
        ' The shared brush is reset to ForeColor on every call, so an override can change the text
        ' or color per line without the change carrying over to later lines.
        m_textBrushBase.Color = m_foreColor
        m_textBrush = m_textBrushBase
        Return p_Text
    End Function
End Class
