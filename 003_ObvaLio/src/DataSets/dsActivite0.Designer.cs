namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsActivite0 : global::System.Data.DataSet {
        private ACTIVITEDataTable tableACTIVITE;
        private dsUniteOeuvre0.UNITE_OEUVREDataTable tableUNITE_OEUVRE;
        private dsActiviteRessource0.ACTIVITE_RESSOURCEDataTable tableACTIVITE_RESSOURCE;

        public dsActivite0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public ACTIVITEDataTable ACTIVITE {
            get { return this.tableACTIVITE; }
        }

        public dsUniteOeuvre0.UNITE_OEUVREDataTable UNITE_OEUVRE {
            get { return this.tableUNITE_OEUVRE; }
        }

        public dsActiviteRessource0.ACTIVITE_RESSOURCEDataTable ACTIVITE_RESSOURCE {
            get { return this.tableACTIVITE_RESSOURCE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsActivite0 cln = ((dsActivite0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableACTIVITE = ((ACTIVITEDataTable)(base.Tables["ACTIVITE"]));
            if ((this.tableACTIVITE != null)) {
                this.tableACTIVITE.InitVars();
            }
            this.tableUNITE_OEUVRE = ((dsUniteOeuvre0.UNITE_OEUVREDataTable)(base.Tables["UNITE_OEUVRE"]));
            if ((this.tableUNITE_OEUVRE != null)) {
                this.tableUNITE_OEUVRE.InitVars();
            }
            this.tableACTIVITE_RESSOURCE = ((dsActiviteRessource0.ACTIVITE_RESSOURCEDataTable)(base.Tables["ACTIVITE_RESSOURCE"]));
            if ((this.tableACTIVITE_RESSOURCE != null)) {
                this.tableACTIVITE_RESSOURCE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsActivite0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsActivite0.xsd";
            this.EnforceConstraints = true;
            this.tableACTIVITE = new ACTIVITEDataTable();
            base.Tables.Add(this.tableACTIVITE);
            this.tableUNITE_OEUVRE = new dsUniteOeuvre0.UNITE_OEUVREDataTable();
            base.Tables.Add(this.tableUNITE_OEUVRE);
            this.tableACTIVITE_RESSOURCE = new dsActiviteRessource0.ACTIVITE_RESSOURCEDataTable();
            base.Tables.Add(this.tableACTIVITE_RESSOURCE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ACTIVITEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ACTIVITERow> {

            private global::System.Data.DataColumn columnCOD_ACTIVITE;
            private global::System.Data.DataColumn columnLIB_ACTIVITE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE;

            public ACTIVITEDataTable() {
                this.TableName = "ACTIVITE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_ACTIVITEColumn {
                get { return this.columnCOD_ACTIVITE; }
            }
            public global::System.Data.DataColumn LIB_ACTIVITEColumn {
                get { return this.columnLIB_ACTIVITE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn COD_UNITE_OEUVREColumn {
                get { return this.columnCOD_UNITE_OEUVRE; }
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

            public ACTIVITERow FindByCOD_ACTIVITE(string COD_ACTIVITE) {
                return ((ACTIVITERow)(this.Rows.Find(new object[] {
                            COD_ACTIVITE})));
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
                this.columnCOD_ACTIVITE = base.Columns["COD_ACTIVITE"];
                this.columnLIB_ACTIVITE = base.Columns["LIB_ACTIVITE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnCOD_UNITE_OEUVRE = base.Columns["COD_UNITE_OEUVRE"];
            }

            private void InitClass() {
                this.columnCOD_ACTIVITE = new global::System.Data.DataColumn("COD_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE);
                this.columnLIB_ACTIVITE = new global::System.Data.DataColumn("LIB_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ACTIVITE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnCOD_UNITE_OEUVRE = new global::System.Data.DataColumn("COD_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_ACTIVITE}, true));
                this.columnCOD_ACTIVITE.AllowDBNull = false;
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
        public partial class ACTIVITERow : global::System.Data.DataRow {

            private ACTIVITEDataTable tableACTIVITE;

            internal ACTIVITERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableACTIVITE = ((ACTIVITEDataTable)(this.Table));
            }

            public string COD_ACTIVITE {
                get { return ((string)(this[this.tableACTIVITE.COD_ACTIVITEColumn])); }
                set { this[this.tableACTIVITE.COD_ACTIVITEColumn] = value; }
            }

            public string LIB_ACTIVITE {
                get {
                    try { return ((string)(this[this.tableACTIVITE.LIB_ACTIVITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_ACTIVITE\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.LIB_ACTIVITEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableACTIVITE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableACTIVITE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.COULEURColumn] = value; }
            }

            public string COD_UNITE_OEUVRE {
                get {
                    try { return ((string)(this[this.tableACTIVITE.COD_UNITE_OEUVREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_UNITE_OEUVRE\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.COD_UNITE_OEUVREColumn] = value; }
            }

            public bool IsLIB_ACTIVITENull() { return this.IsNull(this.tableACTIVITE.LIB_ACTIVITEColumn); }
            public void SetLIB_ACTIVITENull() { this[this.tableACTIVITE.LIB_ACTIVITEColumn] = global::System.Convert.DBNull; }

            public bool IsCOD_UNITE_OEUVRENull() { return this.IsNull(this.tableACTIVITE.COD_UNITE_OEUVREColumn); }
            public void SetCOD_UNITE_OEUVRENull() { this[this.tableACTIVITE.COD_UNITE_OEUVREColumn] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsActivite : dsActivite0 {
        public dsActivite() {
        }
    }
}
