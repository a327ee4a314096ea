/*
 * Adds a claUserGlobalDPCSettings object to the claBag base bag. The constructor creates a fresh
 * instance, which the property exposes until a caller replaces it, and disposal only forwards to
 * the base class.
 */
using System;
using System.Windows.Forms;
using System.Xml.Serialization;
using WelvoMex.Classes;
using ObvaLio;

namespace AppConnect.Classes
{
    public class claBagDPC : claBag, IDisposable
    {

        private claUserGlobalDPCSettings _oUserGlobalDPCSettings;

        public claUserGlobalDPCSettings UserGlobalDPCSettings
        {
            get { return _oUserGlobalDPCSettings; }
            set { _oUserGlobalDPCSettings = value; }
        }

        public claBagDPC()
            : base()
        {
            this._oUserGlobalDPCSettings = new claUserGlobalDPCSettings();
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing); // dispose all other managed resources
        }

    }

}
