Public Class VsDataGridViewComboBoxColumn
    Inherits VSDataGridViewColumn

    Public Sub New()
        MyBase.New(New VsDataGridViewComboBoxCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is passed through unchecked. Any other template is accepted only if its type
            ' is VsDataGridViewComboBoxCell or derives from it.
            If value IsNot Nothing Then
                ' Ensure that the cell used for the template is a VsDataGridViewComboBoxCell.
                If Not GetType(VsDataGridViewComboBoxCell).IsAssignableFrom(value.[GetType]()) Then
                    Throw New InvalidCastException(ag.cge(24032))
                End If
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class
