/*
 * Stands in as the licence server client: Interroger_Serveur and Demarrer_Session both go through
 * one refusal routine and return false. That routine sets the error code and a message naming the
 * last queried server, reports them through Evt_Trace, and shows the message box when
 * Afficher_Messages_Serveur is on.
 */
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Client du serveur de licences (VLS). Aucun serveur de licences n'est joignable depuis cette
    /// bibliothèque : l'interrogation et l'ouverture de session sont toujours refusées, avec leur
    /// code et leur message d'erreur.
    /// </summary>
    public class claClientVLS
    {
        /// <summary>
        /// Error code set on every refusal; it is also used as the text key when the message is
        /// localised.
        /// </summary>
        public const string CODE_SERVEUR_INACCESSIBLE = "E#0600";

        public delegate void Evt_Arret_ApplicationEventHandler();
        public event Evt_Arret_ApplicationEventHandler Evt_Arret_Application;

        public delegate void Evt_TraceEventHandler(string p_strMessage);
        public event Evt_TraceEventHandler Evt_Trace;

        private readonly ClaLocalisation _oLocal;
        private readonly claOptionsLicence _oOptions = new claOptionsLicence();
        private string _strServeur = string.Empty;

        public claClientVLS(ClaLocalisation p_oLocal, int p_intIL, int p_intVL, string p_strCode)
        {
            _oLocal = p_oLocal;
            // Error fields start empty, so Afficher_Message shows nothing until a refusal.
            // Messages are displayed by default.
            Code_Erreur = string.Empty;
            Message_Erreur = string.Empty;
            Afficher_Messages_Serveur = true;
        }

        public string MachineName { get; set; }
        public string SystemUserName { get; set; }
        public string AppUserName { get; set; }
        public string Nom_Produit { get; set; }
        public string AppVersion { get; set; }
        public bool Afficher_Messages_Serveur { get; set; }
        public int Max_KeepAlive { get; set; }
        public int Interval_KeepAlive_Minutes { get; set; }

        public string Code_Erreur { get; private set; }
        public string Message_Erreur { get; private set; }
        public int Num_Jeton_Refuse { get; private set; }

        /// <summary>
        /// Options accordées par le serveur : aucune.
        /// </summary>
        public claOptionsLicence Options
        {
            get { return _oOptions; }
        }

        public bool Interroger_Serveur(string p_strServeur, int p_intPort)
        {
            // Stored only for the error message. For example, "srv" and port 5093 give "srv:5093".
            _strServeur = p_strServeur + ":" + p_intPort.ToString();
            return f_Refuser();
        }

        public bool Demarrer_Session(string p_strJetons)
        {
            // The message names the server from the last Interroger_Serveur call, or an empty name
            // if it was never called.
            return f_Refuser();
        }

        public void Arreter_Session()
        {
            // No session is ever opened.
        }

        public void Afficher_Message()
        {
            // Shows the box only when there is a message; a missing product name gives an empty
            // caption.
            if (Message_Erreur.Length > 0)
                MessageBox.Show(Message_Erreur, Nom_Produit ?? string.Empty, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        private bool f_Refuser()
        {
            Code_Erreur = CODE_SERVEUR_INACCESSIBLE;
            Num_Jeton_Refuse = 0;
            string strTexte = "Le serveur de licences %1 n'est pas accessible.";
            // With a localisation object, the text is looked up by the error code with the French
            // default and the server as argument; otherwise %1 is replaced directly.
            Message_Erreur = _oLocal != null ? _oLocal.GetText(0, Code_Erreur, strTexte, _strServeur) : strTexte.Replace("%1", _strServeur);
            Evt_Trace?.Invoke(Code_Erreur + " " + Message_Erreur);
            // Shows the message right away unless the owner turned messages off and calls
            // Afficher_Message itself.
            if (Afficher_Messages_Serveur)
                Afficher_Message();
            return false;
        }
    }
}
