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

    <Fact>
    Public Sub Bascule_CelluleSelectionneeHorsLigneCourante_BasculeSaPropreValeur()
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Fait", GetType(Boolean))
        dt.Rows.Add(False)
        dt.Rows.Add(False)
        Using oForm As New Form, oGrille As New VSDataGridView
            oForm.Controls.Add(oGrille)
            oGrille.AddColumn("Fait", "Fait", eTextBoxColumnType.Boolean, eDataGridViewTypeSaisie.Bascule, 100, False)
            oGrille.AutoGenerateColumns = False
            oGrille.DataSource = dt
            oGrille.ReadOnly = False
            oForm.Show()
            ' The current cell stays on the first row while the second row's cell is selected too.
            oGrille.CurrentCell = oGrille(0)(0)
            oGrille(1)(0).Selected = True

            oGrille(1)(0).Bascule()

            Assert.False(CBool(oGrille(0)(0).Value))
            Assert.True(CBool(oGrille(1)(0).Value))
        End Using
    End Sub

    <Fact>
    Public Sub Refaire_ApresUneNouvelleSaisie_NeRemetPasLaSaisieAnnulee()
        Dim dt As New DataTable("Taches")
        dt.Columns.Add("Quantite", GetType(Integer))
        dt.Rows.Add(3)
        Using oForm As New Form, oGrille As New VSDataGridView
            oForm.Controls.Add(oGrille)
            oGrille.AddColumn("Quantité", "Quantite", eTextBoxColumnType.Integer, eDataGridViewTypeSaisie.Standard, 100, False)
            oGrille.AutoGenerateColumns = False
            oGrille.DataSource = dt
            oForm.Show()
            ' Each edit is one step, recorded as the grid's Modification_Cellule and
            ' Valide_Modification record it.
            Dim oHistorique As New vsDataGridViewUndoRedoCollection(oGrille)
            Dim Saisir As Action(Of Integer) = Sub(v)
                                                   oHistorique.Add()
                                                   oHistorique.CurrentModification.AddModification(oGrille(0)(0))
                                                   oGrille(0)(0).Value = v
                                                   oHistorique.CurrentModification.Valider()
                                               End Sub

            Saisir(7)
            oHistorique.Undo()
            Saisir(9)
            oHistorique.Undo()

            ' The 7 was undone before the 9 was typed: only the 9 is left to redo.
            Assert.False(oHistorique.Undo())
            Assert.True(oHistorique.Redo())
            Assert.Equal(9, oGrille(0)(0).Value)
        End Using
    End Sub

End Class
