/*
 * Shows an error message in a rich text box under a localised label, with a button that closes the
 * window.
 */
using System.Drawing;
using System.Windows.Forms;
using AppConnect;

namespace WelvoMex
{
    public class frm_Visualiser_Erreur : System.Windows.Forms.Form
    {

        #region "Sous procédures du formulaire"

	// Nouvelle instance du formulaire
        public frm_Visualiser_Erreur()
	{
            InitializeComponent();
            
            // Initialise les éléments du formulaire
            this.f_Formulaire_Localiser();
	}
        
        private void btn_Fermer_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        void f_Formulaire_Localiser()
        {

            // Récupérer les libellés dans les ressources
            this.btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0187", "Fermer");
            // Replaces the designer's placeholder label text, so the placeholder is never shown.
            this.lbl_Erreur.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0377", "Erreur :");

        }

        /// <summary>
        /// Call after construction: the caller supplies the error text and the window title, and
        /// the title replaces the designer's caption.
        /// </summary>
        public void Formulaire_Configurer(string p_strErreur, string p_strTitre)
        {

            this.Text = p_strTitre;
            this.txt_Erreur.Text = p_strErreur;

        }

        #endregion

        #region "Concepteur"

        private System.Windows.Forms.Button btn_Fermer;
        private System.Windows.Forms.RichTextBox txt_Erreur;
        private System.Windows.Forms.Label lbl_Erreur;
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The text box is anchored on all four sides, so it grows with the window while the label
        /// stays top left and the button bottom right.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Visualiser_Erreur));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.txt_Erreur = new System.Windows.Forms.RichTextBox();
            this.lbl_Erreur = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Fermer.Location = new System.Drawing.Point(713, 415);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 0;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // txt_Erreur
            // 
            this.txt_Erreur.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.txt_Erreur.Location = new System.Drawing.Point(12, 35);
            this.txt_Erreur.Name = "txt_Erreur";
            this.txt_Erreur.Size = new System.Drawing.Size(776, 363);
            this.txt_Erreur.TabIndex = 1;
            this.txt_Erreur.Text = "";
            // 
            // lbl_Erreur
            // 
            this.lbl_Erreur.AutoSize = true;
            this.lbl_Erreur.Location = new System.Drawing.Point(12, 16);
            this.lbl_Erreur.Name = "lbl_Erreur";
            this.lbl_Erreur.Size = new System.Drawing.Size(35, 13);
            this.lbl_Erreur.TabIndex = 2;
            this.lbl_Erreur.Text = "label1";
            // 
            // frm_Visualiser_Erreur
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 450);
            this.Controls.Add(this.lbl_Erreur);
            this.Controls.Add(this.txt_Erreur);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Visualiser_Erreur";
            this.Text = "Visualiser erreur";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
