/*
 * Turns one calendar history element into a single semicolon-separated export line. The line opens
 * with a prefix built from the machine code and an action code, which f_get_EnteteCSV picks from
 * the row's Last_Action flags and the caller's forcing flags. ToCSV then writes three fixed column
 * positions. What each position gets depends on whether its column is listed in Options and with
 * which bit, whether the row value is null, the Derniere_Action flags and the optional reference
 * row. The owning history supplies the key column names and the base field count, and
 * claHistorique.ToCSV calls this for each collected element after writing the header.
 */
namespace AppConnect.Historiques
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// Elément d'historique pour le calendrier en cours
    /// </summary> 
    /// <remarks></remarks>
    public class claHistoriqueElement_Calendrier : claHistoriqueElement
    {

        /// <summary>
        /// Constructeur par défaut du calendrier
        /// </summary>
        /// <remarks></remarks>
        public claHistoriqueElement_Calendrier() : base() { }

        /// <summary>
        /// Constructeur par défaut du calendrier en cours
        /// </summary>
        /// <remarks></remarks>
        public claHistoriqueElement_Calendrier(claHisto_Calendriers p_Historique) : base(p_Historique) { }

        #region Méthodes redéfinies

        protected override string f_get_EnteteCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            string strEntete = string.Empty;
            // Code_Machine is read with ToString, so a null cell gives the bare prefix instead of
            // failing.
            strEntete = "NOCALDER" + this.ItemRow["Code_Machine"].ToString();
            strEntete += ";";

            // No recorded action is treated like a creation.
            if (this.ItemRow["Last_Action"] == DBNull.Value)
            {
                // Forcing flags are tested in order, so if both creation flags are true, CA01 wins
                // over CA02, and CM is the fallback.
                if (p_blnCreationSansErreur)
                    strEntete += "CA01";
                else if (p_blnCreationSansWarning)
                    strEntete += "CA02";
                else
                    strEntete += "CM";
            }
            else
            {
                // Last_Action must hold a boxed int here; any other type makes the cast throw.
                // Only the Suppression bit decides between creation and deletion codes, so a
                // combined value such as Ajout with Suppression still yields a deletion code.
                if ((((eTypeDerniereAction)Enum.ToObject(typeof(eTypeDerniereAction), (int)this.ItemRow["Last_Action"])) & (eTypeDerniereAction.Suppression)) != eTypeDerniereAction.Suppression)
                {
                    if (p_blnCreationSansErreur)
                        strEntete += "CA01";
                    else if (p_blnCreationSansWarning)
                        strEntete += "CA02";
                    else
                        strEntete += "CM";
                }
                else
                {
                    // Same priority rule as for creations: SA01, then SA02, then SM.
                    if (p_blnSuppressionSansErreur)
                        strEntete += "SA01";
                    else if (p_blnSuppressionSansWarning)
                        strEntete += "SA02";
                    else
                        strEntete += "SM";
                }
            }
            return strEntete;
        }

        /// <summary>
        /// Convertit l'élément en valeurs CSV
        /// </summary>
        /// <param name="p_blnCreationSansErreur">True si la forçage en création sans erreur ou false en création sans warning</param>
        /// <param name="p_blnCreationSansWarning">True si la forçage en création sans erreur ou false en création sans warning</param>
        /// <param name="p_blnSuppressionSansErreur">True si la forçage en suppression sans erreur ou false en suppression avec warning</param>
        /// <param name="p_blnSuppressionSansWarning">True si la forçage en suppression sans warning ou false en suppression avec warning</param>
        /// <returns>Element converti en valeurs CSV</returns> 
        /// <remarks></remarks>
        public override string ToCSV(bool p_blnCreationSansErreur, bool p_blnCreationSansWarning, bool p_blnSuppressionSansErreur, bool p_blnSuppressionSansWarning)
        {
            StringBuilder strRes = new StringBuilder();
            strRes.Capacity = 1500;

            strRes.Append(this.f_get_EnteteCSV(p_blnCreationSansErreur, p_blnCreationSansWarning, p_blnSuppressionSansErreur, p_blnSuppressionSansWarning));

            // Only these three column positions are exported, in this order, whatever the table's
            // width.
            List<int> colIndexes = new List<int>();
            colIndexes.Add(2);
            colIndexes.Add(4);
            colIndexes.Add(5);

            foreach (int intindex in colIndexes)
            {
                short sihfbit = 0;
                // Columns absent from Options are treated as untracked: they emit key values, or
                // reference values for additions and modifications.
                if (!this.Options.TryGetValue(this._drItem.Table.Columns[intindex].ColumnName, out sihfbit))
                {
                    if ((this.Derniere_Action & (eTypeDerniereAction.Ajout | eTypeDerniereAction.Modification)) != 0)
                    {
                        // Key columns are written bare, without a leading separator. Non-key
                        // columns get a leading ';' taken from the reference row when one exists.
                        if (this._Historique.ChampsCle.Contains(this._drItem.Table.Columns[intindex].ColumnName))
                        {
                            strRes.Append(f_Converti_ToString(this.ItemRow[intindex]));
                        }
                        else if (this._drItemReference != null)
                        {
                            strRes.Append(";" + f_Converti_ToString(this._drItemReference[intindex]));
                        }
                        else
                        {
                            strRes.Append(";");
                        }
                    }
                    else if (this._Historique.ChampsCle.Contains(this._drItem.Table.Columns[intindex].ColumnName))
                    {
                        // For actions without Ajout or Modification, only key columns produce
                        // text.
                        strRes.Append(f_Converti_ToString(this.ItemRow[intindex]));
                    }
                    else
                    {
                        strRes.Append(string.Empty);
                    }
                }
                else if (this._drItem[intindex] == DBNull.Value)
                {
                    // A null current value means the field did not change. What is written depends
                    // on the option bit, with 0 and 2 adding a separator before the reference
                    // value.
                    if ((this.Derniere_Action & (eTypeDerniereAction.Ajout | eTypeDerniereAction.Modification)) != 0)
                    {
                        switch (sihfbit)
                        {
                            case 0:
                                if (this._drItemReference != null)
                                {
                                    strRes.Append(";" + f_Converti_ToString(this._drItemReference[intindex]));
                                }
                                else
                                {
                                    strRes.Append(";");
                                }
                                break;
                            // Bit 1 writes the reference value without a leading separator, but
                            // still writes ';' when no reference row exists.
                            case 1:
                                if (this._drItemReference != null)
                                {
                                    strRes.Append(f_Converti_ToString(this._drItemReference[intindex]));
                                }
                                else
                                {
                                    strRes.Append(";");
                                }
                                break;
                            // Bit 2 leaves the field empty for additions. For example, a
                            // Modification with reference value 5 writes ";5" here.
                            case 2:
                                if ((this.Derniere_Action & eTypeDerniereAction.Ajout) == eTypeDerniereAction.Ajout)
                                {
                                    strRes.Append(string.Empty);
                                }
                                else if (this._drItemReference != null)
                                {
                                    strRes.Append(";" + f_Converti_ToString(this._drItemReference[intindex]));
                                }
                                else
                                {
                                    strRes.Append(";");
                                }
                                // Option bits other than 0, 1 and 2 append nothing at all.
                                break;
                        }
                    }
                    else
                    {
                        strRes.Append(string.Empty);
                    }
                }
                else
                {
                    // For deletions, only positions up to NbChampsBase are written. With the
                    // calendar history's count of 3, position 2 is written and positions 4 and 5
                    // are left empty.
                    if ((this.Derniere_Action & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression || ((this.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression && intindex <= this._Historique.NbChampsBase))
                    {
                        switch (sihfbit)
                        {
                            case 0:
                            case 1:
                                strRes.Append(f_Converti_ToString(this._drItem[intindex]));
                                break;
                            // Bit 2 adds a leading separator unless the action includes Ajout.
                            case 2:
                                if ((this.Derniere_Action & eTypeDerniereAction.Ajout) == eTypeDerniereAction.Ajout)
                                {
                                    strRes.Append(f_Converti_ToString(this._drItem[intindex]));
                                }
                                else
                                {
                                    strRes.Append(";" + f_Converti_ToString(this._drItem[intindex]));
                                }
                                break;
                        }
                    }
                    else
                    {
                        strRes.Append(string.Empty);
                    }
                }

                // Each position except the table's last column is followed by ';'. Position 5 gets
                // one only when the table has more than six columns.
                if (intindex < this._drItem.Table.Columns.Count - 1)
                {
                    strRes.Append(";");
                }
            }
            return strRes.ToString();
        }
        #endregion
    }
}
