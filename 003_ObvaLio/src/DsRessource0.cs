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
            /// Builds the columns in a fixed order and then applies the key, nullability, lengths
            /// and defaults. Every column is non-nullable, so a row must have all of them set
            /// before it is added.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            private void InitClass() {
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
                // The last argument makes COD_RESSOURCE the primary key. Adding a second row with
                // the same code throws a ConstraintException, and lookups by code depend on this
                // key.
                this.Constraints.Add(new global::System.Data.UniqueConstraint("Constraint1", new global::System.Data.DataColumn[] {
                                this.columnCOD_RESSOURCE}, true));
                this.columnCOD_RESSOURCE.AllowDBNull = false;
                this.columnCOD_RESSOURCE.Unique = true;
                this.columnCOD_RESSOURCE.MaxLength = 50;
                this.columnLIB_RESSOURCE.AllowDBNull = false;
                this.columnLIB_RESSOURCE.MaxLength = 200;
                this.columnORDRE.AllowDBNull = false;
                this.columnCOULEUR.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE.AllowDBNull = false;
                this.columnCOD_GROUPE_RESSOURCE.MaxLength = 50;
                this.columnCOD_CALENDRIER.AllowDBNull = false;
                // The default is a single space, not an empty string. It only applies to rows that
                // don't go through InitNewRow, which stores an empty string instead.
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
                // The default is a string of two double-quote characters, not an empty string.
                // InitNewRow replaces it with "".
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
                // The default is two single-quote characters, not an empty string. The same
                // applies to the other SUP_LIB_ columns below.
                this.columnSUP_LIB_ACTIVITE.DefaultValue = "\'\'";
                this.columnSUP_LIB_GROUPE.AllowDBNull = false;
                this.columnSUP_LIB_GROUPE.DefaultValue = "\'\'";
                this.columnSUP_LIB_UNITECAD.AllowDBNull = false;
                // This column and SUP_LIB_UNITEOPE both carry the caption "SUP_LIB_UNITE", so they
                // show the same heading wherever captions are used.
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
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public RESSOURCERow NewRESSOURCERow() {
                return ((RESSOURCERow)(this.NewRow()));
            }
            
            /// <summary>
            /// With this override NewRow builds a RESSOURCERow, so the casts in NewRESSOURCERow and
            /// InitNewRow hold.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Data.DataRow NewRowFromBuilder(global::System.Data.DataRowBuilder builder) {
                return new RESSOURCERow(builder);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Type GetRowType() {
                return typeof(RESSOURCERow);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowChanged(global::System.Data.DataRowChangeEventArgs e) {
                // The base event is raised first, then the typed event, and the typed event only
                // when it has subscribers.
                base.OnRowChanged(e);
                if ((this.RESSOURCERowChanged != null)) {
                    this.RESSOURCERowChanged(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowChanging(global::System.Data.DataRowChangeEventArgs e) {
                // Same order as in OnRowChanged: base handlers run first, then the typed event.
                base.OnRowChanging(e);
                if ((this.RESSOURCERowChanging != null)) {
                    this.RESSOURCERowChanging(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowDeleted(global::System.Data.DataRowChangeEventArgs e) {
                // Same order as in OnRowChanged: base handlers run first, then the typed event.
                base.OnRowDeleted(e);
                if ((this.RESSOURCERowDeleted != null)) {
                    this.RESSOURCERowDeleted(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override void OnRowDeleting(global::System.Data.DataRowChangeEventArgs e) {
                // Same order as in OnRowChanged: base handlers run first, then the typed event.
                base.OnRowDeleting(e);
                if ((this.RESSOURCERowDeleting != null)) {
                    this.RESSOURCERowDeleting(this, new RESSOURCERowChangeEvent(((RESSOURCERow)(e.Row)), e.Action));
                }
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public void RemoveRESSOURCERow(RESSOURCERow row) {
                // Rows.Remove takes the row out of the table without leaving it in the Deleted
                // state, so a later data adapter update sees no deletion for it.
                this.Rows.Remove(row);
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public static global::System.Xml.Schema.XmlSchemaComplexType GetTypedTableSchema(global::System.Xml.Schema.XmlSchemaSet xs) {
                // The type accepts any XSD content followed by a required diffgram element, and it
                // is bound to this dataset's namespace and the table type name.
                global::System.Xml.Schema.XmlSchemaComplexType type = new global::System.Xml.Schema.XmlSchemaComplexType();
                global::System.Xml.Schema.XmlSchemaSequence sequence = new global::System.Xml.Schema.XmlSchemaSequence();
                dsRessource0 ds = new dsRessource0();
                global::System.Xml.Schema.XmlSchemaAny any1 = new global::System.Xml.Schema.XmlSchemaAny();
                any1.Namespace = "http://www.w3.org/2001/XMLSchema";
                any1.MinOccurs = new decimal(0);
                any1.MaxOccurs = decimal.MaxValue;
                any1.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any1);
                global::System.Xml.Schema.XmlSchemaAny any2 = new global::System.Xml.Schema.XmlSchemaAny();
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1";
                any2.MinOccurs = new decimal(1);
                any2.ProcessContents = global::System.Xml.Schema.XmlSchemaContentProcessing.Lax;
                sequence.Items.Add(any2);
                global::System.Xml.Schema.XmlSchemaAttribute attribute1 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute1.Name = "namespace";
                attribute1.FixedValue = ds.Namespace;
                type.Attributes.Add(attribute1);
                global::System.Xml.Schema.XmlSchemaAttribute attribute2 = new global::System.Xml.Schema.XmlSchemaAttribute();
                attribute2.Name = "tableTypeName";
                attribute2.FixedValue = "RESSOURCEDataTable";
                type.Attributes.Add(attribute2);
                type.Particle = sequence;
                global::System.Xml.Schema.XmlSchema dsSchema = ds.GetSchemaSerializable();
                // If the schema set already holds a schema for this namespace that is
                // byte-for-byte the same, the type is returned without adding it again. Otherwise
                // the schema is added at the end.
                if (xs.Contains(dsSchema.TargetNamespace)) {
                    global::System.IO.MemoryStream s1 = new global::System.IO.MemoryStream();
                    global::System.IO.MemoryStream s2 = new global::System.IO.MemoryStream();
                    try {
                        dsSchema.Write(s1);
                        for (global::System.Collections.IEnumerator schemas = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator(); schemas.MoveNext(); ) {
                            global::System.Xml.Schema.XmlSchema schema = ((global::System.Xml.Schema.XmlSchema)(schemas.Current));
                            s2.SetLength(0);
                            schema.Write(s2);
                            // Lengths are compared first, so only schemas of equal size are
                            // compared byte by byte.
                            if ((s1.Length == s2.Length)) {
                                s1.Position = 0;
                                s2.Position = 0;
                                // The loop body is empty because the condition reads from both
                                // streams. The loop stops at the first differing byte or at the
                                // end of s1.
                                for (; ((s1.Position != s1.Length) 
                                            && (s1.ReadByte() == s2.ReadByte())); ) {
                                    ;
                                }
                                // Reaching the end of s1 means every byte matched.
                                if ((s1.Position == s1.Length)) {
                                    return type;
                                }
                            }
                        }
                    }
                    finally {
                        if ((s1 != null)) {
                            s1.Close();
                        }
                        if ((s2 != null)) {
                            s2.Close();
                        }
                    }
                }
                xs.Add(dsSchema);
                return type;
            }
            
            /// <summary>
            /// The LinkDemand requires the immediate caller to hold the SerializationFormatter
            /// permission.
            /// </summary>
            [global::System.Security.Permissions.SecurityPermissionAttribute(global::System.Security.Permissions.SecurityAction.LinkDemand, Flags=global::System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)]
            public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) {
                base.GetObjectData(info, context);
            }
            
            /// <summary>
            ///Remplit un row ressource. Unique point de création des ressources ! 
            ///</summary>
            public RESSOURCERow InitNewRow(string p_Cod_Ressource) {
                // Every column is non-nullable, and several have no default value. Each one is
                // therefore set here before the row is returned; removing an assignment makes the
                // later Rows.Add fail for that column. The values set here replace the column
                // defaults, for example the single space on COD_CALENDRIER.
                RESSOURCERow NewRow = ((RESSOURCERow)(this.NewRow()));
                NewRow.COD_RESSOURCE = p_Cod_Ressource;
                NewRow.LIB_RESSOURCE = string.Empty;
                NewRow.COD_GROUPE_RESSOURCE = string.Empty;
                NewRow.COULEUR = -1;
                // Only current rows count, so deleted rows don't block the start at 1. Example:
                // existing orders 1, 4 and 7 give 8. The new row is not added to the table here,
                // so two calls before either row is added get the same ORDRE. The caller must add
                // the returned row itself.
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
                // Select returns a separate array, so rows can be removed while looping without
                // changing the collection being enumerated. Every current row is removed.
                foreach (RESSOURCERow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows)) {
                    this.Rows.Remove(row);
                }
            }
            
            /// <summary>
            ///Si il existe au moins une ligne avec ces clés.
            ///</summary>
            public bool ExistsCode(short p_Num_Ressource, string p_Cod_Ressource)
            {
                // Only the code is checked, through the primary-key lookup.
                RESSOURCERow row = this.FindByCOD_RESSOURCE(p_Cod_Ressource) ;
                return (row != null);
            }
            
            /// <summary>
            ///Si il existe au moins une ligne avec ce libelle.
            ///</summary>
            public bool ExistsLibelle(string p_Lib_Ressource, string p_Cod_Ressource_Exclu = "")
            {
                string cond = LIB_RESSOURCEColumn.ColumnName + "=" + CalreVo.Kernel.SqlTools.PrepareString(p_Lib_Ressource, true) ;
                
                // The exclusion only applies when a code is given. A rename can pass the
                // resource's own code so that its current label doesn't count as a clash. Passing
                // null here throws a NullReferenceException.
                if (p_Cod_Ressource_Exclu.Length > 0)
                    cond = cond + " AND " + COD_RESSOURCEColumn.ColumnName + "<>" + CalreVo.Kernel.SqlTools.PrepareString(p_Cod_Ressource_Exclu, true) ;
                
                // String comparison in the filter follows the table's CaseSensitive setting.
                return (this.Select(cond, "", System.Data.DataViewRowState.CurrentRows).Length != 0);
            }
            
            /// <summary>
            /// retourne la ressource ayant ce libellé. null si inconnue.
            ///</summary>
            public RESSOURCERow FindByLibelle(string p_Lib_Ressource)
            {
                // LIB_RESSOURCE has no unique constraint, so when several resources share a label
                // only the first match is returned.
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
                // An unknown code gives "", not null.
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


                row = this.FindByCOD_RESSOURCE(p_Cod_Ressource) ;
                if (row != null)
                {
                    // The match is on the exact column name, with case taken into account. An
                    // unknown name, an unknown resource or a missing work-unit row all give an
                    // empty string.
                    switch (p_Colonne_Unite_Oeuvre)
                    {
                        case "COD_UNITE_OEUVRE":
                            rowUnite = row.UNITE_OEUVRERow;
                            if (rowUnite != null)
                            {
                                return rowUnite.LIB_UNITE_OEUVRE;

                            }
                            else
                            {
                                return string.Empty;

                            }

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
                // An unknown column and an unknown resource both return "", so the caller cannot
                // tell them apart from a string column that really holds "".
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
                // ORDRE is not unique, so only the first resource with this order is returned.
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
                // Returns null rather than an empty array when no resource uses the calendar, so
                // callers must test for null. GetNewCodeCalendrier relies on this.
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
                // An unknown code gives "", not null.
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
                int i = 0;
                do
                {
                    // Candidates are tried from CA1 upward, and the first code that no resource in
                    // this table uses is returned. Example: if CA1 and CA2 are used, CA3 is
                    // returned.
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
                // Compute returns DBNull when there are no rows, which gives 1. Example: a highest
                // order of 12 gives 13. The result is not reserved, so two calls made before a row
                // is added return the same value.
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
                System.Data.DataView dv = new System.Data.DataView();
                dv.Table = this;
                // Orders are renumbered 1..n following the sort on the code, and earlier orders
                // are overwritten. Example: codes B, A and C with orders 5, 9 and 2 become A=1,
                // B=2, C=3. Writing ORDRE during the loop leaves the view's order unchanged
                // because the view is sorted on the code.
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
                // Code columns hold at most 50 characters, so the code is cut to 45 to leave 5 for
                // "_" and the number. Example: a 60-character code becomes 45 characters, and "_2"
                // brings it to 47. A suffix of 10000 or more takes 6 characters and would pass the
                // limit once the result is stored in a row.
                if (p_Code.Length > 45)
                    cod = p_Code.Substring(0, 45);
                else
                    cod = p_Code;

                // Labels hold at most 200 characters, so the label is cut to 195 to leave room for
                // the same suffix as the code.
                if (p_Lib.Length > (200 - 5))
                    lib = p_Lib.Substring(0, (200 - 5));
                else
                    lib = p_Lib;

                // Numbering starts at 2, so the first candidate is "_2". Code and label always get
                // the same number, and the loop moves on until both are unused. Example: if
                // PRESSE_2 exists, "PRESSE"/"Presse" gives PRESSE_3/Presse_3. The loop ends
                // because the table has a finite number of rows.
                iNum = 1;
                do
                {
                    iNum = iNum + 1;
                    p_Code = cod + "_" + iNum.ToString();
                    p_Lib = lib + "_" + iNum.ToString();
                    row = this.FindByCOD_RESSOURCE(p_Code);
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
                // InitClass runs between BeginInit and EndInit, so the column setup is done as one
                // initialisation.
                this.BeginInit();
                this.InitClass();
                this.EndInit();
            }
        }
    }
}

#pragma warning restore 1591
