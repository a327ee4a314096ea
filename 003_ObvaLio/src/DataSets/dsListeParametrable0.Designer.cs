namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsListeParametrable0 : global::System.Data.DataSet {
        private GROUPE_LISTE_PARAMETRABLEDataTable tableGROUPE_LISTE_PARAMETRABLE;
        private LISTE_PARAMETRABLEDataTable tableLISTE_PARAMETRABLE;
        private global::System.Data.DataRelation relationGROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE;

        public dsListeParametrable0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public GROUPE_LISTE_PARAMETRABLEDataTable GROUPE_LISTE_PARAMETRABLE {
            get { return this.tableGROUPE_LISTE_PARAMETRABLE; }
        }

        public LISTE_PARAMETRABLEDataTable LISTE_PARAMETRABLE {
            get { return this.tableLISTE_PARAMETRABLE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsListeParametrable0 cln = ((dsListeParametrable0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableGROUPE_LISTE_PARAMETRABLE = ((GROUPE_LISTE_PARAMETRABLEDataTable)(base.Tables["GROUPE_LISTE_PARAMETRABLE"]));
            if ((this.tableGROUPE_LISTE_PARAMETRABLE != null)) {
                this.tableGROUPE_LISTE_PARAMETRABLE.InitVars();
            }
            this.tableLISTE_PARAMETRABLE = ((LISTE_PARAMETRABLEDataTable)(base.Tables["LISTE_PARAMETRABLE"]));
            if ((this.tableLISTE_PARAMETRABLE != null)) {
                this.tableLISTE_PARAMETRABLE.InitVars();
            }
            this.relationGROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE = this.Relations["GROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE"];
        }

        private void InitClass() {
            this.DataSetName = "dsListeParametrable0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsListeParametrable0.xsd";
            this.EnforceConstraints = true;
            this.tableGROUPE_LISTE_PARAMETRABLE = new GROUPE_LISTE_PARAMETRABLEDataTable();
            base.Tables.Add(this.tableGROUPE_LISTE_PARAMETRABLE);
            this.tableLISTE_PARAMETRABLE = new LISTE_PARAMETRABLEDataTable();
            base.Tables.Add(this.tableLISTE_PARAMETRABLE);
            this.relationGROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE = new global::System.Data.DataRelation("GROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE", new global::System.Data.DataColumn[] {
                        this.tableGROUPE_LISTE_PARAMETRABLE.ID_GROUPEColumn}, new global::System.Data.DataColumn[] {
                        this.tableLISTE_PARAMETRABLE.ID_GROUPEColumn}, false);
            this.Relations.Add(this.relationGROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class GROUPE_LISTE_PARAMETRABLEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<GROUPE_LISTE_PARAMETRABLERow> {

            private global::System.Data.DataColumn columnID_GROUPE;
            private global::System.Data.DataColumn columnLIB_GROUPE;
            private global::System.Data.DataColumn columnORDRE;

            public GROUPE_LISTE_PARAMETRABLEDataTable() {
                this.TableName = "GROUPE_LISTE_PARAMETRABLE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_GROUPEColumn {
                get { return this.columnID_GROUPE; }
            }
            public global::System.Data.DataColumn LIB_GROUPEColumn {
                get { return this.columnLIB_GROUPE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public GROUPE_LISTE_PARAMETRABLERow this[int index] {
                get { return ((GROUPE_LISTE_PARAMETRABLERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<GROUPE_LISTE_PARAMETRABLERow> GetEnumerator() {
                foreach (GROUPE_LISTE_PARAMETRABLERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddGROUPE_LISTE_PARAMETRABLERow(GROUPE_LISTE_PARAMETRABLERow row) {
                this.Rows.Add(row);
            }

            public GROUPE_LISTE_PARAMETRABLERow FindByID_GROUPE(int ID_GROUPE) {
                return ((GROUPE_LISTE_PARAMETRABLERow)(this.Rows.Find(new object[] {
                            ID_GROUPE})));
            }

            public override global::System.Data.DataTable Clone() {
                GROUPE_LISTE_PARAMETRABLEDataTable cln = ((GROUPE_LISTE_PARAMETRABLEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new GROUPE_LISTE_PARAMETRABLEDataTable();
            }

            internal void InitVars() {
                this.columnID_GROUPE = base.Columns["ID_GROUPE"];
                this.columnLIB_GROUPE = base.Columns["LIB_GROUPE"];
                this.columnORDRE = base.Columns["ORDRE"];
            }

            private void InitClass() {
                this.columnID_GROUPE = new global::System.Data.DataColumn("ID_GROUPE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_GROUPE);
                this.columnLIB_GROUPE = new global::System.Data.DataColumn("LIB_GROUPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_GROUPE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_GROUPE}, true));
                this.columnID_GROUPE.AllowDBNull = false;
            }

            public GROUPE_LISTE_PARAMETRABLERow NewGROUPE_LISTE_PARAMETRABLERow() {
                return ((GROUPE_LISTE_PARAMETRABLERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new GROUPE_LISTE_PARAMETRABLERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(GROUPE_LISTE_PARAMETRABLERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class LISTE_PARAMETRABLEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<LISTE_PARAMETRABLERow> {

            private global::System.Data.DataColumn columnID_LISTE_PARAMETRABLE;
            private global::System.Data.DataColumn columnLIB_LISTE_PARAMETRABLE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnID_GROUPE;
            private global::System.Data.DataColumn columnSERIALIZE;
            private global::System.Data.DataColumn columnSUP_LIBELLE_GROUPE;
            private global::System.Data.DataColumn columnSUP_TYPE_EXPORT;
            private global::System.Data.DataColumn columnSUP_MODE_EXPORT;

            public LISTE_PARAMETRABLEDataTable() {
                this.TableName = "LISTE_PARAMETRABLE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_LISTE_PARAMETRABLEColumn {
                get { return this.columnID_LISTE_PARAMETRABLE; }
            }
            public global::System.Data.DataColumn LIB_LISTE_PARAMETRABLEColumn {
                get { return this.columnLIB_LISTE_PARAMETRABLE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn ID_GROUPEColumn {
                get { return this.columnID_GROUPE; }
            }
            public global::System.Data.DataColumn SERIALIZEColumn {
                get { return this.columnSERIALIZE; }
            }
            public global::System.Data.DataColumn SUP_LIBELLE_GROUPEColumn {
                get { return this.columnSUP_LIBELLE_GROUPE; }
            }
            public global::System.Data.DataColumn SUP_TYPE_EXPORTColumn {
                get { return this.columnSUP_TYPE_EXPORT; }
            }
            public global::System.Data.DataColumn SUP_MODE_EXPORTColumn {
                get { return this.columnSUP_MODE_EXPORT; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public LISTE_PARAMETRABLERow this[int index] {
                get { return ((LISTE_PARAMETRABLERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<LISTE_PARAMETRABLERow> GetEnumerator() {
                foreach (LISTE_PARAMETRABLERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public LISTE_PARAMETRABLERow FindByID_LISTE_PARAMETRABLE(int ID_LISTE_PARAMETRABLE) {
                return ((LISTE_PARAMETRABLERow)(this.Rows.Find(new object[] {
                            ID_LISTE_PARAMETRABLE})));
            }

            public override global::System.Data.DataTable Clone() {
                LISTE_PARAMETRABLEDataTable cln = ((LISTE_PARAMETRABLEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new LISTE_PARAMETRABLEDataTable();
            }

            internal void InitVars() {
                this.columnID_LISTE_PARAMETRABLE = base.Columns["ID_LISTE_PARAMETRABLE"];
                this.columnLIB_LISTE_PARAMETRABLE = base.Columns["LIB_LISTE_PARAMETRABLE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnID_GROUPE = base.Columns["ID_GROUPE"];
                this.columnSERIALIZE = base.Columns["SERIALIZE"];
                this.columnSUP_LIBELLE_GROUPE = base.Columns["SUP_LIBELLE_GROUPE"];
                this.columnSUP_TYPE_EXPORT = base.Columns["SUP_TYPE_EXPORT"];
                this.columnSUP_MODE_EXPORT = base.Columns["SUP_MODE_EXPORT"];
            }

            private void InitClass() {
                this.columnID_LISTE_PARAMETRABLE = new global::System.Data.DataColumn("ID_LISTE_PARAMETRABLE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_LISTE_PARAMETRABLE);
                this.columnLIB_LISTE_PARAMETRABLE = new global::System.Data.DataColumn("LIB_LISTE_PARAMETRABLE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_LISTE_PARAMETRABLE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnID_GROUPE = new global::System.Data.DataColumn("ID_GROUPE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_GROUPE);
                this.columnSERIALIZE = new global::System.Data.DataColumn("SERIALIZE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSERIALIZE);
                this.columnSUP_LIBELLE_GROUPE = new global::System.Data.DataColumn("SUP_LIBELLE_GROUPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIBELLE_GROUPE);
                this.columnSUP_TYPE_EXPORT = new global::System.Data.DataColumn("SUP_TYPE_EXPORT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_TYPE_EXPORT);
                this.columnSUP_MODE_EXPORT = new global::System.Data.DataColumn("SUP_MODE_EXPORT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_MODE_EXPORT);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_LISTE_PARAMETRABLE}, true));
                this.columnID_LISTE_PARAMETRABLE.AllowDBNull = false;
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new LISTE_PARAMETRABLERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(LISTE_PARAMETRABLERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class GROUPE_LISTE_PARAMETRABLERow : global::System.Data.DataRow {

            private GROUPE_LISTE_PARAMETRABLEDataTable tableGROUPE_LISTE_PARAMETRABLE;

            internal GROUPE_LISTE_PARAMETRABLERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableGROUPE_LISTE_PARAMETRABLE = ((GROUPE_LISTE_PARAMETRABLEDataTable)(this.Table));
            }

            public int ID_GROUPE {
                get { return ((int)(this[this.tableGROUPE_LISTE_PARAMETRABLE.ID_GROUPEColumn])); }
                set { this[this.tableGROUPE_LISTE_PARAMETRABLE.ID_GROUPEColumn] = value; }
            }

            public string LIB_GROUPE {
                get {
                    try { return ((string)(this[this.tableGROUPE_LISTE_PARAMETRABLE.LIB_GROUPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_GROUPE\' in table \'GROUPE_LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_LISTE_PARAMETRABLE.LIB_GROUPEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableGROUPE_LISTE_PARAMETRABLE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'GROUPE_LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_LISTE_PARAMETRABLE.ORDREColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class LISTE_PARAMETRABLERow : global::System.Data.DataRow {

            private LISTE_PARAMETRABLEDataTable tableLISTE_PARAMETRABLE;

            internal LISTE_PARAMETRABLERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableLISTE_PARAMETRABLE = ((LISTE_PARAMETRABLEDataTable)(this.Table));
            }

            public int ID_LISTE_PARAMETRABLE {
                get { return ((int)(this[this.tableLISTE_PARAMETRABLE.ID_LISTE_PARAMETRABLEColumn])); }
                set { this[this.tableLISTE_PARAMETRABLE.ID_LISTE_PARAMETRABLEColumn] = value; }
            }

            public string LIB_LISTE_PARAMETRABLE {
                get {
                    try { return ((string)(this[this.tableLISTE_PARAMETRABLE.LIB_LISTE_PARAMETRABLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_LISTE_PARAMETRABLE\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.LIB_LISTE_PARAMETRABLEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableLISTE_PARAMETRABLE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.ORDREColumn] = value; }
            }

            public int ID_GROUPE {
                get {
                    try { return ((int)(this[this.tableLISTE_PARAMETRABLE.ID_GROUPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ID_GROUPE\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.ID_GROUPEColumn] = value; }
            }

            public string SERIALIZE {
                get {
                    try { return ((string)(this[this.tableLISTE_PARAMETRABLE.SERIALIZEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SERIALIZE\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.SERIALIZEColumn] = value; }
            }

            public string SUP_LIBELLE_GROUPE {
                get {
                    try { return ((string)(this[this.tableLISTE_PARAMETRABLE.SUP_LIBELLE_GROUPEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_LIBELLE_GROUPE\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.SUP_LIBELLE_GROUPEColumn] = value; }
            }

            public string SUP_TYPE_EXPORT {
                get {
                    try { return ((string)(this[this.tableLISTE_PARAMETRABLE.SUP_TYPE_EXPORTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_TYPE_EXPORT\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.SUP_TYPE_EXPORTColumn] = value; }
            }

            public string SUP_MODE_EXPORT {
                get {
                    try { return ((string)(this[this.tableLISTE_PARAMETRABLE.SUP_MODE_EXPORTColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SUP_MODE_EXPORT\' in table \'LISTE_PARAMETRABLE\' is DBNull.", e); }
                }
                set { this[this.tableLISTE_PARAMETRABLE.SUP_MODE_EXPORTColumn] = value; }
            }

            public GROUPE_LISTE_PARAMETRABLERow GROUPE_LISTE_PARAMETRABLERow {
                get { return ((GROUPE_LISTE_PARAMETRABLERow)(this.GetParentRow(this.Table.ParentRelations["GROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["GROUPE_LISTE_PARAMETRABLE_LISTE_PARAMETRABLE"]); }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsListeParametrable : dsListeParametrable0 {
        public dsListeParametrable() {
        }
    }
}
