/*
 * Lists the actions recorded for one session in a read-only grid, newest first, and opens a detail
 * dialog for the selected action. The caller creates the form, then calls Formulaire_Configurer
 * with the session key. That call sets the translated texts, builds the three grid columns, binds
 * the filter bar and loads the rows. Row loading combines a fixed filter on the session key and on
 * visible actions with one filter set per non-blank filter-bar entry. Double-click and the single
 * context-menu entry both go through Grille_AfficherRecord.
 */
using AppConnect.Generique;
using ObvaLio;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    /// <summary>
    /// Formulaire des liste des actions d'une session
    /// </summary>
    public class frm_Sessions_Actions : Form
    {
        #region Variables privees

        /// <summary>
        /// cle de la session
        /// </summary>
        private long cle;

        /// <summary>
        /// Objet App Connect
        /// </summary>
        private AppConnect.claAppConnect oAppConnect;

        /// <summary>
        /// Boutton fermer
        /// </summary>
        private System.Windows.Forms.Button btnFermer;

        /// <summary>
        /// Controle de la grille
        /// </summary>
        private VSDataGridView grdActions;

        /// <summary>
        /// Barre de filtre de la grille
        /// </summary>
        private VSDataGridViewFilterBar barreFiltre;

        /// <summary>
        /// Receives the translated header text with the session key inserted in Form_TextDefine.
        /// </summary>
        private System.Windows.Forms.Label label1;
        #endregion Variables privees

        #region Methodes

        /// <summary>
        /// CTOR
        /// </summary>
        public frm_Sessions_Actions()
        {
            InitializeComponent();
            // Taken after InitializeComponent; every later method that translates text or loads
            // actions reads it.
            oAppConnect = AppConnect.claAppConnect.Instance();
        }
        #endregion Methodes

        #region Evenements Sur le formulaire

        #endregion Evenements sur le formulaire

        #region Methodes sur le formulaire

        /// <summary>
        /// Afficher le formulaire
        /// </summary>
        /// <returns>True si modification</returns>
        public bool Formulaire_Configurer(long p_lngIDSession)
        {
            // The key must be stored first, because the header text and the session filter both
            // read it.
            cle = p_lngIDSession;
            //Texte d'affichage
            Form_TextDefine();

            //Configuration de la grille
            Grille_Configurer();

            //Remplissage de la grille
            Grille_Remplir();

            // The result is true on every call; nothing here tracks whether anything changed.
            return true;
        }

        /// <summary>
        /// Traduction des textes de l'ecran
        /// </summary>
        private void Form_TextDefine()
        {
            //en tete du formulaire
            this.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "form", "Title_Permissions");
            // The session key is passed as the only substitution argument for the translated
            // header.
            label1.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "form", "DG_Header1", new string[] { cle.ToString() });
            btnFermer.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "General", "Lib_Fermer");
        }
        #endregion Methodes sur le formulaire

        #region Grille
        /// <summary>
        /// Configrer la grille
        /// </summary>
        private void Grille_Configurer()
        {
            VSDataGridViewColumn vsCol;

            // The second argument is the bound property name; the date column is the only one with
            // its filter cell hidden.
            vsCol = this.grdActions.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Visual2005", "CBX_Name"), "dateAction",
                eTextBoxColumnType.DateTime, 100, true);
            vsCol.Autosize = true;
            vsCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            vsCol.SortMode = DataGridViewColumnSortMode.NotSortable;
            vsCol.FilterVisible = false;
            // Shows day, month, year, hours and minutes, with no seconds.
            vsCol.Format = "dd/MM/yyyy HH:mm";


            vsCol = this.grdActions.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Visual2005", "BTN_Form"), "Form",
                eTextBoxColumnType.Text, 100, true);
            vsCol.Autosize = true;
            vsCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            vsCol.SortMode = DataGridViewColumnSortMode.NotSortable;

            vsCol = this.grdActions.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "form", "Title_wait"), "IsBusy",
                eTextBoxColumnType.Text, 100, true);
            vsCol.Autosize = true;
            vsCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            vsCol.SortMode = DataGridViewColumnSortMode.NotSortable;
            // The filter bar is attached after the columns exist, so its entries line up with the
            // grid columns by position.
            this.barreFiltre.DataGridView = this.grdActions;
        }

        /// <summary>
        /// Remplir la grille
        /// </summary>
        private void Grille_Remplir()
        {
            string sCritere = string.Empty;
            List<Filter> LstFiltre = new List<Filter>();
            Filter oFiltre = null;
            oFiltre = new AppConnect.Generique.Filter();
            // Restricts the rows to the session key given to Formulaire_Configurer.
            oFiltre.PropertyName = "ID_Session";
            oFiltre.Operation = Op.Equals;
            oFiltre.Value = cle;
            LstFiltre.Add(oFiltre);

            oFiltre = new AppConnect.Generique.Filter();
            // Keeps only actions flagged Visible.
            oFiltre.PropertyName = "Visible";
            oFiltre.Operation = Op.Equals;
            oFiltre.Value = true;
            LstFiltre.Add(oFiltre);

            LstFiltre.Add(oFiltre);
            // Filter-bar entry Idx is read against grid column Idx, so the bar and the columns
            // must stay in the same order.
            for (int Idx = 0; Idx < barreFiltre.Filters.Count; Idx++)
            {
                sCritere = barreFiltre.Filters[Idx];
                if (!string.IsNullOrWhiteSpace(sCritere))
                {
                    oFiltre = new AppConnect.Generique.Filter();
                    // Each non-blank entry is turned into filters by the Filter library from the
                    // column's bound property name and column type, so a date entry is read as a
                    // date.
                    LstFiltre.AddRange(AppConnect.Generique.Filter.getFilters(grdActions.Columns.Columns[Idx].DataPropertyName, sCritere, ((VSDataGridViewColumn)grdActions.Columns.Columns[Idx]).ColumnType));
                }
            }
            // Rows are sorted by descending ID_Action before binding, so the highest-numbered
            // action appears first; the columns are set not sortable, which keeps that order.
            grdActions.DataSource = oAppConnect.Session_Management.getListeActions(LstFiltre).OrderByDescending(o => o.ID_Action).ToList();
        }


        /// <summary>
        /// Evenement sur le menu contextuel
        /// On complete le menu et on fixe un evenement
        /// </summary>
        private void grdActions_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            // The grid's default menu items are replaced by a single view entry.
            e.ContextMenu.Items.Clear();
            //Ajouter menu afficher
            e.ContextMenu.Items.Add(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "General", "Lib_Visualiser"),
                null, this.grd_MnuAfficher);
        }

        /// <summary>
        /// Evenement sur le menu contextuel
        /// On complete le menu et on fixe un evenement
        /// </summary>
        private void grd_MnuAfficher(object sender, EventArgs e)
        {
            Grille_AfficherRecord();
        }

        /// <summary>
        /// Evenement sur le menu contextuel
        /// On complete le menu et on fixe un evenement
        /// </summary>
        private void Grille_AfficherRecord()
        {
            //Si au moins une ligne est selectionnee
            bool bResult = (this.grdActions.CurrentRow != null && this.grdActions.CurrentRow.DataBoundItem != null);

            // Nothing opens when there is no current row or the row is not bound to an item.
            if (bResult == true)
            {
                WelvoMex.frm_Detail_Modification oForm;

                oForm = new WelvoMex.frm_Detail_Modification();

                // The bound item is cast to the action entity, as the grid's data source is the
                // list returned by getListeActions.
                oForm.Formulaire_Configurer((WelvoMex.Entity.Action)this.grdActions.CurrentRow.DataBoundItem);

                oForm.ShowDialog(this);
                // A form shown with ShowDialog is not disposed when it closes, so it is disposed
                // here.
                oForm.Dispose();
            }
        }

        /// <summary>
        /// Evenement sur le bouton fermer
        /// </summary>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // Hiding rather than closing keeps this form and its loaded grid alive for the code
            // that created it.
            this.Hide();
        }

        /// <summary>
        /// Evenement sur le double clique de la grille 
        /// Affichage du detail de la cellule
        /// </summary>
        private void grd_DoubleClick(object sender, VSCellPositionEventArgs e)
        {
            // Double-click follows the same path as the context-menu entry, with the same
            // current-row check.
            Grille_AfficherRecord();
        }

        #endregion Grille

        #region Constructeur Destructeur

        /// <summary>
        /// Supprime les ressources utilisées.
        /// Est la disposition ou la finalisation ne sont pas actives 
        /// toutes les ressources managées seront libérées.
        /// </summary>
        /// <param name="disposing">Si la valeur est true, supprime 
        /// également les ressources managées</param>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed only on an explicit Dispose and only when it was
            // created.
            bool Bresult = (disposing && (components != null));

            if (Bresult)
            {
                components.Dispose();
            }
            //Le Dispose Destructeur
            base.Dispose(disposing);
        }
        #endregion Constructeur Destructeur

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne 
        /// modifiez pas le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            VSDataGridViewRow vsDataGridViewRow1 = new VSDataGridViewRow();
            VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new VSDataGridViewRowHeaderCell();
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Sessions_Actions));
            this.btnFermer = new System.Windows.Forms.Button();
            this.grdActions = new CalreVo.Controls.VSDataGridView();
            this.barreFiltre = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.label1 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.grdActions)).BeginInit();
            this.SuspendLayout();
            // 
            // btnFermer
            // 
            this.btnFermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFermer.Location = new System.Drawing.Point(653, 328);
            this.btnFermer.Name = "btnFermer";
            this.btnFermer.Size = new System.Drawing.Size(75, 23);
            this.btnFermer.TabIndex = 2;
            this.btnFermer.Text = "Fermer";
            this.btnFermer.UseVisualStyleBackColor = true;
            this.btnFermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // grdActions
            // 
            this.grdActions.ActivateColumnSelectionOnClick = false;
            this.grdActions.ActivateEnhancedCopyMode = false;
            this.grdActions.ActiveDropBefore = false;
            this.grdActions.AllowGridManageCopyPasteCut = false;
            this.grdActions.AllowGridManageHeaderRightClick = true;
            this.grdActions.AllowUserToAddRows = false;
            this.grdActions.AllowUserToChangeEditionMode = false;
            this.grdActions.AllowUserToDeleteRows = false;
            this.grdActions.AllowUserToResizeRows = false;
            this.grdActions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grdActions.AutomaticSelectionOnRightClick = false;
            this.grdActions.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.grdActions.BreakSumPrinted = false;
            this.grdActions.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.grdActions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdActions.DataGridViewSumBar = null;
            this.grdActions.Datasource = null;
            this.grdActions.DisplayCopyOriginCell = false;
            this.grdActions.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.grdActions.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.grdActions.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.grdActions.Export_Sum_Values = false;
            this.grdActions.FilterBar = null;
            this.grdActions.FirstDisplayedScrollingRowIndex = -1;
            this.grdActions.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.grdActions.FrozenSeparationLineWidth = ((short)(2));
            this.grdActions.Location = new System.Drawing.Point(12, 63);
            this.grdActions.Name = "grdActions";
            this.grdActions.PermanentFilter = "";
            this.grdActions.PrintRowHeaders = true;
            this.grdActions.ReadOnly = true;
            this.grdActions.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.grdActions.RowTemplate = vsDataGridViewRow1;
            this.grdActions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.grdActions.SeuilBasculeBeforeAfter = ((short)(50));
            this.grdActions.ShowFrozenSeparationLine = true;
            this.grdActions.Size = new System.Drawing.Size(716, 249);
            this.grdActions.SortString = "";
            this.grdActions.TabIndex = 1;
            this.grdActions.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grdActions.DoubleClick += new CalreVo.Controls.VSCellPositionEventHandler(this.grd_DoubleClick);
            this.grdActions.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.grdActions_ContextMenuShow);
            // 
            // barreFiltre
            // 
            this.barreFiltre.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.barreFiltre.BtnBackColor = System.Drawing.Color.Gold;
            this.barreFiltre.BtnVisible = true;
            this.barreFiltre.DataGridView = this.grdActions;
            this.barreFiltre.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("barreFiltre.Filters")));
            this.barreFiltre.Gestion_Entity = true;
            this.barreFiltre.KeySensitive = false;
            this.barreFiltre.Location = new System.Drawing.Point(12, 40);
            this.barreFiltre.Name = "barreFiltre";
            this.barreFiltre.Size = new System.Drawing.Size(716, 23);
            this.barreFiltre.TabIndex = 0;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(264, 13);
            this.label1.TabIndex = 4;
            this.label1.Text = "Liste des actions de la session : {0} réalisé sur la soussution";
            // 
            // frm_Sessions_Actions
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(740, 363);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.barreFiltre);
            this.Controls.Add(this.grdActions);
            this.Controls.Add(this.btnFermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Sessions_Actions";
            this.Text = "Liste des actions";
            ((System.ComponentModel.ISupportInitialize)(this.grdActions)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion Code généré par le Concepteur Windows Form

    }
}
