/*
 * Extends DateTime with a weekday position counted from a chosen first day of the week, and with a
 * static DateAdd that moves a date by a count of units picked by a one-letter code. NumOfDay maps
 * each weekday to 0-6 by how many days it falls after startOfWeek, so the start day gives 0 and
 * the day before it gives 6. DateAdd sends the code to the matching DateTime Add method and
 * returns the new value, and the short overload widens its count and calls the int version. The
 * methods share no state and need no order of calls.
 */
using System;

/// <summary>
/// Extension methods for the <see cref="DateTime"/> class.
/// </summary>
public static class DateTimeExtensions
{
    /// <summary>
    /// Returns an integer between 0-6 indicating day of week.
    /// This takes a parameter for DayOfWeek to start on.
    /// </summary>
    /// <param name="dt">The day of week.</param>
    /// <param name="startOfWeek">The start of week.</param>
    public static int NumOfDay(this DateTime dt, DayOfWeek startOfWeek)
    {
        // Starts at 0, which is also the result when startOfWeek matches none of the cases below.
        int iRetour = 0;

        // Every case works out (day - startOfWeek + 7) mod 7 from its table; for example, a
        // Thursday start and a Monday date give (1 - 4 + 7) mod 7 = 4, the Monday slot in the
        // Thursday table.
        switch (startOfWeek)
        {
            case DayOfWeek.Sunday:
                // DayOfWeek numbers Sunday as 0 through Saturday as 6, so with a Sunday start the
                // enum value is already the position.
                iRetour = (int)dt.DayOfWeek;
                break;
            case DayOfWeek.Monday:
                //    0    1    2    3    4    5    6
                // Mon  Tue  Wed  Thu  Fri  Sat  Sun
                if (dt.DayOfWeek == DayOfWeek.Monday)
                    iRetour = 0;
                if (dt.DayOfWeek == DayOfWeek.Tuesday)
                    iRetour = 1;
                if (dt.DayOfWeek == DayOfWeek.Wednesday)
                    iRetour = 2;
                if (dt.DayOfWeek == DayOfWeek.Thursday)
                    iRetour = 3;
                if (dt.DayOfWeek == DayOfWeek.Friday)
                    iRetour = 4;
                if (dt.DayOfWeek == DayOfWeek.Saturday)
                    iRetour = 5;
                // The else here settles every day except Sunday by taking the enum value minus
                // one: Saturday, 6, gives 5 and Monday, 1, gives 0. Only Sunday, which is 0 and
                // would give -1, takes the branch that sets 6.
                if (dt.DayOfWeek == DayOfWeek.Sunday)
                    iRetour = 6;
                else
                    iRetour = (int)dt.DayOfWeek - 1;
                break;
            case DayOfWeek.Tuesday:
                //    0    1    2    3    4    5    6
                // Tue  Wed  Thu  Fri  Sat  Sun  Mon
                if (dt.DayOfWeek == DayOfWeek.Tuesday)
                    iRetour = 0;
                if (dt.DayOfWeek == DayOfWeek.Wednesday)
                    iRetour = 1;
                if (dt.DayOfWeek == DayOfWeek.Thursday)
                    iRetour = 2;
                if (dt.DayOfWeek == DayOfWeek.Friday)
                    iRetour = 3;
                if (dt.DayOfWeek == DayOfWeek.Saturday)
                    iRetour = 4;
                if (dt.DayOfWeek == DayOfWeek.Sunday)
                    iRetour = 5;
                if (dt.DayOfWeek == DayOfWeek.Monday)
                    iRetour = 6;
                break;
            case DayOfWeek.Wednesday:
                //    0    1    2    3    4    5    6
                // Wed  Thu  Fri  Sat  Sun  Mon  Tue
                if (dt.DayOfWeek == DayOfWeek.Wednesday)
                    iRetour = 0;
                if (dt.DayOfWeek == DayOfWeek.Thursday)
                    iRetour = 1;
                if (dt.DayOfWeek == DayOfWeek.Friday)
                    iRetour = 2;
                if (dt.DayOfWeek == DayOfWeek.Saturday)
                    iRetour = 3;
                if (dt.DayOfWeek == DayOfWeek.Sunday)
                    iRetour = 4;
                if (dt.DayOfWeek == DayOfWeek.Monday)
                    iRetour = 5;
                if (dt.DayOfWeek == DayOfWeek.Tuesday)
                    iRetour = 6;
                break;
            case DayOfWeek.Thursday:
                //    0    1    2    3    4    5    6
                // Thu  Fri  Sat  Sun  Mon  Tue  Wed
                if (dt.DayOfWeek == DayOfWeek.Thursday)
                    iRetour = 0;
                if (dt.DayOfWeek == DayOfWeek.Friday)
                    iRetour = 1;
                if (dt.DayOfWeek == DayOfWeek.Saturday)
                    iRetour = 2;
                if (dt.DayOfWeek == DayOfWeek.Sunday)
                    iRetour = 3;
                if (dt.DayOfWeek == DayOfWeek.Monday)
                    iRetour = 4;
                if (dt.DayOfWeek == DayOfWeek.Tuesday)
                    iRetour = 5;
                if (dt.DayOfWeek == DayOfWeek.Wednesday)
                    iRetour = 6;
                break;
            case DayOfWeek.Friday:
                //    0    1    2    3    4    5    6
                // Fri  Sat  Sun  Mon  Tue  Wed  Thu
                if (dt.DayOfWeek == DayOfWeek.Friday)
                    iRetour = 0;
                if (dt.DayOfWeek == DayOfWeek.Saturday)
                    iRetour = 1;
                if (dt.DayOfWeek == DayOfWeek.Sunday)
                    iRetour = 2;
                if (dt.DayOfWeek == DayOfWeek.Monday)
                    iRetour = 3;
                if (dt.DayOfWeek == DayOfWeek.Tuesday)
                    iRetour = 4;
                if (dt.DayOfWeek == DayOfWeek.Wednesday)
                    iRetour = 5;
                if (dt.DayOfWeek == DayOfWeek.Thursday)
                    iRetour = 6;
                break;
            case DayOfWeek.Saturday:
                //    0    1    2    3    4    5    6
                // Sat  Sun  Mon  Tue  Wed  Thu  Fri
                if (dt.DayOfWeek == DayOfWeek.Saturday)
                    iRetour = 0;
                if (dt.DayOfWeek == DayOfWeek.Sunday)
                    iRetour = 1;
                if (dt.DayOfWeek == DayOfWeek.Monday)
                    iRetour = 2;
                if (dt.DayOfWeek == DayOfWeek.Tuesday)
                    iRetour = 3;
                if (dt.DayOfWeek == DayOfWeek.Wednesday)
                    iRetour = 4;
                if (dt.DayOfWeek == DayOfWeek.Thursday)
                    iRetour = 5;
                if (dt.DayOfWeek == DayOfWeek.Friday)
                    iRetour = 6;
                break;
            // A startOfWeek cast from an int outside 0-6 lands here, so the method returns 0.
            default:
                break;
        }
        // For any defined startOfWeek the result lies in 0-6.
        return iRetour;
    }

