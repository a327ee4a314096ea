using System;
using System.Linq;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Chrono status validity anticipation.
    /// </summary>
    public class claAppChronoInterface
    {
        private claAppChronoDP _ochronoD;

        /// <summary>
        /// Chrono anticipator over a caller planning.
        /// </summary>
        /// <param name="p_oplanning">Source planning.</param>
        public claAppChronoInterface(ClaAppPlanning p_oplanning)
        {
            // The Chrono reference is captured once here. Every call below goes to this object,
            // even if the planning's Chrono is replaced later.
            _ochronoD = p_oplanning.Chrono;
        }

        /// <summary>
        /// Idicates if a catender is working at a date.
        /// </summary>
        /// <param name="p_date">Date to check.</param>
        /// <param name="p_cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>True if YES, false otherwize.</returns>
        public bool Calendrier_IsWorktime(DateTime p_date, string p_cod_Calendrier)
        {
            return _ochronoD.Calendrier_IsWorktime(p_date, p_cod_Calendrier);
        }

        /// <summary>
        /// Searches the previous (backward) date where calendar changes (from open to close
        /// or from close to open).
        /// </summary>
        /// <param name="p_date">Starting date.</param>
        /// <param name="p_cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The surrounding limit found.</returns>
        public DateTime Calendrier_GetPreviousIntervalBorder(DateTime p_date,
                                                    string p_cod_Calendrier)
        {
            return _ochronoD.Calendrier_GetPreviousIntervalBorder(p_date, p_cod_Calendrier);
        }

        /// <summary>
        /// Searches the next date where calendar changes (from open to close
        /// or from close to open).
        /// </summary>
        /// <param name="p_Date">Starting date.</param>
        /// <param name="p_Cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The surrounding limit found.</returns>
        public DateTime Calendrier_GetNextIntervalBorder(DateTime p_Date,
                                                  string p_Cod_Calendrier)
        {
            return _ochronoD.Calendrier_GetNextIntervalBorder(p_Date, p_Cod_Calendrier);
        }

        /// <summary>
        /// Calcul the time between 2 dates in ms. Opening considerations may be planned.
        /// </summary>
        /// <param name="p_Date1">Starting date.</param>
        /// <param name="p_Date2">Ending date.</param>
        /// <param name="p_Cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The time passed in milliseconds.</returns>
        /// <see cref="claAppChronoDP.Calendrier_IsWorktime"/>
        public int Calendrier_CalcDuration(DateTime p_Date1,
                                           DateTime p_Date2,
                                           string p_Cod_Calendrier)
        {
            // The result is an int count of milliseconds, so it can hold at most int.MaxValue ms,
            // which is about 24.8 days. Calendrier_AddDuration accepts a long.
            return _ochronoD.Calendrier_CalcDuration(p_Date1, p_Date2, p_Cod_Calendrier);
        }

        /// <summary>
        /// Makes a date progress of a determined duration. Opening considerations may be planned.
        /// </summary>
        /// <param name="p_Date">Starting date.</param>
        /// <param name="p_Duree">The time passed in milliseconds.</param>
        /// <param name="p_Cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The resulting date.</returns>
        /// <see cref="claAppChronoDP"/>
        /// <see cref="claAppChronoDP.Calendrier_IsWorktime">Calendrier_IsWorktime(DateTime)</see>
        public DateTime Calendrier_AddDuration(DateTime p_Date,
                                               long p_Duree,
                                               string p_Cod_Calendrier)
        {
            return _ochronoD.Calendrier_AddDuration(p_Date, p_Duree, p_Cod_Calendrier);
        }

        /// <summary>
        /// Search the opening time following a work-time.
        /// </summary>
        /// <param name="p_Date">Date to refer at.</param>
        /// <param name="p_Cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The found date.</returns>
        /// <see cref="claAppChronoDP"/>
        /// <see cref="claAppChronoDP.Calendrier_IsWorktime">Calendrier_IsWorktime(DateTime)</see>
        public DateTime Calendrier_GetStartOfNextWorktime(DateTime p_Date,
                                                          string p_Cod_Calendrier)
        {
            return _ochronoD.Calendrier_GetStartOfNextWorktime(p_Date, p_Cod_Calendrier);
        }

        /// <summary>
        /// Calculation of a task end, possibly on the basis of a pre-assigned duration.
        /// </summary>
        /// <param name="p_DateDebut">Starting date of a task.</param>
        /// <param name="p_Duree">Calculation duration.</param>
        /// <param name="p_Cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The calculated delivery.</returns>
        /// <see cref="claAppChronoDP.Calendrier_IsWorktime">Calendrier_IsWorktime(DateTime)</see>
        /// <see cref="claAppChronoDP.Calendrier_AddDuration">Calendrier_AddDuration(DateTime, long)</see>
        /// <see cref="claAppChronoDP.Calendrier_CalcDuration">Calendrier_CalcDuration(DateTime, DateTime)</see>
        public DateTime Calendrier_CalculerDateFin(ref DateTime p_DateDebut,
                                                   long p_Duree,
                                                   string p_Cod_Calendrier)
        {
            return _ochronoD.Calendrier_CalculerDateFin(p_DateDebut, p_Duree, p_Cod_Calendrier);
        }

        /// <summary>
        /// Calculation of a task start, possibly on the basis of a pre-assigned duration.
        /// </summary>
        /// <param name="p_DateFin">Finish date of a task.</param>
        /// <param name="p_Duree">Calculation duration.</param>
        /// <param name="p_Cod_Calendrier">Calendrier of which we want to know</param>
        /// <returns>The calculated start.</returns>
        /// <see cref="claAppChronoDP.Calendrier_IsWorktime">Calendrier_IsWorktime(DateTime)</see>
        /// <see cref="claAppChronoDP.Calendrier_AddDuration">Calendrier_AddDuration(DateTime, long)</see>
        /// <see cref="claAppChronoDP.Calendrier_CalcDuration">Calendrier_CalcDuration(DateTime, DateTime)</see>
        public DateTime Calendrier_CalculerDateDebut(ref DateTime p_DateFin,
                                                     long p_Duree,
                                                     string p_Cod_Calendrier)
        {
            return _ochronoD.Calendrier_CalculerDateDebut(p_DateFin, p_Duree, p_Cod_Calendrier);
        }

        /// <summary>
        /// Return cal code le plus représentatif de la tache row
        /// </summary>
        /// <param name="p_rowTache">tache row</param>
        /// <returns>cal code (numerique en string)</returns>
        public string Tache_GetCodCalendrier(dsTache1.TACHERow p_rowTache)
        {
            return _ochronoD.Tache_GetCodCalendrier(p_rowTache);
        }
        #region Groupe des fonctions de modification de tache

        /// <summary>
        /// Recalcule d'une tache row dont on fixe la nouvelle date début
        /// </summary>
        /// <param name="p_rowTache">row de tache a changer</param>
        /// <param name="p_Date_Debut_Tache">nouvelle date début a fixer</param>
        public void Tache_Modifier_DateDebut(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache)
        {
            _ochronoD.Tache_Modifier_DateDebut(p_rowTache,
                p_Date_Debut_Tache);
        }

        /// <summary>
        /// Recalcule d'une tache row dont on fixe la nouvelle datedebut
        /// </summary>
        /// <param name="p_rowTache">row de tache a changer</param>
        /// <param name="p_Date_Debut_Tache">nouvelle date début à fixer row</param>
        /// <param name="p_Duree">Duree</param>
        public void Tache_Modifier_DateDebut_Duree(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache, Int64 p_Duree)
        {
            DateTime nDateDebutActuelle = p_rowTache.DATE_DEBUT_TACHE;

            _ochronoD.Tache_Modifier_DateDebut(p_rowTache,
                p_Date_Debut_Tache);
        }

        /// <summary>
        /// Recalcule d'une tache row dont on fixe la nouvelle datedebut
        /// </summary>
        /// <param name="p_rowTache">row de tache a changer</param>
        /// <param name="p_Date_Debut_Tache">nouvelle date début à fixer row</param>
        /// <param name="p_Date_Fin_Tache">nouvelle date fin</param>
        public void Tache_Modifier_DateDebut_DateFin(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache, DateTime p_Date_Fin_Tache)
        {
            DateTime nDateDebutActuelle = p_rowTache.DATE_DEBUT_TACHE;
            DateTime nDateFinActuelle = p_rowTache.DATE_FIN_TACHE;

            _ochronoD.Tache_Modifier_DateDebut(p_rowTache,
                p_Date_Debut_Tache);
        }

        /// <summary>
        /// Recalcule d'une tache row dont on  fixe la nouvelle datefin et qui va se rebaser sur une nouvelle datedebut qui depend d'elle
        /// </summary>
        /// <param name="p_rowTache">row de tache a changer</param>
        /// <param name="p_Date_Fin_Tache">nouvelle date fin à fixer row</param>
        /// <param name="p_Duree">Duree</param>
        public void Tache_Modifier_DateFin_Duree(dsTache1.TACHERow p_rowTache, DateTime p_Date_Fin_Tache, Int64 p_Duree)
        {
            DateTime nDateDebutActuelle = p_rowTache.DATE_DEBUT_TACHE;
            DateTime nDateFinActuelle = p_rowTache.DATE_FIN_TACHE;

            // The end date and the duration are both passed on, and the start date is worked out
            // from them.
            _ochronoD.Tache_Modifier_DateFin_Duree(p_rowTache,
                p_Date_Fin_Tache, p_Duree);
        }

        #endregion

        #region Groupe des fonctions liees au fonctionnement des heures ete

        /// <summary>
        /// indique si la date n'est pas dans l'heure sautée lors du passage à l'heure d'été (dernier dimanche de mars, de 2h à 3h)
        /// </summary>
        /// <param name="p_date">date a verifier</param>
        /// <returns>false si la date est dans l'heure sautée, true sinon</returns>
        public static bool HeureEte_IsDateValide(DateTime p_date)
        {
            // The last Sunday of March always falls between the 25th and the 31st, so dates
            // earlier in March, and every other month, can never be in the skipped hour. The check
            // uses only the date and time fields, not DateTime.Kind or the machine's time-zone
            // settings.
            if ((p_date.Month == 3 && p_date.Day > 24))
            {
                // Starts from March 31 at 02:00 and steps back at most six days to reach the last
                // Sunday. For example, if the 31st is a Wednesday, this gives Sunday the 28th at
                // 02:00.
                DateTime n_dateDimanche = new DateTime(p_date.Year, 03, 31, 2, 0, 0);
                while (n_dateDimanche.DayOfWeek != DayOfWeek.Sunday)
                {
                    n_dateDimanche = n_dateDimanche.AddDays(-1);
                }

                // dans les bornes 
                if (p_date >= n_dateDimanche && p_date < n_dateDimanche.AddHours(1))
                    return false;

                return true;

            }

            return true;
        }

        public static DateTime HeureEte_ValideDate(DateTime p_date)
        {
            // Moving forward one hour always leaves the skipped hour, so one shift is enough. For
            // example, 02:30 becomes 03:30 and 02:00 becomes 03:00.
            if (!HeureEte_IsDateValide(p_date))
                return p_date.AddHours(1);

            return p_date;
        }

        public static void HeureEte_ValideDateByRef(ref DateTime p_date_by_ref)
        {
            p_date_by_ref = HeureEte_ValideDate(p_date_by_ref);

        }

        public static bool HeureEte_ValidDatesByRef(ref DateTime p_date_debut, ref DateTime p_date_fin)
        {
            bool nDebutOk = HeureEte_IsDateValide(p_date_debut);
            bool nFinOk = HeureEte_IsDateValide(p_date_fin);

            // Returns true only when neither date needed a change. A false result means at least
            // one reference was moved forward one hour.
            if (nDebutOk)
            {
                if (nFinOk)
                    return true;

                // The start is valid, so only the end is moved. This lengthens the span by one
                // hour.
                p_date_fin = p_date_fin.AddHours(1);
                return false;
            }

            // When the start is invalid, the end is also shifted, even if it was valid, so the
            // span between them stays the same. For example, 02:30–05:00 becomes 03:30–06:00.
            p_date_debut = p_date_debut.AddHours(1);
            p_date_fin = p_date_fin.AddHours(1);
            return false;
        }
        public static bool HeureEte_ValidTripleDatesByRef(ref DateTime p_date_debutSSD, ref DateTime p_date_debutTache, ref DateTime p_date_finTache)
        {
            bool nDebutOk = HeureEte_IsDateValide(p_date_debutSSD);
            bool nDebutSSDOk = HeureEte_IsDateValide(p_date_debutTache);
            bool nFinOk = HeureEte_IsDateValide(p_date_finTache);

            // The dates cascade in order: the first invalid date is shifted by one hour, along
            // with every date after it. Dates before it are left unchanged. Later dates are not
            // checked again after a shift.
            if (nDebutOk)
            {
                if (nDebutSSDOk)
                {
                    if (nFinOk)
                        return true;

                    // Only the task end was invalid, so only the task end is shifted.
                    p_date_finTache = p_date_finTache.AddHours(1);
                    return false;
                }
                // The task start was invalid, so the task start and task end move together. This
                // keeps the task duration, while its offset from the first date grows by one hour.
                p_date_debutTache = p_date_debutTache.AddHours(1);
                p_date_finTache = p_date_finTache.AddHours(1);
                return false;
            }

            // The first date was invalid, so all three dates shift together and keep their gaps.
            p_date_debutSSD = p_date_debutSSD.AddHours(1);
            p_date_debutTache = p_date_debutTache.AddHours(1);
            p_date_finTache = p_date_finTache.AddHours(1);
            return false;
        }


        #endregion
    }
}
