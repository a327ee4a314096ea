namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsActiviteRessource0 : global::System.Data.DataSet {
        private ACTIVITE_RESSOURCEDataTable tableACTIVITE_RESSOURCE;

        public dsActiviteRessource0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public ACTIVITE_RESSOURCEDataTable ACTIVITE_RESSOURCE {
            get { return this.tableACTIVITE_RESSOURCE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsActiviteRessource0 cln = ((dsActiviteRessource0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableACTIVITE_RESSOURCE = ((ACTIVITE_RESSOURCEDataTable)(base.Tables["ACTIVITE_RESSOURCE"]));
            if ((this.tableACTIVITE_RESSOURCE != null)) {
                this.tableACTIVITE_RESSOURCE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsActiviteRessource0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsActiviteRessource0.xsd";
            this.EnforceConstraints = true;
            this.tableACTIVITE_RESSOURCE = new ACTIVITE_RESSOURCEDataTable();
            base.Tables.Add(this.tableACTIVITE_RESSOURCE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ACTIVITE_RESSOURCEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ACTIVITE_RESSOURCERow> {

            private global::System.Data.DataColumn columnCOD_ACTIVITE;
            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            private global::System.Data.DataColumn columnID_ACTIVITE_FAMILLE_RESSOURCE;
            private global::System.Data.DataColumn columnDUREE_REGLAGE;
            private global::System.Data.DataColumn columnCADENCE;
            private global::System.Data.DataColumn columnQUANTITE_2;
            private global::System.Data.DataColumn columnCADENCE_2;
            private global::System.Data.DataColumn columnQUANTITE_3;
            private global::System.Data.DataColumn columnCADENCE_3;
            private global::System.Data.DataColumn columnQUANTITE_4;
            private global::System.Data.DataColumn columnCADENCE_4;
            private global::System.Data.DataColumn columnQUANTITE_5;
            private global::System.Data.DataColumn columnCADENCE_5;
            private global::System.Data.DataColumn columnQUANTITE_6;
            private global::System.Data.DataColumn columnCADENCE_6;
            private global::System.Data.DataColumn columnTYPE_IMPOSITION_DUREE_REGLAGE;
            private global::System.Data.DataColumn columnTYPE_IMPOSITION_CADENCE;
            private global::System.Data.DataColumn columnFLAG_MODE_EXPERT_REGLAGE_ACTIF;
            private global::System.Data.DataColumn columnID_METHODE_CALCUL_EXPERT_REGLAGE;
            private global::System.Data.DataColumn columnFLAG_MODE_EXPERT_CADENCE_ACTIF;
            private global::System.Data.DataColumn columnID_METHODE_CALCUL_EXPERT_CADENCE;
            private global::System.Data.DataColumn columnTYPE_DATA_REGLAGE_1;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE_REGLAGE_1;
            private global::System.Data.DataColumn columnTYPE_DATA_REGLAGE_2;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE_REGLAGE_2;
            private global::System.Data.DataColumn columnTYPE_DATA_PASSAGE_1;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE_PASSAGE_1;
            private global::System.Data.DataColumn columnTYPE_DATA_PASSAGE_2;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE_PASSAGE_2;

            public ACTIVITE_RESSOURCEDataTable() {
                this.TableName = "ACTIVITE_RESSOURCE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_ACTIVITEColumn {
                get { return this.columnCOD_ACTIVITE; }
            }
            public global::System.Data.DataColumn COD_RESSOURCEColumn {
                get { return this.columnCOD_RESSOURCE; }
            }
            public global::System.Data.DataColumn ID_ACTIVITE_FAMILLE_RESSOURCEColumn {
                get { return this.columnID_ACTIVITE_FAMILLE_RESSOURCE; }
            }
            public global::System.Data.DataColumn DUREE_REGLAGEColumn {
                get { return this.columnDUREE_REGLAGE; }
            }
            public global::System.Data.DataColumn CADENCEColumn {
                get { return this.columnCADENCE; }
            }
            public global::System.Data.DataColumn QUANTITE_2Column {
                get { return this.columnQUANTITE_2; }
            }
            public global::System.Data.DataColumn CADENCE_2Column {
                get { return this.columnCADENCE_2; }
            }
            public global::System.Data.DataColumn QUANTITE_3Column {
                get { return this.columnQUANTITE_3; }
            }
            public global::System.Data.DataColumn CADENCE_3Column {
                get { return this.columnCADENCE_3; }
            }
            public global::System.Data.DataColumn QUANTITE_4Column {
                get { return this.columnQUANTITE_4; }
            }
            public global::System.Data.DataColumn CADENCE_4Column {
                get { return this.columnCADENCE_4; }
            }
            public global::System.Data.DataColumn QUANTITE_5Column {
                get { return this.columnQUANTITE_5; }
            }
            public global::System.Data.DataColumn CADENCE_5Column {
                get { return this.columnCADENCE_5; }
            }
            public global::System.Data.DataColumn QUANTITE_6Column {
                get { return this.columnQUANTITE_6; }
            }
            public global::System.Data.DataColumn CADENCE_6Column {
                get { return this.columnCADENCE_6; }
            }
            public global::System.Data.DataColumn TYPE_IMPOSITION_DUREE_REGLAGEColumn {
                get { return this.columnTYPE_IMPOSITION_DUREE_REGLAGE; }
            }
            public global::System.Data.DataColumn TYPE_IMPOSITION_CADENCEColumn {
                get { return this.columnTYPE_IMPOSITION_CADENCE; }
            }
            public global::System.Data.DataColumn FLAG_MODE_EXPERT_REGLAGE_ACTIFColumn {
                get { return this.columnFLAG_MODE_EXPERT_REGLAGE_ACTIF; }
            }
            public global::System.Data.DataColumn ID_METHODE_CALCUL_EXPERT_REGLAGEColumn {
                get { return this.columnID_METHODE_CALCUL_EXPERT_REGLAGE; }
            }
            public global::System.Data.DataColumn FLAG_MODE_EXPERT_CADENCE_ACTIFColumn {
                get { return this.columnFLAG_MODE_EXPERT_CADENCE_ACTIF; }
            }
            public global::System.Data.DataColumn ID_METHODE_CALCUL_EXPERT_CADENCEColumn {
                get { return this.columnID_METHODE_CALCUL_EXPERT_CADENCE; }
            }
            public global::System.Data.DataColumn TYPE_DATA_REGLAGE_1Column {
                get { return this.columnTYPE_DATA_REGLAGE_1; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUE_REGLAGE_1Column {
                get { return this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_1; }
            }
            public global::System.Data.DataColumn TYPE_DATA_REGLAGE_2Column {
                get { return this.columnTYPE_DATA_REGLAGE_2; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUE_REGLAGE_2Column {
                get { return this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_2; }
            }
            public global::System.Data.DataColumn TYPE_DATA_PASSAGE_1Column {
                get { return this.columnTYPE_DATA_PASSAGE_1; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUE_PASSAGE_1Column {
                get { return this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_1; }
            }
            public global::System.Data.DataColumn TYPE_DATA_PASSAGE_2Column {
                get { return this.columnTYPE_DATA_PASSAGE_2; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUE_PASSAGE_2Column {
                get { return this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_2; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ACTIVITE_RESSOURCERow this[int index] {
                get { return ((ACTIVITE_RESSOURCERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<ACTIVITE_RESSOURCERow> GetEnumerator() {
                foreach (ACTIVITE_RESSOURCERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddACTIVITE_RESSOURCERow(ACTIVITE_RESSOURCERow row) {
                this.Rows.Add(row);
            }

            public ACTIVITE_RESSOURCERow FindByCOD_ACTIVITECOD_RESSOURCE(string COD_ACTIVITE, string COD_RESSOURCE) {
                return ((ACTIVITE_RESSOURCERow)(this.Rows.Find(new object[] {
                            COD_ACTIVITE,
                            COD_RESSOURCE})));
            }

            public override global::System.Data.DataTable Clone() {
                ACTIVITE_RESSOURCEDataTable cln = ((ACTIVITE_RESSOURCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ACTIVITE_RESSOURCEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_ACTIVITE = base.Columns["COD_ACTIVITE"];
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnID_ACTIVITE_FAMILLE_RESSOURCE = base.Columns["ID_ACTIVITE_FAMILLE_RESSOURCE"];
                this.columnDUREE_REGLAGE = base.Columns["DUREE_REGLAGE"];
                this.columnCADENCE = base.Columns["CADENCE"];
                this.columnQUANTITE_2 = base.Columns["QUANTITE_2"];
                this.columnCADENCE_2 = base.Columns["CADENCE_2"];
                this.columnQUANTITE_3 = base.Columns["QUANTITE_3"];
                this.columnCADENCE_3 = base.Columns["CADENCE_3"];
                this.columnQUANTITE_4 = base.Columns["QUANTITE_4"];
                this.columnCADENCE_4 = base.Columns["CADENCE_4"];
                this.columnQUANTITE_5 = base.Columns["QUANTITE_5"];
                this.columnCADENCE_5 = base.Columns["CADENCE_5"];
                this.columnQUANTITE_6 = base.Columns["QUANTITE_6"];
                this.columnCADENCE_6 = base.Columns["CADENCE_6"];
                this.columnTYPE_IMPOSITION_DUREE_REGLAGE = base.Columns["TYPE_IMPOSITION_DUREE_REGLAGE"];
                this.columnTYPE_IMPOSITION_CADENCE = base.Columns["TYPE_IMPOSITION_CADENCE"];
                this.columnFLAG_MODE_EXPERT_REGLAGE_ACTIF = base.Columns["FLAG_MODE_EXPERT_REGLAGE_ACTIF"];
                this.columnID_METHODE_CALCUL_EXPERT_REGLAGE = base.Columns["ID_METHODE_CALCUL_EXPERT_REGLAGE"];
                this.columnFLAG_MODE_EXPERT_CADENCE_ACTIF = base.Columns["FLAG_MODE_EXPERT_CADENCE_ACTIF"];
                this.columnID_METHODE_CALCUL_EXPERT_CADENCE = base.Columns["ID_METHODE_CALCUL_EXPERT_CADENCE"];
                this.columnTYPE_DATA_REGLAGE_1 = base.Columns["TYPE_DATA_REGLAGE_1"];
                this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_1 = base.Columns["NUM_ELEMENT_TECHNIQUE_REGLAGE_1"];
                this.columnTYPE_DATA_REGLAGE_2 = base.Columns["TYPE_DATA_REGLAGE_2"];
                this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_2 = base.Columns["NUM_ELEMENT_TECHNIQUE_REGLAGE_2"];
                this.columnTYPE_DATA_PASSAGE_1 = base.Columns["TYPE_DATA_PASSAGE_1"];
                this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_1 = base.Columns["NUM_ELEMENT_TECHNIQUE_PASSAGE_1"];
                this.columnTYPE_DATA_PASSAGE_2 = base.Columns["TYPE_DATA_PASSAGE_2"];
                this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_2 = base.Columns["NUM_ELEMENT_TECHNIQUE_PASSAGE_2"];
            }

            private void InitClass() {
                this.columnCOD_ACTIVITE = new global::System.Data.DataColumn("COD_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE);
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnID_ACTIVITE_FAMILLE_RESSOURCE = new global::System.Data.DataColumn("ID_ACTIVITE_FAMILLE_RESSOURCE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_ACTIVITE_FAMILLE_RESSOURCE);
                this.columnDUREE_REGLAGE = new global::System.Data.DataColumn("DUREE_REGLAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE);
                this.columnCADENCE = new global::System.Data.DataColumn("CADENCE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE);
                this.columnQUANTITE_2 = new global::System.Data.DataColumn("QUANTITE_2", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE_2);
                this.columnCADENCE_2 = new global::System.Data.DataColumn("CADENCE_2", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_2);
                this.columnQUANTITE_3 = new global::System.Data.DataColumn("QUANTITE_3", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE_3);
                this.columnCADENCE_3 = new global::System.Data.DataColumn("CADENCE_3", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_3);
                this.columnQUANTITE_4 = new global::System.Data.DataColumn("QUANTITE_4", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE_4);
                this.columnCADENCE_4 = new global::System.Data.DataColumn("CADENCE_4", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_4);
                this.columnQUANTITE_5 = new global::System.Data.DataColumn("QUANTITE_5", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE_5);
                this.columnCADENCE_5 = new global::System.Data.DataColumn("CADENCE_5", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_5);
                this.columnQUANTITE_6 = new global::System.Data.DataColumn("QUANTITE_6", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnQUANTITE_6);
                this.columnCADENCE_6 = new global::System.Data.DataColumn("CADENCE_6", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_6);
                this.columnTYPE_IMPOSITION_DUREE_REGLAGE = new global::System.Data.DataColumn("TYPE_IMPOSITION_DUREE_REGLAGE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_IMPOSITION_DUREE_REGLAGE);
                this.columnTYPE_IMPOSITION_CADENCE = new global::System.Data.DataColumn("TYPE_IMPOSITION_CADENCE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_IMPOSITION_CADENCE);
                this.columnFLAG_MODE_EXPERT_REGLAGE_ACTIF = new global::System.Data.DataColumn("FLAG_MODE_EXPERT_REGLAGE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_MODE_EXPERT_REGLAGE_ACTIF);
                this.columnID_METHODE_CALCUL_EXPERT_REGLAGE = new global::System.Data.DataColumn("ID_METHODE_CALCUL_EXPERT_REGLAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_METHODE_CALCUL_EXPERT_REGLAGE);
                this.columnFLAG_MODE_EXPERT_CADENCE_ACTIF = new global::System.Data.DataColumn("FLAG_MODE_EXPERT_CADENCE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_MODE_EXPERT_CADENCE_ACTIF);
                this.columnID_METHODE_CALCUL_EXPERT_CADENCE = new global::System.Data.DataColumn("ID_METHODE_CALCUL_EXPERT_CADENCE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_METHODE_CALCUL_EXPERT_CADENCE);
                this.columnTYPE_DATA_REGLAGE_1 = new global::System.Data.DataColumn("TYPE_DATA_REGLAGE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_DATA_REGLAGE_1);
                this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_1 = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE_REGLAGE_1", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_1);
                this.columnTYPE_DATA_REGLAGE_2 = new global::System.Data.DataColumn("TYPE_DATA_REGLAGE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_DATA_REGLAGE_2);
                this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_2 = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE_REGLAGE_2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE_REGLAGE_2);
                this.columnTYPE_DATA_PASSAGE_1 = new global::System.Data.DataColumn("TYPE_DATA_PASSAGE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_DATA_PASSAGE_1);
                this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_1 = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE_PASSAGE_1", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_1);
                this.columnTYPE_DATA_PASSAGE_2 = new global::System.Data.DataColumn("TYPE_DATA_PASSAGE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_DATA_PASSAGE_2);
                this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_2 = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE_PASSAGE_2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE_PASSAGE_2);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_ACTIVITE, this.columnCOD_RESSOURCE}, true));
                this.columnCOD_ACTIVITE.AllowDBNull = false;
                this.columnCOD_RESSOURCE.AllowDBNull = false;
            }

            public ACTIVITE_RESSOURCERow NewACTIVITE_RESSOURCERow() {
                return ((ACTIVITE_RESSOURCERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ACTIVITE_RESSOURCERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ACTIVITE_RESSOURCERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ACTIVITE_RESSOURCERow : global::System.Data.DataRow {

            private ACTIVITE_RESSOURCEDataTable tableACTIVITE_RESSOURCE;

            internal ACTIVITE_RESSOURCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableACTIVITE_RESSOURCE = ((ACTIVITE_RESSOURCEDataTable)(this.Table));
            }

            public string COD_ACTIVITE {
                get { return ((string)(this[this.tableACTIVITE_RESSOURCE.COD_ACTIVITEColumn])); }
                set { this[this.tableACTIVITE_RESSOURCE.COD_ACTIVITEColumn] = value; }
            }

            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableACTIVITE_RESSOURCE.COD_RESSOURCEColumn])); }
                set { this[this.tableACTIVITE_RESSOURCE.COD_RESSOURCEColumn] = value; }
            }

            public int ID_ACTIVITE_FAMILLE_RESSOURCE {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_ACTIVITE_FAMILLE_RESSOURCE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn] = value; }
            }

            public int DUREE_REGLAGE {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.DUREE_REGLAGEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DUREE_REGLAGE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.DUREE_REGLAGEColumn] = value; }
            }

            public decimal CADENCE {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE.CADENCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CADENCE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.CADENCEColumn] = value; }
            }

            public int QUANTITE_2 {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.QUANTITE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QUANTITE_2\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.QUANTITE_2Column] = value; }
            }

            public decimal CADENCE_2 {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE.CADENCE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CADENCE_2\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.CADENCE_2Column] = value; }
            }

            public int QUANTITE_3 {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.QUANTITE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QUANTITE_3\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.QUANTITE_3Column] = value; }
            }

            public decimal CADENCE_3 {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE.CADENCE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CADENCE_3\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.CADENCE_3Column] = value; }
            }

            public int QUANTITE_4 {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.QUANTITE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QUANTITE_4\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.QUANTITE_4Column] = value; }
            }

            public decimal CADENCE_4 {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE.CADENCE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CADENCE_4\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.CADENCE_4Column] = value; }
            }

            public int QUANTITE_5 {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.QUANTITE_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QUANTITE_5\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.QUANTITE_5Column] = value; }
            }

            public decimal CADENCE_5 {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE.CADENCE_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CADENCE_5\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.CADENCE_5Column] = value; }
            }

            public int QUANTITE_6 {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.QUANTITE_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'QUANTITE_6\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.QUANTITE_6Column] = value; }
            }

            public decimal CADENCE_6 {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE.CADENCE_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CADENCE_6\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.CADENCE_6Column] = value; }
            }

            public short TYPE_IMPOSITION_DUREE_REGLAGE {
                get {
                    try { return ((short)(this[this.tableACTIVITE_RESSOURCE.TYPE_IMPOSITION_DUREE_REGLAGEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_IMPOSITION_DUREE_REGLAGE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.TYPE_IMPOSITION_DUREE_REGLAGEColumn] = value; }
            }

            public short TYPE_IMPOSITION_CADENCE {
                get {
                    try { return ((short)(this[this.tableACTIVITE_RESSOURCE.TYPE_IMPOSITION_CADENCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_IMPOSITION_CADENCE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.TYPE_IMPOSITION_CADENCEColumn] = value; }
            }

            public bool FLAG_MODE_EXPERT_REGLAGE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableACTIVITE_RESSOURCE.FLAG_MODE_EXPERT_REGLAGE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_MODE_EXPERT_REGLAGE_ACTIF\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.FLAG_MODE_EXPERT_REGLAGE_ACTIFColumn] = value; }
            }

            public int ID_METHODE_CALCUL_EXPERT_REGLAGE {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.ID_METHODE_CALCUL_EXPERT_REGLAGEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_METHODE_CALCUL_EXPERT_REGLAGE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.ID_METHODE_CALCUL_EXPERT_REGLAGEColumn] = value; }
            }

            public bool FLAG_MODE_EXPERT_CADENCE_ACTIF {
                get {
                    try { return ((bool)(this[this.tableACTIVITE_RESSOURCE.FLAG_MODE_EXPERT_CADENCE_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_MODE_EXPERT_CADENCE_ACTIF\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.FLAG_MODE_EXPERT_CADENCE_ACTIFColumn] = value; }
            }

            public int ID_METHODE_CALCUL_EXPERT_CADENCE {
                get {
                    try { return ((int)(this[this.tableACTIVITE_RESSOURCE.ID_METHODE_CALCUL_EXPERT_CADENCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_METHODE_CALCUL_EXPERT_CADENCE\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.ID_METHODE_CALCUL_EXPERT_CADENCEColumn] = value; }
            }

            public string TYPE_DATA_REGLAGE_1 {
                get {
                    try { return ((string)(this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_DATA_REGLAGE_1\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE_REGLAGE_1 {
                get {
                    try { return ((short)(this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ELEMENT_TECHNIQUE_REGLAGE_1\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_1Column] = value; }
            }

            public string TYPE_DATA_REGLAGE_2 {
                get {
                    try { return ((string)(this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_DATA_REGLAGE_2\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_2Column] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE_REGLAGE_2 {
                get {
                    try { return ((short)(this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ELEMENT_TECHNIQUE_REGLAGE_2\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_2Column] = value; }
            }

            public string TYPE_DATA_PASSAGE_1 {
                get {
                    try { return ((string)(this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_DATA_PASSAGE_1\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE_PASSAGE_1 {
                get {
                    try { return ((short)(this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ELEMENT_TECHNIQUE_PASSAGE_1\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_1Column] = value; }
            }

            public string TYPE_DATA_PASSAGE_2 {
                get {
                    try { return ((string)(this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_DATA_PASSAGE_2\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_2Column] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE_PASSAGE_2 {
                get {
                    try { return ((short)(this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ELEMENT_TECHNIQUE_PASSAGE_2\' in table \'ACTIVITE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_2Column] = value; }
            }

            public bool IsQUANTITE_2Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.QUANTITE_2Column); }
            public void SetQUANTITE_2Null() { this[this.tableACTIVITE_RESSOURCE.QUANTITE_2Column] = global::System.Convert.DBNull; }

            public bool IsCADENCE_2Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.CADENCE_2Column); }
            public void SetCADENCE_2Null() { this[this.tableACTIVITE_RESSOURCE.CADENCE_2Column] = global::System.Convert.DBNull; }

            public bool IsQUANTITE_3Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.QUANTITE_3Column); }
            public void SetQUANTITE_3Null() { this[this.tableACTIVITE_RESSOURCE.QUANTITE_3Column] = global::System.Convert.DBNull; }

            public bool IsCADENCE_3Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.CADENCE_3Column); }
            public void SetCADENCE_3Null() { this[this.tableACTIVITE_RESSOURCE.CADENCE_3Column] = global::System.Convert.DBNull; }

            public bool IsQUANTITE_4Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.QUANTITE_4Column); }
            public void SetQUANTITE_4Null() { this[this.tableACTIVITE_RESSOURCE.QUANTITE_4Column] = global::System.Convert.DBNull; }

            public bool IsCADENCE_4Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.CADENCE_4Column); }
            public void SetCADENCE_4Null() { this[this.tableACTIVITE_RESSOURCE.CADENCE_4Column] = global::System.Convert.DBNull; }

            public bool IsQUANTITE_5Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.QUANTITE_5Column); }
            public void SetQUANTITE_5Null() { this[this.tableACTIVITE_RESSOURCE.QUANTITE_5Column] = global::System.Convert.DBNull; }

            public bool IsCADENCE_5Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.CADENCE_5Column); }
            public void SetCADENCE_5Null() { this[this.tableACTIVITE_RESSOURCE.CADENCE_5Column] = global::System.Convert.DBNull; }

            public bool IsQUANTITE_6Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.QUANTITE_6Column); }
            public void SetQUANTITE_6Null() { this[this.tableACTIVITE_RESSOURCE.QUANTITE_6Column] = global::System.Convert.DBNull; }

            public bool IsCADENCE_6Null() { return this.IsNull(this.tableACTIVITE_RESSOURCE.CADENCE_6Column); }
            public void SetCADENCE_6Null() { this[this.tableACTIVITE_RESSOURCE.CADENCE_6Column] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsActiviteRessource : dsActiviteRessource0 {
        public dsActiviteRessource() {
        }
    }
}