    /// <summary>
    /// Equilavant a Dateadd en vb6
    /// </summary>
    public static DateTime DateAdd(string p_Code_Interval, int p_Nb_Interval, DateTime p_NewDate)
    {
        // Starting from the input date means an unrecognised code returns it unchanged.
        DateTime result = p_NewDate;
        // Codes are matched case-sensitively, so "Y" falls to default, and a null code also
        // matches no case. Note that "m" means month and "n" means minute.
        switch (p_Code_Interval)
        {
            case "y":   //   Year
                // Negative counts move backwards. AddYears turns Feb 29 into Feb 28 when the
                // target year is not a leap year, and every Add call here throws
                // ArgumentOutOfRangeException if the result leaves the DateTime range.
                result = result.AddYears(p_Nb_Interval);
                break;
            case "m":   //   Month
                // AddMonths clamps the day to the length of the target month, so Jan 31 plus 1
                // month gives Feb 28, or Feb 29 in a leap year.
                result = result.AddMonths((int)p_Nb_Interval);
                break;
            case "d":   //   Day
                // Days, hours, minutes and seconds add fixed spans of time, so subtracting 1 day
                // from March 1 gives the last day of February with no clamping.
                result = result.AddDays((Int32)p_Nb_Interval);
                break;
            case "h":   //   Hour
                result = result.AddHours((Int32)p_Nb_Interval);
                break;
            case "n":   //   Minute
                result = result.AddMinutes((Int32)p_Nb_Interval);
                break;
            case "s":   //   Second
                result = result.AddSeconds((Int32)p_Nb_Interval);
                break;
            default:
                result = p_NewDate;
                break;
        }
        return result;
    }
    /// <summary>
    /// Equilavant a Dateadd en vb6
    /// </summary>
    public static DateTime DateAdd(string p_Code_Interval, short p_Nb_Interval, DateTime p_NewDate)
    {
        // This overload only widens the count to an int and forwards it, so both overloads share
        // one set of interval codes and rules.
        return DateAdd(p_Code_Interval, (Int32)p_Nb_Interval, p_NewDate);
    }
}
