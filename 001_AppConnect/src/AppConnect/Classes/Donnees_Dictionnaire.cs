/*
 * Describes one data item of a group by its order, label, field label, destination, element
 * number, linked item, visibility flag and data type, and compares items by value. The
 * constructors chain, so every instance first gets the defaults of the parameterless one, and the
 * overloads then overwrite the order, label, type and parent. Equality rests on the destination,
 * field label, element number, parent group and linked item only; the label and order are not
 * compared. The == and != operators route through Equals, so all three give the same answer.
 */
#pragma warning disable CS1591

namespace AppConnect.Classes
{
    using System;

    public class Donnees_Dictionnaire
    {
        #region Definitions

        private Groupe_Donnees _grpParent;
        private short _shtOrdre;
        private string _strLibelle;
        /// <summary>
        /// Defaults to typeof(string) and is set only through the constructors; no property reads
        /// or writes it.
        /// </summary>
        private Type _DataType;
        private string _strChamps;
        private eDestination _Destination;
        private Int32 _intNumeroElement;
        /// <summary>
        /// Comparing two items also compares their linked items through ==, so equality follows the
        /// chain of links from item to item.
        /// </summary>
        private Donnees_Dictionnaire _DonneeLiee;
        private bool _blnVisible;

        #endregion Definitions

        #region Publics

        public Groupe_Donnees Groupe_Parent
        {
            get { return this._grpParent; }
            set { this._grpParent = value; }
        }

        public short Ordre
        {
            get { return this._shtOrdre; }
            set { this._shtOrdre = value; }
        }

        public string Libelle
        {
            get { return this._strLibelle; }
            set { this._strLibelle = value; }
        }

        public eDestination Destination
        {
            get { return this._Destination; }
            set { this._Destination = value; }
        }

        public Donnees_Dictionnaire Donnee_Liee
        {
            get { return this._DonneeLiee; }
            set { this._DonneeLiee = value; }
        }

        public string Libelle_Champs
        {
            get { return this._strChamps; }
            set { this._strChamps = value; }
        }

        public Int32 Numero_Element
        {
            get { return this._intNumeroElement; }
            set { this._intNumeroElement = value; }
        }

        public bool Visible
        {
            get { return this._blnVisible; }
            set { this._blnVisible = value; }
        }
        #endregion Publics
        #region Fonctions

        /// <summary>
        /// Starts with order -1, an empty label, string as the data type and Visible true; the
        /// destination, element number, field label, parent and link keep their default values.
        /// </summary>
        public Donnees_Dictionnaire()
        {
            _shtOrdre = -1;
            _strLibelle = string.Empty;
            _DataType = typeof(string);
            this.Visible = true;
        }

        /// <summary>
        /// Runs the parameterless constructor first, so Visible is true, then overwrites the order,
        /// label, type and parent; the field label and element number stay at their defaults.
        /// </summary>
        public Donnees_Dictionnaire(short p_shtOrdre, string p_strLibelle, Type p_DataType, Groupe_Donnees p_GroupeParent)
            : this()
        {
            _shtOrdre = p_shtOrdre;
            _strLibelle = p_strLibelle;
            _DataType = p_DataType;
            _grpParent = p_GroupeParent;
        }

        /// <summary>
        /// Behaves like the four-argument overload with no parent group.
        /// </summary>
        public Donnees_Dictionnaire(short p_shtOrdre, string p_strLibelle, Type p_DataType)
            : this(p_shtOrdre, p_strLibelle, p_DataType, null)
        { }

        #endregion Fonctions
        #region Fonctions d'égalité

        /// <summary>
        /// Joins the destination name, the element number and the label; for example, element 5
        /// labelled Nom gives the destination followed by " N°=5-&gt;Nom".
        /// </summary>
        public override string ToString()
        {
            return this._Destination.ToString() + " N°="+this._intNumeroElement.ToString()+"->"+this._strLibelle;
        }
        /// <summary>
        /// Groupe_Parent is compared with the group's ==, which checks label, order and parents, so
        /// two distinct group instances holding the same values count as equal here.
        /// </summary>
        public override bool Equals(object x)
        {
            if (!(x is Donnees_Dictionnaire))
                return false;
            Donnees_Dictionnaire reference = (Donnees_Dictionnaire)x;
            if (reference == null)
                return false;
            if (reference.Destination != this.Destination)
                return false;
            if (reference.Libelle_Champs != this.Libelle_Champs)
                return false;
            if (reference.Numero_Element != this.Numero_Element)
                return false;
            if (reference.Groupe_Parent != this.Groupe_Parent)
                return false;
            if (reference.Donnee_Liee != this.Donnee_Liee)
                return false;
            return true;
        }
        /// <summary>
        /// Applies exactly the same checks, in the same order, as Equals and so returns the same
        /// result for any argument.
        /// </summary>
        public bool Compare(object x)
        {
            if (!(x is Donnees_Dictionnaire))
                return false;
            Donnees_Dictionnaire reference = (Donnees_Dictionnaire)x;
            if (reference == null)
                return false;
            if (reference.Destination != this.Destination)
                return false;
            if (reference.Libelle_Champs != this.Libelle_Champs)
                return false;
            if (reference.Numero_Element != this.Numero_Element)
                return false;
            if (reference.Groupe_Parent != this.Groupe_Parent)
                return false;
            if (reference.Donnee_Liee != this.Donnee_Liee)
                return false;
            return true;
        }
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        /// <summary>
        /// Two nulls are equal, and a null left side never equals a non-null right side; otherwise
        /// Equals decides, and it also returns false for a null right side.
        /// </summary>
        public static bool operator ==(Donnees_Dictionnaire obj1, Donnees_Dictionnaire obj2)
        {
            if (ReferenceEquals(obj1, null))
            {
                if (ReferenceEquals(obj2, null))
                    return true;
                return false;
            }
            return obj1.Equals(obj2);
        }
        /// <summary>
        /// Handles both null cases before negating Equals, so it always returns the opposite of ==
        /// for the same pair.
        /// </summary>
        public static bool operator !=(Donnees_Dictionnaire obj1, Donnees_Dictionnaire obj2)
        {
            if ((ReferenceEquals(obj1, null) && !ReferenceEquals(obj2, null)) || (!ReferenceEquals(obj1, null) && ReferenceEquals(obj2, null)))
                return true;
            if (ReferenceEquals(obj1, null) && ReferenceEquals(obj2, null))
                return false;
            return !obj1.Equals(obj2);
        }
        #endregion
    }
}
