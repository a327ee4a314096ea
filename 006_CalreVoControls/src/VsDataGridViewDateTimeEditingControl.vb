' Editing control that hosts a VSDateTimeBox inside a DataGridView cell. The grid supplies its
' DataGridView, row index and cell style through the interface members, and reads the value back
' either as a DateTime or as text. Leaving the control or setting the formatted value marks the
' cell dirty through NotifyCurrentCellDirty. Enter and the vertical and page keys end the edit, so
' the grid commits what was entered.
Imports System.Drawing
Imports System.Windows.Forms


Public Class VsDataGridViewDateTimeEditingControl
    Inherits VSDateTimeBox
    Implements IDataGridViewEditingControl
#Region "Private variables"
    Protected rowIndex As Integer
    Protected dataGridView As DataGridView
    ''' <summary>
    ''' Set by RaiseValueChangedEvent and reset by the grid through EditingControlValueChanged.
    ''' </summary>
    Protected valueChanged As Boolean = False
#End Region
#Region "Public variables"
#End Region
#Region "Constructors, destructors"

#End Region
#Region "Override event procedures"
    ''' <summary>
    ''' Leaving the control after validation counts as an edit, so the cell is flagged dirty even
    ''' when the date is unchanged.
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        MyBase.OnValidated(e)
        Me.RaiseValueChangedEvent()
    End Sub
#End Region

#Region "Private event procedures"
    ''' <summary>
    ''' Requires EditingControlDataGridView to have been set, since it calls into the grid directly.
    ''' </summary>
    Private Sub RaiseValueChangedEvent()
        valueChanged = True
        dataGridView.NotifyCurrentCellDirty(True)
    End Sub
#End Region

    Public Overridable Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Time boxes report only a 24-hour time, for example "14:05:09". Other types use
        ' DateTime.ToString, whose layout follows the current culture.
        Select Case Me.BoxDataType
            Case eDateTimeBoxDataType.Time
                Return Me.BoxDate.ToString("HH:mm:ss")
            Case Else
                Return Me.BoxDate.ToString()
        End Select
    End Function

    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Left, Right, Home and End stay in the box for moving within the date. Enter and the
        ' vertical and page keys first validate and end the edit, then return False so the grid
        ' still handles the key, for example by moving to the next row.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Keys.Enter, Keys.Down, Keys.Up, Keys.PageDown, Keys.PageUp
                Me.Validate()
                Me.dataGridView.EndEdit()
                Return False
            Case Else
                Return False
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The style's colours go to the BoxForeColor and BoxBackColor properties rather than to the
    ''' control's own ForeColor and BackColor.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.BoxForeColor = dataGridViewCellStyle.ForeColor
        Me.BoxBackColor = dataGridViewCellStyle.BackColor
    End Sub


    Public Overloads Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Returns the DateTime itself, not text, unlike GetEditingControlFormattedValue.
            Return Me.BoxDate
        End Get
        Set(ByVal Value As Object)
            If Not Value Is Nothing Then
                ' The value goes through its text and CDate, which parses by the current culture.
                ' Nothing skips the assignment, but the cell is still marked dirty.
                Me.BoxDate = CDate(Value.ToString())
            End If
            Me.RaiseValueChangedEvent()
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndex
        End Get
        Set(ByVal Value As Integer)
            Me.rowIndex = Value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueChanged
        End Get
        Set(ByVal Value As Boolean)
            Me.valueChanged = Value
        End Set
    End Property

    Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridView
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridView)
            Me.dataGridView = Value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property

End Class
