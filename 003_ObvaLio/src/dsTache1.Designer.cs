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

namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsTache1 : global::System.Data.DataSet {
        private TACHEDataTable tableTACHE;
        private TACHE_ALERTESDataTable tableTACHE_ALERTES;
        private TACHE_MARQUEURDataTable tableTACHE_MARQUEUR;
        private TACHE_INFO_PROCESSDataTable tableTACHE_INFO_PROCESS;
        private TACHE_BESOINDataTable tableTACHE_BESOIN;
        private TACHE_ELEMENT_TECHNIQUEDataTable tableTACHE_ELEMENT_TECHNIQUE;
        private TACHE_MEMODataTable tableTACHE_MEMO;
        private TACHE_ACTIONDataTable tableTACHE_ACTION;
        private global::System.Data.DataRelation relationTACHE_TACHE_MARQUEUR;
        private global::System.Data.DataRelation relationTACHE_TACHE_INFO_PROCESS;
        private global::System.Data.DataRelation relationTACHE_TACHE_MEMO;

        public dsTache1() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public TACHEDataTable TACHE {
            get { return this.tableTACHE; }
        }

        public TACHE_ALERTESDataTable TACHE_ALERTES {
            get { return this.tableTACHE_ALERTES; }
        }

        public TACHE_MARQUEURDataTable TACHE_MARQUEUR {
            get { return this.tableTACHE_MARQUEUR; }
        }

        public TACHE_INFO_PROCESSDataTable TACHE_INFO_PROCESS {
            get { return this.tableTACHE_INFO_PROCESS; }
        }

        public TACHE_BESOINDataTable TACHE_BESOIN {
            get { return this.tableTACHE_BESOIN; }
        }

        public TACHE_ELEMENT_TECHNIQUEDataTable TACHE_ELEMENT_TECHNIQUE {
            get { return this.tableTACHE_ELEMENT_TECHNIQUE; }
        }

        public TACHE_MEMODataTable TACHE_MEMO {
            get { return this.tableTACHE_MEMO; }
        }

        public TACHE_ACTIONDataTable TACHE_ACTION {
            get { return this.tableTACHE_ACTION; }
        }

        public override global::System.Data.DataSet Clone() {
            dsTache1 cln = ((dsTache1)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableTACHE = ((TACHEDataTable)(base.Tables["TACHE"]));
            if ((this.tableTACHE != null)) {
                this.tableTACHE.InitVars();
            }
            this.tableTACHE_ALERTES = ((TACHE_ALERTESDataTable)(base.Tables["TACHE_ALERTES"]));
            if ((this.tableTACHE_ALERTES != null)) {
                this.tableTACHE_ALERTES.InitVars();
            }
            this.tableTACHE_MARQUEUR = ((TACHE_MARQUEURDataTable)(base.Tables["TACHE_MARQUEUR"]));
            if ((this.tableTACHE_MARQUEUR != null)) {
                this.tableTACHE_MARQUEUR.InitVars();
            }
            this.tableTACHE_INFO_PROCESS = ((TACHE_INFO_PROCESSDataTable)(base.Tables["TACHE_INFO_PROCESS"]));
            if ((this.tableTACHE_INFO_PROCESS != null)) {
                this.tableTACHE_INFO_PROCESS.InitVars();
            }
            this.tableTACHE_BESOIN = ((TACHE_BESOINDataTable)(base.Tables["TACHE_BESOIN"]));
            if ((this.tableTACHE_BESOIN != null)) {
                this.tableTACHE_BESOIN.InitVars();
            }
            this.tableTACHE_ELEMENT_TECHNIQUE = ((TACHE_ELEMENT_TECHNIQUEDataTable)(base.Tables["TACHE_ELEMENT_TECHNIQUE"]));
            if ((this.tableTACHE_ELEMENT_TECHNIQUE != null)) {
                this.tableTACHE_ELEMENT_TECHNIQUE.InitVars();
            }
            this.tableTACHE_MEMO = ((TACHE_MEMODataTable)(base.Tables["TACHE_MEMO"]));
            if ((this.tableTACHE_MEMO != null)) {
                this.tableTACHE_MEMO.InitVars();
            }
            this.tableTACHE_ACTION = ((TACHE_ACTIONDataTable)(base.Tables["TACHE_ACTION"]));
            if ((this.tableTACHE_ACTION != null)) {
                this.tableTACHE_ACTION.InitVars();
            }
            this.relationTACHE_TACHE_MARQUEUR = this.Relations["TACHE_TACHE_MARQUEUR"];
            this.relationTACHE_TACHE_INFO_PROCESS = this.Relations["TACHE_TACHE_INFO_PROCESS"];
            this.relationTACHE_TACHE_MEMO = this.Relations["TACHE_TACHE_MEMO"];
        }

        private void InitClass() {
            this.DataSetName = "dsTache1";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsTache1.xsd";
            this.EnforceConstraints = true;
            this.tableTACHE = new TACHEDataTable();
            base.Tables.Add(this.tableTACHE);
            this.tableTACHE_ALERTES = new TACHE_ALERTESDataTable();
            base.Tables.Add(this.tableTACHE_ALERTES);
            this.tableTACHE_MARQUEUR = new TACHE_MARQUEURDataTable();
            base.Tables.Add(this.tableTACHE_MARQUEUR);
            this.tableTACHE_INFO_PROCESS = new TACHE_INFO_PROCESSDataTable();
            base.Tables.Add(this.tableTACHE_INFO_PROCESS);
            this.tableTACHE_BESOIN = new TACHE_BESOINDataTable();
            base.Tables.Add(this.tableTACHE_BESOIN);
            this.tableTACHE_ELEMENT_TECHNIQUE = new TACHE_ELEMENT_TECHNIQUEDataTable();
            base.Tables.Add(this.tableTACHE_ELEMENT_TECHNIQUE);
            this.tableTACHE_MEMO = new TACHE_MEMODataTable();
            base.Tables.Add(this.tableTACHE_MEMO);
            this.tableTACHE_ACTION = new TACHE_ACTIONDataTable();
            base.Tables.Add(this.tableTACHE_ACTION);
            this.relationTACHE_TACHE_MARQUEUR = new global::System.Data.DataRelation("TACHE_TACHE_MARQUEUR", new global::System.Data.DataColumn[] {
                        this.tableTACHE.ID_TACHEColumn}, new global::System.Data.DataColumn[] {
                        this.tableTACHE_MARQUEUR.ID_TACHEColumn}, false);
            this.Relations.Add(this.relationTACHE_TACHE_MARQUEUR);
            this.relationTACHE_TACHE_INFO_PROCESS = new global::System.Data.DataRelation("TACHE_TACHE_INFO_PROCESS", new global::System.Data.DataColumn[] {
                        this.tableTACHE.ID_TACHEColumn}, new global::System.Data.DataColumn[] {
                        this.tableTACHE_INFO_PROCESS.ID_TACHEColumn}, false);
            this.Relations.Add(this.relationTACHE_TACHE_INFO_PROCESS);
            this.relationTACHE_TACHE_MEMO = new global::System.Data.DataRelation("TACHE_TACHE_MEMO", new global::System.Data.DataColumn[] {
                        this.tableTACHE.ID_TACHEColumn}, new global::System.Data.DataColumn[] {
                        this.tableTACHE_MEMO.ID_TACHEColumn}, false);
            this.Relations.Add(this.relationTACHE_TACHE_MEMO);
        }

        public delegate void TACHERowChangeEventHandler(object sender, TACHERowChangeEvent e);

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHEDataTable : global::System.Data.TypedTableBase<TACHERow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_TACHE_ERP;
            private global::System.Data.DataColumn columnLIB_TACHE;
            private global::System.Data.DataColumn columnDATE_DEBUT_TACHE;
            private global::System.Data.DataColumn columnDATE_FIN_TACHE;
            private global::System.Data.DataColumn columnQTE_PREVUE;
            private global::System.Data.DataColumn columnFLAG_SAISIE_DU_REALISE;
            private global::System.Data.DataColumn columnDEGRE_AVANCEMENT;
            private global::System.Data.DataColumn columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
            private global::System.Data.DataColumn columnDUREE_REGLAGE_PREVUE;
            private global::System.Data.DataColumn columnDUREE_REGLAGE_REALISEE;
            private global::System.Data.DataColumn columnFLAG_REGLAGE_REALISE_TERMINE;
            private global::System.Data.DataColumn columnDUREE_REGLAGE_PLANIFIEE;
            private global::System.Data.DataColumn columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
            private global::System.Data.DataColumn columnDUREE_PASSAGE_PREVUE;
            private global::System.Data.DataColumn columnDUREE_PASSAGE_REALISEE;
            private global::System.Data.DataColumn columnDUREE_ARRETS_REALISEE;
            private global::System.Data.DataColumn columnDUREE_PASSAGE_PLANIFIEE;
            private global::System.Data.DataColumn columnDUREE_TACHE_PREVUE;
            private global::System.Data.DataColumn columnDUREE_TACHE_REALISEE;
            private global::System.Data.DataColumn columnDUREE_TACHE_PLANIFIEE;
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE;
            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            private global::System.Data.DataColumn columnCOD_ACTIVITE;
            private global::System.Data.DataColumn columnFLAG_TACHE_A_PLANIFIER;
            private global::System.Data.DataColumn columnFLAG_TACHE_VERROUILLEE;
            private global::System.Data.DataColumn columnDATE_DEBUT_PLUS_TOT_SAISIE;
            private global::System.Data.DataColumn columnDATE_DEBUT_PLUS_TOT_MARQUEURS;
            private global::System.Data.DataColumn columnDATE_DEBUT_PLUS_TOT_CALCULEE;
            private global::System.Data.DataColumn columnDATE_DEBUT_PLUS_TOT_REELLE;
            private global::System.Data.DataColumn columnDATE_FIN_PLUS_TARD_SAISIE;
            private global::System.Data.DataColumn columnDATE_FIN_PLUS_TARD_CALCULEE;
            private global::System.Data.DataColumn columnDATE_FIN_AU_PLUS_TARD_REELLE;
            private global::System.Data.DataColumn columnNUM_ALERTE_TACHE;
            private global::System.Data.DataColumn columnNUM_ALERTE_CYCLE;
            private global::System.Data.DataColumn columnNUM_ALERTE_MARQUEURS;
            private global::System.Data.DataColumn columnNUM_ALERTE_MANUELLE;
            private global::System.Data.DataColumn columnLIB_ALERTE_MANUELLE;
            private global::System.Data.DataColumn columnLIB_ALERTE_COMMENTAIRE;
            private global::System.Data.DataColumn columnCOD_ENTITE_1;
            private global::System.Data.DataColumn columnCOD_ENTITE_2;
            private global::System.Data.DataColumn columnCOD_ENTITE_3;
            private global::System.Data.DataColumn columnCOD_ENTITE_4;
            private global::System.Data.DataColumn columnCOD_ENTITE_5;
            private global::System.Data.DataColumn columnCOD_ENTITE_6;
            private global::System.Data.DataColumn columnCOD_ENTITE_7;
            private global::System.Data.DataColumn columnCOD_ENTITE_8;
            private global::System.Data.DataColumn columnCOD_ENTITE_9;
            private global::System.Data.DataColumn columnCOD_ENTITE_10;
            private global::System.Data.DataColumn columnDONNEE_PARAM_1;
            private global::System.Data.DataColumn columnDONNEE_PARAM_2;
            private global::System.Data.DataColumn columnDONNEE_PARAM_3;
            private global::System.Data.DataColumn columnDONNEE_PARAM_4;
            private global::System.Data.DataColumn columnDONNEE_PARAM_5;
            private global::System.Data.DataColumn columnDONNEE_PARAM_6;
            private global::System.Data.DataColumn columnDONNEE_PARAM_7;
            private global::System.Data.DataColumn columnDONNEE_PARAM_8;
            private global::System.Data.DataColumn columnDONNEE_PARAM_9;
            private global::System.Data.DataColumn columnDONNEE_PARAM_10;
            private global::System.Data.DataColumn columnMEMO_TACHE;
            private global::System.Data.DataColumn columnSUP_TACHE_A_CALER;
            private global::System.Data.DataColumn columnSUP_COD_CALENDRIER;
            private global::System.Data.DataColumn columnMETHODE_CALC_DUREE_RESTANTE;
            private global::System.Data.DataColumn columnQTE_REALISEE;
            private global::System.Data.DataColumn columnSUP_A_CONTROLER;
            private global::System.Data.DataColumn columnFLAG_TACHE_COMMENCEE;
            private global::System.Data.DataColumn columnFLAG_TACHE_TERMINEE;
            private global::System.Data.DataColumn columnMETHODE_SAISIE_TEMPS;
            private global::System.Data.DataColumn columnDUREE_ARRETS_REGLAGE_REALISEE;
            private global::System.Data.DataColumn columnQTE_NON_CONFORME;
            private global::System.Data.DataColumn columnDATE_DEBUT_TACHE_INITIALE;
            private global::System.Data.DataColumn columnDATE_FIN_TACHE_INITIALE;
            private global::System.Data.DataColumn columnDATE_DEBUT_TACHE_DECLAREE;
            private global::System.Data.DataColumn columnDATE_FIN_TACHE_DECLAREE;
            private global::System.Data.DataColumn columnID_REFERENCE_ALERTE;
            private global::System.Data.DataColumn columnDATE_MISE_A_JOUR;
            private global::System.Data.DataColumn columnPOURC_GACHE_VARIABLE;
            private global::System.Data.DataColumn columnNB_UAPR_PAR_UOPE;
            private global::System.Data.DataColumn columnNB_UCAD_PAR_UOPE;

            public TACHEDataTable() {
                this.TableName = "TACHE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn ID_TACHE_ERPColumn {
                get { return this.columnID_TACHE_ERP; }
            }
            public global::System.Data.DataColumn LIB_TACHEColumn {
                get { return this.columnLIB_TACHE; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_TACHEColumn {
                get { return this.columnDATE_DEBUT_TACHE; }
            }
            public global::System.Data.DataColumn DATE_FIN_TACHEColumn {
                get { return this.columnDATE_FIN_TACHE; }
            }
            public global::System.Data.DataColumn QTE_PREVUEColumn {
                get { return this.columnQTE_PREVUE; }
            }
            public global::System.Data.DataColumn FLAG_SAISIE_DU_REALISEColumn {
                get { return this.columnFLAG_SAISIE_DU_REALISE; }
            }
            public global::System.Data.DataColumn DEGRE_AVANCEMENTColumn {
                get { return this.columnDEGRE_AVANCEMENT; }
            }
            public global::System.Data.DataColumn FLAG_DUREE_REGLAGE_PREVUE_IMPOSEEColumn {
                get { return this.columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE; }
            }
            public global::System.Data.DataColumn DUREE_REGLAGE_PREVUEColumn {
                get { return this.columnDUREE_REGLAGE_PREVUE; }
            }
            public global::System.Data.DataColumn DUREE_REGLAGE_REALISEEColumn {
                get { return this.columnDUREE_REGLAGE_REALISEE; }
            }
            public global::System.Data.DataColumn FLAG_REGLAGE_REALISE_TERMINEColumn {
                get { return this.columnFLAG_REGLAGE_REALISE_TERMINE; }
            }
            public global::System.Data.DataColumn DUREE_REGLAGE_PLANIFIEEColumn {
                get { return this.columnDUREE_REGLAGE_PLANIFIEE; }
            }
            public global::System.Data.DataColumn FLAG_IMPOSE_DUREE_PASSAGE_PREVUEColumn {
                get { return this.columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE; }
            }
            public global::System.Data.DataColumn DUREE_PASSAGE_PREVUEColumn {
                get { return this.columnDUREE_PASSAGE_PREVUE; }
            }
            public global::System.Data.DataColumn DUREE_PASSAGE_REALISEEColumn {
                get { return this.columnDUREE_PASSAGE_REALISEE; }
            }
            public global::System.Data.DataColumn DUREE_ARRETS_REALISEEColumn {
                get { return this.columnDUREE_ARRETS_REALISEE; }
            }
            public global::System.Data.DataColumn DUREE_PASSAGE_PLANIFIEEColumn {
                get { return this.columnDUREE_PASSAGE_PLANIFIEE; }
            }
            public global::System.Data.DataColumn DUREE_TACHE_PREVUEColumn {
                get { return this.columnDUREE_TACHE_PREVUE; }
            }
            public global::System.Data.DataColumn DUREE_TACHE_REALISEEColumn {
                get { return this.columnDUREE_TACHE_REALISEE; }
            }
            public global::System.Data.DataColumn DUREE_TACHE_PLANIFIEEColumn {
                get { return this.columnDUREE_TACHE_PLANIFIEE; }
            }
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCEColumn {
                get { return this.columnCOD_GROUPE_RESSOURCE; }
            }
            public global::System.Data.DataColumn COD_RESSOURCEColumn {
                get { return this.columnCOD_RESSOURCE; }
            }
            public global::System.Data.DataColumn COD_ACTIVITEColumn {
                get { return this.columnCOD_ACTIVITE; }
            }
            public global::System.Data.DataColumn FLAG_TACHE_A_PLANIFIERColumn {
                get { return this.columnFLAG_TACHE_A_PLANIFIER; }
            }
            public global::System.Data.DataColumn FLAG_TACHE_VERROUILLEEColumn {
                get { return this.columnFLAG_TACHE_VERROUILLEE; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_PLUS_TOT_SAISIEColumn {
                get { return this.columnDATE_DEBUT_PLUS_TOT_SAISIE; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_PLUS_TOT_MARQUEURSColumn {
                get { return this.columnDATE_DEBUT_PLUS_TOT_MARQUEURS; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_PLUS_TOT_CALCULEEColumn {
                get { return this.columnDATE_DEBUT_PLUS_TOT_CALCULEE; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_PLUS_TOT_REELLEColumn {
                get { return this.columnDATE_DEBUT_PLUS_TOT_REELLE; }
            }
            public global::System.Data.DataColumn DATE_FIN_PLUS_TARD_SAISIEColumn {
                get { return this.columnDATE_FIN_PLUS_TARD_SAISIE; }
            }
            public global::System.Data.DataColumn DATE_FIN_PLUS_TARD_CALCULEEColumn {
                get { return this.columnDATE_FIN_PLUS_TARD_CALCULEE; }
            }
            public global::System.Data.DataColumn DATE_FIN_AU_PLUS_TARD_REELLEColumn {
                get { return this.columnDATE_FIN_AU_PLUS_TARD_REELLE; }
            }
            public global::System.Data.DataColumn NUM_ALERTE_TACHEColumn {
                get { return this.columnNUM_ALERTE_TACHE; }
            }
            public global::System.Data.DataColumn NUM_ALERTE_CYCLEColumn {
                get { return this.columnNUM_ALERTE_CYCLE; }
            }
            public global::System.Data.DataColumn NUM_ALERTE_MARQUEURSColumn {
                get { return this.columnNUM_ALERTE_MARQUEURS; }
            }
            public global::System.Data.DataColumn NUM_ALERTE_MANUELLEColumn {
                get { return this.columnNUM_ALERTE_MANUELLE; }
            }
            public global::System.Data.DataColumn LIB_ALERTE_MANUELLEColumn {
                get { return this.columnLIB_ALERTE_MANUELLE; }
            }
            public global::System.Data.DataColumn LIB_ALERTE_COMMENTAIREColumn {
                get { return this.columnLIB_ALERTE_COMMENTAIRE; }
            }
            public global::System.Data.DataColumn COD_ENTITE_1Column {
                get { return this.columnCOD_ENTITE_1; }
            }
            public global::System.Data.DataColumn COD_ENTITE_2Column {
                get { return this.columnCOD_ENTITE_2; }
            }
            public global::System.Data.DataColumn COD_ENTITE_3Column {
                get { return this.columnCOD_ENTITE_3; }
            }
            public global::System.Data.DataColumn COD_ENTITE_4Column {
                get { return this.columnCOD_ENTITE_4; }
            }
            public global::System.Data.DataColumn COD_ENTITE_5Column {
                get { return this.columnCOD_ENTITE_5; }
            }
            public global::System.Data.DataColumn COD_ENTITE_6Column {
                get { return this.columnCOD_ENTITE_6; }
            }
            public global::System.Data.DataColumn COD_ENTITE_7Column {
                get { return this.columnCOD_ENTITE_7; }
            }
            public global::System.Data.DataColumn COD_ENTITE_8Column {
                get { return this.columnCOD_ENTITE_8; }
            }
            public global::System.Data.DataColumn COD_ENTITE_9Column {
                get { return this.columnCOD_ENTITE_9; }
            }
            public global::System.Data.DataColumn COD_ENTITE_10Column {
                get { return this.columnCOD_ENTITE_10; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_1Column {
                get { return this.columnDONNEE_PARAM_1; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_2Column {
                get { return this.columnDONNEE_PARAM_2; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_3Column {
                get { return this.columnDONNEE_PARAM_3; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_4Column {
                get { return this.columnDONNEE_PARAM_4; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_5Column {
                get { return this.columnDONNEE_PARAM_5; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_6Column {
                get { return this.columnDONNEE_PARAM_6; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_7Column {
                get { return this.columnDONNEE_PARAM_7; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_8Column {
                get { return this.columnDONNEE_PARAM_8; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_9Column {
                get { return this.columnDONNEE_PARAM_9; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_10Column {
                get { return this.columnDONNEE_PARAM_10; }
            }
            public global::System.Data.DataColumn MEMO_TACHEColumn {
                get { return this.columnMEMO_TACHE; }
            }
            public global::System.Data.DataColumn SUP_TACHE_A_CALERColumn {
                get { return this.columnSUP_TACHE_A_CALER; }
            }
            public global::System.Data.DataColumn SUP_COD_CALENDRIERColumn {
                get { return this.columnSUP_COD_CALENDRIER; }
            }
            public global::System.Data.DataColumn METHODE_CALC_DUREE_RESTANTEColumn {
                get { return this.columnMETHODE_CALC_DUREE_RESTANTE; }
            }
            public global::System.Data.DataColumn QTE_REALISEEColumn {
                get { return this.columnQTE_REALISEE; }
            }
            public global::System.Data.DataColumn SUP_A_CONTROLERColumn {
                get { return this.columnSUP_A_CONTROLER; }
            }
            public global::System.Data.DataColumn FLAG_TACHE_COMMENCEEColumn {
                get { return this.columnFLAG_TACHE_COMMENCEE; }
            }
            public global::System.Data.DataColumn FLAG_TACHE_TERMINEEColumn {
                get { return this.columnFLAG_TACHE_TERMINEE; }
            }
            public global::System.Data.DataColumn METHODE_SAISIE_TEMPSColumn {
                get { return this.columnMETHODE_SAISIE_TEMPS; }
            }
            public global::System.Data.DataColumn DUREE_ARRETS_REGLAGE_REALISEEColumn {
                get { return this.columnDUREE_ARRETS_REGLAGE_REALISEE; }
            }
            public global::System.Data.DataColumn QTE_NON_CONFORMEColumn {
                get { return this.columnQTE_NON_CONFORME; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_TACHE_INITIALEColumn {
                get { return this.columnDATE_DEBUT_TACHE_INITIALE; }
            }
            public global::System.Data.DataColumn DATE_FIN_TACHE_INITIALEColumn {
                get { return this.columnDATE_FIN_TACHE_INITIALE; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_TACHE_DECLAREEColumn {
                get { return this.columnDATE_DEBUT_TACHE_DECLAREE; }
            }
            public global::System.Data.DataColumn DATE_FIN_TACHE_DECLAREEColumn {
                get { return this.columnDATE_FIN_TACHE_DECLAREE; }
            }
            public global::System.Data.DataColumn ID_REFERENCE_ALERTEColumn {
                get { return this.columnID_REFERENCE_ALERTE; }
            }
            public global::System.Data.DataColumn DATE_MISE_A_JOURColumn {
                get { return this.columnDATE_MISE_A_JOUR; }
            }
            public global::System.Data.DataColumn POURC_GACHE_VARIABLEColumn {
                get { return this.columnPOURC_GACHE_VARIABLE; }
            }
            public global::System.Data.DataColumn NB_UAPR_PAR_UOPEColumn {
                get { return this.columnNB_UAPR_PAR_UOPE; }
            }
            public global::System.Data.DataColumn NB_UCAD_PAR_UOPEColumn {
                get { return this.columnNB_UCAD_PAR_UOPE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHERow this[int index] {
                get { return ((TACHERow)(this.Rows[index])); }
            }

            public event TACHERowChangeEventHandler TACHERowChanging;
            public event TACHERowChangeEventHandler TACHERowChanged;
            public event TACHERowChangeEventHandler TACHERowDeleting;
            public event TACHERowChangeEventHandler TACHERowDeleted;

            public void AddTACHERow(TACHERow row) {
                this.Rows.Add(row);
            }

            public TACHERow FindByID_TACHE(long ID_TACHE) {
                return ((TACHERow)(this.Rows.Find(new object[] {
                            ID_TACHE})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHEDataTable cln = ((TACHEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHEDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_TACHE_ERP = base.Columns["ID_TACHE_ERP"];
                this.columnLIB_TACHE = base.Columns["LIB_TACHE"];
                this.columnDATE_DEBUT_TACHE = base.Columns["DATE_DEBUT_TACHE"];
                this.columnDATE_FIN_TACHE = base.Columns["DATE_FIN_TACHE"];
                this.columnQTE_PREVUE = base.Columns["QTE_PREVUE"];
                this.columnFLAG_SAISIE_DU_REALISE = base.Columns["FLAG_SAISIE_DU_REALISE"];
                this.columnDEGRE_AVANCEMENT = base.Columns["DEGRE_AVANCEMENT"];
                this.columnFLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = base.Columns["FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE"];
                this.columnDUREE_REGLAGE_PREVUE = base.Columns["DUREE_REGLAGE_PREVUE"];
                this.columnDUREE_REGLAGE_REALISEE = base.Columns["DUREE_REGLAGE_REALISEE"];
                this.columnFLAG_REGLAGE_REALISE_TERMINE = base.Columns["FLAG_REGLAGE_REALISE_TERMINE"];
                this.columnDUREE_REGLAGE_PLANIFIEE = base.Columns["DUREE_REGLAGE_PLANIFIEE"];
                this.columnFLAG_IMPOSE_DUREE_PASSAGE_PREVUE = base.Columns["FLAG_IMPOSE_DUREE_PASSAGE_PREVUE"];
                this.columnDUREE_PASSAGE_PREVUE = base.Columns["DUREE_PASSAGE_PREVUE"];
                this.columnDUREE_PASSAGE_REALISEE = base.Columns["DUREE_PASSAGE_REALISEE"];
                this.columnDUREE_ARRETS_REALISEE = base.Columns["DUREE_ARRETS_REALISEE"];
                this.columnDUREE_PASSAGE_PLANIFIEE = base.Columns["DUREE_PASSAGE_PLANIFIEE"];
                this.columnDUREE_TACHE_PREVUE = base.Columns["DUREE_TACHE_PREVUE"];
                this.columnDUREE_TACHE_REALISEE = base.Columns["DUREE_TACHE_REALISEE"];
                this.columnDUREE_TACHE_PLANIFIEE = base.Columns["DUREE_TACHE_PLANIFIEE"];
                this.columnCOD_GROUPE_RESSOURCE = base.Columns["COD_GROUPE_RESSOURCE"];
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnCOD_ACTIVITE = base.Columns["COD_ACTIVITE"];
                this.columnFLAG_TACHE_A_PLANIFIER = base.Columns["FLAG_TACHE_A_PLANIFIER"];
                this.columnFLAG_TACHE_VERROUILLEE = base.Columns["FLAG_TACHE_VERROUILLEE"];
                this.columnDATE_DEBUT_PLUS_TOT_SAISIE = base.Columns["DATE_DEBUT_PLUS_TOT_SAISIE"];
                this.columnDATE_DEBUT_PLUS_TOT_MARQUEURS = base.Columns["DATE_DEBUT_PLUS_TOT_MARQUEURS"];
                this.columnDATE_DEBUT_PLUS_TOT_CALCULEE = base.Columns["DATE_DEBUT_PLUS_TOT_CALCULEE"];
                this.columnDATE_DEBUT_PLUS_TOT_REELLE = base.Columns["DATE_DEBUT_PLUS_TOT_REELLE"];
                this.columnDATE_FIN_PLUS_TARD_SAISIE = base.Columns["DATE_FIN_PLUS_TARD_SAISIE"];
                this.columnDATE_FIN_PLUS_TARD_CALCULEE = base.Columns["DATE_FIN_PLUS_TARD_CALCULEE"];
                this.columnDATE_FIN_AU_PLUS_TARD_REELLE = base.Columns["DATE_FIN_AU_PLUS_TARD_REELLE"];
                this.columnNUM_ALERTE_TACHE = base.Columns["NUM_ALERTE_TACHE"];
                this.columnNUM_ALERTE_CYCLE = base.Columns["NUM_ALERTE_CYCLE"];
                this.columnNUM_ALERTE_MARQUEURS = base.Columns["NUM_ALERTE_MARQUEURS"];
                this.columnNUM_ALERTE_MANUELLE = base.Columns["NUM_ALERTE_MANUELLE"];
                this.columnLIB_ALERTE_MANUELLE = base.Columns["LIB_ALERTE_MANUELLE"];
                this.columnLIB_ALERTE_COMMENTAIRE = base.Columns["LIB_ALERTE_COMMENTAIRE"];
                this.columnCOD_ENTITE_1 = base.Columns["COD_ENTITE_1"];
                this.columnCOD_ENTITE_2 = base.Columns["COD_ENTITE_2"];
                this.columnCOD_ENTITE_3 = base.Columns["COD_ENTITE_3"];
                this.columnCOD_ENTITE_4 = base.Columns["COD_ENTITE_4"];
                this.columnCOD_ENTITE_5 = base.Columns["COD_ENTITE_5"];
                this.columnCOD_ENTITE_6 = base.Columns["COD_ENTITE_6"];
                this.columnCOD_ENTITE_7 = base.Columns["COD_ENTITE_7"];
                this.columnCOD_ENTITE_8 = base.Columns["COD_ENTITE_8"];
                this.columnCOD_ENTITE_9 = base.Columns["COD_ENTITE_9"];
                this.columnCOD_ENTITE_10 = base.Columns["COD_ENTITE_10"];
                this.columnDONNEE_PARAM_1 = base.Columns["DONNEE_PARAM_1"];
                this.columnDONNEE_PARAM_2 = base.Columns["DONNEE_PARAM_2"];
                this.columnDONNEE_PARAM_3 = base.Columns["DONNEE_PARAM_3"];
                this.columnDONNEE_PARAM_4 = base.Columns["DONNEE_PARAM_4"];
                this.columnDONNEE_PARAM_5 = base.Columns["DONNEE_PARAM_5"];
                this.columnDONNEE_PARAM_6 = base.Columns["DONNEE_PARAM_6"];
                this.columnDONNEE_PARAM_7 = base.Columns["DONNEE_PARAM_7"];
                this.columnDONNEE_PARAM_8 = base.Columns["DONNEE_PARAM_8"];
                this.columnDONNEE_PARAM_9 = base.Columns["DONNEE_PARAM_9"];
                this.columnDONNEE_PARAM_10 = base.Columns["DONNEE_PARAM_10"];
                this.columnMEMO_TACHE = base.Columns["MEMO_TACHE"];
                this.columnSUP_TACHE_A_CALER = base.Columns["SUP_TACHE_A_CALER"];
                this.columnSUP_COD_CALENDRIER = base.Columns["SUP_COD_CALENDRIER"];
                this.columnMETHODE_CALC_DUREE_RESTANTE = base.Columns["METHODE_CALC_DUREE_RESTANTE"];
                this.columnQTE_REALISEE = base.Columns["QTE_REALISEE"];
                this.columnSUP_A_CONTROLER = base.Columns["SUP_A_CONTROLER"];
                this.columnFLAG_TACHE_COMMENCEE = base.Columns["FLAG_TACHE_COMMENCEE"];
                this.columnFLAG_TACHE_TERMINEE = base.Columns["FLAG_TACHE_TERMINEE"];
                this.columnMETHODE_SAISIE_TEMPS = base.Columns["METHODE_SAISIE_TEMPS"];
                this.columnDUREE_ARRETS_REGLAGE_REALISEE = base.Columns["DUREE_ARRETS_REGLAGE_REALISEE"];
                this.columnQTE_NON_CONFORME = base.Columns["QTE_NON_CONFORME"];
                this.columnDATE_DEBUT_TACHE_INITIALE = base.Columns["DATE_DEBUT_TACHE_INITIALE"];
                this.columnDATE_FIN_TACHE_INITIALE = base.Columns["DATE_FIN_TACHE_INITIALE"];
                this.columnDATE_DEBUT_TACHE_DECLAREE = base.Columns["DATE_DEBUT_TACHE_DECLAREE"];
                this.columnDATE_FIN_TACHE_DECLAREE = base.Columns["DATE_FIN_TACHE_DECLAREE"];
                this.columnID_REFERENCE_ALERTE = base.Columns["ID_REFERENCE_ALERTE"];
                this.columnDATE_MISE_A_JOUR = base.Columns["DATE_MISE_A_JOUR"];
                this.columnPOURC_GACHE_VARIABLE = base.Columns["POURC_GACHE_VARIABLE"];
                this.columnNB_UAPR_PAR_UOPE = base.Columns["NB_UAPR_PAR_UOPE"];
                this.columnNB_UCAD_PAR_UOPE = base.Columns["NB_UCAD_PAR_UOPE"];
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TACHERowDeleted != null)) {
                    this.TACHERowDeleted(this, new TACHERowChangeEvent(((TACHERow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TACHERowDeleting != null)) {
                    this.TACHERowDeleting(this, new TACHERowChangeEvent(((TACHERow)(e.Row)), e.Action));
                }
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_ALERTESDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_ALERTESRow> {

            private global::System.Data.DataColumn columnID_ALERTE;
            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_CLASSE_ALERTE;
            private global::System.Data.DataColumn columnID_FAMILLE_ALERTE;
            private global::System.Data.DataColumn columnNUM_ALERTE;
            private global::System.Data.DataColumn columnID_REFERENCE;
            private global::System.Data.DataColumn columnFLAG_ACTIVE;
            private global::System.Data.DataColumn columnFLAG_ALERTE_ACQUITTEE;
            private global::System.Data.DataColumn columnFLAG_ALERTE_ACQUITTEE_PERMANENT;
            private global::System.Data.DataColumn columnDATE_ACQUITTEMENT;
            private global::System.Data.DataColumn columnID_USER_ACQUITTEMENT;
            private global::System.Data.DataColumn columnDATE_DEBUT_TACHE_ALERTE;
            private global::System.Data.DataColumn columnDATE_FIN_TACHE_ALERTE;
            private global::System.Data.DataColumn columnDATE_CREATION;
            private global::System.Data.DataColumn columnDATE_MISE_A_JOUR;

            public TACHE_ALERTESDataTable() {
                this.TableName = "TACHE_ALERTES";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_ALERTEColumn {
                get { return this.columnID_ALERTE; }
            }
            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn ID_CLASSE_ALERTEColumn {
                get { return this.columnID_CLASSE_ALERTE; }
            }
            public global::System.Data.DataColumn ID_FAMILLE_ALERTEColumn {
                get { return this.columnID_FAMILLE_ALERTE; }
            }
            public global::System.Data.DataColumn NUM_ALERTEColumn {
                get { return this.columnNUM_ALERTE; }
            }
            public global::System.Data.DataColumn ID_REFERENCEColumn {
                get { return this.columnID_REFERENCE; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVEColumn {
                get { return this.columnFLAG_ACTIVE; }
            }
            public global::System.Data.DataColumn FLAG_ALERTE_ACQUITTEEColumn {
                get { return this.columnFLAG_ALERTE_ACQUITTEE; }
            }
            public global::System.Data.DataColumn FLAG_ALERTE_ACQUITTEE_PERMANENTColumn {
                get { return this.columnFLAG_ALERTE_ACQUITTEE_PERMANENT; }
            }
            public global::System.Data.DataColumn DATE_ACQUITTEMENTColumn {
                get { return this.columnDATE_ACQUITTEMENT; }
            }
            public global::System.Data.DataColumn ID_USER_ACQUITTEMENTColumn {
                get { return this.columnID_USER_ACQUITTEMENT; }
            }
            public global::System.Data.DataColumn DATE_DEBUT_TACHE_ALERTEColumn {
                get { return this.columnDATE_DEBUT_TACHE_ALERTE; }
            }
            public global::System.Data.DataColumn DATE_FIN_TACHE_ALERTEColumn {
                get { return this.columnDATE_FIN_TACHE_ALERTE; }
            }
            public global::System.Data.DataColumn DATE_CREATIONColumn {
                get { return this.columnDATE_CREATION; }
            }
            public global::System.Data.DataColumn DATE_MISE_A_JOURColumn {
                get { return this.columnDATE_MISE_A_JOUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_ALERTESRow this[int index] {
                get { return ((TACHE_ALERTESRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_ALERTESRow> GetEnumerator() {
                foreach (TACHE_ALERTESRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_ALERTESRow(TACHE_ALERTESRow row) {
                this.Rows.Add(row);
            }

            public TACHE_ALERTESRow FindByID_ALERTE(long ID_ALERTE) {
                return ((TACHE_ALERTESRow)(this.Rows.Find(new object[] {
                            ID_ALERTE})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_ALERTESDataTable cln = ((TACHE_ALERTESDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_ALERTESDataTable();
            }

            internal void InitVars() {
                this.columnID_ALERTE = base.Columns["ID_ALERTE"];
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_CLASSE_ALERTE = base.Columns["ID_CLASSE_ALERTE"];
                this.columnID_FAMILLE_ALERTE = base.Columns["ID_FAMILLE_ALERTE"];
                this.columnNUM_ALERTE = base.Columns["NUM_ALERTE"];
                this.columnID_REFERENCE = base.Columns["ID_REFERENCE"];
                this.columnFLAG_ACTIVE = base.Columns["FLAG_ACTIVE"];
                this.columnFLAG_ALERTE_ACQUITTEE = base.Columns["FLAG_ALERTE_ACQUITTEE"];
                this.columnFLAG_ALERTE_ACQUITTEE_PERMANENT = base.Columns["FLAG_ALERTE_ACQUITTEE_PERMANENT"];
                this.columnDATE_ACQUITTEMENT = base.Columns["DATE_ACQUITTEMENT"];
                this.columnID_USER_ACQUITTEMENT = base.Columns["ID_USER_ACQUITTEMENT"];
                this.columnDATE_DEBUT_TACHE_ALERTE = base.Columns["DATE_DEBUT_TACHE_ALERTE"];
                this.columnDATE_FIN_TACHE_ALERTE = base.Columns["DATE_FIN_TACHE_ALERTE"];
                this.columnDATE_CREATION = base.Columns["DATE_CREATION"];
                this.columnDATE_MISE_A_JOUR = base.Columns["DATE_MISE_A_JOUR"];
            }

            private void InitClass() {
                this.columnID_ALERTE = new global::System.Data.DataColumn("ID_ALERTE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_ALERTE);
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_CLASSE_ALERTE = new global::System.Data.DataColumn("ID_CLASSE_ALERTE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_CLASSE_ALERTE);
                this.columnID_FAMILLE_ALERTE = new global::System.Data.DataColumn("ID_FAMILLE_ALERTE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_FAMILLE_ALERTE);
                this.columnNUM_ALERTE = new global::System.Data.DataColumn("NUM_ALERTE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE);
                this.columnID_REFERENCE = new global::System.Data.DataColumn("ID_REFERENCE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_REFERENCE);
                this.columnFLAG_ACTIVE = new global::System.Data.DataColumn("FLAG_ACTIVE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE);
                this.columnFLAG_ALERTE_ACQUITTEE = new global::System.Data.DataColumn("FLAG_ALERTE_ACQUITTEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ALERTE_ACQUITTEE);
                this.columnFLAG_ALERTE_ACQUITTEE_PERMANENT = new global::System.Data.DataColumn("FLAG_ALERTE_ACQUITTEE_PERMANENT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ALERTE_ACQUITTEE_PERMANENT);
                this.columnDATE_ACQUITTEMENT = new global::System.Data.DataColumn("DATE_ACQUITTEMENT", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_ACQUITTEMENT);
                this.columnID_USER_ACQUITTEMENT = new global::System.Data.DataColumn("ID_USER_ACQUITTEMENT", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER_ACQUITTEMENT);
                this.columnDATE_DEBUT_TACHE_ALERTE = new global::System.Data.DataColumn("DATE_DEBUT_TACHE_ALERTE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_TACHE_ALERTE);
                this.columnDATE_FIN_TACHE_ALERTE = new global::System.Data.DataColumn("DATE_FIN_TACHE_ALERTE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_TACHE_ALERTE);
                this.columnDATE_CREATION = new global::System.Data.DataColumn("DATE_CREATION", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_CREATION);
                this.columnDATE_MISE_A_JOUR = new global::System.Data.DataColumn("DATE_MISE_A_JOUR", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_MISE_A_JOUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_ALERTE}, true));
                this.columnID_ALERTE.AllowDBNull = false;
                this.columnID_TACHE.AllowDBNull = false;
            }

            public TACHE_ALERTESRow NewTACHE_ALERTESRow() {
                return ((TACHE_ALERTESRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_ALERTESRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_ALERTESRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_MARQUEURDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_MARQUEURRow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnNUM_MARQUEUR;
            private global::System.Data.DataColumn columnFLAG_ACTIF;
            private global::System.Data.DataColumn columnNUM_ETAT;
            private global::System.Data.DataColumn columnNUM_ALERTE_MARQUEUR;
            private global::System.Data.DataColumn columnDATE_RECEPTION_PREVUE;
            private global::System.Data.DataColumn columnDATE_RECEPTION_EFFECTIVE;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT;
            private global::System.Data.DataColumn columnMEMO_MARQUEUR;
            private global::System.Data.DataColumn columnDONNEE_PARAM_1;
            private global::System.Data.DataColumn columnDONNEE_PARAM_2;
            private global::System.Data.DataColumn columnDONNEE_PARAM_3;
            private global::System.Data.DataColumn columnDONNEE_PARAM_4;
            private global::System.Data.DataColumn columnDONNEE_PARAM_5;
            private global::System.Data.DataColumn columnDONNEE_PARAM_6;
            private global::System.Data.DataColumn columnDONNEE_PARAM_7;
            private global::System.Data.DataColumn columnDONNEE_PARAM_8;
            private global::System.Data.DataColumn columnDONNEE_PARAM_9;
            private global::System.Data.DataColumn columnDONNEE_PARAM_10;

            public TACHE_MARQUEURDataTable() {
                this.TableName = "TACHE_MARQUEUR";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn NUM_MARQUEURColumn {
                get { return this.columnNUM_MARQUEUR; }
            }
            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.columnFLAG_ACTIF; }
            }
            public global::System.Data.DataColumn NUM_ETATColumn {
                get { return this.columnNUM_ETAT; }
            }
            public global::System.Data.DataColumn NUM_ALERTE_MARQUEURColumn {
                get { return this.columnNUM_ALERTE_MARQUEUR; }
            }
            public global::System.Data.DataColumn DATE_RECEPTION_PREVUEColumn {
                get { return this.columnDATE_RECEPTION_PREVUE; }
            }
            public global::System.Data.DataColumn DATE_RECEPTION_EFFECTIVEColumn {
                get { return this.columnDATE_RECEPTION_EFFECTIVE; }
            }
            public global::System.Data.DataColumn RECEPTION_ELEMENTColumn {
                get { return this.columnRECEPTION_ELEMENT; }
            }
            public global::System.Data.DataColumn MEMO_MARQUEURColumn {
                get { return this.columnMEMO_MARQUEUR; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_1Column {
                get { return this.columnDONNEE_PARAM_1; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_2Column {
                get { return this.columnDONNEE_PARAM_2; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_3Column {
                get { return this.columnDONNEE_PARAM_3; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_4Column {
                get { return this.columnDONNEE_PARAM_4; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_5Column {
                get { return this.columnDONNEE_PARAM_5; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_6Column {
                get { return this.columnDONNEE_PARAM_6; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_7Column {
                get { return this.columnDONNEE_PARAM_7; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_8Column {
                get { return this.columnDONNEE_PARAM_8; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_9Column {
                get { return this.columnDONNEE_PARAM_9; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_10Column {
                get { return this.columnDONNEE_PARAM_10; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_MARQUEURRow this[int index] {
                get { return ((TACHE_MARQUEURRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_MARQUEURRow> GetEnumerator() {
                foreach (TACHE_MARQUEURRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_MARQUEURRow(TACHE_MARQUEURRow row) {
                this.Rows.Add(row);
            }

            public TACHE_MARQUEURRow FindByID_TACHENUM_MARQUEUR(long ID_TACHE, short NUM_MARQUEUR) {
                return ((TACHE_MARQUEURRow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            NUM_MARQUEUR})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_MARQUEURDataTable cln = ((TACHE_MARQUEURDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_MARQUEURDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnNUM_MARQUEUR = base.Columns["NUM_MARQUEUR"];
                this.columnFLAG_ACTIF = base.Columns["FLAG_ACTIF"];
                this.columnNUM_ETAT = base.Columns["NUM_ETAT"];
                this.columnNUM_ALERTE_MARQUEUR = base.Columns["NUM_ALERTE_MARQUEUR"];
                this.columnDATE_RECEPTION_PREVUE = base.Columns["DATE_RECEPTION_PREVUE"];
                this.columnDATE_RECEPTION_EFFECTIVE = base.Columns["DATE_RECEPTION_EFFECTIVE"];
                this.columnRECEPTION_ELEMENT = base.Columns["RECEPTION_ELEMENT"];
                this.columnMEMO_MARQUEUR = base.Columns["MEMO_MARQUEUR"];
                this.columnDONNEE_PARAM_1 = base.Columns["DONNEE_PARAM_1"];
                this.columnDONNEE_PARAM_2 = base.Columns["DONNEE_PARAM_2"];
                this.columnDONNEE_PARAM_3 = base.Columns["DONNEE_PARAM_3"];
                this.columnDONNEE_PARAM_4 = base.Columns["DONNEE_PARAM_4"];
                this.columnDONNEE_PARAM_5 = base.Columns["DONNEE_PARAM_5"];
                this.columnDONNEE_PARAM_6 = base.Columns["DONNEE_PARAM_6"];
                this.columnDONNEE_PARAM_7 = base.Columns["DONNEE_PARAM_7"];
                this.columnDONNEE_PARAM_8 = base.Columns["DONNEE_PARAM_8"];
                this.columnDONNEE_PARAM_9 = base.Columns["DONNEE_PARAM_9"];
                this.columnDONNEE_PARAM_10 = base.Columns["DONNEE_PARAM_10"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnNUM_MARQUEUR = new global::System.Data.DataColumn("NUM_MARQUEUR", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_MARQUEUR);
                this.columnFLAG_ACTIF = new global::System.Data.DataColumn("FLAG_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIF);
                this.columnNUM_ETAT = new global::System.Data.DataColumn("NUM_ETAT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ETAT);
                this.columnNUM_ALERTE_MARQUEUR = new global::System.Data.DataColumn("NUM_ALERTE_MARQUEUR", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE_MARQUEUR);
                this.columnDATE_RECEPTION_PREVUE = new global::System.Data.DataColumn("DATE_RECEPTION_PREVUE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_RECEPTION_PREVUE);
                this.columnDATE_RECEPTION_EFFECTIVE = new global::System.Data.DataColumn("DATE_RECEPTION_EFFECTIVE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_RECEPTION_EFFECTIVE);
                this.columnRECEPTION_ELEMENT = new global::System.Data.DataColumn("RECEPTION_ELEMENT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT);
                this.columnMEMO_MARQUEUR = new global::System.Data.DataColumn("MEMO_MARQUEUR", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMEMO_MARQUEUR);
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
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnNUM_MARQUEUR}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnNUM_MARQUEUR.AllowDBNull = false;
            }

            public TACHE_MARQUEURRow NewTACHE_MARQUEURRow() {
                return ((TACHE_MARQUEURRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_MARQUEURRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_MARQUEURRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_INFO_PROCESSDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_INFO_PROCESSRow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnNUM_INFO_PROCESS;
            private global::System.Data.DataColumn columnDONNEE_PARAM_1;
            private global::System.Data.DataColumn columnDONNEE_PARAM_2;
            private global::System.Data.DataColumn columnDONNEE_PARAM_3;
            private global::System.Data.DataColumn columnDONNEE_PARAM_4;
            private global::System.Data.DataColumn columnDONNEE_PARAM_5;
            private global::System.Data.DataColumn columnDONNEE_PARAM_6;
            private global::System.Data.DataColumn columnDONNEE_PARAM_7;
            private global::System.Data.DataColumn columnDONNEE_PARAM_8;
            private global::System.Data.DataColumn columnDONNEE_PARAM_9;
            private global::System.Data.DataColumn columnDONNEE_PARAM_10;

            public TACHE_INFO_PROCESSDataTable() {
                this.TableName = "TACHE_INFO_PROCESS";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn NUM_INFO_PROCESSColumn {
                get { return this.columnNUM_INFO_PROCESS; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_1Column {
                get { return this.columnDONNEE_PARAM_1; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_2Column {
                get { return this.columnDONNEE_PARAM_2; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_3Column {
                get { return this.columnDONNEE_PARAM_3; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_4Column {
                get { return this.columnDONNEE_PARAM_4; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_5Column {
                get { return this.columnDONNEE_PARAM_5; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_6Column {
                get { return this.columnDONNEE_PARAM_6; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_7Column {
                get { return this.columnDONNEE_PARAM_7; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_8Column {
                get { return this.columnDONNEE_PARAM_8; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_9Column {
                get { return this.columnDONNEE_PARAM_9; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_10Column {
                get { return this.columnDONNEE_PARAM_10; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_INFO_PROCESSRow this[int index] {
                get { return ((TACHE_INFO_PROCESSRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_INFO_PROCESSRow> GetEnumerator() {
                foreach (TACHE_INFO_PROCESSRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_INFO_PROCESSRow(TACHE_INFO_PROCESSRow row) {
                this.Rows.Add(row);
            }

            public TACHE_INFO_PROCESSRow FindByID_TACHENUM_INFO_PROCESS(long ID_TACHE, short NUM_INFO_PROCESS) {
                return ((TACHE_INFO_PROCESSRow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            NUM_INFO_PROCESS})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_INFO_PROCESSDataTable cln = ((TACHE_INFO_PROCESSDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_INFO_PROCESSDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnNUM_INFO_PROCESS = base.Columns["NUM_INFO_PROCESS"];
                this.columnDONNEE_PARAM_1 = base.Columns["DONNEE_PARAM_1"];
                this.columnDONNEE_PARAM_2 = base.Columns["DONNEE_PARAM_2"];
                this.columnDONNEE_PARAM_3 = base.Columns["DONNEE_PARAM_3"];
                this.columnDONNEE_PARAM_4 = base.Columns["DONNEE_PARAM_4"];
                this.columnDONNEE_PARAM_5 = base.Columns["DONNEE_PARAM_5"];
                this.columnDONNEE_PARAM_6 = base.Columns["DONNEE_PARAM_6"];
                this.columnDONNEE_PARAM_7 = base.Columns["DONNEE_PARAM_7"];
                this.columnDONNEE_PARAM_8 = base.Columns["DONNEE_PARAM_8"];
                this.columnDONNEE_PARAM_9 = base.Columns["DONNEE_PARAM_9"];
                this.columnDONNEE_PARAM_10 = base.Columns["DONNEE_PARAM_10"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnNUM_INFO_PROCESS = new global::System.Data.DataColumn("NUM_INFO_PROCESS", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_INFO_PROCESS);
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
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnNUM_INFO_PROCESS}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnNUM_INFO_PROCESS.AllowDBNull = false;
            }

            public TACHE_INFO_PROCESSRow NewTACHE_INFO_PROCESSRow() {
                return ((TACHE_INFO_PROCESSRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_INFO_PROCESSRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_INFO_PROCESSRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_BESOINDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_BESOINRow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_BESOIN;
            private global::System.Data.DataColumn columnQTE_BESOIN;

            public TACHE_BESOINDataTable() {
                this.TableName = "TACHE_BESOIN";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn ID_BESOINColumn {
                get { return this.columnID_BESOIN; }
            }
            public global::System.Data.DataColumn QTE_BESOINColumn {
                get { return this.columnQTE_BESOIN; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_BESOINRow this[int index] {
                get { return ((TACHE_BESOINRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_BESOINRow> GetEnumerator() {
                foreach (TACHE_BESOINRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_BESOINRow(TACHE_BESOINRow row) {
                this.Rows.Add(row);
            }

            public TACHE_BESOINRow FindByID_TACHEID_BESOIN(long ID_TACHE, int ID_BESOIN) {
                return ((TACHE_BESOINRow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            ID_BESOIN})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_BESOINDataTable cln = ((TACHE_BESOINDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_BESOINDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_BESOIN = base.Columns["ID_BESOIN"];
                this.columnQTE_BESOIN = base.Columns["QTE_BESOIN"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_BESOIN = new global::System.Data.DataColumn("ID_BESOIN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_BESOIN);
                this.columnQTE_BESOIN = new global::System.Data.DataColumn("QTE_BESOIN", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQTE_BESOIN);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnID_BESOIN}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnID_BESOIN.AllowDBNull = false;
            }

            public TACHE_BESOINRow NewTACHE_BESOINRow() {
                return ((TACHE_BESOINRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_BESOINRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_BESOINRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_ELEMENT_TECHNIQUEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_ELEMENT_TECHNIQUERow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE;

            public TACHE_ELEMENT_TECHNIQUEDataTable() {
                this.TableName = "TACHE_ELEMENT_TECHNIQUE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUEColumn {
                get { return this.columnNUM_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUEColumn {
                get { return this.columnCOD_ELEMENT_TECHNIQUE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_ELEMENT_TECHNIQUERow this[int index] {
                get { return ((TACHE_ELEMENT_TECHNIQUERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_ELEMENT_TECHNIQUERow> GetEnumerator() {
                foreach (TACHE_ELEMENT_TECHNIQUERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_ELEMENT_TECHNIQUERow(TACHE_ELEMENT_TECHNIQUERow row) {
                this.Rows.Add(row);
            }

            public TACHE_ELEMENT_TECHNIQUERow FindByID_TACHENUM_ELEMENT_TECHNIQUE(long ID_TACHE, short NUM_ELEMENT_TECHNIQUE) {
                return ((TACHE_ELEMENT_TECHNIQUERow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            NUM_ELEMENT_TECHNIQUE})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_ELEMENT_TECHNIQUEDataTable cln = ((TACHE_ELEMENT_TECHNIQUEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_ELEMENT_TECHNIQUEDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnNUM_ELEMENT_TECHNIQUE = base.Columns["NUM_ELEMENT_TECHNIQUE"];
                this.columnCOD_ELEMENT_TECHNIQUE = base.Columns["COD_ELEMENT_TECHNIQUE"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnNUM_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE);
                this.columnCOD_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnNUM_ELEMENT_TECHNIQUE}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnNUM_ELEMENT_TECHNIQUE.AllowDBNull = false;
            }

            public TACHE_ELEMENT_TECHNIQUERow NewTACHE_ELEMENT_TECHNIQUERow() {
                return ((TACHE_ELEMENT_TECHNIQUERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_ELEMENT_TECHNIQUERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_ELEMENT_TECHNIQUERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_MEMODataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_MEMORow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_USER;
            private global::System.Data.DataColumn columnTACHE_MEMO_USER;
            private global::System.Data.DataColumn columnFLAG_ALERTE;
            private global::System.Data.DataColumn columnDATE_ALERTE;
            private global::System.Data.DataColumn columnDATE_MODIFICATION;
            private global::System.Data.DataColumn columnDATE_MISE_A_JOUR;

            public TACHE_MEMODataTable() {
                this.TableName = "TACHE_MEMO";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn ID_USERColumn {
                get { return this.columnID_USER; }
            }
            public global::System.Data.DataColumn TACHE_MEMO_USERColumn {
                get { return this.columnTACHE_MEMO_USER; }
            }
            public global::System.Data.DataColumn FLAG_ALERTEColumn {
                get { return this.columnFLAG_ALERTE; }
            }
            public global::System.Data.DataColumn DATE_ALERTEColumn {
                get { return this.columnDATE_ALERTE; }
            }
            public global::System.Data.DataColumn DATE_MODIFICATIONColumn {
                get { return this.columnDATE_MODIFICATION; }
            }
            public global::System.Data.DataColumn DATE_MISE_A_JOURColumn {
                get { return this.columnDATE_MISE_A_JOUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_MEMORow this[int index] {
                get { return ((TACHE_MEMORow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_MEMORow> GetEnumerator() {
                foreach (TACHE_MEMORow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_MEMORow(TACHE_MEMORow row) {
                this.Rows.Add(row);
            }

            public TACHE_MEMORow FindByID_TACHEID_USER(long ID_TACHE, int ID_USER) {
                return ((TACHE_MEMORow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            ID_USER})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_MEMODataTable cln = ((TACHE_MEMODataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_MEMODataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_USER = base.Columns["ID_USER"];
                this.columnTACHE_MEMO_USER = base.Columns["TACHE_MEMO_USER"];
                this.columnFLAG_ALERTE = base.Columns["FLAG_ALERTE"];
                this.columnDATE_ALERTE = base.Columns["DATE_ALERTE"];
                this.columnDATE_MODIFICATION = base.Columns["DATE_MODIFICATION"];
                this.columnDATE_MISE_A_JOUR = base.Columns["DATE_MISE_A_JOUR"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_USER = new global::System.Data.DataColumn("ID_USER", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER);
                this.columnTACHE_MEMO_USER = new global::System.Data.DataColumn("TACHE_MEMO_USER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTACHE_MEMO_USER);
                this.columnFLAG_ALERTE = new global::System.Data.DataColumn("FLAG_ALERTE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ALERTE);
                this.columnDATE_ALERTE = new global::System.Data.DataColumn("DATE_ALERTE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_ALERTE);
                this.columnDATE_MODIFICATION = new global::System.Data.DataColumn("DATE_MODIFICATION", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_MODIFICATION);
                this.columnDATE_MISE_A_JOUR = new global::System.Data.DataColumn("DATE_MISE_A_JOUR", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_MISE_A_JOUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnID_USER}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnID_USER.AllowDBNull = false;
            }

            public TACHE_MEMORow NewTACHE_MEMORow() {
                return ((TACHE_MEMORow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_MEMORow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_MEMORow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_ACTIONDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_ACTIONRow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_TACHE_ERP;
            private global::System.Data.DataColumn columnLIB_TACHE;
            private global::System.Data.DataColumn columnTYPE;
            private global::System.Data.DataColumn columnDATE_ACTION;
            private global::System.Data.DataColumn columnID_USER;

            public TACHE_ACTIONDataTable() {
                this.TableName = "TACHE_ACTION";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn ID_TACHE_ERPColumn {
                get { return this.columnID_TACHE_ERP; }
            }
            public global::System.Data.DataColumn LIB_TACHEColumn {
                get { return this.columnLIB_TACHE; }
            }
            public global::System.Data.DataColumn TYPEColumn {
                get { return this.columnTYPE; }
            }
            public global::System.Data.DataColumn DATE_ACTIONColumn {
                get { return this.columnDATE_ACTION; }
            }
            public global::System.Data.DataColumn ID_USERColumn {
                get { return this.columnID_USER; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_ACTIONRow this[int index] {
                get { return ((TACHE_ACTIONRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_ACTIONRow> GetEnumerator() {
                foreach (TACHE_ACTIONRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_ACTIONDataTable cln = ((TACHE_ACTIONDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_ACTIONDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_TACHE_ERP = base.Columns["ID_TACHE_ERP"];
                this.columnLIB_TACHE = base.Columns["LIB_TACHE"];
                this.columnTYPE = base.Columns["TYPE"];
                this.columnDATE_ACTION = base.Columns["DATE_ACTION"];
                this.columnID_USER = base.Columns["ID_USER"];
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_TACHE_ERP = new global::System.Data.DataColumn("ID_TACHE_ERP", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE_ERP);
                this.columnLIB_TACHE = new global::System.Data.DataColumn("LIB_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_TACHE);
                this.columnTYPE = new global::System.Data.DataColumn("TYPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE);
                this.columnDATE_ACTION = new global::System.Data.DataColumn("DATE_ACTION", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_ACTION);
                this.columnID_USER = new global::System.Data.DataColumn("ID_USER", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER);
            }

            public TACHE_ACTIONRow NewTACHE_ACTIONRow() {
                return ((TACHE_ACTIONRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_ACTIONRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_ACTIONRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHERow : global::System.Data.DataRow {

            private TACHEDataTable tableTACHE;

            internal TACHERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE = ((TACHEDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE.ID_TACHEColumn])); }
                set { this[this.tableTACHE.ID_TACHEColumn] = value; }
            }

            public string ID_TACHE_ERP {
                get { return ((string)(this[this.tableTACHE.ID_TACHE_ERPColumn])); }
                set { this[this.tableTACHE.ID_TACHE_ERPColumn] = value; }
            }

            public string LIB_TACHE {
                get { return ((string)(this[this.tableTACHE.LIB_TACHEColumn])); }
                set { this[this.tableTACHE.LIB_TACHEColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_TACHE {
                get { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_TACHEColumn])); }
                set { this[this.tableTACHE.DATE_DEBUT_TACHEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_TACHE {
                get { return ((global::System.DateTime)(this[this.tableTACHE.DATE_FIN_TACHEColumn])); }
                set { this[this.tableTACHE.DATE_FIN_TACHEColumn] = value; }
            }

            public int QTE_PREVUE {
                get { return ((int)(this[this.tableTACHE.QTE_PREVUEColumn])); }
                set { this[this.tableTACHE.QTE_PREVUEColumn] = value; }
            }

            public bool FLAG_SAISIE_DU_REALISE {
                get { return ((bool)(this[this.tableTACHE.FLAG_SAISIE_DU_REALISEColumn])); }
                set { this[this.tableTACHE.FLAG_SAISIE_DU_REALISEColumn] = value; }
            }

            public short DEGRE_AVANCEMENT {
                get { return ((short)(this[this.tableTACHE.DEGRE_AVANCEMENTColumn])); }
                set { this[this.tableTACHE.DEGRE_AVANCEMENTColumn] = value; }
            }

            public bool FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE {
                get { return ((bool)(this[this.tableTACHE.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEEColumn])); }
                set { this[this.tableTACHE.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEEColumn] = value; }
            }

            public int DUREE_REGLAGE_PREVUE {
                get { return ((int)(this[this.tableTACHE.DUREE_REGLAGE_PREVUEColumn])); }
                set { this[this.tableTACHE.DUREE_REGLAGE_PREVUEColumn] = value; }
            }

            public int DUREE_REGLAGE_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_REGLAGE_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_REGLAGE_REALISEEColumn] = value; }
            }

            public bool FLAG_REGLAGE_REALISE_TERMINE {
                get { return ((bool)(this[this.tableTACHE.FLAG_REGLAGE_REALISE_TERMINEColumn])); }
                set { this[this.tableTACHE.FLAG_REGLAGE_REALISE_TERMINEColumn] = value; }
            }

            public int DUREE_REGLAGE_PLANIFIEE {
                get { return ((int)(this[this.tableTACHE.DUREE_REGLAGE_PLANIFIEEColumn])); }
                set { this[this.tableTACHE.DUREE_REGLAGE_PLANIFIEEColumn] = value; }
            }

            public bool FLAG_IMPOSE_DUREE_PASSAGE_PREVUE {
                get { return ((bool)(this[this.tableTACHE.FLAG_IMPOSE_DUREE_PASSAGE_PREVUEColumn])); }
                set { this[this.tableTACHE.FLAG_IMPOSE_DUREE_PASSAGE_PREVUEColumn] = value; }
            }

            public int DUREE_PASSAGE_PREVUE {
                get { return ((int)(this[this.tableTACHE.DUREE_PASSAGE_PREVUEColumn])); }
                set { this[this.tableTACHE.DUREE_PASSAGE_PREVUEColumn] = value; }
            }

            public int DUREE_PASSAGE_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_PASSAGE_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_PASSAGE_REALISEEColumn] = value; }
            }

            public int DUREE_ARRETS_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_ARRETS_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_ARRETS_REALISEEColumn] = value; }
            }

            public int DUREE_PASSAGE_PLANIFIEE {
                get { return ((int)(this[this.tableTACHE.DUREE_PASSAGE_PLANIFIEEColumn])); }
                set { this[this.tableTACHE.DUREE_PASSAGE_PLANIFIEEColumn] = value; }
            }

            public int DUREE_TACHE_PREVUE {
                get { return ((int)(this[this.tableTACHE.DUREE_TACHE_PREVUEColumn])); }
                set { this[this.tableTACHE.DUREE_TACHE_PREVUEColumn] = value; }
            }

            public int DUREE_TACHE_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_TACHE_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_TACHE_REALISEEColumn] = value; }
            }

            public int DUREE_TACHE_PLANIFIEE {
                get { return ((int)(this[this.tableTACHE.DUREE_TACHE_PLANIFIEEColumn])); }
                set { this[this.tableTACHE.DUREE_TACHE_PLANIFIEEColumn] = value; }
            }

            public string COD_GROUPE_RESSOURCE {
                get { return ((string)(this[this.tableTACHE.COD_GROUPE_RESSOURCEColumn])); }
                set { this[this.tableTACHE.COD_GROUPE_RESSOURCEColumn] = value; }
            }

            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableTACHE.COD_RESSOURCEColumn])); }
                set { this[this.tableTACHE.COD_RESSOURCEColumn] = value; }
            }

            public string COD_ACTIVITE {
                get { return ((string)(this[this.tableTACHE.COD_ACTIVITEColumn])); }
                set { this[this.tableTACHE.COD_ACTIVITEColumn] = value; }
            }

            public bool FLAG_TACHE_A_PLANIFIER {
                get { return ((bool)(this[this.tableTACHE.FLAG_TACHE_A_PLANIFIERColumn])); }
                set { this[this.tableTACHE.FLAG_TACHE_A_PLANIFIERColumn] = value; }
            }

            public bool FLAG_TACHE_VERROUILLEE {
                get { return ((bool)(this[this.tableTACHE.FLAG_TACHE_VERROUILLEEColumn])); }
                set { this[this.tableTACHE.FLAG_TACHE_VERROUILLEEColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_PLUS_TOT_SAISIE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_PLUS_TOT_SAISIE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_PLUS_TOT_MARQUEURS {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_PLUS_TOT_MARQUEURS\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_PLUS_TOT_CALCULEE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_CALCULEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_PLUS_TOT_CALCULEE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_CALCULEEColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_PLUS_TOT_REELLE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_PLUS_TOT_REELLE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_PLUS_TARD_SAISIE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_FIN_PLUS_TARD_SAISIEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN_PLUS_TARD_SAISIE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_FIN_PLUS_TARD_SAISIEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_PLUS_TARD_CALCULEE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_FIN_PLUS_TARD_CALCULEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN_PLUS_TARD_CALCULEE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_FIN_PLUS_TARD_CALCULEEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_AU_PLUS_TARD_REELLE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_FIN_AU_PLUS_TARD_REELLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN_AU_PLUS_TARD_REELLE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_FIN_AU_PLUS_TARD_REELLEColumn] = value; }
            }

            public short NUM_ALERTE_TACHE {
                get { return ((short)(this[this.tableTACHE.NUM_ALERTE_TACHEColumn])); }
                set { this[this.tableTACHE.NUM_ALERTE_TACHEColumn] = value; }
            }

            public short NUM_ALERTE_CYCLE {
                get { return ((short)(this[this.tableTACHE.NUM_ALERTE_CYCLEColumn])); }
                set { this[this.tableTACHE.NUM_ALERTE_CYCLEColumn] = value; }
            }

            public short NUM_ALERTE_MARQUEURS {
                get { return ((short)(this[this.tableTACHE.NUM_ALERTE_MARQUEURSColumn])); }
                set { this[this.tableTACHE.NUM_ALERTE_MARQUEURSColumn] = value; }
            }

            public short NUM_ALERTE_MANUELLE {
                get { return ((short)(this[this.tableTACHE.NUM_ALERTE_MANUELLEColumn])); }
                set { this[this.tableTACHE.NUM_ALERTE_MANUELLEColumn] = value; }
            }

            public string LIB_ALERTE_MANUELLE {
                get { return ((string)(this[this.tableTACHE.LIB_ALERTE_MANUELLEColumn])); }
                set { this[this.tableTACHE.LIB_ALERTE_MANUELLEColumn] = value; }
            }

            public string LIB_ALERTE_COMMENTAIRE {
                get { return ((string)(this[this.tableTACHE.LIB_ALERTE_COMMENTAIREColumn])); }
                set { this[this.tableTACHE.LIB_ALERTE_COMMENTAIREColumn] = value; }
            }

            public string COD_ENTITE_1 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_1Column])); }
                set { this[this.tableTACHE.COD_ENTITE_1Column] = value; }
            }

            public string COD_ENTITE_2 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_2Column])); }
                set { this[this.tableTACHE.COD_ENTITE_2Column] = value; }
            }

            public string COD_ENTITE_3 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_3Column])); }
                set { this[this.tableTACHE.COD_ENTITE_3Column] = value; }
            }

            public string COD_ENTITE_4 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_4Column])); }
                set { this[this.tableTACHE.COD_ENTITE_4Column] = value; }
            }

            public string COD_ENTITE_5 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_5Column])); }
                set { this[this.tableTACHE.COD_ENTITE_5Column] = value; }
            }

            public string COD_ENTITE_6 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_6Column])); }
                set { this[this.tableTACHE.COD_ENTITE_6Column] = value; }
            }

            public string COD_ENTITE_7 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_7Column])); }
                set { this[this.tableTACHE.COD_ENTITE_7Column] = value; }
            }

            public string COD_ENTITE_8 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_8Column])); }
                set { this[this.tableTACHE.COD_ENTITE_8Column] = value; }
            }

            public string COD_ENTITE_9 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_9Column])); }
                set { this[this.tableTACHE.COD_ENTITE_9Column] = value; }
            }

            public string COD_ENTITE_10 {
                get { return ((string)(this[this.tableTACHE.COD_ENTITE_10Column])); }
                set { this[this.tableTACHE.COD_ENTITE_10Column] = value; }
            }

            public string DONNEE_PARAM_1 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_1Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_1Column] = value; }
            }

            public string DONNEE_PARAM_2 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_2Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_2Column] = value; }
            }

            public string DONNEE_PARAM_3 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_3Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_3Column] = value; }
            }

            public string DONNEE_PARAM_4 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_4Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_4Column] = value; }
            }

            public string DONNEE_PARAM_5 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_5Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_5Column] = value; }
            }

            public string DONNEE_PARAM_6 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_6Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_6Column] = value; }
            }

            public string DONNEE_PARAM_7 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_7Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_7Column] = value; }
            }

            public string DONNEE_PARAM_8 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_8Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_8Column] = value; }
            }

            public string DONNEE_PARAM_9 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_9Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_9Column] = value; }
            }

            public string DONNEE_PARAM_10 {
                get { return ((string)(this[this.tableTACHE.DONNEE_PARAM_10Column])); }
                set { this[this.tableTACHE.DONNEE_PARAM_10Column] = value; }
            }

            public string MEMO_TACHE {
                get { return ((string)(this[this.tableTACHE.MEMO_TACHEColumn])); }
                set { this[this.tableTACHE.MEMO_TACHEColumn] = value; }
            }

            public bool SUP_TACHE_A_CALER {
                get {
                    try { return ((bool)(this[this.tableTACHE.SUP_TACHE_A_CALERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_TACHE_A_CALER\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.SUP_TACHE_A_CALERColumn] = value; }
            }

            public string SUP_COD_CALENDRIER {
                get {
                    try { return ((string)(this[this.tableTACHE.SUP_COD_CALENDRIERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_COD_CALENDRIER\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.SUP_COD_CALENDRIERColumn] = value; }
            }

            public short METHODE_CALC_DUREE_RESTANTE {
                get {
                    try { return ((short)(this[this.tableTACHE.METHODE_CALC_DUREE_RESTANTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'METHODE_CALC_DUREE_RESTANTE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.METHODE_CALC_DUREE_RESTANTEColumn] = value; }
            }

            public int QTE_REALISEE {
                get { return ((int)(this[this.tableTACHE.QTE_REALISEEColumn])); }
                set { this[this.tableTACHE.QTE_REALISEEColumn] = value; }
            }

            public float SUP_A_CONTROLER {
                get {
                    try { return ((float)(this[this.tableTACHE.SUP_A_CONTROLERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_A_CONTROLER\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.SUP_A_CONTROLERColumn] = value; }
            }

            public bool FLAG_TACHE_COMMENCEE {
                get { return ((bool)(this[this.tableTACHE.FLAG_TACHE_COMMENCEEColumn])); }
                set { this[this.tableTACHE.FLAG_TACHE_COMMENCEEColumn] = value; }
            }

            public bool FLAG_TACHE_TERMINEE {
                get { return ((bool)(this[this.tableTACHE.FLAG_TACHE_TERMINEEColumn])); }
                set { this[this.tableTACHE.FLAG_TACHE_TERMINEEColumn] = value; }
            }

            public byte METHODE_SAISIE_TEMPS {
                get { return ((byte)(this[this.tableTACHE.METHODE_SAISIE_TEMPSColumn])); }
                set { this[this.tableTACHE.METHODE_SAISIE_TEMPSColumn] = value; }
            }

            public int DUREE_ARRETS_REGLAGE_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_ARRETS_REGLAGE_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_ARRETS_REGLAGE_REALISEEColumn] = value; }
            }

            public int QTE_NON_CONFORME {
                get { return ((int)(this[this.tableTACHE.QTE_NON_CONFORMEColumn])); }
                set { this[this.tableTACHE.QTE_NON_CONFORMEColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_TACHE_INITIALE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_TACHE_INITIALEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_TACHE_INITIALE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_DEBUT_TACHE_INITIALEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_TACHE_INITIALE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_FIN_TACHE_INITIALEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN_TACHE_INITIALE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_FIN_TACHE_INITIALEColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_TACHE_DECLAREE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_DEBUT_TACHE_DECLAREEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_TACHE_DECLAREE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_DEBUT_TACHE_DECLAREEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_TACHE_DECLAREE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_FIN_TACHE_DECLAREEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN_TACHE_DECLAREE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_FIN_TACHE_DECLAREEColumn] = value; }
            }

            public int ID_REFERENCE_ALERTE {
                get { return ((int)(this[this.tableTACHE.ID_REFERENCE_ALERTEColumn])); }
                set { this[this.tableTACHE.ID_REFERENCE_ALERTEColumn] = value; }
            }

            public global::System.DateTime DATE_MISE_A_JOUR {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE.DATE_MISE_A_JOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_MISE_A_JOUR\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.DATE_MISE_A_JOURColumn] = value; }
            }

            public decimal POURC_GACHE_VARIABLE {
                get { return ((decimal)(this[this.tableTACHE.POURC_GACHE_VARIABLEColumn])); }
                set { this[this.tableTACHE.POURC_GACHE_VARIABLEColumn] = value; }
            }

            public decimal NB_UAPR_PAR_UOPE {
                get { return ((decimal)(this[this.tableTACHE.NB_UAPR_PAR_UOPEColumn])); }
                set { this[this.tableTACHE.NB_UAPR_PAR_UOPEColumn] = value; }
            }

            public decimal NB_UCAD_PAR_UOPE {
                get { return ((decimal)(this[this.tableTACHE.NB_UCAD_PAR_UOPEColumn])); }
                set { this[this.tableTACHE.NB_UCAD_PAR_UOPEColumn] = value; }
            }

            public bool IsDATE_DEBUT_PLUS_TOT_SAISIENull() { return this.IsNull(this.tableTACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn); }
            public void SetDATE_DEBUT_PLUS_TOT_SAISIENull() { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull() { return this.IsNull(this.tableTACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn); }
            public void SetDATE_DEBUT_PLUS_TOT_MARQUEURSNull() { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_DEBUT_PLUS_TOT_CALCULEENull() { return this.IsNull(this.tableTACHE.DATE_DEBUT_PLUS_TOT_CALCULEEColumn); }
            public void SetDATE_DEBUT_PLUS_TOT_CALCULEENull() { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_CALCULEEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_DEBUT_PLUS_TOT_REELLENull() { return this.IsNull(this.tableTACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn); }
            public void SetDATE_DEBUT_PLUS_TOT_REELLENull() { this[this.tableTACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FIN_PLUS_TARD_SAISIENull() { return this.IsNull(this.tableTACHE.DATE_FIN_PLUS_TARD_SAISIEColumn); }
            public void SetDATE_FIN_PLUS_TARD_SAISIENull() { this[this.tableTACHE.DATE_FIN_PLUS_TARD_SAISIEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FIN_PLUS_TARD_CALCULEENull() { return this.IsNull(this.tableTACHE.DATE_FIN_PLUS_TARD_CALCULEEColumn); }
            public void SetDATE_FIN_PLUS_TARD_CALCULEENull() { this[this.tableTACHE.DATE_FIN_PLUS_TARD_CALCULEEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FIN_AU_PLUS_TARD_REELLENull() { return this.IsNull(this.tableTACHE.DATE_FIN_AU_PLUS_TARD_REELLEColumn); }
            public void SetDATE_FIN_AU_PLUS_TARD_REELLENull() { this[this.tableTACHE.DATE_FIN_AU_PLUS_TARD_REELLEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_DEBUT_TACHE_INITIALENull() { return this.IsNull(this.tableTACHE.DATE_DEBUT_TACHE_INITIALEColumn); }
            public void SetDATE_DEBUT_TACHE_INITIALENull() { this[this.tableTACHE.DATE_DEBUT_TACHE_INITIALEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FIN_TACHE_INITIALENull() { return this.IsNull(this.tableTACHE.DATE_FIN_TACHE_INITIALEColumn); }
            public void SetDATE_FIN_TACHE_INITIALENull() { this[this.tableTACHE.DATE_FIN_TACHE_INITIALEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_DEBUT_TACHE_DECLAREENull() { return this.IsNull(this.tableTACHE.DATE_DEBUT_TACHE_DECLAREEColumn); }
            public void SetDATE_DEBUT_TACHE_DECLAREENull() { this[this.tableTACHE.DATE_DEBUT_TACHE_DECLAREEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_FIN_TACHE_DECLAREENull() { return this.IsNull(this.tableTACHE.DATE_FIN_TACHE_DECLAREEColumn); }
            public void SetDATE_FIN_TACHE_DECLAREENull() { this[this.tableTACHE.DATE_FIN_TACHE_DECLAREEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_MISE_A_JOURNull() { return this.IsNull(this.tableTACHE.DATE_MISE_A_JOURColumn); }
            public void SetDATE_MISE_A_JOURNull() { this[this.tableTACHE.DATE_MISE_A_JOURColumn] = global::System.Convert.DBNull; }

            public TACHE_MEMORow[] GetTACHE_MEMORows() {
                if ((this.Table.ChildRelations["TACHE_TACHE_MEMO"] == null)) {
                    return new TACHE_MEMORow[0];
                }
                return ((TACHE_MEMORow[])(base.GetChildRows(this.Table.ChildRelations["TACHE_TACHE_MEMO"])));
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_ALERTESRow : global::System.Data.DataRow {

            private TACHE_ALERTESDataTable tableTACHE_ALERTES;

            internal TACHE_ALERTESRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_ALERTES = ((TACHE_ALERTESDataTable)(this.Table));
            }

            public long ID_ALERTE {
                get { return ((long)(this[this.tableTACHE_ALERTES.ID_ALERTEColumn])); }
                set { this[this.tableTACHE_ALERTES.ID_ALERTEColumn] = value; }
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_ALERTES.ID_TACHEColumn])); }
                set { this[this.tableTACHE_ALERTES.ID_TACHEColumn] = value; }
            }

            public int ID_CLASSE_ALERTE {
                get {
                    try { return ((int)(this[this.tableTACHE_ALERTES.ID_CLASSE_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_CLASSE_ALERTE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.ID_CLASSE_ALERTEColumn] = value; }
            }

            public int ID_FAMILLE_ALERTE {
                get {
                    try { return ((int)(this[this.tableTACHE_ALERTES.ID_FAMILLE_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_FAMILLE_ALERTE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.ID_FAMILLE_ALERTEColumn] = value; }
            }

            public decimal NUM_ALERTE {
                get {
                    try { return ((decimal)(this[this.tableTACHE_ALERTES.NUM_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ALERTE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.NUM_ALERTEColumn] = value; }
            }

            public int ID_REFERENCE {
                get {
                    try { return ((int)(this[this.tableTACHE_ALERTES.ID_REFERENCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_REFERENCE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.ID_REFERENCEColumn] = value; }
            }

            public bool FLAG_ACTIVE {
                get {
                    try { return ((bool)(this[this.tableTACHE_ALERTES.FLAG_ACTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIVE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.FLAG_ACTIVEColumn] = value; }
            }

            public bool FLAG_ALERTE_ACQUITTEE {
                get {
                    try { return ((bool)(this[this.tableTACHE_ALERTES.FLAG_ALERTE_ACQUITTEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ALERTE_ACQUITTEE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.FLAG_ALERTE_ACQUITTEEColumn] = value; }
            }

            public bool FLAG_ALERTE_ACQUITTEE_PERMANENT {
                get {
                    try { return ((bool)(this[this.tableTACHE_ALERTES.FLAG_ALERTE_ACQUITTEE_PERMANENTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ALERTE_ACQUITTEE_PERMANENT\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.FLAG_ALERTE_ACQUITTEE_PERMANENTColumn] = value; }
            }

            public global::System.DateTime DATE_ACQUITTEMENT {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_ALERTES.DATE_ACQUITTEMENTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_ACQUITTEMENT\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.DATE_ACQUITTEMENTColumn] = value; }
            }

            public int ID_USER_ACQUITTEMENT {
                get {
                    try { return ((int)(this[this.tableTACHE_ALERTES.ID_USER_ACQUITTEMENTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_USER_ACQUITTEMENT\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.ID_USER_ACQUITTEMENTColumn] = value; }
            }

            public global::System.DateTime DATE_DEBUT_TACHE_ALERTE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_ALERTES.DATE_DEBUT_TACHE_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DEBUT_TACHE_ALERTE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.DATE_DEBUT_TACHE_ALERTEColumn] = value; }
            }

            public global::System.DateTime DATE_FIN_TACHE_ALERTE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_ALERTES.DATE_FIN_TACHE_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_FIN_TACHE_ALERTE\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.DATE_FIN_TACHE_ALERTEColumn] = value; }
            }

            public global::System.DateTime DATE_CREATION {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_ALERTES.DATE_CREATIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_CREATION\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.DATE_CREATIONColumn] = value; }
            }

            public global::System.DateTime DATE_MISE_A_JOUR {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_ALERTES.DATE_MISE_A_JOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_MISE_A_JOUR\' in table \'TACHE_ALERTES\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ALERTES.DATE_MISE_A_JOURColumn] = value; }
            }

            public bool IsDATE_ACQUITTEMENTNull() { return this.IsNull(this.tableTACHE_ALERTES.DATE_ACQUITTEMENTColumn); }
            public void SetDATE_ACQUITTEMENTNull() { this[this.tableTACHE_ALERTES.DATE_ACQUITTEMENTColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_MISE_A_JOURNull() { return this.IsNull(this.tableTACHE_ALERTES.DATE_MISE_A_JOURColumn); }
            public void SetDATE_MISE_A_JOURNull() { this[this.tableTACHE_ALERTES.DATE_MISE_A_JOURColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_MARQUEURRow : global::System.Data.DataRow {

            private TACHE_MARQUEURDataTable tableTACHE_MARQUEUR;

            internal TACHE_MARQUEURRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_MARQUEUR = ((TACHE_MARQUEURDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_MARQUEUR.ID_TACHEColumn])); }
                set { this[this.tableTACHE_MARQUEUR.ID_TACHEColumn] = value; }
            }

            public short NUM_MARQUEUR {
                get { return ((short)(this[this.tableTACHE_MARQUEUR.NUM_MARQUEURColumn])); }
                set { this[this.tableTACHE_MARQUEUR.NUM_MARQUEURColumn] = value; }
            }

            public bool FLAG_ACTIF {
                get {
                    try { return ((bool)(this[this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIF\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn] = value; }
            }

            public short NUM_ETAT {
                get {
                    try { return ((short)(this[this.tableTACHE_MARQUEUR.NUM_ETATColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ETAT\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.NUM_ETATColumn] = value; }
            }

            public short NUM_ALERTE_MARQUEUR {
                get {
                    try { return ((short)(this[this.tableTACHE_MARQUEUR.NUM_ALERTE_MARQUEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ALERTE_MARQUEUR\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.NUM_ALERTE_MARQUEURColumn] = value; }
            }

            public global::System.DateTime DATE_RECEPTION_PREVUE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_RECEPTION_PREVUE\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn] = value; }
            }

            public global::System.DateTime DATE_RECEPTION_EFFECTIVE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_RECEPTION_EFFECTIVE\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn] = value; }
            }

            public short RECEPTION_ELEMENT {
                get {
                    try { return ((short)(this[this.tableTACHE_MARQUEUR.RECEPTION_ELEMENTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'RECEPTION_ELEMENT\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.RECEPTION_ELEMENTColumn] = value; }
            }

            public string MEMO_MARQUEUR {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.MEMO_MARQUEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'MEMO_MARQUEUR\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.MEMO_MARQUEURColumn] = value; }
            }

            public string DONNEE_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_1\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_1Column] = value; }
            }

            public string DONNEE_PARAM_2 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_2\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_2Column] = value; }
            }

            public string DONNEE_PARAM_3 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_3\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_3Column] = value; }
            }

            public string DONNEE_PARAM_4 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_4\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_4Column] = value; }
            }

            public string DONNEE_PARAM_5 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_5\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_5Column] = value; }
            }

            public string DONNEE_PARAM_6 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_6\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_6Column] = value; }
            }

            public string DONNEE_PARAM_7 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_7Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_7\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_7Column] = value; }
            }

            public string DONNEE_PARAM_8 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_8Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_8\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_8Column] = value; }
            }

            public string DONNEE_PARAM_9 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_9Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_9\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_9Column] = value; }
            }

            public string DONNEE_PARAM_10 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_10Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_10\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_10Column] = value; }
            }

            public bool IsFLAG_ACTIFNull() { return this.IsNull(this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn); }
            public void SetFLAG_ACTIFNull() { this[this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_RECEPTION_PREVUENull() { return this.IsNull(this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn); }
            public void SetDATE_RECEPTION_PREVUENull() { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_RECEPTION_EFFECTIVENull() { return this.IsNull(this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn); }
            public void SetDATE_RECEPTION_EFFECTIVENull() { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn] = global::System.Convert.DBNull; }

            public TACHERow TACHERow {
                get { return ((TACHERow)(this.GetParentRow(this.Table.ParentRelations["TACHE_TACHE_MARQUEUR"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["TACHE_TACHE_MARQUEUR"]); }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_INFO_PROCESSRow : global::System.Data.DataRow {

            private TACHE_INFO_PROCESSDataTable tableTACHE_INFO_PROCESS;

            internal TACHE_INFO_PROCESSRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_INFO_PROCESS = ((TACHE_INFO_PROCESSDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_INFO_PROCESS.ID_TACHEColumn])); }
                set { this[this.tableTACHE_INFO_PROCESS.ID_TACHEColumn] = value; }
            }

            public short NUM_INFO_PROCESS {
                get { return ((short)(this[this.tableTACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn])); }
                set { this[this.tableTACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn] = value; }
            }

            public string DONNEE_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_1\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_1Column] = value; }
            }

            public string DONNEE_PARAM_2 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_2\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_2Column] = value; }
            }

            public string DONNEE_PARAM_3 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_3\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_3Column] = value; }
            }

            public string DONNEE_PARAM_4 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_4\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_4Column] = value; }
            }

            public string DONNEE_PARAM_5 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_5\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_5Column] = value; }
            }

            public string DONNEE_PARAM_6 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_6\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_6Column] = value; }
            }

            public string DONNEE_PARAM_7 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_7Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_7\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_7Column] = value; }
            }

            public string DONNEE_PARAM_8 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_8Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_8\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_8Column] = value; }
            }

            public string DONNEE_PARAM_9 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_9Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_9\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_9Column] = value; }
            }

            public string DONNEE_PARAM_10 {
                get {
                    try { return ((string)(this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_10Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_10\' in table \'TACHE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_INFO_PROCESS.DONNEE_PARAM_10Column] = value; }
            }

            public TACHERow TACHERow {
                get { return ((TACHERow)(this.GetParentRow(this.Table.ParentRelations["TACHE_TACHE_INFO_PROCESS"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["TACHE_TACHE_INFO_PROCESS"]); }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_BESOINRow : global::System.Data.DataRow {

            private TACHE_BESOINDataTable tableTACHE_BESOIN;

            internal TACHE_BESOINRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_BESOIN = ((TACHE_BESOINDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_BESOIN.ID_TACHEColumn])); }
                set { this[this.tableTACHE_BESOIN.ID_TACHEColumn] = value; }
            }

            public int ID_BESOIN {
                get { return ((int)(this[this.tableTACHE_BESOIN.ID_BESOINColumn])); }
                set { this[this.tableTACHE_BESOIN.ID_BESOINColumn] = value; }
            }

            public decimal QTE_BESOIN {
                get {
                    try { return ((decimal)(this[this.tableTACHE_BESOIN.QTE_BESOINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QTE_BESOIN\' in table \'TACHE_BESOIN\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_BESOIN.QTE_BESOINColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_ELEMENT_TECHNIQUERow : global::System.Data.DataRow {

            private TACHE_ELEMENT_TECHNIQUEDataTable tableTACHE_ELEMENT_TECHNIQUE;

            internal TACHE_ELEMENT_TECHNIQUERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_ELEMENT_TECHNIQUE = ((TACHE_ELEMENT_TECHNIQUEDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn])); }
                set { this[this.tableTACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE {
                get { return ((short)(this[this.tableTACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn])); }
                set { this[this.tableTACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE {
                get {
                    try { return ((string)(this[this.tableTACHE_ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ELEMENT_TECHNIQUE\' in table \'TACHE_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public bool IsCOD_ELEMENT_TECHNIQUENull() { return this.IsNull(this.tableTACHE_ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn); }
            public void SetCOD_ELEMENT_TECHNIQUENull() { this[this.tableTACHE_ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_MEMORow : global::System.Data.DataRow {

            private TACHE_MEMODataTable tableTACHE_MEMO;

            internal TACHE_MEMORow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_MEMO = ((TACHE_MEMODataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_MEMO.ID_TACHEColumn])); }
                set { this[this.tableTACHE_MEMO.ID_TACHEColumn] = value; }
            }

            public int ID_USER {
                get { return ((int)(this[this.tableTACHE_MEMO.ID_USERColumn])); }
                set { this[this.tableTACHE_MEMO.ID_USERColumn] = value; }
            }

            public string TACHE_MEMO_USER {
                get {
                    try { return ((string)(this[this.tableTACHE_MEMO.TACHE_MEMO_USERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TACHE_MEMO_USER\' in table \'TACHE_MEMO\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MEMO.TACHE_MEMO_USERColumn] = value; }
            }

            public bool FLAG_ALERTE {
                get {
                    try { return ((bool)(this[this.tableTACHE_MEMO.FLAG_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ALERTE\' in table \'TACHE_MEMO\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MEMO.FLAG_ALERTEColumn] = value; }
            }

            public global::System.DateTime DATE_ALERTE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MEMO.DATE_ALERTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_ALERTE\' in table \'TACHE_MEMO\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MEMO.DATE_ALERTEColumn] = value; }
            }

            public global::System.DateTime DATE_MODIFICATION {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MEMO.DATE_MODIFICATIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_MODIFICATION\' in table \'TACHE_MEMO\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MEMO.DATE_MODIFICATIONColumn] = value; }
            }

            public global::System.DateTime DATE_MISE_A_JOUR {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MEMO.DATE_MISE_A_JOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_MISE_A_JOUR\' in table \'TACHE_MEMO\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MEMO.DATE_MISE_A_JOURColumn] = value; }
            }

            public bool IsDATE_ALERTENull() { return this.IsNull(this.tableTACHE_MEMO.DATE_ALERTEColumn); }
            public void SetDATE_ALERTENull() { this[this.tableTACHE_MEMO.DATE_ALERTEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_MISE_A_JOURNull() { return this.IsNull(this.tableTACHE_MEMO.DATE_MISE_A_JOURColumn); }
            public void SetDATE_MISE_A_JOURNull() { this[this.tableTACHE_MEMO.DATE_MISE_A_JOURColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_ACTIONRow : global::System.Data.DataRow {

            private TACHE_ACTIONDataTable tableTACHE_ACTION;

            internal TACHE_ACTIONRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_ACTION = ((TACHE_ACTIONDataTable)(this.Table));
            }

            public long ID_TACHE {
                get {
                    try { return ((long)(this[this.tableTACHE_ACTION.ID_TACHEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_TACHE\' in table \'TACHE_ACTION\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ACTION.ID_TACHEColumn] = value; }
            }

            public string ID_TACHE_ERP {
                get {
                    try { return ((string)(this[this.tableTACHE_ACTION.ID_TACHE_ERPColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_TACHE_ERP\' in table \'TACHE_ACTION\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ACTION.ID_TACHE_ERPColumn] = value; }
            }

            public string LIB_TACHE {
                get {
                    try { return ((string)(this[this.tableTACHE_ACTION.LIB_TACHEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_TACHE\' in table \'TACHE_ACTION\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ACTION.LIB_TACHEColumn] = value; }
            }

            public string TYPE {
                get {
                    try { return ((string)(this[this.tableTACHE_ACTION.TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE\' in table \'TACHE_ACTION\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ACTION.TYPEColumn] = value; }
            }

            public global::System.DateTime DATE_ACTION {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_ACTION.DATE_ACTIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_ACTION\' in table \'TACHE_ACTION\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ACTION.DATE_ACTIONColumn] = value; }
            }

            public int ID_USER {
                get {
                    try { return ((int)(this[this.tableTACHE_ACTION.ID_USERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_USER\' in table \'TACHE_ACTION\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_ACTION.ID_USERColumn] = value; }
            }
        }

        public class TACHERowChangeEvent : global::System.EventArgs {

            private TACHERow eventRow;

            private global::System.Data.DataRowAction eventAction;

            public TACHERowChangeEvent(TACHERow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public TACHERow Row {
                get { return this.eventRow; }
            }

            public global::System.Data.DataRowAction Action {
                get { return this.eventAction; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsTache : dsTache1 {
        public dsTache() {
        }
    }
}

namespace ObvaLio {

    public partial class dsTache1 {

        public partial class TACHEDataTable {

            /// <summary>
            ///Remplit un row tache (non ajouté à la table). Identifiant 0 : le suivant du plus grand identifiant.
            ///</summary>
            public TACHERow InitNewRow(long p_Id_Tache) {
                TACHERow NewRow = this.NewTACHERow();
                if (p_Id_Tache == 0) {
                    object oMax = this.Compute("MAX(" + ID_TACHEColumn.ColumnName + ")", "");
                    p_Id_Tache = (oMax is System.DBNull) ? 1 : ((long)oMax + 1);
                }
                NewRow.ID_TACHE = p_Id_Tache;
                NewRow.ID_TACHE_ERP = string.Empty;
                NewRow.LIB_TACHE = string.Empty;
                NewRow.DATE_DEBUT_TACHE = System.DateTime.Today;
                NewRow.DATE_FIN_TACHE = System.DateTime.Today;
                NewRow.QTE_REALISEE = 0;
                NewRow.METHODE_CALC_DUREE_RESTANTE = 0;
                NewRow.COD_GROUPE_RESSOURCE = string.Empty;
                NewRow.COD_RESSOURCE = string.Empty;
                NewRow.COD_ACTIVITE = string.Empty;
                NewRow.LIB_ALERTE_MANUELLE = string.Empty;
                NewRow.LIB_ALERTE_COMMENTAIRE = string.Empty;
                NewRow.MEMO_TACHE = string.Empty;
                for (int i = 1; i <= 10; i++) {
                    NewRow["COD_ENTITE_" + i.ToString()] = string.Empty;
                    NewRow["DONNEE_PARAM_" + i.ToString()] = string.Empty;
                }
                return NewRow;
            }

            /// <summary>
            ///Nombre de taches non supprimées.
            ///</summary>
            public int GetCurrentRowsCount {
                get { return this.Select("", "", System.Data.DataViewRowState.CurrentRows).Length; }
            }

            /// <summary>
            ///Retourne une valeur d'une colonne d'une tache ("" si colonne ou tache inconnue)
            ///</summary>
            public object GetValue(long p_Id_Tache, string p_ColumnName) {
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                TACHERow row = this.FindByID_TACHE(p_Id_Tache);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }
        }

        public partial class TACHERow {

            public object get_DONNEE_PARAM(int p_Num) {
                return this["DONNEE_PARAM_" + p_Num.ToString()];
            }

            public void set_DONNEE_PARAM(int p_Num, string p_Valeur) {
                this["DONNEE_PARAM_" + p_Num.ToString()] = p_Valeur;
            }

            public string get_COD_ENTITE(int p_Num) {
                return (string)this["COD_ENTITE_" + p_Num.ToString()];
            }

            public void set_COD_ENTITE(int p_Num, string p_Code) {
                this["COD_ENTITE_" + p_Num.ToString()] = p_Code;
            }

            /// <summary>
            ///Element technique n° p_Num de la tache : la ligne existante, sinon une ligne détachée à ajouter.
            ///</summary>
            public TACHE_ELEMENT_TECHNIQUERow TACHE_ELEMENT_TECHNIQUE(int p_Num) {
                TACHE_ELEMENT_TECHNIQUEDataTable table = ((dsTache1)this.Table.DataSet).TACHE_ELEMENT_TECHNIQUE;
                TACHE_ELEMENT_TECHNIQUERow row = table.FindByID_TACHENUM_ELEMENT_TECHNIQUE(this.ID_TACHE, (short)p_Num);
                if (row == null) {
                    row = table.NewTACHE_ELEMENT_TECHNIQUERow();
                    row.ID_TACHE = this.ID_TACHE;
                    row.NUM_ELEMENT_TECHNIQUE = (short)p_Num;
                    row.COD_ELEMENT_TECHNIQUE = string.Empty;
                }
                return row;
            }

            public string get_COD_ELEMENT_TECHNIQUE(int p_Num) {
                TACHE_ELEMENT_TECHNIQUERow row = ((dsTache1)this.Table.DataSet).TACHE_ELEMENT_TECHNIQUE.FindByID_TACHENUM_ELEMENT_TECHNIQUE(this.ID_TACHE, (short)p_Num);
                return (row == null || row.IsCOD_ELEMENT_TECHNIQUENull()) ? string.Empty : row.COD_ELEMENT_TECHNIQUE;
            }

            /// <summary>
            ///Quantité opératoire hors gâche : quantité prévue en unités opératoires.
            ///</summary>
            public int SUP_Quantite_Operatoire_HG {
                get { return (int)System.Math.Ceiling(this.QTE_PREVUE / this.NB_UAPR_PAR_UOPE); }
            }

            /// <summary>
            ///Quantité opératoire gâche variable comprise.
            ///</summary>
            public int SUP_Quantite_Operatoire_GVC {
                get { return (int)System.Math.Ceiling(this.QTE_PREVUE / this.NB_UAPR_PAR_UOPE * (1 + this.POURC_GACHE_VARIABLE / 100)); }
            }

            /// <summary>
            ///Quantité à produire en unités de cadence.
            ///</summary>
            public int SUP_Quantite_Produire_UO_Cadence {
                get { return (int)System.Math.Ceiling(this.QTE_PREVUE / this.NB_UAPR_PAR_UOPE * (1 + this.POURC_GACHE_VARIABLE / 100) * this.NB_UCAD_PAR_UOPE); }
            }
        }

        public partial class TACHE_ALERTESDataTable {

            public TACHE_ALERTESRow InitNewRow() {
                TACHE_ALERTESRow NewRow = this.NewTACHE_ALERTESRow();
                NewRow.ID_ALERTE = this.GetNewId();
                NewRow.FLAG_ACTIVE = true;
                NewRow.FLAG_ALERTE_ACQUITTEE = false;
                NewRow.FLAG_ALERTE_ACQUITTEE_PERMANENT = false;
                NewRow.DATE_CREATION = System.DateTime.Now;
                return NewRow;
            }

            /// <summary>
            ///Retourne un identifiant d'alerte libre (le plus grand + 1).
            ///</summary>
            public long GetNewId() {
                object oMax = this.Compute("MAX(" + ID_ALERTEColumn.ColumnName + ")", "");
                return (oMax is System.DBNull) ? 1 : ((long)oMax + 1);
            }

            public TACHE_ALERTESRow[] FindByID_TACHE(long p_Id_Tache) {
                return (TACHE_ALERTESRow[])this.Select(ID_TACHEColumn.ColumnName + "=" + p_Id_Tache.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            }
        }

        public partial class TACHE_MARQUEURDataTable {

            public TACHE_MARQUEURRow InitNewRow(long p_Id_Tache, short p_Num_Marqueur) {
                TACHE_MARQUEURRow NewRow = this.NewTACHE_MARQUEURRow();
                NewRow.ID_TACHE = p_Id_Tache;
                NewRow.NUM_MARQUEUR = p_Num_Marqueur;
                NewRow.FLAG_ACTIF = false;
                NewRow.NUM_ETAT = 0;
                NewRow.NUM_ALERTE_MARQUEUR = 0;
                NewRow.RECEPTION_ELEMENT = 0;
                NewRow.MEMO_MARQUEUR = string.Empty;
                for (int i = 1; i <= 10; i++)
                    NewRow.set_DONNEE_PARAM(i, string.Empty);
                return NewRow;
            }

            public TACHE_MARQUEURRow[] FindByID_TACHE(long p_Id_Tache) {
                return (TACHE_MARQUEURRow[])this.Select(ID_TACHEColumn.ColumnName + "=" + p_Id_Tache.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            }

            /// <summary>
            ///Retourne une valeur d'une colonne du marqueur d'une tache ("" si inconnu)
            ///</summary>
            public object GetValue(int p_Num_Marqueur, long p_Id_Tache, string p_ColumnName) {
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                TACHE_MARQUEURRow row = this.FindByID_TACHENUM_MARQUEUR(p_Id_Tache, (short)p_Num_Marqueur);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }

            public bool IsActif(long p_Id_Tache, int p_Num_Marqueur) {
                TACHE_MARQUEURRow row = this.FindByID_TACHENUM_MARQUEUR(p_Id_Tache, (short)p_Num_Marqueur);
                return row != null && !row.IsFLAG_ACTIFNull() && row.FLAG_ACTIF;
            }
        }

        public partial class TACHE_MARQUEURRow {

            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn; }
            }

            public global::System.Data.DataColumn NUM_ETATColumn {
                get { return this.tableTACHE_MARQUEUR.NUM_ETATColumn; }
            }

            public global::System.Data.DataColumn NUM_ALERTE_MARQUEURColumn {
                get { return this.tableTACHE_MARQUEUR.NUM_ALERTE_MARQUEURColumn; }
            }

            public global::System.Data.DataColumn RECEPTION_ELEMENTColumn {
                get { return this.tableTACHE_MARQUEUR.RECEPTION_ELEMENTColumn; }
            }

            public string get_DONNEE_PARAM(int p_Num) {
                object oValeur = this["DONNEE_PARAM_" + p_Num.ToString()];
                return (oValeur is System.DBNull) ? null : (string)oValeur;
            }

            public void set_DONNEE_PARAM(int p_Num, string p_Valeur) {
                this["DONNEE_PARAM_" + p_Num.ToString()] = p_Valeur;
            }
        }

        public partial class TACHE_INFO_PROCESSDataTable {

            public TACHE_INFO_PROCESSRow InitNewRow() {
                TACHE_INFO_PROCESSRow NewRow = this.NewTACHE_INFO_PROCESSRow();
                for (int i = 1; i <= 10; i++)
                    NewRow.set_DONNEE_PARAM(i, string.Empty);
                return NewRow;
            }

            public TACHE_INFO_PROCESSRow InitNewRow(long p_Id_Tache, short p_Num_Info_Process) {
                TACHE_INFO_PROCESSRow NewRow = this.InitNewRow();
                NewRow.ID_TACHE = p_Id_Tache;
                NewRow.NUM_INFO_PROCESS = p_Num_Info_Process;
                return NewRow;
            }

            /// <summary>
            ///Retourne une valeur d'une colonne de l'information process d'une tache ("" si inconnue)
            ///</summary>
            public object GetValue(int p_Num_Info_Process, long p_Id_Tache, string p_ColumnName) {
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                TACHE_INFO_PROCESSRow row = this.FindByID_TACHENUM_INFO_PROCESS(p_Id_Tache, (short)p_Num_Info_Process);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }
        }

        public partial class TACHE_INFO_PROCESSRow {

            public string get_DONNEE_PARAM(int p_Num) {
                object oValeur = this["DONNEE_PARAM_" + p_Num.ToString()];
                return (oValeur is System.DBNull) ? null : (string)oValeur;
            }

            public void set_DONNEE_PARAM(int p_Num, string p_Valeur) {
                this["DONNEE_PARAM_" + p_Num.ToString()] = p_Valeur;
            }
        }

        public partial class TACHE_BESOINDataTable {

            public TACHE_BESOINRow InitNewRow() {
                TACHE_BESOINRow NewRow = this.NewTACHE_BESOINRow();
                NewRow.QTE_BESOIN = 0;
                return NewRow;
            }

            public TACHE_BESOINRow InitNewRow(long p_Id_Tache, int p_Id_Besoin) {
                TACHE_BESOINRow NewRow = this.InitNewRow();
                NewRow.ID_TACHE = p_Id_Tache;
                NewRow.ID_BESOIN = p_Id_Besoin;
                return NewRow;
            }
        }

        public partial class TACHE_ELEMENT_TECHNIQUEDataTable {

            /// <summary>
            ///Code de l'élément technique n° p_Num d'une tache ("" si aucun)
            ///</summary>
            public string GetCode(int p_Num_Element_Technique, long p_Id_Tache) {
                TACHE_ELEMENT_TECHNIQUERow row = this.FindByID_TACHENUM_ELEMENT_TECHNIQUE(p_Id_Tache, (short)p_Num_Element_Technique);
                return (row == null || row.IsCOD_ELEMENT_TECHNIQUENull()) ? string.Empty : row.COD_ELEMENT_TECHNIQUE;
            }
        }

        public partial class TACHE_MEMODataTable {

            public TACHE_MEMORow InitNewRow() {
                TACHE_MEMORow NewRow = this.NewTACHE_MEMORow();
                NewRow.TACHE_MEMO_USER = string.Empty;
                NewRow.FLAG_ALERTE = false;
                NewRow.DATE_MODIFICATION = System.DateTime.Now;
                return NewRow;
            }
        }

        public partial class TACHE_ACTIONDataTable {

            public TACHE_ACTIONRow InitNewRow() {
                TACHE_ACTIONRow NewRow = this.NewTACHE_ACTIONRow();
                NewRow.DATE_ACTION = System.DateTime.Now;
                return NewRow;
            }
        }
    }
}
