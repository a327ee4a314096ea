using System;
using System.Drawing;
using System.Windows.Forms;

namespace WelvoMex
{
    using AppConnect.Classes;

    public partial class frm_ErreursMethodesCalculs : Form
    {
        #region Variables Form

        // Compilateur DirectPlanning
        claEnvironnement m_Env = null;

        // Liste des icones pour l'arborescence
        private ImageList m_LstIcones;

        // Les noeuds de l'arborescence (un par catégorie de méthodes)
        TreeNode m_ndTetesDeMort = null;
        TreeNode m_ndCalculVariables = null;
        TreeNode m_ndConditions = null;
        TreeNode m_ndCalculQtesEtVals = null;
        TreeNode m_ndCalculStocks = null;

        // Index de la méthode actuellement sélectionnée
        int m_CurrMethodeID = -1;
        #endregion

        /// <summary>
        /// constructeur
        /// </summary>
        public frm_ErreursMethodesCalculs()
        {
            InitializeComponent();

            m_Env = null;
            m_LstIcones = new ImageList();

            // The category roots and the image list are built here, before Formulaire_Configurer
            // fills the tree.
            this.ConfigureFormulaire();
        }

        /// <summary>
        /// Assigne les paramètres de configuration à la form
        /// </summary>
        /// <param name="p_Env">Compilateur DirectPlanning</param>
        public void Formulaire_Configurer(claEnvironnement p_Env)
        {
            // Every later action reads m_Env.Compilateur, so this must be called with a non-null
            // environment before the user can click anything.
            this.m_Env = p_Env;
            RemplirArborescenceMethodes();
        }

        /// <summary>
        /// Configure le formulaire lors de sa construction
        /// </summary>
        private void ConfigureFormulaire()
        {
            this.lblBilanErreurs.Text = "Bilan des erreurs :";
            this.lblErreursAssociees.Text = "Erreurs associées aux méthodes de calcul";

            this.btnEffacerBilan.Text = "Effacer le bilan";
            this.btnEffacerErreurs.Text = "Effacer les erreurs";
            this.btnFermerForm.Text = "Fermer";

            this.lstCtrlErreurs.Items.Clear();
            this.InitArbo();
            this.InitImages();
        }

        /// <summary>
        /// Initialise l'arborescence des erreurs
        /// </summary>
        private void InitArbo()
        {
            this.tvwMethodes.Nodes.Clear();

            // The roots are created once here and reused on every refill.
            this.m_ndTetesDeMort = this.tvwMethodes.Nodes.Add("Méthodes : Têtes de mort");
            this.m_ndCalculVariables = this.tvwMethodes.Nodes.Add("Méthodes : Calcul de variables");
            this.m_ndConditions = this.tvwMethodes.Nodes.Add("Méthodes : Conditions");
            this.m_ndCalculQtesEtVals = this.tvwMethodes.Nodes.Add("Méthodes : Calcul de quantités et de valeurs");
            this.m_ndCalculStocks = this.tvwMethodes.Nodes.Add("Méthodes : Calcul de stocks");
        }

        /// <summary>
        /// Initialise les images
        /// </summary>
        private void InitImages()
        {
            this.m_LstIcones.Images.Clear();

            // The blank 16x16 bitmap gives error-free methods an empty icon the same size as the
            // warning, so the labels stay aligned.
            Bitmap _iconeBlanche = new Bitmap(16, 16);

            // Insertion order fixes the indexes: 0 is the blank icon, 1 is the warning icon. Nodes
            // with no ImageIndex set show index 0.
            this.m_LstIcones.Images.Add("aucune", _iconeBlanche);
            this.m_LstIcones.Images.Add("erreur", WelvoMex.Properties.Resources.Warning16);

            this.tvwMethodes.ImageList = this.m_LstIcones;
        }

