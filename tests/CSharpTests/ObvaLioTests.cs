using System;
using System.Collections.Generic;
using ObvaLio;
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
        private const string CLE_24 = "0123456789abcdefghijklmn";
        private const string VECTEUR_8 = "abcdefgh";

        [Fact]
        public void Cryptographie_ChaineChiffreePuisDechiffree_RendLeTexte()
        {
            ClaCryptographie oChiffre = new ClaCryptographie(CLE_24, VECTEUR_8);
            Assert.True(oChiffre.EncrypteChaine("Mot de passe é"));
            string strChiffre = oChiffre.ChaineEncryptee;
            Assert.NotEqual("Mot de passe é", strChiffre);

            ClaCryptographie oDechiffre = new ClaCryptographie(CLE_24, VECTEUR_8);
            Assert.True(oDechiffre.DecrypteChaine(strChiffre));
            Assert.Equal("Mot de passe é", oDechiffre.ChaineDecryptee);
        }

        [Fact]
        public void Cryptographie_TexteNonChiffre_EchoueSansTexte()
        {
            ClaCryptographie oCrypto = new ClaCryptographie(CLE_24, VECTEUR_8);

            Assert.False(oCrypto.DecrypteChaine("pas du base64 !"));
            Assert.Equal(string.Empty, oCrypto.ChaineDecryptee);
        }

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

            Assert.NotNull(oCompilateur.Compile());
            Assert.Empty(oCompilateur.Errors);
            object[] args = { 10m, 5 };
            Assert.Equal(15m, oCompilateur.ExecuteMethode("Marge", ref args));
            Assert.False(oCompilateur.LastExecutionInError);
        }

        [Fact]
        public void Compilateur_FormuleFausse_RendLesErreurs()
        {
            claCompilateur oCompilateur = f_Compilateur("return Valeur + Inconnue;");

            Assert.Null(oCompilateur.Compile());
            Assert.NotEmpty(oCompilateur.Errors);
        }

        [Fact]
        public void Compilateur_ErreurALExecution_EstGardee()
        {
            claCompilateur oCompilateur = f_Compilateur("return Valeur / (Taux - Taux);");
            Assert.NotNull(oCompilateur.Compile());

            object[] args = { 10m, 5 };
            Assert.Null(oCompilateur.ExecuteMethode("Marge", ref args));
            Assert.True(oCompilateur.LastExecutionInError);
            Assert.NotEqual(string.Empty, oCompilateur.LastExecutionErrorMessage);
        }
    }
}
