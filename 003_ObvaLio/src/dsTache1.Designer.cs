namespace ObvaLio {
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsTache1 : global::System.Data.DataSet {
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TACHEDataTable : global::System.Data.TypedTableBase<TACHERow> {
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_TACHE_ERP = new global::System.Data.DataColumn("ID_TACHE_ERP", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE_ERP);
                this.columnLIB_TACHE = new global::System.Data.DataColumn("LIB_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_TACHE);
                this.columnDATE_DEBUT_TACHE = new global::System.Data.DataColumn("DATE_DEBUT_TACHE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_TACHE);
                this.columnDATE_FIN_TACHE = new global::System.Data.DataColumn("DATE_FIN_TACHE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_TACHE);
                this.columnQTE_PREVUE = new global::System.Data.DataColumn("QTE_PREVUE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_PREVUE);
                this.columnFLAG_SAISIE_DU_REALISE = new global::System.Data.DataColumn("FLAG_SAISIE_DU_REALISE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_SAISIE_DU_REALISE);
                this.columnDEGRE_AVANCEMENT = new global::System.Data.DataColumn("DEGRE_AVANCEMENT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDEGRE_AVANCEMENT);
                this.columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = new global::System.Data.DataColumn("FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE);
                this.columnDUREE_REGLAGE_PREVUE = new global::System.Data.DataColumn("DUREE_REGLAGE_PREVUE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE_PREVUE);
                this.columnDUREE_REGLAGE_REALISEE = new global::System.Data.DataColumn("DUREE_REGLAGE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE_REALISEE);
                this.columnFLAG_REGLAGE_REALISE_TERMINE = new global::System.Data.DataColumn("FLAG_REGLAGE_REALISE_TERMINE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_REGLAGE_REALISE_TERMINE);
                this.columnDUREE_REGLAGE_PLANIFIEE = new global::System.Data.DataColumn("DUREE_REGLAGE_PLANIFIEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE_PLANIFIEE);
                this.columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE = new global::System.Data.DataColumn("FLAG_IMPOSE_DUREE_PASSAGE_PREVUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE);
                this.columnDUREE_PASSAGE_PREVUE = new global::System.Data.DataColumn("DUREE_PASSAGE_PREVUE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_PASSAGE_PREVUE);
                this.columnDUREE_PASSAGE_REALISEE = new global::System.Data.DataColumn("DUREE_PASSAGE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_PASSAGE_REALISEE);
                this.columnDUREE_ARRETS_REALISEE = new global::System.Data.DataColumn("DUREE_ARRETS_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_ARRETS_REALISEE);
                this.columnDUREE_PASSAGE_PLANIFIEE = new global::System.Data.DataColumn("DUREE_PASSAGE_PLANIFIEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_PASSAGE_PLANIFIEE);
                this.columnDUREE_TACHE_PREVUE = new global::System.Data.DataColumn("DUREE_TACHE_PREVUE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TACHE_PREVUE);
                this.columnDUREE_TACHE_REALISEE = new global::System.Data.DataColumn("DUREE_TACHE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TACHE_REALISEE);
                this.columnDUREE_TACHE_PLANIFIEE = new global::System.Data.DataColumn("DUREE_TACHE_PLANIFIEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TACHE_PLANIFIEE);
                this.columnCOD_GROUPE_RESSOURCE = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE);
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnCOD_ACTIVITE = new global::System.Data.DataColumn("COD_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE);
                this.columnFLAG_TACHE_A_PLANIFIER = new global::System.Data.DataColumn("FLAG_TACHE_A_PLANIFIER", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TACHE_A_PLANIFIER);
                this.columnFLAG_TACHE_VERROUILLEE = new global::System.Data.DataColumn("FLAG_TACHE_VERROUILLEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TACHE_VERROUILLEE);
                this.columnDATE_DEBUT_PLUS_TOT_SAISIE = new global::System.Data.DataColumn("DATE_DEBUT_PLUS_TOT_SAISIE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_PLUS_TOT_SAISIE);
                this.columnDATE_DEBUT_PLUS_TOT_MARQUEURS = new global::System.Data.DataColumn("DATE_DEBUT_PLUS_TOT_MARQUEURS", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_PLUS_TOT_MARQUEURS);
                this.columnDATE_DEBUT_PLUS_TOT_CALCULEE = new global::System.Data.DataColumn("DATE_DEBUT_PLUS_TOT_CALCULEE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_PLUS_TOT_CALCULEE);
                this.columnDATE_DEBUT_PLUS_TOT_REELLE = new global::System.Data.DataColumn("DATE_DEBUT_PLUS_TOT_REELLE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_PLUS_TOT_REELLE);
                this.columnDATE_FIN_PLUS_TARD_SAISIE = new global::System.Data.DataColumn("DATE_FIN_PLUS_TARD_SAISIE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_PLUS_TARD_SAISIE);
                this.columnDATE_FIN_PLUS_TARD_CALCULEE = new global::System.Data.DataColumn("DATE_FIN_PLUS_TARD_CALCULEE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_PLUS_TARD_CALCULEE);
                this.columnDATE_FIN_AU_PLUS_TARD_REELLE = new global::System.Data.DataColumn("DATE_FIN_AU_PLUS_TARD_REELLE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_AU_PLUS_TARD_REELLE);
                this.columnNUM_ALERTE_TACHE = new global::System.Data.DataColumn("NUM_ALERTE_TACHE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE_TACHE);
                this.columnNUM_ALERTE_CYCLE = new global::System.Data.DataColumn("NUM_ALERTE_CYCLE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE_CYCLE);
                this.columnNUM_ALERTE_MARQUEURS = new global::System.Data.DataColumn("NUM_ALERTE_MARQUEURS", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE_MARQUEURS);
                this.columnNUM_ALERTE_MANUELLE = new global::System.Data.DataColumn("NUM_ALERTE_MANUELLE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE_MANUELLE);
                this.columnLIB_ALERTE_MANUELLE = new global::System.Data.DataColumn("LIB_ALERTE_MANUELLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ALERTE_MANUELLE);
                this.columnLIB_ALERTE_COMMENTAIRE = new global::System.Data.DataColumn("LIB_ALERTE_COMMENTAIRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ALERTE_COMMENTAIRE);
                this.columnCOD_ENTITE_1 = new global::System.Data.DataColumn("COD_ENTITE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_1);
                this.columnCOD_ENTITE_2 = new global::System.Data.DataColumn("COD_ENTITE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_2);
                this.columnCOD_ENTITE_3 = new global::System.Data.DataColumn("COD_ENTITE_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_3);
                this.columnCOD_ENTITE_4 = new global::System.Data.DataColumn("COD_ENTITE_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_4);
                this.columnCOD_ENTITE_5 = new global::System.Data.DataColumn("COD_ENTITE_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_5);
                this.columnCOD_ENTITE_6 = new global::System.Data.DataColumn("COD_ENTITE_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_6);
                this.columnCOD_ENTITE_7 = new global::System.Data.DataColumn("COD_ENTITE_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_7);
                this.columnCOD_ENTITE_8 = new global::System.Data.DataColumn("COD_ENTITE_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_8);
                this.columnCOD_ENTITE_9 = new global::System.Data.DataColumn("COD_ENTITE_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_9);
                this.columnCOD_ENTITE_10 = new global::System.Data.DataColumn("COD_ENTITE_10", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_10);
                this.columnDONNEE_PARAM_1 = new global::System.Data.DataColumn("DONNEE_PARAM_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_1);
                this.columnDONNEE_PARAM_2 = new global::System.Data.DataColumn("DONNEE_PARAM_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_2);
                this.columnDONNEE_PARAM_3 = new global::System.Data.DataColumn("DONNEE_PARAM_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_3);
                this.columnDONNEE_PARAM_4 = new global::System.Data.DataColumn("DONNEE_PARAM_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_4);
                this.columnDONNEE_PARAM_5 = new global::System.Data.DataColumn("DONNEE_PARAM_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_5);
                this.columnDONNEE_PARAM_6 = new global::System.Data.DataColumn("DONNEE_PARAM_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_6);
                this.columnDONNEE_PARAM_7 = new global::System.Data.DataColumn("DONNEE_PARAM_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_7);
                this.columnDONNEE_PARAM_8 = new global::System.Data.DataColumn("DONNEE_PARAM_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_8);
                this.columnDONNEE_PARAM_9 = new global::System.Data.DataColumn("DONNEE_PARAM_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_9);
                this.columnDONNEE_PARAM_10 = new global::System.Data.DataColumn("DONNEE_PARAM_10", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_10);
                this.columnMEMO_TACHE = new global::System.Data.DataColumn("MEMO_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMEMO_TACHE);
                this.columnSUP_TACHE_A_CALER = new global::System.Data.DataColumn("SUP_TACHE_A_CALER", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_TACHE_A_CALER);
                this.columnSUP_COD_CALENDRIER = new global::System.Data.DataColumn("SUP_COD_CALENDRIER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_COD_CALENDRIER);
                this.columnMETHODE_CALC_DUREE_RESTANTE = new global::System.Data.DataColumn("METHODE_CALC_DUREE_RESTANTE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMETHODE_CALC_DUREE_RESTANTE);
                this.columnQTE_REALISEE = new global::System.Data.DataColumn("QTE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_REALISEE);
                this.columnSUP_A_CONTROLER = new global::System.Data.DataColumn("SUP_A_CONTROLER", typeof(float), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_A_CONTROLER);
                this.columnFLAG_TACHE_COMMENCEE = new global::System.Data.DataColumn("FLAG_TACHE_COMMENCEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TACHE_COMMENCEE);
                this.columnFLAG_TACHE_TERMINEE = new global::System.Data.DataColumn("FLAG_TACHE_TERMINEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TACHE_TERMINEE);
                this.columnMETHODE_SAISIE_TEMPS = new global::System.Data.DataColumn("METHODE_SAISIE_TEMPS", typeof(byte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMETHODE_SAISIE_TEMPS);
                this.columnDUREE_ARRETS_REGLAGE_REALISEE = new global::System.Data.DataColumn("DUREE_ARRETS_REGLAGE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_ARRETS_REGLAGE_REALISEE);
                this.columnQTE_NON_CONFORME = new global::System.Data.DataColumn("QTE_NON_CONFORME", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_NON_CONFORME);
                this.columnDATE_DEBUT_TACHE_INITIALE = new global::System.Data.DataColumn("DATE_DEBUT_TACHE_INITIALE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_TACHE_INITIALE);
                this.columnDATE_FIN_TACHE_INITIALE = new global::System.Data.DataColumn("DATE_FIN_TACHE_INITIALE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_TACHE_INITIALE);
                this.columnDATE_DEBUT_TACHE_DECLAREE = new global::System.Data.DataColumn("DATE_DEBUT_TACHE_DECLAREE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_TACHE_DECLAREE);
                this.columnDATE_FIN_TACHE_DECLAREE = new global::System.Data.DataColumn("DATE_FIN_TACHE_DECLAREE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_TACHE_DECLAREE);
                this.columnID_REFERENCE_ALERTE = new global::System.Data.DataColumn("ID_REFERENCE_ALERTE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_REFERENCE_ALERTE);
                this.columnDATE_MISE_A_JOUR = new global::System.Data.DataColumn("DATE_MISE_A_JOUR", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_MISE_A_JOUR);
                this.columnPOURC_GACHE_VARIABLE = new global::System.Data.DataColumn("POURC_GACHE_VARIABLE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPOURC_GACHE_VARIABLE);
                this.columnNB_UAPR_PAR_UOPE = new global::System.Data.DataColumn("NB_UAPR_PAR_UOPE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNB_UAPR_PAR_UOPE);
                this.columnNB_UCAD_PAR_UOPE = new global::System.Data.DataColumn("NB_UCAD_PAR_UOPE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNB_UCAD_PAR_UOPE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnID_TACHE.Unique = true;
                this.columnID_TACHE_ERP.AllowDBNull = false;
                this.columnID_TACHE_ERP.MaxLength = 100;
                this.columnLIB_TACHE.AllowDBNull = false;
                this.columnLIB_TACHE.MaxLength = 200;
                this.columnDATE_DEBUT_TACHE.AllowDBNull = false;
                this.columnDATE_FIN_TACHE.AllowDBNull = false;
                this.columnQTE_PREVUE.AllowDBNull = false;
                this.columnQTE_PREVUE.DefaultValue = ((int)(0));
                this.columnFLAG_SAISIE_DU_REALISE.AllowDBNull = false;
                this.columnFLAG_SAISIE_DU_REALISE.DefaultValue = false;
                this.columnDEGRE_AVANCEMENT.AllowDBNull = false;
                this.columnDEGRE_AVANCEMENT.DefaultValue = ((short)(0));
                this.columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE.AllowDBNull = false;
                this.columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE.DefaultValue = false;
                this.columnDUREE_REGLAGE_PREVUE.AllowDBNull = false;
                this.columnDUREE_REGLAGE_PREVUE.DefaultValue = ((int)(0));
                this.columnDUREE_REGLAGE_REALISEE.AllowDBNull = false;
                this.columnDUREE_REGLAGE_REALISEE.DefaultValue = ((int)(0));
                this.columnFLAG_REGLAGE_REALISE_TERMINE.AllowDBNull = false;
                this.columnFLAG_REGLAGE_REALISE_TERMINE.DefaultValue = false;
                this.columnDUREE_REGLAGE_PLANIFIEE.AllowDBNull = false;
                this.columnDUREE_REGLAGE_PLANIFIEE.DefaultValue = ((int)(0));
                this.columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE.AllowDBNull = false;
                this.columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE.DefaultValue = false;
                this.columnDUREE_PASSAGE_PREVUE.AllowDBNull = false;
                this.columnDUREE_PASSAGE_PREVUE.DefaultValue = ((int)(0));
                this.columnDUREE_PASSAGE_REALISEE.AllowDBNull = false;
                this.columnDUREE_PASSAGE_REALISEE.DefaultValue = ((int)(0));
                this.columnDUREE_ARRETS_REALISEE.AllowDBNull = false;
                this.columnDUREE_ARRETS_REALISEE.DefaultValue = ((int)(0));
                this.columnDUREE_PASSAGE_PLANIFIEE.AllowDBNull = false;
                this.columnDUREE_PASSAGE_PLANIFIEE.DefaultValue = ((int)(0));
                this.columnDUREE_TACHE_PREVUE.AllowDBNull = false;
                this.columnDUREE_TACHE_PREVUE.DefaultValue = ((int)(0));
                this.columnDUREE_TACHE_REALISEE.AllowDBNull = false;
                this.columnDUREE_TACHE_REALISEE.DefaultValue = ((int)(0));
                this.columnDUREE_TACHE_PLANIFIEE.AllowDBNull = false;
                this.columnDUREE_TACHE_PLANIFIEE.DefaultValue = ((int)(0));
                this.columnCOD_GROUPE_RESSOURCE.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE.MaxLength = 50;
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnCOD_RESSOURCE.MaxLength = 50;
                this.columnCOD_ACTIVITE.AllowDBNull = false;
                this.columnCOD_ACTIVITE.MaxLength = 50;
                this.columnFLAG_TACHE_A_PLANIFIER.AllowDBNull = false;
                this.columnFLAG_TACHE_A_PLANIFIER.DefaultValue = false;
                this.columnFLAG_TACHE_VERROUILLEE.AllowDBNull = false;
                this.columnFLAG_TACHE_VERROUILLEE.DefaultValue = false;
                this.columnNUM_ALERTE_TACHE.AllowDBNull = false;
                this.columnNUM_ALERTE_TACHE.DefaultValue = ((short)(0));
                this.columnNUM_ALERTE_CYCLE.AllowDBNull = false;
                this.columnNUM_ALERTE_CYCLE.DefaultValue = ((short)(0));
                this.columnNUM_ALERTE_MARQUEURS.AllowDBNull = false;
                this.columnNUM_ALERTE_MARQUEURS.DefaultValue = ((short)(0));
                this.columnNUM_ALERTE_MANUELLE.AllowDBNull = false;
                this.columnNUM_ALERTE_MANUELLE.DefaultValue = ((short)(0));
                this.columnLIB_ALERTE_MANUELLE.AllowDBNull = false;
                this.columnLIB_ALERTE_MANUELLE.MaxLength = 200;
                this.columnLIB_ALERTE_COMMENTAIRE.AllowDBNull = false;
                this.columnLIB_ALERTE_COMMENTAIRE.MaxLength = 2147483647;
                this.columnCOD_ENTITE_1.AllowDBNull = false;
                this.columnCOD_ENTITE_1.MaxLength = 50;
                this.columnCOD_ENTITE_2.AllowDBNull = false;
                this.columnCOD_ENTITE_2.MaxLength = 50;
                this.columnCOD_ENTITE_3.AllowDBNull = false;
                this.columnCOD_ENTITE_3.MaxLength = 50;
                this.columnCOD_ENTITE_4.AllowDBNull = false;
                this.columnCOD_ENTITE_4.MaxLength = 50;
                this.columnCOD_ENTITE_5.AllowDBNull = false;
                this.columnCOD_ENTITE_5.MaxLength = 50;
                this.columnCOD_ENTITE_6.AllowDBNull = false;
                this.columnCOD_ENTITE_6.MaxLength = 50;
                this.columnCOD_ENTITE_7.AllowDBNull = false;
                this.columnCOD_ENTITE_7.MaxLength = 50;
                this.columnCOD_ENTITE_8.AllowDBNull = false;
                this.columnCOD_ENTITE_8.MaxLength = 50;
                this.columnCOD_ENTITE_9.AllowDBNull = false;
                this.columnCOD_ENTITE_9.MaxLength = 50;
                this.columnCOD_ENTITE_10.AllowDBNull = false;
                this.columnCOD_ENTITE_10.MaxLength = 50;
                this.columnDONNEE_PARAM_1.AllowDBNull = false;
                this.columnDONNEE_PARAM_1.MaxLength = 200;
                this.columnDONNEE_PARAM_2.AllowDBNull = false;
                this.columnDONNEE_PARAM_2.MaxLength = 200;
                this.columnDONNEE_PARAM_3.AllowDBNull = false;
                this.columnDONNEE_PARAM_3.MaxLength = 200;
                this.columnDONNEE_PARAM_4.AllowDBNull = false;
                this.columnDONNEE_PARAM_4.MaxLength = 200;
                this.columnDONNEE_PARAM_5.AllowDBNull = false;
                this.columnDONNEE_PARAM_5.MaxLength = 200;
                this.columnDONNEE_PARAM_6.AllowDBNull = false;
                this.columnDONNEE_PARAM_6.MaxLength = 200;
                this.columnDONNEE_PARAM_7.AllowDBNull = false;
                this.columnDONNEE_PARAM_7.MaxLength = 200;
                this.columnDONNEE_PARAM_8.AllowDBNull = false;
                this.columnDONNEE_PARAM_8.MaxLength = 200;
                this.columnDONNEE_PARAM_9.AllowDBNull = false;
                this.columnDONNEE_PARAM_9.MaxLength = 200;
                this.columnDONNEE_PARAM_10.AllowDBNull = false;
                this.columnDONNEE_PARAM_10.MaxLength = 200;
                this.columnMEMO_TACHE.AllowDBNull = false;
                this.columnMEMO_TACHE.MaxLength = 2147483647;
                this.columnQTE_REALISEE.AllowDBNull = false;
                this.columnSUP_A_CONTROLER.DefaultValue = 0F;
                this.columnFLAG_TACHE_COMMENCEE.AllowDBNull = false;
                this.columnFLAG_TACHE_COMMENCEE.DefaultValue = false;
                this.columnFLAG_TACHE_TERMINEE.AllowDBNull = false;
                this.columnFLAG_TACHE_TERMINEE.DefaultValue = false;
                this.columnMETHODE_SAISIE_TEMPS.AllowDBNull = false;
                this.columnMETHODE_SAISIE_TEMPS.DefaultValue = ((byte)(0));
                this.columnDUREE_ARRETS_REGLAGE_REALISEE.AllowDBNull = false;
                this.columnDUREE_ARRETS_REGLAGE_REALISEE.DefaultValue = ((int)(0));
                this.columnQTE_NON_CONFORME.AllowDBNull = false;
                this.columnQTE_NON_CONFORME.DefaultValue = ((int)(0));
                this.columnID_REFERENCE_ALERTE.AllowDBNull = false;
                this.columnID_REFERENCE_ALERTE.DefaultValue = ((int)(0));
                this.columnPOURC_GACHE_VARIABLE.AllowDBNull = false;
                this.columnPOURC_GACHE_VARIABLE.DefaultValue = ((decimal)(decimal.Zero));
                this.columnNB_UAPR_PAR_UOPE.AllowDBNull = false;
                this.columnNB_UAPR_PAR_UOPE.DefaultValue = ((decimal)(decimal.One));
                this.columnNB_UCAD_PAR_UOPE.AllowDBNull = false;
                this.columnNB_UCAD_PAR_UOPE.DefaultValue = ((decimal)(decimal.One));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public TACHERow NewTACHERow() {
                return ((TACHERow)(this.NewRow()));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHERow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Type GetRowType() {
                return typeof(TACHERow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.TACHERowChanged != null)) {
                    this.TACHERowChanged(this, new TACHERowChangeEvent(((TACHERow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.TACHERowChanging != null)) {
                    this.TACHERowChanging(this, new TACHERowChangeEvent(((TACHERow)(e.Row)), e.Action));
                }
            }
        }
    }
}
