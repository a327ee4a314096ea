using ObvaLio;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio (the rest of the layer): what AppConnect (001) reads through it. DataBaseConnect
    /// names the columns of a planning base's SYSREGISTRE by the descriptions of the registry enums
    /// (claEnumAcces.GetDescription) to show each base under its common name, and opens the
    /// master base by setting the FilePath of the planning's claFileInfo to "MASTER". A planning
    /// base (claDataBasePlanning) is opened through the SQL Server connection.
    /// </summary>
    public class ObvaLioRestTests
    {
        [Fact]
        public void EnumAcces_ClesDuRegistre_DonnentLesNomsStockes()
        {
            Assert.Equal("information_base", claEnumAcces.GetDescription(eChapitreSysRegistre.Information_Base));
            Assert.Equal("info_database", claEnumAcces.GetDescription(eSousChapitreSysRegistre_Information.Information_Base));
            Assert.Equal("nom_commun", claEnumAcces.GetDescription(eCleSysRegistre_Information_Base.Nom_Courant_Base));
        }

        [Fact]
        public void EnumAcces_MembreSansDescription_DonneSonNom()
        {
            Assert.Equal("Direct", claEnumAcces.GetDescription(eTypeLien.Direct));
        }

        [Fact]
        public void FileInfo_FilePath_DonneLaBase()
        {
            claFileInfo oFileInfo = new claFileInfo();
            oFileInfo.HostName = "srv-planning";
            oFileInfo.FilePath = "DirectPlanning_12";
            Assert.Equal("DirectPlanning_12", oFileInfo.DataBaseName);

            oFileInfo.FilePath = "MASTER";
            Assert.Equal("MASTER", oFileInfo.DataBaseName);
            oFileInfo.FilePath = "DirectPlanning_12";
            Assert.Equal("DirectPlanning_12", oFileInfo.DataBaseName);
            Assert.False(oFileInfo.Est_Base_Locale());
        }

        [Fact]
        public void BasePlanning_ServeurQuiNeRepondPas_RendLErreurDeLaConnexion()
        {
            claFileInfo oFileInfo = new claFileInfo();
            oFileInfo.HostName = "127.0.0.1,1";
            oFileInfo.FilePath = "DirectPlanning_12";
            ObvaLio.DataLayer.claDataBasePlanning oBase = new ObvaLio.DataLayer.claDataBasePlanning(oFileInfo, new claBag());
            oBase.BloqueCreationUtilisateur = true;

            Assert.False(oBase.Open(false));
            Assert.DoesNotContain("Internal error", oBase.ErrorMsg);
            Assert.Contains("Impossible d'ouvrir la connexion aux données", oBase.ErrorMsg);
            Assert.Contains("[Code erreur = ", oBase.ErrorMsg);
        }
    }
}
