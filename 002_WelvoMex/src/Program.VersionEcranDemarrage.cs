using AppConnect;
using AppConnect.Classes;
using ObvaLio;
using WelvoMex;
using System;
using System.Collections.Generic;
using System.Data.Sql;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace WelvoMex
{
    /// <summary>
    /// Point d'entrée principal de l'application
    /// - Définition de la culture utilisateur compte tenu du ressource file en premier actif
    /// - Mise en place du répertoire de stockage des environnements
    /// - Si la ligne de commande contient la demande du mode batch
    ///   | Chargement des environnements et configurations passés en paramètre
    ///   | Traitement non interactif
    /// - Sinon
    ///   | Affichage de la fenêtre de sélection de l'environnement
    /// </summary>
    static class Program
    {
        public static object ApplicationBase { get; private set; }

        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            string strLigneCommande = string.Empty;
            frm_Demarrage frmDemarrage = null;

            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // Permet d'avoir une nouvelle instance de propriétés pour le bag ainsi que le répertoire de travail fichiers de ressources selon la langue sélectionnée
            AppConnect.Classes.claBagDPC oBag = null;
            oBag = new AppConnect.Classes.claBagDPC();
            oBag.Local.Language = claAppConnect.getLanguage();
            // The UI culture is set before the resources are registered and before any form is
            // created, so every text taken from GetText below comes out in the user's language.
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(oBag.Local.Language);

            // Ressource files
            Assembly[] objAssemblies = AppDomain.CurrentDomain.GetAssemblies();
            // Resource ids 0, 1 and 2 are the keys later passed as the first argument of GetText;
            // Asy.IdRes is 0, so this program's own texts come from the first resource.
            oBag.Local.AddRessource(Asy.IdRes, "WelvoMex.WelvoMex", "WelvoMex", ref objAssemblies);
            oBag.Local.AddRessource(1, "DirectPlanning.DPAppData", "DPAppData", ref objAssemblies);
            oBag.Local.AddRessource(2, "WelvoMex.AppConnect", "AppConnect", ref objAssemblies);

            // Lecture de la ligne de commande
            if (args.Length != 0)
            {
                for (int iCpt = 0; iCpt < args.Length; iCpt++)
                {
                    // Each argument is appended with a leading space, so the arguments "/b",
                    // "/d:'Envs'" and "/e:3" give " /b /d:'Envs' /e:3".
                    strLigneCommande += " " + args[iCpt];
                }

                // /B -> mode batch
                if (strLigneCommande.Contains("/b"))
                {
                    // The test is case-sensitive and is made on the joined line, not on each
                    // argument.
                    claGlobalInfo.ModeBatch = true;
                }
            }

            // The splash window exists only in interactive mode, so frmDemarrage stays null in
            // batch mode and every later use of it must sit under the same test.
            if (!claGlobalInfo.ModeBatch)
            {
                // On autorise les messages sans chargement de la fenêtre de présentation
                frmDemarrage = new frm_Demarrage();
                frmDemarrage.StartPosition = FormStartPosition.CenterScreen;
                frmDemarrage.Show();
            }

            // The licence is initialised here, but its result is read only after the storage
            // folder and the session server have been handled, so problems found there are logged
            // first.
            oBag.Licence.Initialiser();
            var oApp = claAppConnect.Instance(oBag);

            // Ajout de la gestion des sessions
            if (string.IsNullOrWhiteSpace(oApp.Repertoire_Stockage))
            {
                // Sécurité une session doit exister y compris lors d'ouverture sur un environnement non existant
                oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0492", "WARNING : Le répertoire de stockage des environnements n'est pas défini (1er lancement).")
                    , false);
                // No storage folder is treated as a first launch: sessions are still loaded so
                // that a session always exists.
                oApp.Recharge_Session_Management();
            }
            else if (!string.IsNullOrWhiteSpace(oApp.Repertoire_Stockage) && string.IsNullOrWhiteSpace(oApp.Serveur_SQL) )
            {
                // Erreur en mode batch
                if (claGlobalInfo.ModeBatch)
                {
                    // In batch mode sessions are not loaded in this case, and execution still
                    // continues.
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0387", "ERREUR : Le serveur de stockage des historiques de sessions n'est pas défini.")
                        , false);
                }
                else
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0390", "WARNING : Le serveur de stockage des historiques de sessions n'a pas été défini.")
                        , false);
                    oApp.Recharge_Session_Management();
                }
            }
            else
            {
                // Chargement des sessions compte tenu du paramétrage des accès dans l'application
                try
                {
                    // Any exception while loading sessions ends the program: it is logged, shown
                    // only in interactive mode, and the program then quits.
                    oApp.Recharge_Session_Management();
                }
                catch (Exception)
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0388", "ERREUR : La connexion au serveur de stockage des historiques de sessions <%1>n'est pas possible."
                        , oApp.Serveur_SQL), false);
                    if (!claGlobalInfo.ModeBatch)
                    {
                        MessageBox.Show(oApp.Bag.Local.GetText(Asy.IdRes, "_#0391", "La connexion au serveur de stockage des historiques de sessions <%1> n'est pas possible."
                            , oApp.Serveur_SQL), oApp.Bag.Local.GetText(Asy.IdRes, "_#0161", "Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }

                    // Arrêt de l'application sans proposition interactive
                    oApp.Quitter();
                    Application.Exit();
                    return;
                }

                // A load that throws nothing but leaves Session_Management null is handled the
                // same way as a failed connection.
                if (oApp.Session_Management == null)
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0388", "ERREUR : La connexion au serveur de stockage des historiques de sessions <%1>n'est pas possible."
                        , oApp.Serveur_SQL), false);
                    if (!claGlobalInfo.ModeBatch)
                    {
                        // Mise en forme pour faciliter l'action pour l'utilisateur
                        DialogResult oReponse = MessageBox.Show(oApp.Bag.Local.GetText(Asy.IdRes, "_#0389",
                                "La connexion au serveur de stockage des historiques de sessions <%1> n'est pas possible.%/Désirez-vous effacer le lien vers le serveur actuel pour en sélectionner un autre ?"
                                , oApp.Serveur_SQL), oApp.Bag.Local.GetText(Asy.IdRes, "_#0161", "Erreur"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

                        if(oReponse == DialogResult.Yes)
                        {
                            // Clearing the server before the restart makes the next start take the
                            // branch where the server is not defined, which only warns and still
                            // loads sessions.
                            oApp.Serveur_SQL = string.Empty;
                            // Arrêt de l'application sans proposition interactive
                            oApp.Quitter();
                            Application.Restart();
                            return;
                        }
                    }

                    // Arrêt de l'application sans proposition interactive
                    oApp.Quitter();
                    Application.Exit();
                    return;
                }
            }
            // On récupère le répertoire si rensigné
            if (args.Length != 0)
            {
                // /E environnement
                // Le répertoire de travail peut ne pas contenir d'environnements mais être actif pour les espions / opérateurs

                // Changement répertoire de travail
                // /D:'repertoire'
                int iPositionDirectory = strLigneCommande.IndexOf("/d:");
                // Worked example: for " /d:'Envs' /b", "/d:" is at 1 and the next "/" is at 11, so
                // Substring(4, 7) gives "'Envs' ". Removing the quotes gives "Envs " with the
                // trailing space kept.
                int iPositionFinDirectory = 0;
                string strRepertoireD = string.Empty;

                if (strLigneCommande.Contains("/d:"))
                {
                    // On chercher le carcatère "/" déterminant le début de la variable suivante
                    iPositionFinDirectory = strLigneCommande.IndexOf("/", iPositionDirectory + 1);

                    // Pas de paramètre suivant : arrêt de l'application
                    if (iPositionFinDirectory == -1)
                    {
                        // "/d:" must be followed by another switch; otherwise the program quits
                        // without logging anything.
                        oApp.Quitter();
                        Application.Exit();
                        return;
                    }

                    // extraction de la position de début exclue à la position de fin (Attention : carcatères de fin pris en compte)
                    // /D: -> position + 3
                    strRepertoireD = strLigneCommande.Substring(iPositionDirectory + 3, iPositionFinDirectory - (iPositionDirectory + 3));

                    // Format win 'repertoire'
                    string strValeur = string.Empty;
                    strValeur = strRepertoireD.Replace("'", "");

                    // MAJ du changement de répertoire de chargement des environnements                      
                    oApp.Repertoire_Stockage = strValeur;
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0239", "Changement de répertoire d'environnement : %0"
                        , strValeur), false);
                }
            }

            // 31/01/2017: Ajout de tests de non null: le répertoire a pu être supprimé entre temps
            // 22/03/2017: Sortie en erreur si pas de répertoire
            if (!string.IsNullOrWhiteSpace(oApp.Repertoire_Stockage) && !Directory.Exists(oApp.Repertoire_Stockage))
            {
                // A folder that is set but missing lets interactive mode continue with an empty
                // folder, while batch mode ends at once with exit code 5.
                oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0230", "Le répertoire des configurations n'existe pas, ou n'est pas accessible."), false);
                if (!claGlobalInfo.ModeBatch)
                {
                    MessageBox.Show(oApp.Bag.Local.GetText(Asy.IdRes, "_#0231", "Le répertoire des configurations n'existe pas, ou n'est pas accessible.%/%0%/L'application va se lancer sans dossier de configuration.", oApp.Repertoire_Stockage)
                        , "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    oApp.Repertoire_Stockage = string.Empty;
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0232", "Lancement de l'application sans répertoire."), false);
                }
                else
                {
                    Environment.Exit(5);
                }
            }

            // Paramètres de lancement
            String strParametres = String.Empty;
            // The same joined line as strLigneCommande is built again here and stored on the
            // current session.
            for (int iCpt = 0; iCpt < args.Length; iCpt++)
            {
                strParametres += " " + args[iCpt];
            }

            // On sauvegarde les paramètres de lancement pour la recherche diffusions
            if (oApp.Session_Courante != null)
                oApp.Session_Courante.Parametres = strParametres;

            if (!claGlobalInfo.ModeBatch)
            {
                oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0233", "Lancement de l'application en mode interactif"), false);
                // Exit codes: 1 means the licence is invalid, 2 means the option is not active, 5
                // means the folder is missing, and 0 means a normal end.
                if (!oBag.Licence.Valide)
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0234", "La licence Direct Planning n'est pas valide."), false);
                    MessageBox.Show(oApp.Bag.Local.GetText(Asy.IdRes, "_#0234", "La licence Direct Planning n'est pas valide."), oApp.Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention")
                        , MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    oApp.Quitter();

                    Environment.Exit(1);
                    return;
                }

                // On vérifie l'autorisation à la lecture des données du logiciel Direct Planning
                if (!oBag.Licence.Global.WelvoMex)
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0235", "L'option WelvoMex n'est pas active sur cette licence."), false);
                    MessageBox.Show(oApp.Bag.Local.GetText(Asy.IdRes, "_#0235", "L'option WelvoMex n'est pas active sur cette licence."), oApp.Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention")
                        , MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    oApp.Quitter();
                    Environment.Exit(2);
                    return;
                }

                if (oApp.Session_Courante != null)
                {
                    // ModeBatch is false in this branch, so this always sets 0.
                    oApp.Session_Courante.Type_Session = claGlobalInfo.ModeBatch ? 1 : 0;
                    // Chargement des environnements en mode interactif
                    oApp.Chargement_Environnements();
                }
            }
            else
            {
                // Sauvegarde de la session et des requêtes en historique
                if (oApp.Session_Courante != null)
                    oApp.Session_Courante.Type_Session = claGlobalInfo.ModeBatch ? 1 : 0;

                oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0236", "Lancement de l'application en mode batch"), false);
                oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0237", "Paramètres de lancement : %1", strLigneCommande), false);

                if (!oBag.Licence.Valide)
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0234", "La licence Direct Planning n'est pas valide."), false);
                    oApp.Quitter();
                    Environment.Exit(1);
                    return;
                }

                // On vérifie l'autorisation à la lecture des données du logiciel Direct Planning
                if (!oBag.Licence.Global.WelvoMex)
                {
                    oApp.AjouterJournalApplication(oApp.Bag.Local.GetText(Asy.IdRes, "_#0235", "L'option WelvoMex n'est pas active sur cette licence."), false);
                    oApp.Quitter();
                    Environment.Exit(2);
                    return;
                }

                // Each argument starting with "/e" (which also covers "/env") opens an environment
                // block. The following "/f" and "/c" arguments belong to it until the next "/e".
                // Example: "/e:3 /c:1-4 /c:7;9".
                for (int iCpt = 0; iCpt < args.Length; iCpt++)
                {
                    var arg = args[iCpt];

                    Int16 iNumeroEnv = 0;
                    String strFichierEnv = String.Empty;
                    List<string> lstConfig = new List<string>();
                    List<Int16> lstReqID = new List<Int16>();

                    // /env:numero suivi éventuellement de /f:fichier et de /c:configurations
                    if (arg.ToLower().StartsWith("/env") || arg.ToLower().StartsWith("/e"))
                    {
                        // Recherche des paramètres (connect (file) ou direct (env;config))
                        Int16.TryParse(f_Recherche_Valeur_Argument(arg), out iNumeroEnv);

                        for (int iCptParam = iCpt + 1; iCptParam < args.Length; iCptParam++)
                        {
                            arg = args[iCptParam];

                            // Environnement suivant : repris par la boucle principale
                            if (arg.ToLower().StartsWith("/env") || arg.ToLower().StartsWith("/e"))
                            {
                                // The index is set one step back, so the outer loop's increment
                                // lands exactly on the next "/e" argument.
                                iCpt = iCptParam - 1;
                                break;
                            }

                            if (arg.StartsWith("/f") || arg.StartsWith("/fic"))
                            {
                                strFichierEnv = f_Recherche_Valeur_Argument(arg);
                            }

                            if (arg.StartsWith("/c") || arg.StartsWith("/con"))
                            {
                                lstConfig.Add(f_Recherche_Valeur_Argument(arg));
                            }
                        }
                    }

                    // Chargement des environnements indépendamment pour éviter le chargement massif
                    // Si un fichier est précisé on charge le fichier de description
                    if (string.IsNullOrWhiteSpace(strFichierEnv))
                    {
                        // Environments are loaded one at a time. When a file is given, it is
                        // imported instead of loaded by number.
                        oApp.Chargement_Environnement(iNumeroEnv);
                    }
                    else
                    {
                        oApp.Importer_Environnement(strFichierEnv);
                    }

                    if (iNumeroEnv != 0)
                    {
                        AppConnect.Classes.claEnvironnement oEnvironnement = oApp.Environnements[iNumeroEnv];

                        // Sauvegarde en base de donnée
                        oApp.Session_Management.Ajouter_SessionEnvironnement(iNumeroEnv);

                        // Pas de requête par défaut : on lit toutes les configurations
                        if (oEnvironnement != null && oEnvironnement.Numero == iNumeroEnv)
                        {
                            if (lstConfig.Count == 0)
                            {
                                // Chargement de l'extraction de base
                                AppConnect.Classes.claTraitement oTraitement = new AppConnect.Classes.claTraitement(oEnvironnement);

                                // On sélectionne le mode
                                oTraitement.Mode_Interactif = false;
                                // Chargement des configurations positionnées sur l'environnement
                                oTraitement.Lancer_Traitement(null);
                            }
                            else
                            {
                                // où chargement de tous les enregistrements necessaires à l'exécution
                                foreach (string strConfig in lstConfig)
                                {
                                    // lstReqID is declared once per environment block and is
                                    // emptied here, so each "/c" run receives only its own
                                    // configuration numbers.
                                    AppConnect.Classes.claTraitement oTraitement;
                                    lstReqID.Clear();

                                    // On récupère les informations de chaque requête
                                    if (strConfig.Contains("-"))                // Borne inf - borne sup
                                    {
                                        Int16 iBorneInf = 0;
                                        Int16 iBorneSup = 0;

                                        // Séparation des valeurs        
                                        string[] strTabValeurs = strConfig.Split(Convert.ToChar("-"));
                                        // Only an "a-b" value with exactly two parts is used. Both
                                        // bounds are inclusive and are compared with the position
                                        // iCptConfig, which runs from 0 to Count-1. For example,
                                        // "2-4" selects positions 2, 3 and 4, and "-3" gives a
                                        // lower bound of 0.
                                        if (strTabValeurs.Length == 2)
                                        {
                                            Int16.TryParse(strTabValeurs[0], out iBorneInf);
                                            Int16.TryParse(strTabValeurs[1], out iBorneSup);

                                            for (Int16 iCptConfig = 0; iCptConfig < oEnvironnement.Configurations.Count; iCptConfig++)
                                            {
                                                if (iCptConfig >= iBorneInf && iCptConfig <= iBorneSup)
                                                {
                                                    AppConnect.Classes.claConfiguration oConfig = oEnvironnement.Configurations[iCptConfig];

                                                    if (oConfig != null)
                                                    {
                                                        // Data is read before processing, and only
                                                        // configurations that are not null add their number.
                                                        oConfig.Lire_Donnees();
                                                        lstReqID.Add(oConfig.Numero);
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else if (strConfig.Contains(";"))           // valeurs multiples 
                                    {
                                        // Séparation des valeurs        
                                        string[] strTabValeurs = strConfig.Split(Convert.ToChar(";"));
                                        // Each value that cannot be parsed becomes configuration
                                        // 0; "1;5" reads configurations 1 and 5.
                                        Int16 iNumConfig = 0;
                                        foreach (string strValeur in strTabValeurs)
                                        {
                                            Int16.TryParse(strValeur, out iNumConfig);
                                            AppConnect.Classes.claConfiguration oConfig = oEnvironnement.Configurations[iNumConfig];
                                            if (oConfig != null)
                                            {
                                                oConfig.Lire_Donnees();
                                                lstReqID.Add(oConfig.Numero);
                                            }
                                        }
                                    }
                                    else                                        // 'simple' valeur
                                    {
                                        Int16 iNumConfig = 0;
                                        Int16.TryParse(strConfig, out iNumConfig);

                                        AppConnect.Classes.claConfiguration oConfig = oEnvironnement.Configurations[iNumConfig];
                                        if (oConfig != null)
                                        {
                                            oConfig.Lire_Donnees();
                                            lstReqID.Add(oConfig.Numero);
                                        }
                                    }

                                    // Chargement de l'extraction de base
                                    oTraitement = new AppConnect.Classes.claTraitement(oEnvironnement);

                                    // On sélectionne le mode
                                    oTraitement.Mode_Interactif = false;
                                    // Chargement des configurations positionnées sur l'environnement
                                    oTraitement.Lancer_Traitement(lstReqID);
                                }
                            }
                        }
                    }
                }
            }

            // Activation des remontées d'erreurs
            AppDomain.CurrentDomain.UnhandledException += OnUnhandledException;
            // These handlers are attached only here, so exceptions thrown earlier in Main do not
            // reach OnApplicationError. ThreadException must be attached before Application.Run to
            // catch exceptions on the UI thread.
            Application.ThreadException += OnThreadException;

            if (!claGlobalInfo.ModeBatch)
            {
                // Arrêt de l'affichage du pavé d'accueil
                frmDemarrage.Hide();
                frmDemarrage.Dispose();
                // Run blocks until the environments window closes; after that the shared shutdown
                // and exit code 0 follow.
                Application.Run(new frm_Environnements(oApp));
            }

            // Arrêt l'instance serveur d'hebergement wcf et de base de donnée
            oApp.Quitter();

            // Environment.Exit ends the process even if foreground threads are still running.
            Environment.Exit(0);
        }

        /// <summary>
        /// Returns the text after the first ':' or an empty string when there is none. For example,
        /// "/c:1;3" gives "1;3", "/f:C:\a.xml" gives "C:\a.xml", and "/e" gives "".
        /// </summary>
        private static string f_Recherche_Valeur_Argument(String p_Arg)
        {
            String strRetour = String.Empty;

            int iPosition = 0;
            iPosition = p_Arg.IndexOf(":");

            // Si un caractère trouvé la valeur est respectée (on démarre à 1) si > 0
            if (iPosition > 0)
            {
                // extraction de la valeur sur environnement
                strRetour = p_Arg.Substring(iPosition + 1, p_Arg.Length - (iPosition + 1));
            }

            return strRetour;
        }

        /// <summary>
        /// Remontée des erreurs si non catchées
        /// Arrêt de l'application mais pour le moment ne connait pas les logs déjà chargés
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public static void OnUnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // Reports an exception that no code caught, using the common error path.
            try
            {
                OnApplicationError((Exception)e.ExceptionObject);
            }
            catch (Exception ex)
            {
                MessageBox.Show(Application.OpenForms[0], "Unhandled Exception Catch Failed : " + ex.ToString(), "WelvoMex : Fatal error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        public static void OnThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
        {
            OnApplicationError(e.Exception);
        }

        /// <summary>
        /// Shows the error window, writes a crash log and ends the process. blnOK is already true
        /// on every path that reaches the finally, so the process always ends with exit code 1.
        /// </summary>
        public static void OnApplicationError(Exception ex)
        {
            CalreVo.Kernel.frmErreur oFormerreur = null;
            bool blnOK = false;

            try
            {
                try
                {
                    blnOK = true;

                    oFormerreur = new CalreVo.Kernel.frmErreur();

                    oFormerreur.AppName = "WelvoMex";
                    oFormerreur.Version = "1.5.0";
                    oFormerreur.SupportEmail = "support@vendor.example";

                    oFormerreur.Formulaire_Configurer(ex);

                    // Create an error log file.
                    claAppConnect.Instance().Bag.Create_Error_LogFile("Crash-log", ex.ToString());

                    oFormerreur.ShowDialog();
                }
                catch (Exception secondaryException)
                {
                    try
                    {
                        // Shows both the failure of the error window (2) and the original
                        // exception (1).
                        MessageBox.Show(Application.OpenForms[0],
                                        "Application Fatal error : (2) " + secondaryException.ToString() + Environment.NewLine + "(1) " + ex.ToString(),
                                        "Direct Planninbg Connect : Fatal error",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    finally
                    {
                        blnOK = true;
                    }
                }
            }
            finally
            {
                if (oFormerreur != null)
                    oFormerreur.Dispose();

                if (blnOK)
                {
                    Environment.Exit(1);
                }
            }
        }
    }
}
