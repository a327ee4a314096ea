/*
 * Builds the column and filter configuration for a task list that shows the tasks of one resource
 * group. The constructor fixes a set of permanent columns, and Initialiser stores the group code
 * before running the base initialisation. Get_New_ListeParam returns the default visible columns
 * and sort. Completer_Table_Categories fills the catalogue of selectable fields, including
 * technical elements and process information used by the resources of the stored group. During
 * data loading, Fill_DataTable_Primaire requires extra task fields, and f_Completer_Champs_Divers
 * fills the computed values of each row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{


    public class claAppListeParamOrdonnancerRessource : claAppListeParamTache
    {
        /// <summary>
        /// Code of the resource group whose resources feed the technical element and process
        /// information categories; it stays null until Initialiser is called.
        /// </summary>
        private string _strCode_Groupe_Ressource;//Rappel: Le pc a plusieurs ressources 
        /// <summary>
        /// Permanent columns built once in the constructor; Initialiser does not rebuild them.
        /// </summary>
        private List<claXMLListeParamChamp> _ListeParam_Champs_Perm;
        public string Code_Groupe_Ressource
        {
            get { return _strCode_Groupe_Ressource; }
        }

        public List<claXMLListeParamChamp> Liste_Champs_Perm
        {
            get
            {
                return _ListeParam_Champs_Perm;
            }
        }

        /// <summary>
        /// Permanent columns are computed here, before Initialiser, so they do not depend on the
        /// group code.
        /// </summary>
        public claAppListeParamOrdonnancerRessource(claBag p_oBag, ref ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {

            //Permet de constituer les champs permanents qui seront non filtrables dans la liste

            _ListeParam_Champs_Perm = Get_Liste_Champs_Permanents();
        }

        /// <summary>
        /// The group code is stored before base.Initialiser so any category building reached from
        /// there already filters resources on the right group.
        /// </summary>
        public void Initialiser(string p_CodeGroupeRessource)
        {
            _strCode_Groupe_Ressource = p_CodeGroupeRessource;
            base.Initialiser();
        }

        /// <summary>
        /// Fields are added to a scratch root that is then thrown away; only its field array is
        /// kept. FLAG_FILTRE and FLAG_TACHE_TERMINEE get width 0, so they are carried in the list
        /// without taking visible space.
        /// </summary>
        private List<claXMLListeParamChamp> Get_Liste_Champs_Permanents()
        {

            claXMLListeParamRoot cRoot = new claXMLListeParamRoot();
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.DATE_DEBUT_TACHE_NS.ToString(), 35); //<-- permet d'avoir le classement
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.DATE_DEBUT_TACHE.ToString(), 60);
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.HEURE_DEBUT_TACHE.ToString(), 45); //<-- permet d'avoir le format d'heure
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.LIB_FIN_TACHE.ToString(), 65);
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.FLAG_TACHE_VERROUILLEE.ToString(), 35);//Verrou
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.FLAG_FILTRE.ToString(), 0);
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.FLAG_TACHE_TERMINEE.ToString(), 0);
            return cRoot.Tableau_Champs;
        }
        /// <summary>
        /// Default layout: duration, progress and ERP id first, then up to two entity code columns,
        /// then the task label, two industry-only columns and the manual alert, sorted on the start
        /// date.
        /// </summary>
        public override claXMLListeParamRoot Get_New_ListeParam()
        {
            claXMLListeParamOrdonnancerRessource cRoot = new claXMLListeParamOrdonnancerRessource();

            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.DUREE_TACHE.ToString(), 80);
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.LIB_AVANCEMENT_TACHE.ToString(), 130);
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.ID_TACHE_ERP.ToString(), 125);


            // Entity code columns are added only when the field catalogue holds a field with that
            // key, so a planning that lacks entity level 1 or 2 simply gets fewer columns.
            string strClef = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 1, 0);
            if (_dsListeConfig.dtListeChamp.FindByFieldName(strClef) != null)
            {
                f_Ajouter_Champ_New_ListeParam(cRoot, strClef, 100);
            }
            strClef = claZoneDonnee.BuildUniqueKey("COD", "ENTITE", 2, 0);
            if (_dsListeConfig.dtListeChamp.FindByFieldName(strClef) != null)
            {
                f_Ajouter_Champ_New_ListeParam(cRoot, strClef, 100);
            }

            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.LIB_TACHE.ToString(), 130);
            // Quantity and activity columns are added only for an industrial planning; other
            // planning types skip them.
            if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.QTE_PREVUE.ToString(), 75);
                f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.LIB_ACTIVITE.ToString(), 130);
            }
            f_Ajouter_Champ_New_ListeParam(cRoot, eTacheField.LIB_ALERTE_MANUELLE.ToString(), 130);
            f_Ajouter_Tri_New_ListeParam(cRoot, eTacheField.DATE_DEBUT_TACHE.ToString(), 0);
            return cRoot;
        }

        /// <summary>
        /// Groups and week-number categories come first, then this list's own fields, so that the
        /// fields disabled below already exist in the catalogue. The disabled fields include the
        /// start date, sortable start date and lock flag that are already shown as permanent
        /// columns.
        /// </summary>
        protected override void Completer_Table_Categories()
        {
            ft_Completer_Table_Groupes();
            ft_Completer_Table_Categories_Num_Semaine();

            f_Completer_Table_Categories_OrdonnancerRessource();

            var cR = _dsListeConfig.dtListeChamp;
            cR.DisableField(eTacheField.FLAG_TACHE_A_PLANIFIER.ToString());
            cR.DisableField(eTacheField.FLAG_TACHE_TERMINEE.ToString());
            cR.DisableField(eTacheField.DATE_DEBUT_TACHE_NS.ToString());
            cR.DisableField(eTacheField.DATE_DEBUT_TACHE.ToString());
            cR.DisableField(eTacheField.DATE_FIN_TACHE.ToString());
            cR.DisableField(eTacheField.FLAG_TACHE_VERROUILLEE.ToString());
            f_Desactiver_Categories_sans_groupe();
            ft_Completer_Table_Categories_ZP_Tache();
            ft_Completer_Table_Categories_Ressources();
            ft_Completer_Table_Categories_Entites();
            // Technical element categories are built only when the flag is set; the other category
            // families are always added.
            if (_Flag_Activer_Elements_Techniques)
            {
                f_Completer_Table_Categories_Elements_Techniques();
            }
            ft_Completer_Table_Categories_Marqueurs();
            f_Completer_Table_Categories_Info_Process();
            ft_Completer_Table_Categories_Methodes_Calcul();
        }

        /// <summary>
        /// Adds fields specific to this list to the TACHE category; none of the three can be
        /// filtered on or chosen as a grid column.
        /// </summary>
        private void f_Completer_Table_Categories_OrdonnancerRessource()
        {
            //A la main
            dsListeConfig.dtListeChampRow cR = _dsListeConfig.dtListeChamp.FindByFieldName(eTacheField.DATE_DEBUT_TACHE.ToString());
            // The header is only renamed when the catalogue already holds the start date field;
            // otherwise the step is skipped without error.
            if (cR != null)
            {
                cR.HeaderText = _oBag.Local.GetText(Asy.Id_Res, "_#0965", "Date");
            }

            dsListeConfig.dtListeChampRow cRow = Schema_Ajouter_1_Champ("TACHE", eTacheField.FLAG_FILTRE.ToString(), "");
            cRow.FilterEnabled = false;
            cRow.GridEnabled = false;
            cRow.id_Style = 3;
            cRow.Width = 0;

            // The start time has no value of its own: its calculation expression points at
            // DATE_DEBUT_TACHE, which must be loaded for it to be computed.
            cRow = Schema_Ajouter_1_Champ("TACHE", eTacheField.HEURE_DEBUT_TACHE.ToString(), _oBag.Local.GetText(Asy.Id_Res, "_#1557", "Début"));
            cRow.FilterEnabled = false;
            cRow.GridEnabled = false;
            cRow.CalcExpression = eTacheField.DATE_DEBUT_TACHE.ToString();
            cRow.RequiredFields = eTacheField.DATE_DEBUT_TACHE.ToString();
            cRow.id_Style = 2;
            // The end label depends on DATE_FIN_TACHE; its text is written for each row in
            // f_Completer_Champs_Divers.
            cRow = Schema_Ajouter_1_Champ("TACHE", eTacheField.LIB_FIN_TACHE.ToString(), _oBag.Local.GetText(Asy.Id_Res, "_#1558", "Fin"));
            cRow.FilterEnabled = false;
            cRow.GridEnabled = false;
            cRow.RequiredFields = eTacheField.DATE_FIN_TACHE.ToString();
            cRow.id_Style = 0;
        }
        /// <summary>
        /// Works in two passes: first it collects the distinct technical element numbers that are
        /// active on the group's resources, then it walks the whole configuration table sorted by
        /// number and adds a category only for numbers collected. Each element therefore appears
        /// once, in number order, whatever the resource order.
        /// </summary>
        private void f_Completer_Table_Categories_Elements_Techniques()
        {

            String strCategorie;

            claAppGestionRessource oRes = null;

            // On récupère les elements techniques utilisés par les ressources 
            List<int> ListUsed = new List<int>();
            strCategorie = "ELEMENT_TECHNIQUE";
            Schema_Ajouter_1_Groupe("", strCategorie, _oLocal.GetText(Asy.Id_Res, "_#0456", "Eléments techniques"), _Ordre_Node_Element_Technique);
            // The group code is passed through SqlTools.PrepareString before it is concatenated
            // into the DataTable filter expression; resources are read in ORDRE order.
            foreach (dsRessource0.RESSOURCERow oRow in _oPlanning.dsRessource.RESSOURCE.Select(_oPlanning.dsRessource.RESSOURCE.COD_GROUPE_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(_strCode_Groupe_Ressource, true), _oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName + " ASC", DataViewRowState.CurrentRows))
            {
                claAppGestionRessource.Factory(_oPlanning, oRow.COD_RESSOURCE, out oRes, false);

                foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow oRowET in oRes.Elements_Techniques_Actifs())
                {
                    // An element active on several resources is recorded only once.
                    if (!ListUsed.Contains((int)oRowET.NUM_ELEMENT_TECHNIQUE))
                    {
                        ListUsed.Add((int)oRowET.NUM_ELEMENT_TECHNIQUE);
                    }
                }
            }

            foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow oRow in _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select("", _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                if (ListUsed.Contains((int)oRow.NUM_ELEMENT_TECHNIQUE))
                {
                    ft_Completer_Table_Categories_1_Element_Technique(strCategorie, oRow);
                }
            }
        }

        /// <summary>
        /// Same two-pass scheme as the technical elements: distinct process information numbers
        /// used by the group's resources, then the configuration rows in number order, each used
        /// entry added once.
        /// </summary>
        private void f_Completer_Table_Categories_Info_Process()
        {
            const String strCategorie = "INFO_PROCESS";

            // On récupère les informations de process utilisées par les ressources 
            List<int> ListUsed = new List<int>();
            Schema_Ajouter_1_Groupe("", strCategorie, _oLocal.GetText(Asy.Id_Res, "_#1460", "Informations process"), _Ordre_Node_IP);


            foreach (dsRessource0.RESSOURCERow oRow in _oPlanning.dsRessource.RESSOURCE.Select(_oPlanning.dsRessource.RESSOURCE.COD_GROUPE_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(_strCode_Groupe_Ressource, true), _oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName + " ASC", DataViewRowState.CurrentRows))
            {
                claAppGestionRessource oRes = null;
                claAppGestionRessource.Factory(_oPlanning, oRow.COD_RESSOURCE, out oRes, false);

                foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow oRowIP in oRes.Informations_Process_Actifs())
                {
                    if (!ListUsed.Contains(oRowIP.NUM_INFO_PROCESS))
                    {
                        ListUsed.Add(oRowIP.NUM_INFO_PROCESS);
                    }
                }
            }

            foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow oRow in _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                if (ListUsed.Contains(oRow.NUM_INFO_PROCESS))
                {
                    ft_Completer_Table_Categories_1_Info_Process(strCategorie, oRow);
                }
            }
        }

        /// <summary>
        /// These four task fields are requested before the base fill runs, whether or not the user
        /// chose them as columns; FLAG_FILTRE is later written in every row.
        /// </summary>
        protected override void Fill_DataTable_Primaire(dsListeConfig.dtListeChampDataTable p_dt_Champs, eDemandeRequeteSQL p_Demande_Requete)
        {
            p_dt_Champs.RequireField(eTacheField.COD_RESSOURCE.ToString());
            p_dt_Champs.RequireField(eTacheField.FLAG_TACHE_A_PLANIFIER.ToString());
            p_dt_Champs.RequireField(eTacheField.FLAG_TACHE_TERMINEE.ToString());
            p_dt_Champs.RequireField(eTacheField.FLAG_FILTRE.ToString());
            base.Fill_DataTable_Primaire(p_dt_Champs, p_Demande_Requete);
        }

        /// <summary>
        /// FLAG_FILTRE is reset to false on every row before anything else, so it is set even when
        /// the task lookup fails.
        /// </summary>
        protected override void f_Completer_Champs_Divers(DataRow p_row_data)
        {
             p_row_data[eTacheField.FLAG_FILTRE.ToString()] = false;
             claAppGestionTache oTache = null;
            // ID_TACHE must hold a boxed long for this cast. When the task cannot be obtained the
            // row keeps LIB_FIN_TACHE unchanged and the method returns.
            if (claAppGestionTache.Factory(_oPlanning, (long)p_row_data[eTacheField.ID_TACHE.ToString()], out oTache, true) == false)
            {
                return;
            }
            p_row_data[eTacheField.LIB_FIN_TACHE.ToString()] = oTache.GetLibelleFinTache();
        }
    }
}
