using System;
using System.IO;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Ouverture et contrôle de la licence du poste. La clé d'activation est lue dans le fichier CA
    /// (CheminFichier_CA) ; la licence n'est ouverte (VL) que par une clé valide. Une clé absente
    /// ou non reconnue laisse la licence fermée, sans évaluation, licence nommée ni serveur VLS.
    /// </summary>
    public class claLicenceManager : ClaLicenceManagerRoot
    {
        private ClaCleActivation _oCle;
        private claOptionsLicence _oOptions = new claOptionsLicence();
        private readonly claEvaluation _oEval = new claEvaluation();
        private string _strMessage = string.Empty;

        /// <summary>
        /// Dossier des licences nommées (réglé par frmConfigLicenceNommee).
        /// </summary>
        public string SLN_Path { get; set; } = string.Empty;

        /// <summary>
        /// L'application gère les licences nommées.
        /// </summary>
        public bool SLN_Actif { get; set; }

        /// <summary>
        /// La clé est celle d'un client de licence nommée.
        /// </summary>
        public bool SLN_Client
        {
            get { return false; }
        }

        /// <summary>
        /// La clé est celle d'un client d'un serveur de licences (VLS).
        /// </summary>
        public bool VLS_Client
        {
            get { return false; }
        }

        public string VLS_NomServeur { get; set; } = string.Empty;
        public string VLS_NumPortServeur { get; set; } = "0";

        public claOptionsLicence Options
        {
            get { return _oOptions; }
            set { _oOptions = value ?? new claOptionsLicence(); }
        }

        public claEvaluation Eval
        {
            get { return _oEval; }
        }

        public ClaCleActivation.eTypeCleActivation Type_Cle
        {
            get { return _oCle == null ? ClaCleActivation.eTypeCleActivation.Aucune : _oCle.Type_Cle; }
        }

        /// <summary>
        /// Vrai quand une nouvelle clé a été enregistrée (fenêtre "A propos") depuis la dernière
        /// ouverture.
        /// </summary>
        public bool LicenceModifiee { get; private set; }

        public bool Ecriture_Fichier_CA_possible { get; private set; }

        /// <summary>
        /// Etat de la dernière ouverture de la licence.
        /// </summary>
        public string Message
        {
            get { return _strMessage; }
        }

        /// <summary>
        /// Fichier de la clé d'activation du produit, dans les données communes des applications.
        /// </summary>
        public string CheminFichier_CA
        {
            get
            {
                string strProduit = string.IsNullOrWhiteSpace(Nom_Produit) ? "Licence" : Nom_Produit;
                string strRepertoire = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), strProduit);
                return Path.Combine(strRepertoire, strProduit + ".cle");
            }
        }

        /// <summary>
        /// Texte de la clé installée (vide sans clé).
        /// </summary>
        public string Cle_Activation
        {
            get { return _oCle == null ? f_Lire_Cle() : _oCle.Texte; }
        }

        /// <summary>
        /// Ouvre la licence : lit la clé d'activation et la contrôle. Vrai seulement pour une clé
        /// valide.
        /// </summary>
        public bool VL(string p_strCode)
        {
            LicenceModifiee = false;
            string strCle = f_Lire_Cle();
            if (strCle.Length == 0)
            {
                _oCle = null;
                _strMessage = "Aucune clé d'activation n'est installée.";
                return false;
            }
            _oCle = new ClaCleActivation(strCle);
            if (!_oCle.Valide)
            {
                _strMessage = "La clé d'activation n'est pas valide.";
                return false;
            }
            _strMessage = string.Empty;
            return true;
        }

        private string f_Lire_Cle()
        {
            try
            {
                return File.Exists(CheminFichier_CA) ? File.ReadAllText(CheminFichier_CA).Trim() : string.Empty;
            }
            catch (IOException)
            {
                return string.Empty;
            }
            catch (UnauthorizedAccessException)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Enregistre la clé saisie par l'utilisateur ; elle sera contrôlée à la prochaine ouverture.
        /// </summary>
        public bool Enregistrer_Cle(string p_strCle)
        {
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(CheminFichier_CA));
                File.WriteAllText(CheminFichier_CA, (p_strCle ?? string.Empty).Trim());
                LicenceModifiee = true;
                return true;
            }
            catch (Exception ex)
            {
                _strMessage = ex.Message;
                return false;
            }
        }

        public void Verifier_Droits_Ecriture_Fichier_CA()
        {
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(CheminFichier_CA));
                Ecriture_Fichier_CA_possible = FileTools.CanWrite(CheminFichier_CA);
            }
            catch (Exception)
            {
                Ecriture_Fichier_CA_possible = false;
            }
        }

        /// <summary>
        /// Utilisateur de la licence nommée du dossier SLN_Path. Il n'est valide qu'avec une clé de
        /// licence nommée ouverte.
        /// </summary>
        public claUserLN Charger_User_Licence_Nommee()
        {
            return new claUserLN();
        }
    }
}
