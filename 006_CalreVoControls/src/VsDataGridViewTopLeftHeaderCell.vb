Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math


' -----------------------------------------------------------------------------------------------------------------------
' DataGridViewTopLeftHeaderCell : Classe utilisée pour compléter la grille VsDataGridView.vb mais ne peut-être exploitée
' de façon autonome. REM: La version standard est accessible sous le nom DataGridViewTopLeftHeaderCell
' -----------------------------------------------------------------------------------------------------------------------
''' <summary>
''' Top-left header cell whose mouse overrides are empty and do not call the base class. Hover,
''' click, press, move and release on it run none of the base cell handling.
''' </summary>
Public Class VSDataGridViewTopLeftHeaderCell
    Inherits DataGridViewTopLeftHeaderCell

#Region "Héritage Evenementiel"

    ' --------------------------------------------------------------------------------------------------------------------
    ' Héritage des evènements de la classe de base afin d'annuler la sélection de la première cellule du DataGridView
    ' --------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnMouseEnter(ByVal rowIndex As Integer)
    End Sub

    ''' <summary>
    ''' Leaving the cell also does nothing, so no hover state is reset through the base class.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal rowIndex As Integer)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    End Sub

#End Region

#Region "Traçage"

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        ' Drawing is left to the base class. Only the mouse handling differs from the standard
        ' cell.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

#End Region

End Class
