/*
 * Provides the edit dialog for one environment: it shows the environment's number, label, linked
 * planning and import directory, plus combo lists of its sources, relations and configurations,
 * each with modify, add and delete buttons. The constructor that takes an environment and an
 * action fills the controls and registers a session environment. Click handlers delegate to the f_
 * methods, and most of them then call f_Formulaire_Agencer to refresh which buttons are visible.
 * Source, configuration and relation edits record Entity.Action entries through the application's
 * Session_Management, remove most of those entries when the child dialog is cancelled, and call
 * Sauvegarde(false). Short change notes are appended to the caller's action, while _srcCourante
 * and _cfgCourante follow the selected combo items.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;

using ObvaLio;

using WelvoMex.Properties;
using AppConnect;
using AppConnect.Classes;
using WelvoMex;

namespace WelvoMex
{
    public partial class frm_Environnement : Form
    {
        #region Données
        
        /// <summary>
        /// Environment being edited. It stays null when only the parameterless constructor runs;
        /// f_Charger_Formulaire and f_Formulaire_Agencer then skip all environment work, but most
        /// other methods dereference it without checking.
        /// </summary>
        private claEnvironnement _Env;
        /// <summary>
        /// Configuration that the modify button acts on. It is set by
        /// cbo_Configurations_SelectedIndexChanged, or by f_Ajouter_Configuration for a
        /// configuration it has just created.
        /// </summary>
        private claConfiguration _cfgCourante;
        /// <summary>
        /// Source behind the selected cbo_Sources item, kept in step by
        /// cbo_Sources_SelectedIndexChanged. Viewing, modifying and deleting a source act on it,
        /// and return at once when it is null.
        /// </summary>
        private AppConnect.Sources.claSource _srcCourante;

        /// <summary>
        /// Mirrors the last argument given to f_Formulaire_Supend: true while the wait cursor is
        /// shown and layout is suspended.
        /// </summary>
        private bool _blnFormulaireSupendu;
        /// <summary>
        /// Session environment entry returned by Ajouter_SessionEnvironnement for this
        /// environment's number. The finalizer only drops this reference.
        /// </summary>
        private Entity.Session_Environnement _oSession_Env_Courant;
        /// <summary>
        /// Action supplied by the caller, whose Modifications text gains one line per change made
        /// in this dialog. It may be null, in which case Ajoute_Modification_Action does nothing.
        /// </summary>
        private Entity.Action _oAction;

        /// <summary>
        /// Tooltip provider for the icon-only buttons and the planning buttons. It is configured in
        /// the constructor before Formulaire_Configurer_TootTip assigns the texts.
        /// </summary>
        private ToolTip _toolTip;
        
        #endregion
        
        #region Accesseurs

        /// <summary>
        /// Lets callers check whether the form is between f_Formulaire_Supend(true) and
        /// f_Formulaire_Supend(false), that is, whether it has a wait cursor and suspended layout.
        /// </summary>
        public bool FormulaireSuspendu
        {
            get { return _blnFormulaireSupendu; }
        }

        #endregion

        #region Constructeur

        /// <summary>
        /// Base constructor. It builds the controls, sets up tooltips, binds the combo members,
        /// loads the image list and applies localized texts. It loads no environment data, because
        /// _Env stays null.
        /// </summary>
        public frm_Environnement()
        {
            // Must run first, because every later step reads or writes the controls this call
            // creates.
            this.InitializeComponent();

            this._Env = null;
            this._cfgCourante = null;
            this._toolTip = new ToolTip();
            this._oAction = null;

            // Delays are in milliseconds: a tip stays 5 s, appears after 1 s, and the next one
            // follows after 0.5 s. ShowAlways shows tips even when the form is not the active
            // window.
            this._toolTip.AutoPopDelay = 5000;
            this._toolTip.InitialDelay = 1000;
            this._toolTip.ReshowDelay = 500;
            this._toolTip.ShowAlways = true;
            _blnFormulaireSupendu = false;

            this.Formulaire_Configurer_TootTip();

            // Items are cboItem objects built as (text, value). The value and display members
            // point at their Valeur and Affichage properties. Sources and relations store the
            // object itself as the value, while configurations store their number.
            this.cbo_Sources.ValueMember = "Valeur";
            this.cbo_Sources.DisplayMember = "Affichage";
            
            this.cbo_Relations.ValueMember = "Valeur";
            this.cbo_Relations.DisplayMember = "Affichage";
            
            this.cbo_Configurations.ValueMember = "Valeur";
            this.cbo_Configurations.DisplayMember = "Affichage";
            
            // The image list has to be filled before any f_Charger_* or f_SetImage* call sets item
            // image index 0 or 1.
            this.f_Charger_Image_Liste();
            
            // Localization runs last, so its texts replace the ones set in the designer.
            this.Formulaire_Localiser();
        }
        
        /// <summary>
        /// Main entry point. It chains to the base constructor, stores the environment and the
        /// caller's action, fills the form, and then registers a session environment. _Env has to
        /// be assigned before f_Charger_Formulaire, which reads it.
        /// </summary>
        public frm_Environnement(claEnvironnement p_Env, Entity.Action p_oAction)
            : this()
        {
            this._Env = p_Env;
            this._oAction = p_oAction;

            this.f_Charger_Formulaire();

            // Reads p_Env.Application and p_Env.Numero, so this constructor needs a non-null
            // environment even though f_Charger_Formulaire tolerates null.
            _oSession_Env_Courant = p_Env.Application.Session_Management.Ajouter_SessionEnvironnement(p_Env.Numero); 
        }
        
        /// <summary>
        /// The finalizer only sets the session reference to null; it calls nothing on
        /// Session_Management.
        /// </summary>
        ~frm_Environnement()
        {
            this._oSession_Env_Courant = null;
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// Assigns localized tooltips to twelve buttons: add, modify and delete for sources,
        /// configurations and relations, plus link, unlink and reload for the planning. Each text
        /// comes from GetText with a resource key, a default text and no arguments.
        /// </summary>
        private void Formulaire_Configurer_TootTip()
        {
            this._toolTip.SetToolTip(this.btn_Ajouter_Source, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0256", "Ajouter une nouvelle source", new string[0])); // Ajouter une source
            this._toolTip.SetToolTip(this.btn_Ajouter_Configuration, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0257", "Ajouter une nouvelle configuration", new string[0])); // Ajouter une Configuration
            this._toolTip.SetToolTip(this.btn_Ajouter_Relation, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0258", "Ajouter une relation entre deux sources", new string[0]));

            this._toolTip.SetToolTip(this.btn_Modifier_Source, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0259", "Modifier la source sélectionnée", new string[0])); // Modifier la source sélectionnée
            this._toolTip.SetToolTip(this.btn_Modifier_Configuration, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0260", "Modifier la configuration sélectionnée", new string[0]));
            this._toolTip.SetToolTip(this.btn_Modifier_Relation, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0261", "Modifier la relation sélectionnée", new string[0]));

            this._toolTip.SetToolTip(this.btn_Supprimer_Source, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0262", "Supprimer la source sélectionnée", new string[0])); // Supprimer la source sélectionnée
            this._toolTip.SetToolTip(this.btn_Supprimer_Configuration, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0263", "Supprimer la configuration sélectionnée", new string[0]));
            this._toolTip.SetToolTip(this.btn_Supprimer_Relation, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0264", "Supprimer la relation sélectionnée", new string[0]));

            this._toolTip.SetToolTip(this.btn_Lier_Planning, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0265", "Associer un planning à cet environnement", new string[0])); // Associer un planning à cet environnement
            this._toolTip.SetToolTip(this.btn_Supprimer_Liaison_Planning, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0266", "Supprimer l'association du planning à cet environnement", new string[0])); // Supprimer la liaison au  planning
            this._toolTip.SetToolTip(this.btn_Relire_Conf_Planning, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0267", "Actualiser la configuration du planning", new string[0])); // Recharger la configuration du planning
        }

        /// <summary>
        /// Shows exactly one of the link and unlink buttons, which sit at the same location
        /// (721,59). For example, a PlanningLier whose IDPlanning is 0 counts as unlinked and shows
        /// "Associer". Nearly every click handler calls this method afterwards so the buttons
        /// follow the current link state.
        /// </summary>
        private void f_Formulaire_Agencer()
        {
            if (this._Env != null)
            {
                if (this._Env.PlanningLier != null && this._Env.PlanningLier.IDPlanning != 0)
                {
                    this.btn_Lier_Planning.Visible = false;
                    this.btn_Supprimer_Liaison_Planning.Visible = true;
                }
                else
                {
                    this.btn_Lier_Planning.Visible = true;
                    this.btn_Supprimer_Liaison_Planning.Visible = false;
                }
                // The formula-error button is visible only while the compiler holds at least one
                // error in ListeErreursByMethode.
                btn_Erreur_Methodes.Visible = this._Env.Compilateur.ListeErreursByMethode.Count > 0;
            }
            else
            {
                // Without an environment both planning buttons are hidden. btn_Erreur_Methodes
                // keeps whatever visibility it had, which the designer sets to hidden.
                this.btn_Lier_Planning.Visible = false;
                this.btn_Supprimer_Liaison_Planning.Visible = false;
            }
        }

        /// <summary>
        /// Replaces the designer captions and labels with texts looked up by resource key, passing
        /// a default text for each.
        /// </summary>
        private void Formulaire_Localiser()
        {
            this.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0051", "Edition d'un environnement", new string[0]);

            this.cbo_Configurations.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0052", "Configurations :", new string[0]);
            this.cbo_Relations.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0053", "Relations :", new string[0]);
            this.cbo_Sources.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0054", "Sources :", new string[0]);
            this.txt_Libelle.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0055", "Libellé", new string[0]); // Libelle
            this.txt_Numero.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0056", "Numéro", new string[0]); // Numero
            this.txt_Planning_Lier.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0057", "Planning lié", new string[0]); // Planning lié
            this.txt_Repertoire_Import.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0058", "Répertoire d'import", new string[0]);
            this.btn_Supprimer_Histo.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0059", "Supprimer les historiques de données", new string[0]); // Supprimer les historiques de données
            this.btn_Erreur_Methodes.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0060", "Erreurs dans les formules", new string[0]); // Erreurs dans les formules

            // btn_Fermer is hidden in the designer, but its caption is still localized here.
            this.btn_Fermer.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0043", "Valider", new string[0]); //Valider
            this.btn_Lier_Planning.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0061", "Associer", new string[0]); // Associer
            this.btn_Supprimer_Liaison_Planning.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0062", "Dissocier", new string[0]); // Dissocier
            this.btn_Relire_Conf_Planning.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0063", "Actualiser Config.", new string[0]); // Recharger la configuration
            
            btn_Histo_Traitements.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0188", "Visualiser les historiques de  traitement", new string[0]);
        }

        /// <summary>
        /// Appends the text and a line break to the caller's action, so notes pile up one per line.
        /// For example, calls with "A" and then "B" leave "A", newline, "B", newline. Nothing
        /// happens when the form was built without an action.
        /// </summary>
        private void Ajoute_Modification_Action(String p_Modification)
        {
            if (this._oAction != null)
            {
                this._oAction.Modifications += p_Modification;
                this._oAction.Modifications += Environment.NewLine;
            }
        }

        /// <summary>
        /// Opens the history viewer for this environment's number. The wait cursor covers only the
        /// configuration step that runs before the modal display. The form is disposed explicitly
        /// because closing a dialog shown with ShowDialog does not dispose it.
        /// </summary>
        private void f_Affiche_Historiques()
        {
            frm_Visualiser_Historiques oFrmHisto = new frm_Visualiser_Historiques();
            this.Cursor = Cursors.WaitCursor;
            oFrmHisto.Formulaire_Configurer(claAppConnect.Instance(), this._Env.Numero, true, -1);
            this.Cursor = Cursors.Default;
            oFrmHisto.ShowDialog(this);
            oFrmHisto.Dispose();
        }

        /// <summary>
        /// Shows the formula-error dialog and then re-runs f_Formulaire_Agencer. If the error list
        /// is empty afterwards, the warning button hides.
        /// </summary>
        private void f_Affiche_Erreurs_Compilation_Environnement()
        {
            WelvoMex.frm_ErreursMethodesCalculs oFrm = new frm_ErreursMethodesCalculs();
            oFrm.Formulaire_Configurer(_Env);
            oFrm.ShowDialog(this);
            f_Formulaire_Agencer();
        }

        /// <summary>
        /// Pairs the wait cursor with SuspendLayout, and the default cursor with ResumeLayout.
        /// Callers must call it with true and then false; a missing false call leaves layout
        /// suspended and the wait cursor showing.
        /// </summary>
        private void f_Formulaire_Supend(bool p_blnSuspend)
        {
            if (p_blnSuspend)
            {
                this.Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
            }
            else
            {
                this.Cursor = Cursors.Default;
                this.ResumeLayout();
            }

            this._blnFormulaireSupendu = p_blnSuspend;
        }

        /// <summary>
        /// Image index 0 is a blank 16x16 bitmap meaning no mark, and index 1 is the warning icon.
        /// The loading and marking methods below rely on these two indexes.
        /// </summary>
        private void f_Charger_Image_Liste()
        {
            this.imgList.Images.Clear();

            Bitmap bmp = new Bitmap(16, 16);
            this.imgList.Images.Add("0", bmp);

            this.imgList.Images.Add("1", Resources.Warning16);

            // The designer already assigns imgList to all three combos; these lines reassign it
            // for relations and sources after the list is rebuilt.
            this.cbo_Relations.ImageList = this.imgList;
            this.cbo_Sources.ImageList = this.imgList;
        }
        
        /// <summary>
        /// Scans every relation item and sets the image on each one whose value matches the given
        /// relation under ==. Duplicate entries all get the same image.
        /// </summary>
        private void f_SetImageRelation(claDataRelation p_oRelation, int p_intIndexImage)
        {
            cboItem oItemCbo;
            
            for (int i = 0; i < this.cbo_Relations.Items.Count; i++)
            {
                oItemCbo = (cboItem)this.cbo_Relations.Items[i];
                if (oItemCbo.Valeur == p_oRelation)
                {
                    this.cbo_Relations.set_ItemImageIndex(i, p_intIndexImage);
                }
            }
        }
        
        /// <summary>
        /// Configuration items hold the number stored by f_Charger_Configurations, so Valeur is
        /// unboxed to short and compared with the configuration's Numero. Every matching item is
        /// marked.
        /// </summary>
        private void f_SetImageConfiguration(claConfiguration p_oConf, int p_intIndexImage)
        {
            cboItem oItemCbo;
            
            for (int i = 0; i < this.cbo_Configurations.Items.Count; i++)
            {
                oItemCbo = (cboItem)this.cbo_Configurations.Items[i];
                if ((short)oItemCbo.Valeur == p_oConf.Numero)
                {
                    this.cbo_Configurations.set_ItemImageIndex(i, p_intIndexImage);
                }
            }
        }

        /// <summary>
        /// Reloads the linked planning's configuration; it does nothing unless a planning is
        /// linked. If Controle_Liaison fails for the environment's Code, it explains the failure.
        /// Otherwise it calls RelireConfiguration, rechecks the Web configurations' mappings and
        /// refreshes the import directory.
        /// </summary>
        private void f_Relire_Configuration_Planning()
        {
            string strError = string.Empty;

            if (this._Env != null && this._Env.PlanningLier != null)
            {
                if (this._Env.PlanningLier.EstLier())
                {
                    // Suspends the form before the link check. Each of the three branches below
                    // ends with f_Formulaire_Supend(false), so layout is resumed on every path
                    // that started suspended.
                    this.f_Formulaire_Supend(true);
                    if (!this._Env.PlanningLier.Controle_Liaison(this._Env.Code))
                    {
                        // A nonzero opening return code shows an open-failure message built from
                        // the code. A zero code shows the message saying the environment is no
                        // longer linked to this planning.
                        if (_Env.PlanningLier.Code_Erreur_Retour_Ouverture != 0)
                        {
                            // Codes -1 to -7 and +1 to +12 each pick a message. Any other nonzero
                            // code leaves strError empty, so the outer message appears without a
                            // detail.
                            switch (_Env.PlanningLier.Code_Erreur_Retour_Ouverture)
                            {
                                case -1: // Le serveur n'est pas disponible :  Contactez votre administrateur
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0442", "Le serveur n'est pas disponible, vous devez contacter votre administrateur", new string[0]);
                                    break;

                                case -2: // Le serveur est inaccessible, le planning n'existe plus ou le mot de passe de l'utilisateur directplanning à changé.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0415", "Le serveur est inaccessible, le planning n'existe plus ou le mot de passe de l'utilisateur directplanning à changé.\r\nVous devez contacter votre administrateur", new string[0]);
                                    break;
                                    
                                case -3: // Votre licence ne vous permet pas d'ouvrir un planning de ce type
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0416", "Votre licence ne vous permet pas d'ouvrir un planning de ce type", new string[0]);
                                    break;
                                
                                case -4: // La version du planning est incompatible avec la version de WelvoMex
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0483", "La version du planning est incompatible avec la version de WelvoMex", new string[0]);
                                    break;
                                
                                case -5: // La mise à jour du planning a échoué.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0417", "La mise à jour du planning a échoué.", new string[0]);
                                    break;
                                
                                case -6: // Une erreur s'est produite lors du chargement des données.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0418", "Une erreur s'est produite lors du chargement des données.", new string[0]);
                                    break;
                                
                                case -7: // Impossible de charger la liste des utilisateurs.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0419", "Impossible de charger la liste des utilisateurs.", new string[0]);
                                    break;
                                
                                case +1: // Le planning que vous tentez d'ouvrir est dans une version plus récente, vous devez mettre à jour WelvoMex
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0420", "Le planning que vous tentez d'ouvrir est dans une version plus récente, vous devez mettre à jour WelvoMex", new string[0]);
                                    break;
                                
                                case +2: // Erreur dans le contrôle de la maintenance
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0421", "Une erreur lors du controle de l'accès en maintenance a été rencontrée", new string[0]);
                                    break;
                                
                                case +3: // Erreur dans le contrôle de l'utilisateur
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0422", "Une erreur lors du contrôle de l'utilisateur a été rencontrée", new string[0]);
                                    break;
                                
                                case +4: // Le planning est déjà ouvert
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0423", "La mise à jour n'est pas possible. Le planning est déjà ouvert", new string[0]);
                                    break;
                                
                                case +5: // Une licence d'évaluation n'est pas valide pour une mise à jour majeure.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0424", "Une erreur a été rencontrée lors de la mise à jour. Une licence d'évaluation n'est pas valide pour une mise à jour majeure.", new string[0]);
                                    break;
                                
                                case +6: // Une erreur a eu lieu lors de la suppression du lock de mise à jour, suite à l'annulation de celle-ci.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0425", "Une erreur a eu lieu lors de la suppression du lock de mise à jour, suite à l'annulation de celle-ci.", new string[0]);
                                    break;

                                case +7: // Une erreur a eu lieu lors de la suppression du lock de mise à jour
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0426", "Une erreur a eu lieu lors de la suppression du lock de mise à jour.", new string[0]);
                                    break;

                                case +8: // Utilisateur inconnu dans le planning
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0427", "Utilisateur inconnu dans le planning", new string[0]);
                                    break;

                                case +9: // Une erreur a eu lieu lors de la lecture de la licence.
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0428", "Une erreur a eu lieu lors de la lecture de la licence.", new string[0]);
                                    break;

                                case +10: // Un autre utilisateur est déjà connecté au planning
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0429", "Un autre utilisateur est déjà connecté au planning", new string[0]);
                                    break;

                                case +11: // La session n'a pas été démarrée
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0430", "La session n'a pas été démarrée", new string[0]);
                                    break;

                                case +12: // L'accès au planning n'est pas possible pour un utilisateur en mode restreint
                                    strError = ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0431", "L'accès au planning n'est pas possible pour un utilisateur en mode restreint", new string[0]);
                                    break;
                            }

                            MessageBox.Show(this, ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0432", "L'ouverture du planning a échoué.%/%1", new string[] { strError })
                                            , ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                            , MessageBoxButtons.OK, MessageBoxIcon.Warning);

                            this.f_Formulaire_Supend(false);
                        }
                        else
                        {
                            // Reached when the control failed with a return code of 0. The
                            // planning's ToString fills the %1 slot of the message.
                            MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0268", "Cet environnement n'est plus lié à ce planning ( %1 )", new string[] { this._Env.PlanningLier.ToString() }), 
                                      ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                      , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            this.f_Formulaire_Supend(false);
                        }
                    }
                    else
                    {
                        // When RelireConfiguration returns false, only a warning is shown; the
                        // import directory below is still refreshed and the form resumed.
                        if(this._Env.PlanningLier.RelireConfiguration())
                        {
                            // Only configurations of type Web are rechecked after the planning
                            // configuration is reloaded.
                            List<claConfiguration> oLstConfWeb = _Env.Configurations.getByType(eTypeConfiguration.Web);

                        
                            foreach(claConfiguration oConf in oLstConfWeb)
                            {
                                // One warning box appears for each Web configuration where
                                // Verifie_Mappages returns true. With three such configurations,
                                // the user sees three boxes in a row.
                                if(oConf.Verifie_Mappages())
                                {
                                     MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0269", "La configuration du planning a changé.%/Un certain nombre de mappages ne correspondant plus ont été supprimés.%/Vous pouvez consulter le journal de log pour connaitre les détails%/Veuillez verifier votre configuration.", new string[0]), 
                                      ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                      , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                    }
                            }
                        }
                        else
                        {
                             MessageBox.Show(this, ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0433", "La configuration du planning n'a pas été lue. Le planning ne doit pas être ouvert en modification pendant cette procédure", new string[0])
                                            , ((claBag)_Env.Application.Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                            , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                        // Runs after both the success and failure branches of RelireConfiguration,
                        // so the displayed directory always reflects the planning object.
                        txt_Repertoire_Import.Text = this._Env.PlanningLier.Repertoire_Destination;
                        this.f_Formulaire_Supend(false);
                    }
                }
            }
        }
        
        /// <summary>
        /// Fills the three combos first and then the text fields. f_Formulaire_Agencer runs even
        /// when there is no environment, so the planning buttons are always set.
        /// </summary>
        private void f_Charger_Formulaire()
        {
            if (this._Env != null)
            {
                this.f_Charger_Sources();
                this.f_Charger_Configurations();
                this.f_Charger_Relations();

                // The "00" format pads to at least two digits: Numero 5 shows as "05" and 123 as
                // "123".
                this.txt_Numero.Text = this._Env.Numero.ToString("00");
                this.txt_Libelle.Text = this._Env.Libelle;

                if (this._Env.PlanningLier != null)
                {
                    this.txt_Planning_Lier.Text = this._Env.PlanningLier.ToString();

                    // A directory that is null, empty or only whitespace is shown as an empty box.
                    // With no linked planning at all, both planning boxes keep their previous
                    // text.
                    if (!string.IsNullOrWhiteSpace(this._Env.PlanningLier.Repertoire_Destination))
                    {
                        this.txt_Repertoire_Import.Text = this._Env.PlanningLier.Repertoire_Destination; 
                    }
                    else
                    {
                        this.txt_Repertoire_Import.Text = string.Empty;
                    }
                }

                // The error label is filled only when the environment reports an error; otherwise
                // it keeps the empty text from the designer.
                if (this._Env.EnErreur)
                {
                    this.lbl_Erreur.Text = this._Env.Erreur;
                }
            }

            this.f_Formulaire_Agencer();
        }

        /// <summary>
        /// Writes back only the label, because the other edits were already applied to _Env by the
        /// child dialogs. Then it closes with OK. An unchanged label adds no note.
        /// </summary>
        private void f_Valider_Formulaire()
        {
            // String != compares values ordinally, so a change of letter case alone still counts
            // as a modification.
            if (this._Env.Libelle != this.txt_Libelle.Text)
            {
                this.Ajoute_Modification_Action(((claBag)this._Env.Bag).Local.GetText(Asy.IdRes, "_#0343", "Modification du libellé de l'environnement", new string[0]));
                this._Env.Libelle = this.txt_Libelle.Text;
            }

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Creates a configuration with the localized default name and adds it to the environment.
        /// It becomes current so that f_Modifier_Configuration opens its dialog on it.
        /// </summary>
        private void f_Ajouter_Configuration()
        {
            claConfiguration cfgTmp = new claConfiguration(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0270", "Nouvelle Configuration", new string[0]));
            this._Env.Configurations.Add(cfgTmp);
            this._cfgCourante = cfgTmp;

            this.f_Modifier_Configuration();
        }
        
        /// <summary>
        /// Does nothing when no configuration is current. Otherwise it records a Modification
        /// action before the dialog opens. OK fills the action's after state and change list, while
        /// cancel removes the action. The session is saved and the combo reloaded in both cases.
        /// </summary>
        private void f_Modifier_Configuration()
        {
            if (this._cfgCourante != null)
            {
                this.f_Formulaire_Supend(true);

                Entity.Action oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Configuration, Entity.eTypeAction.Modification);
                oAction.Etat_Avant = "";
                oAction.ID_Element = this._cfgCourante.Numero;

                frm_Configuration frmCfg = new frm_Configuration(this._cfgCourante);
                
                // Resumed before ShowDialog, so the child dialog opens with the normal cursor and
                // layout running.
                this.f_Formulaire_Supend(false);
                if (frmCfg.ShowDialog(this) == DialogResult.OK)
                {
                    oAction.Etat_Apres = "";
                    oAction.Modifications = frmCfg.Modifications; 

                    this.Ajoute_Modification_Action(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0447", "Modification de la configuration %1 - %2", new string[]{this._cfgCourante.Numero.ToString(), this._cfgCourante.Libelle}));
                }
                else
                {
                    this._Env.Application.Session_Management.SupprimerAction(oAction);
                }

                this._Env.Application.Session_Management.Sauvegarde(false);

                // The reload keeps the selected position and picks up label changes made in the
                // dialog.
                this.f_Charger_Configurations();
            }
        }

        /// <summary>
        /// Records a Creation action first, then asks for a source type. Cancelling the type choice
        /// removes the action. After a type is chosen, Nouvelle_Source creates the source and
        /// f_Modifier_Source edits it with that action. Cancelling the edit deletes the new source
        /// and restores the previous current source. The session is saved on every path.
        /// </summary>
        private void f_Ajouter_Source()
        {
            AppConnect.Sources.claSource oSrcAvant = this._srcCourante;

            Entity.Action oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Source, Entity.eTypeAction.Creation);
            oAction.Etat_Avant = null;

            WelvoMex.frm_SelectionTypeSource oFrmTpySrc = new WelvoMex.frm_SelectionTypeSource();
            if (oFrmTpySrc.ShowDialog(this) == DialogResult.OK)
            {
                AppConnect.Sources.claSource oSrc = this._Env.Liste_Sources.Nouvelle_Source(oFrmTpySrc.Type);
                WelvoMex.cboItem oItmTmp = new cboItem(oSrc.Libelle, oSrc);
                _srcCourante = oSrc;

                // Passing oAction makes f_Modifier_Source reuse the Creation action instead of
                // adding a Modification one. On cancel, f_Modifier_Source already removes that
                // action, so this branch only undoes the source.
                if (!this.f_Modifier_Source(oAction))
                {
                    this._Env.Liste_Sources.Supprimer_Source(_srcCourante.Numero);
                    _srcCourante = oSrcAvant;
                }
                else
                {
                    // The element number and after state are set only after a confirmed edit,
                    // taken from the source as the dialog left it.
                    oAction.ID_Element = _srcCourante.Numero;
                    oAction.Etat_Apres = _srcCourante.Configuration;

                    this.Ajoute_Modification_Action(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0448", "Ajout d'une source %1 - %2", new string[]{_srcCourante.Numero.ToString(), _srcCourante.Libelle}));
                }
            }
            else
            {
                this._Env.Application.Session_Management.SupprimerAction(oAction);
            }

            this._Env.Application.Session_Management.Sauvegarde(false);
        }
        
        /// <summary>
        /// Returns true when the user confirms the source dialog. With no current source, it
        /// returns false without creating an action or saving. On OK it reloads compiler functions,
        /// re-reads the data, reloads the combo, rechecks the relations and mappings that use this
        /// source, and fills the action. On cancel it removes the action.
        /// </summary>
        private bool f_Modifier_Source(Entity.Action p_Action = null)
        {
            string Modif = string.Empty;
            Entity.Action oAction;
            bool blnResult = false;

            if (_srcCourante == null) return false;

            // With no action supplied, a new Modification action captures the current
            // configuration as its before state. A supplied Creation action keeps the null before
            // state set by f_Ajouter_Source.
            if (p_Action == null)
            {
                oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Source, Entity.eTypeAction.Modification);
                oAction.Etat_Avant = this._srcCourante.Configuration;
                oAction.ID_Element = this._srcCourante.Numero;
            }
            else
            {
                oAction = p_Action;
            }

            frm_Source frmSrc = new frm_Source();
            
            this.f_Formulaire_Supend(true);
            frmSrc.Formulaire_Configurer(eTypeSaisie.Modification, this._srcCourante);
            this.f_Formulaire_Supend(false);
            
            if (frmSrc.ShowDialog(this) == DialogResult.OK)
            {
                // Compiler functions are reloaded before the data is re-read. The combo is
                // reloaded after the re-read, so the warning icons reflect the new SourceEnErreur
                // values.
                this._Env.Recharger_Fonctions_Compilateur();

                this.Cursor = Cursors.WaitCursor;
                this._srcCourante.Relire_Donnee(false);
                this.f_Charger_Sources();
                this.Cursor = Cursors.Default;
                
                // Runs after the source is saved, so relations and configurations are checked
                // against the source's current columns.
                this.f_Controle_Relation_Source(_srcCourante.Numero);
                this.f_Controle_Mappage(_srcCourante.Numero);

                oAction.Etat_Apres = this._srcCourante.Configuration;
                oAction.Modifications = frmSrc.Modifications;

                this.Ajoute_Modification_Action(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0449", "Modification de la source %1 - %2", new string[]{_srcCourante.Numero.ToString(), _srcCourante.Libelle}));

                blnResult = true;
            }
            else
            {
                this._Env.Application.Session_Management.SupprimerAction(oAction);
                blnResult = false;
            }

            this._Env.Application.Session_Management.Sauvegarde(false);

            return blnResult;
        }

        /// <summary>
        /// For each relation that touches the source, checks that every column the relation lists
        /// on that source's side still exists there. Despite their names, the two flags mean "all
        /// columns found", and false marks a missing column. Each relation gets a Valide state and
        /// an icon.
        /// </summary>
        private void f_Controle_Relation_Source(Int16 p_shtNumSource)
        {
            List<claDataRelation> oLstRelations = null;
            AppConnect.Sources.claSource oSrc = null;
            bool blnColSourceEnErreur = true;
            bool blnColDstEnErreur = true;
            List<claDataRelation> oLstRetAEffacer = new List<claDataRelation>();

            oLstRelations = this.Find_RelationByNumSource(p_shtNumSource);

            foreach (claDataRelation oData in oLstRelations)
            {
                blnColSourceEnErreur = true;
                blnColDstEnErreur = true;
                
                // Looked up by number for each relation and used only for Contient_Colonne. The
                // loop stops at the first missing column on each side.
                oSrc = this._Env.Sources(p_shtNumSource);
                
                // A relation whose origin and destination are both this source has both column
                // lists checked.
                if (oData.Source_Origine == p_shtNumSource)
                {
                    foreach (AppConnect.Sources.Colonne oCol in oData.Colonnes_Source)
                    {
                        if (oSrc.Contient_Colonne(oCol) == false)
                        {
                            blnColSourceEnErreur = false; break;
                        }
                    }
                }

                if (oData.Source_Destination == p_shtNumSource)
                {
                    foreach (AppConnect.Sources.Colonne oCol in oData.Colonnes_Destination)
                    {
                        if (oSrc.Contient_Colonne(oCol) == false)
                        {
                            blnColDstEnErreur = false; break;
                        }
                    }
                }

                // Example: a relation whose origin is source 3 with columns A and B, where source
                // 3 no longer has B. It gets a warning box, Valide false and icon 1. Relations
                // whose columns are all found get Valide true and icon 0.
                if (!blnColSourceEnErreur || !blnColDstEnErreur)
                {
                    oLstRetAEffacer.Add(oData);

                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0271", "La relation '%1' n'est plus valide, car les colonnes de cette relation n'existent plus soit dans la source soit dans la destination.", new string[] { oData.Libelle })
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                        , MessageBoxButtons.OK, MessageBoxIcon.Warning);

                    oData.Valide = false;
                    this.f_SetImageRelation(oData, 1); // Warn
                }
                else
                {
                    oData.Valide = true;
                    this.f_SetImageRelation(oData, 0);
                }
            }
        }

        /// <summary>
        /// Fonction qui permet de contrôler si une relation est utilisée dans une configuration. Si c'est le cas, renvoie la liste des configurations qui l'utilise
        /// </summary>
        /// <param name="p_strNomRelation">La relation à rechercher</param>
        /// <param name="p_strListeConf">La liste des configurations qui utilisent cette relation</param>
        /// <returns>Vrai ou Faux</returns>
        private bool f_Controle_Relation_utilisee(string p_strNomRelation, out string p_strListeConf)
        {
            // Every matching configuration adds a line break followed by its ToString, so the
            // result starts with a line break. For example, two users give a line break, C1, a
            // line break, C2, which the message appends after its text through %1. With no match,
            // the result is false and an empty string.
            bool blnResult = false;

            p_strListeConf = string.Empty;
            foreach (AppConnect.Classes.claConfiguration oConf in this._Env.Configurations.Values)
            {
                if (oConf.Relation_Utilisee(p_strNomRelation))
                {
                    blnResult = true;
                    p_strListeConf = p_strListeConf + "\r\n" + oConf.ToString();
                }
            }

            return blnResult;
        }

        /// <summary>
        /// Asks every configuration of the environment to drop the relation with this name.
        /// </summary>
        private void f_Supprime_Relation_Configuration(string p_strNomRelation)
        {
            foreach (AppConnect.Classes.claConfiguration oConf in this._Env.Configurations.Values)
            {
                oConf.Supprime_Relation(p_strNomRelation);
            }
        }
        
        /// <summary>
        /// Returns the first relation whose label matches exactly, case included, or null when none
        /// does.
        /// </summary>
        public claDataRelation Find_RelationByLibelle(string p_strNomRelation)
        {
            foreach (claDataRelation oData in this._Env.Liste_Relations)
            {
                if (oData.Libelle == p_strNomRelation) return oData;
            }

            return null;
        }

        /// <summary>
        /// Collects every relation whose origin or destination is the source. A relation linking
        /// the source to itself is added once, because the two tests are joined by ||.
        /// </summary>
        public List<claDataRelation> Find_RelationByNumSource(Int16 p_shtNumSource)
        {
            List<claDataRelation> lstResult = new List<claDataRelation>();

            foreach (claDataRelation oData in this._Env.Liste_Relations)
            {
                if (oData.Source_Origine == p_shtNumSource ||oData.Source_Destination == p_shtNumSource) lstResult.Add(oData);
            }

            return lstResult;
        }
               
        /// <summary>
        /// Only configurations whose getSourceLiee returns a source for this number are checked;
        /// the others keep their state. A failed Controle_Mappage marks the configuration invalid,
        /// sets the warning icon and names the source, or leaves the name empty if the source is
        /// not found. A passing check marks it valid with icon 0.
        /// </summary>
        private void f_Controle_Mappage(Int16 p_shtNumSource)
        {
            AppConnect.Sources.claSource oSrc = null;

            foreach (claConfiguration oConf in this._Env.Configurations.Values)
            {
                if (oConf.getSourceLiee(p_shtNumSource) != null)
                {
                    if (!oConf.Controle_Mappage(p_shtNumSource))
                    {
                        oConf.Valide = false;
                        this.f_SetImageConfiguration(oConf, 1); // Warn

                        oSrc = this._Env.Sources(p_shtNumSource);

                        MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0272", "La configuration '%1' fait référence à une colonne de la source '%2' qui n'est plus valide.%/Veuillez vérifier votre paramétrage.", new string[] { oConf.Libelle, (oSrc != null ? oSrc.Libelle : string.Empty) })
                            , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                            , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        oConf.Valide = true;
                        this.f_SetImageConfiguration(oConf, 0);
                    }
                }
            }
        }
 
        /// <summary>
        /// Re-reads the current source, then shows its table from the environment dataset, looked
        /// up by NomTableEnvironnement, in a modal viewer. A failed read or a source in error shows
        /// LastError, and the viewer still opens afterwards.
        /// </summary>
        private void f_Visualiser_Source()
        {
            if (this._srcCourante == null) return;

            this.Cursor = Cursors.WaitCursor;
            if (!this._srcCourante.Relire_Donnee(false) || this._srcCourante.SourceEnErreur)
            {
                MessageBox.Show(this, _srcCourante.LastError ,"Attention", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
            this.Cursor = Cursors.Default;

            CalreVo.Kernel.frmTableViewer frmDataViewer = new CalreVo.Kernel.frmTableViewer();
            frmDataViewer.Ajouter_Datatable(this._Env.Dataset.Tables[_srcCourante.NomTableEnvironnement], "");
            frmDataViewer.Formulaire_Configurer();
            
            frmDataViewer.ShowDialog(this);
            frmDataViewer.Dispose();
        }
        
        /// <summary>
        /// Refuses to delete a source that any configuration links to or any relation uses, and
        /// lists both kinds of users in one message. Otherwise it asks for confirmation, records a
        /// Suppression action with the before state, deletes the source, removes the selected combo
        /// item and picks a new selection. The session is saved only on that path.
        /// </summary>
        private void f_Supprimer_Source()
        {
            string strMsg = string.Empty;
            List<string> lstRelations = new List<string>();
            List<string> lstConfigurations = new List<string>();

            if (this._srcCourante == null) return;

            foreach (AppConnect.Classes.claConfiguration oConf in this._Env.Configurations.Values)
            {
                AppConnect.Sources.claSource oSrcLiee = oConf.getSourceLiee(this._srcCourante.Numero);
                // A configuration counts only when getSourceLiee returns a source whose number
                // equals the current one.
                if (oSrcLiee != null && oSrcLiee.Numero == _srcCourante.Numero)
                {
                    lstConfigurations.Add(oConf.Libelle);
                }
            }

            if (lstConfigurations.Count > 0)
            {
                // Example: configuration C1 and relation R1 produce the configuration header and
                // C1, then a blank line, then the relation header and R1, each on its own line.
                strMsg = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0273", "La source est liée aux configurations suivantes : ", new string[0]) + Environment.NewLine;
                foreach (string strMsgTmp in lstConfigurations)
                {
                    strMsg += strMsgTmp + Environment.NewLine;
                }
            }

            foreach (claDataRelation oData in this._Env.Liste_Relations)
            {
                if (oData.Source_Destination == _srcCourante.Numero || oData.Source_Origine == _srcCourante.Numero)
                {
                    lstRelations.Add(oData.Libelle);
                }
            }
      
            if (lstRelations.Count > 0)
            {
                strMsg += Environment.NewLine + ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0274", "La source est utilisée dans les relations suivantes : ", new string[0]) + Environment.NewLine;
                foreach (string strMsgTmp in lstRelations)
                {
                    strMsg += strMsgTmp + Environment.NewLine;
                }
            }
            
            if (lstRelations.Count > 0 || lstConfigurations.Count > 0)
            {
                MessageBox.Show(this, strMsg, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0275", "Suppression impossible", new string[0]),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0276", "Etes-vous sur de vouloir supprimer la source <%1> ?", new string[] { this._srcCourante.Libelle }), ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0443", "Suppression d'une source", new string[0]),
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                Entity.Action oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Source, Entity.eTypeAction.Suppression);
                oAction.Etat_Avant = this._srcCourante.Configuration;
                oAction.ID_Element = this._srcCourante.Numero;
                oAction.Etat_Apres = null;

                this._Env.Liste_Sources.Supprimer_Source(this._srcCourante.Numero);
                // Removes the selected item, which stands for _srcCourante because
                // cbo_Sources_SelectedIndexChanged keeps the two in step.
                this.cbo_Sources.Items.Remove(cbo_Sources.SelectedItem);

                // When items remain, the first one becomes selected. When none remain, the
                // selection and the current source are cleared explicitly.
                if (this.cbo_Sources.Items.Count > 0) this.cbo_Sources.SelectedIndex = 0;
                else
                {
                    this.cbo_Sources.SelectedIndex = -1;
                    this._srcCourante = null;
                }

                this._Env.Application.Session_Management.Sauvegarde(false);
            }
        }

        /// <summary>
        /// After confirmation, records a Historiques Suppression action that uses the current
        /// source's number as its element, then asks the environment to delete its histories and
        /// saves the session.
        /// </summary>
        private void f_Supprimer_Historiques()
        {
            if (MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0277", "Etes-vous sur de vouloir supprimer les historiques de l'environnement ?", new string[0]), ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                       , MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                Entity.Action oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Historiques, Entity.eTypeAction.Suppression);
                oAction.Etat_Avant = null;
                oAction.ID_Element = this._srcCourante.Numero;
                oAction.Etat_Apres = null;

                this._Env.Supprimer_Historiques();

                this._Env.Application.Session_Management.Sauvegarde(false);
            }
        }
        
        /// <summary>
        /// A relation needs at least two sources; with fewer, the dialog built above is disposed
        /// and the method returns. Otherwise the dialog opens in Ajout mode on a new relation. On
        /// OK, an action with the relation's after state is recorded, the relation is added to the
        /// environment and to the combo, it is selected, and the session is saved.
        /// </summary>
        private void f_Ajouter_Relation()
        {
            WelvoMex.frm_DataRelationSources frmDataSrc = new WelvoMex.frm_DataRelationSources(this._Env);
            int intResultatIndexAjout = -1;

            if (this._Env.Liste_Sources.getListe_Sources().Count < 2)
            {
                MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0278", "Vous devez avoir au moins deux sources dans l'environnement.", new string[0]),
                    ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0]), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                
                frmDataSrc.Dispose();
                
                return;
            }

            frmDataSrc.Formulaire_Configurer(eTypeSaisie.Ajout, new claDataRelation());
            if (frmDataSrc.ShowDialog(this) == DialogResult.OK)
            {
                Entity.Action oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Historiques, Entity.eTypeAction.Suppression);
                oAction.Etat_Avant = null;
                oAction.ID_Element = this._srcCourante.Numero;
                oAction.Etat_Apres = frmDataSrc.Relation.Configuration();

                this._Env.Ajoute_Relation(frmDataSrc.Relation);

                // Items.Add returns the index of the new entry, which is then selected so the
                // added relation shows at once.
                intResultatIndexAjout = this.cbo_Relations.Items.Add(new cboItem(frmDataSrc.Relation.Libelle, frmDataSrc.Relation));
                this.cbo_Relations.SelectedIndex = intResultatIndexAjout;

                this._Env.Application.Session_Management.Sauvegarde(false);
            }

        }

        /// <summary>
        /// Edits the selected relation in place: oDataA is the live object handed to the dialog. On
        /// OK the relations combo is reloaded, the copy is refreshed from the edited object, the
        /// formulas of both end sources run again, and a label change is applied to every
        /// configuration. Cancel removes the action, and the session is saved in both cases.
        /// </summary>
        private void f_Modifier_Relation()
        {
            claDataRelation oData = new claDataRelation();
            WelvoMex.frm_DataRelationSources oFrmSrc = new WelvoMex.frm_DataRelationSources(this._Env);
            string strOldName = string.Empty;
            Entity.Action oAction;

            if (cbo_Relations.SelectedItem == null) return;

            claDataRelation oDataA = (claDataRelation)((cboItem)this.cbo_Relations.SelectedItem).Valeur;
            // Takes the first snapshot, and strOldName keeps the label from before editing. For
            // example, renaming R1 to R2 calls Change_Nom_Relation("R1", "R2") on every
            // configuration.
            oDataA.CopyTo(oData);
            oFrmSrc.Formulaire_Configurer(eTypeSaisie.Modification, oDataA);
            strOldName = oDataA.Libelle;

            oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Donnee, Entity.eTypeAction.Modification);
            oAction.ID_Element = -1;
            oAction.Etat_Avant = oDataA.Configuration();

            if (oFrmSrc.ShowDialog(this) == DialogResult.OK)
            {
                this.f_Charger_Relations();

                oDataA.CopyTo(oData);

                // Both ends run their formulas again; for a relation from a source to itself, that
                // source runs twice.
                this._Env.Sources(oData.Source_Origine).Executer_Formules();
                this._Env.Sources(oData.Source_Destination).Executer_Formules();

                if (strOldName != oData.Libelle)
                {
                    foreach (AppConnect.Classes.claConfiguration oConf in this._Env.Configurations.Values)
                    {
                        oConf.Change_Nom_Relation(strOldName, oData.Libelle);
                    }
                }

                oAction.Etat_Apres = oDataA.Configuration();
            }
            else
            {
                this._Env.Application.Session_Management.SupprimerAction(oAction);
            }

            this._Env.Application.Session_Management.Sauvegarde(false);

            oFrmSrc.Dispose();
        }
        
        /// <summary>
        /// Refuses to delete a relation that any configuration uses by label. Otherwise, after
        /// confirmation, it removes the relation from the environment and the combo, selects the
        /// first remaining item or none, adds a note, records a Suppression action with the before
        /// state, and saves.
        /// </summary>
        private void f_Supprimer_Relation()
        {
            String strListeConf = String.Empty;
            Entity.Action oAction;
            string strModification = string.Empty;

            if (cbo_Relations.SelectedItem == null) return;
            claDataRelation oData = (claDataRelation)((cboItem)this.cbo_Relations.SelectedItem).Valeur;

            if (this.f_Controle_Relation_utilisee(oData.Libelle, out strListeConf))
            {
                MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0279", "Cette relation est utilisée dans les configurations suivantes.%1", new string[] { strListeConf }),
                                                       ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0275", "Suppression impossible", new string[0]),
                                                  MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0280", "Etes-vous sur de vouloir supprimer la relation < %1 > ?", new string[] { oData.ToString() }), ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                              , MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Captured before Supprime_Relation, so the note describes the relation as it was.
                strModification = oData.ToString();

                this._Env.Supprime_Relation(oData);
                this.cbo_Relations.Items.Remove(cbo_Relations.SelectedItem);

                if (this.cbo_Relations.Items.Count > 0)
                    this.cbo_Relations.SelectedIndex = 0;
                else
                    this.cbo_Relations.SelectedIndex = -1;

                this.Ajoute_Modification_Action(((claBag)this._Env.Bag).Local.GetText(Asy.IdRes, "_#0344", "Suppression de la relation %1", new string[] { strModification }));

                oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Donnee, Entity.eTypeAction.Suppression);
                oAction.ID_Element = -1;
                oAction.Etat_Avant = oData.Configuration();

                this._Env.Application.Session_Management.Sauvegarde(false);
            }
        }

        /// <summary>
        /// Configuration items carry the number as a short. Deletion goes ahead only if that number
        /// is still a key of Configurations and the user confirms. The action's before state is
        /// taken from ToString before Supprime_Configuration removes the entry, and the combo is
        /// rebuilt afterwards.
        /// </summary>
        private void f_Supprimer_Configuration()
        {
            short shtIdConfiguration = -1;
            

            if (this.cbo_Configurations.SelectedItem == null) return;
            shtIdConfiguration = (short)((WelvoMex.cboItem)this.cbo_Configurations.SelectedItem).Valeur;

            
            if (this._Env.Configurations.ContainsKey(shtIdConfiguration))
            {
                if (MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0281", "Etes-vous sur de vouloir supprimer la configuration < %1 > ?", new string[] { this._Env.Configurations[shtIdConfiguration].ToString() }), ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                          , MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    Entity.Action oAction = this._Env.Application.Session_Management.Ajouter_Action(this._Env.Numero, Entity.eTypeElement.Configuration, Entity.eTypeAction.Suppression);
                    oAction.ID_Element = shtIdConfiguration;
                    oAction.Etat_Avant = this._Env.Configurations[shtIdConfiguration].ToString();

                    this._Env.Supprime_Configuration(shtIdConfiguration);
                    // The deleted entry is still in the combo here, so Items.Count is at least 1
                    // and index 0 is chosen. f_Charger_Configurations then reapplies that index to
                    // the rebuilt list.
                    if (cbo_Configurations.Items.Count > 0) this.cbo_Configurations.SelectedIndex = 0;
                    else this.cbo_Configurations.SelectedIndex = -1;

                    this.Ajoute_Modification_Action(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0450", "Suppression de la configuration %1 - %2", new string[0]));

                    this._Env.Application.Session_Management.Sauvegarde(false);
                    
                    f_Charger_Configurations();
                }
            }
        }

        /// <summary>
        /// Opens the linking dialog. After OK, it checks the server and planning id, notes the
        /// link, replaces PlanningLier, and offers to release the planning if another environment
        /// holds it. It then calls Lier_Planning, removes the link again on failure, or loads the
        /// dictionary and shows the planning on success. A progress bar runs around this work and
        /// is stopped before each message box.
        /// </summary>
        private void f_Lier_Planning()
        {
            this.Cursor = Cursors.WaitCursor;
            frm_Liaison_Planning frm = new frm_Liaison_Planning(this._Env);
            // Reads IDPlanning from the current PlanningLier, so the environment needs a non-null
            // PlanningLier before this dialog opens.
            if (this._Env.PlanningLier.IDPlanning > 0)
            {
                frm.Formulaire_Configurer(eTypeSaisie.Ajout);
            }
            else
            {
                frm.Formulaire_Configurer(eTypeSaisie.Modification);
            }
            this.Cursor = Cursors.Default;

            if (frm.ShowDialog(this) == DialogResult.OK)
            {
                this.f_Formulaire_Supend(true);

                ((claBag)this._Env.Bag).Progression.Style = eStyleProgression.Nouvelle_Barre;
                ((claBag)this._Env.Bag).Progression.Formulaire_Principal = this;
                ((claBag)this._Env.Bag).Progression.Start();
                ((claBag)this._Env.Bag).Progression.ModifierProgression1(0,
                                    ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0282", "Liaison avec le planning", new string[0]));// Liaison avec le planning

                // A blank server or an id of 0 or less ends the method early after resuming the
                // form, with no note and no change to PlanningLier.
                if (string.IsNullOrWhiteSpace(frm.Serveur) || frm.Identifiant_Planning <= 0)
                {
                    this.f_Formulaire_Supend(false);
                    return;
                }

                this.Ajoute_Modification_Action(((claBag)this._Env.Bag).Local.GetText(Asy.IdRes, "_#0345", "Liaison de l'environnement avec le planning %1 - %2", new string[]{frm.Serveur, frm.Identifiant_Planning.ToString()}));

                // The new planning object replaces the previous one before any check, so every
                // later call works on the planning chosen in the dialog.
                this._Env.PlanningLier = new claPlanningLier((claBag)this._Env.Bag, frm.Serveur, frm.Identifiant_Planning);
                if (this._Env.PlanningLier.Est_Lier())
                {
                    // A failed Controle_Liaison for this environment's Code means the planning is
                    // tied to another link code, which Get_Code_Liaison gives for the question.
                    // Answering No skips the release and goes straight to linking.
                    if (!this._Env.PlanningLier.Controle_Liaison(this._Env.Code))
                    {
                        ((claBag)this._Env.Bag).Progression.Stop();
                        if (MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0283", "Le planning est déjà lié à un autre environnement ( %1 ).%/Désirez-vous libérer le planning de la liaison actuelle ?", new string[] { this._Env.PlanningLier.Get_Code_Liaison() })
                                                , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                              , MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            ((claBag)this._Env.Bag).Progression.Start();

                            this.Ajoute_Modification_Action(((claBag)this._Env.Bag).Local.GetText(Asy.IdRes, "_#0346", "Suppression de la liaison antérieure : %1", new string[]{this._Env.PlanningLier.Get_Code_Liaison()}));

                            // If the release fails, only a warning is shown; execution still
                            // continues to Lier_Planning below.
                            if (!this._Env.PlanningLier.Liberer_Planning())
                            {
                                ((claBag)this._Env.Bag).Progression.Stop();
                                MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0284", "Erreur lors de la suppression de la liaison", new string[0]),
                                   ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0]), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }
                    }
                }
                ((claBag)this._Env.Bag).Progression.Start();
                // Runs on every path past the early exit. On failure, a message reports the
                // planning as already linked, and the link is removed again for this environment's
                // Code.
                if (!this._Env.Lier_Planning(this._Env.Bag, frm.Serveur, frm.Identifiant_Planning))
                {
                    ((claBag)this._Env.Bag).Progression.Stop();

                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0285", "Erreur lors de la liaison au planning, le planning est déjà lié à un autre environement", new string[0]),
                                   ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0]), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                    ((claBag)this._Env.Bag).Progression.Start();
                    this._Env.PlanningLier.Supprime_Liaison(this._Env.Code);
                }
                else
                {
                    // On success, the planning dictionary is loaded for the planning's version
                    // before the planning text and import directory are displayed.
                    this._Env.PlanningLier.Dictionnaire.Charger_Dictionnaire(this._Env.PlanningLier.Version_Planning);
                    this.txt_Planning_Lier.Text = this._Env.PlanningLier.ToString();
                    this.txt_Repertoire_Import.Text = this._Env.PlanningLier.Repertoire_Destination;
                }

                ((claBag)this._Env.Bag).Progression.Stop();
                this.f_Formulaire_Supend(false);
            }

            frm.Dispose();
        }

        /// <summary>
        /// After confirmation, adds a note and calls Supprimer_Lier_Planning with the current
        /// server and id. Failure shows an error box and resumes the form. Success shows an
        /// information box, refreshes the planning text from PlanningLier.ToString and clears the
        /// import directory. The progress bar is stopped before each box and restarted after it.
        /// </summary>
        private void f_Supprimer_Liaison_Planning()
        {
            if (MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0286", "Voulez-vous supprimer la liaison avec ce planning ?", new string[0]), ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0])
                                    , MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                this.f_Formulaire_Supend(true);

                // The note is written before the removal is attempted, so it stays in the caller's
                // action even when the removal fails.
                this.Ajoute_Modification_Action(((claBag)this._Env.Bag).Local.GetText(Asy.IdRes, "_#0347", "Suppression de la liaison au planning : %1 - %2", new string[]{this._Env.PlanningLier.Serveur, this._Env.PlanningLier.IDPlanning.ToString()}));
                
                if (!this._Env.Supprimer_Lier_Planning(this._Env.Bag, this._Env.PlanningLier.Serveur, this._Env.PlanningLier.IDPlanning))
                {
                    ((claBag)this._Env.Bag).Progression.Stop();

                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0287", "Erreur lors de la suppression de la liaison au planning", new string[0]),
                                      ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention", new string[0]), MessageBoxButtons.OK, MessageBoxIcon.Error);
                   
                    ((claBag)this._Env.Bag).Progression.Start();
                   
                    this.f_Formulaire_Supend(false);
                }
                else
                {
                    ((claBag)this._Env.Bag).Progression.Stop();
                    
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0288", "Suppression de la liaison au planning réalisée avec succès.", new string[0])
                                   , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0444", "Succès", new string[0])
                                   , MessageBoxButtons.OK, MessageBoxIcon.Information);

                    ((claBag)this._Env.Bag).Progression.Start();

                    this.txt_Planning_Lier.Text = this._Env.PlanningLier.ToString();
                    this.txt_Repertoire_Import.Text = string.Empty;

                    ((claBag)this._Env.Bag).Progression.Stop();
                    this.f_Formulaire_Supend(false);
                }
            }
        }

        /// <summary>
        /// Widens the six input boxes by however much the form is wider than 639 px; narrower forms
        /// use the base widths. Example: Width 920 gives plus = 281, so most boxes become 481 and
        /// the import directory 645. Base widths are 200, and 364 for the directory.
        /// </summary>
        private void f_Formulaire_Resize()
        {
            int chc1 = 200;
            int chc2 = 364;

            // Despite the name, this value is compared with the form's Width.
            int intFrmHeigthIni = 639;
            int plus = this.Width - intFrmHeigthIni;
            if (plus < 0) plus = 0;

            this.txt_Libelle.BoxWidth = chc1 + plus;
            this.txt_Planning_Lier.BoxWidth = chc1 + plus;
            this.txt_Repertoire_Import.BoxWidth = chc2 + plus;
            this.cbo_Configurations.BoxWidth = chc1 + plus;
            this.cbo_Relations.BoxWidth = chc1 + plus;
            this.cbo_Sources.BoxWidth = chc1 + plus;
        }

        /// <summary>
        /// Rebuilds the source list and marks sources in error with the warning icon. It then
        /// restores the earlier selection by position, or selects the first item when nothing was
        /// selected. Because the restore goes by index, an inserted or removed source can shift
        /// which source ends up selected.
        /// </summary>
        private void f_Charger_Sources()
        {
            int intIndexSel = this.cbo_Sources.SelectedIndex;
            cboItem oItmTmp;

            this.cbo_Sources.Items.Clear();
            foreach (AppConnect.Sources.claSource oSrc in this._Env.Liste_Sources.getListe_Sources())
            {
                oItmTmp = new cboItem(oSrc.Libelle, oSrc);
                this.cbo_Sources.Items.Add(oItmTmp);

                if (oSrc.SourceEnErreur)
                {
                    this.cbo_Sources.set_ItemImageIndex(this.cbo_Sources.Items.Count - 1, 1); // Warn
                }
            }
            // A previous index of -1 selects the first item if there is one, otherwise nothing;
            // any other index is set again on the new list.
            if (intIndexSel < 0)
            {
                if (this.cbo_Sources.Items.Count > 0)
                {
                    this.cbo_Sources.SelectedIndex = 0;
                }
            }
            else this.cbo_Sources.SelectedIndex = intIndexSel;
        }

        /// <summary>
        /// Items show the number and label, for example "3 - Ventes", and store the number as the
        /// value, which f_SetImageConfiguration and the selection handler read. Configurations with
        /// Valide false get the warning icon, and the selection is restored by position as for
        /// sources.
        /// </summary>
        private void f_Charger_Configurations()
        {
            int intIndexSel = this.cbo_Configurations.SelectedIndex;
            int intIndexAjout = 0;

            this.cbo_Configurations.Items.Clear();
            foreach (AppConnect.Classes.claConfiguration oCfg in this._Env.Configurations.Values)
            {
                intIndexAjout = this.cbo_Configurations.Items.Add(new cboItem(oCfg.Numero.ToString() + " - " + oCfg.Libelle, oCfg.Numero));

                if (oCfg.Valide == false)
                {
                    this.cbo_Configurations.set_ItemImageIndex(this.cbo_Configurations.Items.Count - 1, 1); // Warn
                }
            }

            if (intIndexSel < 0)
            {
                if (this.cbo_Configurations.Items.Count > 0)
                {
                    this.cbo_Configurations.SelectedIndex = 0;
                }
            }
            else this.cbo_Configurations.SelectedIndex = intIndexSel;
        }
        
        /// <summary>
        /// Items show the relation's ToString and store the relation object itself, so
        /// f_SetImageRelation and f_Modifier_Relation get the live instance back. Invalid relations
        /// get the warning icon.
        /// </summary>
        private void f_Charger_Relations()
        {
            int intIndexSel = this.cbo_Relations.SelectedIndex;

            this.cbo_Relations.Items.Clear();
            foreach (AppConnect.Classes.claDataRelation oRel in this._Env.Liste_Relations)
            {
                this.cbo_Relations.Items.Add(new cboItem(oRel.ToString(), oRel));

                if (oRel.Valide == false)
                {
                    this.cbo_Relations.set_ItemImageIndex(this.cbo_Relations.Items.Count - 1, 1); // Warn
                }
            }

            if (intIndexSel < 0)
            {
                if (this.cbo_Relations.Items.Count > 0)
                {
                    this.cbo_Relations.SelectedIndex = 0;
                }
            }
            else this.cbo_Relations.SelectedIndex = intIndexSel;
        }

        #endregion

        #region Evènements

        /// <summary>
        /// Modifies the current configuration, then refreshes the button layout; the add, modify
        /// and delete handlers below follow the same two-step pattern.
        /// </summary>
        private void btn_Configuration_Click(object sender, EventArgs e)
        {
            this.f_Modifier_Configuration();
            this.f_Formulaire_Agencer();
        }

        private void btn_Lancer_Configuration_Click(object sender, EventArgs e)
        {
        }
        
        /// <summary>
        /// Converts the selected item's number back into a configuration. With no selection, the -1
        /// sentinel leaves _cfgCourante unchanged.
        /// </summary>
        private void cbo_Configurations_SelectedIndexChanged(object sender, EventArgs e)
        {
            short shtNum = -1;

            if (this.cbo_Configurations.SelectedItem != null) shtNum = (short)((WelvoMex.cboItem)this.cbo_Configurations.SelectedItem).Valeur;

            if (!(shtNum == -1))
            {
                this._cfgCourante = this._Env.Configurations[shtNum];
            }
        }

        /// <summary>
        /// Closes with Cancel; pressing Escape in frm_Environnement_KeyDown has the same effect.
        /// </summary>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Validates and closes with OK. f_Formulaire_Agencer still runs after Close returns.
        /// </summary>
        private void btn_Valider_Click(object sender, EventArgs e)
        {
            this.f_Valider_Formulaire();
            this.f_Formulaire_Agencer();
        }

        private void btn_Ajouter_Click(object sender, EventArgs e)
        {
            this.f_Ajouter_Configuration();
            this.f_Formulaire_Agencer();
        }

        private void btn_Modifier_Source_Click(object sender, EventArgs e)
        {
            this.f_Modifier_Source(null);
            this.f_Formulaire_Agencer();
        }

        private void btn_Visualiser_Donnee_Click(object sender, EventArgs e)
        {
            this.f_Visualiser_Source();
            this.f_Formulaire_Agencer();
        }

        private void btn_Ajouter_Source_Click(object sender, EventArgs e)
        {
            this.f_Ajouter_Source();
            this.f_Formulaire_Agencer();
        }

        /// <summary>
        /// Keeps _srcCourante in step with the selected item, and sets it to null when the
        /// selection is empty.
        /// </summary>
        private void cbo_Sources_SelectedIndexChanged(object sender, EventArgs e)
        {
            WelvoMex.cboItem oTmp = (WelvoMex.cboItem)this.cbo_Sources.SelectedItem;

            if (oTmp != null)
            {
                _srcCourante = (AppConnect.Sources.claSource)oTmp.Valeur;
            }
            else
            {
                _srcCourante = null;
            }
        }

        private void btn_Modifier_Relation_Click(object sender, EventArgs e)
        {
            this.f_Modifier_Relation();
            this.f_Formulaire_Agencer();
        }

        private void btn_Supprimer_Relation_Click(object sender, EventArgs e)
        {
            this.f_Supprimer_Relation();
            this.f_Formulaire_Agencer();
        }
        
        private void btn_Ajouter_Relation_Click(object sender, EventArgs e)
        {
            this.f_Ajouter_Relation();
            this.f_Formulaire_Agencer();
        }

        private void cbo_Relations_SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        private void btn_Lier_Planning_Click(object sender, EventArgs e)
        {
            this.f_Lier_Planning();
            this.f_Formulaire_Agencer();
        }
                
        private void btn_Traitement_Global_Click(object sender, EventArgs e)
        {
            this._Env.Lancer_Traitement(new short[]{-1});
            this.f_Formulaire_Agencer();
        }
        
        /// <summary>
        /// A resize recomputes the box widths from the new form width, then refreshes the button
        /// visibility.
        /// </summary>
        private void frm_Environnement_Resize(object sender, EventArgs e)
        {
            this.f_Formulaire_Resize();
            this.f_Formulaire_Agencer();
        }
        
        private void btn_Supprimer_Configuration_Click(object sender, EventArgs e)
        {
            this.f_Supprimer_Configuration();
            this.f_Formulaire_Agencer();
        }

        private void btn_Supprimer_Liaison_Planning_Click(object sender, EventArgs e)
        {
            this.f_Supprimer_Liaison_Planning();
            this.f_Formulaire_Agencer();
        }

        /// <summary>
        /// Opens Windows Explorer on the directory shown, but only when the text is not blank.
        /// Process.Start returns without waiting for Explorer.
        /// </summary>
        private void txt_Repertoire_Import_LeftButtonClick(object sender, EventArgs e)
        {
            if (!string.IsNullOrWhiteSpace(this.txt_Repertoire_Import.Text))
            {
                System.Diagnostics.Process.Start("explorer.exe", this.txt_Repertoire_Import.Text);
            }
        }

        /// <summary>
        /// The left button of the sources combo shows the selected source's data.
        /// </summary>
        private void cbo_Sources_LeftButtonClick(object sender, EventArgs e)
        {
            this.f_Visualiser_Source();
            this.f_Formulaire_Agencer();
        }

        private void btn_Supprimer_Source_Click(object sender, EventArgs e)
        {
            this.f_Supprimer_Source();
            this.f_Formulaire_Agencer();
        }

        private void btn_Supprimer_Histo_Click(object sender, EventArgs e)
        {
            this.f_Supprimer_Historiques();
            this.f_Formulaire_Agencer();
        }

        /// <summary>
        /// Unlike most handlers, this one does not call f_Formulaire_Agencer afterwards.
        /// </summary>
        private void btn_Relire_Conf_Planning_Click(object sender, EventArgs e)
        {
            this.f_Relire_Configuration_Planning();
        }

        /// <summary>
        /// KeyPreview, set in the designer, lets the form receive Escape before the focused control
        /// does. Escape then closes the dialog with Cancel.
        /// </summary>
        private void frm_Environnement_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        private void txt_Repertoire_Import_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Opens the formula-error dialog; that method refreshes the buttons itself afterwards.
        /// </summary>
        private void btn_Erreur_Methodes_Click(object sender, EventArgs e)
        {
            this.f_Affiche_Erreurs_Compilation_Environnement();
        }

        /// <summary>
        /// Visualiser les historiques des traitements de l'environnement
        /// </summary>
        private void btn_Sessions_Click_1(object sender, EventArgs e)
        {
            // Uses the processing history viewer, configured for this environment's number.
            this.f_Affiche_Historiques();
        }

        #endregion
    }
}
