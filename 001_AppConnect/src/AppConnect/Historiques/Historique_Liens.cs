/*
 * Keeps a history of links in a DataTable keyed by Source and Destination, with an int Type
 * column, and pairs it with an element type that renders one row as a Lien tag. The table class
 * accepts only claHistoriqueElement_Lien in its overrides of the base operations. It validates the
 * key count and the first key's type before base lookups. It offers two searches that return every
 * row matching either the source or the destination key. The element picks a TypeErreur code from
 * the last-action cell and four caller flags, treating an empty cell as a creation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CalreVo.Kernel;
using System.Data;

namespace AppConnect.Historiques
{
    public class claHisto_Liens : claHistorique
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

        #region claHisto_Liens

        #endregion

        #endregion


        #region Constructeur

        public claHisto_Liens()
        {
            // Key order matters: Rechercher_Source filters on index 0 and Rechercher_Destination
            // on index 1, so swapping these names swaps the two searches.
            DefinitCles(new[] { "Source", "Destination" });

            _intNbChampsBase = 2;
        }

        #endregion

        #region Methode surchargées

        public override string get_Header()
        {
            return "    <Liens>" + Environment.NewLine;
        }

        public override bool Generer_Colonnes()
        {
            // Base columns are added first; on failure the link columns are skipped and false is
            // returned.
            if (!base.Generer_Colonnes())
            {
                return false;
            }

            _DataTable.Columns.Add(new DataColumn("Source", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("Destination", typeof(string)));
            // Type is stored as an int and is not among the keys.
            _DataTable.Columns.Add(new DataColumn("Type", typeof(int)));

            return true;
        }

        public override IHistorique_Element getNewElement()
        {
            return new claHistoriqueElement_Lien(this) { ItemRow = f_getNewDataRow() };
        }

        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            if (p_Element is claHistoriqueElement_Lien)
            {
                // A lookup needs both ends present; a DBNull in either cell, or another element
                // type, yields null.
                if (p_Element.ItemRow["Source"] != DBNull.Value)
                {
                    if (p_Element.ItemRow["Destination"] != DBNull.Value)
                    {
                        return get_Historique((string)p_Element.ItemRow["Source"], (string)p_Element.ItemRow["Destination"]);
                    }
                }
            }
            return null;
        }

        public override IHistorique_Element Rechercher(params object[] p_cles)
        {
            // The key count must equal the declared keys (two) and the first key must be a string;
            // otherwise null is returned before the base search.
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

        public IHistorique_Element[] Rechercher_Source(string p_strCodeSource)
        {
            IHistorique_Element cs_Element = null;
            IHistorique_Element[] cs_Array = new IHistorique_Element[] { };
            string query = string.Empty;
            // The brackets around the column name keep the filter valid in DataTable.Select
            // syntax; the value passes through SqlTools.Prepare before being appended.
            string columnname = ChampsCle[0];
            int index = 0;

            query += "[" + columnname + "] = " + SqlTools.Prepare(p_strCodeSource);

            DataRow[] lDataRows = _DataTable.Select(query);
            if (lDataRows.Length != 0)
            {
                // A source with no rows gives a zero-length array rather than null; with two rows
                // the array grows to 2 and fills indexes 0 and 1.
                Array.Resize(ref cs_Array, lDataRows.Length);
                foreach (DataRow Row in lDataRows)
                {
                    cs_Element = getNewElement();
                    // The row from getNewElement is swapped for the matched one, so each element
                    // wraps the stored row.
                    cs_Element.ItemRow = Row;
                    cs_Array[index++] = cs_Element;
                }
            }

            return cs_Array;
        }

        public IHistorique_Element[] Rechercher_Destination(string p_strCodeDestination)
        {
            IHistorique_Element cs_Element = null;
            IHistorique_Element[] cs_Array = new IHistorique_Element[] { };
            string query = string.Empty;
            // Same steps as Rechercher_Source, but on the second key, Destination.
            string columnname = ChampsCle[1];
            int index = 0;

            query += "[" + columnname + "] = " + SqlTools.Prepare(p_strCodeDestination);

            DataRow[] lDataRows = _DataTable.Select(query);
            if (lDataRows.Length != 0)
            {
                Array.Resize(ref cs_Array, lDataRows.Length);
                foreach (DataRow Row in lDataRows)
                {
                    cs_Element = getNewElement();
                    cs_Element.ItemRow = Row;
                    cs_Array[index++] = cs_Element;
                }
            }

            return cs_Array;
        }

        public override bool Modifier(IHistorique_Element p_Elem)
        {
            // Here and in Ajouter and Comparer, other element types stop at the guard with false
            // or null and never reach the base.
            if (!(p_Elem is claHistoriqueElement_Lien))
            {
                return false;
            }

            return base.Modifier(p_Elem);
        }

        public override bool Ajouter(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Lien))
            {
                return false;
            }

            return base.Ajouter(p_Elem);
        }

        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_Lien))
            {
                return null;
            }

            return base.Comparer(p_Elem);
        }

        #endregion

        public claHistoriqueElement_Lien get_Historique(string p_strIdSource, string p_strIdDestination)
        {
            // Two strings bind to the params override above; a null result stays null after the
            // cast.
            return (claHistoriqueElement_Lien)Rechercher(p_strIdSource, p_strIdDestination);
        }
    }


    public class claHistoriqueElement_Lien : claHistoriqueElement
    {
        #region Methode liées aux propriétes

        #endregion -- Methode liées aux propriétes

        #region Methode liées aux fonctions

        #region claHistoriqueElement_Lien


        #endregion -- claHistoriqueElement_Lien
        #endregion

        #region constructeurs

        public claHistoriqueElement_Lien()
        {
        }

        public claHistoriqueElement_Lien(claHisto_Liens p_Historique)
            : base(p_Historique)
        {
        }

        /// <summary>
        /// Builds an indented, self-closing Lien tag whose only attribute is TypeErreur.
        /// </summary>
        protected override string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            string cs = string.Empty;

            // An empty last-action cell is handled first and takes the creation codes, so only a
            // filled cell is converted to eTypeDerniereAction flags.
            cs = "        <Lien";

            // suppression

            if (ItemRow[claHistorique.ctColonneLastAction] == DBNull.Value)
            {
                // With no last action recorded, the first true creation flag picks 1 or 2, and 4
                // is used when neither is true.
                if (p_blnCreationSansErreur)
                {
                    cs += " TypeErreur=\"1\" />";
                }
                else if (p_blnCreationSansWarning)
                {
                    cs += " TypeErreur=\"2\" />";
                }
                else
                {
                    cs += " TypeErreur=\"4\" />";
                }
            }
            else if (((eTypeDerniereAction)Enum.ToObject(typeof(eTypeDerniereAction), ItemRow[claHistorique.ctColonneLastAction]) & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
            {
                // A recorded action lacking the Suppression bit is still treated as a creation,
                // with the same 1, 2 or 4 choice.
                if (p_blnCreationSansErreur)
                {
                    cs += " TypeErreur=\"1\" />";
                }
                else if (p_blnCreationSansWarning)
                {
                    cs += " TypeErreur=\"2\" />";
                }
                else
                {
                    cs += " TypeErreur=\"4\" />";
                }
            }
            else
            {
                // Rows flagged Suppression get 5, 6 or 8 in the same flag order; with only the
                // second deletion flag true the result is TypeErreur="6".
                if (p_blnSuppressionSansErreur)
                {
                    cs += " TypeErreur=\"5\" />";
                }
                else if (p_blnSuppressionSansWarning)
                {
                    cs += " TypeErreur=\"6\" />";
                }
                else
                {
                    cs += " TypeErreur=\"8\" />";
                }
            }

            return cs;
        }

        #endregion -- claHistoriqueElement_Lien
    }
}
