''' <summary>Colours of the themed borders the controls of this library draw.</summary>
Public NotInheritable Class VSThemedColors
    Private Sub New()
    End Sub

    ''' <summary>Border of tool areas and of the selected tab.</summary>
    Public Shared ReadOnly Property ToolBorder() As Color
        Get
            Return SystemColors.ControlDark
        End Get
    End Property
End Class
