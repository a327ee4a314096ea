namespace WelvoMex
{
    partial class frm_SelectionTypeSource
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
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.cbo_Type_Source = new CalreVo.Controls.VSComboBox();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Location = new System.Drawing.Point(443, 53);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 2;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Location = new System.Drawing.Point(362, 53);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 1;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // cbo_Type_Source
            // 
            this.cbo_Type_Source.BoxWidth = 200;
            this.cbo_Type_Source.DropDownHeight = 106;
            this.cbo_Type_Source.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Type_Source.DropDownWidth = 250;
            this.cbo_Type_Source.ImageList = null;
            this.cbo_Type_Source.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Type_Source.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_Type_Source.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Type_Source.LabelText = "Sélection du type de source";
            this.cbo_Type_Source.Location = new System.Drawing.Point(12, 12);
            this.cbo_Type_Source.Name = "cbo_Type_Source";
            this.cbo_Type_Source.Size = new System.Drawing.Size(506, 19);
            this.cbo_Type_Source.TabIndex = 0;
            // 
            // frm_SelectionTypeSource
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(530, 88);
            this.Controls.Add(this.cbo_Type_Source);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.btn_Annuler);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_SelectionTypeSource";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Sélection du type de source";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_SelectionTypeSource_KeyDown);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Button btn_Annuler;
        private System.Windows.Forms.Button btn_Valider;
        private CalreVo.Controls.VSComboBox cbo_Type_Source;
    }
}
