/*
 * Shows a data source column in a dialog: its label, its order and its standard origin type, all
 * read-only, plus a list to choose the type its values should take. The constructor builds the
 * controls, fills the list with TypeCode items from claTypeDonnees, then preselects the column's
 * current override, or its standard type when there is none. Only OK calls Mise_A_Jour, which
 * writes the choice into the column's Data_Type_Code. The caller reads DialogResult to tell OK
 * from cancel.
 */
using System;

using System.Windows.Forms;

namespace WelvoMex
{
    public class frm_Colonne : Form
    {
        /// <summary>
        /// Only Colonne_Afficher reads this, and it runs in the constructor, so setting it
        /// afterwards does not change the shown order.
        /// </summary>
        public AppConnect.Sources.claSource Source { set { this._Source = value; } }

        #region "Déclaration Variables"

        /// <summary>
        /// The column being edited. Mise_A_Jour writes into it. When it is null the fields stay
        /// empty and OK changes nothing.
        /// </summary>
        AppConnect.Sources.Colonne _Colonne;
        /// <summary>
        /// Used only to add the converted order text beside the numeric order. When it is null only
        /// the number is shown.
        /// </summary>
        AppConnect.Sources.claSource _Source;

        private System.ComponentModel.IContainer components = null;

        #endregion

        #region "Constructor"

        public frm_Colonne()
        {
            InitializeComponent();

            // The list must be filled here, because the other constructor chains to this one and
            // then selects from it.
            Type_Remplir();
        }

        /// <summary>
        /// The chained parameterless constructor has already built and filled the list, so
        /// Colonne_Afficher can select items at once.
        /// </summary>
        public frm_Colonne(AppConnect.Sources.Colonne p_Colonne, AppConnect.Sources.claSource p_Source = null) : this()
        {
            this._Source = p_Source;
            this._Colonne = p_Colonne;

            Colonne_Afficher();
        }

        #endregion

        #region "Methods"

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void Type_Remplir()
        {
            // These name the cboItem members the combo uses for its display text and its value.
            this.cbo_Val_Type.DisplayMember = "Affichage";
            this.cbo_Val_Type.ValueMember = "Valeur";

            WelvoMex.Classes.claTypeDonnees TDonnees = new WelvoMex.Classes.claTypeDonnees();

            // Items appear in the order TDonnees enumerates its keys. That order sets the index
            // both selection loops find.
            foreach (TypeCode oTypeCode in TDonnees.Keys)
            {
                // Valeur holds a TypeCode, which the selection loops and Mise_A_Jour cast back.
                cboItem oCbo = new cboItem(TDonnees[oTypeCode], oTypeCode);
                this.cbo_Val_Type.Items.Add(oCbo);
            }
        }

