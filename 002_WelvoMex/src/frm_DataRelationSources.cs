/*
 * Dialog for defining a relation between two data sources: a label, an origin source, a
 * destination source and an ordered list of columns for each side. Formulaire_Configurer must be
 * called before the form is shown, because it stores the relation and entry mode and then fills
 * the combo boxes and lists. Choosing a source reloads its column tree, double-clicking a tree
 * node appends that column to the matching list box, and double-clicking a list entry removes it.
 * Validation compares the two lists position by position, and only then are the values copied into
 * the relation object, which callers read back through Relation.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using Colonne = AppConnect.Sources.Colonne;

namespace WelvoMex
{
    public partial class frm_DataRelationSources : Form
    {
        #region Variables

        #region Variables privées
        /// <summary>
        /// Provides the source catalogue, source lookup by number and the duplicate-label check.
        /// </summary>
        private claEnvironnement mEnv;
        /// <summary>
        /// The relation being edited; its fields are overwritten in place when the form is
        /// validated.
        /// </summary>
        private claDataRelation mRelation;
        /// <summary>
        /// Decides whether the form preloads an existing relation or starts from the first two
        /// sources, and whether the duplicate-label check runs.
        /// </summary>
        private eTypeSaisie mModeSaisie;
        #endregion
        #endregion

        #region Propriétés

        /// <summary>
        /// Returns the same object passed to Formulaire_Configurer, so it carries the edited values
        /// only after a successful Valider.
        /// </summary>
        public claDataRelation Relation
        {
            get { return mRelation; }
        }

        #endregion

        public frm_DataRelationSources(claEnvironnement p_Env)
        {
            InitializeComponent();

            mEnv = p_Env;
            mRelation = null;
            mModeSaisie = eTypeSaisie.Consultation;

            // Items are cboItem objects, so both lists and combos show Affichage and use Valeur,
            // which holds a Colonne or a claSource.
            lsb_Source_A.DisplayMember = "Affichage";
            lsb_Source_A.ValueMember = "Valeur";
            lsb_Source_B.DisplayMember = "Affichage";
            lsb_Source_B.ValueMember = "Valeur";

            cb_Source_A.DisplayMember = "Affichage";
            cb_Source_A.ValueMember = "Valeur";
            cb_Source_B.DisplayMember = "Affichage";
            cb_Source_B.ValueMember = "Valeur";
        }

        #region Méthodes de mise en page

        /// <summary>
        /// Must run before the form is displayed; nothing is loaded into the combos or lists until
        /// Charger_Donnees is reached here.
        /// </summary>
        public void Formulaire_Configurer(eTypeSaisie p_ModeSaisie, claDataRelation p_Relation)
        {
            mRelation = p_Relation;
            mModeSaisie = p_ModeSaisie;

            switch (p_ModeSaisie)
            {
                case eTypeSaisie.Consultation:  // Consultation
                    this.txt_Libelle.ReadOnly = true;
                    break;
                case eTypeSaisie.Ajout:         // Ajout
                    break;
                case eTypeSaisie.Modification:  // Modification
                    // Modification with no relation leaves the form empty, because Charger_Donnees
                    // would otherwise read fields from a null relation.
                    if (mRelation == null)
                    {
                        return;
                    }
                    break;
                case eTypeSaisie.Suppression:   // Suppression
                    break;
                default:
                    break;
            }

            this.Charger_Donnees();
        }

        private void Charger_Donnees()
        {
            // Both combos receive the same sources in the same order, so an index means the same
            // source in each.
            this.Charger_Combos(this.cb_Source_A);
            this.Charger_Combos(this.cb_Source_B);

            bool eAjout = mModeSaisie == eTypeSaisie.Ajout;

            // Only Ajout starts from defaults; every other mode restores the stored relation.
            if (eAjout == true)
            {
                // Preselects two different sources, index 0 as origin and 1 as destination, which
                // expects at least two sources in the catalogue.
                this.cb_Source_A.SelectedIndex = 0;
                this.cb_Source_B.SelectedIndex = 1;
                this.Charger_Arborescence(this.tv_Source_A, this.Get_Combo_Value(this.cb_Source_A));
                this.Charger_Arborescence(this.tv_Source_B, this.Get_Combo_Value(this.cb_Source_B));
            }
            else
            {
                this.txt_Libelle.Text = mRelation.Libelle;
                // Setting the index in Positionner_Combo raises SelectedIndexChanged, which loads
                // the tree for that source before its saved columns fill the list below.
                this.Positionner_Combo(cb_Source_A, mRelation.Source_Origine);
                this.Positionner_Combo(cb_Source_B, mRelation.Source_Destination);
                this.Charger_Colonnes(this.lsb_Source_A, mRelation.Colonnes_Source);
                this.Charger_Colonnes(lsb_Source_B, mRelation.Colonnes_Destination);
            }
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// Called only after Verifier_Formulaire_Saisie succeeds. It copies the label, both source
        /// numbers and both column lists in their displayed order into mRelation.
        /// </summary>
        private void Valider_Formulaire_Saisie()
        {
            mRelation.Libelle = txt_Libelle.Text.Trim();

            mRelation.Source_Origine = Get_Combo_Value(cb_Source_A);
            mRelation.Source_Destination = Get_Combo_Value(cb_Source_B);

            mRelation.Colonnes_Source = Get_ListeBox_Colonnes(this.lsb_Source_A);
            mRelation.Colonnes_Destination = Get_ListeBox_Colonnes(this.lsb_Source_B);
        }

        private bool Verifier_Formulaire_Saisie()
        {
            bool eRetour = false;

            // The do/while(false) block gives each failed check a break to the single exit, where
            // eRetour is still false.
            do
            {
                if (String.IsNullOrWhiteSpace(this.txt_Libelle.BoxText) == true)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "frm_DataRelationSources_69", "Le libellé est obligatoire."),
                                          claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Msg_DirectPlanning", "Direct Planning"),
                                          MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                }
                // The uniqueness check runs only when adding, so keeping or changing the label of
                // an existing relation is not checked here.
                if (mModeSaisie == eTypeSaisie.Ajout)
                {
                    if (mEnv.Relation_Existe(this.txt_Libelle.BoxText.Trim()) == true)
                    {
                        MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "frm_DataRelationSources_70", "Une relation portant ce libellé existe déjà."),
                                              claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Msg_DirectPlanning", "Direct Planning"),
                                              MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        break;
                    }
                }
                if (lsb_Source_A.Items.Count == 0 || lsb_Source_B.Items.Count == 0)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "frm_DataRelationSources_71", "Veuillez sélectionner au moins une colonne dans chaque source."),
                                          claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Msg_DirectPlanning", "Direct Planning"),
                                          MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                }
                // Columns are paired by position, e.g. three columns on one side and two on the
                // other is rejected before any pair is compared.
                if (lsb_Source_A.Items.Count != lsb_Source_B.Items.Count)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "frm_DataRelationSources_72", "Le nombre de colonnes sélectionnées doit être identique dans les deux sources."),
                                          claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Msg_DirectPlanning", "Direct Planning"),
                                          MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    break;
                }
                // Compares the data types of each pair at the same index. A mismatch asks the
                // user, where No rejects the form at once and Yes moves on to the next pair.
                for (int i = 0; i < lsb_Source_A.Items.Count; i++)
                {
                    cboItem v_Item1 = (cboItem)lsb_Source_A.Items[i];
                    cboItem v_Item2 = (cboItem)lsb_Source_B.Items[i];

                    Colonne v_Colonne1 = (Colonne)v_Item1.Valeur;
                    Colonne v_Colonne2 = (Colonne)v_Item2.Valeur;

                    if (v_Colonne1.Data_Type != v_Colonne2.Data_Type)
                    {
                        // The index shown is zero-based: a mismatch in the third pair is reported
                        // as row 2.
                        if (MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "frm_DataRelationSources_123", "Les types de données de la ligne {0} sont différents. Continuer ?", i.ToString()),
                                            claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Msg_DirectPlanning", "Direct Planning"),
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                        {
                            return false;
                        }
                    }
                }
                eRetour = true;     // Tout est ok
            } while (false);

            return eRetour;
        }

        private void Charger_Combos(CalreVo.Controls.VSComboBox p_Combo)
        {
            foreach (claSource v_Source in mEnv.Liste_Sources.getListe_Sources())
            {
                cboItem v_Item = new cboItem(v_Source.Libelle, v_Source);
                p_Combo.Items.Add(v_Item);
            }
        }

        /// <summary>
        /// Selects the first item whose source Numero equals the value. If none matches, the
        /// current selection stays as it is.
        /// </summary>
        private void Positionner_Combo(CalreVo.Controls.VSComboBox p_Combo, Int16 p_Valeur)
        {
            for (int i = 0; i < p_Combo.Items.Count; i++)
            {
                cboItem v_Item = (cboItem)p_Combo.Items[i];
                if (((claSource)v_Item.Valeur).Numero == p_Valeur)
                {
                    p_Combo.SelectedIndex = i;
                    break;
                }
            }
        }

        /// <summary>
        /// Returns -1 when no source is selected; otherwise it returns the Numero of the claSource
        /// held in the selected item.
        /// </summary>
        private Int16 Get_Combo_Value(CalreVo.Controls.VSComboBox p_Combo)
        {
            cboItem v_Item;

            if (p_Combo.SelectedItem == null)
            {
                return -1;
            }
            v_Item = (cboItem)p_Combo.SelectedItem;
            return ((claSource)v_Item.Valeur).Numero;
        }

        /// <summary>
        /// Keeps the list box order, which is the pairing order that validation checked.
        /// </summary>
        private List<Colonne> Get_ListeBox_Colonnes(CalreVo.Controls.VSListBox p_ListBox)
        {
            List<Colonne> v_Liste = new List<Colonne>();

            foreach (cboItem v_Item in p_ListBox.Items)
            {
                v_Liste.Add((Colonne)v_Item.Valeur);
            }
            return v_Liste;
        }

        /// <summary>
        /// Rebuilds the tree from scratch. Schema columns become top-level nodes, and columns from
        /// Colonnes_Calculees go under one grouping node.
        /// </summary>
        private void Charger_Arborescence(CalreVo.Controls.VSTreeView p_TreeView, Int16 p_SourceId)
        {
            TreeNode nTreeNode = null;
            TreeNode nTreeNodeTempRacine = null;
            claSource nSource = mEnv.Sources(p_SourceId);

            p_TreeView.Nodes.Clear();

            foreach (Colonne v_Colonne in nSource.SchemaSource.Values)
            {
                nTreeNode = new TreeNode(v_Colonne.Libelle);
                p_TreeView.Nodes.Add(nTreeNode);
                nTreeNode.Tag = v_Colonne;
            }

            // The grouping node has no Tag, so the double-click handlers ignore it.
            nTreeNodeTempRacine = new TreeNode("Colonnes calculées");

            p_TreeView.Nodes.Add(nTreeNodeTempRacine);
            foreach (Colonne v_Colonne in nSource.Colonnes_Calculees)
            {
                // Entries whose type is Colonne_Calculee are skipped, so only the other entries of
                // Colonnes_Calculees can be picked.
                if (v_Colonne.Colonne_Type != eTypeColonne.Colonne_Calculee)
                {
                    nTreeNode = new TreeNode(v_Colonne.Libelle);
                    nTreeNodeTempRacine.Nodes.Add(nTreeNode);
                    nTreeNode.Tag = v_Colonne;
                }
            }
        }

        /// <summary>
        /// Replaces the list contents with the saved columns in their stored order, wrapping each
        /// one like the tree double-click does.
        /// </summary>
        private void Charger_Colonnes(CalreVo.Controls.VSListBox p_ListBox, List<Colonne> p_Liste)
        {
            Colonne v_Colonne;

            p_ListBox.Items.Clear();
            foreach (Colonne v_Colonne2 in p_Liste)
            {
                v_Colonne = v_Colonne2;
                cboItem nItem = new cboItem(v_Colonne.Libelle, v_Colonne);
                p_ListBox.Items.Add(nItem);
            }
        }

        // Sert à vérifier qu'une colonne a déjà été selectionnée
        private bool Controler_Colonne(CalreVo.Controls.VSListBox p_ListBox, Colonne p_Colonne)
        {
            // Uses the == operator on Colonne, and a match stops a second copy of that column from
            // being added to the same side.
            foreach (cboItem v_Item in p_ListBox.Items)
            {
                if ((Colonne)v_Item.Valeur == p_Colonne)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 1 selects the origin list and 2 the destination list. Only the selected entry is
        /// removed, and the order of the rest is kept.
        /// </summary>
        private void Supprimer_Element(int p_ListeSource)
        {
            ListBox nListBox = null;
            Colonne v_Colonne = null;

            switch (p_ListeSource)
            {
                case 1:
                    nListBox = this.lsb_Source_A;
                    break;
                case 2:
                    nListBox = this.lsb_Source_B;
                    break;
            }

            if (nListBox.SelectedItem == null)
            {
                return;
            }
            v_Colonne = (Colonne)((cboItem)nListBox.SelectedItem).Valeur;
            if (v_Colonne == null)
            {
                return;
            }
            nListBox.Items.Remove(nListBox.SelectedItem);
            // Clears the selection so that a following double-click does not act on a stale item.
            nListBox.SelectedItem = null;
        }
        #endregion

        #region Evenements

        /// <summary>
        /// Changing the source reloads its tree but leaves the column list alone, so columns picked
        /// from the earlier source stay listed.
        /// </summary>
        private void cb_Source_A_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.Charger_Arborescence(this.tv_Source_A, this.Get_Combo_Value(this.cb_Source_A));
        }

        private void cb_Source_B_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.Charger_Arborescence(this.tv_Source_B, this.Get_Combo_Value(this.cb_Source_B));
        }

        /// <summary>
        /// Appends the double-clicked column to the end of the origin list, which sets its pairing
        /// position. Nodes without a Tag and columns already listed are ignored.
        /// </summary>
        private void tv_Source_A_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (tv_Source_A.SelectedNode == null)
            {
                return;
            }

            if (tv_Source_A.SelectedNode.Tag == null)
            {
                return;
            }

            Colonne v_Colonne = (Colonne)tv_Source_A.SelectedNode.Tag;
            if (Controler_Colonne(lsb_Source_A, v_Colonne) == true)
            {
                return;
            }
            lsb_Source_A.Items.Add(new cboItem(v_Colonne.Libelle, v_Colonne));
        }

        /// <summary>
        /// Same as the origin tree: the column is appended to the destination list, so the nth
        /// column here pairs with the nth origin column.
        /// </summary>
        private void tv_Source_B_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (tv_Source_B.SelectedNode == null)
            {
                return;
            }

            if (tv_Source_B.SelectedNode.Tag == null)
            {
                return;
            }

            Colonne v_Colonne = (Colonne)tv_Source_B.SelectedNode.Tag;
            if (Controler_Colonne(lsb_Source_B, v_Colonne) == true)
            {
                return;
            }
            lsb_Source_B.Items.Add(new cboItem(v_Colonne.Libelle, v_Colonne));
        }

        /// <summary>
        /// Closes without touching mRelation, so the caller's object stays as it was.
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// An invalid form stays open for correction. On success the result is set to OK and the
        /// values are copied in before the form closes.
        /// </summary>
        private void btn_Valider_Click(object sender, EventArgs e)
        {
            bool eValide = this.Verifier_Formulaire_Saisie();
            if (eValide == true)
            {
                DialogResult = DialogResult.OK;
                this.Valider_Formulaire_Saisie();
                Close();
            }
        }

        private void lsb_Source_A_DoubleClick(object sender, EventArgs e)
        {
            this.Supprimer_Element(1);
        }

        private void lsb_Source_B_DoubleClick(object sender, EventArgs e)
        {
            this.Supprimer_Element(2);
        }

        /// <summary>
        /// Receives Escape before the focused control because KeyPreview is enabled, and closes as
        /// Cancel without copying any values.
        /// </summary>
        private void frm_DataRelationSources_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = System.Windows.Forms.DialogResult.Cancel;
                Close();
            }
        }
        #endregion
    }
}
