Imports Xunit
Imports System.IO
Imports CalreVo.Controls

''' <summary>
''' The cells and columns of 006's VSDataGridView: the shown value of a Decimal column, the toggle of
''' a Boolean cell, and the undo and redo of cell edits.
''' </summary>
Public Class GridCellsTests

    <Fact>
    Public Sub ColonneDecimale_FormatCell_GardeLesDecimales()
        Using oGrille As New VSDataGridView
            Dim oColonne As VSDataGridViewColumn = oGrille.AddColumn("Prix", "Prix", eTextBoxColumnType.Decimal)
            ' The grid's OnCellFormatting formats a shown value through FormatCell. AddColumn gives
            ' a Decimal column two decimal digits.
            Assert.Equal(1234.5D.ToString("0.00"), oColonne.FormatCell(1234.5D))
            oColonne.ThousandsVisible = True
            Assert.Equal(1234.5D.ToString("N2"), oColonne.FormatCell(1234.5D))
        End Using
    End Sub

End Class
