''' <summary>
''' Column whose cell template is limited to VsDataGridViewCheckBoxCell.
''' </summary>
Public Class VsDataGridViewCheckBoxColumn
    Inherits VSDataGridViewColumn

    Public Sub New()
        MyBase.New(New VsDataGridViewCheckBoxCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is passed through unchecked. Any other template is accepted only if its type
            ' is VsDataGridViewCheckBoxCell or derives from it, else InvalidCastException.
            If value IsNot Nothing Then
                ' Ensure that the cell used for the template is a VsDataGridViewCheckBoxCell.
                If Not GetType(VsDataGridViewCheckBoxCell).IsAssignableFrom(value.[GetType]()) Then
                    Throw New InvalidCastException(ag.cge(23950))
                End If
            End If
            MyBase.CellTemplate = value
        End Set
    End Property


End Class
