namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsGroupeRessource0 : global::System.Data.DataSet {
        private GROUPE_RESSOURCEDataTable tableGROUPE_RESSOURCE;

        public dsGroupeRessource0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public GROUPE_RESSOURCEDataTable GROUPE_RESSOURCE {
            get { return this.tableGROUPE_RESSOURCE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsGroupeRessource0 cln = ((dsGroupeRessource0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableGROUPE_RESSOURCE = ((GROUPE_RESSOURCEDataTable)(base.Tables["GROUPE_RESSOURCE"]));
            if ((this.tableGROUPE_RESSOURCE != null)) {
                this.tableGROUPE_RESSOURCE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsGroupeRessource0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsGroupeRessource0.xsd";
            this.EnforceConstraints = true;
            this.tableGROUPE_RESSOURCE = new GROUPE_RESSOURCEDataTable();
            base.Tables.Add(this.tableGROUPE_RESSOURCE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class GROUPE_RESSOURCEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<GROUPE_RESSOURCERow> {

            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE;
            private global::System.Data.DataColumn columnLIB_GROUPE_RESSOURCE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;

            public GROUPE_RESSOURCEDataTable() {
                this.TableName = "GROUPE_RESSOURCE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_GROUPE_RESSOURCEColumn {
                get { return this.columnCOD_GROUPE_RESSOURCE; }
            }
            public global::System.Data.DataColumn LIB_GROUPE_RESSOURCEColumn {
                get { return this.columnLIB_GROUPE_RESSOURCE; }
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

            public GROUPE_RESSOURCERow this[int index] {
                get { return ((GROUPE_RESSOURCERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<GROUPE_RESSOURCERow> GetEnumerator() {
                foreach (GROUPE_RESSOURCERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddGROUPE_RESSOURCERow(GROUPE_RESSOURCERow row) {
                this.Rows.Add(row);
            }

            public GROUPE_RESSOURCERow FindByCOD_GROUPE_RESSOURCE(string COD_GROUPE_RESSOURCE) {
                return ((GROUPE_RESSOURCERow)(this.Rows.Find(new object[] {
                            COD_GROUPE_RESSOURCE})));
            }

            public override global::System.Data.DataTable Clone() {
                GROUPE_RESSOURCEDataTable cln = ((GROUPE_RESSOURCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new GROUPE_RESSOURCEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_GROUPE_RESSOURCE = base.Columns["COD_GROUPE_RESSOURCE"];
                this.columnLIB_GROUPE_RESSOURCE = base.Columns["LIB_GROUPE_RESSOURCE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
            }

            private void InitClass() {
                this.columnCOD_GROUPE_RESSOURCE = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE);
                this.columnLIB_GROUPE_RESSOURCE = new global::System.Data.DataColumn("LIB_GROUPE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_GROUPE_RESSOURCE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_GROUPE_RESSOURCE}, true));
                this.columnCOD_GROUPE_RESSOURCE.AllowDBNull = false;
            }

            public GROUPE_RESSOURCERow NewGROUPE_RESSOURCERow() {
                return ((GROUPE_RESSOURCERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new GROUPE_RESSOURCERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(GROUPE_RESSOURCERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class GROUPE_RESSOURCERow : global::System.Data.DataRow {

            private GROUPE_RESSOURCEDataTable tableGROUPE_RESSOURCE;

            internal GROUPE_RESSOURCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableGROUPE_RESSOURCE = ((GROUPE_RESSOURCEDataTable)(this.Table));
            }

            public string COD_GROUPE_RESSOURCE {
                get { return ((string)(this[this.tableGROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn])); }
                set { this[this.tableGROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn] = value; }
            }

            public string LIB_GROUPE_RESSOURCE {
                get {
                    try { return ((string)(this[this.tableGROUPE_RESSOURCE.LIB_GROUPE_RESSOURCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_GROUPE_RESSOURCE\' in table \'GROUPE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_RESSOURCE.LIB_GROUPE_RESSOURCEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableGROUPE_RESSOURCE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'GROUPE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_RESSOURCE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableGROUPE_RESSOURCE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'GROUPE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_RESSOURCE.COULEURColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsGroupeRessource : dsGroupeRessource0 {
        public dsGroupeRessource() {
        }
    }
}
