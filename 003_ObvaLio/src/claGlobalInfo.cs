using System;

namespace ObvaLio
{
    /// <summary>
    /// Process-wide settings and limits of the planning layer: the run modes set at start (batch,
    /// trace, timing), the null and maximum dates of the Gantt and the versions.
    /// </summary>
    public class claGlobalInfo
    {
        /// <summary>Date standing for "no date" in the data (dates after it are real dates).</summary>
        public static readonly DateTime DATE_NULLE = new DateTime(1900, 1, 1);

        /// <summary>Date standing for "no date" on the Gantt.</summary>
        public static readonly DateTime XGANTT_DATE_NULLE = new DateTime(1900, 1, 1);

        /// <summary>Last date the Gantt handles (dates are taken before the year 2300).</summary>
        public static readonly DateTime XGANTT_DATE_MAX = new DateTime(2299, 12, 31);

        /// <summary>Number of entity levels of a task (COD_ENTITE 1 to 10).</summary>
        public const int ENTITE_MAX = 10;

        /// <summary>Version of the planning base written by this program (patches up to 4.2.0).</summary>
        public static readonly string VersionBase = "4.2.0";

        /// <summary>Version of the program, from its assembly.</summary>
        public static readonly string Version_Produit = typeof(claGlobalInfo).Assembly.GetName().Version.ToString();

        /// <summary>Set at start by --BATCH: no window, no message box.</summary>
        public static bool ModeBatch { get; set; } = false;

        /// <summary>Writes the trace file of the bag.</summary>
        public static bool ModeTrace { get; set; } = false;

        /// <summary>Measures and keeps the time of the calculations.</summary>
        public static bool ModeCalculTemps { get; set; } = false;

        /// <summary>Text of the last measured calculation time.</summary>
        public static string DernierCalcul { get; set; } = string.Empty;

        /// <summary>Kinds of trace line, given as the indentation of claBag.AjouterTrace.</summary>
        public static class TypeTrace
        {
            public const int Information = 0;
        }
    }
}
