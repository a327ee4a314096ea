Imports System.Drawing.Printing

''' <summary>
''' The rich text box of VSNotePad and of the program's note fields: a RichTextBox under this
''' library's name, which can also print its text page by page.
''' </summary>
Public Class VSRichTextBox
    Inherits RichTextBox

    ''' <summary>Ends a string of images inserted in the text (VSNotePad joins its image tags with it).</summary>
    Public Const mc_keyToken As String = "<br>"

    ' Position in Text of the first character the next page prints.
    Private m_PrintPosition As Integer

    ''' <summary>
    ''' Prints on the page of e, inside its margins and in the box's font, as much of the text as
    ''' the page holds; HasMorePages tells whether text is left for another page. The text goes
    ''' without its rich formatting.
    ''' </summary>
    Public Sub Print(ByVal e As PrintPageEventArgs)
        Dim l_Text As String = Me.Text
        If m_PrintPosition >= l_Text.Length Then m_PrintPosition = 0
        Dim l_Rest As String = l_Text.Substring(m_PrintPosition)
        Dim l_Area As RectangleF = e.MarginBounds
        Dim l_Chars, l_Lines As Integer
        Using l_Format As New StringFormat(StringFormat.GenericTypographic)
            l_Format.Trimming = StringTrimming.Word
            e.Graphics.MeasureString(l_Rest, Me.Font, l_Area.Size, l_Format, l_Chars, l_Lines)
            Using l_Brush As New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString(l_Rest.Substring(0, l_Chars), Me.Font, l_Brush, l_Area, l_Format)
            End Using
        End Using
        m_PrintPosition += l_Chars
        e.HasMorePages = l_Chars > 0 AndAlso m_PrintPosition < l_Text.Length
        If Not e.HasMorePages Then m_PrintPosition = 0
    End Sub
End Class
