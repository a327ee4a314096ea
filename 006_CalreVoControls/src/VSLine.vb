''' <summary>
''' A line drawn across the control, through its middle: along its longer side in ForeColor
''' (VS_SIMPLE), etched in the control's shadow and highlight colours (VSLine_STYLE_3d), or always
''' horizontal (Horizontal).
''' </summary>
Public Class VSLine
    Inherits Control

    ''' <summary>
    ''' Horizontal draws a horizontal line even when the control is taller than it is wide. The
    ''' other two styles follow the longer side.
    ''' </summary>
    Public Enum VSLine_STYLE
        VS_SIMPLE
        VSLine_STYLE_3d
        Horizontal
    End Enum

    Private m_Style As VSLine_STYLE = VSLine_STYLE.VS_SIMPLE

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints the whole control on resize, so the line stays centred.
        ' SupportsTransparentBackColor allows a Transparent BackColor.
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        TabStop = False
    End Sub

    Public Property Style() As VSLine_STYLE
        Get
            Return m_Style
        End Get
        Set(ByVal value As VSLine_STYLE)
            m_Style = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' A square or wider control gets a horizontal line. For example, 100 by 4 draws at y = 2,
        ' while 4 by 100 draws vertically at x = 2 unless the style is Horizontal.
        Dim l_Horizontal As Boolean = (m_Style = VSLine_STYLE.Horizontal) OrElse Width >= Height
        Dim x As Integer = Width \ 2
        Dim y As Integer = Height \ 2
        ' The etched look ignores ForeColor: a dark line with a light line one pixel below it, or
        ' to its right.
        If m_Style = VSLine_STYLE.VSLine_STYLE_3d Then
            If l_Horizontal Then
                e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Width - 1, y)
                e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, Width - 1, y + 1)
            Else
                e.Graphics.DrawLine(SystemPens.ControlDark, x, 0, x, Height - 1)
                e.Graphics.DrawLine(SystemPens.ControlLightLight, x + 1, 0, x + 1, Height - 1)
            End If
        Else
            Using l_Pen As New Pen(ForeColor)
                If l_Horizontal Then
                    e.Graphics.DrawLine(l_Pen, 0, y, Width - 1, y)
                Else
                    e.Graphics.DrawLine(l_Pen, x, 0, x, Height - 1)
                End If
            End Using
        End If
    End Sub
End Class
