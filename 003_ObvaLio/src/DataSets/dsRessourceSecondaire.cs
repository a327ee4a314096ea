/*
 * Extends the typed dataset's tables with row factories and lookups. Each InitNewRow builds a
 * detached row and numbers it one past the current maximum of the relevant column, or 1 on an
 * empty table or scope. The caller must add the row to its table before the next InitNewRow call
 * on that table, or both rows receive the same identifier. The FindBy methods run filter
 * expressions restricted to current rows, so deleted rows are ignored.
 */
namespace ObvaLio {

    public partial class dsRessourceSecondaire {

        public partial class BESOINDataTable {

            /// <summary>
            ///Remplit un row besoin (non ajouté à la table) avec le prochain identifiant libre.
            ///</summary>
            public BESOINRow InitNewRow() {
                BESOINRow NewRow = this.NewBESOINRow();
                // Compute returns DBNull when no row matches, hence the test below; the cast to
                // int assumes the column is an integer type.
                object oMax = this.Compute("MAX(" + ID_BESOINColumn.ColumnName + ")", "");
                // Example: existing IDs 3 and 7 give MAX 7, so the new row gets 8; an empty table
                // gives 1.
                NewRow.ID_BESOIN = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.LIB_BESOIN = string.Empty;
                // ORDRE_BESOIN is numbered separately from the ID, over the whole table, with the
                // same max-plus-one rule.
                oMax = this.Compute("MAX(" + ORDRE_BESOINColumn.ColumnName + ")", "");
                NewRow.ORDRE_BESOIN = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.COULEUR = -1;
                return NewRow;
            }
        }

        public partial class Ressource_SecondaireDataTable {

            /// <summary>
            ///Remplit un row ressource secondaire du type donné (valeur de eTypeRS) avec le prochain identifiant libre.
            ///</summary>
            public Ressource_SecondaireRow InitNewRow(System.Enum p_Type) {
                // Follows the same max-plus-one numbering as the BESOIN factory, for both ID_RS
                // and ORDRE_RS.
                Ressource_SecondaireRow NewRow = this.NewRessource_SecondaireRow();
                object oMax = this.Compute("MAX(" + ID_RSColumn.ColumnName + ")", "");
                NewRow.ID_RS = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                oMax = this.Compute("MAX(" + ORDRE_RSColumn.ColumnName + ")", "");
                NewRow.ORDRE_RS = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                // Stores the enum's numeric value, so any enum type is accepted and only its
                // integer survives.
                NewRow.TYPE_RS = System.Convert.ToInt32(p_Type);
                NewRow.LIB_RS = string.Empty;
                NewRow.COULEUR_RS = -1;
                // Every availability flag and quantity starts off or zero, so a new resource has
                // no availability until the caller sets it.
                NewRow.ID_FAMILLE = 0;
                NewRow.INTERVAL_SAISIE = 0;
                NewRow.FLAG_FACTION_JOUR_ACTIF = false;
                NewRow.FLAG_FACTION_MATIN_ACTIF = false;
                NewRow.FLAG_FACTION_APREM_ACTIF = false;
                NewRow.FLAG_FACTION_NUIT_ACTIF = false;
                NewRow.QTE_DISPO_JOUR = 0;
                NewRow.QTE_DISPO_MATIN = 0;
                NewRow.QTE_DISPO_APREM = 0;
                NewRow.QTE_DISPO_NUIT = 0;
                return NewRow;
            }
        }

        public partial class Famille_Ressource_SecondaireDataTable {

            /// <summary>
            /// Gives a detached family row the next free ID_FAMILLE and ORDRE, each computed over
            /// the whole table.
            /// </summary>
            public Famille_Ressource_SecondaireRow InitNewRow() {
                Famille_Ressource_SecondaireRow NewRow = this.NewFamille_Ressource_SecondaireRow();
                object oMax = this.Compute("MAX(" + ID_FAMILLEColumn.ColumnName + ")", "");
                NewRow.ID_FAMILLE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.LIB_FAMILLE = string.Empty;
                return NewRow;
            }
        }

        public partial class Calendrier_Ressource_SecondaireDataTable {

            /// <summary>
            /// Only ID_CAL is numbered; the dates stay unset, so FindByPeriode cannot match this
            /// row until both are filled.
            /// </summary>
            public Calendrier_Ressource_SecondaireRow InitNewRow(int p_Id_RS) {
                Calendrier_Ressource_SecondaireRow NewRow = this.NewCalendrier_Ressource_SecondaireRow();
                object oMax = this.Compute("MAX(" + ID_CALColumn.ColumnName + ")", "");
                NewRow.ID_CAL = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.ID_RS = p_Id_RS;
                NewRow.QTE_DISPONIBLE = 0;
                return NewRow;
            }

