/*
 * Zone-handling helpers for the MODE_AFFICHAGE rows of the typed dataset, plus the row-change
 * event types. Each row holds a fixed set of string columns that name zones: three grouping
 * columns, three projection columns, one task colour column, fifteen layer columns (layers 1 to 5,
 * positions A to C) and five layer colour columns. The row methods check whether a zone is used,
 * report which groups use it, rename it in place, or collect the distinct zones. The table methods
 * run the row checks and renames over every current row, and build a detached row with its
 * required columns filled and the next ORDRE value.
 */
namespace ObvaLio
{
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("dsModeAffichage0")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    public partial class dsModeAffichage0 : global::System.Data.DataSet
    {
        #region Evenements
        /// <summary>
        /// Handler signature for row-change notifications; the argument carries the affected row
        /// and the action applied to it.
        /// </summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
        public delegate void MODE_AFFICHAGERowChangeEventHandler(object sender, MODE_AFFICHAGERowChangeEvent e);

        /// <summary>
        /// Event arguments for a row change: the row and its DataRowAction are set once in the
        /// constructor and only exposed read-only afterwards.
        /// </summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
        public class MODE_AFFICHAGERowChangeEvent : global::System.EventArgs
        {

            /// <summary>
            /// Row that changed, returned as is by Row.
            /// </summary>
            private MODE_AFFICHAGERow eventRow;

            /// <summary>
            /// What happened to the row (add, change, delete, and so on), returned by Action.
            /// </summary>
            private global::System.Data.DataRowAction eventAction;

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public MODE_AFFICHAGERowChangeEvent(MODE_AFFICHAGERow row, global::System.Data.DataRowAction action)
            {
                eventRow = row;
                eventAction = action;
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public MODE_AFFICHAGERow Row
            {
                get
                {
                    return eventRow;
                }
            }

            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "17.0.0.0")]
            public global::System.Data.DataRowAction Action
            {
                get
                {
                    return eventAction;
                }
            }
        }
        #endregion

