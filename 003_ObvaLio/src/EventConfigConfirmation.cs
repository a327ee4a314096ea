/*
 * Carries a cancel flag, number, object and confirmation type to Confirmation handlers.
 */
using System;

namespace ObvaLio
{
    public class EventConfigConfirmation : EventArgs
    {

        public bool Cancel;
        public int Numero;
        public object Objet;
        public eTypeConfirmation TypeConfirmation;
    }
}
