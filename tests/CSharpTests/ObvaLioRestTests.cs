using ObvaLio;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio (the rest of the layer): what AppConnect (001) reads through it. DataBaseConnect
    /// names the columns of a planning base's SYSREGISTRE by the descriptions of the registry enums
    /// (claEnumAcces.GetDescription) to show each base under its common name.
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
    }
}
