/*
 * Adds InitNewRow factories to the calendar data set's typed tables. Each one asks its table for a
 * new row, writes the key arguments into it and fills the other listed columns with neutral
 * values: empty strings, zero, false, and FLAG_SUPPRIMABLE set to true. The row is returned
 * without a call to Rows.Add, so the caller must add it to the table.
 */
namespace ObvaLio {

    public partial class dsCalendrier {

        public partial class JOUR_TYPEDataTable {

            /// <summary>
            /// Keyed by the day-type code alone; ORDRE starts at 0 and all four faction flags start
            /// off.
            /// </summary>
            public JOUR_TYPERow InitNewRow(string p_Cod_Jour_Type) {
                JOUR_TYPERow NewRow = this.NewJOUR_TYPERow();
                NewRow.COD_JOUR_TYPE = p_Cod_Jour_Type;
                NewRow.LIB_JOUR_TYPE = string.Empty;
                NewRow.ORDRE = 0;
                NewRow.FLAG_SUPPRIMABLE = true;
                NewRow.FLAG_FACTION_JOUR_ACTIVE = false;
                NewRow.FLAG_FACTION_MATIN_ACTIVE = false;
                NewRow.FLAG_FACTION_APRESMIDI_ACTIVE = false;
                NewRow.FLAG_FACTION_NUIT_ACTIVE = false;
                return NewRow;
            }
        }

        public partial class DETAIL_JOUR_TYPEDataTable {

            /// <summary>
            ///Remplit un row détail de jour pour une faction (valeur de eFaction).
            ///</summary>
            public DETAIL_JOUR_TYPERow InitNewRow(string p_Cod_Jour_Type, System.Enum p_Faction) {
                DETAIL_JOUR_TYPERow NewRow = this.NewDETAIL_JOUR_TYPERow();
                NewRow.COD_JOUR_TYPE = p_Cod_Jour_Type;
                // Convert.ToByte takes the enum's underlying value; a value below 0 or above 255
                // throws OverflowException.
                NewRow.FACTION = System.Convert.ToByte(p_Faction);
                NewRow.HEURE_DEBUT_FACTION = 0;
                NewRow.HEURE_FIN_FACTION = 0;
                // Column names are built from the index, so i = 2 writes FLAG_PAUSE_2_ACTIVE,
                // HEURE_DEBUT_PAUSE_2 and HEURE_FIN_PAUSE_2; a name missing from the table makes
                // the indexer throw.
                for (int i = 1; i <= 4; i++) {
                    NewRow["FLAG_PAUSE_" + i.ToString() + "_ACTIVE"] = false;
                    NewRow["HEURE_DEBUT_PAUSE_" + i.ToString()] = 0U;
                    NewRow["HEURE_FIN_PAUSE_" + i.ToString()] = 0U;
                }
                return NewRow;
            }
        }

        public partial class SEMAINE_TYPEDataTable {

            public SEMAINE_TYPERow InitNewRow(string p_Cod_Semaine_Type) {
                SEMAINE_TYPERow NewRow = this.NewSEMAINE_TYPERow();
                NewRow.COD_SEMAINE_TYPE = p_Cod_Semaine_Type;
                NewRow.LIB_SEMAINE_TYPE = string.Empty;
                NewRow.ORDRE = 0;
                NewRow.FLAG_SUPPRIMABLE = true;
                // One pass per weekday slot J1 to J7, so for i = 3 the code column is
                // J3_COD_JOUR_TYPE. Day codes start as empty strings rather than DBNull, with both
                // per-day flags off.
                for (int i = 1; i <= 7; i++) {
                    NewRow["J" + i.ToString() + "_COD_JOUR_TYPE"] = string.Empty;
                    NewRow["FLAG_J" + i.ToString() + "_JOUR_TYPE_ACTIF"] = false;
                    NewRow["FLAG_J" + i.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = false;
                }
                return NewRow;
            }
        }

        public partial class CALENDRIER_SEMAINEDataTable {

            public CALENDRIER_SEMAINERow InitNewRow(string p_Cod_Calendrier, System.DateTime p_Date_Debut_Semaine) {
                CALENDRIER_SEMAINERow NewRow = this.NewCALENDRIER_SEMAINERow();
                NewRow.COD_CALENDRIER = p_Cod_Calendrier;
                NewRow.DATE_DEBUT_SEMAINE = p_Date_Debut_Semaine;
                // The year comes from the week's first day only, so a week starting on 30 December
                // is filed under that December's year.
                NewRow.ANNEE = (short)p_Date_Debut_Semaine.Year;
                NewRow.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = false;
                NewRow.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = false;
                return NewRow;
            }
        }

        public partial class CALENDRIER_ANNEEDataTable {

            /// <summary>
            /// Only the two key columns are set; any other columns keep whatever
            /// NewCALENDRIER_ANNEERow gave them.
            /// </summary>
            public CALENDRIER_ANNEERow InitNewRow(string p_Cod_Calendrier, short p_Annee) {
                CALENDRIER_ANNEERow NewRow = this.NewCALENDRIER_ANNEERow();
                NewRow.COD_CALENDRIER = p_Cod_Calendrier;
                NewRow.ANNEE = p_Annee;
                return NewRow;
            }
        }

        public partial class JOUR_TYPE_OLDDataTable {

            public JOUR_TYPE_OLDRow InitNewRow(string p_Cod_Jour_Type) {
                JOUR_TYPE_OLDRow NewRow = this.NewJOUR_TYPE_OLDRow();
                NewRow.COD_JOUR_TYPE = p_Cod_Jour_Type;
                NewRow.LIB_JOUR_TYPE = string.Empty;
                NewRow.FLAG_SUPPRIMABLE = true;
                // Five range flags, FLAG_PLAGE_1_ACTIVE to FLAG_PLAGE_5_ACTIVE, all start off.
                for (int i = 1; i <= 5; i++)
                    NewRow["FLAG_PLAGE_" + i.ToString() + "_ACTIVE"] = false;
                return NewRow;
            }
        }
    }
}
