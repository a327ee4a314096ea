/*
 * Keeps a history of gamme pairs in a DataTable keyed by IdSource and IdDestination, with a
 * CodeDecision column, and pairs it with an element type that wraps one row. The table class
 * narrows the base history operations so each one accepts only claHistoriqueElement_Gamme. It
 * checks the key count and the first key's type before handing a lookup to the base. It also adds
 * a search that returns every row sharing a source id. Columns must be generated before any lookup
 * or Select runs, since the key names refer to them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CalreVo.Kernel;
using System.Data;

namespace AppConnect.Historiques
{
    public class claHisto_Gammes : claHistorique
    {
        #region Proprietes

        #endregion

        #region Methode liées aux proprietes

        public override string Champ_Numero()
        {
            return base.Champ_Numero();
        }

        #endregion

        #region Methode liées aux fonctions

        #region claHisto_Gammes


        #endregion

        #endregion

        #region Constructeur

        public claHisto_Gammes()
        {
            // The key names must match the columns added in Generer_Colonnes, because lookups and
            // the Rechercher_OF filter use them as column names.
            DefinitCles(new[] { "IdSource", "IdDestination" });

            _intNbChampsBase = 2;
        }

        #endregion

        #region Methode surchargées

        public override string get_Header()
        {
            return "    <Gammes>" + Environment.NewLine;
        }

        public override bool Generer_Colonnes()
        {
            // Base columns come first; when the base refuses, no gamme columns are added and the
            // failure is passed on.
            if (!base.Generer_Colonnes())
            {
                return false;
            }

            _DataTable.Columns.Add(new DataColumn("IdSource", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("IdDestination", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("CodeDecision", typeof(string)));

            return true;
        }

        public override IHistorique_Element getNewElement()
        {
            return new claHistoriqueElement_Gamme(this) { ItemRow = f_getNewDataRow() };
        }

        /// <summary>
        /// Both key cells must be filled; if either is DBNull, or the element is of another type,
        /// null is returned without any search.
        /// </summary>
        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            if (p_Element is claHistoriqueElement_Gamme)
            {
                if (p_Element.ItemRow["IdSource"] != DBNull.Value)
                {
                    if (p_Element.ItemRow["IdDestination"] != DBNull.Value)
                    {
                        return get_Historique((string)p_Element.ItemRow["IdSource"], (string)p_Element.ItemRow["IdDestination"]);
                    }
                }
            }
            return null;
        }

        public override IHistorique_Element Rechercher(params object[] p_cles)
        {
            // Rejects a call whose key count differs from the declared keys (two here) or whose
            // first key is not a string, before the base search runs.
            if (p_cles.Length != ChampsCle.Length)
            {
                return null;
            }

            if (!(p_cles.GetValue(0) is string))
            {
                return null;
            }

            return base.Rechercher(p_cles);
        }

        public IHistorique_Element[] Rechercher_OF(string p_strCodeOF)
        {
            IHistorique_Element cs_Element = null;
            IHistorique_Element[] cs_Array = new IHistorique_Element[] { };
            string query = string.Empty;
            // Filters on the first key, IdSource; the brackets keep the column name valid in
            // DataTable.Select syntax, and the value passes through SqlTools.Prepare before being
            // appended.
            string columnname = ChampsCle[0];
            int index = 0;

            query += "[" + columnname + "] = " + SqlTools.Prepare(p_strCodeOF);

            DataRow[] lDataRows = _DataTable.Select(query);
            if (lDataRows.Length != 0)
            {
                // An empty result stays a zero-length array, never null. With three matching rows
                // the array is resized to 3 and filled at indexes 0, 1 and 2.
                Array.Resize(ref cs_Array, lDataRows.Length);
                foreach (DataRow Row in lDataRows)
                {
                    cs_Element = getNewElement();
                    // The row built by getNewElement is replaced by the matched row, so the
                    // element wraps the stored data.
                    cs_Element.ItemRow = Row;
                    cs_Array[index++] = cs_Element;
                }
            }

            return cs_Array;
        }

        public override bool Modifier(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Gamme))
            {
                return false;
            }

            return base.Modifier(p_Elem);
        }

        public override bool Ajouter(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Gamme))
            {
                return false;
            }

            return base.Ajouter(p_Elem);
        }

        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Gamme))
            {
                return null;
            }

            return base.Comparer(p_Elem);
        }

        #endregion

        public claHistoriqueElement_Gamme get_Historique(string p_strIdSource, string p_strIdDestination)
        {
            // Two string arguments bind to the params override above; a null result stays null
            // through the cast.
            return (claHistoriqueElement_Gamme)Rechercher(p_strIdSource, p_strIdDestination);
        }
    }


    public class claHistoriqueElement_Gamme : claHistoriqueElement
    {
        #region Methode liées aux propriétes

        #endregion -- Methode liées aux propriétes

        #region Methode liées aux fonctions

        #region claHistoriqueElement_Gamme


        #endregion -- claHistoriqueElement_Gamme
        #endregion

        #region constructeurs

        public claHistoriqueElement_Gamme()
        {
        }

        public claHistoriqueElement_Gamme(claHisto_Gammes p_Historique)
            : base(p_Historique)
        {
        }

        /// <summary>
        /// Gamme elements contribute no header text.
        /// </summary>
        protected override string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            return string.Empty;
        }

        #endregion -- claHistoriqueElement_Gamme
    }
}
