/*
 * Checks that the planning's typed DataSets survive an XML round trip through a memory stream, and
 * that the link table rejects duplicates. The generic helper writes a set with its schema, reads
 * it into an untyped set and merges that into a fresh typed set. The comparing helper then checks
 * each table row by row against the written set.
 */
using System;
using System.Data;
using System.IO;
using ObvaLio;
using Xunit;

namespace Tests
{
    /// <summary>
    /// 003 ObvaLio, the typed DataSets of a planning: written to a file planning the way
    /// claFichierDP does it (XML with its schema, read back into an untyped set, merged into the
    /// planning's typed set) they come back equal; a link stands once per source, destination and
    /// type, and the count of a task's links that ClaAppGestionLien checks leaves deleted links out.
    /// </summary>
    public class DataSetTests
    {
        private static T f_Fichier_Aller_Retour<T>(T p_ds) where T : DataSet, new()
        {
            MemoryStream stm = new MemoryStream();
            p_ds.WriteXml(stm, XmlWriteMode.WriteSchema);
            stm.Position = 0;
            DataSet dsTemp = new DataSet(typeof(T).Name);
            // Rows load before any constraint is checked. Setting the flag back to true then
            // validates the whole loaded set at once, throwing if a key or relation is broken.
            dsTemp.EnforceConstraints = false;
            dsTemp.ReadXml(stm);
            dsTemp.EnforceConstraints = true;
            T dsPlanning = new T();
            // With MissingSchemaAction.Ignore, any table or column not in T's schema is dropped,
            // so only T's own shape comes back.
            dsPlanning.Merge(dsTemp, false, MissingSchemaAction.Ignore);
            return dsPlanning;
        }

        /// <summary>
        /// Tables are matched by name but rows by index, so the read set must keep the written row
        /// order. A table missing from p_Lu gives a null dtLu, which fails on its Rows.
        /// </summary>
        private static void f_Egaux(DataSet p_Ecrit, DataSet p_Lu)
        {
            foreach (DataTable dtEcrit in p_Ecrit.Tables)
            {
                DataTable dtLu = p_Lu.Tables[dtEcrit.TableName];
                Assert.Equal(dtEcrit.Rows.Count, dtLu.Rows.Count);
                for (int i = 0; i < dtEcrit.Rows.Count; i++)
                    Assert.Equal(dtEcrit.Rows[i].ItemArray, dtLu.Rows[i].ItemArray);
            }
        }

        [Fact]
        public void Planning_EcritDansUnFichierPuisRelu_RendLesMemesDonnees()
        {
            dsTache1 dsTache = new dsTache1();
            dsTache1.TACHE_MARQUEURRow rowMarqueur = dsTache.TACHE_MARQUEUR.InitNewRow(7, 1);
            rowMarqueur.FLAG_ACTIF = true;
            rowMarqueur.DATE_RECEPTION_PREVUE = new DateTime(2026, 2, 27);
            rowMarqueur.set_DONNEE_PARAM(3, "Palette");
            dsTache.TACHE_MARQUEUR.AddTACHE_MARQUEURRow(rowMarqueur);

            dsLien0 dsLien = new dsLien0();
            dsLien.LIEN.AddLIENRow(dsLien.LIEN.InitNewRow(7, 8, 0));

            dsCalendrier dsCalendrier = new dsCalendrier();
            dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(dsCalendrier.SEMAINE_TYPE.InitNewRow("S1"));
            dsCalendrier.CALENDRIER_SEMAINERow rowSemaine = dsCalendrier.CALENDRIER_SEMAINE.InitNewRow("CA1", new DateTime(2026, 3, 2));
            rowSemaine.COD_SEMAINE_EXCEPTIONNELLE = "S1";
            rowSemaine.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = true;
            dsCalendrier.CALENDRIER_SEMAINE.AddCALENDRIER_SEMAINERow(rowSemaine);

            dsEntite0 dsEntite = new dsEntite0(true);
            dsEntite0.ENTITERow rowEntite = dsEntite.ENTITE.InitNewRow(1, "CLI");
            rowEntite.LIB_ENTITE = "Client";
            rowEntite.set_DONNEE_PARAM(2, "12,5");
            dsEntite.ENTITE.AddENTITERow(rowEntite);

            dsTache1 dsTacheLu = f_Fichier_Aller_Retour(dsTache);
            dsLien0 dsLienLu = f_Fichier_Aller_Retour(dsLien);
            dsCalendrier dsCalendrierLu = f_Fichier_Aller_Retour(dsCalendrier);
            dsEntite0 dsEntiteLu = f_Fichier_Aller_Retour(dsEntite);

            f_Egaux(dsTache, dsTacheLu);
            f_Egaux(dsLien, dsLienLu);
            f_Egaux(dsCalendrier, dsCalendrierLu);
            f_Egaux(dsEntite, dsEntiteLu);
            // ItemArray equality is not enough here; the typed accessors are also read back to
            // prove the parameter data and active flag still decode.
            Assert.Equal("Palette", dsTacheLu.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(7, 1).get_DONNEE_PARAM(3));
            Assert.True(dsTacheLu.TACHE_MARQUEUR.IsActif(7, 1));
            // The relation only resolves if the parent row "S1" came back too.
            Assert.Equal("S1", dsCalendrierLu.CALENDRIER_SEMAINE[0].SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE.COD_SEMAINE_TYPE);
            Assert.Equal("12,5", dsEntiteLu.ENTITE.FindByNUM_ENTITECOD_ENTITE(1, "CLI").get_DONNEE_PARAM(2));
        }

        [Fact]
        public void Lien_EnDouble_EstRefuse_EtLesLiensSupprimesNeComptentPas()
        {
            dsLien0 dsLien = new dsLien0();
            dsLien.LIEN.AddLIENRow(dsLien.LIEN.InitNewRow(1, 2, 0));
            dsLien.LIEN.AddLIENRow(dsLien.LIEN.InitNewRow(1, 3, 0));
            // Accepting first leaves the rows Unchanged, so the later Delete marks a row Deleted
            // instead of removing it outright.
            dsLien.AcceptChanges();

            // Source 1, destination 2 and type 0 is already a key, so the unique constraint
            // throws.
            Assert.Throws<ConstraintException>(() => dsLien.LIEN.AddLIENRow(dsLien.LIEN.InitNewRow(1, 2, 0)));

            dsLien.LIEN.FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN(1, 3, 0).Delete();
            // The deleted (1,3,0) row is still in the table, yet only one link for source 1 is
            // found.
            Assert.Single(dsLien.LIEN.FindByID_TACHE_SOURCE(1));
        }
    }
}
