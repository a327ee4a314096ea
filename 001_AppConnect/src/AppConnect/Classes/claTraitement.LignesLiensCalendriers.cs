/*
 * Reconciles incoming links and calendar rows with the environment history (the p_Histo_Env_*
 * collections) and queues the results into _colHistoTraitement, keyed by history type. For
 * additions and changes, a Lien or Calendrier entry is also registered in the processing session
 * through Session_Management, with before-state, after-state and difference CSV strings. The three
 * *_Supprimer methods look up every history link, or every process-information entry, tied to a
 * task code. Each one not already flagged Suppression gets a deletion element holding only its two
 * key fields, and the history element is flagged too, so a repeat pass skips it.
 */
using AppConnect;
using AppConnect.Historiques;
using AppConnect.Sources;
using WelvoMex.Classes;
using WelvoMex.Entity;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        /// <summary>
        /// Turns one incoming link into a history element, compares it with the environment history
        /// and decides whether it is a change, a new link or a revival of a link already queued for
        /// deletion. p_ColHist_Lien is only read, never added to: a link whose values in columns 2
        /// and 3 match an element in that list is ignored.
        /// </summary>
        public void f_Traiter_Ligne_Lien(List<claHistoriqueElement_Lien> p_ColHist_Lien, claHisto_Liens p_Histo_Env_Lien, claLienElement p_item)
        {
            claHistoriqueElement_Lien w_Hist_Lien = null;
            claHistoriqueElement_Lien w_Hist_Lien_Env = null;
            claHistoriqueElement_Lien w_Hist_Lien_Traitement = null;
            // The element is taken from the history before the ID check, so an item with a blank
            // source or destination still leaves behind an unused new element.
            w_Hist_Lien = (claHistoriqueElement_Lien)p_Histo_Env_Lien.getNewElement();
            if (string.IsNullOrWhiteSpace(p_item.ID_Destination) || string.IsNullOrWhiteSpace(p_item.ID_Source))
            {
                return;
            }
            w_Hist_Lien.ItemRow["Source"] = p_item.ID_Source;
            w_Hist_Lien.ItemRow["Destination"] = p_item.ID_Destination;
            w_Hist_Lien.ItemRow["Type"] = p_item.Duree;
            // Source and Destination get option 1 and Type gets 0. These options are later copied
            // onto the difference element so it travels with the same per-field settings.
            w_Hist_Lien.Options.Add("Source", 1);
            w_Hist_Lien.Options.Add("Destination", 1);
            w_Hist_Lien.Options.Add("Type", 0);
            if (p_ColHist_Lien.Find((claHistoriqueElement_Lien x) => x.ItemRow[2].ToString() == w_Hist_Lien.ItemRow[2].ToString() && x.ItemRow[3].ToString() == w_Hist_Lien.ItemRow[3].ToString()) == null)
            {
                w_Hist_Lien_Env = (claHistoriqueElement_Lien)p_Histo_Env_Lien.Rechercher(w_Hist_Lien);
                claHistoriqueElement_Lien w_Hist_Lien_Diff = (claHistoriqueElement_Lien)p_Histo_Env_Lien.Comparer(w_Hist_Lien);
                // A link is forced through when either end's value appears in
                // _lstTacheLienRecreation, even if Comparer reports no difference.
                bool w_bRecreation = _lstTacheLienRecreation.Contains(w_Hist_Lien.ItemRow[2].ToString()) || _lstTacheLienRecreation.Contains(w_Hist_Lien.ItemRow[3].ToString());
                if ((w_Hist_Lien_Diff != null && !w_Hist_Lien_Diff.EstVide()) | w_bRecreation)
                {
                    // A link whose environment history shows last action Suppression (exact
                    // equality, not a flag test) is not re-added unless recreation is forced. A
                    // link absent from the history passes.
                    if ((w_Hist_Lien_Env == null || w_Hist_Lien_Env.Derniere_Action != eTypeDerniereAction.Suppression) | w_bRecreation)
                    {
                        w_Hist_Lien_Diff.Options = w_Hist_Lien.Options;
                        w_Hist_Lien.Derniere_Action = eTypeDerniereAction.Modification;
                        // Checks whether the processing history already holds this link, for
                        // example from a deletion queued earlier in the same run.
                        w_Hist_Lien_Traitement = (claHistoriqueElement_Lien)_colHistoTraitement[eTypeHistorique.Lien].Rechercher(w_Hist_Lien);
                        if (w_Hist_Lien_Traitement == null)
                        {
                            _colHistoTraitement[eTypeHistorique.Lien].Ajouter(w_Hist_Lien);
                            // The link existed in the environment history, so it is registered as
                            // a modification with the full former CSV as Etat_Avant. The early
                            // return means NbAjouts is not incremented.
                            if (w_Hist_Lien_Env != null)
                            {
                                Lien w_LienModifie = _oApplication.Session_Management.Ajouter_Lien(_oSessionTraitement, p_item.ID_Source, p_item.ID_Destination, p_item.Duree);
                                w_LienModifie.Etat_Avant = w_Hist_Lien_Env.ToFullCSV();
                                w_LienModifie.Etat_Apres = w_Hist_Lien.ToCSV(false, false, false, false);
                                w_LienModifie.Modifications = w_Hist_Lien_Diff.ToCSV(false, false, false, false);
                                return;
                            }
                            // A link unknown to the environment history is registered as an
                            // addition with an empty Etat_Avant, and it counts toward NbAjouts.
                            Lien w_LienAjoute = _oApplication.Session_Management.Ajouter_Lien(_oSessionTraitement, p_item.ID_Source, p_item.ID_Destination, p_item.Duree);
                            w_LienAjoute.Etat_Avant = string.Empty;
                            w_LienAjoute.Etat_Apres = w_Hist_Lien.ToCSV(false, false, false, false);
                            w_LienAjoute.Modifications = w_Hist_Lien_Diff.ToCSV(false, false, false, false);
                            _colHistoTraitement[eTypeHistorique.Lien].NbAjouts += 1;
                        }
                        else if (w_Hist_Lien_Traitement.Derniere_Action == eTypeDerniereAction.Suppression)
                        {
                            w_Hist_Lien_Traitement.Derniere_Action = eTypeDerniereAction.Ajout;
                            _colHistoTraitement[eTypeHistorique.Lien].NbAjouts += 1;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds one calendar history element from a source row and returns it. Mappings with a
        /// Calendrier destination are applied in order of parent-group Ordre (1 when there is no
        /// parent), then destination Ordre. Each field comes from the main source row, or else from
        /// the first related child row. When the mapping has a relation but no child row exists,
        /// the value comes from the existing history or a default. Rows are deduplicated on user,
        /// associated user and start date. A changed or identified calendar is registered in the
        /// session, and its difference is queued.
        /// </summary>
        private claHistoriqueElement_Calendrier f_Traiter_Ligne_Calendrier(claConfiguration p_config, short p_NumeroSrcPrinc, Dictionary<Tuple<string, string, DateTime>, claHistoriqueElement_Calendrier> p_ColHist_CAL, claHisto_Calendriers p_Histo_Env_CAL, DataRow p_item)
        {
            claHistoriqueElement_Calendrier w_Hist_CAL = null;
            List<claMappageLien> w_lstMappages = (from o in p_config.Mappage.Mappages
                                                  orderby (o.Destination.Groupe_Parent != null) ? o.Destination.Groupe_Parent.Ordre : 1, o.Destination.Ordre
                                                  select o into x
                                                  where x.Destination.Destination == eDestination.Calendrier
                                                  select x).ToList();
            w_Hist_CAL = (claHistoriqueElement_Calendrier)p_Histo_Env_CAL.getNewElement();
            foreach (claMappageLien w_Mappage in w_lstMappages)
            {
                // When several mappings target the same field, the Option_Envoi of the first one
                // in sort order is kept.
                if (!w_Hist_CAL.Options.ContainsKey(w_Mappage.Destination.Libelle_Champs))
                {
                    w_Hist_CAL.Options.Add(w_Mappage.Destination.Libelle_Champs, w_Mappage.Option_Envoi);
                }
                w_Hist_CAL.Derniere_Action = eTypeDerniereAction.Modification;
                // Mappings from the main source read the column straight from p_item. On success
                // or failure, continue skips the relation and fallback steps below.
                if (w_Mappage.Numero_Source == p_NumeroSrcPrinc)
                {
                    try
                    {
                        w_Hist_CAL.ItemRow[w_Mappage.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(p_item[w_Mappage.Source.Libelle]);
                        if (_oEnvironnement.Application.Mode_Verbeux)
                        {
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "FORM_TRAITEMENT", "RECREATION_TACHE_MAPPAGE", new string[3]
                            {
                                p_item[w_Mappage.Source.Libelle].ToString(),
                                w_Mappage.Destination.Numero_Element.ToString(),
                                w_Mappage.Destination.Libelle_Champs
                            }));
                        }
                        continue;
                    }
                    catch (Exception ex2)
                    {
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "FORM_TRAITEMENT", "MAPPAGE_INVALIDE", new string[2]
                        {
                            w_Mappage.Destination.Libelle_Champs,
                            (p_item.Table.Columns.Contains(w_Mappage.Source.Libelle) ? p_item[w_Mappage.Source.Libelle].ToString() : string.Empty)
                        }), false);
                        _oEnvironnement.Application.AjouterJournalApplication(ex2.Message, false);
                        continue;
                    }
                }
                // A mapping from another source with no relation leaves the field untouched. It
                // does not fall back to the history or a default value.
                if (string.IsNullOrWhiteSpace(w_Mappage.Relation))
                {
                    continue;
                }
                // Only the first child row is used when the relation returns several.
                DataRow[] dataRelation_Enfant = f_GetDataRelation(p_item, w_Mappage.Relation);
                if (dataRelation_Enfant.Length != 0)
                {
                    try
                    {
                        w_Hist_CAL.ItemRow[w_Mappage.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(dataRelation_Enfant[0][w_Mappage.Source.Libelle]);
                        if (_oEnvironnement.Application.Mode_Verbeux)
                        {
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "FORM_TRAITEMENT", "MAPPAGE_RELATION", new string[4]
                            {
                                dataRelation_Enfant[0][w_Mappage.Source.Libelle].ToString(),
                                w_Mappage.Destination.Numero_Element.ToString(),
                                w_Mappage.Destination.Libelle_Champs,
                                w_Mappage.Numero_Source.ToString()
                            }));
                        }
                        continue;
                    }
                    catch (Exception ex)
                    {
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "FORM_TRAITEMENT", "MAPPAGE_INVALIDE", new string[2]
                        {
                            w_Mappage.Destination.Libelle_Champs,
                            (dataRelation_Enfant[0].Table.Columns.Contains(w_Mappage.Source.Libelle) ? dataRelation_Enfant[0][w_Mappage.Source.Libelle].ToString() : string.Empty)
                        }), false);
                        _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                        continue;
                    }
                }
                // Reached only when the relation yields no child row. The lookup uses the element
                // as filled so far, so fields set by earlier mappings in the sort order can affect
                // which history element matches.
                claHistoriqueElement_Calendrier w_Hist_CAL_Env = (claHistoriqueElement_Calendrier)p_Histo_Env_CAL.Rechercher(w_Hist_CAL);
                if (w_Hist_CAL_Env != null)
                {
                    w_Hist_CAL.ItemRow[w_Mappage.Destination.Libelle_Champs] = w_Hist_CAL_Env.ItemRow[w_Mappage.Destination.Libelle_Champs];
                }
                else
                {
                    w_Hist_CAL.ItemRow[w_Mappage.Destination.Libelle_Champs] = f_getValeurDefaut(w_Hist_CAL.ItemRow, w_Mappage.Destination.Libelle_Champs);
                }
            }
            // The start date is cast directly, so the row must hold a DateTime there. A DBNull or
            // a string value throws an InvalidCastException.
            if (!p_ColHist_CAL.ContainsKey(new Tuple<string, string, DateTime>(w_Hist_CAL.ItemRow["UTILISATEUR_CALENDRIER"].ToString(), w_Hist_CAL.ItemRow["UTILISATEUR_ASSOCIE"].ToString(), (DateTime)w_Hist_CAL.ItemRow["DATE_DEBUT_CALENDRIER"])))
            {
                // Only calendars with a non-blank ID_CALENDRIER_DP are remembered. Rows without an
                // ID are never deduplicated.
                if (!string.IsNullOrWhiteSpace(w_Hist_CAL.ItemRow["ID_CALENDRIER_DP"].ToString()))
                {
                    p_ColHist_CAL.Add(new Tuple<string, string, DateTime>(w_Hist_CAL.ItemRow["UTILISATEUR_CALENDRIER"].ToString(), w_Hist_CAL.ItemRow["UTILISATEUR_ASSOCIE"].ToString(), (DateTime)w_Hist_CAL.ItemRow["DATE_DEBUT_CALENDRIER"]), w_Hist_CAL);
                }
            }
            else
            {
                // On a duplicate key, the element stored earlier replaces the one just built, so
                // this row's mapped values are discarded. For example, two rows for the same user,
                // associated user and date both end up using the first row's element.
                w_Hist_CAL = p_ColHist_CAL[new Tuple<string, string, DateTime>(w_Hist_CAL.ItemRow["UTILISATEUR_CALENDRIER"].ToString(), w_Hist_CAL.ItemRow["UTILISATEUR_ASSOCIE"].ToString(), (DateTime)w_Hist_CAL.ItemRow["DATE_DEBUT_CALENDRIER"])];
            }
            claHistoriqueElement_Calendrier w_Hist_CAL_Diff = (claHistoriqueElement_Calendrier)p_Histo_Env_CAL.Comparer(w_Hist_CAL);
            if (!w_Hist_CAL_Diff.EstVide())
            {
                claHistoriqueElement_Calendrier w_Hist_CAL_Precedent = (claHistoriqueElement_Calendrier)p_Histo_Env_CAL.Rechercher(w_Hist_CAL);
                // A calendar is registered only if it already exists in the history or carries an
                // ID. A new calendar without an ID is silently dropped even when the difference is
                // not empty.
                if (w_Hist_CAL_Precedent != null || !string.IsNullOrWhiteSpace(w_Hist_CAL.ItemRow["ID_CALENDRIER_DP"].ToString()))
                {
                    Calendrier calendrier = GetAppConnect().Session_Management.Ajouter_CAL(_oSessionTraitement, w_Hist_CAL.ItemRow["UTILISATEUR_CALENDRIER"].ToString(), w_Hist_CAL.ItemRow["UTILISATEUR_ASSOCIE"].ToString(), (DateTime)w_Hist_CAL.ItemRow["DATE_DEBUT_CALENDRIER"], w_Hist_CAL.ItemRow["ID_CALENDRIER_DP"].ToString());
                    if (w_Hist_CAL_Precedent != null)
                    {
                        calendrier.Etat_Avant = w_Hist_CAL_Precedent.ToFullCSV();
                    }
                    else
                    {
                        calendrier.Etat_Avant = string.Empty;
                    }
                    calendrier.Etat_Apres = w_Hist_CAL.ToCSV(false, false, false, false);
                    calendrier.Modifications = w_Hist_CAL_Diff.ToCSV(false, false, false, false);
                    w_Hist_CAL_Diff.Options = w_Hist_CAL.Options;
                    // Unlike links, only the difference element, not the full element, is queued
                    // into the processing history. It carries the full element's options.
                    _colHistoTraitement[eTypeHistorique.Calendrier].Ajouter(w_Hist_CAL_Diff);
                }
            }
            // For a duplicate key, this returns the shared instance already held in p_ColHist_CAL.
            return w_Hist_CAL;
        }

        /// <summary>
        /// For an active item, removes history links attached to its tasks that are no longer among
        /// the item's incoming links. Tasks absent from the history are still examined. Tasks whose
        /// last action has the Suppression or Cloture flag are skipped.
        /// </summary>
        private void f_Traiter_Ligne_Lien_Supprimer(List<claHistoriqueElement_Lien> p_ColHist_Lien, claHisto_Tache p_Histo_Env_Tache, claHisto_Liens p_Histo_Env_Lien, claListeGamme p_item)
        {
            IHistorique_Element[] w_tabLiens = null;
            claHistoriqueElement_Lien w_Hist_Lien = null;
            claHistoriqueElement_Tache w_Hist_Tache = null;
            bool w_bTrouve = false;
            if (!p_item.Active)
            {
                return;
            }
            foreach (string w_strTache in p_item.Taches)
            {
                w_Hist_Tache = (claHistoriqueElement_Tache)p_Histo_Env_Tache.Rechercher(w_strTache);
                // Derniere_Action is tested bit by bit, so a combined action containing either
                // flag also excludes the task.
                if (w_Hist_Tache == null || ((w_Hist_Tache.Derniere_Action & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression && (w_Hist_Tache.Derniere_Action & eTypeDerniereAction.Cloture) != eTypeDerniereAction.Cloture))
                {
                    // Pass 0 collects links where the task is the source, and pass 1 collects
                    // links where it is the destination. This covers both ends of every link
                    // touching the task.
                    for (int i = 0; i < 2; i++)
                    {
                        if (i == 0)
                        {
                            w_tabLiens = p_Histo_Env_Lien.Rechercher_Source(w_strTache);
                        }
                        else
                        {
                            w_tabLiens = p_Histo_Env_Lien.Rechercher_Destination(w_strTache);
                        }
                        IHistorique_Element[] w_tabParcours = w_tabLiens;
                        for (int j = 0; j < w_tabParcours.Length; j++)
                        {
                            w_Hist_Lien = (claHistoriqueElement_Lien)w_tabParcours[j];
                            // Skipping flagged links matters: a link between two tasks of the same
                            // item is reached once per task. After the first deletion (see below),
                            // it is flagged and ignored on the second visit.
                            if (w_Hist_Lien == null || (w_Hist_Lien.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression)
                            {
                                continue;
                            }
                            w_bTrouve = false;
                            foreach (claLienElement w_Lien_Element in p_item.Liens.Items)
                            {
                                // The match uses exact string equality on both key fields, in the
                                // order ChampsCle[0] = source and ChampsCle[1] = destination. A
                                // link with the same endpoints reversed counts as not found.
                                if (w_Lien_Element.ID_Source == w_Hist_Lien.ItemRow[p_Histo_Env_Lien.ChampsCle[0]].ToString() && w_Lien_Element.ID_Destination == w_Hist_Lien.ItemRow[p_Histo_Env_Lien.ChampsCle[1]].ToString())
                                {
                                    w_bTrouve = true;
                                    break;
                                }
                            }
                            if (!w_bTrouve)
                            {
                                // The deletion element carries only the two key fields. Every
                                // other column stays at the new element's initial values.
                                claHistoriqueElement_Lien w_Hist_Lien_Suppr = (claHistoriqueElement_Lien)_colHistoTraitement[eTypeHistorique.Lien].getNewElement();
                                w_Hist_Lien_Suppr.ItemRow[p_Histo_Env_Lien.ChampsCle[0]] = w_Hist_Lien.ItemRow[p_Histo_Env_Lien.ChampsCle[0]].ToString();
                                w_Hist_Lien_Suppr.ItemRow[p_Histo_Env_Lien.ChampsCle[1]] = w_Hist_Lien.ItemRow[p_Histo_Env_Lien.ChampsCle[1]].ToString();
                                w_Hist_Lien_Suppr.Derniere_Action = eTypeDerniereAction.Suppression;
                                _colHistoTraitement[eTypeHistorique.Lien].Ajouter(w_Hist_Lien_Suppr);
                                // Flagging the environment history element prevents a second
                                // deletion when the same link is reached through another task or
                                // direction.
                                w_Hist_Lien.Derniere_Action = eTypeDerniereAction.Suppression;
                                w_Hist_Lien.ItemRow.EndEdit();
                                // The session entry is given a duration of 0. Etat_Apres and
                                // Modifications are both the CSV of the history element as it
                                // stands after flagging.
                                Lien lien = _oApplication.Session_Management.Ajouter_Lien(_oSessionTraitement, w_Hist_Lien_Suppr.ItemRow[p_Histo_Env_Lien.ChampsCle[0]].ToString(), w_Hist_Lien_Suppr.ItemRow[p_Histo_Env_Lien.ChampsCle[1]].ToString(), 0);
                                lien.Etat_Avant = string.Empty;
                                lien.Etat_Apres = w_Hist_Lien.ToCSV(false, false, false, false);
                                lien.Modifications = w_Hist_Lien.ToCSV(false, false, false, false);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Queues the deletion of every unflagged history link where the given task code is source
        /// or destination, without comparing against incoming links. No session entry is created
        /// here.
        /// </summary>
        private void f_Traiter_Ligne_Lien_Tache_Supprimer(List<claHistoriqueElement_Lien> p_ColHist_Lien, claHisto_Tache p_Histo_Env_Tache, claHisto_Liens p_Histo_Env_Lien, string p_strCode_ERPTache)
        {
            IHistorique_Element[] w_tabLiens = null;
            claHistoriqueElement_Lien w_Hist_Lien = null;
            for (int i = 0; i < 2; i++)
            {
                if (i == 0)
                {
                    w_tabLiens = p_Histo_Env_Lien.Rechercher_Source(p_strCode_ERPTache);
                }
                else
                {
                    w_tabLiens = p_Histo_Env_Lien.Rechercher_Destination(p_strCode_ERPTache);
                }
                IHistorique_Element[] w_tabParcours = w_tabLiens;
                foreach (IHistorique_Element w_Element in w_tabParcours)
                {
                    w_Hist_Lien = (claHistoriqueElement_Lien)w_Element;
                    if (w_Hist_Lien != null && (w_Hist_Lien.Derniere_Action & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
                    {
                        claHistoriqueElement_Lien w_Hist_Lien_Suppr = (claHistoriqueElement_Lien)_colHistoTraitement[eTypeHistorique.Lien].getNewElement();
                        w_Hist_Lien_Suppr.ItemRow[p_Histo_Env_Lien.ChampsCle[0]] = w_Hist_Lien.ItemRow[p_Histo_Env_Lien.ChampsCle[0]].ToString();
                        w_Hist_Lien_Suppr.ItemRow[p_Histo_Env_Lien.ChampsCle[1]] = w_Hist_Lien.ItemRow[p_Histo_Env_Lien.ChampsCle[1]].ToString();
                        w_Hist_Lien_Suppr.Derniere_Action = eTypeDerniereAction.Suppression;
                        _colHistoTraitement[eTypeHistorique.Lien].Ajouter(w_Hist_Lien_Suppr);
                        w_Hist_Lien.Derniere_Action = eTypeDerniereAction.Suppression;
                        w_Hist_Lien.ItemRow.EndEdit();
                    }
                }
            }
        }

        /// <summary>
        /// Queues the deletion of every process-information history entry found for the task code
        /// that is not yet flagged Suppression. Each entry is then flagged in the environment
        /// history. Like the task-link variant, it creates no session entry.
        /// </summary>
        private void f_Traiter_Ligne_IP_Tache_Supprimer(Dictionary<short, claHistoriqueElement_IP> p_ColHist_IP, claHisto_Tache p_Histo_Env_Tache, claHisto_IP p_Histo_Env_IP, string p_strCode_ERPTache)
        {
            claHistoriqueElement_IP w_Hist_IP = null;
            IHistorique_Element[] w_tabIP = p_Histo_Env_IP.Rechercher(p_strCode_ERPTache);
            foreach (IHistorique_Element w_Element in w_tabIP)
            {
                w_Hist_IP = (claHistoriqueElement_IP)w_Element;
                if (w_Hist_IP != null && (w_Hist_IP.Derniere_Action & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
                {
                    claHistoriqueElement_IP w_Hist_IP_Suppr = (claHistoriqueElement_IP)_colHistoTraitement[eTypeHistorique.Information_Process].getNewElement();
                    w_Hist_IP_Suppr.ItemRow[p_Histo_Env_IP.ChampsCle[0]] = w_Hist_IP.ItemRow[p_Histo_Env_IP.ChampsCle[0]].ToString();
                    w_Hist_IP_Suppr.ItemRow[p_Histo_Env_IP.ChampsCle[1]] = w_Hist_IP.ItemRow[p_Histo_Env_IP.ChampsCle[1]].ToString();
                    w_Hist_IP_Suppr.Derniere_Action = eTypeDerniereAction.Suppression;
                    _colHistoTraitement[eTypeHistorique.Information_Process].Ajouter(w_Hist_IP_Suppr);
                    w_Hist_IP.Derniere_Action = eTypeDerniereAction.Suppression;
                    w_Hist_IP.ItemRow.EndEdit();
                }
            }
        }
    }
}
