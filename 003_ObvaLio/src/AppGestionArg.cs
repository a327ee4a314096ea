/*
 * Carries the answer to a prompt raised as an event: a handler sets Retour, which stays
 * DialogResult.None until one does.
 */
using System;
using System.Windows.Forms;

namespace ObvaLio
{
    public class AppGestionArg : EventArgs
    {
        private DialogResult _Retour;

        public DialogResult Retour
        {
            get
            {
                return _Retour;
            }
            set
            {
                _Retour = value;
            }
        }

        public AppGestionArg()
        {
            _Retour = DialogResult.None;
        }
    }
}
