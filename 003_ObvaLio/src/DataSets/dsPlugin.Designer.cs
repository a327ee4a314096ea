namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsPlugin : global::System.Data.DataSet {
        private PLUGINDataTable tablePLUGIN;

        public dsPlugin() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public PLUGINDataTable PLUGIN {
            get { return this.tablePLUGIN; }
        }

        public override global::System.Data.DataSet Clone() {
            dsPlugin cln = ((dsPlugin)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tablePLUGIN = ((PLUGINDataTable)(base.Tables["PLUGIN"]));
            if ((this.tablePLUGIN != null)) {
                this.tablePLUGIN.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsPlugin";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsPlugin.xsd";
            this.EnforceConstraints = true;
            this.tablePLUGIN = new PLUGINDataTable();
            base.Tables.Add(this.tablePLUGIN);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class PLUGINDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<PLUGINRow> {

            private global::System.Data.DataColumn columnGUID;
            private global::System.Data.DataColumn columnLIB_PLUGIN;
            private global::System.Data.DataColumn columnNOM_FICHIER;
            private global::System.Data.DataColumn columnVERSION;
            private global::System.Data.DataColumn columnTYPE_PLUGIN;
            private global::System.Data.DataColumn columnDECLENCHEUR;
            private global::System.Data.DataColumn columnFLAG_ACTIF;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCONFIG;
            private global::System.Data.DataColumn columnDATE_DERNIERE_EXE;
            private global::System.Data.DataColumn columnRESULTAT_DERNIERE_EXE;
            private global::System.Data.DataColumn columnMESSAGE_DERNIERE_EXE;

            public PLUGINDataTable() {
                this.TableName = "PLUGIN";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn GUIDColumn {
                get { return this.columnGUID; }
            }
            public global::System.Data.DataColumn LIB_PLUGINColumn {
                get { return this.columnLIB_PLUGIN; }
            }
            public global::System.Data.DataColumn NOM_FICHIERColumn {
                get { return this.columnNOM_FICHIER; }
            }
            public global::System.Data.DataColumn VERSIONColumn {
                get { return this.columnVERSION; }
            }
            public global::System.Data.DataColumn TYPE_PLUGINColumn {
                get { return this.columnTYPE_PLUGIN; }
            }
            public global::System.Data.DataColumn DECLENCHEURColumn {
                get { return this.columnDECLENCHEUR; }
            }
            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.columnFLAG_ACTIF; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn CONFIGColumn {
                get { return this.columnCONFIG; }
            }
            public global::System.Data.DataColumn DATE_DERNIERE_EXEColumn {
                get { return this.columnDATE_DERNIERE_EXE; }
            }
            public global::System.Data.DataColumn RESULTAT_DERNIERE_EXEColumn {
                get { return this.columnRESULTAT_DERNIERE_EXE; }
            }
            public global::System.Data.DataColumn MESSAGE_DERNIERE_EXEColumn {
                get { return this.columnMESSAGE_DERNIERE_EXE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public PLUGINRow this[int index] {
                get { return ((PLUGINRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<PLUGINRow> GetEnumerator() {
                foreach (PLUGINRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddPLUGINRow(PLUGINRow row) {
                this.Rows.Add(row);
            }

            public PLUGINRow FindByGUID(string GUID) {
                return ((PLUGINRow)(this.Rows.Find(new object[] {
                            GUID})));
            }

            public override global::System.Data.DataTable Clone() {
                PLUGINDataTable cln = ((PLUGINDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new PLUGINDataTable();
            }

            internal void InitVars() {
                this.columnGUID = base.Columns["GUID"];
                this.columnLIB_PLUGIN = base.Columns["LIB_PLUGIN"];
                this.columnNOM_FICHIER = base.Columns["NOM_FICHIER"];
                this.columnVERSION = base.Columns["VERSION"];
                this.columnTYPE_PLUGIN = base.Columns["TYPE_PLUGIN"];
                this.columnDECLENCHEUR = base.Columns["DECLENCHEUR"];
                this.columnFLAG_ACTIF = base.Columns["FLAG_ACTIF"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCONFIG = base.Columns["CONFIG"];
                this.columnDATE_DERNIERE_EXE = base.Columns["DATE_DERNIERE_EXE"];
                this.columnRESULTAT_DERNIERE_EXE = base.Columns["RESULTAT_DERNIERE_EXE"];
                this.columnMESSAGE_DERNIERE_EXE = base.Columns["MESSAGE_DERNIERE_EXE"];
            }

            private void InitClass() {
                this.columnGUID = new global::System.Data.DataColumn("GUID", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnGUID);
                this.columnLIB_PLUGIN = new global::System.Data.DataColumn("LIB_PLUGIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_PLUGIN);
                this.columnNOM_FICHIER = new global::System.Data.DataColumn("NOM_FICHIER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNOM_FICHIER);
                this.columnVERSION = new global::System.Data.DataColumn("VERSION", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnVERSION);
                this.columnTYPE_PLUGIN = new global::System.Data.DataColumn("TYPE_PLUGIN", typeof(sbyte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_PLUGIN);
                this.columnDECLENCHEUR = new global::System.Data.DataColumn("DECLENCHEUR", typeof(sbyte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDECLENCHEUR);
                this.columnFLAG_ACTIF = new global::System.Data.DataColumn("FLAG_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIF);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCONFIG = new global::System.Data.DataColumn("CONFIG", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCONFIG);
                this.columnDATE_DERNIERE_EXE = new global::System.Data.DataColumn("DATE_DERNIERE_EXE", typeof(global::System.DateTime), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDATE_DERNIERE_EXE);
                this.columnRESULTAT_DERNIERE_EXE = new global::System.Data.DataColumn("RESULTAT_DERNIERE_EXE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRESULTAT_DERNIERE_EXE);
                this.columnMESSAGE_DERNIERE_EXE = new global::System.Data.DataColumn("MESSAGE_DERNIERE_EXE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMESSAGE_DERNIERE_EXE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnGUID}, true));
                this.columnGUID.AllowDBNull = false;
            }

            public PLUGINRow NewPLUGINRow() {
                return ((PLUGINRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new PLUGINRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(PLUGINRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class PLUGINRow : global::System.Data.DataRow {

            private PLUGINDataTable tablePLUGIN;

            internal PLUGINRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tablePLUGIN = ((PLUGINDataTable)(this.Table));
            }

            public string GUID {
                get { return ((string)(this[this.tablePLUGIN.GUIDColumn])); }
                set { this[this.tablePLUGIN.GUIDColumn] = value; }
            }

            public string LIB_PLUGIN {
                get {
                    try { return ((string)(this[this.tablePLUGIN.LIB_PLUGINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_PLUGIN\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.LIB_PLUGINColumn] = value; }
            }

            public string NOM_FICHIER {
                get {
                    try { return ((string)(this[this.tablePLUGIN.NOM_FICHIERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NOM_FICHIER\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.NOM_FICHIERColumn] = value; }
            }

            public string VERSION {
                get {
                    try { return ((string)(this[this.tablePLUGIN.VERSIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'VERSION\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.VERSIONColumn] = value; }
            }

            public sbyte TYPE_PLUGIN {
                get {
                    try { return ((sbyte)(this[this.tablePLUGIN.TYPE_PLUGINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_PLUGIN\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.TYPE_PLUGINColumn] = value; }
            }

            public sbyte DECLENCHEUR {
                get {
                    try { return ((sbyte)(this[this.tablePLUGIN.DECLENCHEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DECLENCHEUR\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.DECLENCHEURColumn] = value; }
            }

            public bool FLAG_ACTIF {
                get {
                    try { return ((bool)(this[this.tablePLUGIN.FLAG_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIF\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.FLAG_ACTIFColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tablePLUGIN.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.ORDREColumn] = value; }
            }

            public string CONFIG {
                get {
                    try { return ((string)(this[this.tablePLUGIN.CONFIGColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CONFIG\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.CONFIGColumn] = value; }
            }

            public global::System.DateTime DATE_DERNIERE_EXE {
                get {
                    try { return ((global::System.DateTime)(this[this.tablePLUGIN.DATE_DERNIERE_EXEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DATE_DERNIERE_EXE\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.DATE_DERNIERE_EXEColumn] = value; }
            }

            public short RESULTAT_DERNIERE_EXE {
                get {
                    try { return ((short)(this[this.tablePLUGIN.RESULTAT_DERNIERE_EXEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'RESULTAT_DERNIERE_EXE\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.RESULTAT_DERNIERE_EXEColumn] = value; }
            }

            public string MESSAGE_DERNIERE_EXE {
                get {
                    try { return ((string)(this[this.tablePLUGIN.MESSAGE_DERNIERE_EXEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'MESSAGE_DERNIERE_EXE\' in table \'PLUGIN\' is DBNull.", e); }
                }
                set { this[this.tablePLUGIN.MESSAGE_DERNIERE_EXEColumn] = value; }
            }

            public bool IsFLAG_ACTIFNull() { return this.IsNull(this.tablePLUGIN.FLAG_ACTIFColumn); }
            public void SetFLAG_ACTIFNull() { this[this.tablePLUGIN.FLAG_ACTIFColumn] = global::System.Convert.DBNull; }

            public bool IsDATE_DERNIERE_EXENull() { return this.IsNull(this.tablePLUGIN.DATE_DERNIERE_EXEColumn); }
            public void SetDATE_DERNIERE_EXENull() { this[this.tablePLUGIN.DATE_DERNIERE_EXEColumn] = global::System.Convert.DBNull; }

            public bool IsRESULTAT_DERNIERE_EXENull() { return this.IsNull(this.tablePLUGIN.RESULTAT_DERNIERE_EXEColumn); }
            public void SetRESULTAT_DERNIERE_EXENull() { this[this.tablePLUGIN.RESULTAT_DERNIERE_EXEColumn] = global::System.Convert.DBNull; }

            public bool IsMESSAGE_DERNIERE_EXENull() { return this.IsNull(this.tablePLUGIN.MESSAGE_DERNIERE_EXEColumn); }
            public void SetMESSAGE_DERNIERE_EXENull() { this[this.tablePLUGIN.MESSAGE_DERNIERE_EXEColumn] = global::System.Convert.DBNull; }
        }

    }
}
