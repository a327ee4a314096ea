namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsElementTechnique0 : global::System.Data.DataSet {
        private ELEMENT_TECHNIQUEDataTable tableELEMENT_TECHNIQUE;

        public dsElementTechnique0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public ELEMENT_TECHNIQUEDataTable ELEMENT_TECHNIQUE {
            get { return this.tableELEMENT_TECHNIQUE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsElementTechnique0 cln = ((dsElementTechnique0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableELEMENT_TECHNIQUE = ((ELEMENT_TECHNIQUEDataTable)(base.Tables["ELEMENT_TECHNIQUE"]));
            if ((this.tableELEMENT_TECHNIQUE != null)) {
                this.tableELEMENT_TECHNIQUE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsElementTechnique0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsElementTechnique0.xsd";
            this.EnforceConstraints = true;
            this.tableELEMENT_TECHNIQUE = new ELEMENT_TECHNIQUEDataTable();
            base.Tables.Add(this.tableELEMENT_TECHNIQUE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ELEMENT_TECHNIQUEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ELEMENT_TECHNIQUERow> {

            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnLIB_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;

            public ELEMENT_TECHNIQUEDataTable() {
                this.TableName = "ELEMENT_TECHNIQUE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUEColumn {
                get { return this.columnNUM_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUEColumn {
                get { return this.columnCOD_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn LIB_ELEMENT_TECHNIQUEColumn {
                get { return this.columnLIB_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ELEMENT_TECHNIQUERow this[int index] {
                get { return ((ELEMENT_TECHNIQUERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<ELEMENT_TECHNIQUERow> GetEnumerator() {
                foreach (ELEMENT_TECHNIQUERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddELEMENT_TECHNIQUERow(ELEMENT_TECHNIQUERow row) {
                this.Rows.Add(row);
            }

            public ELEMENT_TECHNIQUERow FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE(short NUM_ELEMENT_TECHNIQUE, string COD_ELEMENT_TECHNIQUE) {
                return ((ELEMENT_TECHNIQUERow)(this.Rows.Find(new object[] {
                            NUM_ELEMENT_TECHNIQUE,
                            COD_ELEMENT_TECHNIQUE})));
            }

            public override global::System.Data.DataTable Clone() {
                ELEMENT_TECHNIQUEDataTable cln = ((ELEMENT_TECHNIQUEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ELEMENT_TECHNIQUEDataTable();
            }

            internal void InitVars() {
                this.columnNUM_ELEMENT_TECHNIQUE = base.Columns["NUM_ELEMENT_TECHNIQUE"];
                this.columnCOD_ELEMENT_TECHNIQUE = base.Columns["COD_ELEMENT_TECHNIQUE"];
                this.columnLIB_ELEMENT_TECHNIQUE = base.Columns["LIB_ELEMENT_TECHNIQUE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
            }

            private void InitClass() {
                this.columnNUM_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE);
                this.columnCOD_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE);
                this.columnLIB_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("LIB_ELEMENT_TECHNIQUE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ELEMENT_TECHNIQUE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_ELEMENT_TECHNIQUE, this.columnCOD_ELEMENT_TECHNIQUE}, true));
                this.columnNUM_ELEMENT_TECHNIQUE.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE.AllowDBNull = false;
            }

            public ELEMENT_TECHNIQUERow NewELEMENT_TECHNIQUERow() {
                return ((ELEMENT_TECHNIQUERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ELEMENT_TECHNIQUERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ELEMENT_TECHNIQUERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ELEMENT_TECHNIQUERow : global::System.Data.DataRow {

            private ELEMENT_TECHNIQUEDataTable tableELEMENT_TECHNIQUE;

            internal ELEMENT_TECHNIQUERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableELEMENT_TECHNIQUE = ((ELEMENT_TECHNIQUEDataTable)(this.Table));
            }

            public short NUM_ELEMENT_TECHNIQUE {
                get { return ((short)(this[this.tableELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn])); }
                set { this[this.tableELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE {
                get { return ((string)(this[this.tableELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn])); }
                set { this[this.tableELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public string LIB_ELEMENT_TECHNIQUE {
                get {
                    try { return ((string)(this[this.tableELEMENT_TECHNIQUE.LIB_ELEMENT_TECHNIQUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_ELEMENT_TECHNIQUE\' in table \'ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableELEMENT_TECHNIQUE.LIB_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableELEMENT_TECHNIQUE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableELEMENT_TECHNIQUE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableELEMENT_TECHNIQUE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableELEMENT_TECHNIQUE.COULEURColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsElementTechnique : dsElementTechnique0 {
        public dsElementTechnique() {
        }
    }
}
