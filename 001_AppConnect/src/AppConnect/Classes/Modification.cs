/*
 * Holds one record parsed from a semicolon-separated string. A derived class fills _dicChamps with
 * each position's field name and target type in f_GenereChamps, which the constructor calls.
 * Traduit then splits the string and stores each converted token in _dicValeur under its field
 * name. Converti, ToDate and ToInt turn text into typed values, and the getters and getListe read
 * _dicValeur back, returning empty strings or null until Traduit has run.
 */
using AppConnect.Sources;
using System;
using System.Collections.Generic;

namespace AppConnect.Classes
{
    public class Modification
    {
        /// <summary>
        /// Position in the input string (0, 1, 2, ...) mapped to field name and destination type;
        /// Traduit reads keys from 0 up to Count-1, so a gap makes it return false.
        /// </summary>
        protected Dictionary<int, Tuple<string, Type>> _dicChamps;
        /// <summary>
        /// Field name to converted value; null stands for a NULL token, and tokens starting with @
        /// are kept as raw strings.
        /// </summary>
        protected Dictionary<string, object> _dicValeur;
        protected Int32 _intChampsBase = 0;
        /// <summary>
        /// Number of leading fields that getListe hides unless p_blnShowHided is set; it stays 0
        /// unless a derived class changes it.
        /// </summary>
        protected Int32 _intChampsVisu = 0;

        public Modification()
        {
            _dicChamps = new Dictionary<int, Tuple<string, Type>>();
            _dicValeur = new Dictionary<string, object>();
            _intChampsBase = 0;
            _intChampsVisu = 0;

            // Virtual call from the base constructor: an override runs before the derived
            // constructor's body, so it can only rely on state set by field initializers.
            f_GenereChamps();

            string _strMess = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Facture", "type");
            _strMess = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Facture", "version");
            _strMess = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Facture", "codaction");
        }

        public string getType()
        {
            object _obj;
            if (_dicValeur.TryGetValue("Type", out _obj))
                return _obj.ToString();

            return string.Empty;
        }

        public string getVersion()
        {
            object _obj;
            if (_dicValeur.TryGetValue("Version", out _obj))
                return _obj.ToString();

            return string.Empty;
        }

        public string getAction()
        {
            object _obj;
            if (_dicValeur.TryGetValue("CodAction", out _obj))
                return _obj.ToString();

            return string.Empty;
        }

        public object getValeur(string p_strChamps)
        {
            object _obj;
            if (_dicValeur.TryGetValue(p_strChamps, out _obj))
                return _obj;
            return null;
        }

        public string getValeurString(string p_strChamps)
        {
            object _obj;
            if (_dicValeur.TryGetValue(p_strChamps, out _obj))
                if(_obj != null)
                    return _obj.ToString();
            return string.Empty;
        }

        // Converti une valeur string en type

        public static object Converti(object p_oFrom, Type w_TypeDestination, bool p_blnSuppressArobase)
        {
            // Converts one text token to w_TypeDestination: null passes through, a string
            // destination gets the token unchanged, and every other destination sees the token
            // upper-cased first. Numeric types are parsed with the invariant culture, so "12.5" to
            // Decimal gives 12.5m; types outside the switch, such as Byte or Char, come back as
            // the upper-cased string.
            object w_oConvertie = null;

            if (p_oFrom == null)
                return p_oFrom;

            if (w_TypeDestination == typeof(string))
                return p_oFrom;

            // A token starting with @ is returned as is unless p_blnSuppressArobase is true; then
            // the @ is dropped and the rest converted, so "@1" to Int32 gives 1.
            if ((p_oFrom.ToString().StartsWith("@")))
                if (!p_blnSuppressArobase)
                    return p_oFrom;
                else
                    p_oFrom = p_oFrom.ToString().Substring(1);

            string _strauxOne = p_oFrom.ToString().ToUpper();

