using System.Windows.Forms;

namespace ObvaLio
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmAdvConfigRoot : System.Windows.Forms.Form
    {

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;


        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAdvConfigRoot));
            pan_Bas = new System.Windows.Forms.Panel();
            pan_Bas.Paint += new System.Windows.Forms.PaintEventHandler(pan_Bas_Paint);
            btn_OK = new VsButton(components);
            btn_OK.Click += new System.EventHandler(btn_OK_Click);
            btn_Annuler = new VsButton(components);
            btn_Annuler.Click += new System.EventHandler(btn_Annuler_Click);
            _splContenu = new System.Windows.Forms.SplitContainer();
            _pnlListe = new System.Windows.Forms.Panel();
            pan_Bas.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)_splContenu).BeginInit();
            _splContenu.SuspendLayout();
            SuspendLayout();
            // 
            // pan_Bas
            // 
            pan_Bas.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            pan_Bas.BackColor = System.Drawing.SystemColors.Control;
            pan_Bas.Controls.Add(btn_OK);
            pan_Bas.Controls.Add(btn_Annuler);
            pan_Bas.Dock = System.Windows.Forms.DockStyle.Bottom;
            pan_Bas.Location = new System.Drawing.Point(0, 262);
            pan_Bas.Name = "pan_Bas";
            pan_Bas.Size = new System.Drawing.Size(474, 36);
            pan_Bas.TabIndex = 7;
            // 
            // btn_OK
            // 
            btn_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btn_OK.BackColor = System.Drawing.SystemColors.Control;
            btn_OK.Cursor = System.Windows.Forms.Cursors.Hand;
            btn_OK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            btn_OK.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            btn_OK.ForeColor = System.Drawing.SystemColors.ControlText;
            btn_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            btn_OK.Location = new System.Drawing.Point(306, 7);
            btn_OK.Name = "btn_OK";
            btn_OK.Size = new System.Drawing.Size(75, 23);
            btn_OK.TabIndex = 5;
            btn_OK.Text = "OK";
            btn_OK.UseVisualStyleBackColor = false;
            // 
            // btn_Annuler
            // 
            btn_Annuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btn_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            btn_Annuler.FlatStyle = System.Windows.Forms.FlatStyle.System;
            btn_Annuler.Location = new System.Drawing.Point(389, 7);
            btn_Annuler.Name = "btn_Annuler";
            btn_Annuler.Size = new System.Drawing.Size(75, 23);
            btn_Annuler.TabIndex = 6;
            btn_Annuler.Text = "Annuler";
            // 
            // _splContenu
            // 
            _splContenu.Dock = System.Windows.Forms.DockStyle.Fill;
            _splContenu.Location = new System.Drawing.Point(200, 0);
            _splContenu.Name = "_splContenu";
            _splContenu.Panel2Collapsed = true;
            _splContenu.Size = new System.Drawing.Size(274, 262);
            _splContenu.SplitterDistance = 146;
            _splContenu.TabIndex = 9;
            // 
            // pnlListe
            // 
            _pnlListe.Dock = System.Windows.Forms.DockStyle.Left;
            _pnlListe.Location = new System.Drawing.Point(0, 0);
            _pnlListe.Name = "_pnlListe";
            _pnlListe.Size = new System.Drawing.Size(200, 262);
            _pnlListe.TabIndex = 8;
            // 
            // frmAdvConfigRoot
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(474, 298);
            Controls.Add(_splContenu);
            Controls.Add(_pnlListe);
            Controls.Add(pan_Bas);
            DoubleBuffered = true;
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmAdvConfigRoot";
            ShowInTaskbar = false;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            pan_Bas.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)_splContenu).EndInit();
            _splContenu.ResumeLayout(false);
            Activated += new System.EventHandler(frmConfig_Activated);
            ResumeLayout(false);
        }

        internal System.Windows.Forms.Panel pan_Bas;
        internal VsButton btn_Annuler;
        internal VsButton btn_OK;

        // SplitContainer où placer les colonnes De liste et détail
        private System.Windows.Forms.SplitContainer _splContenu;

        /// <summary>
        /// Synchronized accessors lock on the form instance on every get and set.
        /// </summary>
        public virtual System.Windows.Forms.SplitContainer splContenu
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _splContenu;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _splContenu = value;
            }
        }

        // Panel où placer la liste
        private System.Windows.Forms.Panel _pnlListe;

        protected virtual System.Windows.Forms.Panel pnlListe
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return _pnlListe;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _pnlListe = value;
            }
        }


        /// <summary>Source de données</summary>
        protected claBag _oBag;

        /// <summary>Utilisé pour accéder aux informations du paramètrage des traitements d'import</summary>
        protected ObvaLio.AppLayer.ClaAppPlanning _oPlanning;

        /// <summary>Indique si condition initiales du formulaire sont réunies</summary>
        protected bool _FormulaireCharge;

        /// <summary>Indique si les paramètres sont modifiables</summary>
        protected bool _SaisieEnregistree;

        /// <summary>Indique si le formulaire est en mode création, modification ou consultation</summary>
        protected eModeSaisie _ModeSaisie;

        /// <summary>Indique si le bouton OK a été utilisé pour fermer le formulaire</summary>
        protected bool _Btn_OK_clic;

        /// <summary>Indique si la touche ESC a été utilisé pour fermer le formulaire</summary>
        protected bool _Btn_Escape_clic;

        /// <summary>Hauteur du formulaire</summary>
        protected int _intHauteurFormulaire;

        /// <summary>Code de localisation</summary>
        protected string _strCodeLocalisation;

        // Collection ordonnée des contrôles détail
        protected System.Collections.Generic.SortedList<int, ObvaLio.ctlConfigBase> _olstConfigControles;

        // Collection ordonnée des contrôles détail supplémentaires
        protected System.Collections.Generic.SortedList<int, ObvaLio.ctlConfigBase> _olstConfigControles_Supplementaires;

        // Menu liste
        private MenuListe __oMenuListe;
        protected virtual MenuListe _oMenuListe
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get
            {
                return __oMenuListe;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                __oMenuListe = value;
            }
        }

        /// <summary>Lit ou définit de code de localisation associé au titre du formulaire</summary>
        [System.ComponentModel.Description("Lit ou définit de code de localisation associé au titre du formulaire")]
        public string Code_Localisation
        {
            get
            {
                return _strCodeLocalisation;
            }

            set
            {
                _strCodeLocalisation = value;
            }
        }

        /// <summary>Titre en clair ou code ressource de la fênetre</summary>
        protected string _strTitre = string.Empty;

        /// <summary>Lit ou définit le titre de la fênetre</summary>
        [System.ComponentModel.Description("Lit ou définit le titre de la fênetre")]
        public string Titre
        {
            get
            {
                return _strTitre;
            }

            set
            {
                _strTitre = value;
                // The caption changes at once and is not translated. GetTitre later translates
                // Code_Localisation and falls back to this text.
                Text = _strTitre;
            }
        }

        /// <summary>Lit ou définit la hauteur du formulaire</summary>
        [System.ComponentModel.Description("Lit ou définit le titre de la fênetre")]
        public int HauteurFormulaire
        {
            get
            {
                return _intHauteurFormulaire;
            }

            set
            {
                _intHauteurFormulaire = value;
            }
        }

        // Permet de lire ou modifier l'indicateur de forcer l'actualisation du planning
        public bool Force_Actualisation
        {
            get
            {
                return _blnForceActualisation;
            }

            set
            {
                _blnForceActualisation = value;
            }
        }

        // Permet de lire ou modifier l'indicateur de forcer l'actualisation des alertes du planning
        public bool Force_Actualisation_Alerte
        {
            get
            {
                return _blnForceActualisationAlerte;
            }

            set
            {
                _blnForceActualisationAlerte = value;
            }
        }




        /// <summary>Permet au concepteur Windows d'associer le formulaire de base aux informations du paramètrage des traitements d'import</summary>
        protected frmAdvConfigRoot() : base()
        {

            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();

            _oMenuListe = new MenuListe();
            pnlListe.Controls.Add(_oMenuListe);
            _oMenuListe.Dock = System.Windows.Forms.DockStyle.Fill;
            _oMenuListe.Visible = true;

            _olstConfigControles = new System.Collections.Generic.SortedList<int, ObvaLio.ctlConfigBase>();
            _olstConfigControles_Supplementaires = new System.Collections.Generic.SortedList<int, ObvaLio.ctlConfigBase>();

            _oMenuListe.HauteurElement = 25;
            // This default height is a floor that f_AfficheControle can only raise.
            _intHauteurFormulaire = 650;


            // Default valeurs      
            _blnEnregistrementInverse = false;
            _blnForceActualisation = false;

            _oMenuListe.evtClickElement += ClickItem;

            // The fields are reassigned through the virtual properties and then renamed, so
            // lookups by Name must use splContenu and pnlListe.
            splContenu = _splContenu;
            pnlListe = _pnlListe;
            _splContenu.Name = "splContenu";
            _pnlListe.Name = "pnlListe";

        }


        public void Dispose()
        {

            // The handler is detached first, then the pages in both lists are disposed and the
            // lists cleared. Finally base.Dispose() runs Dispose(true), which disposes the
            // components container.
            _oMenuListe.evtClickElement -= ClickItem;

            foreach (ctlConfigBase oControle in _olstConfigControles.Values)
                oControle.Dispose();
            _olstConfigControles.Clear();

            foreach (ctlConfigBase oControle in _olstConfigControles_Supplementaires.Values)
                oControle.Dispose();
            _olstConfigControles_Supplementaires.Clear();

            _oMenuListe.Dispose();

            base.Dispose();

        }

        /// <summary>Permet à un utilisateur d'associer le formulaire de base aux informations du paramètrage des traitements d'import</summary>
        /// <param name="p_oBag">Source de données</param>
        protected frmAdvConfigRoot(claBag p_oBag) : this()
        {
            _oBag = p_oBag;
            _ModeSaisie = eModeSaisie.Inactive;
        }

        /// <summary>Replace la méthode OnKeyDown</summary>
        /// <param name="e">Paramètres de la touche pressée</param>
        protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
        {
            // KeyPreview is set, so Escape reaches here even when a child page has focus. Closing
            // then takes OnClosing's undo path.
            if (e.KeyCode == Keys.Escape)
            {
                _Btn_Escape_clic = true;
                Close();
            }
        }

        /// <summary>Replace la méthode OnClosing</summary>
        /// <param name="e">Arguments de l'évènement de flermeture de la fenêtre</param>
        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {

            // Any close not started by OK (Escape, Annuler, the title bar) undoes page changes.
            // The result is OK only if a save succeeded since Formulaire_Configurer last reset
            // _SaisieEnregistree.
            if (!_Btn_OK_clic)
            {
                Formulaire_Saisie_Abandonner();
                DialogResult = _SaisieEnregistree ? DialogResult.OK : DialogResult.Cancel;
                return;
            }

            // Sauvegarde des valeurs du formulaire
            if (Formulaire_Saisie_Enregistrer(!_Btn_OK_clic) == true)
            {
                // Reached only after a save without a prompt, because the argument !_Btn_OK_clic
                // is false in this branch. The result is fixed before the pages are abandoned.
                DialogResult = _SaisieEnregistree ? DialogResult.OK : DialogResult.Cancel;
                // Abandonne les contrôles de la liste
                Formulaire_Saisie_Abandonner();
            }
            else
            {
                // Echec de l'enregistrement
                _Btn_OK_clic = false;
                // The flag is reset so that any later close not made through OK takes the undo
                // path. Setting Cancel keeps the dialog open.
                e.Cancel = true;

            }

        }

        /// <summary>Configure le formulaire en fonction du mode choisi</summary>
        /// <param name="p_Mode">Mode de fonctionnement du formulaire (Création, Modification ou Consultation)</param>
        /// <returns></returns>
        public virtual bool Formulaire_Configurer(eModeSaisie p_Mode)
        {

            // Enregistre le mode du formulaire
            _ModeSaisie = p_Mode;
            _SaisieEnregistree = false;
            // Requires _oBag, which the parameterless constructor leaves null.
            Formulaire_Localiser();

            return true;

        }

        // Permet de lire ou modifier l'indicateur de l'ordre d'enregistrement du formulaire
        protected bool _blnEnregistrementInverse;


        /// <summary>Permet d'abandonner les contrôles de la liste</summary>
        protected virtual void Formulaire_Saisie_Abandonner()
        {
            // Abandonne les contrôles de la liste

            if (_blnEnregistrementInverse)
            {
                // Walks the pages in descending key order, whatever the keys are.
                for (int I = _olstConfigControles.Values.Count - 1; I >= 0; I += -1)
                    _olstConfigControles.Values[I].Controle_Annuler();
            }
            else
            {
                foreach (ctlConfigBase oControle in _olstConfigControles.Values)
                    oControle.Controle_Annuler();
            }
        }

        /// <summary>Permet d'enregistrer les contrôles de la liste</summary>
        /// <param name="p_Confirmer">Indicateur de confirmation de l'enregistrement, à true, une boîte de dialogue apparaît pour demander une confirmation</param>
        /// <returns>True si l'enregistrement a aboutit, sinon false</returns>
        protected virtual bool Formulaire_Saisie_Enregistrer(bool p_Confirmer)
        {

            // Enregistre le formulaire
            DialogResult = DialogResult.Cancel;
            try
            {

                // Lance la requête confirmation de l'utilisateur avant d'enregistrer les valeurs
                if (p_Confirmer)
                {

                    // S'il confirme, enregistre les valeurs
                    if (MessageBox.Show(this, _oBag.Local.GetText(Asy.Id_Res, "_#0522", "Etes-vous sûr de vouloir enregistrer ces valeurs ?"), _strTitre, MessageBoxButtons.YesNo) == DialogResult.Yes)
                        _SaisieEnregistree = Formulaire_Sauvegarder(_oPlanning);

                }
                else
                {
                    // Enregistre les valeurs sans sollicitation de l'utilisateur
                    _SaisieEnregistree = Formulaire_Sauvegarder(_oPlanning);
                }


                // In the confirm path, a No answer leaves _SaisieEnregistree at its previous
                // value, and that value is returned.
                return _SaisieEnregistree;

            }
            catch
            {
                // Returns whatever _SaisieEnregistree holds; an exception after the reset in
                // Formulaire_Sauvegarder gives false.
                return _SaisieEnregistree;
            }

        }

        /// <summary>Permet de valider les contrôles de la liste avant la sauvegarde dans le planning</summary>
        /// <param name="p_Planning">Instance du paramètrage du planning</param>
        /// <returns>True si les valeurs sont correctes, sinon false</returns>
        protected virtual bool Formulaire_Valider(AppLayer.ClaAppPlanning p_Planning)
        {

            if (_blnEnregistrementInverse)
            {
                // Walks the pages in descending key order, whatever the keys are. The first page that
                // fails validation stops the walk, and later pages are not checked.
                for (int I = _olstConfigControles.Values.Count - 1; I >= 0; I += -1)
                {
                    if (_olstConfigControles.Values[I].Controle_Valider(p_Planning) == false) return false;
                }

            }
            else
            {
                foreach (ctlConfigBase oControle in _olstConfigControles.Values)
                {
                    if (oControle.Controle_Valider(p_Planning) == false) return false;
                }
            }
            return true;

        }

        /// <summary>Permet de sauvegarder dans le planning les valeurs contenues dans les contôles de la liste</summary>
        /// <param name="p_Planning">Instance du paramètrage du planning</param>
        /// <returns>True si les valeurs sont correctes, sinon false</returns>
        /// <remarks>Passe en revue les contrôles de la collection, leurs méthodes Controle_Sauvegarder individuelles enregistrent les valeurs</remarks>
        protected virtual bool Formulaire_Sauvegarder(AppLayer.ClaAppPlanning p_Planning)
        {

            this.Cursor = Cursors.WaitCursor;

            // Cleared before any page is saved, so a failing page or an exception leaves it false.
            _SaisieEnregistree = false;

            if (_blnEnregistrementInverse)
            {
                // Walks the pages in descending key order. Pages saved before a failing one stay
                // saved, because this method does not undo them.
                for (int I = _olstConfigControles.Values.Count - 1; I >= 0; I += -1)
                {
                    ctlConfigBase oControle = _olstConfigControles.Values[I];
                    // La collection doit renvoyer une instance de type ctlConfigBase
                    if (oControle.Controle_Sauvegarder(p_Planning) == false)
                    {
                        this.Cursor = Cursors.Default;
                        return false;
                    }
                    // Ordonne l'actualisation du planning
                    if (oControle.Actualise_Planning)
                        _blnForceActualisation = true;
                }

            }

            else
            {

                // Pages are saved in ascending key order of the SortedList. The walk stops at the
                // first page whose save returns false.
                foreach (ctlConfigBase oControle in _olstConfigControles.Values)
                {
                    // La collection doit renvoyer une instance de type ctlConfigBase
                    if (oControle.Controle_Sauvegarder(p_Planning) == false)
                    {
                        this.Cursor = Cursors.Default;
                        return false;
                    }
                    // Ordonne l'actualisation du planning
                    if (oControle.Actualise_Planning)
                        _blnForceActualisation = true;
                }
            }

            // Pages can raise _blnForceActualisation here but never lower it, so one page asking
            // for a refresh is enough.
            _SaisieEnregistree = true;
            this.Cursor = Cursors.Default;

            return true;

        }

        /// <summary>Permet de traduire les labels associées aux contrôles placés dans le formulaire</summary>
        protected virtual void Formulaire_Localiser()
        {

            // Parcourir tous les contôles du formulaire, s'il sont du type IVSControls, les traduire
            foreach (System.Windows.Forms.Control oCtl in Controls)
            {
                // The interface is matched by name through reflection. A matching control is
                // translated but its children are not visited. Its CodeLocalisation is the key and
                // its current Text is the fallback.
                if (oCtl.GetType().GetInterface("IVSControls") != null)
                {
                    var oVSCtl = (IVSControls)oCtl;
                    oCtl.Text = _oBag.Local.GetText(Asy.Id_Res, oVSCtl.CodeLocalisation, oCtl.Text);
                }
                else if (oCtl.Controls.Count > 0)
                       Localise_Controle(oCtl);
            }

            // Traduire les boutons d'action
            btn_OK.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0566", "OK");
            // The buttons are set after the walk, so these keys win over anything the walk wrote
            // to them.
            btn_Annuler.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1109", "Annuler");

        }

        private void Localise_Controle(System.Windows.Forms.Control p_Ctrl)
        {
            // Parcourir tous les contôles du GroupBox, s'il sont du type IVSControls, les traduire
            foreach (System.Windows.Forms.Control oCtl in p_Ctrl.Controls)
            {
                if (oCtl.GetType().GetInterface("IVSControls") != null)
                {
                    var oVSCtl = (IVSControls)oCtl;
                    oCtl.Text = _oBag.Local.GetText(Asy.Id_Res, oVSCtl.CodeLocalisation, oCtl.Text);
                }
                else if (oCtl.Controls.Count > 0)
                       Localise_Controle(oCtl);
            }

        }

        /// <summary>Rafraichit la fenêtre de test lorsque le focus repasse sur le popup</summary>
        private void frmConfig_Activated(object sender, System.EventArgs e)
        {
            // Force le parent de se réafficher pour mise à jour du dernier plan utilisé
            if (Owner is object)
                Owner.Refresh();

        }

        /// <summary>Permet de répondre au clik de sur un élément de la liste</summary>
        /// <param name="e">Paramètres du click code la liste de navigation</param>
        public virtual void ClickItem(MenuItem p_Item, EventMenuListe e)
        {
            if (p_Item is object)
            {
                // A null item leaves e.blnCancel untouched.
                e.blnCancel = !f_Creation_Controle(e.intIndice);
            }
        }

        /// <summary>Crée ou récupère le contrôle correspondant à l'élément sélectionné dans la navigation</summary>
        /// <param name="p_index">Indice de l'item dans la liste</param>
        /// <returns>True si création du contrôle ok, sinon false</returns>
        /// <remarks>Le controle détail sera ajouté dans la collection _olstConfigControles,
        /// l'affichage affiche le contôle stocké dans la collection s'il existe, sinon le créer avant</remarks>
        protected virtual bool f_Creation_Controle(int p_index)
        {
            // The base returns false, so unless a derived form overrides this, every menu click is
            // cancelled. Overrides supply the page and pass it to f_AfficheControle.
            return false;
        }

        protected bool f_AfficheControle(int p_index, ctlConfigBase p_Controle)
        {
            // Before switching, the current page must validate, which requires _ControleCourant to
            // be set once _FormulaireCharge is true. A false return makes ClickItem cancel the
            // click.
            splContenu.Panel1.SuspendLayout();
            // Valide si le contrôle en cours est valide                          
            if (_FormulaireCharge && _ControleCourant.Controle_Valider(_oPlanning) == false)
            {
                splContenu.Panel1.ResumeLayout();
                return false;
            }

            ctlConfigBase oControleCourant;

            // Contrôle détail n'existe pas encore on le créé 
            if ((_olstConfigControles.IndexOfKey(p_index) < 0))
            {
                // On the first visit the page is registered under p_index, made read-only in
                // Consultation mode, initialised and then loaded from _oPlanning. Later visits
                // reuse the stored instance and ignore p_Controle.
                _olstConfigControles.Add(p_index, p_Controle);

                // Paramétrage de l'interface s'il n'est pas en création
                p_Controle.ReadOnly = _ModeSaisie == eModeSaisie.Consultation ? true : false;

                p_Controle.Controle_Initialiser();
                p_Controle.Controle_Charger(_oPlanning);
                p_Controle.Formulaire_Conteneur = this;
                oControleCourant = p_Controle;
            }
            // Contrôle déjà présent dans la collection
            else
            {
                oControleCourant = _olstConfigControles[p_index];
            }
            // Panel1 holds one page at a time. Pages taken off screen stay in _olstConfigControles
            // so they can still be validated, saved and disposed.
            splContenu.Panel1.Controls.Clear();
            // Affiche le contrôle détail correspondant          
            splContenu.Panel1.Controls.Add(oControleCourant);
            _ControleCourant = oControleCourant;

            oControleCourant.Dock = System.Windows.Forms.DockStyle.Fill;
            oControleCourant.Visible = true;


            // Width is refit only while Panel2 is collapsed. For example, a page minimum width of
            // 400 with a 200 list gives Width 620 and a splitter at 420.
            if (splContenu.Panel2Collapsed)
            {
                Width = oControleCourant.MinimumSize.Width + pnlListe.Width + 20;
                splContenu.Width = oControleCourant.MinimumSize.Width + 20;
                splContenu.SplitterDistance = oControleCourant.MinimumSize.Width + 20;
            }


            // Redimension du form en fonction du controle
            if ((_intHauteurFormulaire < oControleCourant.MinimumSize.Height + 70))
            {
                // Height only grows. Starting from 650, a page with a minimum height of 600 raises
                // it to 670, and a smaller page shown afterwards keeps 670.
                _intHauteurFormulaire = oControleCourant.MinimumSize.Height + 70;
            }

            Height = _intHauteurFormulaire;
            Text = GetTitre() + " - " + oControleCourant.Titre;
            splContenu.Panel1.ResumeLayout();
            return true;
        }

        protected virtual string GetTitre()
        {
            return _oBag.Local.GetText(Asy.Id_Res, Code_Localisation, Titre);
        }

        protected void f_AfficheControle_Supplementaire(int p_index, ctlConfigBase p_Controle)
        {
            splContenu.Panel2.SuspendLayout();
            // On récupère le contrôle détail correspondant de _olstConfigControles_Supplementaires, s'il n'existe pas on le créé
            ctlConfigBase oControleCourant;
            if ((_olstConfigControles_Supplementaires.IndexOfKey(p_index) < 0))
            {
                // Extra pages are kept in their own list. OK and Cancel only walk
                // _olstConfigControles, and Dispose handles both lists.
                _olstConfigControles_Supplementaires.Add(p_index, p_Controle);
                p_Controle.Controle_Initialiser();
                p_Controle.Controle_Charger(_oPlanning);
                oControleCourant = p_Controle;
            }
            else
            {
                oControleCourant = _olstConfigControles_Supplementaires[p_index];
            }

            // Affiche le contrôle détail correspondant
            splContenu.Panel2.Controls.Clear();
            splContenu.Panel2.Controls.Add(oControleCourant);
            oControleCourant.Dock = System.Windows.Forms.DockStyle.Fill;
            oControleCourant.Visible = true;

            // A main page must already be registered under the same p_index, otherwise
            // KeyNotFoundException is raised. For example, main 400, extra 300 and list 200 give
            // Width 900, splContenu 700 and the splitter at 400, with no 20-pixel margin.
            Width = _olstConfigControles[p_index].MinimumSize.Width + oControleCourant.MinimumSize.Width + pnlListe.Width;
            splContenu.Width = _olstConfigControles[p_index].MinimumSize.Width + oControleCourant.MinimumSize.Width;
            splContenu.SplitterDistance = _olstConfigControles[p_index].MinimumSize.Width;
            Text = _oBag.Local.GetText(Asy.Id_Res, Code_Localisation, Titre) + " - " + oControleCourant.Titre;

            splContenu.Panel2.ResumeLayout();
        }

        /// <summary>Verrouille le formulaire si la session est utilisée sur un autre poste</summary>
        /// <param name="p_Actif"></param>
        public virtual void verrouilleFormulaire(bool p_Actif)
        {
        }

        /// <summary>
        /// Permet d'enregistrer les valeurs saisies par l'utlisateur pour les sauvegarder dans la base de donnée
        /// </summary>
        private void btn_OK_Click(object sender, System.EventArgs e)
        {

            // Valide les contrôles de la liste avant d'enregistrer dans le planning
            if (Formulaire_Valider(_oPlanning) == false)
            {
                return;
            }

            _Btn_OK_clic = true;
            Close();




        }

        /// <summary>
        /// Permet de fermer le formulaire sans enregistrer les valeurs saisies par l'utlisateur
        /// </summary>
        private void btn_Annuler_Click(object sender, System.EventArgs e)
        {

            _Btn_Escape_clic = true;
            // The button also carries DialogResult.Cancel. OnClosing replaces the result based on
            // _SaisieEnregistree.
            Close();

        }

        // Indicateur de nécessité d'actualisation affichage planning
        protected bool _blnForceActualisation;

        // Indicateur de nécessité d'actualisation alerte planning
        protected bool _blnForceActualisationAlerte;
        /// <summary>Dessine un trait en bas du panel</summary>
        private void pan_Bas_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            var oPath = new System.Drawing.Drawing2D.GraphicsPath();
            // The line at y = 0 is the panel's top edge, which separates the buttons from the
            // pages above.
            oPath.AddLine(new System.Drawing.Point(0, 0), new System.Drawing.Point(pan_Bas.Width, 0));
            e.Graphics.DrawPath(new System.Drawing.Pen(System.Drawing.Brushes.Gray, 1.0f), oPath);
        }





        // Controle de détail courant
        protected ctlConfigBase _ControleCourant;
    }
}
