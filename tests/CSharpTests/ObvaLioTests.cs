/*
 * Drives password encryption, the formula compiler, a typed default value and calendar loading of
 * the planning layer, each through its real class. The crypto tests build a fresh instance for
 * each direction, so the cipher text alone has to be enough to get the text back. The compiler
 * tests share one builder that declares a namespace, a class and a function "Marge", then vary
 * only the function body. Each test then compiles and runs it, or checks the error state. The
 * calendar test stores a calendar first and adds the resources that use it before the planning
 * reloads its calendars.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using ObvaLio;
using ObvaLio.AppLayer;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio: the jobs that AppConnect (001) and WelvoMex (002) call in it, through the
    /// real classes: the password encryption of the sources (ClaCryptographie) and the formula
    /// compiler (claCompilateur, base of AppConnect's CompilateurDPC).
    /// </summary>
    public class ObvaLioTests
    {
        /// <summary>
        /// Key of 24 characters and vector of 8, passed unchanged to every instance so the
        /// encrypting and the decrypting objects match.
        /// </summary>
        private const string CLE_24 = "0123456789abcdefghijklmn";
        private const string VECTEUR_8 = "abcdefgh";

        [Fact]
        public void Cryptographie_ChaineChiffreePuisDechiffree_RendLeTexte()
        {
            ClaCryptographie oChiffre = new ClaCryptographie(CLE_24, VECTEUR_8);
            Assert.True(oChiffre.EncrypteChaine("Mot de passe é"));
            string strChiffre = oChiffre.ChaineEncryptee;
            // Only a difference from the clear text is checked; the exact cipher text is not
            // pinned down.
            Assert.NotEqual("Mot de passe é", strChiffre);

            // A second instance with the same key and vector proves nothing from the encrypting
            // instance is needed to decrypt.
            ClaCryptographie oDechiffre = new ClaCryptographie(CLE_24, VECTEUR_8);
            Assert.True(oDechiffre.DecrypteChaine(strChiffre));
            Assert.Equal("Mot de passe é", oDechiffre.ChaineDecryptee);
        }

        [Fact]
        public void Cryptographie_TexteNonChiffre_EchoueSansTexte()
        {
            ClaCryptographie oCrypto = new ClaCryptographie(CLE_24, VECTEUR_8);

            // Text that is not valid base64 must make the call return false, and the test expects
            // the decrypted text then to be the empty string, not null.
            Assert.False(oCrypto.DecrypteChaine("pas du base64 !"));
            Assert.Equal(string.Empty, oCrypto.ChaineDecryptee);
        }

        /// <summary>
        /// Declares in turn the namespace, the standard imports and the class claMethodes, then
        /// "Marge" with decimal Valeur and int Taux, an empty bool dictionary, a decimal Base
        /// defaulting to "100m", a decimal return and the given body.
        /// </summary>
        private static claCompilateur f_Compilateur(string p_strCode)
        {
            claCompilateur oCompilateur = new claCompilateur();
            oCompilateur.AjouteNamespace("Tests.Methodes");
            oCompilateur.AjouteImportsStandard();
            oCompilateur.AjouteClasse("claMethodes", "Tests.Methodes", null, null);
            oCompilateur.AjouteFonction("Marge", new Dictionary<string, Type> { { "Valeur", typeof(decimal) }, { "Taux", typeof(int) } },
                new Dictionary<string, bool>(), new Dictionary<string, Tuple<Type, string>> { { "Base", Tuple.Create(typeof(decimal), "100m") } },
                typeof(decimal), p_strCode, "claMethodes");
            return oCompilateur;
        }

        [Fact]
        public void Compilateur_FormuleCompilee_SExecuteParSonNom()
        {
            claCompilateur oCompilateur = f_Compilateur("return Valeur + Base * Taux / 100m;");

            // A compiled build returns a non-null result and leaves Errors empty; a failed one
            // (next test) returns null and fills Errors.
            Assert.NotNull(oCompilateur.Compile());
            Assert.Empty(oCompilateur.Errors);
            object[] args = { 10m, 5 };
            // Only Valeur and Taux are passed, so Base takes its default: 10 + 100 × 5 / 100 = 15.
            Assert.Equal(15m, oCompilateur.ExecuteMethode("Marge", ref args));
            Assert.False(oCompilateur.LastExecutionInError);
        }

        [Fact]
        public void Compilateur_FormuleFausse_RendLesErreurs()
        {
            // Inconnue is declared nowhere, so the body can't compile.
            claCompilateur oCompilateur = f_Compilateur("return Valeur + Inconnue;");

            Assert.Null(oCompilateur.Compile());
            Assert.NotEmpty(oCompilateur.Errors);
        }

        [Fact]
        public void Compilateur_ErreurALExecution_EstGardee()
        {
            // Taux − Taux is 0 only at run time, so this compiles and the decimal division by zero
            // fails during ExecuteMethode. The test expects null back, the error flag set and a
            // non-empty message.
            claCompilateur oCompilateur = f_Compilateur("return Valeur / (Taux - Taux);");
            Assert.NotNull(oCompilateur.Compile());

            object[] args = { 10m, 5 };
            Assert.Null(oCompilateur.ExecuteMethode("Marge", ref args));
            Assert.True(oCompilateur.LastExecutionInError);
            Assert.NotEqual(string.Empty, oCompilateur.LastExecutionErrorMessage);
        }

        /// <summary>
        /// Traces of the encoding: 2,000,000,000 + 1 × 10,000,000 + 4 × 1,000,000 + 0 + 12 =
        /// 2,014,000,012, and 2,000,000,000 + 0 + 6 × 1,000,000 + 3 × 1,000 + 12 = 2,006,003,012.
        /// </summary>
        [Fact]
        public void ZoneParametrable_DonneeProgrammable_Rend_Le_Defaut_De_Son_Type_Retour()
        {
            // 2,000,000,000 + context * 1e7 + return type * 1e6 + colour function * 1000 + function.
            // Entity context (1), Int64 return type (4), function 12.
            Assert.Equal(0, claDataZoneParametrable.GetData((eNumTypeZone)2014000012, ""));
            // Task context (0), date return type (6), colour function 3, function 12.
            Assert.Equal(DateTime.MinValue, claDataZoneParametrable.GetData((eNumTypeZone)2006003012, ""));
        }

        [Fact]
        public void Calendriers_Deux_Ressources_Sur_Le_Meme_Calendrier_Se_Chargent()
        {
            using (Form oForm = new Form()) { oForm.CreateControl(); }
            claBag oBag = new claBag();
            try
            {
                // Industry planning; the calendar manager is built on this same bag and planning.
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);
                claAppGestionCalendrier oCalendrier = new claAppGestionCalendrier(oBag, oPlanning);
                string strCalendrier = oCalendrier.getNextCodeCalendrier();
                Assert.True(oCalendrier.Ajouter(strCalendrier));
                Assert.True(oCalendrier.AjouteAnnee((short)DateTime.Today.Year));
                // The annual week type is set on the current year record before the week is added
                // and the calendar stored.
                oCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = "ST_STD";
                Assert.True(oCalendrier.AjouteSemaine(CalreVo.Kernel.DateTimeTools.GetFirstDayOfWeek(DateTime.Today)));
                Assert.True(oCalendrier.Enregistrer());
                DataRow oSection = ObvaLioJobsTests.f_Ligne(oPlanning.dsGroupeRessource.Tables["GROUPE_RESSOURCE"]);
                oSection["COD_GROUPE_RESSOURCE"] = "SEC1";
                oSection["LIB_GROUPE_RESSOURCE"] = "Section 1";
                oPlanning.dsGroupeRessource.Tables["GROUPE_RESSOURCE"].Rows.Add(oSection);
                // Both resources point at the same calendar code, so loading must cope with a
                // calendar shared by two resources.
                foreach (string strRessource in new[] { "PRESSE1", "PRESSE2" })
                {
                    DataRow oRessource = ObvaLioJobsTests.f_Ligne(oPlanning.dsRessource.Tables["RESSOURCE"]);
                    oRessource["COD_RESSOURCE"] = strRessource;
                    oRessource["LIB_RESSOURCE"] = strRessource;
                    oRessource["COD_GROUPE_RESSOURCE"] = "SEC1";
                    oRessource["COD_CALENDRIER"] = strCalendrier;
                    oPlanning.dsRessource.Tables["RESSOURCE"].Rows.Add(oRessource);
                }

                // Called only after both resources are in the table, so the reload sees them.
                oPlanning.Calendriers.Initialise();

                Assert.True(oPlanning.Calendriers.ColCalendriers.ContainsKey(strCalendrier));
                Assert.NotEmpty(oPlanning.Calendriers.ListeSemaineCalendrier[strCalendrier]);
            }
            finally
            {
                // In finally so the bag's progression is stopped even when an assertion fails.
                oBag.Progression.Stop();
            }
        }
    }
}