            switch (Type.GetTypeCode(w_TypeDestination))
            {
                case TypeCode.Boolean:
                    // Only these words are recognised; any other text, blank included, gives null
                    // rather than false.
                    if (_strauxOne == "O" || _strauxOne == "OUI" || _strauxOne == "VRAI" || _strauxOne == "V" || _strauxOne == "TRUE")
                        w_oConvertie = true;
                    else if (_strauxOne == "N" || _strauxOne == "NON" || _strauxOne == "FAUX" || _strauxOne == "FALSE")
                        w_oConvertie = false;
                    else
                        w_oConvertie = null;
                    break;
                case TypeCode.DateTime:
                    if (!string.IsNullOrWhiteSpace(_strauxOne))
                        w_oConvertie = ToDate(_strauxOne);
                    else
                        w_oConvertie = null;
                    break;
                case TypeCode.Decimal:
                    if (!string.IsNullOrWhiteSpace(_strauxOne))
                        w_oConvertie = System.ComponentModel.TypeDescriptor.GetConverter(w_TypeDestination).ConvertFromString(null, System.Globalization.CultureInfo.InvariantCulture, _strauxOne);
                    else
                        w_oConvertie = null;
                    break;
                case TypeCode.Double:
                    if (!string.IsNullOrWhiteSpace(_strauxOne))
                        w_oConvertie = System.ComponentModel.TypeDescriptor.GetConverter(w_TypeDestination).ConvertFromString(null, System.Globalization.CultureInfo.InvariantCulture, _strauxOne);
                    else
                        w_oConvertie = null;
                    break;
                case TypeCode.SByte:
                case TypeCode.Int16:
                case TypeCode.Int32:
                case TypeCode.Int64:
                case TypeCode.Single:
                    if (!string.IsNullOrWhiteSpace(_strauxOne))
                        w_oConvertie = System.ComponentModel.TypeDescriptor.GetConverter(w_TypeDestination).ConvertFromString(null, System.Globalization.CultureInfo.InvariantCulture, _strauxOne);
                    else
                        w_oConvertie = null;
                    break;
                default:
                    w_oConvertie = _strauxOne;
                    break;
            }

            return w_oConvertie;
        }
        /// <summary>
        /// Parses day-first text by its length alone, reading digits at fixed positions and
        /// skipping the separator characters: 8 is dd/MM/yy, 10 dd/MM/yyyy, 14 dd/MM/yy HH:mm and
        /// 16 dd/MM/yyyy HH:mm. Two-digit years get 2000 added, so "05/03/24" gives day 5, month 3,
        /// year 2024; any other length returns DateTime.MinValue. Digits that fail to parse become
        /// 0, and a zero day or month makes the DateTime constructor throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        public static DateTime ToDate(string p_strFrom)
        {
            DateTime _datValeur = DateTime.MinValue;
            int _intJour = 0, _intMois = 0, _intAnnee = 0, _intHeure = 0, _intMinute = 0;

            switch (p_strFrom.Length)
            {
                case 8:
                    _intJour = ToInt(p_strFrom.Substring(0, 2));
                    _intMois = ToInt(p_strFrom.Substring(3, 2));
                    _intAnnee = 2000 + ToInt(p_strFrom.Substring(6, 2));
                    _datValeur = new DateTime(_intAnnee, _intMois, _intJour, 0, 0, 0);
                    break;

                case 10:
                    _intJour = ToInt(p_strFrom.Substring(0, 2));
                    _intMois = ToInt(p_strFrom.Substring(3, 2));
                    _intAnnee = ToInt(p_strFrom.Substring(6, 4));
                    _datValeur = new DateTime(_intAnnee, _intMois, _intJour, 0, 0, 0);
                    break;

                case 16:
                    _intJour = ToInt(p_strFrom.Substring(0, 2));
                    _intMois = ToInt(p_strFrom.Substring(3, 2));
                    _intAnnee = ToInt(p_strFrom.Substring(6, 4));
                    _intHeure = ToInt(p_strFrom.Substring(11, 2));
                    _intMinute = ToInt(p_strFrom.Substring(14, 2));
                    _datValeur = new DateTime(_intAnnee, _intMois, _intJour, _intHeure, _intMinute, 0);
                    break;

                case 14:
                    _intJour = ToInt(p_strFrom.Substring(0, 2));
                    _intMois = ToInt(p_strFrom.Substring(3, 2));
                    _intAnnee = 2000 + ToInt(p_strFrom.Substring(6, 2));
                    _intHeure = ToInt(p_strFrom.Substring(9, 2));
                    _intMinute = ToInt(p_strFrom.Substring(12, 2));
                    _datValeur = new DateTime(_intAnnee, _intMois, _intJour, _intHeure, _intMinute, 0);
                    break;

                default:
                    _datValeur = DateTime.MinValue;
                    break;
            }

            return _datValeur;
        }
        /// <summary>
        /// Returns 0 for blank or non-numeric text, since TryParse leaves 0 in the output on
        /// failure.
        /// </summary>
        public static int ToInt(string p_strFrom)
        {
            int _intValeur = 0;

            if (!string.IsNullOrWhiteSpace(p_strFrom))
                int.TryParse(p_strFrom, out _intValeur);

            return _intValeur;
        }

