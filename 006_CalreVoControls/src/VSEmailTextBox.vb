' Checks text typed into this VSTextBox variant against a case-insensitive regular expression.
' Non-blank text that fails is selected and a shared warning is shown; otherwise it is stored in
' BoxText, copied to the inner text box and returned by reference. The one-argument overload just
' calls the other with a discarded value.
Imports System.Text.RegularExpressions
Public Class VSEmailTextBox
    Inherits VSTextBox

    ''' <summary>
    ''' Shared across all instances, so setting Msg_IncorrectEmail changes the warning for every
    ''' box.
    ''' </summary>
    Private Shared _Msg_IncorrectEmail As String = ag.cge(19460)

    Public Sub New()
        MyBase.New()
    End Sub

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility _
    (System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_IncorrectEmail() As String
        Get
            Return _Msg_IncorrectEmail
        End Get
        Set(ByVal Value As String)
            _Msg_IncorrectEmail = Value
        End Set
    End Property

    Protected Overloads Overrides Function f_Valider_Saisie(ByVal p_Text As String) As Boolean
        Dim leValueNextControl As Object = Nothing
        Return f_Valider_Saisie(p_Text, leValueNextControl)
    End Function

    Protected Overloads Overrides Function f_Valider_Saisie(ByVal p_Text As String, _
                                                            ByRef p_Value As Object) As Boolean
        'http://www.regular-expressions.info/examples.html 
        'http://www.geekpedia.com/tutorial91_Validating-e-mail-addresses-with-Regular-Expressions.html

        Dim leRegex As New Regex(ag.cge(19579), RegexOptions.IgnoreCase)
        ' Blank or whitespace-only text skips the pattern check and is accepted.
        If p_Text.Trim.Length > 0 AndAlso _
           Not leRegex.IsMatch(p_Text) Then
            Me.txt_Box.Select(0, txt_Box.Text.Length)
            MsgBox(_Msg_IncorrectEmail, MsgBoxStyle.Exclamation, Me.LabelText)
            Return False
        ElseIf BoxText = p_Text Then
            Return True
        Else
            BoxText = p_Text
            MyBase.txt_Box.Text = BoxText
            p_Value = p_Text
            Return True
        End If
    End Function

End Class
