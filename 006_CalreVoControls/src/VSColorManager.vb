''' <summary>
''' Draws the pushed look of the small image buttons the boxes of this library carry (VSTextBox,
''' VSComboBox, VSDateTimeBox...), and their images when the button is disabled.
''' </summary>
Public Class VSColorManager
    Implements IDisposable

    ''' <summary>State a button is drawn in.</summary>
    Public Enum HighlightMode
        Pushed
    End Enum

    Private m_PushedBrush As New SolidBrush(SystemColors.ControlDark)
    Private m_BorderPen As New Pen(SystemColors.ControlDarkDark, 1.0F)

    ''' <summary>
    ''' Fills the button rectangle in the pushed colour and draws its border; p_Border False draws
    ''' the border one pixel inside the rectangle, so it stays within the button.
    ''' </summary>
    Public Sub DrawButtonHighlight(ByVal g As Graphics, ByVal p_Rect As Rectangle, ByVal p_Border As Boolean, ByVal p_Mode As HighlightMode)
        g.FillRectangle(m_PushedBrush, p_Rect)
        If p_Border Then
            g.DrawRectangle(m_BorderPen, p_Rect)
        Else
            g.DrawRectangle(m_BorderPen, p_Rect.X, p_Rect.Y, p_Rect.Width - 1, p_Rect.Height - 1)
        End If
    End Sub

    ''' <summary>Draws the image greyed, as a disabled button shows it, stretched to the rectangle.</summary>
    Public Sub DrawImageDisabled(ByVal g As Graphics, ByVal p_Image As Image, ByVal p_Rect As Rectangle, ByVal p_BackColor As Color)
        If p_Image Is Nothing Then Exit Sub
        Using l_Image As New Bitmap(p_Image, p_Rect.Size)
            ControlPaint.DrawImageDisabled(g, l_Image, p_Rect.X, p_Rect.Y, p_BackColor)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_PushedBrush.Dispose()
        m_BorderPen.Dispose()
    End Sub
End Class
