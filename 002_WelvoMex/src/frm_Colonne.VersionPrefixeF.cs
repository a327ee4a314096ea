/*
 * Dialog that edits the output data type of one column. Constructing it with a column fills the
 * combo from claTypeDonnees, then shows the column's label, order and detected source type. It
 * preselects the stored output type or, when that is Empty, the standard source type. On OK,
 * Data_Type_Code receives the chosen type only when it differs from the type code of the column's
 * Data_Type; otherwise it receives Empty.
 */
using System;
using System.Windows.Forms;
using WelvoMex.Classes;
using AppConnect.Sources;
using AppConnect.Classes;
using CalreVo.Controls;
using System.Linq;

namespace WelvoMex
{
    public partial class frm_Colonne : Form
    {
        private Colonne _oColonne;
        private claSource _oSource;

        /// <summary>
        /// Read only by f_Positionne_Donnees_Formulaire, which runs in the constructor, so setting
        /// it afterwards does not change the order text.
        /// </summary>
        public claSource Source { set { this._oSource = value; } }

        //Obligatoire pour le désigner
        public frm_Colonne()
        {
            // The combo has to be filled here, because the other constructor chains to this one
            // and then selects an index in it.
            InitializeComponent();

            this.f_Charger_ComboBox();
        }

        /// <summary>
        /// p_Source is optional; without it, the order is shown without its converted form.
        /// </summary>
        public frm_Colonne(Colonne p_Colonne, claSource p_Source = null) : this()
        {
            this._oSource = p_Source;
            this._oColonne = p_Colonne;
            

           this.f_Positionne_Donnees_Formulaire();
        }

        private void f_Charger_ComboBox()
        {
            cboItem oItem;

            cbo_Type_Donnee_Sortie.DisplayMember = cboItem.DisplayMember;
            cbo_Type_Donnee_Sortie.ValueMember = cboItem.ValueMember;

            claTypeDonnees oTypeDonnees = new claTypeDonnees();

            //Lister les type de données supporté
            foreach (TypeCode code in oTypeDonnees.Keys)
            {
                // The TypeCode is stored boxed as object; the code below unboxes it with a
                // (TypeCode) cast.
                oItem = new cboItem(oTypeDonnees[code], code);

                cbo_Type_Donnee_Sortie.Items.Add(oItem);
            }
        }


        private void f_Positionne_Donnees_Formulaire()
        {
            // Without a column, the combo stays filled but nothing is selected.
            if (this._oColonne == null) return;

            cboItem oItem;
            TypeCode OType_Code;

            

            this.txt_ColonneType.Text = this._oColonne.Colonne_Type.ToString();
            this.txt_Libelle.Text = this._oColonne.Libelle;
            this.txt_Ordre.Text = this._oColonne.Order.ToString();

            // Appends the source's conversion of the order in parentheses after the number.
            if (this._oSource != null)
                this.txt_Ordre.Text = this.txt_Ordre.Text + " ( " + this._oSource.Converti_OrdreToString(_oColonne.Order) + " ) ";



            OType_Code = System.Type.GetTypeCode(this._oColonne.Data_Type);
            // For example, a float column gives Single, which becomes Double for both the label
            // and the default choice.
            OType_Code = claTypeDonnees.getTypeStandard(OType_Code);


            this.txt_Type_Donnee_Entree.Text = claTypeDonnees.getLibelleStandard(OType_Code);


            //Chercher dans la combobox la bonne valeur
            for (int x = 0; x < cbo_Type_Donnee_Sortie.Items.Count; x++)
            {
                oItem = (cboItem)cbo_Type_Donnee_Sortie.Items[x];

                if ((TypeCode)oItem.Valeur == this._oColonne.Data_Type_Code)
                {
                    cbo_Type_Donnee_Sortie.SelectedIndex = x;

                    //On a finis
                    break;
                }
            }


            //On choisi le type standard comme type de donnée de sortie
            if (_oColonne.Data_Type_Code == TypeCode.Empty)
            {
                // For example, with a float column and a stored Empty, Double is selected. An
                // Int32 column has no matching item, so the Empty entry stays selected.
                for (int x = 0; x < cbo_Type_Donnee_Sortie.Items.Count; x++)
                {
                    oItem = (cboItem)cbo_Type_Donnee_Sortie.Items[x];

                    if ((TypeCode)oItem.Valeur == OType_Code)
                    {
                        cbo_Type_Donnee_Sortie.SelectedIndex = x;

                        //On a finis
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Nothing is saved if no column was given or no item is selected.
        /// </summary>
        private void f_Positionne_Donnees_Enregistrement()
        {
            TypeCode OType_Sortie ;
            TypeCode OType_Entree;
           
            // With no column, or no item selected, the column is left as it is.
            if (_oColonne == null || cbo_Type_Donnee_Sortie.SelectedItem == null) return;
            OType_Sortie = (TypeCode)((cboItem)cbo_Type_Donnee_Sortie.SelectedItem).Valeur;

            OType_Entree = System.Type.GetTypeCode(this._oColonne.Data_Type);



            // Compares against the raw type code, not the standard one. A float column saved with
            // Double selected gets Double, because Double differs from Single. A double column
            // with Double selected gets Empty.
            if (OType_Sortie != OType_Entree)
            {
                this._oColonne.Data_Type_Code = OType_Sortie;                
            }
            else
            {
                this._oColonne.Data_Type_Code = TypeCode.Empty;
            }
           
        }

        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Saves first, so the caller sees the updated column once DialogResult is OK.
        /// </summary>
        private void btn_OK_Click(object sender, EventArgs e)
        {           
            f_Positionne_Donnees_Enregistrement();

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        #region "evenement du formulaire"

        /// <summary>
        /// Escape behaves like Annuler and leaves the column unchanged.
        /// </summary>
        private void frm_Colonne_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }


        }

        private void frm_Colonne_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        #endregion
    }
}
