/*
 * Holds part of a typed DataTable nested in the dsModeAffichage0 DataSet, whose rows each carry
 * one MODE_AFFICHAGE record keyed by ID_MODE_AFFICHAGE. InitVars looks each column up by name in
 * the table's Columns collection and caches it in a field. The typed column properties hand those
 * cached fields back, so InitVars must run whenever the columns change, for example after a clone.
 * Rows come in through the two Add overloads, are read through Count and the indexer, and are
 * looked up by key through FindByID_MODE_AFFICHAGE. Clone and CreateInstance let the base
 * DataTable copy the schema into a new instance of this same class.
 */
namespace ObvaLio {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsModeAffichage0 : global::System.Data.DataSet {
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class MODE_AFFICHAGEDataTable : global::System.Data.TypedTableBase<MODE_AFFICHAGERow> {
            /// <summary>
            /// Returns the column object cached by InitVars rather than searching Columns by name
            /// on each call. If InitVars found no column of that name, this property returns null.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public global::System.Data.DataColumn FLAG_NAVIGATION_COULEUR_DIFFERENTEColumn {
                get {
                    // The field is only as current as the last InitVars call, so a column swapped
                    // into Columns afterwards is not seen here.
                    return this.columnFLAG_NAVIGATION_COULEUR_DIFFERENTE;
                }
            }
            
            /// <summary>
            /// Cached column for ZONE_COULEUR_NAVIGATION. It is filled the same way as the other
            /// column properties, so it is null until InitVars has run against a table that has
            /// this column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public global::System.Data.DataColumn ZONE_COULEUR_NAVIGATIONColumn {
                get {
                    return this.columnZONE_COULEUR_NAVIGATION;
                }
            }
            
