using System;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Environnement
    {
        private System.ComponentModel.IContainer components = null;

        private Button btnAnnuler;
        private VSComboBox cboConfigurations;
        private Button btnModifierConfiguration;
        private VSTextBox txtLibelle;
        private Button btnValider;
        private Button btnAjouterConfiguration;
        private Button btnAjouterSource;
        private Button btnModifierSource;
        private VSComboBox cboSources;
        private Button btnModifierRelation;
        private Button btnAjouterRelation;
        private Button btnRetirerRelation;
        private VSComboBox cboRelations;
        private VSTextBox txtPlanningLier;
        private Button btnLierPlanning;
        private Button btnDelierPlanning;
        private Button btnRetirerConfiguration;
        private VSTextBox txtRepertoireDestination;
        private Button btnRetirerSource;
        private Button btnReinitialiserHistorique;
        private VSTextBox txtNumero;
        private Button btnControlerLiaison;
        private ImageList imlImages;
        private Label lblErreur;
        private Button btnErreurs;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Environnement));
            this.btnAnnuler = new Button();
            this.btnValider = new Button();
            this.btnLierPlanning = new Button();
            this.btnDelierPlanning = new Button();
            this.btnRetirerSource = new Button();
            this.btnRetirerConfiguration = new Button();
            this.btnRetirerRelation = new Button();
            this.btnAjouterRelation = new Button();
            this.btnModifierRelation = new Button();
            this.btnAjouterSource = new Button();
            this.btnModifierSource = new Button();
            this.btnAjouterConfiguration = new Button();
            this.btnModifierConfiguration = new Button();
            this.btnReinitialiserHistorique = new Button();
            this.btnControlerLiaison = new Button();
            this.imlImages = new ImageList(this.components);
            this.txtNumero = new VSTextBox();
            this.txtRepertoireDestination = new VSTextBox();
            this.txtPlanningLier = new VSTextBox();
            this.cboRelations = new VSComboBox();
            this.cboSources = new VSComboBox();
            this.txtLibelle = new VSTextBox();
            this.cboConfigurations = new VSComboBox();
            this.lblErreur = new Label();
            this.btnErreurs = new Button();
            this.SuspendLayout();
            // 
            // btnAnnuler
            // 
            this.btnAnnuler.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnAnnuler.CausesValidation = false;
            this.btnAnnuler.Location = new Point(833, 288);
            this.btnAnnuler.Name = "btnAnnuler";
            this.btnAnnuler.Size = new Size(75, 23);
            this.btnAnnuler.TabIndex = 0;
            this.btnAnnuler.Text = "Annuler";
            this.btnAnnuler.UseVisualStyleBackColor = true;
            this.btnAnnuler.Visible = false;
            this.btnAnnuler.Click += new EventHandler(this.btnAnnuler_Click);
            // 
            // btnValider
            // 
            this.btnValider.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnValider.CausesValidation = false;
            this.btnValider.Location = new Point(833, 288);
            this.btnValider.Name = "btnValider";
            this.btnValider.Size = new Size(75, 23);
            this.btnValider.TabIndex = 6;
            this.btnValider.Text = "Valider";
            this.btnValider.UseVisualStyleBackColor = true;
            this.btnValider.Click += new EventHandler(this.btnValider_Click);
            // 
            // btnLierPlanning
            // 
            this.btnLierPlanning.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnLierPlanning.Location = new Point(721, 59);
            this.btnLierPlanning.Name = "btnLierPlanning";
            this.btnLierPlanning.Size = new Size(75, 23);
            this.btnLierPlanning.TabIndex = 35;
            this.btnLierPlanning.Text = "Lier";
            this.btnLierPlanning.UseVisualStyleBackColor = true;
            this.btnLierPlanning.Click += new EventHandler(this.btnLierPlanning_Click);
            // 
            // btnDelierPlanning
            // 
            this.btnDelierPlanning.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnDelierPlanning.Location = new Point(721, 59);
            this.btnDelierPlanning.Name = "btnDelierPlanning";
            this.btnDelierPlanning.Size = new Size(75, 23);
            this.btnDelierPlanning.TabIndex = 36;
            this.btnDelierPlanning.Text = "Délier";
            this.btnDelierPlanning.UseVisualStyleBackColor = true;
            this.btnDelierPlanning.Click += new EventHandler(this.btnDelierPlanning_Click);
            // 
            // btnRetirerSource
            // 
            this.btnRetirerSource.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnRetirerSource.Image = Properties.Resources.aeq;
            this.btnRetirerSource.Location = new Point(793, 127);
            this.btnRetirerSource.Name = "btnRetirerSource";
            this.btnRetirerSource.Size = new Size(30, 25);
            this.btnRetirerSource.TabIndex = 44;
            this.btnRetirerSource.UseVisualStyleBackColor = true;
            this.btnRetirerSource.Click += new EventHandler(this.btnRetirerSource_Click);
            // 
            // btnRetirerConfiguration
            // 
            this.btnRetirerConfiguration.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnRetirerConfiguration.Image = Properties.Resources.aeq;
            this.btnRetirerConfiguration.Location = new Point(793, 213);
            this.btnRetirerConfiguration.Name = "btnRetirerConfiguration";
            this.btnRetirerConfiguration.Size = new Size(30, 25);
            this.btnRetirerConfiguration.TabIndex = 42;
            this.btnRetirerConfiguration.UseVisualStyleBackColor = true;
            this.btnRetirerConfiguration.Click += new EventHandler(this.btnRetirerConfiguration_Click);
            // 
            // btnRetirerRelation
            // 
            this.btnRetirerRelation.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnRetirerRelation.Image = Properties.Resources.aeq;
            this.btnRetirerRelation.Location = new Point(793, 170);
            this.btnRetirerRelation.Name = "btnRetirerRelation";
            this.btnRetirerRelation.Size = new Size(30, 25);
            this.btnRetirerRelation.TabIndex = 32;
            this.btnRetirerRelation.UseVisualStyleBackColor = true;
            this.btnRetirerRelation.Click += new EventHandler(this.btnRetirerRelation_Click);
            // 
            // btnAjouterRelation
            // 
            this.btnAjouterRelation.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnAjouterRelation.Image = Properties.Resources.aeo;
            this.btnAjouterRelation.Location = new Point(757, 170);
            this.btnAjouterRelation.Name = "btnAjouterRelation";
            this.btnAjouterRelation.Size = new Size(30, 25);
            this.btnAjouterRelation.TabIndex = 31;
            this.btnAjouterRelation.UseVisualStyleBackColor = true;
            this.btnAjouterRelation.Click += new EventHandler(this.btnAjouterRelation_Click);
            // 
            // btnModifierRelation
            // 
            this.btnModifierRelation.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnModifierRelation.Image = Properties.Resources.aep;
            this.btnModifierRelation.Location = new Point(721, 170);
            this.btnModifierRelation.Name = "btnModifierRelation";
            this.btnModifierRelation.Size = new Size(30, 25);
            this.btnModifierRelation.TabIndex = 30;
            this.btnModifierRelation.UseVisualStyleBackColor = true;
            this.btnModifierRelation.Click += new EventHandler(this.btnModifierRelation_Click);
            // 
            // btnAjouterSource
            // 
            this.btnAjouterSource.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnAjouterSource.Image = Properties.Resources.aeo;
            this.btnAjouterSource.Location = new Point(757, 127);
            this.btnAjouterSource.Name = "btnAjouterSource";
            this.btnAjouterSource.Size = new Size(30, 25);
            this.btnAjouterSource.TabIndex = 29;
            this.btnAjouterSource.UseVisualStyleBackColor = true;
            this.btnAjouterSource.Click += new EventHandler(this.btnAjouterSource_Click);
            // 
            // btnModifierSource
            // 
            this.btnModifierSource.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnModifierSource.Image = Properties.Resources.aep;
            this.btnModifierSource.Location = new Point(721, 127);
            this.btnModifierSource.Name = "btnModifierSource";
            this.btnModifierSource.Size = new Size(30, 25);
            this.btnModifierSource.TabIndex = 27;
            this.btnModifierSource.UseVisualStyleBackColor = true;
            this.btnModifierSource.Click += new EventHandler(this.btnModifierSource_Click);
            // 
            // btnAjouterConfiguration
            // 
            this.btnAjouterConfiguration.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnAjouterConfiguration.Image = Properties.Resources.aeo;
            this.btnAjouterConfiguration.Location = new Point(757, 213);
            this.btnAjouterConfiguration.Name = "btnAjouterConfiguration";
            this.btnAjouterConfiguration.Size = new Size(30, 25);
            this.btnAjouterConfiguration.TabIndex = 7;
            this.btnAjouterConfiguration.UseVisualStyleBackColor = true;
            this.btnAjouterConfiguration.Click += new EventHandler(this.btnAjouterConfiguration_Click);
            // 
            // btnModifierConfiguration
            // 
            this.btnModifierConfiguration.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnModifierConfiguration.Image = Properties.Resources.aep;
            this.btnModifierConfiguration.Location = new Point(721, 213);
            this.btnModifierConfiguration.Name = "btnModifierConfiguration";
            this.btnModifierConfiguration.Size = new Size(30, 25);
            this.btnModifierConfiguration.TabIndex = 2;
            this.btnModifierConfiguration.UseVisualStyleBackColor = true;
            this.btnModifierConfiguration.Click += new EventHandler(this.btnModifierConfiguration_Click);
            // 
            // btnReinitialiserHistorique
            // 
            this.btnReinitialiserHistorique.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnReinitialiserHistorique.CausesValidation = false;
            this.btnReinitialiserHistorique.Location = new Point(12, 288);
            this.btnReinitialiserHistorique.Name = "btnReinitialiserHistorique";
            this.btnReinitialiserHistorique.Size = new Size(132, 23);
            this.btnReinitialiserHistorique.TabIndex = 45;
            this.btnReinitialiserHistorique.Text = "Réinitialiser l'historique";
            this.btnReinitialiserHistorique.UseVisualStyleBackColor = true;
            this.btnReinitialiserHistorique.Click += new EventHandler(this.btnReinitialiserHistorique_Click);
            // 
            // btnControlerLiaison
            // 
            this.btnControlerLiaison.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnControlerLiaison.Location = new Point(802, 59);
            this.btnControlerLiaison.Name = "btnControlerLiaison";
            this.btnControlerLiaison.Size = new Size(106, 23);
            this.btnControlerLiaison.TabIndex = 47;
            this.btnControlerLiaison.Text = "Contrôler la liaison";
            this.btnControlerLiaison.UseVisualStyleBackColor = true;
            this.btnControlerLiaison.Click += new EventHandler(this.btnControlerLiaison_Click);
            // 
            // imlImages
            // 
            this.imlImages.ColorDepth = ColorDepth.Depth8Bit;
            this.imlImages.ImageSize = new Size(16, 16);
            this.imlImages.TransparentColor = Color.Transparent;
            // 
            // txtNumero
            // 
            this.txtNumero.Autoscaling = true;
            this.txtNumero.BoxLeft = 234;
            this.txtNumero.BoxWidth = 320;
            this.txtNumero.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.txtNumero.LabelText = "Numéro";
            this.txtNumero.Location = new Point(12, 10);
            this.txtNumero.Name = "txtNumero";
            this.txtNumero.ReadOnly = true;
            this.txtNumero.ShowTooltipOnText = true;
            this.txtNumero.Size = new Size(256, 20);
            this.txtNumero.TabIndex = 46;
            this.txtNumero.TextAlign = HorizontalAlignment.Right;
            this.txtNumero.ToolTipLButton = "";
            this.txtNumero.ToolTipRButton = "";
            this.txtNumero.ToolTipRButton2 = "";
            // 
            // txtRepertoireDestination
            // 
            this.txtRepertoireDestination.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtRepertoireDestination.Autoscaling = true;
            this.txtRepertoireDestination.BoxLeft = 234;
            this.txtRepertoireDestination.BoxWidth = 660;
            this.txtRepertoireDestination.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.txtRepertoireDestination.LabelText = "Répertoire de destination";
            this.txtRepertoireDestination.LbtnImage = ((Image)(resources.GetObject("txtRepertoireDestination.LbtnImage")));
            this.txtRepertoireDestination.LbtnVisible = true;
            this.txtRepertoireDestination.Location = new Point(12, 88);
            this.txtRepertoireDestination.Name = "txtRepertoireDestination";
            this.txtRepertoireDestination.ReadOnly = true;
            this.txtRepertoireDestination.ShowTooltipOnText = true;
            this.txtRepertoireDestination.Size = new Size(895, 20);
            this.txtRepertoireDestination.TabIndex = 43;
            this.txtRepertoireDestination.ToolTipLButton = "";
            this.txtRepertoireDestination.ToolTipRButton = "";
            this.txtRepertoireDestination.ToolTipRButton2 = "";
            this.txtRepertoireDestination.LeftButtonClick += new EventHandler(this.txtRepertoireDestination_LeftButtonClick);
            this.txtRepertoireDestination.Load += new EventHandler(this.txtRepertoireDestination_Load);
            // 
            // txtPlanningLier
            // 
            this.txtPlanningLier.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtPlanningLier.Autoscaling = true;
            this.txtPlanningLier.BoxLeft = 234;
            this.txtPlanningLier.BoxWidth = 500;
            this.txtPlanningLier.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.txtPlanningLier.LabelText = "Planning lié";
            this.txtPlanningLier.Location = new Point(12, 62);
            this.txtPlanningLier.Name = "txtPlanningLier";
            this.txtPlanningLier.ReadOnly = true;
            this.txtPlanningLier.ShowTooltipOnText = true;
            this.txtPlanningLier.Size = new Size(703, 20);
            this.txtPlanningLier.TabIndex = 34;
            this.txtPlanningLier.ToolTipLButton = "";
            this.txtPlanningLier.ToolTipRButton = "";
            this.txtPlanningLier.ToolTipRButton2 = "";
            // 
            // cboRelations
            // 
            this.cboRelations.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.cboRelations.BoxWidth = 470;
            this.cboRelations.DropDownHeight = 106;
            this.cboRelations.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboRelations.DropDownWidth = 200;
            this.cboRelations.ImageItemVisible = true;
            this.cboRelations.ImageList = this.imlImages;
            this.cboRelations.Item0ForeColor = Color.Blue;
            this.cboRelations.ItemImageMethodSelection = ((eItemImageMethodSelection)(1));
            this.cboRelations.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.cboRelations.LabelText = "Relations";
            this.cboRelations.Location = new Point(12, 172);
            this.cboRelations.Name = "cboRelations";
            this.cboRelations.Size = new Size(703, 23);
            this.cboRelations.TabIndex = 33;
            this.cboRelations.SelectedIndexChanged += new EventHandler(this.cboRelations_SelectedIndexChanged);
            // 
            // cboSources
            // 
            this.cboSources.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.cboSources.BoxWidth = 470;
            this.cboSources.DropDownHeight = 106;
            this.cboSources.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboSources.DropDownWidth = 200;
            this.cboSources.ImageItemVisible = true;
            this.cboSources.ImageList = this.imlImages;
            this.cboSources.Item0ForeColor = Color.Blue;
            this.cboSources.ItemImageMethodSelection = ((eItemImageMethodSelection)(1));
            this.cboSources.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.cboSources.LabelText = "Sources";
            this.cboSources.LbtnButtonVisible = true;
            this.cboSources.LbtnImage = Properties.Resources.afa;
            this.cboSources.Location = new Point(12, 129);
            this.cboSources.Name = "cboSources";
            this.cboSources.Size = new Size(703, 24);
            this.cboSources.TabIndex = 26;
            this.cboSources.LeftButtonClick += new EventHandler(this.cboSources_LeftButtonClick);
            this.cboSources.SelectedIndexChanged += new EventHandler(this.cboSources_SelectedIndexChanged);
            // 
            // txtLibelle
            // 
            this.txtLibelle.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtLibelle.Autoscaling = true;
            this.txtLibelle.BoxLeft = 234;
            this.txtLibelle.BoxWidth = 500;
            this.txtLibelle.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.txtLibelle.LabelText = "Libellé";
            this.txtLibelle.Location = new Point(12, 36);
            this.txtLibelle.Name = "txtLibelle";
            this.txtLibelle.ShowTooltipOnText = true;
            this.txtLibelle.Size = new Size(703, 20);
            this.txtLibelle.TabIndex = 5;
            this.txtLibelle.ToolTipLButton = "";
            this.txtLibelle.ToolTipRButton = "";
            this.txtLibelle.ToolTipRButton2 = "";
            // 
            // cboConfigurations
            // 
            this.cboConfigurations.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.cboConfigurations.BoxWidth = 470;
            this.cboConfigurations.DropDownHeight = 106;
            this.cboConfigurations.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboConfigurations.DropDownWidth = 200;
            this.cboConfigurations.ImageItemVisible = true;
            this.cboConfigurations.ImageList = this.imlImages;
            this.cboConfigurations.Item0ForeColor = Color.Blue;
            this.cboConfigurations.ItemImageMethodSelection = ((eItemImageMethodSelection)(1));
            this.cboConfigurations.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.cboConfigurations.LabelText = "Configurations";
            this.cboConfigurations.Location = new Point(12, 215);
            this.cboConfigurations.Name = "cboConfigurations";
            this.cboConfigurations.Size = new Size(703, 22);
            this.cboConfigurations.TabIndex = 1;
            this.cboConfigurations.SelectedIndexChanged += new EventHandler(this.cboConfigurations_SelectedIndexChanged);
            // 
            // lblErreur
            // 
            this.lblErreur.Location = new Point(249, 253);
            this.lblErreur.Name = "lblErreur";
            this.lblErreur.Size = new Size(466, 23);
            this.lblErreur.TabIndex = 48;
            this.lblErreur.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // btnErreurs
            // 
            this.btnErreurs.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnErreurs.Image = Properties.Resources.afc;
            this.btnErreurs.ImageAlign = ContentAlignment.MiddleLeft;
            this.btnErreurs.Location = new Point(150, 288);
            this.btnErreurs.Name = "btnErreurs";
            this.btnErreurs.Size = new Size(198, 23);
            this.btnErreurs.TabIndex = 49;
            this.btnErreurs.Text = "Erreurs des méthodes";
            this.btnErreurs.UseVisualStyleBackColor = true;
            this.btnErreurs.Visible = false;
            this.btnErreurs.Click += new EventHandler(this.btnErreurs_Click);
            // 
            // frm_Environnement
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(920, 323);
            this.Controls.Add(this.btnErreurs);
            this.Controls.Add(this.lblErreur);
            this.Controls.Add(this.btnControlerLiaison);
            this.Controls.Add(this.txtNumero);
            this.Controls.Add(this.btnReinitialiserHistorique);
            this.Controls.Add(this.btnRetirerSource);
            this.Controls.Add(this.txtRepertoireDestination);
            this.Controls.Add(this.btnRetirerConfiguration);
            this.Controls.Add(this.btnDelierPlanning);
            this.Controls.Add(this.btnLierPlanning);
            this.Controls.Add(this.txtPlanningLier);
            this.Controls.Add(this.cboRelations);
            this.Controls.Add(this.btnRetirerRelation);
            this.Controls.Add(this.btnAjouterRelation);
            this.Controls.Add(this.btnModifierRelation);
            this.Controls.Add(this.btnAjouterSource);
            this.Controls.Add(this.btnModifierSource);
            this.Controls.Add(this.cboSources);
            this.Controls.Add(this.btnAjouterConfiguration);
            this.Controls.Add(this.btnValider);
            this.Controls.Add(this.txtLibelle);
            this.Controls.Add(this.btnModifierConfiguration);
            this.Controls.Add(this.cboConfigurations);
            this.Controls.Add(this.btnAnnuler);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new Size(746, 321);
            this.Name = "frm_Environnement";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Environnement";
            this.KeyDown += new KeyEventHandler(this.frm_Environnement_KeyDown);
            this.Resize += new EventHandler(this.frm_Environnement_Resize);
            this.ResumeLayout(false);
        }
    }
}
