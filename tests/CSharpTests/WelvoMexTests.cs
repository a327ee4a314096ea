/*
 * Checks the WelvoMex program in two ways. Some tests start the executable under mono in a child
 * process, each with its own HOME whose settings file names a storage folder. They check the exit
 * code and the journal written in that folder, and send window-close requests to the display while
 * waiting. Other tests build a batch-mode claAppConnect on a fresh storage folder and open its
 * screens in process through Show. Show fails on any exception raised in a handler and on any list
 * whose items lack its DisplayMember. Some tests play the user's clicks on the screens.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Resources;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using AppConnect;
using AppConnect.Classes;

namespace Tests
{
    /// <summary>
    /// WelvoMex (002): the program's start (Program.Main) run in a child process, and its main screens.
    /// </summary>
    public class WelvoMexTests
    {
        private static string ExePath
        {
            // Location of the assembly that holds frm_Environnements, i.e. the WelvoMex
            // executable.
            get { return typeof(WelvoMex.frm_Environnements).Assembly.Location; }
        }

        private static string NewFolder()
        {
            // A new GUID per call keeps each test's folders apart.
            string dir = Path.Combine(Path.GetTempPath(), "wmx_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        /// <summary>Runs WelvoMex.exe under mono with its own HOME, closing every window it opens, and returns its exit code.</summary>
        private static int RunProgram(string home, string arguments, int timeoutMs = 120000)
        {
            // The path is quoted so a folder with spaces stays one argument for mono.
            ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + ExePath + "\" " + arguments);
            psi.UseShellExecute = false;
            // Started from its own folder, as its shortcut does: the environments' compiler finds
            // the program's libraries there.
            psi.WorkingDirectory = Path.GetDirectoryName(ExePath);
            // HOME and XDG_CONFIG_HOME both point into the test's folder, so the child reads the
            // dpc2setting.xml that HomeWithStorage wrote there.
            psi.EnvironmentVariables["HOME"] = home;
            psi.EnvironmentVariables["XDG_CONFIG_HOME"] = Path.Combine(home, ".config");
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(psi))
            {
                DateTime end = DateTime.Now.AddMilliseconds(timeoutMs);
                // Polls every 500 ms, each time asking every top-level window to close so a
                // splash, readme or message box can't hold the child open. Past the timeout (2
                // minutes by default) the child is killed and a TimeoutException naming the
                // arguments is thrown.
                while (!p.WaitForExit(500))
                {
                    X11.CloseTopLevelWindows();
                    if (DateTime.Now > end) { p.Kill(); throw new TimeoutException(arguments); }
                }
                return p.ExitCode;
            }
        }

        /// <summary>A HOME whose settings (dpc2setting.xml) name the storage folder.</summary>
        private static string HomeWithStorage(string home, string storage)
        {
            // Same path the child resolves under XDG_CONFIG_HOME (home/.config).
            string settings = Path.Combine(home, ".config", "Selnefen Team", "WelvoMex");
            Directory.CreateDirectory(settings);
            File.WriteAllText(Path.Combine(settings, "dpc2setting.xml"),
                "<XML_Settings><Repertoire>" + storage + "</Repertoire></XML_Settings>");
            return home;
        }

        /// <summary>A HOME whose storage folder holds environment 1.</summary>
        private static string HomeWithEnvironment(out string storage)
        {
            string home = NewFolder();
            storage = Path.Combine(home, "stockage");
            // Folder and file numbered 0001 hold environment 1, the one the batch tests select
            // with -e=1.
            Directory.CreateDirectory(Path.Combine(storage, "env_0001"));
            File.WriteAllText(Path.Combine(storage, "env_0001", "cfg_env_0001.xml"),
                "<Environnement><Numero>1</Numero><Libelle>Essai</Libelle></Environnement>");
            return HomeWithStorage(home, storage);
        }

        [Fact]
        public void Batch_Runs_The_Environment_Without_Sql_Server()
        {
            string storage;
            string home = HomeWithEnvironment(out storage);

            // Success means exit 0 and the "environment loaded" line in storage/Logs.
            Assert.Equal(0, RunProgram(home, "--BATCH -e=1"));
            string journal = File.ReadAllText(Path.Combine(storage, "Logs", "journal-directplanning-connect.txt"));
            Assert.Contains("Environnement chargée.", journal);
        }

        [Fact]
        public void Batch_On_A_Missing_Storage_Folder_Exits_With_5()
        {
            // The start creates the stored folder when it can (its journal goes there): a folder
            // that can't be reached is one whose parent is a file.
            string home = NewFolder();
            // "lecteur" is a plain file, so the storage folder below it can't be created.
            File.WriteAllText(Path.Combine(home, "lecteur"), string.Empty);

            Assert.Equal(5, RunProgram(HomeWithStorage(home, Path.Combine(home, "lecteur", "stockage")), "--BATCH -e=1"));
        }

        [Fact]
        public void Interactive_Start_Without_Licence_Exits_With_1()
        {
            string storage;
            // No licence is installed in the fresh HOME, so the interactive start must exit with 1
            // and journal the refusal.
            Assert.Equal(1, RunProgram(HomeWithEnvironment(out storage), string.Empty));
            Assert.Contains("Votre licence n'est pas valide.", File.ReadAllText(Path.Combine(storage, "Logs", "journal-directplanning-connect.txt")));
        }

        [Fact]
        public void Readme_Of_The_First_Start_Stands_Beside_The_Program()
        {
            // claMarkDown.ShowHTMLFichierReadme reads it from the program's folder.
            Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(ExePath), "ReadMe_Update_fr.md")));
        }

        /// <summary>The program's instance on a temporary storage folder, with its session manager (no SQL server).</summary>
        private static claAppConnect Application()
        {
            // Set in the test process itself, so settings of the in-process instance go to a
            // temporary folder.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "apc_config"));
            // Batch mode is switched on before the instance is created.
            ObvaLio.claGlobalInfo.ModeBatch = true;
            claAppConnect app = claAppConnect.Instance(new claBagDPC());
            // Each test's instance gets a new empty storage folder before its sessions are
            // reloaded.
            app.Repertoire_Stockage = NewFolder();
            app.Recharge_Session_Management();
            return app;
        }

        /// <summary>
        /// Shows the screen, lets the user's steps run on it, then disposes of it: an error in one of
        /// its handlers fails the test, and so does a list whose DisplayMember its items lack
        /// (VSImageComboBox draws "&lt;Erreur DisplayMember&gt;" for them).
        /// </summary>
        private static void Show(Form form, Action user = null)
        {
            // Only the last exception raised on the UI thread is kept; one is enough to fail.
            Exception error = null;
            ThreadExceptionEventHandler handler = (s, e) => error = e.Exception;
            System.Windows.Forms.Application.ThreadException += handler;
            try
            {
                // using disposes of the form even when the user's steps throw, and Assert.Null
                // runs after disposal, so errors raised while closing count too.
                using (form)
                {
                    form.Show();
                    // Lets the pending messages run so the form's load and show handlers execute
                    // before anything is checked.
                    System.Windows.Forms.Application.DoEvents();
                    Assert.True(form.Visible);
                    AssertListsShowTheirItems(form);
                    if (user != null) user();
                }
            }
            finally { System.Windows.Forms.Application.ThreadException -= handler; }
            Assert.Null(error);
        }

        /// <summary>
        /// Walks the whole control tree recursively, checking every VSComboBox with a
        /// DisplayMember. Strings and DataRowView items are skipped: strings show themselves, and a
        /// DataRowView exposes its columns through a type descriptor, not CLR properties.
        /// </summary>
        private static void AssertListsShowTheirItems(Control control)
        {
            foreach (Control child in control.Controls)
            {
                CalreVo.Controls.VSComboBox list = child as CalreVo.Controls.VSComboBox;
                if (list != null && !string.IsNullOrEmpty(list.DisplayMember))
                    foreach (object item in list.Items)
                        if (!(item is string) && !(item is System.Data.DataRowView))
                            Assert.True(item.GetType().GetProperty(list.DisplayMember) != null, list.DisplayMember);
                AssertListsShowTheirItems(child);
            }
        }

        internal static T Find<T>(Control form, string name) where T : Control
        {
            // Searches all nested controls and takes the first match; a missing name throws
            // instead of returning null.
            return (T)form.Controls.Find(name, true)[0];
        }

        [Fact]
        public void Main_Screens_Open_On_An_Environment()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Ecrans");
            claConfiguration config = env.Ajoute_Configuration();
            AppConnect.Sources.claSource csv = env.Liste_Sources.Nouvelle_Source(typeof(AppConnect.Sources.Source_CSV));

            // Each screen is configured as the program does before it is shown, all on the same
            // environment and its CSV source.
            Show(new WelvoMex.frm_Environnements(app));
            Show(new WelvoMex.frm_Environnement(env, app.Session_Management.Ajouter_Action(env.Numero, eTypeElement.Configuration, eTypeAction.Modification)));
            WelvoMex.frm_Source source = new WelvoMex.frm_Source();
            source.Formulaire_Configurer(WelvoMex.eTypeSaisie.Modification, csv);
            Show(source);
            WelvoMex.frm_Formule formule = new WelvoMex.frm_Formule();
            formule.Formulaire_Configurer(eTypeMethodeCalcul.Row_Function, true);
            formule.Formulaire_Charger(csv);
            Show(formule);
            Show(new WelvoMex.frm_Configuration(config));
            WelvoMex.frm_Sessions sessions = new WelvoMex.frm_Sessions(app);
            sessions.Formulaire_Configurer();
            Show(sessions);
            WelvoMex.frm_Visualiser_Traitements traitements = new WelvoMex.frm_Visualiser_Traitements();
            traitements.Formulaire_Configurer();
            Show(traitements);
            WelvoMex.frm_Visualiser_Historiques historiques = new WelvoMex.frm_Visualiser_Historiques();
            historiques.Formulaire_Configurer(app, env.Numero, true, -1L);
            Show(historiques);
        }

        [Fact]
        public void A_Csv_Source_Is_Configured_Then_Linked_To_A_Configuration_From_The_Screens()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Liaison");
            string folder = NewFolder();
            // Semicolon-separated file with a header and three rows, matching the three rows
            // checked after reading.
            File.WriteAllText(Path.Combine(folder, "taches.csv"), "Code;Libelle;Duree\nT1;Un;10\nT2;Deux;20\nT3;Trois;30\n");

            // The type list offers the CSV source (frm_Environnement.Creer_Nouvelle_Source).
            Type type = null;
            // The CSV entry is picked by its displayed label, and the screen's Type is read while
            // it is still open.
            WelvoMex.frm_SelectionTypeSource types = new WelvoMex.frm_SelectionTypeSource();
            Show(types, () =>
            {
                CalreVo.Controls.VSComboBox list = Find<CalreVo.Controls.VSComboBox>(types, "cmbTypes");
                for (int i = 0; i < list.Items.Count; i++)
                    if (((WelvoMex.cboItem)list.Items[i]).Affichage == "Fichier CSV") list.SelectedIndex = i;
                type = types.Type;
            });
            Assert.Equal(typeof(AppConnect.Sources.Source_CSV), type);
            AppConnect.Sources.claSource source = env.Liste_Sources.Nouvelle_Source(type);
            source.Libelle = "Taches";

            // Its configuration dialog, as frm_Source.Formulaire_Configurer_Source opens it.
            AppConnect.Sources.Form_Configuration_Source dialog = source.getFormulaire();
            dialog.Configurer();
            dialog.Charger(source.Configuration);
            Show(dialog, () =>
            {
                Find<CalreVo.Controls.VSTextBox>(dialog, "txt_Repertoire").Text = folder;
                Find<CalreVo.Controls.VSTextBox>(dialog, "txt_Fichier").Text = "taches.csv";
                Find<Button>(dialog, "btn_Valider").PerformClick();
            });
            source.Configuration = dialog.Configuration;
            Assert.True(source.Relire_Donnee(true));
            Assert.Equal(3, env.Dataset.Tables[source.NomTableEnvironnement].Rows.Count);
            // Only the first column of the schema is taken as the stop column; the loop breaks at
            // once.
            foreach (AppConnect.Sources.Colonne column in source.SchemaSource.Values) { source.Colonne_Arret = column; break; }

            // Associer (frm_Configuration) opens frm_LierSourceConfiguration, where the user ticks
            // the source and confirms.
            claConfiguration config = env.Ajoute_Configuration();
            // The link screen is opened from inside the Associer click, so a timer plays the
            // user's part on it. It stops itself at the first visible one so it acts only once.
            System.Windows.Forms.Timer user = new System.Windows.Forms.Timer { Interval = 200 };
            user.Tick += (s, e) =>
            {
                foreach (Form open in System.Windows.Forms.Application.OpenForms)
                {
                    WelvoMex.frm_LierSourceConfiguration link = open as WelvoMex.frm_LierSourceConfiguration;
                    if (link == null || !link.Visible) continue;
                    user.Stop();
                    CalreVo.Controls.VSDataGridView grid = Find<CalreVo.Controls.VSDataGridView>(link, "Grid_Data");
                    // The COCHEE cell of the first row is made current, then toggled, before OK.
                    grid.CurrentCell = grid.Rows[0].Cells["COCHEE"];
                    ((CalreVo.Controls.VsDataGridViewCell)grid.CurrentCell).Bascule();
                    Find<Button>(link, "btn_Ok").PerformClick();
                    return;
                }
            };
            WelvoMex.frm_Configuration screen = new WelvoMex.frm_Configuration(config);
            Show(screen, () =>
            {
                user.Start();
                Find<Button>(screen, "btn_Lier_Source").PerformClick();
            });
            // The timer is disposed once the configuration screen is closed.
            user.Dispose();

            // The link must hold the very same source object and make it the principal one.
            Assert.Same(source, config.Sources(source.Numero));
            Assert.Equal(source.Numero, config.getSourceLieePrincipale().Numero);
        }

        [Fact]
        public void The_Source_Screen_Lets_Go_Of_Its_Source_When_Closed()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Fermeture");
            AppConnect.Sources.claSource csv = env.Liste_Sources.Nouvelle_Source(typeof(AppConnect.Sources.Source_CSV));

            WelvoMex.frm_Source screen = new WelvoMex.frm_Source();
            screen.Formulaire_Configurer(WelvoMex.eTypeSaisie.Modification, csv);
            Show(screen);

            // A screen still listening would show its own message box on each later error of the source.
            Assert.Null(typeof(AppConnect.Sources.claSource).GetField("Error", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(csv));
        }

        [Fact]
        public void The_Configuration_Screen_Opens_On_Its_Principal_Source()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Principale");
            AppConnect.Sources.claSource first = env.Liste_Sources.Nouvelle_Source(typeof(AppConnect.Sources.Source_CSV));
            AppConnect.Sources.claSource second = env.Liste_Sources.Nouvelle_Source(typeof(AppConnect.Sources.Source_CSV));
            claConfiguration config = env.Ajoute_Configuration();
            config.Lier_Source(first);
            config.Lier_Source(second);
            // As frm_Configuration.f_Changer_Source_Principale does when the user picks another one.
            config.getSourceLieePrincipale().Principale = false;
            // The principal flag moves from the first linked source to the second before the
            // screen is built.
            config.getSourceLiee(second.Numero).Principale = true;

            WelvoMex.frm_Configuration screen = new WelvoMex.frm_Configuration(config);
            Show(screen, () =>
            {
                CalreVo.Controls.VSComboBox sources = Find<CalreVo.Controls.VSComboBox>(screen, "cbo_Sources");
                // The combo's selected item carries the source number as a short.
                Assert.Equal(second.Numero, (short)((WelvoMex.cboItem)sources.SelectedItem).Valeur);
            });
        }

        [Fact]
        public void The_Column_Screen_Validates_With_No_Type_Selected()
        {
            Application();
            // A stored type that the list does not offer, then no column at all: nothing is selected.
            AppConnect.Sources.Colonne column = new AppConnect.Sources.Colonne { Libelle = "Code", Data_Type = typeof(int), Data_Type_Code = TypeCode.Int32 };
            // The first screen shows a column whose stored type the list doesn't offer; the second
            // gets no column. In both, nothing is selected when OK is clicked.
            foreach (WelvoMex.frm_Colonne screen in new[] { new WelvoMex.frm_Colonne(column), new WelvoMex.frm_Colonne() })
            {
                Show(screen, () =>
                {
                    Find<Button>(screen, "btnValider").PerformClick();
                    Assert.Equal(DialogResult.OK, screen.DialogResult);
                });
            }
            // Validating with nothing selected leaves the column's type code unchanged.
            Assert.Equal(TypeCode.Int32, column.Data_Type_Code);
        }

        /// <summary>A translation that gives each key its own text.</summary>
        private class KeysAsTexts : ResourceManager
        {
            /// <summary>
            /// "[name]" makes every key yield a distinct, non-empty text, so two columns with the
            /// same header must share a key.
            /// </summary>
            public override string GetString(string name, System.Globalization.CultureInfo culture) { return "[" + name + "]"; }
        }

        [Fact]
        public void The_Requests_Grid_Gives_Its_Visible_Columns_Their_Own_Headers_Once_Translated()
        {
            claAppConnect app = Application();
            // The program's texts (resource 0) in a language that has a text for every key.
            Dictionary<int, ResourceManager> resources = (Dictionary<int, ResourceManager>)typeof(CalreVo.Kernel.ClaLocalisation)
                .GetField("_dicRessources", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(app.Bag.Local);
            // The private resource table is reached by reflection, and entry 0 is replaced for
            // this test only.
            resources[0] = new KeysAsTexts();
            try
            {
                using (WelvoMex.frm_Visualiser_Demandes screen = new WelvoMex.frm_Visualiser_Demandes())
                {
                    List<string> headers = new List<string>();
                    foreach (DataGridViewColumn column in Find<DataGridView>(screen, "dgt_Demandes").Columns)
                        if (column.Visible) headers.Add(column.HeaderText);
                    // The headers are unique when the set of visible headers is as large as the
                    // list.
                    Assert.Equal(headers.Count, new HashSet<string>(headers).Count);
                }
            }
            finally { resources.Remove(0); }
        }

        /// <summary>Sends WM_DELETE_WINDOW to the top-level windows of the display (the child's splash, readme and message boxes).</summary>
        private static class X11
        {
            /// <summary>
            /// Native Xlib calls, used only through CloseTopLevelWindows.
            /// </summary>
            [DllImport("libX11.so.6")] static extern IntPtr XOpenDisplay(IntPtr name);
            [DllImport("libX11.so.6")] static extern int XCloseDisplay(IntPtr d);
            [DllImport("libX11.so.6")] static extern IntPtr XDefaultRootWindow(IntPtr d);
            [DllImport("libX11.so.6")] static extern int XQueryTree(IntPtr d, IntPtr w, out IntPtr root, out IntPtr parent, out IntPtr children, out int n);
            [DllImport("libX11.so.6")] static extern int XFree(IntPtr p);
            [DllImport("libX11.so.6")] static extern IntPtr XInternAtom(IntPtr d, string name, bool onlyIfExists);
            [DllImport("libX11.so.6")] static extern int XSendEvent(IntPtr d, IntPtr w, bool propagate, IntPtr mask, ref XClientMessageEvent e);
            [DllImport("libX11.so.6")] static extern int XFlush(IntPtr d);

            /// <summary>
            /// Field order mirrors Xlib's client-message event, with its C longs as IntPtr so they
            /// are pointer-sized on 64-bit Linux.
            /// </summary>
            [StructLayout(LayoutKind.Sequential)]
            struct XClientMessageEvent
            {
                public int type; public IntPtr serial; public int send_event; public IntPtr display; public IntPtr window;
                public IntPtr message_type; public int format; public IntPtr l0, l1, l2, l3, l4;
            }

            /// <summary>
            /// Opens the default display. With no display reachable it returns at once and closes
            /// nothing.
            /// </summary>
            public static void CloseTopLevelWindows()
            {
                IntPtr d = XOpenDisplay(IntPtr.Zero);
                if (d == IntPtr.Zero) return;
                try
                {
                    IntPtr protocols = XInternAtom(d, "WM_PROTOCOLS", false);
                    IntPtr delete = XInternAtom(d, "WM_DELETE_WINDOW", false);
                    IntPtr root, parent, children; int n;
                    if (XQueryTree(d, XDefaultRootWindow(d), out root, out parent, out children, out n) == 0) return;
                    // XQueryTree gives an array of n window ids, read one pointer-sized slot at a
                    // time.
                    for (int i = 0; i < n; i++)
                    {
                        IntPtr w = Marshal.ReadIntPtr(children, i * IntPtr.Size);
                        // A 32-bit-format WM_PROTOCOLS message whose first value is
                        // WM_DELETE_WINDOW is the standard request for a window to close.
                        XClientMessageEvent e = new XClientMessageEvent { type = 33, window = w, message_type = protocols, format = 32, l0 = delete, l1 = IntPtr.Zero };
                        XSendEvent(d, w, false, IntPtr.Zero, ref e);
                    }
                    // The children array is freed, and XFlush pushes the queued events out before
                    // the display closes in finally.
                    if (children != IntPtr.Zero) XFree(children);
                    XFlush(d);
                }
                finally { XCloseDisplay(d); }
            }
        }

        [Fact]
        public void The_Error_Screen_Closes_On_Fermer()
        {
            Application();
            WelvoMex.frm_Visualiser_Erreur erreur = new WelvoMex.frm_Visualiser_Erreur();
            erreur.Formulaire_Configurer("Fichier introuvable", "Visualisation d'une erreur de traitement");
            // DoEvents after the click lets the close be processed before visibility is checked.
            Show(erreur, () =>
            {
                Find<Button>(erreur, "btn_Fermer").PerformClick();
                System.Windows.Forms.Application.DoEvents();
                Assert.False(erreur.Visible);
            });
        }
    }
}
