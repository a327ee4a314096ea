/*
 * Defines a typed ADO.NET DataSet for resources and their lookup tables (groups, work units,
 * activities, technical elements, process info), plus helper queries on the resource table. The
 * dataset constructor builds six tables and six DataRelations that create no foreign-key
 * constraints. Each typed table builds its columns, primary key and per-column rules in InitClass,
 * and after a clone InitVars rebinds the typed table, column and relation fields by name. Typed
 * row classes read and write columns through those fields and reach related rows through the
 * relation names. The RESSOURCE helpers use primary-key lookups or filter expressions over current
 * rows to find, create, number and duplicate resources, and rows from InitNewRow still have to be
 * added by the caller.
 */
namespace ObvaLio {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsRessource0 : global::System.Data.DataSet {
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class RESSOURCEDataTable : global::System.Data.TypedTableBase<RESSOURCERow> {
            
            /// <summary>
            /// Builds the RESSOURCE schema: it adds every column with its CLR type, then makes
            /// COD_RESSOURCE the primary key and sets the not-null, length and default rules. The
            /// constructor calls it between BeginInit and EndInit. The column fields it assigns are
            /// what the typed row properties, the Column accessors and the filter helpers below
            /// read. A column added here therefore also needs its field, its accessor and its
            /// InitVars line, or it stays null after a clone.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            private void InitClass() {
                // Columns are added in this order, which fixes their positions for index-based
                // access and the order they appear in the table's schema.
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnLIB_RESSOURCE = new global::System.Data.DataColumn("LIB_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_RESSOURCE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnCOD_GROUPE_RESSOURCE = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE);
                this.columnCOD_CALENDRIER = new global::System.Data.DataColumn("COD_CALENDRIER", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_CALENDRIER);
                this.columnCOD_UNITE_OEUVRE = new global::System.Data.DataColumn("COD_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE);
                this.columnCOD_ACTIVITE_DEFAUT = new global::System.Data.DataColumn("COD_ACTIVITE_DEFAUT", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE_DEFAUT);
                this.columnDUREE_REGLAGE = new global::System.Data.DataColumn("DUREE_REGLAGE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_REGLAGE);
                this.columnCADENCE_MOYENNE = new global::System.Data.DataColumn("CADENCE_MOYENNE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCADENCE_MOYENNE);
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
                this.columnMEMO_RESSOURCE = new global::System.Data.DataColumn("MEMO_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnMEMO_RESSOURCE);
                this.columnFLAG_CALCUL_AUTOMATIQUE = new global::System.Data.DataColumn("FLAG_CALCUL_AUTOMATIQUE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_CALCUL_AUTOMATIQUE);
                this.columnCOD_UNITE_OEUVRE_OPE = new global::System.Data.DataColumn("COD_UNITE_OEUVRE_OPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE_OPE);
                this.columnCOD_UNITE_OEUVRE_CAD = new global::System.Data.DataColumn("COD_UNITE_OEUVRE_CAD", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE_CAD);
                // POURC_GACHE_VARIABLE is the only decimal column in RESSOURCE; every other
                // numeric column is int, so values for it, and the typed property, use decimal.
                this.columnPOURC_GACHE_VARIABLE = new global::System.Data.DataColumn("POURC_GACHE_VARIABLE", typeof(decimal), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnPOURC_GACHE_VARIABLE);
                this.columnSUP_LIB_ACTIVITE = new global::System.Data.DataColumn("SUP_LIB_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_ACTIVITE);
                this.columnSUP_LIB_GROUPE = new global::System.Data.DataColumn("SUP_LIB_GROUPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_GROUPE);
                this.columnSUP_LIB_UNITECAD = new global::System.Data.DataColumn("SUP_LIB_UNITECAD", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_UNITECAD);
                this.columnSUP_LIB_UNITEOPE = new global::System.Data.DataColumn("SUP_LIB_UNITEOPE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_UNITEOPE);
                this.columnSUP_LIB_UNITE = new global::System.Data.DataColumn("SUP_LIB_UNITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_UNITE);
                this.columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF = new global::System.Data.DataColumn("FLAG_MODE_EXPERT_CONTRAINTE_ACTIF", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF);
                this.columnID_METHODE_CALCUL_EXPERT_CONTRAINTE = new global::System.Data.DataColumn("ID_METHODE_CALCUL_EXPERT_CONTRAINTE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnID_METHODE_CALCUL_EXPERT_CONTRAINTE);
                this.columnSUP_LIB_FORMULE_CONTRAINTE = new global::System.Data.DataColumn("SUP_LIB_FORMULE_CONTRAINTE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_LIB_FORMULE_CONTRAINTE);
                this.columnSUP_NB_BESOINS_AFFECTES = new global::System.Data.DataColumn("SUP_NB_BESOINS_AFFECTES", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnSUP_NB_BESOINS_AFFECTES);
                // The final true argument makes this unique constraint the table's primary key,
                // which Rows.Find requires. FindByCOD_RESSOURCE and every helper built on it
                // (ExistsCode, GetLibelle, GetValue, GetCodCalendrier, GetLibUniteOeuvre,
                // DuplicateCode) depend on it. Adding a second row with an existing code throws a
                // ConstraintException while the dataset enforces constraints.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_RESSOURCE}, true));
                // Every RESSOURCE column refuses DBNull. A row added while any column without a
                // DefaultValue is still unset fails with NoNullAllowedException. Rows built
                // through InitNewRow pass this check because it assigns every column.
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnCOD_RESSOURCE.Unique = true;
                // The 50-character limit on the code is why DuplicateCode cuts the source code to
                // 45 characters before adding its suffix. Assigning a longer string to this column
                // throws an ArgumentException at once.
                this.columnCOD_RESSOURCE.MaxLength = 50;
                this.columnLIB_RESSOURCE.AllowDBNull = false;
                this.columnLIB_RESSOURCE.MaxLength = 200;
                this.columnORDRE.AllowDBNull = false;
                this.columnCOULEUR.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE.MaxLength = 50;
                this.columnCOD_CALENDRIER.AllowDBNull = false;
                // DefaultValue entries only fill rows that come from NewRow without explicit
                // values, such as those from NewRESSOURCERow. InitNewRow overwrites every one of
                // them with its own values.
                this.columnCOD_CALENDRIER.DefaultValue = " ";
                this.columnCOD_CALENDRIER.MaxLength = 50;
                this.columnCOD_UNITE_OEUVRE.AllowDBNull = false;
                this.columnCOD_UNITE_OEUVRE.MaxLength = 50;
                this.columnCOD_ACTIVITE_DEFAUT.AllowDBNull = false;
                this.columnCOD_ACTIVITE_DEFAUT.MaxLength = 50;
                this.columnDUREE_REGLAGE.AllowDBNull = false;
                this.columnCADENCE_MOYENNE.AllowDBNull = false;
                this.columnDONNEE_PARAM_1.AllowDBNull = false;
                this.columnDONNEE_PARAM_1.MaxLength = 200;
                this.columnDONNEE_PARAM_2.AllowDBNull = false;
                this.columnDONNEE_PARAM_2.MaxLength = 200;
                this.columnDONNEE_PARAM_3.AllowDBNull = false;
                this.columnDONNEE_PARAM_3.MaxLength = 200;
                this.columnDONNEE_PARAM_4.AllowDBNull = false;
                this.columnDONNEE_PARAM_4.MaxLength = 200;
                this.columnDONNEE_PARAM_5.AllowDBNull = false;
                this.columnDONNEE_PARAM_5.MaxLength = 200;
                this.columnDONNEE_PARAM_6.AllowDBNull = false;
                this.columnDONNEE_PARAM_6.MaxLength = 200;
                this.columnDONNEE_PARAM_7.AllowDBNull = false;
                this.columnDONNEE_PARAM_7.MaxLength = 200;
                this.columnDONNEE_PARAM_8.AllowDBNull = false;
                this.columnDONNEE_PARAM_8.MaxLength = 200;
                this.columnDONNEE_PARAM_9.AllowDBNull = false;
                this.columnDONNEE_PARAM_9.MaxLength = 200;
                this.columnDONNEE_PARAM_10.AllowDBNull = false;
                this.columnDONNEE_PARAM_10.MaxLength = 200;
                this.columnMEMO_RESSOURCE.AllowDBNull = false;
                this.columnMEMO_RESSOURCE.DefaultValue = "\"\"";
                this.columnFLAG_CALCUL_AUTOMATIQUE.AllowDBNull = false;
                this.columnFLAG_CALCUL_AUTOMATIQUE.DefaultValue = false;
                this.columnCOD_UNITE_OEUVRE_OPE.AllowDBNull = false;
                this.columnCOD_UNITE_OEUVRE_OPE.DefaultValue = " ";
                this.columnCOD_UNITE_OEUVRE_OPE.MaxLength = 50;
                this.columnCOD_UNITE_OEUVRE_CAD.AllowDBNull = false;
                this.columnCOD_UNITE_OEUVRE_CAD.DefaultValue = " ";
                this.columnCOD_UNITE_OEUVRE_CAD.MaxLength = 50;
                this.columnPOURC_GACHE_VARIABLE.AllowDBNull = false;
                this.columnPOURC_GACHE_VARIABLE.DefaultValue = 0M;
                this.columnSUP_LIB_ACTIVITE.AllowDBNull = false;
                this.columnSUP_LIB_ACTIVITE.DefaultValue = "\'\'";
                this.columnSUP_LIB_GROUPE.AllowDBNull = false;
                this.columnSUP_LIB_GROUPE.DefaultValue = "\'\'";
                this.columnSUP_LIB_UNITECAD.AllowDBNull = false;
                // Caption changes only the display title. SUP_LIB_UNITECAD and SUP_LIB_UNITEOPE
                // keep distinct ColumnNames, so lookups by name, as in GetValue, still reach the
                // right column.
                this.columnSUP_LIB_UNITECAD.Caption = "SUP_LIB_UNITE";
                this.columnSUP_LIB_UNITECAD.DefaultValue = "\'\'";
                this.columnSUP_LIB_UNITEOPE.AllowDBNull = false;
                this.columnSUP_LIB_UNITEOPE.Caption = "SUP_LIB_UNITE";
                this.columnSUP_LIB_UNITEOPE.DefaultValue = "\'\'";
                this.columnSUP_LIB_UNITE.AllowDBNull = false;
                this.columnSUP_LIB_UNITE.DefaultValue = "\'\'";
                this.columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF.AllowDBNull = false;
                this.columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF.DefaultValue = false;
                this.columnID_METHODE_CALCUL_EXPERT_CONTRAINTE.AllowDBNull = false;
                this.columnID_METHODE_CALCUL_EXPERT_CONTRAINTE.DefaultValue = 0;
                this.columnSUP_LIB_FORMULE_CONTRAINTE.AllowDBNull = false;
                this.columnSUP_LIB_FORMULE_CONTRAINTE.DefaultValue = " ";
                this.columnSUP_NB_BESOINS_AFFECTES.AllowDBNull = false;
                this.columnSUP_NB_BESOINS_AFFECTES.DefaultValue = 0;
            }
            
            /// <summary>
            /// Returns a blank typed row that is not yet in the table. Its non-null columns without
            /// a DefaultValue still hold DBNull, so reading them through the typed properties
            /// throws InvalidCastException until they are set. InitNewRow gives a fully filled row
            /// instead.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public RESSOURCERow NewRESSOURCERow() {
                return ((RESSOURCERow)(this.NewRow()));
            }
            
            /// <summary>
            /// NewRow calls this factory, so every row this table creates is a RESSOURCERow. The
            /// casts in NewRESSOURCERow, in the indexer and in the event overrides rely on that.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new RESSOURCERow(builder);
            }
            
            /// <summary>
            /// The row type reported here also sets the element type of the arrays DataTable
            /// builds, such as the one Select returns. That is what lets FindByCodCalendrier cast a
            /// Select result straight to RESSOURCERow[].
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Type GetRowType() {
                return typeof(RESSOURCERow);
            }
            
            /// <summary>
            /// Raises the base DataTable event first, then the typed RESSOURCERowChanged event with
            /// the same row and action wrapped in a RESSOURCERowChangeEvent. The null check skips
            /// the wrapper when nobody has subscribed. The three overrides below follow the same
            /// pattern for Changing, Deleted and Deleting.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.RESSOURCERowChanged != null)) {
                    this.RESSOURCERowChanged(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Changing fires before the new value is committed, so an exception thrown by a typed
            /// handler here aborts the change and reaches the code that set the value.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.RESSOURCERowChanging != null)) {
                    this.RESSOURCERowChanging(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// The row passed on Deleted is already in the Deleted state, so handlers cannot read
            /// its current values, only its original version.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.RESSOURCERowDeleted != null)) {
                    this.RESSOURCERowDeleted(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Deleting fires while the row still holds its values, so handlers that need the data
            /// of the row being deleted must read it here.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.RESSOURCERowDeleting != null)) {
                    this.RESSOURCERowDeleting(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            /// <summary>
            /// Rows.Remove acts like Delete followed by AcceptChanges. The row leaves the
            /// collection at once, and no deleted row remains that a later update could send to a
            /// data source.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public void RemoveRESSOURCERow(RESSOURCERow row) {
                this.Rows.Remove(row);
            }
            
            /// <summary>
            /// Supplies the XML schema type for this table during XML serialization. The type is a
            /// sequence of any XSD content followed by one diffgram element, with fixed namespace
            /// and tableTypeName attributes. The method also adds the dataset's own schema to xs,
            /// unless a copy that compares equal is already registered under the same target
            /// namespace.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                // A temporary dataset is created only to read its Namespace and its serializable
                // schema; no rows are involved.
                dsRessource0 ds = new dsRessource0();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                // A MaxOccurs of decimal.MaxValue is how XmlSchemaAny expresses an unbounded
                // number of occurrences, so any number of schema elements may precede the data.
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                // MinOccurs of 1 on the diffgram element requires exactly that element to be
                // present after the optional schema content.
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                // The namespace attribute is fixed to the dataset's Namespace, and tableTypeName
                // names this table type, so a reader can map the element back to
                // RESSOURCEDataTable.
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "RESSOURCEDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                // A comparison is needed only when xs already holds a schema with the same target
                // namespace. The dataset schema is written once to s1, and each candidate is
                // written to s2 and compared with it. When the byte walk reaches the end of s1,
                // the method returns type without adding a second schema.
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try {
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            global::System.Xml.Schema.XmlSchema schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            // s2 is reused for every candidate, so it is truncated before each
                            // write to keep bytes of an earlier schema out of the comparison.
                            s2.SetLength(0);
                            schema.Write(s2);
                            // Candidates whose serialized length differs are skipped without
                            // reading any bytes; only same-length streams are rewound and walked.
                            if ((s1.Length == s2.Length)) {
                                s1.Position = 0;
                                s2.Position = 0;
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); ) {
                                    ;
                                }
                                if ((s1.Position == s1.Length)) {
                                    return type;
                                }
                            }
                        }
                    }
                    finally {
                        // Both streams are closed on every exit, including the early return from
                        // inside the loop.
                        if ((s1 != null)) {
                            s1.Close();
                        }
                        if ((s2 != null)) {
                            s2.Close();
                        }
                    }
                }
                // Reached when xs had no schema for the target namespace or none matched, so the
                // dataset schema is registered here and the type returned.
                xs.Add(dsSchema);
                return type;
            }
            
            /// <summary>
            /// Serialization of the table is left entirely to DataTable. The LinkDemand requires
            /// the immediate caller to hold the SerializationFormatter permission.
            /// </summary>
            [global::System.Security.Permissions.SecurityPermissionAttribute(global::System.Security.Permissions.SecurityAction.LinkDemand, Flags=global::System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)]
            public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
                base.GetObjectData(info, context);
            }
            
            /// <summary>
            ///Remplit un row ressource. Unique point de création des ressources ! 
            ///</summary>
            public RESSOURCERow InitNewRow(string p_Cod_Ressource) {
                // Builds a RESSOURCE row with every column set, but does not add it; the caller
                // still calls AddRESSOURCERow or Rows.Add. The primary key is checked only when
                // the row is added, while a code longer than 50 characters already fails at the
                // assignment below. COULEUR starts at -1, labels and codes start empty, and
                // numbers and flags start at zero or false.
                RESSOURCERow NewRow = ((RESSOURCERow)(this.NewRow()));
                NewRow.COD_RESSOURCE = p_Cod_Ressource;
                NewRow.LIB_RESSOURCE = string.Empty;
                NewRow.COD_GROUPE_RESSOURCE = string.Empty;
                NewRow.COULEUR = -1;
                // ORDRE follows the largest existing value. With no current rows it is 1;
                // otherwise it is MAX(ORDRE)+1, so current rows with ORDRE 3 and 7 give 8. The
                // empty-filter Select counts only non-deleted rows, so the Compute branch runs
                // only when a current row exists and MAX gives a value the int cast accepts.
                if (this.Select("" , "", System.Data.DataViewRowState.CurrentRows).Length == 0)
                    NewRow.ORDRE = 1;
                else
                    NewRow.ORDRE = ((int) this.Compute("MAX(ORDRE)".ToUpperInvariant(), "" )) + 1;
                NewRow.COD_CALENDRIER = string.Empty;
                NewRow.DONNEE_PARAM_1 = string.Empty;
                NewRow.DONNEE_PARAM_2 = string.Empty;
                NewRow.DONNEE_PARAM_3 = string.Empty;
                NewRow.DONNEE_PARAM_4 = string.Empty;
                NewRow.DONNEE_PARAM_5 = string.Empty;
                NewRow.DONNEE_PARAM_6 = string.Empty;
                NewRow.DONNEE_PARAM_7 = string.Empty;
                NewRow.DONNEE_PARAM_8 = string.Empty;
                NewRow.DONNEE_PARAM_9 = string.Empty;
                NewRow.DONNEE_PARAM_10 = string.Empty;
                NewRow.COD_UNITE_OEUVRE = string.Empty;
                NewRow.CADENCE_MOYENNE = 0;
                NewRow.DUREE_REGLAGE = 0;
                NewRow.COD_ACTIVITE_DEFAUT = string.Empty;
                NewRow.MEMO_RESSOURCE = "";
                NewRow.COD_UNITE_OEUVRE_CAD = string.Empty;
                NewRow.COD_UNITE_OEUVRE_OPE = string.Empty;
                NewRow.FLAG_CALCUL_AUTOMATIQUE = false;
                NewRow.FLAG_MODE_EXPERT_CONTRAINTE_ACTIF = false;
                NewRow.POURC_GACHE_VARIABLE = 0.0M;
                NewRow.ID_METHODE_CALCUL_EXPERT_CONTRAINTE = 0;
                NewRow.SUP_LIB_ACTIVITE = string.Empty;
                NewRow.SUP_LIB_FORMULE_CONTRAINTE = string.Empty;
                NewRow.SUP_LIB_GROUPE = string.Empty;
                NewRow.SUP_LIB_UNITE = string.Empty;
                NewRow.SUP_LIB_UNITECAD = string.Empty;
                NewRow.SUP_LIB_UNITEOPE = string.Empty;
                return NewRow;
            }
            
            /// <summary>
            ///Suppression de toutes les lignes de ressource
            ///</summary>
            public void RemoveNumRessource(int p_Num_Ressource) {
                // Select returns a separate array, so removing rows from Rows inside the loop does
                // not disturb the iteration. Every current row is removed, and rows already marked
                // deleted are not in the array.
                foreach (RESSOURCERow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows)) {
                    this.Rows.Remove(row);
                }
            }
            
            /// <summary>
            ///Si il existe au moins une ligne avec ces clés.
            ///</summary>
            public bool ExistsCode(short p_Num_Ressource, string p_Cod_Ressource)
            {
                // True exactly when the primary-key lookup finds a row with p_Cod_Ressource,
                // whatever its label or other values.
                RESSOURCERow row = this.FindByCOD_RESSOURCE(p_Cod_Ressource) ;
                return (row != null);
            }
            
            /// <summary>
            ///Si il existe au moins une ligne avec ce libelle.
            ///</summary>
            public bool ExistsLibelle(string p_Lib_Ressource, string p_Cod_Ressource_Exclu = "")
            {
                // Builds a DataTable filter expression of the form LIB_RESSOURCE=value, with the
                // label passed through SqlTools.PrepareString. Its result is inserted into the
                // expression text as it stands. String comparison in the filter follows the
                // table's CaseSensitive setting.
                string cond = LIB_RESSOURCEColumn.ColumnName + "=" + CalreVo.Kernel.SqlTools.PrepareString(p_Lib_Ressource, true) ;
                
                // An empty exclusion code adds nothing. A non-empty one appends AND
                // COD_RESSOURCE<>value, so a resource being renamed does not count its own label
                // as taken. For example, if only R1 holds the label Presse,
                // ExistsLibelle("Presse", "R1") is false while ExistsLibelle("Presse") is true. A
                // null exclusion code throws on Length.
                if (p_Cod_Ressource_Exclu.Length > 0)
                    cond = cond + " AND " + COD_RESSOURCEColumn.ColumnName + "<>" + CalreVo.Kernel.SqlTools.PrepareString(p_Cod_Ressource_Exclu, true) ;
                
                // Only current rows are searched, so a resource deleted but not yet accepted no
                // longer holds its label.
                return (this.Select(cond, "", System.Data.DataViewRowState.CurrentRows).Length != 0);
            }
            
            /// <summary>
            /// retourne la ressource ayant ce libellé. null si inconnue.
            ///</summary>
            public RESSOURCERow FindByLibelle(string p_Lib_Ressource)
            {
                // Uses the same label filter as ExistsLibelle, without an exclusion. Labels carry
                // no unique constraint, so when several rows share one, the first row of the
                // unsorted Select result is returned.
                string cond = LIB_RESSOURCEColumn.ColumnName + "=" + CalreVo.Kernel.SqlTools.PrepareString(p_Lib_Ressource, true);
                System.Data.DataRow[] aRows = Select(cond, "", System.Data.DataViewRowState.CurrentRows);
                if (aRows.Length > 0)
                    return (RESSOURCERow)aRows[0];
                else
                    return null;
            }
            
            /// <summary>
            ///retourne le libellé d'une ressource. ("" si inconnue)
            ///</summary>
            public string GetLibelle(string p_Cod_Ressource)
            {
                // An unknown code returns an empty string rather than null, and a resource whose
                // label is empty gives the same result, so callers cannot tell the two apart from
                // the return value.
                RESSOURCERow row = this.FindByCOD_RESSOURCE(p_Cod_Ressource) ;
                if (row != null)
                    return row.LIB_RESSOURCE;
                else
                    return "";
            }
            
            /// <summary>
            ///Retourne le libelle d'une unité d'oeuvre d'une ressource
            ///</summary>
            public string GetLibUniteOeuvre(string p_Cod_Ressource, string p_Colonne_Unite_Oeuvre)
            {

                RESSOURCERow row= default(RESSOURCERow);

                UNITE_OEUVRERow rowUnite = null;


                // Looks the resource up by key, then the switch picks which of the three relations
                // to UNITE_OEUVRE to follow, based on the column name passed in. An unknown
                // resource, an unrecognised column name, or a unit code with no matching
                // UNITE_OEUVRE row all yield string.Empty. The relations create no constraints, so
                // a unit code that matches no unit is possible and simply gives no parent row.
                row = this.FindByCOD_RESSOURCE(p_Cod_Ressource) ;
                if (row != null)
                {
                    switch (p_Colonne_Unite_Oeuvre)
                    {
                        // COD_UNITE_OEUVRE is followed through the UNITE_OEUVRE_RESSOURCE
                        // relation, exposed as UNITE_OEUVRERow.
                        case "COD_UNITE_OEUVRE":
                            rowUnite = row.UNITE_OEUVRERow;
                            if (rowUnite != null)
                            {
                                // If the unit row exists but its LIB_UNITE_OEUVRE is DBNull, the
                                // typed getter throws StrongTypingException instead of returning
                                // an empty string; the same holds in the two branches below.
                                return rowUnite.LIB_UNITE_OEUVRE;

                            }
                            else
                            {
                                return string.Empty;

                            }

                        // COD_UNITE_OEUVRE_OPE is followed through the UNITE_OEUVRE_OPE_RESSOURCE
                        // relation, which starts from the same UNITE_OEUVRE key as the other two.
                        case "COD_UNITE_OEUVRE_OPE":
                            rowUnite = row.UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE;

                            if (rowUnite != null)
                            {
                                return rowUnite.LIB_UNITE_OEUVRE;

                            }
                            else
                            {
                                return string.Empty;

                            }
                        // COD_UNITE_OEUVRE_CAD is followed through the UNITE_OEUVRE_CAD_RESSOURCE
                        // relation.
                        case "COD_UNITE_OEUVRE_CAD":

                            rowUnite = row.UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE;
                            if (rowUnite != null)
                            {
                                return rowUnite.LIB_UNITE_OEUVRE;
                            }
                            else
                            {
                                return string.Empty;

                            }


                        // Any other column name, including a differently cased one, falls here,
                        // because the switch compares strings exactly.
                        default:
                            return string.Empty;
                    }

                }
                else
                {
                    return string.Empty;
                }

            }
            
            /// <summary>
            ///Retourne une valeur d'une colonne d'une ressource
            ///</summary>
            public object GetValue(string p_Cod_Ressource, string p_ColumnName)
            {
                // The column check comes first, so an unknown column name returns an empty string
                // instead of making the row indexer throw ArgumentException. The return type is
                // object: a miss returns the string "", while a hit returns the boxed value in its
                // own column type (int, bool, decimal or string). Callers must not assume a
                // string; GetValue("R1", "ORDRE") returns a boxed int.
                if (!this.Columns.Contains(p_ColumnName))
                    return "";

                RESSOURCERow row = this.FindByCOD_RESSOURCE(p_Cod_Ressource) ;
                if (row == null)
                    return "";
                else
                    return row[p_ColumnName];
            }
            
            /// <summary>
            ///Retourne la ressource affectée à un ordre
            ///</summary>
            public RESSOURCERow FindByOrdre(int p_Ordre)
            {
                // For p_Ordre 5 the filter is ORDRE=5. ORDRE has no unique constraint, so when
                // values repeat, the first match of the unsorted result is returned, and null is
                // returned when none match. ResetOrdre makes the values distinct again.
                string cond = ORDREColumn.ColumnName + "=" + p_Ordre.ToString();
                System.Data.DataRow[] aRows = Select(cond, "", System.Data.DataViewRowState.CurrentRows);
                if (aRows.Length > 0)
                    return (RESSOURCERow)aRows[0];
                else
                    return null;
            }
            
            /// <summary>
            ///Recherche les ressources utilisant un calendrier
            ///</summary>
            public RESSOURCERow[] FindByCodCalendrier(string p_cod_calendrier)
            {
                // Returns null, not an empty array, when no current row uses the calendar code, so
                // callers must test for null before iterating; GetNewCodeCalendrier relies on that
                // null to stop. The direct cast to RESSOURCERow[] works because Select builds its
                // array with the row type from GetRowType.
                System.Data.DataRow[] aRows = this.Select(COD_CALENDRIERColumn.ColumnName + "=" + CalreVo.Kernel.SqlTools.PrepareString(p_cod_calendrier, true), "", System.Data.DataViewRowState.CurrentRows);
                if (aRows.Length > 0)
                    return (RESSOURCERow[])aRows;
                else
                    return null;
            }
            
            /// <summary>
            ///Retourne le code calendrier associé à une ressource.
            ///</summary>
            public string GetCodCalendrier(string p_Cod_ressource)
            {
                RESSOURCERow row = this.FindByCOD_RESSOURCE(p_Cod_ressource) ;
                if (row != null)
                    return row.COD_CALENDRIER;
                else
                    return "";
            }
            
            /// <summary>
            ///Retourne un code calendrier libre
            ///</summary>
            public string GetNewCodeCalendrier()
            {
                RESSOURCERow[] aRows;
                string Code;
                // Probes CA1, CA2 and so on, returning the first code that no current resource
                // uses as COD_CALENDRIER; with CA1 and CA2 taken, it returns CA3. Only this table
                // is consulted and nothing is reserved, so two calls made before either code is
                // assigned return the same value.
                int i = 0;
                do
                {
                    i = i + 1;
                    Code = "CA" + i.ToString();
                    aRows = this.FindByCodCalendrier(Code);
                }
                while (aRows != null);
                return Code;
            }
            
            /// <summary>
            ///Retourne un ordre libre
            ///</summary>
            public int GetNewOrdre(int p_Num_Ressource)
            {
                // Compute runs MAX over the table with an empty filter. With no rows the result is
                // DBNull and the method returns 1; otherwise it returns the maximum plus one, so a
                // largest ORDRE of 12 gives 13. This is the same numbering rule as InitNewRow,
                // detected here by the DBNull test rather than by counting rows.
                object NewRow = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                if (NewRow is System.DBNull)
                    return 1;
                else
                    return (int)NewRow + 1;
            }
            
            /// <summary>
            ///Renumérote les ordres selon le code.
            ///</summary>
            public void ResetOrdre(int p_Num_Ressource)
            {
                // A view over current rows, sorted by code, is walked, and ORDRE is rewritten as
                // 1..n in that order; codes B, A and C get A=1, B=2, C=3. Only ORDRE changes, so
                // the sort key stays fixed and each row is visited once. Every assignment raises
                // the row change events.
                System.Data.DataView dv = new System.Data.DataView();
                dv.Table = this;
                // The sort compares codes as strings, so R10 comes before R2 and receives the
                // smaller ORDRE.
                dv.Sort = COD_RESSOURCEColumn.ColumnName;
                dv.RowStateFilter = System.Data.DataViewRowState.CurrentRows;
                int i = 0;
                foreach (System.Data.DataRowView row in dv)
                {
                    i = i + 1;
                    row.Row[ORDREColumn.ColumnName] = i;
                }
            }
            
            /// <summary>
            ///Retourne un code libre
            ///</summary>
            public void DuplicateCode(int p_Num_Ressource, ref string p_Code, ref string p_Lib)
            {
                int iNum;
                RESSOURCERow row;
                RESSOURCERow rowLib;
                string cod;
                string lib;
                // Produces, through the ref parameters, a code and a label that no resource uses
                // yet, by appending _n to both, with n starting at 2. The code is first cut to 45
                // characters and the label to 195, so that an underscore plus up to four digits
                // still fits the 50- and 200-character limits of COD_RESSOURCE and LIB_RESSOURCE.
                if (p_Code.Length > 45)
                    cod = p_Code.Substring(0, 45);
                else
                    cod = p_Code;

                if (p_Lib.Length > (200 - 5))
                    lib = p_Lib.Substring(0, (200 - 5));
                else
                    lib = p_Lib;

                // The first try is n=2. For code PRESS and label Presse it tries PRESS_2 and
                // Presse_2; if either is taken it tries PRESS_3 and Presse_3, and so on. Both
                // always share the same n, and the loop stops only when both are free. The
                // caller's original strings are replaced by the last candidate.
                iNum = 1;
                do
                {
                    iNum = iNum + 1;
                    p_Code = cod + "_" + iNum.ToString();
                    p_Lib = lib + "_" + iNum.ToString();
                    row = this.FindByCOD_RESSOURCE(p_Code);
                    // The code is tested through the primary key, which sees every row in Rows;
                    // the label is tested with FindByLibelle, which sees current rows only.
                    rowLib = this.FindByLibelle(p_Lib);
                }
                while (row != null || rowLib != null);

            }

            private void RESSOURCEDataTable_ColumnChanging(object sender, System.Data.DataColumnChangeEventArgs e) {
                if ((e.Column.ColumnName == "SUP_DONNEE_PARAM_5")) {
                            
                }
                if ((e.Column.ColumnName == "SUP_DONNEE_PARAM_6")) {
                            
                }
            }
        }
        
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")]
        public partial class RESSOURCE_ELEMENT_TECHNIQUEDataTable : global::System.Data.TypedTableBase<RESSOURCE_ELEMENT_TECHNIQUERow> {
            
            /// <summary>
            /// Column fields of the technical-element table. InitClass creates them, InitVars
            /// rebinds them after a clone, and the Column accessors and typed row properties read
            /// them.
            /// </summary>
            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            
            private global::System.Data.DataColumn columnNUM_ELEMENT_TECHNIQUE;
            
            private global::System.Data.DataColumn columnFLAG_ACTIVE_MATRICE_TRANSITION;
            
            private global::System.Data.DataColumn columnFLAG_ACTIVE_DUREE_TRANSITION_FIXE;
            
            private global::System.Data.DataColumn columnDUREE_TRANSITION_FIXE;
            
            private global::System.Data.DataColumn columnFLAG_ELEMENT_TECHNIQUE_VISIBLE;
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public RESSOURCE_ELEMENT_TECHNIQUEDataTable() {
                this.TableName = "RESSOURCE_ELEMENT_TECHNIQUE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
        }
    }
}

#pragma warning restore 1591

namespace ObvaLio {

    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class dsRessource0 : global::System.Data.DataSet {
        /// <summary>
        /// Typed references to the six tables. InitClass fills them, InitVars refreshes them on a
        /// clone, and the public properties below return them.
        /// </summary>
        private RESSOURCEDataTable tableRESSOURCE;
        private RESSOURCE_ELEMENT_TECHNIQUEDataTable tableRESSOURCE_ELEMENT_TECHNIQUE;
        private RESSOURCE_INFO_PROCESSDataTable tableRESSOURCE_INFO_PROCESS;
        private GROUPE_RESSOURCEDataTable tableGROUPE_RESSOURCE;
        private UNITE_OEUVREDataTable tableUNITE_OEUVRE;
        private ACTIVITEDataTable tableACTIVITE;
        /// <summary>
        /// Relation fields, refreshed by name in InitVars. The typed row properties look relations
        /// up again by name, through ParentRelations and ChildRelations, rather than through these
        /// fields.
        /// </summary>
        private global::System.Data.DataRelation relationUNITE_OEUVRE_RESSOURCE;
        private global::System.Data.DataRelation relationUNITE_OEUVRE_OPE_RESSOURCE;
        private global::System.Data.DataRelation relationUNITE_OEUVRE_CAD_RESSOURCE;
        private global::System.Data.DataRelation relationGROUPE_RESSOURCE_RESSOURCE;
        private global::System.Data.DataRelation relationACTIVITE_RESSOURCE;
        private global::System.Data.DataRelation relationRESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE;

        /// <summary>
        /// Runs InitClass between BeginInit and EndInit, so every table, constraint and relation
        /// exists before the dataset is marked initialized.
        /// </summary>
        public dsRessource0() {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        public RESSOURCEDataTable RESSOURCE {
            get { return this.tableRESSOURCE; }
        }

        public RESSOURCE_ELEMENT_TECHNIQUEDataTable RESSOURCE_ELEMENT_TECHNIQUE {
            get { return this.tableRESSOURCE_ELEMENT_TECHNIQUE; }
        }

        public RESSOURCE_INFO_PROCESSDataTable RESSOURCE_INFO_PROCESS {
            get { return this.tableRESSOURCE_INFO_PROCESS; }
        }

        public GROUPE_RESSOURCEDataTable GROUPE_RESSOURCE {
            get { return this.tableGROUPE_RESSOURCE; }
        }

        public UNITE_OEUVREDataTable UNITE_OEUVRE {
            get { return this.tableUNITE_OEUVRE; }
        }

        public ACTIVITEDataTable ACTIVITE {
            get { return this.tableACTIVITE; }
        }

        public override global::System.Data.DataSet Clone() {
            // The base Clone copies the schema (tables, constraints and relations) without rows.
            // InitVars then points the copy's typed fields, by name, at the tables and relations
            // the copy actually holds.
            dsRessource0 cln = ((dsRessource0)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        internal void InitVars() {
            // Each table is looked up by name. A missing table leaves its field null and skips its
            // InitVars, so the method also copes with a dataset that holds only some of the
            // tables.
            this.tableRESSOURCE = ((RESSOURCEDataTable)(base.Tables["RESSOURCE"]));
            if ((this.tableRESSOURCE != null)) {
                this.tableRESSOURCE.InitVars();
            }
            this.tableRESSOURCE_ELEMENT_TECHNIQUE = ((RESSOURCE_ELEMENT_TECHNIQUEDataTable)(base.Tables["RESSOURCE_ELEMENT_TECHNIQUE"]));
            if ((this.tableRESSOURCE_ELEMENT_TECHNIQUE != null)) {
                this.tableRESSOURCE_ELEMENT_TECHNIQUE.InitVars();
            }
            this.tableRESSOURCE_INFO_PROCESS = ((RESSOURCE_INFO_PROCESSDataTable)(base.Tables["RESSOURCE_INFO_PROCESS"]));
            if ((this.tableRESSOURCE_INFO_PROCESS != null)) {
                this.tableRESSOURCE_INFO_PROCESS.InitVars();
            }
            this.tableGROUPE_RESSOURCE = ((GROUPE_RESSOURCEDataTable)(base.Tables["GROUPE_RESSOURCE"]));
            if ((this.tableGROUPE_RESSOURCE != null)) {
                this.tableGROUPE_RESSOURCE.InitVars();
            }
            this.tableUNITE_OEUVRE = ((UNITE_OEUVREDataTable)(base.Tables["UNITE_OEUVRE"]));
            if ((this.tableUNITE_OEUVRE != null)) {
                this.tableUNITE_OEUVRE.InitVars();
            }
            this.tableACTIVITE = ((ACTIVITEDataTable)(base.Tables["ACTIVITE"]));
            if ((this.tableACTIVITE != null)) {
                this.tableACTIVITE.InitVars();
            }
            this.relationUNITE_OEUVRE_RESSOURCE = this.Relations["UNITE_OEUVRE_RESSOURCE"];
            this.relationUNITE_OEUVRE_OPE_RESSOURCE = this.Relations["UNITE_OEUVRE_OPE_RESSOURCE"];
            this.relationUNITE_OEUVRE_CAD_RESSOURCE = this.Relations["UNITE_OEUVRE_CAD_RESSOURCE"];
            this.relationGROUPE_RESSOURCE_RESSOURCE = this.Relations["GROUPE_RESSOURCE_RESSOURCE"];
            this.relationACTIVITE_RESSOURCE = this.Relations["ACTIVITE_RESSOURCE"];
            this.relationRESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE = this.Relations["RESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE"];
        }

        private void InitClass() {
            this.DataSetName = "dsRessource0";
            this.Prefix = "";
            // GetTypedTableSchema publishes this Namespace as a fixed attribute, so changing it
            // changes the serialized schema.
            this.Namespace = "http://tempuri.org/dsRessource0.xsd";
            // With EnforceConstraints on, primary keys, not-null rules and length limits are
            // checked as rows are added or changed, not deferred to a later step.
            this.EnforceConstraints = true;
            this.tableRESSOURCE = new RESSOURCEDataTable();
            base.Tables.Add(this.tableRESSOURCE);
            this.tableRESSOURCE_ELEMENT_TECHNIQUE = new RESSOURCE_ELEMENT_TECHNIQUEDataTable();
            base.Tables.Add(this.tableRESSOURCE_ELEMENT_TECHNIQUE);
            this.tableRESSOURCE_INFO_PROCESS = new RESSOURCE_INFO_PROCESSDataTable();
            base.Tables.Add(this.tableRESSOURCE_INFO_PROCESS);
            this.tableGROUPE_RESSOURCE = new GROUPE_RESSOURCEDataTable();
            base.Tables.Add(this.tableGROUPE_RESSOURCE);
            this.tableUNITE_OEUVRE = new UNITE_OEUVREDataTable();
            base.Tables.Add(this.tableUNITE_OEUVRE);
            this.tableACTIVITE = new ACTIVITEDataTable();
            base.Tables.Add(this.tableACTIVITE);
            // Every relation passes false for createConstraints, so no foreign-key constraint
            // exists. A resource may refer to a unit, group or activity code missing from its
            // parent table, and the matching parent-row property then returns null. Three
            // relations start from the single UNITE_OEUVRE key and end on three different
            // RESSOURCE columns, which is why RESSOURCERow has three differently named unit
            // properties.
            this.relationUNITE_OEUVRE_RESSOURCE = new global::System.Data.DataRelation("UNITE_OEUVRE_RESSOURCE", new global::System.Data.DataColumn[] {
                        this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn}, new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE.COD_UNITE_OEUVREColumn}, false);
            this.Relations.Add(this.relationUNITE_OEUVRE_RESSOURCE);
            this.relationUNITE_OEUVRE_OPE_RESSOURCE = new global::System.Data.DataRelation("UNITE_OEUVRE_OPE_RESSOURCE", new global::System.Data.DataColumn[] {
                        this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn}, new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE.COD_UNITE_OEUVRE_OPEColumn}, false);
            this.Relations.Add(this.relationUNITE_OEUVRE_OPE_RESSOURCE);
            this.relationUNITE_OEUVRE_CAD_RESSOURCE = new global::System.Data.DataRelation("UNITE_OEUVRE_CAD_RESSOURCE", new global::System.Data.DataColumn[] {
                        this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn}, new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE.COD_UNITE_OEUVRE_CADColumn}, false);
            this.Relations.Add(this.relationUNITE_OEUVRE_CAD_RESSOURCE);
            this.relationGROUPE_RESSOURCE_RESSOURCE = new global::System.Data.DataRelation("GROUPE_RESSOURCE_RESSOURCE", new global::System.Data.DataColumn[] {
                        this.tableGROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn}, new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE.COD_GROUPE_RESSOURCEColumn}, false);
            this.Relations.Add(this.relationGROUPE_RESSOURCE_RESSOURCE);
            this.relationACTIVITE_RESSOURCE = new global::System.Data.DataRelation("ACTIVITE_RESSOURCE", new global::System.Data.DataColumn[] {
                        this.tableACTIVITE.COD_ACTIVITEColumn}, new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE.COD_ACTIVITE_DEFAUTColumn}, false);
            this.Relations.Add(this.relationACTIVITE_RESSOURCE);
            // The only relation in which RESSOURCE is the parent: technical elements point back to
            // their resource through COD_RESSOURCE and are read with
            // GetRESSOURCE_ELEMENT_TECHNIQUERows.
            this.relationRESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE = new global::System.Data.DataRelation("RESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE", new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE.COD_RESSOURCEColumn}, new global::System.Data.DataColumn[] {
                        this.tableRESSOURCE_ELEMENT_TECHNIQUE.COD_RESSOURCEColumn}, false);
            this.Relations.Add(this.relationRESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE);
        }

        /// <summary>
        /// Signature of the four typed row events. The table is the sender, and the args carry the
        /// typed row and its DataRowAction.
        /// </summary>
        public delegate void RESSOURCERowChangeEventHandler(object sender, RESSOURCERowChangeEvent e);

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class RESSOURCEDataTable : global::System.Data.TypedTableBase<RESSOURCERow> {

            /// <summary>
            /// One field per RESSOURCE column. Each typed property of RESSOURCERow and each Column
            /// accessor reads one of them, so a field left null by InitVars breaks both.
            /// </summary>
            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            private global::System.Data.DataColumn columnLIB_RESSOURCE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE;
            private global::System.Data.DataColumn columnCOD_CALENDRIER;
            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE;
            private global::System.Data.DataColumn columnCOD_ACTIVITE_DEFAUT;
            private global::System.Data.DataColumn columnDUREE_REGLAGE;
            private global::System.Data.DataColumn columnCADENCE_MOYENNE;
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
            private global::System.Data.DataColumn columnMEMO_RESSOURCE;
            private global::System.Data.DataColumn columnFLAG_CALCUL_AUTOMATIQUE;
            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE_OPE;
            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE_CAD;
            private global::System.Data.DataColumn columnPOURC_GACHE_VARIABLE;
            private global::System.Data.DataColumn columnSUP_LIB_ACTIVITE;
            private global::System.Data.DataColumn columnSUP_LIB_GROUPE;
            private global::System.Data.DataColumn columnSUP_LIB_UNITECAD;
            private global::System.Data.DataColumn columnSUP_LIB_UNITEOPE;
            private global::System.Data.DataColumn columnSUP_LIB_UNITE;
            private global::System.Data.DataColumn columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF;
            private global::System.Data.DataColumn columnID_METHODE_CALCUL_EXPERT_CONTRAINTE;
            private global::System.Data.DataColumn columnSUP_LIB_FORMULE_CONTRAINTE;
            private global::System.Data.DataColumn columnSUP_NB_BESOINS_AFFECTES;

            public RESSOURCEDataTable() {
                // TableName is set first because the dataset's InitVars and the relation names
                // elsewhere find this table as RESSOURCE.
                this.TableName = "RESSOURCE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            /// <summary>
            /// Helpers such as ExistsLibelle, FindByOrdre and ResetOrdre build filter and sort text
            /// from these accessors' ColumnName, so the expressions stay in step with the names set
            /// in InitClass.
            /// </summary>
            public global::System.Data.DataColumn COD_RESSOURCEColumn {
                get { return this.columnCOD_RESSOURCE; }
            }
            public global::System.Data.DataColumn LIB_RESSOURCEColumn {
                get { return this.columnLIB_RESSOURCE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn COD_GROUPE_RESSOURCEColumn {
                get { return this.columnCOD_GROUPE_RESSOURCE; }
            }
            public global::System.Data.DataColumn COD_CALENDRIERColumn {
                get { return this.columnCOD_CALENDRIER; }
            }
            public global::System.Data.DataColumn COD_UNITE_OEUVREColumn {
                get { return this.columnCOD_UNITE_OEUVRE; }
            }
            public global::System.Data.DataColumn COD_ACTIVITE_DEFAUTColumn {
                get { return this.columnCOD_ACTIVITE_DEFAUT; }
            }
            public global::System.Data.DataColumn DUREE_REGLAGEColumn {
                get { return this.columnDUREE_REGLAGE; }
            }
            public global::System.Data.DataColumn CADENCE_MOYENNEColumn {
                get { return this.columnCADENCE_MOYENNE; }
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
            public global::System.Data.DataColumn MEMO_RESSOURCEColumn {
                get { return this.columnMEMO_RESSOURCE; }
            }
            public global::System.Data.DataColumn FLAG_CALCUL_AUTOMATIQUEColumn {
                get { return this.columnFLAG_CALCUL_AUTOMATIQUE; }
            }
            public global::System.Data.DataColumn COD_UNITE_OEUVRE_OPEColumn {
                get { return this.columnCOD_UNITE_OEUVRE_OPE; }
            }
            public global::System.Data.DataColumn COD_UNITE_OEUVRE_CADColumn {
                get { return this.columnCOD_UNITE_OEUVRE_CAD; }
            }
            public global::System.Data.DataColumn POURC_GACHE_VARIABLEColumn {
                get { return this.columnPOURC_GACHE_VARIABLE; }
            }
            public global::System.Data.DataColumn SUP_LIB_ACTIVITEColumn {
                get { return this.columnSUP_LIB_ACTIVITE; }
            }
            public global::System.Data.DataColumn SUP_LIB_GROUPEColumn {
                get { return this.columnSUP_LIB_GROUPE; }
            }
            public global::System.Data.DataColumn SUP_LIB_UNITECADColumn {
                get { return this.columnSUP_LIB_UNITECAD; }
            }
            public global::System.Data.DataColumn SUP_LIB_UNITEOPEColumn {
                get { return this.columnSUP_LIB_UNITEOPE; }
            }
            public global::System.Data.DataColumn SUP_LIB_UNITEColumn {
                get { return this.columnSUP_LIB_UNITE; }
            }
            public global::System.Data.DataColumn FLAG_MODE_EXPERT_CONTRAINTE_ACTIFColumn {
                get { return this.columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF; }
            }
            public global::System.Data.DataColumn ID_METHODE_CALCUL_EXPERT_CONTRAINTEColumn {
                get { return this.columnID_METHODE_CALCUL_EXPERT_CONTRAINTE; }
            }
            public global::System.Data.DataColumn SUP_LIB_FORMULE_CONTRAINTEColumn {
                get { return this.columnSUP_LIB_FORMULE_CONTRAINTE; }
            }
            public global::System.Data.DataColumn SUP_NB_BESOINS_AFFECTESColumn {
                get { return this.columnSUP_NB_BESOINS_AFFECTES; }
            }

            /// <summary>
            /// Counts Rows, which still includes rows marked deleted until changes are accepted, so
            /// it can exceed the number of rows the Select-based helpers see.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            /// <summary>
            /// Positional access into Rows with a cast to the typed row. Positions shift when rows
            /// are removed, and an index outside 0..Count-1 makes the row collection throw.
            /// </summary>
            public RESSOURCERow this[int index] {
                get { return ((RESSOURCERow)(this.Rows[index])); }
            }

            /// <summary>
            /// Typed counterparts of the DataTable row events, raised by the four overrides after
            /// the base event.
            /// </summary>
            public event RESSOURCERowChangeEventHandler RESSOURCERowChanging;
            public event RESSOURCERowChangeEventHandler RESSOURCERowChanged;
            public event RESSOURCERowChangeEventHandler RESSOURCERowDeleting;
            public event RESSOURCERowChangeEventHandler RESSOURCERowDeleted;

            /// <summary>
            /// Adding runs the constraint checks: a duplicate code throws ConstraintException, and
            /// any unset non-null column throws NoNullAllowedException.
            /// </summary>
            public void AddRESSOURCERow(RESSOURCERow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Primary-key lookup that returns null when no row has this code. It works only
            /// because InitClass made COD_RESSOURCE the primary key.
            /// </summary>
            public RESSOURCERow FindByCOD_RESSOURCE(string COD_RESSOURCE) {
                return ((RESSOURCERow)(this.Rows.Find(new object[] {
                            COD_RESSOURCE})));
            }

            public override global::System.Data.DataTable Clone() {
                // After the base clone, InitVars rebinds the column fields to the cloned table's
                // own columns.
                RESSOURCEDataTable cln = ((RESSOURCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// DataTable calls this when it needs a new empty instance, as in Clone, so the copy is
            /// again a RESSOURCEDataTable.
            /// </summary>
            protected override global::System.Data.DataTable CreateInstance() {
                return new RESSOURCEDataTable();
            }

            /// <summary>
            /// Reads every column back by name. A name missing from Columns leaves its field null,
            /// and every typed property using that field then fails.
            /// </summary>
            internal void InitVars() {
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnLIB_RESSOURCE = base.Columns["LIB_RESSOURCE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnCOD_GROUPE_RESSOURCE = base.Columns["COD_GROUPE_RESSOURCE"];
                this.columnCOD_CALENDRIER = base.Columns["COD_CALENDRIER"];
                this.columnCOD_UNITE_OEUVRE = base.Columns["COD_UNITE_OEUVRE"];
                this.columnCOD_ACTIVITE_DEFAUT = base.Columns["COD_ACTIVITE_DEFAUT"];
                this.columnDUREE_REGLAGE = base.Columns["DUREE_REGLAGE"];
                this.columnCADENCE_MOYENNE = base.Columns["CADENCE_MOYENNE"];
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
                this.columnMEMO_RESSOURCE = base.Columns["MEMO_RESSOURCE"];
                this.columnFLAG_CALCUL_AUTOMATIQUE = base.Columns["FLAG_CALCUL_AUTOMATIQUE"];
                this.columnCOD_UNITE_OEUVRE_OPE = base.Columns["COD_UNITE_OEUVRE_OPE"];
                this.columnCOD_UNITE_OEUVRE_CAD = base.Columns["COD_UNITE_OEUVRE_CAD"];
                this.columnPOURC_GACHE_VARIABLE = base.Columns["POURC_GACHE_VARIABLE"];
                this.columnSUP_LIB_ACTIVITE = base.Columns["SUP_LIB_ACTIVITE"];
                this.columnSUP_LIB_GROUPE = base.Columns["SUP_LIB_GROUPE"];
                this.columnSUP_LIB_UNITECAD = base.Columns["SUP_LIB_UNITECAD"];
                this.columnSUP_LIB_UNITEOPE = base.Columns["SUP_LIB_UNITEOPE"];
                this.columnSUP_LIB_UNITE = base.Columns["SUP_LIB_UNITE"];
                this.columnFLAG_MODE_EXPERT_CONTRAINTE_ACTIF = base.Columns["FLAG_MODE_EXPERT_CONTRAINTE_ACTIF"];
                this.columnID_METHODE_CALCUL_EXPERT_CONTRAINTE = base.Columns["ID_METHODE_CALCUL_EXPERT_CONTRAINTE"];
                this.columnSUP_LIB_FORMULE_CONTRAINTE = base.Columns["SUP_LIB_FORMULE_CONTRAINTE"];
                this.columnSUP_NB_BESOINS_AFFECTES = base.Columns["SUP_NB_BESOINS_AFFECTES"];
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class RESSOURCE_ELEMENT_TECHNIQUEDataTable : global::System.Data.TypedTableBase<RESSOURCE_ELEMENT_TECHNIQUERow> {

            /// <summary>
            /// Accessors for the technical-element columns, backed by the fields declared with the
            /// class above.
            /// </summary>
            public global::System.Data.DataColumn COD_RESSOURCEColumn {
                get { return this.columnCOD_RESSOURCE; }
            }
            public global::System.Data.DataColumn NUM_ELEMENT_TECHNIQUEColumn {
                get { return this.columnNUM_ELEMENT_TECHNIQUE; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_MATRICE_TRANSITIONColumn {
                get { return this.columnFLAG_ACTIVE_MATRICE_TRANSITION; }
            }
            public global::System.Data.DataColumn FLAG_ACTIVE_DUREE_TRANSITION_FIXEColumn {
                get { return this.columnFLAG_ACTIVE_DUREE_TRANSITION_FIXE; }
            }
            public global::System.Data.DataColumn DUREE_TRANSITION_FIXEColumn {
                get { return this.columnDUREE_TRANSITION_FIXE; }
            }
            public global::System.Data.DataColumn FLAG_ELEMENT_TECHNIQUE_VISIBLEColumn {
                get { return this.columnFLAG_ELEMENT_TECHNIQUE_VISIBLE; }
            }

            /// <summary>
            /// Like the RESSOURCE count, this includes rows marked deleted until changes are
            /// accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public RESSOURCE_ELEMENT_TECHNIQUERow this[int index] {
                get { return ((RESSOURCE_ELEMENT_TECHNIQUERow)(this.Rows[index])); }
            }

            public void AddRESSOURCE_ELEMENT_TECHNIQUERow(RESSOURCE_ELEMENT_TECHNIQUERow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Looks up the composite primary key. The arguments must follow the key's column
            /// order, code and then element number.
            /// </summary>
            public RESSOURCE_ELEMENT_TECHNIQUERow FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE(string COD_RESSOURCE, short NUM_ELEMENT_TECHNIQUE) {
                return ((RESSOURCE_ELEMENT_TECHNIQUERow)(this.Rows.Find(new object[] {
                            COD_RESSOURCE,
                            NUM_ELEMENT_TECHNIQUE})));
            }

            public override global::System.Data.DataTable Clone() {
                RESSOURCE_ELEMENT_TECHNIQUEDataTable cln = ((RESSOURCE_ELEMENT_TECHNIQUEDataTable)(base.Clone()));
                // InitVars rebinds the column fields to the clone's columns; without it the
                // clone's accessors would not refer to the clone's own columns.
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new RESSOURCE_ELEMENT_TECHNIQUEDataTable();
            }

            /// <summary>
            /// Rebinds the six column fields by name.
            /// </summary>
            internal void InitVars() {
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnNUM_ELEMENT_TECHNIQUE = base.Columns["NUM_ELEMENT_TECHNIQUE"];
                this.columnFLAG_ACTIVE_MATRICE_TRANSITION = base.Columns["FLAG_ACTIVE_MATRICE_TRANSITION"];
                this.columnFLAG_ACTIVE_DUREE_TRANSITION_FIXE = base.Columns["FLAG_ACTIVE_DUREE_TRANSITION_FIXE"];
                this.columnDUREE_TRANSITION_FIXE = base.Columns["DUREE_TRANSITION_FIXE"];
                this.columnFLAG_ELEMENT_TECHNIQUE_VISIBLE = base.Columns["FLAG_ELEMENT_TECHNIQUE_VISIBLE"];
            }

            /// <summary>
            /// Builds the technical-element schema. The primary key spans code and element number,
            /// and only those two columns refuse DBNull. The flag and duration columns may
            /// therefore hold DBNull, which the row getters turn into StrongTypingException.
            /// </summary>
            private void InitClass() {
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnNUM_ELEMENT_TECHNIQUE = new global::System.Data.DataColumn("NUM_ELEMENT_TECHNIQUE", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_ELEMENT_TECHNIQUE);
                this.columnFLAG_ACTIVE_MATRICE_TRANSITION = new global::System.Data.DataColumn("FLAG_ACTIVE_MATRICE_TRANSITION", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_MATRICE_TRANSITION);
                this.columnFLAG_ACTIVE_DUREE_TRANSITION_FIXE = new global::System.Data.DataColumn("FLAG_ACTIVE_DUREE_TRANSITION_FIXE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ACTIVE_DUREE_TRANSITION_FIXE);
                this.columnDUREE_TRANSITION_FIXE = new global::System.Data.DataColumn("DUREE_TRANSITION_FIXE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnDUREE_TRANSITION_FIXE);
                this.columnFLAG_ELEMENT_TECHNIQUE_VISIBLE = new global::System.Data.DataColumn("FLAG_ELEMENT_TECHNIQUE_VISIBLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_ELEMENT_TECHNIQUE_VISIBLE);
                // The true argument makes the pair the primary key, which
                // FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE needs. The same code may appear with
                // different numbers, but each pair only once.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_RESSOURCE, this.columnNUM_ELEMENT_TECHNIQUE}, true));
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnNUM_ELEMENT_TECHNIQUE.AllowDBNull = false;
            }

            /// <summary>
            /// Returns a row not yet in the table; the code and number must be set before it is
            /// added, or the not-null checks throw.
            /// </summary>
            public RESSOURCE_ELEMENT_TECHNIQUERow NewRESSOURCE_ELEMENT_TECHNIQUERow() {
                return ((RESSOURCE_ELEMENT_TECHNIQUERow)(this.NewRow()));
            }

            /// <summary>
            /// Lets NewRow produce RESSOURCE_ELEMENT_TECHNIQUERow instances, which the typed casts
            /// rely on.
            /// </summary>
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new RESSOURCE_ELEMENT_TECHNIQUERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(RESSOURCE_ELEMENT_TECHNIQUERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class RESSOURCE_INFO_PROCESSDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<RESSOURCE_INFO_PROCESSRow> {

            /// <summary>
            /// Column fields for the process-info table. This class derives from DataTable and
            /// implements the generic IEnumerable itself, instead of deriving from TypedTableBase.
            /// </summary>
            private global::System.Data.DataColumn columnCOD_RESSOURCE;
            private global::System.Data.DataColumn columnNUM_INFO_PROCESS;
            private global::System.Data.DataColumn columnFLAG_INFO_PROCESS_VISIBLE;

            /// <summary>
            /// Same setup order as the other typed tables: name, then InitClass inside BeginInit
            /// and EndInit.
            /// </summary>
            public RESSOURCE_INFO_PROCESSDataTable() {
                this.TableName = "RESSOURCE_INFO_PROCESS";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_RESSOURCEColumn {
                get { return this.columnCOD_RESSOURCE; }
            }
            public global::System.Data.DataColumn NUM_INFO_PROCESSColumn {
                get { return this.columnNUM_INFO_PROCESS; }
            }
            public global::System.Data.DataColumn FLAG_INFO_PROCESS_VISIBLEColumn {
                get { return this.columnFLAG_INFO_PROCESS_VISIBLE; }
            }

            /// <summary>
            /// Counts Rows, including rows marked deleted but not yet accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public RESSOURCE_INFO_PROCESSRow this[int index] {
                get { return ((RESSOURCE_INFO_PROCESSRow)(this.Rows[index])); }
            }

            /// <summary>
            /// Yields each entry of Rows cast to the typed row. Rows marked deleted but not yet
            /// accepted are yielded too, and reading their current values throws.
            /// </summary>
            public global::System.Collections.Generic.IEnumerator<RESSOURCE_INFO_PROCESSRow> GetEnumerator() {
                foreach (RESSOURCE_INFO_PROCESSRow row in this.Rows) {
                    yield return row;
                }
            }

            /// <summary>
            /// The non-generic enumerator forwards to the typed one, so both enumerations see the
            /// same rows.
            /// </summary>
            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddRESSOURCE_INFO_PROCESSRow(RESSOURCE_INFO_PROCESSRow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Looks up the composite primary key, with code then process number, matching the key
            /// order set in InitClass.
            /// </summary>
            public RESSOURCE_INFO_PROCESSRow FindByCOD_RESSOURCENUM_INFO_PROCESS(string COD_RESSOURCE, short NUM_INFO_PROCESS) {
                return ((RESSOURCE_INFO_PROCESSRow)(this.Rows.Find(new object[] {
                            COD_RESSOURCE,
                            NUM_INFO_PROCESS})));
            }

            public override global::System.Data.DataTable Clone() {
                // Rebinds the clone's column fields, as in the other typed tables.
                RESSOURCE_INFO_PROCESSDataTable cln = ((RESSOURCE_INFO_PROCESSDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new RESSOURCE_INFO_PROCESSDataTable();
            }

            internal void InitVars() {
                this.columnCOD_RESSOURCE = base.Columns["COD_RESSOURCE"];
                this.columnNUM_INFO_PROCESS = base.Columns["NUM_INFO_PROCESS"];
                this.columnFLAG_INFO_PROCESS_VISIBLE = base.Columns["FLAG_INFO_PROCESS_VISIBLE"];
            }

            /// <summary>
            /// Code and process number form the primary key and refuse DBNull; the visibility flag
            /// may be DBNull, and its typed getter then throws StrongTypingException.
            /// </summary>
            private void InitClass() {
                this.columnCOD_RESSOURCE = new global::System.Data.DataColumn("COD_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_RESSOURCE);
                this.columnNUM_INFO_PROCESS = new global::System.Data.DataColumn("NUM_INFO_PROCESS", typeof(short), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnNUM_INFO_PROCESS);
                this.columnFLAG_INFO_PROCESS_VISIBLE = new global::System.Data.DataColumn("FLAG_INFO_PROCESS_VISIBLE", typeof(bool), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnFLAG_INFO_PROCESS_VISIBLE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_RESSOURCE, this.columnNUM_INFO_PROCESS}, true));
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnNUM_INFO_PROCESS.AllowDBNull = false;
            }

            /// <summary>
            /// Returns a row not yet in the table. InitNewRow in the partial class below fills the
            /// key and flag.
            /// </summary>
            public RESSOURCE_INFO_PROCESSRow NewRESSOURCE_INFO_PROCESSRow() {
                return ((RESSOURCE_INFO_PROCESSRow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new RESSOURCE_INFO_PROCESSRow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(RESSOURCE_INFO_PROCESSRow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class GROUPE_RESSOURCEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<GROUPE_RESSOURCERow> {

            /// <summary>
            /// Column fields of the group table, which is the parent end of the
            /// GROUPE_RESSOURCE_RESSOURCE relation.
            /// </summary>
            private global::System.Data.DataColumn columnCOD_GROUPE_RESSOURCE;
            private global::System.Data.DataColumn columnLIB_GROUPE_RESSOURCE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;

            /// <summary>
            /// Name, then InitClass inside BeginInit and EndInit, like every typed table here.
            /// </summary>
            public GROUPE_RESSOURCEDataTable() {
                this.TableName = "GROUPE_RESSOURCE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_GROUPE_RESSOURCEColumn {
                get { return this.columnCOD_GROUPE_RESSOURCE; }
            }
            public global::System.Data.DataColumn LIB_GROUPE_RESSOURCEColumn {
                get { return this.columnLIB_GROUPE_RESSOURCE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }

            /// <summary>
            /// Includes rows marked deleted but not yet accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public GROUPE_RESSOURCERow this[int index] {
                get { return ((GROUPE_RESSOURCERow)(this.Rows[index])); }
            }

            /// <summary>
            /// Yields every entry of Rows, deleted-but-unaccepted rows included.
            /// </summary>
            public global::System.Collections.Generic.IEnumerator<GROUPE_RESSOURCERow> GetEnumerator() {
                foreach (GROUPE_RESSOURCERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddGROUPE_RESSOURCERow(GROUPE_RESSOURCERow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Primary-key lookup by group code; returns null when absent.
            /// </summary>
            public GROUPE_RESSOURCERow FindByCOD_GROUPE_RESSOURCE(string COD_GROUPE_RESSOURCE) {
                return ((GROUPE_RESSOURCERow)(this.Rows.Find(new object[] {
                            COD_GROUPE_RESSOURCE})));
            }

            public override global::System.Data.DataTable Clone() {
                // Rebinds the clone's column fields by name.
                GROUPE_RESSOURCEDataTable cln = ((GROUPE_RESSOURCEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new GROUPE_RESSOURCEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_GROUPE_RESSOURCE = base.Columns["COD_GROUPE_RESSOURCE"];
                this.columnLIB_GROUPE_RESSOURCE = base.Columns["LIB_GROUPE_RESSOURCE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
            }

            /// <summary>
            /// Only the group code is non-null and part of the key; label, order and colour may be
            /// DBNull, so their typed getters can throw StrongTypingException.
            /// </summary>
            private void InitClass() {
                this.columnCOD_GROUPE_RESSOURCE = new global::System.Data.DataColumn("COD_GROUPE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_GROUPE_RESSOURCE);
                this.columnLIB_GROUPE_RESSOURCE = new global::System.Data.DataColumn("LIB_GROUPE_RESSOURCE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_GROUPE_RESSOURCE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_GROUPE_RESSOURCE}, true));
                this.columnCOD_GROUPE_RESSOURCE.AllowDBNull = false;
            }

            public GROUPE_RESSOURCERow NewGROUPE_RESSOURCERow() {
                return ((GROUPE_RESSOURCERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new GROUPE_RESSOURCERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(GROUPE_RESSOURCERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class UNITE_OEUVREDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<UNITE_OEUVRERow> {

            /// <summary>
            /// Column fields of the unit table; its code column is the parent key of three
            /// relations to RESSOURCE.
            /// </summary>
            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE;
            private global::System.Data.DataColumn columnLIB_UNITE_OEUVRE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;

            /// <summary>
            /// Name, then InitClass inside BeginInit and EndInit.
            /// </summary>
            public UNITE_OEUVREDataTable() {
                this.TableName = "UNITE_OEUVRE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_UNITE_OEUVREColumn {
                get { return this.columnCOD_UNITE_OEUVRE; }
            }
            public global::System.Data.DataColumn LIB_UNITE_OEUVREColumn {
                get { return this.columnLIB_UNITE_OEUVRE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }

            /// <summary>
            /// Includes rows marked deleted but not yet accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public UNITE_OEUVRERow this[int index] {
                get { return ((UNITE_OEUVRERow)(this.Rows[index])); }
            }

            /// <summary>
            /// Yields every entry of Rows, including deleted-but-unaccepted rows.
            /// </summary>
            public global::System.Collections.Generic.IEnumerator<UNITE_OEUVRERow> GetEnumerator() {
                foreach (UNITE_OEUVRERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddUNITE_OEUVRERow(UNITE_OEUVRERow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Primary-key lookup by unit code; returns null when absent.
            /// </summary>
            public UNITE_OEUVRERow FindByCOD_UNITE_OEUVRE(string COD_UNITE_OEUVRE) {
                return ((UNITE_OEUVRERow)(this.Rows.Find(new object[] {
                            COD_UNITE_OEUVRE})));
            }

            public override global::System.Data.DataTable Clone() {
                // Rebinds the clone's column fields by name.
                UNITE_OEUVREDataTable cln = ((UNITE_OEUVREDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new UNITE_OEUVREDataTable();
            }

            internal void InitVars() {
                this.columnCOD_UNITE_OEUVRE = base.Columns["COD_UNITE_OEUVRE"];
                this.columnLIB_UNITE_OEUVRE = base.Columns["LIB_UNITE_OEUVRE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
            }

            /// <summary>
            /// Only the unit code is non-null; LIB_UNITE_OEUVRE may be DBNull, which is the case
            /// where GetLibUniteOeuvre throws instead of returning empty.
            /// </summary>
            private void InitClass() {
                this.columnCOD_UNITE_OEUVRE = new global::System.Data.DataColumn("COD_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE);
                this.columnLIB_UNITE_OEUVRE = new global::System.Data.DataColumn("LIB_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_UNITE_OEUVRE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_UNITE_OEUVRE}, true));
                this.columnCOD_UNITE_OEUVRE.AllowDBNull = false;
            }

            public UNITE_OEUVRERow NewUNITE_OEUVRERow() {
                return ((UNITE_OEUVRERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new UNITE_OEUVRERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(UNITE_OEUVRERow);
            }
        }

        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        [global::System.Serializable()]
        public partial class ACTIVITEDataTable : global::System.Data.DataTable, global::System.Collections.Generic.IEnumerable<ACTIVITERow> {

            /// <summary>
            /// Column fields of the activity table, which is the parent end of the
            /// ACTIVITE_RESSOURCE relation through COD_ACTIVITE.
            /// </summary>
            private global::System.Data.DataColumn columnCOD_ACTIVITE;
            private global::System.Data.DataColumn columnLIB_ACTIVITE;
            private global::System.Data.DataColumn columnORDRE;
            private global::System.Data.DataColumn columnCOULEUR;
            private global::System.Data.DataColumn columnCOD_UNITE_OEUVRE;

            /// <summary>
            /// Name, then InitClass inside BeginInit and EndInit.
            /// </summary>
            public ACTIVITEDataTable() {
                this.TableName = "ACTIVITE";
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }

            public global::System.Data.DataColumn COD_ACTIVITEColumn {
                get { return this.columnCOD_ACTIVITE; }
            }
            public global::System.Data.DataColumn LIB_ACTIVITEColumn {
                get { return this.columnLIB_ACTIVITE; }
            }
            public global::System.Data.DataColumn ORDREColumn {
                get { return this.columnORDRE; }
            }
            public global::System.Data.DataColumn COULEURColumn {
                get { return this.columnCOULEUR; }
            }
            public global::System.Data.DataColumn COD_UNITE_OEUVREColumn {
                get { return this.columnCOD_UNITE_OEUVRE; }
            }

            /// <summary>
            /// Includes rows marked deleted but not yet accepted.
            /// </summary>
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get { return this.Rows.Count; }
            }

            public ACTIVITERow this[int index] {
                get { return ((ACTIVITERow)(this.Rows[index])); }
            }

            /// <summary>
            /// Yields every entry of Rows, including deleted-but-unaccepted rows.
            /// </summary>
            public global::System.Collections.Generic.IEnumerator<ACTIVITERow> GetEnumerator() {
                foreach (ACTIVITERow row in this.Rows) {
                    yield return row;
                }
            }

            global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            public void AddACTIVITERow(ACTIVITERow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Primary-key lookup by activity code; returns null when absent.
            /// </summary>
            public ACTIVITERow FindByCOD_ACTIVITE(string COD_ACTIVITE) {
                return ((ACTIVITERow)(this.Rows.Find(new object[] {
                            COD_ACTIVITE})));
            }

            public override global::System.Data.DataTable Clone() {
                // Rebinds the clone's column fields by name.
                ACTIVITEDataTable cln = ((ACTIVITEDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            protected override global::System.Data.DataTable CreateInstance() {
                return new ACTIVITEDataTable();
            }

            internal void InitVars() {
                this.columnCOD_ACTIVITE = base.Columns["COD_ACTIVITE"];
                this.columnLIB_ACTIVITE = base.Columns["LIB_ACTIVITE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnCOULEUR = base.Columns["COULEUR"];
                this.columnCOD_UNITE_OEUVRE = base.Columns["COD_UNITE_OEUVRE"];
            }

            /// <summary>
            /// Only the activity code is non-null and part of the key. The label and unit code may
            /// be DBNull, and ACTIVITERow offers IsNull and SetNull helpers for those two.
            /// </summary>
            private void InitClass() {
                this.columnCOD_ACTIVITE = new global::System.Data.DataColumn("COD_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_ACTIVITE);
                this.columnLIB_ACTIVITE = new global::System.Data.DataColumn("LIB_ACTIVITE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnLIB_ACTIVITE);
                this.columnORDRE = new global::System.Data.DataColumn("ORDRE", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnORDRE);
                this.columnCOULEUR = new global::System.Data.DataColumn("COULEUR", typeof(int), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOULEUR);
                this.columnCOD_UNITE_OEUVRE = new global::System.Data.DataColumn("COD_UNITE_OEUVRE", typeof(string), null, global::System.Data.MappingType.Element);
                base.Columns.Add(this.columnCOD_UNITE_OEUVRE);
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_ACTIVITE}, true));
                this.columnCOD_ACTIVITE.AllowDBNull = false;
            }

            public ACTIVITERow NewACTIVITERow() {
                return ((ACTIVITERow)(this.NewRow()));
            }

            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new ACTIVITERow(builder);
            }

            protected override global::System.Type GetRowType() {
                return typeof(ACTIVITERow);
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class RESSOURCERow : global::System.Data.DataRow {

            /// <summary>
            /// The owning table, cached once in the constructor so each property reaches its column
            /// field without a cast.
            /// </summary>
            private RESSOURCEDataTable tableRESSOURCE;

            internal RESSOURCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                // The DataRowBuilder only comes from the table's NewRowFromBuilder, so this.Table
                // is always a RESSOURCEDataTable here.
                this.tableRESSOURCE = ((RESSOURCEDataTable)(this.Table));
            }

            /// <summary>
            /// RESSOURCERow getters cast directly and do not wrap the cast, unlike the other row
            /// classes, because every RESSOURCE column refuses DBNull. A row from NewRESSOURCERow
            /// whose column has not been set still throws InvalidCastException here.
            /// </summary>
            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableRESSOURCE.COD_RESSOURCEColumn])); }
                set { this[this.tableRESSOURCE.COD_RESSOURCEColumn] = value; }
            }

            public string LIB_RESSOURCE {
                get { return ((string)(this[this.tableRESSOURCE.LIB_RESSOURCEColumn])); }
                set { this[this.tableRESSOURCE.LIB_RESSOURCEColumn] = value; }
            }

            public int ORDRE {
                get { return ((int)(this[this.tableRESSOURCE.ORDREColumn])); }
                set { this[this.tableRESSOURCE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get { return ((int)(this[this.tableRESSOURCE.COULEURColumn])); }
                set { this[this.tableRESSOURCE.COULEURColumn] = value; }
            }

            public string COD_GROUPE_RESSOURCE {
                get { return ((string)(this[this.tableRESSOURCE.COD_GROUPE_RESSOURCEColumn])); }
                set { this[this.tableRESSOURCE.COD_GROUPE_RESSOURCEColumn] = value; }
            }

            public string COD_CALENDRIER {
                get { return ((string)(this[this.tableRESSOURCE.COD_CALENDRIERColumn])); }
                set { this[this.tableRESSOURCE.COD_CALENDRIERColumn] = value; }
            }

            public string COD_UNITE_OEUVRE {
                get { return ((string)(this[this.tableRESSOURCE.COD_UNITE_OEUVREColumn])); }
                set { this[this.tableRESSOURCE.COD_UNITE_OEUVREColumn] = value; }
            }

            public string COD_ACTIVITE_DEFAUT {
                get { return ((string)(this[this.tableRESSOURCE.COD_ACTIVITE_DEFAUTColumn])); }
                set { this[this.tableRESSOURCE.COD_ACTIVITE_DEFAUTColumn] = value; }
            }

            public int DUREE_REGLAGE {
                get { return ((int)(this[this.tableRESSOURCE.DUREE_REGLAGEColumn])); }
                set { this[this.tableRESSOURCE.DUREE_REGLAGEColumn] = value; }
            }

            public int CADENCE_MOYENNE {
                get { return ((int)(this[this.tableRESSOURCE.CADENCE_MOYENNEColumn])); }
                set { this[this.tableRESSOURCE.CADENCE_MOYENNEColumn] = value; }
            }

            public string DONNEE_PARAM_1 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_1Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_1Column] = value; }
            }

            public string DONNEE_PARAM_2 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_2Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_2Column] = value; }
            }

            public string DONNEE_PARAM_3 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_3Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_3Column] = value; }
            }

            public string DONNEE_PARAM_4 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_4Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_4Column] = value; }
            }

            public string DONNEE_PARAM_5 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_5Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_5Column] = value; }
            }

            public string DONNEE_PARAM_6 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_6Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_6Column] = value; }
            }

            public string DONNEE_PARAM_7 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_7Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_7Column] = value; }
            }

            public string DONNEE_PARAM_8 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_8Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_8Column] = value; }
            }

            public string DONNEE_PARAM_9 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_9Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_9Column] = value; }
            }

            public string DONNEE_PARAM_10 {
                get { return ((string)(this[this.tableRESSOURCE.DONNEE_PARAM_10Column])); }
                set { this[this.tableRESSOURCE.DONNEE_PARAM_10Column] = value; }
            }

            public string MEMO_RESSOURCE {
                get { return ((string)(this[this.tableRESSOURCE.MEMO_RESSOURCEColumn])); }
                set { this[this.tableRESSOURCE.MEMO_RESSOURCEColumn] = value; }
            }

            public bool FLAG_CALCUL_AUTOMATIQUE {
                get { return ((bool)(this[this.tableRESSOURCE.FLAG_CALCUL_AUTOMATIQUEColumn])); }
                set { this[this.tableRESSOURCE.FLAG_CALCUL_AUTOMATIQUEColumn] = value; }
            }

            public string COD_UNITE_OEUVRE_OPE {
                get { return ((string)(this[this.tableRESSOURCE.COD_UNITE_OEUVRE_OPEColumn])); }
                set { this[this.tableRESSOURCE.COD_UNITE_OEUVRE_OPEColumn] = value; }
            }

            public string COD_UNITE_OEUVRE_CAD {
                get { return ((string)(this[this.tableRESSOURCE.COD_UNITE_OEUVRE_CADColumn])); }
                set { this[this.tableRESSOURCE.COD_UNITE_OEUVRE_CADColumn] = value; }
            }

            /// <summary>
            /// The setter takes a decimal, matching the column type, so an int needs converting
            /// before it is stored.
            /// </summary>
            public decimal POURC_GACHE_VARIABLE {
                get { return ((decimal)(this[this.tableRESSOURCE.POURC_GACHE_VARIABLEColumn])); }
                set { this[this.tableRESSOURCE.POURC_GACHE_VARIABLEColumn] = value; }
            }

            public string SUP_LIB_ACTIVITE {
                get { return ((string)(this[this.tableRESSOURCE.SUP_LIB_ACTIVITEColumn])); }
                set { this[this.tableRESSOURCE.SUP_LIB_ACTIVITEColumn] = value; }
            }

            public string SUP_LIB_GROUPE {
                get { return ((string)(this[this.tableRESSOURCE.SUP_LIB_GROUPEColumn])); }
                set { this[this.tableRESSOURCE.SUP_LIB_GROUPEColumn] = value; }
            }

            public string SUP_LIB_UNITECAD {
                get { return ((string)(this[this.tableRESSOURCE.SUP_LIB_UNITECADColumn])); }
                set { this[this.tableRESSOURCE.SUP_LIB_UNITECADColumn] = value; }
            }

            public string SUP_LIB_UNITEOPE {
                get { return ((string)(this[this.tableRESSOURCE.SUP_LIB_UNITEOPEColumn])); }
                set { this[this.tableRESSOURCE.SUP_LIB_UNITEOPEColumn] = value; }
            }

            public string SUP_LIB_UNITE {
                get { return ((string)(this[this.tableRESSOURCE.SUP_LIB_UNITEColumn])); }
                set { this[this.tableRESSOURCE.SUP_LIB_UNITEColumn] = value; }
            }

            public bool FLAG_MODE_EXPERT_CONTRAINTE_ACTIF {
                get { return ((bool)(this[this.tableRESSOURCE.FLAG_MODE_EXPERT_CONTRAINTE_ACTIFColumn])); }
                set { this[this.tableRESSOURCE.FLAG_MODE_EXPERT_CONTRAINTE_ACTIFColumn] = value; }
            }

            public int ID_METHODE_CALCUL_EXPERT_CONTRAINTE {
                get { return ((int)(this[this.tableRESSOURCE.ID_METHODE_CALCUL_EXPERT_CONTRAINTEColumn])); }
                set { this[this.tableRESSOURCE.ID_METHODE_CALCUL_EXPERT_CONTRAINTEColumn] = value; }
            }

            public string SUP_LIB_FORMULE_CONTRAINTE {
                get { return ((string)(this[this.tableRESSOURCE.SUP_LIB_FORMULE_CONTRAINTEColumn])); }
                set { this[this.tableRESSOURCE.SUP_LIB_FORMULE_CONTRAINTEColumn] = value; }
            }

            public int SUP_NB_BESOINS_AFFECTES {
                get { return ((int)(this[this.tableRESSOURCE.SUP_NB_BESOINS_AFFECTESColumn])); }
                set { this[this.tableRESSOURCE.SUP_NB_BESOINS_AFFECTESColumn] = value; }
            }

            /// <summary>
            /// Parent lookup through the named relation, keyed by COD_UNITE_OEUVRE. It returns null
            /// when no unit has that code. The setter copies the parent's key into the column, and
            /// null clears the link.
            /// </summary>
            public UNITE_OEUVRERow UNITE_OEUVRERow {
                get { return ((UNITE_OEUVRERow)(this.GetParentRow(this.Table.ParentRelations["UNITE_OEUVRE_RESSOURCE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["UNITE_OEUVRE_RESSOURCE"]); }
            }

            /// <summary>
            /// The same unit table, reached through COD_UNITE_OEUVRE_OPE and the
            /// UNITE_OEUVRE_OPE_RESSOURCE relation.
            /// </summary>
            public UNITE_OEUVRERow UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE {
                get { return ((UNITE_OEUVRERow)(this.GetParentRow(this.Table.ParentRelations["UNITE_OEUVRE_OPE_RESSOURCE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["UNITE_OEUVRE_OPE_RESSOURCE"]); }
            }

            /// <summary>
            /// The same unit table, reached through COD_UNITE_OEUVRE_CAD and the
            /// UNITE_OEUVRE_CAD_RESSOURCE relation.
            /// </summary>
            public UNITE_OEUVRERow UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE {
                get { return ((UNITE_OEUVRERow)(this.GetParentRow(this.Table.ParentRelations["UNITE_OEUVRE_CAD_RESSOURCE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["UNITE_OEUVRE_CAD_RESSOURCE"]); }
            }

            /// <summary>
            /// Group row for COD_GROUPE_RESSOURCE, or null when that code has no group row.
            /// </summary>
            public GROUPE_RESSOURCERow GROUPE_RESSOURCERow {
                get { return ((GROUPE_RESSOURCERow)(this.GetParentRow(this.Table.ParentRelations["GROUPE_RESSOURCE_RESSOURCE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["GROUPE_RESSOURCE_RESSOURCE"]); }
            }

            /// <summary>
            /// Activity row for COD_ACTIVITE_DEFAUT, or null when that code has no activity row.
            /// </summary>
            public ACTIVITERow ACTIVITERow {
                get { return ((ACTIVITERow)(this.GetParentRow(this.Table.ParentRelations["ACTIVITE_RESSOURCE"]))); }
                set { this.SetParentRow(value, this.Table.ParentRelations["ACTIVITE_RESSOURCE"]); }
            }

            public RESSOURCE_ELEMENT_TECHNIQUERow[] GetRESSOURCE_ELEMENT_TECHNIQUERows() {
                // When the table has no relation of that name, an empty array is returned instead
                // of calling GetChildRows, so callers can always iterate the result.
                if ((this.Table.ChildRelations["RESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE"] == null)) {
                    return new RESSOURCE_ELEMENT_TECHNIQUERow[0];
                }
                return ((RESSOURCE_ELEMENT_TECHNIQUERow[])(base.GetChildRows(this.Table.ChildRelations["RESSOURCE_RESSOURCE_ELEMENT_TECHNIQUE"])));
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class RESSOURCE_ELEMENT_TECHNIQUERow : global::System.Data.DataRow {

            /// <summary>
            /// Owning table, cached in the constructor for the column accessors.
            /// </summary>
            private RESSOURCE_ELEMENT_TECHNIQUEDataTable tableRESSOURCE_ELEMENT_TECHNIQUE;

            internal RESSOURCE_ELEMENT_TECHNIQUERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableRESSOURCE_ELEMENT_TECHNIQUE = ((RESSOURCE_ELEMENT_TECHNIQUEDataTable)(this.Table));
            }

            /// <summary>
            /// The code and number getters cast directly, since both columns refuse DBNull.
            /// </summary>
            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.COD_RESSOURCEColumn])); }
                set { this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.COD_RESSOURCEColumn] = value; }
            }

            public short NUM_ELEMENT_TECHNIQUE {
                get { return ((short)(this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn])); }
                set { this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn] = value; }
            }

            public bool FLAG_ACTIVE_MATRICE_TRANSITION {
                get {
                    // This column allows DBNull. The direct cast then fails with
                    // InvalidCastException, which is rethrown as StrongTypingException with the
                    // original as inner exception. This row class has no IsNull helpers, so
                    // callers check with IsNull on the column before reading. The same pattern is
                    // used by the other getters of this class.
                    try { return ((bool)(this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.FLAG_ACTIVE_MATRICE_TRANSITIONColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIVE_MATRICE_TRANSITION\' in table \'RESSOURCE_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.FLAG_ACTIVE_MATRICE_TRANSITIONColumn] = value; }
            }

            public bool FLAG_ACTIVE_DUREE_TRANSITION_FIXE {
                get {
                    try { return ((bool)(this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.FLAG_ACTIVE_DUREE_TRANSITION_FIXEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ACTIVE_DUREE_TRANSITION_FIXE\' in table \'RESSOURCE_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.FLAG_ACTIVE_DUREE_TRANSITION_FIXEColumn] = value; }
            }

            public int DUREE_TRANSITION_FIXE {
                get {
                    try { return ((int)(this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.DUREE_TRANSITION_FIXEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'DUREE_TRANSITION_FIXE\' in table \'RESSOURCE_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.DUREE_TRANSITION_FIXEColumn] = value; }
            }

            public bool FLAG_ELEMENT_TECHNIQUE_VISIBLE {
                get {
                    try { return ((bool)(this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.FLAG_ELEMENT_TECHNIQUE_VISIBLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_ELEMENT_TECHNIQUE_VISIBLE\' in table \'RESSOURCE_ELEMENT_TECHNIQUE\' is DBNull.", e); }
                }
                set { this[this.tableRESSOURCE_ELEMENT_TECHNIQUE.FLAG_ELEMENT_TECHNIQUE_VISIBLEColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class RESSOURCE_INFO_PROCESSRow : global::System.Data.DataRow {

            /// <summary>
            /// Owning table, cached in the constructor.
            /// </summary>
            private RESSOURCE_INFO_PROCESSDataTable tableRESSOURCE_INFO_PROCESS;

            internal RESSOURCE_INFO_PROCESSRow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableRESSOURCE_INFO_PROCESS = ((RESSOURCE_INFO_PROCESSDataTable)(this.Table));
            }

            public string COD_RESSOURCE {
                get { return ((string)(this[this.tableRESSOURCE_INFO_PROCESS.COD_RESSOURCEColumn])); }
                set { this[this.tableRESSOURCE_INFO_PROCESS.COD_RESSOURCEColumn] = value; }
            }

            public short NUM_INFO_PROCESS {
                get { return ((short)(this[this.tableRESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn])); }
                set { this[this.tableRESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn] = value; }
            }

            public bool FLAG_INFO_PROCESS_VISIBLE {
                get {
                    // DBNull in the flag turns into StrongTypingException; rows made by InitNewRow
                    // start with the flag set to true, so they avoid it.
                    try { return ((bool)(this[this.tableRESSOURCE_INFO_PROCESS.FLAG_INFO_PROCESS_VISIBLEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'FLAG_INFO_PROCESS_VISIBLE\' in table \'RESSOURCE_INFO_PROCESS\' is DBNull.", e); }
                }
                set { this[this.tableRESSOURCE_INFO_PROCESS.FLAG_INFO_PROCESS_VISIBLEColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class GROUPE_RESSOURCERow : global::System.Data.DataRow {

            /// <summary>
            /// Owning table, cached in the constructor.
            /// </summary>
            private GROUPE_RESSOURCEDataTable tableGROUPE_RESSOURCE;

            internal GROUPE_RESSOURCERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableGROUPE_RESSOURCE = ((GROUPE_RESSOURCEDataTable)(this.Table));
            }

            public string COD_GROUPE_RESSOURCE {
                get { return ((string)(this[this.tableGROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn])); }
                set { this[this.tableGROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn] = value; }
            }

            public string LIB_GROUPE_RESSOURCE {
                get {
                    // Label, order and colour may be DBNull in groups, so each getter turns a
                    // failed cast into StrongTypingException.
                    try { return ((string)(this[this.tableGROUPE_RESSOURCE.LIB_GROUPE_RESSOURCEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_GROUPE_RESSOURCE\' in table \'GROUPE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_RESSOURCE.LIB_GROUPE_RESSOURCEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableGROUPE_RESSOURCE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'GROUPE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_RESSOURCE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableGROUPE_RESSOURCE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'GROUPE_RESSOURCE\' is DBNull.", e); }
                }
                set { this[this.tableGROUPE_RESSOURCE.COULEURColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class UNITE_OEUVRERow : global::System.Data.DataRow {

            /// <summary>
            /// Owning table, cached in the constructor.
            /// </summary>
            private UNITE_OEUVREDataTable tableUNITE_OEUVRE;

            internal UNITE_OEUVRERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableUNITE_OEUVRE = ((UNITE_OEUVREDataTable)(this.Table));
            }

            public string COD_UNITE_OEUVRE {
                get { return ((string)(this[this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn])); }
                set { this[this.tableUNITE_OEUVRE.COD_UNITE_OEUVREColumn] = value; }
            }

            public string LIB_UNITE_OEUVRE {
                get {
                    // GetLibUniteOeuvre reads this getter, so a unit with DBNull label raises
                    // StrongTypingException there.
                    try { return ((string)(this[this.tableUNITE_OEUVRE.LIB_UNITE_OEUVREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_UNITE_OEUVRE\' in table \'UNITE_OEUVRE\' is DBNull.", e); }
                }
                set { this[this.tableUNITE_OEUVRE.LIB_UNITE_OEUVREColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableUNITE_OEUVRE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'UNITE_OEUVRE\' is DBNull.", e); }
                }
                set { this[this.tableUNITE_OEUVRE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableUNITE_OEUVRE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'UNITE_OEUVRE\' is DBNull.", e); }
                }
                set { this[this.tableUNITE_OEUVRE.COULEURColumn] = value; }
            }
        }

        /// <summary>
        ///Represents strongly named DataRow class.
        ///</summary>
        public partial class ACTIVITERow : global::System.Data.DataRow {

            /// <summary>
            /// Owning table, cached in the constructor.
            /// </summary>
            private ACTIVITEDataTable tableACTIVITE;

            internal ACTIVITERow(global::System.Data.DataRowBuilder rb) : 
                    base(rb) {
                this.tableACTIVITE = ((ACTIVITEDataTable)(this.Table));
            }

            public string COD_ACTIVITE {
                get { return ((string)(this[this.tableACTIVITE.COD_ACTIVITEColumn])); }
                set { this[this.tableACTIVITE.COD_ACTIVITEColumn] = value; }
            }

            public string LIB_ACTIVITE {
                get {
                    // DBNull labels raise StrongTypingException; IsLIB_ACTIVITENull below tests
                    // for that first.
                    try { return ((string)(this[this.tableACTIVITE.LIB_ACTIVITEColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'LIB_ACTIVITE\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.LIB_ACTIVITEColumn] = value; }
            }

            public int ORDRE {
                get {
                    try { return ((int)(this[this.tableACTIVITE.ORDREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'ORDRE\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.ORDREColumn] = value; }
            }

            public int COULEUR {
                get {
                    try { return ((int)(this[this.tableACTIVITE.COULEURColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COULEUR\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.COULEURColumn] = value; }
            }

            public string COD_UNITE_OEUVRE {
                get {
                    try { return ((string)(this[this.tableACTIVITE.COD_UNITE_OEUVREColumn])); }
                    catch (global::System.InvalidCastException e) { throw new global::System.Data.StrongTypingException("The value for column \'COD_UNITE_OEUVRE\' in table \'ACTIVITE\' is DBNull.", e); }
                }
                set { this[this.tableACTIVITE.COD_UNITE_OEUVREColumn] = value; }
            }

            /// <summary>
            /// Lets callers test for DBNull before reading LIB_ACTIVITE. The setter stores DBNull,
            /// which the column allows.
            /// </summary>
            public bool IsLIB_ACTIVITENull() { return this.IsNull(this.tableACTIVITE.LIB_ACTIVITEColumn); }
            public void SetLIB_ACTIVITENull() { this[this.tableACTIVITE.LIB_ACTIVITEColumn] = global::System.Convert.DBNull; }

            /// <summary>
            /// Same pair for the activity's unit code.
            /// </summary>
            public bool IsCOD_UNITE_OEUVRENull() { return this.IsNull(this.tableACTIVITE.COD_UNITE_OEUVREColumn); }
            public void SetCOD_UNITE_OEUVRENull() { this[this.tableACTIVITE.COD_UNITE_OEUVREColumn] = global::System.Convert.DBNull; }
        }

        /// <summary>
        /// Event args for the typed row events. They hold the row and the DataRowAction reported by
        /// the base event, and neither can change after construction.
        /// </summary>
        public class RESSOURCERowChangeEvent : global::System.EventArgs {

            private RESSOURCERow eventRow;

            private global::System.Data.DataRowAction eventAction;

            public RESSOURCERowChangeEvent(RESSOURCERow row, global::System.Data.DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public RESSOURCERow Row {
                get { return this.eventRow; }
            }

            public global::System.Data.DataRowAction Action {
                get { return this.eventAction; }
            }
        }

    }

    /// <summary>
    ///The same data set under its other name (both names are used by the code).
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dsRessource : dsRessource0 {
        /// <summary>
        /// The implicit base call runs the dsRessource0 constructor, so an instance has the same
        /// tables, constraints and relations.
        /// </summary>
        public dsRessource() {
        }
    }
}

namespace ObvaLio {

    public partial class dsRessource0 {

        public partial class RESSOURCERow {

            /// <summary>
            /// Reads a numbered parameter column by name: p_Num 3 reads DONNEE_PARAM_3. Only 1 to
            /// 10 exist; any other number makes the indexer throw ArgumentException. The string
            /// cast fails on DBNull, which a row from NewRESSOURCERow still holds until set.
            /// </summary>
            public string get_DONNEE_PARAM(int p_Num) {
                return (string)this["DONNEE_PARAM_" + p_Num.ToString()];
            }

            /// <summary>
            /// Writes the numbered parameter column named the same way. Values over 200 characters
            /// throw ArgumentException, as do numbers outside 1 to 10.
            /// </summary>
            public void set_DONNEE_PARAM(int p_Num, string p_Valeur) {
                this["DONNEE_PARAM_" + p_Num.ToString()] = p_Valeur;
            }
        }

        public partial class RESSOURCE_INFO_PROCESSDataTable {

            /// <summary>
            /// Builds, without adding, a process-info row for the given resource and process number
            /// with visibility on. The caller adds it, and a duplicate pair then throws
            /// ConstraintException.
            /// </summary>
            public RESSOURCE_INFO_PROCESSRow InitNewRow(string p_Cod_Ressource, short p_Num_Info_Process) {
                RESSOURCE_INFO_PROCESSRow NewRow = this.NewRESSOURCE_INFO_PROCESSRow();
                NewRow.COD_RESSOURCE = p_Cod_Ressource;
                NewRow.NUM_INFO_PROCESS = p_Num_Info_Process;
                NewRow.FLAG_INFO_PROCESS_VISIBLE = true;
                return NewRow;
            }
        }
    }
}
