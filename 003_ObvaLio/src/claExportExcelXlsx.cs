/*
 * Builds an Excel workbook for export with ClosedXML and saves it under a directory plus file
 * name. Nouveau creates the workbook with one sheet named "Export", and Enregistrer or
 * EnregistrerSous write it to disk. Fermer disposes it and clears the open flag so that Nouveau
 * can run again. Sheet methods (add, select, rename, delete) keep _workSheet on the sheet that
 * later calls act on. Most cell operations share a current range: SelectionneCellule or
 * SelectionnePlage sets it, and the parameterless SetValeur, Encadre, Bordures, Colorise and
 * format setters then apply to it, returning false until some selection has been made. Most
 * overloads take the column before the row and swap them into ClosedXML's row-first order.
 */
using ClosedXML.Excel;
using System;
using System.Drawing;

namespace ObvaLio
{
    public class claExportExcelXlsx : IDisposable
    {
        /// <summary>
        /// Directory part of the save path. Nouveau and the save methods append a trailing
        /// backslash, so the value read back can differ from the one assigned.
        /// </summary>
        public string Repertoire
        {
            get
            {
                return _strRepertoire;
            }
            set
            {
                _strRepertoire = value;
            }
        }

        /// <summary>
        /// File name that Enregistrer joins to Repertoire. Nouveau overwrites it with its own
        /// argument.
        /// </summary>
        public string Fichier
        {
            get
            {
                return _strNomFichier;
            }
            set
            {
                _strNomFichier = value;
            }
        }

        private string _strRepertoire;
        private string _strNomFichier;
        /// <summary>
        /// True from a successful Nouveau until Fermer. It stops Nouveau from replacing an open
        /// workbook and stops the save methods from running with no workbook.
        /// </summary>
        private bool _blnOuvert;
        /// <summary>
        /// Set true by the first SelectionneCellule or SelectionnePlage call and not reset anywhere
        /// in this class.
        /// </summary>
        private bool _blnSelectionActive;
        /// <summary>
        /// Range that the parameterless value, border, colour and format methods act on. Every
        /// coordinate overload replaces it, so after Colorise(2, 3, colour) it is the single cell
        /// B3.
        /// </summary>
        private IXLRange _oSelectionCourante;
        private XLWorkbook _workBook;
        /// <summary>
        /// Current sheet for all cell calls. Ajouter_Feuille, Selectionner_Feuille and
        /// Supprimer_Feuille set it, and Fermer sets it to null.
        /// </summary>
        private IXLWorksheet _workSheet;

        public IXLWorksheet WorkSheet
        {
            get
            {
                return _workSheet;
            }
        }

        /// <summary>
        /// Leaves no workbook open. Repertoire must be set to a non-blank value before Nouveau,
        /// which refuses an empty directory.
        /// </summary>
        public claExportExcelXlsx()
        {
            _strRepertoire = string.Empty;
            _strNomFichier = string.Empty;
        }

        /// <summary>
        /// Opens a workbook right away only when a non-blank file name is given; otherwise the
        /// caller must call Nouveau later.
        /// </summary>
        public claExportExcelXlsx(string p_strRepertoire, string p_strNomFichier = "", string p_strTitre = "")
        {
            _strRepertoire = p_strRepertoire;
            if (p_strNomFichier.Trim().Length > 0)
            {
                Nouveau(p_strNomFichier, p_strTitre);
            }
            else
            {
                _strNomFichier = string.Empty;
            }
        }

        /// <summary>
        /// Returns false and changes nothing if a workbook is already open or the directory is
        /// blank. Otherwise it stores the file name, creates the workbook and makes a sheet named
        /// "Export" the current sheet.
        /// </summary>
        public bool Nouveau(string p_strNomFichier, string p_strTitre)
        {
            if (_blnOuvert)
            {
                return false;
            }

            if (_strRepertoire.Trim().Length == 0)
            {
                return false;
            }

            // The trailing backslash lets the save methods plain-concatenate directory and name,
            // for example "exports" and "a.xlsx" give "exports\a.xlsx".
            if (!_strRepertoire.EndsWith("\\"))
            {
                _strRepertoire = _strRepertoire + "\\";
            }

            _strNomFichier = p_strNomFichier;

            _workBook = new XLWorkbook();
            // This must follow the workbook creation above, because Ajouter_Feuille reads
            // _workBook.
            Ajouter_Feuille("Export");
            _blnOuvert = true;
            return true;
        }

