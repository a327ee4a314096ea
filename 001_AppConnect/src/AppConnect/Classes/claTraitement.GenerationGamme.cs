/*
 * Expands one source row into one output row per active phase of its routing, and resolves option
 * values that point into linked sources. f_GenereGammeFromRow gets the routing from f_GetGamme in
 * the mode the configuration sets, and caches it in p_Gammes under the row's IDERP root. It builds
 * rows from the last element to the first, copying shared columns, then writing phase values,
 * options, dates and link lists. f_GetValeurSource resolves values of the form %%n.column or
 * %%.column against the row itself or against a child row of a relation. Generation errors are
 * logged with the IDERP root and rethrown.
 */
using WelvoMex.Classes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;

namespace AppConnect.Classes
{
    /// <summary>
    /// Gestion des traitements de conversion de données
    /// </summary>
    public partial class claTraitement
    {
        #region Méthodes privés
        /// <summary>
        /// Génération des gammes à partir d'un enregistrement
        /// </summary>
        /// <param name="p_config"></param>
        /// <param name="p_dtGamme"></param>
        /// <param name="p_RowSource"></param>
        /// <param name="p_strColonneERPSRC"></param>
        /// <param name="p_strColonneRessourceSRC"></param>
        /// <param name="p_strColonneQuantite"></param>
        /// <param name="p_strColonneQuantiteINT"></param>
        /// <param name="p_strColonneOperation"></param>
        /// <param name="p_strColonneGV"></param>
        /// <param name="p_strColonneGF"></param>
        /// <param name="p_strColonneDureeLiens"></param>
        /// <param name="p_strColonneDestinationLiens"></param>
        /// <param name="p_strColonneDateFinPlusTard"></param>
        /// <param name="p_strColonneDateDebutPlusTot"></param>
        /// <param name="p_Gammes"></param>
        /// <returns></returns>
        private List<DataRow> f_GenereGammeFromRow(claConfiguration p_config, DataTable p_dtGamme, DataRow p_RowSource, string p_strColonneERPSRC,
            string p_strColonneRessourceSRC, string p_strColonneQuantite, string p_strColonneQuantiteINT, string p_strColonneOperation,
            string p_strColonneGV, string p_strColonneGF, string p_strColonneDureeLiens, string p_strColonneDestinationLiens, string p_strColonneDateFinPlusTard,
            string p_strColonneDateDebutPlusTot, Dictionary<string, claGammeStructure> p_Gammes)
        {
            // Rows are returned in the reverse of g's order because the loop walks down from the
            // last index; the list is empty when routings are inactive. blnAvertissementSource
            // limits date warnings to one per source row, while _blnAvertissement flags the whole
            // treatment.
            claGammeStructure g = null;
            List<DataRow> dtRet = new List<DataRow>();
            DataRow drRow = null;
            bool blnAvertissementSource = false;
            Dictionary<string, string> OptionsLue = null;

            try
            {
                if (p_config.Gammes.Actif)
                {
                    // The three modes differ only in the two flags passed to f_GetGamme:
                    // Desactivation_Phase sets the first, and Formule sets the second and also
                    // passes the OptionsLue dictionary.
                    switch (p_config.Gammes.Type_Generation_Gamme)
                    {
                        case eMethode_Gamme.Standard:
                            g = f_GetGamme(p_config, p_RowSource, p_RowSource[p_config.Gammes.Nom_Colonne_Gamme].ToString(), p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString(),
                                p_RowSource[p_strColonneQuantite], false, false, null);
                            break;

                        case eMethode_Gamme.Desactivation_Phase:
                            g = f_GetGamme(p_config, p_RowSource, p_RowSource[p_config.Gammes.Nom_Colonne_Gamme].ToString(), p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString(),
                                p_RowSource[p_strColonneQuantite], true, false, null);
                            break;

                        case eMethode_Gamme.Formule:
                            OptionsLue = new Dictionary<string, string>();
                            g = f_GetGamme(p_config, p_RowSource, p_RowSource[p_config.Gammes.Nom_Colonne_Gamme].ToString(), p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString(),
                                p_RowSource[p_strColonneQuantite], false, true, OptionsLue);
                            break;
                    }
                    // Only the first routing seen for an IDERP root is cached, and later rows with
                    // the same root leave the earlier entry in p_Gammes.
                    if (!p_Gammes.ContainsKey(p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString()))
                    {
                        p_Gammes.Add(p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString(), g);
                    }

                    // The latest end date is kept only on element 0 and the earliest start only on
                    // element g.Count - 1, so the index, not the phase number, decides which row
                    // keeps a date.
                    for (int i = g.Count - 1; i >= 0; i--)
                    {
                        claGammeElement s = g[i];

                        // Inactive phases produce no row but keep their index, so if element 0 or
                        // the last element is inactive, no output row keeps that date.
                        if (s.Active)
                        {
                            // Columns are copied by name only where both tables have them and the
                            // source name is not blank; phase values then overwrite the copied
                            // ones.
                            drRow = p_dtGamme.NewRow();

                            // on recopie le contenu source dans le nouvel enregistrement
                            foreach (DataColumn cl in p_RowSource.Table.Columns)
                            {
                                if (!string.IsNullOrWhiteSpace(cl.ColumnName))
                                {
                                    if (drRow.Table.Columns.Contains(cl.ColumnName))
                                    {
                                        drRow[cl.ColumnName] = p_RowSource[cl.ColumnName];
                                    }
                                }
                            }

                            // An option value starting with %% is resolved through
                            // f_GetValeurSource against the new row, and null becomes DBNull. Any
                            // other non-blank value is written as it is, but only if the source
                            // table also has that column. Failures propagate to the outer handler.
                            if (s.ListOptions_MAJ != null)
                            {
                                foreach (string st in s.ListOptions_MAJ.Keys)
                                {
                                    if (s.ListOptions_MAJ[st].ToString().StartsWith("%%"))
                                    {
                                        try
                                        {
                                            object o = f_GetValeurSource(p_config, drRow, s.ListOptions_MAJ[st].ToString());
                                            if (o != null)
                                            {
                                                drRow[st] = o;
                                            }
                                            else
                                            {
                                                drRow[st] = DBNull.Value;
                                            }
                                        }
                                        catch (Exception)
                                        {
                                            throw;
                                        }
                                    }
                                    else
                                    {
                                        if (p_RowSource.Table.Columns.Contains(st))
                                        {
                                            try
                                            {
                                                if (!string.IsNullOrWhiteSpace(s.ListOptions_MAJ[st]))
                                                {
                                                    drRow[st] = s.ListOptions_MAJ[st];
                                                }
                                            }
                                            catch (Exception)
                                            {
                                                throw;
                                            }
                                        }
                                    }
                                }
                            }

                            // The phase's IDERP replaces the task id copied from the source row.
                            drRow[p_strColonneERPSRC] = s.ID_ERP;

                            // A resource written as %%column takes its value from that column of
                            // the new row, e.g. %%Machine copies drRow["Machine"]; any other text
                            // is used as the resource code itself.
                            if (s.Ressource.StartsWith("%%"))
                            {
                                drRow[p_strColonneRessourceSRC] = drRow[s.Ressource.Replace("%%", "")];
                            }
                            else
                            {
                                drRow[p_strColonneRessourceSRC] = s.Ressource;
                            }
                            drRow[p_strColonneOperation] = s.Operation;
                            // The phase quantity goes into the INT column, and
                            // p_strColonneQuantite keeps the value copied from the source.
                            drRow[p_strColonneQuantiteINT] = s.Quantite;
                            // GV is written only when its column is named and the phase value is
                            // not -1; with -1 the copied source value stays.
                            if (!string.IsNullOrWhiteSpace(p_strColonneGV) && s.GV != -1)
                            {
                                drRow[p_strColonneGV] = s.GV;
                            }

                            // Traitement pour les liens
                            if (p_config.Liens.Type_Generation_Lien == eMethode_Lien.Lineaire)
                            {
                                // In linear mode a kept date whose time is exactly midnight is
                                // moved to the configured hour. For example, a latest end at 00:00
                                // with HeureFinAuPlusTard of 17:30 gets 1050 minutes added and
                                // becomes 17:30 on the same day.
                                if (!string.IsNullOrWhiteSpace(p_strColonneDateFinPlusTard))
                                {
                                    if (i == 0)
                                    {
                                        // A missing or blank date logs a warning and sets the
                                        // treatment-wide flag; a non-null value is cast to
                                        // DateTime, so the column must hold dates.
                                        if (drRow[p_strColonneDateFinPlusTard] != DBNull.Value && !string.IsNullOrWhiteSpace(drRow[p_strColonneDateFinPlusTard].ToString()))
                                        {
                                            if (((DateTime)drRow[p_strColonneDateFinPlusTard]).TimeOfDay == TimeSpan.Zero)
                                            {
                                                drRow[p_strColonneDateFinPlusTard] = ((DateTime)drRow[p_strColonneDateFinPlusTard]).AddMinutes(
                                                    _oEnvironnement.PlanningLier.HeureFinAuPlusTard.TotalMinutes);
                                            }
                                        }
                                        else
                                        {
                                            // on déclare l'avertissement que pour l'ordonnancement suivant
                                            if (!blnAvertissementSource)
                                            {
                                                _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes,
                                                    "erMainTraitementDateFinGammeManquante", "erTraitementDateFinGammeManquante", new string[] { p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString() }), false);
                                                blnAvertissementSource = true;
                                                _blnAvertissement = true;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        drRow[p_strColonneDateFinPlusTard] = DBNull.Value;
                                    }
                                }

                                // Same handling for the earliest start with HeureDebutAuPlusTot.
                                // It shares blnAvertissementSource with the end-date check, so at
                                // most one of the two warnings is logged per source row.
                                if (!string.IsNullOrWhiteSpace(p_strColonneDateDebutPlusTot))
                                {
                                    if (i == g.Count - 1)
                                    {
                                        if (drRow[p_strColonneDateDebutPlusTot] != DBNull.Value && !string.IsNullOrWhiteSpace(drRow[p_strColonneDateDebutPlusTot].ToString()))
                                        {
                                            if (((DateTime)drRow[p_strColonneDateDebutPlusTot]).TimeOfDay == TimeSpan.Zero)
                                            {
                                                drRow[p_strColonneDateDebutPlusTot] = ((DateTime)drRow[p_strColonneDateDebutPlusTot]).AddMinutes(
                                                    _oEnvironnement.PlanningLier.HeureDebutAuPlusTot.TotalMinutes);
                                            }
                                        }
                                        else
                                        {
                                            // on déclare l'avertissement que pour l'ordonnancement suivant
                                            if (!blnAvertissementSource)
                                            {
                                                _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes,
                                                    "erMainTraitementDateDebutGammeManquante", "erTraitementDateDebutGammeManquante", new string[] { p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString() }), false);
                                                blnAvertissementSource = true;
                                                _blnAvertissement = true;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        drRow[p_strColonneDateDebutPlusTot] = DBNull.Value;
                                    }
                                }
                            }
                            else
                            {
                                // In the other link modes, the end date is cleared on phases that
                                // have destinations and the start date on phases that g reports as
                                // having a predecessor; kept dates get no hour adjustment.
                                if (!string.IsNullOrWhiteSpace(p_strColonneDateFinPlusTard))
                                {
                                    if (s.Destinations.Count > 0)
                                    {
                                        drRow[p_strColonneDateFinPlusTard] = DBNull.Value;
                                    }
                                }

                                if (!string.IsNullOrWhiteSpace(p_strColonneDateDebutPlusTot))
                                {
                                    if (g.APredecesseur(s))
                                    {
                                        drRow[p_strColonneDateDebutPlusTot] = DBNull.Value;
                                    }
                                }
                            }

                            // Destinations and durations are each stored as a ';'-joined list,
                            // e.g. destinations 20 and 30 become "20;30".
                            drRow[p_strColonneDestinationLiens] = string.Join(";", s.Destinations);
                            drRow[p_strColonneDureeLiens] = string.Join(";", s.Durees);

                            dtRet.Add(drRow);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure, including those rethrown while resolving options, is logged with
                // the IDERP root and passed on, so no partial list reaches the caller.
                _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes,
                    "erMainGenereGammeFromRowKO", "erGenereGammeFromRowKO", new string[] { p_RowSource[p_config.Gammes.Nom_Colonne_Racine_IDERP].ToString() }), false);
                throw ex;
            }

            return dtRet;
        }

        /// <summary>
        /// Resolves %%n.column or %%.column, where n is a source number and a blank n means the
        /// principal linked source. The value is read from p_row when that source is the principal
        /// one, and otherwise from the first child row of the first relation whose
        /// Source_Destination is n. Null is returned for a non-numeric n, a blank or unknown
        /// column, or no child row; blank and unknown columns are also logged.
        /// </summary>
        private object f_GetValeurSource(claConfiguration p_conf, DataRow p_row, string p_strValeur)
        {
            object oRet = null;
            int iNumSource = 0;
            string strColonne = string.Empty;

            // Gestion d'une colonne particulière
            Regex r = new Regex(@"^%%([0-9]{1,})?\.(.{1,})$"); // on regarde s'il n'y a pas un nom de sources en paramètre
            // Group 1 holds the optional digits and group 2 everything after the dot that follows
            // them. For example, %%3.Code gives source 3 and column Code, and %%.Code gives column
            // Code in the principal source.
            Match m = r.Match(p_strValeur);
            // A value that does not match leaves iNumSource at 0 and the column name empty.
            if (m.Success && m.Groups.Count == 3)
            {
                strColonne = m.Groups[2].Value;
                if (!string.IsNullOrWhiteSpace(m.Groups[1].Value))
                {
                    // Digits too large for an int fail TryParse and return null without any log
                    // entry.
                    if (!int.TryParse(m.Groups[1].Value, out iNumSource))
                    {
                        return null;
                    }
                }
                else
                {
                    iNumSource = p_conf.getSourceLieePrincipale().Numero;
                }


                if (string.IsNullOrWhiteSpace(strColonne))
                {
                    _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes,
                        "erMainGetValeurSourceVide", "erGetValeurSourceVide", new string[] { p_strValeur }), false);
                    return null;
                }
            }

