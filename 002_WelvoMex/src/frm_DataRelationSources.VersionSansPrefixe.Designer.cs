namespace WelvoMex
{
	partial class frm_DataRelationSources
	{
		private System.ComponentModel.IContainer components = null;

		private System.Windows.Forms.Button vsB_Annuler;
		private System.Windows.Forms.Button vsB_Enregistrer;
		private CalreVo.Controls.VSComboBox vsCB_SourcesOrigine;
		private CalreVo.Controls.VSComboBox vsCB_SourceDestination;
		private CalreVo.Controls.VSTreeView vsTV_SchemaSource;
		private CalreVo.Controls.VSTreeView vsTV_SchemaDestination;
		private CalreVo.Controls.VSListBox vsListBox_source;
		private CalreVo.Controls.VSListBox vsListBox_destination;
		private CalreVo.Controls.VSTextBox vsTB_libelle;
		private System.Windows.Forms.Label lbl_Aide;

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_DataRelationSources));
			this.vsB_Annuler = new System.Windows.Forms.Button();
			this.vsB_Enregistrer = new System.Windows.Forms.Button();
			this.vsCB_SourcesOrigine = new CalreVo.Controls.VSComboBox();
			this.vsCB_SourceDestination = new CalreVo.Controls.VSComboBox();
			this.vsTV_SchemaSource = new CalreVo.Controls.VSTreeView();
			this.vsTV_SchemaDestination = new CalreVo.Controls.VSTreeView();
			this.vsListBox_source = new CalreVo.Controls.VSListBox();
			this.vsListBox_destination = new CalreVo.Controls.VSListBox();
			this.vsTB_libelle = new CalreVo.Controls.VSTextBox();
			this.lbl_Aide = new System.Windows.Forms.Label();
			this.SuspendLayout();
			//
			// vsB_Annuler
			//
			this.vsB_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.vsB_Annuler.CausesValidation = false;
			this.vsB_Annuler.Location = new System.Drawing.Point(587, 400);
			this.vsB_Annuler.Name = "vsB_Annuler";
			this.vsB_Annuler.Size = new System.Drawing.Size(75, 23);
			this.vsB_Annuler.TabIndex = 0;
			this.vsB_Annuler.Text = "Annuler";
			this.vsB_Annuler.UseVisualStyleBackColor = true;
			this.vsB_Annuler.Click += new System.EventHandler(this.OnVSB_Annuler_Click);
			//
			// vsB_Enregistrer
			//
			this.vsB_Enregistrer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.vsB_Enregistrer.CausesValidation = false;
			this.vsB_Enregistrer.Location = new System.Drawing.Point(506, 400);
			this.vsB_Enregistrer.Name = "vsB_Enregistrer";
			this.vsB_Enregistrer.Size = new System.Drawing.Size(75, 23);
			this.vsB_Enregistrer.TabIndex = 1;
			this.vsB_Enregistrer.Text = "Enregistrer";
			this.vsB_Enregistrer.UseVisualStyleBackColor = true;
			this.vsB_Enregistrer.Click += new System.EventHandler(this.OnVSB_Enregistrer_Click);
			//
			// vsCB_SourcesOrigine
			//
			this.vsCB_SourcesOrigine.BoxWidth = 200;
			this.vsCB_SourcesOrigine.DropDownHeight = 106;
			this.vsCB_SourcesOrigine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.vsCB_SourcesOrigine.DropDownWidth = 200;
			this.vsCB_SourcesOrigine.ImageList = null;
			this.vsCB_SourcesOrigine.Item0ForeColor = System.Drawing.Color.Blue;
			this.vsCB_SourcesOrigine.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.vsCB_SourcesOrigine.LabelText = "Source d'origine";
			this.vsCB_SourcesOrigine.Location = new System.Drawing.Point(12, 38);
			this.vsCB_SourcesOrigine.Name = "vsCB_SourcesOrigine";
			this.vsCB_SourcesOrigine.Size = new System.Drawing.Size(300, 21);
			this.vsCB_SourcesOrigine.TabIndex = 2;
			this.vsCB_SourcesOrigine.SelectedIndexChanged += new System.EventHandler(this.OnVSCB_TypeSourceOrigine);
			//
			// vsCB_SourceDestination
			//
			this.vsCB_SourceDestination.BoxWidth = 200;
			this.vsCB_SourceDestination.DropDownHeight = 106;
			this.vsCB_SourceDestination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.vsCB_SourceDestination.DropDownWidth = 200;
			this.vsCB_SourceDestination.ImageList = null;
			this.vsCB_SourceDestination.Item0ForeColor = System.Drawing.Color.Blue;
			this.vsCB_SourceDestination.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.vsCB_SourceDestination.LabelText = "Source de destination";
			this.vsCB_SourceDestination.Location = new System.Drawing.Point(362, 38);
			this.vsCB_SourceDestination.Name = "vsCB_SourceDestination";
			this.vsCB_SourceDestination.Size = new System.Drawing.Size(300, 21);
			this.vsCB_SourceDestination.TabIndex = 3;
			this.vsCB_SourceDestination.SelectedIndexChanged += new System.EventHandler(this.OnVSCB_TypeSourceDestination);
			//
			// vsTV_SchemaSource
			//
			this.vsTV_SchemaSource.Location = new System.Drawing.Point(12, 65);
			this.vsTV_SchemaSource.Name = "vsTV_SchemaSource";
			this.vsTV_SchemaSource.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("vsTV_SchemaSource.SelectedNodesList")));
			this.vsTV_SchemaSource.Size = new System.Drawing.Size(300, 253);
			this.vsTV_SchemaSource.TabIndex = 4;
			this.vsTV_SchemaSource.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OnVSTV_Source_Dclicked);
			//
			// vsTV_SchemaDestination
			//
			this.vsTV_SchemaDestination.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.vsTV_SchemaDestination.Location = new System.Drawing.Point(362, 65);
			this.vsTV_SchemaDestination.Name = "vsTV_SchemaDestination";
			this.vsTV_SchemaDestination.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("vsTV_SchemaDestination.SelectedNodesList")));
			this.vsTV_SchemaDestination.Size = new System.Drawing.Size(300, 253);
			this.vsTV_SchemaDestination.TabIndex = 5;
			this.vsTV_SchemaDestination.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OnVSTV_Destination_Dclicked);
			//
			// vsListBox_source
			//
			this.vsListBox_source.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.vsListBox_source.FormattingEnabled = true;
			this.vsListBox_source.Location = new System.Drawing.Point(12, 324);
			this.vsListBox_source.Name = "vsListBox_source";
			this.vsListBox_source.Size = new System.Drawing.Size(300, 56);
			this.vsListBox_source.TabIndex = 6;
			this.vsListBox_source.DoubleClick += new System.EventHandler(this.OnVSLB_Colonnes_Source_Dclicked);
			//
			// vsListBox_destination
			//
			this.vsListBox_destination.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.vsListBox_destination.FormattingEnabled = true;
			this.vsListBox_destination.Location = new System.Drawing.Point(362, 324);
			this.vsListBox_destination.Name = "vsListBox_destination";
			this.vsListBox_destination.Size = new System.Drawing.Size(300, 56);
			this.vsListBox_destination.TabIndex = 7;
			this.vsListBox_destination.DoubleClick += new System.EventHandler(this.OnVSLB_Colonnes_Destination_Dclicked);
			//
			// vsTB_libelle
			//
			this.vsTB_libelle.Autoscaling = true;
			this.vsTB_libelle.BoxWidth = 300;
			this.vsTB_libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.vsTB_libelle.LabelText = "Libellé";
			this.vsTB_libelle.Location = new System.Drawing.Point(12, 12);
			this.vsTB_libelle.Name = "vsTB_libelle";
			this.vsTB_libelle.ShowTooltipOnText = true;
			this.vsTB_libelle.Size = new System.Drawing.Size(650, 20);
			this.vsTB_libelle.TabIndex = 8;
			this.vsTB_libelle.ToolTipLButton = "";
			this.vsTB_libelle.ToolTipRButton = "";
			this.vsTB_libelle.ToolTipRButton2 = "";
			//
			// lbl_Aide
			//
			this.lbl_Aide.AutoSize = true;
			this.lbl_Aide.Location = new System.Drawing.Point(12, 400);
			this.lbl_Aide.Name = "lbl_Aide";
			this.lbl_Aide.Size = new System.Drawing.Size(234, 13);
			this.lbl_Aide.TabIndex = 9;
			this.lbl_Aide.Text = "Double-cliquer pour ajouter ou retirer une colonne";
			//
			// frm_DataRelationSources
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(674, 435);
			this.Controls.Add(this.lbl_Aide);
			this.Controls.Add(this.vsTB_libelle);
			this.Controls.Add(this.vsListBox_destination);
			this.Controls.Add(this.vsListBox_source);
			this.Controls.Add(this.vsTV_SchemaDestination);
			this.Controls.Add(this.vsTV_SchemaSource);
			this.Controls.Add(this.vsCB_SourceDestination);
			this.Controls.Add(this.vsCB_SourcesOrigine);
			this.Controls.Add(this.vsB_Enregistrer);
			this.Controls.Add(this.vsB_Annuler);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.KeyPreview = true;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frm_DataRelationSources";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Relation entre sources";
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OnKeyDown);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
