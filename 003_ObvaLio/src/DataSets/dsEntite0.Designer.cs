namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsEntite0 : global::System.Data.DataSet {
        private ENTITEDataTable tableENTITE;

        public dsEntite0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public dsEntite0(bool p_Initialiser) : this() {
        }

        public ENTITEDataTable ENTITE {
            get { return this.tableENTITE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsEntite0 cln = ((dsEntite0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableENTITE = ((ENTITEDataTable)(base.Tables["ENTITE"]));
            if ((this.tableENTITE != null)) {
                this.tableENTITE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsEntite0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsEntite0.xsd";
            this.EnforceConstraints = true;
            this.tableENTITE = new ENTITEDataTable();
            base.Tables.Add(this.tableENTITE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ENTITEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ENTITERow> {

            private global::System.Data.DataColumn columnNUM_ENTITE;
            private global::System.Data.DataColumn columnCOD_ENTITE;
            private global::System.Data.DataColumn columnLIB_ENTITE;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnMEMO_ENTITE;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_1;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_2;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_3;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_4;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_5;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_6;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_7;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_8;
            private global::System.Data.DataColumn columnCOD_ENTITE_LIEE_9;
            private global::System.Data.DataColumn columnDONNEE_PARAM_1;
            private global::System.Data.DataColumn columnDONNEE_PARAM_2;
            private global::System.Data.DataColumn columnDONNEE_PARAM_3;
            private global::System.Data.DataColumn columnDONNEE_PARAM_4;
            private global::System.Data.DataColumn columnDONNEE_PARAM_5;
            private global::System.Data.DataColumn columnDONNEE_PARAM_6;
            private global::System.Data.DataColumn columnDONNEE_PARAM_7;
            private global::System.Data.DataColumn columnDONNEE_PARAM_8;
            private global::System.Data.DataColumn columnDONNEE_PARAM_9;
            private global::System.Data.DataColumn columnDONNEE_PARAM_10;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_1;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_2;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_3;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_4;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_5;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_6;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_7;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_8;
            private global::System.Data.DataColumn columnSUP_LIB_ENTITE_9;

            public ENTITEDataTable() {
                this.TableName = "ENTITE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_ENTITEColumn {
                get { return this.columnNUM_ENTITE; }
            }
            public global::System.Data.DataColumn COD_ENTITEColumn {
                get { return this.columnCOD_ENTITE; }
            }
            public global::System.Data.DataColumn LIB_ENTITEColumn {
                get { return this.columnLIB_ENTITE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn MEMO_ENTITEColumn {
                get { return this.columnMEMO_ENTITE; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_1Column {
                get { return this.columnCOD_ENTITE_LIEE_1; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_2Column {
                get { return this.columnCOD_ENTITE_LIEE_2; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_3Column {
                get { return this.columnCOD_ENTITE_LIEE_3; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_4Column {
                get { return this.columnCOD_ENTITE_LIEE_4; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_5Column {
                get { return this.columnCOD_ENTITE_LIEE_5; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_6Column {
                get { return this.columnCOD_ENTITE_LIEE_6; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_7Column {
                get { return this.columnCOD_ENTITE_LIEE_7; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_8Column {
                get { return this.columnCOD_ENTITE_LIEE_8; }
            }
            public global::System.Data.DataColumn COD_ENTITE_LIEE_9Column {
                get { return this.columnCOD_ENTITE_LIEE_9; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_1Column {
                get { return this.columnDONNEE_PARAM_1; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_2Column {
                get { return this.columnDONNEE_PARAM_2; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_3Column {
                get { return this.columnDONNEE_PARAM_3; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_4Column {
                get { return this.columnDONNEE_PARAM_4; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_5Column {
                get { return this.columnDONNEE_PARAM_5; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_6Column {
                get { return this.columnDONNEE_PARAM_6; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_7Column {
                get { return this.columnDONNEE_PARAM_7; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_8Column {
                get { return this.columnDONNEE_PARAM_8; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_9Column {
                get { return this.columnDONNEE_PARAM_9; }
            }
            public global::System.Data.DataColumn DONNEE_PARAM_10Column {
                get { return this.columnDONNEE_PARAM_10; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_1Column {
                get { return this.columnSUP_LIB_ENTITE_1; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_2Column {
                get { return this.columnSUP_LIB_ENTITE_2; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_3Column {
                get { return this.columnSUP_LIB_ENTITE_3; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_4Column {
                get { return this.columnSUP_LIB_ENTITE_4; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_5Column {
                get { return this.columnSUP_LIB_ENTITE_5; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_6Column {
                get { return this.columnSUP_LIB_ENTITE_6; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_7Column {
                get { return this.columnSUP_LIB_ENTITE_7; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_8Column {
                get { return this.columnSUP_LIB_ENTITE_8; }
            }
            public global::System.Data.DataColumn SUP_LIB_ENTITE_9Column {
                get { return this.columnSUP_LIB_ENTITE_9; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ENTITERow this[int index] {
                get { return ((ENTITERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<ENTITERow> GetEnumerator() {
                foreach (ENTITERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddENTITERow(ENTITERow row) {
                this.Rows.Add(row);
            }

            public ENTITERow FindByNUM_ENTITECOD_ENTITE(short NUM_ENTITE, string COD_ENTITE) {
                return ((ENTITERow)(this.Rows.Find(new object[] {
                            NUM_ENTITE,
                            COD_ENTITE})));
            }

            public override global::System.Data.DataTable Clone() {
                ENTITEDataTable cln = ((ENTITEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ENTITEDataTable();
            }

            internal void InitVars() {
                this.columnNUM_ENTITE = base.Columns["NUM_ENTITE"];
                this.columnCOD_ENTITE = base.Columns["COD_ENTITE"];
                this.columnLIB_ENTITE = base.Columns["LIB_ENTITE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnMEMO_ENTITE = base.Columns["MEMO_ENTITE"];
                this.columnCOD_ENTITE_LIEE_1 = base.Columns["COD_ENTITE_LIEE_1"];
                this.columnCOD_ENTITE_LIEE_2 = base.Columns["COD_ENTITE_LIEE_2"];
                this.columnCOD_ENTITE_LIEE_3 = base.Columns["COD_ENTITE_LIEE_3"];
                this.columnCOD_ENTITE_LIEE_4 = base.Columns["COD_ENTITE_LIEE_4"];
                this.columnCOD_ENTITE_LIEE_5 = base.Columns["COD_ENTITE_LIEE_5"];
                this.columnCOD_ENTITE_LIEE_6 = base.Columns["COD_ENTITE_LIEE_6"];
                this.columnCOD_ENTITE_LIEE_7 = base.Columns["COD_ENTITE_LIEE_7"];
                this.columnCOD_ENTITE_LIEE_8 = base.Columns["COD_ENTITE_LIEE_8"];
                this.columnCOD_ENTITE_LIEE_9 = base.Columns["COD_ENTITE_LIEE_9"];
                this.columnDONNEE_PARAM_1 = base.Columns["DONNEE_PARAM_1"];
                this.columnDONNEE_PARAM_2 = base.Columns["DONNEE_PARAM_2"];
                this.columnDONNEE_PARAM_3 = base.Columns["DONNEE_PARAM_3"];
                this.columnDONNEE_PARAM_4 = base.Columns["DONNEE_PARAM_4"];
                this.columnDONNEE_PARAM_5 = base.Columns["DONNEE_PARAM_5"];
                this.columnDONNEE_PARAM_6 = base.Columns["DONNEE_PARAM_6"];
                this.columnDONNEE_PARAM_7 = base.Columns["DONNEE_PARAM_7"];
                this.columnDONNEE_PARAM_8 = base.Columns["DONNEE_PARAM_8"];
                this.columnDONNEE_PARAM_9 = base.Columns["DONNEE_PARAM_9"];
                this.columnDONNEE_PARAM_10 = base.Columns["DONNEE_PARAM_10"];
                this.columnSUP_LIB_ENTITE_1 = base.Columns["SUP_LIB_ENTITE_1"];
                this.columnSUP_LIB_ENTITE_2 = base.Columns["SUP_LIB_ENTITE_2"];
                this.columnSUP_LIB_ENTITE_3 = base.Columns["SUP_LIB_ENTITE_3"];
                this.columnSUP_LIB_ENTITE_4 = base.Columns["SUP_LIB_ENTITE_4"];
                this.columnSUP_LIB_ENTITE_5 = base.Columns["SUP_LIB_ENTITE_5"];
                this.columnSUP_LIB_ENTITE_6 = base.Columns["SUP_LIB_ENTITE_6"];
                this.columnSUP_LIB_ENTITE_7 = base.Columns["SUP_LIB_ENTITE_7"];
                this.columnSUP_LIB_ENTITE_8 = base.Columns["SUP_LIB_ENTITE_8"];
                this.columnSUP_LIB_ENTITE_9 = base.Columns["SUP_LIB_ENTITE_9"];
            }

            private void InitClass() {
                this.columnNUM_ENTITE = new global::System.Data.DataColumn("NUM_ENTITE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ENTITE);
                this.columnCOD_ENTITE = new global::System.Data.DataColumn("COD_ENTITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE);
                this.columnLIB_ENTITE = new global::System.Data.DataColumn("LIB_ENTITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ENTITE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnMEMO_ENTITE = new global::System.Data.DataColumn("MEMO_ENTITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMEMO_ENTITE);
                this.columnCOD_ENTITE_LIEE_1 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_1);
                this.columnCOD_ENTITE_LIEE_2 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_2);
                this.columnCOD_ENTITE_LIEE_3 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_3);
                this.columnCOD_ENTITE_LIEE_4 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_4);
                this.columnCOD_ENTITE_LIEE_5 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_5);
                this.columnCOD_ENTITE_LIEE_6 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_6);
                this.columnCOD_ENTITE_LIEE_7 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_7);
                this.columnCOD_ENTITE_LIEE_8 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_8);
                this.columnCOD_ENTITE_LIEE_9 = new global::System.Data.DataColumn("COD_ENTITE_LIEE_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ENTITE_LIEE_9);
                this.columnDONNEE_PARAM_1 = new global::System.Data.DataColumn("DONNEE_PARAM_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_1);
                this.columnDONNEE_PARAM_2 = new global::System.Data.DataColumn("DONNEE_PARAM_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_2);
                this.columnDONNEE_PARAM_3 = new global::System.Data.DataColumn("DONNEE_PARAM_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_3);
                this.columnDONNEE_PARAM_4 = new global::System.Data.DataColumn("DONNEE_PARAM_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_4);
                this.columnDONNEE_PARAM_5 = new global::System.Data.DataColumn("DONNEE_PARAM_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_5);
                this.columnDONNEE_PARAM_6 = new global::System.Data.DataColumn("DONNEE_PARAM_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_6);
                this.columnDONNEE_PARAM_7 = new global::System.Data.DataColumn("DONNEE_PARAM_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_7);
                this.columnDONNEE_PARAM_8 = new global::System.Data.DataColumn("DONNEE_PARAM_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_8);
                this.columnDONNEE_PARAM_9 = new global::System.Data.DataColumn("DONNEE_PARAM_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_9);
                this.columnDONNEE_PARAM_10 = new global::System.Data.DataColumn("DONNEE_PARAM_10", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDONNEE_PARAM_10);
                this.columnSUP_LIB_ENTITE_1 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_1);
                this.columnSUP_LIB_ENTITE_2 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_2);
                this.columnSUP_LIB_ENTITE_3 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_3);
                this.columnSUP_LIB_ENTITE_4 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_4);
                this.columnSUP_LIB_ENTITE_5 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_5);
                this.columnSUP_LIB_ENTITE_6 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_6);
                this.columnSUP_LIB_ENTITE_7 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_7);
                this.columnSUP_LIB_ENTITE_8 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_8);
                this.columnSUP_LIB_ENTITE_9 = new global::System.Data.DataColumn("SUP_LIB_ENTITE_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ENTITE_9);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_ENTITE, this.columnCOD_ENTITE}, true));
                this.columnNUM_ENTITE.AllowDBNull = false;
                this.columnCOD_ENTITE.AllowDBNull = false;
            }

            public ENTITERow NewENTITERow() {
                return ((ENTITERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ENTITERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ENTITERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ENTITERow : global::System.Data.DataRow {

            private ENTITEDataTable tableENTITE;

            internal ENTITERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableENTITE = ((ENTITEDataTable)(this.Table));
            }

            public short NUM_ENTITE {
                get { return ((short)(this[this.tableENTITE.NUM_ENTITEColumn])); }
                set { this[this.tableENTITE.NUM_ENTITEColumn] = value; }
            }

            public string COD_ENTITE {
                get { return ((string)(this[this.tableENTITE.COD_ENTITEColumn])); }
                set { this[this.tableENTITE.COD_ENTITEColumn] = value; }
            }

            public string LIB_ENTITE {
                get {
                    try { return ((string)(this[this.tableENTITE.LIB_ENTITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_ENTITE\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.LIB_ENTITEColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableENTITE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COULEURColumn] = value; }
            }

            public string MEMO_ENTITE {
                get {
                    try { return ((string)(this[this.tableENTITE.MEMO_ENTITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'MEMO_ENTITE\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.MEMO_ENTITEColumn] = value; }
            }

            public string COD_ENTITE_LIEE_1 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_1\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_1Column] = value; }
            }

            public string COD_ENTITE_LIEE_2 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_2\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_2Column] = value; }
            }

            public string COD_ENTITE_LIEE_3 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_3\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_3Column] = value; }
            }

            public string COD_ENTITE_LIEE_4 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_4\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_4Column] = value; }
            }

            public string COD_ENTITE_LIEE_5 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_5\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_5Column] = value; }
            }

            public string COD_ENTITE_LIEE_6 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_6\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_6Column] = value; }
            }

            public string COD_ENTITE_LIEE_7 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_7Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_7\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_7Column] = value; }
            }

            public string COD_ENTITE_LIEE_8 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_8Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_8\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_8Column] = value; }
            }

            public string COD_ENTITE_LIEE_9 {
                get {
                    try { return ((string)(this[this.tableENTITE.COD_ENTITE_LIEE_9Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_ENTITE_LIEE_9\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.COD_ENTITE_LIEE_9Column] = value; }
            }

            public string DONNEE_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_1\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_1Column] = value; }
            }

            public string DONNEE_PARAM_2 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_2\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_2Column] = value; }
            }

            public string DONNEE_PARAM_3 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_3\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_3Column] = value; }
            }

            public string DONNEE_PARAM_4 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_4\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_4Column] = value; }
            }

            public string DONNEE_PARAM_5 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_5\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_5Column] = value; }
            }

            public string DONNEE_PARAM_6 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_6\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_6Column] = value; }
            }

            public string DONNEE_PARAM_7 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_7Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_7\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_7Column] = value; }
            }

            public string DONNEE_PARAM_8 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_8Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_8\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_8Column] = value; }
            }

            public string DONNEE_PARAM_9 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_9Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_9\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_9Column] = value; }
            }

            public string DONNEE_PARAM_10 {
                get {
                    try { return ((string)(this[this.tableENTITE.DONNEE_PARAM_10Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_10\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.DONNEE_PARAM_10Column] = value; }
            }

            public string SUP_LIB_ENTITE_1 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_1\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_1Column] = value; }
            }

            public string SUP_LIB_ENTITE_2 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_2\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_2Column] = value; }
            }

            public string SUP_LIB_ENTITE_3 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_3\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_3Column] = value; }
            }

            public string SUP_LIB_ENTITE_4 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_4\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_4Column] = value; }
            }

            public string SUP_LIB_ENTITE_5 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_5\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_5Column] = value; }
            }

            public string SUP_LIB_ENTITE_6 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_6\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_6Column] = value; }
            }

            public string SUP_LIB_ENTITE_7 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_7Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_7\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_7Column] = value; }
            }

            public string SUP_LIB_ENTITE_8 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_8Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_8\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_8Column] = value; }
            }

            public string SUP_LIB_ENTITE_9 {
                get {
                    try { return ((string)(this[this.tableENTITE.SUP_LIB_ENTITE_9Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_ENTITE_9\' in table \'ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableENTITE.SUP_LIB_ENTITE_9Column] = value; }
            }

            public bool IsMEMO_ENTITENull() { return this.IsNull(this.tableENTITE.MEMO_ENTITEColumn); }
            public void SetMEMO_ENTITENull() { this[this.tableENTITE.MEMO_ENTITEColumn] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsEntite : dsEntite0 {
        public dsEntite() {
        }

        public dsEntite(bool p_Initialiser) : base(p_Initialiser) {
        }
    }
}
