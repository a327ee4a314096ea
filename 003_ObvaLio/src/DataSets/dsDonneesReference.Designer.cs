namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsDonneesReference : global::System.Data.DataSet {
        private CONFIG_DONNEE_REFDataTable tableCONFIG_DONNEE_REF;
        private DONNEE_REFDataTable tableDONNEE_REF;

        public dsDonneesReference() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public CONFIG_DONNEE_REFDataTable CONFIG_DONNEE_REF {
            get { return this.tableCONFIG_DONNEE_REF; }
        }

        public DONNEE_REFDataTable DONNEE_REF {
            get { return this.tableDONNEE_REF; }
        }

        public override global::System.Data.DataSet Clone() {
            dsDonneesReference cln = ((dsDonneesReference)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableCONFIG_DONNEE_REF = ((CONFIG_DONNEE_REFDataTable)(base.Tables["CONFIG_DONNEE_REF"]));
            if ((this.tableCONFIG_DONNEE_REF != null)) {
                this.tableCONFIG_DONNEE_REF.InitVars();
            }
            this.tableDONNEE_REF = ((DONNEE_REFDataTable)(base.Tables["DONNEE_REF"]));
            if ((this.tableDONNEE_REF != null)) {
                this.tableDONNEE_REF.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsDonneesReference";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsDonneesReference.xsd";
            this.EnforceConstraints = true;
            this.tableCONFIG_DONNEE_REF = new CONFIG_DONNEE_REFDataTable();
            base.Tables.Add(this.tableCONFIG_DONNEE_REF);
            this.tableDONNEE_REF = new DONNEE_REFDataTable();
            base.Tables.Add(this.tableDONNEE_REF);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CONFIG_DONNEE_REFDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CONFIG_DONNEE_REFRow> {

            private global::System.Data.DataColumn columnNUM_DONNEE_REF;
            private global::System.Data.DataColumn columnLABEL_DONNEE_REF;
            private global::System.Data.DataColumn columnORDRE;

            public CONFIG_DONNEE_REFDataTable() {
                this.TableName = "CONFIG_DONNEE_REF";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_DONNEE_REFColumn {
                get { return this.columnNUM_DONNEE_REF; }
            }
            public global::System.Data.DataColumn LABEL_DONNEE_REFColumn {
                get { return this.columnLABEL_DONNEE_REF; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public CONFIG_DONNEE_REFRow this[int index] {
                get { return ((CONFIG_DONNEE_REFRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CONFIG_DONNEE_REFRow> GetEnumerator() {
                foreach (CONFIG_DONNEE_REFRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCONFIG_DONNEE_REFRow(CONFIG_DONNEE_REFRow row) {
                this.Rows.Add(row);
            }

            public CONFIG_DONNEE_REFRow FindByNUM_DONNEE_REF(short NUM_DONNEE_REF) {
                return ((CONFIG_DONNEE_REFRow)(this.Rows.Find(new object[] {
                            NUM_DONNEE_REF})));
            }

            public override global::System.Data.DataTable Clone() {
                CONFIG_DONNEE_REFDataTable cln = ((CONFIG_DONNEE_REFDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CONFIG_DONNEE_REFDataTable();
            }

            internal void InitVars() {
                this.columnNUM_DONNEE_REF = base.Columns["NUM_DONNEE_REF"];
                this.columnLABEL_DONNEE_REF = base.Columns["LABEL_DONNEE_REF"];
                this.columnORDRE = base.Columns["ORDRE"];
            }

            private void InitClass() {
                this.columnNUM_DONNEE_REF = new global::System.Data.DataColumn("NUM_DONNEE_REF", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_DONNEE_REF);
                this.columnLABEL_DONNEE_REF = new global::System.Data.DataColumn("LABEL_DONNEE_REF", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_DONNEE_REF);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_DONNEE_REF}, true));
                this.columnNUM_DONNEE_REF.AllowDBNull = false;
            }

            public CONFIG_DONNEE_REFRow NewCONFIG_DONNEE_REFRow() {
                return ((CONFIG_DONNEE_REFRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CONFIG_DONNEE_REFRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CONFIG_DONNEE_REFRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class DONNEE_REFDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<DONNEE_REFRow> {

            private global::System.Data.DataColumn columnNUM_DONNEE_REF;
            private global::System.Data.DataColumn columnCOD_DONNEE_REF;
            private global::System.Data.DataColumn columnLIB_DONNEE_REF;
            private global::System.Data.DataColumn columnCOULEUR;

            public DONNEE_REFDataTable() {
                this.TableName = "DONNEE_REF";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_DONNEE_REFColumn {
                get { return this.columnNUM_DONNEE_REF; }
            }
            public global::System.Data.DataColumn COD_DONNEE_REFColumn {
                get { return this.columnCOD_DONNEE_REF; }
            }
            public global::System.Data.DataColumn LIB_DONNEE_REFColumn {
                get { return this.columnLIB_DONNEE_REF; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public DONNEE_REFRow this[int index] {
                get { return ((DONNEE_REFRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<DONNEE_REFRow> GetEnumerator() {
                foreach (DONNEE_REFRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddDONNEE_REFRow(DONNEE_REFRow row) {
                this.Rows.Add(row);
            }

            public DONNEE_REFRow FindByNUM_DONNEE_REFCOD_DONNEE_REF(short NUM_DONNEE_REF, string COD_DONNEE_REF) {
                return ((DONNEE_REFRow)(this.Rows.Find(new object[] {
                            NUM_DONNEE_REF,
                            COD_DONNEE_REF})));
            }

            public override global::System.Data.DataTable Clone() {
                DONNEE_REFDataTable cln = ((DONNEE_REFDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new DONNEE_REFDataTable();
            }

            internal void InitVars() {
                this.columnNUM_DONNEE_REF = base.Columns["NUM_DONNEE_REF"];
                this.columnCOD_DONNEE_REF = base.Columns["COD_DONNEE_REF"];
                this.columnLIB_DONNEE_REF = base.Columns["LIB_DONNEE_REF"];
                this.columnCOULEUR = base.Columns["COULEUR"];
            }

            private void InitClass() {
                this.columnNUM_DONNEE_REF = new global::System.Data.DataColumn("NUM_DONNEE_REF", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_DONNEE_REF);
                this.columnCOD_DONNEE_REF = new global::System.Data.DataColumn("COD_DONNEE_REF", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_DONNEE_REF);
                this.columnLIB_DONNEE_REF = new global::System.Data.DataColumn("LIB_DONNEE_REF", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_DONNEE_REF);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_DONNEE_REF, this.columnCOD_DONNEE_REF}, true));
                this.columnNUM_DONNEE_REF.AllowDBNull = false;
                this.columnCOD_DONNEE_REF.AllowDBNull = false;
            }

            public DONNEE_REFRow NewDONNEE_REFRow() {
                return ((DONNEE_REFRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new DONNEE_REFRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(DONNEE_REFRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CONFIG_DONNEE_REFRow : global::System.Data.DataRow {

            private CONFIG_DONNEE_REFDataTable tableCONFIG_DONNEE_REF;

            internal CONFIG_DONNEE_REFRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCONFIG_DONNEE_REF = ((CONFIG_DONNEE_REFDataTable)(this.Table));
            }

            public short NUM_DONNEE_REF {
                get { return ((short)(this[this.tableCONFIG_DONNEE_REF.NUM_DONNEE_REFColumn])); }
                set { this[this.tableCONFIG_DONNEE_REF.NUM_DONNEE_REFColumn] = value; }
            }

            public string LABEL_DONNEE_REF {
                get {
                    try { return ((string)(this[this.tableCONFIG_DONNEE_REF.LABEL_DONNEE_REFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_DONNEE_REF\' in table \'CONFIG_DONNEE_REF\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_DONNEE_REF.LABEL_DONNEE_REFColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableCONFIG_DONNEE_REF.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'CONFIG_DONNEE_REF\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_DONNEE_REF.ORDREColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class DONNEE_REFRow : global::System.Data.DataRow {

            private DONNEE_REFDataTable tableDONNEE_REF;

            internal DONNEE_REFRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableDONNEE_REF = ((DONNEE_REFDataTable)(this.Table));
            }

            public short NUM_DONNEE_REF {
                get { return ((short)(this[this.tableDONNEE_REF.NUM_DONNEE_REFColumn])); }
                set { this[this.tableDONNEE_REF.NUM_DONNEE_REFColumn] = value; }
            }

            public string COD_DONNEE_REF {
                get { return ((string)(this[this.tableDONNEE_REF.COD_DONNEE_REFColumn])); }
                set { this[this.tableDONNEE_REF.COD_DONNEE_REFColumn] = value; }
            }

            public string LIB_DONNEE_REF {
                get {
                    try { return ((string)(this[this.tableDONNEE_REF.LIB_DONNEE_REFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_DONNEE_REF\' in table \'DONNEE_REF\' is DBNull.", e); }
                }
                set { this[this.tableDONNEE_REF.LIB_DONNEE_REFColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableDONNEE_REF.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'DONNEE_REF\' is DBNull.", e); }
                }
                set { this[this.tableDONNEE_REF.COULEURColumn] = value; }
            }

            public bool IsLIB_DONNEE_REFNull() { return this.IsNull(this.tableDONNEE_REF.LIB_DONNEE_REFColumn); }
            public void SetLIB_DONNEE_REFNull() { this[this.tableDONNEE_REF.LIB_DONNEE_REFColumn] = global::System.Convert.DBNull; }
        }

    }
}