        public partial class MODE_AFFICHAGERow : global::System.Data.DataRow
        {
            /// <summary>
            /// Returns true when p_Zone equals any of the 27 zone columns. Every side goes through
            /// ?? "", so a null argument and an empty string are treated the same. ZoneExists(null)
            /// or ZoneExists("") is therefore true as soon as any one column is null or empty. The
            /// comparison is the ordinal, case-sensitive string ==, so "Zone" does not match
            /// "ZONE". Example: with ZONE_LAYER_2_B = "X", ZoneExists("X") is true and
            /// ZoneExists("x") is false.
            /// </summary>
            public bool ZoneExists( string p_Zone )
            {
                // Starts false and flips only if one of the comparisons below matches; there is no
                // early exit.
                bool bRet = false;

                if ( ( ZONE_GROUPEMENT ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_GROUPEMENT_AFFICHAGE ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_GROUPEMENT_TRI ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_PROJECTION ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_PROJECTION_AFFICHAGE ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_PROJECTION_TRI ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_TACHE ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_1_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_2_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_3_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_4_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_5_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_1_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_2_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_3_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_4_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_5_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_1_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_2_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_3_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_4_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_5_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_1 ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_2 ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_3 ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_4 ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_5 ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    bRet = true;
                }

                return bRet;
            }

            /// <summary>
            /// Reports which groups of columns use p_Zone, as a list of group labels in fixed
            /// order. Each label is added at most once, however many columns in its group match.
            /// The list is empty when nothing matches. Null and empty compare equal here, as in
            /// ZoneExists.
            /// </summary>
            public System.Collections.Generic.List<string> Get_ZoneExists_List( string p_Zone )
            {
                System.Collections.Generic.List<string> list = new System.Collections.Generic.List<string>();

                // The three grouping columns and the three projection columns are tested together
                // and all report the single label ZONE_PROJECTION.
                if ( ( ZONE_GROUPEMENT ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_GROUPEMENT_AFFICHAGE ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_GROUPEMENT_TRI ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_PROJECTION ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_PROJECTION_AFFICHAGE ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_PROJECTION_TRI ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    // Example: zone "X" in ZONE_GROUPEMENT_TRI and ZONE_COULEUR_LAYER_3 yields
                    // ["ZONE_PROJECTION", "ZONE_LAYER_3"].
                    list.Add( "ZONE_PROJECTION" );
                }

                if ( ( ZONE_COULEUR_TACHE ?? "" ) == ( p_Zone ?? "" ) )
                {
                    list.Add( "ZONE_COULEUR_TACHE" );
                }

                // For layers 1 to 5, the A, B and C columns and the layer's colour column together
                // decide that layer's label.
                if ( ( ZONE_LAYER_1_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_1_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_1_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_1 ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    list.Add( "ZONE_LAYER_1" );
                }

                if ( ( ZONE_LAYER_2_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_2_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_2_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_2 ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    list.Add( "ZONE_LAYER_2" );
                }

                if ( ( ZONE_LAYER_3_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_3_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_3_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_3 ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    list.Add( "ZONE_LAYER_3" );
                }

                if ( ( ZONE_LAYER_4_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_4_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_4_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_4 ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    list.Add( "ZONE_LAYER_4" );
                }

                if ( ( ZONE_LAYER_5_A ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_5_B ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_LAYER_5_C ?? "" ) == ( p_Zone ?? "" )
                    || ( ZONE_COULEUR_LAYER_5 ?? "" ) == ( p_Zone ?? "" )
                    )
                {
                    list.Add( "ZONE_LAYER_5" );
                }

                return list;
            }


            /// <summary>
            /// Replaces p_ZoneSource by p_ZoneDest in every zone column that holds it. Each of the
            /// 27 columns is tested and assigned on its own, so several columns can change in one
            /// call and the order of the tests does not affect the result. Because null and empty
            /// compare equal, a null or empty source writes p_ZoneDest into every column that is
            /// currently null or empty. The method returns true whatever happened, even when no
            /// column matched.
            /// </summary>
            public bool MoveAllZone( string p_ZoneSource, string p_ZoneDest )
            {
                // Each test compares against the source, never the destination, so a column that
                // has just been rewritten is not matched again later in the method.
                if ( ( ZONE_GROUPEMENT ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_GROUPEMENT = p_ZoneDest;
                }

                if ( ( ZONE_GROUPEMENT_AFFICHAGE ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_GROUPEMENT_AFFICHAGE = p_ZoneDest;
                }

                if ( ( ZONE_PROJECTION_AFFICHAGE ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_PROJECTION_AFFICHAGE = p_ZoneDest;
                }

                if ( ( ZONE_GROUPEMENT_TRI ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_GROUPEMENT_TRI = p_ZoneDest;
                }

                if ( ( ZONE_PROJECTION ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_PROJECTION = p_ZoneDest;
                }

                if ( ( ZONE_PROJECTION_TRI ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_PROJECTION_TRI = p_ZoneDest;
                }

                if ( ( ZONE_COULEUR_TACHE ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_COULEUR_TACHE = p_ZoneDest;
                }

                //---- LAYERS ------------------

                if ( ( ZONE_LAYER_1_A ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_1_A = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_2_A ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_2_A = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_3_A ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_3_A = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_4_A ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_4_A = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_5_A ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_5_A = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_1_B ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_1_B = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_2_B ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_2_B = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_3_B ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_3_B = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_4_B ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_4_B = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_5_B ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_5_B = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_1_C ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_1_C = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_2_C ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_2_C = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_3_C ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_3_C = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_4_C ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_4_C = p_ZoneDest;
                }

                if ( ( ZONE_LAYER_5_C ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_LAYER_5_C = p_ZoneDest;
                }

                if ( ( ZONE_COULEUR_LAYER_1 ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_COULEUR_LAYER_1 = p_ZoneDest;
                }

                if ( ( ZONE_COULEUR_LAYER_2 ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_COULEUR_LAYER_2 = p_ZoneDest;
                }

                if ( ( ZONE_COULEUR_LAYER_3 ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_COULEUR_LAYER_3 = p_ZoneDest;
                }

                if ( ( ZONE_COULEUR_LAYER_4 ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_COULEUR_LAYER_4 = p_ZoneDest;
                }

                if ( ( ZONE_COULEUR_LAYER_5 ?? "" ) == ( p_ZoneSource ?? "" ) )
                {
                    ZONE_COULEUR_LAYER_5 = p_ZoneDest;
                }

                // Unconditional; callers cannot use the result to learn whether anything was
                // replaced.
                return true;
            }

            /// <summary>
            /// Collects the distinct non-empty zone names found in all 27 zone columns, in a
            /// dictionary whose key and value are both the zone name. A zone used in several
            /// columns appears once. Null and empty columns are left out.
            /// </summary>
            public System.Collections.Generic.Dictionary<string, string> GetZones()
            {
                System.Collections.Generic.Dictionary<string, string> dicRet = new System.Collections.Generic.Dictionary<string, string>();

                // Calls run in column order, so a zone's entry is created at its first occurrence
                // and later duplicates are ignored.
                f_AddZone_Dictionary( ref dicRet, ZONE_GROUPEMENT );
                f_AddZone_Dictionary( ref dicRet, ZONE_GROUPEMENT_AFFICHAGE );
                f_AddZone_Dictionary( ref dicRet, ZONE_GROUPEMENT_TRI );
                f_AddZone_Dictionary( ref dicRet, ZONE_PROJECTION );
                f_AddZone_Dictionary( ref dicRet, ZONE_PROJECTION_AFFICHAGE );
                f_AddZone_Dictionary( ref dicRet, ZONE_PROJECTION_TRI );

                f_AddZone_Dictionary( ref dicRet, ZONE_COULEUR_TACHE );

                //---- LAYERS
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_1_A );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_2_A );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_3_A );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_4_A );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_5_A );

                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_1_B );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_2_B );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_3_B );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_4_B );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_5_B );

                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_1_C );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_2_C );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_3_C );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_4_C );
                f_AddZone_Dictionary( ref dicRet, ZONE_LAYER_5_C );

                f_AddZone_Dictionary( ref dicRet, ZONE_COULEUR_LAYER_1 );
                f_AddZone_Dictionary( ref dicRet, ZONE_COULEUR_LAYER_2 );
                f_AddZone_Dictionary( ref dicRet, ZONE_COULEUR_LAYER_3 );
                f_AddZone_Dictionary( ref dicRet, ZONE_COULEUR_LAYER_4 );
                f_AddZone_Dictionary( ref dicRet, ZONE_COULEUR_LAYER_5 );

                return dicRet;
            }


            /// <summary>
            /// Adds p_Zone as both key and value, but only when it is non-empty and not already
            /// present. The ContainsKey check keeps Dictionary.Add from throwing ArgumentException
            /// on a repeated zone.
            /// </summary>
            private void f_AddZone_Dictionary( ref System.Collections.Generic.Dictionary<string, string> p_Dic, string p_Zone )
            {
                if ( !string.IsNullOrEmpty(  p_Zone  ) && !p_Dic.ContainsKey( p_Zone ) )
                {
                    p_Dic.Add( p_Zone, p_Zone );
                }
            }
        }

    }
}

namespace ObvaLio {

    public partial class dsModeAffichage0 {

        public partial class MODE_AFFICHAGEDataTable {

            /// <summary>
            ///Remplit un row mode d'affichage (non ajouté à la table) : les colonnes obligatoires sans valeur par défaut prennent la valeur vide de leur type.
            ///</summary>
            public MODE_AFFICHAGERow InitNewRow(int p_Id_Mode_Affichage) {
                // NewMODE_AFFICHAGERow only creates the row against this table's schema; it is not
                // added to Rows, so the caller must add it afterwards.
                MODE_AFFICHAGERow NewRow = this.NewMODE_AFFICHAGERow();
                // Fills each column that rejects DBNull and has no default, so the row does not
                // fail the non-null constraint when it is added.
                foreach (global::System.Data.DataColumn col in this.Columns) {
                    // Columns that allow DBNull, or that already carry a default value, are left
                    // as the table initialised them.
                    if (col.AllowDBNull || !(col.DefaultValue is System.DBNull))
                        continue;
                    // Strings get "", booleans get false, and any other type gets 0 converted to
                    // that type. Convert.ChangeType raises InvalidCastException for target types
                    // it cannot make from an int, such as DateTime.
                    if (col.DataType == typeof(string))
                        NewRow[col] = string.Empty;
                    else if (col.DataType == typeof(bool))
                        NewRow[col] = false;
                    else
                        NewRow[col] = System.Convert.ChangeType(0, col.DataType);
                }
                // The id is set after the loop, so the caller's value overrides the zero written
                // there.
                NewRow.ID_MODE_AFFICHAGE = p_Id_Mode_Affichage;
                // MAX over ORDRE across the table's rows; Compute returns DBNull when there is no
                // value to aggregate.
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                // Example: with ORDRE values 1, 4 and 2 the new row gets 5, and with an empty
                // table it gets 1. Since the row is not added here, two calls before adding either
                // row return the same ORDRE. The result is unboxed as int.
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                return NewRow;
            }

            /// <summary>
            ///Si une zone est utilisée par au moins un mode d'affichage.
            ///</summary>
            public bool ZoneExists(string p_Zone) {
                // Select with an empty filter and CurrentRows returns an array of the rows that
                // are not deleted. The loop stops at the first row that uses the zone.
                foreach (MODE_AFFICHAGERow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows)) {
                    if (row.ZoneExists(p_Zone))
                        return true;
                }
                return false;
            }

            /// <summary>
            ///Remplace une zone par une autre dans tous les modes d'affichage.
            ///</summary>
            public void MoveAllZones(string p_ZoneSource, string p_ZoneDest) {
                // Iterates over the array returned by Select, a snapshot of the current rows, so
                // the edits made by MoveAllZone do not alter the set being enumerated. Deleted
                // rows are not touched.
                foreach (MODE_AFFICHAGERow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows))
                    row.MoveAllZone(p_ZoneSource, p_ZoneDest);
            }
        }

        public partial class MODE_AFFICHAGERow {

            /// <summary>
            /// Maps position 1, 2 or 3 to the letter used as the suffix in the layer column names.
            /// </summary>
            private static readonly string[] _tabPositionsLayer = new string[] { "A", "B", "C" };

            /// <summary>
            ///Zone n° p_Position (1 à 3) du layer p_Layer (1 à 5).
            ///</summary>
            public string get_ZONE_LAYER(int p_Layer, int p_Position) {
                // Builds the column name from the arguments. Example: layer 2, position 3 reads
                // column "ZONE_LAYER_2_C". A position outside 1 to 3 throws
                // IndexOutOfRangeException, and a layer number with no matching column makes the
                // DataRow indexer throw ArgumentException. A DBNull cell fails the string cast
                // with InvalidCastException.
                return (string)this["ZONE_LAYER_" + p_Layer.ToString() + "_" + _tabPositionsLayer[p_Position - 1]];
            }

            /// <summary>
            /// Reads column FLAG_IMPOSE_COULEUR_LAYER_n by name. The bool cast throws
            /// InvalidCastException when the cell holds DBNull.
            /// </summary>
            public bool get_IMPOSE_COULEUR_LAYER(int p_Layer) {
                return (bool)this["FLAG_IMPOSE_COULEUR_LAYER_" + p_Layer.ToString()];
            }

            /// <summary>
            /// Reads column ZONE_COULEUR_LAYER_n by name, the same colour column that the zone
            /// methods above compare and rename.
            /// </summary>
            public string get_ZONE_COULEUR_LAYER(int p_Layer) {
                return (string)this["ZONE_COULEUR_LAYER_" + p_Layer.ToString()];
            }
        }
    }
}
