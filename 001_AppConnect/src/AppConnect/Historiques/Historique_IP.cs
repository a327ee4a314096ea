/*
 * Keeps a history of task operations in a DataTable keyed by Code and IdentifiantDAO, with columns
 * for the document number, dates, task id, status and project, and pairs it with an element type
 * that renders one row as a Tache tag. The table class rejects elements of other types before
 * delegating additions, edits and comparisons to the base. It looks up a single element from its
 * NumeroDocument and TACHEID cells and lists all rows for a DAO value. The element builds its tag
 * from NumeroDocument and a TypeErreur code, chosen by whether its last action includes deletion
 * and by four flags from the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using CalreVo.Kernel;
using System.Xml.Serialization;

namespace AppConnect.Historiques
{
    /// <summary>
    /// XmlType sets the name the XmlSerializer uses for this type in place of the class name.
    /// </summary>
    [XmlType("Historique_TacheIP")]
    public class claHisto_IP : claHistorique
    {
        public claHisto_IP()
        {
            DefinitCles(new[] { "Code", "IdentifiantDAO" });

            _intNbChampsBase = 3;
        }

        public override string Champ_Numero()
        {
            // Names the int column added in Generer_Colonnes as this history's number field,
            // whereas gammes and links keep the base choice.
            return "NumeroDocument";
        }

        public override string get_Header()
        {
            // The opening tag is indented with a tab character and followed by a line break.
            return "	<Operations>" + Environment.NewLine;
        }

        public override bool Generer_Colonnes()
        {
            if (!base.Generer_Colonnes())
            {
                return false;
            }

            // NumeroDocument is typed int, which the (int) unboxing in
            // Rechercher(IHistorique_Element) relies on.
            _DataTable.Columns.Add(new DataColumn("NumeroDocument", typeof(int)));
            _DataTable.Columns.Add(new DataColumn("LibelleDocument", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("DateImport", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("DateExport", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("TACHEID", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("Identification", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("Statut", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("Debut", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("Fin", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("Projet", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("CommercialOF", typeof(string)));
            _DataTable.Columns.Add(new DataColumn("DAO", typeof(string)));

            return true;
        }

        public override IHistorique_Element getNewElement()
        {
            return new claHistoriqueElement_IP(this) { ItemRow = f_getNewDataRow() };
        }

        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            if (p_Element is claHistoriqueElement_IP)
            {
                // Both TACHEID and NumeroDocument must be set; otherwise, or for another element
                // type, null is returned.
                if (p_Element.ItemRow["TACHEID"] != DBNull.Value)
                {
                    if (p_Element.ItemRow["NumeroDocument"] != DBNull.Value)
                    {
                        return get_Historique((int)p_Element.ItemRow["NumeroDocument"], (string)p_Element.ItemRow["TACHEID"]);
                    }                    
                }
            }
            return null;
        }

        /// <summary>
        /// A call with a single string binds to this overload rather than to a params one. It
        /// returns every row whose DAO column equals the value, or a zero-length array when none
        /// match.
        /// </summary>
        public IHistorique_Element[] Rechercher(string p_strIDERP)
        {
            IHistorique_Element cs_Element = null;
            IHistorique_Element[] cs_Array = new IHistorique_Element[] { };
            string query = string.Empty;
            int index = 0;            

            query += "DAO = " + SqlTools.Prepare(p_strIDERP);

            DataRow[] lDataRows = _DataTable.Select(query);
            if (lDataRows.Length != 0)
            {
                // With two matching rows the array grows from 0 to 2 and the index fills slots 0
                // and 1.
                Array.Resize(ref cs_Array, lDataRows.Length);
                foreach (DataRow Row in lDataRows)
                {
                    cs_Element = getNewElement();
                    // The new element's own row is replaced by the matched row, so the element
                    // points at the stored data.
                    cs_Element.ItemRow = Row;
                    cs_Array[index++] = cs_Element;
                }
            }

            return cs_Array;
        }

        public override bool Modifier(IHistorique_Element p_Elem)
        {
            // The type guards here and in Ajouter and Comparer mean the base only ever receives
            // task elements; a wrong type gets false or null.
            if (!(p_Elem is claHistoriqueElement_IP))
            {
                return false;
            }

            return base.Modifier(p_Elem);
        }

        public override bool Ajouter(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_IP))
            {
                return false;
            }

            return base.Ajouter(p_Elem);
        }

        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (!(p_Elem is claHistoriqueElement_IP))
            {
                return null;
            }

            return base.Comparer(p_Elem);
        }

        public claHistoriqueElement_IP get_Historique(int p_intNumero, string p_strIdentifiant)
        {
            // An int and a string bind to the inherited params search; null stays null through the
            // cast.
            return (claHistoriqueElement_IP)Rechercher(p_intNumero, p_strIdentifiant);            
        }
    }


    public class claHistoriqueElement_IP : claHistoriqueElement
    {
        #region Methode liées aux propriétes

        #endregion -- Methode liées aux propriétes

        #region Methode liées aux fonctions

        #region claHistoriqueElement_IP


        #endregion -- claHistoriqueElement_IP

        #endregion

        #region constructeurs

        public claHistoriqueElement_IP()
        {
        }

        public claHistoriqueElement_IP(claHisto_IP p_Historique)
            : base(p_Historique)
        {
        }

        /// <summary>
        /// Builds an unindented, self-closing Tache tag. The TypeDerniereAction cell is read as
        /// eTypeDerniereAction flags, and only the Suppression bit decides the branch.
        /// </summary>
        protected override string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            string cs = string.Empty;

            // The document number is written with ToString, so a DBNull cell gives an empty
            // attribute value.
            cs = "<Tache " + "NumeroDocument = \"" + ItemRow["NumeroDocument"].ToString() + "\"";

            // suppression

            if (((eTypeDerniereAction)Enum.ToObject(typeof(eTypeDerniereAction), ItemRow["TypeDerniereAction"]) & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
            {
                // Creation codes are 1 when the first flag is true, else 2 when the second is
                // true, else 4; for example the flags (false, true, …) give TypeErreur="2".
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
                // Deletion codes follow the same order with 5, 6 and 8; a row flagged Suppression
                // with both deletion flags false yields TypeErreur="8".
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

        #endregion -- claHistoriqueElement_IP
    }
}