        /// <summary>
        /// Needs an open workbook and a non-blank directory and file name, else returns false.
        /// Exceptions thrown by SaveAs are not caught here.
        /// </summary>
        public bool Enregistrer()
        {
            if (!_blnOuvert)
            {
                return false;
            }

            if (_strRepertoire.Trim().Length == 0 || _strNomFichier.Trim().Length == 0)
            {
                return false;
            }

            if (!_strRepertoire.EndsWith("\\"))
            {
                _strRepertoire = _strRepertoire + "\\";
            }

            _workBook.SaveAs(_strRepertoire + _strNomFichier);
            return true;
        }

        /// <summary>
        /// Saves under another name in the same directory without changing Fichier. Unlike
        /// Enregistrer, it does not test the directory or the name for blanks.
        /// </summary>
        public bool EnregistrerSous(string p_strFichier)
        {
            if (!_blnOuvert)
            {
                return false;
            }

            if (!_strRepertoire.EndsWith("\\"))
            {
                _strRepertoire = _strRepertoire + "\\";
            }

            _workBook.SaveAs(_strRepertoire + p_strFichier);
            return true;
        }

        /// <summary>
        /// Returns false if nothing is open. Otherwise it releases the workbook and clears the
        /// sheet reference and the open flag, which lets Nouveau create a fresh workbook.
        /// </summary>
        public bool Fermer()
        {
            if (!_blnOuvert)
            {
                return false;
            }

            _workSheet = null;
            _workBook.Dispose();
            _workBook = null;
            _blnOuvert = false;
            return true;
        }

        /// <summary>
        /// Returns false when no sheet has this name. Otherwise it deletes the sheet by its 1-based
        /// position and makes a neighbour current. With sheets A, B, C, deleting B (position 2)
        /// selects position 1, which is A. Deleting A (position 1) selects the new position 1,
        /// which is B.
        /// </summary>
        public bool Supprimer_Feuille(string p_strNom)
        {
            int i = _workSheet.Position;
            IXLWorksheet workSheetDel = null;
            if (!_workBook.Worksheets.TryGetWorksheet(p_strNom, out workSheetDel))
            {
                return false;
            }

            i = workSheetDel.Position;
            workSheetDel = null;

            // Deleting shifts every later sheet down one position, and the selection below relies
            // on that shift.
            _workBook.Worksheets.Delete(i);
            if (_workBook.Worksheets.Count > 0)
            {
                if (i - 1 > 0)
                {
                    _workSheet = _workBook.Worksheets.Worksheet(i - 1);
                }
                else
                {
                    _workSheet = _workBook.Worksheets.Worksheet(i);
                }
            }
            else
            {
                _workSheet = null;
                // Deleting the last sheet recreates "Export", so later calls still have a current
                // sheet.
                Ajouter_Feuille("Export");
            }
            return true;
        }

        /// <summary>
        /// A duplicate name returns false and leaves the current sheet as it was. A new sheet
        /// becomes the current sheet.
        /// </summary>
        public bool Ajouter_Feuille(string p_strNom)
        {
            IXLWorksheet workSheetTest = null;
            if (_workBook.Worksheets.TryGetWorksheet(p_strNom, out workSheetTest))
            {
                return false;
            }

            _workSheet = _workBook.Worksheets.Add(p_strNom);
            return true;
        }

