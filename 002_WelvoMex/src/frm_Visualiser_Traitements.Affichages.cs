/*
 * Loads and displays processing runs and their details. f_Afficher_Donnees_Traitement builds
 * filters from the form and the grid headers, lists the matching runs newest first, then calls
 * f_Selection_Traitement_Change to reload the five detail grids for the current run. Each detail
 * loader reads one 500-row page. The page fields are reset to 1 on a selection change, and
 * f_Affiche_Pages reads them to enable the paging buttons. A chosen detail row goes to
 * f_Afficher_Donnees_Detail, which lists its modifications and labels them from the run's
 * environment. Other handlers copy a cell or queue requests, using the environment saved at
 * selection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using ObvaLio;
using AppConnect.Generique;
using AppConnect.Classes;
using WelvoMex.Entity;
using CalreVo.Controls;
using CalreVo.Tools;
using System.Text.RegularExpressions;
using AppConnect;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        /// <summary>
        /// Copies the value in column _currentColumn of the current row of the detail grid on the
        /// selected tab. A tab whose name is not listed copies nothing.
        /// </summary>
        private void f_Copier_Valeur(Object sender, EventArgs e)
        {
            switch (tab_Details.SelectedTab.Name)
            {
                case "pag_Taches":
                    f_Copier_Texte(dtg_Taches.CurrentRow.Cells[_currentColumn].Value);
                    break;
                case "pag_IP":
                    f_Copier_Texte(dtg_IP.CurrentRow.Cells[_currentColumn].Value);
                    break;
                case "pag_Entites":
                    f_Copier_Texte(dtg_Entites.CurrentRow.Cells[_currentColumn].Value);
                    break;
                case "pag_Liens":
                    f_Copier_Texte(dtg_Liens.CurrentRow.Cells[_currentColumn].Value);
                    break;
                case "pag_Dref":
                    f_Copier_Texte(dtg_Dref.CurrentRow.Cells[_currentColumn].Value);
                    break;
            }
        }

        /// <summary>
        /// Skips null and empty values because Clipboard.SetText throws on a null or empty string.
        /// Any other object is copied as its ToString text.
        /// </summary>
        private void f_Copier_Texte(Object p_value)
        {
            string sValeur = p_value?.ToString();
            if (!string.IsNullOrEmpty(sValeur))
            {
                Clipboard.SetText(sValeur);
            }
        }

        /// <summary>
        /// Rebuilds the run list from the form's filter fields and the grid header filters, then
        /// refreshes the detail grids for whichever run ends up current. Layout of the form and
        /// grid is suspended during the rebind, so the grid is laid out once at the end.
        /// </summary>
        private void f_Afficher_Donnees_Traitement()
        {
            List<Traitement> liste = null;
            List<Filter> lstFiltre = new List<Filter>();
            Filter oFiltreCodeOf;
            Filter oFiltreNumSession;
            Filter oFiltreNumTraitement;

            Cursor = Cursors.WaitCursor;
            //Gestion des filtres sur les entêtes de colonne
            oFiltreCodeOf = new Filter();
            oFiltreNumSession = new Filter();
            oFiltreNumTraitement = new Filter();
            SuspendLayout();
            dtg_Traitements.SuspendLayout();
            // On ajoute le filtre sur la tache que s'il a été composé
            if (!string.IsNullOrWhiteSpace(txt_Code_ERP.Value.ToString()))
            {
                oFiltreCodeOf.Operation = Op.Like;
                oFiltreCodeOf.PropertyName = "Taches[COD_Tache]";             // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreCodeOf.Value = txt_Code_ERP.Value;
                oFiltreCodeOf.Value = oFiltreCodeOf.Value.ToString().Replace("*", "%");
                lstFiltre.Add(oFiltreCodeOf);
            }
            // A fixed run or session ID only restricts the list when it is positive. Zero or a
            // negative value adds no filter.
            if (_lngTraitementIDFixe > 0)
            {
                oFiltreNumTraitement.Operation = Op.Equals;
                oFiltreNumTraitement.PropertyName = "ID_Traitement";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreNumTraitement.Value = _lngTraitementIDFixe;
                lstFiltre.Add(oFiltreNumTraitement);
            }
            if (_lngSessionIDFixe > 0)
            {
                oFiltreNumSession.Operation = Op.Equals;
                oFiltreNumSession.PropertyName = "Session_Environnement.ID_Session";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreNumSession.Value = _lngSessionIDFixe;
                lstFiltre.Add(oFiltreNumSession);
            }
            // The 'to integrate' box adds two conditions at once: EstIntegrer must differ from
            // true, and Traitement_Fichier must differ from the empty string.
            if (chkAIntegrer.Checked)
            {
                // Traitement non intégré
                Filter oFiltreNonIntegre = new Filter();
                oFiltreNonIntegre.Operation = Op.NotEquals;
                oFiltreNonIntegre.PropertyName = "EstIntegrer";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreNonIntegre.Value = true;
                lstFiltre.Add(oFiltreNonIntegre);
                // Traitement restant à faire sur le fichier
                oFiltreNonIntegre = new Filter();
                oFiltreNonIntegre.Operation = Op.NotEquals;
                oFiltreNonIntegre.PropertyName = "Traitement_Fichier";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreNonIntegre.Value = string.Empty;
                lstFiltre.Add(oFiltreNonIntegre);
            }
            // The error box keeps only runs whose EnErreur is true.
            if (chk_EnErreur.Checked)
            {
                // Erreur d'import
                Filter oFiltreEnErreur = new Filter();
                oFiltreEnErreur.Operation = Op.Equals;
                oFiltreEnErreur.PropertyName = "EnErreur";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreEnErreur.Value = true;
                lstFiltre.Add(oFiltreEnErreur);
            }

            // Column filters typed in the grid header are appended after the form's filters, so
            // both sets go to the same query.
            lstFiltre.AddRange(Filter.getFilterGrid(dgf_Traitements));

            // On récupère les données depuis la base de données
            liste = _oApplication.Session_Management.getListeTraitements(lstFiltre);
            // Runs are shown with the most recent Debut_Traitement first. The detail refresh that
            // follows reads whichever row the grid makes current after this rebind.
            dtg_Traitements.DataSource = liste.OrderByDescending(x => x.Debut_Traitement).ToList();
            f_Selection_Traitement_Change();
            dtg_Traitements.ResumeLayout(true);
            ResumeLayout();
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Loads one 500-row page of tasks for the given run, filtered by run ID, the optional code
        /// pattern and the task grid's header filters. With p_blnCompteur, the page is reset to 1
        /// and the page total is recomputed from the same filter list. Otherwise, the page already
        /// in _intPageTaches is reused as it stands.
        /// </summary>
        private void f_Afficher_Donnees_Taches(long p_lngIdTraitement, bool p_blnCompteur = false)
        {
            List<Tache> data = null;
            Filter oFiltreTraitement = new Filter();
            List<Filter> lstFiltreTraitement = new List<Filter>();
            int iNbCreations = 0;
            int iNbSuppressions = 0;

            // On définit un Filtre basé sur l'ID du traitement
            oFiltreTraitement.Operation = Op.Equals;
            oFiltreTraitement.PropertyName = "ID_Traitement";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
            oFiltreTraitement.Value = p_lngIdTraitement;
            lstFiltreTraitement.Add(oFiltreTraitement);

            // On ajoute le filtre sur la tache que s'il a été composé
            Filter oFiltreTache = new Filter();
            if (!string.IsNullOrWhiteSpace(txt_Code_ERP.Value.ToString()))
            {
                oFiltreTache.Operation = Op.Like;
                oFiltreTache.PropertyName = "COD_Tache";             // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreTache.Value = txt_Code_ERP.Value;
                oFiltreTache.Value = oFiltreTache.Value.ToString().Replace("*", "%");
                lstFiltreTraitement.Add(oFiltreTache);
            }

            lstFiltreTraitement.AddRange(Filter.getFilterGrid(grf_Taches));

            if (p_blnCompteur)
            {
                _intPageTaches = 1;
                // The page total is the count divided by 500, truncated, plus one. For example,
                // 1200 tasks gives 2 + 1 = 3 pages, and 0 tasks gives 1 page.
                _intPageTotTaches = (int)(_oApplication.Session_Management.getNbTaches(lstFiltreTraitement) / 500) + 1;
            }
            // On récupère les données depuis la base de données
            data = _oApplication.Session_Management.getListeTaches(lstFiltreTraitement, (_intPageTaches - 1) * 500, 500);
            // Both counters cover only the rows of this page, not the whole run. An Action
            // containing 'CM' is counted as a creation or modification, and one containing 'S' as
            // a deletion.
            iNbCreations = data.Count(x => x.Action.Contains("CM"));
            iNbSuppressions = data.Count(x => x.Action.Contains("S"));
            // The %1 and %2 markers in the message receive the creation and deletion counts, in
            // that order.
            lbl_Totaux.Text = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0452", "Nb créations/modifs : %1 - Nb suppressions : %2", iNbCreations.ToString(), iNbSuppressions.ToString());
            // Any sort left on the grid is cleared before the new page is bound.
            dtg_Taches.ClearSort();
            dtg_Taches.DataSource = data;
        }

        /// <summary>
        /// Uses the same paging scheme as the task loader, applied to IPs. Filters are the run ID,
        /// the optional code pattern on COD_Tache and the IP grid's header filters, with pages
        /// tracked in _intPageIP and _intPageTotIP.
        /// </summary>
        private void f_Afficher_Donnees_IP(long p_lngIdTraitement, bool p_blnCompteur = false)
        {
            List<IP> data = null;
            Filter oFiltreTraitement = new Filter();
            List<Filter> lstFiltreTraitement = new List<Filter>();

            // On définit un Filtre basé sur l'ID du traitement
            oFiltreTraitement.Operation = Op.Equals;
            oFiltreTraitement.PropertyName = "ID_Traitement";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
            oFiltreTraitement.Value = p_lngIdTraitement;
            lstFiltreTraitement.Add(oFiltreTraitement);

            // On ajoute le filtre sur la tache que s'il a été composé
            Filter oFiltreTache = new Filter();
            if (!string.IsNullOrWhiteSpace(txt_Code_ERP.Value.ToString()))
            {
                oFiltreTache.Operation = Op.Like;
                oFiltreTache.PropertyName = "COD_Tache";             // Propriété de l'objet Entité dans lequel chercher la valeur.
                oFiltreTache.Value = txt_Code_ERP.Value;
                oFiltreTache.Value = oFiltreTache.Value.ToString().Replace("*", "%");
                lstFiltreTraitement.Add(oFiltreTache);
            }
            
            lstFiltreTraitement.AddRange(Filter.getFilterGrid(grf_IP));

            if (p_blnCompteur)
            {
                _intPageIP = 1;
                // The IP total is counted with the full filter list, header filters included, so
                // it agrees with the rows fetched below.
                _intPageTotIP = (int)(_oApplication.Session_Management.getNbIPs(lstFiltreTraitement) / 500) + 1;
            }
            // On récupère les données depuis la base de données
            data = _oApplication.Session_Management.getListeIps(lstFiltreTraitement, (_intPageIP - 1) * 500, 500);
            dtg_IP.ClearSort();
            dtg_IP.DataSource = data;
        }

        /// <summary>
        /// Loads one page of DREF rows for the run. Unlike the task and IP loaders, the code
        /// pattern field is not applied here.
        /// </summary>
        private void f_Afficher_Donnees_DREF(long p_lngIdTraitement, bool p_blnCompteur = false)
        {
            List<DREF> data = null;
            Filter oFiltreTraitement = new Filter();
            List<Filter> lstFiltreTraitement = new List<Filter>();

            // On définit un Filtre basé sur l'ID du traitement
            oFiltreTraitement.Operation = Op.Equals;
            oFiltreTraitement.PropertyName = "ID_Traitement";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
            oFiltreTraitement.Value = p_lngIdTraitement;
            lstFiltreTraitement.Add(oFiltreTraitement);

            lstFiltreTraitement.AddRange(Filter.getFilterGrid(grf_Dref));

            if (p_blnCompteur)
            {
                _intPageDREF = 1;
                // The page total is counted from the run-ID filter alone. Header filters on
                // grf_Dref narrow the rows fetched but not the number of pages shown.
                _intPageTotDREF = (int)(_oApplication.Session_Management.getNbDREFs(new List<Filter>() { oFiltreTraitement }) / 500) + 1;
            }
            // On récupère les données depuis la base de données
            data = _oApplication.Session_Management.getListeDREFs(lstFiltreTraitement, (_intPageDREF - 1) * 500, 500);
            dtg_Dref.ClearSort();
            dtg_Dref.DataSource = data;
        }

        /// <summary>
        /// Entity loader with the same shape as the DREF one: run ID plus grf_Entites header
        /// filters, no code pattern, and pages kept in _intPageEntites and _intPageTotEntites.
        /// </summary>
        private void f_Afficher_Donnees_Entites(long p_lngIdTraitement, bool p_blnCompteur = false)
        {
            List<Entite> data = null;
            Filter oFiltreTraitement = new Filter();
            List<Filter> lstFiltreTraitement = new List<Filter>();

            // On définit un Filtre basé sur l'ID du traitement
            oFiltreTraitement.Operation = Op.Equals;
            oFiltreTraitement.PropertyName = "ID_Traitement";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
            oFiltreTraitement.Value = p_lngIdTraitement;
            lstFiltreTraitement.Add(oFiltreTraitement);

            lstFiltreTraitement.AddRange(Filter.getFilterGrid(grf_Entites));

            if (p_blnCompteur)
            {
                _intPageEntites = 1;
                // As for DREFs, only the run-ID filter is counted for the total.
                _intPageTotEntites = (int)(_oApplication.Session_Management.getNbEntites(new List<Filter>() { oFiltreTraitement }) / 500) + 1;
            }
            // On récupère les données depuis la base de données
            data = _oApplication.Session_Management.getListeEntites(lstFiltreTraitement, (_intPageEntites - 1) * 500, 500);
            dtg_Entites.ClearSort();
            dtg_Entites.DataSource = data;
        }

        /// <summary>
        /// Link loader following the same pattern, paging through _intPageLiens and
        /// _intPageTotLiens.
        /// </summary>
        private void f_Afficher_Donnees_Liens(long p_lngIdTraitement, bool p_blnCompteur = false)
        {
            List<Lien> data = null;
            Filter oFiltreTraitement = new Filter();
            List<Filter> lstFiltreTraitement = new List<Filter>();

            // On définit un Filtre basé sur l'ID du traitement
            oFiltreTraitement.Operation = Op.Equals;
            oFiltreTraitement.PropertyName = "ID_Traitement";                 // Propriété de l'objet Entité dans lequel chercher la valeur.
            oFiltreTraitement.Value = p_lngIdTraitement;
            lstFiltreTraitement.Add(oFiltreTraitement);

            lstFiltreTraitement.AddRange(Filter.getFilterGrid(grf_Liens));

            if (p_blnCompteur)
            {
                _intPageLiens = 1;
                // The total is counted from the run-ID filter only, as in the DREF and entity
                // loaders.
                _intPageTotLiens = (int)(_oApplication.Session_Management.getNbLiens(new List<Filter>() { oFiltreTraitement }) / 500) + 1;
            }
            // On récupère les données depuis la base de données
            data = _oApplication.Session_Management.getListeLiens(lstFiltreTraitement, (_intPageLiens - 1) * 500, 500);
            dtg_Liens.ClearSort();
            dtg_Liens.DataSource = data;
        }

        /// <summary>
        /// Builds the modification list for one detail row and fills Complement with a readable
        /// label when a modification's name encodes a numbered zone, entity or marker. The first
        /// switch picks the Modification wrapper for the row's type and passes the 'all' radio
        /// choice. The second switch resolves labels through the environment of the row's run. DREF
        /// and link rows get their list without labels. An object of any other type, or null,
        /// leaves the list null, so the detail grid is emptied.
        /// </summary>
        private void f_Afficher_Donnees_Detail(Object p_itemDataSource)
        {
            List<ModificationItem> liste = null;
            claEnvironnement oEnvironnement = null;

            // Stored before the type check, so it is set even for an object of an unrecognised
            // type.
            _oLastDetailDatasource = p_itemDataSource;
            switch (p_itemDataSource)
            {
                case Tache item:
                    var oModifTache = new ModificationTache(((Tache)p_itemDataSource).Modifications);
                    // rdo_Tous.Checked is passed straight to getListe; the wrapper class decides
                    // which modifications it keeps.
                    liste = oModifTache.getListe(rdo_Tous.Checked);
                    break;
                case Entite item:
                    var oModifEntite = new ModificationEntite(((Entite)p_itemDataSource).Modifications);
                    liste = oModifEntite.getListe(rdo_Tous.Checked);
                    break;
                case IP item:
                    var oModifIP = new ModificationIP(((IP)p_itemDataSource).Modifications);
                    liste = oModifIP.getListe(rdo_Tous.Checked);
                    break;
                case DREF item:
                    var oModifDREF = new ModificationDREF(((DREF)p_itemDataSource).Modifications);
                    liste = oModifDREF.getListe(rdo_Tous.Checked);
                    break;
                case Lien item:
                    var oModifLien = new ModificationLien(((Lien)p_itemDataSource).Modifications);
                    liste = oModifLien.getListe(rdo_Tous.Checked);
                    break;
            }
            switch (p_itemDataSource)
            {
                case Tache item:
                    Tache oItem1 = (Tache)p_itemDataSource;
                    // The environment is looked up by the run's ID_Environnement cast to short.
                    // When it is null, no labels are added and the list is shown as is.
                    oEnvironnement = _oApplication.Environnements[(short)oItem1.Traitement.Session_Environnement.ID_Environnement];
                    //On récupère les marqueurs termes ou entités pour alimenter les complements des modifications
                    if (oEnvironnement != null)
                    {
                        foreach (var oModif in liste)
                        {
                            // Names look like Entite_N, and the text after the first underscore
                            // must be a number, otherwise int.Parse throws a FormatException. For
                            // 'Entite_4', the label comes from entity 4 in ColEntites when that
                            // key exists.
                            if (oModif.Nom.StartsWith("Entite_"))
                            {
                                int iLocal = oModif.Nom.IndexOf("_");
                                string sLocal = oModif.Nom.Substring(iLocal + 1);
                                // Il s'agit de zone complémentaire d'entité
                                int iIndex = int.Parse(sLocal);
                                sctEntite oEntite = null;
                                if (oEnvironnement.PlanningLier.ColEntites.TryGetValue((short)iIndex, out oEntite))
                                {
                                    oModif.Complement = oEntite.Libelle;
                                }
                            }
                            else if (oModif.Nom.StartsWith("ZC_"))
                            {
                                int iLocal = oModif.Nom.IndexOf("_");
                                string sLocal = oModif.Nom.Substring(iLocal + 1);
                                // Il s'agit de zone complémentaire de la tâche
                                int iIndex = int.Parse(sLocal);
                                if (oEnvironnement.PlanningLier.Configuration_Taches.Items[iIndex] != null)
                                {
                                    oModif.Complement = oEnvironnement.PlanningLier.Configuration_Taches.Items[iIndex].Libelle;
                                }
                            }
                            else if (oModif.Nom.StartsWith("Marqueur_"))
                            {
                                // Il s'agit d'un marqueur il faut récupérer son terme dans la connection
                                int iIndex = 0;
                                string sZC = string.Empty;
                                sctMarqueur oMarqReference = null;
                                // The pattern takes exactly one digit as the marker number and
                                // everything after the next underscore as the zone, so
                                // 'Marqueur_3_ZC_12' yields marker 3 and 'ZC_12'. A name with a
                                // two-digit marker number does not match, and its Complement stays
                                // unset.
                                var rgx = new Regex("Marqueur_([0-9]{1})_(.*)");
                                Match oRegEx = rgx.Match(oModif.Nom);
                                if (oRegEx.Success)
                                {
                                    // int.Parse cannot fail on this group, since it is always a
                                    // single digit.
                                    iIndex = int.Parse(oRegEx.Groups[1].Value);
                                    sZC = oRegEx.Groups[2].Value;
                                    if (oEnvironnement.PlanningLier.ColMarqueurs.TryGetValue((short)iIndex, out oMarqReference))
                                    {
                                        // A zone part starting with ZC_ is resolved to one of the
                                        // marker's items. For 'ZC_12', the label becomes 'Marqueur
                                        // ', then the marker's Libelle, a space and item 12's
                                        // Libelle.
                                        if (sZC.StartsWith("ZC_"))
                                        {
                                            // Recherche du terme correspondant
                                            int iLocal = sZC.IndexOf("_");
                                            string sLocal = sZC.Substring(iLocal + 1);
                                            // The text after the zone part's first underscore must
                                            // be numeric, otherwise int.Parse throws.
                                            int iIndexZC = int.Parse(sLocal);
                                            if (oMarqReference.Items[iIndexZC] != null)
                                            {
                                                oModif.Complement = "Marqueur " + oMarqReference.Libelle + " " + oMarqReference.Items[iIndexZC].Libelle;
                                            }
                                        }
                                        else
                                        {
                                            // The three named fields get a localized prefix
                                            // followed by the marker's Libelle. Any other zone
                                            // name leaves Complement unset.
                                            switch (sZC)
                                            {
                                                case "Statut":
                                                    oModif.Complement = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0183", "Statut du marqueur ") + oMarqReference.Libelle;
                                                    break;
                                                case "Date_Recep_Prevue":
                                                    oModif.Complement = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0184", "Date de réception prévue du marqueur ") + oMarqReference.Libelle;
                                                    break;
                                                case "Date_Recep_Effective":
                                                    oModif.Complement = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0185", "Date de réception effective du marqueur ") + oMarqReference.Libelle;
                                                    break;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    break;

                case Entite item:
                    Entite oItem2 = (Entite)p_itemDataSource;
                    // Entity rows resolve labels against their own entity definition, found in
                    // ColEntites by the row's Num_Entite.
                    oEnvironnement = _oApplication.Environnements[(short)oItem2.Traitement.Session_Environnement.ID_Environnement];
                    //On récupère les ZCs ou termes entités liées pour alimenter les complements des modifications
                    if (oEnvironnement != null)
                    {
                        foreach (var oModif in liste)
                        {
                            // ZC_ is tested before Entite_Lie_, and the two prefixes cannot
                            // overlap. For example, 'ZC_2' reads item 2 of this entity's
                            // definition.
                            if (oModif.Nom.StartsWith("ZC_"))
                            {
                                int iLocal = oModif.Nom.IndexOf("_");
                                string sLocal = oModif.Nom.Substring(iLocal + 1);

                                // Recherche du terme correspondant
                                int iIndexZC = int.Parse(sLocal);
                                if (oEnvironnement.PlanningLier.ColEntites[(short)oItem2.Num_Entite].Items[iIndexZC] != null)
                                {
                                    oModif.Complement = oEnvironnement.PlanningLier.ColEntites[(short)oItem2.Num_Entite].Items[iIndexZC].Libelle;
                                }
                            }
                            else if (oModif.Nom.StartsWith("Entite_Lie_"))
                            {
                                // Il s'agit d'une zone entité liée il faut récupérer son terme dans l'environnement, pour l'affecter au complement de l'item                            
                                int iLocal = oModif.Nom.LastIndexOf("_");
                                // LastIndexOf takes the number after the final underscore, so
                                // 'Entite_Lie_7' gives 7. That entity's Libelle becomes the label
                                // when ColEntites holds the key and its entry is not null.
                                string sLocal = oModif.Nom.Substring(iLocal + 1);
                                int iIndexZC = int.Parse(sLocal);
                                if (oEnvironnement.PlanningLier.ColEntites.ContainsKey((short)iIndexZC))
                                {
                                    if (oEnvironnement.PlanningLier.ColEntites[(short)iIndexZC] != null)
                                    {
                                        oModif.Complement = oEnvironnement.PlanningLier.ColEntites[(short)iIndexZC].Libelle;
                                    }
                                }
                            }
                        }
                    }
                    break;

                case IP item:
                    IP oItem3 = (IP)p_itemDataSource;
                    // IP rows resolve ZC_N names against the IP definition in
                    // ColInformation_Process, keyed by the row's Num_IP. Other names get no label.
                    oEnvironnement = _oApplication.Environnements[(short)oItem3.Traitement.Session_Environnement.ID_Environnement];
                    //On récupère les ZCs ou termes entités liées pour alimenter les complements des modifications
                    if (oEnvironnement != null)
                    {
                        foreach (var oModif in liste)
                        {
                            if (oModif.Nom.StartsWith("ZC_"))
                            {
                                int iLocal = oModif.Nom.IndexOf("_");
                                string sLocal = oModif.Nom.Substring(iLocal + 1);

                                // Recherche du terme correspondant
                                int iIndexZC = int.Parse(sLocal);
                                if (oEnvironnement.PlanningLier.ColInformation_Process[(short)oItem3.Num_IP].Items[iIndexZC] != null)
                                {
                                    oModif.Complement = oEnvironnement.PlanningLier.ColInformation_Process[(short)oItem3.Num_IP].Items[iIndexZC].Libelle;
                                }
                            }
                        }
                    }
                    break;
                // DREF and link modifications are displayed without labels.
                case DREF item:
                    break;
                case Lien item:
                    break;
            }
            // The grid's sort is cleared before binding the new list, which may be null.
            dtg_Detail.ClearSort();
            dtg_Detail.DataSource = liste;
        }

        /// <summary>
        /// Reacts to a change of the current run. With no bound run row, it empties the five detail
        /// grids. Otherwise it records the run's ID and environment, reloads every detail grid from
        /// page 1, and redraws the detail of the row that is current on the visible tab.
        /// </summary>
        private void f_Selection_Traitement_Change()
        {
            Cursor = Cursors.WaitCursor;
            // The cursor is reset in both branches, so an empty list does not leave it waiting.
            if (dtg_Traitements.CurrentRow == null || dtg_Traitements.CurrentRow.DataBoundItem == null)
            {
                f_Efface_Grilles();
                Cursor = Cursors.Default;
            }
            else
            {
                SuspendLayout();
                dtg_Detail.SuspendLayout();
                dtg_Dref.SuspendLayout();
                dtg_Entites.SuspendLayout();
                dtg_IP.SuspendLayout();
                dtg_Liens.SuspendLayout();
                dtg_Taches.SuspendLayout();
                // The _shtEnvironnement value set here is what the request handlers at the end of
                // this file send with each request.
                _lngIdTraitementCur = ((Traitement)dtg_Traitements.CurrentRow.DataBoundItem).ID_Traitement;
                _shtEnvironnement = (short)((Traitement)dtg_Traitements.CurrentRow.DataBoundItem).Session_Environnement.ID_Environnement;
                
                //Pour rafraichir le format des zcs des différents types, on annule les formats de colonnes sinon il n'y aura pas de rafraichissement
                grf_Liens.Clear();
                grf_Entites.Clear();
                grf_Taches.Clear();
                grf_IP.Clear();
                grf_Dref.Clear();
                
                // Each loader is called with p_blnCompteur true, so every tab restarts at page 1
                // with a freshly counted total.
                f_Afficher_Donnees_Taches(_lngIdTraitementCur, true);
                f_Afficher_Donnees_IP(_lngIdTraitementCur, true);
                f_Afficher_Donnees_DREF(_lngIdTraitementCur, true);
                f_Afficher_Donnees_Entites(_lngIdTraitementCur, true);
                f_Afficher_Donnees_Liens(_lngIdTraitementCur, true);
                // The detail grid is unbound first. It is only refilled below when the visible
                // tab's grid has a current bound row.
                dtg_Detail.DataSource = null;

                // The selected tab's first control is cast to VSDataGridView, so each detail tab
                // must keep its grid as Controls[0]. Any other control there makes the cast throw.
                VSDataGridView dtgCur = (VSDataGridView)tab_Details.SelectedTab.Controls[0];
                if (dtgCur.CurrentRow == null || dtgCur.CurrentRow.DataBoundItem == null)
                {
                    f_Efface_Grille_Detail();
                }
                else
                {
                    f_Afficher_Donnees_Detail(dtgCur.CurrentRow.DataBoundItem);
                }
                // Runs after the loaders, so the page totals it displays are the ones just
                // computed.
                f_Affiche_Pages();
                dtg_Detail.ResumeLayout(true);
                dtg_Dref.ResumeLayout(true);
                dtg_Entites.ResumeLayout(true);
                dtg_IP.ResumeLayout(true);
                dtg_Liens.ResumeLayout(true);
                dtg_Taches.ResumeLayout(true);
                ResumeLayout();
                Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Shows the page total of the visible tab and enables the paging buttons from txtPage,
        /// which is read here but not set. With page 1 of 3, First and Previous are disabled and
        /// Last and Next are enabled. An unknown tab name returns before the buttons are touched.
        /// </summary>
        private void f_Affiche_Pages()
        {
            switch (tab_Details.SelectedTab.Name)
            {
                case "pag_Taches":
                    txt_TotPage.Value = _intPageTotTaches;
                    break;
                case "pag_Entites":
                    txt_TotPage.Value = _intPageTotEntites;
                    break;
                case "pag_IP":
                    txt_TotPage.Value = _intPageTotIP;
                    break;
                case "pag_Dref":
                    txt_TotPage.Value = _intPageTotDREF;
                    break;
                case "pag_Liens":
                    txt_TotPage.Value = _intPageTotLiens;
                    break;
                default: return;
            }
            btn_First.Enabled = (int)txtPage.Value > 1;
            btn_Prev.Enabled = btn_First.Enabled;
            btn_Last.Enabled = (int)txtPage.Value < (int)txt_TotPage.Value;
            btn_Next.Enabled = btn_Last.Enabled;
        }

        /// <summary>
        /// Efface l'ensemble des grilles du détail.
        /// </summary>
        private void f_Efface_Grilles()
        {
            // Unbinds only the five list grids; the modification grid is cleared separately by
            // f_Efface_Grille_Detail.
            dtg_Taches.Datasource = null;
            dtg_IP.Datasource = null;
            dtg_Entites.Datasource = null;
            dtg_Dref.Datasource = null;
            dtg_Liens.Datasource = null;
        }

        /// <summary>
        /// Efface la grille du détail.
        /// </summary>
        private void f_Efface_Grille_Detail()
        {
            dtg_Detail.Datasource = null;
        }

        /// <summary>
        /// Queues a regeneration of the current task's Code_OF for the environment stored at the
        /// last run selection, then tells the user whether the request was accepted. Nothing
        /// happens when the task grid has no current row.
        /// </summary>
        private void f_Ajoute_Regeneration_Dossier(Object sender, EventArgs e)
        {
            if (dtg_Taches.CurrentRow != null)
            {
                // The current row's bound item is cast to Tache, matching the list that
                // f_Afficher_Donnees_Taches binds to this grid.
                Tache oTache = (Tache)dtg_Taches.CurrentRow.DataBoundItem;
                Demande iIdDemande = _oApplication.Regeneration.Ajoute_Generation_OF(_shtEnvironnement, oTache.Code_OF);
                // A null request means a similar request is already pending, so nothing new was
                // queued.
                if (iIdDemande == null)
                {
                    MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0491", "La demande n'a pas été traitée car une demande similaire est déjà en cours.%/" + "Veuillez vérifier dans l'écran de visualisation des demandes spéciales."), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        /// <summary>
        /// Follows the same flow as the folder regeneration, but the request targets the task's
        /// COD_Tache instead of its Code_OF. A null Demande again means a similar request is
        /// already pending.
        /// </summary>
        private void f_Ajoute_Regeneration_Tache(Object sender, EventArgs e)
        {
            if (dtg_Taches.CurrentRow != null)
            {
                Tache oTache = (Tache)dtg_Taches.CurrentRow.DataBoundItem;
                Demande iIdDemande = _oApplication.Regeneration.Ajoute_Generation_Tache(_shtEnvironnement, oTache.COD_Tache);
                if (iIdDemande == null)
                {
                    MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0491", "La demande n'a pas été traitée car une demande similaire est déjà en cours.%/" + "Veuillez vérifier dans l'écran de visualisation des demandes spéciales."), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        /// <summary>
        /// Queues a deletion of the current task's Code_OF in the stored environment, with the same
        /// two outcomes and messages as the regeneration handlers.
        /// </summary>
        private void f_Ajoute_Suppression_Dossier(Object sender, EventArgs e)
        {
            if (dtg_Taches.CurrentRow != null)
            {
                Tache oTache = (Tache)dtg_Taches.CurrentRow.DataBoundItem;
                // A null request again means a similar request is already pending.
                Demande iIdDemande = _oApplication.Regeneration.Ajoute_Suppression_OF(_shtEnvironnement, oTache.Code_OF);
                if (iIdDemande == null)
                {
                    MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0491", "La demande n'a pas été traitée car une demande similaire est déjà en cours.%/" + "Veuillez vérifier dans l'écran de visualisation des demandes spéciales."), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }
    }
}
