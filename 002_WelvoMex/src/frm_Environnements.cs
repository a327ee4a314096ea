/*
 * Runs the dialog that lists, creates, edits, deletes, imports and processes the environments kept
 * under a storage folder held by the shared claAppConnect object. A constructor taking a
 * claAppConnect, or Formulaire_Configurer, stores it and calls Formulaire_Charger, which fills the
 * environment combo and the recent-folder combo, shows the version and sets the buttons through
 * DesactiverEnvironnement. The storage folder can be changed from the browse button, from the
 * storage text box after validation, or from the recent-folder combo. Each of these ends with
 * environments and session management reloaded for the new folder. The m_FormulaireCharge flag is
 * raised around changes the code makes to the combos, so the combos' own event handlers ignore
 * them. Long steps report to the Bag's Progression object, which is skipped in batch mode.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
//
using AppConnect;
using WelvoMex.Entity;
//
using CalreVo.Tools;

namespace WelvoMex
{
    /// <summary>
    /// Formulaire Environnements
    /// </summary>
    public partial class frm_Environnements : Form
    {
        #region Declarations

        /// <summary>
        /// Reference de la classe d'application-session-user
        /// </summary>
        private AppConnect.claAppConnect _AppConnect;
        /// <summary>
        /// Gestion de tooltip
        /// </summary>
        private ToolTip toolTip1;
        /// <summary>
        /// Total des traitements en cours
        /// </summary>
        private Int32 m_TotalInit;
        /// <summary>
        /// Numero de traitement en cours
        /// </summary>
        private Int32 m_TraitementEncours;
        /// <summary>
        /// Libelle du traitement en cours
        /// </summary>
        private String m_LibelleTraitement;
        /// <summary>
        /// True si on execute le Formulaire_charger actif
        /// </summary>
        private Boolean m_FormulaireCharge;
        /// <summary>
        /// Chemin de stockage en cours
        /// </summary>
        private String m_RepertoireStockageEncours;

        #endregion

        #region Constructeurs

        /// <summary>
        /// The parameterless constructor builds the controls, the tooltips, the status images and
        /// the localized captions, but loads no data. Loading waits until a claAppConnect is
        /// supplied through the other constructor or through Formulaire_Configurer.
        /// Formulaire_Localiser and ToolTipsInitialiser read their texts from
        /// claAppConnect.Instance(), so that singleton must already be usable when the form is
        /// built.
        /// </summary>
        public frm_Environnements()
        {
            // InitializeComponent must run first, because every following line works on controls
            // it creates.
            InitializeComponent();
            //  
            cboEnvironnements.DisplayMember = "Affichage";
            // Combo items are read through their Affichage and Valeur members.
            cboEnvironnements.ValueMember = "Valeur";
            // Tooltips
            toolTip1 = new ToolTip();
            // Tooltip delays are in milliseconds: a tip appears after 1 s of hovering, stays 5 s,
            // and moving to another control shows its tip after 0.5 s. ShowAlways lets tips appear
            // even while the form is not the active window.
            toolTip1.AutoPopDelay = 5000;
            toolTip1.InitialDelay = 1000;
            toolTip1.ReshowDelay = 500;
            toolTip1.ShowAlways = true;
            // ToolTipsInitialiser needs toolTip1, so it must come after the ToolTip is created
            // above.
            ToolTipsInitialiser();
            // Replaces the designer's empty image list with two images: a blank one first, then
            // the warning image. EnvironnementCharger stores 0 or 1 for each item in the
            // environment combo in that same order, with 1 for an environment in error.
            ImageListLoad();
            // Sets every caption from localized text and clears lblVersion, which
            // Formulaire_Charger fills in later.
            Formulaire_Localiser();
        }

        // Avec appconnect par défaut
        public frm_Environnements(AppConnect.claAppConnect w_App)
            : this()
        {
            // The application object has to be stored before the load, because Formulaire_Charger
            // returns at once while _AppConnect is null.
            _AppConnect = w_App;
            Formulaire_Charger();
        }

        #endregion

        #region Formulaire

        /// <summary>
        /// Configurer et charger le formulaire
        /// </summary>
        public void Formulaire_Configurer(AppConnect.claAppConnect p_AppConnect)
        {
            // This is the entry point for a form built with the parameterless constructor. It
            // attaches the application object and loads the form, exactly as the second
            // constructor does.
            _AppConnect = p_AppConnect;
            Formulaire_Charger();
        }

        /// <summary>
        /// Fills the form from _AppConnect in this order: the environments, the recent folders, the
        /// current storage folder in both controls, the version, the button states, and last a
        /// purge of the environment history. GererChangementStockageBox calls it again after the
        /// storage folder changes. While it runs, m_FormulaireCharge is true. A second call made
        /// meanwhile does nothing, and the recent-folder combo handlers ignore the selection
        /// changes caused by rebinding the combo here.
        /// </summary>
        public void Formulaire_Charger()
        {
            // With no application object there is nothing to load. The parameterless constructor
            // depends on this early return.
            if (_AppConnect == null)
                return;

            // If a load is already in progress, the call returns without doing anything.
            if (m_FormulaireCharge)
                return;

            m_FormulaireCharge = true;

            // EnvironnementCharger selects the first environment, which raises
            // cboEnvironnements_SelectedIndexChanged while the storage box still shows its old
            // text. The explicit DesactiverEnvironnement call further down runs after the box is
            // updated, so it sets the final button state.
            EnvironnementCharger();
            //
            ComboRepertoiresLoad();
            //
            tboRepertoireStockage.Text = _AppConnect.Repertoire_Stockage;
            //
            m_RepertoireStockageEncours = _AppConnect.Repertoire_Stockage;
            //
            SelectCombo(_AppConnect.Repertoire_Stockage);
            //
            _AppConnect.Ajoute_RepertoireRecent(_AppConnect.Repertoire_Stockage);
            //
            lblVersion.Text = VersionNumeroRecuperer();
            //
            if (!Directory.Exists(tboRepertoireStockage.Text))
            {
                // The stored folder does not exist on disk, so every button that needs a storage
                // folder is disabled. When the folder exists, DesactiverEnvironnement(true) still
                // applies its own checks for the selection and the lock.
                DesactiverEnvironnement(false);
            }
            else
                DesactiverEnvironnement(true);
            // Epuration du dossier historique environnements
            EpurationHistoEnvironnementsProceder();
            //
            m_FormulaireCharge = false;
        }

        /// <summary>
        /// Epuration du dossier historique environnements
        /// </summary>
        private void EpurationHistoEnvironnementsProceder()
        {
            // The purge runs only when automatic purging is enabled. That setting is read from the
            // claAppConnect singleton, while the purge itself runs through _AppConnect.
            if (AppConnect.claAppConnect.Instance().getEpuration_Auto_Active())
            {
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                {
                    // The progress display opens only in interactive mode, with the bar at 0 and a
                    // localized label. In batch mode the purge runs with no display at all.
                    _AppConnect.Bag.Progression.ModifierProgression1(0, _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "&Epuration de l'historique environnements", "erase history environmental"));
                    //
                    _AppConnect.Bag.Progression.Start();
                }
                //
                _AppConnect.Session_Management.Epuration_Historique_Environnement();
                //
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                {
                    // Stop is guarded by the same batch test as Start above, so the progress
                    // display is closed only when it was opened.
                    _AppConnect.Bag.Progression.Stop();
                }
            }
        }

        /// <summary>
        /// Selectionne la valeur dans le combo
        /// </summary>
        /// <param name="p_Repertoire"></param>
        private void SelectCombo(String p_Repertoire)
        {
            // A null, empty or blank path clears the selection instead of searching the items.
            if (String.IsNullOrWhiteSpace(p_Repertoire))
            {
                cbo_RepertoireStockage.SelectedItem = null;
            }
            else
            {
                // The scan uses string equality, which is case-sensitive: "C:\Data" does not
                // select an item "c:\data". Every item must be a String, because foreach casts
                // each one to that type.
                foreach (System.String t in cbo_RepertoireStockage.Items)
                {
                    if (p_Repertoire == t)
                    {
                        // The loop has no break, so if the list holds duplicates the last match
                        // stays selected. When nothing matches, the current selection is left as
                        // it was.
                        cbo_RepertoireStockage.SelectedItem = t;
                    }
                }
            }
        }

        /// <summary>
        /// Chargement des combo répertoires dans le combo box
        /// </summary>
        private void ComboRepertoiresLoad()
        {
            // Before an application object is attached there is no list to bind.
            if (_AppConnect != null)
            {
                // DataSource is set to null first so that the combo really rebinds, even when
                // Repertoires_Recents is the same list object that was bound before. Without this,
                // an entry removed in place, as RepertoiresRecentSupprimer does, would stay
                // visible. Rebinding raises SelectedIndexChanged, so callers set
                // m_FormulaireCharge around this call.
                cbo_RepertoireStockage.DataSource = null;
                cbo_RepertoireStockage.DataSource = _AppConnect.Repertoires_Recents;
            }
        }

        /// <summary>
        /// Charger les envirronements dans la combo
        /// </summary>
        private void EnvironnementCharger()
        {
            // Rebuilds the environment combo from nothing. Environments are taken in order of
            // their dictionary key, and the sources panel is cleared. The first item is then
            // selected, if there is one.
            cboEnvironnements.Items.Clear();
            //
            foreach (AppConnect.Classes.claEnvironnement m_Env in _AppConnect.Environnements.Items.OrderBy(s => s.Key).Select(x => x.Value).ToList())
            {
                // The item displays m_Env.ToString() and keeps the environment number as Valeur.
                // Other methods cast Valeur back to Int16 to find the environment again.
                WelvoMex.cboItem m_Item = new WelvoMex.cboItem(m_Env.ToString(), m_Env.Numero);
                // Add returns the new index, which equals Items.Count - 1, the index used on the
                // lines below to store the status value.
                Int32 m_Index = cboEnvironnements.Items.Add(m_Item);
                //
                if (m_Env.EnErreur)
                    cboEnvironnements[cboEnvironnements.Items.Count - 1] = 1;
                else
                    cboEnvironnements[cboEnvironnements.Items.Count - 1] = 0;
            }

            // Raffraichissement de la liste des sources
            sourcesDisplay1.Efface_Liste();

            // With no environments nothing is selected, so SelectedIndex stays -1.
            // DesactiverEnvironnement then disables the buttons that need a selected environment.
            if (cboEnvironnements.Items.Count > 0)
            {
                // Selecting index 0 raises cboEnvironnements_SelectedIndexChanged, which shows the
                // sources of the first environment and refreshes the buttons.
                cboEnvironnements.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Valider le formulaire
        /// </summary>
        public void Formulaire_Valider()
        {
        }

        /// <summary>
        /// Localiser le formulaire
        /// </summary>
        public void Formulaire_Localiser()
        {
            // Every caption is resolved by Local.GetText, which is given a French and an English
            // text. These captions replace the ones set in the designer at run time.
            this.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Connexion Environnement", "Environmental Connection");
            //
            lblVersion.Text = "";
            // An '&' in a caption marks its keyboard mnemonic in WinForms. For example, "&Liste"
            // lets Alt+L reach the combo.
            cboEnvironnements.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Liste", "&List");
            tboRepertoireStockage.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Dossier Stockage", "&Repository Storage");
            btnVisualiserTraitements.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Exécutions", "Executions");
            btnConfigurerSessions.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Historiques", "&Histories");
            // The run-time captions can differ from the designer's. For example, btnCreer shows
            // "Dé&placer"/"Move" here, while its click still runs Environnement_Ajouter.
            btnModifier.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Renomm.", "Re&name");
            btnCreer.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Dé&placer", "Move");
            btnSupprimer.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Suppr", "&Erase");
            btnImporter.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "I&mporter", "I&mport");
            btnCalcul.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Calcul", "&Calculate");
            // DesactiverEnvironnement writes this same caption back whenever the selected
            // environment is not locked, so the two texts must be changed together.
            btnAnalyserPlanning.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Analyser les &solutions", "Analyze &Bundles");
            btnFermer.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Fermer", "&Close");
            btnExporter.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Ex&porter", "&Export");
            btnConfigurerExecuter.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Confi&g.", "Confi&g.");
            btnFichierAide.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Aide", "&Help");
            btnAPropos.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "A &propos", "&About");
            btnNote.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Notes", "&Notes");
            btnReinialiserLock.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Réinitialiser le verrou", "Reset lock");
            btnRepertoireLogs.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Fich&iers positions", "Position file");
            //
            sourcesDisplay1.Titre = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Connexions bases :", "Bases Connections :");
            //
            lblSessionEnvironmentsManagementActif.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Session management inactif", "Session management inactive");
            btnFermer.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Fermer", "&Close");
            lblHistorique.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Historique :", "History :");
            //
            tboRepertoireStockage.ToolTipLButton = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Efface commentaire", "Erase comment");
            // The designer wires the storage box's buttons as follows: the left button runs
            // RepertoireStockageOuvrir, the right button runs RepertoireStockageParcourir, and the
            // second right button runs RepertoiresRecentSupprimer.
            tboRepertoireStockage.ToolTipRButton = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Planning de travail", "Business plan");
            tboRepertoireStockage.ToolTipRButton2 = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Action atelier", "Shop floor procedure");
            //
            btnSupphistoEnv.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Config. &historique", "History &settings");
        }

        /// <summary>
        /// Bulles d'aide des boutons
        /// </summary>
        private void ToolTipsInitialiser()
        {
            // Only these five buttons get tooltips. DesactiverEnvironnement later replaces the tip
            // on btnAnalyserPlanning, depending on whether the selected environment is locked.
            toolTip1.SetToolTip(btnCreer, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Créer un environnement", "Create an environment"));
            toolTip1.SetToolTip(btnModifier, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modifier l'environnement", "Edit the environment"));
            toolTip1.SetToolTip(btnSupprimer, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer l'environnement", "Delete the environment"));
            toolTip1.SetToolTip(btnAnalyserPlanning, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Lancer le traitement des sources sélectionnées", "Run the processing of the selected sources"));
            toolTip1.SetToolTip(btnImporter, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Importer un environnement", "Import an environment"));
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// Configuration utilisateur (langue, mode verbeux)
        /// </summary>
        private void ConfigurationUtilisateur()
        {
            // Opens the user settings dialog on the shared Bag. Language and verbose mode are
            // applied only when the dialog returns OK.
            frm_ConfigurationUtilisateur m_FormConf = new frm_ConfigurationUtilisateur(_AppConnect.Bag);

            if (m_FormConf.ShowDialog(this) == DialogResult.OK)
            {
                // The restart question is asked only when the language really changed. The new
                // language is stored both globally through setLanguage and on _AppConnect.
                if (m_FormConf.Langue != AppConnect.claAppConnect.getLanguage())
                {
                    AppConnect.claAppConnect.setLanguage(m_FormConf.Langue);
                    _AppConnect.Language = m_FormConf.Langue;
                    //
                    String m_Titre = _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Changement de langue", "Language change");
                    String m_Message = _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "La langue a été modifiée.\rVoulez-vous redémarrer l'application ?", "The language has been changed.\rDo you want to restart the application ?");
                    if (MessageBox.Show(this, m_Message, m_Titre, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        // Environments and session management are saved before
                        // Application.Restart, which closes this instance and starts a new one, so
                        // nothing held only in memory is lost.
                        _AppConnect.Sauvegarde_Environnements();
                        _AppConnect.Session_Management.Sauvegarde(false);
                        Application.Restart();
                    }
                }
                //
                lblVersion.Text = VersionNumeroRecuperer();
                //
                _AppConnect.Mode_Verbeux = m_FormConf.Mode_Verbeux;
                // With verbose mode on, the localized suffix is appended, for example "Version :
                // 4.7 Niveau : 2 Build : 1203 (mode verbeux)".
                if (m_FormConf.Mode_Verbeux)
                {
                    lblVersion.Text += _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, " (mode verbeux)", " (verbose mode)");
                }
            }
        }

        /// <summary>
        /// Lancer le formulaire des sessions
        /// </summary>
        private void MenuLancerConfigurersSess()
        {
            // Every modal child form follows the same pattern. The wait cursor shows while
            // Formulaire_Configurer prepares the form, the normal cursor returns before
            // ShowDialog, and Dispose is called after the dialog closes, because WinForms does not
            // dispose a form shown with ShowDialog.
            frm_Sessions m_Form = new frm_Sessions(_AppConnect);
            //
            this.Cursor = Cursors.WaitCursor;
            m_Form.Formulaire_Configurer();
            this.Cursor = Cursors.Default;
            m_Form.ShowDialog(this);
            m_Form.Dispose();
        }

        /// <summary>
        /// Afficher le formulaire des traitements
        /// </summary>
        private void VisualiserTraitementsEditions()
        {
            // Same pattern as MenuLancerConfigurersSess, here for the form listing executions.
            frm_Visualiser_Traitements m_Form = new frm_Visualiser_Traitements();
            //
            this.Cursor = Cursors.WaitCursor;
            m_Form.Formulaire_Configurer();
            this.Cursor = Cursors.Default;
            m_Form.ShowDialog(this);
            m_Form.Dispose();
        }

        /// <summary>
        /// Chargement des images de la liste des environnements
        /// </summary>
        private void ImageListLoad()
        {
            // Clearing first keeps the image indexes fixed: the 16x16 blank bitmap is always image
            // 0 under the key "Vide", and Warning16 is always image 1 under "Erreur".
            imageList1.Images.Clear();
            //
            Bitmap m_Vide = new Bitmap(16, 16);
            imageList1.Images.Add("Vide", m_Vide);
            imageList1.Images.Add("Erreur", global::WelvoMex.Properties.Resources.Warning16);
            //
            cboEnvironnements.ImageList = imageList1;
        }

        /// <summary>
        /// Renvoyer le numéro de version actuel
        /// </summary>
        /// <returns></returns>
        private String VersionNumeroRecuperer()
        {
            // Builds the version line from the executing assembly. {0} is the major number, {1}
            // the minor, {2} the resource group and {3} the build number; the revision is not
            // shown. For example, assembly version 4.7.1203.0 with group 2 gives "Version : 4.7
            // Niveau : 2 Build : 1203".
            String m_Retour = String.Empty;
            //
            m_Retour = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Version : {0}.{1} Niveau : {2} Build : {3}", "Version : {0}.{1} Level : {2} Build : {3}",
                                                                            Assembly.GetExecutingAssembly().GetName().Version.Major.ToString(),
                                                                            Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString(),
                                                                            TextKeys.ResourceGroup.ToString(),
                                                                            Assembly.GetExecutingAssembly().GetName().Version.Build.ToString());
            //
            return m_Retour;
        }

        /// <summary>
        /// Boite à propos de la DLL
        /// </summary>
        private void MenuAbout()
        {
            // The about box is built from the licence manager held in the Bag. The constructor
            // takes it by ref, so it is copied into a local variable first.
            CalreVo.Kernel.claLicenceManager m_ApplicationLicence = _AppConnect.Bag.Licence.LicenceManager;

            CalreVo.Kernel.frmAProposDe frmAbout = new CalreVo.Kernel.frmAProposDe(ref m_ApplicationLicence, false);
            //
            frmAbout.IconPng = global::WelvoMex.Properties.Resources.DirectPlanning16;
            frmAbout.Logo = global::WelvoMex.Properties.Resources.LogoDirectPlanningWeb;
            frmAbout.BackColorLogo = Color.White;
            frmAbout.DicUrl.Add("main Version Information", "WelvoMex");
            frmAbout.DicUrl.Add("www.product-site.example", "www.product-site.example");
            frmAbout.DicUrl.Add("Copyright © 2003-2024 Direct Planning Assembly. All rights reserved.", "Copyright © 2003-2024 Direct Planning Assembly. All rights reserved.");
            frmAbout.RechercheMAJActivee = false;
            frmAbout.Texte_Copyright_Composants = "";
            //
            frmAbout.ShowDialog();
            // The about box is shown modally with no owner window, and it is disposed once it
            // closes.
            frmAbout.Dispose();
        }

        /// <summary>
        /// Validation du repertoire de stockage
        /// </summary>
        /// <param name="caller"></param>
        /// <returns></returns>
        private Boolean ValiderElement(ref CalreVo.Controls.VSTextBox caller)
        {
            // Checks the text of the storage VSTextBox, rewrites it if needed and colours the box.
            // An empty text is accepted. If PathToShare returns a disk share, the text is
            // rewritten through that share. Any other share type is refused. With no share, the
            // text is replaced by PathToUnc's result. The folder must then exist. The method
            // returns true to accept and false to refuse, and the ValidatingValue handler cancels
            // on false.
            CalreVo.Tools.Share m_Share = null;
            String m_Unc = null;

            // A blank text is valid. The colour is reset and no share or existence check runs. The
            // cursor was not changed yet, so there is nothing to restore.
            if (caller.BoxText.Trim().Length == 0)
            {
                caller.BoxBackColor = SystemColors.Window;
                return true;
            }

            // From here on, every return path first puts the default cursor back.
            Cursor = Cursors.WaitCursor;

            // si le chemin est du type unc on retrouve le chemin normal
            m_Share = CalreVo.Tools.ShareCollection.PathToShare(caller.BoxText);

            if (m_Share != null)
            {
                // Only Disk and SpecialDisk shares are accepted. In the text, the part equal to
                // the share's Path is replaced by the share's ToString() form.
                if (m_Share.ShareType == ShareType.Disk || m_Share.ShareType == ShareType.SpecialDisk)
                {
                    caller.BoxText = caller.BoxText.Replace(m_Share.Path, m_Share.ToString());
                }
                else
                {
                    System.Windows.Forms.MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Réseau non supporté.", "Network not supported."),
                                                        AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Attention", "Caution"),
                                                        System.Windows.Forms.MessageBoxButtons.OK,
                                                        System.Windows.Forms.MessageBoxIcon.Stop);
                    
                    // LightSalmon marks a refused value. The next successful check sets the
                    // background back to SystemColors.Window.
                    caller.BoxBackColor = Color.LightSalmon;

                    Cursor = Cursors.Default;

                    return false;
                }
            }
            else
            {
                // No share matched, so PathToUnc's result replaces the text whatever it is. The
                // existence check below runs on that converted path.
                m_Unc = ShareCollection.PathToUnc(caller.BoxText);
                caller.BoxText = m_Unc;
            }

            if (!Directory.Exists(caller.BoxText))
            {
                System.Windows.Forms.MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Le dossier n'existe pas.", "The folder does not exist."),
                                                    AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Répertoire de travail", "Working directory"),
                                                    System.Windows.Forms.MessageBoxButtons.OK,
                                                    System.Windows.Forms.MessageBoxIcon.Stop);
                //
                caller.BoxBackColor = Color.LightSalmon;
                //
                Cursor = Cursors.Default;
                //
                return false;
            }
            else
            {
                caller.BoxBackColor = SystemColors.Window;
                Cursor = Cursors.Default;
                return true;
            }
        }

        /// <summary>
        /// Efface le repertoire recent selectionné
        /// </summary>
        private void RepertoiresRecentSupprimer()
        {
            // The selected index is saved before the rebind, because rebinding resets the
            // selection. For example, removing entry 3 then selects entry 2. With the flag
            // cleared, that raises SelectedIndexChanged and can switch the storage folder.
            // Removing entry 0 instead passes the combo's current text to cboRepertoireSelection.
            Int32 m_Index = cbo_RepertoireStockage.SelectedIndex;
            //
            String m_RepertoireRecent = cbo_RepertoireStockage.SelectedItem?.ToString();
            //
            if (!String.IsNullOrWhiteSpace(m_RepertoireRecent))
            {
                //
                AppConnect.claAppConnect.Instance().Repertoires_Recents.Remove(m_RepertoireRecent);
                //
                m_FormulaireCharge = true;
                // The flag is raised only around the rebind, so SelectedIndexChanged ignores the
                // rebind itself. The reselection that follows is handled normally.
                ComboRepertoiresLoad();
                m_FormulaireCharge = false;
                //
                if (m_Index > 0)
                    cbo_RepertoireStockage.SelectedIndex = m_Index - 1;
                else
                    cboRepertoireSelection(cbo_RepertoireStockage.Text);
            }
        }

        /// <summary>
        /// Valider repertoire de stockage
        /// </summary>
        /// <returns></returns>
        private Boolean ValiderRepertoireStockage(ref String caller)
        {
            // Validates a path typed or chosen in the recent-folder combo, and may rewrite the
            // caller's string through ref. It checks that the folder exists before converting
            // shares, which is the reverse of ValiderElement's order. m_CursorWait records whether
            // this method set the wait cursor, so it only puts back what it changed. When
            // cboRepertoireSelection calls it, the cursor is already waiting and is left as it is.
            Boolean m_CursorWait = false;

            if (Cursor != Cursors.WaitCursor)
            {
                Cursor = Cursors.WaitCursor;
                m_CursorWait = true;
            }

            CalreVo.Tools.Share m_Share = null;
            String m_Unc = null;

            // si le chemin est vide on sort
            //
            if (caller.Trim().Length == 0)
            {
                // An empty path is accepted and left unchanged. cboRepertoireSelection already
                // accepts blank paths without calling this method.
                return true;
            }

            // on test sie le répertoire existe
            // si le répertoire n'existe pas on sort
            //
            if (!Directory.Exists(caller))
            {
                // The default cursor is put back before the message box, so the dialog does not
                // appear under a wait cursor.
                if (m_CursorWait)
                    Cursor = Cursors.Default;

                System.Windows.Forms.MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Le dossier n'existe pas.", "The directory doesn't exist."),
                                                    AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Répertoire de travail", "Working directory"),
                                                    System.Windows.Forms.MessageBoxButtons.OK,
                                                    System.Windows.Forms.MessageBoxIcon.Stop);
                //
                return false;
            }

            if (m_CursorWait)
                Cursor = Cursors.WaitCursor;

            // si le chemin est du type unc on retrouve le chemin normal
            m_Share = CalreVo.Tools.ShareCollection.PathToShare(caller);

            if (m_Share != null)
            {
                // Same share rule as ValiderElement: only Disk and SpecialDisk shares are
                // accepted, and the part equal to Path is replaced by the share's ToString() form.
                if (m_Share.ShareType == ShareType.Disk || m_Share.ShareType == ShareType.SpecialDisk)
                {
                    caller = caller.Replace(m_Share.Path, m_Share.ToString());
                }
                else
                {
                    if (m_CursorWait)
                        Cursor = Cursors.Default;

                    System.Windows.Forms.MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Réseau local non supporté.", "Local network is not supported."),
                                                        AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Attention", "Warning"),
                                                        System.Windows.Forms.MessageBoxButtons.OK,
                                                        System.Windows.Forms.MessageBoxIcon.Stop);

                    return false;
                }
            }
            else
            {
                // No share matched, so the caller receives PathToUnc's result. That converted path
                // is the one cboRepertoireSelection then stores.
                m_Unc = CalreVo.Tools.ShareCollection.PathToUnc(caller);
                caller = m_Unc;
            }


            if (m_CursorWait)
                Cursor = Cursors.Default;

            //
            return true;
        }

        /// <summary>
        /// AnalyserPlanning hooks this handler to Initialise_Maximum_Event. The total it stores is
        /// the denominator for every percentage computed below.
        /// </summary>
        private void m_ImportPlanning_Total(Int32 obj)
        {
            m_TotalInit = obj;
        }

        /// <summary>
        /// Stores the label and redraws the bar only once a total is known, so there is no division
        /// by a zero total. The percentage is current / total * 100 truncated to Int16; for
        /// example, step 3 of 8 gives 37.
        /// </summary>
        private void m_ImportPlanning_MessageInformation(String obj)
        {
            m_LibelleTraitement = obj;

            if (m_TotalInit > 0)
            {
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.ModifierProgression1((Int16)((Double)m_TraitementEncours / (Double)m_TotalInit * 100), m_LibelleTraitement);
            }
        }

        /// <summary>
        /// Resets the bar to 0 with an empty label and sets the step counter back to 0, ready for
        /// the next phase.
        /// </summary>
        private void m_ImportPlanning_ReinitialiserProgression()
        {
            if (!ObvaLio.claGlobalInfo.ModeBatch)
                _AppConnect.Bag.Progression.ModifierProgression1(0, String.Empty);
            m_TraitementEncours = 0;
        }

        /// <summary>
        /// The counter stops at total - 1, so increments never take the bar to 100. With a total of
        /// 4, successive calls show 25, 50, 75 and then 75 again.
        /// </summary>
        private void m_ImportPlanning_IncrementerProgression()
        {
            if (m_TraitementEncours < m_TotalInit - 1)
            {
                m_TraitementEncours++;
            }

            _AppConnect.Bag.Progression.ModifierProgression1((Int16)(((Double)m_TraitementEncours / (Double)m_TotalInit) * 100), m_LibelleTraitement);
        }

        /// <summary>
        /// Fired when processing ends. It enables again exactly the controls that
        /// m_Traitement_Debut_Traitement disabled, makes the storage box editable again, and closes
        /// the progress display.
        /// </summary>
        private void m_Traitement_Fin_Traitement()
        {
            cboEnvironnements.Enabled = true;

            tboRepertoireStockage.ReadOnly = false;
            btnRepertoireLogs.Enabled = true;
            btnCreer.Enabled = true;
            btnAPropos.Enabled = true;
            btnNote.Enabled = true;
            btnAnalyserPlanning.Enabled = true;
            btnFermer.Enabled = true;
            btnImporter.Enabled = true;
            btnModifier.Enabled = true;
            btnExporter.Enabled = true;
            btnSupprimer.Enabled = true;
            sourcesDisplay1.Enabled = true;

            if (!ObvaLio.claGlobalInfo.ModeBatch)
                _AppConnect.Bag.Progression.Stop();
        }

        /// <summary>
        /// Fired when processing starts. It locks the form against new actions while the run lasts,
        /// makes this form the owner of the progress display, opens it, and sets the second
        /// progress line to -1 with an empty label.
        /// </summary>
        private void m_Traitement_Debut_Traitement()
        {
            cboEnvironnements.Enabled = false;
            tboRepertoireStockage.ReadOnly = true;
            btnRepertoireLogs.Enabled = false;
            btnCreer.Enabled = false;
            btnAPropos.Enabled = false;
            btnNote.Enabled = false;
            btnAnalyserPlanning.Enabled = false;
            btnFermer.Enabled = false;
            btnImporter.Enabled = false;
            btnModifier.Enabled = false;
            btnExporter.Enabled = false;
            btnSupprimer.Enabled = false;
            sourcesDisplay1.Enabled = false;
            //
            _AppConnect.Bag.Progression.Formulaire_Principal = this;
            //
            if (!ObvaLio.claGlobalInfo.ModeBatch)
                _AppConnect.Bag.Progression.Start();
            //
            if (!ObvaLio.claGlobalInfo.ModeBatch)
                _AppConnect.Bag.Progression.ModifierProgression2(-1, String.Empty);
        }

        #endregion

        #region Evenements

        /// <summary>
        /// Création d'un environnement
        /// </summary>
        private void Environnement_Ajouter()
        {
            // Each null result from Ajouter_Environnement is retried with the next numbered label:
            // "Environnement", then "Environnement 1", "Environnement 2", and so on. For example,
            // if the first two attempts return null, the third one, "Environnement 2", is accepted
            // and m_NumeroEnv ends at 2.
            AppConnect.Classes.claEnvironnement m_Env = null;
            WelvoMex.Entity.Action m_Action = null;

            Int32 m_NumeroEnv = 0;
            m_Env = _AppConnect.Ajouter_Environnement(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement", "Environmental"));
            while (m_Env == null)
            {
                m_NumeroEnv++;
                m_Env = _AppConnect.Ajouter_Environnement(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement {0}", "Environmental {0}",
                                                                                        m_NumeroEnv.ToString()));

            }

            // The new item is labelled with the plain base text. Environnement_Editer replaces the
            // label with m_Env.ToString() when its dialog returns OK.
            WelvoMex.cboItem m_Item = new WelvoMex.cboItem(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement", "Environmental"), m_Env.Numero);
            // Selecting the new item raises SelectedIndexChanged, which refreshes the sources and
            // the buttons before the session entry is created and the editor opens.
            Int32 m_Index = cboEnvironnements.Items.Add(m_Item);
            //
            if (m_Env.EnErreur)
                cboEnvironnements[cboEnvironnements.Items.Count - 1] = 1;
            else
                cboEnvironnements[cboEnvironnements.Items.Count - 1] = 0;
            //
            cboEnvironnements.SelectedIndex = m_Index;
            //
            WelvoMex.Entity.Session_Environnement m_SessionEnv = _AppConnect.Session_Management.Ajouter_SessionEnvironnement(m_Env.Numero);
            //
            m_Action = _AppConnect.Session_Management.Ajouter_Action(m_Env.Numero, eTypeElement.Environnement, eTypeAction.Creation);
            // The {0} placeholder receives m_NumeroEnv, the label counter, which is 0 when the
            // first label was accepted. The new environment is then opened in the editor at once.
            m_Action.Modifications += AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement : {0} Création", "Environmental: {0} Creation", m_NumeroEnv.ToString());
            //
            Environnement_Editer();
        }

        /// <summary>
        /// Suppression d'un environnement
        /// </summary>
        private void Environnement_Supprimer()
        {
            // Deletion asks for confirmation, then takes the environment's lock, deletes the
            // environment, updates the combo, drops its history and saves. The lock must be
            // obtained first; if getLockEnvironnement refuses, the method stops after a warning.
            Int16 m_Numero = -1;
            String m_Libelle = String.Empty;

            if (cboEnvironnements.SelectedItem == null)
                return;

            // Valeur is cast to Int16, so environment numbers must fit in that range.
            m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;

            if (System.Windows.Forms.MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Voulez-vous supprimer ce traitement ?", "Do you want to delete this processing ?"),
                                                    AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer l'environnement", "Delete the environment"),
                                                    System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
            {
                if (!_AppConnect.getLockEnvironnement(m_Numero))
                {
                    System.Windows.Forms.MessageBox.Show(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de supprimer l'environnement.\rIl est peut-être ouvert par un autre utilisateur.", "Can not delete the environment.\rIt may be open by another user."), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer l'environnement", "Delete the environment"),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                // The label is read before deletion so the journal entry can name the environment.
                // If the environment is not found, the label stays empty.
                AppConnect.Classes.claEnvironnement m_Env = _AppConnect.getEnvironnement(m_Numero);
                if (m_Env != null)
                {
                    m_Libelle = m_Env.Libelle;
                }
                // After a successful delete, no lock is released because the environment is gone.
                // On failure, the lock taken above is released with letLockEnvironnement.
                if (_AppConnect.Supprimer_Environnement(m_Numero))
                {
                    AppConnect.claAppConnect.Instance().Bag.AjouterJournal(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement : {0} {1} ==> supprimé", "Environmental : {0} {1}==> removed", m_Numero.ToString(), m_Libelle), 0);
                    cboEnvironnements.Items.Remove(cboEnvironnements.SelectedItem);
                    // Setting SelectedIndex, even to -1, raises SelectedIndexChanged, which
                    // refreshes the sources panel and the buttons.
                    if (cboEnvironnements.Items.Count > 0)
                        cboEnvironnements.SelectedIndex = 0;
                    else
                        cboEnvironnements.SelectedIndex = -1;
                    _AppConnect.Session_Management.Supprimer_Historique_Environnement(m_Numero);
                    _AppConnect.Sauvegarde_Environnements();
                }
                else
                {
                    _AppConnect.letLockEnvironnement(m_Numero);
                }
                // The buttons are refreshed whether or not the delete succeeded. The state depends
                // on whether the stored folder path is non-empty, not on whether the folder
                // exists.
                DesactiverEnvironnement(!String.IsNullOrWhiteSpace(_AppConnect.Repertoire_Stockage));
            }
        }

        /// <summary>
        /// Edition d'un environnement
        /// </summary>
        private async void Environnement_Editer()
        {
            // The edit runs in this order: record a Modification action with the configuration
            // before the edit, take the lock, clear and reread the data, activate relations under
            // progress, and show frm_Environnement modally. Afterwards it records the after-state,
            // refreshes the sources and the calculation-error button, saves, releases the lock,
            // saves session management and refreshes the action. The method is async but contains
            // no await, so it runs synchronously on the UI thread.
            Int16 m_Numero = -1;
            AppConnect.Classes.claEnvironnement m_Env = null;
            WelvoMex.Entity.Action m_Action = null;
            WelvoMex.Entity.Session_Environnement m_SesEnv = null;
            String m_ActionApres = null;

            if (cboEnvironnements.SelectedItem == null)
                return;

            m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
            // The environment is looked up by its number through the collection's indexer.
            m_Env = _AppConnect.Environnements[m_Numero];

            // Création du log action
            m_Action = _AppConnect.Session_Management.Ajouter_Action(m_Env.Numero, eTypeElement.Environnement, eTypeAction.Modification);
            // Etat_Avant snapshots the configuration before any change. It is paired with
            // Etat_Apres, taken after the save at the end.
            m_Action.Etat_Avant = m_Env.getConfiguration();
            m_Action.ID_Element = m_Env.Numero;
            //
            if (!_AppConnect.getLockEnvironnement(m_Numero))
            {
                // When the lock is refused, the method returns before loading anything. The
                // Modification action created above stays registered in session management.
                System.Windows.Forms.MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible d'ouvrir l'environnement.\rIl est peut-être ouvert par un autre utilisateur.", "Unable to open the environment.\nIt is perhaps open by another user."), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer l'environnement", "Delete the environment"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }


            // The Dataset is emptied before Lire_Donnees reads the environment's data again.
            m_Env.Dataset.Clear();
            //
            if (m_Env != null)
            {
                // Creation Session
                //
                m_SesEnv = _AppConnect.Session_Management.Ajouter_SessionEnvironnement(m_Env.Numero);
                //
                _AppConnect.Bag.Progression.Formulaire_Principal = this;
                //
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.Start();
                //
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.ModifierProgression1(0, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "&Lecture des données", "&Reading data"));

                Cursor = Cursors.WaitCursor;

                // The data must be read before Active_Relations runs, because relations are
                // activated on the data just read.
                m_Env.Configurations.Lire_Donnees();
                //
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.ModifierProgression1(0, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "A&ctivation des liens", "&Link activation"));
                
                m_Env.Active_Relations();

                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.Stop();

                Cursor = Cursors.Default;
                //
                Form m_FormLed = null;

                m_FormLed = new frm_Environnement(m_Env, m_Action);

                // The error text is cleared before the editor opens.
                m_Env.Erreur = String.Empty;

                // Only OK updates the combo label. Changing Affichage on an item does not repaint
                // the combo, so Invalidate and Update force a redraw.
                if (m_FormLed.ShowDialog(this) == DialogResult.OK)
                {
                    ((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Affichage = m_Env.ToString();
                    cboEnvironnements.Invalidate(true);
                    cboEnvironnements.Update();
                }

                // The steps from here run whether the dialog returned OK or Cancel: the log text,
                // the refresh of sources and calculation errors, and the save.
                Cursor = Cursors.WaitCursor;

                m_Action.Modifications += AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement : {0} Modification ; ", "Environmental: {0} Modification ; ", m_Env.Numero.ToString());
                m_ActionApres = m_Env.getConfiguration();
                //
                Environnemnet_Sources_Afficher();
                //
                EnvironnementMethodeCalculs();

                // The environments are saved before Etat_Apres is taken, so the recorded
                // after-state is the saved configuration.
                _AppConnect.Sauvegarde_Environnements();
                //
                m_Action.Etat_Apres = m_Env.getConfiguration();
                //
                m_SesEnv = null;
                m_ActionApres = null;
            }
            //
            _AppConnect.letLockEnvironnement(m_Numero, false);
            //
            _AppConnect.Session_Management.Sauvegarde(false);
            //
            if (m_Action != null)
            {
                // The action is passed to Refresh only after session management has been saved.
                _AppConnect.Session_Management.Refresh(m_Action);
            }

            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Importation d'un environnement depuis un fichier
        /// </summary>
        private void ImportPlanning()
        {
            // The whole chosen file is read as text, and that text, not a path, is given to the
            // claEnvironnement constructor. The imported environment gets a free number, a session
            // entry and a Creation action. Its label is suffixed, and it goes through
            // Recalcul_Code and Supprimer_Lier_Planning before being added. It is then compiled,
            // shown in the combo and saved.
            OpenFileDialog m_DialogOpen = new OpenFileDialog();
            m_DialogOpen.Multiselect = false;
            // The filter has the form description|pattern and lets the user pick a single CSV
            // file.
            m_DialogOpen.Filter = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Fichier planning (*.CSV)|*.CSV", "Schedule File.CSV|* .CSV");

            if (m_DialogOpen.ShowDialog(this) == DialogResult.OK)
            {
                Cursor = Cursors.WaitCursor;
                //
                String m_Chemin = File.ReadAllText(m_DialogOpen.FileName);

                // The m_Chemin variable holds the file's contents; the constructor builds the
                // environment from them.
                AppConnect.Classes.claEnvironnement m_Env = new AppConnect.Classes.claEnvironnement(m_Chemin, _AppConnect.Bag);

                // If the imported number is already used, for example 3, getNumeroSuivant gives a
                // new one. This must happen before the session and action entries are created, so
                // they record the final number.
                if (_AppConnect.Environnements.Items.ContainsKey(m_Env.Numero))
                {
                    m_Env.Numero = _AppConnect.Environnements.getNumeroSuivant();
                }

                WelvoMex.Entity.Session_Environnement m_SesEnv = _AppConnect.Session_Management.Ajouter_SessionEnvironnement(m_Env.Numero);
                //
                WelvoMex.Entity.Action m_Action = _AppConnect.Session_Management.Ajouter_Action(m_Env.Numero, eTypeElement.Environnement, eTypeAction.Creation);
                m_Action.Modifications += AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Importation environnement n° : {0} depuis un planning", "Import n ° environment : {0} from a schedule", m_Env.Numero.ToString());

                //
                String m_PlanEtat = m_Env.getConfiguration();
                //
                m_Env.Libelle += AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, " (Al&b)", " (Welvavio)");
                //
                m_Env.Recalcul_Code();
                //
                m_Env.Supprimer_Lier_Planning();
                //
                _AppConnect.Environnements.Add(m_Env.Numero, m_Env);
                //
                Assembly m_Assembly = ((ObvaLio.claCompilateur)m_Env.Compilateur).Compile();

                // A null assembly means compilation failed. Each compiler error goes to the
                // application journal, and the environment is marked in error with a message
                // pointing to that journal.
                if (m_Assembly == null)
                {
                    if (((ObvaLio.claCompilateur)m_Env.Compilateur).Errors != null)
                    {
                        foreach (String m_Error in ((ObvaLio.claCompilateur)m_Env.Compilateur).Errors)
                        {
                            _AppConnect.AjouterJournalApplication(m_Error, false);
                            //
                            m_Env.EnErreur = true;
                            m_Env.Erreur = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Erreur de compilation (voir journal)", "Compilation error (see log)");
                        }
                    }
                }
                //
                Int32 m_Index = cboEnvironnements.Items.Add(new WelvoMex.cboItem(m_Env.ToString(), m_Env.Numero));
                // Selecting the item raises SelectedIndexChanged before the status value below is
                // stored for it.
                cboEnvironnements.SelectedIndex = m_Index;
                if (m_Env.EnErreur)
                    cboEnvironnements[cboEnvironnements.Items.Count - 1] = 1;
                else
                    cboEnvironnements[cboEnvironnements.Items.Count - 1] = 0;
                //
                _AppConnect.Sauvegarde_Environnements();
                //
                m_Action.Etat_Apres = m_Env.getConfiguration();
                //
                Cursor = Cursors.Default;
            }
            //
            m_DialogOpen.Dispose();
        }

        /// <summary>
        /// Ouvrir le répertoire de destination du planning lié
        /// </summary>
        private void RepertoireDestinationOuvrir()
        {
            // This runs when the Exporter button is clicked. It opens Windows Explorer on the
            // destination folder of the selected environment's linked planning. The path is
            // wrapped in quotes so that spaces survive on the command line.
            Int16 m_Numero = -1;
            AppConnect.Classes.claEnvironnement m_Env = null;

            if (cboEnvironnements.SelectedItem == null)
                return;

            m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
            m_Env = _AppConnect.Environnements[m_Numero];

            if (m_Env != null)
            {
                Process.Start("explorer.exe", "\"" + m_Env.PlanningLier.Repertoire_Destination + "\"");
            }
        }

        /// <summary>
        /// Afficher les sources de l'environnement selectionné
        /// </summary>
        private void Environnemnet_Sources_Afficher()
        {
            // Gives the selected environment to sourcesDisplay1, or null when nothing is selected.
            // It is used after a selection change and after an edit.
            Int16 m_Numero = 0;
            AppConnect.Classes.claEnvironnement m_Env = null;

            if (cboEnvironnements.SelectedItem == null)
            {
                sourcesDisplay1.Environnement = null;
            }
            else
            {
                m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
                m_Env = _AppConnect.Environnements.Items[m_Numero];
                sourcesDisplay1.Environnement = m_Env;
            }
        }

        /// <summary>
        /// Choisir le répertoire de stockage
        /// </summary>
        private void RepertoireStockageParcourir()
        {
            // The dialog starts at the current folder text. When the dialog returns OK with a
            // non-blank path, the text box is updated. The current environments are then saved
            // while _AppConnect still holds the old folder. Only if that save succeeds does
            // cboRepertoireSelection switch to the new folder; otherwise the folder-dependent
            // buttons are disabled.
            FolderBrowserDialog m_Dialog = new FolderBrowserDialog();
            m_Dialog.RootFolder = Environment.SpecialFolder.Desktop;
            m_Dialog.SelectedPath = tboRepertoireStockage.Text;

            if (m_Dialog.ShowDialog(this) == DialogResult.OK)
            {
                if (!String.IsNullOrWhiteSpace(m_Dialog.SelectedPath))
                {
                    tboRepertoireStockage.Text = m_Dialog.SelectedPath;
                    //
                    this.Cursor = Cursors.WaitCursor;
                    //
                    if (_AppConnect.Sauvegarde_Environnements())
                    {
                        cboRepertoireSelection(tboRepertoireStockage.Text);
                        m_RepertoireStockageEncours = tboRepertoireStockage.Text;
                    }
                    else
                    {
                        DesactiverEnvironnement(false);
                    }
                    //
                    this.Cursor = Cursors.Default;
                }
            }
            //
            m_Dialog.Dispose();
        }

        /// <summary>
        /// Ouvrir le répertoire de stockage dans l'explorateur
        /// </summary>
        private void RepertoireStockageOuvrir()
        {
            // Explorer is opened only when the box has text. The path is quoted so that spaces are
            // kept.
            if (!String.IsNullOrWhiteSpace(tboRepertoireStockage.Text))
            {
                Process.Start("explorer.exe", "\"" + tboRepertoireStockage.Text + "\"");
            }
        }

        /// <summary>
        /// Lancer le traitement des sources selectionnées
        /// </summary>
        private void AnalyserPlanning()
        {
            // Hooks the six progress handlers to the environment's Traitement events, runs
            // Lancer_Traitement on the sources selected in sourcesDisplay1, and unhooks them once
            // it returns. Unhooking keeps handlers from building up across runs; without it, a
            // second run would call every handler twice.
            Int16 m_Numero;
            AppConnect.Classes.claEnvironnement m_Env = null;
            List<Int16> m_Selection;

            if (cboEnvironnements.SelectedItem == null)
                return;

            m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
            m_Env = _AppConnect.Environnements.Items[m_Numero];
            // Selection returns the numbers of the selected sources as Int16 values. They are
            // passed on as an array.
            m_Selection = sourcesDisplay1.Selection();
            //
            m_Env.Traitement.Debut_Traitement_Event += m_Traitement_Debut_Traitement;
            m_Env.Traitement.Fin_Traitement_Event += m_Traitement_Fin_Traitement;
            m_Env.Traitement.Incremente_Avancement_Event += m_ImportPlanning_IncrementerProgression;
            m_Env.Traitement.RAZ_Avancement_Event += m_ImportPlanning_ReinitialiserProgression;
            m_Env.Traitement.Message_Avancement_Event += m_ImportPlanning_MessageInformation;
            m_Env.Traitement.Initialise_Maximum_Event += m_ImportPlanning_Total;
            //
            m_Env.Lancer_Traitement(m_Selection.ToArray());
            //
            m_Env.Traitement.Debut_Traitement_Event -= m_Traitement_Debut_Traitement;
            m_Env.Traitement.Fin_Traitement_Event -= m_Traitement_Fin_Traitement;
            m_Env.Traitement.Incremente_Avancement_Event -= m_ImportPlanning_IncrementerProgression;
            m_Env.Traitement.RAZ_Avancement_Event -= m_ImportPlanning_ReinitialiserProgression;
            m_Env.Traitement.Message_Avancement_Event -= m_ImportPlanning_MessageInformation;
            m_Env.Traitement.Initialise_Maximum_Event -= m_ImportPlanning_Total;
        }

        /// <summary>
        /// Méthode calcul sources
        /// </summary>
        private void CalculSourcesAfficher()
        {
            // Opens the dialog listing calculation-method errors for the selected environment. The
            // dialog object is created before the null check on the selection.
            Int16 m_Numero = 0;
            AppConnect.Classes.claEnvironnement m_Env = null;
            WelvoMex.frm_ErreursMethodesCalculs m_frmErreursMethodesCalculs = new WelvoMex.frm_ErreursMethodesCalculs();

            if (cboEnvironnements.SelectedItem == null)
                return;

            m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
            m_Env = _AppConnect.Environnements[m_Numero];

            m_frmErreursMethodesCalculs.Formulaire_Configurer(m_Env);
            //
            m_frmErreursMethodesCalculs.ShowDialog(this);
        }

        /// <summary>
        /// Afficher le bouton des erreurs de méthodes de calcul
        /// </summary>
        private void EnvironnementMethodeCalculs()
        {
            // btnCalcul becomes visible only when the compiler has errors listed by method. It is
            // called after each edit.
            Int16 m_Numero = 0;
            AppConnect.Classes.claEnvironnement m_Env = null;

            if (cboEnvironnements.SelectedItem == null)
                return;

            m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
            m_Env = _AppConnect.Environnements[m_Numero];

            btnCalcul.Visible = m_Env.Compilateur.ListeErreursByMethode.Count > 0;
        }

        /// <summary>
        /// Runs when the "Fichiers positions" button is clicked. Explorer opens only if the log
        /// folder returned by getRepertoire_Logs exists; otherwise nothing happens and no message
        /// is shown.
        /// </summary>
        private void RepertoireLogs()
        {
            // On recupere le repertoire de log
            String m_Dossier = String.Empty;
            //
            m_Dossier = _AppConnect.getRepertoire_Logs();
            //
            if (Directory.Exists(m_Dossier))
            {
                Process.Start("explorer.exe", "\"" + m_Dossier + "\"");
            }
        }

        /// <summary>
        /// Ouvrir le fichier d'aide
        /// </summary>
        private void Executer_FrontEnd()
        {
            // The help file path is built from the executable's folder. For example,
            // C:\App\WelvoMex.exe leads to C:\App\Documentation\Aide\WelvoMex.pdf.
            String m_Dossier = Path.GetDirectoryName(Application.ExecutablePath);
            // Help is expected in the Documentation\Aide folder next to the executable, as
            // WelvoMex.pdf.
            String m_Fichier = Path.Combine(m_Dossier, "Documentation", "Aide", "WelvoMex.pdf");

            if (File.Exists(m_Fichier))
            {
                Process.Start(m_Fichier);
            }
            else
            {
                // The message shows the full path that was looked for, which helps find where the
                // file is expected.
                System.Windows.Forms.MessageBox.Show(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Fichier d'aide introuvable :\r{0}", "Help file not found:\r{0}", m_Fichier),
                                                    AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Aide", "Help"),
                                                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        #endregion

        #region EvenementsControls

        /// <summary>
        /// Créer un environnement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CreerEvent(object sender, EventArgs e)
        {
            Environnement_Ajouter();
        }

        /// <summary>
        /// Supprimer un environnement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SupprimerEvent(object sender, EventArgs e)
        {
            Environnement_Supprimer();
        }

        /// <summary>
        /// Modifier l'environnement choisi
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ModifierEvent(object sender, EventArgs e)
        {
            Environnement_Editer();
        }

        /// <summary>
        /// Fermer le composant
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FermerEvent(object sender, EventArgs e)
        {
            // Closing from this button leaves DialogResult unchanged. The Escape key sets it to
            // Cancel before closing.
            this.Close();
        }

        /// <summary>
        /// Importation d'un fichier
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ImportationFichierEvent(object sender, EventArgs e)
        {
            ImportPlanning();
        }

        /// <summary>
        /// Each selection change refreshes the sources panel and then the buttons. The buttons are
        /// enabled only if the folder in the storage box exists on disk.
        /// </summary>
        private void cboEnvironnements_SelectedIndexChanged(object sender, EventArgs e)
        {
            Environnemnet_Sources_Afficher();

            // Activer le button repository
            Boolean m_Directory = Directory.Exists(tboRepertoireStockage.Text);
            if (!m_Directory)
            {
                DesactiverEnvironnement(false);
            }
            else
                DesactiverEnvironnement(true);

        }

        private void tboRepertoireStockage_LeftButtonClick(object sender, EventArgs e)
        {
            RepertoireStockageOuvrir();
        }

        private void tboRepertoireStockage_RightButtonClick(object sender, EventArgs e)
        {
            RepertoireStockageParcourir();
        }

        /// <summary>
        /// Analysis runs synchronously, so the wait cursor stays on for the whole run.
        /// </summary>
        private void AnalyserPlanningEvent(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            AnalyserPlanning();
            this.Cursor = Cursors.Default;
        }

        private void ExporterEvent(object sender, EventArgs e)
        {
            RepertoireDestinationOuvrir();
        }

        private void RepertoireLogsEvent(object sender, EventArgs e)
        {
            RepertoireLogs();
        }

        private void frm_Environnements_KeyDown(object sender, KeyEventArgs e)
        {
            // The designer sets KeyPreview to true, so the form receives Escape and F1 before the
            // focused control. Escape closes with Cancel, and F1 opens the help file.
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Cancel;
                this.Close();
            }
            else if (e.KeyCode == Keys.F1)
            {
                Executer_FrontEnd();
            }
        }

        private void frm_Environnements_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        private void MenuAboutEvent(object sender, EventArgs e)
        {
            MenuAbout();
        }

        /// <summary>
        /// A folder that is refused keeps the focus in the box, so Validated does not follow.
        /// </summary>
        private void btnChargerRepertoire_ValidatingValue(object sender, CalreVo.Controls.VSCancelEventArgs e)
        {
            // Le repertoire dynamiquement
            e.Cancel = !ValiderElement(ref tboRepertoireStockage);
        }

        private void btnCalculSources_Click(object sender, EventArgs e)
        {
            CalculSourcesAfficher();
        }

        private void btnConfigurerSessions_Click(object sender, EventArgs e)
        {
            // Lancer la configuration des Sessions
            MenuLancerConfigurersSess();
        }

        private void btnFichierAide_Click(object sender, EventArgs e)
        {
            Executer_FrontEnd();
        }

        private void btnVisualiserEdition_Click(object sender, EventArgs e)
        {
            VisualiserTraitementsEditions();
        }

        private void btnConfigurerExecuter_Click(object sender, EventArgs e)
        {
            ConfigurationUtilisateur();
        }

        private void frm_Environnements_KeyUp(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// Opens the history settings dialog and then refreshes the buttons from the stored folder
        /// path. If the purge settings changed, the user is asked whether to apply them to the
        /// existing history right away.
        /// </summary>
        private void btnSupprimerHistorique_Click(object sender, EventArgs e)
        {
            Boolean m_Supp = false;
            //
            frm_ConfigurationSession m_FormConf = new frm_ConfigurationSession();
            //
            m_FormConf.ShowDialog(this);
            //
            DesactiverEnvironnement(!String.IsNullOrWhiteSpace(AppConnect.claAppConnect.Instance().Repertoire_Stockage));

            // Changement_Epuration is read after the dialog has closed but before it is disposed.
            if (m_FormConf.Changement_Epuration)
            {
                String m_Titre = _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Attention", "Warning");
                String m_Message = _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Des paramètres d'épurations ont été modifiés\rVoulez-vous exécuter sur votre historique les nouveaux paramètres ?", "The parameters of purification have been modified\rDo you want to execute new settings on your history ?");
                if (MessageBox.Show(this, m_Message, m_Titre, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    m_Supp = true;
                }

                if (m_Supp)
                    EpurationHistoEnvironnementsProceder();
            }

            m_FormConf.Dispose();
        }

        private void btnSupport_Click(object sender, EventArgs e)
        {
            // Ajout d'un formulaire de support
            frm_Support fm = new frm_Support();
            fm.ShowDialog(this);

            fm.Dispose();
        }

        private void btnNote_Click(object sender, EventArgs e)
        {
            // Notes are shown through the claAppConnect singleton, not through _AppConnect.
            AppConnect.claAppConnect.Instance().Affiche_Notes();
        }

        #endregion

        #region Repertoire Recent....
        /// <summary>
        /// Click sur bouton suppr répertoire recent
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSupprRepertoireRecent_Click(object sender, EventArgs e)
        {
            RepertoiresRecentSupprimer();
        }
        /// <summary>
        /// Validated follows only when ValidatingValue did not cancel, that is, when ValiderElement
        /// accepted the folder.
        /// </summary>
        private void tboRepertoireStockage_Validated(object sender, EventArgs e)
        {
            GererChangementStockageBox();
        }

        /// <summary>
        /// The current environments are saved first. If that save fails, the folder-dependent
        /// buttons are disabled and nothing is switched. When the box holds a different folder, it
        /// is stored on _AppConnect before both reloads. Those reloads take no argument, so the new
        /// folder reaches them only through _AppConnect. Formulaire_Charger then rebuilds the form
        /// for that folder.
        /// </summary>
        private void GererChangementStockageBox()
        {
            Boolean m_CursorWait = false;

            if (Cursor != Cursors.WaitCursor)
            {
                Cursor = Cursors.WaitCursor;
                m_CursorWait = true;
            }

            if (_AppConnect.Sauvegarde_Environnements())
            {
                if (_AppConnect.Repertoire_Stockage != tboRepertoireStockage.Text)
                {
                    _AppConnect.Repertoire_Stockage = tboRepertoireStockage.Text;
                    _AppConnect.Recharge_Session_Management();
                    _AppConnect.Chargement_Environnements();
                    // Formulaire_Charger repopulates both combos, adds the folder to the recent
                    // list and runs the automatic purge for the new folder.
                    Formulaire_Charger();
                }
                // The buttons are enabled after a successful save even when the box is blank,
                // because ValiderElement accepts an empty text.
                DesactiverEnvironnement(true);
            }
            else
            {
                DesactiverEnvironnement(false);
            }

            if (m_CursorWait)
                Cursor = Cursors.Default;
        }

        private void btnReinialiserLock_Click(object sender, EventArgs e)
        {
            ReinitialiserLeLock();
        }

        /// <summary>
        /// After the user confirms, the lock of the selected environment is reset by calling
        /// letLockEnvironnement with true; the number is -1 when nothing is selected. The refresh
        /// afterwards runs Controle_LockEnvironnement again, which hides the reset button once the
        /// environment is no longer locked.
        /// </summary>
        private void ReinitialiserLeLock()
        {
            Boolean m_Reinit = System.Windows.Forms.MessageBox.Show(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Cette action est à n'utiliser que dans les cas où plusieurs utilisateurs ont accès au même répertoire de stockage.\rSi un environnement comporte encore un lock vous ne pourrez pas le modifier.\rSi plus personne n'utilise cet environnement vous pouvez utiliser cette fonction pour le reinitialiser.", "This action is only to be used in cases where multiple users have access to the same storage directory.\rIf an environment always includes a lock you can not change it .\rIf no one uses this environment you can use this function to reset it."),
                                                                AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Attention", "Warning!"),
                                                                System.Windows.Forms.MessageBoxButtons.YesNo,
                                                                System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.Yes;
            //
            if (m_Reinit)
            {
                //
                _AppConnect.letLockEnvironnement(getIdEnvironnemnetEnCours(), true);

                if (!Directory.Exists(tboRepertoireStockage.Text))
                {
                    DesactiverEnvironnement(false);
                }
                else
                    DesactiverEnvironnement(true);
            }
        }

        /// <summary>
        /// Activer ou pas les boutons selon existence du repertoire
        /// </summary>
        /// <param name="p_Val">Si true l'environnement est actif</param>
        private void DesactiverEnvironnement(Boolean p_Val)
        {
            // Despite its name, true enables and false disables. Three layers apply in order.
            // First, nine buttons follow p_Val. Next, when enabled but nothing is selected, the
            // five buttons that need an environment are disabled. Finally, a lock on the selected
            // environment disables analysis. For example, with the folder present, environment 2
            // selected and locked, and session management active, every button is enabled except
            // analysis, which shows "Verrouillé", and the reset-lock button appears.
            Int16 m_Numero = -1;
            // Les bouttons
            btnCreer.Enabled = p_Val;
            btnModifier.Enabled = p_Val;
            btnSupprimer.Enabled = p_Val;
            btnImporter.Enabled = p_Val;
            btnAnalyserPlanning.Enabled = p_Val;
            btnExporter.Enabled = p_Val;
            btnVisualiserTraitements.Enabled = p_Val;
            btnSupphistoEnv.Enabled = p_Val;
            btnVisualiserSessionEnv.Enabled = p_Val;

            //
            if (p_Val)
            {
                // -1 means no environment is selected, for example after the last environment was
                // deleted.
                if (cboEnvironnements.SelectedIndex == -1)
                {
                    // On désactive les boutons qui nécessitent un environnement selectionné.
                    btnAnalyserPlanning.Enabled = false;
                    btnModifier.Enabled = false;
                    btnSupprimer.Enabled = false;
                    btnExporter.Enabled = false;
                    btnVisualiserSessionEnv.Enabled = false;
                }
                else
                {
                    // Sans session management pas d'historique de l'environnement
                    btnVisualiserSessionEnv.Enabled = _AppConnect.SessionManagement_Actif;
                }
            }
            //
            m_Numero = getIdEnvironnemnetEnCours();
            //
            if (_AppConnect.SessionManagement_Actif)
            {
                btnConfigurerSessions.Visible = true;
                btnVisualiserTraitements.Visible = true;

                lblSessionEnvironmentsManagementActif.Visible = false;

            }
            else
            {

                btnConfigurerSessions.Visible = false;
                btnVisualiserTraitements.Visible = false;

                lblSessionEnvironmentsManagementActif.Visible = true;
            }

            // The check m_Numero > 0 skips -1 (no selection) and 0, so the lock is only looked up
            // for positive environment numbers.
            if (m_Numero > 0 && _AppConnect.Controle_LockEnvironnement(m_Numero))
            {
                btnAnalyserPlanning.Enabled = false;

                btnAnalyserPlanning.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Verrouillé", "Locked");

                btnReinialiserLock.Visible = true;

                toolTip1.SetToolTip(btnAnalyserPlanning, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Environnement verrouillé par un autre utilisateur", "Environment locked by another user"));
            }
            else
            {
                btnReinialiserLock.Visible = false;
                // This restores the caption set in Formulaire_Localiser, so the two texts must
                // stay the same.
                btnAnalyserPlanning.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Analyser les &solutions", "Analyze &Bundles");
                toolTip1.SetToolTip(btnAnalyserPlanning, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Lancer le traitement des sources sélectionnées", "Run the processing of the selected sources"));
            }
        }

        /// <summary>
        /// Gestion du combobox repertoire
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbo_RepertoireStockage_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Selection changes made while loading are ignored. A switch happens only when the
            // combo text differs from the storage box and that folder exists. Otherwise the combo
            // text is set back to the box. For example, picking a recent folder that was deleted
            // from disk snaps the combo back to the current folder.
            if (m_FormulaireCharge)
                return;

            if (tboRepertoireStockage.Text != cbo_RepertoireStockage.Text && RepertoireOK(cbo_RepertoireStockage.Text))
            {
                cboRepertoireSelection(cbo_RepertoireStockage.Text);
            }
            else
            {
                cbo_RepertoireStockage.Text = tboRepertoireStockage.Text;
            }

            // The folder shown in the box is remembered whichever branch ran.
            m_RepertoireStockageEncours = tboRepertoireStockage.Text;
        }

        /// <summary>
        /// Fires when focus leaves the combo after typing. The folder is switched only when the
        /// text differs from the folder last remembered, so leaving an unchanged combo does
        /// nothing.
        /// </summary>
        private void cbo_RepertoireStockage_Validated(object sender, EventArgs e)
        {
            if (m_FormulaireCharge)
                return;

            if (m_RepertoireStockageEncours == cbo_RepertoireStockage.Text)
                return;

            m_RepertoireStockageEncours = cbo_RepertoireStockage.Text;
            cboRepertoireSelection(m_RepertoireStockageEncours);
        }

        private void cbo_RepertoireStockage_TextChanged(object sender, EventArgs e)
        {
        }

        private void cbo_RepertoireStockage_TextUpdate(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Enter moves the focus to the storage box. The combo then loses focus, so its Validated
        /// handler runs and applies the typed path.
        /// </summary>
        private void cbo_RepertoireStockage_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
                tboRepertoireStockage.Focus();
        }

        /// <summary>
        /// Un repertoire a été selectionné
        /// </summary>
        /// <param name="p_Repertoire">repertoire selectionné</param>
        private void cboRepertoireSelection(String p_Repertoire)
        {
            // This is the routine that actually switches the folder. It returns at once while
            // m_FormulaireCharge is set. A blank path is accepted without validation; any other
            // path must pass ValiderRepertoireStockage. On success, with the flag raised, it
            // updates both controls and stores the folder. It then reloads the journal, rebinds
            // the recent list, and reloads the environments and their combo. Session management is
            // reloaded last, before the buttons are refreshed. When the path is refused, nothing
            // changes.
            Boolean m_CursorWait = false;

            if (m_FormulaireCharge)
                return;

            if (Cursor != Cursors.WaitCursor)
            {
                Cursor = Cursors.WaitCursor;
                m_CursorWait = true;
            }

            // ValiderRepertoireStockage may rewrite p_Repertoire through ref into its share or UNC
            // form. The rewritten string is the one written to both controls and to _AppConnect.
            if (String.IsNullOrWhiteSpace(p_Repertoire) || ValiderRepertoireStockage(ref p_Repertoire))
            {
                // The flag stops the changes below from coming back in through the recent-folder
                // combo's SelectedIndexChanged and Validated handlers.
                m_FormulaireCharge = true;

                cbo_RepertoireStockage.SuspendLayout();
                cbo_RepertoireStockage.Text = p_Repertoire;

                tboRepertoireStockage.Text = p_Repertoire;
                cbo_RepertoireStockage.ResumeLayout();

                _AppConnect.Repertoire_Stockage = p_Repertoire;

                // The journal is reloaded right after Repertoire_Stockage is assigned, so it
                // follows the new folder.
                _AppConnect.RechargerJournal();

                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.ModifierProgression1(0, _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Recharger historique", "Reload history"));
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.Start();

                // The recent list is rebound and the chosen path selected in it. If the path is
                // not in the list, the selection is left unchanged.
                ComboRepertoiresLoad();

                SelectCombo(p_Repertoire);
                //
                if (m_CursorWait)
                    Cursor = Cursors.WaitCursor;

                // Environments are loaded into _AppConnect before the combo is rebuilt from them.
                // EnvironnementCharger selects the first one, and the button refresh that triggers
                // already sees the new box text.
                _AppConnect.Chargement_Environnements();

                EnvironnementCharger();
                //
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.Start();
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _AppConnect.Bag.Progression.ModifierProgression1(0, _AppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, "Recharge management session", "Reload management session"));

                // Session management is reloaded only after the environments, and the progress
                // display is closed after it.
                _AppConnect.Recharge_Session_Management();
                //
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                {
                    _AppConnect.Bag.Progression.Stop();
                }

                cboEnvironnements.Focus();

                // The buttons are enabled when the path is non-blank. The path was already
                // validated above, so its existence is not checked again here.
                DesactiverEnvironnement(!String.IsNullOrWhiteSpace(p_Repertoire));

                // The flag is cleared only on this success branch; a refused path never raised it.
                m_FormulaireCharge = false;
            }

            if (m_CursorWait)
                Cursor = Cursors.Default;
        }

        /// <summary>
        /// Vérifie l'existance du répertoire
        /// </summary>
        /// <param name="p_Repertoire"></param>
        /// <returns></returns>
        private Boolean RepertoireOK(String p_Repertoire)
        {
            // Directory.Exists also returns false for a null, empty or malformed path and for a
            // folder that cannot be accessed, so all of those count as not OK here.
            Boolean m_Retour = false;
            //
            Boolean m_Repertoire = Directory.Exists(p_Repertoire);
            if (!m_Repertoire)
                return m_Retour;
            else
                return true;
        }

        #endregion

        #region Session Management

        /// <summary>
        /// Gestion des actions sur environnement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnVisualiserEnv_Click(object sender, EventArgs e)
        {
            // The number is -1 when nothing is selected. It is widened from Int16 to Int64 for
            // VisualiserSessionEnv.
            VisualiserSessionEnv(getIdEnvironnemnetEnCours());
        }

        /// <summary>
        /// Afficher le formulaire d'historique des traitements
        /// </summary>
        /// <param name="p_IdEnv"></param>
        private void VisualiserSessionEnv(Int64 p_IdEnv)
        {
            // Same pattern as the other modal forms: wait cursor during configuration, normal
            // cursor before ShowDialog, Dispose after the dialog closes.
            frm_Visualiser_Historiques m_Form = new frm_Visualiser_Historiques();
            //
            this.Cursor = Cursors.WaitCursor;
            m_Form.Formulaire_Configurer(AppConnect.claAppConnect.Instance(), p_IdEnv, true, -1L);
            this.Cursor = Cursors.Default;
            m_Form.ShowDialog(this);
            m_Form.Dispose();
        }

        /// <summary>
        /// Renvoi le numéro de l'environnement en cours
        /// </summary>
        /// <returns></returns>
        private Int16 getIdEnvironnemnetEnCours()
        {
            // Returns -1 when nothing is selected. DesactiverEnvironnement only checks locks for
            // numbers above 0, while the other callers pass the value on unchanged.
            Int16 m_Numero = -1;
            //
            if (cboEnvironnements.SelectedItem != null)
            {
                m_Numero = (Int16)((WelvoMex.cboItem)cboEnvironnements.SelectedItem).Valeur;
            }
            //
            return m_Numero;
        }

        #endregion
    }
}
