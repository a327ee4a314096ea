/*
 * Carries a message box request whose text, buttons and icon are fixed by the constructor and can
 * be changed later through the properties.
 */
using System.Windows.Forms;

namespace ObvaLio
{
    public class claMsgEvent
    {
        private string _strMessage;
        private MessageBoxButtons _oMessageBoxButtons;
        /// <summary>
        /// The constructor does not set Response, so it keeps the DialogResult default, None, until
        /// assigned.
        /// </summary>
        private DialogResult _oResponse;
        private MessageBoxIcon _oIcone;

        public string Message { get => _strMessage; set => _strMessage = value; }
        public MessageBoxButtons MessageBoxButtons { get => _oMessageBoxButtons; set => _oMessageBoxButtons = value; }
        public DialogResult Response { get => _oResponse; set => _oResponse = value; }
        public MessageBoxIcon Icone { get => _oIcone; set => _oIcone = value; }

        public claMsgEvent(string p_strMessage, MessageBoxButtons p_oMessageBoxButtons, MessageBoxIcon p_oIcone)
        {
            _strMessage = p_strMessage;
            _oMessageBoxButtons = p_oMessageBoxButtons;
            _oIcone = p_oIcone;
        }
    }
}
