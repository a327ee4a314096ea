/*
 * Dialog that edits one mapping link: its source, source column and destination are shown
 * read-only, while the send option and the relation can be changed. After construction, the caller
 * must call Formulaire_Configurer, which stores the configuration and the mapping, fills the
 * controls and shows the explanation for the checked option. OK writes the option (0, 1 or 2) and
 * the chosen relation's Libelle back into the mapping, then closes. Annuler and Escape close
 * without touching it.
 */
using System;
using System.Windows.Forms;
using AppConnect.Classes;
using AppConnect.Sources;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frmMappageLien : Form
    {
        /// <summary>
        /// Both fields are set only by Formulaire_Configurer and are read by every load and save
        /// method, so they must be set before anything else runs.
        /// </summary>
        private claConfiguration _oConf;
        private claMappageLien _oMapLien;

        //Doit se déclancher avant load comme cela le code peut se placer ailleurs que sur le load
        public frmMappageLien()
        {
            InitializeComponent();

            // Bound here so the cboItem entries added later show their Affichage text.
            cbo_Relation.DisplayMember = cboItem.DisplayMember;
            cbo_Relation.ValueMember = cboItem.ValueMember;
        }

        /// <summary>
        /// The explicit f_Affiche_Detail call is needed. When Option_Envoi is 0, the radio that is
        /// already checked stays checked, so no CheckedChanged fires and the label would otherwise
        /// keep its designer text.
        /// </summary>
        public void Formulaire_Configurer(claConfiguration p_Conf, claMappageLien p_Map)
        {
            _oConf = p_Conf;
            _oMapLien = p_Map;

            f_Charger_Donnees();

            f_Affiche_Detail();
        }

        private void f_Affiche_Detail()
        {
            if (rdo_Analyse_Comparative.Checked)
            {
                lbl_Detail.Text = "Analyse comparative :\r\nA chaque changement de la valeur, une ligne d'import est générée avec la nouvelle valeur";
            }
            else if (rdo_Systematique.Checked)
            {
                lbl_Detail.Text = "Envoi systématique:\r\nSi une ligne d'import est générée, alors la valeur est systématiquement mise à jour également.\r\nDans le cas d'un ajout les anciennes tâches ne sont pas mise à jour.";
            }
            else
            {
                lbl_Detail.Text = "Envoi en création uniquement:\r\nSi une ligne d'import est générée, la valeur ne sera mise à jour que dans le cas d'une création.\r\nDans le cas d'un ajout les anciennes tâches ne sont pas mise à jour.";
            }
            
        }

        private void f_Charger_Donnees()
        {
            txt_Source.Text = _oConf.Sources(_oMapLien.Numero_Source).Libelle;
            txt_ColonneSource.Text = _oMapLien.Source.Libelle;
            txt_ColonneDestination.Text = _oMapLien.Destination.Libelle;

            // Any value other than 0, 1 or 2 leaves the radio state unchanged.
            switch (_oMapLien.Option_Envoi )
            {
                case 0:
                    rdo_Analyse_Comparative.Checked = true;
                    break;
                case 1:
                    rdo_Systematique.Checked = true;
                    break;
                case 2:
                    rdo_En_Creation.Checked = true;
                    break;
            }


            f_Charger_Relations();

        }

        /// <summary>
        /// If no radio is checked, Option_Envoi keeps its value. Choosing "&lt; Aucune &gt;" (a
        /// plain string, not a cboItem) stores an empty relation.
        /// </summary>
        private void f_Enregistre_Donnee()
        {
            if (rdo_Analyse_Comparative.Checked) _oMapLien.Option_Envoi = 0;
            else if (rdo_Systematique.Checked) _oMapLien.Option_Envoi = 1;
            else if (rdo_En_Creation.Checked) _oMapLien.Option_Envoi = 2;


            if (cbo_Relation.SelectedItem is cboItem)
                _oMapLien.Relation = ((claDataRelation)((cboItem)cbo_Relation.SelectedItem).Valeur).Libelle;
            else
                _oMapLien.Relation = string.Empty;
        }

        /// <summary>
        /// Index 0 always holds "&lt; Aucune &gt;". After it come the environment's relations that
        /// run from the main linked source to this mapping's source. x counts the items added, so
        /// it equals the index of the item just added; the second matching relation, for example,
        /// sits at index 2.
        /// </summary>
        private void f_Charger_Relations()
        {
            claEnvironnement oEnv = null;
            claSource oDe = null;
            claSource oVers = null;
            int x = 0;

            cbo_Relation.Items.Clear();
            cbo_Relation.Items.Add("< Aucune >");

            oEnv = _oConf.getEnvironnement();

            // With no environment, only the placeholder remains and nothing is selected.
            if (oEnv == null) return;



            oDe = oEnv.Sources(this._oConf.getSourceLieePrincipale().Numero);
            oVers = oEnv.Sources(_oMapLien.Numero_Source);


            foreach (claDataRelation oRel in oEnv.Liste_Relations)
            {
                if (oRel.Source_Origine == oDe.Numero && oRel.Source_Destination == oVers.Numero)
                {
                    cboItem oitem = new cboItem(oRel.Libelle, oRel);

                    cbo_Relation.Items.Add(oitem);

                    x = x + 1;

                    if (oRel.Libelle == _oMapLien.Relation) cbo_Relation.SelectedIndex = x;
                }
            }

            // When no stored relation matched, the placeholder is selected. With only the
            // placeholder present, the combo is hidden instead.
            if (cbo_Relation.Items.Count > 1)
            {
                if (cbo_Relation.SelectedIndex == -1) cbo_Relation.SelectedIndex = 0;
            }
            else
            {
                //Pas de relation on cache le contrôle
                cbo_Relation.Visible = false;
            }
        }

        /// <summary>
        /// Closes without saving, so the mapping is left as it was.
        /// </summary>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Saves before closing, because the mapping object is updated in place.
        /// </summary>
        private void btn_Valider_Click(object sender, EventArgs e)
        {
            f_Enregistre_Donnee();

            this.Close();
        }

        /// <summary>
        /// KeyPreview is on, so Escape reaches the form even when a child control has focus.
        /// </summary>
        private void frmMappageLien_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// All three radio buttons share this handler.
        /// </summary>
        private void rdo_Analyse_Comparative_CheckedChanged(object sender, EventArgs e)
        {
            f_Affiche_Detail();
        }
    }
}
