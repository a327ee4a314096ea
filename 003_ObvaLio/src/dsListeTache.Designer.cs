namespace ObvaLio {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("dsListeTache")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    public partial class dsListeTache : global::System.Data.DataSet {
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class TACHEDataTable : global::System.Data.TypedTableBase<TACHERow> {
			
			[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnID_TACHE_ERP = new global::System.Data.DataColumn("ID_TACHE_ERP", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE_ERP);
                this.columnLIB_TACHE = new global::System.Data.DataColumn("LIB_TACHE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_TACHE);
                this.columnDATE_DEBUT_TACHE = new global::System.Data.DataColumn("DATE_DEBUT_TACHE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DEBUT_TACHE);
                this.columnDATE_FIN_TACHE = new global::System.Data.DataColumn("DATE_FIN_TACHE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_FIN_TACHE);
                this.columnDUREE_REGLAGE = new global::System.Data.DataColumn("DUREE_REGLAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE);
                this.columnDUREE_REGLAGE_REALISEE = new global::System.Data.DataColumn("DUREE_REGLAGE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE_REALISEE);
                this.columnDUREE_TACHE = new global::System.Data.DataColumn("DUREE_TACHE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TACHE);
                this.columnDUREE_TACHE_REALISEE = new global::System.Data.DataColumn("DUREE_TACHE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TACHE_REALISEE);
                this.columnDUREE_TACHE_MAJOREE = new global::System.Data.DataColumn("DUREE_TACHE_MAJOREE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TACHE_MAJOREE);
                this.columnDUREE_ARRETS = new global::System.Data.DataColumn("DUREE_ARRETS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_ARRETS);
                this.columnQUANTITE = new global::System.Data.DataColumn("QUANTITE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE);
                this.columnQUANTITE_REALISEE = new global::System.Data.DataColumn("QUANTITE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE_REALISEE);
                this.columnCADENCE = new global::System.Data.DataColumn("CADENCE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE);
                this.columnCADENCE_REALISEE = new global::System.Data.DataColumn("CADENCE_REALISEE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_REALISEE);
                this.columnDEGRE_AVANCEMENT = new global::System.Data.DataColumn("DEGRE_AVANCEMENT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDEGRE_AVANCEMENT);
                this.columnID_UNITE_OEUVRE = new global::System.Data.DataColumn("ID_UNITE_OEUVRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_UNITE_OEUVRE);
                this.columnID_ACTIVITE = new global::System.Data.DataColumn("ID_ACTIVITE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_ACTIVITE);
                this.columnTACHE_A_PLANIFIER = new global::System.Data.DataColumn("TACHE_A_PLANIFIER", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTACHE_A_PLANIFIER);
                this.columnTACHE_VERROUILLEE = new global::System.Data.DataColumn("TACHE_VERROUILLEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTACHE_VERROUILLEE);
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
                this.columnCOD_GROUPE_RESSOURCE_1 = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE_1);
                this.columnCOD_RESSOURCE_1 = new global::System.Data.DataColumn("COD_RESSOURCE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE_1);
                this.columnCOD_GROUPE_RESSOURCE_2 = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE_2);
                this.columnCOD_RESSOURCE_2 = new global::System.Data.DataColumn("COD_RESSOURCE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE_2);
                this.columnCOD_GROUPE_RESSOURCE_3 = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE_3);
                this.columnCOD_RESSOURCE_3 = new global::System.Data.DataColumn("COD_RESSOURCE_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE_3);
                this.columnCOD_GROUPE_RESSOURCE_4 = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE_4);
                this.columnCOD_RESSOURCE_4 = new global::System.Data.DataColumn("COD_RESSOURCE_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE_4);
                this.columnCOD_GROUPE_RESSOURCE_5 = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE_5);
                this.columnCOD_RESSOURCE_5 = new global::System.Data.DataColumn("COD_RESSOURCE_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE_5);
                this.columnCOD_ELEMENT_TECHNIQUE_1 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_1);
                this.columnCOD_ELEMENT_TECHNIQUE_2 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_2);
                this.columnCOD_ELEMENT_TECHNIQUE_3 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_3);
                this.columnCOD_ELEMENT_TECHNIQUE_4 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_4);
                this.columnCOD_ELEMENT_TECHNIQUE_5 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_5);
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
                this.columnCLE1 = new global::System.Data.DataColumn("CLE1", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE1);
                this.columnCLE2 = new global::System.Data.DataColumn("CLE2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE2);
                this.columnCLE3 = new global::System.Data.DataColumn("CLE3", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE3);
                this.columnCLE4 = new global::System.Data.DataColumn("CLE4", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE4);
                this.columnCLE5 = new global::System.Data.DataColumn("CLE5", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE5);
                this.columnFLAG_TACHE_COMMENCEE = new global::System.Data.DataColumn("FLAG_TACHE_COMMENCEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TACHE_COMMENCEE);
                this.columnFLAG_TACHE_TERMINEE = new global::System.Data.DataColumn("FLAG_TACHE_TERMINEE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_TACHE_TERMINEE);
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
                this.columnDUREE_REGLAGE.AllowDBNull = false;
                this.columnDUREE_REGLAGE_REALISEE.AllowDBNull = false;
                this.columnDUREE_TACHE.AllowDBNull = false;
                this.columnDUREE_TACHE_REALISEE.AllowDBNull = false;
                this.columnDUREE_TACHE_MAJOREE.AllowDBNull = false;
                this.columnDUREE_ARRETS.AllowDBNull = false;
                this.columnQUANTITE.AllowDBNull = false;
                this.columnQUANTITE_REALISEE.AllowDBNull = false;
                this.columnCADENCE.AllowDBNull = false;
                this.columnCADENCE_REALISEE.AllowDBNull = false;
                this.columnDEGRE_AVANCEMENT.AllowDBNull = false;
                this.columnID_UNITE_OEUVRE.AllowDBNull = false;
                this.columnID_ACTIVITE.AllowDBNull = false;
                this.columnTACHE_A_PLANIFIER.AllowDBNull = false;
                this.columnTACHE_VERROUILLEE.AllowDBNull = false;
                this.columnNUM_ALERTE_TACHE.AllowDBNull = false;
                this.columnNUM_ALERTE_CYCLE.AllowDBNull = false;
                this.columnNUM_ALERTE_MARQUEURS.AllowDBNull = false;
                this.columnNUM_ALERTE_MANUELLE.AllowDBNull = false;
                this.columnLIB_ALERTE_MANUELLE.AllowDBNull = false;
                this.columnLIB_ALERTE_MANUELLE.MaxLength = 200;
                this.columnLIB_ALERTE_COMMENTAIRE.AllowDBNull = false;
                this.columnLIB_ALERTE_COMMENTAIRE.MaxLength = 200;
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
                this.columnCOD_GROUPE_RESSOURCE_1.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE_1.MaxLength = 50;
                this.columnCOD_RESSOURCE_1.AllowDBNull = false;
                this.columnCOD_RESSOURCE_1.MaxLength = 50;
                this.columnCOD_GROUPE_RESSOURCE_2.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE_2.MaxLength = 50;
                this.columnCOD_RESSOURCE_2.AllowDBNull = false;
                this.columnCOD_RESSOURCE_2.MaxLength = 50;
                this.columnCOD_GROUPE_RESSOURCE_3.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE_3.MaxLength = 50;
                this.columnCOD_RESSOURCE_3.AllowDBNull = false;
                this.columnCOD_RESSOURCE_3.MaxLength = 50;
                this.columnCOD_GROUPE_RESSOURCE_4.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE_4.MaxLength = 50;
                this.columnCOD_RESSOURCE_4.AllowDBNull = false;
                this.columnCOD_RESSOURCE_4.MaxLength = 50;
                this.columnCOD_GROUPE_RESSOURCE_5.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE_5.MaxLength = 50;
                this.columnCOD_RESSOURCE_5.AllowDBNull = false;
                this.columnCOD_RESSOURCE_5.MaxLength = 50;
                this.columnCOD_ELEMENT_TECHNIQUE_1.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_1.MaxLength = 50;
                this.columnCOD_ELEMENT_TECHNIQUE_2.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_2.MaxLength = 50;
                this.columnCOD_ELEMENT_TECHNIQUE_3.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_3.MaxLength = 50;
                this.columnCOD_ELEMENT_TECHNIQUE_4.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_4.MaxLength = 50;
                this.columnCOD_ELEMENT_TECHNIQUE_5.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_5.MaxLength = 50;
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
                this.columnMEMO_TACHE.MaxLength = 1073741823;
                this.columnCLE1.AllowDBNull = false;
                this.columnCLE1.ReadOnly = true;
                this.columnCLE1.DefaultValue = ((short)(1));
                this.columnCLE2.ReadOnly = true;
                this.columnCLE3.ReadOnly = true;
                this.columnCLE4.ReadOnly = true;
                this.columnCLE5.ReadOnly = true;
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
            private void InitExpressions() {
                this.CLE1Column.Expression = "1";
                this.CLE2Column.Expression = "2";
                this.CLE3Column.Expression = "3";
                this.CLE4Column.Expression = "4";
                this.CLE5Column.Expression = "5";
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.TACHERowDeleted != null)) {
                    this.TACHERowDeleted(this, new TACHERowChangeEvent(((TACHERow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.TACHERowDeleting != null)) {
                    this.TACHERowDeleting(this, new TACHERowChangeEvent(((TACHERow)(e.Row)), e.Action));
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public void RemoveTACHERow(TACHERow row) {
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                dsListeTache ds = new dsListeTache();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "TACHEDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try {
                        global::System.Xml.Schema.XmlSchema schema = null;
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            s2.SetLength(0);
                            schema.Write(s2);
                            if ((s1.Length == s2.Length)) {
                                s1.Position = 0;
                                s2.Position = 0;
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); ) {
                                    ;
                                }
                                if ((s1.Position == s1.Length)) {
                                    return type;
                                }
                            }
                        }
                    }
                    finally {
                        if ((s1 != null)) {
                            s1.Close();
                        }
                        if ((s2 != null)) {
                            s2.Close();
                        }
                    }
                }
                xs.Add(dsSchema);
                return type;
            }

            [global::System.Security.Permissions.SecurityPermissionAttribute(global::System.Security.Permissions.SecurityAction.LinkDemand, Flags = global::System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)]
            public override void GetObjectData(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) {
                base.GetObjectData(info, context);
            }
        }
    }
}

#pragma warning restore 1591

namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsListeTache : global::System.Data.DataSet {
        private TACHEDataTable tableTACHE;
        private UNITE_OEUVREDataTable tableUNITE_OEUVRE;
        private ACTIVITEDataTable tableACTIVITE;
        private global::System.Data.DataRelation relationTACHE_UNITE_OEUVRE;
        private global::System.Data.DataRelation relationTACHE_ACTIVITE;

        public dsListeTache() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public TACHEDataTable TACHE {
            get { return this.tableTACHE; }
        }

        public UNITE_OEUVREDataTable UNITE_OEUVRE {
            get { return this.tableUNITE_OEUVRE; }
        }

        public ACTIVITEDataTable ACTIVITE {
            get { return this.tableACTIVITE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsListeTache cln = ((dsListeTache)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableTACHE = ((TACHEDataTable)(base.Tables["TACHE"]));
            if ((this.tableTACHE != null)) {
                this.tableTACHE.InitVars();
            }
            this.tableUNITE_OEUVRE = ((UNITE_OEUVREDataTable)(base.Tables["UNITE_OEUVRE"]));
            if ((this.tableUNITE_OEUVRE != null)) {
                this.tableUNITE_OEUVRE.InitVars();
            }
            this.tableACTIVITE = ((ACTIVITEDataTable)(base.Tables["ACTIVITE"]));
            if ((this.tableACTIVITE != null)) {
                this.tableACTIVITE.InitVars();
            }
            this.relationTACHE_UNITE_OEUVRE = this.Relations["TACHE_UNITE_OEUVRE"];
            this.relationTACHE_ACTIVITE = this.Relations["TACHE_ACTIVITE"];
        }

        private void InitClass() {
            this.DataSetName = "dsListeTache";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsListeTache.xsd";
            this.EnforceConstraints = true;
            this.tableTACHE = new TACHEDataTable();
            base.Tables.Add(this.tableTACHE);
            this.tableUNITE_OEUVRE = new UNITE_OEUVREDataTable();
            base.Tables.Add(this.tableUNITE_OEUVRE);
            this.tableACTIVITE = new ACTIVITEDataTable();
            base.Tables.Add(this.tableACTIVITE);
            this.relationTACHE_UNITE_OEUVRE = new global::System.Data.DataRelation("TACHE_UNITE_OEUVRE", new global::System.Data.DataColumn[] {
                        this.tableUNITE_OEUVRE.ID_UNITE_OEUVREColumn}, new global::System.Data.DataColumn[] {
                        this.tableTACHE.ID_UNITE_OEUVREColumn}, false);
            this.Relations.Add(this.relationTACHE_UNITE_OEUVRE);
            this.relationTACHE_ACTIVITE = new global::System.Data.DataRelation("TACHE_ACTIVITE", new global::System.Data.DataColumn[] {
                        this.tableACTIVITE.ID_ACTIVITEColumn}, new global::System.Data.DataColumn[] {
                        this.tableTACHE.ID_ACTIVITEColumn}, false);
            this.Relations.Add(this.relationTACHE_ACTIVITE);
        }

        public delegate void TACHERowChangeEventHandler(object sender, TACHERowChangeEvent e);

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TACHEDataTable : global::System.Data.TypedTableBase<TACHERow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnID_TACHE_ERP;
            private global::System.Data.DataColumn columnLIB_TACHE;
            private global::System.Data.DataColumn columnDATE_DEBUT_TACHE;
            private global::System.Data.DataColumn columnDATE_FIN_TACHE;
            private global::System.Data.DataColumn columnDUREE_REGLAGE;
            private global::System.Data.DataColumn columnDUREE_REGLAGE_REALISEE;
            private global::System.Data.DataColumn columnDUREE_TACHE;
            private global::System.Data.DataColumn columnDUREE_TACHE_REALISEE;
            private global::System.Data.DataColumn columnDUREE_TACHE_MAJOREE;
            private global::System.Data.DataColumn columnDUREE_ARRETS;
            private global::System.Data.DataColumn columnQUANTITE;
            private global::System.Data.DataColumn columnQUANTITE_REALISEE;
            private global::System.Data.DataColumn columnCADENCE;
            private global::System.Data.DataColumn columnCADENCE_REALISEE;
            private global::System.Data.DataColumn columnDEGRE_AVANCEMENT;
            private global::System.Data.DataColumn columnID_UNITE_OEUVRE;
            private global::System.Data.DataColumn columnID_ACTIVITE;
            private global::System.Data.DataColumn columnTACHE_A_PLANIFIER;
            private global::System.Data.DataColumn columnTACHE_VERROUILLEE;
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
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE_1;
            private global::System.Data.DataColumn columnCOD_RESSOURCE_1;
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE_2;
            private global::System.Data.DataColumn columnCOD_RESSOURCE_2;
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE_3;
            private global::System.Data.DataColumn columnCOD_RESSOURCE_3;
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE_4;
            private global::System.Data.DataColumn columnCOD_RESSOURCE_4;
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE_5;
            private global::System.Data.DataColumn columnCOD_RESSOURCE_5;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_1;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_2;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_3;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_4;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_5;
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
            private global::System.Data.DataColumn columnCLE1;
            private global::System.Data.DataColumn columnCLE2;
            private global::System.Data.DataColumn columnCLE3;
            private global::System.Data.DataColumn columnCLE4;
            private global::System.Data.DataColumn columnCLE5;
            private global::System.Data.DataColumn columnFLAG_TACHE_COMMENCEE;
            private global::System.Data.DataColumn columnFLAG_TACHE_TERMINEE;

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
            public global::System.Data.DataColumn DUREE_REGLAGEColumn {
                get { return this.columnDUREE_REGLAGE; }
            }
            public global::System.Data.DataColumn DUREE_REGLAGE_REALISEEColumn {
                get { return this.columnDUREE_REGLAGE_REALISEE; }
            }
            public global::System.Data.DataColumn DUREE_TACHEColumn {
                get { return this.columnDUREE_TACHE; }
            }
            public global::System.Data.DataColumn DUREE_TACHE_REALISEEColumn {
                get { return this.columnDUREE_TACHE_REALISEE; }
            }
            public global::System.Data.DataColumn DUREE_TACHE_MAJOREEColumn {
                get { return this.columnDUREE_TACHE_MAJOREE; }
            }
            public global::System.Data.DataColumn DUREE_ARRETSColumn {
                get { return this.columnDUREE_ARRETS; }
            }
            public global::System.Data.DataColumn QUANTITEColumn {
                get { return this.columnQUANTITE; }
            }
            public global::System.Data.DataColumn QUANTITE_REALISEEColumn {
                get { return this.columnQUANTITE_REALISEE; }
            }
            public global::System.Data.DataColumn CADENCEColumn {
                get { return this.columnCADENCE; }
            }
            public global::System.Data.DataColumn CADENCE_REALISEEColumn {
                get { return this.columnCADENCE_REALISEE; }
            }
            public global::System.Data.DataColumn DEGRE_AVANCEMENTColumn {
                get { return this.columnDEGRE_AVANCEMENT; }
            }
            public global::System.Data.DataColumn ID_UNITE_OEUVREColumn {
                get { return this.columnID_UNITE_OEUVRE; }
            }
            public global::System.Data.DataColumn ID_ACTIVITEColumn {
                get { return this.columnID_ACTIVITE; }
            }
            public global::System.Data.DataColumn TACHE_A_PLANIFIERColumn {
                get { return this.columnTACHE_A_PLANIFIER; }
            }
            public global::System.Data.DataColumn TACHE_VERROUILLEEColumn {
                get { return this.columnTACHE_VERROUILLEE; }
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
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCE_1Column {
                get { return this.columnCOD_GROUPE_RESSOURCE_1; }
            }
            public global::System.Data.DataColumn COD_RESSOURCE_1Column {
                get { return this.columnCOD_RESSOURCE_1; }
            }
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCE_2Column {
                get { return this.columnCOD_GROUPE_RESSOURCE_2; }
            }
            public global::System.Data.DataColumn COD_RESSOURCE_2Column {
                get { return this.columnCOD_RESSOURCE_2; }
            }
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCE_3Column {
                get { return this.columnCOD_GROUPE_RESSOURCE_3; }
            }
            public global::System.Data.DataColumn COD_RESSOURCE_3Column {
                get { return this.columnCOD_RESSOURCE_3; }
            }
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCE_4Column {
                get { return this.columnCOD_GROUPE_RESSOURCE_4; }
            }
            public global::System.Data.DataColumn COD_RESSOURCE_4Column {
                get { return this.columnCOD_RESSOURCE_4; }
            }
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCE_5Column {
                get { return this.columnCOD_GROUPE_RESSOURCE_5; }
            }
            public global::System.Data.DataColumn COD_RESSOURCE_5Column {
                get { return this.columnCOD_RESSOURCE_5; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_1Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_1; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_2Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_2; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_3Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_3; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_4Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_4; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_5Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_5; }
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
            public global::System.Data.DataColumn CLE1Column {
                get { return this.columnCLE1; }
            }
            public global::System.Data.DataColumn CLE2Column {
                get { return this.columnCLE2; }
            }
            public global::System.Data.DataColumn CLE3Column {
                get { return this.columnCLE3; }
            }
            public global::System.Data.DataColumn CLE4Column {
                get { return this.columnCLE4; }
            }
            public global::System.Data.DataColumn CLE5Column {
                get { return this.columnCLE5; }
            }
            public global::System.Data.DataColumn FLAG_TACHE_COMMENCEEColumn {
                get { return this.columnFLAG_TACHE_COMMENCEE; }
            }
            public global::System.Data.DataColumn FLAG_TACHE_TERMINEEColumn {
                get { return this.columnFLAG_TACHE_TERMINEE; }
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
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class UNITE_OEUVREDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<UNITE_OEUVRERow> {

            private global::System.Data.DataColumn columnID_UNITE_OEUVRE;

            public UNITE_OEUVREDataTable() {
                this.TableName = "UNITE_OEUVRE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_UNITE_OEUVREColumn {
                get { return this.columnID_UNITE_OEUVRE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public UNITE_OEUVRERow this[int index] {
                get { return ((UNITE_OEUVRERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<UNITE_OEUVRERow> GetEnumerator() {
                foreach (UNITE_OEUVRERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddUNITE_OEUVRERow(UNITE_OEUVRERow row) {
                this.Rows.Add(row);
            }

            public override global::System.Data.DataTable Clone() {
                UNITE_OEUVREDataTable cln = ((UNITE_OEUVREDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new UNITE_OEUVREDataTable();
            }

            internal void InitVars() {
                this.columnID_UNITE_OEUVRE = base.Columns["ID_UNITE_OEUVRE"];
            }

            private void InitClass() {
                this.columnID_UNITE_OEUVRE = new global::System.Data.DataColumn("ID_UNITE_OEUVRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_UNITE_OEUVRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_UNITE_OEUVRE}, true));
                this.columnID_UNITE_OEUVRE.AllowDBNull = false;
            }

            public UNITE_OEUVRERow NewUNITE_OEUVRERow() {
                return ((UNITE_OEUVRERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new UNITE_OEUVRERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(UNITE_OEUVRERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ACTIVITEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ACTIVITERow> {

            private global::System.Data.DataColumn columnID_ACTIVITE;

            public ACTIVITEDataTable() {
                this.TableName = "ACTIVITE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_ACTIVITEColumn {
                get { return this.columnID_ACTIVITE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ACTIVITERow this[int index] {
                get { return ((ACTIVITERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<ACTIVITERow> GetEnumerator() {
                foreach (ACTIVITERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddACTIVITERow(ACTIVITERow row) {
                this.Rows.Add(row);
            }

            public override global::System.Data.DataTable Clone() {
                ACTIVITEDataTable cln = ((ACTIVITEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ACTIVITEDataTable();
            }

            internal void InitVars() {
                this.columnID_ACTIVITE = base.Columns["ID_ACTIVITE"];
            }

            private void InitClass() {
                this.columnID_ACTIVITE = new global::System.Data.DataColumn("ID_ACTIVITE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_ACTIVITE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_ACTIVITE}, true));
                this.columnID_ACTIVITE.AllowDBNull = false;
            }

            public ACTIVITERow NewACTIVITERow() {
                return ((ACTIVITERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ACTIVITERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ACTIVITERow);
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

            public int ID_TACHE {
                get { return ((int)(this[this.tableTACHE.ID_TACHEColumn])); }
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

            public int DUREE_REGLAGE {
                get { return ((int)(this[this.tableTACHE.DUREE_REGLAGEColumn])); }
                set { this[this.tableTACHE.DUREE_REGLAGEColumn] = value; }
            }

            public int DUREE_REGLAGE_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_REGLAGE_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_REGLAGE_REALISEEColumn] = value; }
            }

            public int DUREE_TACHE {
                get { return ((int)(this[this.tableTACHE.DUREE_TACHEColumn])); }
                set { this[this.tableTACHE.DUREE_TACHEColumn] = value; }
            }

            public int DUREE_TACHE_REALISEE {
                get { return ((int)(this[this.tableTACHE.DUREE_TACHE_REALISEEColumn])); }
                set { this[this.tableTACHE.DUREE_TACHE_REALISEEColumn] = value; }
            }

            public int DUREE_TACHE_MAJOREE {
                get { return ((int)(this[this.tableTACHE.DUREE_TACHE_MAJOREEColumn])); }
                set { this[this.tableTACHE.DUREE_TACHE_MAJOREEColumn] = value; }
            }

            public int DUREE_ARRETS {
                get { return ((int)(this[this.tableTACHE.DUREE_ARRETSColumn])); }
                set { this[this.tableTACHE.DUREE_ARRETSColumn] = value; }
            }

            public int QUANTITE {
                get { return ((int)(this[this.tableTACHE.QUANTITEColumn])); }
                set { this[this.tableTACHE.QUANTITEColumn] = value; }
            }

            public int QUANTITE_REALISEE {
                get { return ((int)(this[this.tableTACHE.QUANTITE_REALISEEColumn])); }
                set { this[this.tableTACHE.QUANTITE_REALISEEColumn] = value; }
            }

            public int CADENCE {
                get { return ((int)(this[this.tableTACHE.CADENCEColumn])); }
                set { this[this.tableTACHE.CADENCEColumn] = value; }
            }

            public int CADENCE_REALISEE {
                get { return ((int)(this[this.tableTACHE.CADENCE_REALISEEColumn])); }
                set { this[this.tableTACHE.CADENCE_REALISEEColumn] = value; }
            }

            public short DEGRE_AVANCEMENT {
                get { return ((short)(this[this.tableTACHE.DEGRE_AVANCEMENTColumn])); }
                set { this[this.tableTACHE.DEGRE_AVANCEMENTColumn] = value; }
            }

            public int ID_UNITE_OEUVRE {
                get { return ((int)(this[this.tableTACHE.ID_UNITE_OEUVREColumn])); }
                set { this[this.tableTACHE.ID_UNITE_OEUVREColumn] = value; }
            }

            public int ID_ACTIVITE {
                get { return ((int)(this[this.tableTACHE.ID_ACTIVITEColumn])); }
                set { this[this.tableTACHE.ID_ACTIVITEColumn] = value; }
            }

            public bool TACHE_A_PLANIFIER {
                get { return ((bool)(this[this.tableTACHE.TACHE_A_PLANIFIERColumn])); }
                set { this[this.tableTACHE.TACHE_A_PLANIFIERColumn] = value; }
            }

            public bool TACHE_VERROUILLEE {
                get { return ((bool)(this[this.tableTACHE.TACHE_VERROUILLEEColumn])); }
                set { this[this.tableTACHE.TACHE_VERROUILLEEColumn] = value; }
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

            public string COD_GROUPE_RESSOURCE_1 {
                get { return ((string)(this[this.tableTACHE.COD_GROUPE_RESSOURCE_1Column])); }
                set { this[this.tableTACHE.COD_GROUPE_RESSOURCE_1Column] = value; }
            }

            public string COD_RESSOURCE_1 {
                get { return ((string)(this[this.tableTACHE.COD_RESSOURCE_1Column])); }
                set { this[this.tableTACHE.COD_RESSOURCE_1Column] = value; }
            }

            public string COD_GROUPE_RESSOURCE_2 {
                get { return ((string)(this[this.tableTACHE.COD_GROUPE_RESSOURCE_2Column])); }
                set { this[this.tableTACHE.COD_GROUPE_RESSOURCE_2Column] = value; }
            }

            public string COD_RESSOURCE_2 {
                get { return ((string)(this[this.tableTACHE.COD_RESSOURCE_2Column])); }
                set { this[this.tableTACHE.COD_RESSOURCE_2Column] = value; }
            }

            public string COD_GROUPE_RESSOURCE_3 {
                get { return ((string)(this[this.tableTACHE.COD_GROUPE_RESSOURCE_3Column])); }
                set { this[this.tableTACHE.COD_GROUPE_RESSOURCE_3Column] = value; }
            }

            public string COD_RESSOURCE_3 {
                get { return ((string)(this[this.tableTACHE.COD_RESSOURCE_3Column])); }
                set { this[this.tableTACHE.COD_RESSOURCE_3Column] = value; }
            }

            public string COD_GROUPE_RESSOURCE_4 {
                get { return ((string)(this[this.tableTACHE.COD_GROUPE_RESSOURCE_4Column])); }
                set { this[this.tableTACHE.COD_GROUPE_RESSOURCE_4Column] = value; }
            }

            public string COD_RESSOURCE_4 {
                get { return ((string)(this[this.tableTACHE.COD_RESSOURCE_4Column])); }
                set { this[this.tableTACHE.COD_RESSOURCE_4Column] = value; }
            }

            public string COD_GROUPE_RESSOURCE_5 {
                get { return ((string)(this[this.tableTACHE.COD_GROUPE_RESSOURCE_5Column])); }
                set { this[this.tableTACHE.COD_GROUPE_RESSOURCE_5Column] = value; }
            }

            public string COD_RESSOURCE_5 {
                get { return ((string)(this[this.tableTACHE.COD_RESSOURCE_5Column])); }
                set { this[this.tableTACHE.COD_RESSOURCE_5Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_1 {
                get { return ((string)(this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_1Column])); }
                set { this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_1Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_2 {
                get { return ((string)(this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_2Column])); }
                set { this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_2Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_3 {
                get { return ((string)(this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_3Column])); }
                set { this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_3Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_4 {
                get { return ((string)(this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_4Column])); }
                set { this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_4Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_5 {
                get { return ((string)(this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_5Column])); }
                set { this[this.tableTACHE.COD_ELEMENT_TECHNIQUE_5Column] = value; }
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

            public short CLE1 {
                get { return ((short)(this[this.tableTACHE.CLE1Column])); }
                set { this[this.tableTACHE.CLE1Column] = value; }
            }

            public short CLE2 {
                get {
                    try { return ((short)(this[this.tableTACHE.CLE2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CLE2\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.CLE2Column] = value; }
            }

            public short CLE3 {
                get {
                    try { return ((short)(this[this.tableTACHE.CLE3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CLE3\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.CLE3Column] = value; }
            }

            public short CLE4 {
                get {
                    try { return ((short)(this[this.tableTACHE.CLE4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CLE4\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.CLE4Column] = value; }
            }

            public short CLE5 {
                get {
                    try { return ((short)(this[this.tableTACHE.CLE5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CLE5\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.CLE5Column] = value; }
            }

            public bool FLAG_TACHE_COMMENCEE {
                get {
                    try { return ((bool)(this[this.tableTACHE.FLAG_TACHE_COMMENCEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_TACHE_COMMENCEE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.FLAG_TACHE_COMMENCEEColumn] = value; }
            }

            public bool FLAG_TACHE_TERMINEE {
                get {
                    try { return ((bool)(this[this.tableTACHE.FLAG_TACHE_TERMINEEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_TACHE_TERMINEE\' in table \'TACHE\' is DBNull.", e); }
                }
                set { this[this.tableTACHE.FLAG_TACHE_TERMINEEColumn] = value; }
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
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class UNITE_OEUVRERow : global::System.Data.DataRow {

            private UNITE_OEUVREDataTable tableUNITE_OEUVRE;

            internal UNITE_OEUVRERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableUNITE_OEUVRE = ((UNITE_OEUVREDataTable)(this.Table));
            }

            public int ID_UNITE_OEUVRE {
                get { return ((int)(this[this.tableUNITE_OEUVRE.ID_UNITE_OEUVREColumn])); }
                set { this[this.tableUNITE_OEUVRE.ID_UNITE_OEUVREColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ACTIVITERow : global::System.Data.DataRow {

            private ACTIVITEDataTable tableACTIVITE;

            internal ACTIVITERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableACTIVITE = ((ACTIVITEDataTable)(this.Table));
            }

            public int ID_ACTIVITE {
                get { return ((int)(this[this.tableACTIVITE.ID_ACTIVITEColumn])); }
                set { this[this.tableACTIVITE.ID_ACTIVITEColumn] = value; }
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
}
