namespace WelvoMex
{
    partial class frm_Environnement
    {
        private System.ComponentModel.IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Environnement));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.btn_Lier_Planning = new System.Windows.Forms.Button();
            this.btn_Supprimer_Liaison_Planning = new System.Windows.Forms.Button();
            this.btn_Supprimer_Source = new System.Windows.Forms.Button();
            this.btn_Supprimer_Configuration = new System.Windows.Forms.Button();
            this.btn_Supprimer_Relation = new System.Windows.Forms.Button();
            this.btn_Ajouter_Relation = new System.Windows.Forms.Button();
            this.btn_Modifier_Relation = new System.Windows.Forms.Button();
            this.btn_Ajouter_Source = new System.Windows.Forms.Button();
            this.btn_Modifier_Source = new System.Windows.Forms.Button();
            this.btn_Ajouter_Configuration = new System.Windows.Forms.Button();
            this.btn_Modifier_Configuration = new System.Windows.Forms.Button();
            this.btn_Supprimer_Histo = new System.Windows.Forms.Button();
            this.btn_Relire_Conf_Planning = new System.Windows.Forms.Button();
            this.imgList = new System.Windows.Forms.ImageList(this.components);
            this.txt_Numero = new CalreVo.Controls.VSTextBox();
            this.txt_Repertoire_Import = new CalreVo.Controls.VSTextBox();
            this.txt_Planning_Lier = new CalreVo.Controls.VSTextBox();
            this.cbo_Relations = new CalreVo.Controls.VSComboBox();
            this.cbo_Sources = new CalreVo.Controls.VSComboBox();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.cbo_Configurations = new CalreVo.Controls.VSComboBox();
            this.lbl_Erreur = new System.Windows.Forms.Label();
            this.btn_Erreur_Methodes = new System.Windows.Forms.Button();
            this.btn_Histo_Traitements = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.CausesValidation = false;
            this.btn_Fermer.Location = new System.Drawing.Point(833, 288);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 0;
            this.btn_Fermer.Text = "Annuler";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Visible = false;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.CausesValidation = false;
            this.btn_Valider.Location = new System.Drawing.Point(833, 288);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 20;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // btn_Lier_Planning
            // 
            this.btn_Lier_Planning.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Lier_Planning.Location = new System.Drawing.Point(721, 59);
            this.btn_Lier_Planning.Name = "btn_Lier_Planning";
            this.btn_Lier_Planning.Size = new System.Drawing.Size(75, 23);
            this.btn_Lier_Planning.TabIndex = 35;
            this.btn_Lier_Planning.Text = "Associer";
            this.btn_Lier_Planning.UseVisualStyleBackColor = true;
            this.btn_Lier_Planning.Click += new System.EventHandler(this.btn_Lier_Planning_Click);
            // 
            // btn_Supprimer_Liaison_Planning
            // 
            this.btn_Supprimer_Liaison_Planning.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Supprimer_Liaison_Planning.Location = new System.Drawing.Point(721, 59);
            this.btn_Supprimer_Liaison_Planning.Name = "btn_Supprimer_Liaison_Planning";
            this.btn_Supprimer_Liaison_Planning.Size = new System.Drawing.Size(75, 23);
            this.btn_Supprimer_Liaison_Planning.TabIndex = 3;
            this.btn_Supprimer_Liaison_Planning.Text = "Dissocier";
            this.btn_Supprimer_Liaison_Planning.UseVisualStyleBackColor = true;
            this.btn_Supprimer_Liaison_Planning.Click += new System.EventHandler(this.btn_Supprimer_Liaison_Planning_Click);
            // 
            // btn_Supprimer_Source
            // 
            this.btn_Supprimer_Source.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Supprimer_Source.Image = global::WelvoMex.Properties.Resources.data_supprimer16;
            this.btn_Supprimer_Source.Location = new System.Drawing.Point(793, 127);
            this.btn_Supprimer_Source.Name = "btn_Supprimer_Source";
            this.btn_Supprimer_Source.Size = new System.Drawing.Size(30, 25);
            this.btn_Supprimer_Source.TabIndex = 8;
            this.btn_Supprimer_Source.UseVisualStyleBackColor = true;
            this.btn_Supprimer_Source.Click += new System.EventHandler(this.btn_Supprimer_Source_Click);
            // 
            // btn_Supprimer_Configuration
            // 
            this.btn_Supprimer_Configuration.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Supprimer_Configuration.Image = global::WelvoMex.Properties.Resources.data_supprimer16;
            this.btn_Supprimer_Configuration.Location = new System.Drawing.Point(793, 213);
            this.btn_Supprimer_Configuration.Name = "btn_Supprimer_Configuration";
            this.btn_Supprimer_Configuration.Size = new System.Drawing.Size(30, 25);
            this.btn_Supprimer_Configuration.TabIndex = 16;
            this.btn_Supprimer_Configuration.UseVisualStyleBackColor = true;
            this.btn_Supprimer_Configuration.Click += new System.EventHandler(this.btn_Supprimer_Configuration_Click);
            // 
            // btn_Supprimer_Relation
            // 
            this.btn_Supprimer_Relation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Supprimer_Relation.Image = global::WelvoMex.Properties.Resources.data_supprimer16;
            this.btn_Supprimer_Relation.Location = new System.Drawing.Point(793, 170);
            this.btn_Supprimer_Relation.Name = "btn_Supprimer_Relation";
            this.btn_Supprimer_Relation.Size = new System.Drawing.Size(30, 25);
            this.btn_Supprimer_Relation.TabIndex = 12;
            this.btn_Supprimer_Relation.UseVisualStyleBackColor = true;
            this.btn_Supprimer_Relation.Click += new System.EventHandler(this.btn_Supprimer_Relation_Click);
            // 
            // btn_Ajouter_Relation
            // 
            this.btn_Ajouter_Relation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Ajouter_Relation.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btn_Ajouter_Relation.Location = new System.Drawing.Point(757, 170);
            this.btn_Ajouter_Relation.Name = "btn_Ajouter_Relation";
            this.btn_Ajouter_Relation.Size = new System.Drawing.Size(30, 25);
            this.btn_Ajouter_Relation.TabIndex = 11;
            this.btn_Ajouter_Relation.UseVisualStyleBackColor = true;
            this.btn_Ajouter_Relation.Click += new System.EventHandler(this.btn_Ajouter_Relation_Click);
            // 
            // btn_Modifier_Relation
            // 
            this.btn_Modifier_Relation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Modifier_Relation.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Modifier_Relation.Location = new System.Drawing.Point(721, 170);
            this.btn_Modifier_Relation.Name = "btn_Modifier_Relation";
            this.btn_Modifier_Relation.Size = new System.Drawing.Size(30, 25);
            this.btn_Modifier_Relation.TabIndex = 10;
            this.btn_Modifier_Relation.UseVisualStyleBackColor = true;
            this.btn_Modifier_Relation.Click += new System.EventHandler(this.btn_Modifier_Relation_Click);
            // 
            // btn_Ajouter_Source
            // 
            this.btn_Ajouter_Source.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Ajouter_Source.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btn_Ajouter_Source.Location = new System.Drawing.Point(757, 127);
            this.btn_Ajouter_Source.Name = "btn_Ajouter_Source";
            this.btn_Ajouter_Source.Size = new System.Drawing.Size(30, 25);
            this.btn_Ajouter_Source.TabIndex = 7;
            this.btn_Ajouter_Source.UseVisualStyleBackColor = true;
            this.btn_Ajouter_Source.Click += new System.EventHandler(this.btn_Ajouter_Source_Click);
            // 
            // btn_Modifier_Source
            // 
            this.btn_Modifier_Source.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Modifier_Source.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Modifier_Source.Location = new System.Drawing.Point(721, 127);
            this.btn_Modifier_Source.Name = "btn_Modifier_Source";
            this.btn_Modifier_Source.Size = new System.Drawing.Size(30, 25);
            this.btn_Modifier_Source.TabIndex = 6;
            this.btn_Modifier_Source.UseVisualStyleBackColor = true;
            this.btn_Modifier_Source.Click += new System.EventHandler(this.btn_Modifier_Source_Click);
            // 
            // btn_Ajouter_Configuration
            // 
            this.btn_Ajouter_Configuration.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Ajouter_Configuration.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btn_Ajouter_Configuration.Location = new System.Drawing.Point(757, 213);
            this.btn_Ajouter_Configuration.Name = "btn_Ajouter_Configuration";
            this.btn_Ajouter_Configuration.Size = new System.Drawing.Size(30, 25);
            this.btn_Ajouter_Configuration.TabIndex = 15;
            this.btn_Ajouter_Configuration.UseVisualStyleBackColor = true;
            this.btn_Ajouter_Configuration.Click += new System.EventHandler(this.btn_Ajouter_Click);
            // 
            // btn_Modifier_Configuration
            // 
            this.btn_Modifier_Configuration.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Modifier_Configuration.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Modifier_Configuration.Location = new System.Drawing.Point(721, 213);
            this.btn_Modifier_Configuration.Name = "btn_Modifier_Configuration";
            this.btn_Modifier_Configuration.Size = new System.Drawing.Size(30, 25);
            this.btn_Modifier_Configuration.TabIndex = 14;
            this.btn_Modifier_Configuration.UseVisualStyleBackColor = true;
            this.btn_Modifier_Configuration.Click += new System.EventHandler(this.btn_Configuration_Click);
            // 
            // btn_Supprimer_Histo
            // 
            this.btn_Supprimer_Histo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Supprimer_Histo.CausesValidation = false;
            this.btn_Supprimer_Histo.Location = new System.Drawing.Point(12, 288);
            this.btn_Supprimer_Histo.Name = "btn_Supprimer_Histo";
            this.btn_Supprimer_Histo.Size = new System.Drawing.Size(231, 23);
            this.btn_Supprimer_Histo.TabIndex = 18;
            this.btn_Supprimer_Histo.Text = "Supprimer les historiques de données";
            this.btn_Supprimer_Histo.UseVisualStyleBackColor = true;
            this.btn_Supprimer_Histo.Click += new System.EventHandler(this.btn_Supprimer_Histo_Click);
            // 
            // btn_Relire_Conf_Planning
            // 
            this.btn_Relire_Conf_Planning.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Relire_Conf_Planning.Location = new System.Drawing.Point(802, 59);
            this.btn_Relire_Conf_Planning.Name = "btn_Relire_Conf_Planning";
            this.btn_Relire_Conf_Planning.Size = new System.Drawing.Size(106, 23);
            this.btn_Relire_Conf_Planning.TabIndex = 47;
            this.btn_Relire_Conf_Planning.Text = "Actualiser  Config.";
            this.btn_Relire_Conf_Planning.UseVisualStyleBackColor = true;
            this.btn_Relire_Conf_Planning.Click += new System.EventHandler(this.btn_Relire_Conf_Planning_Click);
            // 
            // imgList
            // 
            this.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imgList.ImageSize = new System.Drawing.Size(16, 16);
            this.imgList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // txt_Numero
            // 
            this.txt_Numero.Autoscaling = true;
            this.txt_Numero.BoxLeft = 234;
            this.txt_Numero.BoxWidth = 320;
            this.txt_Numero.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Numero.LabelText = "Numéro";
            this.txt_Numero.Location = new System.Drawing.Point(12, 10);
            this.txt_Numero.Name = "txt_Numero";
            this.txt_Numero.ReadOnly = true;
            this.txt_Numero.ShowTooltipOnText = true;
            this.txt_Numero.Size = new System.Drawing.Size(256, 20);
            this.txt_Numero.TabIndex = 46;
            this.txt_Numero.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_Numero.ToolTipLButton = "";
            this.txt_Numero.ToolTipRButton = "";
            this.txt_Numero.ToolTipRButton2 = "";
            // 
            // txt_Repertoire_Import
            // 
            this.txt_Repertoire_Import.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Repertoire_Import.Autoscaling = true;
            this.txt_Repertoire_Import.BoxLeft = 234;
            this.txt_Repertoire_Import.BoxWidth = 660;
            this.txt_Repertoire_Import.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Repertoire_Import.LabelText = "Répertoire d'import";
            this.txt_Repertoire_Import.LbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Repertoire_Import.LbtnImage")));
            this.txt_Repertoire_Import.LbtnVisible = true;
            this.txt_Repertoire_Import.Location = new System.Drawing.Point(12, 88);
            this.txt_Repertoire_Import.Name = "txt_Repertoire_Import";
            this.txt_Repertoire_Import.ReadOnly = true;
            this.txt_Repertoire_Import.ShowTooltipOnText = true;
            this.txt_Repertoire_Import.Size = new System.Drawing.Size(895, 20);
            this.txt_Repertoire_Import.TabIndex = 4;
            this.txt_Repertoire_Import.ToolTipLButton = "";
            this.txt_Repertoire_Import.ToolTipRButton = "";
            this.txt_Repertoire_Import.ToolTipRButton2 = "";
            this.txt_Repertoire_Import.LeftButtonClick += new System.EventHandler(this.txt_Repertoire_Import_LeftButtonClick);
            this.txt_Repertoire_Import.Load += new System.EventHandler(this.txt_Repertoire_Import_Load);
            // 
            // txt_Planning_Lier
            // 
            this.txt_Planning_Lier.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Planning_Lier.Autoscaling = true;
            this.txt_Planning_Lier.BoxLeft = 234;
            this.txt_Planning_Lier.BoxWidth = 500;
            this.txt_Planning_Lier.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Planning_Lier.LabelText = "Planning Lié";
            this.txt_Planning_Lier.Location = new System.Drawing.Point(12, 62);
            this.txt_Planning_Lier.Name = "txt_Planning_Lier";
            this.txt_Planning_Lier.ReadOnly = true;
            this.txt_Planning_Lier.ShowTooltipOnText = true;
            this.txt_Planning_Lier.Size = new System.Drawing.Size(703, 20);
            this.txt_Planning_Lier.TabIndex = 1;
            this.txt_Planning_Lier.ToolTipLButton = "";
            this.txt_Planning_Lier.ToolTipRButton = "";
            this.txt_Planning_Lier.ToolTipRButton2 = "";
            // 
            // cbo_Relations
            // 
            this.cbo_Relations.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Relations.BoxWidth = 470;
            this.cbo_Relations.DropDownHeight = 106;
            this.cbo_Relations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Relations.DropDownWidth = 200;
            this.cbo_Relations.ImageItemVisible = true;
            this.cbo_Relations.ImageList = this.imgList;
            this.cbo_Relations.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Relations.ItemImageMethodSelection = ((CalreVo.Controls.eItemImageMethodSelection)(1));
            this.cbo_Relations.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Relations.LabelText = "Relations";
            this.cbo_Relations.Location = new System.Drawing.Point(12, 172);
            this.cbo_Relations.Name = "cbo_Relations";
            this.cbo_Relations.Size = new System.Drawing.Size(703, 23);
            this.cbo_Relations.TabIndex = 9;
            this.cbo_Relations.SelectedIndexChanged += new System.EventHandler(this.cbo_Relations_SelectedIndexChanged);
            // 
            // cbo_Sources
            // 
            this.cbo_Sources.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Sources.BoxWidth = 470;
            this.cbo_Sources.DropDownHeight = 106;
            this.cbo_Sources.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Sources.DropDownWidth = 200;
            this.cbo_Sources.ImageItemVisible = true;
            this.cbo_Sources.ImageList = this.imgList;
            this.cbo_Sources.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Sources.ItemImageMethodSelection = ((CalreVo.Controls.eItemImageMethodSelection)(1));
            this.cbo_Sources.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Sources.LabelText = "Sources";
            this.cbo_Sources.LbtnButtonVisible = true;
            this.cbo_Sources.LbtnImage = ((System.Drawing.Image)(resources.GetObject("cbo_Sources.LbtnImage")));
            this.cbo_Sources.Location = new System.Drawing.Point(12, 128);
            this.cbo_Sources.Name = "cbo_Sources";
            this.cbo_Sources.Size = new System.Drawing.Size(703, 24);
            this.cbo_Sources.TabIndex = 5;
            this.cbo_Sources.LeftButtonClick += new System.EventHandler(this.cbo_Sources_LeftButtonClick);
            this.cbo_Sources.SelectedIndexChanged += new System.EventHandler(this.cbo_Sources_SelectedIndexChanged);
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxLeft = 234;
            this.txt_Libelle.BoxWidth = 500;
            this.txt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Libelle.LabelText = "Libelle";
            this.txt_Libelle.Location = new System.Drawing.Point(12, 36);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new System.Drawing.Size(703, 20);
            this.txt_Libelle.TabIndex = 0;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // cbo_Configurations
            // 
            this.cbo_Configurations.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Configurations.BoxWidth = 470;
            this.cbo_Configurations.DropDownHeight = 106;
            this.cbo_Configurations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Configurations.DropDownWidth = 200;
            this.cbo_Configurations.ImageItemVisible = true;
            this.cbo_Configurations.ImageList = this.imgList;
            this.cbo_Configurations.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Configurations.ItemImageMethodSelection = ((CalreVo.Controls.eItemImageMethodSelection)(1));
            this.cbo_Configurations.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Configurations.LabelText = "Configurations";
            this.cbo_Configurations.Location = new System.Drawing.Point(12, 215);
            this.cbo_Configurations.Name = "cbo_Configurations";
            this.cbo_Configurations.Size = new System.Drawing.Size(703, 22);
            this.cbo_Configurations.TabIndex = 13;
            this.cbo_Configurations.SelectedIndexChanged += new System.EventHandler(this.cbo_Configurations_SelectedIndexChanged);
            // 
            // lbl_Erreur
            // 
            this.lbl_Erreur.Location = new System.Drawing.Point(249, 253);
            this.lbl_Erreur.Name = "lbl_Erreur";
            this.lbl_Erreur.Size = new System.Drawing.Size(466, 23);
            this.lbl_Erreur.TabIndex = 48;
            this.lbl_Erreur.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btn_Erreur_Methodes
            // 
            this.btn_Erreur_Methodes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Erreur_Methodes.Image = global::WelvoMex.Properties.Resources.Warning16;
            this.btn_Erreur_Methodes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Erreur_Methodes.Location = new System.Drawing.Point(252, 288);
            this.btn_Erreur_Methodes.Name = "btn_Erreur_Methodes";
            this.btn_Erreur_Methodes.Size = new System.Drawing.Size(198, 23);
            this.btn_Erreur_Methodes.TabIndex = 19;
            this.btn_Erreur_Methodes.Text = "Erreurs dans les formules";
            this.btn_Erreur_Methodes.UseVisualStyleBackColor = true;
            this.btn_Erreur_Methodes.Visible = false;
            this.btn_Erreur_Methodes.Click += new System.EventHandler(this.btn_Erreur_Methodes_Click);
            // 
            // btn_Histo_Traitements
            // 
            this.btn_Histo_Traitements.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Histo_Traitements.CausesValidation = false;
            this.btn_Histo_Traitements.Location = new System.Drawing.Point(12, 259);
            this.btn_Histo_Traitements.Name = "btn_Histo_Traitements";
            this.btn_Histo_Traitements.Size = new System.Drawing.Size(231, 23);
            this.btn_Histo_Traitements.TabIndex = 17;
            this.btn_Histo_Traitements.Text = "Visualiser les historiques de  traitement";
            this.btn_Histo_Traitements.UseVisualStyleBackColor = true;
            this.btn_Histo_Traitements.Click += new System.EventHandler(this.btn_Sessions_Click_1);
            // 
            // frm_Environnement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(920, 323);
            this.Controls.Add(this.btn_Histo_Traitements);
            this.Controls.Add(this.btn_Erreur_Methodes);
            this.Controls.Add(this.lbl_Erreur);
            this.Controls.Add(this.btn_Relire_Conf_Planning);
            this.Controls.Add(this.txt_Numero);
            this.Controls.Add(this.btn_Supprimer_Histo);
            this.Controls.Add(this.btn_Supprimer_Source);
            this.Controls.Add(this.txt_Repertoire_Import);
            this.Controls.Add(this.btn_Supprimer_Configuration);
            this.Controls.Add(this.btn_Supprimer_Liaison_Planning);
            this.Controls.Add(this.btn_Lier_Planning);
            this.Controls.Add(this.txt_Planning_Lier);
            this.Controls.Add(this.cbo_Relations);
            this.Controls.Add(this.btn_Supprimer_Relation);
            this.Controls.Add(this.btn_Ajouter_Relation);
            this.Controls.Add(this.btn_Modifier_Relation);
            this.Controls.Add(this.btn_Ajouter_Source);
            this.Controls.Add(this.btn_Modifier_Source);
            this.Controls.Add(this.cbo_Sources);
            this.Controls.Add(this.btn_Ajouter_Configuration);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.btn_Modifier_Configuration);
            this.Controls.Add(this.cbo_Configurations);
            this.Controls.Add(this.btn_Fermer);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(746, 321);
            this.Name = "frm_Environnement";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d'un environnement";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Environnement_KeyDown);
            this.Resize += new System.EventHandler(this.frm_Environnement_Resize);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSComboBox cbo_Configurations;
        private System.Windows.Forms.Button btn_Modifier_Configuration;
        private CalreVo.Controls.VSTextBox txt_Libelle;
        private System.Windows.Forms.Button btn_Valider;
        private System.Windows.Forms.Button btn_Ajouter_Configuration;
        private System.Windows.Forms.Button btn_Ajouter_Source;
        private System.Windows.Forms.Button btn_Modifier_Source;
        private CalreVo.Controls.VSComboBox cbo_Sources;
        private System.Windows.Forms.Button btn_Modifier_Relation;
        private System.Windows.Forms.Button btn_Ajouter_Relation;
        private System.Windows.Forms.Button btn_Supprimer_Relation;
        private CalreVo.Controls.VSComboBox cbo_Relations;
        private CalreVo.Controls.VSTextBox txt_Planning_Lier;
        private System.Windows.Forms.Button btn_Lier_Planning;
        private System.Windows.Forms.Button btn_Supprimer_Liaison_Planning;
        private System.Windows.Forms.Button btn_Supprimer_Configuration;
        private CalreVo.Controls.VSTextBox txt_Repertoire_Import;
        private System.Windows.Forms.Button btn_Supprimer_Source;
        private System.Windows.Forms.Button btn_Supprimer_Histo;
        private CalreVo.Controls.VSTextBox txt_Numero;
        private System.Windows.Forms.Button btn_Relire_Conf_Planning;
        private System.Windows.Forms.ImageList imgList;
        private System.Windows.Forms.Label lbl_Erreur;
        private System.Windows.Forms.Button btn_Erreur_Methodes;
        private System.Windows.Forms.Button btn_Histo_Traitements;
    }
}
