/*
 * Merges the rows gathered during a treatment into the environment's histories, and turns one
 * source row into Information Process history elements. f_Traiter_Ajout_Historique reads six
 * per-type histories from _colHistoTraitement. For each target history passed in that is not null,
 * it grows the target by that type's NbAjouts and appends one new element per row of a named table
 * in the treatment history's DataSource, raising progress events between types. f_Traiter_Ligne_IP
 * fills one element per mapped IP number into a dictionary that the caller keeps. It then compares
 * each element with the environment IP history, and only changed elements are registered with the
 * session, logged as before/after CSV and added to the treatment history.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO.Compression;
using System.Linq;
using System.Windows;
using Microsoft.VisualBasic;
using System.Collections;
using System.Linq.Expressions;

using WelvoMex;
using AppConnect.Classes;
using AppConnect.Historiques;
using CalreVo.Kernel;


namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        #region "f_Traiter_Ajout_Historique"

        /// <summary>
        /// A target passed as null is skipped, but the progress increment after that type is still
        /// raised. Five increments follow the first five types, which matches the maximum of 5 set
        /// below; the calendar block has no increment after it. Every block reads the same table
        /// name from its treatment history's DataSource, and each target is grown by NbAjouts
        /// before its rows are appended.
        /// </summary>
        private void f_Traiter_Ajout_Historique(AppConnect.Historiques.claHisto_Tache p_Histo_Env_Tache, AppConnect.Historiques.claHisto_IP p_Histo_Env_IP, AppConnect.Historiques.claHisto_Entites p_Histo_Env_Entite, AppConnect.Historiques.claHisto_DREF p_Histo_Env_DREF, AppConnect.Historiques.claHisto_Liens p_Histo_Env_Lien, AppConnect.Historiques.claHisto_Calendriers p_Histo_Env_Calendrier)
        {
            // Each cast assumes that _colHistoTraitement holds the matching concrete history class
            // under that eTypeHistorique key; a different class makes the cast throw before any
            // progress event is raised.
            AppConnect.Historiques.claHisto_Tache _histo_Tache = (AppConnect.Historiques.claHisto_Tache)_colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Tache];

            AppConnect.Historiques.claHisto_IP _histo_Ip = (AppConnect.Historiques.claHisto_IP)_colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Information_Process];

            AppConnect.Historiques.claHisto_Entites _histo_Entite = (AppConnect.Historiques.claHisto_Entites)_colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Entite];

            AppConnect.Historiques.claHisto_DREF _histo_Dref = (AppConnect.Historiques.claHisto_DREF)_colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Donnee_Reference];

            AppConnect.Historiques.claHisto_Liens _histo_Lien = (AppConnect.Historiques.claHisto_Liens)_colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Lien];

            AppConnect.Historiques.claHisto_Calendriers _histo_Calendrier = (AppConnect.Historiques.claHisto_Calendriers)_colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Calendrier];

            // Pour chaque enregistrement inséré dans la base, j'ajoute une ligne dans l'historique [Ajour]
            // ... côté IHM, on affiche l'écran d'avancement à 0%...
            if (RAZ_Avancement_Event != null)
                RAZ_Avancement_Event();
            // ...et on initialise la barre de progression
            if (Initialise_Maximum_Event != null)
                Initialise_Maximum_Event(5); // une étape par historique après celui des tâches
            // On signale que l'on est en train de traiter un type d'information
            if (Message_Avancement_Event != null)
                Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("3921D9C615A6424A", 58204), cc.oj("4387CED131ADE8DF", 60982), new string[0]));
            // On parcours les enregistrements sources
            if (p_Histo_Env_Tache != null)
            {
                // On redimenssionne les tableaux
                p_Histo_Env_Tache.AugmenteCapacite(_histo_Tache.NbAjouts);
                // Each row of the treatment history gets a fresh element from getNewElement, and
                // the row is assigned to the element's ItemRow before the element is appended to
                // the target.
                foreach (DataRow _item in _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Tache].DataSource.Tables[cc.oj("180336283F677473", 59221)].Rows)
                {
                    AppConnect.Historiques.claHistoriqueElement_Tache _Histo_env_Ajour = (AppConnect.Historiques.claHistoriqueElement_Tache)_histo_Tache.getNewElement();
                    _Histo_env_Ajour.ItemRow = _item;
                    p_Histo_Env_Tache.Ajouter(_Histo_env_Ajour);
                }
            }

            // On signale qu'on a progressé sur les l'avancement
            if (Incremente_Avancement_Event != null)
                Incremente_Avancement_Event();

            // On signale que l'on est en train de traiter un type d'information
            if (Message_Avancement_Event != null)
                Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("39CB0EA672A6048B", 60192), cc.oj("4E57B0AD22CC7846", 60755), new string[0]));

            // Same pattern as the task block. The IP NbAjouts used for sizing also includes the
            // increments that f_Traiter_Ligne_IP makes for IPs absent from the environment
            // history.
            if (p_Histo_Env_IP != null)
            {
                // On redimenssionne les tableaux
                p_Histo_Env_IP.AugmenteCapacite(_histo_Ip.NbAjouts);

                foreach (DataRow _item in _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Information_Process].DataSource.Tables[cc.oj("180336283F677473", 59221)].Rows)
                {
                    AppConnect.Historiques.claHistoriqueElement_IP _Histo_env_ip = (AppConnect.Historiques.claHistoriqueElement_IP)_histo_Ip.getNewElement();

                    _Histo_env_ip.ItemRow = _item;
                    p_Histo_Env_IP.Ajouter(_Histo_env_ip);
                }
            }

            // On signale qu'on a progressé sur les l'avancement
            if (Incremente_Avancement_Event != null)
                Incremente_Avancement_Event();

            // On signale que l'on est en train de traiter un type d'information
            if (Message_Avancement_Event != null)
                Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("3C7D0D2A45D16F57", 57934), cc.oj("3A0EBFC75DBF6A95", 60569), new string[0]));

            // Same pattern, for entities.
            if (p_Histo_Env_Entite != null)
            {
                // On redimenssionne les tableaux
                p_Histo_Env_Entite.AugmenteCapacite(_histo_Entite.NbAjouts);

                foreach (DataRow _item in _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Entite].DataSource.Tables[cc.oj("180336283F677473", 59221)].Rows)
                {
                    AppConnect.Historiques.claHistoriqueElement_Entite _Histo_env_entite = (AppConnect.Historiques.claHistoriqueElement_Entite)_histo_Entite.getNewElement();

                    _Histo_env_entite.ItemRow = _item;
                    p_Histo_Env_Entite.Ajouter(_Histo_env_entite);
                }
            }

            // On signale qu'on a progressé sur les l'avancement
            if (Incremente_Avancement_Event != null)
                Incremente_Avancement_Event();

            // On signale que l'on est en train de traiter un type d'information
            if (Message_Avancement_Event != null)
                Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("533E019ADD21238D", 63381), cc.oj("4980021A80B949EC", 59053), new string[0]));

            // Same pattern, for reference data.
            if (p_Histo_Env_DREF != null)
            {
                // On redimenssionne les tableaux
                p_Histo_Env_DREF.AugmenteCapacite(_histo_Dref.NbAjouts);

                foreach (DataRow _item in _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Donnee_Reference].DataSource.Tables[cc.oj("180336283F677473", 59221)].Rows)
                {
                    AppConnect.Historiques.claHistoriqueElement_DREF _Histo_env_Dref = (AppConnect.Historiques.claHistoriqueElement_DREF)_histo_Dref.getNewElement();

                    _Histo_env_Dref.ItemRow = _item;
                    p_Histo_Env_DREF.Ajouter(_Histo_env_Dref);
                }
            }

            // On signale qu'on a progressé sur les l'avancement
            if (Incremente_Avancement_Event != null)
                Incremente_Avancement_Event();

            // On signale que l'on est en train de traiter un type d'information
            if (Message_Avancement_Event != null)
                Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("573BEA40E50EB287", 60392), cc.oj("CCB359C1FD18A6F5", 62422), new string[0]));

            // Same pattern, for links.
            if (p_Histo_Env_Lien != null)
            {
                // On redimenssionne les tableaux
                p_Histo_Env_Lien.AugmenteCapacite(_histo_Lien.NbAjouts);

                foreach (DataRow _item in _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Lien].DataSource.Tables[cc.oj("180336283F677473", 59221)].Rows)
                {
                    AppConnect.Historiques.claHistoriqueElement_Lien _Histo_env_Lien = (AppConnect.Historiques.claHistoriqueElement_Lien)_histo_Lien.getNewElement();

                    _Histo_env_Lien.ItemRow = _item;
                    p_Histo_Env_Lien.Ajouter(_Histo_env_Lien);
                }
            }

            // On signale qu'on a progressé sur les l'avancement
            if (Incremente_Avancement_Event != null)
                Incremente_Avancement_Event();

            // On signale que l'on est en train de traiter un type d'information
            if (Message_Avancement_Event != null)
                Message_Avancement_Event(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("58F4102565825167", 62471), cc.oj("92B8DD413B09CBF4", 59189), new string[0]));

            // Same pattern, for calendars; no progress increment follows this last type.
            if (p_Histo_Env_Calendrier != null)
            {
                // On redimenssionne les tableaux
                p_Histo_Env_Calendrier.AugmenteCapacite(_histo_Calendrier.NbAjouts);

                foreach (DataRow _item in _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Calendrier].DataSource.Tables[cc.oj("180336283F677473", 59221)].Rows)
                {
                    AppConnect.Historiques.claHistoriqueElement_Calendrier _Histo_env_Calendrier = (AppConnect.Historiques.claHistoriqueElement_Calendrier)_histo_Calendrier.getNewElement();

                    _Histo_env_Calendrier.ItemRow = _item;
                    p_Histo_Env_Calendrier.Ajouter(_Histo_env_Calendrier);
                }
            }
        }

        #endregion //"f_Traiter_Ajout_Historique"

        /// <summary>
        /// Builds IP history elements for one source row p_item, given its task IDERP and its
        /// resource code. Mappings that target Information_Process are ordered by the parent
        /// group's Ordre (1 when there is no parent group), then by the destination's Ordre. Each
        /// mapping accepted for the resource fills one field of the element for its IP number.
        /// p_ColHist_IP belongs to the caller, so elements persist across calls, and every element
        /// in it is compared and possibly sent, not only those touched by this call.
        /// </summary>
        private AppConnect.Historiques.claHistoriqueElement_IP f_Traiter_Ligne_IP(claConfiguration p_config,
                                                                                            short p_NumeroSrcPrinc,
                                                                                            string p_strIDERP,
                                                                                            string p_strCode_Ressource,
                                                                                            Dictionary<int, AppConnect.Historiques.claHistoriqueElement_IP> p_ColHist_IP,
                                                                                            AppConnect.Historiques.claHisto_IP p_Histo_Env_IP,
                                                                                            bool p_blnTacheAnnulee,
                                                                                            DataRow p_item
                                                                                       )
        {

            // Related rows are cached per relation name for this call only, so a relation used by
            // several mappings is resolved by f_GetDataRelation once.
            Dictionary<string, DataRow[]> p_Relations = new Dictionary<string, DataRow[]>();
            AppConnect.Historiques.claHistoriqueElement_IP oElement = null;
            /* recherche des destinations correspondant à un id process */
            List<AppConnect.Sources.claMappageLien> colMappageLien = p_config.Mappage.Mappages.OrderBy(o => (o.Destination.Groupe_Parent != null) ? o.Destination.Groupe_Parent.Ordre : 1).ThenBy(o => o.Destination.Ordre).Where(x => x.Destination.Destination == AppConnect.Classes.eDestination.Information_Process).ToList<AppConnect.Sources.claMappageLien>();
            foreach (AppConnect.Sources.claMappageLien _destcompo in colMappageLien)
            {
                // When Tester_IP_Ressource returns false for this resource and IP number, the
                // mapping is ignored and creates no element.
                if (!_oEnvironnement.PlanningLier.Tester_IP_Ressource(p_strCode_Ressource, _destcompo.Destination.Numero_Element))
                {
                    continue;
                }
                /* ajout de ligne nouveau process */
                if (!p_ColHist_IP.ContainsKey(_destcompo.Destination.Numero_Element))
                {
                    // The first mapping for an IP number creates its element; later mappings with
                    // the same number fill further fields of that same element.
                    p_ColHist_IP.Add(_destcompo.Destination.Numero_Element, (AppConnect.Historiques.claHistoriqueElement_IP)p_Histo_Env_IP.getNewElement());
                }
                oElement = p_ColHist_IP[_destcompo.Destination.Numero_Element];

                // These two columns are rewritten with the same values on every mapping. The first
                // receives the IP number, and it is the column read back as NUM_IP when sending.
                oElement.ItemRow[cc.oj("180236225C6B6C48", 60393)] = _destcompo.Destination.Numero_Element;
                oElement.ItemRow[cc.oj("577989CF7164245C", 62948)] = p_strIDERP;

                // Only the first send option registered for a field is kept; a later mapping to
                // the same field does not replace it.
                if (!oElement.Options.ContainsKey(_destcompo.Destination.Libelle_Champs))
                    oElement.Options.Add(_destcompo.Destination.Libelle_Champs, _destcompo.Option_Envoi);

                // Par defaut, on met le type d'action à Modification, mais s'il s'agit d'une puppression, on surcharge la valeur
                oElement.Derniere_Action = AppConnect.Historiques.eTypeDerniereAction.Modification;

                // Derniere_Action is reset on every mapping: a cancelled task turns it into
                // Suppression, otherwise it stays Modification.
                if (p_blnTacheAnnulee == true)
                    oElement.Derniere_Action = AppConnect.Historiques.eTypeDerniereAction.Suppression;

                // Values from the principal source are read straight from p_item, and values from
                // other sources go through the named relation. A mapping from another source with
                // a blank Relation sets no value.
                if (_destcompo.Numero_Source == p_NumeroSrcPrinc)
                {
                    try
                    {
                        // On a conversion or column failure, the field and source value are logged
                        // (the value is empty when the column is absent), the field keeps its
                        // previous content, and the loop goes on with the next mapping.
                        oElement.ItemRow[_destcompo.Destination.Libelle_Champs] = AppConnect.Historiques.claHistoriqueElement.f_Converti_ToString(p_item[_destcompo.Source.Libelle]);

                        if (_oEnvironnement.Application.Mode_Verbeux)
                            _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("57B80E9E6CC5C928", 60351), cc.oj("3D3507BA3790555A", 63534), new string[] { p_item[_destcompo.Source.Libelle].ToString(), _destcompo.Destination.Libelle_Champs }));
                    }
                    catch (Exception ex)
                    {
                        _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("57B80E9E6CC5C928", 62805), cc.oj("254A1DD362EBEE71", 61164), new string[] { _destcompo.Destination.Libelle_Champs, (p_item.Table.Columns.Contains(_destcompo.Source.Libelle) ? p_item[_destcompo.Source.Libelle].ToString() : string.Empty) }), false);
                        _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                    }
                }
                else if (!string.IsNullOrWhiteSpace(_destcompo.Relation))
                {
                    DataRow[] dr;
                    if (!p_Relations.ContainsKey(_destcompo.Relation))
                    {
                        dr = f_GetDataRelation(p_item, _destcompo.Relation);
                        p_Relations.Add(_destcompo.Relation, dr);
                    }
                    else
                    {
                        dr = p_Relations[_destcompo.Relation];
                    }
                    // Only the first related row is used.
                    if (dr.Length > 0)
                    {
                        try
                        {
                            oElement.ItemRow[_destcompo.Destination.Libelle_Champs] = AppConnect.Historiques.claHistoriqueElement.f_Converti_ToString(dr[0][_destcompo.Source.Libelle]);

                            if (_oEnvironnement.Application.Mode_Verbeux)
                                _oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("42F60239DB714946", 60865), cc.oj("1EB3B91E099E7DCB", 59753), new string[3] { dr[0][_destcompo.Source.Libelle].ToString(), _destcompo.Destination.Libelle_Champs, _destcompo.Numero_Source.ToString() }));
                        }
                        catch (Exception ex)
                        {
                            _oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("57B80E9E6CC5C928", 62805), cc.oj("254A1DD362EBEE71", 61164), new string[] { _destcompo.Destination.Libelle_Champs, (dr[0].Table.Columns.Contains(_destcompo.Source.Libelle) ? dr[0][_destcompo.Source.Libelle].ToString() : string.Empty) }), false);
                            _oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                        }
                    }
                    else
                    {
                        // With no related row, the field takes the value of this IP's previous
                        // state in the environment history when one is found, or else the default
                        // from f_getValeurDefaut.
                        AppConnect.Historiques.claHistoriqueElement_IP _matchingElement = (AppConnect.Historiques.claHistoriqueElement_IP)p_Histo_Env_IP.Rechercher(oElement);
                        if (_matchingElement != null)
                        {
                            oElement.ItemRow[_destcompo.Destination.Libelle_Champs] = _matchingElement.ItemRow[_destcompo.Destination.Libelle_Champs];
                        }
                        else
                        {
                            oElement.ItemRow[_destcompo.Destination.Libelle_Champs] = f_getValeurDefaut(oElement.ItemRow, _destcompo.Destination.Libelle_Champs);
                        }
                    }
                }
            }

            /* Envoi à Poem IP */
            foreach (AppConnect.Historiques.claHistoriqueElement_IP _elem in p_ColHist_IP.Values)
            {
                // Comparer yields a clone holding the differences from the environment history. An
                // empty clone means nothing changed, so the IP is neither sent nor counted.
                AppConnect.Historiques.claHistoriqueElement_IP _clone = (AppConnect.Historiques.claHistoriqueElement_IP)p_Histo_Env_IP.Comparer(_elem);

                if (!_clone.EstVide())
                {
                    Int64 NUM_IP = System.Convert.ToInt64(_elem.ItemRow[cc.oj("180236225C6B6C48", 60393)]);
                    // The session returns the IP entity for this number and IDERP; Num_IP is then
                    // set on it explicitly.
                    WelvoMex.Entity.IP oIP = GetAppConnect().Session_Management.Ajouter_IP(_oSessionTraitement, NUM_IP, p_strIDERP);
                    oIP.Num_IP = NUM_IP;

                    // Etat_Avant is the full CSV of the previous state. When there is no previous
                    // state the IP is new: Etat_Avant stays empty, and the treatment's IP NbAjouts
                    // is incremented so f_Traiter_Ajout_Historique can size the target later.
                    AppConnect.Historiques.claHistoriqueElement_IP oElemIPPrecedent = (AppConnect.Historiques.claHistoriqueElement_IP)p_Histo_Env_IP.Rechercher(_elem);
                    if (oElemIPPrecedent != null)
                    {
                        oIP.Etat_Avant = oElemIPPrecedent.ToFullCSV();
                    }
                    else
                    {
                        // Nouvelle iP !!!
                        oIP.Etat_Avant = string.Empty;
                        _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Information_Process].NbAjouts++;
                    }

                    oIP.Etat_Apres = _elem.ToCSV(false, false, false, false);
                    oIP.Modifications = _clone.ToCSV(false, false, false, false);

                    // The difference clone receives the element's send options before it goes into
                    // the treatment history. Reference data is then attached from the previous
                    // state's row when there is one, otherwise from the new row.
                    _clone.Options = _elem.Options;
                    _colHistoTraitement[AppConnect.Historiques.eTypeHistorique.Information_Process].Ajouter(_clone);

                    //get Dref
                    if (oElemIPPrecedent != null)
                        f_Ajoute_Dref_IP(oIP.Num_IP, oElemIPPrecedent.ItemRow);
                    else
                        f_Ajoute_Dref_IP(oIP.Num_IP, _elem.ItemRow);
                }
            }
            // Only the element of the last applied mapping is returned, or null when no mapping
            // applied; every element built is in p_ColHist_IP.
            return oElement;
        }

    }
}
