using System;
using System.Globalization;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Outils sur les dates. Les semaines commencent le lundi et sont numérotées comme dans les
    /// calendriers de l'application : la semaine 1 est celle qui compte au moins quatre jours de
    /// l'année (celle du 4 janvier).
    /// </summary>
    public static class DateTimeTools
    {
        public static DateTime GetMaxDate(this DateTime p_Date1, DateTime p_Date2)
        {
            return p_Date1 >= p_Date2 ? p_Date1 : p_Date2;
        }

        public static DateTime GetMinDate(this DateTime p_Date1, DateTime p_Date2)
        {
            return p_Date1 <= p_Date2 ? p_Date1 : p_Date2;
        }

        /// <summary>
        /// Lundi (à minuit) de la semaine de p_Date.
        /// </summary>
        public static DateTime GetFirstDayOfWeek(DateTime p_Date)
        {
            return p_Date.Date.AddDays(1 - GetDayOfWeek(p_Date));
        }

        /// <summary>
        /// Lundi de la semaine 1 de l'année p_intAnnee (la semaine du 4 janvier) ; il peut tomber
        /// en décembre de l'année précédente.
        /// </summary>
        public static DateTime GetFirstDayOfFirstWeek(short p_intAnnee)
        {
            return GetFirstDayOfWeek(new DateTime(p_intAnnee, 1, 4));
        }

        /// <summary>
        /// Jour de la semaine de 1 (lundi) à 7 (dimanche).
        /// </summary>
        public static int GetDayOfWeek(DateTime p_Date)
        {
            return p_Date.DayOfWeek == DayOfWeek.Sunday ? 7 : (int)p_Date.DayOfWeek;
        }

        public static int GetWeekOfYear(DateTime p_Date)
        {
            return new GregorianCalendar().GetWeekOfYear(p_Date, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday);
        }

        public static DateTime GetFirstDayOfMonth(DateTime p_Date)
        {
            return new DateTime(p_Date.Year, p_Date.Month, 1, 0, 0, 0, p_Date.Kind);
        }

        /// <summary>
        /// Date en texte ISO 8601 (aaaa-MM-jjTHH:mm:ss), indépendant de la langue.
        /// </summary>
        public static string DateTimeToISO(DateTime p_Date)
        {
            return p_Date.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Date tronquée à la minute (secondes et millisecondes à zéro).
        /// </summary>
        public static DateTime DateTimeInMinutes(DateTime p_Date)
        {
            return new DateTime(p_Date.Ticks - p_Date.Ticks % TimeSpan.TicksPerMinute, p_Date.Kind);
        }

        public static DateTime NowInMinutes()
        {
            return DateTimeInMinutes(DateTime.Now);
        }

        /// <summary>
        /// Maintenant, sous une forme utilisable dans un nom de fichier : aaaa.MM.jj-HH.mm.ss.
        /// </summary>
        public static string NowToFileNameString()
        {
            return DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Durée en heures et minutes, les heures pouvant dépasser 24 : 1 j 2 h 5 min donne 26:05.
        /// </summary>
        public static string TimeSpanToString(TimeSpan p_Duree)
        {
            string strSigne = p_Duree < TimeSpan.Zero ? "-" : string.Empty;
            TimeSpan tsDuree = p_Duree.Duration();
            return strSigne + ((long)tsDuree.TotalHours).ToString("00") + ":" + tsDuree.Minutes.ToString("00");
        }
    }
}
