/*
 * Holds the context for a spreadsheet export: the bag and planning given to the constructor, and a
 * Source grid.
 */
using System;
using System.Windows.Forms;
using obvalio.vsordo3;
using ObvaLio.AppLayer;
using CalreVo.Controls;
using ClosedXML.Excel;

namespace ObvaLio
{
    //****************************************************************************//
    //************************* Classe d'export des fichier ***************************//
    //****************************************************************************//

    public class claExportExcelFichier
    {
        private claBag _obag;
        private ClaAppPlanning _oPlanning;
        private eTypeExportFichier _Id_TypeExport;

        private int _Id_Tableur;
        private string _Format_Date_Tableur = "";
        private Object _Grille;   // à typer en VSDataGrid  ou VSDataGridView

        /// <summary>
        /// p_oPlanning is passed by ref, but only its current reference is stored, so a later
        /// reassignment by the caller is not seen here.
        /// </summary>
        public claExportExcelFichier(claBag p_oBag, ref ClaAppPlanning p_oPlanning)
        {
            this._obag = p_oBag;
            this._oPlanning = p_oPlanning;
        }

        public object Source
        {
            get
            {
                return _Grille;
            }

            set
            {
                // Only a VSDataGrid or a VSDataGridView is accepted; null fails both type tests
                // and also throws.
                if (!(value is CalreVo.Controls.VSDataGrid) && !(value is VSDataGridView))
                {
                    throw new TypeAccessException("Internal error : not accepted type");
                }

                _Grille = value;
            }
        }
    }
}
