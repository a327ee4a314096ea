namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsUniteOeuvre0 : global::System.Data.DataSet {
        private UNITE_OEUVREDataTable tableUNITE_OEUVRE;

        public dsUniteOeuvre0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public UNITE_OEUVREDataTable UNITE_OEUVRE {
            get { return this.tableUNITE_OEUVRE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsUniteOeuvre0 cln = ((dsUniteOeuvre0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableUNITE_OEUVRE = ((UNITE_OEUVREDataTable)(base.Tables["UNITE_OEUVRE"]));
            if ((this.tableUNITE_OEUVRE != null)) {
                this.tableUNITE_OEUVRE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsUniteOeuvre0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsUniteOeuvre0.xsd";
            this.EnforceConstraints = true;
            this.tableUNITE_OEUVRE = new UNITE_OEUVREDataTable();
            base.Tables.Add(this.tableUNITE_OEUVRE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class UNITE_OEUVREDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<UNITE_OEUVRERow> {

            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE;
            private global::System.Data.DataColumn columnLIB_UNITE_OEUVRE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;

            public UNITE_OEUVREDataTable() {
                this.TableName = "UNITE_OEUVRE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_UNITE_OEUVREColumn {
                get { return this.columnCOD_UNITE_OEUVRE; }
            }
            public global::System.Data.DataColumn LIB_UNITE_OEUVREColumn {
                get { return this.columnLIB_UNITE_OEUVRE; }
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

            public UNITE_OEUVRERow FindByCOD_UNITE_OEUVRE(string COD_UNITE_OEUVRE) {
                return ((UNITE_OEUVRERow)(this.Rows.Find(new object[] {
                            COD_UNITE_OEUVRE})));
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
                this.columnCOD_UNITE_OEUVRE = base.Columns["COD_UNITE_OEUVRE"];
                this.columnLIB_UNITE_OEUVRE = base.Columns["LIB_UNITE_OEUVRE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
            }

            private void InitClass() {
                this.columnCOD_UNITE_OEUVRE = new global::System.Data.DataColumn("COD_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE);
                this.columnLIB_UNITE_OEUVRE = new global::System.Data.DataColumn("LIB_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_UNITE_OEUVRE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_UNITE_OEUVRE}, true));
                this.columnCOD_UNITE_OEUVRE.AllowDBNull = false;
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
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class UNITE_OEUVRERow : global::System.Data.DataRow {

            private UNITE_OEUVREDataTable tableUNITE_OEUVRE;

            internal UNITE_OEUVRERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableUNITE_OEUVRE = ((UNITE_OEUVREDataTable)(this.Table));
            }

            public string COD_UNITE_OEUVRE {
                get { return ((string)(this[this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn])); }
                set { this[this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn] = value; }
            }

            public string LIB_UNITE_OEUVRE {
                get {
                    try { return ((string)(this[this.tableUNITE_OEUVRE.LIB_UNITE_OEUVREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_UNITE_OEUVRE\' in table \'UNITE_OEUVRE\' is DBNull.", e); }
                }
                set { this[this.tableUNITE_OEUVRE.LIB_UNITE_OEUVREColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableUNITE_OEUVRE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'UNITE_OEUVRE\' is DBNull.", e); }
                }
                set { this[this.tableUNITE_OEUVRE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableUNITE_OEUVRE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'UNITE_OEUVRE\' is DBNull.", e); }
                }
                set { this[this.tableUNITE_OEUVRE.COULEURColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsUniteOeuvre : dsUniteOeuvre0 {
        public dsUniteOeuvre() {
        }
    }
}
