namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsConfigElementTechnique0 : global::System.Data.DataSet {
        private CONFIG_ELEMENT_TECHNIQUEDataTable tableCONFIG_ELEMENT_TECHNIQUE;

        public dsConfigElementTechnique0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public CONFIG_ELEMENT_TECHNIQUEDataTable CONFIG_ELEMENT_TECHNIQUE {
            get { return this.tableCONFIG_ELEMENT_TECHNIQUE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsConfigElementTechnique0 cln = ((dsConfigElementTechnique0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableCONFIG_ELEMENT_TECHNIQUE = ((CONFIG_ELEMENT_TECHNIQUEDataTable)(base.Tables["CONFIG_ELEMENT_TECHNIQUE"]));
            if ((this.tableCONFIG_ELEMENT_TECHNIQUE != null)) {
                this.tableCONFIG_ELEMENT_TECHNIQUE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsConfigElementTechnique0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsConfigElementTechnique0.xsd";
            this.EnforceConstraints = true;
            this.tableCONFIG_ELEMENT_TECHNIQUE = new CONFIG_ELEMENT_TECHNIQUEDataTable();
            base.Tables.Add(this.tableCONFIG_ELEMENT_TECHNIQUE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CONFIG_ELEMENT_TECHNIQUEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CONFIG_ELEMENT_TECHNIQUERow> {

            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnLABEL_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnLABEL_COD_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnLABEL_LIB_ELEMENT_TECHNIQUE;
            private global::System.Data.DataColumn columnNUM_ENTITE;

            public CONFIG_ELEMENT_TECHNIQUEDataTable() {
                this.TableName = "CONFIG_ELEMENT_TECHNIQUE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUEColumn {
                get { return this.columnNUM_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn LABEL_ELEMENT_TECHNIQUEColumn {
                get { return this.columnLABEL_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn LABEL_COD_ELEMENT_TECHNIQUEColumn {
                get { return this.columnLABEL_COD_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn LABEL_LIB_ELEMENT_TECHNIQUEColumn {
                get { return this.columnLABEL_LIB_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn NUM_ENTITEColumn {
                get { return this.columnNUM_ENTITE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public CONFIG_ELEMENT_TECHNIQUERow this[int index] {
                get { return ((CONFIG_ELEMENT_TECHNIQUERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CONFIG_ELEMENT_TECHNIQUERow> GetEnumerator() {
                foreach (CONFIG_ELEMENT_TECHNIQUERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCONFIG_ELEMENT_TECHNIQUERow(CONFIG_ELEMENT_TECHNIQUERow row) {
                this.Rows.Add(row);
            }

            public CONFIG_ELEMENT_TECHNIQUERow FindByNUM_ELEMENT_TECHNIQUE(short NUM_ELEMENT_TECHNIQUE) {
                return ((CONFIG_ELEMENT_TECHNIQUERow)(this.Rows.Find(new object[] {
                            NUM_ELEMENT_TECHNIQUE})));
            }

            public override global::System.Data.DataTable Clone() {
                CONFIG_ELEMENT_TECHNIQUEDataTable cln = ((CONFIG_ELEMENT_TECHNIQUEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CONFIG_ELEMENT_TECHNIQUEDataTable();
            }

            internal void InitVars() {
                this.columnNUM_ELEMENT_TECHNIQUE = base.Columns["NUM_ELEMENT_TECHNIQUE"];
                this.columnLABEL_ELEMENT_TECHNIQUE = base.Columns["LABEL_ELEMENT_TECHNIQUE"];
                this.columnLABEL_COD_ELEMENT_TECHNIQUE = base.Columns["LABEL_COD_ELEMENT_TECHNIQUE"];
                this.columnLABEL_LIB_ELEMENT_TECHNIQUE = base.Columns["LABEL_LIB_ELEMENT_TECHNIQUE"];
                this.columnNUM_ENTITE = base.Columns["NUM_ENTITE"];
            }

            private void InitClass() {
                this.columnNUM_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE);
                this.columnLABEL_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("LABEL_ELEMENT_TECHNIQUE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ELEMENT_TECHNIQUE);
                this.columnLABEL_COD_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("LABEL_COD_ELEMENT_TECHNIQUE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_COD_ELEMENT_TECHNIQUE);
                this.columnLABEL_LIB_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("LABEL_LIB_ELEMENT_TECHNIQUE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_LIB_ELEMENT_TECHNIQUE);
                this.columnNUM_ENTITE = new global::System.Data.DataColumn("NUM_ENTITE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ENTITE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_ELEMENT_TECHNIQUE}, true));
                this.columnNUM_ELEMENT_TECHNIQUE.AllowDBNull = false;
            }

            public CONFIG_ELEMENT_TECHNIQUERow NewCONFIG_ELEMENT_TECHNIQUERow() {
                return ((CONFIG_ELEMENT_TECHNIQUERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CONFIG_ELEMENT_TECHNIQUERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CONFIG_ELEMENT_TECHNIQUERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CONFIG_ELEMENT_TECHNIQUERow : global::System.Data.DataRow {

            private CONFIG_ELEMENT_TECHNIQUEDataTable tableCONFIG_ELEMENT_TECHNIQUE;

            internal CONFIG_ELEMENT_TECHNIQUERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCONFIG_ELEMENT_TECHNIQUE = ((CONFIG_ELEMENT_TECHNIQUEDataTable)(this.Table));
            }

            public short NUM_ELEMENT_TECHNIQUE {
                get { return ((short)(this[this.tableCONFIG_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn])); }
                set { this[this.tableCONFIG_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public string LABEL_ELEMENT_TECHNIQUE {
                get {
                    try { return ((string)(this[this.tableCONFIG_ELEMENT_TECHNIQUE.LABEL_ELEMENT_TECHNIQUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_ELEMENT_TECHNIQUE\' in table \'CONFIG_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ELEMENT_TECHNIQUE.LABEL_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public string LABEL_COD_ELEMENT_TECHNIQUE {
                get {
                    try { return ((string)(this[this.tableCONFIG_ELEMENT_TECHNIQUE.LABEL_COD_ELEMENT_TECHNIQUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_COD_ELEMENT_TECHNIQUE\' in table \'CONFIG_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ELEMENT_TECHNIQUE.LABEL_COD_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public string LABEL_LIB_ELEMENT_TECHNIQUE {
                get {
                    try { return ((string)(this[this.tableCONFIG_ELEMENT_TECHNIQUE.LABEL_LIB_ELEMENT_TECHNIQUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_LIB_ELEMENT_TECHNIQUE\' in table \'CONFIG_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ELEMENT_TECHNIQUE.LABEL_LIB_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public short NUM_ENTITE {
                get {
                    try { return ((short)(this[this.tableCONFIG_ELEMENT_TECHNIQUE.NUM_ENTITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ENTITE\' in table \'CONFIG_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ELEMENT_TECHNIQUE.NUM_ENTITEColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsConfigElementTechnique : dsConfigElementTechnique0 {
        public dsConfigElementTechnique() {
        }
    }
}
