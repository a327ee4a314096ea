#pragma warning disable 1591

namespace ObvaLio {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("dsSysUser")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    public partial class dsSysUser : global::System.Data.DataSet {
        public delegate void SYS_USERRowChangeEventHandler(object sender, SYS_USERRowChangeEvent e);
        
        public delegate void SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEventHandler(object sender, SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent e);
        
        public delegate void SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEventHandler(object sender, SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent e);
    }
}

#pragma warning restore 1591

namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsSysUser : global::System.Data.DataSet {
        private SYS_USERDataTable tableSYS_USER;
        private SYS_USER_MODE_AFFICHAGE_INTERDITDataTable tableSYS_USER_MODE_AFFICHAGE_INTERDIT;
        private SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT;
        private SYS_USER_REGISTREDataTable tableSYS_USER_REGISTRE;
        private global::System.Data.DataRelation relationSYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT;
        private global::System.Data.DataRelation relationSYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT;

        public dsSysUser() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public SYS_USERDataTable SYS_USER {
            get { return this.tableSYS_USER; }
        }

        public SYS_USER_MODE_AFFICHAGE_INTERDITDataTable SYS_USER_MODE_AFFICHAGE_INTERDIT {
            get { return this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT; }
        }

        public SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable SYS_USER_LISTE_PARAMETRABLE_INTERDIT {
            get { return this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT; }
        }

        public SYS_USER_REGISTREDataTable SYS_USER_REGISTRE {
            get { return this.tableSYS_USER_REGISTRE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsSysUser cln = ((dsSysUser)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableSYS_USER = ((SYS_USERDataTable)(base.Tables["SYS_USER"]));
            if ((this.tableSYS_USER != null)) {
                this.tableSYS_USER.InitVars();
            }
            this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT = ((SYS_USER_MODE_AFFICHAGE_INTERDITDataTable)(base.Tables["SYS_USER_MODE_AFFICHAGE_INTERDIT"]));
            if ((this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT != null)) {
                this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.InitVars();
            }
            this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT = ((SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable)(base.Tables["SYS_USER_LISTE_PARAMETRABLE_INTERDIT"]));
            if ((this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT != null)) {
                this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.InitVars();
            }
            this.tableSYS_USER_REGISTRE = ((SYS_USER_REGISTREDataTable)(base.Tables["SYS_USER_REGISTRE"]));
            if ((this.tableSYS_USER_REGISTRE != null)) {
                this.tableSYS_USER_REGISTRE.InitVars();
            }
            this.relationSYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT = this.Relations["SYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT"];
            this.relationSYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT = this.Relations["SYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT"];
        }

        private void InitClass() {
            this.DataSetName = "dsSysUser";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsSysUser.xsd";
            this.EnforceConstraints = true;
            this.tableSYS_USER = new SYS_USERDataTable();
            base.Tables.Add(this.tableSYS_USER);
            this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT = new SYS_USER_MODE_AFFICHAGE_INTERDITDataTable();
            base.Tables.Add(this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT);
            this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT = new SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable();
            base.Tables.Add(this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT);
            this.tableSYS_USER_REGISTRE = new SYS_USER_REGISTREDataTable();
            base.Tables.Add(this.tableSYS_USER_REGISTRE);
            this.relationSYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT = new global::System.Data.DataRelation("SYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT", new global::System.Data.DataColumn[] {
                        this.tableSYS_USER.ID_USERColumn}, new global::System.Data.DataColumn[] {
                        this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.ID_USERColumn}, false);
            this.Relations.Add(this.relationSYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT);
            this.relationSYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT = new global::System.Data.DataRelation("SYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT", new global::System.Data.DataColumn[] {
                        this.tableSYS_USER.ID_USERColumn}, new global::System.Data.DataColumn[] {
                        this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.ID_USERColumn}, false);
            this.Relations.Add(this.relationSYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class SYS_USERDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<SYS_USERRow> {

            private global::System.Data.DataColumn columnID_USER;
            private global::System.Data.DataColumn columnLOGIN;
            private global::System.Data.DataColumn columnNOM;
            private global::System.Data.DataColumn columnPRENOM;
            private global::System.Data.DataColumn columnEMAIL;
            private global::System.Data.DataColumn columnPASSWORD;
            private global::System.Data.DataColumn columnFLAG_ACTIF;
            private global::System.Data.DataColumn columnNIVEAU_ACCES_PLANNING;
            private global::System.Data.DataColumn columnPRIVILEGES;
            private global::System.Data.DataColumn columnID_MODE_AFFICHAGE_DEFAUT;
            private global::System.Data.DataColumn columnSUP_LIB_MOD_AFFICHAGE_DEFAUT;
            private global::System.Data.DataColumn columnSUP_NIVEAU_ACCES_PLANNING;

            public SYS_USERDataTable() {
                this.TableName = "SYS_USER";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_USERColumn {
                get { return this.columnID_USER; }
            }
            public global::System.Data.DataColumn LOGINColumn {
                get { return this.columnLOGIN; }
            }
            public global::System.Data.DataColumn NOMColumn {
                get { return this.columnNOM; }
            }
            public global::System.Data.DataColumn PRENOMColumn {
                get { return this.columnPRENOM; }
            }
            public global::System.Data.DataColumn EMAILColumn {
                get { return this.columnEMAIL; }
            }
            public global::System.Data.DataColumn PASSWORDColumn {
                get { return this.columnPASSWORD; }
            }
            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.columnFLAG_ACTIF; }
            }
            public global::System.Data.DataColumn NIVEAU_ACCES_PLANNINGColumn {
                get { return this.columnNIVEAU_ACCES_PLANNING; }
            }
            public global::System.Data.DataColumn PRIVILEGESColumn {
                get { return this.columnPRIVILEGES; }
            }
            public global::System.Data.DataColumn ID_MODE_AFFICHAGE_DEFAUTColumn {
                get { return this.columnID_MODE_AFFICHAGE_DEFAUT; }
            }
            public global::System.Data.DataColumn SUP_LIB_MOD_AFFICHAGE_DEFAUTColumn {
                get { return this.columnSUP_LIB_MOD_AFFICHAGE_DEFAUT; }
            }
            public global::System.Data.DataColumn SUP_NIVEAU_ACCES_PLANNINGColumn {
                get { return this.columnSUP_NIVEAU_ACCES_PLANNING; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public SYS_USERRow this[int index] {
                get { return ((SYS_USERRow)(this.Rows[index])); }
            }

            public event SYS_USERRowChangeEventHandler SYS_USERRowChanging;
            public event SYS_USERRowChangeEventHandler SYS_USERRowChanged;
            public event SYS_USERRowChangeEventHandler SYS_USERRowDeleting;
            public event SYS_USERRowChangeEventHandler SYS_USERRowDeleted;

            public global::System.Collections.Generic.IEnumerator<SYS_USERRow> GetEnumerator() {
                foreach (SYS_USERRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddSYS_USERRow(SYS_USERRow row) {
                this.Rows.Add(row);
            }

            public SYS_USERRow FindByID_USER(int ID_USER) {
                return ((SYS_USERRow)(this.Rows.Find(new object[] {
                            ID_USER})));
            }

            public override global::System.Data.DataTable Clone() {
                SYS_USERDataTable cln = ((SYS_USERDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new SYS_USERDataTable();
            }

            internal void InitVars() {
                this.columnID_USER = base.Columns["ID_USER"];
                this.columnLOGIN = base.Columns["LOGIN"];
                this.columnNOM = base.Columns["NOM"];
                this.columnPRENOM = base.Columns["PRENOM"];
                this.columnEMAIL = base.Columns["EMAIL"];
                this.columnPASSWORD = base.Columns["PASSWORD"];
                this.columnFLAG_ACTIF = base.Columns["FLAG_ACTIF"];
                this.columnNIVEAU_ACCES_PLANNING = base.Columns["NIVEAU_ACCES_PLANNING"];
                this.columnPRIVILEGES = base.Columns["PRIVILEGES"];
                this.columnID_MODE_AFFICHAGE_DEFAUT = base.Columns["ID_MODE_AFFICHAGE_DEFAUT"];
                this.columnSUP_LIB_MOD_AFFICHAGE_DEFAUT = base.Columns["SUP_LIB_MOD_AFFICHAGE_DEFAUT"];
                this.columnSUP_NIVEAU_ACCES_PLANNING = base.Columns["SUP_NIVEAU_ACCES_PLANNING"];
            }

            private void InitClass() {
                this.columnID_USER = new global::System.Data.DataColumn("ID_USER", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER);
                this.columnLOGIN = new global::System.Data.DataColumn("LOGIN", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLOGIN);
                this.columnNOM = new global::System.Data.DataColumn("NOM", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNOM);
                this.columnPRENOM = new global::System.Data.DataColumn("PRENOM", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPRENOM);
                this.columnEMAIL = new global::System.Data.DataColumn("EMAIL", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnEMAIL);
                this.columnPASSWORD = new global::System.Data.DataColumn("PASSWORD", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPASSWORD);
                this.columnFLAG_ACTIF = new global::System.Data.DataColumn("FLAG_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIF);
                this.columnNIVEAU_ACCES_PLANNING = new global::System.Data.DataColumn("NIVEAU_ACCES_PLANNING", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNIVEAU_ACCES_PLANNING);
                this.columnPRIVILEGES = new global::System.Data.DataColumn("PRIVILEGES", typeof(long), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPRIVILEGES);
                this.columnID_MODE_AFFICHAGE_DEFAUT = new global::System.Data.DataColumn("ID_MODE_AFFICHAGE_DEFAUT", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_MODE_AFFICHAGE_DEFAUT);
                this.columnSUP_LIB_MOD_AFFICHAGE_DEFAUT = new global::System.Data.DataColumn("SUP_LIB_MOD_AFFICHAGE_DEFAUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_MOD_AFFICHAGE_DEFAUT);
                this.columnSUP_NIVEAU_ACCES_PLANNING = new global::System.Data.DataColumn("SUP_NIVEAU_ACCES_PLANNING", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_NIVEAU_ACCES_PLANNING);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_USER}, true));
                this.columnID_USER.AllowDBNull = false;
            }

            public SYS_USERRow NewSYS_USERRow() {
                return ((SYS_USERRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new SYS_USERRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(SYS_USERRow);
            }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SYS_USERRowChanged != null)) {
                    this.SYS_USERRowChanged(this, new SYS_USERRowChangeEvent(((SYS_USERRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SYS_USERRowChanging != null)) {
                    this.SYS_USERRowChanging(this, new SYS_USERRowChangeEvent(((SYS_USERRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SYS_USERRowDeleted != null)) {
                    this.SYS_USERRowDeleted(this, new SYS_USERRowChangeEvent(((SYS_USERRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SYS_USERRowDeleting != null)) {
                    this.SYS_USERRowDeleting(this, new SYS_USERRowChangeEvent(((SYS_USERRow)(e.Row)), e.Action));
                }
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class SYS_USER_MODE_AFFICHAGE_INTERDITDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<SYS_USER_MODE_AFFICHAGE_INTERDITRow> {

            private global::System.Data.DataColumn columnID_USER;
            private global::System.Data.DataColumn columnID_MODE_AFFICHAGE;
            private global::System.Data.DataColumn columnFLAG_INTERDIT;

            public SYS_USER_MODE_AFFICHAGE_INTERDITDataTable() {
                this.TableName = "SYS_USER_MODE_AFFICHAGE_INTERDIT";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_USERColumn {
                get { return this.columnID_USER; }
            }
            public global::System.Data.DataColumn ID_MODE_AFFICHAGEColumn {
                get { return this.columnID_MODE_AFFICHAGE; }
            }
            public global::System.Data.DataColumn FLAG_INTERDITColumn {
                get { return this.columnFLAG_INTERDIT; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public SYS_USER_MODE_AFFICHAGE_INTERDITRow this[int index] {
                get { return ((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(this.Rows[index])); }
            }

            public event SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEventHandler SYS_USER_MODE_AFFICHAGE_INTERDITRowChanging;
            public event SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEventHandler SYS_USER_MODE_AFFICHAGE_INTERDITRowChanged;
            public event SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEventHandler SYS_USER_MODE_AFFICHAGE_INTERDITRowDeleting;
            public event SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEventHandler SYS_USER_MODE_AFFICHAGE_INTERDITRowDeleted;

            public global::System.Collections.Generic.IEnumerator<SYS_USER_MODE_AFFICHAGE_INTERDITRow> GetEnumerator() {
                foreach (SYS_USER_MODE_AFFICHAGE_INTERDITRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddSYS_USER_MODE_AFFICHAGE_INTERDITRow(SYS_USER_MODE_AFFICHAGE_INTERDITRow row) {
                this.Rows.Add(row);
            }

            public SYS_USER_MODE_AFFICHAGE_INTERDITRow FindByID_USERID_MODE_AFFICHAGE(int ID_USER, int ID_MODE_AFFICHAGE) {
                return ((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(this.Rows.Find(new object[] {
                            ID_USER,
                            ID_MODE_AFFICHAGE})));
            }

            public override global::System.Data.DataTable Clone() {
                SYS_USER_MODE_AFFICHAGE_INTERDITDataTable cln = ((SYS_USER_MODE_AFFICHAGE_INTERDITDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new SYS_USER_MODE_AFFICHAGE_INTERDITDataTable();
            }

            internal void InitVars() {
                this.columnID_USER = base.Columns["ID_USER"];
                this.columnID_MODE_AFFICHAGE = base.Columns["ID_MODE_AFFICHAGE"];
                this.columnFLAG_INTERDIT = base.Columns["FLAG_INTERDIT"];
            }

            private void InitClass() {
                this.columnID_USER = new global::System.Data.DataColumn("ID_USER", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER);
                this.columnID_MODE_AFFICHAGE = new global::System.Data.DataColumn("ID_MODE_AFFICHAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_MODE_AFFICHAGE);
                this.columnFLAG_INTERDIT = new global::System.Data.DataColumn("FLAG_INTERDIT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_INTERDIT);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_USER, this.columnID_MODE_AFFICHAGE}, true));
                this.columnID_USER.AllowDBNull = false;
                this.columnID_MODE_AFFICHAGE.AllowDBNull = false;
            }

            public SYS_USER_MODE_AFFICHAGE_INTERDITRow NewSYS_USER_MODE_AFFICHAGE_INTERDITRow() {
                return ((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new SYS_USER_MODE_AFFICHAGE_INTERDITRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(SYS_USER_MODE_AFFICHAGE_INTERDITRow);
            }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SYS_USER_MODE_AFFICHAGE_INTERDITRowChanged != null)) {
                    this.SYS_USER_MODE_AFFICHAGE_INTERDITRowChanged(this, new SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent(((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SYS_USER_MODE_AFFICHAGE_INTERDITRowChanging != null)) {
                    this.SYS_USER_MODE_AFFICHAGE_INTERDITRowChanging(this, new SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent(((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SYS_USER_MODE_AFFICHAGE_INTERDITRowDeleted != null)) {
                    this.SYS_USER_MODE_AFFICHAGE_INTERDITRowDeleted(this, new SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent(((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SYS_USER_MODE_AFFICHAGE_INTERDITRowDeleting != null)) {
                    this.SYS_USER_MODE_AFFICHAGE_INTERDITRowDeleting(this, new SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent(((SYS_USER_MODE_AFFICHAGE_INTERDITRow)(e.Row)), e.Action));
                }
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<SYS_USER_LISTE_PARAMETRABLE_INTERDITRow> {

            private global::System.Data.DataColumn columnID_USER;
            private global::System.Data.DataColumn columnID_LISTE_PARAMETRABLE;
            private global::System.Data.DataColumn columnFLAG_INTERDIT;

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable() {
                this.TableName = "SYS_USER_LISTE_PARAMETRABLE_INTERDIT";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_USERColumn {
                get { return this.columnID_USER; }
            }
            public global::System.Data.DataColumn ID_LISTE_PARAMETRABLEColumn {
                get { return this.columnID_LISTE_PARAMETRABLE; }
            }
            public global::System.Data.DataColumn FLAG_INTERDITColumn {
                get { return this.columnFLAG_INTERDIT; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITRow this[int index] {
                get { return ((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(this.Rows[index])); }
            }

            public event SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEventHandler SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChanging;
            public event SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEventHandler SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChanged;
            public event SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEventHandler SYS_USER_LISTE_PARAMETRABLE_INTERDITRowDeleting;
            public event SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEventHandler SYS_USER_LISTE_PARAMETRABLE_INTERDITRowDeleted;

            public global::System.Collections.Generic.IEnumerator<SYS_USER_LISTE_PARAMETRABLE_INTERDITRow> GetEnumerator() {
                foreach (SYS_USER_LISTE_PARAMETRABLE_INTERDITRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddSYS_USER_LISTE_PARAMETRABLE_INTERDITRow(SYS_USER_LISTE_PARAMETRABLE_INTERDITRow row) {
                this.Rows.Add(row);
            }

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITRow FindByID_USERID_LISTE_PARAMETRABLE(int ID_USER, int ID_LISTE_PARAMETRABLE) {
                return ((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(this.Rows.Find(new object[] {
                            ID_USER,
                            ID_LISTE_PARAMETRABLE})));
            }

            public override global::System.Data.DataTable Clone() {
                SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable cln = ((SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable();
            }

            internal void InitVars() {
                this.columnID_USER = base.Columns["ID_USER"];
                this.columnID_LISTE_PARAMETRABLE = base.Columns["ID_LISTE_PARAMETRABLE"];
                this.columnFLAG_INTERDIT = base.Columns["FLAG_INTERDIT"];
            }

            private void InitClass() {
                this.columnID_USER = new global::System.Data.DataColumn("ID_USER", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER);
                this.columnID_LISTE_PARAMETRABLE = new global::System.Data.DataColumn("ID_LISTE_PARAMETRABLE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_LISTE_PARAMETRABLE);
                this.columnFLAG_INTERDIT = new global::System.Data.DataColumn("FLAG_INTERDIT", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_INTERDIT);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_USER, this.columnID_LISTE_PARAMETRABLE}, true));
                this.columnID_USER.AllowDBNull = false;
                this.columnID_LISTE_PARAMETRABLE.AllowDBNull = false;
            }

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITRow NewSYS_USER_LISTE_PARAMETRABLE_INTERDITRow() {
                return ((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new SYS_USER_LISTE_PARAMETRABLE_INTERDITRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(SYS_USER_LISTE_PARAMETRABLE_INTERDITRow);
            }

            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChanged != null)) {
                    this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChanged(this, new SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent(((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChanging != null)) {
                    this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChanging(this, new SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent(((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowDeleted != null)) {
                    this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowDeleted(this, new SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent(((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowDeleting != null)) {
                    this.SYS_USER_LISTE_PARAMETRABLE_INTERDITRowDeleting(this, new SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent(((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)(e.Row)), e.Action));
                }
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class SYS_USER_REGISTREDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<SYS_USER_REGISTRERow> {

            private global::System.Data.DataColumn columnID_USER;
            private global::System.Data.DataColumn columnCLE;
            private global::System.Data.DataColumn columnVALEUR;

            public SYS_USER_REGISTREDataTable() {
                this.TableName = "SYS_USER_REGISTRE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_USERColumn {
                get { return this.columnID_USER; }
            }
            public global::System.Data.DataColumn CLEColumn {
                get { return this.columnCLE; }
            }
            public global::System.Data.DataColumn VALEURColumn {
                get { return this.columnVALEUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public SYS_USER_REGISTRERow this[int index] {
                get { return ((SYS_USER_REGISTRERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<SYS_USER_REGISTRERow> GetEnumerator() {
                foreach (SYS_USER_REGISTRERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public override global::System.Data.DataTable Clone() {
                SYS_USER_REGISTREDataTable cln = ((SYS_USER_REGISTREDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new SYS_USER_REGISTREDataTable();
            }

            internal void InitVars() {
                this.columnID_USER = base.Columns["ID_USER"];
                this.columnCLE = base.Columns["CLE"];
                this.columnVALEUR = base.Columns["VALEUR"];
            }

            private void InitClass() {
                this.columnID_USER = new global::System.Data.DataColumn("ID_USER", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_USER);
                this.columnCLE = new global::System.Data.DataColumn("CLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE);
                this.columnVALEUR = new global::System.Data.DataColumn("VALEUR", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnVALEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_USER, this.columnCLE}, true));
                this.columnID_USER.AllowDBNull = false;
                this.columnCLE.AllowDBNull = false;
            }

            public SYS_USER_REGISTRERow NewSYS_USER_REGISTRERow() {
                return ((SYS_USER_REGISTRERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new SYS_USER_REGISTRERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(SYS_USER_REGISTRERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class SYS_USERRow : global::System.Data.DataRow {

            private SYS_USERDataTable tableSYS_USER;

            internal SYS_USERRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSYS_USER = ((SYS_USERDataTable)(this.Table));
            }

            public int ID_USER {
                get { return ((int)(this[this.tableSYS_USER.ID_USERColumn])); }
                set { this[this.tableSYS_USER.ID_USERColumn] = value; }
            }

            public string LOGIN {
                get {
                    try { return ((string)(this[this.tableSYS_USER.LOGINColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LOGIN\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.LOGINColumn] = value; }
            }

            public string NOM {
                get {
                    try { return ((string)(this[this.tableSYS_USER.NOMColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NOM\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.NOMColumn] = value; }
            }

            public string PRENOM {
                get {
                    try { return ((string)(this[this.tableSYS_USER.PRENOMColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'PRENOM\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.PRENOMColumn] = value; }
            }

            public string EMAIL {
                get {
                    try { return ((string)(this[this.tableSYS_USER.EMAILColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'EMAIL\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.EMAILColumn] = value; }
            }

            public string PASSWORD {
                get {
                    try { return ((string)(this[this.tableSYS_USER.PASSWORDColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'PASSWORD\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.PASSWORDColumn] = value; }
            }

            public bool FLAG_ACTIF {
                get {
                    try { return ((bool)(this[this.tableSYS_USER.FLAG_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIF\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.FLAG_ACTIFColumn] = value; }
            }

            public short NIVEAU_ACCES_PLANNING {
                get {
                    try { return ((short)(this[this.tableSYS_USER.NIVEAU_ACCES_PLANNINGColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NIVEAU_ACCES_PLANNING\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.NIVEAU_ACCES_PLANNINGColumn] = value; }
            }

            public long PRIVILEGES {
                get {
                    try { return ((long)(this[this.tableSYS_USER.PRIVILEGESColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'PRIVILEGES\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.PRIVILEGESColumn] = value; }
            }

            public int ID_MODE_AFFICHAGE_DEFAUT {
                get {
                    try { return ((int)(this[this.tableSYS_USER.ID_MODE_AFFICHAGE_DEFAUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_MODE_AFFICHAGE_DEFAUT\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.ID_MODE_AFFICHAGE_DEFAUTColumn] = value; }
            }

            public string SUP_LIB_MOD_AFFICHAGE_DEFAUT {
                get {
                    try { return ((string)(this[this.tableSYS_USER.SUP_LIB_MOD_AFFICHAGE_DEFAUTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIB_MOD_AFFICHAGE_DEFAUT\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.SUP_LIB_MOD_AFFICHAGE_DEFAUTColumn] = value; }
            }

            public string SUP_NIVEAU_ACCES_PLANNING {
                get {
                    try { return ((string)(this[this.tableSYS_USER.SUP_NIVEAU_ACCES_PLANNINGColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_NIVEAU_ACCES_PLANNING\' in table \'SYS_USER\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER.SUP_NIVEAU_ACCES_PLANNINGColumn] = value; }
            }

            public bool IsFLAG_ACTIFNull() { return this.IsNull(this.tableSYS_USER.FLAG_ACTIFColumn); }
            public void SetFLAG_ACTIFNull() { this[this.tableSYS_USER.FLAG_ACTIFColumn] = global::System.Convert.DBNull; }

            public SYS_USER_MODE_AFFICHAGE_INTERDITRow[] GetSYS_USER_MODE_AFFICHAGE_INTERDITRows() {
                if ((this.Table.ChildRelations["SYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT"] == null)) {
                    return new SYS_USER_MODE_AFFICHAGE_INTERDITRow[0];
                }
                return ((SYS_USER_MODE_AFFICHAGE_INTERDITRow[])(base.GetChildRows(this.Table.ChildRelations["SYS_USER_SYS_USER_MODE_AFFICHAGE_INTERDIT"])));
            }

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITRow[] GetSYS_USER_LISTE_PARAMETRABLE_INTERDITRows() {
                if ((this.Table.ChildRelations["SYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT"] == null)) {
                    return new SYS_USER_LISTE_PARAMETRABLE_INTERDITRow[0];
                }
                return ((SYS_USER_LISTE_PARAMETRABLE_INTERDITRow[])(base.GetChildRows(this.Table.ChildRelations["SYS_USER_SYS_USER_LISTE_PARAMETRABLE_INTERDIT"])));
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class SYS_USER_MODE_AFFICHAGE_INTERDITRow : global::System.Data.DataRow {

            private SYS_USER_MODE_AFFICHAGE_INTERDITDataTable tableSYS_USER_MODE_AFFICHAGE_INTERDIT;

            internal SYS_USER_MODE_AFFICHAGE_INTERDITRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT = ((SYS_USER_MODE_AFFICHAGE_INTERDITDataTable)(this.Table));
            }

            public int ID_USER {
                get { return ((int)(this[this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.ID_USERColumn])); }
                set { this[this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.ID_USERColumn] = value; }
            }

            public int ID_MODE_AFFICHAGE {
                get { return ((int)(this[this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.ID_MODE_AFFICHAGEColumn])); }
                set { this[this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.ID_MODE_AFFICHAGEColumn] = value; }
            }

            public bool FLAG_INTERDIT {
                get {
                    try { return ((bool)(this[this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.FLAG_INTERDITColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_INTERDIT\' in table \'SYS_USER_MODE_AFFICHAGE_INTERDIT\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER_MODE_AFFICHAGE_INTERDIT.FLAG_INTERDITColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class SYS_USER_LISTE_PARAMETRABLE_INTERDITRow : global::System.Data.DataRow {

            private SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT;

            internal SYS_USER_LISTE_PARAMETRABLE_INTERDITRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT = ((SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable)(this.Table));
            }

            public int ID_USER {
                get { return ((int)(this[this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.ID_USERColumn])); }
                set { this[this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.ID_USERColumn] = value; }
            }

            public int ID_LISTE_PARAMETRABLE {
                get { return ((int)(this[this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.ID_LISTE_PARAMETRABLEColumn])); }
                set { this[this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.ID_LISTE_PARAMETRABLEColumn] = value; }
            }

            public bool FLAG_INTERDIT {
                get {
                    try { return ((bool)(this[this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.FLAG_INTERDITColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_INTERDIT\' in table \'SYS_USER_LISTE_PARAMETRABLE_INTERDIT\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER_LISTE_PARAMETRABLE_INTERDIT.FLAG_INTERDITColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class SYS_USER_REGISTRERow : global::System.Data.DataRow {

            private SYS_USER_REGISTREDataTable tableSYS_USER_REGISTRE;

            internal SYS_USER_REGISTRERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSYS_USER_REGISTRE = ((SYS_USER_REGISTREDataTable)(this.Table));
            }

            public int ID_USER {
                get { return ((int)(this[this.tableSYS_USER_REGISTRE.ID_USERColumn])); }
                set { this[this.tableSYS_USER_REGISTRE.ID_USERColumn] = value; }
            }

            public string CLE {
                get { return ((string)(this[this.tableSYS_USER_REGISTRE.CLEColumn])); }
                set { this[this.tableSYS_USER_REGISTRE.CLEColumn] = value; }
            }

            public string VALEUR {
                get {
                    try { return ((string)(this[this.tableSYS_USER_REGISTRE.VALEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'VALEUR\' in table \'SYS_USER_REGISTRE\' is DBNull.", e); }
                }
                set { this[this.tableSYS_USER_REGISTRE.VALEURColumn] = value; }
            }
        }

        public class SYS_USERRowChangeEvent : global::System.EventArgs {

            private SYS_USERRow eventRow;

            private global::System.Data.DataRowAction eventAction;

            public SYS_USERRowChangeEvent(SYS_USERRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SYS_USERRow Row {
                get { return this.eventRow; }
            }

            public global::System.Data.DataRowAction Action {
                get { return this.eventAction; }
            }
        }

        public class SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent : global::System.EventArgs {

            private SYS_USER_MODE_AFFICHAGE_INTERDITRow eventRow;

            private global::System.Data.DataRowAction eventAction;

            public SYS_USER_MODE_AFFICHAGE_INTERDITRowChangeEvent(SYS_USER_MODE_AFFICHAGE_INTERDITRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SYS_USER_MODE_AFFICHAGE_INTERDITRow Row {
                get { return this.eventRow; }
            }

            public global::System.Data.DataRowAction Action {
                get { return this.eventAction; }
            }
        }

        public class SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent : global::System.EventArgs {

            private SYS_USER_LISTE_PARAMETRABLE_INTERDITRow eventRow;

            private global::System.Data.DataRowAction eventAction;

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITRowChangeEvent(SYS_USER_LISTE_PARAMETRABLE_INTERDITRow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public SYS_USER_LISTE_PARAMETRABLE_INTERDITRow Row {
                get { return this.eventRow; }
            }

            public global::System.Data.DataRowAction Action {
                get { return this.eventAction; }
            }
        }

    }
}

namespace ObvaLio {

    public partial class dsSysUser {

        public partial class SYS_USERDataTable {

            /// <summary>
            ///Remplit un row utilisateur (non ajouté à la table) avec le prochain identifiant libre.
            ///</summary>
            public SYS_USERRow InitNewRow(string p_Login) {
                SYS_USERRow NewRow = this.NewSYS_USERRow();
                object oMax = this.Compute("MAX(" + ID_USERColumn.ColumnName + ")", "");
                NewRow.ID_USER = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.LOGIN = p_Login;
                NewRow.NOM = string.Empty;
                NewRow.PRENOM = string.Empty;
                NewRow.EMAIL = string.Empty;
                NewRow.PASSWORD = string.Empty;
                NewRow.FLAG_ACTIF = true;
                NewRow.NIVEAU_ACCES_PLANNING = 0;
                NewRow.PRIVILEGES = 0;
                NewRow.ID_MODE_AFFICHAGE_DEFAUT = 0;
                return NewRow;
            }

            /// <summary>
            ///Utilisateur ayant ce login (null si inconnu).
            ///</summary>
            public SYS_USERRow FindByLOGIN(string p_Login) {
                System.Data.DataRow[] aRows = this.Select(LOGINColumn.ColumnName + "='" + p_Login.Replace("'", "''") + "'", "", System.Data.DataViewRowState.CurrentRows);
                return (aRows.Length > 0) ? (SYS_USERRow)aRows[0] : null;
            }
        }
    }
}
