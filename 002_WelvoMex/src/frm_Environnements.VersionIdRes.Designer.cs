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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Environnements));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.imgList = new System.Windows.Forms.ImageList(this.components);
            this.lbl_Version = new System.Windows.Forms.Label();
            this.btn_Journal_log = new System.Windows.Forms.Button();
            this.btn_Repertoire_Import = new System.Windows.Forms.Button();
            this.btn_Executer = new System.Windows.Forms.Button();
            this.btn_Importer = new System.Windows.Forms.Button();
            this.btn_Supprimer = new System.Windows.Forms.Button();
            this.btn_Ajouter = new System.Windows.Forms.Button();
            this.btn_Modifier = new System.Windows.Forms.Button();
            this.btn_APropos = new System.Windows.Forms.Button();
            this.btn_Erreur_Methodes = new System.Windows.Forms.Button();
            this.btn_Sessions = new System.Windows.Forms.Button();
            this.btn_Aide = new System.Windows.Forms.Button();
            this.btn_Traitements = new System.Windows.Forms.Button();
            this.btn_SuppLock = new System.Windows.Forms.Button();
            this.btn_Config_Utilisateur = new System.Windows.Forms.Button();
            this.cbo_Repertoire = new System.Windows.Forms.ComboBox();
            this.txt_Repertoire = new CalreVo.Controls.VSTextBox();
            this.cbo_Environnement = new CalreVo.Controls.VSComboBox();
            this.btn_Configurer_Session = new System.Windows.Forms.Button();
            this.btn_Support = new System.Windows.Forms.Button();
            this.btn_Traitement_Env = new System.Windows.Forms.Button();
            this.lbl_Titre_Session = new System.Windows.Forms.Label();
            this.lbl_Session_non_active = new System.Windows.Forms.Label();
            this.lst_Configurations = new WelvoMex.Sources_Display();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Fermer.Location = new System.Drawing.Point(730, 313);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(87, 23);
            this.btn_Fermer.TabIndex = 17;
            this.btn_Fermer.Text = "OK";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // imgList
            // 
            this.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imgList.ImageSize = new System.Drawing.Size(16, 16);
            this.imgList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // lbl_Version
            // 
            this.lbl_Version.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
            this.lbl_Version.BackColor = System.Drawing.SystemColors.Control;
            this.lbl_Version.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lbl_Version.Location = new System.Drawing.Point(441, 318);
            this.lbl_Version.Name = "lbl_Version";
            this.lbl_Version.Size = new System.Drawing.Size(283, 13);
            this.lbl_Version.TabIndex = 13;
            this.lbl_Version.Text = "Version";
            this.lbl_Version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btn_Journal_log
            // 
            this.btn_Journal_log.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Journal_log.Image = global::WelvoMex.Properties.Resources.note16;
            this.btn_Journal_log.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Journal_log.Location = new System.Drawing.Point(598, 162);
            this.btn_Journal_log.Name = "btn_Journal_log";
            this.btn_Journal_log.Size = new System.Drawing.Size(199, 23);
            this.btn_Journal_log.TabIndex = 9;
            this.btn_Journal_log.Text = "Ouvrir le répertoire log";
            this.btn_Journal_log.UseVisualStyleBackColor = true;
            this.btn_Journal_log.Click += new System.EventHandler(this.btn_Journal_log_Click);
            // 
            // btn_Repertoire_Import
            // 
            this.btn_Repertoire_Import.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Repertoire_Import.Image = global::WelvoMex.Properties.Resources.loupe16;
            this.btn_Repertoire_Import.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Repertoire_Import.Location = new System.Drawing.Point(598, 104);
            this.btn_Repertoire_Import.Name = "btn_Repertoire_Import";
            this.btn_Repertoire_Import.Size = new System.Drawing.Size(199, 23);
            this.btn_Repertoire_Import.TabIndex = 8;
            this.btn_Repertoire_Import.Text = "Ouvrir le répertoire d\'import";
            this.btn_Repertoire_Import.UseVisualStyleBackColor = true;
            this.btn_Repertoire_Import.Click += new System.EventHandler(this.btn_Repertoire_Import_Click);
            // 
            // btn_Executer
            // 
            this.btn_Executer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Executer.Image = global::WelvoMex.Properties.Resources.engrenage16;
            this.btn_Executer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Executer.Location = new System.Drawing.Point(598, 75);
            this.btn_Executer.Name = "btn_Executer";
            this.btn_Executer.Size = new System.Drawing.Size(199, 23);
            this.btn_Executer.TabIndex = 7;
            this.btn_Executer.Text = "Executer";
            this.btn_Executer.UseVisualStyleBackColor = true;
            this.btn_Executer.Click += new System.EventHandler(this.btn_Executer_Click);
            // 
            // btn_Importer
            // 
            this.btn_Importer.Image = global::WelvoMex.Properties.Resources.fichier_importer16;
            this.btn_Importer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Importer.Location = new System.Drawing.Point(499, 220);
            this.btn_Importer.Name = "btn_Importer";
            this.btn_Importer.Size = new System.Drawing.Size(81, 25);
            this.btn_Importer.TabIndex = 5;
            this.btn_Importer.Text = "Importer";
            this.btn_Importer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Importer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btn_Importer.UseVisualStyleBackColor = true;
            this.btn_Importer.Click += new System.EventHandler(this.btn_Importer_Click);
            // 
            // btn_Supprimer
            // 
            this.btn_Supprimer.Image = global::WelvoMex.Properties.Resources.data_supprimer16;
            this.btn_Supprimer.Location = new System.Drawing.Point(411, 220);
            this.btn_Supprimer.Name = "btn_Supprimer";
            this.btn_Supprimer.Size = new System.Drawing.Size(82, 25);
            this.btn_Supprimer.TabIndex = 4;
            this.btn_Supprimer.Text = "Supprimer";
            this.btn_Supprimer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btn_Supprimer.UseVisualStyleBackColor = true;
            this.btn_Supprimer.Click += new System.EventHandler(this.btn_Supprimer_Click);
            // 
            // btn_Ajouter
            // 
            this.btn_Ajouter.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btn_Ajouter.Location = new System.Drawing.Point(330, 220);
            this.btn_Ajouter.Name = "btn_Ajouter";
            this.btn_Ajouter.Size = new System.Drawing.Size(75, 25);
            this.btn_Ajouter.TabIndex = 3;
            this.btn_Ajouter.Text = "Créer";
            this.btn_Ajouter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btn_Ajouter.UseVisualStyleBackColor = true;
            this.btn_Ajouter.Click += new System.EventHandler(this.btn_Ajouter_Click);
            // 
            // btn_Modifier
            // 
            this.btn_Modifier.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Modifier.Location = new System.Drawing.Point(237, 220);
            this.btn_Modifier.Name = "btn_Modifier";
            this.btn_Modifier.Size = new System.Drawing.Size(87, 25);
            this.btn_Modifier.TabIndex = 2;
            this.btn_Modifier.Text = "Modifier";
            this.btn_Modifier.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btn_Modifier.UseVisualStyleBackColor = true;
            this.btn_Modifier.Click += new System.EventHandler(this.btn_Modifier_Click);
            // 
            // btn_APropos
            // 
            this.btn_APropos.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_APropos.Location = new System.Drawing.Point(348, 313);
            this.btn_APropos.Name = "btn_APropos";
            this.btn_APropos.Size = new System.Drawing.Size(87, 23);
            this.btn_APropos.TabIndex = 15;
            this.btn_APropos.Text = "A propos";
            this.btn_APropos.UseVisualStyleBackColor = true;
            this.btn_APropos.Click += new System.EventHandler(this.btn_APropos_Click);
            // 
            // btn_Erreur_Methodes
            // 
            this.btn_Erreur_Methodes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Erreur_Methodes.Image = global::WelvoMex.Properties.Resources.Warning16;
            this.btn_Erreur_Methodes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Erreur_Methodes.Location = new System.Drawing.Point(598, 220);
            this.btn_Erreur_Methodes.Name = "btn_Erreur_Methodes";
            this.btn_Erreur_Methodes.Size = new System.Drawing.Size(199, 23);
            this.btn_Erreur_Methodes.TabIndex = 10;
            this.btn_Erreur_Methodes.Text = "Erreurs rencontrées";
            this.btn_Erreur_Methodes.UseVisualStyleBackColor = true;
            this.btn_Erreur_Methodes.Visible = false;
            this.btn_Erreur_Methodes.Click += new System.EventHandler(this.btn_Erreur_Methodes_Click);
            // 
            // btn_Sessions
            // 
            this.btn_Sessions.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Sessions.Location = new System.Drawing.Point(414, 38);
            this.btn_Sessions.Name = "btn_Sessions";
            this.btn_Sessions.Size = new System.Drawing.Size(178, 23);
            this.btn_Sessions.TabIndex = 12;
            this.btn_Sessions.Text = "Visualiser sessions de travail";
            this.btn_Sessions.UseVisualStyleBackColor = true;
            this.btn_Sessions.Click += new System.EventHandler(this.btn_Sessions_Click);
            // 
            // btn_Aide
            // 
            this.btn_Aide.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Aide.Location = new System.Drawing.Point(132, 313);
            this.btn_Aide.Name = "btn_Aide";
            this.btn_Aide.Size = new System.Drawing.Size(87, 23);
            this.btn_Aide.TabIndex = 14;
            this.btn_Aide.Text = "Aide (F1)";
            this.btn_Aide.UseVisualStyleBackColor = true;
            this.btn_Aide.Click += new System.EventHandler(this.btn_Aide_Click);
            // 
            // btn_Traitements
            // 
            this.btn_Traitements.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Traitements.Location = new System.Drawing.Point(598, 38);
            this.btn_Traitements.Name = "btn_Traitements";
            this.btn_Traitements.Size = new System.Drawing.Size(199, 23);
            this.btn_Traitements.TabIndex = 11;
            this.btn_Traitements.Text = "Visualiser tous les traitements";
            this.btn_Traitements.UseVisualStyleBackColor = true;
            this.btn_Traitements.Click += new System.EventHandler(this.btn_Traitements_Click);
            // 
            // btn_SuppLock
            // 
            this.btn_SuppLock.Image = global::WelvoMex.Properties.Resources.engrenage16;
            this.btn_SuppLock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_SuppLock.Location = new System.Drawing.Point(598, 191);
            this.btn_SuppLock.Name = "btn_SuppLock";
            this.btn_SuppLock.Size = new System.Drawing.Size(199, 23);
            this.btn_SuppLock.TabIndex = 19;
            this.btn_SuppLock.Text = "Supprimer Verrou";
            this.btn_SuppLock.UseVisualStyleBackColor = true;
            this.btn_SuppLock.Click += new System.EventHandler(this.btn_SuppLock_Click);
            // 
            // btn_Config_Utilisateur
            // 
            this.btn_Config_Utilisateur.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Config_Utilisateur.Location = new System.Drawing.Point(25, 313);
            this.btn_Config_Utilisateur.Name = "btn_Config_Utilisateur";
            this.btn_Config_Utilisateur.Size = new System.Drawing.Size(87, 23);
            this.btn_Config_Utilisateur.TabIndex = 16;
            this.btn_Config_Utilisateur.Text = "Options";
            this.btn_Config_Utilisateur.UseVisualStyleBackColor = true;
            this.btn_Config_Utilisateur.Click += new System.EventHandler(this.btn_Config_Utilisateur_Click);
            // 
            // cbo_Repertoire
            // 
            this.cbo_Repertoire.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Repertoire.FormattingEnabled = true;
            this.cbo_Repertoire.Location = new System.Drawing.Point(237, 11);
            this.cbo_Repertoire.Name = "cbo_Repertoire";
            this.cbo_Repertoire.Size = new System.Drawing.Size(541, 21);
            this.cbo_Repertoire.TabIndex = 23;
            this.cbo_Repertoire.SelectedIndexChanged += new System.EventHandler(this.cbo_Repertoire_SelectedIndexChanged);
            this.cbo_Repertoire.TextUpdate += new System.EventHandler(this.cbo_Repertoire_TextUpdate);
            this.cbo_Repertoire.TextChanged += new System.EventHandler(this.cbo_Repertoire_TextChanged);
            this.cbo_Repertoire.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbo_Repertoire_KeyDown);
            this.cbo_Repertoire.Validated += new System.EventHandler(this.cbo_Repertoire_Validated);
            // 
            // txt_Repertoire
            // 
            this.txt_Repertoire.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Repertoire.Autoscaling = true;
            this.txt_Repertoire.BoxLeft = 213;
            this.txt_Repertoire.BoxWidth = 540;
            this.txt_Repertoire.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Repertoire.LabelText = "Répertoire des environnements";
            this.txt_Repertoire.LbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Repertoire.LbtnImage")));
            this.txt_Repertoire.LbtnVisible = true;
            this.txt_Repertoire.Location = new System.Drawing.Point(25, 12);
            this.txt_Repertoire.Name = "txt_Repertoire";
            this.txt_Repertoire.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("txt_Repertoire.Rbtn2Image")));
            this.txt_Repertoire.Rbtn2Visible = true;
            this.txt_Repertoire.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Repertoire.RbtnImage")));
            this.txt_Repertoire.RbtnVisible = true;
            this.txt_Repertoire.ShowTooltipOnText = true;
            this.txt_Repertoire.Size = new System.Drawing.Size(802, 20);
            this.txt_Repertoire.TabIndex = 0;
            this.txt_Repertoire.TabStop = false;
            this.txt_Repertoire.ToolTipLButton = "";
            this.txt_Repertoire.ToolTipRButton = "";
            this.txt_Repertoire.ToolTipRButton2 = "";
            this.txt_Repertoire.LeftButtonClick += new System.EventHandler(this.txt_Repertoire_LeftButtonClick);
            this.txt_Repertoire.RightButtonClick += new System.EventHandler(this.txt_Repertoire_RightButtonClick);
            this.txt_Repertoire.RightButton2Click += new System.EventHandler(this.txt_Repertoire_RightButton2Click);
            this.txt_Repertoire.ValidatingValue += new CalreVo.Controls.VSCancelEventHandler(this.txt_Repertoire_ValidatingValue);
            this.txt_Repertoire.Validated += new System.EventHandler(this.txt_Repertoire_Validated);
            // 
            // cbo_Environnement
            // 
            this.cbo_Environnement.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Environnement.AutoSize = true;
            this.cbo_Environnement.BoxLeft = 213;
            this.cbo_Environnement.BoxWidth = 342;
            this.cbo_Environnement.DropDownHeight = 106;
            this.cbo_Environnement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Environnement.DropDownWidth = 200;
            this.cbo_Environnement.ImageItemVisible = true;
            this.cbo_Environnement.ImageList = this.imgList;
            this.cbo_Environnement.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Environnement.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.AddOrRemove;
            this.cbo_Environnement.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Environnement.LabelText = "Environnement";
            this.cbo_Environnement.Location = new System.Drawing.Point(25, 77);
            this.cbo_Environnement.Name = "cbo_Environnement";
            this.cbo_Environnement.SelectedKey = null;
            this.cbo_Environnement.Size = new System.Drawing.Size(560, 24);
            this.cbo_Environnement.TabIndex = 1;
            this.cbo_Environnement.SelectedIndexChanged += new System.EventHandler(this.cbo_Environnement_SelectedIndexChanged);
            // 
            // btn_Configurer_Session
            // 
            this.btn_Configurer_Session.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Configurer_Session.Location = new System.Drawing.Point(237, 38);
            this.btn_Configurer_Session.Name = "btn_Configurer_Session";
            this.btn_Configurer_Session.Size = new System.Drawing.Size(171, 23);
            this.btn_Configurer_Session.TabIndex = 24;
            this.btn_Configurer_Session.Text = "Configurer la traçabilité";
            this.btn_Configurer_Session.UseVisualStyleBackColor = true;
            this.btn_Configurer_Session.Click += new System.EventHandler(this.btn_Configurer_Session_Click);
            // 
            // btn_Support
            // 
            this.btn_Support.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Support.Location = new System.Drawing.Point(237, 313);
            this.btn_Support.Name = "btn_Support";
            this.btn_Support.Size = new System.Drawing.Size(87, 23);
            this.btn_Support.TabIndex = 25;
            this.btn_Support.Text = "Support";
            this.btn_Support.UseVisualStyleBackColor = true;
            this.btn_Support.Click += new System.EventHandler(this.btn_Support_Click);
            // 
            // btn_Traitement_Env
            // 
            this.btn_Traitement_Env.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Traitement_Env.Image = global::WelvoMex.Properties.Resources.loupe16;
            this.btn_Traitement_Env.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Traitement_Env.Location = new System.Drawing.Point(598, 133);
            this.btn_Traitement_Env.Name = "btn_Traitement_Env";
            this.btn_Traitement_Env.Size = new System.Drawing.Size(199, 23);
            this.btn_Traitement_Env.TabIndex = 26;
            this.btn_Traitement_Env.Text = "Traitements de l\'environnement";
            this.btn_Traitement_Env.UseVisualStyleBackColor = true;
            this.btn_Traitement_Env.Click += new System.EventHandler(this.button1_Click);
            // 
            // lbl_Titre_Session
            // 
            this.lbl_Titre_Session.AutoSize = true;
            this.lbl_Titre_Session.Location = new System.Drawing.Point(24, 43);
            this.lbl_Titre_Session.Name = "lbl_Titre_Session";
            this.lbl_Titre_Session.Size = new System.Drawing.Size(35, 13);
            this.lbl_Titre_Session.TabIndex = 27;
            this.lbl_Titre_Session.Text = "label1";
            // 
            // lbl_Session_non_active
            // 
            this.lbl_Session_non_active.AutoSize = true;
            this.lbl_Session_non_active.ForeColor = System.Drawing.Color.Blue;
            this.lbl_Session_non_active.Location = new System.Drawing.Point(420, 43);
            this.lbl_Session_non_active.Name = "lbl_Session_non_active";
            this.lbl_Session_non_active.Size = new System.Drawing.Size(115, 13);
            this.lbl_Session_non_active.TabIndex = 28;
            this.lbl_Session_non_active.Text = "Traçabilité non activée";
            // 
            // lst_Configurations
            // 
            this.lst_Configurations.Affiche_Sources = false;
            this.lst_Configurations.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lst_Configurations.Environnement = null;
            this.lst_Configurations.List_Left = 217;
            this.lst_Configurations.Location = new System.Drawing.Point(21, 105);
            this.lst_Configurations.Name = "lst_Configurations";
            this.lst_Configurations.Size = new System.Drawing.Size(559, 109);
            this.lst_Configurations.TabIndex = 6;
            this.lst_Configurations.Titre = "Liste des configurations";
            // 
            // frm_Environnements
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(829, 348);
            this.Controls.Add(this.lbl_Session_non_active);
            this.Controls.Add(this.lbl_Titre_Session);
            this.Controls.Add(this.btn_Traitement_Env);
            this.Controls.Add(this.btn_Support);
            this.Controls.Add(this.btn_Configurer_Session);
            this.Controls.Add(this.cbo_Repertoire);
            this.Controls.Add(this.btn_Fermer);
            this.Controls.Add(this.btn_Config_Utilisateur);
            this.Controls.Add(this.btn_SuppLock);
            this.Controls.Add(this.btn_Traitements);
            this.Controls.Add(this.btn_Aide);
            this.Controls.Add(this.btn_Sessions);
            this.Controls.Add(this.btn_Erreur_Methodes);
            this.Controls.Add(this.btn_APropos);
            this.Controls.Add(this.lbl_Version);
            this.Controls.Add(this.btn_Journal_log);
            this.Controls.Add(this.btn_Repertoire_Import);
            this.Controls.Add(this.btn_Executer);
            this.Controls.Add(this.lst_Configurations);
            this.Controls.Add(this.txt_Repertoire);
            this.Controls.Add(this.btn_Importer);
            this.Controls.Add(this.btn_Supprimer);
            this.Controls.Add(this.btn_Ajouter);
            this.Controls.Add(this.btn_Modifier);
            this.Controls.Add(this.cbo_Environnement);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(729, 375);
            this.Name = "frm_Environnements";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "DirectPlanning Connect";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Environnements_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frm_Environnements_KeyPress);
            this.KeyUp += new System.Windows.Forms.KeyEventHandler(this.frm_Environnements_KeyUp);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSComboBox cbo_Environnement;
        private System.Windows.Forms.Button btn_Modifier;
        private System.Windows.Forms.Button btn_Ajouter;
        private System.Windows.Forms.Button btn_Supprimer;
        private System.Windows.Forms.Button btn_Importer;
        private CalreVo.Controls.VSTextBox txt_Repertoire;
        private WelvoMex.Sources_Display lst_Configurations;
        private System.Windows.Forms.Button btn_Executer;
        private System.Windows.Forms.Button btn_Repertoire_Import;
        private System.Windows.Forms.Button btn_Journal_log;
        private System.Windows.Forms.Label lbl_Version;
        private System.Windows.Forms.Button btn_APropos;
        private System.Windows.Forms.ImageList imgList;
        private System.Windows.Forms.Button btn_Erreur_Methodes;
        private System.Windows.Forms.Button btn_Sessions;
        private System.Windows.Forms.Button btn_Aide;
        private System.Windows.Forms.Button btn_Traitements;
        private System.Windows.Forms.Button btn_SuppLock;
        private System.Windows.Forms.Button btn_Config_Utilisateur;
        private System.Windows.Forms.ComboBox cbo_Repertoire;
        private System.Windows.Forms.Button btn_Configurer_Session;
        private System.Windows.Forms.Button btn_Support;
        private System.Windows.Forms.Button btn_Traitement_Env;
        private System.Windows.Forms.Label lbl_Titre_Session;
        private System.Windows.Forms.Label lbl_Session_non_active;
    }
}
