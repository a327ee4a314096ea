/*
 * Borderless dialog where the user shows or hides columns by ticking them in a two-level tree: one
 * node per group of the column collection, and under each group one node per column that is both
 * viewable and editable. The caller sets Collection_Colonnes and the options, then calls
 * Formulaire_Configurer, which localises the texts and fills the tree before arming the check
 * handler through _blnFormulaire_Charger. Ticking a group ticks all its columns. OK writes each
 * column node's state back into that Colonne's blnVisible, changing the passed collection's
 * objects in place.
 */
using System;
using System.Windows.Forms;
using CalreVo.Kernel;

namespace ObvaLio
{
    public partial class frmAdvPickerChamp : Form
    {
        private claBag _oBag;
        /// <summary>
        /// Formulaire_Localiser reads this field, and only the constructor that takes a bag sets
        /// it.
        /// </summary>
        private ClaLocalisation _oLocal;
        private bool _FormulaireCharge;
        /// <summary>
        /// When this is false, the tree has no check boxes, the add button is hidden, the buttons
        /// get single-choice captions, and btn_OK_Click writes nothing back.
        /// </summary>
        public bool _SelectionMultiplePermise = true;
        private claCollectionColonnes _tabColonnes;
        public string _Titre = "";
        public dsListeChamp0 ds_ListeChamps;
        public string[] _Code_Choisi;
        public string[] _Libelle_Choisi;
        /// <summary>
        /// Stays false while Formulaire_Configurer fills the tree, so that setting Checked during
        /// loading does not cascade through tvw_Liste_AfterCheck.
        /// </summary>
        private bool _blnFormulaire_Charger;
        public bool _Ajouter;
        private ToolTip _ToolTip = new ToolTip();
        
        public frmAdvPickerChamp()
        {
            InitializeComponent();
        }

        public frmAdvPickerChamp(claBag p_oBag)
        {
            _oBag = p_oBag;
            _oLocal = p_oBag.Local;
            InitializeComponent();
            _ToolTip.AutoPopDelay = 2000;
            _ToolTip.InitialDelay = 1000;
            _ToolTip.ReshowDelay = 500;
            _ToolTip.ShowAlways = true;
            // Both arrays start empty rather than null, and Formulaire_Configurer resets them
            // again.
            _Code_Choisi = new string[0];
            _Libelle_Choisi = new string[0];
        }

        private void frmPickerChamp_Activated(object sender, EventArgs e)
        {
            Form oForm = this;
            // Runs on every activation, not only the first, and passes the form by ref to
            // SystemTools.FitFormInScreen.
            SystemTools.FitFormInScreen(ref oForm);
        }


        public void Formulaire_Configurer()
        {
            _blnFormulaire_Charger = false;
            Formulaire_Localiser();
            // Check boxes are switched on or off before any node is added and given its Checked
            // state.
            Codes_InitTreeView();
            Codes_ChargerTreeView();
            btn_Ajouter.Visible = _SelectionMultiplePermise;
            lbl_Titre.Text = _Titre;
            _Code_Choisi = new string[0];
            _Libelle_Choisi = new string[0];
            btn_OK.Enabled = true;
            tvw_Liste.Focus();
            _blnFormulaire_Charger = true;
        }

        private void Formulaire_Localiser()
        {
            Text = _oLocal.GetText(Asy.Id_Res, "_#0563", "Recherche d'un code");
            btn_Ajouter.Text = _oLocal.GetText(Asy.Id_Res, "_#0564", "Ajouter à la sélection");
            if (_SelectionMultiplePermise)
            {
                btn_OK.Text = _oLocal.GetText(Asy.Id_Res, "_#0565", "Finir la sélection");
                btn_Annuler.Text = _oLocal.GetText(Asy.Id_Res, "_#0537", "Fermer");
            }
            else
            {
                btn_OK.Text = _oLocal.GetText(Asy.Id_Res, "_#0566", "OK");
                btn_Annuler.Text = _oLocal.GetText(Asy.Id_Res, "_#0540", "Annuler");
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            // KeyPreview is on, so Escape reaches this method even when the tree has focus. Abort
            // is the same result the close button gives.
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Abort;
            }

        }

        private void Codes_InitTreeView()
        {
            tvw_Liste.CheckBoxes = _SelectionMultiplePermise;
        }

        private void Codes_ChargerTreeView()
        {

            TreeNode tvn;
            bool blnGroupeVisible;
            tvw_Liste.BeginUpdate();
            tvw_Liste.Nodes.Clear();
            // The order of Groupes.Values sets the order of the top-level nodes. Each group node
            // keeps its GroupeColonnes in Tag for the later passes.
            foreach (GroupeColonnes oGroupeColonne in _tabColonnes.Groupes.Values)
            {
                tvw_Liste.Nodes.Add(oGroupeColonne.strNom).Tag = oGroupeColonne;
            }

            foreach (TreeNode oGroupeColonneNode in tvw_Liste.Nodes)
            {
                blnGroupeVisible = true;
                if (oGroupeColonneNode.Tag is GroupeColonnes)
                {
                    foreach (Colonne oUneColonneMembre in _tabColonnes.GetColonneGroupe(((GroupeColonnes)oGroupeColonneNode.Tag).intCode))
                    {
                        // A column is listed only if both flags are true. Columns left out of the
                        // tree keep their blnVisible unchanged when OK is clicked.
                        if (oUneColonneMembre.blnVisualisable & oUneColonneMembre.blnModifiable)
                        {
                            tvn = oGroupeColonneNode.Nodes.Add(oUneColonneMembre.strTitre);
                            tvn.Checked = oUneColonneMembre.blnVisible;
                            tvn.Tag = oUneColonneMembre;
                            // A group starts ticked and stays ticked only if every listed column
                            // is visible. For example, one visible and one hidden column give an
                            // unticked group, and a group with no listed column stays ticked.
                            blnGroupeVisible &= oUneColonneMembre.blnVisible;
                        }
                    }
                }

                oGroupeColonneNode.Checked = blnGroupeVisible;
            }

            tvw_Liste.ExpandAll();
            tvw_Liste.EndUpdate();

        }



        private void btn_OK_Click(object sender, EventArgs e)
        {
            if (_SelectionMultiplePermise)
            {
                foreach (TreeNode oGroupeColonneNode in tvw_Liste.Nodes)
                {
                    if (oGroupeColonneNode.Tag is GroupeColonnes)
                    {
                        // Every column node's Tag holds a Colonne, because only group nodes have
                        // children.
                        foreach (TreeNode oUneColonneNode in oGroupeColonneNode.Nodes)
                        {
                            ((Colonne)oUneColonneNode.Tag).blnVisible = oUneColonneNode.Checked;
                        }
                    }
                }

                // DialogResult is set only in multiple-selection mode.
                DialogResult = DialogResult.OK;
            }
        }

        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Abort;
            Close();
        }

        private void tvw_Liste_AfterCheck(object sender, TreeViewEventArgs e)
        {
            // Skipped while loading. Otherwise setting an unticked group's Checked state after its
            // children would untick every child and lose the states just read from the columns.
            if (_blnFormulaire_Charger)
            {
                if (e.Node.Tag is GroupeColonnes)
                {
                    foreach (TreeNode oUneColonne in e.Node.Nodes)
                    {
                        // Each child change raises AfterCheck again, but a child's Tag is a
                        // Colonne, so the cascade stops one level down.
                        oUneColonne.Checked = e.Node.Checked;
                    }
                }
            }
        }

        private void tvw_Liste_AfterSelect(object sender, TreeViewEventArgs e)
        {
        }
    }
}
