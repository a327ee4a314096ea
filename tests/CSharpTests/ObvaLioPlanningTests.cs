/*
 * Builds in-memory plannings with ClaAppPlanning.Nouveau(Industrie) and drives its
 * application-layer managers: calendars, CSV import, entities, history, markers, alerts, routings,
 * filters and scheduling helpers. Most facts share one path. f_Planning_Import adds the planning's
 * administrator, section SEC1, machine PRESSE1 and an import folder holding import_conf1.csv, and
 * claImportExportFichier.lanceImport then reads that file and leaves journal.log and an
 * import_conf1.csv.ok or .err file under the folder. f_Planning_Gamme goes further and links the
 * imported tasks into routings. Private members are reached by reflection where the facts need
 * them. Every fact stops oBag.Progression and deletes its temp folder in finally.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using ObvaLio;
using ObvaLio.AppLayer;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio: a new planning (ClaAppPlanning.Nouveau) with its base day and week types, and
    /// the import of a folder's task file (claImportExportFichier.lanceImport) into it.
    /// </summary>
    public class ObvaLioPlanningTests
    {
        /// <summary>
        /// Windows Forms is started on the test thread before any planning code uses it, as in
        /// ObvaLioJobsTests.
        /// </summary>
        public ObvaLioPlanningTests()
        {
            // The form is created with a handle and disposed at once; it only serves to initialise
            // Windows Forms.
            using (Form oForm = new Form()) { oForm.CreateControl(); }
        }

        [Fact]
        public void Nouveau_Planning_Porte_Ses_Jours_Et_Semaines_Types()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                // Nouveau fills the base day types and week types checked below.
                oPlanning.Nouveau(eTypePlanning.Industrie);

                dsCalendrier.JOUR_TYPERow oFerie = oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_FERIE");
                Assert.Equal("Férié", oFerie.LIB_JOUR_TYPE);
                Assert.Equal(1, oFerie.CATEGORIE_JOUR_TYPE);
                // The holiday day type is marked as not deletable.
                Assert.False(oFerie.FLAG_SUPPRIMABLE);
                Assert.NotNull(oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_NT"));
                Assert.NotNull(oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_24H"));
                // Sorting makes the check independent of the order in which Nouveau adds the week
                // types.
                Assert.Equal(new[] { "ST_24H", "ST_NT", "ST_STD" },
                    oPlanning.dsCalendrier.SEMAINE_TYPE.Select(r => r.COD_SEMAINE_TYPE).OrderBy(s => s).ToArray());

                // A new calendar whose year follows ST_STD: worked weekdays, a non-worked weekend.
                claAppGestionCalendrier oCalendrier = new claAppGestionCalendrier(oBag, oPlanning);
                // The calendar is added under the next free code, so it cannot clash with a
                // calendar made by Nouveau.
                Assert.True(oCalendrier.Ajouter(oCalendrier.getNextCodeCalendrier()));
                Assert.True(oCalendrier.AjouteAnnee((short)2024));
                oCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = "ST_STD";
                // Only the week of Monday 4 March is added; the days checked below lie in the
                // following week.
                Assert.True(oCalendrier.AjouteSemaine(new DateTime(2024, 3, 4)));
                Assert.True(oCalendrier.Enregistrer());
                // An empty cache of week managers, shared by both getJourType calls.
                var oSemaines = new System.Collections.Generic.SortedList<string, claAppGestionSemaine>();
                // Monday 11 March lies in a week that was never added, so its type comes from the
                // year's ST_STD pattern: a worked weekday.
                Assert.Equal("JT_24H", oCalendrier.getJourType(new DateTime(2024, 3, 11), oSemaines));
                // Saturday 16 March, same week: a non-worked weekend day.
                Assert.Equal("JT_NT", oCalendrier.getJourType(new DateTime(2024, 3, 16), oSemaines));
            }
            finally
            {
                // Stopped in finally so that a failed assertion still stops the bag's progress
                // display.
                oBag.Progression.Stop();
            }
        }

        /// <summary>
        /// A new planning with its administrator as current user, one machine PRESSE1 and its
        /// import folder; the folder holds one file with the given line.
        /// </summary>
        private static ClaAppPlanning f_Planning_Import(claBag p_oBag, string p_strDossier, string p_strLigne)
        {
            ClaAppPlanning oPlanning = new ClaAppPlanning(p_oBag, false);
            oPlanning.Nouveau(eTypePlanning.Industrie);
            // f_Creer_Utilisateur is private, hence the reflection; it writes the Admin user that
            // the next two lines rely on.
            typeof(ClaAppPlanning).GetMethod("f_Creer_Utilisateur", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(oPlanning, null);
            // Memory is initialised as Admin, the user just created.
            p_oBag.LoginUser = "Admin";
            Assert.True(oPlanning.Initialisation_Memoire());
            // f_Ligne gives the not-null columns empty values, so Rows.Add accepts a row whose
            // other columns are left unset.
            DataRow oSection = ObvaLioJobsTests.f_Ligne(oPlanning.dsGroupeRessource.Tables["GROUPE_RESSOURCE"]);
            oSection["COD_GROUPE_RESSOURCE"] = "SEC1";
            oSection["LIB_GROUPE_RESSOURCE"] = "Section 1";
            oPlanning.dsGroupeRessource.Tables["GROUPE_RESSOURCE"].Rows.Add(oSection);
            DataRow oRessource = ObvaLioJobsTests.f_Ligne(oPlanning.dsRessource.Tables["RESSOURCE"]);
            oRessource["COD_RESSOURCE"] = "PRESSE1";
            oRessource["LIB_RESSOURCE"] = "Presse 1";
            oRessource["COD_GROUPE_RESSOURCE"] = "SEC1";
            // The machine is given calendar CA1.
            oRessource["COD_CALENDRIER"] = "CA1";
            oPlanning.dsRessource.Tables["RESSOURCE"].Rows.Add(oRessource);
            // The folder is stored under Dossier_Import; the import later reads and writes its
            // files there.
            oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Dossier_Import, p_strDossier);
            // Callers may pass several lines joined by Environment.NewLine; the final newline ends
            // the last one.
            File.WriteAllText(Path.Combine(p_strDossier, "import_conf1.csv"), p_strLigne + Environment.NewLine);
            return oPlanning;
        }

        /// <summary>A version 4 task line: 202 fields, the given ones filled in.</summary>
        private static string f_Ligne_Tache(int p_intNbChamps, params (int, string)[] p_Champs)
        {
            // Every field starts empty, so a line with n fields has n-1 semicolons.
            string[] tabChamps = Enumerable.Repeat(string.Empty, p_intNbChamps).ToArray();
            tabChamps[0] = "TASK";
            tabChamps[1] = "4";
            // The first three fields are record type, format version and action; C creates, while
            // the other facts use S to delete and M to modify.
            tabChamps[2] = "C";
            // Each (index, value) pair overwrites one field; an index at or above the field count
            // throws.
            foreach (var oChamp in p_Champs) tabChamps[oChamp.Item1] = oChamp.Item2;
            return string.Join(";", tabChamps);
        }

        [Fact]
        public void Import_Fichier_Du_Dossier_Cree_Sa_Tache()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // Field 3 is the ERP id, 4 the label, 5 the machine (given here in lower case), 9
                // the quantity and 21 the duration.
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "presse1"), (9, "100"), (21, "2:30")));
                claImportExportFichier oImport = new claImportExportFichier(oBag, oPlanning);

                oImport.lanceImport(false);

                // Single fails if the import created no task or more than one.
                DataRow oTache = oPlanning.dsTache.Tables["TACHE"].Select("ID_TACHE_ERP = 'OF1-10'").Single();
                Assert.Equal("Découpe", oTache["LIB_TACHE"]);
                // "presse1" in the file is stored as PRESSE1.
                Assert.Equal("PRESSE1", oTache["COD_RESSOURCE"]);
                Assert.Equal(100, oTache["QTE_PREVUE"]);
                // The duration "2:30" becomes 150 minutes: 2 × 60 + 30.
                Assert.Equal(150, oTache["DUREE_PASSAGE_PREVUE"]);
                // The task's validation gives it the planning's remaining-time method.
                Assert.Equal(oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Methode_Calcul_Temps_Restant), oTache["METHODE_CALC_DUREE_RESTANTE"]);
                // The journal gets no warning for this valid line.
                Assert.DoesNotContain("Warning", File.ReadAllText(Path.Combine(strDossier, "journal.log")));
                // AllDirectories because the .ok file may sit in a subfolder of the import folder.
                Assert.Single(Directory.GetFiles(strDossier, "import_conf1.csv.ok", SearchOption.AllDirectories));
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Import_Fichier_Refuse_Est_Signale_Sans_Exception()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // 40 fields where version 4 reads 202: the conversion refuses the line.
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(40, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1")));
                claImportExportFichier oImport = new claImportExportFichier(oBag, oPlanning);

                // A refused line makes lanceImport return false and set ErreurRencontre, without
                // throwing.
                Assert.False(oImport.lanceImport(false));

                Assert.True(oImport.ErreurRencontre);
                Assert.Equal(0, oPlanning.dsTache.Tables["TACHE"].Rows.Count);
                // The journal quotes the field count read (40) against the 202 required.
                Assert.Contains("(40) devrait être égal à 202", File.ReadAllText(Path.Combine(strDossier, "journal.log")));
                // The refused file is left with an .err name.
                Assert.Single(Directory.GetFiles(strDossier, "import_conf1.csv.err", SearchOption.AllDirectories));
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Nouveau_Planning_Porte_Les_Reglages_Par_Defaut_De_L_Ordonnanceur()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);

                // Each value is unboxed with (int), which throws unless the registry gives back a
                // boxed int.
                Assert.Equal(100, (int)oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_1));
                Assert.Equal(75, (int)oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Coefficient_Critere_2));
                Assert.Equal(4, (int)oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V2, eCleSysRegistre_Ordonnancement_V2.Ordre_Priorite_Critere_1));
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Semaine_52_De_Janvier_Rendue_Avec_L_Annee_Precedente()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                claAppGestionCalendrier oCalendrier = new claAppGestionCalendrier(oBag, oPlanning);

                // Saturday 1 January 2022 lies in week 52 of 2021.
                oCalendrier.GetWeekOfYear(new DateTime(2022, 1, 1), out short intSemaine, out short intAnnee);
                // Saturday 1 January 2022 comes before 2022's first Monday (3 January), so it
                // belongs to week 52, and the year returned is 2021 rather than the date's own
                // year.
                Assert.Equal((short)52, intSemaine);
                Assert.Equal((short)2021, intAnnee);
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Calendrier_Efface_Annee_Garde_La_Premiere_Semaine_De_L_Annee_Suivante()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                claAppGestionCalendrier oCalendrier = new claAppGestionCalendrier(oBag, oPlanning);
                string strCalendrier = oCalendrier.getNextCodeCalendrier();
                Assert.True(oCalendrier.Ajouter(strCalendrier));
                // 1 January 2025 is a Wednesday, so week 1 of 2025 starts Monday 30 December 2024,
                // a 2024 date that belongs to 2025.
                DateTime dteSemaine2025 = CalreVo.Kernel.DateTimeTools.GetFirstDayOfFirstWeek((short)2025);
                foreach (DateTime dteSemaine in new[] { new DateTime(2024, 3, 4), dteSemaine2025 })
                {
                    // The DateTime overload is used, so the year is taken from the week's date
                    // rather than given as a number.
                    Assert.True(oCalendrier.AjouteAnnee(dteSemaine));
                    oCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = "ST_STD";
                    // A miss leaves no current week, as Ajouter needs.
                    Assert.False(oCalendrier.Semaines.Find(dteSemaine));
                    Assert.True(oCalendrier.AjouteSemaine(dteSemaine));
                    // Each year's week is saved before the loop moves on to the next year.
                    Assert.True(oCalendrier.Enregistrer());
                }

                claControleurCalendriers oControleur = new claControleurCalendriers(oBag, oPlanning);
                // The controller is limited to the calendar just made.
                oControleur.Calendrier_Unique = true;
                oControleur.Code_Calendrier_Unique = strCalendrier;
                oControleur.Initialiser();
                // Erasing year 2024 must not take the week dated 30 December 2024, because that
                // week belongs to 2025.
                Assert.True(oControleur.Efface_Semaine_Annuelle(strCalendrier, (short)2024));

                // The weeks of 2024 are gone; the first week of 2025 stays.
                DateTime[] oSemaines = oPlanning.dsCalendrier.Tables["CALENDRIER_SEMAINE"].Rows.Cast<DataRow>()
                    .Where(r => r.RowState != DataRowState.Deleted && (string)r["COD_CALENDRIER"] == strCalendrier)
                    .Select(r => (DateTime)r["DATE_DEBUT_SEMAINE"]).ToArray();
                // The rows are filtered on RowState because deleted rows stay in the table until
                // changes are accepted, and reading their columns would throw.
                Assert.Equal(new[] { dteSemaine2025 }, oSemaines);
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Historique_Tache_Ajoutee_Puis_Supprimee_Dans_Le_Meme_Groupe_Ne_Laisse_Rien_A_Defaire()
        {
            // A bare dataset is enough: the history works on rows without a planning.
            dsTache oDsTache = new dsTache();
            DataRow oTache = ObvaLioJobsTests.f_Ligne(oDsTache.Tables["TACHE"]);
            oTache["ID_TACHE"] = 42L;
            oDsTache.Tables["TACHE"].Rows.Add(oTache);

            claAppGestionHistorique oHistorique = new claAppGestionHistorique();
            // Elements added next belong to this open group until Valider_Groupe closes it.
            Assert.True(oHistorique.Ajouter_Groupe("Tâche"));
            claAppHistorique oAjout = new claAppHistorique();
            oAjout.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Tache, oTache);
            Assert.True(oHistorique.Ajouter_Element(oAjout));
            claAppHistorique oSuppression = new claAppHistorique();
            // The same row, this time recorded as deleted.
            oSuppression.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Tache, oTache);
            Assert.True(oHistorique.Ajouter_Element(oSuppression));

            // The deletion cancels the addition of the same task, so the group holds nothing.
            Assert.False(oHistorique.Valider_Groupe());
            // Defaire_Possible is false because the history holds no group to undo.
            Assert.False(oHistorique.Defaire_Possible);
        }

        [Fact]
        public void Import_Fin_Au_Plus_Tard_Sans_Heure_Calcule_A_L_Heure_Par_Defaut()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // A latest end given without its time takes the planning's default end hour.
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1"), (9, "100"), (21, "2:30"), (25, "20/03/2024")));
                claImportExportFichier oImport = new claImportExportFichier(oBag, oPlanning);

                oImport.lanceImport(false);

                DataRow oTache = oPlanning.dsTache.Tables["TACHE"].Select("ID_TACHE_ERP = 'OF1-10'").Single();
                // DATE_FIN_PLUS_TARD_SAISIE holds the latest end as read from field 25,
                // "20/03/2024".
                DateTime dteFinPlusTard = (DateTime)oTache["DATE_FIN_PLUS_TARD_SAISIE"];
                Assert.Equal(new DateTime(2024, 3, 20), dteFinPlusTard.Date);
                // The time was filled in from the planning's default hour, so it is not midnight.
                Assert.NotEqual(TimeSpan.Zero, dteFinPlusTard.TimeOfDay);
                // The real latest end is taken from the calculated one.
                Assert.Equal(oTache["DATE_FIN_AU_PLUS_TARD_REELLE"], oTache["DATE_FIN_PLUS_TARD_CALCULEE"]);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        /// <summary>
        /// Entities of levels 1 to 3, each level linked to the ones above: an entity of level 3
        /// points to B1 (level 2) and to A1 (level 1), and B1 points to A1.
        /// </summary>
        private static ClaAppPlanning f_Planning_Entites(claBag p_oBag)
        {
            ClaAppPlanning oPlanning = new ClaAppPlanning(p_oBag, false);
            oPlanning.Nouveau(eTypePlanning.Industrie);
            DataTable dtConfig = oPlanning.dsConfigEntite.Tables["CONFIG_ENTITE"];
            DataTable dtEntite = oPlanning.dsEntite.Tables["ENTITE"];
            for (int intNum = 1; intNum <= 3; intNum++)
            {
                // Nouveau may already hold a config row for a level, so one is added only when
                // missing; the key is looked up as short.
                if (dtConfig.Rows.Find((short)intNum) == null)
                {
                    DataRow oConfig = ObvaLioJobsTests.f_Ligne(dtConfig);
                    oConfig["NUM_ENTITE"] = intNum;
                    dtConfig.Rows.Add(oConfig);
                }
                // Looked up again so the same code path covers a row added here and a row made by
                // Nouveau.
                DataRow oRowConfig = dtConfig.Rows.Find((short)intNum);
                oRowConfig["LABEL_ENTITE"] = "Niveau " + intNum;
                // Level n is flagged as linked to every lower level: level 3 sets flags 1 and 2,
                // level 1 sets none.
                for (int i = 1; i < intNum; i++) oRowConfig["FLAG_LIAISON_ENTITE_" + i] = true;
            }
            // Each tuple is (level, code, link to level 1, link to level 2), with an empty string
            // where there is no link.
            foreach (var oEntite in new[] { (1, "A1", "", ""), (1, "A2", "", ""), (2, "B1", "A1", ""), (3, "C1", "A1", "B1") })
            {
                DataRow oRow = ObvaLioJobsTests.f_Ligne(dtEntite);
                oRow["NUM_ENTITE"] = oEntite.Item1;
                oRow["COD_ENTITE"] = oEntite.Item2;
                oRow["LIB_ENTITE"] = "Entité " + oEntite.Item2;
                oRow["COD_ENTITE_LIEE_1"] = oEntite.Item3;
                oRow["COD_ENTITE_LIEE_2"] = oEntite.Item4;
                dtEntite.Rows.Add(oRow);
            }
            return oPlanning;
        }

        [Fact]
        public void Entite_Liaison_Modifiee_Passe_A_Ses_Filles()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = f_Planning_Entites(oBag);
                claAppGestionEntite oEntite;
                // B1 is loaded at level 2 into oEntite.
                Assert.True(claAppGestionEntite.Factory(oPlanning, 2, "B1", out oEntite, false));
                // Link 1, to level 1, moves from A1 to A2.
                Assert.True(oEntite.set_Liaison(1, "A2"));
                // -1 is a start value for the code that Valider returns through ref.
                int intRetour = -1;
                Assert.True(oEntite.Valider(ref intRetour));
                // After saving, C1's own link to level 1 is expected to follow B1's.
                Assert.True(oEntite.Enregistrer());

                // C1 hangs under B1, so it follows B1 to A2.
                Assert.Equal("A2", oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE(3, "C1").get_COD_ENTITE_LIEE(1));
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Import_Element_Technique_Refuse_Est_Journalise_Selon_Le_Controle()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // A version 4 element without code passes the format check and fails the data check.
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier, "TEC1;4;C;;Acier;");
                // This line passes the version 4 format check and then fails the data check,
                // because its code field is empty.
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);
                string strJournal = File.ReadAllText(Path.Combine(strDossier, "journal.log"));
                Assert.Contains("Code entité obligatoire", strJournal);
                // The format message is absent, so the refusal came from the data check alone.
                Assert.DoesNotContain("n'est pas correct", strJournal);

                // Version 1 knows no technical element: its format check refuses the line.
                File.WriteAllText(Path.Combine(strDossier, "import_conf1.csv"), "TEC1;1;C;ACIER;Acier" + Environment.NewLine);
                // A new importer is made so that ErreurRencontre reflects only the second file.
                claImportExportFichier oImport = new claImportExportFichier(oBag, oPlanning);
                oImport.lanceImport(false);
                Assert.True(oImport.ErreurRencontre);
                Assert.Contains("Le format de la ligne 1 n'est pas correcte", File.ReadAllText(Path.Combine(strDossier, "journal.log")));
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Import_Fichier_Supprime_Par_Prefixe_D_Identifiant_Interne()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1"), (9, "100")));
                // The first import creates the task, so its internal id can be read back.
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);
                // ID_TACHE is stored as a long.
                long intIdTache = (long)oPlanning.dsTache.Tables["TACHE"].Select("ID_TACHE_ERP = 'OF1-10'").Single()["ID_TACHE"];

                // "#<id>*": every task whose internal identifier starts with these digits.
                File.WriteAllText(Path.Combine(strDossier, "import_conf1.csv"), f_Ligne_Tache(202, (2, "S"), (3, "#" + intIdTache + "*")) + Environment.NewLine);
                // The second file holds one S line whose field 3 is "#" + id + "*", a prefix match
                // on internal ids.
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);

                Assert.Empty(oPlanning.dsTache.Tables["TACHE"].Select("ID_TACHE_ERP = 'OF1-10'"));
                // The delete line passed the format check.
                Assert.DoesNotContain("n'est pas correct", File.ReadAllText(Path.Combine(strDossier, "journal.log")));
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Import_Fichier_Modifie_Le_Commentaire_Par_Identifiant_Ou_Login()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1"), (9, "100")));
                claAppGestionUtilisateur oUser = new claAppGestionUtilisateur(oBag, oPlanning);
                // Admin is loaded to read its ID_USER, which the second memo line uses.
                Assert.True(oUser.Charger("Admin"));
                // A memo line: task, user id (column 4) or login (column 5), comment.
                File.AppendAllText(Path.Combine(strDossier, "import_conf1.csv"),
                    "MEMO;4;C;OF1-10;;Admin;Premier;;;" + Environment.NewLine
                    + "MEMO;4;M;OF1-10;" + oUser.Enregistrement.ID_USER + ";;Second;;;" + Environment.NewLine
                    + "MEMO;4;M;OF1-10;;Admin;Troisième;;;" + Environment.NewLine);

                // The file's task line is read first, then the three memo lines in order.
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);

                // The memo table ends with one row: the two M lines changed the row made by C, one
                // found by id and one by login, and the last text written stays.
                Assert.Equal("Troisième", oPlanning.dsTache.Tables["TACHE_MEMO"].Rows.Cast<DataRow>().Single()["TACHE_MEMO_USER"]);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Marqueur_Sans_Memo_Se_Lit_Puis_Se_Recharge()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                // A marker config row 1 must exist for the marker (7, 1) added below.
                oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.AddCONFIG_MARQUEURRow(oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.InitNewRow(1));
                // A stored marker of task 7 in state 2 whose memo was never written.
                dsTache1.TACHE_MARQUEURRow oRow = oPlanning.dsTache.TACHE_MARQUEUR.InitNewRow(7, 1);
                oRow.NUM_ETAT = 2;
                // The memo is set to null, as for a stored marker whose memo was never written.
                oRow["MEMO_MARQUEUR"] = DBNull.Value;
                oPlanning.dsTache.TACHE_MARQUEUR.AddTACHE_MARQUEURRow(oRow);
                claAppGestionTacheMarqueur oMarqueur = new claAppGestionTacheMarqueur(oBag, oPlanning);

                Assert.True(oMarqueur.Charger(7, 1));
                // The null memo is read as an empty string.
                Assert.Equal(string.Empty, oMarqueur.MEMO_MARQUEUR);
                Assert.True(oMarqueur.Decharger());
                // Charger succeeds again after Decharger, so unloading fully reset the manager.
                Assert.True(oMarqueur.Charger(7, 1));
                Assert.True(oMarqueur.EstCharger);
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Tache_A_Date_Apres_Suppression_D_Une_Autre_Tache_De_La_Machine()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // Two tasks on the same machine, imported from one file.
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1"), (9, "100"), (21, "2:30")) + Environment.NewLine
                    + f_Ligne_Tache(202, (3, "OF2-10"), (4, "Pliage"), (5, "PRESSE1"), (9, "100"), (21, "2:30")));
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);
                // A planning as read back: the rows are unchanged until the next edit.
                oPlanning.dsTache.AcceptChanges();
                claAppGestionTache oTache1, oTache2;
                // FactoryIDERP finds a task by its ERP id and returns its manager through out.
                Assert.True(claAppGestionTache.FactoryIDERP(oPlanning, "OF1-10", out oTache1));
                Assert.True(claAppGestionTache.FactoryIDERP(oPlanning, "OF2-10", out oTache2));

                Assert.True(oTache2.Supprimer());
                int intRetour = -1;
                Assert.True(oTache2.Valider(ref intRetour));
                // Delete, validate and save make up the whole sequence the planning uses;
                // afterwards the deleted row is still in the table with RowState Deleted, and
                // Tache_Existe_A_Date must pass over it without throwing and find no task (-1).
                Assert.True(oTache2.EnregistrerFull(true, true));

                // The deleted task's row stays in the table until the planning is saved.
                Assert.Equal(-1L, oTache1.Tache_Existe_A_Date(oTache1.Date_Debut_Tache));
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        /// <summary>
        /// Imports the given tasks (ERP id, machine; PRESSE2 is a second machine of SEC1) and
        /// links them, source to destination with the given duration, in the order given.
        /// </summary>
        private static ClaAppPlanning f_Planning_Gamme(claBag p_oBag, string p_strDossier, (string, string)[] p_Taches, params (string, string, int)[] p_Liens)
        {
            // Each task gets its ERP id as label, quantity 100 and a 2:00 duration.
            ClaAppPlanning oPlanning = f_Planning_Import(p_oBag, p_strDossier, string.Join(Environment.NewLine,
                p_Taches.Select(t => f_Ligne_Tache(202, (3, t.Item1), (4, t.Item1), (5, t.Item2), (9, "100"), (21, "2:00")))));
            // PRESSE2 is added before lanceImport reads the file, so lines naming PRESSE2 find
            // their machine.
            DataRow oRessource = ObvaLioJobsTests.f_Ligne(oPlanning.dsRessource.Tables["RESSOURCE"]);
            oRessource["COD_RESSOURCE"] = "PRESSE2";
            oRessource["LIB_RESSOURCE"] = "Presse 2";
            oRessource["COD_GROUPE_RESSOURCE"] = "SEC1";
            oRessource["COD_CALENDRIER"] = "CA1";
            oPlanning.dsRessource.Tables["RESSOURCE"].Rows.Add(oRessource);
            new claImportExportFichier(p_oBag, oPlanning).lanceImport(false);
            // Links saved in planning-aid mode join their tasks' routings.
            oPlanning.SysRegistre.Mode_Aide_Planification = true;
            // The links are saved in the order given.
            foreach (var oLien in p_Liens)
            {
                // A new link manager is used for each link.
                claAppGestionLien oGestionLien = new claAppGestionLien(p_oBag, oPlanning);
                // A link from source to destination, each given by its internal id.
                Assert.True(oGestionLien.Ajouter(f_Tache(oPlanning, oLien.Item1).Identifiant, f_Tache(oPlanning, oLien.Item2).Identifiant, 1));
                oGestionLien.Duree = oLien.Item3;
                // -1 is a start value for Valider's ref return code.
                int intRetour = -1;
                Assert.True(oGestionLien.Valider(ref intRetour));
                Assert.True(oGestionLien.Enregistrer());
            }
            return oPlanning;
        }

        private static claAppGestionTache f_Tache(ClaAppPlanning p_oPlanning, string p_strIdERP)
        {
            claAppGestionTache oTache;
            // The assertion makes a missing ERP id fail the fact right here.
            Assert.True(claAppGestionTache.FactoryIDERP(p_oPlanning, p_strIdERP, out oTache));
            return oTache;
        }

        [Fact]
        public void Alerte_Prioritaire_Rend_Son_Libelle_Sa_Couleur_Et_Son_Forcage()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // A routing with a single task and no links.
                ClaAppPlanning oPlanning = f_Planning_Gamme(oBag, strDossier, new[] { ("OF1-10", "PRESSE1") });
                claAppGestionTache oTache = f_Tache(oPlanning, "OF1-10");
                oTache.Enregistrement.NUM_ALERTE_MANUELLE = 1;
                oTache.Enregistrement.LIB_ALERTE_MANUELLE = "Urgent";
                string strLibelle = null;
                int intCouleur = 0;
                // The start values differ from the expected results, so the assertions show each
                // ref argument was written.
                bool blnForcee = true;

                // With only the manual alert present, its number 1, its label and its colour are
                // returned, and the task is not forced.
                Assert.Equal(1, oTache.GetAlertePrioritaire(false, ref strLibelle, ref intCouleur, ref blnForcee));
                Assert.Equal("Urgent", strLibelle);
                Assert.Equal(-5374035, intCouleur);
                Assert.False(blnForcee);

                // A cycle alert comes first and forces the task.
                oPlanning.SysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle, 255);
                // A cycle alert is added next to the manual one.
                oTache.Enregistrement.NUM_ALERTE_CYCLE = 2;
                Assert.Equal(2, oTache.GetAlertePrioritaire(false, ref strLibelle, ref intCouleur, ref blnForcee));
                Assert.Equal(oTache.GetLibAlerte_Cycle(2), strLibelle);
                // The colour now comes from Couleur_Erreur_Cycle, set to 255 just above.
                Assert.Equal(255, intCouleur);
                Assert.True(blnForcee);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Tache_De_Gamme_Precedente_Et_Suivante_Rendent_La_Duree_Du_Lien()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // One link, OF1-10 to OF1-20, with a duration of 30.
                ClaAppPlanning oPlanning = f_Planning_Gamme(oBag, strDossier, new[] { ("OF1-10", "PRESSE1"), ("OF1-20", "PRESSE1") }, ("OF1-10", "OF1-20", 30));
                // -1 is a start value, so the assertion shows the duration was written through
                // ref.
                int intDuree = -1;

                Assert.Equal(f_Tache(oPlanning, "OF1-10").Identifiant, f_Tache(oPlanning, "OF1-20").GetTachePrecedenteGamme(ref intDuree).Identifiant);
                Assert.Equal(30, intDuree);
                // The sentinel is reset so the second call must write the duration itself.
                intDuree = -1;
                Assert.Equal(f_Tache(oPlanning, "OF1-20").Identifiant, f_Tache(oPlanning, "OF1-10").GetTacheSuivanteGamme(ref intDuree).Identifiant);
                Assert.Equal(30, intDuree);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Tache_Suivante_Chevauchant_La_Tache_Perd_Sa_Notification_De_Marge()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // A zero-length link from OF1-10 to OF1-20.
                ClaAppPlanning oPlanning = f_Planning_Gamme(oBag, strDossier, new[] { ("OF1-10", "PRESSE1"), ("OF1-20", "PRESSE1") }, ("OF1-10", "OF1-20", 0));
                claAppGestionTache oTache = f_Tache(oPlanning, "OF1-10");
                claAppGestionTache oSuivante = f_Tache(oPlanning, "OF1-20");
                // The next task of the routing runs on the same machine wholly before this one, and
                // holds a margin notification.
                DateTime dteJour = oTache.Date_Debut_Tache.Date.AddDays(1);
                // OF1-10 runs 10:00 to 12:00 on the day after its imported start.
                oTache.Enregistrement.DATE_DEBUT_TACHE = dteJour.AddHours(10);
                oTache.Enregistrement.DATE_FIN_TACHE = dteJour.AddHours(12);
                // OF1-20, its successor, runs 06:00 to 08:00 on the same day, ending two hours
                // before OF1-10 starts.
                oSuivante.Enregistrement.DATE_DEBUT_TACHE = dteJour.AddHours(6);
                oSuivante.Enregistrement.DATE_FIN_TACHE = dteJour.AddHours(8);
                dsTache1.TACHE_ALERTESRow oRow = oPlanning.dsTache.TACHE_ALERTES.InitNewRow();
                oRow.ID_TACHE = oSuivante.Identifiant;
                oRow.ID_FAMILLE_ALERTE = (int)eFamille_Alerte.Notifications_Incoherence;
                oRow.ID_CLASSE_ALERTE = (int)eClasse_Alerte.Notification;
                // An upstream-inconsistency notification, with reference 0.
                oRow.NUM_ALERTE = (int)eNumero_Alerte.AP_Notification_Inco_Tache_Amont;
                oRow.ID_REFERENCE = 0;
                oPlanning.dsTache.TACHE_ALERTES.AddTACHE_ALERTESRow(oRow);
                claAppGestionTacheAlertesCollection oAlertes = oSuivante.Alertes;
                // The collection is reloaded so that it holds the row added directly to the table.
                oAlertes.Recharger();

                // The position alerts are worked out from OF1-10, the predecessor, and they reach
                // its successor's alerts.
                oTache.Calcul_Alertes_Position();

                // An overlap, not a margin overrun: the notification is taken off.
                Assert.True(oAlertes.getAlertesByFamille(eFamille_Alerte.Notifications_Incoherence).Single().EstSupprimer);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Tache_De_Gamme_Sur_La_Meme_Machine_Est_La_Plus_Proche()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                // Of the two branches into OF6 (PRESSE1), the first reaches a PRESSE1 task through two
                // PRESSE2 tasks and the second through one; the two branches out of it likewise.
                ClaAppPlanning oPlanning = f_Planning_Gamme(oBag, strDossier,
                    new[] { ("OF1", "PRESSE1"), ("OF2", "PRESSE2"), ("OF3", "PRESSE2"), ("OF4", "PRESSE1"), ("OF5", "PRESSE2"), ("OF6", "PRESSE1"),
                        ("OF7", "PRESSE2"), ("OF8", "PRESSE2"), ("OF9", "PRESSE2"), ("OF10", "PRESSE1"), ("OF11", "PRESSE1") },
                    ("OF1", "OF2", 0), ("OF2", "OF3", 0), ("OF3", "OF6", 0), ("OF4", "OF5", 0), ("OF5", "OF6", 0),
                    ("OF6", "OF7", 0), ("OF7", "OF8", 0), ("OF8", "OF10", 0), ("OF6", "OF9", 0), ("OF9", "OF11", 0));
                // OF6 runs on PRESSE1 and is fed by two branches and feeds two others.
                claAppGestionTache oTache = f_Tache(oPlanning, "OF6");

                // Upstream, OF4 reaches OF6 through one PRESSE2 task (OF5), whereas OF1 needs two
                // (OF2, OF3), so OF4 is the nearest.
                Assert.Equal(f_Tache(oPlanning, "OF4").Identifiant, oTache.TachePrecedenteGamme_Ressource_Identique().Identifiant);
                // Downstream, OF11 follows through one PRESSE2 task (OF9), whereas OF10 comes
                // after two (OF7, OF8).
                Assert.Equal(f_Tache(oPlanning, "OF11").Identifiant, oTache.TacheSuivanteGamme_Ressource_Identique().Identifiant);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Ordonnancement_Flexible_Propose_Les_Machines_De_La_Famille_D_Activite()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1"), (9, "100"), (21, "2:30")));
                // The task is imported while PRESSE1 is the only machine; PRESSE2 is added
                // afterwards.
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);
                DataRow oRessource = ObvaLioJobsTests.f_Ligne(oPlanning.dsRessource.Tables["RESSOURCE"]);
                oRessource["COD_RESSOURCE"] = "PRESSE2";
                oRessource["LIB_RESSOURCE"] = "Presse 2";
                oRessource["COD_GROUPE_RESSOURCE"] = "SEC1";
                oRessource["COD_CALENDRIER"] = "CA1";
                oPlanning.dsRessource.Tables["RESSOURCE"].Rows.Add(oRessource);
                // Both presses do the task's activity, in the same family.
                foreach (string strRessource in new[] { "PRESSE1", "PRESSE2" })
                {
                    DataRow oActivite = ObvaLioJobsTests.f_Ligne(oPlanning.dsActiviteRessource.Tables["ACTIVITE_RESSOURCE"]);
                    oActivite["COD_ACTIVITE"] = "DEC";
                    oActivite["COD_RESSOURCE"] = strRessource;
                    // The same family id 1 on both rows puts the two presses in one activity
                    // family.
                    oActivite["ID_ACTIVITE_FAMILLE_RESSOURCE"] = 1;
                    oPlanning.dsActiviteRessource.Tables["ACTIVITE_RESSOURCE"].Rows.Add(oActivite);
                }
                DataRow oTache = oPlanning.dsTache.Tables["TACHE"].Select("ID_TACHE_ERP = 'OF1-10'").Single();
                // A placed task, no longer waiting to be planned.
                oTache["COD_ACTIVITE"] = "DEC";
                // The task is marked as placed, no longer waiting to be planned.
                oTache["FLAG_TACHE_A_PLANIFIER"] = false;
                claAppOrdonnancement oOrdo = new claAppOrdonnancement(oBag, ref oPlanning);
                obvalio.vsordo3.cla_workshopFlexible oAtelier = new obvalio.vsordo3.cla_workshopFlexible();
                // A flexible workshop with its interface set to flexible mode.
                oAtelier.interf = new obvalio.vsordo3.cla_interface { activerFlexible = true };
                // The private field takes the workshop that getMachinesCompatible reads.
                typeof(claAppOrdonnancement).GetField("_workShopFlexible", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(oOrdo, oAtelier);

                // The overload taking an int is picked explicitly; the task's long id is cast to
                // int.
                Array tabMachines = (Array)typeof(claAppOrdonnancement).GetMethod("getMachinesCompatible", BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { typeof(int) }, null)
                    .Invoke(oOrdo, new object[] { (int)(long)oTache["ID_TACHE"] });

                // Each press of the family is a candidate, with the task's time on it.
                Assert.Equal(new[] { "PRESSE1", "PRESSE2" }, tabMachines.Cast<object>()
                    .Select(o => (string)o.GetType().GetField("codRessource").GetValue(o)).OrderBy(s => s).ToArray());
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Liste_Filtre_Plage_De_Dates_Rend_Des_Litteraux_De_Dates()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                claAppListeParamTache oListe = new claAppListeParamTache(oBag, oPlanning);
                // An empty text gives no filter and leaves the column type set.
                Assert.True(oListe.BuildFilter("", CalreVo.Controls.eFilterTextBoxColumnType.Date, "DATE_DEBUT_TACHE"));

                // Worked example for ">=2024-03-04<=2024-03-05": the lower day becomes >=
                // #03/04/2024#, and the upper day 5 March becomes < #03/06/2024#, so every time on
                // 5 March is included.
                string strFiltre = (string)typeof(claAppListeParamTache).GetMethod("f_Construire_filtrage_simple_numeric_date", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(oListe, new object[] { ">=2024-03-04<=2024-03-05", "[DATE_DEBUT_TACHE]" });

                // The upper day is taken whole: before the start of the next day.
                Assert.Equal("[DATE_DEBUT_TACHE]>=#03/04/2024# AND [DATE_DEBUT_TACHE]<#03/06/2024#", strFiltre);
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Changement_Du_Calendrier_De_Base_Actualise_Les_Taches_Des_Ressources()
        {
            claBag oBag = new claBag();
            string strDossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ObvaLioImport_" + Guid.NewGuid().ToString("N"))).FullName;
            try
            {
                ClaAppPlanning oPlanning = f_Planning_Import(oBag, strDossier,
                    f_Ligne_Tache(202, (3, "OF1-10"), (4, "Découpe"), (5, "PRESSE1"), (9, "100"), (21, "2:30")));
                new claImportExportFichier(oBag, oPlanning).lanceImport(false);
                // The task still to plan on PRESSE1 now starts the evening before, its end unchanged.
                DataRow oTache = oPlanning.dsTache.Tables["TACHE"].Select("ID_TACHE_ERP = 'OF1-10'").Single();
                // The day of the imported start, at midnight.
                DateTime dteJour = ((DateTime)oTache["DATE_DEBUT_TACHE"]).Date;
                // The start moves to 22:00 on the evening before.
                oTache["DATE_DEBUT_TACHE"] = dteJour.AddHours(-2);

                // The changed days are keyed by calendar; with this key the task on PRESSE1 is
                // refreshed. Its end becomes 22:00 + 2:30 = 00:30 on dteJour, that is dteJour plus
                // 30 minutes.
                oPlanning.Actualise_Tache_Changement_Calendrier(new System.Collections.Generic.Dictionary<string, System.Collections.Generic.List<DateTime>> { { "BaseCalendar", new System.Collections.Generic.List<DateTime> { dteJour } } });

                // The base calendar refreshes the tasks of every resource: the end follows the start.
                Assert.Equal(dteJour.AddMinutes(30), oTache["DATE_FIN_TACHE"]);
            }
            finally
            {
                oBag.Progression.Stop();
                Directory.Delete(strDossier, true);
            }
        }

        [Fact]
        public void Recopie_Datasets_Resout_La_Liaison_Vers_Un_Niveau_Superieur()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = f_Planning_Entites(oBag);
                // Level 1 linked to level 2: A1 points to B1, a higher entity number.
                foreach (DataRow oConfig in oPlanning.dsConfigEntite.Tables["CONFIG_ENTITE"].Rows)
                    for (int i = 1; i <= 9; i++)
                        if (oConfig["FLAG_LIAISON_ENTITE_" + i] is DBNull) oConfig["FLAG_LIAISON_ENTITE_" + i] = false;
                // The null link flags have been set to false, so this is the only link from level
                // 1 to a higher level.
                oPlanning.dsConfigEntite.Tables["CONFIG_ENTITE"].Rows.Find((short)1)["FLAG_LIAISON_ENTITE_2"] = true;
                DataRow oA1 = oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE(1, "A1");
                oA1["COD_ENTITE_LIEE_2"] = "B1";
                // The label is cleared so that only Recopie_Datasets can fill it again.
                oA1["SUP_LIB_ENTITE_2"] = string.Empty;

                oPlanning.Recopie_Datasets();

                // The label is B1's LIB_ENTITE, as set in f_Planning_Entites.
                Assert.Equal("Entité B1", oA1["SUP_LIB_ENTITE_2"]);
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Export_Listes_D_Un_Planning_Fichier_Signale_Sa_Fin()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                typeof(ClaAppPlanning).GetMethod("f_Creer_Utilisateur", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(oPlanning, null);
                oBag.LoginUser = "Admin";
                Assert.True(oPlanning.Initialisation_Memoire());
                // The planning is marked as kept in a file.
                oPlanning.FileInfo.Est_Fichier = true;
                using (var oFin = new System.Threading.ManualResetEventSlim())
                {
                    // The handler only sets the event, so the wait below shows that the end was
                    // raised.
                    oPlanning.End_Process_Export_Automatique += s => oFin.Set();
                    claCompilateur oCompilateur = null;

                    // The wait that follows allows up to 10 seconds, so the fact fails instead of
                    // hanging if the end is never signalled.
                    oPlanning.Lancement_Process_Export_Liste_Parametrables(eModeExportAutomatique.Automatique, ref oCompilateur);

                    // A file planning exports nothing, and its listeners still learn the end.
                    Assert.True(oFin.Wait(10000));
                }
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }

        [Fact]
        public void Correction_Cycle_Puis_Nouvelle_Recherche_Ne_Trouve_Plus_De_Cycle()
        {
            claBag oBag = new claBag();
            try
            {
                // Nouveau is not called: the correction works only on the arrays passed to it.
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                Type tTache = typeof(ClaAppPlanning).GetNestedType("TYPE_SURTACHE", BindingFlags.NonPublic);
                Type tRessource = typeof(ClaAppPlanning).GetNestedType("TYPE_SURRESSOURCE", BindingFlags.NonPublic);
                // One machine runs tasks 0, 1, 2 in that order, while a link asks task 2 before task 0.
                Array tabTaches = Array.CreateInstance(tTache, 3);
                for (int i = 0; i < 3; i++)
                {
                    // The instance is set field by field and then stored in the array with
                    // SetValue, which also covers the case of a value type, where only the stored
                    // copy counts.
                    object oTache = Activator.CreateInstance(tTache);
                    tTache.GetField("Position").SetValue(oTache, i);
                    // Task 0 gets -1, meaning it has no predecessor on the machine.
                    tTache.GetField("NumPred").SetValue(oTache, i - 1);
                    tTache.GetField("NumSucc").SetValue(oTache, i == 2 ? -1 : i + 1);
                    // Only task 2 counts its successor, task 0 (the first entry of Successeur);
                    // tasks 0 and 1 count none, so the same array is never read for them.
                    tTache.GetField("NbSuccesseurs").SetValue(oTache, i == 2 ? 1 : 0);
                    tTache.GetField("Successeur").SetValue(oTache, new[] { 0 });
                    tabTaches.SetValue(oTache, i);
                }
                Array tabRessources = Array.CreateInstance(tRessource, 1);
                object oRessource = Activator.CreateInstance(tRessource);
                tRessource.GetField("NbTaches").SetValue(oRessource, 3);
                // The machine runs tasks 0, 1, 2 in that order.
                tRessource.GetField("Ordo").SetValue(oRessource, new[] { 0, 1, 2 });
                tabRessources.SetValue(oRessource, 0);
                MethodInfo oCorriger = typeof(ClaAppPlanning).GetMethod("f_IndusTache_CAP_CorrigerCycles", BindingFlags.NonPublic | BindingFlags.Instance);
                // The arguments are the resources, their count (1), the tasks and their count (3);
                // the same array is passed to both calls.
                object[] tabArguments = { tabRessources, 1, tabTaches, 3 };

                // True means a cycle was found and the order changed.
                Assert.True((bool)oCorriger.Invoke(oPlanning, tabArguments));
                // Each Cycle flag is cleared before the second search, so flags left by the first
                // run cannot decide its result.
                for (int i = 0; i < 3; i++)
                {
                    object oTache = tabTaches.GetValue(i);
                    tTache.GetField("Cycle").SetValue(oTache, false);
                    // GetValue may return a copy, so the changed task is written back into the
                    // array.
                    tabTaches.SetValue(oTache, i);
                }

                // The order is now 1, 2, 0, which the link accepts: a new search finds no cycle.
                Assert.Equal(new[] { 1, 2, 0 }, (int[])tRessource.GetField("Ordo").GetValue(tabRessources.GetValue(0)));
                // With the order 1, 2, 0, task 2 now runs before task 0, so a new search finds no
                // cycle.
                Assert.False((bool)oCorriger.Invoke(oPlanning, tabArguments));
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }
    }
}
