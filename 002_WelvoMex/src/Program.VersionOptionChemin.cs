/*
 * Startup sequence for the connector, run either interactively or in batch from the command line.
 * Main builds a claBagDPC, takes the UI culture from its local settings and registers resources.
 * It joins the arguments into one string to detect /B (batch) and /P (storage path override), then
 * checks that path. Interactive mode checks the licence, loads the environments and shows the
 * environments form. Batch mode walks the arguments in /e: groups, loads or imports each
 * environment and runs processing for all or for selected configurations. getParameterValue splits
 * each option at its colon, and the process ends with an exit code.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WelvoMex.Properties;
using System.Windows.Forms;
using System.IO;
using System.Globalization;
using System.Threading;
using System.Reflection;
using AppConnect;


namespace WelvoMex
{
    static class Program
    {
        public static object Contexte { get; private set; }

        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            // Set working environment
            string _arguments = string.Empty;
            Application.EnableVisualStyles();
            // The loop body runs at most once: every path ends in break, return or
            // Environment.Exit, so the loop serves as a block that can be left early.
            while (true)
            {
                Application.SetCompatibleTextRenderingDefault(false);

                AppConnect.Classes.claBagDPC _bag = null;
                _bag = new AppConnect.Classes.claBagDPC();
                Thread.CurrentThread.CurrentUICulture = new CultureInfo(_bag.Local.Language);

                Assembly[] _assemblies = AppDomain.CurrentDomain.GetAssemblies();


                // resources: ALWAYS AFTER Thread.CurrentThread.CurrentUICulture
                _bag.Local.AddRessource(0, "Local", "Local", ref _assemblies);
                _bag.Local.AddRessource(1, "VSUITools10cs", "VSUITools10cs", ref _assemblies);

                // Each argument is appended with a leading space, so `a b` becomes " a b"; the /B
                // and /P searches below run on this joined text.
                if (args.Length > 0)
                {
                    foreach (var arg in args)
                    {
                        _arguments += " " + arg;
                    }
                    // Case-sensitive substring test anywhere in the joined text, so /B is found
                    // even inside another argument's value.
                    if (_arguments.Contains("/B"))
                    {
                        // ModeBatch is set before the licence and app objects are created and is
                        // read again at each later branch, so it must be decided here first.
                        DirectPlanning.claGlobalInfo.ModeBatch = true;
                    }
                }

                // Init objects
                _bag.Licence.Initialiser();

                var _app = new AppConnect.claAppConnect(_bag);

                if (args.Length > 0)
                {
                    // Only the first "/P" is used. The value starts three characters later,
                    // skipping "/P" and one separator. For " /P:C:\Data /B": _idxPath is 1, the
                    // value starts at 4, the next space is at 11, so Substring(4, 7) gives
                    // "C:\Data".
                    int _idxPath = _arguments.IndexOf("/P");
                    int _idxPath2 = 0;

                    string _path = string.Empty;
                    if (_arguments.Contains("/P"))
                    {
                        // The /P value ends at the next space. If /P is the last argument, no
                        // space follows and the value runs to the end.
                        _idxPath2 = _arguments.IndexOf(" ", _idxPath + 1);
                        if (_idxPath2 == -1)
                        {
                            _idxPath2 = _arguments.Length;
                            // A bare trailing "/P" with nothing after the separator, such as " /P"
                            // (length 3 < 1 + 3), has no value, so the app quits before anything
                            // else runs.
                            if (_idxPath2 < _idxPath + 3)
                            {
                                _app.Quitter();
                                Application.Exit();
                                return;
                            }
                        }
                        _path = _arguments.Substring(_idxPath + 3, _idxPath2 - (_idxPath + 3));
                        string _fixedPath = string.Empty;
                        // Double quotes are removed so that a quoted value yields a plain path.
                        _fixedPath = _path.Replace("\"", "");
                        _app.Repertoire_Stockage = _fixedPath;
                        _app.AjouterJournalApplication("Chemin d'accès forcé : " + _fixedPath, false);
                    }
                }

                // Path validation
                string _path1 = _app.Repertoire_Stockage;
                // An empty storage path skips the check; only a non-empty path that does not exist
                // is handled.
                if (!string.IsNullOrWhiteSpace(_path1))
                {
                    if (!Directory.Exists(_path1))
                    {
                        _app.AjouterJournalApplication("Chemin d'accès invalide - Connexion centrale DPconnect", false);

                        // Interactive runs warn and clear Repertoire_Stockage so the app carries
                        // on without the forced path; batch runs cannot ask the user and stop with
                        // exit code 5.
                        if (!DirectPlanning.claGlobalInfo.ModeBatch)
                        {
                            MessageBox.Show(string.Format("Path '{0}' not found. DPconnect will conncet locally.", _path1), "DirectPlaning Connect", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            _app.Repertoire_Stockage = string.Empty;
                            _app.AjouterJournalApplication("Connexion centrale DPconnect /P désactivé", false);

                        }
                        else
                        {
                            Environment.Exit(5); // path is invalid
                        }

                    }
                }

                // Ensure license is valid and may use DPC 
                if (!DirectPlanning.claGlobalInfo.ModeBatch)
                {
                    _app.AjouterJournalApplication("Mode Interactif", false);
                    // Exit code 1 means an invalid licence and code 2 a licence without the
                    // WelvoMex option. Both call Quitter before exiting.
                    if (_bag.Licence.Valide == false)
                    {
                        _app.AjouterJournalApplication("Licence invalide - Arrêt de l'application", false);
                        MessageBox.Show("Licence invalide - Arrêt de l'application", "DirectPlaning Connect", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        _app.Quitter();
                        Environment.Exit(1); // licence is invalid
                        return;
                    }
                    else
                    {
                        if (_bag.Licence.Global.WelvoMex == false)
                        {
                            _app.AjouterJournalApplication("DirectPlanning Connect non disponible - Arrêt de l'application", false);
                            MessageBox.Show("DirectPlanning Connect non disponible - Arrêt de l'application", "DirectPlaning Connect", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            _app.Quitter();
                            Environment.Exit(2); // DPconnect is required by licence
                            return;
                        }
                    }

                    // Environments are loaded here so that the form opened at the end has them;
                    // batch mode loads them one at a time below instead.
                    _app.Chargement_Environnements();
                }
                else
                {
                    _app.AjouterJournalApplication("Mode batch", false);
                    _app.AjouterJournalApplication("Arguments : " + _arguments, false);
                    // Only an argument starting with /e: or /environnement: (case-insensitive)
                    // starts a group. Any other argument leaves _environnement at 0 and _filename
                    // empty, so it only triggers Chargement_Environnement(0) and no processing.
                    for (int _idx=0; _idx<args.Length; _idx++)
                    {
                        string _arg = args[_idx];
                        string _filename = string.Empty;

                        List<string> _parameters = new List<string>();

                        short _environnement = 0;
                        List<short> _config = new List<short>();

                        if (_arg.ToLower().StartsWith("/e:") || _arg.ToLower().StartsWith("/environnement:"))
                        {
                            // If the number does not parse, _environnement stays 0 and the group
                            // is loaded but never processed.
                            short.TryParse(getParameterValue(_arg), out _environnement);

                            // Reads the arguments that follow until the next /e: group. Setting
                            // _idx to _idx2 - 1 lets the outer loop's increment land exactly on
                            // that next group. If no group follows, _idx is not moved, and the
                            // outer loop then visits those trailing arguments again one by one.
                            for (int _idx2 = _idx + 1; _idx2 < args.Length; _idx2++)
                            {
                                _arg = args[_idx2];
                                if (_arg.ToLower().StartsWith("/e:") || _arg.ToLower().StartsWith("/environnement:"))
                                {
                                    _idx = _idx2 - 1;
                                    break;
                                }


                                // Unlike /e:, the /f: and /c: prefixes are matched
                                // case-sensitively. A later /f: replaces an earlier one, while
                                // each /c: adds one entry.
                                if (_arg.StartsWith("/f:") || _arg.StartsWith("/file:"))
                                {
                                    _filename = getParameterValue(_arg);
                                }

                                if (_arg.StartsWith("/c:") || _arg.StartsWith("/config:"))
                                {
                                    _parameters.Add(getParameterValue(_arg));  // config value or range or many separated by /
                                }


                            }

                        }

                        // import source database
                        if (string.IsNullOrWhiteSpace(_filename))
                        {
                            _app.Chargement_Environnement(_environnement);
                        }
                        else
                        {
                            _app.Importer_Environnement(_filename);
                        }

                        if (_environnement != 0)
                        {
                            AppConnect.Classes.claEnvironnement _environn = _app.Environnements[_environnement];
                            // The Numero check confirms that the indexer returned the environment
                            // that was asked for before any processing starts.
                            if (_environn != null && _environn.Numero == _environnement)
                            {
                                // run all configurations
                                if (_parameters.Count == 0)
                                {
                                    AppConnect.Classes.claTraitement _lanceur = new AppConnect.Classes.claTraitement(_environn);
                                    _lanceur.Mode_Interactif = false;
                                    _lanceur.Lancer_Traitement();
                                }
                                else
                                {
                                    foreach (var _par in _parameters)
                                    {
                                        // range
                                        if (_par.Contains("-"))
                                        {
                                            short _set_Min = 0;
                                            short _set_Max = 0;
                                            string[] _sep = _par.Split(Convert.ToChar("-"));
                                            if (_sep.Length == 2)
                                            {
                                                short.TryParse(_sep[0], out _set_Min);
                                                short.TryParse(_sep[1], out _set_Max);

                                                for (short _c=0; _c<_environn.Configurations.Count; _c++)
                                                {
                                                    if (_c>=_set_Min && _c<=_set_Max)
                                                    {
                                                        AppConnect.Classes.claConfiguration _config1 = _environn.Configurations[_c];
                                                        if(_config1 != null)
                                                        {
                                                            // Each selected configuration reads its data before
                                                            // its Numero is added, and the number list is then
                                                            // passed to Lancer_Traitement. A configuration named
                                                            // by two parameters is added twice.
                                                            _config1.Lire_Donnees();
                                                            _config.Add(_config1.Numero);
                                                        }
                                                    }

                                                }

                                            }

                                        }
                                        else if (_par.Contains("/"))
                                        {
                                            // A list such as "1/3/7" is looked up item by item. An
                                            // item that does not parse becomes 0, because TryParse
                                            // writes 0 on failure.
                                            string[] _splitConfigs = _par.Split(Convert.ToChar("/"));

                                            short _set = 0;
                                            foreach (string _splitConfig in _splitConfigs)
                                            {
                                                short.TryParse(_splitConfig, out _set);

                                                AppConnect.Classes.claConfiguration _config1 = _environn.Configurations[_set];
                                                if (_config1 != null)
                                                {
                                                    _config1.Lire_Donnees();
                                                    _config.Add(_config1.Numero);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            short _set = 0;
                                            short.TryParse(_par, out _set);

                                            AppConnect.Classes.claConfiguration _config1 = _environn.Configurations[_set];
                                            if (_config1 != null)
                                            {
                                                _config1.Lire_Donnees();
                                                _config.Add(_config1.Numero);
                                            }
                                        }

                                    }

                                    AppConnect.Classes.claTraitement _lanceur = new AppConnect.Classes.claTraitement(_environn);
                                    _lanceur.Mode_Interactif = false;
                                    _lanceur.Lancer_Traitement(_config);

                                }

                            }

                        }

                    }
                }







                // Application.Run blocks until the environments form closes. Batch mode skips it
                // and goes straight to Quitter.
                if (!DirectPlanning.claGlobalInfo.ModeBatch)
                {
                    Application.Run(new WelvoMex.frm_Environnements(_app));

                }

                _app.Quitter();
                break;
            }


            // Reached in both modes after Quitter, so a finished run exits with code 0.
            Environment.Exit(0);
        }


        /// <summary>
        /// Returns everything after the first colon, so "/c:2-5" gives "2-5" and "/f:C:\x.db" gives
        /// "C:\x.db". It returns an empty string when there is no colon or the colon is the first
        /// character. The do-while body runs exactly once, because _part2 becomes 1.
        /// </summary>
        private static string getParameterValue(string text)
        {
            var result = string.Empty;

            int _part2 = 0;
            do
            {
                int _part1 = text.IndexOf((":"));
                if (_part1 == -1)
                    break;

                if (_part1 > 0)
                {
                    result = text.Substring(_part1 + 1, text.Length - (_part1 + 1));

                }
                _part2++;
            } while (_part2 == 0);


            return result;
        }

    }
}
