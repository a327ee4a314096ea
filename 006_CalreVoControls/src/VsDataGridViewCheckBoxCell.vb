' Boolean grid cell that shows its value either as an image from the owning column's image lists
' or as a themed check box, and edits it through VsDataGridViewCheckBoxEditingControl.
' GetFormattedValue hands the raw value through unchanged, so Paint tests the stored Boolean or
' DBNull itself. When editing starts, InitializeEditingControl aligns the editing control and
' copies the cell value into its Checked state. ParseFormattedValue later reads Checked back from
' the same control, so both depend on the grid's current editing control being the type that
' EditType requests.
Imports System.Windows.Forms.VisualStyles

Public Class VsDataGridViewCheckBoxCell
    Inherits VsDataGridViewCell
    Implements IDataGridViewEditingCell

    Public Sub New()

        Me.Style.Format = String.Empty

    End Sub

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object

        ' There is no conversion to text and the base formatting is bypassed, so Paint receives
        ' the Boolean or DBNull both as value and as formattedValue.
        Return value

    End Function

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        Dim s As Object = Nothing
        ' The cast result is used without a Nothing check. EditType makes the grid create this
        ' control type for the cell.
        Dim ctl As VsDataGridViewCheckBoxEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewCheckBoxEditingControl)

        ctl.CheckAlign = dataGridViewCellStyle.Alignment
        ' Left alignments get 2 pixels of left padding and right alignments 2 pixels of right
        ' padding, which keeps the box 2 pixels in from that edge. Centre alignments and NotSet
        ' get no padding.
        Select Case dataGridViewCellStyle.Alignment
            Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                ctl.Padding = New Padding(2, 0, 0, 0)
            Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                ctl.Padding = New Padding(0, 0, 2, 0)
            Case Else
                ctl.Padding = New Padding(0, 0, 0, 0)
        End Select

        Try
            ' A negative rowIndex has no real row behind it, so False is used. Any exception while
            ' reading Value also falls back to False.
            If rowIndex >= 0 Then
                s = Value
            Else
                s = False
            End If
        Catch ex As Exception
            s = False
        End Try

        ' AndAlso keeps CBool from seeing DBNull, which therefore counts as unchecked. If this
        ' flips Checked, the editing control's OnCheckedChanged writes the value into the current
        ' cell and marks it dirty.
        ctl.Checked = Not IsDBNull(s) AndAlso CBool(s)

    End Sub

    Public Overrides Sub PositionEditingControl(ByVal setLocation As Boolean, ByVal setSize As Boolean, ByVal cellBounds As System.Drawing.Rectangle, ByVal cellClip As System.Drawing.Rectangle, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal singleVerticalBorderAdded As Boolean, ByVal singleHorizontalBorderAdded As Boolean, ByVal isFirstDisplayedColumn As Boolean, ByVal isFirstDisplayedRow As Boolean)
        MyBase.PositionEditingControl(setLocation, setSize, cellBounds, cellClip, cellStyle, singleVerticalBorderAdded, singleHorizontalBorderAdded, isFirstDisplayedColumn, isFirstDisplayedRow)
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(VsDataGridViewCheckBoxEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Boolean)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return False

        End Get
    End Property

    ''' <summary>
    ''' The formatted value and both converters are ignored, and the committed value is the editing
    ''' control's Checked. This only works while that control is the grid's editing control.
    ''' </summary>
    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object

        Return TryCast(DataGridView.EditingControl, VsDataGridViewCheckBoxEditingControl).Checked

    End Function


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        ' The base paint draws the background, borders and selection colour. The image or check
        ' box below is drawn on top of it.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

        Dim cbState As CheckBoxState
        Dim index As Integer = -1
        Dim img As Image = Nothing

        ' DBNull and False both give the unchecked state.
        If Not IsDBNull(value) AndAlso CBool(value) = True Then
            cbState = CheckBoxState.CheckedNormal
        Else
            cbState = CheckBoxState.UncheckedNormal
        End If

        ' With two or more images, image 1 shows checked and image 0 unchecked. With a single
        ' image, a checked cell shows image 0 and an unchecked one returns here with only the base
        ' painting. The index stays -1 when the column has no image list or an empty one, which
        ' selects the check-box drawing further down.
        If OwningColumn.ListeImage IsNot Nothing AndAlso OwningColumn.ListeImage.Images.Count > 0 Then
            If OwningColumn.ListeImage.Images.Count > 1 Then
                If cbState = CheckBoxState.CheckedNormal Then
                    index = 1
                Else
                    index = 0
                End If
            Else
                If cbState = CheckBoxState.UncheckedNormal Then Return
                index = 0
            End If

            ' A selected cell uses the selection list only when that list has an image at the same
            ' index; otherwise it falls back to the normal list.
            If (cellState And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected AndAlso OwningColumn.ListeImageSelection IsNot Nothing AndAlso OwningColumn.ListeImageSelection.Images.Count > index Then
                img = OwningColumn.ListeImageSelection.Images(index)
            Else
                img = OwningColumn.ListeImage.Images(index)
            End If
        End If


        If index > -1 Then
            ' The cell's own alignment wins, and NotSet defers to the column's TextAlignment.
            ' Images are always placed 2 pixels below the cell top, whatever the vertical part of
            ' the alignment.
            If Style.Alignment <> DataGridViewContentAlignment.NotSet Then
                Select Case Style.Alignment
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                        ' Centring example: X 100, Width 61 and an image 16 wide give CInt(100 +
                        ' 30.5 - 8) = CInt(122.5), which rounds to even, 122.
                        graphics.DrawImage(img, New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - img.Width \ 2), cellBounds.Y + 2))
                    Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                        graphics.DrawImage(img, New Point(cellBounds.X + cellBounds.Width - img.Width, cellBounds.Y + 2))
                    Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                        graphics.DrawImage(img, New Point(cellBounds.X + 2, cellBounds.Y + 2))

                End Select
            Else
                Select Case OwningColumn.TextAlignment
                    Case Drawing.StringAlignment.Center
                        graphics.DrawImage(img, New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - img.Width \ 2), cellBounds.Y + 2))
                    Case Drawing.StringAlignment.Far
                        graphics.DrawImage(img, New Point(cellBounds.X + cellBounds.Width - img.Width, cellBounds.Y + 2))
                    Case Drawing.StringAlignment.Near
                        graphics.DrawImage(img, New Point(cellBounds.X + 2, cellBounds.Y + 2))

                End Select
            End If
        Else
            ' The check-box path reads the column's cell template alignment, not this cell's
            ' Style, and falls back to TextAlignment when that is NotSet.
            If OwningColumn.CellTemplate.Style.Alignment <> DataGridViewContentAlignment.NotSet Then
                Select Case OwningColumn.CellTemplate.Style.Alignment
                    Case (DataGridViewContentAlignment.MiddleCenter)
                        ' The offsets are 8 left of centre horizontally and 6 above the middle
                        ' vertically, 16 in from the right or bottom edge, and 2 in from the left
                        ' or top. Example: bounds (0, 0, 40, 22) with MiddleCenter give the point
                        ' (12, 5).
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - 8), CInt(cellBounds.Y + (cellBounds.Height / 2) - 6)), cbState)
                    Case (DataGridViewContentAlignment.BottomCenter)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - 8), cellBounds.Y + (cellBounds.Height - 16)), cbState)
                    Case (DataGridViewContentAlignment.TopCenter)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - 8), cellBounds.Y + 2), cbState)
                    Case (DataGridViewContentAlignment.BottomRight)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + (cellBounds.Width - 16), cellBounds.Y + (cellBounds.Height - 16)), cbState)
                    Case (DataGridViewContentAlignment.MiddleRight)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + (cellBounds.Width - 16), CInt(cellBounds.Y + (cellBounds.Height / 2) - 6)), cbState)
                    Case (DataGridViewContentAlignment.TopRight)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + (cellBounds.Width - 16), cellBounds.Y + 2), cbState)
                    Case (DataGridViewContentAlignment.BottomLeft)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + 2, cellBounds.Y + (cellBounds.Height - 16)), cbState)
                    Case (DataGridViewContentAlignment.MiddleLeft)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + 2, CInt(cellBounds.Y + (cellBounds.Height / 2) - 6)), cbState)
                    Case (DataGridViewContentAlignment.TopLeft)
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + 2, cellBounds.Y + 2), cbState)
                End Select
            Else
                ' TextAlignment only sets the horizontal position here; all three cases use the
                ' middle vertical offset.
                Select Case OwningColumn.TextAlignment
                    Case Drawing.StringAlignment.Center
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(CInt(cellBounds.X + (cellBounds.Width / 2) - 8), CInt(cellBounds.Y + (cellBounds.Height / 2) - 6)), cbState)
                    Case Drawing.StringAlignment.Far
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + (cellBounds.Width - 16), CInt(cellBounds.Y + (cellBounds.Height / 2) - 6)), cbState)
                    Case Drawing.StringAlignment.Near
                        CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + 2, CInt(cellBounds.Y + (cellBounds.Height / 2) - 6)), cbState)

                End Select

            End If

        End If

    End Sub

    Public Property EditingCellFormattedValue As Object Implements IDataGridViewEditingCell.EditingCellFormattedValue

    Public Property EditingCellValueChanged As Boolean Implements IDataGridViewEditingCell.EditingCellValueChanged

    Public Function GetEditingCellFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingCell.GetEditingCellFormattedValue

        ' This returns the stored value of the cell's row, not EditingCellFormattedValue, so the
        ' grid sees the committed Boolean or DBNull.
        Return GetValue(RowIndex)

    End Function

    Public Sub PrepareEditingCellForEdit(selectAll As Boolean) Implements IDataGridViewEditingCell.PrepareEditingCellForEdit

    End Sub
End Class
