using System;
using System.Diagnostics;
using System.IO;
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
            get { return typeof(WelvoMex.frm_Environnements).Assembly.Location; }
        }

        private static string NewFolder()
        {
            string dir = Path.Combine(Path.GetTempPath(), "wmx_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        /// <summary>Runs WelvoMex.exe under mono with its own HOME, closing every window it opens, and returns its exit code.</summary>
        private static int RunProgram(string home, string arguments, int timeoutMs = 120000)
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + ExePath + "\" " + arguments);
            psi.UseShellExecute = false;
            // Started from its own folder, as its shortcut does: the environments' compiler finds
            // the program's libraries there.
            psi.WorkingDirectory = Path.GetDirectoryName(ExePath);
            psi.EnvironmentVariables["HOME"] = home;
            psi.EnvironmentVariables["XDG_CONFIG_HOME"] = Path.Combine(home, ".config");
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(psi))
            {
                DateTime end = DateTime.Now.AddMilliseconds(timeoutMs);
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
            File.WriteAllText(Path.Combine(home, "lecteur"), string.Empty);

            Assert.Equal(5, RunProgram(HomeWithStorage(home, Path.Combine(home, "lecteur", "stockage")), "--BATCH -e=1"));
        }

        [Fact]
        public void Interactive_Start_Without_Licence_Exits_With_1()
        {
            string storage;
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
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "apc_config"));
            ObvaLio.claGlobalInfo.ModeBatch = true;
            claAppConnect app = claAppConnect.Instance(new claBagDPC());
            app.Repertoire_Stockage = NewFolder();
            app.Recharge_Session_Management();
            return app;
        }

        /// <summary>Shows the screen, then disposes of it: an error in one of its handlers fails the test.</summary>
        private static void Show(Form form)
        {
            Exception error = null;
            ThreadExceptionEventHandler handler = (s, e) => error = e.Exception;
            System.Windows.Forms.Application.ThreadException += handler;
            try
            {
                using (form)
                {
                    form.Show();
                    System.Windows.Forms.Application.DoEvents();
                    Assert.True(form.Visible);
                }
            }
            finally { System.Windows.Forms.Application.ThreadException -= handler; }
            Assert.Null(error);
        }

        [Fact]
        public void Main_Screens_Open_On_An_Environment()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Ecrans");
            claConfiguration config = env.Ajoute_Configuration();

            Show(new WelvoMex.frm_Environnements(app));
            Show(new WelvoMex.frm_Environnement(env, app.Session_Management.Ajouter_Action(env.Numero, eTypeElement.Configuration, eTypeAction.Modification)));
            WelvoMex.frm_Source source = new WelvoMex.frm_Source();
            source.Formulaire_Configurer(WelvoMex.eTypeSaisie.Modification, env.Liste_Sources.Nouvelle_Source(typeof(AppConnect.Sources.Source_CSV)));
            Show(source);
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

        /// <summary>Sends WM_DELETE_WINDOW to the top-level windows of the display (the child's splash, readme and message boxes).</summary>
        private static class X11
        {
            [DllImport("libX11.so.6")] static extern IntPtr XOpenDisplay(IntPtr name);
            [DllImport("libX11.so.6")] static extern int XCloseDisplay(IntPtr d);
            [DllImport("libX11.so.6")] static extern IntPtr XDefaultRootWindow(IntPtr d);
            [DllImport("libX11.so.6")] static extern int XQueryTree(IntPtr d, IntPtr w, out IntPtr root, out IntPtr parent, out IntPtr children, out int n);
            [DllImport("libX11.so.6")] static extern int XFree(IntPtr p);
            [DllImport("libX11.so.6")] static extern IntPtr XInternAtom(IntPtr d, string name, bool onlyIfExists);
            [DllImport("libX11.so.6")] static extern int XSendEvent(IntPtr d, IntPtr w, bool propagate, IntPtr mask, ref XClientMessageEvent e);
            [DllImport("libX11.so.6")] static extern int XFlush(IntPtr d);

            [StructLayout(LayoutKind.Sequential)]
            struct XClientMessageEvent
            {
                public int type; public IntPtr serial; public int send_event; public IntPtr display; public IntPtr window;
                public IntPtr message_type; public int format; public IntPtr l0, l1, l2, l3, l4;
            }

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
                    for (int i = 0; i < n; i++)
                    {
                        IntPtr w = Marshal.ReadIntPtr(children, i * IntPtr.Size);
                        XClientMessageEvent e = new XClientMessageEvent { type = 33, window = w, message_type = protocols, format = 32, l0 = delete, l1 = IntPtr.Zero };
                        XSendEvent(d, w, false, IntPtr.Zero, ref e);
                    }
                    if (children != IntPtr.Zero) XFree(children);
                    XFlush(d);
                }
                finally { XCloseDisplay(d); }
            }
        }
    }
}
