/*
 * Defines a history kind with two key columns, a base-field count of 3 and 23 extra columns, plus
 * its own CSV output for the whole collection. Additions, changes and comparisons reach the base
 * class only for claHistoriqueElement_Entite elements; other types get false or null. ToCSV writes
 * a header, then one line per element sorted by a source column, then a closing constant. Rows are
 * looked up by an integer and a string through get_Historique.
 */
using AppConnect.Classes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

namespace AppConnect.Historiques
{
    [XmlType("Historique_Entite")]
    public class claHisto_Entites : claHistorique
    {
        public claHisto_Entites()
            : base()
        {
            DefinitCles(new string[] { cst.csST0118, cst.csST0159 });
            _intNbChampsBase = 3;
        }

        public override string Champ_Numero()
        {
            return cst.csST0083;
        }

        public override string get_Header()
        {
            return cst.csST0012 + Environment.NewLine;
        }

        public override Boolean Generer_Colonnes()
        {
            // Base columns come first; on failure nothing is added here and false is returned.
            if (!base.Generer_Colonnes())
                return false;

            // Element CSV output is positional, so reordering or inserting columns here changes
            // the field order of every CSV line. The first column is int and the rest are string.
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0105, typeof(int)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0045, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0046, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0047, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0023, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0050, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0051, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0029, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0056, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0028, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0038, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0031, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0032, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0035, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0036, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0044, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0039, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0053, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0054, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0043, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0058, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0102, typeof(string)));
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0103, typeof(string)));
            return true;
        }

        public override IHistorique_Element getNewElement()
        {
            return new claHistoriqueElement_Entite(this) { ItemRow = f_getNewDataRow() };
        }

        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            // Only elements of this type with both fields non-null are searched, and anything else
            // gives null. The casts throw InvalidCastException if the fields hold other types.
            if (p_Element is claHistoriqueElement_Entite)
                if (p_Element.ItemRow[cst.csST0084_Bloc_Entite] != DBNull.Value)   //cst.csST0084_Bloc_Entite = numero entite
                    if (p_Element.ItemRow[cst.csST0159_Identifiant_Entite] != DBNull.Value)
                        return get_Historique((int)p_Element.ItemRow[cst.csST0084_Bloc_Entite], (String)p_Element.ItemRow[cst.csST0159_Identifiant_Entite]);

            return null;
        }


        public override Boolean Modifier(IHistorique_Element p_Elem)
        {
            // Type filter: other element types return false here and null from Comparer, without
            // reaching the base class.
            if (p_Elem is claHistoriqueElement_Entite)
                return base.Modifier(p_Elem);

            return false;
        }

        public override Boolean Ajouter(IHistorique_Element p_Elem)
        {
            if (p_Elem is claHistoriqueElement_Entite)
                return base.Ajouter(p_Elem);

            return false;
        }

        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (p_Elem is claHistoriqueElement_Entite)
                return base.Comparer(p_Elem);

            return null;
        }

        /// <summary>
        /// Replaces the collection output. The header is written only when there is at least one
        /// element, but the closing csSH0119 constant is always written.
        /// </summary>
        public override String ToCSV(Boolean p_blnCreaSansErreur, Boolean p_blnCreaSansWarning, Boolean p_blnSuppressionSansErreur, Boolean p_blnSuppressionSansWarning)
        {
            StringBuilder strBuild = new StringBuilder(10000);

            if (_colElements.Count > 0)
                strBuild.Append(get_Header());

            // Elements are sorted by their csST0147_Source field, and LINQ OrderBy is stable, so
            // elements with equal sources keep their collection order. Each line is followed by a
            // newline, and the four flags go unchanged to every element.
            foreach (claHistoriqueElement objHistoElem in _colElements.OrderBy(e => e.ItemRow[cst.csST0147_Source]))
            {
                strBuild.Append(objHistoElem.ToCSV(p_blnCreaSansErreur, p_blnCreaSansWarning, p_blnSuppressionSansErreur, p_blnSuppressionSansWarning));
                strBuild.Append(Environment.NewLine);
            }

            strBuild.Append(cst.csSH0119);

            return strBuild.ToString();
        }

        public claHistoriqueElement_Entite get_Historique(int p_intNumero, String p_strIdentifiant)
        {
            // The hard cast passes a null lookup result through, but throws if another element
            // type comes back.
            return (claHistoriqueElement_Entite)Rechercher(new object[] { p_intNumero, p_strIdentifiant });
        }
    }
}
