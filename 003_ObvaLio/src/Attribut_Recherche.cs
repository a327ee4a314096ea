/*
 * Custom attributes that each carry a single value: a string, a bool, an enum from the wider
 * program, or a color. Each value is fixed by the constructor and stays writable through a
 * property, so code that reads these attributes by reflection gets it back from that property.
 * None of the classes declares AttributeUsage, so the .NET defaults apply: any target, one
 * instance per target, inherited by derived members.
 */
using System;


namespace ObvaLio
{
    public class Attribut_Recherche : Attribute
    {
        #region Membres

        /// <summary>
        /// Set once by the constructor; the Valeur property reads and replaces it directly.
        /// </summary>
        private string _Valeur;

        #endregion Membres

        #region Constructeur

        /// <summary>
        /// The string is stored as given, including null or an empty string.
        /// </summary>
        public Attribut_Recherche(string p_valeur)
        {
            _Valeur = p_valeur;
        }

        #endregion Constructeur

        #region Propriétés

        public string Valeur
        {
            get { return _Valeur; }
            set { _Valeur = value; }
        }

        #endregion Propriétés
    }

    public class Attribut_Special : Attribute
    {
        #region Membres

        /// <summary>
        /// Holds the enum value as given, without converting it to an integer.
        /// </summary>
        private eTypeSpecial _Special;

        #endregion Membres

        #region Constructeur

        public Attribut_Special(eTypeSpecial p_Special)
        {
            _Special = p_Special;
        }

        #endregion Constructeur

        #region Propriétés

        public eTypeSpecial Special
        {
            get { return _Special; }
            set { _Special = value; }
        }

        #endregion Propriétés
    
    }


    public class Attribut_ListeSelection : Attribute
    {
        #region Membres

        /// <summary>
        /// A plain flag; false is both the default and a value a caller can pass explicitly.
        /// </summary>
        private bool _Valeur;

        #endregion Membres

        #region Constructeur

        public Attribut_ListeSelection(bool p_valeur)
        {
            _Valeur = p_valeur;
        }

        #endregion Constructeur

        #region Propriétés

        public bool Valeur
        {
            get { return _Valeur; }
            set { _Valeur = value; }
        }

        #endregion Propriétés
    }

    public class Attribut_CouleurPermanente : Attribute
    {
        #region Membres

        /// <summary>
        /// The enum is kept as its underlying integer and cast back on every read, so any int, even
        /// one matching no named member, can round-trip through the property.
        /// </summary>
        private int _Valeur;

        #endregion Membres

        #region Constructeur

        /// <summary>
        /// An attribute argument must be a constant, so callers pass an eCouleurs member and its
        /// numeric value is stored.
        /// </summary>
        public Attribut_CouleurPermanente(eCouleurs p_valeur)
        {
            _Valeur = (int)p_valeur;
        }

        #endregion Constructeur

        #region Propriétés

        public eCouleurs Valeur
        {
            get { return (eCouleurs)_Valeur; }
            set { _Valeur = (int)value; }
        }

        #endregion Propriétés
    }

    public class Attribut_TypePlanning : Attribute
    {
        #region Membres

        /// <summary>
        /// Same int-backed storage as Attribut_CouleurPermanente, cast to and from eTypePlanning on
        /// each access.
        /// </summary>
        private int _Valeur;

        #endregion Membres

        #region Constructeur

        public Attribut_TypePlanning(eTypePlanning p_valeur)
        {
            _Valeur = (int)p_valeur;
        }

        #endregion Constructeur

        #region Propriétés

        public eTypePlanning Valeur
        {
            get { return (eTypePlanning)_Valeur; }
            set { _Valeur = (int)value; }
        }

        #endregion Propriétés
    }
    
    public class Attribut_ClickBoutonsPossible : Attribute
    {
        #region Membres

        private bool _Valeur;

        #endregion Membres

        #region Constructeur

        public Attribut_ClickBoutonsPossible(bool p_valeur)
        {
            _Valeur = p_valeur;
        }

        #endregion Constructeur

        #region Propriétés

        public bool Valeur
        {
            get { return _Valeur; }
            set { _Valeur = value; }
        }

        #endregion Propriétés
    }

    #region Attribut_TestElementTechniqueExiste
    /// <summary>
    /// Holds one bool, like Attribut_ClickBoutonsPossible and Attribut_ListeSelection, but as a
    /// separate type so each flag can be looked up on its own.
    /// </summary>
    public class Attribut_TestElementTechniqueExiste : Attribute
    {
        #region Membres

        private bool _Valeur;

        #endregion Membres

        #region Constructeur

        public Attribut_TestElementTechniqueExiste(bool p_valeur)
        {
            _Valeur = p_valeur;
        }

        #endregion Constructeur

        #region Propriétés

        public bool Valeur
        {
            get { return _Valeur; }
            set { _Valeur = value; }
        }

        #endregion Propriétés
    }
    #endregion

    public class Attribut_Couleur : Attribute
    {
        #region Membres

        private System.Drawing.Color _clrCouleur;
        #endregion Membres

        #region Constructeur

        /// <summary>
        /// Color.FromArgb(int) reads the int as 32-bit ARGB with alpha in the top byte, so 0xFF0000
        /// gives a fully transparent red, while 0x7FFF0000 is a half-transparent red.
        /// </summary>
        public Attribut_Couleur(int p__clrCouleur)
        {
            _clrCouleur = System.Drawing.Color.FromArgb(p__clrCouleur);
        }

        #endregion Constructeur

        #region Propriétés

        /// <summary>
        /// This property returns and replaces the color built in the constructor.
        /// </summary>
        public System.Drawing.Color Ordre
        {
            get { return _clrCouleur; }
            set { _clrCouleur = value; }
        }

        #endregion Propriétés
    }
}