        /// <summary>
        /// On an unknown name, returns false and leaves the current sheet unchanged.
        /// </summary>
        public bool Selectionner_Feuille(string p_strNom)
        {
            IXLWorksheet workSheetSel = null;
            if (_workBook.Worksheets.TryGetWorksheet(p_strNom, out workSheetSel))
            {
                _workSheet = workSheetSel;
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Renames the current sheet, then reselects it by its new name. This always returns true,
        /// whatever the reselection returns.
        /// </summary>
        public bool Changer_Nom_Feuille(string p_strNom)
        {
            _workSheet.Name = p_strNom;
            Selectionner_Feuille(p_strNom);
            return true;
        }

        // Formatage et mise en forme
        public bool SelectionneCellule(int p_intCol, int p_intLigne)
        {
            // ClosedXML's Range takes the row first. A one-cell range lets single-cell calls share
            // the range code, so SelectionneCellule(3, 5) selects C5.
            _oSelectionCourante = _workSheet.Range(p_intLigne, p_intCol, p_intLigne, p_intCol);
            _blnSelectionActive = true;
            return true;
        }

        public bool SelectionnePlage(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd)
        {
            // Arguments are reordered from column-first to row-first, so SelectionnePlage(1, 2, 4,
            // 2) selects A2:D2.
            _oSelectionCourante = _workSheet.Range(p_intLigneStart, p_intColStart, p_intLigneEnd, p_intColEnd);
            _blnSelectionActive = true;
            return true;
        }
      
        /// <summary>
        /// Adds one outline level to the given rows. When collapsing, CollapseRows is called on the
        /// whole worksheet, not only on this group.
        /// </summary>
        public bool GroupeLignes(int p_intLigneStart, int p_intLigneEnd, bool p_blnCollapsed = false)
        {
            _workSheet.Rows(p_intLigneStart, p_intLigneEnd).Group(1, p_blnCollapsed);

            if (p_blnCollapsed)
            {
                _workSheet.CollapseRows();
            }

            return true;
        }
        /// <summary>
        /// A selection of more than one cell is merged first, so the value fills the merged area
        /// once. Example: with A1:C1 selected, the three cells are merged and the value is written.
        /// XLCellValue.FromObject converts the object to a cell value.
        /// </summary>
        public bool SetValeur(object p_Val)
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            // The IsMerged test keeps repeated writes to the same range from merging it again.
            if (_oSelectionCourante.ColumnCount() > 1 || _oSelectionCourante.RowCount() > 1)
            {
                if (!_oSelectionCourante.IsMerged())
                {
                    _oSelectionCourante.Merge();
                }
            }

            _oSelectionCourante.SetValue(XLCellValue.FromObject(p_Val));
            return true;
        }

        /// <summary>
        /// Unlike most methods here, this takes the row first. Storing the range as the selection
        /// does not set the active flag, so parameterless methods still return false unless a
        /// SelectionneCellule or SelectionnePlage call came earlier.
        /// </summary>
        public void Fusionne(int p_intLigneDeb, int p_intColDeb, int p_intLigneFin, int p_intColFin, bool p_blnSelection = false)
        {
            var range = _workSheet.Range(p_intLigneDeb, p_intColDeb, p_intLigneFin, p_intColFin);
            
            if (!range.IsMerged())
            {
                range.Merge();
            }

            if (p_blnSelection)
            {
                _oSelectionCourante = range;
            }

        }

        /// <summary>
        /// Replaces the current selection with this cell and always returns true, whatever the
        /// inner call returns.
        /// </summary>
        public bool SetValeur(int p_intCol, int p_intLigne, object p_Val)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            SetValeur(p_Val);
            return true;
        }

        public bool SetValeur(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd, object p_Val)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            SetValeur(p_Val);
            return true;
        }

        /// <summary>
        /// The column comes first and is swapped into Cell(row, column). The value is returned
        /// boxed according to its DataType, so a numeric 12.5 comes back as a double. Error cells,
        /// and any type not listed, give null.
        /// </summary>
        public object getValeur(int p_intCol, int p_intRow)
        {
            switch (_workSheet.Cell(p_intRow, p_intCol).DataType)
            {
                case XLDataType.DateTime:
                    return _workSheet.Cell(p_intRow, p_intCol).Value.GetDateTime();
                case XLDataType.Boolean:
                    return _workSheet.Cell(p_intRow, p_intCol).Value.GetBoolean();
                case XLDataType.Number:
                    return _workSheet.Cell(p_intRow, p_intCol).Value.GetNumber();
                case XLDataType.Text:
                    return _workSheet.Cell(p_intRow, p_intCol).Value.GetText();
                case XLDataType.TimeSpan:
                    return _workSheet.Cell(p_intRow, p_intCol).Value.GetTimeSpan();
                case XLDataType.Error:
                    return null;
            }
            return null;
        }

