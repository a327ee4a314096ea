/*
 * Orders alert-task objects for sorting: a null first argument sorts first and a null second one
 * last. Unloaded items sort before loaded ones, and deleted or detached rows before live rows.
 * Alert number then sorts descending, with identifier, also descending, as tie-breaker.
 */
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Data;

namespace ObvaLio
{
    public class claAppGestionTacheAlerteComparer : Comparer<claAppGestionTacheAlerte>
    {
        #region [Fonction Public] Compare

        public override int Compare(claAppGestionTacheAlerte x, claAppGestionTacheAlerte y)
        {
            if (x == null) { return -1; }
            if (y == null) { return 1; }

            if (!x.EstCharger && !y.EstCharger) { return 0; }
            if (x.EstCharger && !y.EstCharger) { return 1; }
            if (!x.EstCharger && y.EstCharger) { return -1; }

            // From here both items are loaded, and two deleted or detached rows compare equal, so
            // alert number and identifier only decide between two live rows.
            if ((x.Enregistrement.RowState != DataRowState.Deleted && x.Enregistrement.RowState != DataRowState.Detached))
            {
                if ((y.Enregistrement.RowState == DataRowState.Deleted || y.Enregistrement.RowState == DataRowState.Detached))
                {
                    return 1;
                }
            }
            else
            {
                if ((y.Enregistrement.RowState != DataRowState.Deleted && y.Enregistrement.RowState != DataRowState.Detached))
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }

            if (x.Numero_Alerte == y.Numero_Alerte)
            {
                if (x.Identifiant == y.Identifiant) { return 0; }

                // For equal alert numbers, identifier 9 sorts before identifier 4.
                if (x.Identifiant > y.Identifiant) { return -1; }
                return 1;
            }

            // With alert numbers 5 for x and 7 for y, this returns 1, placing x after y.
            if ((int)x.Numero_Alerte < (int)y.Numero_Alerte) { return 1; }

            return -1;
        }

        #endregion
    }
}
