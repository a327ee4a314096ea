/*
 * Dialog that edits a single mapping link in place: its send option (0, 1 or 2) and the relation
 * it uses. The caller builds the form and calls Formulaire_Configurer with the configuration and
 * the mapping before showing it. That call loads the three read-only source labels, checks the
 * radio button that matches Option_Envoi, and fills the relation list. OK writes the radio choice
 * and the chosen relation's label back into the same mapping object; Annuler and Escape close
 * without writing.
 */
using System;
using System.Windows.Forms;

namespace WelvoMex
{
    public class frmMappageLien : Form
    {
        /// <summary>
        /// Set only by Formulaire_Configurer, and every display and save method dereferences them,
        /// so that call must come before the form is used.
        /// </summary>
        private AppConnect.Classes.claConfiguration _p_Conf;
        private AppConnect.Sources.claMappageLien _p_Map;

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
        /// These strings match the property names of cboItem, the type of every relation item put
        /// in the list.
        /// </summary>
        public frmMappageLien()
        {
            InitializeComponent();

            cbo_Colonne.DisplayMember = "Affichage";
            cbo_Colonne.ValueMember = "Valeur";
        }

        /// <summary>
        /// Keeps references, not copies, so Relation_Sauver changes the caller's mapping. Ignorer
        /// is checked by the designer, so an Option_Envoi of 0 or an unknown value raises no
        /// CheckedChanged; calling Formulaire_Activer here still fills the help label.
        /// </summary>
        public void Formulaire_Configurer(AppConnect.Classes.claConfiguration p_Conf, AppConnect.Sources.claMappageLien p_Map)
        {
            this._p_Conf = p_Conf;
            this._p_Map = p_Map;

            Formulaire_Afficher();
            Formulaire_Activer();
        }
        
        /// <summary>
        /// Any state other than Ignorer or Interdire, including no radio checked, shows the Forcer
        /// text.
        /// </summary>
        private void Formulaire_Activer()
        {
            if (this.rbt_OO_Ignorer.Checked == true)
            {
                this.lbl_Information.Text = "Cette option ignore les envois de l'origine si aucune relation n'est spécifiée.";
            }
            else
            {
                if (this.rbt_OO_Interdire.Checked == true)
                {
                    this.lbl_Information.Text = "Cette option interdit les envois de l'origine si aucune relation n'est spécifiée.";
                }
                else
                {
                    this.lbl_Information.Text = "Cette option envoie systématiquement dans la source Destination pour toute insertion, modification ou suppression.";
                }
            }
        }

        private void Formulaire_Afficher()
        {
            this.txt_Origine.Text = this._p_Conf.Sources(this._p_Map.Numero_Source).Libelle;
            this.txt_Source.Text = this._p_Map.Source.Libelle;
            this.txt_Destination.Text = this._p_Map.Destination.Libelle;

            // Values other than 0, 1 and 2 leave the designer default, Ignorer, checked.
            switch (this._p_Map.Option_Envoi)
            {
                case 0:
                    this.rbt_OO_Ignorer.Checked = true;
                    break;

                case 1:
                    this.rbt_OO_Interdire.Checked = true;
                    break;

                case 2:
                    this.rbt_OO_Forcer.Checked = true;
                    break;

                default:
                    break;
            }

            Relation_Remplir();
        }
        
        /// <summary>
        /// If no radio is checked, Option_Envoi keeps its previous value.
        /// </summary>
        private void Relation_Sauver()
        {
            if (this.rbt_OO_Ignorer.Checked == true)
            {
                this._p_Map.Option_Envoi = 0;
            }
            else
            {
                if (this.rbt_OO_Interdire.Checked == true)
                {
                    this._p_Map.Option_Envoi = 1;
                }
                else
                {
                    if (this.rbt_OO_Forcer.Checked == true)
                    {
                        this._p_Map.Option_Envoi = 2;
                    }
                }
            }

            // The "Aucune Relation" entry is a plain string, so the cast yields null and Relation
            // is cleared, exactly as when nothing is selected.
            cboItem Item = this.cbo_Colonne.SelectedItem as cboItem;
            if (Item == null)
            {
                this._p_Map.Relation = String.Empty;
            }
            else
            {
                this._p_Map.Relation = ((AppConnect.Classes.claDataRelation)Item.Valeur).Libelle;
            }
        }
        
