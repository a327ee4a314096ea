namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsListeConfig : global::System.Data.DataSet {
        private dtListeGroupeDataTable tabledtListeGroupe;
        private dtListeChampDataTable tabledtListeChamp;

        public dsListeConfig() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public dtListeGroupeDataTable dtListeGroupe {
            get { return this.tabledtListeGroupe; }
        }

        public dtListeChampDataTable dtListeChamp {
            get { return this.tabledtListeChamp; }
        }

        public override global::System.Data.DataSet Clone() {
            dsListeConfig cln = ((dsListeConfig)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            this.tabledtListeGroupe = ((dtListeGroupeDataTable)(base.Tables["dtListeGroupe"]));
            if ((this.tabledtListeGroupe != null)) {
                this.tabledtListeGroupe.InitVars();
            }
            this.tabledtListeChamp = ((dtListeChampDataTable)(base.Tables["dtListeChamp"]));
            if ((this.tabledtListeChamp != null)) {
                this.tabledtListeChamp.InitVars();
            }
        }

        private void InitClass() {
            this.DataSetName = "dsListeConfig";
            this.Prefix = "";
            this.Namespace = "http://tempuri.org/dsListeConfig.xsd";
            this.EnforceConstraints = true;
            this.tabledtListeGroupe = new dtListeGroupeDataTable();
            base.Tables.Add(this.tabledtListeGroupe);
            this.tabledtListeChamp = new dtListeChampDataTable();
            base.Tables.Add(this.tabledtListeChamp);
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class dtListeGroupeDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<dtListeGroupeRow> {

            private global::System.Data.DataColumn columnParent;
            private global::System.Data.DataColumn columnGroupName;
            private global::System.Data.DataColumn columnHeaderText;
            private global::System.Data.DataColumn columnPosition;

            public dtListeGroupeDataTable() {
                this.TableName = "dtListeGroupe";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn ParentColumn {
                get { return this.columnParent; }
            }
            public global::System.Data.DataColumn GroupNameColumn {
                get { return this.columnGroupName; }
            }
            public global::System.Data.DataColumn HeaderTextColumn {
                get { return this.columnHeaderText; }
            }
            public global::System.Data.DataColumn PositionColumn {
                get { return this.columnPosition; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public dtListeGroupeRow this[int index] {
                get { return ((dtListeGroupeRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<dtListeGroupeRow> GetEnumerator() {
                foreach (dtListeGroupeRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AdddtListeGroupeRow(dtListeGroupeRow row) {
                this.Rows.Add(row);
            }

            public dtListeGroupeRow FindByGroupName(string GroupName) {
                return ((dtListeGroupeRow)(this.Rows.Find(new object[] {
                            GroupName})));
            }

            public override global::System.Data.DataTable Clone() {
                dtListeGroupeDataTable cln = ((dtListeGroupeDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new dtListeGroupeDataTable();
            }

            internal void InitVars() {
                this.columnParent = base.Columns["Parent"];
                this.columnGroupName = base.Columns["GroupName"];
                this.columnHeaderText = base.Columns["HeaderText"];
                this.columnPosition = base.Columns["Position"];
            }

            private void InitClass() {
                this.columnParent = new global::System.Data.DataColumn("Parent", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnParent);
                this.columnGroupName = new global::System.Data.DataColumn("GroupName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnGroupName);
                this.columnHeaderText = new global::System.Data.DataColumn("HeaderText", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHeaderText);
                this.columnPosition = new global::System.Data.DataColumn("Position", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPosition);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnGroupName}, true));
                this.columnGroupName.AllowDBNull = false;
            }

            public dtListeGroupeRow NewdtListeGroupeRow() {
                return ((dtListeGroupeRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new dtListeGroupeRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(dtListeGroupeRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class dtListeChampDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<dtListeChampRow> {

            private global::System.Data.DataColumn columnFieldName;
            private global::System.Data.DataColumn columnHeaderText;
            private global::System.Data.DataColumn columnLongName;
            private global::System.Data.DataColumn columnGroupName;
            private global::System.Data.DataColumn columnOrder;
            private global::System.Data.DataColumn columnChecked;
            private global::System.Data.DataColumn columnRequired;
            private global::System.Data.DataColumn columnRequiredFields;
            private global::System.Data.DataColumn columnid_Style;
            private global::System.Data.DataColumn columnWidth;
            private global::System.Data.DataColumn columnDecimalDigits;
            private global::System.Data.DataColumn columnSumVisible;
            private global::System.Data.DataColumn columnGridEnabled;
            private global::System.Data.DataColumn columnFilterEnabled;
            private global::System.Data.DataColumn columnFilterColumn;
            private global::System.Data.DataColumn columnPickerEnabled;
            private global::System.Data.DataColumn columnPickerPosition;
            private global::System.Data.DataColumn columnDisableField;
            private global::System.Data.DataColumn columnCalcExpression;
            private global::System.Data.DataColumn columnExtension;
            private global::System.Data.DataColumn columnOrg_Field;
            private global::System.Data.DataColumn columnCodColumn;
            private global::System.Data.DataColumn columnJoinTable;
            private global::System.Data.DataColumn columnJoinDataColumn;
            private global::System.Data.DataColumn columnJoinCodColumn;
            private global::System.Data.DataColumn columnJoinPickerOnly;
            private global::System.Data.DataColumn columnNumDonnee;
            private global::System.Data.DataColumn columnTypeZoneParam;
            private global::System.Data.DataColumn columnPlanning_Industrie;
            private global::System.Data.DataColumn columnPlanning_Projet;
            private global::System.Data.DataColumn columnPlanning_Service;

            public dtListeChampDataTable() {
                this.TableName = "dtListeChamp";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn FieldNameColumn {
                get { return this.columnFieldName; }
            }
            public global::System.Data.DataColumn HeaderTextColumn {
                get { return this.columnHeaderText; }
            }
            public global::System.Data.DataColumn LongNameColumn {
                get { return this.columnLongName; }
            }
            public global::System.Data.DataColumn GroupNameColumn {
                get { return this.columnGroupName; }
            }
            public global::System.Data.DataColumn OrderColumn {
                get { return this.columnOrder; }
            }
            public global::System.Data.DataColumn CheckedColumn {
                get { return this.columnChecked; }
            }
            public global::System.Data.DataColumn RequiredColumn {
                get { return this.columnRequired; }
            }
            public global::System.Data.DataColumn RequiredFieldsColumn {
                get { return this.columnRequiredFields; }
            }
            public global::System.Data.DataColumn id_StyleColumn {
                get { return this.columnid_Style; }
            }
            public global::System.Data.DataColumn WidthColumn {
                get { return this.columnWidth; }
            }
            public global::System.Data.DataColumn DecimalDigitsColumn {
                get { return this.columnDecimalDigits; }
            }
            public global::System.Data.DataColumn SumVisibleColumn {
                get { return this.columnSumVisible; }
            }
            public global::System.Data.DataColumn GridEnabledColumn {
                get { return this.columnGridEnabled; }
            }
            public global::System.Data.DataColumn FilterEnabledColumn {
                get { return this.columnFilterEnabled; }
            }
            public global::System.Data.DataColumn FilterColumnColumn {
                get { return this.columnFilterColumn; }
            }
            public global::System.Data.DataColumn PickerEnabledColumn {
                get { return this.columnPickerEnabled; }
            }
            public global::System.Data.DataColumn PickerPositionColumn {
                get { return this.columnPickerPosition; }
            }
            public global::System.Data.DataColumn DisableFieldColumn {
                get { return this.columnDisableField; }
            }
            public global::System.Data.DataColumn CalcExpressionColumn {
                get { return this.columnCalcExpression; }
            }
            public global::System.Data.DataColumn ExtensionColumn {
                get { return this.columnExtension; }
            }
            public global::System.Data.DataColumn Org_FieldColumn {
                get { return this.columnOrg_Field; }
            }
            public global::System.Data.DataColumn CodColumnColumn {
                get { return this.columnCodColumn; }
            }
            public global::System.Data.DataColumn JoinTableColumn {
                get { return this.columnJoinTable; }
            }
            public global::System.Data.DataColumn JoinDataColumnColumn {
                get { return this.columnJoinDataColumn; }
            }
            public global::System.Data.DataColumn JoinCodColumnColumn {
                get { return this.columnJoinCodColumn; }
            }
            public global::System.Data.DataColumn JoinPickerOnlyColumn {
                get { return this.columnJoinPickerOnly; }
            }
            public global::System.Data.DataColumn NumDonneeColumn {
                get { return this.columnNumDonnee; }
            }
            public global::System.Data.DataColumn TypeZoneParamColumn {
                get { return this.columnTypeZoneParam; }
            }
            public global::System.Data.DataColumn Planning_IndustrieColumn {
                get { return this.columnPlanning_Industrie; }
            }
            public global::System.Data.DataColumn Planning_ProjetColumn {
                get { return this.columnPlanning_Projet; }
            }
            public global::System.Data.DataColumn Planning_ServiceColumn {
                get { return this.columnPlanning_Service; }
            }

            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public dtListeChampRow this[int index] {
                get { return ((dtListeChampRow)(this.Rows[index])); }
            }

            public global::System.Collections.Generic.IEnumerator<dtListeChampRow> GetEnumerator() {
                foreach (dtListeChampRow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AdddtListeChampRow(dtListeChampRow row) {
                this.Rows.Add(row);
            }

            public dtListeChampRow FindByFieldName(string FieldName) {
                return ((dtListeChampRow)(this.Rows.Find(new object[] {
                            FieldName})));
            }

            public override global::System.Data.DataTable Clone() {
                dtListeChampDataTable cln = ((dtListeChampDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new dtListeChampDataTable();
            }

            internal void InitVars() {
                this.columnFieldName = base.Columns["FieldName"];
                this.columnHeaderText = base.Columns["HeaderText"];
                this.columnLongName = base.Columns["LongName"];
                this.columnGroupName = base.Columns["GroupName"];
                this.columnOrder = base.Columns["Order"];
                this.columnChecked = base.Columns["Checked"];
                this.columnRequired = base.Columns["Required"];
                this.columnRequiredFields = base.Columns["RequiredFields"];
                this.columnid_Style = base.Columns["id_Style"];
                this.columnWidth = base.Columns["Width"];
                this.columnDecimalDigits = base.Columns["DecimalDigits"];
                this.columnSumVisible = base.Columns["SumVisible"];
                this.columnGridEnabled = base.Columns["GridEnabled"];
                this.columnFilterEnabled = base.Columns["FilterEnabled"];
                this.columnFilterColumn = base.Columns["FilterColumn"];
                this.columnPickerEnabled = base.Columns["PickerEnabled"];
                this.columnPickerPosition = base.Columns["PickerPosition"];
                this.columnDisableField = base.Columns["DisableField"];
                this.columnCalcExpression = base.Columns["CalcExpression"];
                this.columnExtension = base.Columns["Extension"];
                this.columnOrg_Field = base.Columns["Org_Field"];
                this.columnCodColumn = base.Columns["CodColumn"];
                this.columnJoinTable = base.Columns["JoinTable"];
                this.columnJoinDataColumn = base.Columns["JoinDataColumn"];
                this.columnJoinCodColumn = base.Columns["JoinCodColumn"];
                this.columnJoinPickerOnly = base.Columns["JoinPickerOnly"];
                this.columnNumDonnee = base.Columns["NumDonnee"];
                this.columnTypeZoneParam = base.Columns["TypeZoneParam"];
                this.columnPlanning_Industrie = base.Columns["Planning_Industrie"];
                this.columnPlanning_Projet = base.Columns["Planning_Projet"];
                this.columnPlanning_Service = base.Columns["Planning_Service"];
            }

            private void InitClass() {
                this.columnFieldName = new global::System.Data.DataColumn("FieldName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFieldName);
                this.columnHeaderText = new global::System.Data.DataColumn("HeaderText", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnHeaderText);
                this.columnLongName = new global::System.Data.DataColumn("LongName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLongName);
                this.columnGroupName = new global::System.Data.DataColumn("GroupName", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnGroupName);
                this.columnOrder = new global::System.Data.DataColumn("Order", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOrder);
                this.columnChecked = new global::System.Data.DataColumn("Checked", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnChecked);
                this.columnRequired = new global::System.Data.DataColumn("Required", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRequired);
                this.columnRequiredFields = new global::System.Data.DataColumn("RequiredFields", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnRequiredFields);
                this.columnid_Style = new global::System.Data.DataColumn("id_Style", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnid_Style);
                this.columnWidth = new global::System.Data.DataColumn("Width", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnWidth);
                this.columnDecimalDigits = new global::System.Data.DataColumn("DecimalDigits", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDecimalDigits);
                this.columnSumVisible = new global::System.Data.DataColumn("SumVisible", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSumVisible);
                this.columnGridEnabled = new global::System.Data.DataColumn("GridEnabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnGridEnabled);
                this.columnFilterEnabled = new global::System.Data.DataColumn("FilterEnabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFilterEnabled);
                this.columnFilterColumn = new global::System.Data.DataColumn("FilterColumn", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFilterColumn);
                this.columnPickerEnabled = new global::System.Data.DataColumn("PickerEnabled", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPickerEnabled);
                this.columnPickerPosition = new global::System.Data.DataColumn("PickerPosition", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPickerPosition);
                this.columnDisableField = new global::System.Data.DataColumn("DisableField", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDisableField);
                this.columnCalcExpression = new global::System.Data.DataColumn("CalcExpression", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCalcExpression);
                this.columnExtension = new global::System.Data.DataColumn("Extension", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnExtension);
                this.columnOrg_Field = new global::System.Data.DataColumn("Org_Field", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnOrg_Field);
                this.columnCodColumn = new global::System.Data.DataColumn("CodColumn", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCodColumn);
                this.columnJoinTable = new global::System.Data.DataColumn("JoinTable", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJoinTable);
                this.columnJoinDataColumn = new global::System.Data.DataColumn("JoinDataColumn", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJoinDataColumn);
                this.columnJoinCodColumn = new global::System.Data.DataColumn("JoinCodColumn", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJoinCodColumn);
                this.columnJoinPickerOnly = new global::System.Data.DataColumn("JoinPickerOnly", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnJoinPickerOnly);
                this.columnNumDonnee = new global::System.Data.DataColumn("NumDonnee", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNumDonnee);
                this.columnTypeZoneParam = new global::System.Data.DataColumn("TypeZoneParam", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnTypeZoneParam);
                this.columnPlanning_Industrie = new global::System.Data.DataColumn("Planning_Industrie", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPlanning_Industrie);
                this.columnPlanning_Projet = new global::System.Data.DataColumn("Planning_Projet", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPlanning_Projet);
                this.columnPlanning_Service = new global::System.Data.DataColumn("Planning_Service", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPlanning_Service);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnFieldName}, true));
                this.columnFieldName.AllowDBNull = false;
                this.columnOrder.DefaultValue = ((int)(0));
                this.columnChecked.DefaultValue = false;
                this.columnRequired.DefaultValue = false;
                this.columnid_Style.DefaultValue = ((int)(0));
                this.columnWidth.DefaultValue = ((int)(0));
                this.columnDecimalDigits.DefaultValue = ((int)(0));
                this.columnSumVisible.DefaultValue = false;
                this.columnGridEnabled.DefaultValue = false;
                this.columnFilterEnabled.DefaultValue = false;
                this.columnPickerEnabled.DefaultValue = false;
                this.columnPickerPosition.DefaultValue = ((decimal)(0m));
                this.columnDisableField.DefaultValue = false;
                this.columnJoinPickerOnly.DefaultValue = false;
                this.columnNumDonnee.DefaultValue = ((int)(0));
                this.columnTypeZoneParam.DefaultValue = ((int)(0));
                this.columnPlanning_Industrie.DefaultValue = false;
                this.columnPlanning_Projet.DefaultValue = false;
                this.columnPlanning_Service.DefaultValue = false;
            }

            public dtListeChampRow NewdtListeChampRow() {
                return ((dtListeChampRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new dtListeChampRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(dtListeChampRow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class dtListeGroupeRow : global::System.Data.DataRow {

            private dtListeGroupeDataTable tabledtListeGroupe;

            internal dtListeGroupeRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tabledtListeGroupe = ((dtListeGroupeDataTable)(this.Table));
            }

            public string Parent {
                get {
                    try { return ((string)(this[this.tabledtListeGroupe.ParentColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Parent\' in table \'dtListeGroupe\' is DBNull.", e); }
                }
                set { this[this.tabledtListeGroupe.ParentColumn] = value; }
            }

            public string GroupName {
                get { return ((string)(this[this.tabledtListeGroupe.GroupNameColumn])); }
                set { this[this.tabledtListeGroupe.GroupNameColumn] = value; }
            }

            public string HeaderText {
                get {
                    try { return ((string)(this[this.tabledtListeGroupe.HeaderTextColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HeaderText\' in table \'dtListeGroupe\' is DBNull.", e); }
                }
                set { this[this.tabledtListeGroupe.HeaderTextColumn] = value; }
            }

            public int Position {
                get {
                    try { return ((int)(this[this.tabledtListeGroupe.PositionColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Position\' in table \'dtListeGroupe\' is DBNull.", e); }
                }
                set { this[this.tabledtListeGroupe.PositionColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class dtListeChampRow : global::System.Data.DataRow {

            private dtListeChampDataTable tabledtListeChamp;

            internal dtListeChampRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tabledtListeChamp = ((dtListeChampDataTable)(this.Table));
            }

            public string FieldName {
                get { return ((string)(this[this.tabledtListeChamp.FieldNameColumn])); }
                set { this[this.tabledtListeChamp.FieldNameColumn] = value; }
            }

            public string HeaderText {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.HeaderTextColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'HeaderText\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.HeaderTextColumn] = value; }
            }

            public string LongName {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.LongNameColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LongName\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.LongNameColumn] = value; }
            }

            public string GroupName {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.GroupNameColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'GroupName\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.GroupNameColumn] = value; }
            }

            public int Order {
                get {
                    try { return ((int)(this[this.tabledtListeChamp.OrderColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Order\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.OrderColumn] = value; }
            }

            public bool Checked {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.CheckedColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Checked\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.CheckedColumn] = value; }
            }

            public bool Required {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.RequiredColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Required\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.RequiredColumn] = value; }
            }

            public string RequiredFields {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.RequiredFieldsColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'RequiredFields\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.RequiredFieldsColumn] = value; }
            }

            public int id_Style {
                get {
                    try { return ((int)(this[this.tabledtListeChamp.id_StyleColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'id_Style\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.id_StyleColumn] = value; }
            }

            public int Width {
                get {
                    try { return ((int)(this[this.tabledtListeChamp.WidthColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Width\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.WidthColumn] = value; }
            }

            public int DecimalDigits {
                get {
                    try { return ((int)(this[this.tabledtListeChamp.DecimalDigitsColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DecimalDigits\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.DecimalDigitsColumn] = value; }
            }

            public bool SumVisible {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.SumVisibleColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'SumVisible\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.SumVisibleColumn] = value; }
            }

            public bool GridEnabled {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.GridEnabledColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'GridEnabled\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.GridEnabledColumn] = value; }
            }

            public bool FilterEnabled {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.FilterEnabledColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FilterEnabled\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.FilterEnabledColumn] = value; }
            }

            public string FilterColumn {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.FilterColumnColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FilterColumn\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.FilterColumnColumn] = value; }
            }

            public bool PickerEnabled {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.PickerEnabledColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'PickerEnabled\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.PickerEnabledColumn] = value; }
            }

            public decimal PickerPosition {
                get {
                    try { return ((decimal)(this[this.tabledtListeChamp.PickerPositionColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'PickerPosition\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.PickerPositionColumn] = value; }
            }

            public bool DisableField {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.DisableFieldColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DisableField\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.DisableFieldColumn] = value; }
            }

            public string CalcExpression {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.CalcExpressionColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CalcExpression\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.CalcExpressionColumn] = value; }
            }

            public string Extension {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.ExtensionColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Extension\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.ExtensionColumn] = value; }
            }

            public string Org_Field {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.Org_FieldColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Org_Field\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.Org_FieldColumn] = value; }
            }

            public string CodColumn {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.CodColumnColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'CodColumn\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.CodColumnColumn] = value; }
            }

            public string JoinTable {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.JoinTableColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'JoinTable\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.JoinTableColumn] = value; }
            }

            public string JoinDataColumn {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.JoinDataColumnColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'JoinDataColumn\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.JoinDataColumnColumn] = value; }
            }

            public string JoinCodColumn {
                get {
                    try { return ((string)(this[this.tabledtListeChamp.JoinCodColumnColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'JoinCodColumn\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.JoinCodColumnColumn] = value; }
            }

            public bool JoinPickerOnly {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.JoinPickerOnlyColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'JoinPickerOnly\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.JoinPickerOnlyColumn] = value; }
            }

            public int NumDonnee {
                get {
                    try { return ((int)(this[this.tabledtListeChamp.NumDonneeColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'NumDonnee\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.NumDonneeColumn] = value; }
            }

            public int TypeZoneParam {
                get {
                    try { return ((int)(this[this.tabledtListeChamp.TypeZoneParamColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'TypeZoneParam\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.TypeZoneParamColumn] = value; }
            }

            public bool Planning_Industrie {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.Planning_IndustrieColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Planning_Industrie\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.Planning_IndustrieColumn] = value; }
            }

            public bool Planning_Projet {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.Planning_ProjetColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Planning_Projet\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.Planning_ProjetColumn] = value; }
            }

            public bool Planning_Service {
                get {
                    try { return ((bool)(this[this.tabledtListeChamp.Planning_ServiceColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'Planning_Service\' in table \'dtListeChamp\' is DBNull.", e); }
                }
                set { this[this.tabledtListeChamp.Planning_ServiceColumn] = value; }
            }

            public bool IsCheckedNull() { return this.IsNull(this.tabledtListeChamp.CheckedColumn); }
            public void SetCheckedNull() { this[this.tabledtListeChamp.CheckedColumn] = global::System.Convert.DBNull; }

            public bool IsRequiredFieldsNull() { return this.IsNull(this.tabledtListeChamp.RequiredFieldsColumn); }
            public void SetRequiredFieldsNull() { this[this.tabledtListeChamp.RequiredFieldsColumn] = global::System.Convert.DBNull; }
        }

    }
}
