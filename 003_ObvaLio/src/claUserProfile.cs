/*
 * Holds one per-user option, Option_Ordonnancement, which starts false; the constructor and
 * finalizer do nothing.
 */
using System.Windows.Forms;


namespace ObvaLio
{
    public class claUserProfile
    {
        private bool _Option_Ordonnancement = false; //True => Ordonnancement
        

        public bool Option_Ordonnancement { get => _Option_Ordonnancement; set => _Option_Ordonnancement = value; }
        

        public claUserProfile()
        {
        }


        ~claUserProfile()
        {
        }
    }
}
