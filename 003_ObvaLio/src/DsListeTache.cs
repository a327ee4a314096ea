/*
 * Extends a typed DataSet whose TACHE table holds one row per task, keyed by ID_TACHE, with links
 * to parent UNITE_OEUVRE and ACTIVITE rows. AddTACHERow turns a long argument list into one
 * positional value array and appends it. FindByID_TACHE looks rows up by key. Clone,
 * CreateInstance and InitVars together make sure a copied table is again a TACHEDataTable whose
 * cached column fields point at its own columns. The constructor names the table and runs its
 * setup between BeginInit and EndInit, so the column fields are only ready once that setup has
 * bound them.
 */
namespace ObvaLio {
    
    
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsListeTache : global::System.Data.DataSet {
        /// <summary>
        ///Represents the strongly named DataTable class.
        ///</summary>
        public partial class TACHEDataTable : global::System.Data.TypedTableBase<TACHERow> {

            /// <summary>
            /// Builds and appends a row in one call. Every column gets a parameter except
            /// ID_UNITE_OEUVRE, ID_ACTIVITE and CLE1 to CLE5. The two link columns are filled from
            /// the parent rows passed in. The five CLE columns are never set by this method.
            /// </summary>
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public TACHERow AddTACHERow(int ID_TACHE, string ID_TACHE_ERP, string LIB_TACHE, System.DateTime DATE_DEBUT_TACHE, System.DateTime DATE_FIN_TACHE, int DUREE_REGLAGE, int DUREE_REGLAGE_REALISEE, int DUREE_TACHE, int DUREE_TACHE_REALISEE, int DUREE_TACHE_MAJOREE, int DUREE_ARRETS, int QUANTITE, int QUANTITE_REALISEE, int CADENCE, int CADENCE_REALISEE, short DEGRE_AVANCEMENT, UNITE_OEUVRERow parentUNITE_OEUVRERowByTACHE_UNITE_OEUVRE, ACTIVITERow parentACTIVITERowByTACHE_ACTIVITE, bool TACHE_A_PLANIFIER, bool TACHE_VERROUILLEE, System.DateTime DATE_DEBUT_PLUS_TOT_SAISIE, System.DateTime DATE_DEBUT_PLUS_TOT_MARQUEURS, System.DateTime DATE_DEBUT_PLUS_TOT_CALCULEE, System.DateTime DATE_DEBUT_PLUS_TOT_REELLE, System.DateTime DATE_FIN_PLUS_TARD_SAISIE, System.DateTime DATE_FIN_PLUS_TARD_CALCULEE, System.DateTime DATE_FIN_AU_PLUS_TARD_REELLE, short NUM_ALERTE_TACHE, short NUM_ALERTE_CYCLE, short NUM_ALERTE_MARQUEURS, short NUM_ALERTE_MANUELLE, string LIB_ALERTE_MANUELLE, string LIB_ALERTE_COMMENTAIRE, string COD_ENTITE_1, string COD_ENTITE_2, string COD_ENTITE_3, string COD_ENTITE_4, string COD_ENTITE_5, string COD_GROUPE_RESSOURCE_1, string COD_RESSOURCE_1, string COD_GROUPE_RESSOURCE_2, string COD_RESSOURCE_2, string COD_GROUPE_RESSOURCE_3, string COD_RESSOURCE_3, string COD_GROUPE_RESSOURCE_4, string COD_RESSOURCE_4, string COD_GROUPE_RESSOURCE_5, string COD_RESSOURCE_5, string COD_ELEMENT_TECHNIQUE_1, string COD_ELEMENT_TECHNIQUE_2, string COD_ELEMENT_TECHNIQUE_3, string COD_ELEMENT_TECHNIQUE_4, string COD_ELEMENT_TECHNIQUE_5, string DONNEE_PARAM_1, string DONNEE_PARAM_2, string DONNEE_PARAM_3, string DONNEE_PARAM_4, string DONNEE_PARAM_5, string DONNEE_PARAM_6, string DONNEE_PARAM_7, string DONNEE_PARAM_8, string DONNEE_PARAM_9, string DONNEE_PARAM_10, string MEMO_TACHE, bool FLAG_TACHE_COMMENCEE, bool FLAG_TACHE_TERMINEE) {
                // NewRow gives a detached row that already carries the table's schema; it only
                // becomes part of the table at Rows.Add below.
                TACHERow rowTACHERow = ((TACHERow)(this.NewRow()));
                // Values are matched to columns by position only, so this order must follow the
                // column order exactly. Index 16 is ID_UNITE_OEUVRE, 17 is ID_ACTIVITE, 63 is
                // MEMO_TACHE, 64 to 68 are CLE1 to CLE5, and 69 and 70 are the two flags, for 71
                // values in all. Inserting a column without updating this array shifts every later
                // value into the wrong column.
                object[] columnValuesArray = new object[] {
                        ID_TACHE,
                        ID_TACHE_ERP,
                        LIB_TACHE,
                        DATE_DEBUT_TACHE,
                        DATE_FIN_TACHE,
                        DUREE_REGLAGE,
                        DUREE_REGLAGE_REALISEE,
                        DUREE_TACHE,
                        DUREE_TACHE_REALISEE,
                        DUREE_TACHE_MAJOREE,
                        DUREE_ARRETS,
                        QUANTITE,
                        QUANTITE_REALISEE,
                        CADENCE,
                        CADENCE_REALISEE,
                        DEGRE_AVANCEMENT,
                        null,
                        null,
                        TACHE_A_PLANIFIER,
                        TACHE_VERROUILLEE,
                        DATE_DEBUT_PLUS_TOT_SAISIE,
                        DATE_DEBUT_PLUS_TOT_MARQUEURS,
                        DATE_DEBUT_PLUS_TOT_CALCULEE,
                        DATE_DEBUT_PLUS_TOT_REELLE,
                        DATE_FIN_PLUS_TARD_SAISIE,
                        DATE_FIN_PLUS_TARD_CALCULEE,
                        DATE_FIN_AU_PLUS_TARD_REELLE,
                        NUM_ALERTE_TACHE,
                        NUM_ALERTE_CYCLE,
                        NUM_ALERTE_MARQUEURS,
                        NUM_ALERTE_MANUELLE,
                        LIB_ALERTE_MANUELLE,
                        LIB_ALERTE_COMMENTAIRE,
                        COD_ENTITE_1,
                        COD_ENTITE_2,
                        COD_ENTITE_3,
                        COD_ENTITE_4,
                        COD_ENTITE_5,
                        COD_GROUPE_RESSOURCE_1,
                        COD_RESSOURCE_1,
                        COD_GROUPE_RESSOURCE_2,
                        COD_RESSOURCE_2,
                        COD_GROUPE_RESSOURCE_3,
                        COD_RESSOURCE_3,
                        COD_GROUPE_RESSOURCE_4,
                        COD_RESSOURCE_4,
                        COD_GROUPE_RESSOURCE_5,
                        COD_RESSOURCE_5,
                        COD_ELEMENT_TECHNIQUE_1,
                        COD_ELEMENT_TECHNIQUE_2,
                        COD_ELEMENT_TECHNIQUE_3,
                        COD_ELEMENT_TECHNIQUE_4,
                        COD_ELEMENT_TECHNIQUE_5,
                        DONNEE_PARAM_1,
                        DONNEE_PARAM_2,
                        DONNEE_PARAM_3,
                        DONNEE_PARAM_4,
                        DONNEE_PARAM_5,
                        DONNEE_PARAM_6,
                        DONNEE_PARAM_7,
                        DONNEE_PARAM_8,
                        DONNEE_PARAM_9,
                        DONNEE_PARAM_10,
                        MEMO_TACHE,
                        null,
                        null,
                        null,
                        null,
                        null,
                        FLAG_TACHE_COMMENCEE,
                        FLAG_TACHE_TERMINEE};
                // The link column takes the parent's value in its column 0, not the row object.
                // When no parent row is passed, slot 16 keeps its null placeholder.
                if ((parentUNITE_OEUVRERowByTACHE_UNITE_OEUVRE != null)) {
                    columnValuesArray[16] = parentUNITE_OEUVRERowByTACHE_UNITE_OEUVRE[0];
                }
                // Same rule for the activity link in slot 17. For example, a parent ACTIVITE row
                // whose first column holds 42 puts 42 into ID_ACTIVITE.
                if ((parentACTIVITERowByTACHE_ACTIVITE != null)) {
                    columnValuesArray[17] = parentACTIVITERowByTACHE_ACTIVITE[0];
                }
                // Assigning ItemArray converts each value to its column's type and throws if a
                // value cannot be converted. The exception happens before the row is added, so a
                // failure here leaves the table unchanged.
                rowTACHERow.ItemArray = columnValuesArray;
                // Adding runs the table's constraints. A key or parent link that breaks one throws
                // here, and the row is not added.
                this.Rows.Add(rowTACHERow);
                return rowTACHERow;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public TACHERow FindByID_TACHE(int ID_TACHE) {
                // Rows.Find searches on the table's primary key, so this single value only works
                // when the key is one column. It returns null when no row matches. It throws
                // MissingPrimaryKeyException if the table has no primary key.
                return ((TACHERow)(this.Rows.Find(new object[] {
                            ID_TACHE})));
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public override global::System.Data.DataTable Clone() {
                // The base clone copies the schema but not the rows. It builds the copy through
                // CreateInstance, which is why the cast to TACHEDataTable holds.
                TACHEDataTable cln = ((TACHEDataTable)(base.Clone()));
                // The cloned table's column fields still point at nothing of its own, so they are
                // rebound here. Without this step, the typed column properties of the copy would
                // not refer to the copy's columns.
                cln.InitVars();
                return cln;
            }
            
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            protected override global::System.Data.DataTable CreateInstance() {
                // Overriding this makes the framework's copying paths build a TACHEDataTable
                // rather than a plain DataTable.
                return new TACHEDataTable();
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            internal void InitVars() {
                this.columnID_TACHE = base.Columns["ID_TACHE"];
                this.columnID_TACHE_ERP = base.Columns["ID_TACHE_ERP"];
                this.columnLIB_TACHE = base.Columns["LIB_TACHE"];
                this.columnDATE_DEBUT_TACHE = base.Columns["DATE_DEBUT_TACHE"];
                this.columnDATE_FIN_TACHE = base.Columns["DATE_FIN_TACHE"];
                this.columnDUREE_REGLAGE = base.Columns["DUREE_REGLAGE"];
                this.columnDUREE_REGLAGE_REALISEE = base.Columns["DUREE_REGLAGE_REALISEE"];
                this.columnDUREE_TACHE = base.Columns["DUREE_TACHE"];
                this.columnDUREE_TACHE_REALISEE = base.Columns["DUREE_TACHE_REALISEE"];
                this.columnDUREE_TACHE_MAJOREE = base.Columns["DUREE_TACHE_MAJOREE"];
                this.columnDUREE_ARRETS = base.Columns["DUREE_ARRETS"];
                this.columnQUANTITE = base.Columns["QUANTITE"];
                this.columnQUANTITE_REALISEE = base.Columns["QUANTITE_REALISEE"];
                this.columnCADENCE = base.Columns["CADENCE"];
                this.columnCADENCE_REALISEE = base.Columns["CADENCE_REALISEE"];
                this.columnDEGRE_AVANCEMENT = base.Columns["DEGRE_AVANCEMENT"];
                this.columnID_UNITE_OEUVRE = base.Columns["ID_UNITE_OEUVRE"];
                this.columnID_ACTIVITE = base.Columns["ID_ACTIVITE"];
                this.columnTACHE_A_PLANIFIER = base.Columns["TACHE_A_PLANIFIER"];
                this.columnTACHE_VERROUILLEE = base.Columns["TACHE_VERROUILLEE"];
                this.columnDATE_DEBUT_PLUS_TOT_SAISIE = base.Columns["DATE_DEBUT_PLUS_TOT_SAISIE"];
                this.columnDATE_DEBUT_PLUS_TOT_MARQUEURS = base.Columns["DATE_DEBUT_PLUS_TOT_MARQUEURS"];
                this.columnDATE_DEBUT_PLUS_TOT_CALCULEE = base.Columns["DATE_DEBUT_PLUS_TOT_CALCULEE"];
                this.columnDATE_DEBUT_PLUS_TOT_REELLE = base.Columns["DATE_DEBUT_PLUS_TOT_REELLE"];
                this.columnDATE_FIN_PLUS_TARD_SAISIE = base.Columns["DATE_FIN_PLUS_TARD_SAISIE"];
                this.columnDATE_FIN_PLUS_TARD_CALCULEE = base.Columns["DATE_FIN_PLUS_TARD_CALCULEE"];
                this.columnDATE_FIN_AU_PLUS_TARD_REELLE = base.Columns["DATE_FIN_AU_PLUS_TARD_REELLE"];
                this.columnNUM_ALERTE_TACHE = base.Columns["NUM_ALERTE_TACHE"];
                this.columnNUM_ALERTE_CYCLE = base.Columns["NUM_ALERTE_CYCLE"];
                this.columnNUM_ALERTE_MARQUEURS = base.Columns["NUM_ALERTE_MARQUEURS"];
                this.columnNUM_ALERTE_MANUELLE = base.Columns["NUM_ALERTE_MANUELLE"];
                this.columnLIB_ALERTE_MANUELLE = base.Columns["LIB_ALERTE_MANUELLE"];
                this.columnLIB_ALERTE_COMMENTAIRE = base.Columns["LIB_ALERTE_COMMENTAIRE"];
                this.columnCOD_ENTITE_1 = base.Columns["COD_ENTITE_1"];
                this.columnCOD_ENTITE_2 = base.Columns["COD_ENTITE_2"];
                this.columnCOD_ENTITE_3 = base.Columns["COD_ENTITE_3"];
                this.columnCOD_ENTITE_4 = base.Columns["COD_ENTITE_4"];
                this.columnCOD_ENTITE_5 = base.Columns["COD_ENTITE_5"];
                this.columnCOD_GROUPE_RESSOURCE_1 = base.Columns["COD_GROUPE_RESSOURCE_1"];
                this.columnCOD_RESSOURCE_1 = base.Columns["COD_RESSOURCE_1"];
                this.columnCOD_GROUPE_RESSOURCE_2 = base.Columns["COD_GROUPE_RESSOURCE_2"];
                this.columnCOD_RESSOURCE_2 = base.Columns["COD_RESSOURCE_2"];
                this.columnCOD_GROUPE_RESSOURCE_3 = base.Columns["COD_GROUPE_RESSOURCE_3"];
                this.columnCOD_RESSOURCE_3 = base.Columns["COD_RESSOURCE_3"];
                this.columnCOD_GROUPE_RESSOURCE_4 = base.Columns["COD_GROUPE_RESSOURCE_4"];
                this.columnCOD_RESSOURCE_4 = base.Columns["COD_RESSOURCE_4"];
                this.columnCOD_GROUPE_RESSOURCE_5 = base.Columns["COD_GROUPE_RESSOURCE_5"];
                this.columnCOD_RESSOURCE_5 = base.Columns["COD_RESSOURCE_5"];
                this.columnCOD_ELEMENT_TECHNIQUE_1 = base.Columns["COD_ELEMENT_TECHNIQUE_1"];
                this.columnCOD_ELEMENT_TECHNIQUE_2 = base.Columns["COD_ELEMENT_TECHNIQUE_2"];
                this.columnCOD_ELEMENT_TECHNIQUE_3 = base.Columns["COD_ELEMENT_TECHNIQUE_3"];
                this.columnCOD_ELEMENT_TECHNIQUE_4 = base.Columns["COD_ELEMENT_TECHNIQUE_4"];
                this.columnCOD_ELEMENT_TECHNIQUE_5 = base.Columns["COD_ELEMENT_TECHNIQUE_5"];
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
                this.columnMEMO_TACHE = base.Columns["MEMO_TACHE"];
                // CLE1 to CLE5 are bound here like the others, even though AddTACHERow only ever
                // puts null in them.
                this.columnCLE1 = base.Columns["CLE1"];
                this.columnCLE2 = base.Columns["CLE2"];
                this.columnCLE3 = base.Columns["CLE3"];
                this.columnCLE4 = base.Columns["CLE4"];
                this.columnCLE5 = base.Columns["CLE5"];
                this.columnFLAG_TACHE_COMMENCEE = base.Columns["FLAG_TACHE_COMMENCEE"];
                this.columnFLAG_TACHE_TERMINEE = base.Columns["FLAG_TACHE_TERMINEE"];
            }
        }
    }
}

namespace ObvaLio {

    public partial class dsListeTache {

        public partial class TACHEDataTable {

            public TACHEDataTable() {
                // The name is set before setup runs, so that the steps below work on a table
                // already called TACHE.
                this.TableName = "TACHE";
                // BeginInit and EndInit bracket the setup so the table defers completing its
                // initialization until every step below has run.
                this.BeginInit();
                this.InitClass();
                // Runs after InitClass, so any column that the expressions use already exists when
                // they are attached.
                this.InitExpressions();
                this.EndInit();
            }
        }
    }
}