        /// <summary>
        /// Index 0 holds the placeholder; the next entries are relations going from the principal
        /// linked source to the mapping's source.
        /// </summary>
        private void Relation_Remplir()
        {
            int iIndex;
            
            AppConnect.Classes.claEnvironnement Env;
            AppConnect.Sources.claSource Source_O, Source_D;

            // Counts the relation items added, which equals their list index because the
            // placeholder takes index 0. For example, the third matching relation gets iIndex 3
            // and is selected at index 3 if its label equals Relation.
            iIndex = 0;

            this.cbo_Colonne.Items.Clear();
            this.cbo_Colonne.Items.Add("Aucune Relation");

            Env = _p_Conf.getEnvironnement();
            // With no environment the list keeps only the placeholder, with no selection, and
            // stays visible.
            if (Env == null)
            {
                return;
            }

            Source_O = Env.Sources(_p_Conf.getSourceLieePrincipale().Numero);
            Source_D = Env.Sources(_p_Map.Numero_Source);

            foreach (AppConnect.Classes.claDataRelation Rel in Env.Liste_Relations)
            {
                if (Rel.Source_Origine == Source_O.Numero && Rel.Source_Destination == Source_D.Numero)
                {
                    cboItem Item = new cboItem(Rel.Libelle, Rel);
                    this.cbo_Colonne.Items.Add(Item);
                    iIndex += 1;

                    // If several relations carry the saved label, the last one matched stays
                    // selected.
                    if (Rel.Libelle == this._p_Map.Relation)
                    {
                        this.cbo_Colonne.SelectedIndex = iIndex;
                    }
                }
            }

            // When relations exist but none matched, the placeholder is selected. When none exist,
            // the list is hidden with no selection, so saving empties Relation.
            if (cbo_Colonne.Items.Count > 1)
            {
                if (this.cbo_Colonne.SelectedIndex == -1)
                {
                    this.cbo_Colonne.SelectedIndex = 0;
                }
            }
            else
            {
                this.cbo_Colonne.Visible = false;
            }
        }

        #region "Events"

        /// <summary>
        ///  Evènement Clic du bouton Annuler
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            // Closes without saving, so the mapping is left untouched.
            this.Close();
        }

        /// <summary>
        /// Evènement Clic du bouton OK
        /// </summary>
        private void btn_OK_Click(object sender, EventArgs e)
        {
            // Saving comes before Close so that the mapping holds the form's choices once the
            // dialog ends.
            Relation_Sauver();
            this.Close();
        }

        /// <summary>
        /// Evènement touche clavier pressée
        /// </summary>
        private void Form_Fiche_Import_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set in InitializeComponent, so the form gets Escape before the focused
            // control does.
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// Evènement du changement du radio-bouton
        /// </summary>
        private void Rafraichir(object sender, EventArgs e)
        {
            // Handles CheckedChanged for all three radios, so it runs for both the cleared and the
            // newly checked button and ends on the final state.
            Formulaire_Activer();
        }

        #endregion

        #region "Designer"

        private System.Windows.Forms.Button btn_Annuler;
        private System.Windows.Forms.Button btn_OK;
        private CalreVo.Controls.VSTextBox txt_Origine;
        private CalreVo.Controls.VSTextBox txt_Source;
        private CalreVo.Controls.VSCheckBox chk_Option;
        private CalreVo.Controls.VSTextBox txt_Destination;
        private CalreVo.Controls.VSComboBox cbo_Colonne;
        private System.Windows.Forms.GroupBox grp_Option_Envoi;
        private System.Windows.Forms.RadioButton rbt_OO_Forcer;
        private System.Windows.Forms.RadioButton rbt_OO_Interdire;
        private System.Windows.Forms.RadioButton rbt_OO_Ignorer;
        private System.Windows.Forms.GroupBox grp_Information;
        private System.Windows.Forms.Label lbl_Information;

