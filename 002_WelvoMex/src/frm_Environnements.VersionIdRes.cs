/*
 * Hosts the main window for managing the environments found in a storage folder: picking the
 * folder, listing its environments, and creating, importing, editing, deleting or running them.
 * Every action goes through the application object held in _oApplication, which owns the
 * environment collection, the storage folder, the locks and the session log. The form only mirrors
 * that state in its combo boxes and buttons. Changing the folder by text box, dialog or
 * recent-folder list ends in f_Recharge_Repertoire or f_Changement_Saisie_Repertoire, which reload
 * everything. f_Agencer_bouton is called after most actions to enable buttons from the folder,
 * selection, session and lock status. The _blnChargement flag stops combo events raised during a
 * reload from starting another reload.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Controls;
using AppConnect;
using AppConnect.Classes;
using ObvaLio;
using System.IO;
using System.Diagnostics;
using System.Reflection;
using CalreVo.Tools;
using WelvoMex;
using WelvoMex.Entity;
using System.Linq;

namespace WelvoMex
{
    public partial class frm_Environnements : Form
    {
        #region "Variables"

        /// <summary>
        /// Shared application object. It stays null when the form is built with the parameterless
        /// constructor, and Formulaire_Charger then does nothing until Formulaire_Configurer
        /// supplies it.
        /// </summary>
        private claAppConnect _oApplication = null;
        /// <summary>
        /// Tooltip provider for the action buttons. f_Agencer_bouton rewrites the tooltip on
        /// btn_Executer as the lock state changes.
        /// </summary>
        private ToolTip _toolTip = null;
        /// <summary>
        /// Progress counters filled by the processing events: the maximum comes from
        /// Initialise_Maximum, and the current step is raised by Incremente and reset by RAZ.
        /// Together they give the percentage sent to the progress display.
        /// </summary>
        private int _intMaxProgresssion;
        private int _intCurProgresssion;
        private String _strMessageProgression;
        /// <summary>
        /// Re-entrancy guard, true while the lists are being refilled. Setting the DataSource or
        /// Text of cbo_Repertoire raises its events, and without this flag those events would start
        /// a second folder reload inside the first.
        /// </summary>
        private Boolean _blnChargement = false;
        /// <summary>
        /// Last folder path accepted. cbo_Repertoire_Validated compares against it so that leaving
        /// the combo without changing its text does not reload the environments.
        /// </summary>
        private String _strOld;

        #endregion

        #region "Constructeur"

        /// <summary>
        /// The parameterless constructor builds the controls, tooltips, image list and translated
        /// texts, but loads no data because no application object exists yet.
        /// </summary>
        public frm_Environnements()
        {
            InitializeComponent();
            // These names must match the properties of the cboItem objects added to the combo.
            // Later code reads Valeur back from SelectedItem as the environment number.
            cbo_Environnement.DisplayMember = "Affichage";
            cbo_Environnement.ValueMember = "Valeur";
            _toolTip = new ToolTip();
            _toolTip.AutoPopDelay = 5000;
            _toolTip.InitialDelay = 1000;
            _toolTip.ReshowDelay = 500;
            _toolTip.ShowAlways = true;
            // Tooltips and texts are read from the claAppConnect singleton, not from
            // _oApplication, which is still null at this point.
            Formulaire_Configurer_TootTip();
            f_Charger_Image_Liste();
            Formulaire_Localiser();
        }

        /// <summary>
        /// Chains to the parameterless constructor for control setup, then stores the application
        /// and loads its data at once.
        /// </summary>
        public frm_Environnements(claAppConnect w_App) : this()
        {
            _oApplication = w_App;
            Formulaire_Charger();
        }

        #endregion

        #region "Méthodes"


        /// <summary>
        /// Methode appelée pour configurer le formulaire pour la première fois
        /// </summary>
        public void Formulaire_Configurer(claAppConnect p_AppConnect)
        {
            _oApplication = p_AppConnect;
            Formulaire_Charger();
        }

        /// <summary>
        /// Methode appelée pour charger le formulaire classique
        /// </summary>
        public void Formulaire_Charger()
        {
            // Does nothing without an application object. It also returns early when a load is
            // already running, which happens when a control event fires during the reload below.
            if (_oApplication == null) return;
            if (_blnChargement) return;
            _blnChargement = true;
            // The environment list is filled before the folder is shown. Selecting its first item
            // raises SelectedIndexChanged, which loads the configuration list.
            f_Charger_Liste_Environnmenent();
            f_Charger_Liste_Repertoire_Recents();
            txt_Repertoire.Text = _oApplication.Repertoire_Stockage;
            _strOld = _oApplication.Repertoire_Stockage;
            f_Selectionne_Item_Combo_Repertoire(_oApplication.Repertoire_Stockage);
            // The current storage folder is recorded as recent each time the form loads, so it
            // appears in cbo_Repertoire on later loads.
            _oApplication.Ajoute_RepertoireRecent(_oApplication.Repertoire_Stockage);
            lbl_Version.Text = f_get_Version();
            // Actions stay disabled while the storage folder does not exist on disk.
            if (!Directory.Exists(txt_Repertoire.Text))
            {
                f_Agencer_bouton(false);
            }
            else
                f_Agencer_bouton(true);
            _blnChargement = false;
        }

        /// <summary>
        /// Selects the recent-folder entry that matches the path exactly, comparing strings with
        /// ==, so case or a trailing separator counts as a difference. An empty or blank path
        /// clears the selection. When nothing matches, the selection is left as it was.
        /// </summary>
        private void f_Selectionne_Item_Combo_Repertoire(string p_strrepertoire)
        {
            if (string.IsNullOrWhiteSpace(p_strrepertoire))
            {
                cbo_Repertoire.SelectedItem = null;
            }
            else
            {
                foreach (string strRepertoireRecent in cbo_Repertoire.Items)
                {
                    if (p_strrepertoire == strRepertoireRecent)
                    {
                        cbo_Repertoire.SelectedItem = strRepertoireRecent;
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the environment combo from the application's collection, sorted by collection
        /// key. Each entry shows the environment's ToString text and carries its Numero as value.
        /// </summary>
        private void f_Charger_Liste_Environnmenent()
        {
            WelvoMex.cboItem cboCandidate = null;
            int intIndex;

            cbo_Environnement.Items.Clear();
            foreach (claEnvironnement oEnvironnement in _oApplication.Environnements.Items.OrderBy(item => item.Key).Select(item => item.Value).ToList())
            {
                cboCandidate = new WelvoMex.cboItem(oEnvironnement.ToString(), oEnvironnement.Numero);
                intIndex = cbo_Environnement.Items.Add(cboCandidate);
                // Image index 1 is the warning icon and 0 the blank bitmap, both loaded by
                // f_Charger_Image_Liste. A faulty environment is flagged in the list without being
                // opened.
                if (oEnvironnement.EnErreur) cbo_Environnement.set_ItemImageIndex(cbo_Environnement.Items.Count - 1, 1);
                else cbo_Environnement.set_ItemImageIndex(cbo_Environnement.Items.Count - 1, 0);
            }
            // The configuration list is emptied first, so that an empty environment list leaves no
            // configurations from the previous folder on screen.
            lst_Configurations.Efface_Liste();
            if (cbo_Environnement.Items.Count > 0)
            {
                // Selecting the first entry raises SelectedIndexChanged, which loads that
                // environment's configurations and re-lays out the buttons.
                cbo_Environnement.SelectedIndex = 0;
            }
        }

        public void Formulaire_Valider()
        {
            // rien à faire ici
        }

        /// <summary>
        /// Sets every visible text from the localisation table. The last argument of each GetText
        /// call is the default text. btn_Fermer is set twice here, and the second value is the one
        /// shown.
        /// </summary>
        public void Formulaire_Localiser()
        {
            this.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0238", "WelvoMex");
            // The version label is cleared here and filled later by Formulaire_Charger, which
            // needs the application to be loaded.
            lbl_Version.Text = "";
            cbo_Environnement.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0064", "Environnement");
            txt_Repertoire.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0066", "Répertoire des environnements");
            btn_Traitements.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0067", "Visualiser tous les traitements");
            btn_Sessions.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0068", "Visualiser les sessions de travail");
            btn_Modifier.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0477", "Modifier");
            btn_Ajouter.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0478", "Créer");
            btn_Supprimer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0479", "Supprimer");
            btn_Importer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0480", "Importer");
            btn_Erreur_Methodes.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0060", "Erreurs rencontrées");
            btn_Executer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0069", "Executer");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0070", "OK");
            btn_Repertoire_Import.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0071", "Ouvrir le répertoire d'import");
            btn_Config_Utilisateur.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0040", "Options");
            btn_Aide.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0072", "Aide (F1)");
            btn_APropos.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0073", "A propos");
            btn_SuppLock.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0074", "Supprimer verrou");
            btn_Journal_log.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0075", "Ouvrir le répertoire de log");
            lst_Configurations.Titre = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0254", "Liste des configurations");
            lbl_Session_non_active.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0466", "Traçabilité non activée");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0187", "Fermer");
            lbl_Titre_Session.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0457", "Traçabilité des traitements");

            txt_Repertoire.ToolTipLButton = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0472", "Ouvrir le répertoire de stockage des environnements");
            txt_Repertoire.ToolTipRButton = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0473", "Sélectionner le répertoire de stockage des environnements");
            txt_Repertoire.ToolTipRButton2 = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0474", "Retirer le répertoire de la liste des répertoires récents");
            btn_Configurer_Session.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0476", "Configurer la traçabilité");
        }

        /// <summary>
        /// Methode appelée pour configurer les bulle d'aides sur les différents boutons
        /// </summary>
        private void Formulaire_Configurer_TootTip()
        {
            // Only the five environment action buttons get tooltips here. The tooltip of
            // btn_Executer is later replaced by f_Agencer_bouton according to the lock state.
            _toolTip.SetToolTip(btn_Ajouter, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0076", "Ajouter un nouvel environnement"));
            _toolTip.SetToolTip(btn_Modifier, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0077", "Modifier l'environnement sélectionné"));
            _toolTip.SetToolTip(btn_Supprimer, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0078", "Supprimer l'environnement sélectionné"));
            _toolTip.SetToolTip(btn_Executer, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0079", "Lance les traitements sur les configurations sélectionnées"));
            _toolTip.SetToolTip(btn_Importer, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0080", "Créer un environnement par import"));
        }

        /// <summary>
        /// Shows the user options dialog and applies its results only when it is closed with OK. A
        /// language change is stored both globally and on the application. The user is then offered
        /// an immediate restart.
        /// </summary>
        private void f_Affiche_Configuration_Utilisateur()
        {
            frm_ConfigurationUtilisateur frmConfigUtilisateur = null;
            DialogResult dlgResult;
            string strTitre = null;
            string strMsg = null;

            frmConfigUtilisateur = new frm_ConfigurationUtilisateur(_oApplication.Bag);
            if (frmConfigUtilisateur.ShowDialog(this) == DialogResult.OK)
            {
                // The restart question is asked only when the chosen language differs from the
                // current one, so confirming the dialog unchanged asks nothing.
                if (frmConfigUtilisateur.Langue != claAppConnect.getLanguage())
                {
                    claAppConnect.setLanguage(frmConfigUtilisateur.Langue);
                    _oApplication.Language = frmConfigUtilisateur.Langue;
                    strTitre = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention");
                    strMsg = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0255", "Vous venez de modifier la langue de l'application.%/Desirez-vous relancer l'application pour appliquer les changements maintenant ?");
                    dlgResult = MessageBox.Show(this, strMsg, strTitre, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (dlgResult == DialogResult.Yes)
                    {
                        // Environments and the session log are saved before Application.Restart,
                        // so that the new process reloads the current state.
                        _oApplication.Sauvegarde_Environnements();
                        _oApplication.Session_Management.Sauvegarde(false);
                        Application.Restart();
                    }
                }
                // The version text is rebuilt before the verbose suffix is added. Without this,
                // each confirmation with verbose mode on would append the suffix again.
                lbl_Version.Text = f_get_Version();
                _oApplication.Mode_Verbeux = frmConfigUtilisateur.Mode_Verbeux;
                if (frmConfigUtilisateur.Mode_Verbeux)
                {
                    lbl_Version.Text += _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0467", " (Verbeux)");
                }
            }
        }

        /// <summary>
        /// Returns the Numero stored in the selected combo entry, or -1 when nothing is selected.
        /// Callers pass this value straight to the lock and history code.
        /// </summary>
        private Int16 f_getEnvironnementSelectionner()
        {
            Int16 ind = -1;
            if (cbo_Environnement.SelectedItem != null)
            {
                ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            }
            return ind;
        }

        /// <summary>
        /// Prepares the sessions window under a wait cursor, then shows it modally and disposes it
        /// once it is closed.
        /// </summary>
        private void f_Affiche_Sessions()
        {
            frm_Sessions frmSessions = new frm_Sessions(_oApplication);
            this.Cursor = Cursors.WaitCursor;
            frmSessions.Formulaire_Configurer();
            this.Cursor = Cursors.Default;
            frmSessions.ShowDialog(this);
            frmSessions.Dispose();
        }

        private void f_Affiche_Traitements()
        {
            frm_Visualiser_Traitements frmTraitements = new frm_Visualiser_Traitements();
            this.Cursor = Cursors.WaitCursor;
            frmTraitements.Formulaire_Configurer();
            this.Cursor = Cursors.Default;
            frmTraitements.ShowDialog(this);
            frmTraitements.Dispose();
        }

        /// <summary>
        /// Rebuilds the images used by cbo_Environnement. The order matters: index 0 is an empty
        /// 16×16 bitmap for healthy environments and index 1 the warning icon, which
        /// set_ItemImageIndex relies on.
        /// </summary>
        private void f_Charger_Image_Liste()
        {
            imgList.Images.Clear();
            Bitmap imgempty = new Bitmap(16,16) ;
            imgList.Images.Add("0", imgempty);
            imgList.Images.Add("1", Properties.Resources.Warning16);
            cbo_Environnement.ImageList = imgList;
        }

        /// <summary>
        /// Resetting DataSource to null before assigning the list again makes the combo reread
        /// Repertoires_Recents. The list object may be the same instance after items were removed
        /// from it.
        /// </summary>
        private void f_Charger_Liste_Repertoire_Recents()
        {
            if (_oApplication == null) return;
            cbo_Repertoire.DataSource = null;
            cbo_Repertoire.DataSource = _oApplication.Repertoires_Recents;
        }

        /// <summary>
        /// Creates an environment with a default label. It then adds it to the combo, records
        /// creation in the session log, and opens it for editing at once through
        /// f_Modifier_Environnement.
        /// </summary>
        private void f_Ajouter_Environnement()
        {
            claEnvironnement oEnv = null;
            WelvoMex.cboItem objItem = null;
            int intIndex;
            int i = 0;
            WelvoMex.Entity.Action oAction = null;

            // Ajouter_Environnement returns null when the label cannot be used. The loop retries
            // with a counter in the label, for example with the label for 1, then 2, until the
            // call succeeds.
            oEnv = _oApplication.Ajouter_Environnement(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0081", "Nouvel Environnement"));
            // sécurité sur la numérotation
            while (oEnv == null)
            {
                i++;
                oEnv = _oApplication.Ajouter_Environnement(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0082", "Nouvel Environnement %1", i.ToString()));
            }
            // On affiche la liste dans le combo
            objItem = new WelvoMex.cboItem(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0081", "Nouvel Environnement"), oEnv.Numero);
            intIndex = cbo_Environnement.Items.Add(objItem);
            if (oEnv.EnErreur) cbo_Environnement.set_ItemImageIndex(cbo_Environnement.Items.Count - 1, 1);
            else cbo_Environnement.set_ItemImageIndex(cbo_Environnement.Items.Count - 1, 0);
            // Selecting the new entry first is required, because f_Modifier_Environnement works on
            // whatever entry is selected.
            cbo_Environnement.SelectedIndex = intIndex;
            var oSessionEnv = _oApplication.Session_Management.Ajouter_SessionEnvironnement(oEnv.Numero);
            oAction = _oApplication.Session_Management.Ajouter_Action(oEnv.Numero, eTypeElement.Environnement, eTypeAction.Ajouter);
            oAction.Modifications += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0392", "Création de l'environnement %1", i.ToString());
            f_Modifier_Environnement();
        }

        /// <summary>
        /// Deletes the selected environment after a Yes answer. The lock must be taken first: a
        /// false result from getLockEnvironnement means another user or process holds it, and
        /// nothing is deleted.
        /// </summary>
        private void f_Supprimer_Environnement()
        {
            Int16 ind = -1;
            string strEnv = string.Empty;
            if (cbo_Environnement.SelectedItem == null) return;
            ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            if (MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0083", "Etes-vous sûr de vouloir supprimer cet Environnement ?"), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"),
                MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                if (!_oApplication.getLockEnvironnement(ind))
                {
                    MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0085", "L'environnement est en cours de modification, vous ne pouvez pas le supprimer."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    // The label is read before deletion because the environment can no longer be
                    // looked up by its number once Supprimer_Environnement succeeds, and the label
                    // is needed for the log line.
                    claEnvironnement oEnv = _oApplication.getEnvironnement(ind);
                    if (oEnv != null)
                    {
                        strEnv = oEnv.Libelle;
                    }
                    if (_oApplication.Supprimer_Environnement(ind))
                    {
                        claAppConnect.Instance().Bag.AjouterJournal(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0393", "Suppression de l'environnement %1 %2", ind.ToString(), strEnv), 0);
                        // On supprime l'enregistrement de la liste déroulante
                        cbo_Environnement.Items.Remove(cbo_Environnement.SelectedItem);
                        // After removal, the first remaining environment is selected, or -1 when
                        // the list is empty. Either choice raises SelectedIndexChanged and
                        // refreshes the configuration list.
                        if (cbo_Environnement.Items.Count > 0) cbo_Environnement.SelectedIndex = 0; else cbo_Environnement.SelectedIndex = -1;
                        _oApplication.Session_Management.Supprimer_Historique_Environnement(ind);
                        _oApplication.Sauvegarde_Environnements();
                    }
                    else
                    {
                        // On a failed deletion the lock taken above is released so that the
                        // environment stays editable. After a successful deletion no release call
                        // is made.
                        _oApplication.letLockEnvironnement(ind, false);
                    }
                    f_Agencer_bouton(!string.IsNullOrWhiteSpace(_oApplication.Repertoire_Stockage));
                }
            }
        }

        /// <summary>
        /// Opens the edit dialog for the selected environment inside a session action. The action
        /// stores the configuration text before and after the edit. The environment lock is taken
        /// for the duration of the dialog and released afterwards.
        /// </summary>
        private void f_Modifier_Environnement()
        {
            Int16 ind = -1;
            frm_Environnement frmEnv = null;
            claEnvironnement oEnv = null;
            WelvoMex.Entity.Action oAction = null;
            if (cbo_Environnement.SelectedItem == null) return;
            ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            oEnv = _oApplication.Environnements[ind];
            // The action and its before-state are recorded before the lock check, so they exist
            // even when editing is refused.
            oAction = _oApplication.Session_Management.Ajouter_Action(oEnv.Numero, eTypeElement.Environnement, eTypeAction.Modifier);
            oAction.Etat_Avant = oEnv.getConfiguration();
            oAction.ID_Element = oEnv.Numero;
            if (!_oApplication.getLockEnvironnement(ind))
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0086", "L'environnement est en cours de modification, vous ne pouvez pas le modifier"), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else
            {
                // The environment's data is reloaded from scratch under a progress bar before the
                // dialog opens.
                oEnv.Dataset.Clear();
                if (oEnv != null)
                {
                    var oSessionEnv = _oApplication.Session_Management.Ajouter_SessionEnvironnement(oEnv.Numero);
                    _oApplication.Bag.Progression.Style = eStyleProgression.Barre;
                    _oApplication.Bag.Progression.Formulaire_Principal = this;
                    _oApplication.Bag.Progression.Start();
                    _oApplication.Bag.Progression.ModifierProgression1(0, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0087", "Chargement des données"));
                    this.Cursor = Cursors.WaitCursor;
                    oEnv.Configurations.Lire_Donnees();
                    oEnv.Active_Relations();
                    _oApplication.Bag.Progression.Stop();
                    this.Cursor = Cursors.Default;
                    // The dialog receives both the environment and the action, and edits the
                    // environment object in place.
                    frmEnv = new frm_Environnement(oEnv, oAction);
                    // Je vide le code erreur pour le rafraichir, Le rafraichissement ne se fera plus maintenant que l'on modifie la base.
                    // Il faut relancer l'application pour lancer une nouvelle analyse du code.
                    oEnv.Erreur = string.Empty;
                    // Only on OK is the combo label rebuilt from the environment. Invalidate and
                    // Update repaint the item because changing the cboItem property does not
                    // redraw the list by itself.
                    if (frmEnv.ShowDialog(this) == DialogResult.OK)
                    {
                        ((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Affichage = oEnv.ToString();
                        cbo_Environnement.Invalidate(true);
                        cbo_Environnement.Update();
                    }
                    this.Cursor = Cursors.WaitCursor;
                    oAction.Modifications += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0394", "Modification de l'environnement %1", oEnv.Numero.ToString());
                    string strCode = oEnv.getConfiguration();
                    // After any dialog result, the configuration list and the compile-error button
                    // are refreshed and the environments are saved. The after-state is then taken,
                    // so the action records the saved configuration.
                    f_Charger_Liste_Configuration();
                    f_Actualise_Affichage();
                    _oApplication.Sauvegarde_Environnements();
                    oAction.Etat_Apres = oEnv.getConfiguration();
                }
                // The lock is released and the session log saved whether the dialog was confirmed
                // or cancelled.
                _oApplication.letLockEnvironnement(ind, false);
                _oApplication.Session_Management.Sauvegarde(false);
                if (oAction != null)
                {
                    _oApplication.Session_Management.Refresh(oAction);
                }
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Imports an environment from a configuration file chosen by the user. The copy gets a
        /// free number if its stored number is already used, gets a copy suffix on its label, and
        /// is detached from its linked planning. It is then added, test-compiled and saved.
        /// </summary>
        private void f_Importer_Environnement()
        {
            OpenFileDialog dlgFilePath = new OpenFileDialog();
            claEnvironnement oEnv = null;
            int intIndex;
            dlgFilePath.Multiselect = false;
            dlgFilePath.Filter = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0088", "Fichiers de configuration (*.cfg, *.txt, *.xml)|*.cfg;*.txt;*.xml");
            if (dlgFilePath.ShowDialog(this) == DialogResult.OK)
            {
                this.Cursor = Cursors.WaitCursor;
                string strStreamFile = File.ReadAllText(dlgFilePath.FileName);
                oEnv = new claEnvironnement(strStreamFile, _oApplication.Bag);
                // Example: if the file carries number 3 and number 3 exists, getNumeroSuivant
                // supplies a new number before any session or collection entry is made with it.
                if (_oApplication.Environnements.Items.ContainsKey(oEnv.Numero))
                {
                    oEnv.Numero = _oApplication.Environnements.getNumeroSuivant();
                }
                var oSessionEnv = _oApplication.Session_Management.Ajouter_SessionEnvironnement(oEnv.Numero);
                WelvoMex.Entity.Action oAction = _oApplication.Session_Management.Ajouter_Action(oEnv.Numero, eTypeElement.Environnement, eTypeAction.Ajouter);
                oAction.Modifications += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0395", "Import de l'environnement %1", oEnv.Numero.ToString());
                string strConfig = oEnv.getConfiguration();
                // The suffix is appended to the imported label, so each new import of an imported
                // copy adds another suffix.
                oEnv.Libelle = oEnv.Libelle + claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0089", " ( Copie )");
                oEnv.Recalcul_Code();
                oEnv.Supprimer_Lier_Planning();
                _oApplication.Environnements.Add(oEnv.Numero, oEnv);
                // Test de la compilation
                if (oEnv.Compilateur.Compile() == null)
                {
                    if (oEnv.Compilateur.Errors != null)
                    {
                        foreach (string err in oEnv.Compilateur.Errors)
                        {
                            _oApplication.AjouterJournalApplication(err, false);
                            oEnv.EnErreur = true;
                            oEnv.Erreur = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0090", "Erreur dans une formule, compilation impossible");
                        }
                    }
                }
                // On affiche la liste dans le combo
                intIndex = cbo_Environnement.Items.Add(new WelvoMex.cboItem(oEnv.ToString(), oEnv.Numero));
                // The new entry is selected before its image index is set, so Items.Count - 1
                // still points at the entry that was just added.
                cbo_Environnement.SelectedIndex = intIndex;
                if (oEnv.EnErreur) cbo_Environnement.set_ItemImageIndex(cbo_Environnement.Items.Count - 1, 1);
                else cbo_Environnement.set_ItemImageIndex(cbo_Environnement.Items.Count - 1, 0);
                _oApplication.Sauvegarde_Environnements();
                oAction.Etat_Apres = oEnv.getConfiguration();
                this.Cursor = Cursors.Default;
            }
            dlgFilePath.Dispose();
        }

        /// <summary>
        /// Opens Windows Explorer on the destination folder of the planning linked to the selected
        /// environment. Nothing happens when no entry is selected.
        /// </summary>
        private void f_Ouvrir_Repertoire_Import()
        {
            Int16 ind = -1;
            claEnvironnement oEnv = null;
            if (cbo_Environnement.SelectedItem == null) return;
            ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            oEnv = _oApplication.Environnements[ind];
            if (oEnv != null)
            {
                // On ouvre l'explorateur de fichier sur le répertoire d'import
                Process.Start("Explorer.exe", oEnv.PlanningLier.Repertoire_Destination);
            }
        }

        /// <summary>
        /// Points the configuration list at the selected environment, or at null when the combo has
        /// no selection, so the list never shows a removed environment.
        /// </summary>
        private void f_Charger_Liste_Configuration()
        {
            Int16 ind = 0;
            claEnvironnement oEnv = null;
            if (cbo_Environnement.SelectedItem == null)
            {
                lst_Configurations.Environnement = null;
            }
            else
            {
                ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
                oEnv = _oApplication.Environnements.Items[ind];
                lst_Configurations.Environnement = oEnv;
            }
        }

        /// <summary>
        /// Lets the user pick the storage folder with a folder dialog. The current environments are
        /// saved before switching. The new folder is reloaded and remembered in _strOld only when
        /// that save succeeds. Otherwise the actions are disabled.
        /// </summary>
        private void f_Selectionner_Repertoire_Stockage()
        {
            FolderBrowserDialog dlgFolder = new FolderBrowserDialog();
            dlgFolder.RootFolder = System.Environment.SpecialFolder.Desktop;
            dlgFolder.SelectedPath = txt_Repertoire.Text;
            if (dlgFolder.ShowDialog(this) == DialogResult.OK)
            {
                if (!String.IsNullOrWhiteSpace(dlgFolder.SelectedPath))
                {
                    txt_Repertoire.Text = dlgFolder.SelectedPath;
                    this.Cursor = Cursors.WaitCursor;
                    if (_oApplication.Sauvegarde_Environnements())
                    {
                        f_Recharge_Repertoire(txt_Repertoire.Text);
                        _strOld = txt_Repertoire.Text;
                    }
                    else
                    {
                        f_Agencer_bouton(false);
                    }
                    this.Cursor = Cursors.Default;
                }
            }
            dlgFolder.Dispose();
        }

        /// <summary>
        /// Opens the current storage folder in Explorer. Does nothing when the text box is empty or
        /// blank.
        /// </summary>
        private void f_Ouvrir_Repertoire_Stockage()
        {
            if (!String.IsNullOrWhiteSpace(txt_Repertoire.Text))
            {
                Process.Start("Explorer.exe", txt_Repertoire.Text);
            }
        }

        /// <summary>
        /// Runs the configurations selected in lst_Configurations for the selected environment. The
        /// form's progress handlers are attached to the environment's processing object just before
        /// the run and detached right after it returns, so only this run reports to this form.
        /// </summary>
        private void f_Lancer_Traitement()
        {
            Int16 ind;
            claEnvironnement oEnv = null;
            List<Int16> TraitementsSelectionnes = null;

            if (cbo_Environnement.SelectedItem == null) return;
            ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            oEnv = _oApplication.Environnements.Items[ind];
            TraitementsSelectionnes = lst_Configurations.Selection() ;
            // On abonne l'application au traitement pour lire les avancements
            oEnv.Traitement.Debut_Traitement_Event += new claTraitement.Debut_Traitement(Traitement_Debut_Traitement_Event);
            oEnv.Traitement.Fin_Traitement_Event += new claTraitement.Fin_Traitement(Traitement_Fin_Traitement_Event);
            oEnv.Traitement.Incremente_Avancement_Event += new claTraitement.Incremente_Avancement(Traitement_Incremente_Avancement_Event);
            oEnv.Traitement.RAZ_Avancement_Event += new claTraitement.RAZ_Avancement(Traitement_RAZ_Avancement_Event);
            oEnv.Traitement.Message_Avancement_Event += new claTraitement.Message_Avancement(Traitement_Message_Avancement_Event);
            oEnv.Traitement.Initialise_Maximum_Event += new claTraitement.Initialise_Maximum(Traitement_Initialise_Maximum_Event);
            oEnv.Lancer_Traitement(TraitementsSelectionnes.ToArray());
            // Removing a freshly built delegate works because delegates that wrap the same method
            // on the same target compare as equal. Without the removals, each new run would stack
            // another copy of every handler.
            oEnv.Traitement.Debut_Traitement_Event -= new claTraitement.Debut_Traitement(Traitement_Debut_Traitement_Event);
            oEnv.Traitement.Fin_Traitement_Event -= new claTraitement.Fin_Traitement(Traitement_Fin_Traitement_Event);
            oEnv.Traitement.Incremente_Avancement_Event -= new claTraitement.Incremente_Avancement(Traitement_Incremente_Avancement_Event);
            oEnv.Traitement.RAZ_Avancement_Event -= new claTraitement.RAZ_Avancement(Traitement_RAZ_Avancement_Event);
            oEnv.Traitement.Message_Avancement_Event -= new claTraitement.Message_Avancement(Traitement_Message_Avancement_Event);
            oEnv.Traitement.Initialise_Maximum_Event -= new claTraitement.Initialise_Maximum(Traitement_Initialise_Maximum_Event);
        }

        /// <summary>
        /// Opens the application's log folder in Explorer, only when that folder exists.
        /// </summary>
        private void f_Ouvrir_Repertoire_Log()
        {
            string strRep = string.Empty;
            strRep = _oApplication.getRepertoire_Logs() ;
            if (Directory.Exists(strRep))
            {
                // On ouvre l'explorateur de fichier sur le répertoire de log
                Process.Start("Explorer.exe", strRep);
            }
        }

        private string f_get_Version()
        {
            string strVersion = string.Empty;
            strVersion = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes,"_#0091","Version %1.%2.%3.%4", new string[] { Assembly.GetExecutingAssembly().GetName().Version.Major.ToString(),
                                                                                                                                Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString(),
                                                                                                                                Asy.Revision.ToString(),
                                                                                                                                Assembly.GetExecutingAssembly().GetName().Version.Build.ToString()});
            return strVersion;
        }

        private void f_Affiche_Boite_Apropos()
        {
            CalreVo.Kernel.claLicenceManager oLicence = _oApplication.Bag.Licence.LicenceManager;
            CalreVo.Kernel.frmAProposDe frmAPropos = new CalreVo.Kernel.frmAProposDe(ref oLicence, false);
            frmAPropos.IconPng = Properties.Resources.DirectPlanning16;
            frmAPropos.Logo = Properties.Resources.LogoDirectPlanningWeb;
            frmAPropos.BackColorLogo = Color.White;
            frmAPropos.DicUrl.Add("WelvoMex", "www.vendor.example");
            frmAPropos.DicUrl.Add("facebook", "www.facebook.com/examplevendor");
            frmAPropos.DicUrl.Add("twitter", "www.twitter.com/#!/examplevendor");
            frmAPropos.RechercheMAJActivee = false; //Recherche des MAJ 
            frmAPropos.Texte_Copyright_Composants = "";  //texte pour qui présenté les infos détaillées pour chaque composants
            frmAPropos.ShowDialog();
            frmAPropos.Dispose();
        }

        /// <summary>
        /// Checks a folder typed in the text box and rewrites it into a network form. If the path
        /// belongs to a local share that is dedicated storage or not shared, that part of the path
        /// is replaced by the share's ToString text. Any other share type is refused and the box
        /// turns salmon. A path with no share is converted with PathToUnc, and the result must
        /// exist on disk.
        /// </summary>
        private bool f_Valide_Repertoire(ref VSTextBox p_txtRepertoire)
        {
            Share share;
            string strPath;
            // An empty or blank entry is accepted at once and the box colour reset, so clearing
            // the field is always allowed.
            if (p_txtRepertoire.BoxText.Trim().Length == 0) { p_txtRepertoire.BoxBackColor = SystemColors.Window; return true; }
            // j'affiche le sablier
            this.Cursor = Cursors.WaitCursor;
            share = ShareCollection.PathToShare(p_txtRepertoire.BoxText);
            if (share != null)
            {
                if (share.ShareType == ShareType.DedicatedStorage || share.ShareType == ShareType.NotShared)
                {
                    p_txtRepertoire.BoxText = p_txtRepertoire.BoxText.Replace(share.Path, share.ToString());
                }
                else
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0092", "Ce dossier n'est pas sélectionnable.%/%/Pour pouvoir être sélectionné, il doit être partagé et accessible par un chemin réseau."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    p_txtRepertoire.BoxBackColor = Color.LightSalmon;
                    this.Cursor = Cursors.Default;
                    return false;
                }
            }
            else
            {
                strPath = ShareCollection.PathToUnc(p_txtRepertoire.BoxText);
                p_txtRepertoire.BoxText = strPath;
            }
            if (!Directory.Exists(p_txtRepertoire.BoxText))
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0093", "Ce dossier n'existe pas ou n'est pas accessible, vous ne pouvez pas le sélectionner."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0094", "Sélection non valide"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                p_txtRepertoire.BoxBackColor = Color.LightSalmon;
                this.Cursor = Cursors.Default;
                return false;
            }
            // Mise à jour de l'affichage ok
            p_txtRepertoire.BoxBackColor = SystemColors.Window;
            this.Cursor = Cursors.Default;
            return true;
        }

        /// <summary>
        /// Removes the selected folder from the recent-folders list and reloads the list under the
        /// guard flag, so the reload itself triggers no folder change. Then it moves to a
        /// neighbouring entry.
        /// </summary>
        private void f_Supprimer_Repertoire_DocRecent()
        {
            int intOldIndex = cbo_Repertoire.SelectedIndex;
            string strValue = Convert.ToString(cbo_Repertoire.SelectedItem);
            if (!string.IsNullOrWhiteSpace(strValue))
            {
                claAppConnect.Instance().Repertoires_Recents.Remove(strValue);
                _blnChargement = true;
                f_Charger_Liste_Repertoire_Recents();
                _blnChargement = false;
                // Example: removing entry 2 selects entry 1. Because the guard is now off,
                // SelectedIndexChanged loads that folder. When entry 0 is removed, the folder
                // shown in the combo text is reloaded directly.
                if (intOldIndex > 0) cbo_Repertoire.SelectedIndex = intOldIndex - 1;
                else f_Recharge_Repertoire(cbo_Repertoire.Text);
            }
        }

        /// <summary>
        /// String version of the folder check used by f_Recharge_Repertoire. Unlike the text-box
        /// version, it tests that the folder exists before converting it through the share table or
        /// PathToUnc, and the converted path is returned through the ref parameter. The wait cursor
        /// is restored only if this method was the one that set it.
        /// </summary>
        private bool f_Valide_Repertoire(ref string p_txtRepertoire)
        {
            bool blnModifieCurssor = false;
            if (this.Cursor != Cursors.WaitCursor){ this.Cursor = Cursors.WaitCursor; blnModifieCurssor = true; }
            Share share;
            string strPath;
            // A blank path is accepted without checks. f_Recharge_Repertoire also treats blank as
            // valid, which lets the user select no storage folder at all.
            if (p_txtRepertoire.Trim().Length == 0) { return true; }
            else
            {
                if (!Directory.Exists(p_txtRepertoire))
                {
                    // The default cursor is restored before the message box so the user does not
                    // see a wait cursor while the dialog waits for an answer.
                    if (blnModifieCurssor) this.Cursor = Cursors.Default;
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0093", "Ce dossier n'existe pas ou n'est pas accessible, vous ne pouvez pas le sélectionner."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0094", "Sélection non valide"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                if (blnModifieCurssor) this.Cursor = Cursors.WaitCursor;
                share = ShareCollection.PathToShare(p_txtRepertoire);
                if (share != null)
                {
                    if (share.ShareType == ShareType.DedicatedStorage || share.ShareType == ShareType.NotShared)
                    {
                        p_txtRepertoire = p_txtRepertoire.Replace(share.Path, share.ToString());
                    }
                    else
                    {
                        if (blnModifieCurssor) this.Cursor = Cursors.Default;
                        MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0092", "Ce dossier n'est pas sélectionnable.%/%/Pour pouvoir être sélectionné, il doit être partagé et accessible par un chemin réseau."), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }
                else
                {
                    strPath = ShareCollection.PathToUnc(p_txtRepertoire);
                    p_txtRepertoire = strPath;
                }
                if (blnModifieCurssor) this.Cursor = Cursors.Default;
                return true;
            }
        }

        #endregion

        #region "Gestion de l'affichage en tâche de fond"

        /// <summary>
        /// Stores the step count announced by the processing object. The other progress handlers
        /// divide by it.
        /// </summary>
        private void Traitement_Initialise_Maximum_Event(int intMax)
        {
            _intMaxProgresssion = intMax;
        }

        /// <summary>
        /// Remembers the latest message so that later increment events can show it again. The bar
        /// is updated only when a maximum is known, which avoids dividing by zero.
        /// </summary>
        private void Traitement_Message_Avancement_Event(String strMessage)
        {
            _strMessageProgression = strMessage;
            if (_intMaxProgresssion > 0)
            {
                _oApplication.Bag.Progression.ModifierProgression1((int)(((double)_intCurProgresssion / (double)_intMaxProgresssion) * 100), _strMessageProgression);
            }
        }

        /// <summary>
        /// Resets the bar and the counter to zero at the start of a new phase. The maximum is kept
        /// until the next Initialise_Maximum event.
        /// </summary>
        private void Traitement_RAZ_Avancement_Event()
        {
            _oApplication.Bag.Progression.ModifierProgression1(0, string.Empty);
            _intCurProgresssion = 0;
        }

        /// <summary>
        /// The counter stops at maximum minus one, so the bar does not reach 100 % before the end.
        /// Example: with a maximum of 10, the counter stops at 9, and (9 / 10) × 100 displays 90 %.
        /// At 3, it displays 30 %.
        /// </summary>
        private void Traitement_Incremente_Avancement_Event()
        {
            if (_intCurProgresssion < _intMaxProgresssion - 1)
            {
                _intCurProgresssion++;
            }
            _oApplication.Bag.Progression.ModifierProgression1((int)(((double)_intCurProgresssion / (double)_intMaxProgresssion) * 100), _strMessageProgression);
        }

        /// <summary>
        /// Turns the controls back on that Traitement_Debut_Traitement_Event turned off, and closes
        /// the progress display. It enables them without re-checking the folder or the selection,
        /// so f_Agencer_bouton's rules are not reapplied here.
        /// </summary>
        private void Traitement_Fin_Traitement_Event()
        {
            cbo_Environnement.Enabled = true;
            txt_Repertoire.ReadOnly = false;
            btn_Journal_log.Enabled = true;
            btn_Ajouter.Enabled = true;
            btn_APropos.Enabled = true;
            btn_Executer.Enabled = true;
            btn_Fermer.Enabled = true;
            btn_Importer.Enabled = true;
            btn_Modifier.Enabled = true;
            btn_Repertoire_Import.Enabled = true;
            btn_Supprimer.Enabled = true;
            lst_Configurations.Enabled = true;
            _oApplication.Bag.Progression.Stop();
        }

        /// <summary>
        /// Locks the form while processing runs so that the user cannot change environment, folder
        /// or start another action. It then opens the progress display in evolution style, attached
        /// to this form.
        /// </summary>
        private void Traitement_Debut_Traitement_Event()
        {
            cbo_Environnement.Enabled = false;
            txt_Repertoire.ReadOnly = true;
            btn_Journal_log.Enabled = false;
            btn_Ajouter.Enabled = false;
            btn_APropos.Enabled = false;
            btn_Executer.Enabled = false;
            btn_Fermer.Enabled = false;
            btn_Importer.Enabled = false;
            btn_Modifier.Enabled = false;
            btn_Repertoire_Import.Enabled = false;
            btn_Supprimer.Enabled = false;
            lst_Configurations.Enabled = false;
            _oApplication.Bag.Progression.Style = eStyleProgression.Evolution;
            _oApplication.Bag.Progression.Formulaire_Principal = this;
            _oApplication.Bag.Progression.Start();
            _oApplication.Bag.Progression.ModifierProgression2(-1, string.Empty);
        }

        #endregion

        #region "Evenement du formulaire"

        private void btn_Ajouter_Click(object sender, EventArgs e)
        {
            f_Ajouter_Environnement();
        }

        private void btn_Supprimer_Click(object sender, EventArgs e)
        {
            f_Supprimer_Environnement();
        }

        private void btn_Modifier_Click(object sender, EventArgs e)
        {
            f_Modifier_Environnement();
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btn_Importer_Click(object sender, EventArgs e)
        {
            f_Importer_Environnement();
        }

        /// <summary>
        /// On each environment change the configuration list is reloaded. Buttons are re-laid out,
        /// and they are enabled only when the storage folder exists on disk.
        /// </summary>
        private void cbo_Environnement_SelectedIndexChanged(object sender, EventArgs e)
        {
            f_Charger_Liste_Configuration();
            if (!Directory.Exists(txt_Repertoire.Text))
            {
                f_Agencer_bouton(false);
            }
            else
                f_Agencer_bouton(true);
        }

        private void txt_Repertoire_LeftButtonClick(object sender, EventArgs e)
        {
            f_Ouvrir_Repertoire_Stockage();
        }

        private void txt_Repertoire_RightButtonClick(object sender, EventArgs e)
        {
            f_Selectionner_Repertoire_Stockage();
        }

        /// <summary>
        /// The wait cursor covers the whole run because f_Lancer_Traitement returns only after
        /// Lancer_Traitement has returned.
        /// </summary>
        private void btn_Executer_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            f_Lancer_Traitement();
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Raised only after ValidatingValue has accepted the entry, so the text here has already
        /// been checked and rewritten by f_Valide_Repertoire.
        /// </summary>
        private void txt_Repertoire_Validated(object sender, EventArgs e)
        {
            f_Changement_Saisie_Repertoire();
        }

        /// <summary>
        /// Applies a folder typed in the text box. The current environments are saved first. Then,
        /// only if the text differs from the stored folder, the session log, the environments and
        /// the form are reloaded from the new folder. When the save fails, the folder is not
        /// switched and the actions are disabled.
        /// </summary>
        private void f_Changement_Saisie_Repertoire()
        {
            bool blnModifieCurssor = false;
            if (this.Cursor != Cursors.WaitCursor) { this.Cursor = Cursors.WaitCursor; blnModifieCurssor = true; }
            if (_oApplication.Sauvegarde_Environnements())
            {
                if (_oApplication.Repertoire_Stockage != txt_Repertoire.Text)
                {
                    _oApplication.Repertoire_Stockage = txt_Repertoire.Text;
                    _oApplication.Recharge_Session_Management();
                    _oApplication.Chargement_Environnements();
                    Formulaire_Charger();
                }
                f_Agencer_bouton(true);
            }
            else
            {
                f_Agencer_bouton(false);
            }
            if (blnModifieCurssor) this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// After confirmation, calls letLockEnvironnement with the selected environment's number
        /// and true, then re-lays out the buttons. With no selection the number passed is -1.
        /// </summary>
        private void f_Supprimer_Lock_Environnement()
        {
            if (MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0095", "Etes-vous sûr de vouloir supprimer le verrou sur l'environnement sélectionné ?"), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
            {
                _oApplication.letLockEnvironnement(f_getEnvironnementSelectionner(), true);
                if (!Directory.Exists(txt_Repertoire.Text))
                {
                    f_Agencer_bouton(false);
                }
                else
                    f_Agencer_bouton(true);
            }
        }
        /// <summary>
        /// Central rule for which actions are available. The folder-dependent buttons first follow
        /// p_blnActif. Actions that need a selected environment are then turned off when nothing is
        /// selected. The history button also needs active session tracking. Finally, the session
        /// buttons and the lock display are set.
        /// </summary>
        private void f_Agencer_bouton(bool p_blnActif)
        {
            Int16 ind = -1;
            // On actualise d'abord les boutons qui ne prennent pas en compte le statut de la sélection d'une ligne
            btn_Ajouter.Enabled = p_blnActif;
            btn_Modifier.Enabled = p_blnActif;
            btn_Supprimer.Enabled = p_blnActif;
            btn_Importer.Enabled = p_blnActif;
            btn_Executer.Enabled = p_blnActif;
            btn_Repertoire_Import.Enabled = p_blnActif;
            btn_Traitements.Enabled = p_blnActif;
            btn_Configurer_Session.Enabled = p_blnActif;
            btn_Traitement_Env.Enabled = p_blnActif;
            if (p_blnActif)
            {
                if (cbo_Environnement.SelectedIndex == -1)
                {
                    btn_Executer.Enabled = false;
                    btn_Modifier.Enabled = false;
                    btn_Supprimer.Enabled = false;
                    btn_Repertoire_Import.Enabled = false;
                    btn_Traitement_Env.Enabled = false;
                }
                else
                {
                    // The per-environment history button depends on session tracking, because the
                    // history it shows comes from the session log.
                    btn_Traitement_Env.Enabled = _oApplication.SessionManagement_Actif ;
                }
            }
            // Returns -1 when nothing is selected, and the ind > 0 test below then skips the lock
            // check. Only environment numbers above zero are checked for a lock.
            ind = f_getEnvironnementSelectionner();

            // Gestion de la session
            if (_oApplication.SessionManagement_Actif)
            {
                // The session and processing viewers are shown only when session tracking is
                // active. Otherwise the not-activated label takes their place.
                btn_Sessions.Visible = true;
                btn_Traitements.Visible = true;
                lbl_Session_non_active.Visible = false;
            }
            else
            {
                btn_Sessions.Visible = false;
                btn_Traitements.Visible = false;
                lbl_Session_non_active.Visible = true;
            }

            // Gestion du lock
            if (ind > 0 && _oApplication.Controle_LockEnvironnement(ind))
            {
                // A locked environment cannot be run again: btn_Executer is disabled with a
                // running label, and the lock removal button appears. In the other case, the
                // normal label and tooltip are restored.
                btn_Executer.Enabled = false;
                btn_Executer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0096", "Traitement en cours...");
                btn_SuppLock.Visible = true;
                _toolTip.SetToolTip(btn_Executer, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0097", "Un traitement est déjà en cours sur cet environnement."));
            }
            else
            {
                btn_SuppLock.Visible = false;
                btn_Executer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0069", "Executer");
                _toolTip.SetToolTip(btn_Executer, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0098", "Lance les traitements sur les configurations sélectionnées."));
            }
        }

        /// <summary>
        /// Shows the compile-errors button only when the selected environment's compiler has errors
        /// listed by method. The button stays as it was when nothing is selected.
        /// </summary>
        private void f_Actualise_Affichage()
        {
            Int16 ind = 0;
            claEnvironnement oEnv = null;
            if (cbo_Environnement.SelectedItem == null) return;
            ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            oEnv = _oApplication.Environnements[ind];
            btn_Erreur_Methodes.Visible = oEnv.Compilateur.ListeErreursByMethode.Count > 0;
        }

        /// <summary>
        /// Opens the compile-error list for the selected environment as a modal dialog. Nothing
        /// happens when no entry is selected.
        /// </summary>
        private void f_Affiche_Erreurs_Compilation_Environnement()
        {
            Int16 ind = 0;
            claEnvironnement oEnv = null;
            frm_ErreursMethodesCalculs frmErreurs = new frm_ErreursMethodesCalculs();

            if (cbo_Environnement.SelectedItem == null) return;
            ind = (Int16)((WelvoMex.cboItem)cbo_Environnement.SelectedItem).Valeur;
            oEnv = _oApplication.Environnements[ind];
            frmErreurs.Formulaire_Configurer(oEnv);
            frmErreurs.ShowDialog(this);
        }

        /// <summary>
        /// Opens the PDF start guide stored in Doc\fr beside the executable with the program that
        /// handles PDF files. If the file is missing, the user is warned and the full path is
        /// shown.
        /// </summary>
        private void f_Affiche_Aide()
        {
            string strExePath = Path.GetDirectoryName(Application.ExecutablePath);
            String strFilePath = Path.Combine(strExePath, "Doc", "fr", "DP Connect - Guide de démarrage.pdf");
            if (File.Exists(strFilePath))
            {
                Process.Start(strFilePath);
            }
            else
            {
                MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0099", "Le fichier de documentation n'existe pas : %1", strFilePath), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void btn_Repertoire_Import_Click(object sender, EventArgs e)
        {
            f_Ouvrir_Repertoire_Import();
        }

        private void btn_Journal_log_Click(object sender, EventArgs e)
        {
            f_Ouvrir_Repertoire_Log();
        }

        /// <summary>
        /// The form receives keys before its controls because KeyPreview is on, so Escape closes
        /// the form and F1 opens help from any control.
        /// </summary>
        private void frm_Environnements_KeyDown(object sender, KeyEventArgs e)
        {
            // l'utilisateur a appuyer sur la touche echape
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
            else if (e.KeyCode == Keys.F1)
            {
                f_Affiche_Aide();
            }
        }

        #endregion

        private void frm_Environnements_KeyPress(object sender, KeyPressEventArgs e)
        {

        }

        private void btn_APropos_Click(object sender, EventArgs e)
        {
            f_Affiche_Boite_Apropos();
        }

        /// <summary>
        /// Refusing the value keeps focus in the text box. Because the ref call rewrites the field
        /// in place, the box also shows the converted network path when the value is accepted.
        /// </summary>
        private void txt_Repertoire_ValidatingValue(object sender, VSCancelEventArgs e)
        {
            e.Cancel = !f_Valide_Repertoire(ref txt_Repertoire);
        }

        private void btn_Erreur_Methodes_Click(object sender, EventArgs e)
        {
            f_Affiche_Erreurs_Compilation_Environnement();
        }

        private void btn_Sessions_Click(object sender, EventArgs e)
        {
            f_Affiche_Sessions();
        }

        private void btn_Aide_Click(object sender, EventArgs e)
        {
            f_Affiche_Aide();
        }

        private void btn_Traitements_Click(object sender, EventArgs e)
        {
            f_Affiche_Traitements();
        }

        private void btn_SuppLock_Click(object sender, EventArgs e)
        {
            f_Supprimer_Lock_Environnement();
        }

        private void btn_Config_Utilisateur_Click(object sender, EventArgs e)
        {
            f_Affiche_Configuration_Utilisateur();
        }

        private void frm_Environnements_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Control && e.Shift && e.Alt)
            {
                if (e.KeyCode == Keys.S)
                {
                }
            }
        }

        private void cbo_Repertoire_TextChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Switches the whole form to another storage folder. The folder is checked and converted
        /// first. Then the texts, the application's folder and log, the recent list, the
        /// environments and the session log are reloaded in that order, with the guard flag set
        /// throughout. The call is ignored while another load is running.
        /// </summary>
        private void f_Recharge_Repertoire(string p_strNewRepertoire)
        {
            bool blnModifieCurssor = false;
            if (_blnChargement) return;
            if (this.Cursor != Cursors.WaitCursor) { this.Cursor = Cursors.WaitCursor; blnModifieCurssor = true; }

            // A blank path skips validation and is applied as is, so clearing the folder empties
            // the lists and disables the folder actions.
            if (string.IsNullOrWhiteSpace(p_strNewRepertoire) || f_Valide_Repertoire(ref p_strNewRepertoire))
            {
                _blnChargement = true;
                cbo_Repertoire.SuspendLayout();
                // Both the combo and the text box receive the converted path, so the two controls
                // show the same folder.
                cbo_Repertoire.Text = p_strNewRepertoire;
                txt_Repertoire.Text = p_strNewRepertoire;
                cbo_Repertoire.ResumeLayout();

                // The new folder must be set on the application before Chargement_Environnements
                // and Recharge_Session_Management, because both read from the current storage
                // folder.
                _oApplication.Repertoire_Stockage = p_strNewRepertoire;
                _oApplication.RechargerJournal();
                _oApplication.Bag.Progression.ModifierProgression1(0, _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0481", "Chargement des environnements"));
                _oApplication.Bag.Progression.Start();
                f_Charger_Liste_Repertoire_Recents();
                f_Selectionne_Item_Combo_Repertoire(p_strNewRepertoire);
                if (blnModifieCurssor) this.Cursor = Cursors.WaitCursor;
                // Environments are loaded into the application first and the combo rebuilt after,
                // because f_Charger_Liste_Environnmenent only reads the application's collection.
                _oApplication.Chargement_Environnements();
                f_Charger_Liste_Environnmenent();
                _oApplication.Bag.Progression.Start();
                _oApplication.Bag.Progression.ModifierProgression1(0, _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0482", "Connexion à la base des sessions"));
                _oApplication.Recharge_Session_Management();
                _oApplication.Bag.Progression.Stop();
                cbo_Environnement.Focus();
                // Buttons are enabled for any non-blank folder, since the folder has just passed
                // validation.
                f_Agencer_bouton(!string.IsNullOrWhiteSpace(p_strNewRepertoire));
                _blnChargement = false;
            }

            if (blnModifieCurssor) this.Cursor = Cursors.Default;
        }

        private bool f_Controle_Repertoire(string p_strRepertoire)
        {
            if (!Directory.Exists(p_strRepertoire)) return false;
            else return true;
        }

        /// <summary>
        /// A choice in the recent list is applied only when it differs from the current folder and
        /// still exists on disk. Otherwise the combo text goes back to the current folder, so a
        /// recent entry that has gone missing cannot be selected.
        /// </summary>
        private void cbo_Repertoire_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_blnChargement) return;
            if (txt_Repertoire.Text != cbo_Repertoire.Text && f_Controle_Repertoire(cbo_Repertoire.Text))
            {
                f_Recharge_Repertoire(cbo_Repertoire.Text);
            }
            else
            {
                cbo_Repertoire.Text = txt_Repertoire.Text;
            }

            _strOld = txt_Repertoire.Text;
        }

        /// <summary>
        /// Applies a path typed straight into the recent-folders combo when focus leaves it.
        /// Comparing with _strOld avoids a reload when the text has not changed since the last
        /// load.
        /// </summary>
        private void cbo_Repertoire_Validated(object sender, EventArgs e)
        {
            if (_blnChargement) return;
            if (_strOld == cbo_Repertoire.Text) return;
            _strOld = cbo_Repertoire.Text;
            f_Recharge_Repertoire(_strOld);
        }

        private void cbo_Repertoire_TextUpdate(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Enter moves focus to the text box, which validates the combo and so runs
        /// cbo_Repertoire_Validated as if the user had left the field.
        /// </summary>
        private void cbo_Repertoire_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return) txt_Repertoire.Focus();
        }

        /// <summary>
        /// Handler of btn_Traitement_Env. It opens the history of the selected environment, or of
        /// number -1 when nothing is selected.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            f_Affiche_Historiques(f_getEnvironnementSelectionner());
        }

        /// <summary>
        /// Prepares the history window for one environment under a wait cursor, then shows it
        /// modally and disposes it when it closes.
        /// </summary>
        private void f_Affiche_Historiques(long p_lngEnv)
        {
            frm_Visualiser_Historiques frmHist = new frm_Visualiser_Historiques();
            this.Cursor = Cursors.WaitCursor;
            frmHist.Formulaire_Configurer(claAppConnect.Instance(), p_lngEnv, true, -1);
            this.Cursor = Cursors.Default;
            frmHist.ShowDialog(this);
            frmHist.Dispose();
        }

        /// <summary>
        /// The buttons are re-laid out after the session setup dialog closes, because it may switch
        /// session tracking on or off. That changes which session buttons f_Agencer_bouton shows.
        /// </summary>
        private void btn_Configurer_Session_Click(object sender, EventArgs e)
        {
            frm_ConfigurationSession frmConfigurerSession = new frm_ConfigurationSession();
            frmConfigurerSession.ShowDialog(this);
            f_Agencer_bouton(!string.IsNullOrWhiteSpace(claAppConnect.Instance().Repertoire_Stockage));
        }

        private void btn_Support_Click(object sender, EventArgs e)
        {
            frm_Support fmrVisualiserHistorique = new frm_Support();
            fmrVisualiserHistorique.ShowDialog(this);
        }

        /// <summary>
        /// Handler of the second right button of the folder box. It removes the selected entry from
        /// the recent folders.
        /// </summary>
        private void txt_Repertoire_RightButton2Click(object sender, EventArgs e)
        {
            f_Supprimer_Repertoire_DocRecent();
        }
    }
}
