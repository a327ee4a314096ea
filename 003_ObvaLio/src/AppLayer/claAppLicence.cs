using System;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Contrôler l'accès aux données entrées de la solution. Accès possibles:
    /// 1- Mono poste
    ///    Licences possibles: monoposte
    /// 2- Réseau en mode normal
    ///    Licences nécesaires pour le serveur:
    ///    Licences possibles pour le client: mode normal, démo ou évaluation
    /// 3- Réseau en mode LNC
    ///    Licence nécesaire pour chaque client: mode LNC, réseau, démo ou évaluation
    /// </summary>
    public class claAppLicence
    {
        private claBag _oBag;
        private claLicenceManager _oLicenceManager;
        private CalreVo.Kernel.claClientVLS _oClientVLS;
        private claUserLN _oUserLN;
        private claDroitGlobal _Global = new claDroitGlobal();
        private claDroitLocal _Local = new claDroitLocal();

        private bool _blnValide;
        private bool _blnEchec_Max_VLS;
        private bool _blnEchec_Jeton_Modif;
        private bool _blnRechercheMAJActivee;
        private eModeAccesLicence _ModeAccesRequis;
        private string _Message;

        /// <summary>
        /// Contrôler l'accès aux données entrées de la solution. Accès possibles:
        /// 1- Consultation mono poste
        ///    Licences possibles: monoposte
        /// 2- Réseau en mode normal
        ///    Licences nécesaires pour le serveur:
        ///    Licences possibles pour le client: mode normal, démo ou évaluation
        /// 3- Réseau en mode LNC
        ///    Licence nécesaire pour chaque client: mode LNC, réseau, démo ou évaluation
        /// </summary>
        public claAppLicence(claBag p_oBag)
        {
            _oBag = p_oBag;

            _oLicenceManager = new CalreVo.Kernel.claLicenceManager();
            _oLicenceManager.LIC_DL2023 = true;
            _blnValide = false;

            _blnEchec_Max_VLS = false;
            _blnEchec_Jeton_Modif = false;
            _blnRechercheMAJActivee = false;
            _ModeAccesRequis = eModeAccesLicence.Aucun;
            _Message = "";

            // Both rights objects start at their most restricted values (offer Service, no
            // options, access Aucun) until a licence check raises them.
            _Local.Initialiser();
            _Global.Initialiser();
        }

        public claLicenceManager LicenceManager
        {
            get
            {
                return _oLicenceManager;
            }
            set
            {
                _oLicenceManager = value;
            }
        }

        public CalreVo.Kernel.claClientVLS ClientVLS
        {
            get
            {
                return _oClientVLS;
            }
            set
            {
                _oClientVLS = value;
            }
        }

        /// <summary>
        /// Propriété contenant la classe mettant à disposition les options et droits globaux vis à vis de l'application
        /// </summary>
        public claDroitGlobal Global
        {
            get
            {
                return _Global;
            }
        }

        /// <summary>
        /// Propriété contenant la classe mettant à disposition les options et droits locaux vis à vis de l'application
        /// </summary>
        public claDroitLocal Local
        {
            get
            {
                return _Local;
            }
        }

        /// <summary>
        /// Renvoi True si la licence est en mode modification
        /// </summary>
        public bool Acces_Modification
        {
            get
            {
                // Access is per opened plan. It is reset to Aucun by Charger and Decharger, so it
                // reads false between openings.
                return _Local.ModeAcces == eModeAccesLicence.Modification;
            }
        }
        /// <summary>
        /// Renvoi True si la licence est en mode consultation seule
        /// </summary>
        public bool Acces_Consultation
        {
            get
            {
                return _Local.ModeAcces == eModeAccesLicence.Consultation;
            }
        }

        /// <summary>
        /// Renvoi True si la licence est en mode ordonnancement
        /// </summary>
        public bool Ordonnancement
        {
            get
            {
                return _Global.Ordonnancement;
            }
        }

        /// <summary>
        /// Renvoi True si la licence est en mode transition
        /// </summary>
        public bool Transition
        {
            get
            {
                // The global flag comes from the offer and the local flag from the opened plan;
                // both must be true.
                return _Global.Transition && _Local.Transition;
            }
        }

        public bool Valide
        {
            get
            {
                return _blnValide;
            }
        }

        /// <summary>
        /// Renvoi True si la licence en mode VLS est en échec car licence déjà ouverte en modification 
        /// et demande d'ouverture en modification
        /// </summary>
        public bool Echec_Jeton_Modif
        {
            get
            {
                return _blnEchec_Jeton_Modif;
            }
        }

        public bool RechercheMAJActivee
        {
            set
            {
                _blnRechercheMAJActivee = value;
            }
            get
            {
                return _blnRechercheMAJActivee;
            }
        }

        /// <summary>
        /// Renvoi le message d'erreur
        /// </summary>
        public string Message
        {
            get
            {
                return _Message;
            }
        }

        /// <summary>
        /// Renvoi True s'il est possible de travailler avec des ressources secondaires.
        /// </summary>
        public bool OptionRessourceSecondaire
        {
            get { return true; }
        }


        /// <Summary>
        /// Evènement déclenché à la demande de recherche de mise à jour du logiciel
        /// </Summary>
        public delegate void Evt_Rechercher_MAJEventHandler();
        public event Evt_Rechercher_MAJEventHandler Evt_Rechercher_MAJ;


        /// <Summary>
        /// Evènement déclenché à la demande de fermeture du planning par le processus VLS
        /// </Summary>
        public delegate void Evt_VLS_Fermer_PlanningEventHandler(ref object sender, ref EventArgs e);
        public event Evt_VLS_Fermer_PlanningEventHandler Evt_VLS_Fermer_Planning;


        /// <summary>
        /// Traitement à l'ouverture de l'inteface de DirectPlanning
        /// </summary>
        public void Initialiser()
        {
            _Message = "";
            // Type_Offre must be set by f_Controler_Licence before the switch. Ordonnancement and
            // Transition are then derived only from the offer, replacing whatever the checks set
            // for them.
            if (f_Controler_Licence())
            {
                switch (_Global.Type_Offre)
                {
                    case eTypeOffre.Integral:
                        _Global.Ordonnancement = true;
                        _Global.Transition = true;
                        break;
                    case eTypeOffre.Industrie:
                        _Global.Ordonnancement = false;
                        _Global.Transition = true;
                        break;
                    case eTypeOffre.Projet:
                        _Global.Ordonnancement = false;
                        _Global.Transition = false;
                        break;
                    case eTypeOffre.Service:
                        _Global.Ordonnancement = false;
                        _Global.Transition = false;
                        break;
                }

                // The option calls below only ever switch options on. They rely on the false
                // defaults from claDroitGlobal.Initialiser; batch mode is the only path that sets
                // an option to false.
                if (claGlobalInfo.ModeBatch == false)
                {
                    // Généralisation mode licence avec Options
                    if ((_oLicenceManager.SLN_Client == false) && _oLicenceManager.Type_Cle == CalreVo.Kernel.ClaCleActivation.eTypeCleActivation.ClefScripting)
                    {
                        // A scripting key that is not a named-user client carries its options in
                        // the licence manager. Every other case reads them from the named user,
                        // and only while SLN_Actif is set.
                        if (_oLicenceManager.Options.GetOptionBool(5, 1))
                        {
                            _Global.setWelvoMex(true);
                        }
                        if (_oLicenceManager.Options.GetOptionBool(5, 2))
                        {
                            _Global.setRessourcesSecondaires(true);
                        }
                    }
                    else
                    {
                        if (_oLicenceManager.SLN_Actif && _oUserLN.Get_OptionBool(5, 1))
                        {
                            _Global.setWelvoMex(true);
                        }
                        if (_oLicenceManager.SLN_Actif && _oUserLN.Get_OptionBool(5, 2))
                        {
                            _Global.setRessourcesSecondaires(true);
                        }
                    }
                }
                else
                {
                    // Batch mode has no user licence to read, so its options are fixed here.
                    _Global.setWelvoMex(true);
                    _Global.setRessourcesSecondaires(false);
                }
                _blnValide = true;
            }
            else
            {
                _blnValide = false;
            }

        }

        /// <summary>
        /// Vérifie si le type de planning est autorisé par la licence
        /// </summary>
        /// <param name="p_TypePlanning">Le type de planning</param>
        public bool Autoriser_TypePlanning(eTypePlanning p_TypePlanning, bool p_Transition)
        {
            bool blnAutorise = false;
            string Message = "";

            // Integral and Industrie accept every plan type. Projet accepts all but Industrie.
            // Service accepts only Service_Service, which is also the fallback offer when the
            // licence value cannot be read.
            switch (_Global.Type_Offre)
            {
                case eTypeOffre.Integral:
                    blnAutorise = true;
                    break;
                case eTypeOffre.Industrie:
                    blnAutorise = true;
                    break;
                case eTypeOffre.Projet:
                    if (p_TypePlanning != eTypePlanning.Industrie)
                    {
                        blnAutorise = true;
                    }
                    break;
                case eTypeOffre.Service:
                    if (p_TypePlanning == eTypePlanning.Service_Service)
                    {
                        blnAutorise = true;
                    }
                    break;
            }

            if (blnAutorise == false)
            {
                if (Message.Length == 0)
                {
                    // %1 is replaced by the description of the refused plan type.
                    _Message = _oBag.Local.GetText(Asy.Id_Res, "_#0024", "Votre licence ne permet pas d'ouvrir un planning de type '%1'.", new[] { claEnumAcces.GetDescription(p_TypePlanning) });
                }
                else
                {
                    _Message = Message;
                }
                _Message = _Message + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#0025", "Merci de contacter votre administrateur.");
            }
            return blnAutorise;
        }


        /// <summary>
        /// Contrôle de la licence nécessaire à la création d'un nouveau planning.
        /// </summary>
        public bool Charger_Nouveau()
        {
            _Local.Initialiser();
            _blnEchec_Max_VLS = false;
            _blnEchec_Jeton_Modif = false;
            _Message = "";
            // A new plan always needs edit access, so a read-only licence refuses creation.
            _ModeAccesRequis = eModeAccesLicence.Modification;
            if (f_Controler_Licence_Ouverture() == false)
            {
                return false;
            }
            return true;
        }


        /// <summary>
        /// Contrôle de la licence nécessaire à l'ouverture du planning
        /// </summary>
        /// <param name="p_oPlanning"> le planning à ouvrir </param>
        public bool Charger(ClaAppPlanning p_oPlanning)
        {
            if (p_oPlanning.ModeSaisie == eModeSaisie.Consultation)
            {
                // A restricted user still asks for edit access, even when the plan's input mode is
                // consultation.
                if (p_oPlanning.Utilisateur_Courant.Test_Acces_Restreint())
                {
                    return Charger(p_oPlanning, eModeAccesLicence.Modification, false);
                }
                return Charger(p_oPlanning, eModeAccesLicence.Consultation, false);
            }
            else
            {
                return Charger(p_oPlanning, eModeAccesLicence.Modification, false);
            }
        }

        /// <summary>
        /// Contrôle de la licence nécessaire à l'ouverture du planning
        /// </summary>
        /// <param name="p_oPlanning"> le planning à ouvrir </param>
        /// <param name="p_ModeAccesRequis">Le mode d'accès demandé</param>
        /// <param name="p_Demonstration">Ouverture en mode démonstration</param>
        public bool Charger(ClaAppPlanning p_oPlanning, eModeAccesLicence p_ModeAccesRequis, bool p_Demonstration)
        {
            // All refusal flags and the message are cleared first, so after a call they only
            // describe this opening attempt.
            _oBag.Licence.Local.Initialiser();
            _blnEchec_Max_VLS = false;
            _blnEchec_Jeton_Modif = false;
            _Message = "";
            _ModeAccesRequis = p_ModeAccesRequis;
            _Local.Demonstration = p_Demonstration;
            if (f_Controler_Licence_Ouverture() == false)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Traitement à la fermeture du logiciel
        /// </summary>
        public bool Decharger()
        {
            // The VLS session is ended first so its seat on the server is released before the
            // local rights are reset.
            if (_oLicenceManager.VLS_Client)
            {
                Terminer_Session_VLS();
            }
            _Local.Initialiser();
            _ModeAccesRequis = eModeAccesLicence.Aucun;
            return true;
        }

        /// <summary>
        /// Affiche la fenêtre A propos de DirectPlanning où figure les licences utilisées.
        /// </summary>
        public void Afficher_Fenetre_Apropos()
        {
            var form = new frmAProposDe(ref _oLicenceManager, true);
            form.IconPng = ObvaLio.My.Resources.Images.DirectPlanning16;
            form.Logo = ObvaLio.My.Resources.Images.LogoDirectPlanningWeb;
            form.BackColorLogo = System.Drawing.Color.White;

            form.DicUrl.Add("DirectPlanning", "www.planning-vendor.example");
            form.DicUrl.Add("twitter", "www.twitter.com/#!/Product_Account");
            form.RechercheMAJActivee = _blnRechercheMAJActivee;
            form.Texte_Copyright_Composants = "Ribbon based on the work of Jean Exemple (www.ribbon-author.example).";
            form.OnRechercheMAJ += new frmAProposDe.OnRechercheMAJEventHandler(f_Evt_Rechercher_MAJ);
            form.ShowDialog();
            // The handler is removed once the modal window has closed, and before disposal, so the
            // form no longer calls back into this object.
            form.OnRechercheMAJ -= new frmAProposDe.OnRechercheMAJEventHandler(f_Evt_Rechercher_MAJ);
            form.Dispose();
        }

        /// <summary>
        /// Affiche la fenêtre permettant de configurer la licence nommée.
        /// </summary>
        public bool Afficher_Fenetre_Config_Licence_Nommee()
        {
            // When the key file cannot be written, this returns false without showing the window.
            _oLicenceManager.Verifier_Droits_Ecriture_Fichier_CA();
            if (!_oLicenceManager.Ecriture_Fichier_CA_possible)
            {
                return false;
            }
            var form = new frmConfigLicenceNommee(ref _oLicenceManager, "DirectPlanning");
            form.Formulaire_Configurer();
            var retour = form.ShowDialog();
            form.Dispose();
            return retour == System.Windows.Forms.DialogResult.OK;
        }


        /// <summary>
        /// Evénement lors du clic sur le bouton Rechercher mise à jour.
        /// </summary>
        public void f_Evt_Rechercher_MAJ()
        {
            if (Evt_Rechercher_MAJ != null)
            {
                Evt_Rechercher_MAJ();
            }
        }


        /// <summary>
        /// Cette fonction initialise les codes Nom, Produit, Version et Options dans claLicenceManager ainsi que
        /// l'ouverture et le contrôle de la licence.
        /// </summary>
        private bool f_Controler_Licence()
        {
            // Définition des constantes et variables globales entre les applications DirectPlanning, etc.
            _oLicenceManager.LIC_IL = 3;
            _oLicenceManager.LIC_VL = 2;
            _oLicenceManager.LIC_CLV = "<LICENCE_CLV>";
            _oLicenceManager.LIC_NbParties = 1;
            _oLicenceManager.LIC_AvecCRCE = false;

            _oLicenceManager.Nom_Produit = "DirectPlanning";

            _oLicenceManager.Nom_Version = claGlobalInfo.Version_Produit;

            // Pour Caractères de remplacement
            _oLicenceManager.LIC_CEV = "<LICENCE_CEV>";

            // Nom du programme Affiché dans la fenêtre "A propos"
            _oLicenceManager.Texte_Application = "DirectPlanning 4";
            _oLicenceManager.Icon = ObvaLio.My.Resources.Images.DirectPlanning;
            _oLicenceManager.Version_Application = claGlobalInfo.Version_Produit;

            _oLicenceManager.SLN_Actif = true;


            // Batch mode returns before VL, so it never opens the licence or shows a window; its
            // options are set in code.
            if (claGlobalInfo.ModeBatch)
            {
                f_Definir_Options_Licence_Batch();
                return true;
            }

            // Ouverture licence avec affichage fenêtre Apropos si pas OK
            if (!_oLicenceManager.VL("0000"))
            {
                // Any failure shows the About window so the user can see or change the licence
                // state.
                Afficher_Fenetre_Apropos();
                return false;
            }

            // Licence en évaluation ?
            if (_oLicenceManager.Eval.Activee)
            {
                // During evaluation the About window is always shown. If the user changed the
                // licence there, it is opened again and must pass the check.
                Afficher_Fenetre_Apropos();
                if (_oLicenceManager.LicenceModifiee)
                {
                    // Vérifier l'ouverture de la licence
                    if (!_oLicenceManager.VL("0000"))
                    {
                        Afficher_Fenetre_Apropos();
                        return false;
                    }
                }
            }

            // Eval.Activee is read again because the licence may have been replaced in the window
            // above.
            if (_oLicenceManager.Eval.Activee)
            {
                f_Definir_Options_Licence_Evaluation();
                return true;
            }

            if (_oLicenceManager.SLN_Client)
            {
                return f_Controler_Licence_Nommee();
            }
            // Licence mode VLS ?
            if (_oLicenceManager.VLS_Client)
            {
                _oClientVLS = new CalreVo.Kernel.claClientVLS(_oBag.Local, _oLicenceManager.LIC_IL, _oLicenceManager.LIC_VL, "0000");
                // int.Parse throws if the configured port is not numeric.
                if (!_oClientVLS.Interroger_Serveur(_oLicenceManager.VLS_NomServeur, int.Parse(_oLicenceManager.VLS_NumPortServeur)))
                {
                    Afficher_Fenetre_Apropos();
                    return false;
                }
                // For a VLS client, the offer options come from the server instead of the local
                // key.
                LicenceManager.Options = _oClientVLS.Options;
            }

            // Définir Options fonctions globales de l'application
            f_Definir_Options_Licence();

            return true;
        }

        /// <summary>
        /// Paramétrage le la structure liée aux licences nommées (fichier ini)
        /// Contrôle des droits d'utilisation de l'utilisateur lors de l'ouverture de l'application : Jetons, type, nombre max, etc.
        /// </summary>
        private bool f_Controler_Licence_Nommee()
        {
            // The configuration window opens only when no path is set. Closing it without OK ends
            // the start-up.
            if (string.IsNullOrWhiteSpace(_oLicenceManager.SLN_Path) && !Afficher_Fenetre_Config_Licence_Nommee())
            {
                Afficher_Fenetre_Apropos();
                return false;
            }

            // Open the SLN User. Les fenêtres d'erreurs sont intégrées à la classe.
            _oUserLN = _oLicenceManager.Charger_User_Licence_Nommee();
            if (!_oUserLN.Valide)
            {
                Afficher_Fenetre_Apropos();
                return false;
            }
            // Si mode dégradé on renseigne le Message
            if (_oUserLN.EnDepassement_DFA)
            {
                // An overrun still returns true. The open continues, and Message carries the
                // warning text.
                _Message = _oUserLN.Texte_Depassement;
            }
            // Définir Options fonctions globales de l'application
            f_Definir_Options_Licence_Nommee();

            return true;
        }

        private bool f_Controler_Licence_Ouverture()
        {
            // Aucun means no opening has been requested, and this is always refused.
            if (_ModeAccesRequis == eModeAccesLicence.Aucun)
            {
                return false;
            }
            if (_Local.Demonstration)
            {
                // Demonstration is always read-only and never starts a VLS session or checks
                // tokens.
                f_Definir_Options_Jetons_Licence_Demonstration();
                return true;
            }
            // Control du mode VLS
            if (_oLicenceManager.VLS_Client)
            {
                if (f_Demarrer_Session_VLS() == false)
                {
                    return false;
                }
            }
            else
            {
                if (_oLicenceManager.Eval.Activee)
                {
                    f_Definir_Options_Jetons_Licence_Evaluation();
                }
                else if (_oLicenceManager.SLN_Client)
                {
                    f_Definir_Options_Jetons_Licence_Nommee();
                }
                else
                {
                    f_Definir_Options_Jetons_Licence_Monoposte();
                }

                // Only the non-VLS paths are checked here. On the VLS path, a refused edit token
                // makes f_Demarrer_Session_VLS fail instead.
                if ((_ModeAccesRequis == eModeAccesLicence.Modification) && (Local.ModeAcces == eModeAccesLicence.Consultation))
                {
                    _Message = _oBag.Local.GetText(Asy.Id_Res, "_#0026", "Votre licence ne permet pas d'ouvrir un planning en modification.");
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Démarrer la session et authentifier l'utilisation de la licence
        /// </summary>
        private bool f_Demarrer_Session_VLS()
        {
            string ChaineJetons = "";
            // This also sets Local.ModeAcces from the requested mode before the server answers.
            ChaineJetons = f_Construire_Chaine_Jetons();
            _oClientVLS.MachineName = System.Environment.MachineName;
            _oClientVLS.SystemUserName = System.Environment.UserName;
            _oClientVLS.AppUserName = _oBag.LoginUser;
            _oClientVLS.Nom_Produit = "DirectPlanning 4";
            _oClientVLS.AppVersion = ((ClaLicenceManagerRoot)LicenceManager).Nom_Version;
            // Server messages are muted while the session starts. The two codes below are then
            // reported through Message and flags, and every other error is shown here. Messages
            // are switched back on afterwards whatever the result.
            _oClientVLS.Afficher_Messages_Serveur = false;
            _oClientVLS.Max_KeepAlive = 3;
            _oClientVLS.Interval_KeepAlive_Minutes = 3;
            _oClientVLS.Evt_Arret_Application += new CalreVo.Kernel.claClientVLS.Evt_Arret_ApplicationEventHandler(f_Evt_VLS_Fermer_Planning);
            _oClientVLS.Evt_Trace += new CalreVo.Kernel.claClientVLS.Evt_TraceEventHandler(f_Evt_VLS_Trace);
            bool blnRetour;
            blnRetour = _oClientVLS.Demarrer_Session(ChaineJetons);
            if (!blnRetour)
            {
                if (_oClientVLS.Code_Erreur == "E#0610")
                {
                    _blnEchec_Max_VLS = true;
                    _Message = _oClientVLS.Message_Erreur;
                }
                else if (_oClientVLS.Code_Erreur == "E#0612" && _oClientVLS.Num_Jeton_Refuse == 3)
                {
                    _blnEchec_Jeton_Modif = true;
                    _Message = _oClientVLS.Message_Erreur;
                }
                else
                {
                    _oClientVLS.Afficher_Message();
                    Afficher_Fenetre_Apropos();
                }
            }
            _oClientVLS.Afficher_Messages_Serveur = true;
            return blnRetour;
        }

        /// <summary>
        /// Arrêter la session et libérer une licence
        /// </summary>
        public void Terminer_Session_VLS()
        {
            if (_oClientVLS != null)
            {
                try
                {
                    _oClientVLS.Evt_Arret_Application -= new CalreVo.Kernel.claClientVLS.Evt_Arret_ApplicationEventHandler(f_Evt_VLS_Fermer_Planning);
                    _oClientVLS.Evt_Trace -= new CalreVo.Kernel.claClientVLS.Evt_TraceEventHandler(f_Evt_VLS_Trace);
                }
                catch
                {
                }
                // Arreter_Session runs even when removing the handlers throws.
                _oClientVLS.Arreter_Session();
            }
        }

        /// <summary>
        /// Demande de fermeture du planning par le processus VLS
        /// </summary>
        public void f_Evt_VLS_Fermer_Planning()
        {
            object sender = this;
            EventArgs e = new System.EventArgs();
            if (Evt_VLS_Fermer_Planning != null)
            {
                // The delegate takes sender and e by reference, which is why local variables are
                // passed.
                Evt_VLS_Fermer_Planning(ref sender, ref e);
            }
        }

        /// <summary>
        /// Traitement des appels de trace VLS pour debug
        /// </summary>
        public void f_Evt_VLS_Trace(string p_Message)
        {
            if (claGlobalInfo.ModeTrace)
            {
                _oBag.Trace.AjouterInfo("VLS : " + p_Message);
            }
        }

        /// <summary>
        /// Définir les Options Globales de l'application
        /// </summary>
        private void f_Definir_Options_Licence_Evaluation()
        {
            // Evaluation unlocks the Integral offer and secondary resources.
            _Global.Type_Offre = eTypeOffre.Integral;
            _Global.setRessourcesSecondaires(true);
        }

        /// <summary>
        /// Définir les Options Globales de l'application
        /// </summary>
        private void f_Definir_Options_Licence_Batch()
        {
            _Global.Ordonnancement = true;
            _Global.Type_Offre = eTypeOffre.Industrie;
            _Global.Transition = true;
        }

        /// <summary>
        /// Définir les Options Globales de l'application provenant du code d'activation
        /// </summary>
        private void f_Definir_Options_Licence()
        {
            short Conversion = (short)_Global.Type_Offre;
            // TryParse sets Conversion to 0 on failure, so the fallback below must follow the
            // cast. A value that does not parse as a short gives Service.
            bool blnConversion = short.TryParse(LicenceManager.Options.GetOptionString(1, 1), out Conversion);
            _Global.Type_Offre = (eTypeOffre)Conversion;
            if (!blnConversion)
            {
                _Global.Type_Offre = eTypeOffre.Service;
            }
        }

        /// <summary>
        /// Définir les Options Globales de l'application provenant du code d'activation
        /// </summary>
        private void f_Definir_Options_Licence_Nommee()
        {
            if (!System.Enum.TryParse(_oUserLN.Get_OptionShort(1, 1).ToString(), out _Global.Type_Offre))
            {
                _Global.Type_Offre = eTypeOffre.Service;
            }
        }

        /// <summary>
        /// Définir les jetons de la licence
        /// </summary>
        private void f_Definir_Options_Jetons_Licence_Evaluation()
        {
            _Local.ModeAcces = eModeAccesLicence.Modification;
        }

        /// <summary>
        /// Définir les jetons de la licence en mode démonstration
        /// </summary>
        private void f_Definir_Options_Jetons_Licence_Demonstration()
        {
            _Local.ModeAcces = eModeAccesLicence.Consultation;
        }

        /// <summary>
        /// Définir les jetons de la licence en mono poste
        /// </summary>
        private void f_Definir_Options_Jetons_Licence_Monoposte()
        {
            if (LicenceManager.Options.GetOptionJeton(3) > 0)
            {
                _Local.ModeAcces = eModeAccesLicence.Modification;
            }
            else
            {
                _Local.ModeAcces = eModeAccesLicence.Consultation;
            }
        }

        /// <summary>
        /// Définir les jetons de la licence en mode licence nommée
        /// </summary>
        private void f_Definir_Options_Jetons_Licence_Nommee()
        {
            // Token 3 grants edit access; without it the plan opens read-only.
            if (_oUserLN.Possede_Jeton(3))
            {
                _Local.ModeAcces = eModeAccesLicence.Modification;
            }
            else
            {
                _Local.ModeAcces = eModeAccesLicence.Consultation;
            }
        }

        /// <summary>
        /// Fonction renovant la chaine de jetons selon ce qui est parametré coté client
        /// </summary>
        private string f_Construire_Chaine_Jetons()
        {
            string Chaine = "";

            // Le mode est différent pour le client et le Serveur mais la chaine demeure la même.
            if (_ModeAccesRequis == eModeAccesLicence.Modification)
            {
                // Only edit access puts token 3 into the request; read-only access sends an empty
                // string.
                Chaine = Chaine + NumerationTools.Convert_Integer_To_Hexa(3, 2);
                _Local.ModeAcces = eModeAccesLicence.Modification;
            }
            else
            {
                _Local.ModeAcces = eModeAccesLicence.Consultation;
            }
            return Chaine;
        }
    }
}
