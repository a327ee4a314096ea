Imports System
Imports System.Windows.Forms

''' <summary>
''' Column whose cells all use VsDataGridViewFormatCell, which the constructor sets as the
''' template.
''' </summary>
Public Class VsDataGridViewFormatColumn
    Inherits DataGridViewColumn
    '
    ' Constructors
    '
    Public Sub New()
        MyBase.New(New VsDataGridViewFormatCell())
    End Sub
    '
    ' Summary:
    '     Gets or sets the column's cell template.
    '
    ' Returns:
    '     A System.Windows.Forms.DataGridViewCell that represents the template used
    '     to create new cells, or null if this column has no cell template.
    '
    ' Exceptions:
    '   System.InvalidCastException:
    '     The System.Windows.Forms.DataGridViewColumn.CellTemplate value is not a System.Windows.Forms.DataGridViewCell derived type.
    '
    '   System.ArgumentException:
    '     The caller is trying to change the System.Windows.Forms.DataGridViewColumn.CellTemplate
    '     value for a column that belongs to a System.Windows.Forms.DataGridView control
    '     that already has rows.
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(value As DataGridViewCell)
            ' Nothing goes to the base unchecked. Any other template must pass the type test,
            ' or InvalidCastException is thrown before the base template changes.
            If value IsNot Nothing Then
                Dim T As Type = value.[GetType]()
                If Not GetType(VsDataGridViewFormatCell).IsAssignableFrom(T) Then
                    Throw New System.InvalidCastException("Must be a VsDataGridViewFormatCell")
                End If
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class
