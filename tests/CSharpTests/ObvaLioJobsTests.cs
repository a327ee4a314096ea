using System;
using System.Data;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using ObvaLio;
using ObvaLio.AppLayer;
using Xunit;

// claGlobalInfo.ModeBatch is static and AppConnectTests sets it: test classes run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio: two jobs that the program (001/002) uses. A planning kept in a file
    /// (claFichierDP, claFileInfo.Est_Fichier), opened and closed as claPlanningLier does
    /// (Ouvrir(info, null, true), Est_Ouvert, Fermer), and the readme that claMarkDown turns into
    /// HTML with Markdig at the program's start.
    /// </summary>
    public class ObvaLioJobsTests
    {
        private static readonly string HTML_README = Path.Combine(Path.GetTempPath(), "ObvaLio_ReadmeHTML.html");

        /// <summary>
        /// As in the program, whose start window opens first, Windows Forms starts on the main
        /// thread, before the progress window's own thread uses it.
        /// </summary>
        public ObvaLioJobsTests()
        {
            using (Form oForm = new Form()) { oForm.CreateControl(); }
        }

        /// <summary>A row of the table with its not-null columns at their empty values.</summary>
        internal static DataRow f_Ligne(DataTable p_Table)
        {
            DataRow oRow = p_Table.NewRow();
            foreach (DataColumn oCol in p_Table.Columns)
            {
                if (oCol.AllowDBNull || !(oRow[oCol] is DBNull)) continue;
                if (oCol.DataType == typeof(string)) oRow[oCol] = string.Empty;
                else if (oCol.DataType == typeof(bool)) oRow[oCol] = false;
                else if (oCol.DataType == typeof(DateTime)) oRow[oCol] = DateTime.Today;
                else oRow[oCol] = Convert.ChangeType(0, oCol.DataType);
            }
            return oRow;
        }

        private static ClaAppPlanning f_Ouvrir_Fichier(claBag p_oBag, string p_strFichier)
        {
            // A planning opens in interactive mode only.
            claGlobalInfo.ModeBatch = false;
            ClaAppPlanning oPlanning = new ClaAppPlanning(p_oBag, false);
            claFileInfo oInfo = new claFileInfo();
            oInfo.FilePath = p_strFichier;
            oInfo.Est_Fichier = true;
            oPlanning.Ouvrir(oInfo, null, true);
            return oPlanning;
        }

        [Fact]
        public void Planning_Fichier_Enregistre_Puis_Rouvert_Rend_Ses_Lignes()
        {
            claBag oBag = new claBag();
            string strFichier = Path.Combine(Path.GetTempPath(), "ObvaLioJobsTests_" + Guid.NewGuid().ToString("N") + ".dpl2");
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                // The planning's administrator (Admin/admin), as the planning itself writes it.
                typeof(ClaAppPlanning).GetMethod("f_Creer_Utilisateur", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(oPlanning, null);
                DataRow oSection = f_Ligne(oPlanning.dsGroupeRessource.Tables["GROUPE_RESSOURCE"]);
                oSection["COD_GROUPE_RESSOURCE"] = "SEC1";
                oSection["LIB_GROUPE_RESSOURCE"] = "Section 1";
                oPlanning.dsGroupeRessource.Tables["GROUPE_RESSOURCE"].Rows.Add(oSection);
                DataRow oRessource = f_Ligne(oPlanning.dsRessource.Tables["RESSOURCE"]);
                oRessource["COD_RESSOURCE"] = "PRESSE1";
                oRessource["LIB_RESSOURCE"] = "Presse 1";
                oRessource["COD_GROUPE_RESSOURCE"] = "SEC1";
                oPlanning.dsRessource.Tables["RESSOURCE"].Rows.Add(oRessource);
                DataRow oTache = f_Ligne(oPlanning.dsTache.Tables["TACHE"]);
                oTache["ID_TACHE"] = 1L;
                oTache["LIB_TACHE"] = "Découpe";
                oTache["COD_RESSOURCE"] = "PRESSE1";
                oTache["COD_GROUPE_RESSOURCE"] = "SEC1";
                oPlanning.dsTache.Tables["TACHE"].Rows.Add(oTache);

                // The header is filled as the planning's own backup fills it.
                claFichierDP oFichier = new claFichierDP(oPlanning, false);
                oFichier.Type_Fichier = ((int)eTypeFichierDP.Export).ToString();
                oFichier.Titre_Document = "Atelier";
                oFichier.Base_Origine = oPlanning.FileInfo.DataBaseName;
                oFichier.Machine_Origine = oPlanning.FileInfo.HostName;
                oFichier.Version_Base = (string)oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base);
                oFichier.Version_Logicielle = Application.ProductVersion;
                oFichier.Description = string.Empty;
                oFichier.Date_Creation_Fichier = DateTime.Now.ToString("dd/MM/yyyy HH:mm");
                Assert.True(oFichier.Sauvegarde(strFichier), oFichier.Message_Erreur);
                oPlanning.Fermer(false);

                // An export file asks for a login: the command line's one is used.
                oBag.LoginUserCdeLine = "Admin";
                oBag.PasswordUserCdeLine = "admin";
                ClaAppPlanning oRelu = f_Ouvrir_Fichier(oBag, strFichier);
                Assert.True(oRelu.Est_Ouvert);
                Assert.Equal(0, oRelu.CodeRetourOuverture);
                Assert.Equal("4.2.0", oRelu.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString());
                claAppGestionRessource oGestionRessource = new claAppGestionRessource(oBag, oRelu);
                oGestionRessource.Lecture_Seule = true;
                Assert.True(oGestionRessource.Charger("PRESSE1"));
                Assert.Equal("Presse 1", oGestionRessource.Libelle);
                Assert.Equal("Découpe", oRelu.GetTache(1).Enregistrement.LIB_TACHE);

                oRelu.Fermer(false);
                Assert.False(oRelu.Est_Ouvert);
                Assert.Equal(0, oRelu.dsTache.Tables["TACHE"].Rows.Count);
            }
            finally
            {
                oBag.Progression.Stop();
                File.Delete(strFichier);
            }
        }

        /// <summary>The readme stands beside the program (here the test runner).</summary>
        private static string f_Readme()
        {
            return Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "ReadMe_Update_fr.md");
        }

        [Fact]
        public void MarkDown_Readme_Ecrit_En_HTML()
        {
            string strReadme = f_Readme();
            Assert.False(File.Exists(strReadme));
            File.WriteAllText(strReadme, "# Nouveautés\n\n- **Planning** fichier\n", System.Text.Encoding.UTF8);
            try
            {
                Assert.True(claMarkDown.getHTMLFichierReadme());
                Assert.Equal("<h1>Nouveautés</h1>\n<ul>\n<li><strong>Planning</strong> fichier</li>\n</ul>\n", File.ReadAllText(HTML_README, System.Text.Encoding.UTF8));
            }
            finally
            {
                File.Delete(strReadme);
                File.Delete(HTML_README);
            }
        }

        [Fact]
        public void MarkDown_Readme_Absent_Rend_Faux()
        {
            Assert.False(File.Exists(f_Readme()));
            // The error is shown in a message box: it is closed as soon as it opens.
            Timer oTimer = new Timer { Interval = 300 };
            oTimer.Tick += (s, e) =>
            {
                foreach (Form oForm in Application.OpenForms)
                {
                    if (oForm.GetType().FullName.Contains("MessageBox")) { oForm.Close(); break; }
                }
            };
            oTimer.Start();
            try
            {
                Assert.False(claMarkDown.getHTMLFichierReadme());
                Assert.Equal(string.Empty, File.ReadAllText(HTML_README));
            }
            finally
            {
                oTimer.Dispose();
                File.Delete(HTML_README);
            }
        }
    }
}
