namespace WelvoMex
{
    partial class frm_Detail_Modification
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Detail_Modification));
            this.btn_Nouveau = new System.Windows.Forms.Button();
            this.rtb_Modifications = new System.Windows.Forms.RichTextBox();
            this.lbl_Modifications = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_Nouveau
            // 
            this.btn_Nouveau.Location = new System.Drawing.Point(641, 412);
            this.btn_Nouveau.Name = ResourceStringDecoder.LookupString(7096);
            this.btn_Nouveau.Size = new System.Drawing.Size(75, 23);
            this.btn_Nouveau.TabIndex = 0;
            this.btn_Nouveau.Text = ResourceStringDecoder.LookupString(7143);
            this.btn_Nouveau.UseVisualStyleBackColor = true;
            this.btn_Nouveau.Click += new System.EventHandler(this.btn_Nouveau_Click);
            // 
            // rtb_Modifications
            // 
            this.rtb_Modifications.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.rtb_Modifications.Location = new System.Drawing.Point(12, 38);
            this.rtb_Modifications.Name = ResourceStringDecoder.LookupString(7164);
            this.rtb_Modifications.Size = new System.Drawing.Size(704, 368);
            this.rtb_Modifications.TabIndex = 1;
            this.rtb_Modifications.Text = "";
            // 
            // lbl_Modifications
            // 
            this.lbl_Modifications.AutoSize = true;
            this.lbl_Modifications.Location = new System.Drawing.Point(12, 20);
            this.lbl_Modifications.Name = ResourceStringDecoder.LookupString(7119);
            this.lbl_Modifications.Size = new System.Drawing.Size(75, 13);
            this.lbl_Modifications.TabIndex = 2;
            this.lbl_Modifications.Text = ResourceStringDecoder.LookupString(7129);
            // 
            // frm_Detail_Modification
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(728, 447);
            this.Controls.Add(this.lbl_Modifications);
            this.Controls.Add(this.rtb_Modifications);
            this.Controls.Add(this.btn_Nouveau);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject(ResourceStringDecoder.LookupString(6953))));
            this.Name = ResourceStringDecoder.LookupString(6997);
            this.Text = ResourceStringDecoder.LookupString(7357);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button btn_Nouveau;
        private System.Windows.Forms.RichTextBox rtb_Modifications;
        private System.Windows.Forms.Label lbl_Modifications;
    }
}
