/*
 * Carries a move's type, destination, task identifier and cancel flag as event data, filled by the
 * constructor into public writable fields.
 */
namespace ObvaLio
{
    using System;

    public class DeplacementEventArgs : EventArgs
    {
        public eDeplacementType _eType;
        public eDeplacementDestination _eDestination;
        
        public bool _eCancel;
        public long _lngIdTache;

        /// <summary>
        /// The task identifier comes before the cancel flag here, unlike the field order above.
        /// </summary>
        public DeplacementEventArgs(eDeplacementType p_eType,eDeplacementDestination p_eDestination, long p_lngIdTache,bool p_blnCancel)
        {
            this._eType = p_eType;

            this._eDestination = p_eDestination;

            this._eCancel = p_blnCancel;
            
            this._lngIdTache = p_lngIdTache;
        }
    }
}