        private void Colonne_Afficher()
        {
            //Pré-remplit les champs si une colonne est passée en paramètre
            if (this._Colonne != null)
            {
                this.txt_Type.Text = _Colonne.Colonne_Type.ToString();
                this.txt_Libelle.Text = _Colonne.Libelle;

                this.txt_Order.Text = _Colonne.Order.ToString();

                // With Order 3 and a source, the box reads "3 (" followed by the source's text for
                // 3 and ")".
                if (this._Source != null) {
                    this.txt_Order.Text += " (" + this._Source.Converti_OrdreToString(_Colonne.Order) + ")";
                }

                // This is the standard type of the raw data type. It is shown as the origin and
                // used as the fallback selection.
                TypeCode t = Type.GetTypeCode(_Colonne.Data_Type);
                // The raw code is mapped to its standard code, so several raw types can share one
                // label and one list entry.
                t = WelvoMex.Classes.claTypeDonnees.getTypeStandard(t);

                this.txt_Origine.Text = WelvoMex.Classes.claTypeDonnees.getLibelleStandard(t);
                
                //Positionne le type de la donnée dans la combo box selon le type de la colonne passée en paramètre
                int Index;
                // The loop stops at the first item whose TypeCode equals the stored override.
                for (Index = 0; Index < this.cbo_Val_Type.Items.Count; Index++)
                {
                    cboItem oItem = (cboItem)this.cbo_Val_Type.Items[Index];
                    
                    // Data_Type_Code is the chosen override. If no item matches it, nothing is
                    // selected.
                    if ((TypeCode)oItem.Valeur == _Colonne.Data_Type_Code)
                    {
                        this.cbo_Val_Type.SelectedIndex = Index;
                        break;
                    }
                }

                //Si la source sélectionnée a des colonnes de type "Empty" (ce qui peut arriver), on 
                //cherche le type standard pour remplir la zone
                if (_Colonne.Data_Type_Code == TypeCode.Empty)
                {
                    // If the list holds an Empty item, the first loop selected it. This loop then
                    // replaces that selection with the standard type when the list contains that
                    // type.
                    for (Index = 0; Index < this.cbo_Val_Type.Items.Count; Index++)
                    {
                        cboItem oItem = (cboItem)this.cbo_Val_Type.Items[Index];

                        if ((TypeCode)oItem.Valeur == t)
                        {
                            this.cbo_Val_Type.SelectedIndex = Index;
                            // Setting the index to Count + 1 ends the loop after the first match.
                            Index = this.cbo_Val_Type.Items.Count + 1;
                        }
                    }
                }
            }
        }

        private void Mise_A_Jour()
        {
            // With no column, or no item selected, the column is left as it is.
            if (_Colonne == null || this.cbo_Val_Type.SelectedItem == null) return;
            // The cast relies on every item being a cboItem holding a TypeCode, as Type_Remplir
            // adds them.
            TypeCode value = (TypeCode)((cboItem)this.cbo_Val_Type.SelectedItem).Valeur;

            TypeCode typeStd = Type.GetTypeCode(this._Colonne.Data_Type);

            // The choice is compared with the raw type code, not the standard one shown. Picking
            // the column's own type stores Empty, meaning no override. For an Int32 column,
            // choosing Int32 stores Empty and choosing String stores String.
            if (typeStd != value)
            {
                this._Colonne.Data_Type_Code = value;
            }
            else
            {
                this._Colonne.Data_Type_Code = TypeCode.Empty;
            }
        }

        #endregion

        #region "Events"

