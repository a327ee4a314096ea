namespace WelvoMex
{
    partial class frm_Epuration_Session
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Epuration_Session));
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.txt_Date = new CalreVo.Controls.VSDateTimeBox();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Annuler.Location = new System.Drawing.Point(233, 47);
            this.btn_Annuler.Name = ResourceStringDecoder.LookupString(7837);
            this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 1;
            this.btn_Annuler.Text = ResourceStringDecoder.LookupString(7913);
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // txt_Date
            // 
            this.txt_Date.Creneau = 30;
            this.txt_Date.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(7905), 8.25F);
            this.txt_Date.LabelText = ResourceStringDecoder.LookupString(7953);
            this.txt_Date.Location = new System.Drawing.Point(12, 12);
            this.txt_Date.Name = ResourceStringDecoder.LookupString(8049);
            this.txt_Date.Size = new System.Drawing.Size(300, 20);
            this.txt_Date.TabIndex = 2;
            this.txt_Date.TimeBtnVisible = true;
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.Location = new System.Drawing.Point(152, 47);
            this.btn_Valider.Name = ResourceStringDecoder.LookupString(8004);
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 3;
            this.btn_Valider.Text = ResourceStringDecoder.LookupString(8018);
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // frm_Epuration_Session
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(320, 82);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.txt_Date);
            this.Controls.Add(this.btn_Annuler);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject(ResourceStringDecoder.LookupString(4266))));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = ResourceStringDecoder.LookupString(4263);
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = ResourceStringDecoder.LookupString(4237);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Button btn_Annuler;
        private CalreVo.Controls.VSDateTimeBox txt_Date;
        private System.Windows.Forms.Button btn_Valider;
    }
}