            // The principal source's columns are looked up directly on the row being built.
            if (p_conf.getSourceLieePrincipale().Numero == iNumSource)
            {
                if (p_row.Table.Columns.Contains(strColonne))
                {
                    oRet = p_row[strColonne];
                }
                else
                {
                    _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes,
                        "erMainGetValeurSourceVide", "erGetValeurSourceColonneInconnue", new string[] { strColonne }), false);
                }
            }
            else
            {
                // Relations are scanned in list order, and the first one for the source decides
                // the result, found or not, because every branch inside leaves the loop.
                foreach (claDataRelation dr in p_conf.getEnvironnement().Liste_Relations)
                {
                    if (dr.Source_Destination == iNumSource)
                    {
                        // GetChildRows uses the relation name, so p_row's table must be that
                        // relation's parent table.
                        DataRow[] drs = p_row.GetChildRows(dr.Libelle);
                        if (drs.Length > 0)
                        {
                            if (drs[0].Table.Columns.Contains(strColonne))
                            {
                                oRet = drs[0][strColonne];
                                break;
                            }
                            else
                            {
                                _oEnvironnement.Application.AjouterJournalApplication(_oEnvironnement.Bag.Local.GetText(Asy.IdRes,
                                    "erMainGetValeurSourceVide", "erGetValeurSourceColonneInconnue",
                                    new string[] { strColonne }), false);
                                oRet = null;
                                break;
                            }
                        }
                        else
                        {
                            // No child row gives null without logging.
                            break;
                        }
                    }
                }

            }

            // Null is also returned when no relation matches the source number.
            return oRet;
        }

        #endregion
    }
}
