namespace WelvoMex
{
    partial class frm_ErreursMethodesCalculs
    {
        /// <summary>
        /// Conteneur des composants
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Libère les ressources utilisées
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être libérées</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_ErreursMethodesCalculs));
            this.btnFermerForm = new System.Windows.Forms.Button();
            this.lineBilanErreurs = new CalreVo.Controls.VSLine();
            this.lblBilanErreurs = new System.Windows.Forms.Label();
            this.lineErreursAssociees = new CalreVo.Controls.VSLine();
            this.lblErreursAssociees = new System.Windows.Forms.Label();
            this.btnEffacerErreurs = new System.Windows.Forms.Button();
            this.btnEffacerBilan = new System.Windows.Forms.Button();
            this.lstCtrlErreurs = new CalreVo.Controls.VSListView();
            this.tvwMethodes = new CalreVo.Controls.VSTreeView();
            this.SuspendLayout();
            // 
            // btnFermerForm
            // 
            this.btnFermerForm.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFermerForm.Location = new System.Drawing.Point(662, 260);
            this.btnFermerForm.Name = "btnFermerForm";
            this.btnFermerForm.Size = new System.Drawing.Size(75, 23);
            this.btnFermerForm.TabIndex = 4;
            this.btnFermerForm.Text = "";
            this.btnFermerForm.UseVisualStyleBackColor = true;
            this.btnFermerForm.Click += new System.EventHandler(this.BtnClose_Click);
            // 
            // lineBilanErreurs
            // 
            this.lineBilanErreurs.ForeColor = System.Drawing.Color.White;
            this.lineBilanErreurs.Location = new System.Drawing.Point(12, 35);
            this.lineBilanErreurs.Name = "lineBilanErreurs";
            this.lineBilanErreurs.Size = new System.Drawing.Size(162, 8);
            this.lineBilanErreurs.Style = default(CalreVo.Controls.VSLine.VSLine_STYLE);
            this.lineBilanErreurs.TabIndex = 12;
            this.lineBilanErreurs.TabStop = false;
            // 
            // lblBilanErreurs
            // 
            this.lblBilanErreurs.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.lblBilanErreurs.Location = new System.Drawing.Point(12, 22);
            this.lblBilanErreurs.Name = "lblBilanErreurs";
            this.lblBilanErreurs.Size = new System.Drawing.Size(81, 17);
            this.lblBilanErreurs.TabIndex = 11;
            this.lblBilanErreurs.Text = "";
            // 
            // lineErreursAssociees
            // 
            this.lineErreursAssociees.ForeColor = System.Drawing.Color.White;
            this.lineErreursAssociees.Location = new System.Drawing.Point(13, 146);
            this.lineErreursAssociees.Name = "lineErreursAssociees";
            this.lineErreursAssociees.Size = new System.Drawing.Size(162, 8);
            this.lineErreursAssociees.Style = default(CalreVo.Controls.VSLine.VSLine_STYLE);
            this.lineErreursAssociees.TabIndex = 14;
            this.lineErreursAssociees.TabStop = false;
            // 
            // lblErreursAssociees
            // 
            this.lblErreursAssociees.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.lblErreursAssociees.Location = new System.Drawing.Point(12, 133);
            this.lblErreursAssociees.Name = "lblErreursAssociees";
            this.lblErreursAssociees.Size = new System.Drawing.Size(81, 17);
            this.lblErreursAssociees.TabIndex = 13;
            this.lblErreursAssociees.Text = "";
            // 
            // btnEffacerErreurs
            // 
            this.btnEffacerErreurs.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnEffacerErreurs.Location = new System.Drawing.Point(268, 260);
            this.btnEffacerErreurs.Name = "btnEffacerErreurs";
            this.btnEffacerErreurs.Size = new System.Drawing.Size(203, 23);
            this.btnEffacerErreurs.TabIndex = 3;
            this.btnEffacerErreurs.Text = "";
            this.btnEffacerErreurs.UseVisualStyleBackColor = true;
            this.btnEffacerErreurs.Click += new System.EventHandler(this.EffacerErreurs_Click);
            // 
            // btnEffacerBilan
            // 
            this.btnEffacerBilan.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnEffacerBilan.Location = new System.Drawing.Point(12, 260);
            this.btnEffacerBilan.Name = "btnEffacerBilan";
            this.btnEffacerBilan.Size = new System.Drawing.Size(250, 23);
            this.btnEffacerBilan.TabIndex = 2;
            this.btnEffacerBilan.Text = "";
            this.btnEffacerBilan.UseVisualStyleBackColor = true;
            this.btnEffacerBilan.Click += new System.EventHandler(this.EffacerBilan_Click);
            // 
            // lstCtrlErreurs
            // 
            this.lstCtrlErreurs.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.lstCtrlErreurs.HideSelection = false;
            this.lstCtrlErreurs.Location = new System.Drawing.Point(181, 133);
            this.lstCtrlErreurs.Name = "lstCtrlErreurs";
            this.lstCtrlErreurs.Size = new System.Drawing.Size(555, 97);
            this.lstCtrlErreurs.TabIndex = 1;
            this.lstCtrlErreurs.UseCompatibleStateImageBehavior = false;
            this.lstCtrlErreurs.View = System.Windows.Forms.View.List;
            // 
            // tvwMethodes
            // 
            this.tvwMethodes.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.tvwMethodes.LabelEdit = true;
            this.tvwMethodes.Location = new System.Drawing.Point(180, 12);
            this.tvwMethodes.Name = "tvwMethodes";
            this.tvwMethodes.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("tvwMethodes.SelectedNodesList")));
            this.tvwMethodes.Size = new System.Drawing.Size(556, 97);
            this.tvwMethodes.TabIndex = 0;
            this.tvwMethodes.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.ArboMethodes_AfterSelect);
            // 
            // frm_ErreursMethodesCalculs
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(749, 295);
            this.Controls.Add(this.tvwMethodes);
            this.Controls.Add(this.lstCtrlErreurs);
            this.Controls.Add(this.btnEffacerBilan);
            this.Controls.Add(this.btnEffacerErreurs);
            this.Controls.Add(this.lineErreursAssociees);
            this.Controls.Add(this.lblErreursAssociees);
            this.Controls.Add(this.lineBilanErreurs);
            this.Controls.Add(this.lblBilanErreurs);
            this.Controls.Add(this.btnFermerForm);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_ErreursMethodesCalculs";
            this.Text = "frm_ErreursMethodesCalculs";
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btnFermerForm;
        private CalreVo.Controls.VSLine lineBilanErreurs;
        private System.Windows.Forms.Label lblBilanErreurs;
        private CalreVo.Controls.VSLine lineErreursAssociees;
        private System.Windows.Forms.Label lblErreursAssociees;
        private System.Windows.Forms.Button btnEffacerErreurs;
        private System.Windows.Forms.Button btnEffacerBilan;
        private CalreVo.Controls.VSListView lstCtrlErreurs;
        private CalreVo.Controls.VSTreeView tvwMethodes;
    }
}
