namespace WelvoMex {
    /// <summary>
    /// Classe contenant le formulaire de gestion des erreurs emises lors du dernier passage d'une méthode de calcul.
    /// </summary>
    public partial class frm_ErreursMethodesCalculs
    {
      #region Designer Methods

      #region Initialize Designer

      /// <summary>
      /// Méthode d'initialisation du formulaire.
      /// </summary> 
      private void InitializeComponent() 
      {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_ErreursMethodesCalculs));
        this.cmd_Fermer = new System.Windows.Forms.Button();
        this.ln_line_1 = new CalreVo.Controls.VSLine();
        this.lbl_LBL_10 = new System.Windows.Forms.Label();
        this.ln_line_2 = new CalreVo.Controls.VSLine();
        this.lbl_LBL_11 = new System.Windows.Forms.Label();
        this.cmd_Effacer = new System.Windows.Forms.Button();
        this.cmd_EfffacerErreurs = new System.Windows.Forms.Button();
        this.lst_MesgsErreur = new CalreVo.Controls.VSListView();
        this.lst_Methodes = new CalreVo.Controls.VSTreeView();

        this.SuspendLayout();
        //

        this.cmd_Fermer.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
        this.cmd_Fermer.Location = new System.Drawing.Point(662, 260);
        this.cmd_Fermer.Name = d.aaz(30623);
        this.cmd_Fermer.Size = new System.Drawing.Size(75, 23);
        this.cmd_Fermer.TabIndex = 10;
        this.cmd_Fermer.Text = d.aaz(30614);
        this.cmd_Fermer.UseVisualStyleBackColor = true;
        this.cmd_Fermer.Click += new System.EventHandler(this.cmd_Fermer_Click);
        // 

        this.ln_line_1.ForeColor = System.Drawing.Color.White;
        this.ln_line_1.Location = new System.Drawing.Point(12, 35);
        this.ln_line_1.Name = d.aaz(30606);
        this.ln_line_1.Size = new System.Drawing.Size(162, 8);
        this.ln_line_1.Style = CalreVo.Controls.VSLine.VSLine_STYLE.VS_SIMPLE;
        this.ln_line_1.TabIndex = 12;
        this.ln_line_1.TabStop = false;
        // 

        this.lbl_LBL_10.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.lbl_LBL_10.Location = new System.Drawing.Point(12, 22);
        this.lbl_LBL_10.Name = d.aaz(30648);
        this.lbl_LBL_10.Size = new System.Drawing.Size(81, 17);
        this.lbl_LBL_10.TabIndex = 11;
        this.lbl_LBL_10.Text = d.aaz(30635);
        // 

        this.ln_line_2.ForeColor = System.Drawing.Color.White;
        this.ln_line_2.Location = new System.Drawing.Point(13, 146);
        this.ln_line_2.Name = d.aaz(30626);
        this.ln_line_2.Size = new System.Drawing.Size(162, 8);
        this.ln_line_2.Style = CalreVo.Controls.VSLine.VSLine_STYLE.VS_SIMPLE;
        this.ln_line_2.TabIndex = 14;
        this.ln_line_2.TabStop = false;
        // 

        this.lbl_LBL_11.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.lbl_LBL_11.Location = new System.Drawing.Point(12, 133);
        this.lbl_LBL_11.Name = d.aaz(30554);
        this.lbl_LBL_11.Size = new System.Drawing.Size(81, 17);
        this.lbl_LBL_11.TabIndex = 13;
        this.lbl_LBL_11.Text = d.aaz(30635);
        // 

        this.cmd_Effacer.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
        this.cmd_Effacer.Location = new System.Drawing.Point(268, 260);
        this.cmd_Effacer.Name = d.aaz(30540);
        this.cmd_Effacer.Size = new System.Drawing.Size(203, 23);
        this.cmd_Effacer.TabIndex = 17;
        this.cmd_Effacer.Text = d.aaz(30614);
        this.cmd_Effacer.UseVisualStyleBackColor = true;
        this.cmd_Effacer.Click += new System.EventHandler(this.cmd_EffacerErreurMethodeSelectionnee_Click);
        // 

        this.cmd_EfffacerErreurs.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
        this.cmd_EfffacerErreurs.Location = new System.Drawing.Point(12, 260);
        this.cmd_EfffacerErreurs.Name = d.aaz(30581);
        this.cmd_EfffacerErreurs.Size = new System.Drawing.Size(250, 23);
        this.cmd_EfffacerErreurs.TabIndex = 18;
        this.cmd_EfffacerErreurs.Text = d.aaz(30614);
        this.cmd_EfffacerErreurs.UseVisualStyleBackColor = true;
        this.cmd_EfffacerErreurs.Click += new System.EventHandler(this.cmd_EfffacerErreurs_Click);
        // 

        this.lst_MesgsErreur.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.lst_MesgsErreur.HideSelection = false;
        this.lst_MesgsErreur.Location = new System.Drawing.Point(181, 133);
        this.lst_MesgsErreur.Name = d.aaz(30491);
        this.lst_MesgsErreur.Size = new System.Drawing.Size(555, 97);
        this.lst_MesgsErreur.TabIndex = 20;
        this.lst_MesgsErreur.UseCompatibleStateImageBehavior = false;
        this.lst_MesgsErreur.View = System.Windows.Forms.View.List;
        // 

        this.lst_Methodes.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.lst_Methodes.LabelEdit = true;
        this.lst_Methodes.Location = new System.Drawing.Point(180, 12);
        this.lst_Methodes.Name = d.aaz(30479);
        this.lst_Methodes.SelectedNodesList = (System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject(d.aaz(30524)));
        this.lst_Methodes.Size = new System.Drawing.Size(556, 97);
        this.lst_Methodes.TabIndex = 21;
        this.lst_Methodes.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.lst_Methodes_AfterSelect);
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(749, 295);
        this.Controls.Add(this.lst_Methodes);
        this.Controls.Add(this.lst_MesgsErreur);
        this.Controls.Add(this.cmd_EfffacerErreurs);
        this.Controls.Add(this.cmd_Effacer);
        this.Controls.Add(this.ln_line_2);
        this.Controls.Add(this.lbl_LBL_11);
        this.Controls.Add(this.ln_line_1);
        this.Controls.Add(this.lbl_LBL_10);
        this.Controls.Add(this.cmd_Fermer);
        this.Name = d.aaz(29915);
        this.Text = d.aaz(29915);
        this.ResumeLayout(false);
      }
      #endregion 

      #endregion

      #region Declarations

      private System.ComponentModel.IContainer components = null;
      private System.Windows.Forms.Button cmd_Fermer;
      private CalreVo.Controls.VSLine ln_line_1;
      private System.Windows.Forms.Label lbl_LBL_10;
      private CalreVo.Controls.VSLine ln_line_2;
      private System.Windows.Forms.Label lbl_LBL_11;
      private System.Windows.Forms.Button cmd_Effacer;
      private System.Windows.Forms.Button cmd_EfffacerErreurs;
      private CalreVo.Controls.VSListView lst_MesgsErreur;
      private CalreVo.Controls.VSTreeView lst_Methodes;
      #endregion
    }
}
