''' <summary>
''' Cancellable event arguments that also carry a read-only Value object; the parameterless
''' constructor leaves Cancel False and Value Nothing.
''' </summary>
Public Class VSCancelEventArgs

    Inherits System.ComponentModel.CancelEventArgs

    Private _value As Object


    Public Sub New()
    End Sub

    Public Sub New(ByVal Cancel As Boolean, ByVal Value As Object)

        MyBase.New(Cancel)
        _value = Value

    End Sub

    Public ReadOnly Property Value As Object
        Get
            Return _value
        End Get
    End Property

End Class
