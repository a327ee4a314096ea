namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsModeAffichageRessource0 : global::System.Data.DataSet {
        private MODE_AFFICHAGE_RESSOURCEDataTable tableMODE_AFFICHAGE_RESSOURCE;

        public dsModeAffichageRessource0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public MODE_AFFICHAGE_RESSOURCEDataTable MODE_AFFICHAGE_RESSOURCE {
            get { return this.tableMODE_AFFICHAGE_RESSOURCE; }
        }

        public override global::System.Data.DataSet Clone() {
            dsModeAffichageRessource0 cln = ((dsModeAffichageRessource0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tableMODE_AFFICHAGE_RESSOURCE = ((MODE_AFFICHAGE_RESSOURCEDataTable)(base.Tables["MODE_AFFICHAGE_RESSOURCE"]));
            if ((this.tableMODE_AFFICHAGE_RESSOURCE != null)) {
                this.tableMODE_AFFICHAGE_RESSOURCE.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsModeAffichageRessource0";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsModeAffichageRessource0.xsd";
            this.EnforceConstraints = true;
            this.tableMODE_AFFICHAGE_RESSOURCE = new MODE_AFFICHAGE_RESSOURCEDataTable();
            base.Tables.Add(this.tableMODE_AFFICHAGE_RESSOURCE);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class MODE_AFFICHAGE_RESSOURCEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<MODE_AFFICHAGE_RESSOURCERow> {

            private global::System.Data.DataColumn columnID_MODE_AFFICHAGE;
            private global::System.Data.DataColumn columnTYPE_GROUPE_OU_RESSOURCE;
            private global::System.Data.DataColumn columnCOD_GROUPE_OU_RESSOURCE;

            public MODE_AFFICHAGE_RESSOURCEDataTable() {
                this.TableName = "MODE_AFFICHAGE_RESSOURCE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ID_MODE_AFFICHAGEColumn {
                get { return this.columnID_MODE_AFFICHAGE; }
            }
            public global::System.Data.DataColumn TYPE_GROUPE_OU_RESSOURCEColumn {
                get { return this.columnTYPE_GROUPE_OU_RESSOURCE; }
            }
            public global::System.Data.DataColumn COD_GROUPE_OU_RESSOURCEColumn {
                get { return this.columnCOD_GROUPE_OU_RESSOURCE; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public MODE_AFFICHAGE_RESSOURCERow this[int index] {
                get { return ((MODE_AFFICHAGE_RESSOURCERow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<MODE_AFFICHAGE_RESSOURCERow> GetEnumerator() {
                foreach (MODE_AFFICHAGE_RESSOURCERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public override global::System.Data.DataTable Clone() {
                MODE_AFFICHAGE_RESSOURCEDataTable cln = ((MODE_AFFICHAGE_RESSOURCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new MODE_AFFICHAGE_RESSOURCEDataTable();
            }

            internal void InitVars() {
                this.columnID_MODE_AFFICHAGE = base.Columns["ID_MODE_AFFICHAGE"];
                this.columnTYPE_GROUPE_OU_RESSOURCE = base.Columns["TYPE_GROUPE_OU_RESSOURCE"];
                this.columnCOD_GROUPE_OU_RESSOURCE = base.Columns["COD_GROUPE_OU_RESSOURCE"];
            }

            private void InitClass() {
                this.columnID_MODE_AFFICHAGE = new global::System.Data.DataColumn("ID_MODE_AFFICHAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_MODE_AFFICHAGE);
                this.columnTYPE_GROUPE_OU_RESSOURCE = new global::System.Data.DataColumn("TYPE_GROUPE_OU_RESSOURCE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTYPE_GROUPE_OU_RESSOURCE);
                this.columnCOD_GROUPE_OU_RESSOURCE = new global::System.Data.DataColumn("COD_GROUPE_OU_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_OU_RESSOURCE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnID_MODE_AFFICHAGE, this.columnTYPE_GROUPE_OU_RESSOURCE, this.columnCOD_GROUPE_OU_RESSOURCE}, true));
                this.columnID_MODE_AFFICHAGE.AllowDBNull = false;
                this.columnTYPE_GROUPE_OU_RESSOURCE.AllowDBNull = false;
                this.columnCOD_GROUPE_OU_RESSOURCE.AllowDBNull = false;
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new MODE_AFFICHAGE_RESSOURCERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(MODE_AFFICHAGE_RESSOURCERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class MODE_AFFICHAGE_RESSOURCERow : global::System.Data.DataRow {

            private MODE_AFFICHAGE_RESSOURCEDataTable tableMODE_AFFICHAGE_RESSOURCE;

            internal MODE_AFFICHAGE_RESSOURCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableMODE_AFFICHAGE_RESSOURCE = ((MODE_AFFICHAGE_RESSOURCEDataTable)(this.Table));
            }

            public int ID_MODE_AFFICHAGE {
                get { return ((int)(this[this.tableMODE_AFFICHAGE_RESSOURCE.ID_MODE_AFFICHAGEColumn])); }
                set { this[this.tableMODE_AFFICHAGE_RESSOURCE.ID_MODE_AFFICHAGEColumn] = value; }
            }

            public short TYPE_GROUPE_OU_RESSOURCE {
                get { return ((short)(this[this.tableMODE_AFFICHAGE_RESSOURCE.TYPE_GROUPE_OU_RESSOURCEColumn])); }
                set { this[this.tableMODE_AFFICHAGE_RESSOURCE.TYPE_GROUPE_OU_RESSOURCEColumn] = value; }
            }

            public string COD_GROUPE_OU_RESSOURCE {
                get { return ((string)(this[this.tableMODE_AFFICHAGE_RESSOURCE.COD_GROUPE_OU_RESSOURCEColumn])); }
                set { this[this.tableMODE_AFFICHAGE_RESSOURCE.COD_GROUPE_OU_RESSOURCEColumn] = value; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsModeAffichageRessource : dsModeAffichageRessource0 {
        public dsModeAffichageRessource() {
        }
    }
}