            /// <summary>
            /// Column accessor for FLAG_NAVIGATION_TEXTE_DIFFERENT. The bool passed for it in the
            /// long Add overload is stored in this column.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public global::System.Data.DataColumn FLAG_NAVIGATION_TEXTE_DIFFERENTColumn {
                get {
                    return this.columnFLAG_NAVIGATION_TEXTE_DIFFERENT;
                }
            }
            
            /// <summary>
            /// Column accessor for ZONE_TEXTE_NAVIGATION, the last value in the long Add overload's
            /// array and the last name bound in InitVars.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public global::System.Data.DataColumn ZONE_TEXTE_NAVIGATIONColumn {
                get {
                    return this.columnZONE_TEXTE_NAVIGATION;
                }
            }
            
            /// <summary>
            /// Hidden from designer property grids by Browsable(false), yet still usable in code.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            [global::System.ComponentModel.Browsable(false)]
            public int Count {
                get {
                    // Rows.Count also counts rows marked Deleted until AcceptChanges removes them.
                    // For example, with 3 rows where one was deleted and not yet accepted, this
                    // still returns 3.
                    return this.Rows.Count;
                }
            }
            
            /// <summary>
            /// Positional, typed access to a row. It is not a key lookup: index 0 is the first row
            /// in Rows, whatever its ID_MODE_AFFICHAGE is.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public MODE_AFFICHAGERow this[int index] {
                get {
                    // An index below 0 or at or past Count makes DataRowCollection throw
                    // IndexOutOfRangeException. The cast assumes every row in this table is a
                    // MODE_AFFICHAGERow. A row returned here may be in the Deleted state, and
                    // reading its fields then throws.
                    return ((MODE_AFFICHAGERow)(this.Rows[index]));
                }
            }
            
            /// <summary>
            /// The first of four typed row events, all declared with
            /// MODE_AFFICHAGERowChangeEventHandler; the shown code only declares them.
            /// </summary>
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public event MODE_AFFICHAGERowChangeEventHandler MODE_AFFICHAGERowChanging;
            
            /// <summary>
            /// Typed counterpart of the table's changed notification; subscribe here to react after
            /// a row change, going by the name.
            /// </summary>
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public event MODE_AFFICHAGERowChangeEventHandler MODE_AFFICHAGERowChanged;
            
            /// <summary>
            /// Typed event for row deletion before it takes effect, going by the name, using the
            /// same handler delegate as the other three.
            /// </summary>
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public event MODE_AFFICHAGERowChangeEventHandler MODE_AFFICHAGERowDeleting;
            
            /// <summary>
            /// Typed event for row deletion after it takes effect, going by the name.
            /// </summary>
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public event MODE_AFFICHAGERowChangeEventHandler MODE_AFFICHAGERowDeleted;
            
            /// <summary>
            /// Adds a row the caller already built, usually one taken from this table's NewRow so
            /// that it has this schema and typed class.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public void AddMODE_AFFICHAGERow(MODE_AFFICHAGERow row) {
                // Rows.Add throws ArgumentException if the row already belongs to this or another
                // table. If the table has a unique key, a duplicate ID_MODE_AFFICHAGE raises
                // ConstraintException. On success the row's state becomes Added.
                this.Rows.Add(row);
            }
            
            /// <summary>
            /// Builds and adds a row from one argument per column in a single call. Value-type
            /// arguments such as short, int, bool and DateTime cannot express DBNull, so this
            /// overload cannot leave those columns null. To store DBNull, build the row from NewRow
            /// and set fields one by one instead.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public MODE_AFFICHAGERow AddMODE_AFFICHAGERow(int ID_MODE_AFFICHAGE, string LIB_MODE_AFFICHAGE, int ORDRE, string ZONE_GROUPEMENT, string ZONE_GROUPEMENT_TRI, bool FLAG_TRI_ASC_GROUPEMENT, string ZONE_GROUPEMENT_AFFICHAGE, string ZONE_PROJECTION, string ZONE_PROJECTION_TRI, bool FLAG_TRI_ASC_PROJECTION, string ZONE_PROJECTION_AFFICHAGE, string ZONE_COULEUR_TACHE, short NUM_ECHELLE_TEMPS, short COEFF_ECHELLE_1, short COEFF_ECHELLE_2, short COEFF_ECHELLE_3, short COEFF_ECHELLE_4, short COEFF_ECHELLE_5, short RAPPORT_ZOOM_ECHELLE_2, short RAPPORT_ZOOM_ECHELLE_3, short RAPPORT_ZOOM_ECHELLE_4, short RAPPORT_ZOOM_ECHELLE_5, int COULEUR_ZONES_INACTIVITE, bool FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE, bool FLAG_ECHELLE_TEMPS_CONDENSEE, bool FLAG_AFFICHE_GRILLE, bool FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT, bool FLAG_AFFICHE_MARQUEUR_1, bool FLAG_AFFICHE_MARQUEUR_2, bool FLAG_AFFICHE_MARQUEUR_3, bool FLAG_AFFICHE_MARQUEUR_4, bool FLAG_AFFICHE_MARQUEUR_5, bool FLAG_AFFICHE_MARQUEUR_6, bool FLAG_AFFICHE_MARQUEUR_7, bool FLAG_AFFICHE_MARQUEUR_8, bool FLAG_AFFICHE_MARQUEUR_9, bool FLAG_AFFICHE_MARQUEUR_10, bool FLAG_AFFICHE_VERROU, bool FLAG_AFFICHE_JAUGE, bool FLAG_AFFICHE_ALERTE, short NUM_LIGNE_ALERTE, bool FLAG_ACTIVE_COULEUR_DEGRADEE, short NB_LIGNE_PAR_TACHE, short TAILLE_TEXTE, string ZONE_LAYER_1_A, string ZONE_LAYER_1_B, string ZONE_LAYER_1_C, string ZONE_LAYER_2_A, string ZONE_LAYER_2_B, string ZONE_LAYER_2_C, string ZONE_LAYER_3_A, string ZONE_LAYER_3_B, string ZONE_LAYER_3_C, string ZONE_LAYER_4_A, string ZONE_LAYER_4_B, string ZONE_LAYER_4_C, string ZONE_LAYER_5_A, string ZONE_LAYER_5_B, string ZONE_LAYER_5_C, bool FLAG_IMPOSE_COULEUR_LAYER_1, bool FLAG_IMPOSE_COULEUR_LAYER_3, bool FLAG_IMPOSE_COULEUR_LAYER_2, bool FLAG_IMPOSE_COULEUR_LAYER_4, bool FLAG_IMPOSE_COULEUR_LAYER_5, string ZONE_COULEUR_LAYER_1, string ZONE_COULEUR_LAYER_2, string ZONE_COULEUR_LAYER_3, string ZONE_COULEUR_LAYER_4, string ZONE_COULEUR_LAYER_5, bool FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT, System.DateTime DATE_FILTRE_TEMPOREL_AVANT, short NB_PERIODE_AVANT, short TYPE_PERIODE_AVANT, bool FLAG_ACTIVE_FILTRE_TEMPOREL_APRES, System.DateTime DATE_FILTRE_TEMPOREL_APRES, short NB_PERIODE_APRES, short TYPE_PERIODE_APRES, bool FLAG_ACTIVE_EXCLUSION_A_PLANIFIER, bool FLAG_ACTIVE_COLORATION_LIEN, bool FLAG_AFFICHE_A_PLANIFIER, short ZOOM_AFFICHAGE, short NUM_LIGNE_PRINCIPALE, bool FLAG_AFFICHE_LAYER_REGLAGE, bool FLAG_AFFICHE_TICKET_DETAIL_TACHE, bool FLAG_COULEUR_TICKET_DETAIL_TACHE, string ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE, bool FLAG_LIGNE_1_IDENTIQUE, string ZONE_LIBELLE_1_TICKET_DETAIL_TACHE, bool FLAG_IMPOSE_COULEUR_1_DETAIL_TACHE, string ZONE_COULEUR_1_TICKET_DETAIL_TACHE, bool FLAG_LIGNE_2_IDENTIQUE, string ZONE_LIBELLE_2_TICKET_DETAIL_TACHE, bool FLAG_IMPOSE_COULEUR_2_DETAIL_TACHE, string ZONE_COULEUR_2_TICKET_DETAIL_TACHE, bool FLAG_LIGNE_3_IDENTIQUE, string ZONE_LIBELLE_3_TICKET_DETAIL_TACHE, bool FLAG_IMPOSE_COULEUR_3_DETAIL_TACHE, string ZONE_COULEUR_3_TICKET_DETAIL_TACHE, bool FLAG_LIGNE_4_IDENTIQUE, string ZONE_LIBELLE_4_TICKET_DETAIL_TACHE, bool FLAG_IMPOSE_COULEUR_4_DETAIL_TACHE, string ZONE_COULEUR_4_TICKET_DETAIL_TACHE, bool FLAG_LIGNE_5_IDENTIQUE, string ZONE_LIBELLE_5_TICKET_DETAIL_TACHE, bool FLAG_IMPOSE_COULEUR_5_DETAIL_TACHE, string ZONE_COULEUR_5_TICKET_DETAIL_TACHE, bool FLAG_NAVIGATION_COULEUR_DIFFERENTE, string ZONE_COULEUR_NAVIGATION, bool FLAG_NAVIGATION_TEXTE_DIFFERENT, string ZONE_TEXTE_NAVIGATION) {
                // NewRow gives a detached row that already has this table's schema and default
                // values; it is not yet in Rows.
                MODE_AFFICHAGERow rowMODE_AFFICHAGERow = ((MODE_AFFICHAGERow)(this.NewRow()));
                // The array is positional: element i goes into the table's column i, so its order
                // must follow the column order, not the parameter names. For example,
                // FLAG_IMPOSE_COULEUR_LAYER_3 is placed before FLAG_IMPOSE_COULEUR_LAYER_2 here,
                // exactly as in the parameter list. Reordering either list without the other would
                // put values into the wrong columns.
                object[] columnValuesArray = new object[] {
                        ID_MODE_AFFICHAGE,
                        LIB_MODE_AFFICHAGE,
                        ORDRE,
                        ZONE_GROUPEMENT,
                        ZONE_GROUPEMENT_TRI,
                        FLAG_TRI_ASC_GROUPEMENT,
                        ZONE_GROUPEMENT_AFFICHAGE,
                        ZONE_PROJECTION,
                        ZONE_PROJECTION_TRI,
                        FLAG_TRI_ASC_PROJECTION,
                        ZONE_PROJECTION_AFFICHAGE,
                        ZONE_COULEUR_TACHE,
                        NUM_ECHELLE_TEMPS,
                        COEFF_ECHELLE_1,
                        COEFF_ECHELLE_2,
                        COEFF_ECHELLE_3,
                        COEFF_ECHELLE_4,
                        COEFF_ECHELLE_5,
                        RAPPORT_ZOOM_ECHELLE_2,
                        RAPPORT_ZOOM_ECHELLE_3,
                        RAPPORT_ZOOM_ECHELLE_4,
                        RAPPORT_ZOOM_ECHELLE_5,
                        COULEUR_ZONES_INACTIVITE,
                        FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE,
                        FLAG_ECHELLE_TEMPS_CONDENSEE,
                        FLAG_AFFICHE_GRILLE,
                        FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT,
                        FLAG_AFFICHE_MARQUEUR_1,
                        FLAG_AFFICHE_MARQUEUR_2,
                        FLAG_AFFICHE_MARQUEUR_3,
                        FLAG_AFFICHE_MARQUEUR_4,
                        FLAG_AFFICHE_MARQUEUR_5,
                        FLAG_AFFICHE_MARQUEUR_6,
                        FLAG_AFFICHE_MARQUEUR_7,
                        FLAG_AFFICHE_MARQUEUR_8,
                        FLAG_AFFICHE_MARQUEUR_9,
                        FLAG_AFFICHE_MARQUEUR_10,
                        FLAG_AFFICHE_VERROU,
                        FLAG_AFFICHE_JAUGE,
                        FLAG_AFFICHE_ALERTE,
                        NUM_LIGNE_ALERTE,
                        FLAG_ACTIVE_COULEUR_DEGRADEE,
                        NB_LIGNE_PAR_TACHE,
                        TAILLE_TEXTE,
                        ZONE_LAYER_1_A,
                        ZONE_LAYER_1_B,
                        ZONE_LAYER_1_C,
                        ZONE_LAYER_2_A,
                        ZONE_LAYER_2_B,
                        ZONE_LAYER_2_C,
                        ZONE_LAYER_3_A,
                        ZONE_LAYER_3_B,
                        ZONE_LAYER_3_C,
                        ZONE_LAYER_4_A,
                        ZONE_LAYER_4_B,
                        ZONE_LAYER_4_C,
                        ZONE_LAYER_5_A,
                        ZONE_LAYER_5_B,
                        ZONE_LAYER_5_C,
                        FLAG_IMPOSE_COULEUR_LAYER_1,
                        FLAG_IMPOSE_COULEUR_LAYER_3,
                        FLAG_IMPOSE_COULEUR_LAYER_2,
                        FLAG_IMPOSE_COULEUR_LAYER_4,
                        FLAG_IMPOSE_COULEUR_LAYER_5,
                        ZONE_COULEUR_LAYER_1,
                        ZONE_COULEUR_LAYER_2,
                        ZONE_COULEUR_LAYER_3,
                        ZONE_COULEUR_LAYER_4,
                        ZONE_COULEUR_LAYER_5,
                        FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT,
                        DATE_FILTRE_TEMPOREL_AVANT,
                        NB_PERIODE_AVANT,
                        TYPE_PERIODE_AVANT,
                        FLAG_ACTIVE_FILTRE_TEMPOREL_APRES,
                        DATE_FILTRE_TEMPOREL_APRES,
                        NB_PERIODE_APRES,
                        TYPE_PERIODE_APRES,
                        FLAG_ACTIVE_EXCLUSION_A_PLANIFIER,
                        FLAG_ACTIVE_COLORATION_LIEN,
                        FLAG_AFFICHE_A_PLANIFIER,
                        ZOOM_AFFICHAGE,
                        NUM_LIGNE_PRINCIPALE,
                        FLAG_AFFICHE_LAYER_REGLAGE,
                        FLAG_AFFICHE_TICKET_DETAIL_TACHE,
                        FLAG_COULEUR_TICKET_DETAIL_TACHE,
                        ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE,
                        FLAG_LIGNE_1_IDENTIQUE,
                        ZONE_LIBELLE_1_TICKET_DETAIL_TACHE,
                        FLAG_IMPOSE_COULEUR_1_DETAIL_TACHE,
                        ZONE_COULEUR_1_TICKET_DETAIL_TACHE,
                        FLAG_LIGNE_2_IDENTIQUE,
                        ZONE_LIBELLE_2_TICKET_DETAIL_TACHE,
                        FLAG_IMPOSE_COULEUR_2_DETAIL_TACHE,
                        ZONE_COULEUR_2_TICKET_DETAIL_TACHE,
                        FLAG_LIGNE_3_IDENTIQUE,
                        ZONE_LIBELLE_3_TICKET_DETAIL_TACHE,
                        FLAG_IMPOSE_COULEUR_3_DETAIL_TACHE,
                        ZONE_COULEUR_3_TICKET_DETAIL_TACHE,
                        FLAG_LIGNE_4_IDENTIQUE,
                        ZONE_LIBELLE_4_TICKET_DETAIL_TACHE,
                        FLAG_IMPOSE_COULEUR_4_DETAIL_TACHE,
                        ZONE_COULEUR_4_TICKET_DETAIL_TACHE,
                        FLAG_LIGNE_5_IDENTIQUE,
                        ZONE_LIBELLE_5_TICKET_DETAIL_TACHE,
                        FLAG_IMPOSE_COULEUR_5_DETAIL_TACHE,
                        ZONE_COULEUR_5_TICKET_DETAIL_TACHE,
                        FLAG_NAVIGATION_COULEUR_DIFFERENTE,
                        ZONE_COULEUR_NAVIGATION,
                        FLAG_NAVIGATION_TEXTE_DIFFERENT,
                        ZONE_TEXTE_NAVIGATION};
                // Setting ItemArray fills the detached row in one pass. A null element, such as a
                // null string argument, counts as no value and leaves that column with what NewRow
                // gave it. An array longer than the column count, or a value that cannot be
                // converted to its column's DataType, throws ArgumentException.
                rowMODE_AFFICHAGERow.ItemArray = columnValuesArray;
                // The row becomes part of the table only here, after all values are set. A failure
                // above therefore leaves the table without the new row. A duplicate key still
                // fails at this point.
                this.Rows.Add(rowMODE_AFFICHAGERow);
                // Returns the added row so the caller can change or inspect it without searching
                // for it. Example: adding with ID_MODE_AFFICHAGE 7 returns that row, and
                // FindByID_MODE_AFFICHAGE(7) afterwards finds the same object.
                return rowMODE_AFFICHAGERow;
            }
            
            /// <summary>
            /// Looks up a row by ID_MODE_AFFICHAGE through the table's primary key, not by scanning
            /// the rows in this method.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public MODE_AFFICHAGERow FindByID_MODE_AFFICHAGE(int ID_MODE_AFFICHAGE) {
                // Rows.Find matches the one-element key array against the primary key columns. It
                // throws MissingPrimaryKeyException if the table has no primary key, and returns
                // null when no row matches. The cast to the typed row also passes null through, so
                // callers must check for null.
                return ((MODE_AFFICHAGERow)(this.Rows.Find(new object[] {
                            ID_MODE_AFFICHAGE})));
            }
            
            /// <summary>
            /// Copies the table's schema but not its rows. The result stays a
            /// MODE_AFFICHAGEDataTable, so its typed accessors keep working.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public override global::System.Data.DataTable Clone() {
                // base.Clone creates the new object through CreateInstance below and then copies
                // the columns and constraints into it.
                MODE_AFFICHAGEDataTable cln = ((MODE_AFFICHAGEDataTable)(base.Clone()));
                // Rebinds the clone's cached column fields to the clone's own Columns collection
                // by name. Without this, the clone's typed column properties would not point at
                // its newly copied columns.
                cln.InitVars();
                // The returned clone has no rows; use Copy on the base table when the data is
                // needed too.
                return cln;
            }
            
            /// <summary>
            /// Called by the DataTable base class when it must create a table of the same kind, as
            /// in Clone, so the copy is this typed class rather than a plain DataTable.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Data.DataTable CreateInstance() {
                // Returns a fresh instance; the base class fills in the schema and Clone then
                // calls InitVars on it.
                return new MODE_AFFICHAGEDataTable();
            }
            
            /// <summary>
            /// Caches each column by looking its name up in Columns. The DataColumnCollection
            /// string indexer returns null for an unknown name, so a renamed or missing column
            /// leaves its field null instead of throwing here. It must run after the columns exist,
            /// and again whenever a table instance receives a new set of columns, as Clone does.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            internal void InitVars() {
                // Key column used by FindByID_MODE_AFFICHAGE, bound first.
                this.columnID_MODE_AFFICHAGE = base.Columns["ID_MODE_AFFICHAGE"];
                this.columnLIB_MODE_AFFICHAGE = base.Columns["LIB_MODE_AFFICHAGE"];
                this.columnORDRE = base.Columns["ORDRE"];
                this.columnZONE_GROUPEMENT = base.Columns["ZONE_GROUPEMENT"];
                this.columnZONE_GROUPEMENT_TRI = base.Columns["ZONE_GROUPEMENT_TRI"];
                this.columnFLAG_TRI_ASC_GROUPEMENT = base.Columns["FLAG_TRI_ASC_GROUPEMENT"];
                this.columnZONE_GROUPEMENT_AFFICHAGE = base.Columns["ZONE_GROUPEMENT_AFFICHAGE"];
                this.columnZONE_PROJECTION = base.Columns["ZONE_PROJECTION"];
                this.columnZONE_PROJECTION_TRI = base.Columns["ZONE_PROJECTION_TRI"];
                this.columnFLAG_TRI_ASC_PROJECTION = base.Columns["FLAG_TRI_ASC_PROJECTION"];
                this.columnZONE_PROJECTION_AFFICHAGE = base.Columns["ZONE_PROJECTION_AFFICHAGE"];
                this.columnZONE_COULEUR_TACHE = base.Columns["ZONE_COULEUR_TACHE"];
                this.columnNUM_ECHELLE_TEMPS = base.Columns["NUM_ECHELLE_TEMPS"];
                this.columnCOEFF_ECHELLE_1 = base.Columns["COEFF_ECHELLE_1"];
                this.columnCOEFF_ECHELLE_2 = base.Columns["COEFF_ECHELLE_2"];
                this.columnCOEFF_ECHELLE_3 = base.Columns["COEFF_ECHELLE_3"];
                this.columnCOEFF_ECHELLE_4 = base.Columns["COEFF_ECHELLE_4"];
                this.columnCOEFF_ECHELLE_5 = base.Columns["COEFF_ECHELLE_5"];
                this.columnRAPPORT_ZOOM_ECHELLE_2 = base.Columns["RAPPORT_ZOOM_ECHELLE_2"];
                this.columnRAPPORT_ZOOM_ECHELLE_3 = base.Columns["RAPPORT_ZOOM_ECHELLE_3"];
                this.columnRAPPORT_ZOOM_ECHELLE_4 = base.Columns["RAPPORT_ZOOM_ECHELLE_4"];
                this.columnRAPPORT_ZOOM_ECHELLE_5 = base.Columns["RAPPORT_ZOOM_ECHELLE_5"];
                // COULEUR_ZONES_INACTIVITE is bound like the others; the long Add overload passes
                // an int for it.
                this.columnCOULEUR_ZONES_INACTIVITE = base.Columns["COULEUR_ZONES_INACTIVITE"];
                this.columnFLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE = base.Columns["FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE"];
                this.columnFLAG_ECHELLE_TEMPS_CONDENSEE = base.Columns["FLAG_ECHELLE_TEMPS_CONDENSEE"];
                this.columnFLAG_AFFICHE_GRILLE = base.Columns["FLAG_AFFICHE_GRILLE"];
                this.columnFLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT = base.Columns["FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT"];
                this.columnFLAG_AFFICHE_MARQUEUR_1 = base.Columns["FLAG_AFFICHE_MARQUEUR_1"];
                this.columnFLAG_AFFICHE_MARQUEUR_2 = base.Columns["FLAG_AFFICHE_MARQUEUR_2"];
                this.columnFLAG_AFFICHE_MARQUEUR_3 = base.Columns["FLAG_AFFICHE_MARQUEUR_3"];
                this.columnFLAG_AFFICHE_MARQUEUR_4 = base.Columns["FLAG_AFFICHE_MARQUEUR_4"];
                this.columnFLAG_AFFICHE_MARQUEUR_5 = base.Columns["FLAG_AFFICHE_MARQUEUR_5"];
                this.columnFLAG_AFFICHE_MARQUEUR_6 = base.Columns["FLAG_AFFICHE_MARQUEUR_6"];
                this.columnFLAG_AFFICHE_MARQUEUR_7 = base.Columns["FLAG_AFFICHE_MARQUEUR_7"];
                this.columnFLAG_AFFICHE_MARQUEUR_8 = base.Columns["FLAG_AFFICHE_MARQUEUR_8"];
                this.columnFLAG_AFFICHE_MARQUEUR_9 = base.Columns["FLAG_AFFICHE_MARQUEUR_9"];
                this.columnFLAG_AFFICHE_MARQUEUR_10 = base.Columns["FLAG_AFFICHE_MARQUEUR_10"];
                this.columnFLAG_AFFICHE_VERROU = base.Columns["FLAG_AFFICHE_VERROU"];
                this.columnFLAG_AFFICHE_JAUGE = base.Columns["FLAG_AFFICHE_JAUGE"];
                this.columnFLAG_AFFICHE_ALERTE = base.Columns["FLAG_AFFICHE_ALERTE"];
                this.columnNUM_LIGNE_ALERTE = base.Columns["NUM_LIGNE_ALERTE"];
                this.columnFLAG_ACTIVE_COULEUR_DEGRADEE = base.Columns["FLAG_ACTIVE_COULEUR_DEGRADEE"];
                this.columnNB_LIGNE_PAR_TACHE = base.Columns["NB_LIGNE_PAR_TACHE"];
                this.columnTAILLE_TEXTE = base.Columns["TAILLE_TEXTE"];
                // Fifteen layer zone columns, three per layer from 1 to 5, each bound by its own
                // name.
                this.columnZONE_LAYER_1_A = base.Columns["ZONE_LAYER_1_A"];
                this.columnZONE_LAYER_1_B = base.Columns["ZONE_LAYER_1_B"];
                this.columnZONE_LAYER_1_C = base.Columns["ZONE_LAYER_1_C"];
                this.columnZONE_LAYER_2_A = base.Columns["ZONE_LAYER_2_A"];
                this.columnZONE_LAYER_2_B = base.Columns["ZONE_LAYER_2_B"];
                this.columnZONE_LAYER_2_C = base.Columns["ZONE_LAYER_2_C"];
                this.columnZONE_LAYER_3_A = base.Columns["ZONE_LAYER_3_A"];
                this.columnZONE_LAYER_3_B = base.Columns["ZONE_LAYER_3_B"];
                this.columnZONE_LAYER_3_C = base.Columns["ZONE_LAYER_3_C"];
                this.columnZONE_LAYER_4_A = base.Columns["ZONE_LAYER_4_A"];
                this.columnZONE_LAYER_4_B = base.Columns["ZONE_LAYER_4_B"];
                this.columnZONE_LAYER_4_C = base.Columns["ZONE_LAYER_4_C"];
                this.columnZONE_LAYER_5_A = base.Columns["ZONE_LAYER_5_A"];
                this.columnZONE_LAYER_5_B = base.Columns["ZONE_LAYER_5_B"];
                this.columnZONE_LAYER_5_C = base.Columns["ZONE_LAYER_5_C"];
                // Bound by name, so the layer-3 flag coming before the layer-2 flag here does not
                // matter. Only the Add overload's positional array depends on column order.
                this.columnFLAG_IMPOSE_COULEUR_LAYER_1 = base.Columns["FLAG_IMPOSE_COULEUR_LAYER_1"];
                this.columnFLAG_IMPOSE_COULEUR_LAYER_3 = base.Columns["FLAG_IMPOSE_COULEUR_LAYER_3"];
                this.columnFLAG_IMPOSE_COULEUR_LAYER_2 = base.Columns["FLAG_IMPOSE_COULEUR_LAYER_2"];
                this.columnFLAG_IMPOSE_COULEUR_LAYER_4 = base.Columns["FLAG_IMPOSE_COULEUR_LAYER_4"];
                this.columnFLAG_IMPOSE_COULEUR_LAYER_5 = base.Columns["FLAG_IMPOSE_COULEUR_LAYER_5"];
                // Colour zone columns for layers 1 to 5, bound in layer order.
                this.columnZONE_COULEUR_LAYER_1 = base.Columns["ZONE_COULEUR_LAYER_1"];
                this.columnZONE_COULEUR_LAYER_2 = base.Columns["ZONE_COULEUR_LAYER_2"];
                this.columnZONE_COULEUR_LAYER_3 = base.Columns["ZONE_COULEUR_LAYER_3"];
                this.columnZONE_COULEUR_LAYER_4 = base.Columns["ZONE_COULEUR_LAYER_4"];
                this.columnZONE_COULEUR_LAYER_5 = base.Columns["ZONE_COULEUR_LAYER_5"];
                // The before and after filter groups each bind a flag, a date, a period count and
                // a period type.
                this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_AVANT = base.Columns["FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT"];
                this.columnDATE_FILTRE_TEMPOREL_AVANT = base.Columns["DATE_FILTRE_TEMPOREL_AVANT"];
                this.columnNB_PERIODE_AVANT = base.Columns["NB_PERIODE_AVANT"];
                this.columnTYPE_PERIODE_AVANT = base.Columns["TYPE_PERIODE_AVANT"];
                this.columnFLAG_ACTIVE_FILTRE_TEMPOREL_APRES = base.Columns["FLAG_ACTIVE_FILTRE_TEMPOREL_APRES"];
                this.columnDATE_FILTRE_TEMPOREL_APRES = base.Columns["DATE_FILTRE_TEMPOREL_APRES"];
                this.columnNB_PERIODE_APRES = base.Columns["NB_PERIODE_APRES"];
                this.columnTYPE_PERIODE_APRES = base.Columns["TYPE_PERIODE_APRES"];
                this.columnFLAG_ACTIVE_EXCLUSION_A_PLANIFIER = base.Columns["FLAG_ACTIVE_EXCLUSION_A_PLANIFIER"];
                this.columnFLAG_ACTIVE_COLORATION_LIEN = base.Columns["FLAG_ACTIVE_COLORATION_LIEN"];
                this.columnFLAG_AFFICHE_A_PLANIFIER = base.Columns["FLAG_AFFICHE_A_PLANIFIER"];
                this.columnZOOM_AFFICHAGE = base.Columns["ZOOM_AFFICHAGE"];
                this.columnNUM_LIGNE_PRINCIPALE = base.Columns["NUM_LIGNE_PRINCIPALE"];
                this.columnFLAG_AFFICHE_LAYER_REGLAGE = base.Columns["FLAG_AFFICHE_LAYER_REGLAGE"];
                this.columnFLAG_AFFICHE_TICKET_DETAIL_TACHE = base.Columns["FLAG_AFFICHE_TICKET_DETAIL_TACHE"];
                this.columnFLAG_COULEUR_TICKET_DETAIL_TACHE = base.Columns["FLAG_COULEUR_TICKET_DETAIL_TACHE"];
                this.columnZONE_COULEUR_FOND_TICKET_DETAIL_TACHE = base.Columns["ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE"];
                // Five detail-ticket line groups follow, each binding a FLAG_LIGNE_n_IDENTIQUE
                // flag, a label zone, a colour-override flag and a colour zone.
                this.columnFLAG_LIGNE_1_IDENTIQUE = base.Columns["FLAG_LIGNE_1_IDENTIQUE"];
                this.columnZONE_LIBELLE_1_TICKET_DETAIL_TACHE = base.Columns["ZONE_LIBELLE_1_TICKET_DETAIL_TACHE"];
                this.columnFLAG_IMPOSE_COULEUR_1_DETAIL_TACHE = base.Columns["FLAG_IMPOSE_COULEUR_1_DETAIL_TACHE"];
                this.columnZONE_COULEUR_1_TICKET_DETAIL_TACHE = base.Columns["ZONE_COULEUR_1_TICKET_DETAIL_TACHE"];
                this.columnFLAG_LIGNE_2_IDENTIQUE = base.Columns["FLAG_LIGNE_2_IDENTIQUE"];
                this.columnZONE_LIBELLE_2_TICKET_DETAIL_TACHE = base.Columns["ZONE_LIBELLE_2_TICKET_DETAIL_TACHE"];
                this.columnFLAG_IMPOSE_COULEUR_2_DETAIL_TACHE = base.Columns["FLAG_IMPOSE_COULEUR_2_DETAIL_TACHE"];
                this.columnZONE_COULEUR_2_TICKET_DETAIL_TACHE = base.Columns["ZONE_COULEUR_2_TICKET_DETAIL_TACHE"];
                this.columnFLAG_LIGNE_3_IDENTIQUE = base.Columns["FLAG_LIGNE_3_IDENTIQUE"];
                this.columnZONE_LIBELLE_3_TICKET_DETAIL_TACHE = base.Columns["ZONE_LIBELLE_3_TICKET_DETAIL_TACHE"];
                this.columnFLAG_IMPOSE_COULEUR_3_DETAIL_TACHE = base.Columns["FLAG_IMPOSE_COULEUR_3_DETAIL_TACHE"];
                this.columnZONE_COULEUR_3_TICKET_DETAIL_TACHE = base.Columns["ZONE_COULEUR_3_TICKET_DETAIL_TACHE"];
                this.columnFLAG_LIGNE_4_IDENTIQUE = base.Columns["FLAG_LIGNE_4_IDENTIQUE"];
                this.columnZONE_LIBELLE_4_TICKET_DETAIL_TACHE = base.Columns["ZONE_LIBELLE_4_TICKET_DETAIL_TACHE"];
                this.columnFLAG_IMPOSE_COULEUR_4_DETAIL_TACHE = base.Columns["FLAG_IMPOSE_COULEUR_4_DETAIL_TACHE"];
                this.columnZONE_COULEUR_4_TICKET_DETAIL_TACHE = base.Columns["ZONE_COULEUR_4_TICKET_DETAIL_TACHE"];
                this.columnFLAG_LIGNE_5_IDENTIQUE = base.Columns["FLAG_LIGNE_5_IDENTIQUE"];
                this.columnZONE_LIBELLE_5_TICKET_DETAIL_TACHE = base.Columns["ZONE_LIBELLE_5_TICKET_DETAIL_TACHE"];
                this.columnFLAG_IMPOSE_COULEUR_5_DETAIL_TACHE = base.Columns["FLAG_IMPOSE_COULEUR_5_DETAIL_TACHE"];
                this.columnZONE_COULEUR_5_TICKET_DETAIL_TACHE = base.Columns["ZONE_COULEUR_5_TICKET_DETAIL_TACHE"];
                // The navigation colour flag and zone are bound here; these back the first two
                // column properties above.
                this.columnFLAG_NAVIGATION_COULEUR_DIFFERENTE = base.Columns["FLAG_NAVIGATION_COULEUR_DIFFERENTE"];
                this.columnZONE_COULEUR_NAVIGATION = base.Columns["ZONE_COULEUR_NAVIGATION"];
                this.columnFLAG_NAVIGATION_TEXTE_DIFFERENT = base.Columns["FLAG_NAVIGATION_TEXTE_DIFFERENT"];
                // Last binding; after this, every cached column field reflects the current Columns
                // collection, with null for any name that was not found.
                this.columnZONE_TEXTE_NAVIGATION = base.Columns["ZONE_TEXTE_NAVIGATION"];
            }
        }
    }
}
