/*
 * Converts the values of configurable zones between stored strings, typed .NET values and
 * defaults, keyed by a zone type that may be an encoded number. Each method decodes that number
 * with claTypeParamComplexe and switches on its TypeZone: GetData parses a string, GetDataDefaut
 * coerces any object and supplies fallbacks, SetData formats a value back to a string, and
 * GetFormat gives the matching format specifier. CalculTypeZone builds such encoded numbers and
 * GetNumDonnee reads the reference data number from one. GetData, GetDataDefaut and SetData share
 * the static en-US culture and parse styles, created by InitObjets on their first use, so numbers
 * and dates are read and written independently of the machine's culture.
 */
using System;
using System.Globalization;
using CalreVo.Kernel;
using CalreVo.Tools;

namespace ObvaLio
{
    /// <summary>
    /// Contient toutes les méthodes nécessaires pour lire et écrire des données dans la Base
    /// </summary>
    /// <remarks></remarks>
    public class claDataZoneParametrable
    {
        /// <summary>
        ///  Objet représentant la culture Anglo saxonne
        /// </summary>
        /// <remarks></remarks>
        private static CultureInfo _oCultureInfo;
        /// <summary>
        /// Format des données numériques
        /// </summary>
        private static NumberStyles _oNumberStyles;
        /// <summary>
        /// Date parsing styles for GetData and GetDataDefaut; set with the culture and number
        /// styles by InitObjets.
        /// </summary>
        private static DateTimeStyles _oDateTimeStyles;
        /// <summary>
        /// Retourne le format associé à la zone paramétrable
        /// </summary>
        /// <param name="p_typeZone">Type de la Zone Paramétrable</param>
        /// <returns>Format associé à la zone paramétrable pour SetData</returns>
        /// <remarks>
        /// </remarks>
        public static string GetFormat(long p_typeZone)
        {
            // The argument is decoded first, so an encoded type carrying a formula or function
            // number still maps to its base type.
            claTypeParamComplexe oTypeZone = new claTypeParamComplexe(p_typeZone);
            switch (oTypeZone.TypeZone)
            {
                case eNumTypeZone.Texte:
                    // inchangé
                    break;
                case eNumTypeZone.Entier:
                    // Standard .NET specifiers: D for integers, F2 and F3 for fixed decimals (12.5
                    // with F2 gives 12.50), d for short date, G for date and time.
                    return "D";
                case eNumTypeZone.Decimale2:
                    return "F2";
                case eNumTypeZone.Decimale3:
                    return "F3";
                case eNumTypeZone.Date_Simple:
                    return "d";
                case eNumTypeZone.Date_Heure:
                    return "G";
                case eNumTypeZone.CheckBox:
                case eNumTypeZone.Email:
                case eNumTypeZone.Telephone:
                    // Rien
                    break;
                case eNumTypeZone.Repertoire:
                    break;
                case eNumTypeZone.Fichier:
                    break;
                case eNumTypeZone.Url:
                    break;
            }

            // Text-like types, check boxes and every type without a case here get an empty format.
            return "";
        }

