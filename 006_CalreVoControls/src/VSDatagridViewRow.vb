''' <summary>
''' A grid row that uses a VSDataGridViewRowHeaderCell header and casts its header, cells and owning
''' grid to the VS types. It keeps its own selection flag, set together with the base Selected, and
''' a Copied flag. GetFirstVisibleCell scans columns by index for the first selectable, visible
''' cell.
''' </summary>
Public Class VSDataGridViewRow
    Inherits DataGridViewRow
    Private mb_Selected As Boolean = False
    Private mb_Copied As Boolean

    Public Sub New()
        MyBase.New()

        Me.HeaderCell = New VSDataGridViewRowHeaderCell
    End Sub

    ''' <summary>
    ''' Disposes the header, then one cell per grid column; a row not attached to a grid leaves its
    ''' cells alone.
    ''' </summary>
    Public Overloads Sub Dispose()
        Me.HeaderCell.Dispose()
        Me.HeaderCell = Nothing
        If Not Me.VsDataGridView Is Nothing Then
            Dim i As Integer
            For i = 0 To Me.VsDataGridView.Columns.Count - 1
                Me.Cells(i).Dispose()
            Next
        End If
    End Sub

    Public Overloads Property HeaderCell() As VSDataGridViewRowHeaderCell
        Get
            Return DirectCast(MyBase.HeaderCell, VSDataGridViewRowHeaderCell)
        End Get
        Set(ByVal Value As VSDataGridViewRowHeaderCell)
            MyBase.HeaderCell = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the local copy, so a change the grid makes to the base Selected is not
    ''' seen here.
    ''' </summary>
    Public Overloads Property Selected() As Boolean
        Get
            Return mb_Selected
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Selected = Value
            mb_Selected = Value
        End Set
    End Property

    Default Public Overloads ReadOnly Property Cells(ByVal p_intColumn As Integer) As VsDataGridViewCell
        Get
            Return DirectCast(MyBase.Cells(p_intColumn), VsDataGridViewCell)
        End Get
    End Property

    Public ReadOnly Property VsDataGridView() As VSDataGridView
        Get
            Return DirectCast(MyBase.DataGridView, VSDataGridView)
        End Get
    End Property

    Public Property Copied() As Boolean
        Get
            Return mb_Copied
        End Get
        Set(ByVal Value As Boolean)
            mb_Copied = Value
        End Set
    End Property

    Public Function GetFirstVisibleCell() As VsDataGridViewCell
        ' Returns Nothing when no column is both selectable and visible, as with a grid that has
        ' no columns.
        For i As Integer = 0 To Me.DataGridView.ColumnCount - 1
            If Me.VsDataGridView.Columns(i).Selectable AndAlso Me.Cells(i).Visible Then
                Return Me.Cells(i)
            End If
        Next
        Return Nothing
    End Function

End Class
