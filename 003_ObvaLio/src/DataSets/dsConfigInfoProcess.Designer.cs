namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsConfigInfoProcess : global::System.Data.DataSet {
        private CONFIG_INFO_PROCESSDataTable tableCONFIG_INFO_PROCESS;

        public dsConfigInfoProcess() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public CONFIG_INFO_PROCESSDataTable CONFIG_INFO_PROCESS {
            get { return this.tableCONFIG_INFO_PROCESS; }
        }

        public override global::System.Data.DataSet Clone() {
            dsConfigInfoProcess cln = ((dsConfigInfoProcess)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableCONFIG_INFO_PROCESS = ((CONFIG_INFO_PROCESSDataTable)(base.Tables["CONFIG_INFO_PROCESS"]));
            if ((this.tableCONFIG_INFO_PROCESS != null)) {
                this.tableCONFIG_INFO_PROCESS.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsConfigInfoProcess";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsConfigInfoProcess.xsd";
            this.EnforceConstraints = true;
            this.tableCONFIG_INFO_PROCESS = new CONFIG_INFO_PROCESSDataTable();
            base.Tables.Add(this.tableCONFIG_INFO_PROCESS);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CONFIG_INFO_PROCESSDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CONFIG_INFO_PROCESSRow> {

            private global::System.Data.DataColumn columnNUM_INFO_PROCESS;
            private global::System.Data.DataColumn columnLABEL_INFO_PROCESS;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnTYPE_PARAM_1;
            private global::System.Data.DataColumn columnTYPE_PARAM_2;
            private global::System.Data.DataColumn columnTYPE_PARAM_3;
            private global::System.Data.DataColumn columnTYPE_PARAM_4;
            private global::System.Data.DataColumn columnTYPE_PARAM_5;
            private global::System.Data.DataColumn columnTYPE_PARAM_6;
            private global::System.Data.DataColumn columnTYPE_PARAM_7;
            private global::System.Data.DataColumn columnTYPE_PARAM_8;
            private global::System.Data.DataColumn columnTYPE_PARAM_9;
            private global::System.Data.DataColumn columnTYPE_PARAM_10;
            private global::System.Data.DataColumn columnLABEL_PARAM_1;
            private global::System.Data.DataColumn columnLABEL_PARAM_2;
            private global::System.Data.DataColumn columnLABEL_PARAM_3;
            private global::System.Data.DataColumn columnLABEL_PARAM_4;
            private global::System.Data.DataColumn columnLABEL_PARAM_5;
            private global::System.Data.DataColumn columnLABEL_PARAM_6;
            private global::System.Data.DataColumn columnLABEL_PARAM_7;
            private global::System.Data.DataColumn columnLABEL_PARAM_8;
            private global::System.Data.DataColumn columnLABEL_PARAM_9;
            private global::System.Data.DataColumn columnLABEL_PARAM_10;

            public CONFIG_INFO_PROCESSDataTable() {
                this.TableName = "CONFIG_INFO_PROCESS";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_INFO_PROCESSColumn {
                get { return this.columnNUM_INFO_PROCESS; }
            }
            public global::System.Data.DataColumn LABEL_INFO_PROCESSColumn {
                get { return this.columnLABEL_INFO_PROCESS; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_1Column {
                get { return this.columnTYPE_PARAM_1; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_2Column {
                get { return this.columnTYPE_PARAM_2; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_3Column {
                get { return this.columnTYPE_PARAM_3; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_4Column {
                get { return this.columnTYPE_PARAM_4; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_5Column {
                get { return this.columnTYPE_PARAM_5; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_6Column {
                get { return this.columnTYPE_PARAM_6; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_7Column {
                get { return this.columnTYPE_PARAM_7; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_8Column {
                get { return this.columnTYPE_PARAM_8; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_9Column {
                get { return this.columnTYPE_PARAM_9; }
            }
            public global::System.Data.DataColumn TYPE_PARAM_10Column {
                get { return this.columnTYPE_PARAM_10; }
            }
            public global::System.Data.DataColumn LABEL_PARAM_1Column {
                get { return this.columnLABEL_PARAM_1; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public CONFIG_INFO_PROCESSRow this[int index] {
                get { return ((CONFIG_INFO_PROCESSRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CONFIG_INFO_PROCESSRow> GetEnumerator() {
                foreach (CONFIG_INFO_PROCESSRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCONFIG_INFO_PROCESSRow(CONFIG_INFO_PROCESSRow row) {
                this.Rows.Add(row);
            }

            public CONFIG_INFO_PROCESSRow FindByNUM_INFO_PROCESS(int NUM_INFO_PROCESS) {
                return ((CONFIG_INFO_PROCESSRow)(this.Rows.Find(new object[] {
                            NUM_INFO_PROCESS})));
            }

            public override global::System.Data.DataTable Clone() {
                CONFIG_INFO_PROCESSDataTable cln = ((CONFIG_INFO_PROCESSDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CONFIG_INFO_PROCESSDataTable();
            }

            internal void InitVars() {
                this.columnNUM_INFO_PROCESS = base.Columns["NUM_INFO_PROCESS"];
                this.columnLABEL_INFO_PROCESS = base.Columns["LABEL_INFO_PROCESS"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnTYPE_PARAM_1 = base.Columns["TYPE_PARAM_1"];
                this.columnTYPE_PARAM_2 = base.Columns["TYPE_PARAM_2"];
                this.columnTYPE_PARAM_3 = base.Columns["TYPE_PARAM_3"];
                this.columnTYPE_PARAM_4 = base.Columns["TYPE_PARAM_4"];
                this.columnTYPE_PARAM_5 = base.Columns["TYPE_PARAM_5"];
                this.columnTYPE_PARAM_6 = base.Columns["TYPE_PARAM_6"];
                this.columnTYPE_PARAM_7 = base.Columns["TYPE_PARAM_7"];
                this.columnTYPE_PARAM_8 = base.Columns["TYPE_PARAM_8"];
                this.columnTYPE_PARAM_9 = base.Columns["TYPE_PARAM_9"];
                this.columnTYPE_PARAM_10 = base.Columns["TYPE_PARAM_10"];
                this.columnLABEL_PARAM_1 = base.Columns["LABEL_PARAM_1"];
                this.columnLABEL_PARAM_2 = base.Columns["LABEL_PARAM_2"];
                this.columnLABEL_PARAM_3 = base.Columns["LABEL_PARAM_3"];
                this.columnLABEL_PARAM_4 = base.Columns["LABEL_PARAM_4"];
                this.columnLABEL_PARAM_5 = base.Columns["LABEL_PARAM_5"];
                this.columnLABEL_PARAM_6 = base.Columns["LABEL_PARAM_6"];
                this.columnLABEL_PARAM_7 = base.Columns["LABEL_PARAM_7"];
                this.columnLABEL_PARAM_8 = base.Columns["LABEL_PARAM_8"];
                this.columnLABEL_PARAM_9 = base.Columns["LABEL_PARAM_9"];
                this.columnLABEL_PARAM_10 = base.Columns["LABEL_PARAM_10"];
            }

            private void InitClass() {
                this.columnNUM_INFO_PROCESS = new global::System.Data.DataColumn("NUM_INFO_PROCESS", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_INFO_PROCESS);
                this.columnLABEL_INFO_PROCESS = new global::System.Data.DataColumn("LABEL_INFO_PROCESS", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_INFO_PROCESS);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnTYPE_PARAM_1 = new global::System.Data.DataColumn("TYPE_PARAM_1", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_1);
                this.columnTYPE_PARAM_2 = new global::System.Data.DataColumn("TYPE_PARAM_2", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_2);
                this.columnTYPE_PARAM_3 = new global::System.Data.DataColumn("TYPE_PARAM_3", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_3);
                this.columnTYPE_PARAM_4 = new global::System.Data.DataColumn("TYPE_PARAM_4", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_4);
                this.columnTYPE_PARAM_5 = new global::System.Data.DataColumn("TYPE_PARAM_5", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_5);
                this.columnTYPE_PARAM_6 = new global::System.Data.DataColumn("TYPE_PARAM_6", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_6);
                this.columnTYPE_PARAM_7 = new global::System.Data.DataColumn("TYPE_PARAM_7", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_7);
                this.columnTYPE_PARAM_8 = new global::System.Data.DataColumn("TYPE_PARAM_8", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_8);
                this.columnTYPE_PARAM_9 = new global::System.Data.DataColumn("TYPE_PARAM_9", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_9);
                this.columnTYPE_PARAM_10 = new global::System.Data.DataColumn("TYPE_PARAM_10", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PARAM_10);
                this.columnLABEL_PARAM_1 = new global::System.Data.DataColumn("LABEL_PARAM_1", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_1);
                this.columnLABEL_PARAM_2 = new global::System.Data.DataColumn("LABEL_PARAM_2", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_2);
                this.columnLABEL_PARAM_3 = new global::System.Data.DataColumn("LABEL_PARAM_3", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_3);
                this.columnLABEL_PARAM_4 = new global::System.Data.DataColumn("LABEL_PARAM_4", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_4);
                this.columnLABEL_PARAM_5 = new global::System.Data.DataColumn("LABEL_PARAM_5", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_5);
                this.columnLABEL_PARAM_6 = new global::System.Data.DataColumn("LABEL_PARAM_6", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_6);
                this.columnLABEL_PARAM_7 = new global::System.Data.DataColumn("LABEL_PARAM_7", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_7);
                this.columnLABEL_PARAM_8 = new global::System.Data.DataColumn("LABEL_PARAM_8", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_8);
                this.columnLABEL_PARAM_9 = new global::System.Data.DataColumn("LABEL_PARAM_9", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_9);
                this.columnLABEL_PARAM_10 = new global::System.Data.DataColumn("LABEL_PARAM_10", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_PARAM_10);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnNUM_INFO_PROCESS}, true));
                this.columnNUM_INFO_PROCESS.AllowDBNull = false;
            }

            public CONFIG_INFO_PROCESSRow NewCONFIG_INFO_PROCESSRow() {
                return ((CONFIG_INFO_PROCESSRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CONFIG_INFO_PROCESSRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CONFIG_INFO_PROCESSRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CONFIG_INFO_PROCESSRow : global::System.Data.DataRow {

            private CONFIG_INFO_PROCESSDataTable tableCONFIG_INFO_PROCESS;

            internal CONFIG_INFO_PROCESSRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCONFIG_INFO_PROCESS = ((CONFIG_INFO_PROCESSDataTable)(this.Table));
            }

            public int NUM_INFO_PROCESS {
                get { return ((int)(this[this.tableCONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn])); }
                set { this[this.tableCONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn] = value; }
            }

            public string LABEL_INFO_PROCESS {
                get {
                    try { return ((string)(this[this.tableCONFIG_INFO_PROCESS.LABEL_INFO_PROCESSColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_INFO_PROCESS\' in table \'CONFIG_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_INFO_PROCESS.LABEL_INFO_PROCESSColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableCONFIG_INFO_PROCESS.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'CONFIG_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_INFO_PROCESS.ORDREColumn] = value; }
            }

            public string LABEL_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableCONFIG_INFO_PROCESS.LABEL_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_PARAM_1\' in table \'CONFIG_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_INFO_PROCESS.LABEL_PARAM_1Column] = value; }
            }
        }

    }
}
