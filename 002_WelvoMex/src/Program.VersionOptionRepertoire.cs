/*
 * Starts the application: it sets the UI culture and resource tables, reads the command line,
 * prepares the environment storage directory, and then either shows the environments form or runs
 * processing without any form in batch mode. The arguments are first joined into one string,
 * Param, which decides batch mode and the directory option. In batch mode the individual args are
 * walked again to pick environments, import files and configurations. One claAppConnect instance,
 * built from the claBagDPC scope, is used by every step and is closed with Quitter before each
 * return.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

using ObvaLio;
using AppConnect;
using AppConnect.Classes;

namespace WelvoMex
{
    static class Program
    {
        /// <summary>
        /// Renvoie le chemin de l'application
        /// </summary>
        public static Object ApplicationBase { get; private set; }

        /// <summary>
        /// Point d'entrée de l'application
        /// </summary>
        [STAThread]
        private static void Main(string[] args)
        {
            // Each argument is appended with a leading space, so args {"/b", "/d:x"} give " /b
            // /d:x".
            string Param = string.Empty;
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            claBagDPC Portee = null;
            Portee = new claBagDPC();
            // Récupération de la langue système
            Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(((claBag)Portee).Local.Language);

            // Chargement des ressources
            Assembly[] Assemblys = AppDomain.CurrentDomain.GetAssemblies();
            ((claBag)Portee).Local.AddRessource(0, "WelvoMex.AppConnect", "AppConnect", ref Assemblys);
            ((claBag)Portee).Local.AddRessource(1, "DirectPlanning.DPAppData", "DPAppData", ref Assemblys);

            // Récupération des arguments passés à l'application
            if (args.Length > 0)
            { // Ajout de chaque paramètre connu à la string Param
                for (int i = 0; i < args.Length; i++)
                {
                    Param += " " + args[i];
                }
                // Batch mode is switched on when "/b" appears anywhere in the joined string, not
                // only as a whole argument.
                if (Param.Contains("/b"))
                { claGlobalInfo.ModeBatch = true; }
            }
            ((claBag)Portee).Licence.Initialiser();

            claAppConnect Environnements = new claAppConnect(Portee);

            if (args.Length > 0)
            {
                // Positionne le répertoire d'environnements si spécifié dans les paramètres
                int Index = Param.IndexOf("/d:");
                int Index2 = 0;
                string Chemin = string.Empty;
                if (Param.Contains("/d:"))
                {
                    // The directory value ends at the next '/' in the joined parameter string, so
                    // "/d:'C:\Envs' /b" gives "'C:\Envs' " with its trailing space kept. A
                    // directory given as the last parameter runs to the end of the string.
                    Index2 = Param.IndexOf("/", Index + 1);
                    if (Index2 == -1) { Index2 = Param.Length; }
                    // Only when a '/' directly follows "/d:", or the string ends right there, is
                    // the directory empty; the application then quits before the licence check.
                    if (Index2 == Index + 3) // pas de répertoire spécifié
                    { Environnements.Quitter(); Application.Exit(); return; }
                    Chemin = Param.Substring(Index + 3, Index2 - (Index + 3));
                    // Single quotes are removed, so a path can be written between quotes such as
                    // '/d:'C:\Envs''.
                    string Param2 = string.Empty; Param2 = Chemin.Replace("'", "");
                    Environnements.Repertoire_Stockage = Param2;
                    // Environments are reloaded from the new directory at once; interactive mode
                    // loads them again after the licence check.
                    Environnements.Chargement_Environnements();
                    Environnements.AjouterJournalApplication("Changement de répertoire d'environnement : " + Param2);
                }
            }

            string Rep = Environnements.Repertoire_Stockage;
            // A blank storage path is left alone; otherwise a missing directory is created before
            // any environment is used.
            if (!string.IsNullOrWhiteSpace(Rep))
            {
                if (!Directory.Exists(Rep))
                { Directory.CreateDirectory(Rep); }
            }

            // Vérification licence
            if (!claGlobalInfo.ModeBatch)
            { 
                // The licence is checked only in interactive mode; batch runs go on without this
                // check.
                if (!((claBag)Portee).Licence.Valide)
                {
                    Environnements.AjouterJournalApplication("La licence Direct Planning n'est pas valide.");
                    Environnements.Quitter(); Application.Exit(); 
                    return;
                }
                else
                { 
                    Environnements.AjouterJournalApplication("Lancement de l'application en mode interactif");
                    Environnements.Chargement_Environnements();
                }
            }
            else
            { // Chargement batch
                Environnements.AjouterJournalApplication("Lancement de l'application en mode batch");
                Environnements.AjouterJournalApplication("Paramètres de lancement : " + Param);

                if (args.Length > 0)
                { // Traitement des paramètres
                    // Each "/e" or "/env" argument opens a group whose following "/f" and "/c"
                    // arguments belong to it. When the next "/e" is found, i is set to pos - 1 so
                    // that the loop's i++ lands on it.
                    for(int i=0; i<args.Length; i++) 
                    {
                        string Param2 = args[i];
                        string Fichier = string.Empty;
                        List<string> Configurations = new List<string>();
                        short IndexEnvironnement = 0;
                        List<short> ListeConfigurations = new List<short>();

                        // The environment switch is compared in lower case, but "/f" and "/c"
                        // below are case-sensitive. "/env" also matches "/e".
                        if (Param2.ToLower().StartsWith("/env") || Param2.ToLower().StartsWith("/e")) 
                        {
                            // A missing or non-numeric value leaves IndexEnvironnement at 0, which
                            // skips processing below.
                            short.TryParse(f_Recherche_Valeur_Argument(Param2), out IndexEnvironnement);
                            for (int pos = i + 1; pos < args.Length; pos++) 
                            {
                                Param2 = args[pos];
                                if (Param2.ToLower().StartsWith("/env") || Param2.ToLower().StartsWith("/e")) 
                                { i = pos - 1; break; }

                                if (Param2.StartsWith("/f") || Param2.StartsWith("/fic"))
                                {
                                    // When several "/f" arguments follow one environment, the last
                                    // one wins.
                                    Fichier = f_Recherche_Valeur_Argument(Param2);
                                }
                                if (Param2.StartsWith("/c") || Param2.StartsWith("/con"))
                                {
                                    Configurations.Add(f_Recherche_Valeur_Argument(Param2));
                                }
                            }
                        }
                        // Chargement de l'environnement
                        if (string.IsNullOrWhiteSpace(Fichier))
                        {
                            Environnements.Chargement_Environnement(IndexEnvironnement);
                        }
                        else
                        {
                            // A file, when given, is imported instead of loading the environment
                            // by index.
                            Environnements.Importer_Environnement(Fichier);
                        }
                        // Lancement du traitement
                        if (IndexEnvironnement != 0)
                        {
                            claEnvironnement Environnement = Environnements.Environnements[IndexEnvironnement];
                            // The environment found at that index must also carry the same Numero;
                            // otherwise nothing is processed for this group.
                            if (Environnement != null) { if (Environnement.Numero == IndexEnvironnement) {
                                // Configurations
                                if (Configurations.Count == 0)
                                { // On lance le traitement pour toutes les configurations de l'environnement
                                    claTraitement Traitement = new claTraitement(Environnement);
                                    Traitement.Mode_Interactif = false;
                                    // The cast gives the null argument the type List<short> for
                                    // the call.
                                    Traitement.Lancer_Traitement((List<short>)null);
                                }
                                else
                                { // On lance le traitement pour les configurations spécifiées
                                    // ListeConfigurations is shared by every "/c" value of this
                                    // environment and is cleared before each value. Each
                                    // processing run therefore includes only the configurations
                                    // of its own value. With "/c:1" then "/c:3", the second run
                                    // gets 3.
                                    foreach (string TValeur in Configurations)
                                    {
                                        ListeConfigurations.Clear();
                                        if (TValeur.Contains("-")) // on lance le traitement des configurations indiquées entre les deux valeurs
                                        {
                                            short Numero1 = 0, Numero2 = 0;
                                            // A range needs exactly two parts. A part that does
                                            // not parse stays 0, so "3-" gives Numero2 = 0 and
                                            // selects nothing.
                                            string[] ValeurSplit = TValeur.Split(Convert.ToChar("-"));
                                            if (ValeurSplit.Length == 2)
                                            {
                                                short.TryParse(ValeurSplit[0], out Numero1);
                                                short.TryParse(ValeurSplit[1], out Numero2);
                                                // Positions run from 0 to Count - 1 and are kept
                                                // from Numero1 through Numero2. With six
                                                // configurations, "2-4" reads positions 2, 3 and 4,
                                                // and "5-2" selects none.
                                                for (short pos = 0; pos < Environnement.Configurations.Count; pos++)
                                                {
                                                    if (pos < Numero1) { continue; }
                                                    if (pos > Numero2) { break; }
                                                    claConfiguration CFGIndex = Environnement.Configurations[pos];
                                                    // Each selected configuration reads its data before
                                                    // its Numero is added to the run list.
                                                    if (CFGIndex != null) { CFGIndex.Lire_Donnees(); ListeConfigurations.Add(CFGIndex.Numero);}
                                                }
                                            }
                                        }
                                        else if (TValeur.Contains(";")) // on lance le traitement pour les configurations spécifiées
                                        {
                                            string[] ValeurSplit = TValeur.Split(Convert.ToChar(";"));
                                            short Numero = 0;
                                            foreach (string TValeurIndex in ValeurSplit)
                                            {
                                                // TryParse sets Numero to 0 on failure, so an empty
                                                // or invalid item such as the one after a trailing
                                                // ';' looks up index 0.
                                                short.TryParse(TValeurIndex, out Numero);
                                                claConfiguration CFGIndex = Environnement.Configurations[Numero];
                                                if (CFGIndex != null) { CFGIndex.Lire_Donnees(); ListeConfigurations.Add(CFGIndex.Numero); }
                                            }
                                        }
                                        else
                                        { // configuration
                                            short Numero = 0;
                                            short.TryParse(TValeur, out Numero);
                                            claConfiguration CFGIndex = Environnement.Configurations[Numero];
                                            if (CFGIndex != null) { CFGIndex.Lire_Donnees(); ListeConfigurations.Add(CFGIndex.Numero); }
                                        }
                                        claTraitement Traitement = new claTraitement(Environnement);
                                        Traitement.Mode_Interactif = false;
                                        // The result of the run is not used; each "/c" value
                                        // starts its own claTraitement in turn.
                                        if (Traitement.Lancer_Traitement(ListeConfigurations)) { }
                                    }
                                }
                            }}
                        }
                    }
                }
            }

            if (!claGlobalInfo.ModeBatch)
            {
                // Affichage du formulaire d'environnements
                Application.Run(new frm_Environnements(Environnements));
            }
            // Both modes close through here: after the form is closed in interactive mode, or
            // after all batch groups are done.
            Environnements.Quitter(); Application.Exit();
        }

        /// <summary>
        /// Returns the text after the first colon of a switch, so "/c:1-3" gives "1-3" and
        /// "/f:C:\a.env" gives "C:\a.env". With no colon, or a colon at index 0, it returns an
        /// empty string.
        /// </summary>
        private static string f_Recherche_Valeur_Argument(string p_Arg)
        {
            string Retour = string.Empty;
            int Pos = 0;
            Pos = p_Arg.IndexOf(":");
            if (Pos > 0)
            {
                // The length p_Arg.Length - (Pos + 1) runs to the end of the string; a switch
                // ending in a colon gives an empty value.
                Retour = p_Arg.Substring(Pos + 1, p_Arg.Length - (Pos + 1)); 
            }
            return Retour;
        }
    }
}