        /// <summary>
        /// Evènement Clic du bouton Annuler
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Evènement Clic du bouton OK
        /// </summary>
        private void btn_OK_Click(object sender, EventArgs e)
        {
            // The update runs before OK is set so the caller reads the new type. Annuler and
            // Escape leave _Colonne unchanged.
            Mise_A_Jour();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Evènement clic d'une touche clavier
        /// </summary>
        private void Form_Fiche_Import_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set in InitializeComponent, so Escape reaches the form even while a
            // child control has focus.
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// Evènement saisie de texte
        /// </summary>
        private void Form_Fiche_Import_KeyPress(object sender, KeyPressEventArgs e)
        {
        }
        #endregion

        #region "Designer"

        private System.Windows.Forms.Button btn_Annuler;
        private System.Windows.Forms.Button btn_OK;
        private CalreVo.Controls.VSTextBox txt_Type;
        private CalreVo.Controls.VSTextBox txt_Libelle;
        private CalreVo.Controls.VSTextBox txt_Order;
        private CalreVo.Controls.VSComboBox cbo_Val_Type;
        private CalreVo.Controls.VSTextBox txt_Origine;

        /// <summary>
        /// txt_Type is hidden and sits at the same spot as txt_Origine, so only the origin type is
        /// visible there. Both buttons have CausesValidation off, so clicking them triggers no
        /// validation.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.btn_OK = new System.Windows.Forms.Button();
            this.txt_Type = new CalreVo.Controls.VSTextBox();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.txt_Order = new CalreVo.Controls.VSTextBox();
            this.cbo_Val_Type = new CalreVo.Controls.VSComboBox();
            this.txt_Origine = new CalreVo.Controls.VSTextBox();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Annuler.CausesValidation = false;
            this.btn_Annuler.Location = new System.Drawing.Point(325, 117);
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
            this.btn_OK.CausesValidation = false;
            this.btn_OK.Location = new System.Drawing.Point(244, 117);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 1;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
            // 
            // txt_Type
            // 
            this.txt_Type.Autoscaling = true;
            this.txt_Type.BoxWidth = 200;
            this.txt_Type.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Type.LabelText = "Type";
            this.txt_Type.Location = new System.Drawing.Point(12, 64);
            this.txt_Type.Name = "txt_Type";
            this.txt_Type.ReadOnly = true;
            this.txt_Type.ShowTooltipOnText = true;
            this.txt_Type.Size = new System.Drawing.Size(388, 20);
            this.txt_Type.TabIndex = 2;
            this.txt_Type.ToolTipLButton = "";
            this.txt_Type.ToolTipRButton = "";
            this.txt_Type.ToolTipRButton2 = "";
            this.txt_Type.Visible = false;
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxWidth = 200;
            this.txt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Libelle.LabelText = "Libellé";
            this.txt_Libelle.Location = new System.Drawing.Point(12, 12);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ReadOnly = true;
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new System.Drawing.Size(388, 20);
            this.txt_Libelle.TabIndex = 4;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // txt_Order
            // 
            this.txt_Order.Autoscaling = true;
            this.txt_Order.BoxWidth = 200;
            this.txt_Order.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Order.LabelText = "Ordre";
            this.txt_Order.Location = new System.Drawing.Point(12, 38);
            this.txt_Order.Name = "txt_Order";
            this.txt_Order.ReadOnly = true;
            this.txt_Order.ShowTooltipOnText = true;
            this.txt_Order.Size = new System.Drawing.Size(388, 20);
            this.txt_Order.TabIndex = 5;
            this.txt_Order.ToolTipLButton = "";
            this.txt_Order.ToolTipRButton = "";
            this.txt_Order.ToolTipRButton2 = "";
            // 
            // cbo_Val_Type
            // 
            this.cbo_Val_Type.BoxWidth = 200;
            this.cbo_Val_Type.DropDownHeight = 106;
            this.cbo_Val_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Val_Type.DropDownWidth = 200;
            this.cbo_Val_Type.ImageList = null;
            this.cbo_Val_Type.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Val_Type.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbo_Val_Type.LabelText = "Type de valeur";
            this.cbo_Val_Type.Location = new System.Drawing.Point(12, 90);
            this.cbo_Val_Type.Name = "cbo_Val_Type";
            this.cbo_Val_Type.Size = new System.Drawing.Size(388, 21);
            this.cbo_Val_Type.TabIndex = 6;
            // 
            // txt_Origine
            // 
            this.txt_Origine.Autoscaling = true;
            this.txt_Origine.BoxWidth = 200;
            this.txt_Origine.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txt_Origine.LabelText = "Type d'origine";
            this.txt_Origine.Location = new System.Drawing.Point(12, 64);
            this.txt_Origine.Name = "txt_Origine";
            this.txt_Origine.ReadOnly = true;
            this.txt_Origine.ShowTooltipOnText = true;
            this.txt_Origine.Size = new System.Drawing.Size(388, 20);
            this.txt_Origine.TabIndex = 7;
            this.txt_Origine.ToolTipLButton = "";
            this.txt_Origine.ToolTipRButton = "";
            this.txt_Origine.ToolTipRButton2 = "";
            // 
            // frm_Colonne
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(412, 152);
            this.Controls.Add(this.txt_Origine);
            this.Controls.Add(this.cbo_Val_Type);
            this.Controls.Add(this.txt_Order);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.txt_Type);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.btn_Annuler);
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_Colonne";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Colonne";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Form_Fiche_Import_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Form_Fiche_Import_KeyPress);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