        /// <summary>
        /// The three radios sit together in grp_Option_Envoi, so checking one clears the others.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.btn_OK = new System.Windows.Forms.Button();
            this.txt_Origine = new CalreVo.Controls.VSTextBox();
            this.txt_Source = new CalreVo.Controls.VSTextBox();
            this.chk_Option = new CalreVo.Controls.VSCheckBox();
            this.txt_Destination = new CalreVo.Controls.VSTextBox();
            this.cbo_Colonne = new CalreVo.Controls.VSComboBox();
            this.grp_Option_Envoi = new System.Windows.Forms.GroupBox();
            this.rbt_OO_Forcer = new System.Windows.Forms.RadioButton();
            this.rbt_OO_Interdire = new System.Windows.Forms.RadioButton();
            this.rbt_OO_Ignorer = new System.Windows.Forms.RadioButton();
            this.grp_Information = new System.Windows.Forms.GroupBox();
            this.lbl_Information = new System.Windows.Forms.Label();
            this.grp_Option_Envoi.SuspendLayout();
            this.grp_Information.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Annuler.Location = new System.Drawing.Point(415, 288);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 0;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
            // 
            // btn_OK
            // 
            this.btn_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_OK.Location = new System.Drawing.Point(334, 288);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 1;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
            // 
            // txt_Origine
            // 
            this.txt_Origine.Autoscaling = true;
            this.txt_Origine.BoxWidth = 250;
            this.txt_Origine.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Origine.LabelText = "Origine";
            this.txt_Origine.Location = new System.Drawing.Point(12, 12);
            this.txt_Origine.Name = "txt_Origine";
            this.txt_Origine.ReadOnly = true;
            this.txt_Origine.ShowTooltipOnText = true;
            this.txt_Origine.Size = new System.Drawing.Size(478, 20);
            this.txt_Origine.TabIndex = 2;
            this.txt_Origine.ToolTipLButton = "";
            this.txt_Origine.ToolTipRButton = "";
            this.txt_Origine.ToolTipRButton2 = "";
            // 
            // txt_Source
            // 
            this.txt_Source.Autoscaling = true;
            this.txt_Source.BoxWidth = 250;
            this.txt_Source.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Source.LabelText = "Source";
            this.txt_Source.Location = new System.Drawing.Point(12, 38);
            this.txt_Source.Name = "txt_Source";
            this.txt_Source.ReadOnly = true;
            this.txt_Source.ShowTooltipOnText = true;
            this.txt_Source.Size = new System.Drawing.Size(478, 20);
            this.txt_Source.TabIndex = 3;
            this.txt_Source.ToolTipLButton = "";
            this.txt_Source.ToolTipRButton = "";
            this.txt_Source.ToolTipRButton2 = "";
            // 
            // chk_Option
            // 
            this.chk_Option.Check_FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.chk_Option.Check_Position = System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Option.ImageList = null;
            this.chk_Option.LabelAutoSize = false;
            this.chk_Option.LabelText = "Option";
            this.chk_Option.Location = new System.Drawing.Point(211, 120);
            this.chk_Option.Name = "chk_Option";
            this.chk_Option.Size = new System.Drawing.Size(222, 20);
            this.chk_Option.TabIndex = 4;
            // 
            // txt_Destination
            // 
            this.txt_Destination.Autoscaling = true;
            this.txt_Destination.BoxWidth = 250;
            this.txt_Destination.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Destination.LabelText = "Destination";
            this.txt_Destination.Location = new System.Drawing.Point(12, 64);
            this.txt_Destination.Name = "txt_Destination";
            this.txt_Destination.ReadOnly = true;
            this.txt_Destination.ShowTooltipOnText = true;
            this.txt_Destination.Size = new System.Drawing.Size(478, 20);
            this.txt_Destination.TabIndex = 5;
            this.txt_Destination.ToolTipLButton = "";
            this.txt_Destination.ToolTipRButton = "";
            this.txt_Destination.ToolTipRButton2 = "";
            // 
            // cbo_Colonne
            // 
            this.cbo_Colonne.BoxWidth = 220;
            this.cbo_Colonne.DropDownHeight = 106;
            this.cbo_Colonne.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Colonne.DropDownWidth = 220;
            this.cbo_Colonne.ImageList = null;
            this.cbo_Colonne.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Colonne.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbo_Colonne.LabelText = "Relation";
            this.cbo_Colonne.Location = new System.Drawing.Point(12, 90);
            this.cbo_Colonne.Name = "cbo_Colonne";
            this.cbo_Colonne.Size = new System.Drawing.Size(421, 20);
            this.cbo_Colonne.TabIndex = 6;
            // 
            // grp_Option_Envoi
            // 
            this.grp_Option_Envoi.Controls.Add(this.rbt_OO_Forcer);
            this.grp_Option_Envoi.Controls.Add(this.rbt_OO_Interdire);
            this.grp_Option_Envoi.Controls.Add(this.rbt_OO_Ignorer);
            this.grp_Option_Envoi.Location = new System.Drawing.Point(5, 90);
            this.grp_Option_Envoi.Name = "grp_Option_Envoi";
            this.grp_Option_Envoi.Size = new System.Drawing.Size(485, 93);
            this.grp_Option_Envoi.TabIndex = 7;
            this.grp_Option_Envoi.TabStop = false;
            this.grp_Option_Envoi.Text = "Option d'envoi";
            // 
            // rbt_OO_Forcer
            // 
            this.rbt_OO_Forcer.AutoSize = true;
            this.rbt_OO_Forcer.Location = new System.Drawing.Point(7, 65);
            this.rbt_OO_Forcer.Name = "rbt_OO_Forcer";
            this.rbt_OO_Forcer.Size = new System.Drawing.Size(166, 17);
            this.rbt_OO_Forcer.TabIndex = 2;
            this.rbt_OO_Forcer.Text = "Forcer l'envoi";
            this.rbt_OO_Forcer.UseVisualStyleBackColor = true;
            this.rbt_OO_Forcer.CheckedChanged += new System.EventHandler(this.Rafraichir);
            // 
            // rbt_OO_Interdire
            // 
            this.rbt_OO_Interdire.AutoSize = true;
            this.rbt_OO_Interdire.Location = new System.Drawing.Point(7, 42);
            this.rbt_OO_Interdire.Name = "rbt_OO_Interdire";
            this.rbt_OO_Interdire.Size = new System.Drawing.Size(116, 17);
            this.rbt_OO_Interdire.TabIndex = 1;
            this.rbt_OO_Interdire.Text = "Interdire l'envoi";
            this.rbt_OO_Interdire.UseVisualStyleBackColor = true;
            this.rbt_OO_Interdire.CheckedChanged += new System.EventHandler(this.Rafraichir);
            // 
            // rbt_OO_Ignorer
            // 
            this.rbt_OO_Ignorer.AutoSize = true;
            this.rbt_OO_Ignorer.Checked = true;
            this.rbt_OO_Ignorer.Location = new System.Drawing.Point(7, 19);
            this.rbt_OO_Ignorer.Name = "rbt_OO_Ignorer";
            this.rbt_OO_Ignorer.Size = new System.Drawing.Size(123, 17);
            this.rbt_OO_Ignorer.TabIndex = 0;
            this.rbt_OO_Ignorer.TabStop = true;
            this.rbt_OO_Ignorer.Text = "Ignorer l'envoi";
            this.rbt_OO_Ignorer.UseVisualStyleBackColor = true;
            this.rbt_OO_Ignorer.CheckedChanged += new System.EventHandler(this.Rafraichir);
            // 
            // grp_Information
            // 
            this.grp_Information.Controls.Add(this.lbl_Information);
            this.grp_Information.Location = new System.Drawing.Point(10, 192);
            this.grp_Information.Name = "grp_Information";
            this.grp_Information.Size = new System.Drawing.Size(479, 87);
            this.grp_Information.TabIndex = 8;
            this.grp_Information.TabStop = false;
            // 
            // lbl_Information
            // 
            this.lbl_Information.Location = new System.Drawing.Point(6, 16);
            this.lbl_Information.Name = "lbl_Information";
            this.lbl_Information.Size = new System.Drawing.Size(467, 68);
            this.lbl_Information.TabIndex = 0;
            this.lbl_Information.Text = "";
            // 
            // frmMappageLien
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(503, 323);
            this.Controls.Add(this.grp_Information);
            this.Controls.Add(this.grp_Option_Envoi);
            this.Controls.Add(this.cbo_Colonne);
            this.Controls.Add(this.txt_Destination);
            this.Controls.Add(this.chk_Option);
            this.Controls.Add(this.txt_Source);
            this.Controls.Add(this.txt_Origine);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.btn_Annuler);
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(462, 230);
            this.Name = "frmMappageLien";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Mappage Lien";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Form_Fiche_Import_KeyDown);
            this.grp_Option_Envoi.ResumeLayout(false);
            this.grp_Option_Envoi.PerformLayout();
            this.grp_Information.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
