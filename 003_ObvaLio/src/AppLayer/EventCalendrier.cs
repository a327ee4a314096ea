/*
 * Carries one calendar cycle to ChargementSemaine subscribers: the calendar code, the week pattern
 * that applies, whether the condensed time scale was used, and the cycle's start and end dates.
 */
namespace ObvaLio.AppLayer
{
    public class EventCalendrier : System.EventArgs
    {
        private claAppSemaineCalendrier _oclaCalendrier;
        private bool _blnEchelleTemps;
        private System.DateTime _dteDebutCycle;
        private System.DateTime _dteFinCycle;
        string _strCodeCalendrier;

        public EventCalendrier(string p_CodeCalendrier, ref claAppSemaineCalendrier p_oCalendrier, bool p_blnEchelle,  System.DateTime p_dteDebutCycle, System.DateTime p_dteFinCycle)
        {
            _strCodeCalendrier = p_CodeCalendrier;
            _oclaCalendrier = p_oCalendrier;
            _blnEchelleTemps = p_blnEchelle;
            _dteDebutCycle = p_dteDebutCycle;
            _dteFinCycle = p_dteFinCycle;
        }

        public string Calendrier
        {
            get { return _strCodeCalendrier; }
        }

        public object Semaine_Calendrier
        {
            get { return _oclaCalendrier; }
        }

        /// <summary>
        /// Boxed bool; the calendar loader passes true only for the base calendar's condensed-scale
        /// weeks.
        /// </summary>
        public object EchelleDesTemps
        {
            get { return _blnEchelleTemps; }
        }

        public object DebutCycle
        {
            get { return _dteDebutCycle; }
        }

        /// <summary>
        /// As raised by the loader, this is the week start where the next pattern begins, so the
        /// cycle runs from DebutCycle up to but excluding FinCycle.
        /// </summary>
        public object FinCycle
        {
            get { return _dteFinCycle; }
        }
    }

}
