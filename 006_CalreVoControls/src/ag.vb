''' <summary>
''' Stand-in for the helper that turned the hidden strings of this library back into text. It
''' decodes nothing: each call gives a neutral placeholder made of the string's number.
''' </summary>
Friend NotInheritable Class ag
    Friend Shared Function cge(ByVal n As Integer) As String
        Return "[" & n.ToString() & "]"
    End Function
End Class

''' <summary>
''' The shared words and the messages of the controls, which are strings of the same hidden table:
''' both go through the stand-in ag.cge, so they give placeholders as well.
''' </summary>
Friend Module HiddenStrings
    Friend Function SharedWord(ByVal n As Integer) As String
        Return ag.cge(n)
    End Function

    Friend Function LMsg(ByVal n As Integer) As String
        Return ag.cge(n)
    End Function
End Module
