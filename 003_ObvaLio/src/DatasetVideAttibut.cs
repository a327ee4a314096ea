/*
 * Attribute holding an emptiness flag and an eTypeFichierDP mode, with the mode defaulting to
 * eTypeFichierDP.Tous when only the flag is given.
 */
using System;

namespace ObvaLio
{
    public class DatasetVideAttibut : System.Attribute
    {
        private bool _blnVide;
        private eTypeFichierDP _Mode;

        public DatasetVideAttibut(bool p_blnVide)
        {
            _blnVide = p_blnVide;
            _Mode = eTypeFichierDP.Tous;
        }
        public DatasetVideAttibut(bool p_blnVide, eTypeFichierDP p_Mode)
        {
            _blnVide = p_blnVide;
            _Mode = p_Mode;
        }

        public bool Vide
        {
            get { return _blnVide; }
        }
        public eTypeFichierDP Mode
        {
            get { return _Mode; }
        }
    }
}
