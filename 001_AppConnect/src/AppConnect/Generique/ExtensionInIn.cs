using System;
using System.Collections.Generic;
using System.Linq;

namespace AppConnect.Generique
{
    // Permet d'étendre l'utilisation du in() en .net à tous type
    static class Extensions
    {
        #region IN

        public static bool In<T>(this T item, params T[] items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }

        public static bool In<T>(this T item, IList<T> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }

        public static bool In<T>(this T item, IDictionary<Int32, T> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Values.Contains(item);
        }

        public static bool In<T>(this T item, IDictionary<string, T> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Values.Contains(item);
        }


        private static List<T> CreateList<T>(this T item)
        {
            return new List<T>();
        }

        //je crée mon type de list en fonction du type de la colonne et je le retour pour le caster en liste
        public static System.Collections.IList createList(System.Type myType)
        {
            Type genericListType = typeof(List<>).MakeGenericType(myType);
            return (System.Collections.IList)Activator.CreateInstance(genericListType);
        }
        #endregion

        
    }

    static class StringExtension
    {


        /// <summary>
        /// Permet d'aller chercher des réponses dans la liste $like
        /// </summary>
        public static bool Like(this string s, string pattern)
        {
            return SqlLikeStringUtilities.SqlLike(pattern, s);
        }

        public static bool In(this string item, params string[] items)
        {
            bool _TrouveReponse = false;
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (string item2 in items)
            {

                //on regarde si on est en mode Like
                if (item2.Contains("%") || item2.Contains("*") || item2.Contains("_") || item2.Contains("."))
                    _TrouveReponse = SqlLikeStringUtilities.SqlLike(item2.ToLower(), item.ToLower());
                //sinon on regarde si on trouve un StartWith
                else
                    _TrouveReponse = item.ToLower().StartsWith(item2.ToLower());

                if (_TrouveReponse == true)
                    break;

            }

            return _TrouveReponse;
        }

        public static bool In(this string item, IList<string> items)
        {
            bool _TrouveReponse = false;
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (string item2 in items)
            {

                //on regarde si on est en mode Like
                if (item2.Contains("%") || item2.Contains("*") || item2.Contains("_") || item2.Contains("."))
                    _TrouveReponse = SqlLikeStringUtilities.SqlLike(item2.ToLower(), item.ToLower());
                //sinon on regarde si on trouve un StartWith
                else
                    _TrouveReponse = item.ToLower().StartsWith(item2.ToLower());

                if (_TrouveReponse == true)
                    break;

            }

            return _TrouveReponse;
        }

        public static bool In(this string item, IDictionary<Int32, string> items)
        {
            bool _TrouveReponse = false;
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (string item2 in items.Values)
            {

                //on regarde si on est en mode Like
                if (item2.Contains("%") || item2.Contains("*") || item2.Contains("_") || item2.Contains("."))
                    _TrouveReponse = SqlLikeStringUtilities.SqlLike(item2.ToLower(), item.ToLower());
                //sinon on regarde si on trouve un StartWith
                else
                    _TrouveReponse = item.ToLower().StartsWith(item2.ToLower());

                if (_TrouveReponse == true)
                    break;

            }

            return _TrouveReponse;
        }

        public static bool In(this string item, IDictionary<string, string> items)
        {
            bool _TrouveReponse = false;
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (string item2 in items.Values)
            {
                //on regarde si on est en mode Like
                if (item2.Contains("%") || item2.Contains("*") || item2.Contains("_") || item2.Contains("."))
                    _TrouveReponse = SqlLikeStringUtilities.SqlLike(item2.ToLower(), item.ToLower());
                //sinon on regarde si on trouve un StartWith
                else
                    _TrouveReponse = item.ToLower().StartsWith(item2.ToLower());

                if (_TrouveReponse == true)
                    break;

            }

            return _TrouveReponse;
        }
    }

    static class longExtension
    {


        public static bool In(this long item, IList<long> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }

    }

    static class intExtension
    {
        public static bool In(this Int32 item, IList<Int32> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }

        public static bool In(this Int32 item, IList<long> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }
    }

    static class DecimalExtension
    {

        public static bool In(this Decimal item, IList<Decimal> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }
    }

    static class DoubleExtension
    {


        public static bool In(this Double item, IList<Double> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            return items.Contains(item);
        }
    }

    static class DateTimeExtension
    {
        /// <summary>
        /// permet de comparer
        /// </summary>
        /// <exception cref="ArgumentNullException">items</exception>
        public static bool In(this DateTime item, IList<DateTime> items)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            //si on compare en heure a jour il nous faut un comparaison positive ex: est ce que si on compare 10h00 et date du jour on renvoi une date du jours
            if (item.TimeOfDay == TimeSpan.Zero)
            {
                foreach (DateTime La_Date in items)
                {
                    if (La_Date.Date == item.Date)
                        return true;
                }
            }
            else
                return items.Contains(item);
            return false;
        }
    }
}
