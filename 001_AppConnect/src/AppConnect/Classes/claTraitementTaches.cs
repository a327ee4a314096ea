/*
 * Turns one source data row into a task history element, compares it with the environment's stored
 * task history, and records only rows that changed, in both the processing session and the
 * processing history collection. The main method walks the mapping links. Links from the main
 * source read the current row directly; links from another source read the first row of a named
 * child relation, or reuse the stored value when there is none. Once a task is recorded, helper
 * methods copy its related history elements into the processing collection: information-process,
 * entity and reference data. The copies come from the environment histories, with each copy's
 * current and reference rows holding the stored values.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;

using CalreVo.Kernel;

using CalreVo.Tools;

using ObvaLio;
using WelvoMex.Entity;

using AppConnect.Historiques;
using AppConnect.Sources;
using Colonne = AppConnect.Sources.Colonne;




namespace AppConnect.Classes
{
    /// <summary>
    /// Classe de traitement de la tache
    /// </summary>
    public partial class claTraitement
    {
        #region FONCTIONS UTILES

        /// <summary>
        /// Fonction qui s'occupe de traiter la ligne pour les taches
        /// </summary>
        /// <param name="p_Config"></param> 
        /// <param name="w_srcPrinc"></param>
        /// <param name="p_lstTache"></param>
        /// <param name="p_strColonneQuantiteINT"></param>
        /// <param name="p_rowCur"></param>
        /// <param name="p_Hist_Tache"></param>
        /// <param name="p_Histo_Env_Tache"></param>
        /// <returns></returns>
        Boolean f_Traiter_Ligne_Taches(
            claConfiguration p_Config, claSource w_srcPrinc,
            List<claMappageLien> p_lstTache, String p_strColonneQuantiteINT,
            DataRow p_rowCur, claHistoriqueElement_Tache p_Hist_Tache, claHisto_Tache p_Histo_Env_Tache)
        {
            // Fills p_Hist_Tache.ItemRow field by field from the mapping links, then compares it
            // with p_Histo_Env_Tache. The return value is false when the task number is blank (an
            // immediate exit) or when any field could not be written; in the second case the
            // remaining links and the recording still run.
            claHistoriqueElement_Tache wHist_Tache;
            // Child rows found per relation name, so that several links using the same relation
            // query it only once for this source row.
            Dictionary<String, DataRow[]> rowsFilles = new Dictionary<string, DataRow[]>();
            // Stays empty unless a link targets CHAMP_NO_TACHE; the session task and the
            // information-process lookup are keyed on this value either way.
            String strIDERP = "";
            Boolean resultatTraitement = true;

            // Links are applied in list order, and a later link writing the same destination field
            // overwrites the earlier value.
            foreach (claMappageLien itemLien in p_lstTache)
            {
                // On force l'ajout de l'option dans l'historique, on garde la dernière valeur
                try
                {
                    // A destination field already in Options keeps the option stored first,
                    // whether it came from an earlier link in this loop or from before the call.
                    if (!p_Hist_Tache.Options.ContainsKey(itemLien.Destination.Libelle_Champs))
                    {
                        p_Hist_Tache.Options.Add(itemLien.Destination.Libelle_Champs, itemLien.Option_Envoi);
                    }
                }
                catch (Exception)
                { } // On fait rien, on va dire que l'option existe déjà


                // On test la source du lien
                if (itemLien.Numero_Source == w_srcPrinc.Numero)
                {
                    // Any failure converting or writing one field is logged and marks the result
                    // false, but the loop carries on with the next link.
                    try
                    {
                        // With ranges (Gammes) active, the quantity field is taken from the column
                        // named by p_strColonneQuantiteINT, not from the link's own source column.
                        if (p_Config.Gammes.Actif && itemLien.Destination.Libelle_Champs == CHAMP_QUANTITE_TACHE)
                        {
                            p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = p_rowCur[p_strColonneQuantiteINT];
                        }
                        else if (itemLien.Destination.Libelle_Champs == CHAMP_NO_TACHE)
                        {
                            // A null cell gives an empty string, so a missing task number and a
                            // blank one both take the early exit below.
                            strIDERP = p_rowCur[itemLien.Source.Libelle].ToString();
                            // Returning here skips the comparison and recording entirely, so
                            // nothing about this row reaches the session.
                            if (string.IsNullOrWhiteSpace(strIDERP))
                            {
                                _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_EMPTY_PROCESS_ID), false);
                                return false;
                            }
                            p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = strIDERP;
                        }
                        else if (itemLien.Destination.Libelle_Champs.StartsWith(CHAMP_DTDEBUT) && itemLien.Destination.Libelle_Champs.EndsWith(CHAMP_DT_SUFFIX))
                        {
                            // A null start date leaves the destination field as it already was,
                            // with no default written.
                            if (p_rowCur[itemLien.Source.Libelle] != DBNull.Value)
                            {
                                // A start date with no time part is moved to the earliest
                                // reception start time of the linked planning; for example, a
                                // midnight value plus a 480-minute setting becomes 08:00 on the
                                // same day.
                                if (((DateTime)p_rowCur[itemLien.Source.Libelle]).TimeOfDay == TimeSpan.Zero)
                                {
                                    p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = ((DateTime)p_rowCur[itemLien.Source.Libelle]).AddMinutes(_oEnvironnement.PlanningLier.HeureDebutAuPlusTotReception.TotalMinutes);
                                }
                                else
                                {
                                    p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = (DateTime)p_rowCur[itemLien.Source.Libelle];
                                }
                            }
                        }
                        else
                        {
                            // For all other fields, the destination column's type chooses the
                            // conversion. Strings go through f_Converti_ToString, dates are copied
                            // only when set and later than the floor in the code, and other types
                            // are assigned as they are.
                            Type wType = p_Hist_Tache.ItemRow.Table.Columns[itemLien.Destination.Libelle_Champs].DataType;

                            if (wType == typeof(string)) p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(p_rowCur[itemLien.Source.Libelle]);
                            else if (wType == typeof(DateTime))
                            {
                                // Null dates and dates at or before the floor are not written, so
                                // the destination keeps its previous value.
                                if (p_rowCur[itemLien.Source.Libelle] != DBNull.Value && (DateTime)p_rowCur[itemLien.Source.Libelle] > new DateTime(1900, 1, 1))
                                {
                                    p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = p_rowCur[itemLien.Source.Libelle];
                                }
                            }
                            else p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = p_rowCur[itemLien.Source.Libelle];
                        }

                        // The verbose log is written only after a successful write, so failed
                        // fields are reported only by the catch below.
                        if (_oEnvironnement.Application.Mode_Verbeux)
                        {
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_READ_DATA, p_rowCur[itemLien.Source.Libelle].ToString(), itemLien.Destination.Libelle_Champs));
                        }
                    }
                    catch (Exception ex)
                    {
                        // The source value is looked up only if the column exists, so a missing
                        // source column does not throw a second time inside the handler.
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_WRITE_DATA, itemLien.Destination.Libelle_Champs, (p_rowCur.Table.Columns.Contains(itemLien.Source.Libelle) ? p_rowCur[itemLien.Source.Libelle].ToString() : string.Empty)), false);
                        _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                        resultatTraitement = false;
                    }
                }
                else
                {
                    // On va tester si la liaison avec la source ERP n'est pas simplement une relation fille qui si trouve dans le même ContexteErp (table ERP)
                    if (!string.IsNullOrWhiteSpace(itemLien.Relation))
                    {
                        // Links from a non-main source without a relation name are ignored, and
                        // their destination fields stay untouched.
                        DataRow[] rowsFinalesFilles;
                        // The first link that uses a relation calls f_GetDataRelation; later links
                        // with the same name reuse the array, including an empty one.
                        if (!rowsFilles.ContainsKey(itemLien.Relation))
                        {
                            rowsFinalesFilles = f_GetDataRelation(p_rowCur, itemLien.Relation);
                            rowsFilles.Add(itemLien.Relation, rowsFinalesFilles);
                        }
                        else
                        {
                            rowsFinalesFilles = rowsFilles[itemLien.Relation];
                        }

                        // Only the first child row is read, even when the relation returns
                        // several.
                        if (rowsFinalesFilles.Length > 0)
                        {
                            try
                            {
                                // Unlike the main-source branch, non-string columns get the child
                                // value with no date check or null handling.
                                if (p_Hist_Tache.ItemRow.Table.Columns[itemLien.Destination.Libelle_Champs].DataType == typeof(String))
                                {
                                    p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(rowsFinalesFilles[0][itemLien.Source.Libelle]);
                                }
                                else p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = rowsFinalesFilles[0][itemLien.Source.Libelle];

                                if (_oEnvironnement.Application.Mode_Verbeux)
                                {
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_READ_DATA_C, rowsFinalesFilles[0][itemLien.Source.Libelle].ToString(), itemLien.Destination.Libelle_Champs, itemLien.Numero_Source.ToString()));
                                }
                            }
                            catch (Exception ex)
                            {
                                _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_WRITE_DATA, itemLien.Destination.Libelle_Champs, (rowsFinalesFilles[0].Table.Columns.Contains(itemLien.Source.Libelle) ? rowsFinalesFilles[0][itemLien.Source.Libelle].ToString() : string.Empty)), false);
                                _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                                resultatTraitement = false;
                            }
                        }
                        else
                        {
                            // No child row was found, so the stored history value is copied in.
                            // The comparison then sees no change for this field, and without a
                            // stored element the column's default is used instead.
                            wHist_Tache = (claHistoriqueElement_Tache)p_Histo_Env_Tache.Rechercher(p_Hist_Tache);
                            if (wHist_Tache != null)
                            {
                                p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = wHist_Tache.ItemRow[itemLien.Destination.Libelle_Champs];
                            }
                            else
                            {
                                // On met une var vide ou nulle comme ça la comparaison va bien et on est pas obligé de recalculer tout le flux de donnée descendant
                                // On pourra la completer plus tard si besoin
                                p_Hist_Tache.ItemRow[itemLien.Destination.Libelle_Champs] = f_getValeurDefaut(p_Hist_Tache.ItemRow, itemLien.Destination.Libelle_Champs);
                            }

                            // When no child row is found, the verbose log shows the relation's
                            // source key values taken from the current row, joined by " - ", or a
                            // not-found message if no relation has that name.
                            if (_oEnvironnement.Application.Mode_Verbeux)
                            {
                                claDataRelation wRelation = _oEnvironnement.Liste_Relations.Find(x => { return x.Libelle == itemLien.Relation; });
                                if (wRelation != null)
                                {
                                    String wKeyRelation = String.Empty;
                                    // For example, source columns holding 12 and A produce the key
                                    // text "12 - A".
                                    foreach (Colonne wColonne in wRelation.Colonnes_Source)
                                    {
                                        if (!String.IsNullOrEmpty(wKeyRelation))
                                        {
                                            wKeyRelation += " - ";
                                        }

                                        wKeyRelation += p_rowCur[wColonne.Libelle].ToString();

                                    }
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_READ_DATA_F, itemLien.Relation, wKeyRelation));
                                }
                                else
                                {
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, LOC_COL_READ_DATA_NF, itemLien.Relation));
                                }
                            }
                        }
                    }
                }
            }

            // The object returned by Comparer is used as the change set: when it is empty the row
            // is treated as unchanged and nothing else is recorded.
            claHistoriqueElement_Tache wHist_Tache_Comp = (claHistoriqueElement_Tache)p_Histo_Env_Tache.Comparer(p_Hist_Tache);
            if (!wHist_Tache_Comp.EstVide())
            {
                // The stored element found here decides whether the task is new or updated, which
                // in turn drives Etat_Avant, the add counter and the linked-data lookups.
                claHistoriqueElement_Tache wHist_Tache_Existant = (claHistoriqueElement_Tache)p_Histo_Env_Tache.Rechercher(p_Hist_Tache);

                // In an Actualisation run, a task whose stored last action includes a closure or
                // deletion flag is left out, and any earlier field errors are still returned.
                if (p_Config.Type == eTypeConfiguration.Actualisation && wHist_Tache_Existant != null)
                {
                    // Both tests check single bits, so a combined action value that holds either
                    // flag also matches.
                    if ((wHist_Tache_Existant.Derniere_Action & eTypeDerniereAction.Cloture) == eTypeDerniereAction.Cloture || (wHist_Tache_Existant.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression)
                    {
                        return resultatTraitement;
                    }
                }

                String NoOF = String.Empty;
                // The order number is read only when links are enabled, and a missing or failing
                // column leaves it empty, so no order link is added.
                if (p_Config.Liens.Actif)
                {
                    try
                    {
                        NoOF = p_rowCur[p_Config.Liens.Nom_Colonne_OF].ToString();
                    }
                    catch (Exception)
                    {
                    }
                }

                // The session task is created even when strIDERP is empty because no link targets
                // the task number field.
                Tache wTacheTraitement = GetAppConnect().Session_Management.Ajouter_Tache(_oSessionTraitement, strIDERP);
                if (!string.IsNullOrEmpty(NoOF))
                {
                    GetAppConnect().Session_Management.Ajouter_OfTache(_oSessionTraitement, strIDERP, NoOF);
                }

                // On reprend les options de l'historique Envoi File si existe
                if (wHist_Tache_Existant != null)
                {
                    // The stored element takes the current options before it is serialised, so
                    // Etat_Avant shows today's options next to the old values.
                    wHist_Tache_Existant.Options = p_Hist_Tache.Options;
                    wTacheTraitement.Etat_Avant = wHist_Tache_Existant.ToFullCSV();
                }
                else
                {
                    // Only tasks with no stored element count as additions in the processing
                    // history.
                    wTacheTraitement.Etat_Avant = String.Empty;
                    _colHistoTraitement[eTypeHistorique.Tache].NbAjouts++;
                }

                // Etat_Apres is the full current element, while Modifications is the change set
                // from Comparer, with both serialised with the same flags.
                wTacheTraitement.Etat_Apres = p_Hist_Tache.ToCSV(false, false, false, false);
                wTacheTraitement.Modifications = wHist_Tache_Comp.ToCSV(false, false, false, false);

                // The change set takes the current options before it is added, so the options
                // travel with what is recorded.
                wHist_Tache_Comp.Options = p_Hist_Tache.Options;

                // Alors on ajoute cet historique
                _colHistoTraitement[eTypeHistorique.Tache].Ajouter(wHist_Tache_Comp);

                // On recherche aussi les infos des autres table en lié avec le IP (id de la ligne)
                f_Ajoute_IP_Tache(strIDERP);

                // On recherche aussi les infos des autres table en lié avec la tache actuelle, uniquement si elle existait avant
                if (wHist_Tache_Existant != null)
                {
                    // Entities and reference data are found from the stored row, not the new
                    // values, so references that changed in this row are looked up by their
                    // previous keys.
                    f_Ajoute_Entites_Tache(wHist_Tache_Existant.ItemRow);
                    f_Ajoute_Dref_Tache(wHist_Tache_Existant.ItemRow);

                    // This is an exact match, unlike the flag tests above; in an Actualisation run
                    // such a task has already returned, so only other run types reach this point.
                    if (wHist_Tache_Existant.Derniere_Action == eTypeDerniereAction.Suppression)
                    {
                        _lstTacheLienRecreation.Add(strIDERP);
                    }
                
                }
            }

            return resultatTraitement;
        }

        /// <summary>
        /// Fonction utile pour avoir la valeur par défaut du champ (colonne) d'une dataRow de manière automatique
        /// </summary>
        /// <param name="p_row">DataRow à mettre à jour</param>
        /// <param name="p_strChamps">Le nom du champ à mettre à jour</param>
        private Object f_getValeurDefaut(DataRow p_row, String p_strChamps)
        {
            // Returns the placeholder value for a field with no child row and no stored element;
            // the choice depends only on the column's data type.
            Object wValeurDefaut = String.Empty;

            // The type's full name picks the case; any type not listed, such as a byte array, gets
            // DBNull.
            switch (p_row.Table.Columns[p_strChamps].DataType.FullName)
            {
                case "System.String":
                    wValeurDefaut = String.Empty;
                    break;

                case "System.Boolean":
                    wValeurDefaut = false;
                    break;

                case "System.DateTime":
                case "System.Char":
                    wValeurDefaut = DateTime.MinValue;
                    break;

                case "System.Int32":
                case "System.Int16":
                case "System.Int64":
                    wValeurDefaut = 0;
                    break;

                case "System.Double":
                case "System.Decimal":
                    wValeurDefaut = 0.0;
                    break;
                case "System.TimeSpan":
                    wValeurDefaut = TimeSpan.Zero;
                    break;
                default:
                    wValeurDefaut = DBNull.Value;
                    break;
            }

            return wValeurDefaut;
        }

        /// <summary>
        /// Copies every stored information-process element for this task number whose last action
        /// lacks the deletion flag into the processing collection, marked as an addition, then adds
        /// each one's reference data.
        /// </summary>
        void f_Ajoute_IP_Tache(String p_strIDERP)
        {
            claHistoriqueElement_IP wHist_IP = null;
            // The Historiques entry is cast straight to claHisto_IP, so the environment must hold
            // that type under Information_Process.
            claHisto_IP wHistoEnv_IP = (claHisto_IP)_oEnvironnement.Historiques[eTypeHistorique.Information_Process];

            // Rechercher here returns a collection, so one task number can yield zero, one or
            // several elements.
            foreach (IHistorique_Element wHist_Elmt_IP in wHistoEnv_IP.Rechercher(p_strIDERP))
            {
                wHist_IP = (claHistoriqueElement_IP)wHist_Elmt_IP;
                // A null element, or one whose last action includes the deletion flag, is skipped.
                if (wHist_IP != null && (wHist_IP.Derniere_Action & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
                {
                    // The new element comes from the processing collection, but its rows are then
                    // built from the stored element's table.
                    claHistoriqueElement_IP wHist_IP_Candidat = (claHistoriqueElement_IP)_colHistoTraitement[eTypeHistorique.Information_Process].getNewElement();
                    wHist_IP_Candidat.ItemRow[wHistoEnv_IP.ChampsCle[0]] = wHist_IP.ItemRow[wHistoEnv_IP.ChampsCle[0]].ToString();
                    wHist_IP_Candidat.ItemRow[wHistoEnv_IP.ChampsCle[1]] = wHist_IP.ItemRow[wHistoEnv_IP.ChampsCle[1]].ToString();

                    wHist_IP_Candidat.Derniere_Action = eTypeDerniereAction.Ajout;
                    // ItemRow and ItemRowReference are two separate new rows that both hold the
                    // stored values, so the candidate starts with no difference between current
                    // and reference.
                    wHist_IP_Candidat.ItemRow = wHist_IP.ItemRow.Table.NewRow();
                    wHist_IP_Candidat.ItemRow.ItemArray = wHist_IP.ItemRow.ItemArray;
                    wHist_IP_Candidat.ItemRowReference = wHist_IP.ItemRow.Table.NewRow();
                    wHist_IP_Candidat.ItemRowReference.ItemArray = wHist_IP.ItemRow.ItemArray;

                    // The candidate is added before its reference data is looked up, which reads
                    // the first key field as an Int32.
                    _colHistoTraitement[eTypeHistorique.Information_Process].Ajouter(wHist_IP_Candidat);

                    // On recherche ensuite les Info Plus en rapport au Numéro IP (id de la ligne)
                    f_Ajoute_Dref_IP((Int32)wHist_IP_Candidat.ItemRow[wHistoEnv_IP.ChampsCle[0]], wHist_IP_Candidat.ItemRow);
                }
            }
        }

        /// <summary>
        /// For each entity of the linked planning, looks up the stored entity history by entity
        /// number and the value in the task row's matching column, and copies any match into the
        /// processing collection.
        /// </summary>
        void f_Ajoute_Entites_Tache(DataRow p_rowTache)
        {
            claHisto_Entites wHistoEnv_Entite = (claHisto_Entites)_oEnvironnement.Historiques[eTypeHistorique.Entite];

            foreach (sctEntite wEntite in _oEnvironnement.PlanningLier.Entites)
            {
                // The task row must have a column with this exact name for every entity in the
                // planning, or the indexer throws.
                String rowHeader = "Entite1" + wEntite.Numero.ToString();
                claHistoriqueElement_Entite wHist_Entite = (claHistoriqueElement_Entite)wHistoEnv_Entite.Rechercher(wEntite.Numero, p_rowTache[rowHeader]);

                // Entities with no stored element for this key are skipped without a log.
                if (wHist_Entite != null)
                {
                    claHistoriqueElement_Entite wHist_Entite_Candidat = (claHistoriqueElement_Entite)_colHistoTraitement[eTypeHistorique.Entite].getNewElement();
                    wHist_Entite_Candidat.ItemRow[wHistoEnv_Entite.ChampsCle[0]] = wHist_Entite.ItemRow[wHistoEnv_Entite.ChampsCle[0]].ToString();
                    wHist_Entite_Candidat.ItemRow[wHistoEnv_Entite.ChampsCle[1]] = wHist_Entite.ItemRow[wHistoEnv_Entite.ChampsCle[1]].ToString();

                    // Entity copies are marked as modifications, whereas information-process and
                    // reference data copies are marked as additions.
                    wHist_Entite_Candidat.Derniere_Action = eTypeDerniereAction.Modification;
                    wHist_Entite_Candidat.ItemRow = wHist_Entite.ItemRow.Table.NewRow();
                    wHist_Entite_Candidat.ItemRow.ItemArray = wHist_Entite.ItemRow.ItemArray;
                    wHist_Entite_Candidat.ItemRowReference = wHist_Entite.ItemRow.Table.NewRow();
                    wHist_Entite_Candidat.ItemRowReference.ItemArray = wHist_Entite.ItemRow.ItemArray;

                    _colHistoTraitement[eTypeHistorique.Entite].Ajouter(wHist_Entite_Candidat);

                    // On recherche ensuite les Données de Référence en lien avec l'entité (numéro de l'entité et Id de la ligne)
                    f_Ajoute_Dref_Entite(wEntite.Numero, wHist_Entite_Candidat.ItemRow);
                }
            }
        }

        /// <summary>
        /// For each non-null task zone whose decoded type is reference data, reads the key from the
        /// task row and copies any matching stored reference data element into the processing
        /// collection.
        /// </summary>
        void f_Ajoute_Dref_Tache(DataRow p_rowTache)
        {
            claHisto_DREF wHistoEnv_Dref = (claHisto_DREF)_oEnvironnement.Historiques[eTypeHistorique.Donnee_Reference];

            foreach (sctZoneParametrable wZone in _oEnvironnement.PlanningLier.Configuration_Taches.Items)
            {
                if (wZone != null)
                {
                    // The zone type is decoded by claTypeParamComplexe, which also gives the
                    // reference data number used in the lookup below.
                    claTypeParamComplexe wParametreComplexe = new claTypeParamComplexe((Int64)(wZone.TypeZone));
                    if (wParametreComplexe.TypeZone == eNumTypeZone.Donnees_Reference)
                    {
                        // The column name is built from the zone number with the same prefix as
                        // the entity columns, so the task row must have it for each reference data
                        // zone.
                        String rowHeader = "Entite1" + wZone.Numero.ToString();
                        claHistoriqueElement_DREF wHist_Dref = (claHistoriqueElement_DREF)wHistoEnv_Dref.Rechercher(wParametreComplexe.NumDonneeRef, p_rowTache[rowHeader]);

                        if (wHist_Dref != null)
                        {
                            claHistoriqueElement_DREF wHist_Dref_Candidat = (claHistoriqueElement_DREF)_colHistoTraitement[eTypeHistorique.Donnee_Reference].getNewElement();
                            wHist_Dref_Candidat.ItemRow[wHistoEnv_Dref.ChampsCle[0]] = wHist_Dref.ItemRow[wHistoEnv_Dref.ChampsCle[0]].ToString();
                            wHist_Dref_Candidat.ItemRow[wHistoEnv_Dref.ChampsCle[1]] = wHist_Dref.ItemRow[wHistoEnv_Dref.ChampsCle[1]].ToString();

                            wHist_Dref_Candidat.ItemRow = wHist_Dref.ItemRow.Table.NewRow();
                            wHist_Dref_Candidat.ItemRow.ItemArray = wHist_Dref.ItemRow.ItemArray;
                            wHist_Dref_Candidat.Derniere_Action = eTypeDerniereAction.Ajout;
                            wHist_Dref_Candidat.ItemRowReference = wHist_Dref.ItemRow.Table.NewRow();
                            wHist_Dref_Candidat.ItemRowReference.ItemArray = wHist_Dref.ItemRow.ItemArray;

                            _colHistoTraitement[eTypeHistorique.Donnee_Reference].Ajouter(wHist_Dref_Candidat);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Finds the planning's entity with the given number, then copies the stored reference data
        /// elements for each of its reference data zones, using keys read from the entity row.
        /// </summary>
        void f_Ajoute_Dref_Entite(Int32 p_intEntite, DataRow p_rowEntite)
        {
            claHisto_DREF wHistoEnv_Dref = (claHisto_DREF)_oEnvironnement.Historiques[eTypeHistorique.Donnee_Reference];
            sctEntite wEntite = null;

            // The first entity with a matching number is used, so duplicate numbers after it are
            // never read.
            foreach (sctEntite candidEntite in _oEnvironnement.PlanningLier.Entites)
            {
                if (candidEntite.Numero == p_intEntite)
                {
                    wEntite = candidEntite;
                    break;
                }
            }

            // An unknown entity number adds nothing.
            if (wEntite == null) return;

            foreach (sctZoneParametrable wZone in wEntite.Items)
            {
                if (wZone != null)
                {
                    claTypeParamComplexe wParametreComplexe = new claTypeParamComplexe((Int64)(wZone.TypeZone));
                    if (wParametreComplexe.TypeZone == eNumTypeZone.Donnees_Reference)
                    {
                        // Entity rows hold reference keys in columns named ValeurAVM plus the zone
                        // number; a missing column makes the indexer throw.
                        String rowHeader = "ValeurAVM" + wZone.Numero.ToString();
                        claHistoriqueElement_DREF wHist_Dref = (claHistoriqueElement_DREF)wHistoEnv_Dref.Rechercher(wParametreComplexe.NumDonneeRef, p_rowEntite[rowHeader]);

                        if (wHist_Dref != null)
                        {
                            claHistoriqueElement_DREF wHist_Dref_Candidat = (claHistoriqueElement_DREF)_colHistoTraitement[eTypeHistorique.Donnee_Reference].getNewElement();
                            wHist_Dref_Candidat.ItemRow[wHistoEnv_Dref.ChampsCle[0]] = wHist_Dref.ItemRow[wHistoEnv_Dref.ChampsCle[0]].ToString();
                            wHist_Dref_Candidat.ItemRow[wHistoEnv_Dref.ChampsCle[1]] = wHist_Dref.ItemRow[wHistoEnv_Dref.ChampsCle[1]].ToString();

                            // As in the other helpers, the copy's current and reference rows both
                            // start from the stored values.
                            wHist_Dref_Candidat.ItemRow = wHist_Dref.ItemRow.Table.NewRow();
                            wHist_Dref_Candidat.ItemRow.ItemArray = wHist_Dref.ItemRow.ItemArray;
                            wHist_Dref_Candidat.Derniere_Action = eTypeDerniereAction.Ajout;
                            wHist_Dref_Candidat.ItemRowReference = wHist_Dref.ItemRow.Table.NewRow();
                            wHist_Dref_Candidat.ItemRowReference.ItemArray = wHist_Dref.ItemRow.ItemArray;

                            _colHistoTraitement[eTypeHistorique.Donnee_Reference].Ajouter(wHist_Dref_Candidat);
                        }
                    }
                }
            }
        }
        #endregion
    }
}
