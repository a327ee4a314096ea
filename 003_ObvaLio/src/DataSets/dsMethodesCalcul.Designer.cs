namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsMethodesCalcul : global::System.Data.DataSet {
        private METHODES_CALCULDataTable tableMETHODES_CALCUL;

        public dsMethodesCalcul() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public METHODES_CALCULDataTable METHODES_CALCUL {
            get { return this.tableMETHODES_CALCUL; }
        }

        public override global::System.Data.DataSet Clone() {
            dsMethodesCalcul cln = ((dsMethodesCalcul)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableMETHODES_CALCUL = ((METHODES_CALCULDataTable)(base.Tables["METHODES_CALCUL"]));
            if ((this.tableMETHODES_CALCUL != null)) {
                this.tableMETHODES_CALCUL.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsMethodesCalcul";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsMethodesCalcul.xsd";
            this.EnforceConstraints = true;
            this.tableMETHODES_CALCUL = new METHODES_CALCULDataTable();
            base.Tables.Add(this.tableMETHODES_CALCUL);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class METHODES_CALCULDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<METHODES_CALCULRow> {

            private global::System.Data.DataColumn columnID;
            private global::System.Data.DataColumn columnLIBELLE;
            private global::System.Data.DataColumn columnNOM_INTERNE;
            private global::System.Data.DataColumn columnCODE;
            private global::System.Data.DataColumn columnCODE_PRECOMPILER;
            private global::System.Data.DataColumn columnTYPE;
            private global::System.Data.DataColumn columnCONTEXTE;
            private global::System.Data.DataColumn columnTYPE_RETOUR;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnFLAG_ACTIF;
            private global::System.Data.DataColumn columnSUP_LIBELLE_CONTEXTE;
            private global::System.Data.DataColumn columnSUP_TYPE_RETOUR;
            private global::System.Data.DataColumn columnSUP_FLAG_EN_ERREUR;

            public METHODES_CALCULDataTable() {
                this.TableName = "METHODES_CALCUL";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn IDColumn {
                get { return this.columnID; }
            }
            public global::System.Data.DataColumn LIBELLEColumn {
                get { return this.columnLIBELLE; }
            }
            public global::System.Data.DataColumn NOM_INTERNEColumn {
                get { return this.columnNOM_INTERNE; }
            }
            public global::System.Data.DataColumn CODEColumn {
                get { return this.columnCODE; }
            }
            public global::System.Data.DataColumn CODE_PRECOMPILERColumn {
                get { return this.columnCODE_PRECOMPILER; }
            }
            public global::System.Data.DataColumn TYPEColumn {
                get { return this.columnTYPE; }
            }
            public global::System.Data.DataColumn CONTEXTEColumn {
                get { return this.columnCONTEXTE; }
            }
            public global::System.Data.DataColumn TYPE_RETOURColumn {
                get { return this.columnTYPE_RETOUR; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn FLAG_ACTIFColumn {
                get { return this.columnFLAG_ACTIF; }
            }
            public global::System.Data.DataColumn SUP_LIBELLE_CONTEXTEColumn {
                get { return this.columnSUP_LIBELLE_CONTEXTE; }
            }
            public global::System.Data.DataColumn SUP_TYPE_RETOURColumn {
                get { return this.columnSUP_TYPE_RETOUR; }
            }
            public global::System.Data.DataColumn SUP_FLAG_EN_ERREURColumn {
                get { return this.columnSUP_FLAG_EN_ERREUR; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public METHODES_CALCULRow this[int index] {
                get { return ((METHODES_CALCULRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<METHODES_CALCULRow> GetEnumerator() {
                foreach (METHODES_CALCULRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddMETHODES_CALCULRow(METHODES_CALCULRow row) {
                this.Rows.Add(row);
            }

            public METHODES_CALCULRow FindByID(int ID) {
                return ((METHODES_CALCULRow)(this.Rows.Find(new object[] {
                            ID})));
            }

            public override global::System.Data.DataTable Clone() {
                METHODES_CALCULDataTable cln = ((METHODES_CALCULDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new METHODES_CALCULDataTable();
            }

            internal void InitVars() {
                this.columnID = base.Columns["ID"];
                this.columnLIBELLE = base.Columns["LIBELLE"];
                this.columnNOM_INTERNE = base.Columns["NOM_INTERNE"];
                this.columnCODE = base.Columns["CODE"];
                this.columnCODE_PRECOMPILER = base.Columns["CODE_PRECOMPILER"];
                this.columnTYPE = base.Columns["TYPE"];
                this.columnCONTEXTE = base.Columns["CONTEXTE"];
                this.columnTYPE_RETOUR = base.Columns["TYPE_RETOUR"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnFLAG_ACTIF = base.Columns["FLAG_ACTIF"];
                this.columnSUP_LIBELLE_CONTEXTE = base.Columns["SUP_LIBELLE_CONTEXTE"];
                this.columnSUP_TYPE_RETOUR = base.Columns["SUP_TYPE_RETOUR"];
                this.columnSUP_FLAG_EN_ERREUR = base.Columns["SUP_FLAG_EN_ERREUR"];
            }

            private void InitClass() {
                this.columnID = new global::System.Data.DataColumn("ID", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID);
                this.columnLIBELLE = new global::System.Data.DataColumn("LIBELLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIBELLE);
                this.columnNOM_INTERNE = new global::System.Data.DataColumn("NOM_INTERNE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNOM_INTERNE);
                this.columnCODE = new global::System.Data.DataColumn("CODE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCODE);
                this.columnCODE_PRECOMPILER = new global::System.Data.DataColumn("CODE_PRECOMPILER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCODE_PRECOMPILER);
                this.columnTYPE = new global::System.Data.DataColumn("TYPE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE);
                this.columnCONTEXTE = new global::System.Data.DataColumn("CONTEXTE", typeof(sbyte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCONTEXTE);
                this.columnTYPE_RETOUR = new global::System.Data.DataColumn("TYPE_RETOUR", typeof(sbyte), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_RETOUR);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnFLAG_ACTIF = new global::System.Data.DataColumn("FLAG_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIF);
                this.columnSUP_LIBELLE_CONTEXTE = new global::System.Data.DataColumn("SUP_LIBELLE_CONTEXTE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIBELLE_CONTEXTE);
                this.columnSUP_TYPE_RETOUR = new global::System.Data.DataColumn("SUP_TYPE_RETOUR", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_TYPE_RETOUR);
                this.columnSUP_FLAG_EN_ERREUR = new global::System.Data.DataColumn("SUP_FLAG_EN_ERREUR", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_FLAG_EN_ERREUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID}, true));
                this.columnID.AllowDBNull = false;
            }

            public METHODES_CALCULRow NewMETHODES_CALCULRow() {
                return ((METHODES_CALCULRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new METHODES_CALCULRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(METHODES_CALCULRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class METHODES_CALCULRow : global::System.Data.DataRow {

            private METHODES_CALCULDataTable tableMETHODES_CALCUL;

            internal METHODES_CALCULRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableMETHODES_CALCUL = ((METHODES_CALCULDataTable)(this.Table));
            }

            public int ID {
                get { return ((int)(this[this.tableMETHODES_CALCUL.IDColumn])); }
                set { this[this.tableMETHODES_CALCUL.IDColumn] = value; }
            }

            public string LIBELLE {
                get {
                    try { return ((string)(this[this.tableMETHODES_CALCUL.LIBELLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIBELLE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.LIBELLEColumn] = value; }
            }

            public string NOM_INTERNE {
                get {
                    try { return ((string)(this[this.tableMETHODES_CALCUL.NOM_INTERNEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NOM_INTERNE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.NOM_INTERNEColumn] = value; }
            }

            public string CODE {
                get {
                    try { return ((string)(this[this.tableMETHODES_CALCUL.CODEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CODE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.CODEColumn] = value; }
            }

            public string CODE_PRECOMPILER {
                get {
                    try { return ((string)(this[this.tableMETHODES_CALCUL.CODE_PRECOMPILERColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CODE_PRECOMPILER\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.CODE_PRECOMPILERColumn] = value; }
            }

            public short TYPE {
                get {
                    try { return ((short)(this[this.tableMETHODES_CALCUL.TYPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.TYPEColumn] = value; }
            }

            public sbyte CONTEXTE {
                get {
                    try { return ((sbyte)(this[this.tableMETHODES_CALCUL.CONTEXTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CONTEXTE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.CONTEXTEColumn] = value; }
            }

            public sbyte TYPE_RETOUR {
                get {
                    try { return ((sbyte)(this[this.tableMETHODES_CALCUL.TYPE_RETOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TYPE_RETOUR\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.TYPE_RETOURColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableMETHODES_CALCUL.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.ORDREColumn] = value; }
            }

            public bool FLAG_ACTIF {
                get {
                    try { return ((bool)(this[this.tableMETHODES_CALCUL.FLAG_ACTIFColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIF\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.FLAG_ACTIFColumn] = value; }
            }

            public string SUP_LIBELLE_CONTEXTE {
                get {
                    try { return ((string)(this[this.tableMETHODES_CALCUL.SUP_LIBELLE_CONTEXTEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIBELLE_CONTEXTE\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.SUP_LIBELLE_CONTEXTEColumn] = value; }
            }

            public string SUP_TYPE_RETOUR {
                get {
                    try { return ((string)(this[this.tableMETHODES_CALCUL.SUP_TYPE_RETOURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_TYPE_RETOUR\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.SUP_TYPE_RETOURColumn] = value; }
            }

            public bool SUP_FLAG_EN_ERREUR {
                get {
                    try { return ((bool)(this[this.tableMETHODES_CALCUL.SUP_FLAG_EN_ERREURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_FLAG_EN_ERREUR\' in table \'METHODES_CALCUL\' is DBNull.", e); }
                }
                set { this[this.tableMETHODES_CALCUL.SUP_FLAG_EN_ERREURColumn] = value; }
            }

            public bool IsFLAG_ACTIFNull() { return this.IsNull(this.tableMETHODES_CALCUL.FLAG_ACTIFColumn); }
            public void SetFLAG_ACTIFNull() { this[this.tableMETHODES_CALCUL.FLAG_ACTIFColumn] = global::System.Convert.DBNull; }
        }

    }
}
