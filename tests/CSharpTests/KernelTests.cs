/*
 * Runs xUnit facts on CalreVo.Kernel helpers, each building its own inputs and checking exact
 * outputs. Together they cover placeholder substitution in GetText, DataTable filter literals
 * built under a foreign culture, Monday-based week arithmetic, a journal file's lifecycle and a
 * licence with its server client. The facts that change process state (thread culture, a temp
 * folder, the licence's storage folder) undo it in a finally block, so the other facts see an
 * unchanged environment.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Threading;
using CalreVo.Kernel;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 010 CalreVo.Kernel: localisation fallback, the filter literals of SqlTools, the week rules of
    /// DateTimeTools, the text journal and the licence that stays closed without a key.
    /// </summary>
    public class KernelTests
    {
        [Fact]
        public void GetText_SansRessource_RendLeTexteParDefautFormate()
        {
            // Nothing is loaded into this instance, so each GetText call below is expected to fall
            // back on its default text argument.
            ClaLocalisation oLocal = new ClaLocalisation();

            // %1 and %2 take the array items in order, and %/ becomes Environment.NewLine, so
            // "Ligne %1 de %2%/fin" with {"3","f.txt"} gives "Ligne 3 de f.txt", a new line, then
            // "fin".
            Assert.Equal("Ligne 3 de f.txt" + Environment.NewLine + "fin",
                oLocal.GetText(0, "_#1764", "Ligne %1 de %2%/fin", new string[] { "3", "f.txt" }));
            // Composite placeholders work too: the params values fill {0} with "srv" and {1} with
            // 3.
            Assert.Equal("Serveur srv (3)", oLocal.GetText(7, "cle", "Serveur {0} ({1})", "srv", 3));
            // %1 must not eat the start of %10.
            Assert.Equal("j-a", oLocal.GetText(0, "k", "%10-%1", "a", "b", "c", "d", "e", "f", "g", "h", "i", "j"));
        }

        [Fact]
        public void SqlTools_Litteraux_SelectionnentLesLignesAttendues()
        {
            // The current culture is saved so the finally block can restore it for later tests on
            // this thread.
            CultureInfo oCulture = Thread.CurrentThread.CurrentCulture;
            // fr-FR writes 1,5 and day-first dates, yet the expected filter has "1.5" and
            // month-first dates, so the literals must not depend on the thread culture.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("fr-FR");
            try
            {
                DataTable dt = new DataTable();
                dt.Columns.Add("COD", typeof(string));
                dt.Columns.Add("DATE_DEBUT", typeof(DateTime));
                dt.Columns.Add("QTE", typeof(decimal));
                dt.Rows.Add("O'Neil", new DateTime(2024, 3, 5, 14, 7, 9), 1.5m);
                dt.Rows.Add("Autre", new DateTime(2024, 5, 3, 8, 0, 0), 2m);

                // The apostrophe is doubled inside single quotes: O'Neil becomes 'O''Neil', which
                // DataTable.Select reads back as the original text.
                string strFiltre = "COD = " + SqlTools.PrepareString("O'Neil");
                SqlTools.addAnd(ref strFiltre, "DATE_DEBUT = " + SqlTools.PrepareDateTime(new DateTime(2024, 3, 5, 14, 7, 9)));
                SqlTools.addAnd(ref strFiltre, "QTE = " + SqlTools.Prepare(1.5m));
                // The date literal is #MM/dd/yyyy HH:mm:ss#, the form DataTable expressions parse.
                Assert.Equal("COD = 'O''Neil' AND DATE_DEBUT = #03/05/2024 14:07:09# AND QTE = 1.5", strFiltre);
                // Only the first row meets all three conditions.
                Assert.Single(dt.Select(strFiltre));

                // Starting from an empty string, addOr must add the condition with no leading OR,
                // or Select would throw on the result.
                string strJour = string.Empty;
                // PrepareDate drops the time: 3 May 23:00 becomes #05/03/2024#, so the 08:00 row
                // of that day passes >=, which a kept 23:00 would not allow.
                SqlTools.addOr(ref strJour, "DATE_DEBUT >= " + SqlTools.PrepareDate(new DateTime(2024, 5, 3, 23, 0, 0)));
                Assert.Equal("Autre", dt.Select(strJour)[0]["COD"]);
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = oCulture;
            }
        }

        [Fact]
        public void DateTimeTools_Semaines_CommencentLeLundiEtSuiventLaRegleDes4Jours()
        {
            // 1 January 2021 is a Friday, so week 1 is the first week with four days in the year,
            // starting Monday 4 January.
            Assert.Equal(new DateTime(2021, 1, 4), DateTimeTools.GetFirstDayOfFirstWeek(2021));
            // 1 January 2020 is a Wednesday, so the week beginning Monday 30 December 2019 already
            // holds four days of 2020.
            Assert.Equal(new DateTime(2019, 12, 30), DateTimeTools.GetFirstDayOfFirstWeek(2020));
            // Sunday 3 January 2021 falls before that first Monday, so it closes 2020's last week,
            // number 53.
            Assert.Equal(53, DateTimeTools.GetWeekOfYear(new DateTime(2021, 1, 3)));
            // Sunday 10 March 2024 gives 7: Monday counts as 1.
            Assert.Equal(7, DateTimeTools.GetDayOfWeek(new DateTime(2024, 3, 10)));
            // The Monday of that week comes back at midnight; the 18:30 is dropped.
            Assert.Equal(new DateTime(2024, 3, 4), DateTimeTools.GetFirstDayOfWeek(new DateTime(2024, 3, 10, 18, 30, 0)));
            // Seconds and milliseconds are cut, not rounded: 18:30:59.5 gives 18:30:00.
            Assert.Equal(new DateTime(2024, 3, 10, 18, 30, 0), DateTimeTools.DateTimeInMinutes(new DateTime(2024, 3, 10, 18, 30, 59, 500)));
            Assert.Equal("2024-03-10T18:30:05", DateTimeTools.DateTimeToISO(new DateTime(2024, 3, 10, 18, 30, 5)));
        }

        [Fact]
        public void claJournal_Dossier_EcritUnFichierDateEtLePurge()
        {
            // A GUID folder name keeps concurrent or repeated runs apart.
            string strDossier = Path.Combine(Path.GetTempPath(), "KernelTests_" + Guid.NewGuid().ToString("N"));
            try
            {
                claJournal oJournal = new claJournal(strDossier, false);
                // With the time switched off, the lines hold only the message, which lets the
                // final assertion compare them to bare text.
                oJournal.EcrireHeure = false;
                oJournal.AjouterInfo("premier");
                // An info line leaves Warning false; only AjouterWarning sets it.
                Assert.False(oJournal.Warning);
                oJournal.AjouterWarning("second");
                Assert.True(oJournal.Warning);
                // After this purge the file keeps only the later line, "second".
                oJournal.PurgerJournal(1);
                oJournal.Dispose();
                // Nothing written after Dispose reaches the file, as the final content shows.
                oJournal.AjouterInfo("après fermeture");

                Assert.Equal(strDossier, Path.GetDirectoryName(oJournal.CheminFichier));
                Assert.Equal(new[] { "second" }, File.ReadAllLines(oJournal.CheminFichier));
            }
            finally
            {
                // The folder is deleted only if it was created.
                if (Directory.Exists(strDossier))
                    Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Licence_SansCleValide_ResteFermee()
        {
            claLicenceManager oLicence = new claLicenceManager();
            // A unique product name gives this licence its own storage, which the finally block
            // removes through CheminFichier_CA.
            oLicence.Nom_Produit = "KernelTests_" + Guid.NewGuid().ToString("N");
            try
            {
                Assert.False(oLicence.VL("0000"));
                Assert.False(oLicence.Eval.Activee);

                // A key that is merely present opens nothing either.
                Assert.True(oLicence.Enregistrer_Cle("AAAA-BBBB-CCCC-DDDD"));
                // Storing a key succeeds, yet VL still refuses and evaluation stays off.
                Assert.False(oLicence.VL("0000"));
                Assert.False(oLicence.Eval.Activee);
                Assert.False(oLicence.Options.GetOptionBool(5, 1));
                // Options read from the closed licence are off and give zero tokens.
                Assert.Equal(0, oLicence.Options.GetOptionJeton(3));

                claClientVLS oClient = new claClientVLS(new ClaLocalisation(), 3, 2, "0000");
                // Server messages are not shown, so no dialog waits for a user during the test.
                oClient.Afficher_Messages_Serveur = false;
                Assert.False(oClient.Interroger_Serveur("serveur", 7000));
                Assert.False(oClient.Demarrer_Session("03"));
                // An unreachable host fails the session with CODE_SERVEUR_INACCESSIBLE, and the
                // message names the host and port.
                Assert.Equal(claClientVLS.CODE_SERVEUR_INACCESSIBLE, oClient.Code_Erreur);
                Assert.Contains("serveur:7000", oClient.Message_Erreur);
            }
            finally
            {
                string strDossier = Path.GetDirectoryName(oLicence.CheminFichier_CA);
                if (Directory.Exists(strDossier))
                    Directory.Delete(strDossier, true);
            }
        }
    }
}
