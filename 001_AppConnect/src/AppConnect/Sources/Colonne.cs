/*
 * Describes one column by its display order, label, data type, column kind, formula code and
 * function id, and is serializable with XmlSerializer. The copy constructor starts from the
 * defaults and then copies all seven properties. Identity rests on only three of them, Order,
 * Libelle and Data_Type_Code, which Equals, GetHashCode and both operators share.
 */
using System;
using System.Xml.Serialization;

using CalreVo.Tools;

namespace AppConnect.Sources
{
    public class Colonne
    {
        public int Order
        {
            set { _intOrder = value; }
            get { return _intOrder; }
        }
        public string Libelle
        {
            set { _strLibelle = value; }
            get { return _strLibelle; }
        }
        /// <summary>
        /// XmlSerializer skips this Type, so only Data_Type_Code is written, and a deserialized
        /// column keeps typeof(string) here; this class does not keep the two in step.
        /// </summary>
        [XmlIgnore()]
        public Type Data_Type
        {
            set { _TypeData = value; }
            get { return _TypeData; }
        }
        public TypeCode Data_Type_Code
        {
            set { _TypeDataCode = value; }
            get { return _TypeDataCode; }
        }
        public eTypeColonne Colonne_Type
        {
            set { _TypeColonne = value; }
            get { return _TypeColonne; }
        }
        public string Formule_Code
        {
            set { _strFormule = value; }
            get { return _strFormule; }
        }
        public int Fonction_ID
        {
            set { _IDFonction = value; }
            get { return _IDFonction; }
        }

        private string _strLibelle;
        private Type _TypeData;
        private TypeCode _TypeDataCode;
        private eTypeColonne _TypeColonne;
        private string _strFormule;
        private int _IDFonction;
        private int _intOrder;

        /// <summary>
        /// Sets defaults: an empty label and formula, string data, the Standard kind and a function
        /// id of -1.
        /// </summary>
        public Colonne()
        {
            _strLibelle = string.Empty;
            _TypeData = typeof(string);
            _TypeColonne = eTypeColonne.Standard;
            _strFormule = string.Empty;
            _IDFonction = -1;
        }
        public Colonne(Colonne p_Col)
            : this()
        {
            Order = p_Col.Order;
            Libelle = p_Col.Libelle;
            Colonne_Type = p_Col.Colonne_Type;
            Data_Type = p_Col.Data_Type;
            Data_Type_Code = p_Col.Data_Type_Code;
            Fonction_ID = p_Col.Fonction_ID;
            Formule_Code = p_Col.Formule_Code;
        }

        public override string ToString()
        {
            // Shows Order one-based, so Order 0 with label Nom gives "1 : Nom".
            return (_intOrder + 1).ToString() + " : " + _strLibelle;
        }

        /// <summary>
        /// Columns that differ only in kind, formula, function id or Data_Type still count as
        /// equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is Colonne)) return false;
            Colonne c = (Colonne)obj;
            if (c.Order != Order) return false;
            if (c.Libelle != Libelle) return false;
            if (c.Data_Type_Code != Data_Type_Code) return false;
            return true;
        }
        public override int GetHashCode()
        {
            // Hashes the same three values that Equals compares, so equal columns get equal
            // hashes.
            return Tuple.Create(Order, Libelle, Data_Type_Code).GetHashCode();
        }
        /// <summary>
        /// Casting to object avoids calling this operator again; two nulls are equal, one null is
        /// not, otherwise Equals decides.
        /// </summary>
        public static bool operator ==(Colonne obj1, Colonne obj2)
        {
            if (((object)obj1 != null) && ((object)obj2 == null)) return false;
            if ((object)obj1 == null) if ((object)obj2 != null) return false;
            if (((object)obj1 == null) && ((object)obj2 == null)) return true;
            return obj1.Equals(obj2);
        }
        /// <summary>
        /// Gives the opposite of == in each null case.
        /// </summary>
        public static bool operator !=(Colonne obj1, Colonne obj2)
        {
            if (((object)obj1 == null) && ((object)obj2 != null)) return true;
            if (((object)obj1 != null) && ((object)obj2 == null)) return true;
            if (((object)obj1 == null) && ((object)obj2 == null)) return false;
            return !obj1.Equals(obj2);
        }
    }
}
