namespace WelvoMex
{
    partial class frm_Environnements
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Environnements));
            this.btnFermer = new System.Windows.Forms.Button();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.lblVersion = new System.Windows.Forms.Label();
            this.btnRepertoireLogs = new System.Windows.Forms.Button();
            this.btnExporter = new System.Windows.Forms.Button();
            this.btnAnalyserPlanning = new System.Windows.Forms.Button();
            this.btnImporter = new System.Windows.Forms.Button();
            this.btnSupprimer = new System.Windows.Forms.Button();
            this.btnCreer = new System.Windows.Forms.Button();
            this.btnModifier = new System.Windows.Forms.Button();
            this.btnAPropos = new System.Windows.Forms.Button();
            this.btnCalcul = new System.Windows.Forms.Button();
            this.btnConfigurerSessions = new System.Windows.Forms.Button();
            this.btnFichierAide = new System.Windows.Forms.Button();
            this.btnVisualiserTraitements = new System.Windows.Forms.Button();
            this.btnReinialiserLock = new System.Windows.Forms.Button();
            this.btnConfigurerExecuter = new System.Windows.Forms.Button();
            this.cbo_RepertoireStockage = new System.Windows.Forms.ComboBox();
            this.tboRepertoireStockage = new CalreVo.Controls.VSTextBox();
            this.cboEnvironnements = new CalreVo.Controls.VSComboBox();
            this.btnSupphistoEnv = new System.Windows.Forms.Button();
            this.btnSupport = new System.Windows.Forms.Button();
            this.btnVisualiserSessionEnv = new System.Windows.Forms.Button();
            this.lblHistorique = new System.Windows.Forms.Label();
            this.lblSessionEnvironmentsManagementActif = new System.Windows.Forms.Label();
            this.sourcesDisplay1 = new WelvoMex.Sources_Display();
            this.btnNote = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btnFermer
            // 
            this.btnFermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFermer.Location = new System.Drawing.Point(730, 313);
            this.btnFermer.Name = "btnFermer";
            this.btnFermer.Size = new System.Drawing.Size(87, 23);
            this.btnFermer.TabIndex = 17;
            this.btnFermer.Text = "&Fermer";
            this.btnFermer.UseVisualStyleBackColor = true;
            this.btnFermer.Click += new System.EventHandler(this.FermerEvent);
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // lblVersion
            // 
            this.lblVersion.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblVersion.BackColor = System.Drawing.SystemColors.Control;
            this.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblVersion.Location = new System.Drawing.Point(554, 318);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(170, 13);
            this.lblVersion.TabIndex = 13;
            this.lblVersion.Text = "Version";
            this.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnRepertoireLogs
            // 
            this.btnRepertoireLogs.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnRepertoireLogs.Image = global::WelvoMex.Properties.Resources.note16;
            this.btnRepertoireLogs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnRepertoireLogs.Location = new System.Drawing.Point(598, 162);
            this.btnRepertoireLogs.Name = "btnRepertoireLogs";
            this.btnRepertoireLogs.Size = new System.Drawing.Size(199, 23);
            this.btnRepertoireLogs.TabIndex = 9;
            this.btnRepertoireLogs.Text = "Fichiers positions";
            this.btnRepertoireLogs.UseVisualStyleBackColor = true;
            this.btnRepertoireLogs.Click += new System.EventHandler(this.RepertoireLogsEvent);
            // 
            // btnExporter
            // 
            this.btnExporter.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnExporter.Image = global::WelvoMex.Properties.Resources.loupe16;
            this.btnExporter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnExporter.Location = new System.Drawing.Point(598, 104);
            this.btnExporter.Name = "btnExporter";
            this.btnExporter.Size = new System.Drawing.Size(199, 23);
            this.btnExporter.TabIndex = 8;
            this.btnExporter.Text = "Exporter";
            this.btnExporter.UseVisualStyleBackColor = true;
            this.btnExporter.Click += new System.EventHandler(this.ExporterEvent);
            // 
            // btnAnalyserPlanning
            // 
            this.btnAnalyserPlanning.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAnalyserPlanning.Image = global::WelvoMex.Properties.Resources.engrenage16;
            this.btnAnalyserPlanning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnAnalyserPlanning.Location = new System.Drawing.Point(598, 75);
            this.btnAnalyserPlanning.Name = "btnAnalyserPlanning";
            this.btnAnalyserPlanning.Size = new System.Drawing.Size(199, 23);
            this.btnAnalyserPlanning.TabIndex = 7;
            this.btnAnalyserPlanning.Text = "Analyser les solutions";
            this.btnAnalyserPlanning.UseVisualStyleBackColor = true;
            this.btnAnalyserPlanning.Click += new System.EventHandler(this.AnalyserPlanningEvent);
            // 
            // btnImporter
            // 
            this.btnImporter.Image = global::WelvoMex.Properties.Resources.fichier_importer16;
            this.btnImporter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnImporter.Location = new System.Drawing.Point(499, 220);
            this.btnImporter.Name = "btnImporter";
            this.btnImporter.Size = new System.Drawing.Size(81, 25);
            this.btnImporter.TabIndex = 5;
            this.btnImporter.Text = "Importer";
            this.btnImporter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnImporter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnImporter.UseVisualStyleBackColor = true;
            this.btnImporter.Click += new System.EventHandler(this.ImportationFichierEvent);
            // 
            // btnSupprimer
            // 
            this.btnSupprimer.Image = global::WelvoMex.Properties.Resources.data_supprimer16;
            this.btnSupprimer.Location = new System.Drawing.Point(411, 220);
            this.btnSupprimer.Name = "btnSupprimer";
            this.btnSupprimer.Size = new System.Drawing.Size(82, 25);
            this.btnSupprimer.TabIndex = 4;
            this.btnSupprimer.Text = "Suppr";
            this.btnSupprimer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnSupprimer.UseVisualStyleBackColor = true;
            this.btnSupprimer.Click += new System.EventHandler(this.SupprimerEvent);
            // 
            // btnCreer
            // 
            this.btnCreer.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btnCreer.Location = new System.Drawing.Point(330, 220);
            this.btnCreer.Name = "btnCreer";
            this.btnCreer.Size = new System.Drawing.Size(75, 25);
            this.btnCreer.TabIndex = 3;
            this.btnCreer.Text = "Créer";
            this.btnCreer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnCreer.UseVisualStyleBackColor = true;
            this.btnCreer.Click += new System.EventHandler(this.CreerEvent);
            // 
            // btnModifier
            // 
            this.btnModifier.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btnModifier.Location = new System.Drawing.Point(237, 220);
            this.btnModifier.Name = "btnModifier";
            this.btnModifier.Size = new System.Drawing.Size(87, 25);
            this.btnModifier.TabIndex = 2;
            this.btnModifier.Text = "Modifier";
            this.btnModifier.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnModifier.UseVisualStyleBackColor = true;
            this.btnModifier.Click += new System.EventHandler(this.ModifierEvent);
            // 
            // btnAPropos
            // 
            this.btnAPropos.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnAPropos.Location = new System.Drawing.Point(348, 313);
            this.btnAPropos.Name = "btnAPropos";
            this.btnAPropos.Size = new System.Drawing.Size(87, 23);
            this.btnAPropos.TabIndex = 15;
            this.btnAPropos.Text = "A propos";
            this.btnAPropos.UseVisualStyleBackColor = true;
            this.btnAPropos.Click += new System.EventHandler(this.MenuAboutEvent);
            // 
            // btnCalcul
            // 
            this.btnCalcul.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCalcul.Image = global::WelvoMex.Properties.Resources.Warning16;
            this.btnCalcul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnCalcul.Location = new System.Drawing.Point(598, 220);
            this.btnCalcul.Name = "btnCalcul";
            this.btnCalcul.Size = new System.Drawing.Size(199, 23);
            this.btnCalcul.TabIndex = 10;
            this.btnCalcul.Text = "Calcul";
            this.btnCalcul.UseVisualStyleBackColor = true;
            this.btnCalcul.Visible = false;
            this.btnCalcul.Click += new System.EventHandler(this.btnCalculSources_Click);
            // 
            // btnConfigurerSessions
            // 
            this.btnConfigurerSessions.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnConfigurerSessions.Location = new System.Drawing.Point(414, 38);
            this.btnConfigurerSessions.Name = "btnConfigurerSessions";
            this.btnConfigurerSessions.Size = new System.Drawing.Size(178, 23);
            this.btnConfigurerSessions.TabIndex = 12;
            this.btnConfigurerSessions.Text = "Historiques";
            this.btnConfigurerSessions.UseVisualStyleBackColor = true;
            this.btnConfigurerSessions.Click += new System.EventHandler(this.btnConfigurerSessions_Click);
            // 
            // btnFichierAide
            // 
            this.btnFichierAide.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnFichierAide.Location = new System.Drawing.Point(132, 313);
            this.btnFichierAide.Name = "btnFichierAide";
            this.btnFichierAide.Size = new System.Drawing.Size(87, 23);
            this.btnFichierAide.TabIndex = 14;
            this.btnFichierAide.Text = "Aide";
            this.btnFichierAide.UseVisualStyleBackColor = true;
            this.btnFichierAide.Click += new System.EventHandler(this.btnFichierAide_Click);
            // 
            // btnVisualiserTraitements
            // 
            this.btnVisualiserTraitements.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnVisualiserTraitements.Location = new System.Drawing.Point(598, 38);
            this.btnVisualiserTraitements.Name = "btnVisualiserTraitements";
            this.btnVisualiserTraitements.Size = new System.Drawing.Size(199, 23);
            this.btnVisualiserTraitements.TabIndex = 11;
            this.btnVisualiserTraitements.Text = "Exécutions";
            this.btnVisualiserTraitements.UseVisualStyleBackColor = true;
            this.btnVisualiserTraitements.Click += new System.EventHandler(this.btnVisualiserEdition_Click);
            // 
            // btnReinialiserLock
            // 
            this.btnReinialiserLock.Image = global::WelvoMex.Properties.Resources.engrenage16;
            this.btnReinialiserLock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnReinialiserLock.Location = new System.Drawing.Point(598, 191);
            this.btnReinialiserLock.Name = "btnReinialiserLock";
            this.btnReinialiserLock.Size = new System.Drawing.Size(199, 23);
            this.btnReinialiserLock.TabIndex = 19;
            this.btnReinialiserLock.Text = "Réinitialiser le verrou";
            this.btnReinialiserLock.UseVisualStyleBackColor = true;
            this.btnReinialiserLock.Click += new System.EventHandler(this.btnReinialiserLock_Click);
            // 
            // btnConfigurerExecuter
            // 
            this.btnConfigurerExecuter.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnConfigurerExecuter.Location = new System.Drawing.Point(25, 313);
            this.btnConfigurerExecuter.Name = "btnConfigurerExecuter";
            this.btnConfigurerExecuter.Size = new System.Drawing.Size(87, 23);
            this.btnConfigurerExecuter.TabIndex = 16;
            this.btnConfigurerExecuter.Text = "Config.";
            this.btnConfigurerExecuter.UseVisualStyleBackColor = true;
            this.btnConfigurerExecuter.Click += new System.EventHandler(this.btnConfigurerExecuter_Click);
            // 
            // cbo_RepertoireStockage
            // 
            this.cbo_RepertoireStockage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_RepertoireStockage.FormattingEnabled = true;
            this.cbo_RepertoireStockage.Location = new System.Drawing.Point(237, 11);
            this.cbo_RepertoireStockage.Name = "cbo_RepertoireStockage";
            this.cbo_RepertoireStockage.Size = new System.Drawing.Size(541, 21);
            this.cbo_RepertoireStockage.TabIndex = 23;
            this.cbo_RepertoireStockage.SelectedIndexChanged += new System.EventHandler(this.cbo_RepertoireStockage_SelectedIndexChanged);
            this.cbo_RepertoireStockage.TextUpdate += new System.EventHandler(this.cbo_RepertoireStockage_TextUpdate);
            this.cbo_RepertoireStockage.TextChanged += new System.EventHandler(this.cbo_RepertoireStockage_TextChanged);
            this.cbo_RepertoireStockage.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbo_RepertoireStockage_KeyDown);
            this.cbo_RepertoireStockage.Validated += new System.EventHandler(this.cbo_RepertoireStockage_Validated);
            // 
            // tboRepertoireStockage
            // 
            this.tboRepertoireStockage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tboRepertoireStockage.Autoscaling = true;
            this.tboRepertoireStockage.BoxLeft = 213;
            this.tboRepertoireStockage.BoxWidth = 540;
            this.tboRepertoireStockage.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.tboRepertoireStockage.LabelText = "Dossier Stockage";
            this.tboRepertoireStockage.LbtnImage = ((System.Drawing.Image)(resources.GetObject("tboRepertoireStockage.LbtnImage")));
            this.tboRepertoireStockage.LbtnVisible = true;
            this.tboRepertoireStockage.Location = new System.Drawing.Point(25, 12);
            this.tboRepertoireStockage.Name = "tboRepertoireStockage";
            this.tboRepertoireStockage.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("tboRepertoireStockage.Rbtn2Image")));
            this.tboRepertoireStockage.Rbtn2Visible = true;
            this.tboRepertoireStockage.RbtnImage = ((System.Drawing.Image)(resources.GetObject("tboRepertoireStockage.RbtnImage")));
            this.tboRepertoireStockage.RbtnVisible = true;
            this.tboRepertoireStockage.ShowTooltipOnText = true;
            this.tboRepertoireStockage.Size = new System.Drawing.Size(802, 20);
            this.tboRepertoireStockage.TabIndex = 0;
            this.tboRepertoireStockage.TabStop = false;
            this.tboRepertoireStockage.ToolTipLButton = "";
            this.tboRepertoireStockage.ToolTipRButton = "";
            this.tboRepertoireStockage.ToolTipRButton2 = "";
            this.tboRepertoireStockage.LeftButtonClick += new System.EventHandler(this.tboRepertoireStockage_LeftButtonClick);
            this.tboRepertoireStockage.RightButtonClick += new System.EventHandler(this.tboRepertoireStockage_RightButtonClick);
            this.tboRepertoireStockage.RightButton2Click += new System.EventHandler(this.btnSupprRepertoireRecent_Click);
            this.tboRepertoireStockage.ValidatingValue += new CalreVo.Controls.VSCancelEventHandler(this.btnChargerRepertoire_ValidatingValue);
            this.tboRepertoireStockage.Validated += new System.EventHandler(this.tboRepertoireStockage_Validated);
            // 
            // cboEnvironnements
            // 
            this.cboEnvironnements.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cboEnvironnements.AutoSize = true;
            this.cboEnvironnements.BoxLeft = 213;
            this.cboEnvironnements.BoxWidth = 342;
            this.cboEnvironnements.DropDownHeight = 106;
            this.cboEnvironnements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEnvironnements.DropDownWidth = 200;
            this.cboEnvironnements.ImageItemVisible = true;
            this.cboEnvironnements.ImageList = this.imageList1;
            this.cboEnvironnements.Item0ForeColor = System.Drawing.Color.Blue;
            this.cboEnvironnements.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.DirectStore;
            this.cboEnvironnements.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cboEnvironnements.LabelText = "Liste";
            this.cboEnvironnements.Location = new System.Drawing.Point(25, 77);
            this.cboEnvironnements.Name = "cboEnvironnements";
            this.cboEnvironnements.SelectedKey = null;
            this.cboEnvironnements.Size = new System.Drawing.Size(560, 24);
            this.cboEnvironnements.TabIndex = 1;
            this.cboEnvironnements.SelectedIndexChanged += new System.EventHandler(this.cboEnvironnements_SelectedIndexChanged);
            // 
            // btnSupphistoEnv
            // 
            this.btnSupphistoEnv.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnSupphistoEnv.Location = new System.Drawing.Point(237, 38);
            this.btnSupphistoEnv.Name = "btnSupphistoEnv";
            this.btnSupphistoEnv.Size = new System.Drawing.Size(171, 23);
            this.btnSupphistoEnv.TabIndex = 24;
            this.btnSupphistoEnv.Text = "Config. historique";
            this.btnSupphistoEnv.UseVisualStyleBackColor = true;
            this.btnSupphistoEnv.Click += new System.EventHandler(this.btnSupprimerHistorique_Click);
            // 
            // btnSupport
            // 
            this.btnSupport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnSupport.Location = new System.Drawing.Point(237, 313);
            this.btnSupport.Name = "btnSupport";
            this.btnSupport.Size = new System.Drawing.Size(87, 23);
            this.btnSupport.TabIndex = 25;
            this.btnSupport.Text = "Support";
            this.btnSupport.UseVisualStyleBackColor = true;
            this.btnSupport.Click += new System.EventHandler(this.btnSupport_Click);
            // 
            // btnVisualiserSessionEnv
            // 
            this.btnVisualiserSessionEnv.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnVisualiserSessionEnv.Image = global::WelvoMex.Properties.Resources.loupe16;
            this.btnVisualiserSessionEnv.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnVisualiserSessionEnv.Location = new System.Drawing.Point(598, 133);
            this.btnVisualiserSessionEnv.Name = "btnVisualiserSessionEnv";
            this.btnVisualiserSessionEnv.Size = new System.Drawing.Size(199, 23);
            this.btnVisualiserSessionEnv.TabIndex = 26;
            this.btnVisualiserSessionEnv.Text = "Historique";
            this.btnVisualiserSessionEnv.UseVisualStyleBackColor = true;
            this.btnVisualiserSessionEnv.Click += new System.EventHandler(this.btnVisualiserEnv_Click);
            // 
            // lblHistorique
            // 
            this.lblHistorique.AutoSize = true;
            this.lblHistorique.Location = new System.Drawing.Point(24, 43);
            this.lblHistorique.Name = "lblHistorique";
            this.lblHistorique.Size = new System.Drawing.Size(35, 13);
            this.lblHistorique.TabIndex = 27;
            this.lblHistorique.Text = "Historique :";
            // 
            // lblSessionEnvironmentsManagementActif
            // 
            this.lblSessionEnvironmentsManagementActif.AutoSize = true;
            this.lblSessionEnvironmentsManagementActif.ForeColor = System.Drawing.Color.Blue;
            this.lblSessionEnvironmentsManagementActif.Location = new System.Drawing.Point(420, 43);
            this.lblSessionEnvironmentsManagementActif.Name = "lblSessionEnvironmentsManagementActif";
            this.lblSessionEnvironmentsManagementActif.Size = new System.Drawing.Size(115, 13);
            this.lblSessionEnvironmentsManagementActif.TabIndex = 28;
            this.lblSessionEnvironmentsManagementActif.Text = "Session management inactif";
            // 
            // sourcesDisplay1
            // 
            this.sourcesDisplay1.Affiche_Sources = false;
            this.sourcesDisplay1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.sourcesDisplay1.Environnement = null;
            this.sourcesDisplay1.List_Left = 217;
            this.sourcesDisplay1.Location = new System.Drawing.Point(21, 105);
            this.sourcesDisplay1.Name = "sourcesDisplay1";
            this.sourcesDisplay1.Size = new System.Drawing.Size(559, 109);
            this.sourcesDisplay1.TabIndex = 6;
            this.sourcesDisplay1.Titre = "Connexions bases :";
            // 
            // btnNote
            // 
            this.btnNote.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnNote.Location = new System.Drawing.Point(461, 313);
            this.btnNote.Name = "btnNote";
            this.btnNote.Size = new System.Drawing.Size(87, 23);
            this.btnNote.TabIndex = 29;
            this.btnNote.Text = "Notes";
            this.btnNote.UseVisualStyleBackColor = true;
            this.btnNote.Click += new System.EventHandler(this.btnNote_Click);
            // 
            // frm_Environnements
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(829, 348);
            this.Controls.Add(this.btnNote);
            this.Controls.Add(this.lblSessionEnvironmentsManagementActif);
            this.Controls.Add(this.lblHistorique);
            this.Controls.Add(this.btnVisualiserSessionEnv);
            this.Controls.Add(this.btnSupport);
            this.Controls.Add(this.btnSupphistoEnv);
            this.Controls.Add(this.cbo_RepertoireStockage);
            this.Controls.Add(this.btnFermer);
            this.Controls.Add(this.btnConfigurerExecuter);
            this.Controls.Add(this.btnReinialiserLock);
            this.Controls.Add(this.btnVisualiserTraitements);
            this.Controls.Add(this.btnFichierAide);
            this.Controls.Add(this.btnConfigurerSessions);
            this.Controls.Add(this.btnCalcul);
            this.Controls.Add(this.btnAPropos);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.btnRepertoireLogs);
            this.Controls.Add(this.btnExporter);
            this.Controls.Add(this.btnAnalyserPlanning);
            this.Controls.Add(this.sourcesDisplay1);
            this.Controls.Add(this.tboRepertoireStockage);
            this.Controls.Add(this.btnImporter);
            this.Controls.Add(this.btnSupprimer);
            this.Controls.Add(this.btnCreer);
            this.Controls.Add(this.btnModifier);
            this.Controls.Add(this.cboEnvironnements);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(729, 375);
            this.Name = "frm_Environnements";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Connexion Environnement";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Environnements_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frm_Environnements_KeyPress);
            this.KeyUp += new System.Windows.Forms.KeyEventHandler(this.frm_Environnements_KeyUp);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnNote;
        private System.Windows.Forms.Button btnFermer;
        private CalreVo.Controls.VSComboBox cboEnvironnements;
        private System.Windows.Forms.Button btnModifier;
        private System.Windows.Forms.Button btnCreer;
        private System.Windows.Forms.Button btnSupprimer;
        private System.Windows.Forms.Button btnImporter;
        private CalreVo.Controls.VSTextBox tboRepertoireStockage;
        private WelvoMex.Sources_Display sourcesDisplay1;
        private System.Windows.Forms.Button btnAnalyserPlanning;
        private System.Windows.Forms.Button btnExporter;
        private System.Windows.Forms.Button btnRepertoireLogs;
        private System.Windows.Forms.Label lblVersion;
        private System.Windows.Forms.Button btnAPropos;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.Button btnCalcul;
        private System.Windows.Forms.Button btnConfigurerSessions;
        private System.Windows.Forms.Button btnFichierAide;
        private System.Windows.Forms.Button btnVisualiserTraitements;
        private System.Windows.Forms.Button btnReinialiserLock;
        private System.Windows.Forms.Button btnConfigurerExecuter;
        private System.Windows.Forms.ComboBox cbo_RepertoireStockage;
        private System.Windows.Forms.Button btnSupphistoEnv;
        private System.Windows.Forms.Button btnSupport;
        private System.Windows.Forms.Button btnVisualiserSessionEnv;
        private System.Windows.Forms.Label lblHistorique;
        private System.Windows.Forms.Label lblSessionEnvironmentsManagementActif;
    }
}
