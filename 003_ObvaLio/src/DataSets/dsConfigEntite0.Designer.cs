namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsConfigEntite0 : global::System.Data.DataSet {
        private CONFIG_ENTITEDataTable tableCONFIG_ENTITE;

        public dsConfigEntite0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public CONFIG_ENTITEDataTable CONFIG_ENTITE {
            get { return this.tableCONFIG_ENTITE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsConfigEntite0 cln = ((dsConfigEntite0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableCONFIG_ENTITE = ((CONFIG_ENTITEDataTable)(base.Tables["CONFIG_ENTITE"]));
            if ((this.tableCONFIG_ENTITE != null)) {
                this.tableCONFIG_ENTITE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsConfigEntite0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsConfigEntite0.xsd";
            this.EnforceConstraints = true;
            this.tableCONFIG_ENTITE = new CONFIG_ENTITEDataTable();
            base.Tables.Add(this.tableCONFIG_ENTITE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class CONFIG_ENTITEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<CONFIG_ENTITERow> {

            private global::System.Data.DataColumn columnNUM_ENTITE;
            private global::System.Data.DataColumn columnLABEL_ENTITE;
            private global::System.Data.DataColumn columnLABEL_COD_ENTITE;
            private global::System.Data.DataColumn columnLABEL_LIB_ENTITE;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_1;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_2;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_3;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_4;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_5;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_6;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_7;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_8;
            private global::System.Data.DataColumn columnFLAG_LIAISON_ENTITE_9;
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

            public CONFIG_ENTITEDataTable() {
                this.TableName = "CONFIG_ENTITE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn NUM_ENTITEColumn {
                get { return this.columnNUM_ENTITE; }
            }
            public global::System.Data.DataColumn LABEL_ENTITEColumn {
                get { return this.columnLABEL_ENTITE; }
            }
            public global::System.Data.DataColumn LABEL_COD_ENTITEColumn {
                get { return this.columnLABEL_COD_ENTITE; }
            }
            public global::System.Data.DataColumn LABEL_LIB_ENTITEColumn {
                get { return this.columnLABEL_LIB_ENTITE; }
            }
            public global::System.Data.DataColumn FLAG_LIAISON_ENTITE_1Column {
                get { return this.columnFLAG_LIAISON_ENTITE_1; }
            }
            public global::System.Data.DataColumn FLAG_LIAISON_ENTITE_2Column {
                get { return this.columnFLAG_LIAISON_ENTITE_2; }
            }
            public global::System.Data.DataColumn FLAG_LIAISON_ENTITE_3Column {
                get { return this.columnFLAG_LIAISON_ENTITE_3; }
            }
            public global::System.Data.DataColumn FLAG_LIAISON_ENTITE_4Column {
                get { return this.columnFLAG_LIAISON_ENTITE_4; }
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

            public CONFIG_ENTITERow this[int index] {
                get { return ((CONFIG_ENTITERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<CONFIG_ENTITERow> GetEnumerator() {
                foreach (CONFIG_ENTITERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddCONFIG_ENTITERow(CONFIG_ENTITERow row) {
                this.Rows.Add(row);
            }

            public CONFIG_ENTITERow FindByNUM_ENTITE(short NUM_ENTITE) {
                return ((CONFIG_ENTITERow)(this.Rows.Find(new object[] {
                            NUM_ENTITE})));
            }

            public override global::System.Data.DataTable Clone() {
                CONFIG_ENTITEDataTable cln = ((CONFIG_ENTITEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new CONFIG_ENTITEDataTable();
            }

            internal void InitVars() {
                this.columnNUM_ENTITE = base.Columns["NUM_ENTITE"];
                this.columnLABEL_ENTITE = base.Columns["LABEL_ENTITE"];
                this.columnLABEL_COD_ENTITE = base.Columns["LABEL_COD_ENTITE"];
                this.columnLABEL_LIB_ENTITE = base.Columns["LABEL_LIB_ENTITE"];
                this.columnFLAG_LIAISON_ENTITE_1 = base.Columns["FLAG_LIAISON_ENTITE_1"];
                this.columnFLAG_LIAISON_ENTITE_2 = base.Columns["FLAG_LIAISON_ENTITE_2"];
                this.columnFLAG_LIAISON_ENTITE_3 = base.Columns["FLAG_LIAISON_ENTITE_3"];
                this.columnFLAG_LIAISON_ENTITE_4 = base.Columns["FLAG_LIAISON_ENTITE_4"];
                this.columnFLAG_LIAISON_ENTITE_5 = base.Columns["FLAG_LIAISON_ENTITE_5"];
                this.columnFLAG_LIAISON_ENTITE_6 = base.Columns["FLAG_LIAISON_ENTITE_6"];
                this.columnFLAG_LIAISON_ENTITE_7 = base.Columns["FLAG_LIAISON_ENTITE_7"];
                this.columnFLAG_LIAISON_ENTITE_8 = base.Columns["FLAG_LIAISON_ENTITE_8"];
                this.columnFLAG_LIAISON_ENTITE_9 = base.Columns["FLAG_LIAISON_ENTITE_9"];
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
                this.columnNUM_ENTITE = new global::System.Data.DataColumn("NUM_ENTITE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ENTITE);
                this.columnLABEL_ENTITE = new global::System.Data.DataColumn("LABEL_ENTITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_ENTITE);
                this.columnLABEL_COD_ENTITE = new global::System.Data.DataColumn("LABEL_COD_ENTITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_COD_ENTITE);
                this.columnLABEL_LIB_ENTITE = new global::System.Data.DataColumn("LABEL_LIB_ENTITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLABEL_LIB_ENTITE);
                this.columnFLAG_LIAISON_ENTITE_1 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_1", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_1);
                this.columnFLAG_LIAISON_ENTITE_2 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_2", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_2);
                this.columnFLAG_LIAISON_ENTITE_3 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_3", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_3);
                this.columnFLAG_LIAISON_ENTITE_4 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_4", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_4);
                this.columnFLAG_LIAISON_ENTITE_5 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_5", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_5);
                this.columnFLAG_LIAISON_ENTITE_6 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_6", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_6);
                this.columnFLAG_LIAISON_ENTITE_7 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_7", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_7);
                this.columnFLAG_LIAISON_ENTITE_8 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_8", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_8);
                this.columnFLAG_LIAISON_ENTITE_9 = new global::System.Data.DataColumn("FLAG_LIAISON_ENTITE_9", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_LIAISON_ENTITE_9);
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
                                this.columnNUM_ENTITE}, true));
                this.columnNUM_ENTITE.AllowDBNull = false;
            }

            public CONFIG_ENTITERow NewCONFIG_ENTITERow() {
                return ((CONFIG_ENTITERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new CONFIG_ENTITERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(CONFIG_ENTITERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class CONFIG_ENTITERow : global::System.Data.DataRow {

            private CONFIG_ENTITEDataTable tableCONFIG_ENTITE;

            internal CONFIG_ENTITERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableCONFIG_ENTITE = ((CONFIG_ENTITEDataTable)(this.Table));
            }

            public short NUM_ENTITE {
                get { return ((short)(this[this.tableCONFIG_ENTITE.NUM_ENTITEColumn])); }
                set { this[this.tableCONFIG_ENTITE.NUM_ENTITEColumn] = value; }
            }

            public string LABEL_ENTITE {
                get {
                    try { return ((string)(this[this.tableCONFIG_ENTITE.LABEL_ENTITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_ENTITE\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.LABEL_ENTITEColumn] = value; }
            }

            public string LABEL_COD_ENTITE {
                get {
                    try { return ((string)(this[this.tableCONFIG_ENTITE.LABEL_COD_ENTITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_COD_ENTITE\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.LABEL_COD_ENTITEColumn] = value; }
            }

            public string LABEL_LIB_ENTITE {
                get {
                    try { return ((string)(this[this.tableCONFIG_ENTITE.LABEL_LIB_ENTITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_LIB_ENTITE\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.LABEL_LIB_ENTITEColumn] = value; }
            }

            public bool FLAG_LIAISON_ENTITE_1 {
                get {
                    try { return ((bool)(this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_LIAISON_ENTITE_1\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_1Column] = value; }
            }

            public bool FLAG_LIAISON_ENTITE_2 {
                get {
                    try { return ((bool)(this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_LIAISON_ENTITE_2\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_2Column] = value; }
            }

            public bool FLAG_LIAISON_ENTITE_3 {
                get {
                    try { return ((bool)(this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_LIAISON_ENTITE_3\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_3Column] = value; }
            }

            public bool FLAG_LIAISON_ENTITE_4 {
                get {
                    try { return ((bool)(this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_LIAISON_ENTITE_4\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.FLAG_LIAISON_ENTITE_4Column] = value; }
            }

            public string LABEL_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableCONFIG_ENTITE.LABEL_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LABEL_PARAM_1\' in table \'CONFIG_ENTITE\' is DBNull.", e); }
                }
                set { this[this.tableCONFIG_ENTITE.LABEL_PARAM_1Column] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsConfigEntite : dsConfigEntite0 {
        public dsConfigEntite() {
        }
    }
}
