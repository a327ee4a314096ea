/*
 * Turns one source row into pending history changes for entities and for reference data. Both
 * methods walk the configuration's mappings in group-then-field order and fill history elements
 * kept in a dictionary owned by the caller. Each value comes from the main-source row, from the
 * first row of a named relation, or else from the environment history or a default. Afterwards
 * every dictionary element is compared with the environment history. An element with differences
 * is registered under the session record in _oSessionTraitement with before, after and change CSV
 * texts, and its difference is added to _colHistoTraitement.
 */
using AppConnect.Historiques;
using AppConnect.Sources;
using WelvoMex.Entity;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using static AppConnect.claAppConnect;

namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        /// <summary>
        /// Analyse une ligne provenant d'une source des entités et la transforme en donnée modifiée
        /// Appel la fonction de traitement pour les références
        /// </summary>
        /// <param name="p_config"></param>
        /// <param name="p_item"></param>
        /// <returns>claHistoriqueElement_Entite</returns>
        private claHistoriqueElement_Entite f_Traiter_Ligne_Ent(claConfiguration p_config, Int16 p_NumeroSrcPrinc
            , Dictionary<int, claHistoriqueElement_Entite> p_ColHist_ENT, claHisto_Entites p_Histo_Env_ENT, DataRow p_item)
        {
            // Per-row cache of relation results, so that several mappings using the same relation
            // run one Select instead of one each.
            Dictionary<string, DataRow[]> DataRow_Relations = new Dictionary<string, DataRow[]>();

            claHistoriqueElement_Entite Hist_ENT = null;
            // Mappings are sorted by the parent group's order, using 1 when there is no group,
            // then by field order, and only entity destinations are kept. A field without a group
            // and with field order 3 therefore comes before a field in group 2.
            foreach (claMappageLien itemMapage in p_config.Mappage.Mappages.OrderBy(o => o.Destination.Groupe_Parent != null ? o.Destination.Groupe_Parent.Ordre : 1).ThenBy(o => o.Destination.Ordre).Where(x => x.Destination.Destination == eDestination.Entite).ToList())
            {
                // One history element per entity number; the dictionary belongs to the caller, so
                // elements created here stay available after the call returns.
                if (!p_ColHist_ENT.ContainsKey(itemMapage.Destination.Numero_Element))
                {
                    p_ColHist_ENT.Add(itemMapage.Destination.Numero_Element, (claHistoriqueElement_Entite)p_Histo_Env_ENT.getNewElement());
                }
                Hist_ENT = p_ColHist_ENT[itemMapage.Destination.Numero_Element];

                // Stamps the entity number on the row so the element can be matched against the
                // environment history later.
                Hist_ENT.ItemRow["Numero_Element"] = itemMapage.Destination.Numero_Element;

                // Only the first mapping seen for a field decides its send option; later mappings
                // for the same field do not change it.
                if (!Hist_ENT.Options.ContainsKey(itemMapage.Destination.Libelle_Champs))
                    Hist_ENT.Options.Add(itemMapage.Destination.Libelle_Champs, itemMapage.Option_Envoi);

                // Every element touched by a mapping is marked as modified; whether anything
                // really changed is decided later by Comparer.
                Hist_ENT.Derniere_Action = eTypeDerniereAction.Modification;

                // Mappings fed by the main source read directly from the current row.
                if (itemMapage.Numero_Source == p_NumeroSrcPrinc)
                {
                    try
                    {
                        Hist_ENT.ItemRow[itemMapage.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(p_item[itemMapage.Source.Libelle]);
                        if (_oEnvironnement.Application.Mode_Verbeux)
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Log", "LT2", new string[] { p_item[itemMapage.Source.Libelle].ToString(), itemMapage.Destination.Numero_Element.ToString(), itemMapage.Destination.Libelle_Champs }));

                        // The field is done, so the relation and fallback branch is skipped.
                        continue;
                    }
                    catch (Exception ex)
                    {
                        // A conversion or missing-column error is logged with the field name and
                        // the raw value, when the column exists, and the field is left as it was
                        // instead of stopping the row.
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Erreur", "EL1", new string[] { itemMapage.Destination.Libelle_Champs, (p_item.Table.Columns.Contains(itemMapage.Source.Libelle) ? p_item[itemMapage.Source.Libelle].ToString() : string.Empty) }), false);
                        _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                        continue;
                    }
                }
                else
                {
                    // A mapping from another source needs a relation; without one, the field is
                    // left untouched.
                    if (!string.IsNullOrWhiteSpace(itemMapage.Relation))
                    {
                        DataRow[] dataRow_relation;
                        // Relations are looked up once per row and reused through the cache.
                        if (!DataRow_Relations.ContainsKey(itemMapage.Relation))
                        {
                            dataRow_relation = f_GetDataRelation(p_item, itemMapage.Relation);
                            DataRow_Relations.Add(itemMapage.Relation, dataRow_relation);
                        }
                        else
                        {
                            dataRow_relation = DataRow_Relations[itemMapage.Relation];
                        }

                        // Only the first related row is used, even when the relation matches
                        // several rows.
                        if (dataRow_relation.Length != 0)
                        {
                            try
                            {
                                Hist_ENT.ItemRow[itemMapage.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(dataRow_relation[0][itemMapage.Source.Libelle]);
                                if (_oEnvironnement.Application.Mode_Verbeux)
                                    _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Log", "LEV2", new string[] { dataRow_relation[0][itemMapage.Source.Libelle].ToString(), itemMapage.Destination.Numero_Element.ToString(), itemMapage.Destination.Libelle_Champs, itemMapage.Numero_Source.ToString() }));
                                continue;
                            }
                            catch (Exception ex)
                            {
                                _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Erreur", "EL1", new string[] { itemMapage.Destination.Libelle_Champs, (dataRow_relation[0].Table.Columns.Contains(itemMapage.Source.Libelle) ? dataRow_relation[0][itemMapage.Source.Libelle].ToString() : string.Empty) }), false);
                                _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                                continue;
                            }
                        }

                        // No related row: the current element is looked up in the environment
                        // history, so a value already known for this entity is kept rather than
                        // blanked.
                        claHistoriqueElement_Entite Hist_Exist = (claHistoriqueElement_Entite)p_Histo_Env_ENT.Rechercher((IHistorique_Element)Hist_ENT);
                        if (Hist_Exist != null)
                        {
                            Hist_ENT.ItemRow[itemMapage.Destination.Libelle_Champs] = Hist_Exist.ItemRow[itemMapage.Destination.Libelle_Champs];
                        }
                        else
                        {
                            // Neither a related row nor a history entry exists, so the field gets
                            // the default value computed for this row and field.
                            Hist_ENT.ItemRow[itemMapage.Destination.Libelle_Champs] = f_getValeurDefaut(Hist_ENT.ItemRow, itemMapage.Destination.Libelle_Champs);
                        }
                    }
                }
            }

            //Une fois tous les champs parcourus
            //Recherche les éléments vides
            foreach (claHistoriqueElement_Entite item_Hist in p_ColHist_ENT.Values)
            {
                // Elements whose "Element" column is blank are never compared or recorded, so
                // mappings that produced no entity identifier add nothing.
                if (!string.IsNullOrWhiteSpace(item_Hist.ItemRow["Element"].ToString()))
                {
                    //L'élément existe
                    claHistoriqueElement_Entite dataRow_Comp = (claHistoriqueElement_Entite)p_Histo_Env_ENT.Comparer(item_Hist);
                    if (!dataRow_Comp.EstVide())
                    {
                        //Ajout dans le traitement
                        Entite oEntite = GetAppConnect().Session_Management.Ajouter_Entite(_oSessionTraitement, Convert.ToInt16(item_Hist.ItemRow["Numero_Element"]), item_Hist.ItemRow["Element"].ToString());
                        //Pour chaque entite, il faut les ajouter dans claHistoriqueElement_Entite
                        claHistoriqueElement_Entite dataRow_Exists = (claHistoriqueElement_Entite)p_Histo_Env_ENT.Rechercher(item_Hist);
                        // The before state is the full CSV of the existing history entry, or an
                        // empty string when the entity is new.
                        if (dataRow_Exists != null)
                        {
                            oEntite.Etat_Avant = dataRow_Exists.ToFullCSV();
                        }
                        else
                        {
                            oEntite.Etat_Avant = string.Empty;
                        }

                        // After state and change list use the same four false flags, so they are
                        // produced in the same CSV form.
                        oEntite.Etat_Apres = item_Hist.ToCSV(false, false, false, false);
                        oEntite.Modifications = dataRow_Comp.ToCSV(false, false, false, false);

                        // The send options gathered from the mappings travel with the difference
                        // so later sending can apply them per field.
                        dataRow_Comp.Options = item_Hist.Options;
                        _colHistoTraitement[eTypeHistorique.Entite].Ajouter(dataRow_Comp);

                        //Référence à ajouter
                        if (dataRow_Exists != null)
                        {
                            // Reference data for the entity is built from the existing history row
                            // when there is one, otherwise from the freshly filled row.
                            f_Ajoute_Dref_Entite(Convert.ToInt16(item_Hist.ItemRow["Numero_Element"]), dataRow_Exists.ItemRow);
                        }
                        else
                        {
                            f_Ajoute_Dref_Entite(Convert.ToInt16(item_Hist.ItemRow["Numero_Element"]), item_Hist.ItemRow);
                        }
                    }
                }
            }

            // Returns the element touched by the last mapping, or null when the configuration has
            // no entity mappings; all other results are left in p_ColHist_ENT and
            // _colHistoTraitement.
            return Hist_ENT;
        }

        /// <summary>
        /// Traiter une ligne DREF
        /// </summary>
        /// <param name="p_config"></param>
        /// <param name="p_NumeroSrcPrinc"></param>
        /// <param name="p_ColHist_DREF"></param>
        /// <param name="p_Histo_Env_DREF"></param>
        /// <param name="p_item"></param>
        /// <returns></returns>
        private claHistoriqueElement_DREF f_Traiter_Ligne_DREF(claConfiguration p_config, Int16 p_NumeroSrcPrinc
            , Dictionary<Tuple<int, string>, claHistoriqueElement_DREF> p_ColHist_DREF, claHisto_DREF p_Histo_Env_DREF, DataRow p_item)
        {
            // Reused across mappings; the method returns the element handled by the last mapping.
            claHistoriqueElement_DREF Hist_DREF = null;
            bool Nouveau = false;

            // _Reference is not reset for each mapping, so a mapping that finds no reference keys
            // on the value left by the previous one.
            string _Reference = string.Empty;

            // Same ordering and entity-destination filter as for entities, so both methods visit
            // fields in the same order.
            List<claMappageLien> lst = p_config.Mappage.Mappages.OrderBy(o => o.Destination.Groupe_Parent != null ? o.Destination.Groupe_Parent.Ordre : 1).ThenBy(o => o.Destination.Ordre).Where(x => x.Destination.Destination == eDestination.Entite).ToList();
            foreach (claMappageLien itemLien in lst)
            {
                //Pour les DREF, On ne prend pas en compte les options pour identifier le DREF
                //si on trouve la propriété _Reference correspondant à un DonneeDictionnaire alors la propriété "_Reference" est mise à jour
                //Donc pour la génération du DREF, il faut juste parcourir pour les numéros corespondantaux à DonneeDIctionnaire
                //SAUF POUR W14/6034
                if (itemLien.Destination.Donnee_Liee != null)
                {

                    //Voir le traitement pour les références liées
                    //Pour récupérer la bonne valeur dans la colonne Libéllé ou _Reference
                    if (itemLien.Destination.Donnee_Liee != null)
                    {
                        // Candidate mappings are those without linked data; one of them must
                        // target the linked element number and field named by this mapping's
                        // Donnee_Liee.
                        List<claMappageLien> lst_Liens = p_config.Mappage.Mappages.Where(o => o.Destination.Donnee_Liee == null).ToList();
                        foreach (claMappageLien item in lst_Liens)
                        {
                            if (itemLien.Destination.Donnee_Liee.Numero_Element == item.Destination.Numero_Element && item.Destination.Libelle_Champs == itemLien.Destination.Donnee_Liee.Libelle_Champs)
                            {
                                //On boucle sur le mapage pour récupérer les libéllés
                                //on a besoin du mappage pour les champs Référence(DREF)
                                if (item.Numero_Source == p_NumeroSrcPrinc)
                                {
                                    // The linked field is in the main source, so the reference is
                                    // read straight from the current row.
                                    _Reference = p_item[item.Source.Libelle].ToString();
                                    if (_oEnvironnement.Application.Mode_Verbeux)
                                        _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Log", "LRdescr", new string[] { p_item[itemLien.Source.Libelle].ToString(), itemLien.Destination.Numero_Element.ToString(), itemLien.Destination.Libelle_Champs }));
                                    break;
                                }
                                else
                                {

                                    //Si pas de relation il faut traiter quand même
                                    if (string.IsNullOrWhiteSpace(itemLien.Relation))
                                        break;

                                    // The relation comes from the linked mapping (itemLien), while
                                    // the column read from the related row comes from the matching
                                    // mapping (item).
                                    DataRow[] dataRow_relation = f_GetDataRelation(p_item, itemLien.Relation);
                                    if (dataRow_relation.Length != 0)
                                    {
                                        // Only the first related row supplies the reference.
                                        _Reference = dataRow_relation[0][item.Source.Libelle].ToString();
                                        if (_oEnvironnement.Application.Mode_Verbeux)
                                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Log", "LREV2", new string[] { dataRow_relation[0][item.Source.Libelle].ToString(), itemLien.Destination.Numero_Element.ToString(), itemLien.Destination.Libelle_Champs, itemLien.Numero_Source.ToString() }));
                                        break;
                                    }
                                    // With no related row, the search stops and _Reference keeps
                                    // its previous value.
                                    break;
                                }
                            }
                        }
                    }
                }
                else
                {
                    //Libéllé correspond au numéro du DONNEE_DICTIONNAIRE
                    //la propriété _Reference correpond à la propriété DONNEE_DICTIONNAIRE Libelle_Champs
                    foreach (claMappageLien itemLienPubID in lst)
                    {
                        // Without linked data, the reference is the value mapped to the
                        // "_Reference" field of the same element number; if several mappings
                        // match, the last one wins.
                        if (itemLienPubID.Destination.Libelle_Champs == "_Reference" && itemLienPubID.Destination.Numero_Element == itemLien.Destination.Numero_Element)
                        {
                            _Reference = claHistoriqueElement.f_Converti_ToString(p_item[itemLienPubID.Source.Libelle]);
                        }
                    }
                }

                // Elements are keyed by element number and reference, so the same element number
                // with references "R1" and "R2" gives two distinct elements, while a repeat of (4,
                // "R1") reuses the existing one.
                if (!p_ColHist_DREF.ContainsKey(new Tuple<int, string>(itemLien.Destination.Numero_Element, _Reference)))
                {
                    Nouveau = true;
                    Hist_DREF = (claHistoriqueElement_DREF)p_Histo_Env_DREF.getNewElement();
                }
                else
                {
                    Nouveau = false;
                    Hist_DREF = p_ColHist_DREF[new Tuple<int, string>(itemLien.Destination.Numero_Element, _Reference)];
                }

                // The "Libelle" column holds the element number, and the final loop reads it back
                // as the reference-data number.
                Hist_DREF.ItemRow["Libelle"] = itemLien.Destination.Numero_Element;
                // As for entities, the first mapping seen for a field fixes its send option.
                if (!Hist_DREF.Options.ContainsKey(itemLien.Destination.Libelle_Champs))
                    Hist_DREF.Options.Add(itemLien.Destination.Libelle_Champs, itemLien.Option_Envoi);

                Hist_DREF.Derniere_Action = eTypeDerniereAction.Modification;

                // Only mappings with linked data write the reference column; for the others it
                // comes from the "_Reference" mapping itself.
                if (itemLien.Destination.Donnee_Liee != null)
                    Hist_DREF.ItemRow["_Reference"] = _Reference;

                // Main-source values are copied from the current row; unlike the entity method
                // there is no continue, so the registration step below still runs for this
                // mapping.
                if (itemLien.Numero_Source == p_NumeroSrcPrinc)
                {
                    try
                    {
                        Hist_DREF.ItemRow[itemLien.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(p_item[itemLien.Source.Libelle]);
                        if (_oEnvironnement.Application.Mode_Verbeux)
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Log", "LRdescr", new string[] { p_item[itemLien.Source.Libelle].ToString(), itemLien.Destination.Numero_Element.ToString(), itemLien.Destination.Libelle_Champs }));
                    }
                    catch (Exception ex)
                    {
                        // Errors are logged with the field name and raw value, and the field keeps
                        // its previous content.
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Erreur", "EL3", new string[] { itemLien.Destination.Libelle_Champs, (p_item.Table.Columns.Contains(itemLien.Source.Libelle) ? p_item[itemLien.Source.Libelle].ToString() : string.Empty) }), false);
                        _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                    }
                }
                else if (!string.IsNullOrWhiteSpace(itemLien.Relation))
                {
                    // No per-row cache here, so each mapping with a relation runs its own Select.
                    DataRow[] dataRow_relation = f_GetDataRelation(p_item, itemLien.Relation);
                    if (dataRow_relation.Length != 0)
                    {
                        try
                        {
                            // Only the first related row is used.
                            Hist_DREF.ItemRow[itemLien.Destination.Libelle_Champs] = claHistoriqueElement.f_Converti_ToString(dataRow_relation[0][itemLien.Source.Libelle]);
                            if (_oEnvironnement.Application.Mode_Verbeux)
                                _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Log", "LREV2", new string[] { dataRow_relation[0][itemLien.Source.Libelle].ToString(), itemLien.Destination.Numero_Element.ToString(), itemLien.Destination.Libelle_Champs, itemLien.Numero_Source.ToString() }));
                        }
                        catch (Exception ex)
                        {
                            _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Programme/Erreur", "EL3", new string[] { itemLien.Destination.Libelle_Champs, (dataRow_relation[0].Table.Columns.Contains(itemLien.Source.Libelle) ? dataRow_relation[0][itemLien.Source.Libelle].ToString() : string.Empty) }), false);
                            _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                        }
                    }
                    else
                    {
                        // No related row: the value falls back to the environment history entry
                        // for this element, or to the field's default when there is none.
                        claHistoriqueElement_DREF Hist_Exist = (claHistoriqueElement_DREF)p_Histo_Env_DREF.Rechercher(Hist_DREF);
                        if (Hist_Exist != null)
                        {
                            Hist_DREF.ItemRow[itemLien.Destination.Libelle_Champs] = Hist_Exist.ItemRow[itemLien.Destination.Libelle_Champs];
                        }
                        else
                        {
                            Hist_DREF.ItemRow[itemLien.Destination.Libelle_Champs] = f_getValeurDefaut(Hist_DREF.ItemRow, itemLien.Destination.Libelle_Champs);
                        }
                    }
                }

                // A new element is stored only once its reference column is non-blank. An element
                // with a blank reference is not stored, so its values reach the caller only if it
                // is the returned element.
                if (Nouveau && !string.IsNullOrWhiteSpace(Hist_DREF.ItemRow["_Reference"].ToString()))
                {
                    // The key uses the reference column's current value, which can differ from
                    // _Reference when the column was filled by a "_Reference" mapping.
                    p_ColHist_DREF.Add(new Tuple<int, string>(itemLien.Destination.Numero_Element, Hist_DREF.ItemRow["_Reference"].ToString()), Hist_DREF);
                }
            }

            // Every element in the dictionary is compared, including any filled by earlier calls
            // if the caller reuses the dictionary.
            foreach (claHistoriqueElement_DREF item_Hist in p_ColHist_DREF.Values)
            {
                claHistoriqueElement_DREF dataRow_Comp = (claHistoriqueElement_DREF)p_Histo_Env_DREF.Comparer(item_Hist);
                // Only elements with differences and a non-blank reference are recorded.
                if (!dataRow_Comp.EstVide() && !string.IsNullOrWhiteSpace(item_Hist.ItemRow["_Reference"].ToString()))
                {
                    // Registered under the current session record, using the element number stored
                    // in "Libelle" and the reference.
                    DREF odref = GetAppConnect().Session_Management.Ajouter_DREF(_oSessionTraitement, Convert.ToInt16(item_Hist.ItemRow["Libelle"]), item_Hist.ItemRow["_Reference"].ToString());
                    // The before state is the existing history entry's full CSV, or empty for a
                    // new reference.
                    claHistoriqueElement_DREF dataRow_Exists = (claHistoriqueElement_DREF)p_Histo_Env_DREF.Rechercher(item_Hist);

                    if (dataRow_Exists != null)
                    {
                        odref.Etat_Avant = dataRow_Exists.ToFullCSV();
                    }
                    else
                    {
                        odref.Etat_Avant = string.Empty;
                    }

                    odref.Etat_Apres = item_Hist.ToCSV(false, false, false, false);
                    odref.Modifications = dataRow_Comp.ToCSV(false, false, false, false);

                    // Options travel with the difference, as for entities, before it is added to
                    // the treatment's reference-data history.
                    dataRow_Comp.Options = item_Hist.Options;
                    _colHistoTraitement[eTypeHistorique.Donnee_Reference].Ajouter(dataRow_Comp);
                }
            }

            // Returns the last element handled, which can be one not stored in p_ColHist_DREF when
            // its reference was blank.
            return Hist_DREF;
        }
    }
}
