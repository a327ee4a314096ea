/*
 * Shows the errors that the environment's compiler recorded for each calculation method. A tree
 * groups every method under one of five category nodes according to its Type, and a method whose
 * error list is non-empty gets image 1. Selecting a method node fills the list view with that
 * method's messages. Formulaire_Configurer must be called after construction, because m_Env stays
 * null until then and every load and erase path reads m_Env.Compilateur. One button erases all
 * errors and rebuilds the whole tree; the other erases the selected method's errors and reloads
 * only its message list.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using AppConnect.Classes;

namespace WelvoMex
{
    /// <summary>
    /// Classe contenant le formulaire de gestion des erreurs emises lors du dernier passage d'une méthode de calcul.
    /// </summary>
    public partial class frm_ErreursMethodesCalculs : Form
    {
        #region Declarations

        /// <summary>
        /// Null until Formulaire_Configurer runs; Charger_Erreurs, Erreurs_Charger_ByMethode and
        /// both erase methods dereference it.
        /// </summary>
        claEnvironnement m_Env;
        System.Windows.Forms.ImageList m_ilImageProp;

        /// <summary>
        /// Category root nodes, replaced each time Init_TreeViewMethodes rebuilds the tree, so
        /// Charger_Erreurs always attaches method nodes to the current roots.
        /// </summary>
        TreeNode m_TNSalariés = null;
        TreeNode m_TNDossiersMaîtres = null;
        TreeNode m_TNDossiersClients = null;
        TreeNode m_TNRubriquesPaye = null;
        TreeNode m_TNIntercontrats = null;
        /// <summary>
        /// ID of the method last selected in the tree, and the value the per-method erase button
        /// passes on. It stays -1 until a node tagged with a claMethodeCalcul is selected.
        /// </summary>
        int m_IdMethodeSelectionnee = -1;

        #endregion

        #region Destructeur

        /// <summary>
        /// Méthode de désallocation de la classe.
        /// </summary>
        /// <param name="disposing">Identifie s'il faut désallouer les ressources diposées.</param>
        protected override void Dispose(bool disposing)
        {
          // components is disposed only on explicit disposal, not when called from a finalizer.
          if (disposing && (this.components != null))
          {
            this.components.Dispose();
          }
          base.Dispose(disposing);
        }

        #endregion

        #region Constructeur

        /// <summary>
        /// Constructeur de la classe.
        /// </summary>
        public frm_ErreursMethodesCalculs()
        {
            // Must run first, because Init_Labels_Composants overwrites the texts of controls that
            // InitializeComponent creates.
            InitializeComponent();

            m_Env = null;
            m_ilImageProp = new System.Windows.Forms.ImageList();

            // At this point the tree holds only empty category nodes; method nodes appear once
            // Formulaire_Configurer triggers Charger_Erreurs.
            Init_Labels_Composants();
        }

        #endregion

        #region Configuration du formulaire

        /// <summary>
        /// Méthode de configuration du formulaire après sa construction par les méthodes de l'API.
        /// </summary>
        /// <param name="p_Env">Variable contenant les paramètres d'environnement de l'Intégration.</param>
        public void Formulaire_Configurer(claEnvironnement p_Env)
        {
            this.m_Env = p_Env;

            Charger_Erreurs();
        }

        #endregion

        #region Méthodes IHM

        /// <summary>
        /// Méthode d'initialisation des libellés du formulaire.
        /// </summary> 
        private void Init_Labels_Composants()
        {
            this.cmd_EfffacerErreurs.Text = d.aaz(30349);
            this.lbl_LBL_10.Text = d.aaz(26937);
            this.lbl_LBL_11.Text = d.aaz(30416);
            this.cmd_Effacer.Text = d.aaz(30452);
            this.cmd_Fermer.Text = d.aaz(30449);

            this.lst_MesgsErreur.Items.Clear();
            this.Init_TreeViewMethodes();

            this.Init_Images();
        }

        /// <summary>
        /// Méthode d'initialisation de l'arbre des méthodes de calculs.
        /// </summary>
        private void Init_TreeViewMethodes()
        {
            lst_Methodes.Nodes.Clear();

            // The roots are shown in the order of these Add calls, which is not the order in which
            // the switch in Charger_Erreurs tests the types.
            this.m_TNDossiersMaîtres = this.lst_Methodes.Nodes.Add(d.aaz(30300));
            this.m_TNDossiersClients = this.lst_Methodes.Nodes.Add(d.aaz(30331));
            this.m_TNSalariés = this.lst_Methodes.Nodes.Add(d.aaz(30220));
            this.m_TNRubriquesPaye = this.lst_Methodes.Nodes.Add(d.aaz(30676));
            this.m_TNIntercontrats = this.lst_Methodes.Nodes.Add(d.aaz(30719));

        }

        /// <summary>
        /// Méthode d'initialisation des images utilisées par le composant TreeView des méthodes de calcul.
        /// </summary>
        private void Init_Images()
        {
            System.Windows.Forms.ImageList.ImageCollection nsp_ilc;

            m_ilImageProp.Images.Clear();

            // The blank bitmap takes index 0, so nodes left on the default image show no visible
            // icon; index 1 is the resource image that Charger_Erreurs assigns to methods with
            // errors.
            System.Drawing.Bitmap nsp_bmp = new System.Drawing.Bitmap(16, 16);

            // Chargement sur le ImageList dédié aux images Properties
            nsp_ilc = m_ilImageProp.Images;
            nsp_ilc.Add(".", nsp_bmp);

            nsp_ilc.Add(d.aaz(30619), WelvoMex.Properties.Resources.afc);

            // Attaching the list after it is filled makes both indexes available to the tree's
            // nodes.
            this.lst_Methodes.ImageList = m_ilImageProp;
        }

        /// <summary>
        /// Méthode de chargement des erreurs dans les listes de l'interface.
        /// </summary>
        private void Charger_Erreurs()
        {
            CompilateurDPC nsp_compil;

            nsp_compil = this.m_Env.Compilateur;

            // Rebuilding the roots drops nodes from any earlier load, so a reload after erasing
            // everything does not duplicate methods.
            this.Init_TreeViewMethodes();
            claMethodeCalcul nsp_Meth;
            System.Windows.Forms.TreeNode nsp_tnNode;
            foreach (int itm_IdMeth in nsp_compil.Methodes.Keys)
            {
                nsp_Meth = nsp_compil.Methodes[itm_IdMeth];
                // Only the text after the last slash is displayed: "A/B/C" gives "C", and a label
                // with no slash gives index -1, so the substring starts at 0 and shows the whole
                // label.
                int nsp_idx = nsp_Meth.Libelle.LastIndexOf(@"/");
                nsp_tnNode = new System.Windows.Forms.TreeNode(nsp_Meth.Libelle.Substring(nsp_idx + 1));
                // The Tag carries the method object, which lst_Methodes_AfterSelect uses to tell
                // method nodes from category roots.
                nsp_tnNode.Tag = nsp_Meth;

                // A method whose Type matches none of these cases gets a node that is never added
                // to the tree.
                switch (nsp_Meth.Type)
                {
                    case eTypeMethodeCalcul.BASE_SALARIE:
                        this.m_TNSalariés.Nodes.Add(nsp_tnNode);
                        break;
                    case eTypeMethodeCalcul.BASE_DOSSIER_MAITRE:
                        this.m_TNDossiersMaîtres.Nodes.Add(nsp_tnNode);
                        break;
                    case eTypeMethodeCalcul.BASE_DOSSIER_CLIENT:
                        this.m_TNDossiersClients.Nodes.Add(nsp_tnNode);
                        break;
                    case eTypeMethodeCalcul.BASE_RUBRIQUE_PAYE:
                        this.m_TNRubriquesPaye.Nodes.Add(nsp_tnNode);
                        break;
                    case eTypeMethodeCalcul.BASE_INTERCONTRAT:
                        this.m_TNIntercontrats.Nodes.Add(nsp_tnNode);
                        break;
                }

                // The ContainsKey test avoids a lookup on methods that never recorded errors, and
                // a list that is present but empty counts as no error.
                if (nsp_compil.ListeErreursByMethode.ContainsKey(nsp_Meth.ID) && (nsp_compil.ListeErreursByMethode[nsp_Meth.ID].Count > 0))
                {
                    nsp_tnNode.ImageIndex = 1;
                }
            }

            // Only the roots are enumerated; ExpandAll opens each root together with all of its
            // descendants.
            foreach (System.Windows.Forms.TreeNode nsp_tn in this.lst_Methodes.Nodes)
            {
                nsp_tn.ExpandAll();
            }

            // On efface la liste des erreurs
            this.lst_MesgsErreur.Items.Clear();
        }

        private void Erreurs_Charger_ByMethode(Int32 p_IdMethode)
        {
            #region Declarations

            CompilateurDPC nsp_compil = this.m_Env.Compilateur;

            #endregion

            #region Execution

            // On efface la liste des erreurs
            this.lst_MesgsErreur.Clear();

            // A method with no entry in the dictionary leaves the list empty after the clear
            // above.
            if (!nsp_compil.ListeErreursByMethode.ContainsKey(p_IdMethode))
                return;

            #region Recupère la liste de erreurs à afficher dans la méthode sélectionnée
            
            foreach (string itm_sMesgsErreur in nsp_compil.ListeErreursByMethode[p_IdMethode])
            {
                ListViewItem nsp_LVItem = this.lst_MesgsErreur.Items.Add(itm_sMesgsErreur);
            }

            #endregion

            #endregion
        }

        #endregion

        #region Events

        private void cmd_EfffacerErreurs_Click(object sender, EventArgs e)
        {
            Erreurs_EffacerTout();
        }

        private void cmd_EffacerErreurMethodeSelectionnee_Click(object sender, EventArgs e)
        {
            Erreurs_EffacerByMethode(this.m_IdMethodeSelectionnee);
        }

        private void lst_Methodes_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // Category roots carry no Tag, so selecting one keeps both the previous selected ID
            // and the displayed messages.
            if ((e.Node.Tag != null) && (e.Node.Tag is claMethodeCalcul))
            {
                // Recuperer l'erreur de la méthode sélectionnée.
                this.m_IdMethodeSelectionnee = ((claMethodeCalcul)e.Node.Tag).ID;
                Erreurs_Charger_ByMethode(this.m_IdMethodeSelectionnee);
            }
        }

        private void cmd_Fermer_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        #endregion

        #region Erreurs

        private void Erreurs_EffacerTout()
        {
            CompilateurDPC nsp_compil = this.m_Env.Compilateur;

            nsp_compil.Efface_Toutes_Erreurs();

            // A full reload recomputes the error icons from the compiler's current state and
            // empties the message list.
            this.Charger_Erreurs();
        }

        private void Erreurs_EffacerByMethode(Int32 p_IdMethode)
        {
            CompilateurDPC nsp_compil = this.m_Env.Compilateur;

            nsp_compil.Efface_Erreurs(p_IdMethode);

            // Only the message list for this method is reloaded; the tree icons are not recomputed
            // here.
            this.Erreurs_Charger_ByMethode(p_IdMethode);
        }

        #endregion
    }
}