            /// <summary>
            ///Disponibilité d'une ressource secondaire sur exactement cette période (null si aucune).
            ///</summary>
            public Calendrier_Ressource_SecondaireRow FindByPeriode(int p_Id_RS, System.DateTime p_Date_Debut, System.DateTime p_Date_Fin) {
                // Narrows to the resource's rows first, then checks the dates in code.
                foreach (Calendrier_Ressource_SecondaireRow row in this.Select(ID_RSColumn.ColumnName + "=" + p_Id_RS.ToString(), "", System.Data.DataViewRowState.CurrentRows)) {
                    // Dates are compared exactly, including time of day; rows lacking either date
                    // are skipped, and the first match wins.
                    if (!row.IsDATE_DEBUTNull() && !row.IsDATE_FINNull() && row.DATE_DEBUT == p_Date_Debut && row.DATE_FIN == p_Date_Fin)
                        return row;
                }
                return null;
            }
        }

        public partial class Ressource_BesoinDataTable {

            /// <summary>
            /// Gives a detached link between a resource code and a need, with ORDRE scoped to that
            /// code.
            /// </summary>
            public Ressource_BesoinRow InitNewRow(string p_Cod_Ressource, int p_Id_Besoin) {
                Ressource_BesoinRow NewRow = this.NewRessource_BesoinRow();
                NewRow.COD_RESSOURCE = p_Cod_Ressource;
                NewRow.ID_BESOIN = p_Id_Besoin;
                // Single quotes are doubled to escape them inside the filter literal, e.g. l'x
                // becomes 'l''x'; ORDRE restarts at 1 for each code.
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", COD_RESSOURCEColumn.ColumnName + "='" + p_Cod_Ressource.Replace("'", "''") + "'");
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.QTE_PAR_DEFAUT = 0;
                NewRow.FLAG_FORMULE_ACTIVE = false;
                NewRow.ID_FORMULE_BESOIN = 0;
                return NewRow;
            }

            /// <summary>
            /// Returns the code's links sorted by ORDRE, using the same quote escaping; an empty
            /// array means none.
            /// </summary>
            public Ressource_BesoinRow[] FindByCOD_RESSOURCE(string p_Cod_Ressource) {
                return (Ressource_BesoinRow[])this.Select(COD_RESSOURCEColumn.ColumnName + "='" + p_Cod_Ressource.Replace("'", "''") + "'", ORDREColumn.ColumnName, System.Data.DataViewRowState.CurrentRows);
            }

            /// <summary>
            /// Unlike the lookup by code, the result here has no sort order.
            /// </summary>
            public Ressource_BesoinRow[] FindByID_BESOIN(int p_Id_Besoin) {
                return (Ressource_BesoinRow[])this.Select(ID_BESOINColumn.ColumnName + "=" + p_Id_Besoin.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            }
        }

        public partial class Besoin_Ressource_SecondaireDataTable {

            /// <summary>
            /// ORDRE is scoped per ID_BESOIN, so each need numbers its secondary resources from 1.
            /// </summary>
            public Besoin_Ressource_SecondaireRow InitNewRow(int p_Id_Besoin, int p_Id_RS) {
                Besoin_Ressource_SecondaireRow NewRow = this.NewBesoin_Ressource_SecondaireRow();
                NewRow.ID_BESOIN = p_Id_Besoin;
                NewRow.ID_RS = p_Id_RS;
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", ID_BESOINColumn.ColumnName + "=" + p_Id_Besoin.ToString());
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                return NewRow;
            }

            /// <summary>
            /// Sorted by ORDRE, matching the per-need numbering from InitNewRow.
            /// </summary>
            public Besoin_Ressource_SecondaireRow[] FindByID_BESOIN(int p_Id_Besoin) {
                return (Besoin_Ressource_SecondaireRow[])this.Select(ID_BESOINColumn.ColumnName + "=" + p_Id_Besoin.ToString(), ORDREColumn.ColumnName, System.Data.DataViewRowState.CurrentRows);
            }

            /// <summary>
            /// Lists every need using this secondary resource, in no specified order.
            /// </summary>
            public Besoin_Ressource_SecondaireRow[] FindByID_RS(int p_Id_RS) {
                return (Besoin_Ressource_SecondaireRow[])this.Select(ID_RSColumn.ColumnName + "=" + p_Id_RS.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            }
        }
    }
}
