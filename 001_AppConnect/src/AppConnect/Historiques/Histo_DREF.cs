/*
 * Defines a history kind with two key columns, a base-field count of 3 and four extra columns,
 * plus its element type, which writes the CSV heading of one row. The history passes additions,
 * changes and comparisons to the base class only for its own element type, and returns false or
 * null for any other. A row is found again by an integer and a string read from the element's row,
 * which go to get_Historique in that order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Xml.Serialization;

namespace AppConnect.Historiques
{
    [XmlType("Historique_DREF")]
    public class claHisto_DREF : claHistorique
    {
        public claHisto_DREF()
            : base()
        {
            DefinitCles(new string[] { cst.csES0103, cst.csES0047 });
            _intNbChampsBase = 3;
        }

        public override string Champ_Numero()
        {
            return cst.csES0070;
        }

        public override string get_Header()
        {
            return cst.csES0002 + Environment.NewLine;
        }

        public override Boolean Generer_Colonnes()
        {
            // Base columns come first; if the base class fails, no column is added here and false
            // is returned.
            if (!base.Generer_Colonnes())
                return false;

            // Element CSV output walks columns by position, so the order of these Add calls is the
            // order of the trailing CSV fields.
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0091, typeof(int))); //paragraphe
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0092, typeof(string))); //type de lien
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0093, typeof(string))); //correspondant destinataire interne 
            _DataTable.Columns.Add(new System.Data.DataColumn(cst.csST0150, typeof(string))); //service du correspondant

            return true;
        }

        public override IHistorique_Element getNewElement()
        {
            return new claHistoriqueElement_DREF(this) { ItemRow = f_getNewDataRow() };
        }

        public override IHistorique_Element Rechercher(IHistorique_Element p_Element)
        {
            // Only elements of this type with both fields non-null are looked up; anything else
            // returns null. The casts unbox the stored values and throw InvalidCastException if
            // the columns hold other types.
            if (p_Element is claHistoriqueElement_DREF)
                if (p_Element.ItemRow[cst.csST0070_Paragaphe] != DBNull.Value)  
                    if (p_Element.ItemRow[cst.csST0150_Identifiant_DREF] != DBNull.Value)
                        return get_Historique((int)p_Element.ItemRow[cst.csST0070_Paragaphe], (String)p_Element.ItemRow[cst.csST0150_Identifiant_DREF]);

            return null;
        }


        public override Boolean Modifier(IHistorique_Element p_Elem)
        {
            // Type filter: Modifier and Ajouter return false, and Comparer returns null, for any
            // other element type without reaching the base class.
            if (p_Elem is claHistoriqueElement_DREF)
                return base.Modifier(p_Elem);

            return false;
        }

        public override Boolean Ajouter(IHistorique_Element p_Elem)
        {
            if (p_Elem is claHistoriqueElement_DREF)
                return base.Ajouter(p_Elem);

            return false;
        }

        public override IHistorique_Element Comparer(IHistorique_Element p_Elem)
        {
            if (p_Elem is claHistoriqueElement_DREF)
                return base.Comparer(p_Elem);

            return null;
        }

        public claHistoriqueElement_DREF get_Historique(int p_intNumero, String p_strIdentifiant)
        {
            // The hard cast passes a null result through as null, but throws if the lookup returns
            // another element type.
            return (claHistoriqueElement_DREF)Rechercher(new object[] { p_intNumero, p_strIdentifiant });
        }
    }

    public class claHistoriqueElement_DREF : claHistoriqueElement
    {
        #region Constructeurs
        public claHistoriqueElement_DREF()
            : base()
        {
        }

        public claHistoriqueElement_DREF(claHisto_DREF p_Historique)
            : base(p_Historique)
        {
        }
        #endregion

        protected override string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            String aRetour = String.Empty;

            aRetour = cst.csSH0016 + ItemRow[cst.csSH0005].ToString() + cst.csSH0020;

            // Only the Suppression bit picks the deletion suffixes, so a value with both Ajout and
            // Suppression set counts as deleted. Enum.ToObject throws if the field is DBNull.
            if (((eTypeDerniereAction)Enum.ToObject(typeof(eTypeDerniereAction), ItemRow[cst.csSH0030]) & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
            {
                // In each branch the 'without error' flag wins over 'without warning'; with both
                // false the default applies. For example, a deleted row with both deletion flags
                // false gets csSH0072.
                if (p_blnCreationSansErreur)
                    aRetour = aRetour + cst.csSH0070;
                else if (p_blnCreationSansWarning)
                    aRetour = aRetour + cst.csSH0084;
                else
                    aRetour = aRetour + cst.csSH0068;
            }
            else if (p_blnSuppressionSansErreur)
                aRetour = aRetour + cst.csSH0074;
            else if (p_blnSuppressionSansWarning)
                aRetour = aRetour + cst.csSH0076;
            else
                aRetour = aRetour + cst.csSH0072;

            return aRetour;
        }
    }
}
