/*
 * Window that shows the Modifications text of one Action in a rich text box. The caller must call
 * Formulaire_Configurer before displaying it, because the text box is filled only there.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Action = WelvoMex.Entity.Action;

namespace WelvoMex
{
    public class frm_Detail_Modification : Form
    {
        private Action _Action;
        private Button btn_Fermer;
        private RichTextBox txt_Modification;
        private Label lbl_Titre;
        private IContainer components = null;

        public frm_Detail_Modification()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Stores the action and then copies its text into the box. The same instance can be
        /// reconfigured with another action.
        /// </summary>
        public void Formulaire_Configurer(Action p_Action)
        {
            _Action = p_Action;
            f_Formulaire_Agencer();
        }

        /// <summary>
        /// A null action passed to Formulaire_Configurer fails here with a NullReferenceException.
        /// </summary>
        private void f_Formulaire_Agencer()
        {
            txt_Modification.Text = _Action.Modifications;
        }

        /// <summary>
        /// Hides the window instead of closing it, so the instance stays usable for a later
        /// Formulaire_Configurer call.
        /// </summary>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.Hide();
        }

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
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_Detail_Modification));
            this.btn_Fermer = new Button();
            this.txt_Modification = new RichTextBox();
            this.lbl_Titre = new Label();
            this.SuspendLayout();
            //
            // btn_Fermer
            //
            this.btn_Fermer.Location = new Point(641, 412);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new Size(75, 23);
            this.btn_Fermer.TabIndex = 0;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new EventHandler(this.btn_Fermer_Click);
            //
            // txt_Modification
            //
            this.txt_Modification.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.txt_Modification.Location = new Point(12, 38);
            this.txt_Modification.Name = "txt_Modification";
            this.txt_Modification.Size = new Size(704, 368);
            this.txt_Modification.TabIndex = 1;
            this.txt_Modification.Text = "";
            //
            // lbl_Titre
            //
            this.lbl_Titre.AutoSize = true;
            this.lbl_Titre.Location = new Point(12, 20);
            this.lbl_Titre.Name = "lbl_Titre";
            this.lbl_Titre.Size = new Size(75, 13);
            this.lbl_Titre.TabIndex = 2;
            this.lbl_Titre.Text = "Modifications :";
            //
            // frm_Detail_Modification
            //
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(728, 447);
            this.Controls.Add(this.lbl_Titre);
            this.Controls.Add(this.txt_Modification);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.Name = "frm_Detail_Modification";
            this.Text = "Détail de modification";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
