/*
 * Maps .NET TypeCode values to French display labels for five standard data types. An instance is
 * a dictionary seeded with String, Int64, Boolean, DateTime and Decimal that forwards every
 * IDictionary member to a private Dictionary. The static getTypeStandard folds any TypeCode onto
 * one of those five keys so its result can index an instance. getLibelleStandard returns a label
 * directly without an instance.
 */
using System;
using System.Collections.Generic;

using System.Linq;

namespace WelvoMex.Classes
{
    public class claTypeDonnees : IDictionary<TypeCode, string>
    {
        Dictionary<TypeCode, string> _lstDonnees;

        public claTypeDonnees()
        {
            // Add throws ArgumentException on a duplicate key, so the seeded codes must stay
            // distinct. The String entry is labelled "String", whereas getLibelleStandard labels
            // text codes "Texte".
            this._lstDonnees = new Dictionary<TypeCode, string>();

            this.Add(TypeCode.String, "String");
            this.Add(TypeCode.Int64, "Numérique");
            this.Add(TypeCode.Boolean, "Booléen");
            this.Add(TypeCode.DateTime, "Date et heure");
            this.Add(TypeCode.Decimal, "Décimal");
        }

        #region Implémentation IDictionnary
        /// <summary>
        /// Reading a code that is not a key, such as TypeCode.Int32, throws KeyNotFoundException;
        /// map it with getTypeStandard first or use TryGetValue.
        /// </summary>
        public string this[TypeCode key]
        {
            get
            {
                return ((IDictionary<TypeCode, string>)this._lstDonnees)[key];
            }
            set
            {
                ((IDictionary<TypeCode, string>)this._lstDonnees)[key] = value;
            }
        }

        public int Count
        {
            get { return ((IDictionary<TypeCode, string>)this._lstDonnees).Count; }
        }

        public bool IsReadOnly
        {
            get
            {
                return ((IDictionary<TypeCode, string>)this._lstDonnees).IsReadOnly;
            }
        }

        public ICollection<TypeCode> Keys
        {
            get
            {
                return ((IDictionary<TypeCode, string>)this._lstDonnees).Keys;
            }
        }

        public ICollection<string> Values
        {
            get
            {
                return ((IDictionary<TypeCode, string>)this._lstDonnees).Values;
            }
        }

        /// <summary>
        /// Both Add overloads throw ArgumentException when the key exists, which includes the five
        /// seeded codes; use the indexer setter to change a label.
        /// </summary>
        public void Add(KeyValuePair<TypeCode, string> item)
        {
            ((IDictionary<TypeCode, string>)this._lstDonnees).Add(item);
        }

        public void Add(TypeCode key, string value)
        {
            ((IDictionary<TypeCode, string>)this._lstDonnees).Add(key, value);
        }

        public void Clear()
        {
            ((IDictionary<TypeCode, string>)this._lstDonnees).Clear();
        }

        public bool Contains(KeyValuePair<TypeCode, string> item)
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).Contains(item);
        }

        public bool ContainsKey(TypeCode key)
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).ContainsKey(key);
        }

        public void CopyTo(KeyValuePair<TypeCode, string>[] array, int arrayIndex)
        {
            ((IDictionary<TypeCode, string>)this._lstDonnees).CopyTo(array, arrayIndex);
        }

        public IEnumerator<KeyValuePair<TypeCode, string>> GetEnumerator()
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).GetEnumerator();
        }

        public bool Remove(KeyValuePair<TypeCode, string> item)
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).Remove(item);
        }

        public bool Remove(TypeCode key)
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).Remove(key);
        }

        public bool TryGetValue(TypeCode key, out string value)
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).TryGetValue(key, out value);
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return ((IDictionary<TypeCode, string>)this._lstDonnees).GetEnumerator();
        }
        #endregion

        /// <summary>
        /// Groups codes by family: Object, Empty, Char, String and DBNull count as text, all eight
        /// integer codes as numeric, and Decimal, Double and Single as decimal. A value outside the
        /// enum, such as a cast integer, reaches the default and also gets "Texte".
        /// </summary>
        public static string getLibelleStandard(TypeCode p_Type)
        {
            string ret = "Inconnu";

            switch (p_Type)
            {
                case TypeCode.Object:
                case TypeCode.Empty:
                case TypeCode.Char:
                case TypeCode.String:
                case TypeCode.DBNull:
                    ret = "Texte";
                    break;
                case TypeCode.Boolean:
                    ret = "Booléen";
                    break;
                case TypeCode.SByte:
                case TypeCode.Byte:
                case TypeCode.UInt16:
                case TypeCode.Int16:
                case TypeCode.UInt32:
                case TypeCode.Int32:
                case TypeCode.UInt64:
                case TypeCode.Int64:
                    ret = "Numérique";
                    break;
                case TypeCode.Decimal:
                case TypeCode.Double:
                case TypeCode.Single:
                    ret = "Décimal";
                    break;
                case TypeCode.DateTime:
                    ret = "Date et heure";
                    break;
                default:
                    ret = "Texte";
                    break;
            }
            return ret;
        }

        /// <summary>
        /// Same grouping as getLibelleStandard, but it returns the family's code: Int32 or Byte
        /// gives Int64, Single gives Decimal, and Char or DBNull gives String. Each result is one
        /// of the five seeded keys, so indexing an unmodified instance with it never throws. The
        /// two switches must be changed together to keep labels and codes in step.
        /// </summary>
        public static TypeCode getTypeStandard(TypeCode p_Type)
        {
            TypeCode ret = TypeCode.String;

            switch (p_Type)
            {
                case TypeCode.Object:
                case TypeCode.Empty:
                case TypeCode.Char:
                case TypeCode.String:
                case TypeCode.DBNull:
                    ret = TypeCode.String;
                    break;
                case TypeCode.Boolean:
                    ret = TypeCode.Boolean;
                    break;
                case TypeCode.SByte:
                case TypeCode.Byte:
                case TypeCode.UInt16:
                case TypeCode.Int16:
                case TypeCode.UInt32:
                case TypeCode.Int32:
                case TypeCode.UInt64:
                case TypeCode.Int64:
                    ret = TypeCode.Int64;
                    break;
                case TypeCode.Decimal:
                case TypeCode.Double:
                case TypeCode.Single:
                    ret = TypeCode.Decimal;
                    break;
                case TypeCode.DateTime:
                    ret = TypeCode.DateTime;
                    break;
                default:
                    ret = TypeCode.String;
                    break;
            }
            return ret;
        }
    }
}
