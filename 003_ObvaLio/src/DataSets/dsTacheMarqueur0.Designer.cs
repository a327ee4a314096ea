namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsTacheMarqueur0 : global::System.Data.DataSet {
        private TACHE_MARQUEURDataTable tableTACHE_MARQUEUR;

        public dsTacheMarqueur0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public TACHE_MARQUEURDataTable TACHE_MARQUEUR {
            get { return this.tableTACHE_MARQUEUR; }
        }

        public override global::System.Data.DataSet Clone() {
            dsTacheMarqueur0 cln = ((dsTacheMarqueur0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableTACHE_MARQUEUR = ((TACHE_MARQUEURDataTable)(base.Tables["TACHE_MARQUEUR"]));
            if ((this.tableTACHE_MARQUEUR != null)) {
                this.tableTACHE_MARQUEUR.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsTacheMarqueur0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsTacheMarqueur0.xsd";
            this.EnforceConstraints = true;
            this.tableTACHE_MARQUEUR = new TACHE_MARQUEURDataTable();
            base.Tables.Add(this.tableTACHE_MARQUEUR);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class TACHE_MARQUEURDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<TACHE_MARQUEURRow> {

            private global::System.Data.DataColumn columnID_TACHE;
            private global::System.Data.DataColumn columnNUM_MARQUEUR;
            private global::System.Data.DataColumn columnFLAG_ACTIF;
            private global::System.Data.DataColumn columnNUM_ETAT;
            private global::System.Data.DataColumn columnNUM_ALERTE_MARQUEUR;
            private global::System.Data.DataColumn columnDATE_RECEPTION_PREVUE;
            private global::System.Data.DataColumn columnDATE_RECEPTION_EFFECTIVE;
            private global::System.Data.DataColumn columnRECEPTION_ELEMENT;
            private global::System.Data.DataColumn columnMEMO_MARQUEUR;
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

            public TACHE_MARQUEURDataTable() {
                this.TableName = "TACHE_MARQUEUR";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_TACHEColumn {
                get { return this.columnID_TACHE; }
            }
            public global::System.Data.DataColumn NUM_MARQUEURColumn {
                get { return this.columnNUM_MARQUEUR; }
            }
            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.columnFLAG_ACTIF; }
            }
            public global::System.Data.DataColumn NUM_ETATColumn {
                get { return this.columnNUM_ETAT; }
            }
            public global::System.Data.DataColumn NUM_ALERTE_MARQUEURColumn {
                get { return this.columnNUM_ALERTE_MARQUEUR; }
            }
            public global::System.Data.DataColumn DATE_RECEPTION_PREVUEColumn {
                get { return this.columnDATE_RECEPTION_PREVUE; }
            }
            public global::System.Data.DataColumn DATE_RECEPTION_EFFECTIVEColumn {
                get { return this.columnDATE_RECEPTION_EFFECTIVE; }
            }
            public global::System.Data.DataColumn RECEPTION_ELEMENTColumn {
                get { return this.columnRECEPTION_ELEMENT; }
            }
            public global::System.Data.DataColumn MEMO_MARQUEURColumn {
                get { return this.columnMEMO_MARQUEUR; }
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

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public TACHE_MARQUEURRow this[int index] {
                get { return ((TACHE_MARQUEURRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<TACHE_MARQUEURRow> GetEnumerator() {
                foreach (TACHE_MARQUEURRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddTACHE_MARQUEURRow(TACHE_MARQUEURRow row) {
                this.Rows.Add(row);
            }

            public TACHE_MARQUEURRow FindByID_TACHENUM_MARQUEUR(long ID_TACHE, short NUM_MARQUEUR) {
                return ((TACHE_MARQUEURRow)(this.Rows.Find(new object[] {
                            ID_TACHE,
                            NUM_MARQUEUR})));
            }

            public override global::System.Data.DataTable Clone() {
                TACHE_MARQUEURDataTable cln = ((TACHE_MARQUEURDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new TACHE_MARQUEURDataTable();
            }

            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnNUM_MARQUEUR = base.Columns["NUM_MARQUEUR"];
                this.columnFLAG_ACTIF = base.Columns["FLAG_ACTIF"];
                this.columnNUM_ETAT = base.Columns["NUM_ETAT"];
                this.columnNUM_ALERTE_MARQUEUR = base.Columns["NUM_ALERTE_MARQUEUR"];
                this.columnDATE_RECEPTION_PREVUE = base.Columns["DATE_RECEPTION_PREVUE"];
                this.columnDATE_RECEPTION_EFFECTIVE = base.Columns["DATE_RECEPTION_EFFECTIVE"];
                this.columnRECEPTION_ELEMENT = base.Columns["RECEPTION_ELEMENT"];
                this.columnMEMO_MARQUEUR = base.Columns["MEMO_MARQUEUR"];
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
            }

            private void InitClass() {
                this.columnID_TACHE = new global::System.Data.DataColumn("ID_TACHE", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_TACHE);
                this.columnNUM_MARQUEUR = new global::System.Data.DataColumn("NUM_MARQUEUR", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_MARQUEUR);
                this.columnFLAG_ACTIF = new global::System.Data.DataColumn("FLAG_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIF);
                this.columnNUM_ETAT = new global::System.Data.DataColumn("NUM_ETAT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ETAT);
                this.columnNUM_ALERTE_MARQUEUR = new global::System.Data.DataColumn("NUM_ALERTE_MARQUEUR", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ALERTE_MARQUEUR);
                this.columnDATE_RECEPTION_PREVUE = new global::System.Data.DataColumn("DATE_RECEPTION_PREVUE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_RECEPTION_PREVUE);
                this.columnDATE_RECEPTION_EFFECTIVE = new global::System.Data.DataColumn("DATE_RECEPTION_EFFECTIVE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_RECEPTION_EFFECTIVE);
                this.columnRECEPTION_ELEMENT = new global::System.Data.DataColumn("RECEPTION_ELEMENT", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRECEPTION_ELEMENT);
                this.columnMEMO_MARQUEUR = new global::System.Data.DataColumn("MEMO_MARQUEUR", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMEMO_MARQUEUR);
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
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_TACHE, this.columnNUM_MARQUEUR}, true));
                this.columnID_TACHE.AllowDBNull = false;
                this.columnNUM_MARQUEUR.AllowDBNull = false;
            }

            public TACHE_MARQUEURRow NewTACHE_MARQUEURRow() {
                return ((TACHE_MARQUEURRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new TACHE_MARQUEURRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(TACHE_MARQUEURRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class TACHE_MARQUEURRow : global::System.Data.DataRow {

            private TACHE_MARQUEURDataTable tableTACHE_MARQUEUR;

            internal TACHE_MARQUEURRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableTACHE_MARQUEUR = ((TACHE_MARQUEURDataTable)(this.Table));
            }

            public long ID_TACHE {
                get { return ((long)(this[this.tableTACHE_MARQUEUR.ID_TACHEColumn])); }
                set { this[this.tableTACHE_MARQUEUR.ID_TACHEColumn] = value; }
            }

            public short NUM_MARQUEUR {
                get { return ((short)(this[this.tableTACHE_MARQUEUR.NUM_MARQUEURColumn])); }
                set { this[this.tableTACHE_MARQUEUR.NUM_MARQUEURColumn] = value; }
            }

            public bool FLAG_ACTIF {
                get {
                    try { return ((bool)(this[this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIF\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn] = value; }
            }

            public short NUM_ETAT {
                get {
                    try { return ((short)(this[this.tableTACHE_MARQUEUR.NUM_ETATColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ETAT\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.NUM_ETATColumn] = value; }
            }

            public short NUM_ALERTE_MARQUEUR {
                get {
                    try { return ((short)(this[this.tableTACHE_MARQUEUR.NUM_ALERTE_MARQUEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NUM_ALERTE_MARQUEUR\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.NUM_ALERTE_MARQUEURColumn] = value; }
            }

            public global::System.DateTime DATE_RECEPTION_PREVUE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_RECEPTION_PREVUE\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn] = value; }
            }

            public global::System.DateTime DATE_RECEPTION_EFFECTIVE {
                get {
                    try { return ((global::System.DateTime)(this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_RECEPTION_EFFECTIVE\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn] = value; }
            }

            public short RECEPTION_ELEMENT {
                get {
                    try { return ((short)(this[this.tableTACHE_MARQUEUR.RECEPTION_ELEMENTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'RECEPTION_ELEMENT\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.RECEPTION_ELEMENTColumn] = value; }
            }

            public string MEMO_MARQUEUR {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.MEMO_MARQUEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'MEMO_MARQUEUR\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.MEMO_MARQUEURColumn] = value; }
            }

            public string DONNEE_PARAM_1 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_1Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_1\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_1Column] = value; }
            }

            public string DONNEE_PARAM_2 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_2Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_2\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_2Column] = value; }
            }

            public string DONNEE_PARAM_3 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_3Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_3\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_3Column] = value; }
            }

            public string DONNEE_PARAM_4 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_4Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_4\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_4Column] = value; }
            }

            public string DONNEE_PARAM_5 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_5Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_5\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_5Column] = value; }
            }

            public string DONNEE_PARAM_6 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_6Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_6\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_6Column] = value; }
            }

            public string DONNEE_PARAM_7 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_7Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_7\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_7Column] = value; }
            }

            public string DONNEE_PARAM_8 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_8Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_8\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_8Column] = value; }
            }

            public string DONNEE_PARAM_9 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_9Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_9\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_9Column] = value; }
            }

            public string DONNEE_PARAM_10 {
                get {
                    try { return ((string)(this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_10Column])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DONNEE_PARAM_10\' in table \'TACHE_MARQUEUR\' is DBNull.", e); }
                }
                set { this[this.tableTACHE_MARQUEUR.DONNEE_PARAM_10Column] = value; }
            }

            public bool IsFLAG_ACTIFNull() { return this.IsNull(this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn); }
            public void SetFLAG_ACTIFNull() { this[this.tableTACHE_MARQUEUR.FLAG_ACTIFColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_RECEPTION_PREVUENull() { return this.IsNull(this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn); }
            public void SetDATE_RECEPTION_PREVUENull() { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_PREVUEColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_RECEPTION_EFFECTIVENull() { return this.IsNull(this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn); }
            public void SetDATE_RECEPTION_EFFECTIVENull() { this[this.tableTACHE_MARQUEUR.DATE_RECEPTION_EFFECTIVEColumn] = global::System.Convert.DBNull; }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsTacheMarqueur : dsTacheMarqueur0 {
        public dsTacheMarqueur() {
        }
    }
}
