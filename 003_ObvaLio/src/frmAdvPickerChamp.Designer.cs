using ObvaLio;

namespace ObvaLio
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmAdvPickerChamp : global::System.Windows.Forms.Form
    {

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.btn_OK = new global::System.Windows.Forms.Button();
            this.btn_OK.Click += new global::System.EventHandler(btn_OK_Click);
            this.pan_bas = new global::System.Windows.Forms.Panel();
            this.btn_Annuler = new global::System.Windows.Forms.Button();
            this.btn_Annuler.Click += new global::System.EventHandler(btn_Annuler_Click);
            this.btn_Ajouter = new global::System.Windows.Forms.Button();
            this.pan_Form = new global::System.Windows.Forms.Panel();
            this.tvw_Liste = new global::System.Windows.Forms.TreeView();
            this.tvw_Liste.AfterCheck += new global::System.Windows.Forms.TreeViewEventHandler(this.tvw_Liste_AfterCheck);
            this.tvw_Liste.AfterSelect += new global::System.Windows.Forms.TreeViewEventHandler(this.tvw_Liste_AfterSelect);
            this.Panel1 = new global::System.Windows.Forms.Panel();
            this.lbl_Titre = new global::System.Windows.Forms.Label();
            this.pan_bas.SuspendLayout();
            this.pan_Form.SuspendLayout();
            this.Panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_OK
            // 
            this.btn_OK.Anchor = (global::System.Windows.Forms.AnchorStyles)(global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Right);
            this.btn_OK.BackColor = global::System.Drawing.SystemColors.Control;
            this.btn_OK.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.btn_OK.FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.btn_OK.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            this.btn_OK.ForeColor = global::System.Drawing.SystemColors.ControlText;
            this.btn_OK.Location = new global::System.Drawing.Point(183, 6);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new global::System.Drawing.Size(118, 23);
            this.btn_OK.TabIndex = 1;
            this.btn_OK.Text = "Finir la sélection";
            this.btn_OK.UseVisualStyleBackColor = false;
            // 
            // pan_bas
            // 
            this.pan_bas.BackColor = global::System.Drawing.Color.PaleGoldenrod;
            this.pan_bas.Controls.Add(this.btn_Annuler);
            this.pan_bas.Controls.Add(this.btn_Ajouter);
            this.pan_bas.Controls.Add(this.btn_OK);
            this.pan_bas.Dock = global::System.Windows.Forms.DockStyle.Bottom;
            this.pan_bas.Location = new global::System.Drawing.Point(0, 322);
            this.pan_bas.Name = "pan_bas";
            this.pan_bas.Size = new global::System.Drawing.Size(435, 32);
            this.pan_bas.TabIndex = 29;
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = (global::System.Windows.Forms.AnchorStyles)(global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Right);
            this.btn_Annuler.BackColor = global::System.Drawing.SystemColors.Control;
            this.btn_Annuler.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.btn_Annuler.FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.btn_Annuler.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            this.btn_Annuler.ForeColor = global::System.Drawing.SystemColors.ControlText;
            this.btn_Annuler.Location = new global::System.Drawing.Point(307, 6);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new global::System.Drawing.Size(117, 23);
            this.btn_Annuler.TabIndex = 2;
            this.btn_Annuler.Text = "Fermer";
            this.btn_Annuler.UseVisualStyleBackColor = false;
            // 
            // btn_Ajouter
            // 
            this.btn_Ajouter.Anchor = (global::System.Windows.Forms.AnchorStyles)(global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Right);
            this.btn_Ajouter.BackColor = global::System.Drawing.SystemColors.Control;
            this.btn_Ajouter.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.btn_Ajouter.FlatStyle = global::System.Windows.Forms.FlatStyle.System;
            this.btn_Ajouter.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            this.btn_Ajouter.ForeColor = global::System.Drawing.SystemColors.ControlText;
            this.btn_Ajouter.Location = new global::System.Drawing.Point(57, 6);
            this.btn_Ajouter.Name = "btn_Ajouter";
            this.btn_Ajouter.Size = new global::System.Drawing.Size(120, 23);
            this.btn_Ajouter.TabIndex = 0;
            this.btn_Ajouter.Text = "Ajouter à la sélection";
            this.btn_Ajouter.UseVisualStyleBackColor = false;
            this.btn_Ajouter.Visible = false;
            // 
            // pan_Form
            // 
            this.pan_Form.BackColor = global::System.Drawing.Color.Bisque;
            this.pan_Form.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            this.pan_Form.Controls.Add(this.tvw_Liste);
            this.pan_Form.Controls.Add(this.Panel1);
            this.pan_Form.Controls.Add(this.pan_bas);
            this.pan_Form.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.pan_Form.Location = new global::System.Drawing.Point(0, 0);
            this.pan_Form.Name = "pan_Form";
            this.pan_Form.Size = new global::System.Drawing.Size(437, 356);
            this.pan_Form.TabIndex = 30;
            // 
            // tvw_Liste
            // 
            this.tvw_Liste.BackColor = global::System.Drawing.Color.LemonChiffon;
            this.tvw_Liste.BorderStyle = global::System.Windows.Forms.BorderStyle.None;
            this.tvw_Liste.CheckBoxes = true;
            this.tvw_Liste.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.tvw_Liste.Location = new global::System.Drawing.Point(0, 27);
            this.tvw_Liste.Name = "tvw_Liste";
            this.tvw_Liste.Size = new global::System.Drawing.Size(435, 295);
            this.tvw_Liste.TabIndex = 0;
            // 
            // Panel1
            // 
            this.Panel1.BackColor = global::System.Drawing.Color.PaleGoldenrod;
            this.Panel1.Controls.Add(this.lbl_Titre);
            this.Panel1.Dock = global::System.Windows.Forms.DockStyle.Top;
            this.Panel1.Location = new global::System.Drawing.Point(0, 0);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new global::System.Drawing.Size(435, 27);
            this.Panel1.TabIndex = 32;
            // 
            // lbl_Titre
            // 
            this.lbl_Titre.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.lbl_Titre.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25f, global::System.Drawing.FontStyle.Bold, global::System.Drawing.GraphicsUnit.Point, 0);
            this.lbl_Titre.Location = new global::System.Drawing.Point(0, 0);
            this.lbl_Titre.Name = "lbl_Titre";
            this.lbl_Titre.Size = new global::System.Drawing.Size(435, 27);
            this.lbl_Titre.TabIndex = 0;
            this.lbl_Titre.Text = "Titre";
            this.lbl_Titre.TextAlign = global::System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // frmAdvPickerChamp
            // 
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new global::System.Drawing.Size(437, 356);
            this.Controls.Add(this.pan_Form);
            this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.None;
            this.KeyPreview = true;
            this.Name = "frmAdvPickerChamp";
            this.ShowInTaskbar = false;
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "frmPickerChamp";
            this.pan_bas.ResumeLayout(false);
            this.pan_Form.ResumeLayout(false);
            this.Panel1.ResumeLayout(false);
            this.Activated += new global::System.EventHandler(this.frmPickerChamp_Activated);
            this.ResumeLayout(false);
        }

        internal global::System.Windows.Forms.Button btn_OK;
        internal global::System.Windows.Forms.Panel pan_bas;
        internal global::System.Windows.Forms.Panel pan_Form;
        internal global::System.Windows.Forms.Button btn_Annuler;
        internal global::System.Windows.Forms.Button btn_Ajouter;
        internal global::System.Windows.Forms.TreeView tvw_Liste;
        internal global::System.Windows.Forms.Panel Panel1;
        internal global::System.Windows.Forms.Label lbl_Titre;

        public claCollectionColonnes Collection_Colonnes
        {
            get
            {
                return _tabColonnes;
            }

            set
            {
                _tabColonnes = value;
            }
        }
    }
}
