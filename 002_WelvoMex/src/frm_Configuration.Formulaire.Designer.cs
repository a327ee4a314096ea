namespace WelvoMex
{
    partial class frm_Configuration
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
            this.components = new global::System.ComponentModel.Container();
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frm_Configuration));
            this.cbo_Sources = new CalreVo.Controls.VSComboBox();
            this.btn_Fermer = new global::System.Windows.Forms.Button();
            this.trv_Mappage = new CalreVo.Controls.VSTreeView();
            this.trv_Dictionnaire = new CalreVo.Controls.VSTreeView();
            this.imgTreeView = new global::System.Windows.Forms.ImageList(this.components);
            this.trv_Source = new CalreVo.Controls.VSTreeView();
            this.lbl_Mappage = new global::System.Windows.Forms.Label();
            this.lbl_Dictionnaire_DP = new global::System.Windows.Forms.Label();
            this.lbl_Colonnes_Source = new global::System.Windows.Forms.Label();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.btn_Valider = new global::System.Windows.Forms.Button();
            this.btn_Lier_Source = new global::System.Windows.Forms.Button();
            this.txt_Source_Principale = new CalreVo.Controls.VSTextBox();
            this.cbo_Type_Configuration = new CalreVo.Controls.VSComboBox();
            this.cbo_Relation = new CalreVo.Controls.VSComboBox();
            this.btn_Visualiser_Source = new global::System.Windows.Forms.Button();
            this.btn_Modifier_Source = new global::System.Windows.Forms.Button();
            this.btn_RetireMapping = new global::System.Windows.Forms.Button();
            this.btn_AjouteMapping = new global::System.Windows.Forms.Button();
            this.tab_Principal = new CalreVo.Controls.VSCustomTabControl();
            this.pag_General = new CalreVo.Controls.VSCustomTabPage(this.components);
            this.splitContainer1 = new global::System.Windows.Forms.SplitContainer();
            this.splitter1 = new global::System.Windows.Forms.Splitter();
            this.btn_Propriete = new global::System.Windows.Forms.Button();
            this.pag_Options = new CalreVo.Controls.VSCustomTabPage(this.components);
            this.flp_Options = new global::System.Windows.Forms.FlowLayoutPanel();
            this.grp_Methode_Annulation = new global::System.Windows.Forms.GroupBox();
            this.cbo_Annule = new CalreVo.Controls.VSComboBox();
            this.cbo_Cloture = new CalreVo.Controls.VSComboBox();
            this.chk_Annulation_ColonneAnnulee = new CalreVo.Controls.VSCheckBox();
            this.chk_Annulation_Quantite0 = new CalreVo.Controls.VSCheckBox();
            this.chk_Annulation_LigneSupprimee = new CalreVo.Controls.VSCheckBox();
            this.grp_Formules = new global::System.Windows.Forms.GroupBox();
            this.txt_Separateur_OF_ERP = new CalreVo.Controls.VSTextBox();
            this.lbl_Options = new global::System.Windows.Forms.Label();
            this.txt_Methode_Apres_Donnees = new CalreVo.Controls.VSTextBox();
            this.txt_Methode_Avant_Donnees = new CalreVo.Controls.VSTextBox();
            this.grp_ErreursImport = new global::System.Windows.Forms.GroupBox();
            this.grp_Suppression = new global::System.Windows.Forms.GroupBox();
            this.chk_ErreurSuppression = new CalreVo.Controls.VSCheckBox();
            this.chk_WarningSuppression = new CalreVo.Controls.VSCheckBox();
            this.grp_Creation = new global::System.Windows.Forms.GroupBox();
            this.chk_ErreurCreation = new CalreVo.Controls.VSCheckBox();
            this.chk_WarningCreation = new CalreVo.Controls.VSCheckBox();
            this.grp_Date_Fin_Lien = new global::System.Windows.Forms.GroupBox();
            this.chk_Date_Fin_Plus_Tard_Lien = new CalreVo.Controls.VSCheckBox();
            this.pag_Liens = new CalreVo.Controls.VSCustomTabPage(this.components);
            this.grp_Gammes = new global::System.Windows.Forms.GroupBox();
            this.rdo_Mode_Qauntite_Proportionnel = new global::System.Windows.Forms.RadioButton();
            this.grp_Methode_Gamme = new global::System.Windows.Forms.GroupBox();
            this.txt_Methode_Apres_Generation_Gamme = new CalreVo.Controls.VSTextBox();
            this.rdo_Gamme_Standard = new global::System.Windows.Forms.RadioButton();
            this.rdo_Gamme_Sans_Phases = new global::System.Windows.Forms.RadioButton();
            this.rdo_Mode_Qauntite_Retro = new global::System.Windows.Forms.RadioButton();
            this.cbo_Gamme_Racine_IDERP = new CalreVo.Controls.VSComboBox();
            this.lbl_Gamme_Libelle_Fonction = new global::System.Windows.Forms.Label();
            this.btn_Formule_Gamme = new global::System.Windows.Forms.Button();
            this.lbl_Methode_Gamme = new global::System.Windows.Forms.Label();
            this.rdo_Gamme_Formule = new global::System.Windows.Forms.RadioButton();
            this.cbo_Gamme_Source = new CalreVo.Controls.VSComboBox();
            this.cbo_Gamme_Colonne = new CalreVo.Controls.VSComboBox();
            this.chk_Active_Creation_Gamme = new CalreVo.Controls.VSCheckBox();
            this.grp_Liens = new global::System.Windows.Forms.GroupBox();
            this.lbl_Lien_Libelle_Fonction = new global::System.Windows.Forms.Label();
            this.btn_Formule_Lien = new global::System.Windows.Forms.Button();
            this.lbl_Complement_Colonne = new global::System.Windows.Forms.Label();
            this.cbo_Lien_Colonne_Enum_Duree_Lien = new CalreVo.Controls.VSComboBox();
            this.rdo_Lien_Formule = new global::System.Windows.Forms.RadioButton();
            this.cbo_Lien_Colonne_Enum_ID_Destination = new CalreVo.Controls.VSComboBox();
            this.rdo_Lien_ID_Destination = new global::System.Windows.Forms.RadioButton();
            this.rdo_Lien_Lineaire = new global::System.Windows.Forms.RadioButton();
            this.lbl_Methode_Lien = new global::System.Windows.Forms.Label();
            this.cbo_Lien_Colonne_Duree_Lien = new CalreVo.Controls.VSComboBox();
            this.cbo_Lien_Colonne_OF = new CalreVo.Controls.VSComboBox();
            this.chk_Active_Liens_Automatiques = new CalreVo.Controls.VSCheckBox();
            this.txt_Suffixe = new CalreVo.Controls.VSTextBox();
            this.tab_Principal.SuspendLayout();
            this.pag_General.SuspendLayout();
            ((global::System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.pag_Options.SuspendLayout();
            this.flp_Options.SuspendLayout();
            this.grp_Methode_Annulation.SuspendLayout();
            this.grp_Formules.SuspendLayout();
            this.grp_ErreursImport.SuspendLayout();
            this.grp_Suppression.SuspendLayout();
            this.grp_Creation.SuspendLayout();
            this.grp_Date_Fin_Lien.SuspendLayout();
            this.pag_Liens.SuspendLayout();
            this.grp_Gammes.SuspendLayout();
            this.grp_Methode_Gamme.SuspendLayout();
            this.grp_Liens.SuspendLayout();
            this.SuspendLayout();
            // 
            // cbo_Sources
            // 
            this.cbo_Sources.BoxWidth = 278;
            this.cbo_Sources.DropDownHeight = 106;
            this.cbo_Sources.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Sources.DropDownWidth = 200;
            this.cbo_Sources.ImageList = null;
            this.cbo_Sources.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Sources.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Sources.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Sources.LabelText = "Sources";
            this.cbo_Sources.Location = new global::System.Drawing.Point(6, 6);
            this.cbo_Sources.Name = "cbo_Sources";
            this.cbo_Sources.SelectedKey = null;
            this.cbo_Sources.Size = new global::System.Drawing.Size(354, 24);
            this.cbo_Sources.TabIndex = 0;
            this.cbo_Sources.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Sources_SelectedIndexChanged);
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.CausesValidation = false;
            this.btn_Fermer.Location = new global::System.Drawing.Point(862, 827);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new global::System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 3;
            this.btn_Fermer.Text = "Annuler";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Visible = false;
            this.btn_Fermer.Click += new global::System.EventHandler(this.btn_Fermer_Click);
            // 
            // trv_Mappage
            // 
            this.trv_Mappage.Anchor = ((global::System.Windows.Forms.AnchorStyles)((((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom) 
            | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right)));
            this.trv_Mappage.Location = new global::System.Drawing.Point(474, 76);
            this.trv_Mappage.Name = "trv_Mappage";
            this.trv_Mappage.SelectedNodesList = ((global::System.Collections.Generic.List<global::System.Windows.Forms.TreeNode>)(resources.GetObject("trv_Mappage.SelectedNodesList")));
            this.trv_Mappage.Size = new global::System.Drawing.Size(286, 494);
            this.trv_Mappage.TabIndex = 14;
            this.trv_Mappage.Visible = false;
            this.trv_Mappage.AfterSelect += new global::System.Windows.Forms.TreeViewEventHandler(this.trv_Mappage_AfterSelect);
            this.trv_Mappage.DoubleClick += new global::System.EventHandler(this.trv_Mappage_DoubleClick);
            // 
            // trv_Dictionnaire
            // 
            this.trv_Dictionnaire.Anchor = ((global::System.Windows.Forms.AnchorStyles)((((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom) 
            | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right)));
            this.trv_Dictionnaire.DrawMode = global::System.Windows.Forms.TreeViewDrawMode.OwnerDrawText;
            this.trv_Dictionnaire.ImageIndex = 0;
            this.trv_Dictionnaire.ImageList = this.imgTreeView;
            this.trv_Dictionnaire.Location = new global::System.Drawing.Point(0, 26);
            this.trv_Dictionnaire.Name = "trv_Dictionnaire";
            this.trv_Dictionnaire.SelectedImageIndex = 0;
            this.trv_Dictionnaire.SelectedNodesList = ((global::System.Collections.Generic.List<global::System.Windows.Forms.TreeNode>)(resources.GetObject("trv_Dictionnaire.SelectedNodesList")));
            this.trv_Dictionnaire.Size = new global::System.Drawing.Size(549, 578);
            this.trv_Dictionnaire.TabIndex = 13;
            this.trv_Dictionnaire.DrawNode += new global::System.Windows.Forms.DrawTreeNodeEventHandler(this.trv_Dictionnaire_DrawNode);
            this.trv_Dictionnaire.BeforeSelect += new global::System.Windows.Forms.TreeViewCancelEventHandler(this.trv_Dictionnaire_BeforeSelect);
            this.trv_Dictionnaire.AfterSelect += new global::System.Windows.Forms.TreeViewEventHandler(this.trv_Dictionnaire_AfterSelect);
            this.trv_Dictionnaire.NodeMouseClick += new global::System.Windows.Forms.TreeNodeMouseClickEventHandler(this.trv_Dictionnaire_NodeMouseClick);
            this.trv_Dictionnaire.NodeMouseDoubleClick += new global::System.Windows.Forms.TreeNodeMouseClickEventHandler(this.trv_Dictionnaire_NodeMouseDoubleClick);
            this.trv_Dictionnaire.MouseUp += new global::System.Windows.Forms.MouseEventHandler(this.trv_Dictionnaire_MouseUp);
            // 
            // imgTreeView
            // 
            this.imgTreeView.ColorDepth = global::System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imgTreeView.ImageSize = new global::System.Drawing.Size(16, 16);
            this.imgTreeView.TransparentColor = global::System.Drawing.Color.Transparent;
            // 
            // trv_Source
            // 
            this.trv_Source.Anchor = ((global::System.Windows.Forms.AnchorStyles)((((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom) 
            | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right)));
            this.trv_Source.ImageIndex = 0;
            this.trv_Source.ImageList = this.imgTreeView;
            this.trv_Source.Location = new global::System.Drawing.Point(3, 26);
            this.trv_Source.Name = "trv_Source";
            this.trv_Source.SelectedImageIndex = 0;
            this.trv_Source.SelectedNodesList = ((global::System.Collections.Generic.List<global::System.Windows.Forms.TreeNode>)(resources.GetObject("trv_Source.SelectedNodesList")));
            this.trv_Source.Size = new global::System.Drawing.Size(228, 578);
            this.trv_Source.TabIndex = 12;
            this.trv_Source.AfterSelect += new global::System.Windows.Forms.TreeViewEventHandler(this.trv_Source_AfterSelect);
            // 
            // lbl_Mappage
            // 
            this.lbl_Mappage.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right)));
            this.lbl_Mappage.AutoSize = true;
            this.lbl_Mappage.Location = new global::System.Drawing.Point(455, 10);
            this.lbl_Mappage.Name = "lbl_Mappage";
            this.lbl_Mappage.Size = new global::System.Drawing.Size(94, 13);
            this.lbl_Mappage.TabIndex = 22;
            this.lbl_Mappage.Text = "Mappages actuels";
            this.lbl_Mappage.Visible = false;
            // 
            // lbl_Dictionnaire_DP
            // 
            this.lbl_Dictionnaire_DP.AutoSize = true;
            this.lbl_Dictionnaire_DP.Location = new global::System.Drawing.Point(3, 10);
            this.lbl_Dictionnaire_DP.Name = "lbl_Dictionnaire_DP";
            this.lbl_Dictionnaire_DP.Size = new global::System.Drawing.Size(138, 13);
            this.lbl_Dictionnaire_DP.TabIndex = 21;
            this.lbl_Dictionnaire_DP.Text = "Dictionnaire Direct Planning";
            // 
            // lbl_Colonnes_Source
            // 
            this.lbl_Colonnes_Source.AutoSize = true;
            this.lbl_Colonnes_Source.Location = new global::System.Drawing.Point(4, 10);
            this.lbl_Colonnes_Source.Name = "lbl_Colonnes_Source";
            this.lbl_Colonnes_Source.Size = new global::System.Drawing.Size(112, 13);
            this.lbl_Colonnes_Source.TabIndex = 20;
            this.lbl_Colonnes_Source.Text = "Colonnes de la source";
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxWidth = 400;
            this.txt_Libelle.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Libelle.LabelText = "Libelle";
            this.txt_Libelle.Location = new global::System.Drawing.Point(8, 12);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new global::System.Drawing.Size(634, 20);
            this.txt_Libelle.TabIndex = 0;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.CausesValidation = false;
            this.btn_Valider.Location = new global::System.Drawing.Point(862, 827);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new global::System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 6;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new global::System.EventHandler(this.btn_Valider_Click);
            // 
            // btn_Lier_Source
            // 
            this.btn_Lier_Source.Location = new global::System.Drawing.Point(648, 64);
            this.btn_Lier_Source.Name = "btn_Lier_Source";
            this.btn_Lier_Source.Size = new global::System.Drawing.Size(75, 23);
            this.btn_Lier_Source.TabIndex = 3;
            this.btn_Lier_Source.Text = "Associer";
            this.btn_Lier_Source.UseVisualStyleBackColor = true;
            this.btn_Lier_Source.Click += new global::System.EventHandler(this.btn_Lier_Click);
            // 
            // txt_Source_Principale
            // 
            this.txt_Source_Principale.Autoscaling = true;
            this.txt_Source_Principale.BoxWidth = 400;
            this.txt_Source_Principale.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Source_Principale.LabelText = "Source prinicpale";
            this.txt_Source_Principale.Location = new global::System.Drawing.Point(8, 65);
            this.txt_Source_Principale.Name = "txt_Source_Principale";
            this.txt_Source_Principale.ReadOnly = true;
            this.txt_Source_Principale.ShowTooltipOnText = true;
            this.txt_Source_Principale.Size = new global::System.Drawing.Size(634, 20);
            this.txt_Source_Principale.TabIndex = 2;
            this.txt_Source_Principale.ToolTipLButton = "";
            this.txt_Source_Principale.ToolTipRButton = "";
            this.txt_Source_Principale.ToolTipRButton2 = "";
            // 
            // cbo_Type_Configuration
            // 
            this.cbo_Type_Configuration.BoxWidth = 400;
            this.cbo_Type_Configuration.DropDownHeight = 106;
            this.cbo_Type_Configuration.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Type_Configuration.DropDownWidth = 400;
            this.cbo_Type_Configuration.ImageList = null;
            this.cbo_Type_Configuration.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Type_Configuration.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Type_Configuration.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Type_Configuration.LabelText = "Type de configuration";
            this.cbo_Type_Configuration.Location = new global::System.Drawing.Point(8, 38);
            this.cbo_Type_Configuration.Name = "cbo_Type_Configuration";
            this.cbo_Type_Configuration.SelectedKey = null;
            this.cbo_Type_Configuration.Size = new global::System.Drawing.Size(634, 21);
            this.cbo_Type_Configuration.TabIndex = 1;
            this.cbo_Type_Configuration.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Type_Configuration_SelectedIndexChanged);
            // 
            // cbo_Relation
            // 
            this.cbo_Relation.BoxWidth = 350;
            this.cbo_Relation.DropDownHeight = 106;
            this.cbo_Relation.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Relation.DropDownWidth = 400;
            this.cbo_Relation.ImageList = null;
            this.cbo_Relation.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Relation.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Relation.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Relation.LabelText = "Relation";
            this.cbo_Relation.Location = new global::System.Drawing.Point(6, 36);
            this.cbo_Relation.Name = "cbo_Relation";
            this.cbo_Relation.SelectedKey = null;
            this.cbo_Relation.Size = new global::System.Drawing.Size(426, 21);
            this.cbo_Relation.TabIndex = 31;
            // 
            // btn_Visualiser_Source
            // 
            this.btn_Visualiser_Source.Image = global::WelvoMex.Properties.Resources.oeil;
            this.btn_Visualiser_Source.Location = new global::System.Drawing.Point(402, 5);
            this.btn_Visualiser_Source.Name = "btn_Visualiser_Source";
            this.btn_Visualiser_Source.Size = new global::System.Drawing.Size(30, 25);
            this.btn_Visualiser_Source.TabIndex = 30;
            this.btn_Visualiser_Source.UseVisualStyleBackColor = true;
            this.btn_Visualiser_Source.Click += new global::System.EventHandler(this.btn_Visualiser_Source_Click);
            // 
            // btn_Modifier_Source
            // 
            this.btn_Modifier_Source.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Modifier_Source.Location = new global::System.Drawing.Point(366, 5);
            this.btn_Modifier_Source.Name = "btn_Modifier_Source";
            this.btn_Modifier_Source.Size = new global::System.Drawing.Size(30, 25);
            this.btn_Modifier_Source.TabIndex = 29;
            this.btn_Modifier_Source.UseVisualStyleBackColor = true;
            this.btn_Modifier_Source.Click += new global::System.EventHandler(this.btn_Modifier_Source_Click);
            // 
            // btn_RetireMapping
            // 
            this.btn_RetireMapping.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right)));
            this.btn_RetireMapping.Image = global::WelvoMex.Properties.Resources.fleche_set3_prev16;
            this.btn_RetireMapping.Location = new global::System.Drawing.Point(235, 156);
            this.btn_RetireMapping.Name = "btn_RetireMapping";
            this.btn_RetireMapping.Size = new global::System.Drawing.Size(37, 23);
            this.btn_RetireMapping.TabIndex = 16;
            this.btn_RetireMapping.UseVisualStyleBackColor = true;
            this.btn_RetireMapping.Click += new global::System.EventHandler(this.btn_RetireMapping_Click);
            // 
            // btn_AjouteMapping
            // 
            this.btn_AjouteMapping.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right)));
            this.btn_AjouteMapping.Image = global::WelvoMex.Properties.Resources.fleche_set3_next16;
            this.btn_AjouteMapping.Location = new global::System.Drawing.Point(235, 127);
            this.btn_AjouteMapping.Name = "btn_AjouteMapping";
            this.btn_AjouteMapping.Size = new global::System.Drawing.Size(37, 23);
            this.btn_AjouteMapping.TabIndex = 15;
            this.btn_AjouteMapping.UseVisualStyleBackColor = true;
            this.btn_AjouteMapping.Click += new global::System.EventHandler(this.btn_AjouteMapping_Click);
            // 
            // tab_Principal
            // 
            this.tab_Principal.Anchor = ((global::System.Windows.Forms.AnchorStyles)((((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom) 
            | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right)));
            this.tab_Principal.ColorTabManager = CalreVo.Controls.VSCustomTabControl.eTabColorManager.Default;
            this.tab_Principal.Controls.Add(this.pag_General);
            this.tab_Principal.Controls.Add(this.pag_Options);
            this.tab_Principal.Controls.Add(this.pag_Liens);
            this.tab_Principal.DisplayManager = CalreVo.Controls.VSCustomTabControl.TabControlDisplayManager.Default;
            this.tab_Principal.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8F, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tab_Principal.HotTrack = true;
            this.tab_Principal.Location = new global::System.Drawing.Point(8, 123);
            this.tab_Principal.Name = "tab_Principal";
            this.tab_Principal.SelectedIndex = 0;
            this.tab_Principal.Size = new global::System.Drawing.Size(937, 698);
            this.tab_Principal.TabIndex = 5;
            this.tab_Principal.TabStop = false;
            this.tab_Principal.TabStyle = CalreVo.Controls.VSCustomTabControl.eTabStyle.Default;
            this.tab_Principal.SelectedIndexChanged += new global::System.EventHandler(this.tab_Principal_SelectedIndexChanged);
            // 
            // pag_General
            // 
            this.pag_General.BackColor = global::System.Drawing.SystemColors.Control;
            this.pag_General.Controls.Add(this.splitContainer1);
            this.pag_General.Controls.Add(this.cbo_Sources);
            this.pag_General.Controls.Add(this.btn_Modifier_Source);
            this.pag_General.Controls.Add(this.cbo_Relation);
            this.pag_General.Controls.Add(this.btn_Visualiser_Source);
            this.pag_General.Controls.Add(this.trv_Mappage);
            this.pag_General.Location = new global::System.Drawing.Point(4, 22);
            this.pag_General.Name = "pag_General";
            this.pag_General.Padding = new global::System.Windows.Forms.Padding(3);
            this.pag_General.Size = new global::System.Drawing.Size(929, 672);
            this.pag_General.TabIndex = 0;
            this.pag_General.TabState = CalreVo.Controls.VSCustomTabPage.eTabState.Default;
            this.pag_General.Text = "Général";
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((global::System.Windows.Forms.AnchorStyles)((((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom) 
            | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.BackColor = global::System.Drawing.SystemColors.Control;
            this.splitContainer1.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer1.Location = new global::System.Drawing.Point(2, 60);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.btn_RetireMapping);
            this.splitContainer1.Panel1.Controls.Add(this.btn_AjouteMapping);
            this.splitContainer1.Panel1.Controls.Add(this.lbl_Colonnes_Source);
            this.splitContainer1.Panel1.Controls.Add(this.trv_Source);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.splitter1);
            this.splitContainer1.Panel2.Controls.Add(this.btn_Propriete);
            this.splitContainer1.Panel2.Controls.Add(this.lbl_Mappage);
            this.splitContainer1.Panel2.Controls.Add(this.lbl_Dictionnaire_DP);
            this.splitContainer1.Panel2.Controls.Add(this.trv_Dictionnaire);
            this.splitContainer1.Size = new global::System.Drawing.Size(926, 609);
            this.splitContainer1.SplitterDistance = 276;
            this.splitContainer1.TabIndex = 33;
            // 
            // splitter1
            // 
            this.splitter1.Location = new global::System.Drawing.Point(0, 0);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new global::System.Drawing.Size(3, 607);
            this.splitter1.TabIndex = 33;
            this.splitter1.TabStop = false;
            // 
            // btn_Propriete
            // 
            this.btn_Propriete.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Propriete.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Propriete.Location = new global::System.Drawing.Point(555, 26);
            this.btn_Propriete.Name = "btn_Propriete";
            this.btn_Propriete.Size = new global::System.Drawing.Size(75, 26);
            this.btn_Propriete.TabIndex = 32;
            this.btn_Propriete.Text = "Propriété";
            this.btn_Propriete.TextAlign = global::System.Drawing.ContentAlignment.MiddleRight;
            this.btn_Propriete.TextImageRelation = global::System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btn_Propriete.UseVisualStyleBackColor = true;
            this.btn_Propriete.Click += new global::System.EventHandler(this.btn_Propriete_Click);
            // 
            // pag_Options
            // 
            this.pag_Options.BackColor = global::System.Drawing.SystemColors.Control;
            this.pag_Options.Controls.Add(this.flp_Options);
            this.pag_Options.Location = new global::System.Drawing.Point(4, 22);
            this.pag_Options.Name = "pag_Options";
            this.pag_Options.Padding = new global::System.Windows.Forms.Padding(3);
            this.pag_Options.Size = new global::System.Drawing.Size(929, 672);
            this.pag_Options.TabIndex = 1;
            this.pag_Options.TabState = CalreVo.Controls.VSCustomTabPage.eTabState.Default;
            this.pag_Options.Text = "Options";
            this.pag_Options.Resize += new global::System.EventHandler(this.pag_Options_Resize);
            // 
            // flp_Options
            // 
            this.flp_Options.Controls.Add(this.grp_Methode_Annulation);
            this.flp_Options.Controls.Add(this.grp_Formules);
            this.flp_Options.Controls.Add(this.grp_ErreursImport);
            this.flp_Options.Controls.Add(this.grp_Date_Fin_Lien);
            this.flp_Options.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.flp_Options.Location = new global::System.Drawing.Point(3, 3);
            this.flp_Options.Name = "flp_Options";
            this.flp_Options.Size = new global::System.Drawing.Size(923, 666);
            this.flp_Options.TabIndex = 52;
            // 
            // grp_Methode_Annulation
            // 
            this.grp_Methode_Annulation.Controls.Add(this.cbo_Annule);
            this.grp_Methode_Annulation.Controls.Add(this.cbo_Cloture);
            this.grp_Methode_Annulation.Controls.Add(this.chk_Annulation_ColonneAnnulee);
            this.grp_Methode_Annulation.Controls.Add(this.chk_Annulation_Quantite0);
            this.grp_Methode_Annulation.Controls.Add(this.chk_Annulation_LigneSupprimee);
            this.grp_Methode_Annulation.Dock = global::System.Windows.Forms.DockStyle.Top;
            this.grp_Methode_Annulation.Location = new global::System.Drawing.Point(3, 3);
            this.grp_Methode_Annulation.Margin = new global::System.Windows.Forms.Padding(3, 3, 3, 6);
            this.grp_Methode_Annulation.Name = "grp_Methode_Annulation";
            this.grp_Methode_Annulation.Size = new global::System.Drawing.Size(916, 149);
            this.grp_Methode_Annulation.TabIndex = 42;
            this.grp_Methode_Annulation.TabStop = false;
            this.grp_Methode_Annulation.Text = "Méthodes d\'annulation";
            // 
            // cbo_Annule
            // 
            this.cbo_Annule.BoxWidth = 200;
            this.cbo_Annule.DropDownHeight = 106;
            this.cbo_Annule.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Annule.DropDownWidth = 200;
            this.cbo_Annule.ImageList = null;
            this.cbo_Annule.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Annule.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Annule.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Annule.LabelText = "Colonne \"Annulé\" (O/N)";
            this.cbo_Annule.Location = new global::System.Drawing.Point(29, 94);
            this.cbo_Annule.Name = "cbo_Annule";
            this.cbo_Annule.SelectedKey = null;
            this.cbo_Annule.Size = new global::System.Drawing.Size(360, 23);
            this.cbo_Annule.TabIndex = 1;
            this.cbo_Annule.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Annule_SelectedIndexChanged);
            // 
            // cbo_Cloture
            // 
            this.cbo_Cloture.BoxWidth = 200;
            this.cbo_Cloture.DropDownHeight = 106;
            this.cbo_Cloture.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Cloture.DropDownWidth = 200;
            this.cbo_Cloture.ImageList = null;
            this.cbo_Cloture.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Cloture.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Cloture.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Cloture.LabelText = "Colonne \"Cloturé\" (O/N)";
            this.cbo_Cloture.Location = new global::System.Drawing.Point(29, 42);
            this.cbo_Cloture.Name = "cbo_Cloture";
            this.cbo_Cloture.SelectedKey = null;
            this.cbo_Cloture.Size = new global::System.Drawing.Size(360, 23);
            this.cbo_Cloture.TabIndex = 0;
            this.cbo_Cloture.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Cloture_SelectedIndexChanged);
            // 
            // chk_Annulation_ColonneAnnulee
            // 
            this.chk_Annulation_ColonneAnnulee.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_Annulation_ColonneAnnulee.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Annulation_ColonneAnnulee.ImageList = null;
            this.chk_Annulation_ColonneAnnulee.LabelAutoSize = false;
            this.chk_Annulation_ColonneAnnulee.LabelText = "Si ligne dispose d\'une colonne \"annulé\"";
            this.chk_Annulation_ColonneAnnulee.Location = new global::System.Drawing.Point(6, 71);
            this.chk_Annulation_ColonneAnnulee.Name = "chk_Annulation_ColonneAnnulee";
            this.chk_Annulation_ColonneAnnulee.Size = new global::System.Drawing.Size(775, 17);
            this.chk_Annulation_ColonneAnnulee.TabIndex = 1;
            this.chk_Annulation_ColonneAnnulee.CheckedChanged += new global::System.EventHandler(this.chk_Annulation_LigneSupprimee_CheckedChanged);
            // 
            // chk_Annulation_Quantite0
            // 
            this.chk_Annulation_Quantite0.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_Annulation_Quantite0.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Annulation_Quantite0.ImageList = null;
            this.chk_Annulation_Quantite0.LabelAutoSize = false;
            this.chk_Annulation_Quantite0.LabelText = "Si la quantité lancée est à 0";
            this.chk_Annulation_Quantite0.Location = new global::System.Drawing.Point(6, 123);
            this.chk_Annulation_Quantite0.Name = "chk_Annulation_Quantite0";
            this.chk_Annulation_Quantite0.Size = new global::System.Drawing.Size(775, 17);
            this.chk_Annulation_Quantite0.TabIndex = 2;
            this.chk_Annulation_Quantite0.CheckedChanged += new global::System.EventHandler(this.chk_Annulation_LigneSupprimee_CheckedChanged);
            // 
            // chk_Annulation_LigneSupprimee
            // 
            this.chk_Annulation_LigneSupprimee.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_Annulation_LigneSupprimee.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Annulation_LigneSupprimee.ImageList = null;
            this.chk_Annulation_LigneSupprimee.LabelAutoSize = false;
            this.chk_Annulation_LigneSupprimee.LabelText = "Si ligne supprimée de la source, sauf si ligne clôturée au préalable";
            this.chk_Annulation_LigneSupprimee.Location = new global::System.Drawing.Point(6, 19);
            this.chk_Annulation_LigneSupprimee.Name = "chk_Annulation_LigneSupprimee";
            this.chk_Annulation_LigneSupprimee.Size = new global::System.Drawing.Size(775, 17);
            this.chk_Annulation_LigneSupprimee.TabIndex = 0;
            this.chk_Annulation_LigneSupprimee.CheckedChanged += new global::System.EventHandler(this.chk_Annulation_LigneSupprimee_CheckedChanged);
            // 
            // grp_Formules
            // 
            this.grp_Formules.Controls.Add(this.txt_Separateur_OF_ERP);
            this.grp_Formules.Controls.Add(this.lbl_Options);
            this.grp_Formules.Controls.Add(this.txt_Methode_Apres_Donnees);
            this.grp_Formules.Controls.Add(this.txt_Methode_Avant_Donnees);
            this.grp_Formules.Dock = global::System.Windows.Forms.DockStyle.Top;
            this.grp_Formules.Location = new global::System.Drawing.Point(3, 161);
            this.grp_Formules.Margin = new global::System.Windows.Forms.Padding(3, 3, 3, 6);
            this.grp_Formules.Name = "grp_Formules";
            this.grp_Formules.Size = new global::System.Drawing.Size(916, 140);
            this.grp_Formules.TabIndex = 50;
            this.grp_Formules.TabStop = false;
            this.grp_Formules.Text = "Options avancées";
            // 
            // txt_Separateur_OF_ERP
            // 
            this.txt_Separateur_OF_ERP.Autoscaling = true;
            this.txt_Separateur_OF_ERP.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Separateur_OF_ERP.LabelText = "Caractère de séparation des OF et des codes d\'opération dans les Identifiants ERP" +
"";
            this.txt_Separateur_OF_ERP.Location = new global::System.Drawing.Point(3, 110);
            this.txt_Separateur_OF_ERP.Name = "txt_Separateur_OF_ERP";
            this.txt_Separateur_OF_ERP.ShowTooltipOnText = true;
            this.txt_Separateur_OF_ERP.Size = new global::System.Drawing.Size(614, 20);
            this.txt_Separateur_OF_ERP.TabIndex = 2;
            this.txt_Separateur_OF_ERP.ToolTipLButton = "";
            this.txt_Separateur_OF_ERP.ToolTipRButton = "";
            this.txt_Separateur_OF_ERP.ToolTipRButton2 = "";
            // 
            // lbl_Options
            // 
            this.lbl_Options.ForeColor = global::System.Drawing.SystemColors.Highlight;
            this.lbl_Options.Location = new global::System.Drawing.Point(6, 16);
            this.lbl_Options.Name = "lbl_Options";
            this.lbl_Options.Size = new global::System.Drawing.Size(774, 39);
            this.lbl_Options.TabIndex = 16;
            this.lbl_Options.Text = resources.GetString("lbl_Options.Text");
            // 
            // txt_Methode_Apres_Donnees
            // 
            this.txt_Methode_Apres_Donnees.Autoscaling = true;
            this.txt_Methode_Apres_Donnees.BoxLeft = 250;
            this.txt_Methode_Apres_Donnees.BoxWidth = 200;
            this.txt_Methode_Apres_Donnees.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Methode_Apres_Donnees.LabelText = "Formule après lecture des données";
            this.txt_Methode_Apres_Donnees.Location = new global::System.Drawing.Point(6, 84);
            this.txt_Methode_Apres_Donnees.Name = "txt_Methode_Apres_Donnees";
            this.txt_Methode_Apres_Donnees.RbtnImage = ((global::System.Drawing.Image)(resources.GetObject("txt_Methode_Apres_Donnees.RbtnImage")));
            this.txt_Methode_Apres_Donnees.RbtnVisible = true;
            this.txt_Methode_Apres_Donnees.ReadOnly = true;
            this.txt_Methode_Apres_Donnees.ShowTooltipOnText = true;
            this.txt_Methode_Apres_Donnees.Size = new global::System.Drawing.Size(495, 20);
            this.txt_Methode_Apres_Donnees.TabIndex = 1;
            this.txt_Methode_Apres_Donnees.ToolTipLButton = "";
            this.txt_Methode_Apres_Donnees.ToolTipRButton = "";
            this.txt_Methode_Apres_Donnees.ToolTipRButton2 = "";
            this.txt_Methode_Apres_Donnees.RightButtonClick += new global::System.EventHandler(this.txt_Methode_Apres_Donnees_RightButtonClick);
            this.txt_Methode_Apres_Donnees.RightButton2Click += new global::System.EventHandler(this.txt_Methode_Apres_Donnees_RightButton2Click);
            this.txt_Methode_Apres_Donnees.Load += new global::System.EventHandler(this.txt_Methode_Apres_Donnees_Load);
            // 
            // txt_Methode_Avant_Donnees
            // 
            this.txt_Methode_Avant_Donnees.Autoscaling = true;
            this.txt_Methode_Avant_Donnees.BoxLeft = 250;
            this.txt_Methode_Avant_Donnees.BoxWidth = 200;
            this.txt_Methode_Avant_Donnees.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Methode_Avant_Donnees.LabelText = "Formule avant lecture des données";
            this.txt_Methode_Avant_Donnees.Location = new global::System.Drawing.Point(6, 58);
            this.txt_Methode_Avant_Donnees.Name = "txt_Methode_Avant_Donnees";
            this.txt_Methode_Avant_Donnees.RbtnImage = ((global::System.Drawing.Image)(resources.GetObject("txt_Methode_Avant_Donnees.RbtnImage")));
            this.txt_Methode_Avant_Donnees.RbtnVisible = true;
            this.txt_Methode_Avant_Donnees.ReadOnly = true;
            this.txt_Methode_Avant_Donnees.ShowTooltipOnText = true;
            this.txt_Methode_Avant_Donnees.Size = new global::System.Drawing.Size(495, 20);
            this.txt_Methode_Avant_Donnees.TabIndex = 0;
            this.txt_Methode_Avant_Donnees.ToolTipLButton = "";
            this.txt_Methode_Avant_Donnees.ToolTipRButton = "";
            this.txt_Methode_Avant_Donnees.ToolTipRButton2 = "";
            this.txt_Methode_Avant_Donnees.RightButtonClick += new global::System.EventHandler(this.txt_Methode_Avant_Donnees_RightButtonClick);
            this.txt_Methode_Avant_Donnees.RightButton2Click += new global::System.EventHandler(this.txt_Methode_Avant_Donnees_RightButton2Click);
            // 
            // grp_ErreursImport
            // 
            this.grp_ErreursImport.Controls.Add(this.grp_Suppression);
            this.grp_ErreursImport.Controls.Add(this.grp_Creation);
            this.grp_ErreursImport.Dock = global::System.Windows.Forms.DockStyle.Top;
            this.grp_ErreursImport.Location = new global::System.Drawing.Point(3, 310);
            this.grp_ErreursImport.Margin = new global::System.Windows.Forms.Padding(3, 3, 3, 6);
            this.grp_ErreursImport.Name = "grp_ErreursImport";
            this.grp_ErreursImport.Size = new global::System.Drawing.Size(916, 111);
            this.grp_ErreursImport.TabIndex = 51;
            this.grp_ErreursImport.TabStop = false;
            this.grp_ErreursImport.Text = "Gestion des erreurs en import";
            // 
            // grp_Suppression
            // 
            this.grp_Suppression.Controls.Add(this.chk_ErreurSuppression);
            this.grp_Suppression.Controls.Add(this.chk_WarningSuppression);
            this.grp_Suppression.Location = new global::System.Drawing.Point(3, 68);
            this.grp_Suppression.Margin = new global::System.Windows.Forms.Padding(3, 3, 3, 6);
            this.grp_Suppression.Name = "grp_Suppression";
            this.grp_Suppression.Size = new global::System.Drawing.Size(907, 43);
            this.grp_Suppression.TabIndex = 53;
            this.grp_Suppression.TabStop = false;
            this.grp_Suppression.Text = "En suppression";
            // 
            // chk_ErreurSuppression
            // 
            this.chk_ErreurSuppression.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_ErreurSuppression.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_ErreurSuppression.ImageList = null;
            this.chk_ErreurSuppression.LabelAutoSize = false;
            this.chk_ErreurSuppression.LabelText = "Import sans génération d\'erreur";
            this.chk_ErreurSuppression.Location = new global::System.Drawing.Point(345, 17);
            this.chk_ErreurSuppression.Name = "chk_ErreurSuppression";
            this.chk_ErreurSuppression.Size = new global::System.Drawing.Size(332, 20);
            this.chk_ErreurSuppression.TabIndex = 1;
            // 
            // chk_WarningSuppression
            // 
            this.chk_WarningSuppression.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_WarningSuppression.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_WarningSuppression.ImageList = null;
            this.chk_WarningSuppression.LabelAutoSize = false;
            this.chk_WarningSuppression.LabelText = "Import sans génération de warnings";
            this.chk_WarningSuppression.Location = new global::System.Drawing.Point(4, 17);
            this.chk_WarningSuppression.Name = "chk_WarningSuppression";
            this.chk_WarningSuppression.Size = new global::System.Drawing.Size(222, 20);
            this.chk_WarningSuppression.TabIndex = 0;
            // 
            // grp_Creation
            // 
            this.grp_Creation.Controls.Add(this.chk_ErreurCreation);
            this.grp_Creation.Controls.Add(this.chk_WarningCreation);
            this.grp_Creation.Location = new global::System.Drawing.Point(3, 19);
            this.grp_Creation.Margin = new global::System.Windows.Forms.Padding(3, 3, 3, 6);
            this.grp_Creation.Name = "grp_Creation";
            this.grp_Creation.Size = new global::System.Drawing.Size(907, 43);
            this.grp_Creation.TabIndex = 52;
            this.grp_Creation.TabStop = false;
            this.grp_Creation.Text = "En création";
            // 
            // chk_ErreurCreation
            // 
            this.chk_ErreurCreation.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_ErreurCreation.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_ErreurCreation.ImageList = null;
            this.chk_ErreurCreation.LabelAutoSize = false;
            this.chk_ErreurCreation.LabelText = "Import sans génération d\'erreur";
            this.chk_ErreurCreation.Location = new global::System.Drawing.Point(345, 19);
            this.chk_ErreurCreation.Name = "chk_ErreurCreation";
            this.chk_ErreurCreation.Size = new global::System.Drawing.Size(332, 20);
            this.chk_ErreurCreation.TabIndex = 1;
            // 
            // chk_WarningCreation
            // 
            this.chk_WarningCreation.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_WarningCreation.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_WarningCreation.ImageList = null;
            this.chk_WarningCreation.LabelAutoSize = false;
            this.chk_WarningCreation.LabelText = "Import sans génération de warnings";
            this.chk_WarningCreation.Location = new global::System.Drawing.Point(4, 20);
            this.chk_WarningCreation.Name = "chk_WarningCreation";
            this.chk_WarningCreation.Size = new global::System.Drawing.Size(222, 20);
            this.chk_WarningCreation.TabIndex = 0;
            this.chk_WarningCreation.Load += new global::System.EventHandler(this.chk_WarningCreation_Load);
            // 
            // grp_Date_Fin_Lien
            // 
            this.grp_Date_Fin_Lien.Controls.Add(this.chk_Date_Fin_Plus_Tard_Lien);
            this.grp_Date_Fin_Lien.Location = new global::System.Drawing.Point(3, 430);
            this.grp_Date_Fin_Lien.Margin = new global::System.Windows.Forms.Padding(3, 3, 3, 6);
            this.grp_Date_Fin_Lien.Name = "grp_Date_Fin_Lien";
            this.grp_Date_Fin_Lien.Size = new global::System.Drawing.Size(916, 57);
            this.grp_Date_Fin_Lien.TabIndex = 49;
            this.grp_Date_Fin_Lien.TabStop = false;
            this.grp_Date_Fin_Lien.Text = "Date de fin au plus tard";
            this.grp_Date_Fin_Lien.Visible = false;
            // 
            // chk_Date_Fin_Plus_Tard_Lien
            // 
            this.chk_Date_Fin_Plus_Tard_Lien.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_Date_Fin_Plus_Tard_Lien.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Date_Fin_Plus_Tard_Lien.Checked = true;
            this.chk_Date_Fin_Plus_Tard_Lien.ImageList = null;
            this.chk_Date_Fin_Plus_Tard_Lien.LabelAutoSize = false;
            this.chk_Date_Fin_Plus_Tard_Lien.LabelText = "La date de fin au plus tard n’est affectée que sur la dernière tâche de la gamme.";
            this.chk_Date_Fin_Plus_Tard_Lien.Location = new global::System.Drawing.Point(7, 19);
            this.chk_Date_Fin_Plus_Tard_Lien.Name = "chk_Date_Fin_Plus_Tard_Lien";
            this.chk_Date_Fin_Plus_Tard_Lien.Size = new global::System.Drawing.Size(752, 17);
            this.chk_Date_Fin_Plus_Tard_Lien.TabIndex = 0;
            this.chk_Date_Fin_Plus_Tard_Lien.Load += new global::System.EventHandler(this.chk_Date_Fin_Plus_Tard_Lien_Load);
            // 
            // pag_Liens
            // 
            this.pag_Liens.BackColor = global::System.Drawing.SystemColors.Control;
            this.pag_Liens.Controls.Add(this.grp_Gammes);
            this.pag_Liens.Controls.Add(this.grp_Liens);
            this.pag_Liens.Location = new global::System.Drawing.Point(4, 22);
            this.pag_Liens.Name = "pag_Liens";
            this.pag_Liens.Padding = new global::System.Windows.Forms.Padding(3);
            this.pag_Liens.Size = new global::System.Drawing.Size(929, 672);
            this.pag_Liens.TabIndex = 2;
            this.pag_Liens.TabState = CalreVo.Controls.VSCustomTabPage.eTabState.Default;
            this.pag_Liens.Text = "Tâches & liens     ";
            // 
            // grp_Gammes
            // 
            this.grp_Gammes.Controls.Add(this.rdo_Mode_Qauntite_Proportionnel);
            this.grp_Gammes.Controls.Add(this.grp_Methode_Gamme);
            this.grp_Gammes.Controls.Add(this.rdo_Mode_Qauntite_Retro);
            this.grp_Gammes.Controls.Add(this.cbo_Gamme_Racine_IDERP);
            this.grp_Gammes.Controls.Add(this.lbl_Gamme_Libelle_Fonction);
            this.grp_Gammes.Controls.Add(this.btn_Formule_Gamme);
            this.grp_Gammes.Controls.Add(this.lbl_Methode_Gamme);
            this.grp_Gammes.Controls.Add(this.rdo_Gamme_Formule);
            this.grp_Gammes.Controls.Add(this.cbo_Gamme_Source);
            this.grp_Gammes.Controls.Add(this.cbo_Gamme_Colonne);
            this.grp_Gammes.Controls.Add(this.chk_Active_Creation_Gamme);
            this.grp_Gammes.Location = new global::System.Drawing.Point(4, 6);
            this.grp_Gammes.Name = "grp_Gammes";
            this.grp_Gammes.Size = new global::System.Drawing.Size(906, 239);
            this.grp_Gammes.TabIndex = 0;
            this.grp_Gammes.TabStop = false;
            this.grp_Gammes.Text = "Création des tâches à partir d\'une gamme";
            this.grp_Gammes.Enter += new global::System.EventHandler(this.grp_Gammes_Enter);
            // 
            // rdo_Mode_Qauntite_Proportionnel
            // 
            this.rdo_Mode_Qauntite_Proportionnel.AutoSize = true;
            this.rdo_Mode_Qauntite_Proportionnel.Location = new global::System.Drawing.Point(471, 100);
            this.rdo_Mode_Qauntite_Proportionnel.Name = "rdo_Mode_Qauntite_Proportionnel";
            this.rdo_Mode_Qauntite_Proportionnel.Size = new global::System.Drawing.Size(339, 17);
            this.rdo_Mode_Qauntite_Proportionnel.TabIndex = 65;
            this.rdo_Mode_Qauntite_Proportionnel.Text = "Mode de calcul des quantités proportionnel à la quantité à produire";
            this.rdo_Mode_Qauntite_Proportionnel.UseVisualStyleBackColor = true;
            this.rdo_Mode_Qauntite_Proportionnel.CheckedChanged += new global::System.EventHandler(this.radioButton2_CheckedChanged);
            // 
            // grp_Methode_Gamme
            // 
            this.grp_Methode_Gamme.Controls.Add(this.txt_Methode_Apres_Generation_Gamme);
            this.grp_Methode_Gamme.Controls.Add(this.rdo_Gamme_Standard);
            this.grp_Methode_Gamme.Controls.Add(this.rdo_Gamme_Sans_Phases);
            this.grp_Methode_Gamme.Location = new global::System.Drawing.Point(20, 123);
            this.grp_Methode_Gamme.Name = "grp_Methode_Gamme";
            this.grp_Methode_Gamme.Size = new global::System.Drawing.Size(848, 98);
            this.grp_Methode_Gamme.TabIndex = 64;
            this.grp_Methode_Gamme.TabStop = false;
            this.grp_Methode_Gamme.Text = "xxx";
            this.grp_Methode_Gamme.Enter += new global::System.EventHandler(this.grp_Methode_Gamme_Enter);
            // 
            // txt_Methode_Apres_Generation_Gamme
            // 
            this.txt_Methode_Apres_Generation_Gamme.Autoscaling = true;
            this.txt_Methode_Apres_Generation_Gamme.BoxLeft = 250;
            this.txt_Methode_Apres_Generation_Gamme.BoxWidth = 200;
            this.txt_Methode_Apres_Generation_Gamme.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Methode_Apres_Generation_Gamme.LabelText = "Formule après génération des gammes";
            this.txt_Methode_Apres_Generation_Gamme.Location = new global::System.Drawing.Point(6, 67);
            this.txt_Methode_Apres_Generation_Gamme.Name = "txt_Methode_Apres_Generation_Gamme";
            this.txt_Methode_Apres_Generation_Gamme.RbtnImage = ((global::System.Drawing.Image)(resources.GetObject("txt_Methode_Apres_Generation_Gamme.RbtnImage")));
            this.txt_Methode_Apres_Generation_Gamme.RbtnVisible = true;
            this.txt_Methode_Apres_Generation_Gamme.ReadOnly = true;
            this.txt_Methode_Apres_Generation_Gamme.ShowTooltipOnText = true;
            this.txt_Methode_Apres_Generation_Gamme.Size = new global::System.Drawing.Size(495, 20);
            this.txt_Methode_Apres_Generation_Gamme.TabIndex = 7;
            this.txt_Methode_Apres_Generation_Gamme.ToolTipLButton = "";
            this.txt_Methode_Apres_Generation_Gamme.ToolTipRButton = "";
            this.txt_Methode_Apres_Generation_Gamme.ToolTipRButton2 = "";
            this.txt_Methode_Apres_Generation_Gamme.RightButtonClick += new global::System.EventHandler(this.txt_Methode_Apres_Generation_Gamme_RightButtonClick);
            this.txt_Methode_Apres_Generation_Gamme.RightButton2Click += new global::System.EventHandler(this.txt_Methode_Apres_Generation_Gamme_RightButton2Click);
            // 
            // rdo_Gamme_Standard
            // 
            this.rdo_Gamme_Standard.AutoSize = true;
            this.rdo_Gamme_Standard.Checked = true;
            this.rdo_Gamme_Standard.Location = new global::System.Drawing.Point(6, 19);
            this.rdo_Gamme_Standard.Name = "rdo_Gamme_Standard";
            this.rdo_Gamme_Standard.Size = new global::System.Drawing.Size(105, 17);
            this.rdo_Gamme_Standard.TabIndex = 5;
            this.rdo_Gamme_Standard.TabStop = true;
            this.rdo_Gamme_Standard.Text = "Gamme standard";
            this.rdo_Gamme_Standard.UseVisualStyleBackColor = true;
            this.rdo_Gamme_Standard.CheckedChanged += new global::System.EventHandler(this.rdo_Gamme_Standard_CheckedChanged);
            // 
            // rdo_Gamme_Sans_Phases
            // 
            this.rdo_Gamme_Sans_Phases.AutoSize = true;
            this.rdo_Gamme_Sans_Phases.Location = new global::System.Drawing.Point(6, 42);
            this.rdo_Gamme_Sans_Phases.Name = "rdo_Gamme_Sans_Phases";
            this.rdo_Gamme_Sans_Phases.Size = new global::System.Drawing.Size(255, 17);
            this.rdo_Gamme_Sans_Phases.TabIndex = 6;
            this.rdo_Gamme_Sans_Phases.Text = "Gamme standard avec désactivation des phases";
            this.rdo_Gamme_Sans_Phases.UseVisualStyleBackColor = true;
            this.rdo_Gamme_Sans_Phases.CheckedChanged += new global::System.EventHandler(this.rdo_Gamme_Sans_Phases_CheckedChanged);
            // 
            // rdo_Mode_Qauntite_Retro
            // 
            this.rdo_Mode_Qauntite_Retro.AutoSize = true;
            this.rdo_Mode_Qauntite_Retro.Checked = true;
            this.rdo_Mode_Qauntite_Retro.Location = new global::System.Drawing.Point(26, 100);
            this.rdo_Mode_Qauntite_Retro.Name = "rdo_Mode_Qauntite_Retro";
            this.rdo_Mode_Qauntite_Retro.Size = new global::System.Drawing.Size(208, 17);
            this.rdo_Mode_Qauntite_Retro.TabIndex = 63;
            this.rdo_Mode_Qauntite_Retro.TabStop = true;
            this.rdo_Mode_Qauntite_Retro.Text = "Mode de calcul des quantités rétroactif";
            this.rdo_Mode_Qauntite_Retro.UseVisualStyleBackColor = true;
            // 
            // cbo_Gamme_Racine_IDERP
            // 
            this.cbo_Gamme_Racine_IDERP.BoxWidth = 200;
            this.cbo_Gamme_Racine_IDERP.DropDownHeight = 106;
            this.cbo_Gamme_Racine_IDERP.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Gamme_Racine_IDERP.DropDownWidth = 200;
            this.cbo_Gamme_Racine_IDERP.ImageList = null;
            this.cbo_Gamme_Racine_IDERP.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Gamme_Racine_IDERP.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Gamme_Racine_IDERP.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Gamme_Racine_IDERP.LabelText = "Colonne \"Racine ID ERP\"";
            this.cbo_Gamme_Racine_IDERP.Location = new global::System.Drawing.Point(471, 42);
            this.cbo_Gamme_Racine_IDERP.Name = "cbo_Gamme_Racine_IDERP";
            this.cbo_Gamme_Racine_IDERP.SelectedKey = null;
            this.cbo_Gamme_Racine_IDERP.Size = new global::System.Drawing.Size(429, 23);
            this.cbo_Gamme_Racine_IDERP.TabIndex = 4;
            // 
            // lbl_Gamme_Libelle_Fonction
            // 
            this.lbl_Gamme_Libelle_Fonction.AutoSize = true;
            this.lbl_Gamme_Libelle_Fonction.Location = new global::System.Drawing.Point(361, 192);
            this.lbl_Gamme_Libelle_Fonction.Name = "lbl_Gamme_Libelle_Fonction";
            this.lbl_Gamme_Libelle_Fonction.Size = new global::System.Drawing.Size(126, 13);
            this.lbl_Gamme_Libelle_Fonction.TabIndex = 62;
            this.lbl_Gamme_Libelle_Fonction.Text = "Aucune formule associée";
            this.lbl_Gamme_Libelle_Fonction.Visible = false;
            // 
            // btn_Formule_Gamme
            // 
            this.btn_Formule_Gamme.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Formule_Gamme.Location = new global::System.Drawing.Point(327, 186);
            this.btn_Formule_Gamme.Name = "btn_Formule_Gamme";
            this.btn_Formule_Gamme.Size = new global::System.Drawing.Size(28, 25);
            this.btn_Formule_Gamme.TabIndex = 8;
            this.btn_Formule_Gamme.UseVisualStyleBackColor = true;
            this.btn_Formule_Gamme.Visible = false;
            this.btn_Formule_Gamme.Click += new global::System.EventHandler(this.btn_Formule_Gamme_Click);
            // 
            // lbl_Methode_Gamme
            // 
            this.lbl_Methode_Gamme.AutoSize = true;
            this.lbl_Methode_Gamme.Location = new global::System.Drawing.Point(655, 123);
            this.lbl_Methode_Gamme.Name = "lbl_Methode_Gamme";
            this.lbl_Methode_Gamme.Size = new global::System.Drawing.Size(160, 13);
            this.lbl_Methode_Gamme.TabIndex = 52;
            this.lbl_Methode_Gamme.Text = "Méthode de création des tâches";
            this.lbl_Methode_Gamme.Visible = false;
            // 
            // rdo_Gamme_Formule
            // 
            this.rdo_Gamme_Formule.AutoSize = true;
            this.rdo_Gamme_Formule.Location = new global::System.Drawing.Point(26, 190);
            this.rdo_Gamme_Formule.Name = "rdo_Gamme_Formule";
            this.rdo_Gamme_Formule.Size = new global::System.Drawing.Size(295, 17);
            this.rdo_Gamme_Formule.TabIndex = 7;
            this.rdo_Gamme_Formule.Text = "Gamme standard modulable avec formule programmable :";
            this.rdo_Gamme_Formule.UseVisualStyleBackColor = true;
            this.rdo_Gamme_Formule.Visible = false;
            this.rdo_Gamme_Formule.CheckedChanged += new global::System.EventHandler(this.rdo_Gamme_Formule_CheckedChanged);
            // 
            // cbo_Gamme_Source
            // 
            this.cbo_Gamme_Source.BoxWidth = 200;
            this.cbo_Gamme_Source.DropDownHeight = 106;
            this.cbo_Gamme_Source.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Gamme_Source.DropDownWidth = 200;
            this.cbo_Gamme_Source.ImageList = null;
            this.cbo_Gamme_Source.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Gamme_Source.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Gamme_Source.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Gamme_Source.LabelText = "Source de donnée \"Gammes\"";
            this.cbo_Gamme_Source.Location = new global::System.Drawing.Point(26, 71);
            this.cbo_Gamme_Source.Name = "cbo_Gamme_Source";
            this.cbo_Gamme_Source.SelectedKey = null;
            this.cbo_Gamme_Source.Size = new global::System.Drawing.Size(418, 23);
            this.cbo_Gamme_Source.TabIndex = 48;
            this.cbo_Gamme_Source.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Source_Gamme_SelectedIndexChanged);
            // 
            // cbo_Gamme_Colonne
            // 
            this.cbo_Gamme_Colonne.BoxWidth = 200;
            this.cbo_Gamme_Colonne.DropDownHeight = 106;
            this.cbo_Gamme_Colonne.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Gamme_Colonne.DropDownWidth = 200;
            this.cbo_Gamme_Colonne.ImageList = null;
            this.cbo_Gamme_Colonne.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Gamme_Colonne.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Gamme_Colonne.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Gamme_Colonne.LabelText = "Colonne \"Code gamme\"";
            this.cbo_Gamme_Colonne.Location = new global::System.Drawing.Point(26, 42);
            this.cbo_Gamme_Colonne.Name = "cbo_Gamme_Colonne";
            this.cbo_Gamme_Colonne.SelectedKey = null;
            this.cbo_Gamme_Colonne.Size = new global::System.Drawing.Size(418, 23);
            this.cbo_Gamme_Colonne.TabIndex = 1;
            this.cbo_Gamme_Colonne.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Colonne_Gamme_SelectedIndexChanged);
            // 
            // chk_Active_Creation_Gamme
            // 
            this.chk_Active_Creation_Gamme.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_Active_Creation_Gamme.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Active_Creation_Gamme.ImageList = null;
            this.chk_Active_Creation_Gamme.LabelAutoSize = false;
            this.chk_Active_Creation_Gamme.LabelText = "Activer la création des tâches à partir d’une gamme";
            this.chk_Active_Creation_Gamme.Location = new global::System.Drawing.Point(6, 19);
            this.chk_Active_Creation_Gamme.Name = "chk_Active_Creation_Gamme";
            this.chk_Active_Creation_Gamme.Size = new global::System.Drawing.Size(894, 17);
            this.chk_Active_Creation_Gamme.TabIndex = 0;
            this.chk_Active_Creation_Gamme.CheckedChanged += new global::System.EventHandler(this.chk_Active_Creation_Gamme_CheckedChanged);
            // 
            // grp_Liens
            // 
            this.grp_Liens.Controls.Add(this.lbl_Lien_Libelle_Fonction);
            this.grp_Liens.Controls.Add(this.btn_Formule_Lien);
            this.grp_Liens.Controls.Add(this.lbl_Complement_Colonne);
            this.grp_Liens.Controls.Add(this.cbo_Lien_Colonne_Enum_Duree_Lien);
            this.grp_Liens.Controls.Add(this.rdo_Lien_Formule);
            this.grp_Liens.Controls.Add(this.cbo_Lien_Colonne_Enum_ID_Destination);
            this.grp_Liens.Controls.Add(this.rdo_Lien_ID_Destination);
            this.grp_Liens.Controls.Add(this.rdo_Lien_Lineaire);
            this.grp_Liens.Controls.Add(this.lbl_Methode_Lien);
            this.grp_Liens.Controls.Add(this.cbo_Lien_Colonne_Duree_Lien);
            this.grp_Liens.Controls.Add(this.cbo_Lien_Colonne_OF);
            this.grp_Liens.Controls.Add(this.chk_Active_Liens_Automatiques);
            this.grp_Liens.Location = new global::System.Drawing.Point(6, 251);
            this.grp_Liens.Name = "grp_Liens";
            this.grp_Liens.Size = new global::System.Drawing.Size(906, 194);
            this.grp_Liens.TabIndex = 1;
            this.grp_Liens.TabStop = false;
            this.grp_Liens.Text = "Création des liens";
            this.grp_Liens.Enter += new global::System.EventHandler(this.grp_Liens_Enter);
            // 
            // lbl_Lien_Libelle_Fonction
            // 
            this.lbl_Lien_Libelle_Fonction.AutoSize = true;
            this.lbl_Lien_Libelle_Fonction.Location = new global::System.Drawing.Point(361, 160);
            this.lbl_Lien_Libelle_Fonction.Name = "lbl_Lien_Libelle_Fonction";
            this.lbl_Lien_Libelle_Fonction.Size = new global::System.Drawing.Size(126, 13);
            this.lbl_Lien_Libelle_Fonction.TabIndex = 61;
            this.lbl_Lien_Libelle_Fonction.Text = "Aucune formule associée";
            // 
            // btn_Formule_Lien
            // 
            this.btn_Formule_Lien.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Formule_Lien.Location = new global::System.Drawing.Point(327, 155);
            this.btn_Formule_Lien.Name = "btn_Formule_Lien";
            this.btn_Formule_Lien.Size = new global::System.Drawing.Size(28, 25);
            this.btn_Formule_Lien.TabIndex = 8;
            this.btn_Formule_Lien.UseVisualStyleBackColor = true;
            this.btn_Formule_Lien.Click += new global::System.EventHandler(this.btn_Formule_Lien_Click);
            // 
            // lbl_Complement_Colonne
            // 
            this.lbl_Complement_Colonne.AutoSize = true;
            this.lbl_Complement_Colonne.Location = new global::System.Drawing.Point(471, 48);
            this.lbl_Complement_Colonne.Name = "lbl_Complement_Colonne";
            this.lbl_Complement_Colonne.Size = new global::System.Drawing.Size(202, 13);
            this.lbl_Complement_Colonne.TabIndex = 59;
            this.lbl_Complement_Colonne.Text = "commun à toutes les tâches de la gamme";
            // 
            // cbo_Lien_Colonne_Enum_Duree_Lien
            // 
            this.cbo_Lien_Colonne_Enum_Duree_Lien.BoxWidth = 200;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.DropDownHeight = 106;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.DropDownWidth = 200;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.ImageList = null;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Lien_Colonne_Enum_Duree_Lien.LabelText = "Colonne énumérant les durées des liens  ";
            this.cbo_Lien_Colonne_Enum_Duree_Lien.Location = new global::System.Drawing.Point(471, 133);
            this.cbo_Lien_Colonne_Enum_Duree_Lien.Name = "cbo_Lien_Colonne_Enum_Duree_Lien";
            this.cbo_Lien_Colonne_Enum_Duree_Lien.SelectedKey = null;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.Size = new global::System.Drawing.Size(429, 23);
            this.cbo_Lien_Colonne_Enum_Duree_Lien.TabIndex = 7;
            this.cbo_Lien_Colonne_Enum_Duree_Lien.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Colonne_Enum_Duree_Lien_SelectedIndexChanged);
            // 
            // rdo_Lien_Formule
            // 
            this.rdo_Lien_Formule.AutoSize = true;
            this.rdo_Lien_Formule.Location = new global::System.Drawing.Point(26, 158);
            this.rdo_Lien_Formule.Name = "rdo_Lien_Formule";
            this.rdo_Lien_Formule.Size = new global::System.Drawing.Size(131, 17);
            this.rdo_Lien_Formule.TabIndex = 4;
            this.rdo_Lien_Formule.Text = "Formule programmable\t";
            this.rdo_Lien_Formule.UseVisualStyleBackColor = true;
            this.rdo_Lien_Formule.CheckedChanged += new global::System.EventHandler(this.rdo_Lien_Formule_CheckedChanged);
            // 
            // cbo_Lien_Colonne_Enum_ID_Destination
            // 
            this.cbo_Lien_Colonne_Enum_ID_Destination.BoxWidth = 200;
            this.cbo_Lien_Colonne_Enum_ID_Destination.DropDownHeight = 106;
            this.cbo_Lien_Colonne_Enum_ID_Destination.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Lien_Colonne_Enum_ID_Destination.DropDownWidth = 200;
            this.cbo_Lien_Colonne_Enum_ID_Destination.ImageList = null;
            this.cbo_Lien_Colonne_Enum_ID_Destination.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Lien_Colonne_Enum_ID_Destination.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Lien_Colonne_Enum_ID_Destination.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Lien_Colonne_Enum_ID_Destination.LabelText = "Colonne \"OF\"";
            this.cbo_Lien_Colonne_Enum_ID_Destination.Location = new global::System.Drawing.Point(243, 133);
            this.cbo_Lien_Colonne_Enum_ID_Destination.Name = "cbo_Lien_Colonne_Enum_ID_Destination";
            this.cbo_Lien_Colonne_Enum_ID_Destination.SelectedKey = null;
            this.cbo_Lien_Colonne_Enum_ID_Destination.Size = new global::System.Drawing.Size(201, 23);
            this.cbo_Lien_Colonne_Enum_ID_Destination.TabIndex = 5;
            this.cbo_Lien_Colonne_Enum_ID_Destination.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Colonne_Enum_ID_Destination_SelectedIndexChanged);
            this.cbo_Lien_Colonne_Enum_ID_Destination.Load += new global::System.EventHandler(this.cbo_Lien_Colonne_Enum_ID_Destination_Load);
            // 
            // rdo_Lien_ID_Destination
            // 
            this.rdo_Lien_ID_Destination.AutoSize = true;
            this.rdo_Lien_ID_Destination.Location = new global::System.Drawing.Point(26, 133);
            this.rdo_Lien_ID_Destination.Name = "rdo_Lien_ID_Destination";
            this.rdo_Lien_ID_Destination.Size = new global::System.Drawing.Size(211, 17);
            this.rdo_Lien_ID_Destination.TabIndex = 3;
            this.rdo_Lien_ID_Destination.Text = "Colonne énumérant des ID destination  ";
            this.rdo_Lien_ID_Destination.UseVisualStyleBackColor = true;
            this.rdo_Lien_ID_Destination.CheckedChanged += new global::System.EventHandler(this.rdo_Lien_ID_Destination_CheckedChanged);
            // 
            // rdo_Lien_Lineaire
            // 
            this.rdo_Lien_Lineaire.AutoSize = true;
            this.rdo_Lien_Lineaire.Checked = true;
            this.rdo_Lien_Lineaire.Location = new global::System.Drawing.Point(26, 108);
            this.rdo_Lien_Lineaire.Name = "rdo_Lien_Lineaire";
            this.rdo_Lien_Lineaire.Size = new global::System.Drawing.Size(158, 17);
            this.rdo_Lien_Lineaire.TabIndex = 2;
            this.rdo_Lien_Lineaire.TabStop = true;
            this.rdo_Lien_Lineaire.Text = "Gamme linéaire automatique";
            this.rdo_Lien_Lineaire.UseVisualStyleBackColor = true;
            this.rdo_Lien_Lineaire.CheckedChanged += new global::System.EventHandler(this.rdo_Lien_Lineaire_CheckedChanged);
            // 
            // lbl_Methode_Lien
            // 
            this.lbl_Methode_Lien.AutoSize = true;
            this.lbl_Methode_Lien.Location = new global::System.Drawing.Point(23, 86);
            this.lbl_Methode_Lien.Name = "lbl_Methode_Lien";
            this.lbl_Methode_Lien.Size = new global::System.Drawing.Size(160, 13);
            this.lbl_Methode_Lien.TabIndex = 53;
            this.lbl_Methode_Lien.Text = "Méthode de création des tâches";
            // 
            // cbo_Lien_Colonne_Duree_Lien
            // 
            this.cbo_Lien_Colonne_Duree_Lien.BoxWidth = 200;
            this.cbo_Lien_Colonne_Duree_Lien.DropDownHeight = 106;
            this.cbo_Lien_Colonne_Duree_Lien.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Lien_Colonne_Duree_Lien.DropDownWidth = 200;
            this.cbo_Lien_Colonne_Duree_Lien.ImageList = null;
            this.cbo_Lien_Colonne_Duree_Lien.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Lien_Colonne_Duree_Lien.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Lien_Colonne_Duree_Lien.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Lien_Colonne_Duree_Lien.LabelText = "Colonne \"Durée de lien\"";
            this.cbo_Lien_Colonne_Duree_Lien.Location = new global::System.Drawing.Point(471, 102);
            this.cbo_Lien_Colonne_Duree_Lien.Name = "cbo_Lien_Colonne_Duree_Lien";
            this.cbo_Lien_Colonne_Duree_Lien.SelectedKey = null;
            this.cbo_Lien_Colonne_Duree_Lien.Size = new global::System.Drawing.Size(429, 23);
            this.cbo_Lien_Colonne_Duree_Lien.TabIndex = 6;
            this.cbo_Lien_Colonne_Duree_Lien.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Colonne_Duree_Lien_SelectedIndexChanged);
            // 
            // cbo_Lien_Colonne_OF
            // 
            this.cbo_Lien_Colonne_OF.BoxWidth = 200;
            this.cbo_Lien_Colonne_OF.DropDownHeight = 106;
            this.cbo_Lien_Colonne_OF.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Lien_Colonne_OF.DropDownWidth = 200;
            this.cbo_Lien_Colonne_OF.ImageList = null;
            this.cbo_Lien_Colonne_OF.Item0ForeColor = global::System.Drawing.Color.Blue;
            this.cbo_Lien_Colonne_OF.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Lien_Colonne_OF.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Lien_Colonne_OF.LabelText = "Colonne \"OF\"";
            this.cbo_Lien_Colonne_OF.Location = new global::System.Drawing.Point(28, 42);
            this.cbo_Lien_Colonne_OF.Name = "cbo_Lien_Colonne_OF";
            this.cbo_Lien_Colonne_OF.SelectedKey = null;
            this.cbo_Lien_Colonne_OF.Size = new global::System.Drawing.Size(416, 23);
            this.cbo_Lien_Colonne_OF.TabIndex = 1;
            this.cbo_Lien_Colonne_OF.SelectedIndexChanged += new global::System.EventHandler(this.cbo_Colonne_OF_SelectedIndexChanged);
            // 
            // chk_Active_Liens_Automatiques
            // 
            this.chk_Active_Liens_Automatiques.Check_FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.chk_Active_Liens_Automatiques.Check_Position = global::System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Active_Liens_Automatiques.ImageList = null;
            this.chk_Active_Liens_Automatiques.LabelAutoSize = false;
            this.chk_Active_Liens_Automatiques.LabelText = "Activer la création des liens entre tâches";
            this.chk_Active_Liens_Automatiques.Location = new global::System.Drawing.Point(5, 19);
            this.chk_Active_Liens_Automatiques.Name = "chk_Active_Liens_Automatiques";
            this.chk_Active_Liens_Automatiques.Size = new global::System.Drawing.Size(895, 17);
            this.chk_Active_Liens_Automatiques.TabIndex = 0;
            this.chk_Active_Liens_Automatiques.CheckedChanged += new global::System.EventHandler(this.chk_Liens_Automatiques_CheckedChanged);
            // 
            // txt_Suffixe
            // 
            this.txt_Suffixe.Autoscaling = true;
            this.txt_Suffixe.BoxWidth = 400;
            this.txt_Suffixe.LabelFont = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Suffixe.LabelText = "Suffixe des fichiers";
            this.txt_Suffixe.Location = new global::System.Drawing.Point(8, 97);
            this.txt_Suffixe.Name = "txt_Suffixe";
            this.txt_Suffixe.ShowTooltipOnText = true;
            this.txt_Suffixe.Size = new global::System.Drawing.Size(634, 20);
            this.txt_Suffixe.TabIndex = 4;
            this.txt_Suffixe.ToolTipLButton = "";
            this.txt_Suffixe.ToolTipRButton = "";
            this.txt_Suffixe.ToolTipRButton2 = "";
            // 
            // frm_Configuration
            // 
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new global::System.Drawing.Size(949, 862);
            this.Controls.Add(this.txt_Suffixe);
            this.Controls.Add(this.tab_Principal);
            this.Controls.Add(this.cbo_Type_Configuration);
            this.Controls.Add(this.txt_Source_Principale);
            this.Controls.Add(this.btn_Lier_Source);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((global::System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new global::System.Drawing.Size(835, 553);
            this.Name = "frm_Configuration";
            this.ShowInTaskbar = false;
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d\'une configuration";
            this.KeyDown += new global::System.Windows.Forms.KeyEventHandler(this.frm_Configuration_KeyDown);
            this.tab_Principal.ResumeLayout(false);
            this.pag_General.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((global::System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.pag_Options.ResumeLayout(false);
            this.flp_Options.ResumeLayout(false);
            this.grp_Methode_Annulation.ResumeLayout(false);
            this.grp_Formules.ResumeLayout(false);
            this.grp_ErreursImport.ResumeLayout(false);
            this.grp_Suppression.ResumeLayout(false);
            this.grp_Creation.ResumeLayout(false);
            this.grp_Date_Fin_Lien.ResumeLayout(false);
            this.pag_Liens.ResumeLayout(false);
            this.grp_Gammes.ResumeLayout(false);
            this.grp_Gammes.PerformLayout();
            this.grp_Methode_Gamme.ResumeLayout(false);
            this.grp_Methode_Gamme.PerformLayout();
            this.grp_Liens.ResumeLayout(false);
            this.grp_Liens.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
