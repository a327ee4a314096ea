/*
 * Runs the AppConnect program through xUnit facts on throwaway folders. Most tests call
 * Application(), which points the settings and the storage folder at fresh temporary folders, add
 * an environment, then build sources from CSV text or generated xlsx workbooks and read them into
 * the environment's data set. Private steps of claTraitement are reached by reflection through
 * Traitement_Appel, with the private session and the treatment's history set or read the same way.
 * Configuration screens are driven by filling their controls and clicking Valider, with a timer
 * answering the file dialog. The filter, formula compiler, schema and migration checks need no
 * environment.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using ClosedXML.Excel;
using AppConnect;
using AppConnect.Classes;
using AppConnect.Historiques;
using AppConnect.Generique;
using AppConnect.Sources;

namespace Tests
{
    /// <summary>
    /// AppConnect (001): the single claAppConnect instance, as the program joins it, on a temporary
    /// storage folder.
    /// </summary>
    public class AppConnectTests
    {
        /// <summary>
        /// Each call hands back the program's instance with a new storage folder named from a fresh
        /// Guid, so the files one test writes never land in another test's folder; tests that
        /// change shared settings such as Mode_Verbeux put them back themselves.
        /// </summary>
        private static claAppConnect Application()
        {
            // The settings file (dpc2setting.xml) goes under the application data folder: a
            // temporary one here, so that the user's own settings stay as they are.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "apc_config"));
            // Set before Instance is called, so batch mode is already on while the instance is
            // built and while environments are read.
            ObvaLio.claGlobalInfo.ModeBatch = true;
            claAppConnect app = claAppConnect.Instance(new claBagDPC());
            // Guid format "N" gives 32 hex digits with no hyphens, so the folder name is new on
            // each call and valid on any file system.
            string rep = Path.Combine(Path.GetTempPath(), "apc_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(rep);
            app.Repertoire_Stockage = rep;
            // Called only after Repertoire_Stockage is set, so the read runs against the new,
            // empty folder rather than a folder from an earlier run.
            app.Chargement_Environnements();
            return app;
        }

        [Fact]
        public void Environnement_Cree_Est_Relu_Depuis_Son_Fichier()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Essai");

            // Sauvegarde_Environnements reports success as a bool; the file is then looked for by
            // hand to pin its layout.
            Assert.True(app.Sauvegarde_Environnements());
            // The number is padded to four digits with "0000": a Numero of 1 gives the folder
            // env_0001 holding cfg_env_0001.xml.
            string fichier = Path.Combine(app.Repertoire_Stockage, "env_" + env.Numero.ToString("0000"), "cfg_env_" + env.Numero.ToString("0000") + ".xml");
            Assert.True(File.Exists(fichier));

            // Reloading replaces the in-memory list with what the files hold, so the label checked
            // next has made the round trip through the XML file.
            app.Chargement_Environnements();
            Assert.Equal("Essai", app.Environnements[env.Numero].Libelle);
        }

        [Fact]
        public void Import_D_Un_Environnement_Prend_Le_Numero_Suivant_S_Il_Est_Pris()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Source");
            app.Sauvegarde_Environnements();
            // The path comes from the program's own helpers, so this test follows the layout even
            // where the first test builds it by hand.
            string fichier = Path.Combine(app.getRepertoire_Environnement(env.Numero), app.getNomFichier_Environnement(env.Numero));

            // The imported file describes an environment whose number is already in use, so the
            // import has to take another number instead of overwriting it.
            Assert.True(app.Importer_Environnement(fichier));
            // One created plus one imported: the list must hold two, with no item replaced.
            Assert.Equal(2, app.Environnements.Items.Count);
            // A short plus an int gives an int in C#, so the sum is cast back to short to match
            // the indexer; with Numero 1 the copy is expected at 2.
            Assert.Equal("Source", app.Environnements[(short)(env.Numero + 1)].Libelle);
        }

        /// <summary>
        /// Builds a configured CSV source in a new environment: the text goes to taches.csv in its
        /// own folder, the source is created by the environment's source list, and its
        /// configuration is handed over as XML text, as a saved configuration would be.
        /// </summary>
        private static Source_CSV Source_Csv(claEnvironnement env, string contenu, char separateur = ';')
        {
            string rep = Path.Combine(Path.GetTempPath(), "apc_csv_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(rep);
            File.WriteAllText(Path.Combine(rep, "taches.csv"), contenu);
            Source_CSV source = (Source_CSV)env.Liste_Sources.Nouvelle_Source(typeof(Source_CSV));
            source.Libelle = "Taches";
            // Configuration_XLS also carries the CSV settings; Separateur defaults to ';' and the
            // comma tests pass ','.
            Configuration_XLS config = new Configuration_XLS { Repertoire = rep, Fichier = "taches.csv", Separateur = separateur };
            StringWriter xml = new StringWriter();
            new System.Xml.Serialization.XmlSerializer(typeof(Configuration_XLS)).Serialize(xml, config);
            // The source takes its configuration as this serialized XML string, not as the object,
            // so the object itself is not kept.
            source.Configuration = xml.ToString();
            return source;
        }

        [Fact]
        public void Relation_Valide_Est_Activee_Apres_Une_Relation_A_Colonne_Absente()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Relations");
            // Two rows: T1 with an empty PARENT and T2 whose PARENT is T1, so a CODE to PARENT
            // relation has one matching pair.
            Source_CSV source = Source_Csv(env, "CODE;PARENT\nT1;\nT2;T1\n");
            Assert.True(source.Lire_Donnees());
            // Both relations go from the source to itself; the first names INCONNUE, which is not
            // among the columns CODE and PARENT.
            claDataRelation absente = new claDataRelation { Libelle = "Absente", Source_Origine = source.Numero, Source_Destination = source.Numero };
            absente.Colonnes_Source.Add(new Colonne { Libelle = "CODE" });
            absente.Colonnes_Destination.Add(new Colonne { Libelle = "INCONNUE" });
            claDataRelation valide = new claDataRelation { Libelle = "Valide", Source_Origine = source.Numero, Source_Destination = source.Numero };
            valide.Colonnes_Source.Add(new Colonne { Libelle = "CODE" });
            valide.Colonnes_Destination.Add(new Colonne { Libelle = "PARENT" });
            // Added in this order so the valid relation is activated after the one that fails,
            // which is the case under test.
            env.Liste_Relations.AddRange(new[] { absente, valide });

            // En mode verbeux, la colonne absente n'est pas non plus écrite au journal.
            app.Mode_Verbeux = true;
            // The finally puts verbose mode back even if Active_Relations throws, so later tests
            // on the same instance do not run verbose.
            try
            {
                env.Active_Relations();
            }
            finally
            {
                app.Mode_Verbeux = false;
            }

            // The failing relation is marked not valid while the next one is still marked valid
            // and added to the data set's relations under its label.
            Assert.False(absente.Valide);
            Assert.True(valide.Valide);
            Assert.True(env.Dataset.Relations.Contains("Valide"));
        }

        [Fact]
        public void Liste_Des_Bases_Est_Triee_Par_Numero()
        {
            // Le serveur (canal nommé, refusé tout de suite sous Mono) n'est pas là : la table du
            // schéma est lue par la méthode privée.
            var bases = new AppConnect.Bases.claCollectionBasesSQLSERVER(new AppConnect.Bases.claInstanceSQLSERVER { NomServeur = "np:absent" }, "Plan");
            DataTable schema = new DataTable();
            schema.Columns.Add("database_name");
            schema.Rows.Add("Plan1");
            schema.Rows.Add("Plan2");
            // GetMethod returns null if the private method is renamed or its signature changes,
            // and the Invoke then throws, so this line ties the test to that name.
            typeof(AppConnect.Bases.claCollectionBasesSQLSERVER).GetMethod("f_GetListeBaseLogiciel", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(bases, new object[] { schema });

            // Plan1 and Plan2 under the prefix Plan are expected to come out as bases numbered 1
            // and 2, in that order.
            Assert.Equal(new[] { 1, 2 }, bases.ListeBases.ConvertAll(b => b.Numero_Base));
        }

        [Fact]
        public void Source_Csv_Est_Lue_Dans_Sa_Table()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Csv");
            Source_CSV source = Source_Csv(env, "CODE;LIBELLE;QTE\nT1;Tache un;10\nT2;Tache deux;20\n");

            // Lire_Donnees returns false on failure; the table is then found in the environment's
            // data set under the source's table name.
            Assert.True(source.Lire_Donnees());
            DataTable table = env.Dataset.Tables[source.NomTableEnvironnement];
            // The header line gives the columns, so three lines of text make two rows; Rows[1] is
            // the T2 line.
            Assert.Equal(2, table.Rows.Count);
            Assert.Equal("Tache deux", table.Rows[1]["LIBELLE"].ToString());
        }

        [Fact]
        public void Source_Csv_Signale_Une_Ligne_Avec_Trop_De_Colonnes()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("CsvFaux");
            Source_CSV source = Source_Csv(env, "CODE;LIBELLE\nT1;Un\nT2;Deux;en trop\nT3;Trois\n");

            // The return value is not checked here: the failure is read from SourceEnErreur and
            // LastError, and the message must name the line.
            source.Lire_Donnees();
            Assert.True(source.SourceEnErreur);
            Assert.Contains("Ligne 3", source.LastError);
        }

        [Fact]
        public void Sources_Externes_S_Ecrivent_Malgre_Une_Source_Abstraite_D_Un_Module()
        {
            // The modules are the WelvoMex*.dll files beside AppConnect.dll: this one holds an
            // abstract class two levels below claSource.
            string dll = Path.Combine(Path.GetDirectoryName(typeof(claSource).Assembly.Location), "WelvoMex.Essai" + Guid.NewGuid().ToString("N") + ".dll");
            // The references are the framework assemblies the source needs plus the AppConnect
            // assembly, whose Source_Fichier class the compiled type derives from.
            System.CodeDom.Compiler.CompilerParameters parametres = new System.CodeDom.Compiler.CompilerParameters(new[] { "System.dll", "System.Data.dll", "System.Xml.dll", typeof(claSource).Assembly.Location }, dll);
            // A compile error would leave no file to load, so the test stops here rather than
            // passing for the wrong reason.
            Assert.False(new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(parametres,
                "public abstract class SourceAbstraite : AppConnect.Sources.Source_Fichier { }").Errors.HasErrors);
            try
            {
                StringWriter xml = new StringWriter();
                // Serializing claSource_Externe has to get past the abstract class in the module;
                // the XML must then hold the Sources_Externes element.
                new System.Xml.Serialization.XmlSerializer(typeof(WelvoMex.Classes.Sources.claSource_Externe)).Serialize(xml, new WelvoMex.Classes.Sources.claSource_Externe());
                Assert.Contains("Sources_Externes", xml.ToString());
            }
            finally
            {
                // Deleting in finally removes the module file even when an assertion fails, so it
                // is not picked up by later runs.
                File.Delete(dll);
            }
        }

        [Fact]
        public void Formule_Compilee_Est_Evaluee_Sur_Une_Ligne()
        {
            DataTable table = new DataTable();
            table.Columns.Add("QTE", typeof(int));
            // One row with QTE 21, so the compiled formula doubling QTE must give 42.
            DataRow ligne = table.Rows.Add(21);
            CompilateurDPC compilateur = new CompilateurDPC();
            // The method body reads the column through Row and returns an int, matching
            // TypeCode.Int32.
            compilateur.AjouteMethodeRow("Double", "return (int)Row[\"QTE\"] * 2;", TypeCode.Int32);

            // Compile returns null when the code does not build, so NotNull here means the build
            // succeeded.
            Assert.NotNull(compilateur.Compile());
            // The row goes in the third of four slots; the array is passed by ref to
            // ExecuteMethode, and the method is found again by its label.
            object[] arguments = { null, null, ligne, null };
            Assert.Equal(42, compilateur.ExecuteMethode(compilateur.get_MethodeID_ByLibelle("Double"), ref arguments));
        }

        [Fact]
        public void Formule_Qui_Ne_Compile_Pas_Est_Signalee_Dans_Errors()
        {
            CompilateurDPC compilateur = new CompilateurDPC();
            // The body uses an undeclared name, so the build has to fail.
            compilateur.AjouteMethodeRow("Faux", "return inconnue + 1;", TypeCode.Int32);

            // A failed build gives null from Compile and leaves at least one entry in Errors.
            Assert.Null(compilateur.Compile());
            Assert.NotEmpty(compilateur.Errors);
        }

        [Fact]
        public void Langue_Par_Defaut_Des_Parametres_Donne_Une_Culture_Au_Demarrage()
        {
            // Called only for its side effects: the settings folder points at the temporary one
            // and batch mode is on.
            Application();
            // The settings' default language, as the first start writes it to dpc2setting.xml;
            // the next start passes what getLanguage reads to new CultureInfo (Program.cs).
            claAppConnect.setLanguage(new XML_Settings().Language);

            // new CultureInfo throws CultureNotFoundException for an unknown name, so the real
            // check is that the default language builds a culture without throwing.
            Assert.NotNull(new System.Globalization.CultureInfo(claAppConnect.getLanguage()));
        }

        [Fact]
        public void Ligne_D_Historique_De_Tache_Separe_Le_Code_D_Action_Du_Premier_Champ()
        {
            AppConnect.Historiques.claHisto_Tache histo = new AppConnect.Historiques.claHisto_Tache();
            // The table and then its columns are generated before getNewElement, since the
            // element's row needs them.
            histo.Generer_Table();
            histo.Generer_Colonnes();
            AppConnect.Historiques.IHistorique_Element tache = histo.getNewElement();
            tache.ItemRow["IDERP"] = "T1";
            tache.Derniere_Action = AppConnect.Historiques.eTypeDerniereAction.Modification;
            // Ajouter returns false if the element is refused, so the CSV below has something to
            // write only when this passes.
            Assert.True(histo.Ajouter(tache));

            // En-tête "IDTache", puis la ligne : résultat, code de l'action, puis la clé IDERP.
            string[] champs = histo.ToCSV(false, false, false, false).Split(new[] { Environment.NewLine }, StringSplitOptions.None)[1].Split(';');
            // Splitting on NewLine and taking index 1 skips the header; the three fields expected
            // are Resultat, then the action code, then IDERP T1, so fields 0 and 2 are checked.
            Assert.Equal("Resultat", champs[0]);
            Assert.Equal("T1", champs[2]);
        }

        [Fact]
        public void Verrou_Du_Repertoire_Est_Pose_Puis_Leve()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Verrou");
            // The lock is a file named dpconnect.lck in the environment's folder; its presence is
            // checked directly below.
            string verrou = Path.Combine(app.getRepertoire_Environnement(env.Numero), "dpconnect.lck");

            // Lock, check, then release, in that order: each call returns true, and after the
            // release the file is gone and the check says unlocked.
            Assert.True(app.getLockEnvironnement(env.Numero));
            Assert.True(app.Controle_LockEnvironnement(env.Numero));
            Assert.True(app.letLockEnvironnement(env.Numero));
            Assert.False(File.Exists(verrou));
            Assert.False(app.Controle_LockEnvironnement(env.Numero));

            // Un verrou d'un autre poste refuse la pose, et ne se lève que forcé.
            File.WriteAllText(verrou, "AUTRE-POSTE-1");
            // The foreign lock refuses a new lock and a normal release; only the release with
            // force set to true removes it, after which locking works again.
            Assert.False(app.getLockEnvironnement(env.Numero));
            Assert.False(app.letLockEnvironnement(env.Numero));
            Assert.True(app.letLockEnvironnement(env.Numero, true));
            Assert.True(app.getLockEnvironnement(env.Numero));
        }

        [Fact]
        public void Serveur_Local_Sans_Service_SQL_Est_Refuse_Avec_Son_Message()
        {
            // The link screen tests the local server first: with no SQL Server service on this
            // machine, it is refused before any connection is tried.
            ObvaLio.claFileInfo fic = new ObvaLio.claFileInfo();
            // localhost sends Test_Serveur to the local server check, which needs a started SQL
            // Server service on the machine running the tests.
            fic.HostName = "localhost";
            DataBaseConnect dataBase = new DataBaseConnect(fic);

            // Test_Serveur returns false and puts the reason in ErrorMsg; the exact French text is
            // asserted.
            Assert.False(dataBase.Test_Serveur());
            Assert.Contains("Le service SQL Server n'est pas démarré.", dataBase.ErrorMsg);
        }

        [Fact]
        public void Configurations_Videes_Ne_Gardent_Que_Celle_Ajoutee_Ensuite()
        {
            claConfigurations configurations = new claConfigurations();
            configurations.Add(new claConfiguration("Une"));
            configurations.Add(new claConfiguration("Deux"));

            // Clear must empty the list behind Liste_Configuration too, or the two first
            // configurations would still be counted.
            configurations.Clear();
            configurations.Add(new claConfiguration("Trois"));

            Assert.Single(configurations.Liste_Configuration);
            // Activer(null) runs before the indexer is read; index 1 is given for the only
            // configuration left.
            configurations.Activer(null);
            Assert.Equal("Trois", configurations[1].Libelle);
        }

        // Colonnes et schéma des sources.

        [Fact]
        public void Colonnes_Egales_Sont_Une_Seule_Cle_D_Un_HashSet()
        {
            // Two separate objects with the same order, label and type code.
            Colonne a = new Colonne { Order = 1, Libelle = "QTE", Data_Type_Code = TypeCode.Int32 };
            Colonne b = new Colonne { Order = 1, Libelle = "QTE", Data_Type_Code = TypeCode.Int32 };

            // The set keeps one of them only if Equals and GetHashCode agree on these fields.
            Assert.Single(new HashSet<Colonne> { a, b });
        }

        [Fact]
        public void Copie_D_Un_Schema_Apres_Retrait_D_Une_Colonne_Garde_Les_Autres()
        {
            Schema schema = new Schema();
            foreach (int i in new[] { 0, 1, 2 })
                schema.Add(i, new Colonne { Order = i, Libelle = "COL" + i });
            // Removal is by key, leaving keys 0 and 2.
            schema.Remove(1);

            Schema copie = new Schema(schema);
            // The copy keeps the keys as they are: two columns, and key 2 still gives COL2 rather
            // than being renumbered to 1.
            Assert.Equal(2, copie.Count);
            Assert.Equal("COL2", copie[2].Libelle);
        }

        [Fact]
        public void Schema_Vide_Ne_Garde_Que_La_Colonne_Ajoutee_Ensuite()
        {
            Schema schema = new Schema();
            schema.Add(1, new Colonne());
            schema.Add(2, new Colonne());

            // Clear must also empty the serialized list _lstColonnes, which is read directly
            // below.
            schema.Clear();
            schema.Add(1, new Colonne());

            // After clearing, only the column added afterwards may be in the list.
            Assert.Single(schema._lstColonnes);
        }

        [Fact]
        public void Copie_D_Une_Colonne_Garde_Son_Type_Choisi()
        {
            Colonne source = new Colonne { Order = 2, Libelle = "QTE", Data_Type_Code = TypeCode.Int32 };

            // The copy constructor must carry the type code over, and the copy must be equal to
            // its source under Equals.
            Colonne copie = new Colonne(source);
            Assert.Equal(TypeCode.Int32, copie.Data_Type_Code);
            Assert.Equal(source, copie);
        }

        [Fact]
        public void Colonne_Placee_Par_L_Indexeur_Est_Dans_La_Liste_Serialisee()
        {
            Schema schema = new Schema();
            schema.Add(0, new Colonne { Order = 0, Libelle = "ANCIENNE" });

            // Setting key 0 replaces the existing column; setting key 1 adds a new one.
            schema[0] = new Colonne { Order = 0, Libelle = "NOUVELLE" };
            schema[1] = new Colonne { Order = 1, Libelle = "AJOUTEE" };

            // The serialized list must follow both: the replaced label, then the added one, with
            // ANCIENNE gone.
            Assert.Equal(new[] { "NOUVELLE", "AJOUTEE" }, schema._lstColonnes.ConvertAll(c => c.Libelle).ToArray());
        }

        [Fact]
        public void Source_Avec_Generation_De_Gamme_Et_Colonne_Calculee_Se_Lit()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("GammeCalculee");
            Source_CSV source = Source_Csv(env, "CODE;QTE\nT1;10\n");
            // Range generation is on together with a computed column COPIE filled from CODE, typed
            // string.
            source.Genere_Gamme = true;
            source.Ajoute_Colonne_Calculee("COPIE", "CODE", eTypeColonne.Colonne_Calculee, typeof(string));

            // LastError is passed as the message, so a failed read shows its reason in the test
            // output.
            Assert.True(source.Lire_Donnees(), source.LastError);
            Assert.True(env.Dataset.Tables[source.NomTableEnvironnement].Columns.Contains("COPIE"));
        }

        [Fact]
        public void Source_Csv_A_Virgule_Decoupe_Une_Ligne_Mal_Formee_Sur_La_Virgule()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("CsvVirgule");
            // The second data line has a quote closing before more text; with ',' as separator it
            // must still split into three fields.
            Source_CSV source = Source_Csv(env, "CODE,LIBELLE,QTE\nT1,Un,10\nT2,\"Deux\" bis,20\n", ',');

            Assert.True(source.Lire_Donnees());
            DataTable table = env.Dataset.Tables[source.NomTableEnvironnement];
            // Rows[1] is the T2 line; its QTE must be "20", showing the split happened on the
            // commas.
            Assert.Equal("20", table.Rows[1]["QTE"].ToString());
        }

        // claTraitement : une ligne source lue par le traitement, sans planning lié.
        private static object Traitement_Appel(claTraitement traitement, string methode, params object[] arguments)
        {
            try
            {
                return typeof(claTraitement).GetMethod(methode, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(traitement, arguments);
            }
            catch (TargetInvocationException ex)
            {
                throw ex.InnerException;
            }
        }

        [Fact]
        public void Variable_De_Gamme_Lit_La_Colonne_Source_Nommee()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Gamme");
            // The configuration has one linked source, number 1, so the column lookups below have
            // a source to go to.
            claConfiguration config = new claConfiguration(env, "Conf");
            config.Liste_Sources_Liees.Add(new claSourceLiee(1, true));
            DataTable table = new DataTable();
            table.Columns.Add("CODE", typeof(string));
            // A bare row with CODE T1; it belongs to no source table.
            DataRow ligne = table.Rows.Add("T1");
            claTraitement traitement = new claTraitement(env);

            // Both the short ":CODE" form and the ":1|CODE" form must read the CODE column of the
            // row and give T1.
            Assert.Equal("T1", Traitement_Appel(traitement, "f_Recherche_Valeur_Colonne_source", config, ligne, ":CODE"));
            Assert.Equal("T1", Traitement_Appel(traitement, "f_Recherche_Valeur_Colonne_source", config, ligne, ":1|CODE"));
        }

        [Fact]
        public void Colonne_Source_Absente_Du_Mappage_Est_Signalee_Sans_Arreter_Le_Traitement()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Mappage");
            Source_CSV source = Source_Csv(env, "CODE;LIBELLE\nT1;Tache un\n");
            Assert.True(source.Lire_Donnees());
            DataRow ligne = env.Dataset.Tables[source.NomTableEnvironnement].Rows[0];
            // Le champ LIBELLE de la tâche est lu dans une colonne que la source n'a pas.
            claMappageLien lien = new claMappageLien(source.Numero, new Colonne { Libelle = "DESIGNATION" }, new Donnees_Dictionnaire { Libelle_Champs = "LIBELLE" });
            AppConnect.Historiques.claHisto_Tache histo = new AppConnect.Historiques.claHisto_Tache();
            histo.Generer_Table();
            histo.Generer_Colonnes();
            // The task element is prepared as for a real line: table and columns generated first,
            // then IDERP set.
            AppConnect.Historiques.claHistoriqueElement_Tache tache = (AppConnect.Historiques.claHistoriqueElement_Tache)histo.getNewElement();
            tache.ItemRow["IDERP"] = "T1";

            // The method returns false for the missing column instead of throwing; a throw would
            // fail the test through Traitement_Appel.
            Assert.False((bool)Traitement_Appel(new claTraitement(env), "f_Traiter_Ligne_Taches", new claConfiguration(env, "Conf"), source,
                new List<claMappageLien> { lien }, "", ligne, tache, histo));
        }

        // Traitement (claTraitement) : l'historique du traitement et la session de traitement sont
        // privés ; la session est celle que Lancer_Traitement ouvrirait.
        private static claTraitement Traitement(claAppConnect app, claEnvironnement env)
        {
            claTraitement traitement = new claTraitement(env);
            app.Recharge_Session_Management();
            typeof(claTraitement).GetField("_oSessionTraitement", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(traitement, new WelvoMex.Entity.Traitement());
            return traitement;
        }

        private static claHistoriques Historiques_Du_Traitement(claTraitement traitement)
        {
            // The treatment's own history collection, separate from env.Historiques, read through
            // its private field.
            return (claHistoriques)typeof(claTraitement).GetField("_colHistoTraitement", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(traitement);
        }

        [Fact]
        public void Lien_Nouveau_Entre_Dans_L_Historique_Du_Traitement()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Liens");
            claTraitement traitement = Traitement(app, env);

            // An empty list of existing links, the environment's link history, and a new link from
            // T1 to T2 of type 3.
            traitement.f_Traiter_Ligne_Lien(new List<claHistoriqueElement_Lien>(), (claHisto_Liens)env.Historiques[eTypeHistorique.Lien], new WelvoMex.Classes.claLienElement("T1", "T2", 3));

            claHistorique liens = Historiques_Du_Traitement(traitement)[eTypeHistorique.Lien];
            // The new link is expected in the treatment's history, not in the environment's.
            Assert.Equal(1, liens.Count);
            // 3 is compared as a boxed int, so the Type column must hold an int 3, not another
            // numeric type.
            Assert.Equal(3, liens.Rechercher("T1", "T2").ItemRow["Type"]);
        }

        [Fact]
        public void Liens_Par_Ligne_D_Un_OF_Qui_Revient_Restent_Dans_Sa_Gamme()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Gammes");
            // OF1 comes back after OF2: A1, then B1 for OF2, then A2 and A3 for OF1 again.
            Source_CSV source = Source_Csv(env, "OF;CODE\nOF1;A1\nOF2;B1\nOF1;A2\nOF1;A3\n");
            source.Lire_Donnees();
            claConfiguration config = new claConfiguration(env, "Liens");
            // The OF column is named here, so rows are grouped by its value.
            config.Liens.Nom_Colonne_OF = "OF";
            claTraitement traitement = Traitement(app, env);
            // B1 est clôturée : la gamme de OF2 est ignorée, celle de OF1 donne le lien A2 -> A3.
            claHistorique taches = Historiques_Du_Traitement(traitement)[eTypeHistorique.Tache];
            IHistorique_Element b1 = taches.getNewElement();
            b1.ItemRow["IDERP"] = "B1";
            // B1 is marked closed in the treatment's task history, so OF2's range is skipped.
            b1.Derniere_Action = eTypeDerniereAction.Cloture;
            taches.Ajouter(b1);

            // La suite du traitement s'arrête dans f_Traiter_Ajout_Historique (table nommée par une chaîne cachée).
            Record.Exception(() => Traitement_Appel(traitement, "f_Traiter_Liens",
                config, env.Dataset.Tables[source.NomTableEnvironnement], source, "CODE", "", "", new List<claHistoriqueElement_Lien>(),
                env.Historiques[eTypeHistorique.Lien], env.Historiques[eTypeHistorique.Tache]));

            // A2 to A3 must be linked although OF2's row sits between them in the file.
            Assert.NotNull(Historiques_Du_Traitement(traitement)[eTypeHistorique.Lien].Rechercher("A2", "A3"));
        }

        [Fact]
        public void Suppression_De_Tache_Qui_Echoue_Est_Rendue_En_Erreur()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Suppressions");
            claTraitement traitement = Traitement(app, env);
            claHisto_Tache taches = (claHisto_Tache)env.Historiques[eTypeHistorique.Tache];
            IHistorique_Element t1 = taches.getNewElement();
            // T1 is set under both FOOLINK and IDERP, with the add action, and stored in the
            // environment's task history.
            t1.ItemRow["FOOLINK"] = "T1";
            t1.ItemRow["IDERP"] = "T1";
            t1.Derniere_Action = eTypeDerniereAction.Ajout;
            taches.Ajouter(t1);
            // La colonne d'identifiant nommée n'est pas dans la source : T1 ne peut y être cherchée.
            DataTable source = new DataTable();
            source.Columns.Add("CODE", typeof(string));

            // "OF" is passed as the identifier column, which the source table lacks; the method
            // must report false rather than throw.
            Assert.False((bool)Traitement_Appel(traitement, "f_Traiter_Suppression_Taches", new claConfiguration(env, "Conf"), source, "OF",
                new List<claHistoriqueElement_Lien>(), taches, (claHisto_Liens)env.Historiques[eTypeHistorique.Lien],
                new Dictionary<short, claHistoriqueElement_IP>(), (claHisto_IP)env.Historiques[eTypeHistorique.Information_Process]));
        }

        [Fact]
        public void Quantite_Nulle_Annule_La_Tache_Et_Quantite_Revenue_La_Retablit()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Quantite");
            Source_CSV source = Source_Csv(env, "CODE;QTE\nT1;0\nT2;5\n");
            Assert.True(source.Lire_Donnees());
            // Cancellation by quantity: a quantity of 0 cancels the task.
            claConfiguration config = new claConfiguration(env, "Conf") { Methode_Annulation = eMethode_Annulation.Quantite_0 };
            claHisto_Tache taches = (claHisto_Tache)env.Historiques[eTypeHistorique.Tache];
            // L'action est écrite dans la colonne nommée par une chaîne cachée, ajoutée ici à la table.
            taches.DataSource.Tables[taches.NomTable].Columns.Add("_60245", typeof(object));
            // T2 a été annulée au traitement précédent (quantité 0).
            IHistorique_Element annulee = taches.getNewElement();
            // T2 was cancelled at the previous run, so its quantity coming back above 0 must
            // restore it.
            annulee.ItemRow["IDERP"] = "T2";
            annulee.Derniere_Action = eTypeDerniereAction.Suppression;
            taches.Ajouter(annulee);
            DataRowCollection lignes = env.Dataset.Tables[source.NomTableEnvironnement].Rows;

            // La colonne de quantité est nommée par l'appelant : T1, à 0, est annulée.
            claHistoriqueElement_Tache tache = (claHistoriqueElement_Tache)taches.getNewElement();
            // Row 0 is T1 with QTE 0; CODE and QTE are passed as the identifier and quantity
            // column names.
            Traitement_Appel(Traitement(app, env), "f_Traiter_Annulation_Cloture", config, source, lignes[0],
                false, false, 1L, "CODE", "QTE", new List<claMappageLien>(), tache, taches);
            // T1 at 0 ends with the Suppression action.
            Assert.Equal(eTypeDerniereAction.Suppression, tache.ItemRow["_60245"]);

            // T2 repasse à 5 : elle est rétablie. La suite (liens de la tâche) s'arrête sur un filtre
            // écrit en chaînes cachées.
            tache = (claHistoriqueElement_Tache)taches.getNewElement();
            // T2's element starts with Modification, so the Ajout checked below comes from the
            // restoring step.
            tache.Derniere_Action = eTypeDerniereAction.Modification;
            // Row 1 is T2 with QTE 5; the exception the run ends with is swallowed so the action
            // set before it can be checked.
            Record.Exception(() => Traitement_Appel(Traitement(app, env), "f_Traiter_Annulation_Cloture", config, source, lignes[1],
                false, false, 2L, "CODE", "QTE", new List<claMappageLien>(), tache, taches));
            Assert.Equal(eTypeDerniereAction.Ajout, tache.ItemRow["_60245"]);
        }

        [Fact]
        public void Phase_A_Duree_De_Lien_Vide_Garde_Chaque_Duree_Avec_Sa_Destination()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Gamme");
            // P3 suit P1 et P2 ; seule la durée du lien depuis P2 (7) est donnée.
            Source_CSV gammes = Source_Csv(env, "code_gamme,num_phase,code_phase,ressource,gv,gf,nb_poses,pilotage,operation,phase_dest,duree_lien\n"
                + "G1,10,P1,R1,1,1,1,,,,\nG1,20,P2,R1,1,1,1,,,,\nG1,30,P3,R1,1,1,1,,,P1;P2,;7\n", ',');
            Assert.True(gammes.Lire_Donnees());
            claConfiguration config = new claConfiguration(env, "Conf");
            // The configuration points at this source as its range source.
            config.Gammes.Numero_Source_Gammme = gammes.Numero;

            // The first row of the table, range G1, order OF1 and 10 are passed; the result is the
            // built range structure.
            WelvoMex.Classes.claGammeStructure gamme = (WelvoMex.Classes.claGammeStructure)Traitement_Appel(new claTraitement(env), "f_GetGamme", config,
                env.Dataset.Tables[gammes.NomTableEnvironnement].Rows[0], "G1", "OF1", 10, false, false, null);
            // Destination codes take the order prefix: P1 becomes OF1_P1.
            Assert.Equal(new[] { "OF1_P1", "OF1_P2" }, gamme[2].Destinations);
            // The empty duration becomes 0 and keeps its position, so each duration stays with its
            // destination: 0 for OF1_P1 and 7 for OF1_P2.
            Assert.Equal(new[] { 0, 7 }, gamme[2].Durees);
        }

        [Fact]
        public void Methode_De_Colonne_Au_Type_Non_Lie_Est_Signalee_A_La_Compilation()
        {
            CompilateurDPC compilateur = new CompilateurDPC();
            // Une colonne calculée de type Double : sa méthode rend un double, qu'aucun délégué ne reçoit.
            Assert.True(compilateur.AjouteMethodeRow("Taux", "return 1.5;", TypeCode.Double));

            // The whole build still succeeds; the error is recorded for this one method, found
            // again by its label.
            Assert.NotNull(compilateur.Compile());
            Assert.True(compilateur.ListeErreursByMethode.ContainsKey(compilateur.get_MethodeID_ByLibelle("Taux")));
        }

        // Historique de données de référence dont la clé (numéro de la donnée, identifiant) est dans
        // ses colonnes : celles de claHisto_DREF portent des noms neutres sans colonne.
        private class Histo_DREF_Essai : claHisto_DREF
        {
            public Histo_DREF_Essai()
            {
                DefinitCles("csST0070_Paragaphe", "csST0150_Identifiant_DREF");
                Generer_Table();
                Generer_Colonnes();
                _DataTable.Columns.Add("csST0070_Paragaphe", typeof(int));
                _DataTable.Columns.Add("csST0150_Identifiant_DREF", typeof(string));
            }

            /// <summary>
            /// Exposes the first stored element, which the assertions below inspect.
            /// </summary>
            public IHistorique_Element Premier => _colElements[0];
        }

        // Une information de process n° 1 dont la zone 1 est la donnée de référence n° 7, et la
        // valeur V1 de cette donnée, supprimée à un traitement précédent, dans l'historique.
        private static Histo_DREF_Essai Dref_De_L_IP(claEnvironnement env, claTraitement traitement)
        {
            sctInformationProcess ip = new sctInformationProcess { Numero = 1 };
            // The first item of IP number 1 is zone number 1 with TypeZone 107.
            ip.Items[0] = new sctZoneParametrable { Numero = 1, TypeZone = 107 };
            env.PlanningLier.IP.Add(ip);
            Histo_DREF_Essai dref = new Histo_DREF_Essai();
            IHistorique_Element v1 = dref.getNewElement();
            v1.ItemRow["csST0070_Paragaphe"] = 7;
            v1.ItemRow["csST0150_Identifiant_DREF"] = "V1";
            // V1, paragraph 7, is stored as deleted at an earlier run in the environment's
            // reference-data history.
            v1.Derniere_Action = eTypeDerniereAction.Suppression;
            dref.Ajouter(v1);
            env.Historiques[eTypeHistorique.Donnee_Reference] = dref;
            Histo_DREF_Essai dref_Traitement = new Histo_DREF_Essai();
            // The treatment gets its own empty reference-data history, which this helper returns
            // after the call.
            Historiques_Du_Traitement(traitement)[eTypeHistorique.Donnee_Reference] = dref_Traitement;

            DataTable lignes = new DataTable();
            lignes.Columns.Add("Z1");
            // IP number 1 is passed as a long, with a row whose column Z1 holds V1.
            Traitement_Appel(traitement, "f_Ajoute_Dref_IP", 1L, lignes.Rows.Add("V1"));
            return dref_Traitement;
        }

        [Fact]
        public void Zone_Donnee_De_Reference_D_Une_IP_Ajoute_Sa_Donnee_Au_Traitement()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("DrefIP");

            // The zone's value V1 must lead to exactly one reference-data entry in the treatment's
            // history.
            Assert.Equal(1, Dref_De_L_IP(env, Traitement(app, env)).Count);
        }

        [Fact]
        public void Donnee_De_Reference_D_Une_IP_Est_Ajoutee_Avec_Sa_Ligne_De_Reference()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("DrefIP");

            IHistorique_Element ajoutee = Dref_De_L_IP(env, Traitement(app, env)).Premier;
            // V1 was deleted earlier, so it comes back as an add, and its reference row must carry
            // its identifier V1.
            Assert.Equal(eTypeDerniereAction.Ajout, ajoutee.Derniere_Action);
            Assert.Equal("V1", ajoutee.ItemRowReference["csST0150_Identifiant_DREF"]);
        }

        [Fact]
        public void Libelle_Complet_D_Un_Element_De_Session_Sans_Numero_Reste_Vide()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("SansNumero");
            // The session only carries the environment's number; the elements below have empty
            // Modifications.
            WelvoMex.Entity.Traitement traitement = new WelvoMex.Entity.Traitement { Session_Environnement = new WelvoMex.Entity.Session_Environnement { ID_Environnement = env.Numero } };

            // IP and DREF give an empty string for their full label, while Entite gives null.
            Assert.Equal(string.Empty, new WelvoMex.Entity.IP { Modifications = string.Empty, Traitement = traitement }.Libelle_Complet);
            Assert.Equal(string.Empty, new WelvoMex.Entity.DREF { Modifications = string.Empty, Traitement = traitement }.Libelle_Complet);
            Assert.Null(new WelvoMex.Entity.Entite { Modifications = string.Empty, Traitement = traitement }.Libelle_Complet);
        }

        [Fact]
        public void Gamme_Convertie_Garde_Une_Tache_Par_Phase_Et_Ses_Liens()
        {
            WelvoMex.Classes.claGammeStructure gamme = new WelvoMex.Classes.claGammeStructure();
            // Phase 10 of OF1 has one destination, OF1_20, with a duration of 3.
            WelvoMex.Classes.claGammeElement p10 = new WelvoMex.Classes.claGammeElement("OF1", "10", 1, "R1", 5);
            p10.Destinations.Add("OF1_20");
            p10.Durees.Add(3);
            gamme.Add(p10);
            gamme.Add(new WelvoMex.Classes.claGammeElement("OF1", "20", 2, "R2", 5));

            // Converted under range code G1.
            WelvoMex.Classes.claListeGamme liste = gamme.Convert_ToGamme("G1");

            // One task per phase, each named order code, underscore, phase code, in the order
            // added.
            Assert.Equal(new[] { "OF1_10", "OF1_20" }, liste.Taches);
            Assert.Single(liste.Liens.Items);
            Assert.Equal("OF1_10", liste.Liens.Items[0].ID_Source);
            Assert.Equal("OF1_20", liste.Liens.Items[0].ID_Destination);
            // The single link keeps the source, destination and the duration 3 from phase 10.
            Assert.Equal(3, liste.Liens.Items[0].Duree);
        }

        // Sources: reading with range generation, replacing a source by its number, xlsx sheets.

        [Fact]
        public void Source_Avec_Generation_De_Gamme_Convertit_Ses_Lignes()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Gamme");
            Source_CSV source = Source_Csv(env, "CODE;LIBELLE\nT1;Un\nT2;Deux\n");
            source.Genere_Gamme = true;

            Assert.True(source.Lire_Donnees());
            // A successful read leaves LastError empty, not null.
            Assert.Equal("", source.LastError);
            // The raw rows are in SourceBrut under TablePrincipale; row 1 is the T2 line.
            Assert.Equal("Deux", source.SourceBrut.Tables["TablePrincipale"].Rows[1]["LIBELLE"].ToString());
        }

        [Fact]
        public void Source_Remplacee_Par_Son_Numero_Prend_Sa_Place_Dans_La_Liste()
        {
            claAppConnect app = Application();
            claEnvironnement env = app.Ajouter_Environnement("Remplace");
            Source_CSV ancienne = Source_Csv(env, "CODE\nT1\n");
            // The new source carries the number of the one it replaces.
            Source_CSV nouvelle = new Source_CSV { Numero = ancienne.Numero, Libelle = "Nouvelle" };

            // Replacement returns true, then looking up the number must give the new object
            // itself.
            Assert.True(env.Liste_Sources.Remplace_Source(ancienne.Numero, nouvelle));
            Assert.Same(nouvelle, env.Liste_Sources.Sources(ancienne.Numero));
            // Assert.Single returns the one item, which must be the new source: the old one is
            // gone and none was added.
            Assert.Same(nouvelle, Assert.Single(env.Liste_Sources.getListe_Sources()));
        }

        /// <summary>
        /// Writes a one-sheet workbook Feuil1 to a new temp file, each argument array being one row
        /// from row 1 and column 1, and returns its path.
        /// </summary>
        private static string Classeur_Xlsx(params object[][] lignes)
        {
            // Numbers are written with a number format, as in a formatted column of a user's sheet.
            string fichier = Path.Combine(Path.GetTempPath(), "apc_" + Guid.NewGuid().ToString("N") + ".xlsx");
            using (XLWorkbook classeur = new XLWorkbook())
            {
                IXLWorksheet feuille = classeur.Worksheets.Add("Feuil1");
                for (int l = 0; l < lignes.Length; l++)
                    for (int c = 0; c < lignes[l].Length; c++)
                    {
                        // ClosedXML cells are 1-based, hence l + 1 and c + 1; FromObject keeps
                        // strings as text and doubles as numbers.
                        feuille.Cell(l + 1, c + 1).Value = XLCellValue.FromObject(lignes[l][c]);
                        // Only doubles get a number format, so numbers read as in a formatted
                        // column.
                        if (lignes[l][c] is double)
                            feuille.Cell(l + 1, c + 1).Style.NumberFormat.NumberFormatId = 2;
                    }
                // The workbook is saved before the using block disposes it.
                classeur.SaveAs(fichier);
            }
            return fichier;
        }

        [Fact]
        public void Source_Xls_Type_Chaque_Colonne_D_Un_Titre_En_Double()
        {
            // Both columns are titled QTE; the first holds text and the second numbers.
            string fichier = Classeur_Xlsx(new object[] { "QTE", "QTE" }, new object[] { "a", 1.5 }, new object[] { "b", 2.5 });

            DataTable table = new Source_XLS().Parse(fichier, "Feuil1", 1, 2).Tables[0];
            // Each column gets a type from its own values although the titles are the same.
            Assert.Equal(typeof(string), table.Columns[0].DataType);
            Assert.Equal(typeof(double), table.Columns[1].DataType);
            Assert.Equal("b", table.Rows[1][0]);
        }

        /// <summary>
        /// Sheet names come back upper-cased, Feuil1 as FEUIL1, from both source kinds.
        /// </summary>
        [Fact]
        public void Feuilles_D_Un_Classeur_Xlsx_Sont_Listees()
        {
            string fichier = Classeur_Xlsx(new object[] { "CODE" });

            Assert.Equal(new[] { "FEUIL1" }, Source_XLS.Liste_Feuille(fichier));
            Assert.Equal(new[] { "FEUIL1" }, Source_Cumul_XLS.Liste_Feuille(fichier));
        }

        [Fact]
        public void Source_Cumul_Xls_Type_Et_Lit_Une_Colonne_Numerique()
        {
            string fichier = Classeur_Xlsx(new object[] { "CODE", "QTE" }, new object[] { "T1", 1.5 }, new object[] { "T2", 2.5 });

            // The cumulative source puts its rows in a table named ListeFeuillesROC.
            DataTable table = new Source_Cumul_XLS().Parse(fichier, "Feuil1", 1, 2).Tables["ListeFeuillesROC"];
            Assert.Equal(typeof(double), table.Columns["QTE"].DataType);
            // 2.5 is compared as a boxed double, so the cell must be read as a double.
            Assert.Equal(2.5, table.Rows[1]["QTE"]);
        }

        [Fact]
        public void Source_Cumul_Xls_Type_Chaque_Colonne_D_Un_Titre_En_Double()
        {
            string fichier = Classeur_Xlsx(new object[] { "QTE", "QTE" }, new object[] { "a", 1.5 }, new object[] { "b", 2.5 });

            DataTable table = new Source_Cumul_XLS().Parse(fichier, "Feuil1", 1, 2).Tables["ListeFeuillesROC"];
            Assert.Equal(typeof(string), table.Columns["QTE"].DataType);
            // The second QTE column is renamed QTE_1 and keeps its own type.
            Assert.Equal(typeof(double), table.Columns["QTE_1"].DataType);
            Assert.Equal("b", table.Rows[1]["QTE"]);
        }

        // Configuration screens of the sources, opened as frm_Source opens them: Configurer, then
        // Charger with the source's configuration, empty for a source not yet configured.

        [Fact]
        public void Ecran_Csv_Sans_Configuration_S_Ouvre_Et_Valide_Le_Fichier_Choisi()
        {
            Application();
            string rep = Path.Combine(Path.GetTempPath(), "apc_csv_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(rep);
            File.WriteAllText(Path.Combine(rep, "taches.csv"), "CODE\nT1\n");
            // Configurer, then Charger with an empty configuration, then Show, in the order
            // frm_Source uses; Show makes the controls live for the clicks.
            using (frm_Configuration_CSV ecran = new frm_Configuration_CSV())
            {
                ecran.Configurer();
                ecran.Charger(string.Empty);
                ecran.Show();
                WelvoMexTests.Find<CalreVo.Controls.VSTextBox>(ecran, "txt_Repertoire").Text = rep;
                WelvoMexTests.Find<CalreVo.Controls.VSTextBox>(ecran, "txt_Fichier").Text = "taches.csv";
                // Valider turns the entered folder and file into the Configuration XML.
                WelvoMexTests.Find<Button>(ecran, "btn_Valider").PerformClick();
                Assert.Contains("<Fichier>taches.csv</Fichier>", ecran.Configuration);
            }
        }

        // Once started, picks the file in the file dialog that opens and confirms it.
        private static Timer Choix_Dans_Le_Dialogue(string fichier)
        {
            // A Windows Forms timer ticks through the message loop, so it keeps running while the
            // modal file dialog has its own loop.
            Timer user = new Timer { Interval = 200 };
            user.Tick += (s, e) =>
            {
                foreach (Form open in System.Windows.Forms.Application.OpenForms)
                {
                    // Only a visible form whose type name contains CommonDialog is taken as the
                    // dialog.
                    if (!open.GetType().FullName.Contains("CommonDialog") || !open.Visible) continue;
                    // The timer stops before acting so the dialog is answered once.
                    user.Stop();
                    foreach (Control c in open.Controls)
                        if (c is ComboBox && ((ComboBox)c).DropDownStyle == ComboBoxStyle.DropDown) c.Text = fichier;
                    ((Button)open.AcceptButton).PerformClick();
                    return;
                }
            };
            return user;
        }

        [Fact]
        public void Ecran_Csv_Prend_Le_Repertoire_Du_Fichier_Choisi_Dans_Le_Dialogue()
        {
            Application();
            string rep = Path.Combine(Path.GetTempPath(), "apc_csv_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(rep);
            string fichier = Path.Combine(rep, "taches.csv");
            File.WriteAllText(fichier, "CODE\nT1\n");
            // The user browses, in the file dialog, to a file outside the configured folder.
            Timer user = Choix_Dans_Le_Dialogue(fichier);
            using (frm_Configuration_CSV ecran = new frm_Configuration_CSV())
            {
                ecran.Configurer();
                ecran.Charger(string.Empty);
                ecran.Show();
                // The configured folder is the temp folder, not the folder of the file the dialog
                // will pick.
                WelvoMexTests.Find<CalreVo.Controls.VSTextBox>(ecran, "txt_Repertoire").Text = Path.GetTempPath();
                user.Start();
                // The private handler of the file box's right button opens the dialog; it returns
                // once the timer has answered it.
                typeof(frm_Configuration_CSV).GetMethod("txt_Fichier_RightButtonClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(ecran, new object[] { null, EventArgs.Empty });
                // Disposed as soon as the dialog is closed, so it cannot act on a later dialog.
                user.Dispose();
                WelvoMexTests.Find<Button>(ecran, "btn_Valider").PerformClick();
                Assert.Contains("<Fichier>taches.csv</Fichier>", ecran.Configuration);
            }
        }

        [Fact]
        public void Ecran_Sql_Sans_Configuration_S_Ouvre_Et_Valide_Le_Serveur_Saisi()
        {
            Application();
            using (frm_Configuration_SQL ecran = new frm_Configuration_SQL())
            {
                ecran.Configurer();
                ecran.Charger(string.Empty);
                ecran.Show();
                // The enum value cast to int selects the item, so the combo's item order has to
                // follow eTypeServeurBase.
                WelvoMexTests.Find<CalreVo.Controls.VSComboBox>(ecran, "cbo_Type").SelectedIndex = (int)eTypeServeurBase.SQLServer;
                WelvoMexTests.Find<CalreVo.Controls.VSTextBox>(ecran, "txt_Serveur").Text = "srv";
                WelvoMexTests.Find<Button>(ecran, "btn_Valider").PerformClick();
                Assert.Contains("<Serveur>srv</Serveur>", ecran.Configuration);
            }
        }

        [Fact]
        public void Ecran_Sql_Rouvert_Garde_La_Base_De_Sa_Configuration()
        {
            Application();
            // A saved configuration with server srv and base planning, as frm_Source would pass
            // it.
            Configuration_Base config = new Configuration_Base { Type = eTypeServeurBase.SQLServer, Serveur = "srv", Base = "planning" };
            StringWriter xml = new StringWriter();
            new System.Xml.Serialization.XmlSerializer(typeof(Configuration_Base)).Serialize(xml, config);
            using (frm_Configuration_SQL ecran = new frm_Configuration_SQL())
            {
                ecran.Configurer();
                ecran.Charger(xml.ToString());
                // The base is read back into txt_Base without the screen being shown.
                Assert.Equal("planning", WelvoMexTests.Find<CalreVo.Controls.VSTextBox>(ecran, "txt_Base").Text);
            }
        }

        [Fact]
        public void Ecran_Xls_Prend_Le_Repertoire_Du_Classeur_Choisi_Dans_Le_Dialogue()
        {
            Application();
            string rep = Path.Combine(Path.GetTempPath(), "apc_xls_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(rep);
            string fichier = Path.Combine(rep, "taches.xlsx");
            // The generated workbook is moved into its own folder as taches.xlsx.
            File.Move(Classeur_Xlsx(new object[] { "CODE" }, new object[] { "T1" }), fichier);
            // The user browses, in the file dialog, to a workbook outside the configured folder.
            Timer user = Choix_Dans_Le_Dialogue(fichier);
            using (frm_Configuration_XLS ecran = new frm_Configuration_XLS())
            {
                ecran.Configurer();
                ecran.Charger(string.Empty);
                ecran.Show();
                WelvoMexTests.Find<CalreVo.Controls.VSTextBox>(ecran, "txt_Repertoire").Text = Path.GetTempPath();
                user.Start();
                typeof(frm_Configuration_XLS).GetMethod("txt_Fichier_RightButtonClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(ecran, new object[] { null, EventArgs.Empty });
                user.Dispose();
                // The single sheet of the chosen workbook must be listed once the dialog has
                // closed.
                Assert.Equal(1, WelvoMexTests.Find<CalreVo.Controls.VSComboBox>(ecran, "cbo_Feuilles").Items.Count);
                WelvoMexTests.Find<Button>(ecran, "btn_Valider").PerformClick();
                Assert.Contains("<Fichier>taches.xlsx</Fichier>", ecran.Configuration);
            }
        }

        // Grid filters: what the user types in a column of the filter bar goes through
        // Filter.getFilters, then ExpressionBuilder makes the predicate the rows are read with
        // (claSessionsManagment).
        public class Commande { public bool Valide { get; set; } }
        /// <summary>
        /// Property names match the paths the filters name: Code, Qte and Commandes_UT.Valide.
        /// </summary>
        public class Ligne
        {
            public long Qte { get; set; }
            public string Code { get; set; }
            public List<Commande> Commandes_UT { get; set; }
        }

        private static Func<Ligne, bool> Predicat(List<Filter> filtres)
        {
            // GetExpression builds an expression tree over Ligne; Compile turns it into a delegate
            // the tests call.
            return ExpressionBuilder.GetExpression<Ligne>(filtres).Compile();
        }

        [Fact]
        public void Filtre_De_Grille_Sur_Une_Valeur_Garde_Les_Lignes_Egales()
        {
            Func<Ligne, bool> egal = Predicat(Filter.getFilters("Code", "T1", CalreVo.Controls.eTextBoxColumnType.String));

            Assert.True(egal(new Ligne { Code = "T1" }));
            Assert.False(egal(new Ligne { Code = "T2" }));
        }

        [Fact]
        public void Filtre_De_Grille_Entre_Deux_Bornes_Garde_Les_Valeurs_Comprises()
        {
            // "10--20" keeps values from 10 to 20 with both bounds included: 20 passes and 25 does
            // not.
            Func<Ligne, bool> bornes = Predicat(Filter.getFilters("Qte", "10--20", CalreVo.Controls.eTextBoxColumnType.Integer));

            Assert.True(bornes(new Ligne { Qte = 20 }));
            Assert.False(bornes(new Ligne { Qte = 25 }));
            // "10..20" is accepted as the same range: 15 passes.
            Assert.True(Predicat(Filter.getFilters("Qte", "10..20", CalreVo.Controls.eTextBoxColumnType.Integer))(new Ligne { Qte = 15 }));
        }

        [Fact]
        public void Filtres_De_Grille_Servent_Au_Compte_Puis_A_La_Lecture_Des_Lignes()
        {
            List<Filter> filtres = Filter.getFilters("Qte", "10--20", CalreVo.Controls.eTextBoxColumnType.Integer);
            filtres.AddRange(Filter.getFilters("Code", "T1", CalreVo.Controls.eTextBoxColumnType.String));
            // The same list is built once for the count and again for reading the rows; the second
            // predicate must still hold both filters.
            Predicat(filtres);

            // Qte 15 is in range but Code T2 is not T1, so the line is refused: the filters are
            // joined with AND.
            Assert.False(Predicat(filtres)(new Ligne { Qte = 15, Code = "T2" }));
        }

        [Fact]
        public void Filtre_Sur_Une_Liste_Cherche_Un_Element_Qui_Y_Repond()
        {
            // A dotted path into a list property applies the test to the list's elements.
            Filter filtre = new Filter { PropertyName = "Commandes_UT.Valide", Operation = Op.Equals, Value = false };
            Func<Ligne, bool> nonValidees = Predicat(new List<Filter> { filtre });

            // The default Commande has Valide false, so one matching element is enough; a list
            // with only true elements is refused.
            Assert.True(nonValidees(new Ligne { Commandes_UT = new List<Commande> { new Commande { Valide = true }, new Commande() } }));
            Assert.False(nonValidees(new Ligne { Commandes_UT = new List<Commande> { new Commande { Valide = true } } }));
        }

        private static bool Like(string filtre, string code)
        {
            return Predicat(Filter.getFilters("Code", filtre, CalreVo.Controls.eTextBoxColumnType.String))(new Ligne { Code = code });
        }

        [Fact]
        public void Filtre_Generique_Reprend_Apres_Le_Joker_Le_Caractere_Qui_A_Rompu_La_Suite()
        {
            // After the star, the second a breaks the run "ab" and has to be retried as the
            // pattern's a, then b matches.
            Assert.True(Like("*ab", "aab"));
        }

        [Fact]
        public void Filtre_Generique_Refuse_Un_Caractere_En_Trop_Apres_Le_Motif()
        {
            // "*ab" refuses "xabb", whose final b comes after the pattern; "a*b" takes the middle
            // b into the star and matches "abb".
            Assert.False(Like("*ab", "xabb"));
            Assert.True(Like("a*b", "abb"));
        }

        [Fact]
        public void Filtre_Generique_Trouve_Une_Minuscule_Parmi_Les_Caracteres_Entre_Crochets()
        {
            // The first character a is in the set [ab] and the star takes the rest.
            Assert.True(Like("[ab]*", "abc"));
        }

        // Session base: rolling the first migration back drops the keys and tables its Up
        // created, and those alone.
        private static List<System.Data.Entity.Migrations.Model.MigrationOperation> Operations(bool p_blnUp)
        {
            // A new migration each call, so operations from Up and Down never pile up in one list.
            WelvoMex.Migrations.Initialcatalogue migration = new WelvoMex.Migrations.Initialcatalogue();
            if (p_blnUp) migration.Up(); else migration.Down();
            // DbMigration's non-public Operations property holds what Up or Down recorded; nothing
            // runs against a database.
            return new List<System.Data.Entity.Migrations.Model.MigrationOperation>((IEnumerable<System.Data.Entity.Migrations.Model.MigrationOperation>)typeof(System.Data.Entity.Migrations.DbMigration)
                .GetProperty("Operations", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(migration));
        }

        [Fact]
        public void Retour_De_La_Premiere_Migration_Supprime_Ce_Qu_Elle_A_Cree()
        {
            List<string> creees = Operations(true).OfType<System.Data.Entity.Migrations.Model.CreateTableOperation>().Select(o => o.Name).ToList();
            List<string> cles = Operations(true).OfType<System.Data.Entity.Migrations.Model.AddForeignKeyOperation>().Select(o => o.Name).ToList();

            // Names are sorted on both sides, so drop order does not matter, but each created
            // table must be dropped and no other.
            Assert.Equal(creees.OrderBy(n => n), Operations(false).OfType<System.Data.Entity.Migrations.Model.DropTableOperation>().Select(o => o.Name).OrderBy(n => n));
            // The same holds for foreign keys: every key Up adds must be dropped by Down.
            Assert.Equal(cles.OrderBy(n => n), Operations(false).OfType<System.Data.Entity.Migrations.Model.DropForeignKeyOperation>().Select(o => o.Name).OrderBy(n => n));
        }
    }
}
