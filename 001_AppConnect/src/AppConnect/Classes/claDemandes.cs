/*
 * Records regeneration and suppression demands for OFs and tasks through the application's
 * Session_Management, then reads the pending ones back to drive clean-up of an environment's
 * history tables. Pending means demands of that environment whose EstTraiter is false, as fetched
 * by f_getListeDemandesEnCours. An OF demand is expanded into its tasks through
 * f_getListeTachesOF, while a task demand uses its own code. The getListe methods only collect
 * codes or link rows, and the Efface methods mark history rows deleted in the environment's
 * DataSet. Traiter_Regenerations flags the whole batch as treated, so it has to come last.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

using AppConnect.Classes;
using WelvoMex.Entity;
using CalreVo.Kernel;
using AppConnect.Historiques;
using WelvoMex.Classes;

namespace AppConnect.Classes
{
    public class claDemandes
    {
        private claAppConnect _oApplication;

        public claDemandes(claAppConnect p_Application)
        {
            _oApplication = p_Application;
        }

        /// <summary>
        /// The four Ajoute_ methods differ only in the demand type and scope they pass to
        /// Ajouter_Demande; the code is passed as given and the created Demande is returned.
        /// </summary>
        public Demande Ajoute_Generation_OF(long _lngIdEnvironnement, string p_strCodeOF)
        {
            return _oApplication.Session_Management.Ajouter_Demande(_lngIdEnvironnement, eTypeDemande.Regeneration, eTypeEtendu.OF, p_strCodeOF);
        }

        public Demande Ajoute_Generation_Tache(long _lngIdEnvironnement, string p_strCodeTache)
        {
            return _oApplication.Session_Management.Ajouter_Demande(_lngIdEnvironnement, eTypeDemande.Regeneration, eTypeEtendu.Tache, p_strCodeTache);
        }

        public Demande Ajoute_Suppression_OF(long _lngIdEnvironnement, string p_strCodeOF)
        {
            return _oApplication.Session_Management.Ajouter_Demande(_lngIdEnvironnement, eTypeDemande.Suppression, eTypeEtendu.OF, p_strCodeOF);
        }

        public Demande Ajoute_Suppression_Tache(long _lngIdEnvironnement, string p_strCodeTache)
        {
            return _oApplication.Session_Management.Ajouter_Demande(_lngIdEnvironnement, eTypeDemande.Suppression, eTypeEtendu.Tache, p_strCodeTache);
        }

        /// <summary>
        /// Builds one string per pending regeneration or suppression demand. A task demand gives
        /// its code; an OF demand gives its code followed by the environment's separator and an
        /// asterisk, e.g. code OF12 with separator '_' yields "OF12_*". If the environment is not
        /// found, OF demands are left out while task demands are still returned.
        /// </summary>
        public List<string> getListeSuppressions(long p_lngIdEnvironnement)
        {
            claEnvironnement oLocalEnvironnement = _oApplication.getEnvironnement(p_lngIdEnvironnement);
            List<string> lstLocalRetour = new List<string>();
            foreach (Demande oDemande in f_getListeDemandesEnCours(p_lngIdEnvironnement))
            {
                if ((oDemande.TypeDemande == eTypeDemande.Regeneration) || (oDemande.TypeDemande == eTypeDemande.Suppression))
                {
                    if (oDemande.TypeEtendue == eTypeEtendu.OF)
                    {
                        if (oLocalEnvironnement != null)
                            lstLocalRetour.Add(oDemande.Code + oLocalEnvironnement.Caractere_Separation_ID_ERP + "*");

                    }
                    else
                    {
                        lstLocalRetour.Add(oDemande.Code);
                    }
                }
            }
            return lstLocalRetour;
        }

        /// <summary>
        /// Returns the link-history rows touching any code named by a pending regeneration or
        /// suppression demand, each wrapped in a link element whose ItemRow is set to the matching
        /// DataTable row; an OF demand is replaced by each of its tasks. A link whose source and
        /// target are two tasks of the same OF is added once per task.
        /// </summary>
        public List<claHistoriqueElement_Lien> getListeSuppressionsLiens(long p_lngIdEnvironnement)
        {
            List<claHistoriqueElement_Lien> lstLocalRetour = new List<claHistoriqueElement_Lien>();
            // The id is narrowed to short to index Environnements, so ids outside the short range
            // do not survive the cast; getListeSuppressions looks the environment up through
            // getEnvironnement instead.
            claEnvironnement oEnvironnement = _oApplication.Environnements[(short)p_lngIdEnvironnement];
            List<Demande> lstDemandes = f_getListeDemandesEnCours(p_lngIdEnvironnement);
            try
            {
                if (oEnvironnement != null)
                {
                    foreach (Demande oDemande in lstDemandes)
                    {
                        if ((oDemande.TypeDemande == eTypeDemande.Regeneration) || (oDemande.TypeDemande == eTypeDemande.Suppression))
                        {
                            if (oDemande.TypeEtendue == eTypeEtendu.OF)
                            {
                                List<OF_Tache> lstTaches = f_getListeTachesOF(p_lngIdEnvironnement, oDemande.Code);
                                foreach (OF_Tache oTache in lstTaches)
                                {
                                    // Matches rows whose CODE_SOURCE or CODE_CIBLE equals the task
                                    // code, the code being passed through SqlTools.PrepareString
                                    // before it is placed in the Select expression.
                                    foreach (System.Data.DataRow oRowLien in oEnvironnement.Historiques[eTypeHistorique.Lien].DataSource.Tables[oEnvironnement.Historiques[eTypeHistorique.Lien].NomTable].Select("CODE_SOURCE" + " = " + SqlTools.PrepareString(oTache.COD_TACHE, true) + " OR CODE_CIBLE" + " = " + SqlTools.PrepareString(oTache.COD_TACHE, true)))
                                    {
                                        claHistoriqueElement_Lien oLien = (claHistoriqueElement_Lien)oEnvironnement.Historiques[eTypeHistorique.Lien].getNewElement();
                                        oLien.ItemRow = oRowLien;
                                        lstLocalRetour.Add(oLien);
                                    }
                                }
                            }
                            else
                            {
                                foreach (System.Data.DataRow oRowLien in oEnvironnement.Historiques[eTypeHistorique.Lien].DataSource.Tables[oEnvironnement.Historiques[eTypeHistorique.Lien].NomTable].Select("CODE_SOURCE" + " = " + SqlTools.PrepareString(oDemande.Code, true) + " OR CODE_CIBLE" + " = " + SqlTools.PrepareString(oDemande.Code, true)))
                                {
                                    claHistoriqueElement_Lien oLien = new claHistoriqueElement_Lien();
                                    oLien.ItemRow = oRowLien;
                                    lstLocalRetour.Add(oLien);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            return lstLocalRetour;
        }

        /// <summary>
        /// Deletes, with DataRow.Delete, the same link rows that getListeSuppressionsLiens returns:
        /// rows loaded earlier are only marked Deleted until the DataSet's changes are accepted,
        /// while rows added since then are removed at once.
        /// </summary>
        public void Efface_Historique_Lien(long p_lngIdEnvironnement)
        {

            List<claHistoriqueElement_Lien> lstLocalRetour = new List<claHistoriqueElement_Lien>();
            claEnvironnement oEnvironnement = _oApplication.Environnements[(short)p_lngIdEnvironnement];
            List<Demande> lstDemandes = f_getListeDemandesEnCours(p_lngIdEnvironnement);
            if (oEnvironnement != null)
            {
                foreach (Demande oDemande in lstDemandes)
                {
                    if ((oDemande.TypeDemande == eTypeDemande.Regeneration) || (oDemande.TypeDemande == eTypeDemande.Suppression))
                    {
                        if (oDemande.TypeEtendue == eTypeEtendu.OF)
                        {
                            List<OF_Tache> lstTaches = f_getListeTachesOF(p_lngIdEnvironnement, oDemande.Code);
                            foreach (OF_Tache oTache in lstTaches)
                            {
                                // Select returns an array, so deleting inside the loop does not
                                // disturb the iteration; and since Select skips deleted rows by
                                // default, a link already removed for an earlier task is not found
                                // again.
                                foreach (System.Data.DataRow oRowLien in oEnvironnement.Historiques[eTypeHistorique.Lien].DataSource.Tables[oEnvironnement.Historiques[eTypeHistorique.Lien].NomTable].Select("CODE_SOURCE" + " = " + SqlTools.PrepareString(oTache.COD_TACHE, true) + " OR CODE_CIBLE" + " = " + SqlTools.PrepareString(oTache.COD_TACHE, true)))
                                {
                                    oRowLien.Delete();
                                }
                            }
                        }
                        else
                        {
                            foreach (System.Data.DataRow oRowLien in oEnvironnement.Historiques[eTypeHistorique.Lien].DataSource.Tables[oEnvironnement.Historiques[eTypeHistorique.Lien].NomTable].Select("CODE_SOURCE" + " = " + SqlTools.PrepareString(oDemande.Code, true) + " OR CODE_CIBLE" + " = " + SqlTools.PrepareString(oDemande.Code, true)))
                            {
                                oRowLien.Delete();
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Handles regeneration demands only. For each affected task found in the task history, it
        /// deletes the entity-history rows named by the task's ENTITE1 to ENTITE10 columns, then
        /// the Histo_IProcess rows keyed by the task code, and finally the task row itself. Tasks
        /// with no history row are skipped.
        /// </summary>
        public void Efface_Historiques_Tache(long p_lngIdEnvironnement)
        {
            List<string> lstStrSuppressions = new List<string>();
            List<Demande> lstDemandes = f_getListeDemandesEnCours(p_lngIdEnvironnement);
            short shtIdEnvironnement = (short)p_lngIdEnvironnement;
            foreach (Demande oDemande in lstDemandes)
            {
                if ((oDemande.TypeDemande == eTypeDemande.Regeneration))
                {
                    if (oDemande.TypeEtendue == eTypeEtendu.OF)
                    {
                        List<OF_Tache> lstTaches = f_getListeTachesOF(p_lngIdEnvironnement, oDemande.Code);
                        // The three history objects are fetched once per OF demand and reused for
                        // each of its tasks.
                        claHisto_Tache oHisto_Tache = (claHisto_Tache)_oApplication.Environnements[shtIdEnvironnement].Historiques[eTypeHistorique.Tache];
                        claHisto_Entites oHisto_Entites = (claHisto_Entites)_oApplication.Environnements[shtIdEnvironnement].Historiques[eTypeHistorique.Entite];
                        claHisto_IP oHisto_IP = (claHisto_IP)_oApplication.Environnements[shtIdEnvironnement].Historiques[eTypeHistorique.Information_Process];
                        foreach (OF_Tache orow in lstTaches)
                        {
                            // A new element with only CODE set serves as the search key for
                            // Rechercher; a null result means the task has no history and nothing
                            // is deleted.
                            claHistoriqueElement_Tache oTach = (claHistoriqueElement_Tache)oHisto_Tache.getNewElement();
                            oTach.ItemRow["CODE"] = orow.COD_TACHE;
                            claHistoriqueElement_Tache oHistoEtoile = (claHistoriqueElement_Tache)oHisto_Tache.Rechercher(oTach);
                            if (oHistoEtoile != null)
                            {
                                // Entity slots run from 1 to 10, and each probe sets both CODE,
                                // read from column ENTITEn, and NUM_ENTITE = n before the search;
                                // for n = 3 the probe holds ENTITE3's code and NUM_ENTITE 3.
                                for (int i = 1; i <= 10; i++)
                                {
                                    string strStrTemp = "ENTITE" + i.ToString();
                                    string strCodeEntite = oHistoEtoile.ItemRow[strStrTemp].ToString();
                                    claHistoriqueElement_Entite oEntite = (claHistoriqueElement_Entite)oHisto_Entites.getNewElement();
                                    oEntite.ItemRow["CODE"] = strCodeEntite;
                                    oEntite.ItemRow["NUM_ENTITE"] = i;
                                    claHistoriqueElement_Entite oeteoile = (claHistoriqueElement_Entite)oHisto_Entites.Rechercher(oEntite);
                                    if (oeteoile != null)
                                    {
                                        oeteoile.ItemRow.Delete();
                                    }
                                }
                                // Process-information rows are matched by comparing the key field
                                // at index 1 of ChampsCle with the task code.
                                foreach (DataRow oRow in oHisto_IP.DataSource.Tables["Histo_IProcess"].Select(oHisto_IP.ChampsCle[1] + " = " + SqlTools.PrepareString(orow.COD_TACHE, true) + " "))
                                {
                                    oRow.Delete();
                                }
                                // The task row is deleted last because its ENTITEn columns are
                                // read above, and the current values of a deleted row can no
                                // longer be read.
                                oHistoEtoile.ItemRow.Delete();

                            }
                        }
                    }
                    else
                    {
                        // Task demand: the same steps, with the demand code used as the task code.
                        claHisto_Tache oHisto_Tache = (claHisto_Tache)_oApplication.Environnements[shtIdEnvironnement].Historiques[eTypeHistorique.Tache];
                        claHisto_Entites oHisto_Entites = (claHisto_Entites)_oApplication.Environnements[shtIdEnvironnement].Historiques[eTypeHistorique.Entite];
                        claHisto_IP oHisto_IP = (claHisto_IP)_oApplication.Environnements[shtIdEnvironnement].Historiques[eTypeHistorique.Information_Process];

                        claHistoriqueElement_Tache oTach = (claHistoriqueElement_Tache)oHisto_Tache.getNewElement();
                        oTach.ItemRow["CODE"] = oDemande.Code;
                        claHistoriqueElement_Tache oHistoEtoile = (claHistoriqueElement_Tache)oHisto_Tache.Rechercher(oTach);
                        if (oHistoEtoile != null)
                        {
                            for (int i = 1; i <= 10; i++)
                            {
                                string strStrTemp = "ENTITE" + i.ToString();
                                string strCodeEntite = oHistoEtoile.ItemRow[strStrTemp].ToString();
                                claHistoriqueElement_Entite oEntite = (claHistoriqueElement_Entite)oHisto_Entites.getNewElement();
                                oEntite.ItemRow["CODE"] = strCodeEntite;
                                oEntite.ItemRow["NUM_ENTITE"] = i;
                                claHistoriqueElement_Entite oeteoile = (claHistoriqueElement_Entite)oHisto_Entites.Rechercher(oEntite);
                                if (oeteoile != null)
                                {
                                    oeteoile.ItemRow.Delete();
                                }
                            }
                            // The task code is read back from the found row here, which is why
                            // this Select has to stay before the Delete below.
                            foreach (DataRow oRow in oHisto_IP.DataSource.Tables["Histo_IProcess"].Select(oHisto_IP.ChampsCle[1] + " = " + SqlTools.PrepareString(oHistoEtoile.ItemRow["CODE"].ToString(), true) + " "))
                            {
                                oRow.Delete();
                            }
                            oHistoEtoile.ItemRow.Delete();

                        }
                    }
                }
            }
        }

        /// <summary>
        /// Flags every pending demand of the environment, of any type, as treated and stamps it
        /// with the processing id. The other methods only see demands whose EstTraiter is false, so
        /// they have to run for the batch before this one.
        /// </summary>
        public void Traiter_Regenerations(long p_lngIdEnvironnement, long p_lngIdTraitement)
        {
            List<string> lstStrSuppressions = new List<string>();
                foreach (Demande oDemande in f_getListeDemandesEnCours(p_lngIdEnvironnement))
                {
                    oDemande.EstTraiter = true;
                    oDemande.ID_Traitement = p_lngIdTraitement;
            }
        }

        /// <summary>
        /// Builds two equality filters, Id_Environnement equal to the id and EstTraiter equal to
        /// false, and lets Session_Management apply them. The property names are plain strings, so
        /// the compiler does not catch a renamed Demande property.
        /// </summary>
        private List<Demande> f_getListeDemandesEnCours(long p_lngIdEnvironnement)
        {
            List<AppConnect.Generique.Filter> lstFiltres = new List<AppConnect.Generique.Filter>();
            AppConnect.Generique.Filter oFiltre = new AppConnect.Generique.Filter();
            oFiltre.Operation = AppConnect.Generique.Op.Equals;
            oFiltre.PropertyName = "Id_Environnement";
            oFiltre.Value = p_lngIdEnvironnement;
            lstFiltres.Add(oFiltre);

            oFiltre = new AppConnect.Generique.Filter();
            oFiltre.Operation = AppConnect.Generique.Op.Equals;
            oFiltre.PropertyName = "EstTraiter";
            oFiltre.Value = false;
            lstFiltres.Add(oFiltre);

            return _oApplication.Session_Management.getListeDemandes(lstFiltres);
        }

        /// <summary>
        /// Lists an OF's tasks through equality filters on COD_OF and ID_ENVIRONNEMENT; each task's
        /// COD_TACHE is the code the history methods above search for.
        /// </summary>
        private List<OF_Tache> f_getListeTachesOF(long p_lngIdEnvironnement, string p_strCodeOF)
        {
            List<AppConnect.Generique.Filter> lstFiltres = new List<AppConnect.Generique.Filter>();

            AppConnect.Generique.Filter oFiltre = new AppConnect.Generique.Filter();
            oFiltre.Operation = AppConnect.Generique.Op.Equals;
            oFiltre.PropertyName = "COD_OF";
            oFiltre.Value = p_strCodeOF;
            lstFiltres.Add(oFiltre);

            oFiltre = new AppConnect.Generique.Filter();
            oFiltre.Operation = AppConnect.Generique.Op.Equals;
            oFiltre.PropertyName = "ID_ENVIRONNEMENT";
            oFiltre.Value = p_lngIdEnvironnement;
            lstFiltres.Add(oFiltre);

            return _oApplication.Session_Management.getListeTachesParOF(lstFiltres);
        }
    }
}