        /// <summary>
        /// Returns false with no selection. Otherwise it sets a medium border on the top, bottom,
        /// left and right of the selected range.
        /// </summary>
        public bool Encadre()
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            _oSelectionCourante.Style.Border.SetTopBorder(XLBorderStyleValues.Medium);
            _oSelectionCourante.Style.Border.SetBottomBorder(XLBorderStyleValues.Medium);
            _oSelectionCourante.Style.Border.SetLeftBorder(XLBorderStyleValues.Medium);
            _oSelectionCourante.Style.Border.SetRightBorder(XLBorderStyleValues.Medium);
            return true;
        }

        public bool Encadre(int p_intCol, int p_intLigne)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            Encadre();
            return true;
        }

        public bool Encadre(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            Encadre();
            return true;
        }

        /// <summary>
        /// This overload takes the row first and builds a one-cell range without changing the
        /// current selection.
        /// </summary>
        public object Bordures(int p_intLigne, int p_intCol, int p_Bordures, int p_Epaisseur = 3)
        {
            var range = _workSheet.Range(p_intLigne, p_intCol, p_intLigne, p_intCol);
            return Bordures(ref range, p_Bordures, p_Epaisseur);
        }

        /// <summary>
        /// Returns a boxed false when nothing is selected. Otherwise it passes the selection field
        /// by reference to the general overload.
        /// </summary>
        public object Bordures(int p_Bordures, int p_Epaisseur = 3)
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            return Bordures(ref _oSelectionCourante, p_Bordures, p_Epaisseur);
        }

        /// <summary>
        /// p_Epaisseur maps 1 to Thick, 2 to Thin and 3 to Medium; any other value returns false
        /// before anything changes. p_Bordures is a bit mask: 1 top, 2 bottom, 4 left, 8 right, and
        /// -1 means all four. For example, 5 (1 + 4) sets top and left, and 0 sets nothing but
        /// still returns true.
        /// </summary>
        public object Bordures(ref IXLRange p_range, int p_Bordures, int p_Epaisseur = 3)
        {
            XLBorderStyleValues thick;
            switch (p_Epaisseur)
            {
                case 1:
                    thick = XLBorderStyleValues.Thick;
                    break;
                case 2:
                    thick = XLBorderStyleValues.Thin;
                    break;
                case 3:
                    thick = XLBorderStyleValues.Medium;
                    break;
                default:
                    return false;

            }

            if (p_Bordures == -1 || (p_Bordures & 1) > 0)
            {
                p_range.Style.Border.SetTopBorder(thick);
            }

            if (p_Bordures == -1 || (p_Bordures & 2) > 0)
            {
                p_range.Style.Border.SetBottomBorder(thick);
            }

            if (p_Bordures == -1 || (p_Bordures & 4) > 0)
            {
                p_range.Style.Border.SetLeftBorder(thick);
            }

            if (p_Bordures == -1 || (p_Bordures & 8) > 0)
            {
                p_range.Style.Border.SetRightBorder(thick);
            }

            return true;
        }

        /// <summary>
        /// Uses the same thickness codes as Bordures, but draws only an outline around the current
        /// selection with SetOutsideBorder.
        /// </summary>
        public object BorduresExterieur(int p_Epaisseur = 3)
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            XLBorderStyleValues thick;
            switch (p_Epaisseur)
            {
                case 1:
                    thick = XLBorderStyleValues.Thick;
                    break;
                case 2:
                    thick = XLBorderStyleValues.Thin;
                    break;
                case 3:
                    thick = XLBorderStyleValues.Medium;
                    break;
                default:
                    return false;

            }

            _oSelectionCourante.Style.Border.SetOutsideBorder(thick);

            return true;
        }

        /// <summary>
        /// Sets the background fill of the current selection from a System.Drawing colour. Returns
        /// false when nothing is selected.
        /// </summary>
        public bool Colorise(Color p_Couleur)
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            _oSelectionCourante.Style.Fill.SetBackgroundColor(XLColor.FromColor(p_Couleur));
            return true;
        }

        public bool Colorise(int p_intCol, int p_intLigne, Color p_Couleur)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            Colorise(p_Couleur);
            return true;
        }

        public bool Colorise(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd, Color p_Couleur)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            Colorise(p_Couleur);
            return true;
        }

        /// <summary>
        /// Applies an Excel number format string such as "0.00" to the current selection.
        /// </summary>
        public bool SetFormatNumerique(string p_strFormat)
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            _oSelectionCourante.Style.NumberFormat.SetFormat(p_strFormat);
            return true;
        }

        public bool SetFormatNumerique(int p_intCol, int p_intLigne, string p_strFormat)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            SetFormatNumerique(p_strFormat);
            return true;
        }

        public bool SetFormatNumerique(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd, string p_strFormat)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            SetFormatNumerique(p_strFormat);
            return true;
        }

        /// <summary>
        /// Applies a date format string to the current selection through the style's DateFormat.
        /// </summary>
        public bool SetFormatDate(string p_strFormat)
        {
            if (!_blnSelectionActive)
            {
                return false;
            }

            _oSelectionCourante.Style.DateFormat.SetFormat(p_strFormat);
            return true;
        }

        public bool SetFormatDate(int p_intCol, int p_intLigne, string p_strFormat)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            SetFormatDate(p_strFormat);
            return true;
        }

        public bool SetFormatDate(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd, string p_strFormat)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            SetFormatDate(p_strFormat);
            return true;
        }

        /// <summary>
        /// Sizes the column from the cell contents at the time of the call, so call it after the
        /// values are written.
        /// </summary>
        public void AutoFitColonne(int p_intCol)
        {
            _workSheet.Column(p_intCol).AdjustToContents();
        }

        public void AutoFitColonnes()
        {
            _workSheet.Columns().AdjustToContents();
        }

        /// <summary>
        /// Like the other alignment and font helpers below, this also replaces the current
        /// selection.
        /// </summary>
        public void Centrer(int p_intCol, int p_intLigne)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            _oSelectionCourante.Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center);
        }
        public void Centrer(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            _oSelectionCourante.Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center);
        }

        /// <summary>
        /// Centres the cell both horizontally and vertically.
        /// </summary>
        public void MilieuCentrer(int p_intCol, int p_intLigne)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            _oSelectionCourante.Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center);
            _oSelectionCourante.Style.Alignment.SetVertical(XLAlignmentVerticalValues.Center);
        }
        public void MilieuCentrer(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            _oSelectionCourante.Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center);
            _oSelectionCourante.Style.Alignment.SetVertical(XLAlignmentVerticalValues.Center);
        }

        public void Haut(int p_intCol, int p_intLigne)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            _oSelectionCourante.Style.Alignment.SetVertical(XLAlignmentVerticalValues.Top);
        }
        public void Haut(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            _oSelectionCourante.Style.Alignment.SetVertical(XLAlignmentVerticalValues.Top);
        }

        public void CouleurPolice(int p_intCol, int p_intLigne, Color p_Couleur)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            _oSelectionCourante.Style.Font.FontColor = XLColor.FromColor(p_Couleur);
        }

        public void CouleurPolice(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd, Color p_Couleur)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            _oSelectionCourante.Style.Font.FontColor = XLColor.FromColor(p_Couleur);
        }

        /// <summary>
        /// Only a range overload exists. For one cell, pass the same start and end.
        /// </summary>
        public void TaillePolice(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd, double p_dbTaille)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);
            _oSelectionCourante.Style.Font.FontSize = p_dbTaille;
        }

        public void Formule(int p_intCol, int p_intLigne, string p_strFormule)
        {
            SelectionneCellule(p_intCol, p_intLigne);
            _oSelectionCourante.FormulaA1 = p_strFormule;
        }

        /// <summary>
        /// Writes a SUM over a range, turning column numbers into letters on the current sheet.
        /// SommePlage(5, 10, 5, 2, 5, 9) puts SUM(E2:E9) in E10.
        /// </summary>
        public void SommePlage(int p_intColValeur, int p_intLigneValeur, int p_intColStartSomme, int p_intLigneStartSomme, int p_intColEndSomme, int p_intLigneEndSomme)
        {
            SelectionneCellule(p_intColValeur, p_intLigneValeur);
            _oSelectionCourante.FormulaA1 = string.Format("SUM({0}{1}:{2}{3})",
                getLettreColonne(p_intColStartSomme), p_intLigneStartSomme,
                getLettreColonne(p_intColEndSomme), p_intLigneEndSomme);
        }

        /// <summary>
        /// Adds two single cells rather than a range. SommeCellule(4, 1, 2, 1, 3, 1) puts B1+C1 in
        /// D1.
        /// </summary>
        public void SommeCellule(int p_intColValeur, int p_intLigneValeur, int p_intColStartSomme, int p_intLigneStartSomme, int p_intColEndSomme, int p_intLigneEndSomme)
        {
            SelectionneCellule(p_intColValeur, p_intLigneValeur);
            _oSelectionCourante.FormulaA1 = string.Format("{0}{1}+{2}{3}",
                getLettreColonne(p_intColStartSomme), p_intLigneStartSomme,
                getLettreColonne(p_intColEndSomme), p_intLigneEndSomme);
        }

        /// <summary>
        /// Subtracts the second cell from the first. SoustractionCellule(4, 1, 2, 1, 3, 1) puts
        /// B1-C1 in D1.
        /// </summary>
        public void SoustractionCellule(int p_intColValeur, int p_intLigneValeur, int p_intColStartSomme, int p_intLigneStartSomme, int p_intColEndSomme, int p_intLigneEndSomme)
        {
            SelectionneCellule(p_intColValeur, p_intLigneValeur);
            _oSelectionCourante.FormulaA1 = string.Format("{0}{1}-{2}{3}",
                getLettreColonne(p_intColStartSomme), p_intLigneStartSomme,
                getLettreColonne(p_intColEndSomme), p_intLigneEndSomme);
        }

        /// <summary>
        /// The comparison is strict, so a value equal to p_intValeur gets no fill. Each call adds
        /// another conditional format, and repeated calls stack.
        /// </summary>
        public void ConditionIntegerColoriseCellule(int p_intCol, int p_intLigne, int p_intValeur, bool p_blnSuperieur, Color p_color)
        {
            SelectionneCellule(p_intCol, p_intLigne);

            if (p_blnSuperieur)
            {
                _oSelectionCourante.AddConditionalFormat().WhenGreaterThan(p_intValeur).Fill.SetBackgroundColor(XLColor.FromColor(p_color));
            }
            else
            {
                _oSelectionCourante.AddConditionalFormat().WhenLessThan(p_intValeur).Fill.SetBackgroundColor(XLColor.FromColor(p_color));
            }
        }

        /// <summary>
        /// Range form of the rule above; it also replaces the current selection with the range.
        /// </summary>
        public void ConditionIntegerColorisePlage(int p_intColStart, int p_intLigneStart, int p_intColEnd, int p_intLigneEnd,
                                                  int p_intValeur, bool p_blnSuperieur, Color p_color)
        {
            SelectionnePlage(p_intColStart, p_intLigneStart, p_intColEnd, p_intLigneEnd);

            if (p_blnSuperieur)
            {
                _oSelectionCourante.AddConditionalFormat().WhenGreaterThan(p_intValeur).Fill.SetBackgroundColor(XLColor.FromColor(p_color));
            }
            else
            {
                _oSelectionCourante.AddConditionalFormat().WhenLessThan(p_intValeur).Fill.SetBackgroundColor(XLColor.FromColor(p_color));
            }
        }

        /// <summary>
        /// Gets the letter through the current sheet's column, so 1 gives A and 27 gives AA.
        /// </summary>
        public string getLettreColonne(int p_intCol)
        {
            return _workSheet.Column(p_intCol).ColumnLetter();
        }
        /// <summary>
        /// Returns the rows on the current sheet that have any content, of any kind.
        /// </summary>
        public IXLRows getListeLignesUtilisees()
        {
            return _workSheet.RowsUsed(XLCellsUsedOptions.AllContents);
        }

        public IXLRow getDerniereLigneUtilisee()
        {
            return _workSheet.LastRowUsed();
        }
        public IXLCells getCellulesParLigne(int p_intRow)
        {
            return _workSheet.Row(p_intRow).Cells();
        }
        /// <summary>
        /// An end column of -1 means the row's last used cell. With data in A4:F4, (2, 4, -1)
        /// returns B4:F4. This also replaces the current selection.
        /// </summary>
        public IXLCells getCellulesParLigne(int p_intColStart, int p_intRow, int p_intColEnd)
        {
            int intColEnd = p_intColEnd;
            if (p_intColEnd == -1)
            {
                // Prendre la dernière cellule utilisée de la ligne
                intColEnd = _workSheet.Row(p_intRow).LastCellUsed().Address.ColumnNumber;
            }
            SelectionnePlage(p_intColStart, p_intRow, intColEnd, p_intRow);
            return _oSelectionCourante.Cells();
        }

        // Cachage et groupage -'>  Gestion des sous-totaux

        public void CacherLigne(int p_intRow)
        {
            _workSheet.Row(p_intRow).Hide();
        }

        public void CacherLignes(int p_intRowStart, int p_intRowEnd)
        {
            _workSheet.Rows(p_intRowStart, p_intRowEnd).Hide();
        }

        public void CacherColonne(int p_intCol)
        {
            _workSheet.Column(p_intCol).Hide();
        }

        public void CacherColonnes(int p_intRowStart, int p_intRowEnd)
        {
            // Both arguments are passed to Columns, so they are column numbers despite their
            // names.
            _workSheet.Columns(p_intRowStart, p_intRowEnd).Hide();
        }

        public void FigerColonne(int p_intCol)
        {
            // FreezeColumns takes a count, so FigerColonne(2) keeps columns A and B visible while
            // scrolling.
            _workSheet.SheetView.FreezeColumns(p_intCol);
        }

        public void FigerLigne(int p_intRow)
        {
            // The argument is a count of rows, so FigerLigne(1) freezes the first row only.
            _workSheet.SheetView.FreezeRows(p_intRow);
        }

        public void LargeurColonne(int p_intCol, double p_intWidth)
        {
            // The column number is passed as a string, so Columns("3") selects column C alone.
            _workSheet.Columns(p_intCol.ToString()).Width = p_intWidth;
        }

        public void AjouterImage(string p_imgPath, int p_intCol, int p_intLigne, decimal p_dEchelle)
        {
            // Loads the picture from the file path, anchors its top-left corner at the given cell
            // and scales it by the factor, so 0.5 halves it. The decimal is converted to the
            // double that Scale expects.
            _ = _workSheet.AddPicture(p_imgPath).MoveTo(_workSheet.Cell(p_intLigne, p_intCol)).Scale((double) p_dEchelle);
        }

        public void HauteurLigne(int p_intRow, double p_intWidth)
        {
            // The value is used as the row height.
            _workSheet.Rows(p_intRow.ToString()).Height = p_intWidth;
        }

        #region IDisposable Support
        private bool disposedValue = false;

        /// <summary>
        /// Only marks the instance as disposed. The workbook is released by Fermer, so callers need
        /// to call Fermer themselves.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                disposedValue = true;
            }
        }

        // Ce code a été ajouté pour implémenter correctement le modèle supprimable.
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        #endregion

    }
}
