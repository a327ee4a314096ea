/*
 * Event handlers for a WinForms screen that lists processing runs in dtg_Traitements and shows
 * their detail in a tabbed set of grids (tasks, entities, IP, Dref, links). Selecting a run,
 * changing a filter or validating the ERP code reloads data through the form's
 * f_Afficher_Donnees_* and f_Selection_Traitement_Change methods. Each detail tab has its own
 * current-page and total-page fields, which the toolbar buttons change before reloading that tab
 * for _lngIdTraitementCur. Context menus are rebuilt on every opening from the current row, and
 * every user message text comes from the claAppConnect localisation lookup with a French fallback.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using ObvaLio;
using CalreVo.Controls;

using AppConnect;
using AppConnect.Classes;
using WelvoMex.Entity;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        #region Contextuel Taches
        /// <summary>
        /// Queues a deletion request for the task in the current row of dtg_Taches, in the
        /// environment held in _shtEnvironnement. A null result from Ajoute_Suppression_Tache is
        /// reported as a duplicate request already pending, and any other result as a processed
        /// request.
        /// </summary>
        private void f_Ajoute_Suppression_Tache(object sender, EventArgs e)
        {
            if ( dtg_Taches.CurrentRow != null )
            {
                // The cast assumes every item bound to dtg_Taches is a Tache; another bound type
                // would throw InvalidCastException here.
                Tache t = (Tache)dtg_Taches.CurrentRow.DataBoundItem;

                if ( _oApplication.Regeneration.Ajoute_Suppression_Tache(_shtEnvironnement, t.COD_Tache) == null )
                    MessageBox.Show(this,claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0491", "La demande n'a pas été traitée car une demande similaire est déjà en cours.%/Veuillez vérifier dans l'écran de visualisation des demandes spéciales."),claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084","Attention"),MessageBoxButtons.OK,MessageBoxIcon.Warning);
                else
                    MessageBox.Show(this,claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée"),claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0446","Demande spéciale"),MessageBoxButtons.OK,MessageBoxIcon.Information);
            }
        }
        #endregion

        #region Programmation 
        // Affiche le dialog des eventuelles demandes spé en cours de traitement
        private void f_Affiche_Demandes_Speciales()
        {
            // The dialog must be configured before ShowDialog, because it shows whatever state
            // Formulaire_Configurer leaves in it.
            frm_Visualiser_Demandes frm = new frm_Visualiser_Demandes();
            frm.Formulaire_Configurer();
            frm.ShowDialog(this);
            // A form shown with ShowDialog is not disposed when it closes, so it is disposed
            // explicitly once the modal call returns.
            frm.Dispose();
        }

        // Affiche la page d'historisation des traitements
        private void f_Affiche_Historiques()
        {
            frm_Visualiser_Historiques frm = new frm_Visualiser_Historiques();

            // The wait cursor covers only the configuration step and is reset before ShowDialog,
            // so the modal dialog does not open with a busy cursor.
            Cursor = Cursors.WaitCursor;

            if ( dtg_Traitements.CurrentRow != null )
            {
                Entity.Traitement t = (Entity.Traitement)dtg_Traitements.CurrentRow.DataBoundItem;

                // The selected run's environment id is passed so the history dialog opens on that
                // environment.
                frm.Formulaire_Configurer(_oApplication,t.Session_Environnement.ID_Environnement,false,-1);
            }
            else
            { 
                // With no current run, -1 is passed in place of an environment id. The remaining
                // arguments are the same as in the branch above.
                frm.Formulaire_Configurer(_oApplication,-1,false,-1); 
            }

            Cursor = Cursors.Default;
            frm.ShowDialog(this);
            frm.Dispose();
        }
        #endregion

        #region Contextuel Integrations
        /// <summary>
        /// Opens the integration folder of the current run, found from the run's environment and
        /// its integration date. A false result from Ouvre_Repertoire produces a warning box.
        /// </summary>
        private void f_Ouvrir_Repertoire_Integration(object sender, EventArgs e)
        {
            if (dtg_Traitements.CurrentRow != null)
            {
                Entity.Traitement t = (Entity.Traitement)dtg_Traitements.CurrentRow.DataBoundItem;
                claIntegration ClaIntegration = new claIntegration(_oApplication);
                // The environments collection is indexed by short, so the run's environment id is
                // cast before lookup; an id that is not in the collection fails here.
                claEnvironnement ClaEnvironnement = _oApplication.Environnements[(short)t.Session_Environnement.ID_Environnement];

                if (ClaIntegration.Ouvre_Repertoire(ClaEnvironnement,t.Date_Integration) == false)
                    MessageBox.Show(this,claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0408", "Le répertoire n'existe plus ou est inaccessible"),claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084","Attention"),MessageBoxButtons.OK,MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Follows the same lookup as the folder handler, but opens the import log for the run's
        /// integration date.
        /// </summary>
        private void f_Ouvrir_Journal_Integration(object sender, EventArgs e)
        {
            if (dtg_Traitements.CurrentRow != null)
            {
                Entity.Traitement t = (Entity.Traitement)dtg_Traitements.CurrentRow.DataBoundItem;
                claIntegration ClaIntegration = new claIntegration(_oApplication);
                claEnvironnement ClaEnvironnement = _oApplication.Environnements[(short)t.Session_Environnement.ID_Environnement];

                if (ClaIntegration.Ouvre_Fichier_Journal(ClaEnvironnement, t.Date_Integration) == false)
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0409", "Le fichier journal n'existe plus ou est inaccessible"), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Opens the integrated file itself. Besides the environment and date, it also passes the
        /// run's file and its error flag.
        /// </summary>
        private void f_Ouvrir_Fichier_Integration(object sender, EventArgs e)
        {
            if (dtg_Traitements.CurrentRow != null)
            {
                Entity.Traitement t = (Entity.Traitement)dtg_Traitements.CurrentRow.DataBoundItem;
                claIntegration ClaIntegration = new claIntegration(_oApplication);
                claEnvironnement ClaEnvironnement = _oApplication.Environnements[(short)t.Session_Environnement.ID_Environnement];

                if (ClaIntegration.Ouvre_Fichier_Integration(ClaEnvironnement, t.Date_Integration, t.Traitement_Fichier, t.EnErreur) == false)
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0410", "Le fichier n'existe plus ou est inaccessible"), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Unlike the three integration handlers, this one needs no environment lookup. The error
        /// file is opened through the application object using only the run id.
        /// </summary>
        private void f_Ouvrir_Fichier_Erreur_Traitement(object sender, EventArgs e)
        {
            if ( dtg_Traitements.CurrentRow != null )
            {
                Entity.Traitement t = (Entity.Traitement)dtg_Traitements.CurrentRow.DataBoundItem;

                if (_oApplication.Ouvrir_FichierErreurTraitement(t.ID_Traitement) == false)
                    MessageBox.Show(this,claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0410", "Le fichier n'existe plus ou est inaccessible"),claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084","Attention"),MessageBoxButtons.OK,MessageBoxIcon.Warning);
            }
        }
        #endregion

        #region Evenements grille Traitements
        private void dtg_Traitements_SelectionChanged(object sender, EventArgs e)
        {
            // All reaction to a change of run is delegated, so this handler holds no logic of its
            // own.
            f_Selection_Traitement_Change();
        }
        #endregion

        #region Evenement grilles detail
        // Change des données à afficher pour le détail d'un traitement
        private void dtg_Detail_SelectionChanged(object sender, EventArgs e)
        {
            // Shared by the detail grids. Any exception raised while clearing or filling the
            // detail is caught and discarded, so a selection change never lets an error escape the
            // event.
            try
            {
                // The grid that raised the event is taken from sender, which lets one handler
                // serve every detail grid.
                VSDataGridView Detail = ((VSDataGridView)sender);

                // A missing current row, or a row with no bound item, clears the detail area
                // instead of displaying anything.
                if (Detail.CurrentRow == null || Detail.CurrentRow.DataBoundItem == null)
                    f_Efface_Grille_Detail();
                else
                    f_Afficher_Donnees_Detail(Detail.CurrentRow.DataBoundItem);
            }
            catch (Exception)
            {
            }
        }

        // Change d'onglet détail
        private void tab_Details_SelectedIndexChanged(object sender, EventArgs e)
        {
            TabPage pag_Current = null;
            VSDataGridView dtg_Current = null;

            // The detail is cleared first so the previous tab's detail does not stay on screen,
            // including when the default branch returns early.
            f_Efface_Grille_Detail();
            pag_Current = tab_Details.SelectedTab;
            // Pages are matched by control Name. Each known page restores its own page counters
            // into the shared toolbar fields. For example, switching to pag_IP with _intPageIP = 3
            // and _intPageTotIP = 5 shows 3 in txtPage and 5 in txt_TotPage.
            switch (pag_Current.Name)
            {
                case "pag_Taches":
                    dtg_Current = dtg_Taches;
                    txtPage.Value = _intPageTaches;
                    txt_TotPage.Value = _intPageTotTaches;
                    break;
                case "pag_Entites":
                    dtg_Current = dtg_Entites;
                    txtPage.Value = _intPageEntites;
                    txt_TotPage.Value = _intPageTotEntites;
                    break;
                case "pag_IP":
                    dtg_Current = dtg_IP;
                    txtPage.Value = _intPageIP;
                    txt_TotPage.Value = _intPageTotIP;
                    break;
                case "pag_Dref":
                    dtg_Current = dtg_Dref;
                    txtPage.Value = _intPageDREF;
                    txt_TotPage.Value = _intPageTotDREF;
                    break;
                case "pag_Liens":
                    dtg_Current = dtg_Liens;
                    txtPage.Value = _intPageLiens;
                    txt_TotPage.Value = _intPageTotLiens;
                    break;
                default:
                    return;
            }
            f_Affiche_Pages();
            // Detail is shown again only when the newly shown grid already has a current row;
            // otherwise the area stays cleared.
            if (dtg_Current.CurrentRow != null)
                f_Afficher_Donnees_Detail(dtg_Current.CurrentRow.DataBoundItem);
        }
        #endregion

        #region Ouverture des contextuels
        private void dtg_Taches_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            // Items are rebuilt from scratch each time the menu opens, so entries from earlier
            // openings are removed first.
            e.ContextMenu.Items.Clear();
            // The clicked column index is stored in the shared _currentColumn field before the
            // items are added.
            _currentColumn = e.ColumnIndex;

            if ( this.dtg_Taches.CurrentRow != null )
            {
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0209","Filtrer sur cette valeur"),null,new EventHandler(f_Filtrer_Valeur));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0471","Copier cette valeur"),null,new EventHandler(f_Copier_Valeur));
                // ToolStripItemCollection.Add("-") creates a ToolStripSeparator, not a menu item
                // captioned with a dash.
                e.ContextMenu.Items.Add("-");
                // The ERP filter item and its separator appear only when the menu was opened on
                // column index 1.
                if (_currentColumn == 1)
                {
                    e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0209","Filtrer sur cet Identifiant ERP"),null,new EventHandler(f_Filtrer_ERP));
                    e.ContextMenu.Items.Add("-");
                }
                // Only the task grid offers both regeneration and deletion requests, each at
                // dossier and at task level.
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0210","Demande de régénération de dossier"),null,new EventHandler(f_Ajoute_Regeneration_Dossier));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0211","Demande de régénération de la tâche"),null,new EventHandler(f_Ajoute_Regeneration_Tache));
                e.ContextMenu.Items.Add("-");
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0212","Demande de suppression de dossier"),null,new EventHandler(f_Ajoute_Suppression_Dossier));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0213","Demande de suppression de la tâche"),null,new EventHandler(f_Ajoute_Suppression_Tache));
            }
        }

        /// <summary>
        /// The entity grid's menu offers only filter and copy, and only when a row is current.
        /// </summary>
        private void dtg_Entites_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            e.ContextMenu.Items.Clear();
            _currentColumn = e.ColumnIndex;

            if ( this.dtg_Entites.CurrentRow != null )
            {
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0209","Filtrer sur cette valeur"),null,new EventHandler(f_Filtrer_Valeur));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0471","Copier cette valeur"),null,new EventHandler(f_Copier_Valeur));
            }

        }

        private void dtg_Dref_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            e.ContextMenu.Items.Clear();
            _currentColumn = e.ColumnIndex;

            if ( this.dtg_Dref.CurrentRow != null )
            {
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0209","Filtrer sur cette valeur"),null,new EventHandler(f_Filtrer_Valeur));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0471","Copier cette valeur"),null,new EventHandler(f_Copier_Valeur));
            }
        }

        private void dtg_Liens_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            e.ContextMenu.Items.Clear();
            _currentColumn = e.ColumnIndex;

            if ( this.dtg_Liens.CurrentRow != null )
            {
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0209","Filtrer sur cette valeur"),null,new EventHandler(f_Filtrer_Valeur));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0471","Copier cette valeur"),null,new EventHandler(f_Copier_Valeur));
            }
        }

        /// <summary>
        /// Besides filter and copy, the IP grid also offers a dossier regeneration request, but no
        /// task-level or deletion items.
        /// </summary>
        private void dtg_IP_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            e.ContextMenu.Items.Clear();
            _currentColumn = e.ColumnIndex;

            if ( this.dtg_IP.CurrentRow != null )
            {
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0209","Filtrer sur cette valeur"),null,new EventHandler(f_Filtrer_Valeur));
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0471","Copier cette valeur"),null,new EventHandler(f_Copier_Valeur));
                e.ContextMenu.Items.Add("-");
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0210","Demande de régénération de dossier"),null,new EventHandler(f_Ajoute_Regeneration_Dossier));
            }
        }
        #endregion

        #region Libération de la mémoire 
        private void btn_Fermer_Click(object sender, EventArgs e)
        { 
            // Close triggers the form's normal closing sequence.
            this.Close();
        }
        #endregion

        #region Ouverture des différents dialog 
        private void btn_Demandes_Click(object sender, EventArgs e)
        {
            f_Affiche_Demandes_Speciales();
        }

        private void btn_Visu_Historiques_Click(object sender, EventArgs e)
        {
            f_Affiche_Historiques();
        }
        #endregion 

        #region Changement des critères de recherche
        /// <summary>
        /// After the ERP code is validated, the detail is cleared and the run list is reloaded. The
        /// previously current run is then selected again if it is still in the list.
        /// </summary>
        private void txt_Code_ERP_Validated(object sender, EventArgs e)
        {
            Entity.Traitement t = null;

            f_Efface_Grille_Detail();
            f_Afficher_Donnees_Traitement();

            if (_traitCur != null)
            {
                // Rows are matched on ID_Traitement rather than by object identity, because the
                // reload gives the grid new bound items. The loop stops at the first match. If no
                // row matches, no row is selected.
                foreach (VSDataGridViewRow row in dtg_Traitements.Rows)
                {
                    t = (Entity.Traitement)row.DataBoundItem;
                    if (t.ID_Traitement == _traitCur.ID_Traitement)
                    {
                        // The selection is cleared first so that only the matching row ends up
                        // selected.
                        this.dtg_Traitements.ClearSelection();
                        row.Selected = true;
                        break;
                    }
                }
            }
        }

        private void dgf_Traitements_FilterChanged(object sender, EventArgs e)
        {
            f_Afficher_Donnees_Traitement();
        }
        #endregion

        #region Inversion de filtre sur le détail
        private void rdo_Modifier_CheckedChanged(object sender, EventArgs e)
        {
            // Changing the radio option redisplays the last detail source that was shown, so the
            // detail view changes without reloading the run list.
            f_Afficher_Donnees_Detail(_oLastDetailDatasource);
        }
        #endregion

        #region Ouverture du contextuel Traitements
        /// <summary>
        /// Every item is always added, but each is enabled according to the run's state. The three
        /// integration entries need EstIntegrer, and the error-file entry needs EnErreur.
        /// </summary>
        private void dtg_Traitements_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            e.ContextMenu.Items.Clear();

            if ( this.dtg_Traitements.CurrentRow != null && this.dtg_Traitements.CurrentRow.DataBoundItem != null )
            {
                Entity.Traitement t = (Entity.Traitement)this.dtg_Traitements.CurrentRow.DataBoundItem;

                // Add returns the created ToolStripItem, which is kept so its Enabled state can be
                // set right after.
                ToolStripItem opt = e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0214","Ouvrir le répertoire d'intégration"),null,new EventHandler(f_Ouvrir_Repertoire_Integration));
                opt.Enabled = t.EstIntegrer;
                opt = e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0215","Ouvrir le journal d'import"),null,new EventHandler(f_Ouvrir_Journal_Integration));
                opt.Enabled = t.EstIntegrer;
                opt = e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0216","Ouvrir le fichier d'import"),null,new EventHandler(f_Ouvrir_Fichier_Integration));
                opt.Enabled = t.EstIntegrer; 
                e.ContextMenu.Items.Add("-");
                opt = e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0217","Ouvrir le fichier d'erreur du traitement"),null,new EventHandler(f_Ouvrir_Fichier_Erreur_Traitement));
                opt.Enabled = t.EnErreur;
            }
        }
        #endregion 

        #region Inversion des filtres

        /// <summary>
        /// Toggling this filter reloads the run list.
        /// </summary>
        private void chk_EnErreur_CheckedChanged(object sender, EventArgs e)
        {
            f_Afficher_Donnees_Traitement();
        }

        /// <summary>
        /// Toggling this filter also reloads the run list, in the same way as the error filter.
        /// </summary>
        private void chkAIntegrer_CheckedChanged(object sender, EventArgs e)
        {
            f_Afficher_Donnees_Traitement();
        }
        #endregion

        #region Evenements de la fiche
        private void frm_Visualiser_Traitements_Load(object sender, EventArgs e)
        {
        }



        /// <summary>
        /// Keeps the two radio buttons aligned with the detail splitter. For example, with
        /// SplitterDistance 300, rdo_Modifier.Left becomes 326 and rdo_Tous.Left becomes 552, on
        /// the same Top.
        /// </summary>
        private void frm_Visualiser_Traitements_Resize(object sender, EventArgs e)
        {
            this.rdo_Modifier.Left  = this.split_Detail.SplitterDistance + 26;
            this.rdo_Tous.Top       = this.rdo_Modifier.Top;
            this.rdo_Tous.Left      = this.rdo_Modifier.Left + 226;
            // Column sizes of the run grid are recalculated after the radio buttons are moved.
            this.dtg_Traitements.CalcAutosize();
        }
        #endregion
        
        #region Gestion du curseur d'attente

        /// <summary>
        /// Callers wrap a reload between a true call and a false call. True shows the wait cursor
        /// and suspends layout. False resumes layout with an immediate layout pass, then restores
        /// the default cursor.
        /// </summary>
        private void f_Suspend_Formulaire(bool p_blnSuspend)
        { 
            if ( p_blnSuspend )
            { 
                Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
            }
            else
            { 
                this.ResumeLayout(true); 
                Cursor = Cursors.Default;
            }
        }
        #endregion

        #region Evenements ToolBar

        /// <summary>
        /// Moves the active tab back one page. The tab's own counter is decremented before the
        /// reload for the current run, then copied to txtPage and the page display is refreshed.
        /// </summary>
        private void btn_Prev_Click(object sender, EventArgs e)
        {
            f_Suspend_Formulaire(true);
            // The active tab is identified by page Name, using the same names as the tab-change
            // handler.
            switch ( tab_Details.SelectedTab.Name )
            {
                case "pag_Taches":
                    _intPageTaches--;
                    f_Afficher_Donnees_Taches(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageTaches;
                    break;
                case "pag_Entites":
                    _intPageEntites--;
                    f_Afficher_Donnees_Entites(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageEntites;
                    break;
                case "pag_IP":
                    _intPageIP--;
                    f_Afficher_Donnees_IP(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageIP;
                    break;
                case "pag_Dref":
                    _intPageDREF--;
                    f_Afficher_Donnees_DREF(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageDREF;
                    break;
                case "pag_Liens":
                    _intPageLiens--;
                    f_Afficher_Donnees_Liens(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageLiens;
                    break;
                default:
                    return;
            }
            f_Affiche_Pages();
            f_Suspend_Formulaire(false);
        }

        /// <summary>
        /// Jumps to page 1 of the active tab, then reloads it and updates the page display in the
        /// same order as the other toolbar handlers.
        /// </summary>
        private void btn_First_Click(object sender, EventArgs e)
        {
            f_Suspend_Formulaire(true);
            switch ( tab_Details.SelectedTab.Name )
            {
                case "pag_Taches":
                    _intPageTaches = 1;
                    f_Afficher_Donnees_Taches(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageTaches;
                    break;
                case "pag_Entites":
                    _intPageEntites = 1;
                    f_Afficher_Donnees_Entites(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageEntites;
                    break;
                case "pag_IP":
                    _intPageIP = 1;
                    f_Afficher_Donnees_IP(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageIP;
                    break;
                case "pag_Dref":
                    _intPageDREF = 1;
                    f_Afficher_Donnees_DREF(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageDREF;
                    break;
                case "pag_Liens":
                    _intPageLiens = 1;
                    f_Afficher_Donnees_Liens(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageLiens;
                    break;
                default:
                    return;
            }
            f_Affiche_Pages();
            f_Suspend_Formulaire(false);
        }

        /// <summary>
        /// Advances the active tab by one page. For example, _intPageEntites 2 becomes 3, the
        /// entities are reloaded for _lngIdTraitementCur, and txtPage shows 3.
        /// </summary>
        private void btn_Next_Click(object sender, EventArgs e)
        {
            f_Suspend_Formulaire(true);
            switch ( tab_Details.SelectedTab.Name )
            {
                case "pag_Taches":
                    _intPageTaches++;
                    f_Afficher_Donnees_Taches(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageTaches;
                    break;
                case "pag_Entites":
                    _intPageEntites++;
                    f_Afficher_Donnees_Entites(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageEntites;
                    break;
                case "pag_IP":
                    _intPageIP++;
                    f_Afficher_Donnees_IP(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageIP;
                    break;
                case "pag_Dref":
                    _intPageDREF++;
                    f_Afficher_Donnees_DREF(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageDREF;
                    break;
                case "pag_Liens":
                    _intPageLiens++;
                    f_Afficher_Donnees_Liens(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageLiens;
                    break;
                default:
                    return;
            }
            f_Affiche_Pages();
            f_Suspend_Formulaire(false);
        }

        /// <summary>
        /// Jumps to the last page by copying the tab's total into its current page. For example,
        /// with _intPageTotDREF = 7, _intPageDREF becomes 7 before the Dref reload.
        /// </summary>
        private void btn_Last_Click(object sender, EventArgs e)
        {
            f_Suspend_Formulaire(true);
            switch ( tab_Details.SelectedTab.Name )
            {
                case "pag_Taches":
                    _intPageTaches = _intPageTotTaches;
                    f_Afficher_Donnees_Taches(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageTaches;
                    break;
                case "pag_Entites":
                    _intPageEntites = _intPageTotEntites;
                    f_Afficher_Donnees_Entites(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageEntites;
                    break;
                case "pag_IP":
                    _intPageIP = _intPageTotIP;
                    f_Afficher_Donnees_IP(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageIP;
                    break;
                case "pag_Dref":
                    _intPageDREF = _intPageTotDREF;
                    f_Afficher_Donnees_DREF(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageDREF;
                    break;
                case "pag_Liens":
                    _intPageLiens = _intPageTotLiens;
                    f_Afficher_Donnees_Liens(_lngIdTraitementCur,false);
                    txtPage.Value = _intPageLiens;
                    break;
                default:
                    return;
            }
            f_Affiche_Pages();
            f_Suspend_Formulaire(false);
        }

        #endregion

        #region Evenements de tri sur les grilles
        /// <summary>
        /// The sort is passed on by the column's bound property name and direction, not by column
        /// index.
        /// </summary>
        private void dtg_Taches_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
        {
            f_Trier_Taches_Par(pColumn.DataPropertyName,p_Sort,false);
        }

        private void dtg_Traitements_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
        {
            // The run grid is sorted the same way, by bound property name and direction.
            f_Trier_Traitements_Par(pColumn.DataPropertyName,p_Sort,false);
        }

        /// <summary>
        /// One handler serves the detail grids, so the sort goes through a single detail sorting
        /// method.
        /// </summary>
        private void dtg_Detail_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
        {
            f_Trier_Detail_Par(pColumn.DataPropertyName,p_Sort,false);
        }
        #endregion
    }
}
