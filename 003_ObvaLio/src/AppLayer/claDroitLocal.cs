/*
 * Holds the access mode and flags of one planning opening; Initialiser resets them to Aucun and
 * false.
 */
namespace ObvaLio.AppLayer
{
    public class claDroitLocal
    {
        public eModeAccesLicence ModeAcces;
        public bool Demonstration;
        public bool Transition;

        public void Initialiser()
        {
            ModeAcces = eModeAccesLicence.Aucun;
            Demonstration = false;
            Transition = false;
        }

    }
}
