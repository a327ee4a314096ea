''' <summary>
''' A parameter kept by name until the provider builds its own parameter from it.
''' </summary>
Public Class claBagParameter
    Public Name As String = ""
    Public Type As eDataType
    Public Column As String = ""
    Public Original As Boolean = False
End Class
