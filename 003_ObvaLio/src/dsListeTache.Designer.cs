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
