namespace WelvoMex
{
    partial class frm_Source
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Source));
            this.btn_OK = new System.Windows.Forms.Button();
            this.tvw_Colonnes = new CalreVo.Controls.VSTreeView();
            this.lbl_Colonnes = new System.Windows.Forms.Label();
            this.vstxt_Libelle = new CalreVo.Controls.VSTextBox();
            this.btn_ModifierColonneSource = new System.Windows.Forms.Button();
            this.vstxt_Source = new CalreVo.Controls.VSTextBox();
            this.btn_ColonneAnnuler = new System.Windows.Forms.Button();
            this.btn_ColonneCloturer = new System.Windows.Forms.Button();
            this.btn_ColonneIgnorer = new System.Windows.Forms.Button();
            this.btn_ColonneArret = new System.Windows.Forms.Button();
            this.vstxt_ColonneAnnuler = new CalreVo.Controls.VSTextBox();
            this.vstxt_ColonneCloturer = new CalreVo.Controls.VSTextBox();
            this.vstxt_ColonneIgnorer = new CalreVo.Controls.VSTextBox();
            this.vstxt_ColonneArret = new CalreVo.Controls.VSTextBox();
            this.vstxt_MethodeApres = new CalreVo.Controls.VSTextBox();
            this.vstxt_MethodeAvant = new CalreVo.Controls.VSTextBox();
            this.btn_SupprimerColonne = new System.Windows.Forms.Button();
            this.btn_ModifierColonne = new System.Windows.Forms.Button();
            this.btn_AjouterColonne = new System.Windows.Forms.Button();
            this.vstxt_Configuration = new CalreVo.Controls.VSTextBox();
            this.vstxt_ColonneLibelle = new CalreVo.Controls.VSTextBox();
            this.vstxt_ColonneOrdre = new CalreVo.Controls.VSTextBox();
            this.vstxt_TypeSource = new CalreVo.Controls.VSTextBox();
            this.vstxt_TypeRetour = new CalreVo.Controls.VSTextBox();
            this.grp_Methodes = new System.Windows.Forms.GroupBox();
            this.vstxt_Erreur = new CalreVo.Controls.VSTextBox();
            this.grp_Methodes.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_OK
            // 
            this.btn_OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_OK.CausesValidation = false;
            this.btn_OK.Location = new System.Drawing.Point(617, 591);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 0;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
            // 
            // tvw_Colonnes
            // 
            this.tvw_Colonnes.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.tvw_Colonnes.Location = new System.Drawing.Point(10, 122);
            this.tvw_Colonnes.Name = "tvw_Colonnes";
            this.tvw_Colonnes.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("tvw_Colonnes.SelectedNodesList")));
            this.tvw_Colonnes.Size = new System.Drawing.Size(169, 490);
            this.tvw_Colonnes.TabIndex = 1;
            this.tvw_Colonnes.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvw_Colonnes_AfterSelect);
            this.tvw_Colonnes.NodeMouseDoubleClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.tvw_Colonnes_NodeMouseDoubleClick);
            // 
            // lbl_Colonnes
            // 
            this.lbl_Colonnes.AutoSize = true;
            this.lbl_Colonnes.Location = new System.Drawing.Point(12, 102);
            this.lbl_Colonnes.Name = "lbl_Colonnes";
            this.lbl_Colonnes.Size = new System.Drawing.Size(112, 13);
            this.lbl_Colonnes.TabIndex = 4;
            this.lbl_Colonnes.Text = "Colonnes de la source";
            // 
            // vstxt_Libelle
            // 
            this.vstxt_Libelle.Autoscaling = true;
            this.vstxt_Libelle.BoxWidth = 330;
            this.vstxt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_Libelle.LabelText = "Libellé";
            this.vstxt_Libelle.Location = new System.Drawing.Point(15, 12);
            this.vstxt_Libelle.Name = "vstxt_Libelle";
            this.vstxt_Libelle.ShowTooltipOnText = true;
            this.vstxt_Libelle.Size = new System.Drawing.Size(552, 20);
            this.vstxt_Libelle.TabIndex = 14;
            this.vstxt_Libelle.ToolTipLButton = "";
            this.vstxt_Libelle.ToolTipRButton = "";
            this.vstxt_Libelle.ToolTipRButton2 = "";
            this.vstxt_Libelle.Validated += new System.EventHandler(this.vstxt_Libelle_Validated);
            // 
            // btn_ModifierColonneSource
            // 
            this.btn_ModifierColonneSource.Image = global::WelvoMex.Properties.Resources.img_Colonne;
            this.btn_ModifierColonneSource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_ModifierColonneSource.Location = new System.Drawing.Point(185, 171);
            this.btn_ModifierColonneSource.Name = "btn_ModifierColonneSource";
            this.btn_ModifierColonneSource.Size = new System.Drawing.Size(191, 28);
            this.btn_ModifierColonneSource.TabIndex = 25;
            this.btn_ModifierColonneSource.Text = "Modifier la colonne";
            this.btn_ModifierColonneSource.UseVisualStyleBackColor = true;
            this.btn_ModifierColonneSource.Click += new System.EventHandler(this.btn_ModifierColonneSource_Click);
            // 
            // vstxt_Source
            // 
            this.vstxt_Source.Autoscaling = true;
            this.vstxt_Source.BoxWidth = 330;
            this.vstxt_Source.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_Source.LabelText = "Source";
            this.vstxt_Source.Location = new System.Drawing.Point(15, 38);
            this.vstxt_Source.Name = "vstxt_Source";
            this.vstxt_Source.ReadOnly = true;
            this.vstxt_Source.ShowTooltipOnText = true;
            this.vstxt_Source.Size = new System.Drawing.Size(552, 20);
            this.vstxt_Source.TabIndex = 24;
            this.vstxt_Source.ToolTipLButton = "";
            this.vstxt_Source.ToolTipRButton = "";
            this.vstxt_Source.ToolTipRButton2 = "";
            this.vstxt_Source.RightButtonClick += new System.EventHandler(this.vstxt_Source_RightButtonClick);
            // 
            // btn_ColonneAnnuler
            // 
            this.btn_ColonneAnnuler.Image = global::WelvoMex.Properties.Resources.img_Selection;
            this.btn_ColonneAnnuler.Location = new System.Drawing.Point(185, 389);
            this.btn_ColonneAnnuler.Name = "btn_ColonneAnnuler";
            this.btn_ColonneAnnuler.Size = new System.Drawing.Size(37, 23);
            this.btn_ColonneAnnuler.TabIndex = 23;
            this.btn_ColonneAnnuler.UseVisualStyleBackColor = true;
            this.btn_ColonneAnnuler.Visible = false;
            this.btn_ColonneAnnuler.Click += new System.EventHandler(this.btn_ColonneAnnuler_Click);
            // 
            // btn_ColonneCloturer
            // 
            this.btn_ColonneCloturer.Image = global::WelvoMex.Properties.Resources.img_Selection;
            this.btn_ColonneCloturer.Location = new System.Drawing.Point(185, 360);
            this.btn_ColonneCloturer.Name = "btn_ColonneCloturer";
            this.btn_ColonneCloturer.Size = new System.Drawing.Size(37, 23);
            this.btn_ColonneCloturer.TabIndex = 22;
            this.btn_ColonneCloturer.UseVisualStyleBackColor = true;
            this.btn_ColonneCloturer.Visible = false;
            this.btn_ColonneCloturer.Click += new System.EventHandler(this.btn_ColonneCloturer_Click);
            // 
            // btn_ColonneIgnorer
            // 
            this.btn_ColonneIgnorer.Image = global::WelvoMex.Properties.Resources.img_Selection;
            this.btn_ColonneIgnorer.Location = new System.Drawing.Point(185, 334);
            this.btn_ColonneIgnorer.Name = "btn_ColonneIgnorer";
            this.btn_ColonneIgnorer.Size = new System.Drawing.Size(37, 23);
            this.btn_ColonneIgnorer.TabIndex = 21;
            this.btn_ColonneIgnorer.UseVisualStyleBackColor = true;
            this.btn_ColonneIgnorer.Click += new System.EventHandler(this.btn_ColonneIgnorer_Click);
            // 
            // btn_ColonneArret
            // 
            this.btn_ColonneArret.Image = global::WelvoMex.Properties.Resources.img_Selection;
            this.btn_ColonneArret.Location = new System.Drawing.Point(185, 308);
            this.btn_ColonneArret.Name = "btn_ColonneArret";
            this.btn_ColonneArret.Size = new System.Drawing.Size(37, 23);
            this.btn_ColonneArret.TabIndex = 20;
            this.btn_ColonneArret.UseVisualStyleBackColor = true;
            this.btn_ColonneArret.Click += new System.EventHandler(this.btn_ColonneArret_Click);
            // 
            // vstxt_ColonneAnnuler
            // 
            this.vstxt_ColonneAnnuler.Autoscaling = true;
            this.vstxt_ColonneAnnuler.BoxWidth = 200;
            this.vstxt_ColonneAnnuler.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_ColonneAnnuler.LabelText = "Colonne annuler";
            this.vstxt_ColonneAnnuler.Location = new System.Drawing.Point(249, 392);
            this.vstxt_ColonneAnnuler.Name = "vstxt_ColonneAnnuler";
            this.vstxt_ColonneAnnuler.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneAnnuler.Rbtn2Image")));
            this.vstxt_ColonneAnnuler.Rbtn2Visible = true;
            this.vstxt_ColonneAnnuler.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneAnnuler.RbtnImage")));
            this.vstxt_ColonneAnnuler.ReadOnly = true;
            this.vstxt_ColonneAnnuler.ShowTooltipOnText = true;
            this.vstxt_ColonneAnnuler.Size = new System.Drawing.Size(356, 20);
            this.vstxt_ColonneAnnuler.TabIndex = 19;
            this.vstxt_ColonneAnnuler.ToolTipLButton = "";
            this.vstxt_ColonneAnnuler.ToolTipRButton = "";
            this.vstxt_ColonneAnnuler.ToolTipRButton2 = "";
            this.vstxt_ColonneAnnuler.Visible = false;
            this.vstxt_ColonneAnnuler.RightButton2Click += new System.EventHandler(this.vstxt_ColonneAnnuler_RightButton2Click);
            // 
            // vstxt_ColonneCloturer
            // 
            this.vstxt_ColonneCloturer.Autoscaling = true;
            this.vstxt_ColonneCloturer.BoxWidth = 200;
            this.vstxt_ColonneCloturer.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_ColonneCloturer.LabelText = "Colonne clôturer";
            this.vstxt_ColonneCloturer.Location = new System.Drawing.Point(249, 363);
            this.vstxt_ColonneCloturer.Name = "vstxt_ColonneCloturer";
            this.vstxt_ColonneCloturer.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneCloturer.Rbtn2Image")));
            this.vstxt_ColonneCloturer.Rbtn2Visible = true;
            this.vstxt_ColonneCloturer.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneCloturer.RbtnImage")));
            this.vstxt_ColonneCloturer.ReadOnly = true;
            this.vstxt_ColonneCloturer.ShowTooltipOnText = true;
            this.vstxt_ColonneCloturer.Size = new System.Drawing.Size(356, 20);
            this.vstxt_ColonneCloturer.TabIndex = 18;
            this.vstxt_ColonneCloturer.ToolTipLButton = "";
            this.vstxt_ColonneCloturer.ToolTipRButton = "";
            this.vstxt_ColonneCloturer.ToolTipRButton2 = "";
            this.vstxt_ColonneCloturer.Visible = false;
            this.vstxt_ColonneCloturer.RightButton2Click += new System.EventHandler(this.vstxt_ColonneCloturer_RightButton2Click);
            // 
            // vstxt_ColonneIgnorer
            // 
            this.vstxt_ColonneIgnorer.Autoscaling = true;
            this.vstxt_ColonneIgnorer.BoxWidth = 200;
            this.vstxt_ColonneIgnorer.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_ColonneIgnorer.LabelText = "Colonne à ignorer";
            this.vstxt_ColonneIgnorer.Location = new System.Drawing.Point(249, 337);
            this.vstxt_ColonneIgnorer.Name = "vstxt_ColonneIgnorer";
            this.vstxt_ColonneIgnorer.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneIgnorer.Rbtn2Image")));
            this.vstxt_ColonneIgnorer.Rbtn2Visible = true;
            this.vstxt_ColonneIgnorer.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneIgnorer.RbtnImage")));
            this.vstxt_ColonneIgnorer.ReadOnly = true;
            this.vstxt_ColonneIgnorer.ShowTooltipOnText = true;
            this.vstxt_ColonneIgnorer.Size = new System.Drawing.Size(356, 20);
            this.vstxt_ColonneIgnorer.TabIndex = 17;
            this.vstxt_ColonneIgnorer.ToolTipLButton = "";
            this.vstxt_ColonneIgnorer.ToolTipRButton = "";
            this.vstxt_ColonneIgnorer.ToolTipRButton2 = "";
            this.vstxt_ColonneIgnorer.RightButton2Click += new System.EventHandler(this.vstxt_ColonneIgnorer_RightButton2Click);
            // 
            // vstxt_ColonneArret
            // 
            this.vstxt_ColonneArret.Autoscaling = true;
            this.vstxt_ColonneArret.BoxWidth = 200;
            this.vstxt_ColonneArret.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_ColonneArret.LabelText = "Colonne arrêt";
            this.vstxt_ColonneArret.Location = new System.Drawing.Point(249, 308);
            this.vstxt_ColonneArret.Name = "vstxt_ColonneArret";
            this.vstxt_ColonneArret.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneArret.Rbtn2Image")));
            this.vstxt_ColonneArret.Rbtn2Visible = true;
            this.vstxt_ColonneArret.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_ColonneArret.RbtnImage")));
            this.vstxt_ColonneArret.ReadOnly = true;
            this.vstxt_ColonneArret.ShowTooltipOnText = true;
            this.vstxt_ColonneArret.Size = new System.Drawing.Size(356, 20);
            this.vstxt_ColonneArret.TabIndex = 16;
            this.vstxt_ColonneArret.ToolTipLButton = "";
            this.vstxt_ColonneArret.ToolTipRButton = "";
            this.vstxt_ColonneArret.ToolTipRButton2 = "";
            this.vstxt_ColonneArret.RightButton2Click += new System.EventHandler(this.vstxt_ColonneArret_RightButton2Click);
            // 
            // vstxt_MethodeApres
            // 
            this.vstxt_MethodeApres.Autoscaling = true;
            this.vstxt_MethodeApres.BoxLeft = 137;
            this.vstxt_MethodeApres.BoxWidth = 200;
            this.vstxt_MethodeApres.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_MethodeApres.LabelText = "Après lecture";
            this.vstxt_MethodeApres.Location = new System.Drawing.Point(42, 45);
            this.vstxt_MethodeApres.Name = "vstxt_MethodeApres";
            this.vstxt_MethodeApres.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_MethodeApres.RbtnImage")));
            this.vstxt_MethodeApres.RbtnVisible = true;
            this.vstxt_MethodeApres.ReadOnly = true;
            this.vstxt_MethodeApres.ShowTooltipOnText = true;
            this.vstxt_MethodeApres.Size = new System.Drawing.Size(378, 20);
            this.vstxt_MethodeApres.TabIndex = 13;
            this.vstxt_MethodeApres.ToolTipLButton = "";
            this.vstxt_MethodeApres.ToolTipRButton = "";
            this.vstxt_MethodeApres.ToolTipRButton2 = "";
            this.vstxt_MethodeApres.RightButtonClick += new System.EventHandler(this.vstxt_MethodeApres_RightButtonClick);
            this.vstxt_MethodeApres.RightButton2Click += new System.EventHandler(this.vstxt_MethodeApres_RightButton2Click);
            // 
            // vstxt_MethodeAvant
            // 
            this.vstxt_MethodeAvant.Autoscaling = true;
            this.vstxt_MethodeAvant.BoxLeft = 137;
            this.vstxt_MethodeAvant.BoxWidth = 200;
            this.vstxt_MethodeAvant.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_MethodeAvant.LabelText = "Avant lecture";
            this.vstxt_MethodeAvant.Location = new System.Drawing.Point(42, 19);
            this.vstxt_MethodeAvant.Name = "vstxt_MethodeAvant";
            this.vstxt_MethodeAvant.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_MethodeAvant.RbtnImage")));
            this.vstxt_MethodeAvant.RbtnVisible = true;
            this.vstxt_MethodeAvant.ReadOnly = true;
            this.vstxt_MethodeAvant.ShowTooltipOnText = true;
            this.vstxt_MethodeAvant.Size = new System.Drawing.Size(378, 20);
            this.vstxt_MethodeAvant.TabIndex = 12;
            this.vstxt_MethodeAvant.ToolTipLButton = "";
            this.vstxt_MethodeAvant.ToolTipRButton = "";
            this.vstxt_MethodeAvant.ToolTipRButton2 = "";
            this.vstxt_MethodeAvant.RightButtonClick += new System.EventHandler(this.vstxt_MethodeAvant_RightButtonClick);
            this.vstxt_MethodeAvant.RightButton2Click += new System.EventHandler(this.vstxt_MethodeAvant_RightButton2Click);
            // 
            // btn_SupprimerColonne
            // 
            this.btn_SupprimerColonne.Image = global::WelvoMex.Properties.Resources.img_Supprimer;
            this.btn_SupprimerColonne.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_SupprimerColonne.Location = new System.Drawing.Point(185, 273);
            this.btn_SupprimerColonne.Name = "btn_SupprimerColonne";
            this.btn_SupprimerColonne.Size = new System.Drawing.Size(191, 28);
            this.btn_SupprimerColonne.TabIndex = 11;
            this.btn_SupprimerColonne.Text = "Supprimer la colonne";
            this.btn_SupprimerColonne.UseVisualStyleBackColor = true;
            this.btn_SupprimerColonne.Click += new System.EventHandler(this.btn_SupprimerColonne_Click);
            // 
            // btn_ModifierColonne
            // 
            this.btn_ModifierColonne.Image = global::WelvoMex.Properties.Resources.img_Formule;
            this.btn_ModifierColonne.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_ModifierColonne.Location = new System.Drawing.Point(185, 239);
            this.btn_ModifierColonne.Name = "btn_ModifierColonne";
            this.btn_ModifierColonne.Size = new System.Drawing.Size(191, 28);
            this.btn_ModifierColonne.TabIndex = 10;
            this.btn_ModifierColonne.Text = "Modifier la formule";
            this.btn_ModifierColonne.UseVisualStyleBackColor = true;
            this.btn_ModifierColonne.Click += new System.EventHandler(this.btn_ModifierColonne_Click);
            // 
            // btn_AjouterColonne
            // 
            this.btn_AjouterColonne.Image = global::WelvoMex.Properties.Resources.img_Colonne;
            this.btn_AjouterColonne.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_AjouterColonne.Location = new System.Drawing.Point(184, 205);
            this.btn_AjouterColonne.Name = "btn_AjouterColonne";
            this.btn_AjouterColonne.Size = new System.Drawing.Size(192, 28);
            this.btn_AjouterColonne.TabIndex = 9;
            this.btn_AjouterColonne.Text = "Ajouter une colonne";
            this.btn_AjouterColonne.UseVisualStyleBackColor = true;
            this.btn_AjouterColonne.Click += new System.EventHandler(this.btn_AjouterColonne_Click);
            // 
            // vstxt_Configuration
            // 
            this.vstxt_Configuration.Autoscaling = true;
            this.vstxt_Configuration.BoxWidth = 330;
            this.vstxt_Configuration.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_Configuration.LabelText = "Configuration";
            this.vstxt_Configuration.LbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_Configuration.LbtnImage")));
            this.vstxt_Configuration.LbtnVisible = true;
            this.vstxt_Configuration.Location = new System.Drawing.Point(15, 64);
            this.vstxt_Configuration.Name = "vstxt_Configuration";
            this.vstxt_Configuration.RbtnImage = ((System.Drawing.Image)(resources.GetObject("vstxt_Configuration.RbtnImage")));
            this.vstxt_Configuration.RbtnVisible = true;
            this.vstxt_Configuration.ReadOnly = true;
            this.vstxt_Configuration.ShowTooltipOnText = true;
            this.vstxt_Configuration.Size = new System.Drawing.Size(571, 20);
            this.vstxt_Configuration.TabIndex = 26;
            this.vstxt_Configuration.ToolTipLButton = "";
            this.vstxt_Configuration.ToolTipRButton = "";
            this.vstxt_Configuration.ToolTipRButton2 = "";
            this.vstxt_Configuration.LeftButtonClick += new System.EventHandler(this.vstxt_Configuration_LeftButtonClick);
            this.vstxt_Configuration.RightButtonClick += new System.EventHandler(this.vstxt_Configuration_RightButtonClick);
            // 
            // vstxt_ColonneLibelle
            // 
            this.vstxt_ColonneLibelle.Autoscaling = true;
            this.vstxt_ColonneLibelle.BoxWidth = 200;
            this.vstxt_ColonneLibelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_ColonneLibelle.Location = new System.Drawing.Point(184, 122);
            this.vstxt_ColonneLibelle.Name = "vstxt_ColonneLibelle";
            this.vstxt_ColonneLibelle.ReadOnly = true;
            this.vstxt_ColonneLibelle.ShowTooltipOnText = true;
            this.vstxt_ColonneLibelle.Size = new System.Drawing.Size(201, 20);
            this.vstxt_ColonneLibelle.TabIndex = 27;
            this.vstxt_ColonneLibelle.ToolTipLButton = "";
            this.vstxt_ColonneLibelle.ToolTipRButton = "";
            this.vstxt_ColonneLibelle.ToolTipRButton2 = "";
            // 
            // vstxt_ColonneOrdre
            // 
            this.vstxt_ColonneOrdre.Autoscaling = true;
            this.vstxt_ColonneOrdre.BoxWidth = 200;
            this.vstxt_ColonneOrdre.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_ColonneOrdre.Location = new System.Drawing.Point(404, 122);
            this.vstxt_ColonneOrdre.Name = "vstxt_ColonneOrdre";
            this.vstxt_ColonneOrdre.ReadOnly = true;
            this.vstxt_ColonneOrdre.ShowTooltipOnText = true;
            this.vstxt_ColonneOrdre.Size = new System.Drawing.Size(201, 20);
            this.vstxt_ColonneOrdre.TabIndex = 28;
            this.vstxt_ColonneOrdre.ToolTipLButton = "";
            this.vstxt_ColonneOrdre.ToolTipRButton = "";
            this.vstxt_ColonneOrdre.ToolTipRButton2 = "";
            // 
            // vstxt_TypeSource
            // 
            this.vstxt_TypeSource.Autoscaling = true;
            this.vstxt_TypeSource.BoxWidth = 200;
            this.vstxt_TypeSource.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_TypeSource.Location = new System.Drawing.Point(185, 148);
            this.vstxt_TypeSource.Name = "vstxt_TypeSource";
            this.vstxt_TypeSource.ReadOnly = true;
            this.vstxt_TypeSource.ShowTooltipOnText = true;
            this.vstxt_TypeSource.Size = new System.Drawing.Size(201, 20);
            this.vstxt_TypeSource.TabIndex = 29;
            this.vstxt_TypeSource.ToolTipLButton = "";
            this.vstxt_TypeSource.ToolTipRButton = "";
            this.vstxt_TypeSource.ToolTipRButton2 = "";
            // 
            // vstxt_TypeRetour
            // 
            this.vstxt_TypeRetour.Autoscaling = true;
            this.vstxt_TypeRetour.BoxWidth = 200;
            this.vstxt_TypeRetour.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_TypeRetour.Location = new System.Drawing.Point(404, 148);
            this.vstxt_TypeRetour.Name = "vstxt_TypeRetour";
            this.vstxt_TypeRetour.ReadOnly = true;
            this.vstxt_TypeRetour.ShowTooltipOnText = true;
            this.vstxt_TypeRetour.Size = new System.Drawing.Size(201, 20);
            this.vstxt_TypeRetour.TabIndex = 30;
            this.vstxt_TypeRetour.ToolTipLButton = "";
            this.vstxt_TypeRetour.ToolTipRButton = "";
            this.vstxt_TypeRetour.ToolTipRButton2 = "";
            // 
            // grp_Methodes
            // 
            this.grp_Methodes.Controls.Add(this.vstxt_MethodeApres);
            this.grp_Methodes.Controls.Add(this.vstxt_MethodeAvant);
            this.grp_Methodes.Location = new System.Drawing.Point(185, 425);
            this.grp_Methodes.Name = "grp_Methodes";
            this.grp_Methodes.Size = new System.Drawing.Size(432, 78);
            this.grp_Methodes.TabIndex = 31;
            this.grp_Methodes.TabStop = false;
            this.grp_Methodes.Text = "Méthodes de calcul";
            // 
            // vstxt_Erreur
            // 
            this.vstxt_Erreur.Autoscaling = true;
            this.vstxt_Erreur.BoxWidth = 500;
            this.vstxt_Erreur.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.vstxt_Erreur.Location = new System.Drawing.Point(185, 518);
            this.vstxt_Erreur.Multiline = true;
            this.vstxt_Erreur.Name = "vstxt_Erreur";
            this.vstxt_Erreur.ReadOnly = true;
            this.vstxt_Erreur.Scrollbars = System.Windows.Forms.ScrollBars.Both;
            this.vstxt_Erreur.ShowTooltipOnText = true;
            this.vstxt_Erreur.Size = new System.Drawing.Size(501, 67);
            this.vstxt_Erreur.TabIndex = 32;
            this.vstxt_Erreur.ToolTipLButton = "";
            this.vstxt_Erreur.ToolTipRButton = "";
            this.vstxt_Erreur.ToolTipRButton2 = "";
            // 
            // frm_Source
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(704, 626);
            this.Controls.Add(this.vstxt_Erreur);
            this.Controls.Add(this.grp_Methodes);
            this.Controls.Add(this.vstxt_TypeRetour);
            this.Controls.Add(this.vstxt_TypeSource);
            this.Controls.Add(this.vstxt_ColonneOrdre);
            this.Controls.Add(this.vstxt_ColonneLibelle);
            this.Controls.Add(this.vstxt_Configuration);
            this.Controls.Add(this.btn_ModifierColonneSource);
            this.Controls.Add(this.vstxt_Source);
            this.Controls.Add(this.btn_ColonneAnnuler);
            this.Controls.Add(this.btn_ColonneCloturer);
            this.Controls.Add(this.btn_ColonneIgnorer);
            this.Controls.Add(this.btn_ColonneArret);
            this.Controls.Add(this.vstxt_ColonneAnnuler);
            this.Controls.Add(this.vstxt_ColonneCloturer);
            this.Controls.Add(this.vstxt_ColonneIgnorer);
            this.Controls.Add(this.vstxt_ColonneArret);
            this.Controls.Add(this.vstxt_Libelle);
            this.Controls.Add(this.btn_SupprimerColonne);
            this.Controls.Add(this.btn_ModifierColonne);
            this.Controls.Add(this.btn_AjouterColonne);
            this.Controls.Add(this.lbl_Colonnes);
            this.Controls.Add(this.tvw_Colonnes);
            this.Controls.Add(this.btn_OK);
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(720, 664);
            this.Name = "frm_Source";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Source";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Source_KeyDown);
            this.grp_Methodes.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btn_OK;
        private CalreVo.Controls.VSTreeView tvw_Colonnes;
        private System.Windows.Forms.Label lbl_Colonnes;
        private System.Windows.Forms.Button btn_AjouterColonne;
        private System.Windows.Forms.Button btn_ModifierColonne;
        private System.Windows.Forms.Button btn_SupprimerColonne;
        private CalreVo.Controls.VSTextBox vstxt_MethodeAvant;
        private CalreVo.Controls.VSTextBox vstxt_MethodeApres;
        private CalreVo.Controls.VSTextBox vstxt_Libelle;
        private CalreVo.Controls.VSTextBox vstxt_ColonneArret;
        private CalreVo.Controls.VSTextBox vstxt_ColonneIgnorer;
        private CalreVo.Controls.VSTextBox vstxt_ColonneCloturer;
        private CalreVo.Controls.VSTextBox vstxt_ColonneAnnuler;
        private System.Windows.Forms.Button btn_ColonneArret;
        private System.Windows.Forms.Button btn_ColonneIgnorer;
        private System.Windows.Forms.Button btn_ColonneCloturer;
        private System.Windows.Forms.Button btn_ColonneAnnuler;
        private CalreVo.Controls.VSTextBox vstxt_Source;
        private System.Windows.Forms.Button btn_ModifierColonneSource;
        private CalreVo.Controls.VSTextBox vstxt_Configuration;
        private CalreVo.Controls.VSTextBox vstxt_ColonneLibelle;
        private CalreVo.Controls.VSTextBox vstxt_ColonneOrdre;
        private CalreVo.Controls.VSTextBox vstxt_TypeSource;
        private CalreVo.Controls.VSTextBox vstxt_TypeRetour;
        private System.Windows.Forms.GroupBox grp_Methodes;
        private CalreVo.Controls.VSTextBox vstxt_Erreur;
    }
}
