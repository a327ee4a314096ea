namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsActiviteRessourceCadence0 : global::System.Data.DataSet {
        private ACTIVITE_RESSOURCE_CADENCEDataTable tableACTIVITE_RESSOURCE_CADENCE;

        public dsActiviteRessourceCadence0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public ACTIVITE_RESSOURCE_CADENCEDataTable ACTIVITE_RESSOURCE_CADENCE {
            get { return this.tableACTIVITE_RESSOURCE_CADENCE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsActiviteRessourceCadence0 cln = ((dsActiviteRessourceCadence0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableACTIVITE_RESSOURCE_CADENCE = ((ACTIVITE_RESSOURCE_CADENCEDataTable)(base.Tables["ACTIVITE_RESSOURCE_CADENCE"]));
            if ((this.tableACTIVITE_RESSOURCE_CADENCE != null)) {
                this.tableACTIVITE_RESSOURCE_CADENCE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsActiviteRessourceCadence0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsActiviteRessourceCadence0.xsd";
            this.EnforceConstraints = true;
            this.tableACTIVITE_RESSOURCE_CADENCE = new ACTIVITE_RESSOURCE_CADENCEDataTable();
            base.Tables.Add(this.tableACTIVITE_RESSOURCE_CADENCE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ACTIVITE_RESSOURCE_CADENCEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ACTIVITE_RESSOURCE_CADENCERow> {

            private global::System.Data.DataColumn columnCOD_ACTIVITE;
            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE_1;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_1;
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE_2;
            private global::System.Data.DataColumn columnCOD_ELEMENT_TECHNIQUE_2;
            private global::System.Data.DataColumn columnCOEFF_CADENCE;
            private global::System.Data.DataColumn columnTYPE_DATA_1;
            private global::System.Data.DataColumn columnTYPE_DATA_2;

            public ACTIVITE_RESSOURCE_CADENCEDataTable() {
                this.TableName = "ACTIVITE_RESSOURCE_CADENCE";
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
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUE_1Column {
                get { return this.columnNUM_ELEMENT_TECHNIQUE_1; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_1Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_1; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUE_2Column {
                get { return this.columnNUM_ELEMENT_TECHNIQUE_2; }
            }
            public global::System.Data.DataColumn COD_ELEMENT_TECHNIQUE_2Column {
                get { return this.columnCOD_ELEMENT_TECHNIQUE_2; }
            }
            public global::System.Data.DataColumn COEFF_CADENCEColumn {
                get { return this.columnCOEFF_CADENCE; }
            }
            public global::System.Data.DataColumn TYPE_DATA_1Column {
                get { return this.columnTYPE_DATA_1; }
            }
            public global::System.Data.DataColumn TYPE_DATA_2Column {
                get { return this.columnTYPE_DATA_2; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ACTIVITE_RESSOURCE_CADENCERow this[int index] {
                get { return ((ACTIVITE_RESSOURCE_CADENCERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<ACTIVITE_RESSOURCE_CADENCERow> GetEnumerator() {
                foreach (ACTIVITE_RESSOURCE_CADENCERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddACTIVITE_RESSOURCE_CADENCERow(ACTIVITE_RESSOURCE_CADENCERow row) {
                this.Rows.Add(row);
            }

            public override global::System.Data.DataTable Clone() {
                ACTIVITE_RESSOURCE_CADENCEDataTable cln = ((ACTIVITE_RESSOURCE_CADENCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ACTIVITE_RESSOURCE_CADENCEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_ACTIVITE = base.Columns["COD_ACTIVITE"];
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnNUM_ELEMENT_TECHNIQUE_1 = base.Columns["NUM_ELEMENT_TECHNIQUE_1"];
                this.columnCOD_ELEMENT_TECHNIQUE_1 = base.Columns["COD_ELEMENT_TECHNIQUE_1"];
                this.columnNUM_ELEMENT_TECHNIQUE_2 = base.Columns["NUM_ELEMENT_TECHNIQUE_2"];
                this.columnCOD_ELEMENT_TECHNIQUE_2 = base.Columns["COD_ELEMENT_TECHNIQUE_2"];
                this.columnCOEFF_CADENCE = base.Columns["COEFF_CADENCE"];
                this.columnTYPE_DATA_1 = base.Columns["TYPE_DATA_1"];
                this.columnTYPE_DATA_2 = base.Columns["TYPE_DATA_2"];
            }

            private void InitClass() {
                this.columnCOD_ACTIVITE = new global::System.Data.DataColumn("COD_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE);
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnNUM_ELEMENT_TECHNIQUE_1 = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE_1", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE_1);
                this.columnCOD_ELEMENT_TECHNIQUE_1 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_1);
                this.columnNUM_ELEMENT_TECHNIQUE_2 = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE_2", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE_2);
                this.columnCOD_ELEMENT_TECHNIQUE_2 = new global::System.Data.DataColumn("COD_ELEMENT_TECHNIQUE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ELEMENT_TECHNIQUE_2);
                this.columnCOEFF_CADENCE = new global::System.Data.DataColumn("COEFF_CADENCE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOEFF_CADENCE);
                this.columnTYPE_DATA_1 = new global::System.Data.DataColumn("TYPE_DATA_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_DATA_1);
                this.columnTYPE_DATA_2 = new global::System.Data.DataColumn("TYPE_DATA_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_DATA_2);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_ACTIVITE, this.columnCOD_RESSOURCE, this.columnNUM_ELEMENT_TECHNIQUE_1, this.columnCOD_ELEMENT_TECHNIQUE_1, this.columnNUM_ELEMENT_TECHNIQUE_2, this.columnCOD_ELEMENT_TECHNIQUE_2}, true));
                this.columnCOD_ACTIVITE.AllowDBNull = false;
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnNUM_ELEMENT_TECHNIQUE_1.AllowDBNull = false;
                this.columnNUM_ELEMENT_TECHNIQUE_1.DefaultValue = ((short)(0));
                this.columnCOD_ELEMENT_TECHNIQUE_1.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_1.DefaultValue = "";
                this.columnNUM_ELEMENT_TECHNIQUE_2.AllowDBNull = false;
                this.columnNUM_ELEMENT_TECHNIQUE_2.DefaultValue = ((short)(0));
                this.columnCOD_ELEMENT_TECHNIQUE_2.AllowDBNull = false;
                this.columnCOD_ELEMENT_TECHNIQUE_2.DefaultValue = "";
            }

            public ACTIVITE_RESSOURCE_CADENCERow NewACTIVITE_RESSOURCE_CADENCERow() {
                return ((ACTIVITE_RESSOURCE_CADENCERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ACTIVITE_RESSOURCE_CADENCERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ACTIVITE_RESSOURCE_CADENCERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ACTIVITE_RESSOURCE_CADENCERow : global::System.Data.DataRow {

            private ACTIVITE_RESSOURCE_CADENCEDataTable tableACTIVITE_RESSOURCE_CADENCE;

            internal ACTIVITE_RESSOURCE_CADENCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableACTIVITE_RESSOURCE_CADENCE = ((ACTIVITE_RESSOURCE_CADENCEDataTable)(this.Table));
            }

            public string COD_ACTIVITE {
                get { return ((string)(this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_ACTIVITEColumn])); }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_ACTIVITEColumn] = value; }
            }

            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn])); }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE_1 {
                get { return ((short)(this[this.tableACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_1Column])); }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_1Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_1 {
                get { return ((string)(this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_1Column])); }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_1Column] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE_2 {
                get { return ((short)(this[this.tableACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_2Column])); }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_2Column] = value; }
            }

            public string COD_ELEMENT_TECHNIQUE_2 {
                get { return ((string)(this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_2Column])); }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_2Column] = value; }
            }

            public decimal COEFF_CADENCE {
                get {
                    try { return ((decimal)(this[this.tableACTIVITE_RESSOURCE_CADENCE.COEFF_CADENCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COEFF_CADENCE\' in table \'ACTIVITE_RESSOURCE_CADENCE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE_RESSOURCE_CADENCE.COEFF_CADENCEColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsActiviteRessourceCadence : dsActiviteRessourceCadence0 {
        public dsActiviteRessourceCadence() {
        }
    }
}
