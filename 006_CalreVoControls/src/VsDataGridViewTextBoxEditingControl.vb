' Turns a VSTextBox into a DataGridView editing control, whose data type, text and width are set
' by VsDataGridViewTextBoxCell. A change is reported only when the box's validation stage runs:
' that sets the changed flag and calls NotifyCurrentCellDirty on the grid. The grid then reads
' Text through GetEditingControlFormattedValue when it commits the edit.
Imports System.Windows.Forms

Public Class VsDataGridViewTextBoxEditingControl
    Inherits VSTextBox
    Implements IDataGridViewEditingControl

    ' -----------------------------------------------------------------------------------------
    ' IMPLEMENTATION DE LA CLASSE IDataGridViewEditingControl
    ' EXTRAIT DU CODE SOURCE DE LA CLASSE : DataGrifViewTextBoxEditingControl
    ' [ Reflector ]
    ' -----------------------------------------------------------------------------------------
    Protected rowIndex As Integer
    Protected dataGridView As Windows.Forms.DataGridView
    Protected valueChanged As Boolean
    ' -----------------------------------------------------------------------------------------
    ' ANCIEN EVENEMENT NON OPERATIONNEL (CORRIGE A PRIORI EN NOVEMBRE 2007 PAR MICROSOFT)
    ' -----------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
        valueChanged = False
    End Sub

    ''' <summary>
    ''' The cell is marked dirty on validation rather than on each keystroke, so the grid sees the
    ''' edit once the box has validated.
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        EditingControlNotifyChanged()
    End Sub

    Private Sub EditingControlNotifyChanged()
        valueChanged = True
        ' Throws if EditingControlDataGridView has not been assigned first.
        dataGridView.NotifyCurrentCellDirty(True)
    End Sub

    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property

    Public Property EditingControlDataGridView() As Windows.Forms.DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridView
        End Get
        Set(ByVal value As Windows.Forms.DataGridView)
            dataGridView = value
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Reads and writes the box's Value, whereas GetEditingControlFormattedValue returns
            ' Text.
            Return Me.Value
        End Get
        Set(ByVal value As Object)
            Me.Value = value
            ' Assigning a value also marks the current cell dirty.
            EditingControlNotifyChanged()
        End Set
    End Property

    Public Overridable Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Modifiers are masked off. Only Left, Right, Home and End stay in the box, to move the
        ' caret; Up, Down, Enter, Tab and all other keys go to the grid.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Does nothing: selectAll is ignored, and the text is already loaded through BoxText by the
    ''' cell's InitializeEditingControl.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndex
        End Get
        Set(ByVal value As Integer)
            rowIndex = value
        End Set
    End Property

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Copies only the font and colours; the style's alignment, padding and format are not
        ' applied here.
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueChanged
        End Get
        Set(ByVal value As Boolean)
            valueChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on the Validated event. It sets the flag and calls the base class OnValidated directly,
    ''' which skips this class's override and its dirty notification.
    ''' </summary>
    Private Sub Me_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        valueChanged = True
        MyBase.OnValidated(System.EventArgs.Empty)
    End Sub


End Class
