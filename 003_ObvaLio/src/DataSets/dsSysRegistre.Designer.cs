namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsSysRegistre : global::System.Data.DataSet {
        private SYS_REGISTREDataTable tableSYS_REGISTRE;

        public dsSysRegistre() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public SYS_REGISTREDataTable SYS_REGISTRE {
            get { return this.tableSYS_REGISTRE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsSysRegistre cln = ((dsSysRegistre)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableSYS_REGISTRE = ((SYS_REGISTREDataTable)(base.Tables["SYS_REGISTRE"]));
            if ((this.tableSYS_REGISTRE != null)) {
                this.tableSYS_REGISTRE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsSysRegistre";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsSysRegistre.xsd";
            this.EnforceConstraints = true;
            this.tableSYS_REGISTRE = new SYS_REGISTREDataTable();
            base.Tables.Add(this.tableSYS_REGISTRE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class SYS_REGISTREDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<SYS_REGISTRERow> {

            private global::System.Data.DataColumn columnCHAPITRE;
            private global::System.Data.DataColumn columnSOUS_CHAPITRE;
            private global::System.Data.DataColumn columnCLE;
            private global::System.Data.DataColumn columnVALEUR;

            public SYS_REGISTREDataTable() {
                this.TableName = "SYS_REGISTRE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn CHAPITREColumn {
                get { return this.columnCHAPITRE; }
            }
            public global::System.Data.DataColumn SOUS_CHAPITREColumn {
                get { return this.columnSOUS_CHAPITRE; }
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

            public SYS_REGISTRERow this[int index] {
                get { return ((SYS_REGISTRERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<SYS_REGISTRERow> GetEnumerator() {
                foreach (SYS_REGISTRERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public SYS_REGISTRERow FindByCHAPITRECLESOUS_CHAPITRE(string CHAPITRE, string CLE, string SOUS_CHAPITRE) {
                return ((SYS_REGISTRERow)(this.Rows.Find(new object[] {
                            CHAPITRE,
                            CLE,
                            SOUS_CHAPITRE})));
            }

            public override global::System.Data.DataTable Clone() {
                SYS_REGISTREDataTable cln = ((SYS_REGISTREDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new SYS_REGISTREDataTable();
            }

            internal void InitVars() {
                this.columnCHAPITRE = base.Columns["CHAPITRE"];
                this.columnSOUS_CHAPITRE = base.Columns["SOUS_CHAPITRE"];
                this.columnCLE = base.Columns["CLE"];
                this.columnVALEUR = base.Columns["VALEUR"];
            }

            private void InitClass() {
                this.columnCHAPITRE = new global::System.Data.DataColumn("CHAPITRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCHAPITRE);
                this.columnSOUS_CHAPITRE = new global::System.Data.DataColumn("SOUS_CHAPITRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSOUS_CHAPITRE);
                this.columnCLE = new global::System.Data.DataColumn("CLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCLE);
                this.columnVALEUR = new global::System.Data.DataColumn("VALEUR", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnVALEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCHAPITRE, this.columnCLE, this.columnSOUS_CHAPITRE}, true));
                this.columnCHAPITRE.AllowDBNull = false;
                this.columnSOUS_CHAPITRE.AllowDBNull = false;
                this.columnCLE.AllowDBNull = false;
            }

            public SYS_REGISTRERow NewSYS_REGISTRERow() {
                return ((SYS_REGISTRERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new SYS_REGISTRERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(SYS_REGISTRERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class SYS_REGISTRERow : global::System.Data.DataRow {

            private SYS_REGISTREDataTable tableSYS_REGISTRE;

            internal SYS_REGISTRERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableSYS_REGISTRE = ((SYS_REGISTREDataTable)(this.Table));
            }

            public string CHAPITRE {
                get { return ((string)(this[this.tableSYS_REGISTRE.CHAPITREColumn])); }
                set { this[this.tableSYS_REGISTRE.CHAPITREColumn] = value; }
            }

            public string SOUS_CHAPITRE {
                get { return ((string)(this[this.tableSYS_REGISTRE.SOUS_CHAPITREColumn])); }
                set { this[this.tableSYS_REGISTRE.SOUS_CHAPITREColumn] = value; }
            }

            public string CLE {
                get { return ((string)(this[this.tableSYS_REGISTRE.CLEColumn])); }
                set { this[this.tableSYS_REGISTRE.CLEColumn] = value; }
            }

            public string VALEUR {
                get {
                    try { return ((string)(this[this.tableSYS_REGISTRE.VALEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'VALEUR\' in table \'SYS_REGISTRE\' is DBNull.", e); }
                }
                set { this[this.tableSYS_REGISTRE.VALEURColumn] = value; }
            }
        }

    }
}