        /// <summary>
        /// Chargement du Dictionnaire _dicValeur en utilisant le dictionnaire de configuration (Type) et la chaine de caractère passée en paramètre
        /// </summary>
        /// <param name="p_strChaine"></param>
        /// <returns></returns>
        public bool Traduit(string p_strChaine)
        {
            // Fills _dicValeur by position: token i goes to _dicChamps[i]. With fields 0 (Type,
            // string) and 1 (Version, Int32), "FAC;2" stores Type = "FAC" and Version = 2. A blank
            // string returns false and stores nothing.
            string[] _tabChaine;
            object _oTraduit;

            try
            {
                if (!string.IsNullOrWhiteSpace(p_strChaine))
                    _tabChaine = p_strChaine.Split(';');
                else
                    return false;
                for (int i = 0; i < _dicChamps.Count; i++)
                {
                    var _strDef = _dicChamps[i];
                    // Fields beyond the last token are not stored at all, so getValeur returns
                    // null for them; tokens beyond the last field are ignored.
                    if (_tabChaine.Length > i)
                    {
                        if (_tabChaine[i] != "NULL")
                        {
                            if (_tabChaine[i].StartsWith("@"))
                                _oTraduit = _tabChaine[i];
                            else
                                _oTraduit = Converti(_tabChaine[i], _strDef.Item2, false);
                        }
                        else
                            _oTraduit = null;
                        // Add throws when a name is already present, for instance on a second
                        // Traduit call, so the catch returns false while the values added before
                        // the throw remain.
                        _dicValeur.Add(_strDef.Item1, _oTraduit);
                    }
                }
            }
            catch (Exception)
            {
                // Conversion errors, a gap in the _dicChamps keys and duplicate names all end here
                // as false.
                return false;
            }

            return true;
        }

        /// <summary>
        /// Lists fields in the key enumeration order, skipping the first _intChampsVisu unless
        /// p_blnShowHided is set. By default, values starting with @ and null values are left out;
        /// p_blnShowAll keeps them, with null shown as an empty string.
        /// </summary>
        public List<ModificationItem> getListe(bool p_blnShowAll = false, bool p_blnShowHided = false)
        {
            var _lst = new List<ModificationItem>();
            int i = 0;

            if (_dicValeur != null)
            { 
                foreach (var _str in _dicValeur.Keys)
                {
                    if (p_blnShowHided || i >= _intChampsVisu)
                    { 
                        ModificationItem _oItem = new ModificationItem();
                        _oItem.Nom = _str;
                        _oItem.Complement = _str;
                        if (_dicValeur[_str] != null)
                        { 
                            _oItem.Valeur = _dicValeur[_str].ToString();
                            if (p_blnShowAll || !_oItem.Valeur.StartsWith("@"))
                                _lst.Add(_oItem);
                        }
                        else
                        {
                            _oItem.Valeur = string.Empty;
                            if (p_blnShowAll)
                                _lst.Add(_oItem);
                        }
                    }
                    i++;
                }
            }

            return _lst;
        }
        /// <summary>
        /// Empty here, so a plain Modification has no fields, and Traduit stores nothing while
        /// still returning true for non-blank input.
        /// </summary>
        protected virtual void f_GenereChamps()
        {
        }
    }
}
