''' <summary>
''' The rich text box of VSNotePad and of the program's note fields: a RichTextBox under this
''' library's name, all its behaviour being the base one.
''' </summary>
Public Class VSRichTextBox
    Inherits RichTextBox

    ''' <summary>Ends a string of images inserted in the text (VSNotePad joins its image tags with it).</summary>
    Public Const mc_keyToken As String = "<br>"
End Class
