using System;
using System.Linq;
using System.Windows.Forms;
using ObvaLio;
using ObvaLio.AppLayer;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio: a new planning (ClaAppPlanning.Nouveau) with its base day and week types.
    /// </summary>
    public class ObvaLioPlanningTests
    {
        public ObvaLioPlanningTests()
        {
            using (Form oForm = new Form()) { oForm.CreateControl(); }
        }

        [Fact]
        public void Nouveau_Planning_Porte_Ses_Jours_Et_Semaines_Types()
        {
            claBag oBag = new claBag();
            try
            {
                ClaAppPlanning oPlanning = new ClaAppPlanning(oBag, false);
                oPlanning.Nouveau(eTypePlanning.Industrie);

                dsCalendrier.JOUR_TYPERow oFerie = oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_FERIE");
                Assert.Equal("Férié", oFerie.LIB_JOUR_TYPE);
                Assert.Equal(1, oFerie.CATEGORIE_JOUR_TYPE);
                Assert.False(oFerie.FLAG_SUPPRIMABLE);
                Assert.NotNull(oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_NT"));
                Assert.NotNull(oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE("JT_24H"));
                Assert.Equal(new[] { "ST_24H", "ST_NT", "ST_STD" },
                    oPlanning.dsCalendrier.SEMAINE_TYPE.Select(r => r.COD_SEMAINE_TYPE).OrderBy(s => s).ToArray());

                // A new calendar whose year follows ST_STD: worked weekdays, a non-worked weekend.
                claAppGestionCalendrier oCalendrier = new claAppGestionCalendrier(oBag, oPlanning);
                Assert.True(oCalendrier.Ajouter(oCalendrier.getNextCodeCalendrier()));
                Assert.True(oCalendrier.AjouteAnnee((short)2024));
                oCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = "ST_STD";
                Assert.True(oCalendrier.AjouteSemaine(new DateTime(2024, 3, 4)));
                Assert.True(oCalendrier.Enregistrer());
                var oSemaines = new System.Collections.Generic.SortedList<string, claAppGestionSemaine>();
                Assert.Equal("JT_24H", oCalendrier.getJourType(new DateTime(2024, 3, 11), oSemaines));
                Assert.Equal("JT_NT", oCalendrier.getJourType(new DateTime(2024, 3, 16), oSemaines));
            }
            finally
            {
                oBag.Progression.Stop();
            }
        }
    }
}
