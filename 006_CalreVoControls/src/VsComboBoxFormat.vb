Imports System.Windows.Forms


''' <summary>
''' Combo box whose text is a .NET format string chosen through FormFormat. Left-button down and
''' double-click messages never reach the base ComboBox, so the mouse opens the dialog instead
''' of the drop-down list.
''' </summary>
Public Class VsComboBoxFormat
    Inherits ComboBox
    '
    ' Constants
    ' 

    Const WM_LBUTTONDOWN As Integer = &H201
    Const WM_LBUTTONDBLCLK As Integer = &H203
    ' 

    '
    ' Variables
    ' 
    Private mNullValue As String
    Private mFormat As String
    '

    Public Sub New()
        MyBase.New()
    End Sub
    '

    Private Sub ShowFormattingForm()
        ' The dialog starts from the last accepted null text and format. Cancel leaves both,
        ' and Text, untouched.
        Using frm As New FormFormat(mNullValue, mFormat)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                mNullValue = frm.NullValue
                mFormat = frm.Format
                ' For "(none)" the dialog returns Nothing, which leaves Text empty. In the grid
                ' editor this assignment raises TextChanged and flags the cell dirty.
                Me.Text = mFormat
            End If
        End Using
    End Sub
    '

    '
    ' Override processing of the window function so we can
    ' intercept messages sent to the window
    '
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' A click or double-click on the control
        ' displays the FormatForm.
        If m.Msg = WM_LBUTTONDBLCLK OrElse m.Msg = WM_LBUTTONDOWN Then
            ' Display the "Select Format" dialog
            Me.ShowFormattingForm()

        Else
            ' Let other messages pass through to the base message handler
            MyBase.WndProc(m)
        End If
    End Sub

    ' Summary:
    '     Releases the unmanaged resources used by the System.Windows.Forms.ComboBox and
    '     optionally releases the managed resources.
    '
    ' Parameters:
    '   disposing:
    '     true to release both managed and unmanaged resources; false to release only
    '     unmanaged resources.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class
