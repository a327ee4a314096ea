/*
 * Builds, once at construction, three lists of reference-data parameter zones, grouped by source:
 * entities, tasks and process informations. The constructor walks the entity and
 * process-information configuration rows, keeps each one whose Factory call succeeds, and hands
 * its getListeReference result to f_Ajouter. f_Ajouter turns every zone into one
 * sSourceDonneeReference tagged with the source kind and the configuration's label. The properties
 * return the lists the class holds, so changes made by a caller show in later reads.
 */
using System.Collections.Generic;
using System.Data;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// The parameter zones of the planning whose type is reference data, by source: the zones of
    /// each configured entity, of the tasks and of each process information, in number order.
    /// Each list is read from the configurations' getListeReference.
    /// </summary>
    public class claSourcesDonneesReference
    {
        private List<sSourceDonneeReference> _lstEntites = new List<sSourceDonneeReference>();
        private List<sSourceDonneeReference> _lstTaches = new List<sSourceDonneeReference>();
        private List<sSourceDonneeReference> _lstInformationsProcess = new List<sSourceDonneeReference>();

        public claSourcesDonneesReference(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            claAppGestionConfigEntite oConfigEntite;
            // The empty filter, the sort on NUM_ENTITE and CurrentRows skip deleted rows and keep
            // the entities in number order.
            foreach (dsConfigEntite0.CONFIG_ENTITERow drConfigEntite in p_oPlanning.dsConfigEntite.CONFIG_ENTITE.Select("", p_oPlanning.dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                // When Factory returns false, that entity adds nothing and the loop moves on.
                if (claAppGestionConfigEntite.Factory(p_oPlanning, drConfigEntite.NUM_ENTITE, out oConfigEntite, false))
                {
                    f_Ajouter(_lstEntites, eSourceDonneReference.Entite, oConfigEntite.Libelle, oConfigEntite.getListeReference());
                }
            }

            // Tasks have a single configuration, so their zones carry an empty source label.
            f_Ajouter(_lstTaches, eSourceDonneReference.Tache, string.Empty, new claAppGestionConfigTache(p_oBag, p_oPlanning).getListeReference());

            claAppGestionConfigInformationProcess oConfigIp;
            // Same walk as the entities, in NUM_INFO_PROCESS order.
            foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow drConfigIp in p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", p_oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                if (claAppGestionConfigInformationProcess.Factory(p_oPlanning, drConfigIp.NUM_INFO_PROCESS, out oConfigIp, false))
                {
                    f_Ajouter(_lstInformationsProcess, eSourceDonneReference.InformationProcess, oConfigIp.Libelle, oConfigIp.getListeReference());
                }
            }
        }

        public List<sSourceDonneeReference> Entites
        {
            get { return _lstEntites; }
        }

        public List<sSourceDonneeReference> Taches
        {
            get { return _lstTaches; }
        }

        public List<sSourceDonneeReference> Informations_Process
        {
            get { return _lstInformationsProcess; }
        }

        /// <summary>
        /// Appends to p_lst and never clears it; an empty p_lstZones adds nothing.
        /// </summary>
        private static void f_Ajouter(List<sSourceDonneeReference> p_lst, eSourceDonneReference p_eSource, string p_strLibelleSource, List<sElementSource> p_lstZones)
        {
            foreach (sElementSource oZone in p_lstZones)
            {
                sSourceDonneeReference oSrc = new sSourceDonneeReference();
                oSrc.Source = p_eSource;
                oSrc.Numero_Source = (short)oZone.NumSource;
                oSrc.Numero_ZP = (short)oZone.Num_Zone_ZP;
                oSrc.Libelle_ZP = oZone.Nom_Zone;
                oSrc.Numero_DR = (short)oZone.Num_Donnee;
                // Every zone from one call shares this label, such as all zones of one entity.
                oSrc.Libelle_Source = p_strLibelleSource;
                p_lst.Add(oSrc);
            }
        }
    }
}
