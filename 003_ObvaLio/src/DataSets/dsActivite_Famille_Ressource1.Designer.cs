namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsActivite_Famille_Ressource1 : global::System.Data.DataSet {
        private ACTIVITE_FAMILLE_RESSOURCEDataTable tableACTIVITE_FAMILLE_RESSOURCE;

        public dsActivite_Famille_Ressource1() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public ACTIVITE_FAMILLE_RESSOURCEDataTable ACTIVITE_FAMILLE_RESSOURCE {
            get { return this.tableACTIVITE_FAMILLE_RESSOURCE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsActivite_Famille_Ressource1 cln = ((dsActivite_Famille_Ressource1)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableACTIVITE_FAMILLE_RESSOURCE = ((ACTIVITE_FAMILLE_RESSOURCEDataTable)(base.Tables["ACTIVITE_FAMILLE_RESSOURCE"]));
            if ((this.tableACTIVITE_FAMILLE_RESSOURCE != null)) {
                this.tableACTIVITE_FAMILLE_RESSOURCE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsActivite_Famille_Ressource1";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsActivite_Famille_Ressource1.xsd";
            this.EnforceConstraints = true;
            this.tableACTIVITE_FAMILLE_RESSOURCE = new ACTIVITE_FAMILLE_RESSOURCEDataTable();
            base.Tables.Add(this.tableACTIVITE_FAMILLE_RESSOURCE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ACTIVITE_FAMILLE_RESSOURCEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ACTIVITE_FAMILLE_RESSOURCERow> {

            private global::System.Data.DataColumn columnID_ACTIVITE_FAMILLE_RESSOURCE;
            private global::System.Data.DataColumn columnCOD_ACTIVITE;
            private global::System.Data.DataColumn columnNUM_FAMILLE_RESSOURCE;
            private global::System.Data.DataColumn columnLIB_ACTIVITE_FAMILLE_RESSOURCE;

            public ACTIVITE_FAMILLE_RESSOURCEDataTable() {
                this.TableName = "ACTIVITE_FAMILLE_RESSOURCE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_ACTIVITE_FAMILLE_RESSOURCEColumn {
                get { return this.columnID_ACTIVITE_FAMILLE_RESSOURCE; }
            }
            public global::System.Data.DataColumn COD_ACTIVITEColumn {
                get { return this.columnCOD_ACTIVITE; }
            }
            public global::System.Data.DataColumn NUM_FAMILLE_RESSOURCEColumn {
                get { return this.columnNUM_FAMILLE_RESSOURCE; }
            }
            public global::System.Data.DataColumn LIB_ACTIVITE_FAMILLE_RESSOURCEColumn {
                get { return this.columnLIB_ACTIVITE_FAMILLE_RESSOURCE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ACTIVITE_FAMILLE_RESSOURCERow this[int index] {
                get { return ((ACTIVITE_FAMILLE_RESSOURCERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<ACTIVITE_FAMILLE_RESSOURCERow> GetEnumerator() {
                foreach (ACTIVITE_FAMILLE_RESSOURCERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddACTIVITE_FAMILLE_RESSOURCERow(ACTIVITE_FAMILLE_RESSOURCERow row) {
                this.Rows.Add(row);
            }

            public ACTIVITE_FAMILLE_RESSOURCERow FindByID_ACTIVITE_FAMILLE_RESSOURCE(int ID_ACTIVITE_FAMILLE_RESSOURCE) {
                return ((ACTIVITE_FAMILLE_RESSOURCERow)(this.Rows.Find(new object[] {
                            ID_ACTIVITE_FAMILLE_RESSOURCE})));
            }

            public override global::System.Data.DataTable Clone() {
                ACTIVITE_FAMILLE_RESSOURCEDataTable cln = ((ACTIVITE_FAMILLE_RESSOURCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ACTIVITE_FAMILLE_RESSOURCEDataTable();
            }

            internal void InitVars() {
                this.columnID_ACTIVITE_FAMILLE_RESSOURCE = base.Columns["ID_ACTIVITE_FAMILLE_RESSOURCE"];
                this.columnCOD_ACTIVITE = base.Columns["COD_ACTIVITE"];
                this.columnNUM_FAMILLE_RESSOURCE = base.Columns["NUM_FAMILLE_RESSOURCE"];
                this.columnLIB_ACTIVITE_FAMILLE_RESSOURCE = base.Columns["LIB_ACTIVITE_FAMILLE_RESSOURCE"];
            }

            private void InitClass() {
                this.columnID_ACTIVITE_FAMILLE_RESSOURCE = new global::System.Data.DataColumn("ID_ACTIVITE_FAMILLE_RESSOURCE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_ACTIVITE_FAMILLE_RESSOURCE);
                this.columnCOD_ACTIVITE = new global::System.Data.DataColumn("COD_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE);
                this.columnNUM_FAMILLE_RESSOURCE = new global::System.Data.DataColumn("NUM_FAMILLE_RESSOURCE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_FAMILLE_RESSOURCE);
                this.columnLIB_ACTIVITE_FAMILLE_RESSOURCE = new global::System.Data.DataColumn("LIB_ACTIVITE_FAMILLE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ACTIVITE_FAMILLE_RESSOURCE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_ACTIVITE_FAMILLE_RESSOURCE}, true));
                this.columnID_ACTIVITE_FAMILLE_RESSOURCE.AllowDBNull = false;
            }

            public ACTIVITE_FAMILLE_RESSOURCERow NewACTIVITE_FAMILLE_RESSOURCERow() {
                return ((ACTIVITE_FAMILLE_RESSOURCERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ACTIVITE_FAMILLE_RESSOURCERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ACTIVITE_FAMILLE_RESSOURCERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ACTIVITE_FAMILLE_RESSOURCERow : global::System.Data.DataRow {

            private ACTIVITE_FAMILLE_RESSOURCEDataTable tableACTIVITE_FAMILLE_RESSOURCE;

            internal ACTIVITE_FAMILLE_RESSOURCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableACTIVITE_FAMILLE_RESSOURCE = ((ACTIVITE_FAMILLE_RESSOURCEDataTable)(this.Table));
            }

            public int ID_ACTIVITE_FAMILLE_RESSOURCE {
                get { return ((int)(this[this.tableACTIVITE_FAMILLE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn])); }
                set { this[this.tableACTIVITE_FAMILLE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn] = value; }
            }

            public string COD_ACTIVITE {
                get {
                    try { return ((string)(this[this.tableACTIVITE_FAMILLE_RESSOURCE.COD_ACTIVITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ACTIVITE\' in table \'ACTIVITE_FAMILLE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_FAMILLE_RESSOURCE.COD_ACTIVITEColumn] = value; }
            }

            public int NUM_FAMILLE_RESSOURCE {
                get {
                    try { return ((int)(this[this.tableACTIVITE_FAMILLE_RESSOURCE.NUM_FAMILLE_RESSOURCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_FAMILLE_RESSOURCE\' in table \'ACTIVITE_FAMILLE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_FAMILLE_RESSOURCE.NUM_FAMILLE_RESSOURCEColumn] = value; }
            }

            public string LIB_ACTIVITE_FAMILLE_RESSOURCE {
                get {
                    try { return ((string)(this[this.tableACTIVITE_FAMILLE_RESSOURCE.LIB_ACTIVITE_FAMILLE_RESSOURCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_ACTIVITE_FAMILLE_RESSOURCE\' in table \'ACTIVITE_FAMILLE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_FAMILLE_RESSOURCE.LIB_ACTIVITE_FAMILLE_RESSOURCEColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsActivite_Famille_Ressource : dsActivite_Famille_Ressource1 {
        public dsActivite_Famille_Ressource() {
        }
    }
}
