namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsLien0 : global::System.Data.DataSet {
        private LIENDataTable tableLIEN;

        public dsLien0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public LIENDataTable LIEN {
            get { return this.tableLIEN; }
        }

        public override global::System.Data.DataSet Clone() {
            dsLien0 cln = ((dsLien0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableLIEN = ((LIENDataTable)(base.Tables["LIEN"]));
            if ((this.tableLIEN != null)) {
                this.tableLIEN.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsLien0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsLien0.xsd";
            this.EnforceConstraints = true;
            this.tableLIEN = new LIENDataTable();
            base.Tables.Add(this.tableLIEN);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class LIENDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<LIENRow> {

            private global::System.Data.DataColumn columnID_TACHE_SOURCE;
            private global::System.Data.DataColumn columnID_TACHE_DESTINATION;
            private global::System.Data.DataColumn columnTYPE_LIEN;
            private global::System.Data.DataColumn columnDUREE_LIEN;
            private global::System.Data.DataColumn columnDATE_MISE_A_JOUR;

            public LIENDataTable() {
                this.TableName = "LIEN";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHE_SOURCEColumn {
                get { return this.columnID_TACHE_SOURCE; }
            }
            public global::System.Data.DataColumn ID_TACHE_DESTINATIONColumn {
                get { return this.columnID_TACHE_DESTINATION; }
            }
            public global::System.Data.DataColumn TYPE_LIENColumn {
                get { return this.columnTYPE_LIEN; }
            }
            public global::System.Data.DataColumn DUREE_LIENColumn {
                get { return this.columnDUREE_LIEN; }
            }
            public global::System.Data.DataColumn DATE_MISE_A_JOURColumn {
                get { return this.columnDATE_MISE_A_JOUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public LIENRow this[int index] {
                get { return ((LIENRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<LIENRow> GetEnumerator() {
                foreach (LIENRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddLIENRow(LIENRow row) {
                this.Rows.Add(row);
            }

            public LIENRow FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN(long ID_TACHE_SOURCE, long ID_TACHE_DESTINATION, short TYPE_LIEN) {
                return ((LIENRow)(this.Rows.Find(new object[] {
                            ID_TACHE_SOURCE,
                            ID_TACHE_DESTINATION,
                            TYPE_LIEN})));
            }

            public override global::System.Data.DataTable Clone() {
                LIENDataTable cln = ((LIENDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new LIENDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE_SOURCE = base.Columns["ID_TACHE_SOURCE"];
                this.columnID_TACHE_DESTINATION = base.Columns["ID_TACHE_DESTINATION"];
                this.columnTYPE_LIEN = base.Columns["TYPE_LIEN"];
                this.columnDUREE_LIEN = base.Columns["DUREE_LIEN"];
                this.columnDATE_MISE_A_JOUR = base.Columns["DATE_MISE_A_JOUR"];
            }

            private void InitClass() {
                this.columnID_TACHE_SOURCE = new global::System.Data.DataColumn("ID_TACHE_SOURCE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE_SOURCE);
                this.columnID_TACHE_DESTINATION = new global::System.Data.DataColumn("ID_TACHE_DESTINATION", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE_DESTINATION);
                this.columnTYPE_LIEN = new global::System.Data.DataColumn("TYPE_LIEN", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_LIEN);
                this.columnDUREE_LIEN = new global::System.Data.DataColumn("DUREE_LIEN", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_LIEN);
                this.columnDATE_MISE_A_JOUR = new global::System.Data.DataColumn("DATE_MISE_A_JOUR", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_MISE_A_JOUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE_SOURCE, this.columnID_TACHE_DESTINATION, this.columnTYPE_LIEN}, true));
                this.columnID_TACHE_SOURCE.AllowDBNull = false;
                this.columnID_TACHE_DESTINATION.AllowDBNull = false;
                this.columnTYPE_LIEN.AllowDBNull = false;
                this.columnDUREE_LIEN.AllowDBNull = false;
                this.columnDUREE_LIEN.DefaultValue = ((int)(0));
            }

            public LIENRow NewLIENRow() {
                return ((LIENRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new LIENRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(LIENRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class LIENRow : global::System.Data.DataRow {

            private LIENDataTable tableLIEN;

            internal LIENRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableLIEN = ((LIENDataTable)(this.Table));
            }

            public long ID_TACHE_SOURCE {
                get { return ((long)(this[this.tableLIEN.ID_TACHE_SOURCEColumn])); }
                set { this[this.tableLIEN.ID_TACHE_SOURCEColumn] = value; }
            }

            public long ID_TACHE_DESTINATION {
                get { return ((long)(this[this.tableLIEN.ID_TACHE_DESTINATIONColumn])); }
                set { this[this.tableLIEN.ID_TACHE_DESTINATIONColumn] = value; }
            }

            public short TYPE_LIEN {
                get { return ((short)(this[this.tableLIEN.TYPE_LIENColumn])); }
                set { this[this.tableLIEN.TYPE_LIENColumn] = value; }
            }

            public int DUREE_LIEN {
                get { return ((int)(this[this.tableLIEN.DUREE_LIENColumn])); }
                set { this[this.tableLIEN.DUREE_LIENColumn] = value; }
            }

            public global::System.DateTime DATE_MISE_A_JOUR {
                get {
                    try { return ((global::System.DateTime)(this[this.tableLIEN.DATE_MISE_A_JOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_MISE_A_JOUR\' in table \'LIEN\' is DBNull.", e); }
                }
                set { this[this.tableLIEN.DATE_MISE_A_JOURColumn] = value; }
            }

            public bool IsDATE_MISE_A_JOURNull() { return this.IsNull(this.tableLIEN.DATE_MISE_A_JOURColumn); }
            public void SetDATE_MISE_A_JOURNull() { this[this.tableLIEN.DATE_MISE_A_JOURColumn] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsLien : dsLien0 {
        public dsLien() {
        }
    }
}
