 /*
  * Edits one configuration in a Windows Forms dialog: its label, file suffix, type, linked
  * sources, column mappings, and the settings for creating routing tasks and links. The
  * parameterless constructor builds the controls, tooltips and localized texts, and leaves the
  * task and link zones disabled. The constructor that takes a configuration then fills every
  * control through f_Charger_Formulaire. Loading follows a fixed order: combo bindings, source
  * list, primary source, columns, dictionary, mappings, then routing, link and option settings.
  * _blnChargement and _blnChargement_options are raised around these steps so selection changes
  * made by loading can be told apart from user edits.
  */
 using AppConnect.Classes;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using CalreVo.Kernel;
using CalreVo.Data;
using ObvaLio;
using CalreVo.Tools;
using WelvoMex;
using AppConnect;
using AppConnect.Sources;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Configuration : Form
    {
        #region Variables privées
        /// <summary>
        /// Null after the parameterless constructor, so f_Charger_Formulaire loads nothing until a
        /// configuration has been assigned.
        /// </summary>
        claConfiguration _Configuration;                                    // Configuration en cours d'édition
        claSource _srcCourante;                                             // Source de données en cours/sélectionnée
        ToolTip _toolTip;                                                   // Info bulle
        /// <summary>
        /// _blnChargement_options is true only while f_Charger_Formulaire fills the 'Annulé' and
        /// 'Cloturé' column combos. _blnActionEnCours starts as false.
        /// </summary>
        bool _blnChargement_options, _blnActionEnCours;
        /// <summary>
        /// Set to true at the end of the parameterless constructor and kept true during loading, so
        /// that selection changes made while filling the controls count as loading and not as user
        /// edits.
        /// </summary>
        bool _blnChargement;
        /// <summary>
        /// Both IDs start at -1 in the constructor, before any method is associated.
        /// </summary>
        int _intIDMethode_Gamme, _intIDMethode_Lien;                        // ID Method de creation des gammes et des liens

        Font tagFont = new Font("Helvetica", 8f, FontStyle.Bold);

        bool _blnFormulaireSuspendu;                                        // Etat de suspension du formulaire
        /// <summary>
        /// Starts empty in the constructor and is exposed as text through Modifications.
        /// </summary>
        StringBuilder _strModification;                                     // Contient les modifications apportées dans cet écran
        claAppConnect _oApplication;                                        // Connection avec le plugin
        #endregion

        #region Contrôles
        VSComboBox cbo_Sources;
        Button btn_Fermer;
        Button btn_RetireMapping;
        Button btn_AjouteMapping;
        VSTreeView trv_Mappage;
        VSTreeView trv_Dictionnaire;
        VSTreeView trv_Source;
        Label lbl_Mappage;
        Label lbl_Dictionnaire_DP;
        Label lbl_Colonnes_Source;
        VSTextBox txt_Libelle;
        Button btn_Valider;
        Button btn_Lier_Source;
        VSTextBox txt_Source_Principale;
        VSComboBox cbo_Type_Configuration;
        Button btn_Modifier_Source;
        Button btn_Visualiser_Source;
        ImageList imgTreeView;
        VSComboBox cbo_Relation;
        VSCustomTabControl tab_Principal;
        VSCustomTabPage pag_General;
        VSCustomTabPage pag_Options;
        VSTextBox txt_Suffixe;
        GroupBox grp_Methode_Annulation;
        VSCheckBox chk_Annulation_ColonneAnnulee;
        VSCheckBox chk_Annulation_Quantite0;
        VSCheckBox chk_Annulation_LigneSupprimee;
        VSComboBox cbo_Annule;
        VSComboBox cbo_Cloture;
        GroupBox grp_Date_Fin_Lien;
        VSCheckBox chk_Date_Fin_Plus_Tard_Lien;
        Button btn_Propriete;
        VSCustomTabPage pag_Liens;
        GroupBox grp_Gammes;
        Label lbl_Methode_Gamme;
        RadioButton rdo_Gamme_Formule;
        RadioButton rdo_Gamme_Sans_Phases;
        RadioButton rdo_Gamme_Standard;
        VSComboBox cbo_Gamme_Source;
        VSComboBox cbo_Gamme_Colonne;
        VSCheckBox chk_Active_Creation_Gamme;
        GroupBox grp_Liens;
        VSComboBox cbo_Lien_Colonne_Duree_Lien;
        VSComboBox cbo_Lien_Colonne_OF;
        VSCheckBox chk_Active_Liens_Automatiques;
        Label lbl_Complement_Colonne;
        VSComboBox cbo_Lien_Colonne_Enum_Duree_Lien;
        RadioButton rdo_Lien_Formule;
        VSComboBox cbo_Lien_Colonne_Enum_ID_Destination;
        RadioButton rdo_Lien_ID_Destination;
        RadioButton rdo_Lien_Lineaire;
        Label lbl_Methode_Lien;
        Button btn_Formule_Gamme;
        Button btn_Formule_Lien;
        Label lbl_Gamme_Libelle_Fonction;
        Label lbl_Lien_Libelle_Fonction;
        VSComboBox cbo_Gamme_Racine_IDERP;
        GroupBox grp_Formules;
        VSTextBox txt_Methode_Apres_Donnees;
        VSTextBox txt_Methode_Avant_Donnees;
        Label lbl_Options;
        GroupBox grp_ErreursImport;
        VSTextBox txt_Separateur_OF_ERP;
        SplitContainer splitContainer1;
        FlowLayoutPanel flp_Options;
        GroupBox grp_Suppression;
        VSCheckBox chk_ErreurSuppression;
        VSCheckBox chk_WarningSuppression;
        GroupBox grp_Creation;
        VSCheckBox chk_ErreurCreation;
        VSCheckBox chk_WarningCreation;
        Splitter splitter1;
        RadioButton rdo_Mode_Qauntite_Retro;
        GroupBox grp_Methode_Gamme;
        RadioButton rdo_Mode_Qauntite_Proportionnel;
        VSTextBox txt_Methode_Apres_Generation_Gamme;
        #endregion

        #region Accesseurs en Lecture
        /// <summary>
        /// Returns a new string built from the accumulated _strModification each time it is read.
        /// </summary>
        public string Modifications
        { get { return _strModification.ToString(); } }

        /// <summary>
        /// Reflects the last value passed to f_Supend_Formulaire. It is false from construction.
        /// </summary>
        public bool FormulaireSuspendu
        { get { return _blnFormulaireSuspendu; } }
        #endregion

        #region Constructeurs
        /// <summary>
        /// The order here matters: InitializeComponent must create the controls before tooltips,
        /// localized texts, tree images and the enable state are applied to them.
        /// </summary>
        public frm_Configuration()
            : base()
        {
            InitializeComponent();

            _Configuration = null;
            _srcCourante = null;

            _toolTip = new ToolTip();
            _toolTip.AutoPopDelay = 5000;                   // Temps d'affichage du message
            _toolTip.InitialDelay = 1000;                   // Délai avant affichage du tooltips
            _toolTip.ReshowDelay = 500;                     // Temps mort avant réaffichage du tooltips
            _toolTip.ShowAlways = true;

            Formulaire_Configurer_TootTip();

            _blnChargement_options = false;
            _blnActionEnCours = false;

            _intIDMethode_Gamme = -1;
            _intIDMethode_Lien = -1;

            _blnFormulaireSuspendu = false;

            _blnChargement = true;

            _strModification = new StringBuilder();

            // claAppConnect.Instance() is called again for every text in Formulaire_Localiser
            // rather than going through this field.
            _oApplication = claAppConnect.Instance();                                   // Connection avec le plugin WelvoMex

            Formulaire_Localiser();

            f_Charger_Images();

            // Par defaut les zone des générations de gammes et de liens sont inactives
            f_Active_Creation_Gamme(false);
            // Both zones stay disabled until something enables them. Loading a configuration only
            // changes the checkboxes.
            f_Active_Creation_Liens(false);
        }

        /// <summary>
        /// The chained this() runs first, so every control exists before the configuration is
        /// stored and loaded.
        /// </summary>
        public frm_Configuration(claConfiguration p_Configuration)
            : this()
        {
            _Configuration = p_Configuration;

            f_Charger_Formulaire();

            // By this point f_Charger_Formulaire has already set _blnChargement back to false, so
            // it is set again here and selection handlers see this selection as loading. The first
            // source is selected only when no source has been selected yet.
            _blnChargement = true;
            // The first source is forced only if the configuration has linked sources and the
            // combo has items with none selected yet. For example, a configuration with no primary
            // linked source would already have index 0 selected by f_Charger_Formulaire.
            if (_Configuration.Liste_Sources_Liees.Count > 0 && cbo_Sources.SelectedIndex < 0 && cbo_Sources.Items.Count > 0)
                cbo_Sources.SelectedIndex = 0;

            // Loading ends here, so selection changes made after this line count as user edits.
            _blnChargement = false;
        }
        #endregion

        #region Réglages des affichages
        /// <summary>
        /// Paramètre les info bulles
        /// </summary>
        private void Formulaire_Configurer_TootTip()
        {
            // Tooltips attach to controls that InitializeComponent has already created, which is
            // why the constructor calls this only after it.
            _toolTip.SetToolTip(btn_AjouteMapping, "Ajouter un mapping entre la source et la destination sélectionnées");
            _toolTip.SetToolTip(btn_RetireMapping, "Retirer le mapping sélectionné");
            _toolTip.SetToolTip(btn_Lier_Source, "Associer des sources à cette configuration");
            _toolTip.SetToolTip(btn_Visualiser_Source, "Visualiser les données de la source sélectionnée");
            _toolTip.SetToolTip(btn_Modifier_Source, "Modifier la source sélectionnée");
            _toolTip.SetToolTip(cbo_Relation, "Relation entre la source principale est la source sélectionnée, a utilisée lors du traitement.");
        }

        /// <summary>
        /// Localisation de l'interface du formulaire
        /// </summary>
        private void Formulaire_Localiser()
        {
            // Extraction des Textes
            txt_Libelle.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0007", "Libellé :");
            // Each text is fetched by resource key from Bag.Local, with the French wording passed
            // alongside the key. Some keys are shared: _#0034 labels both formula labels, _#0036
            // labels both method captions, and _#0440 and _#0441 label both the creation and the
            // deletion checkboxes.
            txt_Methode_Apres_Donnees.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0008", "Formule après lecture des données :");
            txt_Methode_Avant_Donnees.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0009", "Formule avant lecture des données :");
            txt_Separateur_OF_ERP.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0010", "Caractère de séparation des OF et des codes d'opération dans les Identifiants ERP :");
            txt_Source_Principale.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0011", "Source principale :");
            txt_Suffixe.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0012", "Suffixe des fichiers :");
            cbo_Annule.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0013", "Colonne 'Annulé' (O/N)");
            cbo_Cloture.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0240", "Colonne 'Cloturé' (O/N)");
            cbo_Gamme_Colonne.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0241", "Colonne 'Code gamme'");
            cbo_Gamme_Racine_IDERP.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0242", "Colonne 'Racine ID ERP'");
            cbo_Gamme_Source.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_m0014", "Source de données 'Gammes'");
            cbo_Lien_Colonne_Duree_Lien.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0243", "Colonne 'Durée de lien'");
            cbo_Lien_Colonne_Enum_Duree_Lien.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0015", "Colonne énumérant les durées des liens");
            cbo_Lien_Colonne_OF.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0244", "Colonne 'OF'");
            cbo_Relation.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0016", "Relation");
            cbo_Sources.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0017", "Sources");
            cbo_Type_Configuration.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0018", "Type de configuration :");
            chk_Active_Creation_Gamme.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0019", "Activer la création des tâches à partir d’une gamme");
            chk_Active_Liens_Automatiques.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0020", "Activer la création des liens entre tâches");
            chk_Annulation_ColonneAnnulee.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0021", "Si ligne dispose d'une colonne 'annulé'");
            chk_Annulation_LigneSupprimee.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0022", "Si ligne supprimée de la source, sauf si ligne clôturée au préalable");
            chk_Annulation_Quantite0.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0023", "Si la quantité lancée est à 0");
            chk_Date_Fin_Plus_Tard_Lien.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0024", "La date de fin au plus tard n’est affectée que sur la dernière tâche de la gamme.");
            rdo_Gamme_Formule.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0025", "Gamme standard modulable avec formule programmable :");
            rdo_Gamme_Sans_Phases.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0026", "Gamme standard avec désactivation des phases");
            rdo_Gamme_Standard.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0027", "Gamme standard");
            rdo_Lien_Formule.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0028", "Formule programmable");
            rdo_Lien_ID_Destination.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0029", "Colonne énumérant des ID destination  ");
            rdo_Lien_Lineaire.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0030", "Gamme linéaire automatique");
            lbl_Colonnes_Source.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0031", "Colonnes de la source");
            lbl_Complement_Colonne.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0032", "commun à toutes les tâches de la gamme");
            lbl_Dictionnaire_DP.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0033", "Dictionnaire Direct Planning");
            lbl_Gamme_Libelle_Fonction.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0034", "Aucune formule associée");
            lbl_Lien_Libelle_Fonction.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0034", "Aucune formule associée");
            lbl_Mappage.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0035", "Mappages actuels");
            grp_Methode_Gamme.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0036", "Méthode de création des tâches");
            lbl_Methode_Lien.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0036", "Méthode de création des tâches");
            lbl_Options.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0037", "Formules programmables exécutées avant et après la lecture des sources de données.%/Elles permettent de préparer les informations avant lecture des données des sources et ensuite de compléter les données lues.");
            pag_General.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0038", "Général");
            pag_Liens.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0039", "Tâches & liens");
            pag_Options.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0040", "Options");
            grp_Formules.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0434", "Options avancées");
            grp_Methode_Annulation.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0435", "Méthodes d'annulation");
            grp_ErreursImport.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0436", "Gestion des erreurs en import");
            grp_Creation.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0437", "En création");
            grp_Suppression.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0438", "En suppression");
            grp_Date_Fin_Lien.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0439", "Date de fin au plus tard");
            chk_WarningCreation.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0440", "Import sans génération de warnings");
            chk_ErreurCreation.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0441", "Import sans génération d'erreur");
            chk_WarningSuppression.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0440", "Import sans génération de warnings");
            chk_ErreurSuppression.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0441", "Import sans génération d'erreur");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0041", "Annuler");
            btn_Propriete.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0042", "Propriété");
            btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0043", "Valider");
            Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0044", "Edition d'une configuration");
        }

        /// <summary>
        /// Suspend ou réactive le fonctionnement du formulaire en cours
        /// </summary>
        /// <param name="p_blnSuspend"></param>
        private void f_Supend_Formulaire(bool p_blnSuspend)
        {
            // SuspendLayout and ResumeLayout nest in WinForms, so every call with true needs a
            // matching call with false, or layout stays suspended.
            if (p_blnSuspend == true)
            {
                Cursor = Cursors.WaitCursor;
                SuspendLayout();
            }
            else
            {
                Cursor = Cursors.Default;
                ResumeLayout();
            }

            // Recorded last, so FormulaireSuspendu changes only after the cursor and layout have
            // been switched.
            _blnFormulaireSuspendu = p_blnSuspend;
        }
        #endregion

        #region Gestion de l'interface
        /// <summary>
        /// Mise à jour des images de l'arbre des colonnes de la source principale
        /// </summary>
        private void f_Charger_Images()
        {
            // Chargement
            Bitmap b = new Bitmap(16, 16);

            // Clearing first lets the list be rebuilt without adding duplicate keys "0" to "3".
            imgTreeView.Images.Clear();
            // Key "0" is an empty 16x16 bitmap, so a tree node using it shows a blank image
            // instead of an icon.
            imgTreeView.Images.Add("0", b);
            imgTreeView.Images.Add("1", Properties.Resources.action_valider16);
            imgTreeView.Images.Add("2", Properties.Resources.action_annuler16);
            imgTreeView.Images.Add("3", Properties.Resources.Warning16);
        }

        /// <summary>
        /// Binds each listed combo to the Affichage and Valeur members of the items it holds. This
        /// must run before items are added, as f_Charger_Formulaire does.
        /// </summary>
        private void f_Configurer_ComboBoxs()
        {
            // cbo_Type_Configuration is not bound here.
            cbo_Sources.DisplayMember = "Affichage";
            cbo_Sources.ValueMember = "Valeur";

            cbo_Relation.DisplayMember = "Affichage";
            cbo_Relation.ValueMember = "Valeur";

            cbo_Annule.DisplayMember = "Affichage";
            cbo_Annule.ValueMember = "Valeur";

            cbo_Cloture.DisplayMember = "Affichage";
            cbo_Cloture.ValueMember = "Valeur";

            cbo_Lien_Colonne_OF.DisplayMember = "Affichage";
            cbo_Lien_Colonne_OF.ValueMember = "Valeur";

            cbo_Lien_Colonne_Duree_Lien.DisplayMember = "Affichage";
            cbo_Lien_Colonne_Duree_Lien.ValueMember = "Valeur";

            cbo_Lien_Colonne_Enum_ID_Destination.DisplayMember = "Affichage";
            cbo_Lien_Colonne_Enum_ID_Destination.ValueMember = "Valeur";

            cbo_Lien_Colonne_Enum_Duree_Lien.DisplayMember = "Affichage";
            cbo_Lien_Colonne_Enum_Duree_Lien.ValueMember = "Valeur";

            cbo_Gamme_Colonne.DisplayMember = "Affichage";
            cbo_Gamme_Colonne.ValueMember = "Valeur";

            cbo_Gamme_Source.DisplayMember = "Affichage";
            cbo_Gamme_Source.ValueMember = "Valeur";

            cbo_Gamme_Racine_IDERP.DisplayMember = "Affichage";
            cbo_Gamme_Racine_IDERP.ValueMember = "Valeur";
        }

        /// <summary>
        /// Chargement des informations générales
        /// </summary>
        private void f_Charger_Formulaire()
        {
            // Stays null when the configuration has no sources. In that case the routing and link
            // settings further down are not loaded.
            claSourceLiee srcLiePrincipale = null;
            claSource srcPrincipale = null;

            if (_Configuration != null)
            {
                // Also set by the caller. Setting it here covers any call that arrives with the
                // flag already false.
                _blnChargement = true;

                // Relecture des informations de la configuration liée en edition
                _Configuration.Lire_Donnees();

                // Bindings are set before the source items are added.
                f_Configurer_ComboBoxs();

                // Génération des liens sur les sources
                foreach (claSource MaSource in _Configuration.Items.Values)
                {
                    // The display text joins the number and the label. For example, source 3
                    // labelled "Stock" shows as "3 - Stock", and the boxed Numero is kept as the
                    // item's value.
                    cboItem item = new cboItem(MaSource.Numero.ToString() + " - " + MaSource.Libelle, MaSource.Numero);
                    cbo_Sources.Items.Add(item);
                }

                // Sélection de la source principale, si et seulement si il y a des sources liées à la configuration en cours d'édition
                if (cbo_Sources.Items.Count > 0)
                {
                    // The primary linked source is looked up only when the combo holds at least
                    // one source.
                    srcLiePrincipale = _Configuration.getSourceLieePrincipale();

                    if (srcLiePrincipale == null)
                        cbo_Sources.SelectedIndex = 0;
                    else
                    {
                        // The loop has no break, so if several items share the number, the last
                        // one stays selected.
                        for (int s = 0; s < cbo_Sources.Items.Count; s++)
                        {
                            cboItem item = (cboItem)cbo_Sources.Items[s];
                            // Valeur holds the boxed Numero added above. An unboxing cast to Int16
                            // needs that boxed value to be exactly an Int16.
                            if ((Int16)item.Valeur == srcLiePrincipale.Numero)
                            {
                                cbo_Sources.SelectedIndex = s;
                            }
                        }
                    }
                }

                // These loaders run after the source selection, so they see the primary source
                // that was just chosen.
                f_Charger_Type_Configuration();
                f_Charger_Colonnes_Sources();
                f_Charger_Dictionnaire_DP(trv_Dictionnaire);
                f_Charger_Mappings(trv_Mappage);

                txt_Libelle.Text = _Configuration.Libelle;
                txt_Suffixe.Text = _Configuration.SuffixeFichier;

                // The stored type is applied after the type combo has been filled by
                // f_Charger_Type_Configuration.
                f_Select_Type_Configuration(_Configuration.Type);

                // Sélection de la source principale peut avoir changée suite à l'affichage du formulaire, dans le cas où la source liée principales a été supprimée des sources
                f_Select_Source_Principale();

                // The flag is raised only around the 'Annulé' and 'Cloturé' column loads. "A" and
                // "C" are passed as given.
                _blnChargement_options = true;
                f_Charger_Colonne_Source_Principale(cbo_Annule, "A");
                f_Charger_Colonne_Source_Principale(cbo_Cloture, "C");
                _blnChargement_options = false;

                if (srcLiePrincipale!=null)
                {
                    // The primary source object is fetched from the environment by the number of
                    // the linked source, not taken from the combo.
                    srcPrincipale = _Configuration.getEnvironnement().Sources(srcLiePrincipale.Numero);

                    f_Charger_Configuration_Gamme(srcPrincipale);
                    f_Charger_Configuration_Lien(srcPrincipale);
                }

                // Options load last, while _blnChargement is still true.
                f_Charger_Options();

                _blnChargement = false;
            }
        }

        /// <summary>
        /// Chargement des données liens depuis la configuration
        /// </summary>
        private void f_Charger_Configuration_Lien(claSource p_Source)
        {
            // All four link column combos are filled from the given source, even when link
            // generation is inactive, so the user can enable it later and pick columns.
            f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_OF, p_Source, null, false);
            f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Enum_ID_Destination, p_Source, null, false);
            f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Duree_Lien, p_Source, null, false);
            f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Enum_Duree_Lien, p_Source, null, false);

            // Controls are set only when links are active. Otherwise the checkbox and radio
            // buttons keep the state set by the designer and constructor.
            if (_Configuration != null)
            {
                // Gestion de la génération des liens
                if (_Configuration.Liens.Actif)
                {
                    chk_Active_Liens_Automatiques.Checked = true;

                    // An empty OF column name leaves the OF combo with whatever
                    // f_Charger_Combox_Colonne_Source selected.
                    if (!string.IsNullOrEmpty(_Configuration.Liens.Nom_Colonne_OF))
                        f_Selectionne_Valeur_Combox_Colonne(cbo_Lien_Colonne_OF, _Configuration.Liens.Nom_Colonne_OF);

                    switch (_Configuration.Liens.Type_Generation_Lien)
                    {
                        case eMethode_Lien.Lineaire:
                            {
                                rdo_Lien_Lineaire.Checked = true;

                                // The linear method and the enumeration method share
                                // Nom_Colonne_Durees, but each shows it in a different combo.
                                if (!string.IsNullOrEmpty(_Configuration.Liens.Nom_Colonne_Durees))
                                    f_Selectionne_Valeur_Combox_Colonne(cbo_Lien_Colonne_Duree_Lien, _Configuration.Liens.Nom_Colonne_Durees);
                                else
                                    cbo_Lien_Colonne_Duree_Lien.SelectedIndex = 0;

                                break;
                            }

                        // In enumeration mode, each stored column name fills its own combo only
                        // when it is not empty.
                        case eMethode_Lien.Enumeration:
                            {
                                rdo_Lien_ID_Destination.Checked = true;

                                if (!string.IsNullOrEmpty(_Configuration.Liens.Nom_Colonne_Durees))
                                    f_Selectionne_Valeur_Combox_Colonne(cbo_Lien_Colonne_Enum_Duree_Lien, _Configuration.Liens.Nom_Colonne_Durees) ;

                                if (!String.IsNullOrEmpty(_Configuration.Liens.Nom_Colonne_Destinations))
                                    f_Selectionne_Valeur_Combox_Colonne(cbo_Lien_Colonne_Enum_ID_Destination, _Configuration.Liens.Nom_Colonne_Destinations);

                                break;
                            }

                        // In formula mode, the label changes only when the stored method ID is
                        // known to the environment compiler. Otherwise it keeps the localized "no
                        // formula" text.
                        case eMethode_Lien.Formule:
                            {
                                rdo_Lien_Formule.Checked = true;

                                if (_Configuration.MethodeLiens != null)
                                {
                                    if (_Configuration.getEnvironnement().Compilateur.Methodes.ContainsKey(_Configuration.MethodeLiens.ID))
                                        lbl_Lien_Libelle_Fonction.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0411", "Formule associée : %1", _Configuration.MethodeLiens.Libelle);
                                }

                                break;
                            }
                    }
                }
            }
        }

        /// <summary>
        /// Charge la configuration pour la géneration des gammes
        /// </summary>
        private void f_Charger_Configuration_Gamme(claSource p_Source)
        {
            if (_Configuration != null)
            {
                // The checkbox mirrors Gammes.Actif before any combo is filled.
                chk_Active_Creation_Gamme.Checked = _Configuration.Gammes.Actif;

                // Chargement de la combox des sources qui peuvent servir à la génération des gammes (Voir cas où source de type parallèle qui sert à la vue gammes différée)
                f_Charger_Combobox_Source_Gamme();

                f_Charger_Combox_Colonne_Source(cbo_Gamme_Colonne, p_Source, null, false);
                f_Charger_Combox_Colonne_Source(cbo_Gamme_Racine_IDERP, p_Source, null, false);

                // Each item's Valeur is cast to claSource here, unlike cbo_Sources, whose values
                // are numbers. The first match wins, and no match leaves the selection unchanged.
                for (int s = 0; s < cbo_Gamme_Source.Items.Count; s++)
                {
                    cboItem item = (cboItem)cbo_Gamme_Source.Items[s];
                    if (((claSource)item.Valeur).Numero == _Configuration.Gammes.Numero_Source_Gammme)
                    {
                        cbo_Gamme_Source.SelectedIndex = s;
                        break;
                    }
                }

                // The column names are applied after both column combos have been filled from
                // p_Source.
                f_Selectionne_Valeur_Combox_Colonne(cbo_Gamme_Colonne, _Configuration.Gammes.Nom_Colonne_Gamme);
                f_Selectionne_Valeur_Combox_Colonne(cbo_Gamme_Racine_IDERP, _Configuration.Gammes.Nom_Colonne_Racine_IDERP);

                // Only the Standard and Desactivation_Phase values set a radio button. Any other
                // value leaves the routing radios as they were.
                switch (_Configuration.Gammes.Type_Generation_Gamme)
                {
                    case eMethode_Gamme.Standard:
                        {
                            rdo_Gamme_Standard.Checked = true;
                            break;
                        }
                    case eMethode_Gamme.Desactivation_Phase:
                        {
                            rdo_Gamme_Sans_Phases.Checked = true;
                            break;
                        }
                }

                // When no method is stored, the second button of the text box is hidden. When a
                // method is stored but its ID is unknown to the compiler, neither the text nor the
                // button visibility changes.
                if (_Configuration.MethodeGamme != null)
                {
                    if (_Configuration.getEnvironnement().Compilateur.Methodes.ContainsKey(_Configuration.MethodeGamme.ID))
                    {
                        // The label shown is read from the compiler's method entry, not from
                        // MethodeGamme itself.
                        txt_Methode_Apres_Generation_Gamme.Text = _Configuration.getEnvironnement().Compilateur.Methodes[_Configuration.MethodeGamme.ID].Libelle;
                        txt_Methode_Apres_Generation_Gamme.Rbtn2Visible = true;
                    }
                }
                else
                    txt_Methode_Apres_Generation_Gamme.Rbtn2Visible = false;
            }
        }
        #endregion
    }
}