        /// <summary>
        /// Renvoie les données en forçant le type demandé
        /// </summary>
        /// <param name="p_typeZone">Type de données voulues</param>
        /// <param name="p_Valeur">Valeur actuelle du champ</param>
        /// <param name="p_NoDbNull">True si l'on ne veut pas retourner un DBNull</param>
        /// <returns>objet du type demandé</returns>
        public static object GetDataDefaut(eNumTypeZone p_typeZone, object p_Valeur, bool p_NoDbNull = false)
        {
            object oRetour = null;
            // Lazy initialisation of the shared static culture and styles; every conversion method
            // does this check before parsing or formatting.
            if (_oCultureInfo is null) InitObjets();
            eNumTypeZone oTypeRetour;
            // The enum is widened to long so the decoder can read an encoded value built by
            // CalculTypeZone, not only a plain zone type.
            claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)p_typeZone);
            oTypeRetour = oTypeZone.TypeZone;
            {
                switch (oTypeRetour)
                {
                    // Reference data is returned unchanged; only null and DBNull become DBNull.
                    case eNumTypeZone.Donnees_Reference:
                        {
                            if (p_Valeur is null || p_Valeur is DBNull)
                                return DBNull.Value;
                            else
                                oRetour = p_Valeur;

                            return oRetour;
                        }

                    case eNumTypeZone.Texte:
                    case eNumTypeZone.Email:
                    case eNumTypeZone.Telephone:
                    case eNumTypeZone.Repertoire:
                    case eNumTypeZone.Fichier:
                    case eNumTypeZone.Url:
                        {
                            // Empty strings are not null, so they come back as the empty string
                            // through Truncate(200); only null or DBNull gives DBNull for these
                            // text types.
                            if (p_Valeur is null || p_Valeur is DBNull)
                                return DBNull.Value;
                            else
                                oRetour = p_Valeur.ToString().Truncate(200);
                            break;
                        }

                    case eNumTypeZone.Entier:
                        {
                            int oValeur;
                            // int.TryParse runs on ToString, so "42" or the boxed int 42 both give
                            // 42. When parsing fails, p_NoDbNull false gives 0 and true gives
                            // DBNull.
                            if (p_Valeur is null || int.TryParse(p_Valeur.ToString(), out oValeur) == false)
                            {
                                if (p_NoDbNull == false)
                                    return 0;
                                else
                                    return DBNull.Value;
                            }
                            else
                                oRetour = oValeur;

                            break;
                        }

                    case eNumTypeZone.Decimale2:
                    case eNumTypeZone.Decimale3:
                        {
                            decimal oValeur;
                            // Parsed with en-US and NumberStyles.Any, so "12.5" gives 12.5m
                            // whatever the current culture. A failure yields 0m or DBNull,
                            // following the same p_NoDbNull rule as integers.
                            if (p_Valeur is null || decimal.TryParse(p_Valeur.ToString(), _oNumberStyles, _oCultureInfo, out oValeur) == false)
                            {
                                if (p_NoDbNull == false)
                                    return 0m;
                                else
                                    return DBNull.Value;
                            }
                            else
                                oRetour = oValeur;

                            break;
                        }

                    case eNumTypeZone.Date_Simple:
                        {
                            DateTime oDate;
                            // A DateTime value passes through as is; any other value is parsed
                            // with the en-US culture, so month-first text is expected, and failure
                            // gives DateTime.MinValue or DBNull.
                            if (p_Valeur is null || p_Valeur.GetType() != typeof(DateTime))
                            {
                                if (p_Valeur is null || (DateTime.TryParse(p_Valeur.ToString(), _oCultureInfo, _oDateTimeStyles, out oDate) == false))
                                {
                                    if (p_NoDbNull == false)
                                        return DateTime.MinValue;
                                    else
                                        return DBNull.Value;
                                }
                                else
                                    oRetour = oDate;
                            }
                            else
                                oRetour = p_Valeur;

                            break;
                        }

                    case eNumTypeZone.Date_Heure:
                        {
                            DateTime oDate;
                            if (p_Valeur is null || p_Valeur.GetType() != typeof(DateTime))
                            {
                                if (p_Valeur is null || (DateTime.TryParse(p_Valeur.ToString(), _oCultureInfo, _oDateTimeStyles, out oDate) == false))
                                {
                                    if (p_NoDbNull == false)
                                        return DateTime.MinValue;
                                    else
                                        return DBNull.Value;
                                }
                                else
                                    oRetour = oDate;
                            }
                            else
                                oRetour = p_Valeur;
                            break;
                        }

                    case eNumTypeZone.CheckBox:
                        {
                            bool oValeur;
                            // bool.TryParse accepts "True" or "False" in any case; anything else,
                            // null included, gives false regardless of p_NoDbNull.
                            if (p_Valeur is null || bool.TryParse(p_Valeur.ToString(), out oValeur) == false)
                                return false;
                            else
                                oRetour = oValeur;
                            break;
                        }

                    case eNumTypeZone.Lancement_Application:
                        {
                            return string.Empty;
                        }

                    case eNumTypeZone.Donnee_Programmable:
                        // The default is derived from the return type number decoded from the zone
                        // type, and the input value is ignored.
                        return claTypeParamComplexe.NumTypeRetourVersDefaultValue(oTypeZone.NumTypeRetour);
                }
            }
            return oRetour;
        }

        /// <summary>
        /// Retourne un objet correct typé selon le type de paramètre
        /// </summary>
        /// <param name="p_typeZone">Type de la Zone paramétrable</param>
        /// <param name="p_Valeur">Chaine à convertir</param>
        /// <param name="p_NoNothing">True si l'on ne veut pas retourner Nothing</param>
        /// <returns>objet convertis</returns>
        /// <remarks>Les Date retournées commencent au 01/01/1900</remarks>
        public static object GetData(eNumTypeZone p_typeZone, string p_Valeur, bool p_NoNothing = false)
        {
            object oRetour = null;
            eNumTypeZone oTypeRetour;
            claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)p_typeZone);
            if (_oCultureInfo is null) InitObjets();
            oTypeRetour = oTypeZone.TypeZone;


            // These three types are handled before the blank check, so a null or blank string is
            // returned as is for reference data and application launch.
            if (oTypeRetour == eNumTypeZone.Donnees_Reference)
            {
                oRetour = p_Valeur;
                return oRetour;
            }
            if (oTypeRetour == eNumTypeZone.Lancement_Application)
            {
                oRetour = p_Valeur;
                return oRetour;
            }
            if (oTypeRetour == eNumTypeZone.Donnee_Programmable)
            {
                return claTypeParamComplexe.NumTypeRetourVersDefaultValue(oTypeZone.NumTypeRetour);
            }

            // Blank input first goes to GetDataDefaut with p_NoDbNull false. There, numbers, dates
            // and check boxes give 0, 0m, DateTime.MinValue or false rather than DBNull, so DBNull
            // only comes back for a null text-like value.
            if (string.IsNullOrWhiteSpace(p_Valeur))
            {
                oRetour = GetDataDefaut(oTypeRetour, p_Valeur, false);
                if (oRetour is DBNull)
                {
                    if (p_NoNothing)
                    {
                        // The switch tests p_typeZone as passed, not the decoded type; the
                        // matching case returns an empty string, 0, DateTime.MinValue or false.
                        switch (p_typeZone)
                        {
                            case eNumTypeZone.Texte:
                            case eNumTypeZone.Email:
                            case eNumTypeZone.Telephone:
                            case eNumTypeZone.Repertoire:
                            case eNumTypeZone.Fichier:
                            case eNumTypeZone.Url:
                            case eNumTypeZone.Donnees_Reference:
                                {
                                    return string.Empty;
                                }

                            case eNumTypeZone.Entier:
                            case eNumTypeZone.Decimale2:
                            case eNumTypeZone.Decimale3:
                                {
                                    return 0;
                                }

                            case eNumTypeZone.Date_Simple:
                            case eNumTypeZone.Date_Heure:
                                {
                                    return DateTime.MinValue;
                                }

                            case eNumTypeZone.CheckBox:
                                {
                                    return false;
                                }
                        }
                    }
                    else
                        return null;
                }
            }
            switch (oTypeRetour)
            {
                case eNumTypeZone.Texte:
                case eNumTypeZone.Email:
                case eNumTypeZone.Telephone:
                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                case eNumTypeZone.Donnees_Reference:
                    {
                        oRetour = p_Valeur.Truncate(200);
                        break;
                    }

                case eNumTypeZone.Entier:
                    {
                        int oValeur;
                        // A failed TryParse with p_NoNothing false returns null; with true the
                        // value kept is oValeur, which TryParse leaves at 0.
                        if (int.TryParse(p_Valeur, out oValeur) == false)
                        {
                            if (p_NoNothing == true)
                                oRetour = 0;
                            else
                                return null;
                        }
                        // Reached on success and on a tolerated failure; in the latter case
                        // oValeur is 0, so the result is still 0.
                        oRetour = oValeur;
                        break;
                    }

                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                    {
                        decimal oValeur;
                        // Same rule as integers with the en-US culture: "3.5" gives 3.5m; a
                        // tolerated failure ends with oValeur at 0m, which replaces the int 0 set
                        // just above.
                        if (decimal.TryParse(p_Valeur, _oNumberStyles, _oCultureInfo, out oValeur) == false)
                        {
                            if (p_NoNothing == true)
                                oRetour = 0;
                            else
                                return null;
                        }
                        // Overwrites the int 0 set above, so the result is always a decimal on
                        // this path.
                        oRetour = oValeur;
                        break;
                    }

                case eNumTypeZone.Date_Simple:
                    {
                        DateTime oDate;
                        // A tolerated failure leaves oDate at default(DateTime), which equals
                        // DateTime.MinValue, so both branches agree.
                        if (DateTime.TryParse(p_Valeur, _oCultureInfo, _oDateTimeStyles, out oDate) == false)
                        {
                            if (p_NoNothing == true)
                                oRetour = DateTime.MinValue;
                            else
                                return null;
                        }
                        oRetour = oDate;
                        break;
                    }

                case eNumTypeZone.Date_Heure:
                    {
                        DateTime oDate;
                        if (DateTime.TryParse(p_Valeur, _oCultureInfo, _oDateTimeStyles, out oDate) == false)
                        {
                            if (p_NoNothing == true)
                                oRetour = DateTime.MinValue;
                            else
                                return null;
                        }
                        oRetour = oDate;
                        break;
                    }

                case eNumTypeZone.CheckBox:
                    {
                        bool oValeur;
                        // Unlike the other cases, a failed parse with p_NoNothing false stores
                        // null and still leaves through the final return.
                        if (bool.TryParse(p_Valeur, out oValeur) == false)
                        {
                            if (p_NoNothing == true)
                                oRetour = false;
                            else
                                oRetour = null;
                        }
                        else
                            oRetour = oValeur;
                        break;
                    }
            }
            return oRetour;
        }

        /// <summary>
        /// Retourne la chaine contenant l'objet en utilisant le formatage par dédaut
        /// </summary>
        /// <param name="p_typeZone">Type de la Zone paramétrable</param>
        /// <param name="p_Valeur">Objet à convertir</param>
        /// <returns>string formatée</returns>
        /// <remarks>Les Date retournées commencent au 01/01/1900</remarks>
        public static string SetData(eNumTypeZone p_typeZone, object p_Valeur)
        {
            string oRetour = string.Empty;
            eNumTypeZone oTypeRetour;
            claTypeParamComplexe oTypeZone = new claTypeParamComplexe((long)p_typeZone);
            if (_oCultureInfo is null) InitObjets();

            // Null becomes the empty string before any type check; DBNull is not caught here and
            // goes through the type cases.
            if (p_Valeur is null)
            {
                return string.Empty;
            }
            oTypeRetour = oTypeZone.TypeZone;

            if (oTypeRetour == eNumTypeZone.Donnees_Reference)
            {
                // Reference values are stored upper-cased, so "abc" is written as "ABC".
                oRetour = p_Valeur.ToString().ToUpper();
                return oRetour;
            }
            if (oTypeRetour == eNumTypeZone.Lancement_Application)
            {
                oRetour = p_Valeur.ToString();
                return oRetour;
            }
            if (oTypeRetour == eNumTypeZone.Donnee_Programmable)
            {
                // The given value is ignored; the string form of the type's default value is
                // returned.
                return claTypeParamComplexe.NumTypeRetourVersDefaultValue(oTypeZone.NumTypeRetour).ToString();
            }

            switch (oTypeRetour)
            {
                case eNumTypeZone.Texte:
                case eNumTypeZone.Email:
                case eNumTypeZone.Telephone:
                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    {
                        oRetour = p_Valeur.ToString().Truncate(200);
                        break;
                    }

                case eNumTypeZone.Entier:
                    {
                        // D is an integer specifier, so p_Valeur is expected to be an integral
                        // value such as 42, written "42"; a blank ToString leaves the empty
                        // string.
                        if (p_Valeur.ToString().Trim().Length > 0)
                            oRetour = string.Format(_oCultureInfo.NumberFormat, "{0:D}", p_Valeur);

                        break;
                    }

                case eNumTypeZone.Decimale2:
                    {
                        // F2 rounds to two decimals with the en-US point: 3.14159m gives "3.14".
                        // Decimale3 below does the same with three decimals.
                        if (p_Valeur.ToString().Trim().Length > 0)
                            oRetour = string.Format(_oCultureInfo.NumberFormat, "{0:F2}", p_Valeur);

                        break;
                    }

                case eNumTypeZone.Decimale3:
                    {
                        if (p_Valeur.ToString().Trim().Length > 0)
                            oRetour = oRetour = string.Format(_oCultureInfo.NumberFormat, "{0:F3}", p_Valeur);
                        break;
                    }

                case eNumTypeZone.Date_Simple:
                    {
                        if (p_Valeur.GetType() == typeof(DateTime))
                        {
                            // Dates not later than the year-1900 threshold, DateTime.MinValue
                            // included, are written as empty, so the MinValue default of GetData
                            // round-trips to an empty string.
                            if ((DateTime)p_Valeur > new DateTime(1900, 1, 1))
                                oRetour = DateTimeTools.DateTimeToISO((DateTime)p_Valeur);
                            else
                                oRetour = string.Empty;
                        }

                        break;
                    }

                case eNumTypeZone.Date_Heure:
                    {
                        // Non-DateTime values, such as a date already held as a string, give an
                        // empty string for both date types.
                        if (p_Valeur.GetType() == typeof(DateTime))
                        {
                            if ((DateTime)p_Valeur > new DateTime(1900, 1, 1))
                                oRetour = DateTimeTools.DateTimeToISO((DateTime)p_Valeur);
                            else
                                oRetour = string.Empty;
                        }

                        break;
                    }

                case eNumTypeZone.CheckBox:
                    {
                        // A bool gives "True" or "False", which bool.TryParse in GetData reads
                        // back.
                        oRetour = p_Valeur.ToString();
                        break;
                    }
            }
            return oRetour;
        }

        /// <summary>
        /// Retourne le type de la Zone paramétrable
        /// </summary>
        /// <param name="p_typeZone">Type de la Zone Paramétrable</param>
        /// <returns>Type de la zone paramétrable</returns>
        /// <remarks>
        /// Restée pour assurer une compatibilité avec les anciennes versions
        /// </remarks>
        public static eNumTypeZone GetTypeZone(long p_typeZone)
        {
            // Only decodes the base type; the other encoded parts are dropped.
            claTypeParamComplexe oTypeZone = new claTypeParamComplexe(p_typeZone);
            {
                return oTypeZone.TypeZone;
            }
        }

        /// <summary>
        /// Retourne le numéro de la donnée dans le cas d'une donnée de référence
        /// </summary>
        /// <param name="p_typeZone">Type de la Zone paramétrable</param>
        /// <returns>Numéro de la donnée de référence</returns>
        /// <remarks></remarks>
        public static int GetNumDonnee(long p_typeZone)
        {
            // Plain arithmetic: 105 gives 5, while 100 or less and anything above 1000000000 give
            // -1.
            if (p_typeZone > 1000000000L)
                return -1;
            if (p_typeZone > 100L)
                return (int)(p_typeZone - 100L);
            return -1;
        }

        /// <summary>
        /// Calcule le Type de Zone interne à partir du type de zone simple
        /// </summary>
        /// <param name="p_typeZone">Type de la Zone simple</param>
        /// <param name="p_NumDonnee">Numéro de la donnée Zone de référence</param>
        /// <param name="p_NumFormule">Formule associée à la zone</param>
        /// <param name="p_numFormuleAdd">Supplément du numéro de formule</param>
        /// <param name="p_TypeRetour">Numéro de Retour</param>
        /// <returns>Valeur interne</returns>
        public static eNumTypeZone CalculTypeZone(eNumTypeZone p_typeZone, int p_NumDonnee, int p_NumFormule = 0, int p_numFormuleAdd = 0, int p_TypeRetour = 1)
        {
            var oRetour = new claTypeParamComplexe();
            // Negative formula numbers are clamped to 0 before being encoded.
            if (p_numFormuleAdd < 0) p_numFormuleAdd = 0;
            if (p_NumFormule < 0) p_NumFormule = 0;

            switch (p_typeZone)
            {
                case eNumTypeZone.Donnees_Reference:
                    {
                        oRetour.TypeZone = eNumTypeZone.Donnees_Reference;
                        // Reference data carries only its data number; the formula and return type
                        // arguments are ignored.
                        oRetour.NumDonneeRef = p_NumDonnee;
                        return oRetour.Encode();
                    }
                case eNumTypeZone.Lancement_Application:
                    {
                        oRetour.TypeZone = eNumTypeZone.Lancement_Application;
                        oRetour.NumFonction = p_NumFormule;
                        oRetour.NumFonctionCoul = p_numFormuleAdd;
                        oRetour.NumTypeRetour = p_TypeRetour;
                        return oRetour.Encode();
                    }
                case eNumTypeZone.Donnee_Programmable:
                    {
                        oRetour.TypeZone = eNumTypeZone.Donnee_Programmable;
                        oRetour.NumFonction = p_NumFormule;
                        oRetour.NumFonctionCoul = p_numFormuleAdd;
                        oRetour.NumTypeRetour = p_TypeRetour;
                        return oRetour.Encode();
                    }
                case eNumTypeZone.Texte:
                case eNumTypeZone.Entier:
                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                case eNumTypeZone.Date_Simple:
                case eNumTypeZone.Date_Heure:
                    {
                        // For these simple types the formula number goes into NumFonctionCoul, and
                        // p_numFormuleAdd and p_TypeRetour are not used.
                        oRetour.TypeZone = p_typeZone;
                        oRetour.NumFonctionCoul = p_NumFormule;
                        return oRetour.Encode();
                    }
                case eNumTypeZone.CheckBox:
                case eNumTypeZone.Email:
                case eNumTypeZone.Telephone:
                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    {
                        break;
                    }
            }
            // Check box, e-mail, telephone, folder, file, URL and any other unlisted type are
            // returned unchanged, with no encoding.
            return p_typeZone;
        }

        /// <summary>
        ///     Initialise les objets de classe pour le Tryparse
        /// </summary>
        /// <remarks>Format USA. En France, les valeurs sont converties au moment de la M à J de la GRID NavRegle</remarks>
        private static void InitObjets()
        {
            // NumberStyles.Any accepts signs, thousands separators, a decimal point, exponents,
            // currency symbols and surrounding white space in en-US form.
            _oCultureInfo = CultureInfo.CreateSpecificCulture("en-US");
            _oNumberStyles = NumberStyles.Any;
            _oDateTimeStyles = DateTimeStyles.None;
        }
    }
}
