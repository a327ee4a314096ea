/*
 * Groups data items under an ordered, labelled node that can hang under a parent group, which
 * forms a tree of groups, and it carries display options as combined flags. Items are held twice:
 * in a dictionary keyed by a short for lookup and in a list that the XML serializer writes. Add
 * and remove keep both collections in step, so items go through them rather than into the
 * collections directly. Group equality compares the label, the order and the parent, recursing up
 * the parent chain, and the operators route through Equals.
 */
#pragma warning disable CS1591

namespace AppConnect.Classes
{
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;

public class Groupe_Donnees {
        #region Definitions

        private Groupe_Donnees _grpParent;
        private short _shtOrdre;
        private string _strLibelle;
        /// <summary>
        /// Filled only by Add; the XmlIgnore on its property keeps it out of XML, so it is not
        /// filled from serialized data.
        /// </summary>
        private Dictionary<short, Donnees_Dictionnaire> _colDonnees;
        /// <summary>
        /// Holds the same items in insertion order and is the form written to XML.
        /// </summary>
        private List<Donnees_Dictionnaire> _lstDonnees;
        private eOptionAffichage _optionAffichage;

        #endregion Definitions

        #region Publics

        public eOptionAffichage Options
        {
            get { return this._optionAffichage; }
            set { this._optionAffichage = value; }
        }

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

        [XmlIgnore]
        public Dictionary<short, Donnees_Dictionnaire> Donnees
        {
            get { return this._colDonnees; }
        }

        /// <summary>
        /// Replacing the list through this setter leaves the dictionary unchanged, so after that
        /// the two may hold different items.
        /// </summary>
        [XmlArray("Donnees_Dictionnaire")]
        [System.Xml.Serialization.XmlArrayItemAttribute("Donnee_Dictionnaire")]
        public List<Donnees_Dictionnaire> Liste_Donnees
        {
            get { return this._lstDonnees; }
            set { this._lstDonnees = value; }
        }

        #endregion Publics
        #region Fonctions

        /// <summary>
        /// The default options combine six flags; the four-argument constructor replaces the whole
        /// set instead of adding to it.
        /// </summary>
        public Groupe_Donnees()
        {
            _grpParent = null;
            _shtOrdre = -1;
            _strLibelle = string.Empty;
            _colDonnees = new Dictionary<short, Donnees_Dictionnaire>();
            _lstDonnees = new List<Donnees_Dictionnaire>();
            _optionAffichage = eOptionAffichage.Creation_tache | eOptionAffichage.Actualisation_taches | eOptionAffichage.Information_Process | eOptionAffichage.Donnee_Reference | eOptionAffichage.Entites | eOptionAffichage.Calendriers;
        }

        /// <summary>
        /// Stores the parent as given, including null for a top-level group; the dictionary and
        /// list come from the parameterless constructor.
        /// </summary>
        public Groupe_Donnees(short p_shtOrder, Groupe_Donnees p_Parent, string p_strLibelle)
            : this()
        {
            _grpParent = p_Parent;
            _shtOrdre = p_shtOrder;
            _strLibelle = p_strLibelle;
        }

        public Groupe_Donnees(short p_shtOrder, Groupe_Donnees p_Parent, string p_strLibelle, eOptionAffichage p_Options)
            : this(p_shtOrder, p_Parent, p_strLibelle)
        {
            _optionAffichage = p_Options;
        }

        /// <summary>
        /// A key that is already present is ignored without error, and the first item stays in
        /// place. The item goes into the list only when the dictionary accepted it, and its own
        /// Groupe_Parent is not set here.
        /// </summary>
        public void Add(short p_key, Donnees_Dictionnaire p_Donnee)
        {
            if (!_colDonnees.ContainsKey(p_key))
            {
                _colDonnees.Add(p_key, p_Donnee);
                _lstDonnees.Add(p_Donnee);
            }
        }

        /// <summary>
        /// A missing key is ignored. List.Remove matches through the overridden Equals of
        /// Donnees_Dictionnaire, so it removes the first list entry equal in value to the stored
        /// item.
        /// </summary>
        public void remove(short p_key)
        {
            if (_colDonnees.ContainsKey(p_key))
            {
                Donnees_Dictionnaire l_Donnee = _colDonnees[p_key];
                _colDonnees.Remove(p_key);
                _lstDonnees.Remove(l_Donnee);
            }
        }

        #endregion Fonctions
        #region Fonctions d'égalité
        /// <summary>
        /// Appends the parent's text recursively; for example, order 2 labelled B under order 1
        /// labelled A with no parent gives "2-B_1-A_".
        /// </summary>
        public override string ToString()
        {
            return _shtOrdre + "-" + _strLibelle + "_" + (_grpParent != null ? _grpParent.ToString() : string.Empty);
        }
        /// <summary>
        /// Parents are compared with ==, which calls Equals on them again, so the check walks up
        /// both parent chains until one of them ends in null.
        /// </summary>
        public override bool Equals(object x)
        {
            if (!(x is Groupe_Donnees))
                return false;
            Groupe_Donnees reference = (Groupe_Donnees)x;
            if (reference == null)
                return false;
            if (reference.Libelle != this.Libelle)
                return false;
            if (reference.Ordre != this.Ordre)
                return false;
            if (reference.Groupe_Parent != this.Groupe_Parent)
                return false;
            return true;
        }
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        public static bool operator ==(Groupe_Donnees obj1, Groupe_Donnees obj2)
        {
            if (ReferenceEquals(obj1, null))
            {
                if (ReferenceEquals(obj2, null))
                    return true;
                return false;
            }
            return obj1.Equals(obj2);
        }
        public static bool operator !=(Groupe_Donnees obj1, Groupe_Donnees obj2)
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
