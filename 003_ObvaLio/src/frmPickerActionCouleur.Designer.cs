using ObvaLio;

namespace ObvaLio
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmPickerActionCouleur : global::System.Windows.Forms.Form
    {

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmPickerActionCouleur));
            this.btn_Annuler = new global::System.Windows.Forms.Button();
            this.btn_Annuler.Click += new global::System.EventHandler(btn_Annuler_Click);
            this.btn_OK = new global::System.Windows.Forms.Button();
            this.btn_OK.Click += new global::System.EventHandler(btn_OK_Click);
            this.rdo_Blanc = new global::System.Windows.Forms.RadioButton();
            this.rdo_Couleur_Auto = new global::System.Windows.Forms.RadioButton();
            this.rdo_Uniquement_Blanc = new global::System.Windows.Forms.RadioButton();
            this.lbl_Explications = new global::System.Windows.Forms.Label();
            this.img_Couleur = new global::System.Windows.Forms.PictureBox();
            ((global::System.ComponentModel.ISupportInitialize)this.img_Couleur).BeginInit();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Location = new global::System.Drawing.Point(539, 112);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new global::System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 4;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            // 
            // btn_OK
            // 
            this.btn_OK.Location = new global::System.Drawing.Point(458, 112);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new global::System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 3;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            // 
            // rdo_Blanc
            // 
            this.rdo_Blanc.AutoSize = true;
            this.rdo_Blanc.Location = new global::System.Drawing.Point(25, 35);
            this.rdo_Blanc.Name = "rdo_Blanc";
            this.rdo_Blanc.Size = new global::System.Drawing.Size(250, 19);
            this.rdo_Blanc.TabIndex = 5;
            this.rdo_Blanc.Text = "Mettre à blanc l\'ensemble des éléments.";
            this.rdo_Blanc.UseVisualStyleBackColor = true;
            // 
            // rdo_Couleur_Auto
            // 
            this.rdo_Couleur_Auto.AutoSize = true;
            this.rdo_Couleur_Auto.Checked = true;
            this.rdo_Couleur_Auto.Location = new global::System.Drawing.Point(26, 58);
            this.rdo_Couleur_Auto.Name = "rdo_Couleur_Auto";
            this.rdo_Couleur_Auto.Size = new global::System.Drawing.Size(374, 19);
            this.rdo_Couleur_Auto.TabIndex = 6;
            this.rdo_Couleur_Auto.TabStop = true;
            this.rdo_Couleur_Auto.Text = "Attribuer automatiquement une couleur à chacun des éléments.";
            this.rdo_Couleur_Auto.UseVisualStyleBackColor = true;
            // 
            // rdo_Uniquement_Blanc
            // 
            this.rdo_Uniquement_Blanc.AutoSize = true;
            this.rdo_Uniquement_Blanc.Location = new global::System.Drawing.Point(25, 81);
            this.rdo_Uniquement_Blanc.Name = "rdo_Uniquement_Blanc";
            this.rdo_Uniquement_Blanc.Size = new global::System.Drawing.Size(474, 19);
            this.rdo_Uniquement_Blanc.TabIndex = 7;
            this.rdo_Uniquement_Blanc.Text = "Attribuer automatiquement une couleur uniquement aux éléments encore à blanc.";
            this.rdo_Uniquement_Blanc.UseVisualStyleBackColor = true;
            // 
            // lbl_Explications
            // 
            this.lbl_Explications.AutoSize = true;
            this.lbl_Explications.Location = new global::System.Drawing.Point(9, 12);
            this.lbl_Explications.Name = "lbl_Explications";
            this.lbl_Explications.Size = new global::System.Drawing.Size(155, 15);
            this.lbl_Explications.TabIndex = 8;
            this.lbl_Explications.Text = "Veuillez choisir une action :";
            // 
            // img_Couleur
            // 
            this.img_Couleur.BackgroundImage = (global::System.Drawing.Image)resources.GetObject("img_Couleur.BackgroundImage");
            this.img_Couleur.BackgroundImageLayout = global::System.Windows.Forms.ImageLayout.Center;
            this.img_Couleur.InitialImage = null;
            this.img_Couleur.Location = new global::System.Drawing.Point(578, 12);
            this.img_Couleur.Name = "img_Couleur";
            this.img_Couleur.Size = new global::System.Drawing.Size(36, 35);
            this.img_Couleur.TabIndex = 9;
            this.img_Couleur.TabStop = false;
            // 
            // frmPickerActionCouleur
            // 
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new global::System.Drawing.Size(626, 147);
            this.Controls.Add(this.img_Couleur);
            this.Controls.Add(this.lbl_Explications);
            this.Controls.Add(this.rdo_Uniquement_Blanc);
            this.Controls.Add(this.rdo_Couleur_Auto);
            this.Controls.Add(this.rdo_Blanc);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.btn_Annuler);
            this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPickerActionCouleur";
            this.SizeGripStyle = global::System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "frmPickerActionCouleur";
            ((global::System.ComponentModel.ISupportInitialize)this.img_Couleur).EndInit();
            this.PreviewKeyDown += new global::System.Windows.Forms.PreviewKeyDownEventHandler(frmPickerCouleur_PreviewKeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal global::System.Windows.Forms.Button btn_Annuler;
        internal global::System.Windows.Forms.Button btn_OK;
        internal global::System.Windows.Forms.RadioButton rdo_Blanc;
        internal global::System.Windows.Forms.RadioButton rdo_Couleur_Auto;
        internal global::System.Windows.Forms.RadioButton rdo_Uniquement_Blanc;
        internal global::System.Windows.Forms.Label lbl_Explications;
        internal global::System.Windows.Forms.PictureBox img_Couleur;
    }
}