        /// <summary>
        /// Remplit l'arborescence des méthodes en fonction des méthodes du compilateur
        /// </summary>
        private void RemplirArborescenceMethodes()
        {
            CompilateurDPC _Compilo = this.m_Env.Compilateur;
            claMethodeCalcul _Methode = null;

            TreeNode _nd = null;

            int _Indice = 0;

            // Only the children are removed. The five category roots stay in place, so the m_nd
            // fields still point at nodes in the tree.
            foreach (TreeNode _ndCategorie in this.tvwMethodes.Nodes)
                _ndCategorie.Nodes.Clear();

            foreach (int _Index in _Compilo.Methodes.Keys)
            {
                _Methode = _Compilo.Methodes[_Index];

                // LastIndexOf gives -1 when there is no backslash, so Substring(0) keeps the whole
                // label. For example, "A\B\C" becomes "C".
                _Indice = _Methode.Libelle.LastIndexOf("\\");
                _nd = new TreeNode(_Methode.Libelle.Substring(_Indice + 1));
                _nd.Tag = _Methode;

                // A method whose type matches none of these cases gets a node that is never added
                // to the tree, so it is not shown.
                switch (_Methode.Type)
                {
                    case eTypeMethodeCalcul.eTestSurMesure:
                        this.m_ndTetesDeMort.Nodes.Add(_nd);
                        break;

                    case eTypeMethodeCalcul.eConditions:
                        this.m_ndConditions.Nodes.Add(_nd);
                        break;

                    case eTypeMethodeCalcul.eCalcVariable:
                        this.m_ndCalculVariables.Nodes.Add(_nd);
                        break;

                    case eTypeMethodeCalcul.eCalcQtesEtVal:
                        this.m_ndCalculQtesEtVals.Nodes.Add(_nd);
                        break;

                    case eTypeMethodeCalcul.eCalcStocks:
                        this.m_ndCalculStocks.Nodes.Add(_nd);
                        break;
                }

                // A method missing from the dictionary, or with an empty list, keeps the blank
                // icon.
                if (_Compilo.ListeErreursByMethode.ContainsKey(_Methode.ID))
                {
                    if (_Compilo.ListeErreursByMethode[_Methode.ID].Count > 0)
                    {
                        // Index 1 is the "erreur" image added second in InitImages.
                        _nd.ImageIndex = 1;
                    }
                }
            }

            foreach (TreeNode _nd2 in this.tvwMethodes.Nodes)
            {
                _nd2.ExpandAll();
            }

            this.lstCtrlErreurs.Items.Clear();
        }

        /// <summary>
        /// Remplit la liste contrôle
        /// </summary>
        /// <param name="p_MethodeID">ID de la méthode</param>
        private void RemplirLstCtrl(int p_MethodeID)
        {
            CompilateurDPC _Compilateur = this.m_Env.Compilateur;

            // Efface tous les items de la liste contrôle :
            this.lstCtrlErreurs.Clear();

            // Test pour savoir si la méthode a été exécutée :
            if (!_Compilateur.ListeErreursByMethode.ContainsKey(p_MethodeID))
                return;

            // Remplit la liste contrôle :
            ListViewItem _Item;
            foreach (string _strErr in _Compilateur.ListeErreursByMethode[p_MethodeID])
            {
                _Item = this.lstCtrlErreurs.Items.Add(_strErr);
            }
        }

        /// <summary>
        /// Efface les erreurs du compilateur
        /// </summary>
        private void EffacerBilan()
        {
            CompilateurDPC _Compilateur = this.m_Env.Compilateur;

            _Compilateur.Efface_Toutes_Erreurs();

            // The whole tree is rebuilt so that every warning icon is reset and the error list is
            // emptied.
            this.RemplirArborescenceMethodes();
        }

        /// <summary>
        /// Efface les erreurs pour une méthode donnée
        /// </summary>
        /// <param name="p_MethodeID">ID de la méthode dont on doit effacer les erreurs</param>
        private void EffacerErreursByMethode(int p_MethodeID)
        {
            CompilateurDPC _Compilateur = this.m_Env.Compilateur;

            _Compilateur.Efface_Erreurs(p_MethodeID);

            this.RemplirLstCtrl(p_MethodeID);
        }

        /// <summary>
        /// Si la sélection a changé, remplit la liste des erreurs de cette méthode
        /// </summary>
        /// <param name="sender">Objet qui génère l'évènement (l'arborescence des méthodes : TreeView)</param>
        /// <param name="e">Arguments de cette évènement</param>
        private void ArboMethodes_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // Category roots carry no Tag, so selecting one leaves the list and the current method
            // ID unchanged.
            if (e.Node.Tag != null)
            {
                // Only RemplirArborescenceMethodes sets a Tag, and it always sets a
                // claMethodeCalcul.
                this.m_CurrMethodeID = ((claMethodeCalcul)e.Node.Tag).ID;

                this.RemplirLstCtrl(m_CurrMethodeID);

            }
        }

        /// <summary>
        /// Efface toutes le erreurs
        /// </summary>
        /// <param name="sender">Objet qui génère l'évènement (le bouton "Effacer le bilan")</param>
        /// <param name="e">Arguments de cet évènement</param>
        private void EffacerBilan_Click(object sender, EventArgs e)
        {
            this.EffacerBilan();
        }

        /// <summary>
        /// Efface les erreurs de la méthode sélectionnée
        /// </summary>
        /// <param name="sender">Objet qui génère l'évènement (le bouton "Effacer les erreurs")</param>
        /// <param name="e">Arguments de cet évènement</param>
        private void EffacerErreurs_Click(object sender, EventArgs e)
        {
            // Until a method has been selected, this passes -1.
            this.EffacerErreursByMethode(m_CurrMethodeID);
        }

        /// <summary>
        /// Ferme le formulaire
        /// </summary>
        /// <param name="sender">Objet qui génère l'évènement (le bouton "Fermer")</param>
        /// <param name="e">Arguments de cet évènement</param>
        private void BtnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
