''' <summary>
''' Changes how a click on an already-selected item behaves. WndProc remembers that item when the
''' left button goes down, and if the button is released with no mouse move in between, it clears
''' the selection and selects only that item; any WM_MOUSEMOVE forgets the remembered item.
''' GetLParamPoint unpacks the click position from lParam, taking the low 16 bits as X and the high
''' 16 bits as Y, so &amp;H00320014 gives (20, 50). Every message is still passed on to the base
''' ListView afterwards.
''' </summary>
Public Class VSListView

    Inherits ListView


    Private m_WndProcTestSelected As ListViewItem
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_MOUSEMOVE As Integer = &H200


    Public Sub New()

        configuration()

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub configuration()

    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_LBUTTONDOWN Then
            Dim point As Point = Me.GetLParamPoint(m)
            Dim item As ListViewItem = Me.GetItemAt(point.X, point.Y)
            If ((Not item Is Nothing) AndAlso item.Selected) Then
                Me.m_WndProcTestSelected = item
            End If
        Else
            If m.Msg = WM_LBUTTONUP Then
                If (Not Me.m_WndProcTestSelected Is Nothing) Then
                    Me.SelectedItems.Clear()
                    Me.m_WndProcTestSelected.Selected = True
                    Me.m_WndProcTestSelected = Nothing
                End If
            Else
                If m.Msg = WM_MOUSEMOVE Then
                    Me.m_WndProcTestSelected = Nothing
                End If
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    Private Function GetLParamPoint(ByRef m As Message) As Point
        Return New Point With {
            .X = (m.LParam.ToInt32 And &HFFFF),
            .Y = ((m.LParam.ToInt32 And &HFFFF0000) >> &H10)
        }
    End Function


End Class
