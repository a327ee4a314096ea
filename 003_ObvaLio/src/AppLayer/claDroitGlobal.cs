/*
 * Holds the application-wide licence rights: the offer type and the scheduling and transition
 * flags as public fields, plus two flags that only code in the same assembly can set.
 * claAppLicence resets it with Initialiser, which gives the Service offer with every flag false,
 * then fills it from the licence check.
 */
namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Gérer, valider et contrôles les droits de l'application pour l'utilisateur
    /// </summary>
    public class claDroitGlobal
    {


        public eTypeOffre Type_Offre;
        public bool Ordonnancement;
        public bool Transition;


        private bool _blnWelvoMex;
        private bool _blnRessourcesSecondaires;


        public bool WelvoMex
        {
            get
            {
                return _blnWelvoMex;
            }
        }
        internal void setWelvoMex(bool p_Valeur)
        {
            _blnWelvoMex = p_Valeur;
        }

        public bool RessourcesSecondaires
        {
            get
            {
                return _blnRessourcesSecondaires;
            }
        }

        internal void setRessourcesSecondaires(bool p_Valeur)
        {
            _blnRessourcesSecondaires = p_Valeur;
        }


        public void Initialiser()
        {
            Type_Offre = eTypeOffre.Service;
            Ordonnancement = false;
            Transition = false;

            _blnWelvoMex = false;
            _blnRessourcesSecondaires = false;
        }



    }
}
