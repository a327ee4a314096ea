/*
 * Drives a modal dialog for editing one environment object: its label, its sources, the relations
 * between sources, its configurations, and its link to a remote planning. The environment-taking
 * constructor runs ConfigurerFormulaire, which fills the three combo boxes through the Charger_*
 * methods and the read-only fields from the environment. Each button handler runs one action
 * method and then Actualiser_Boutons, so the link/unlink pair and the errors button track the
 * changed state. Sources and relations are held as objects in their combo items, while
 * configurations are held by number. The selection handlers keep m_Source and m_Configuration in
 * step with the combos, and most actions work on those fields. Apart from the label, which Valider
 * copies back, edits go straight into the environment's own objects.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using CalreVo.Kernel;

namespace WelvoMex
{
    public partial class frm_Environnement : Form
    {
        // variables privées
        private claEnvironnement m_Environnement;
        /// <summary>
        /// Configuration picked in cboConfigurations, looked up by number in
        /// cboConfigurations_SelectedIndexChanged; Ajouter_Configuration points it at the new entry
        /// before opening the editor, and Modifier_Configuration does nothing while it is null.
        /// </summary>
        private claConfiguration m_Configuration;
        /// <summary>
        /// Source picked in cboSources, kept in step by cboSources_SelectedIndexChanged;
        /// Ajouter_Source swaps it for the new source while editing and puts the old one back on
        /// cancel, and null makes the source actions do nothing.
        /// </summary>
        private claSource m_Source;
        private ToolTip m_ToolTip;
        /// <summary>
        /// True only between Suspendre_Formulaire(true) and Suspendre_Formulaire(false); it is
        /// exposed read-only through FormulaireSuspendu.
        /// </summary>
        private bool m_bolFormulaireSuspendu;    // suspension de l'affichage du formulaire

        // variables de property
        public bool FormulaireSuspendu { get { return this.m_bolFormulaireSuspendu; } }

        /// <summary>
        /// Builds the empty dialog: designer controls first, then tooltips, combo member names and
        /// the shared image list; the environment stays null until the other constructor sets it.
        /// </summary>
        public frm_Environnement()
        {
            this.InitializeComponent();
            this.m_Environnement = null;
            this.m_Configuration = null;
            
            // One ToolTip instance serves every button: it waits 1 s before showing, stays 5 s,
            // waits 0.5 s between neighbours, and ShowAlways lets it appear even when the dialog
            // is not the active window.
            this.m_ToolTip = new ToolTip();
            this.m_ToolTip.AutoPopDelay = 5000;
            this.m_ToolTip.InitialDelay = 1000;
            this.m_ToolTip.ReshowDelay = 500;
            this.m_ToolTip.ShowAlways = true;

            this.m_bolFormulaireSuspendu = false;

            // Must follow the ToolTip creation above, because DefinirInfobulle writes into
            // m_ToolTip.
            this.DefinirInfobulle();

            this.cboSources.ValueMember = "Numero";
            this.cboSources.DisplayMember = "CLibelle";

            this.cboRelations.ValueMember = "Numero";
            this.cboRelations.DisplayMember = "CLibelle";

            this.cboConfigurations.ValueMember = "Numero";
            this.cboConfigurations.DisplayMember = "CLibelle";

            // ConfigurerElements rebuilds imlImages so that index 0 is a blank bitmap and index 1
            // the warning icon; every later set_ItemImageIndex call relies on that order.
            this.ConfigurerElements();
        }

        /// <summary>
        /// Chains to the parameterless constructor so all controls exist, then stores the
        /// environment and fills the dialog from it; without this constructor the form shows empty
        /// fields.
        /// </summary>
        public frm_Environnement(claEnvironnement p_Env)
            : this()
        {
            this.m_Environnement = p_Env;
            this.ConfigurerFormulaire();
        }

        // méthodes privées
        private void DefinirInfobulle()
        {
            // Each call attaches a hover text to one button through the shared m_ToolTip; a second
            // SetToolTip on the same control replaces the first.
            this.m_ToolTip.SetToolTip(this.btnAjouterSource, "Ajouter une configuration");
            this.m_ToolTip.SetToolTip(this.btnAjouterConfiguration, "Modifier la configuration sélectionnée");
            this.m_ToolTip.SetToolTip(this.btnAjouterRelation, "Ajouter une relation");
            this.m_ToolTip.SetToolTip(this.btnModifierSource, "Ajouter une source");
            this.m_ToolTip.SetToolTip(this.btnModifierConfiguration, "Modifier la source sélectionnée");
            this.m_ToolTip.SetToolTip(this.btnModifierRelation, "Ajouter un datarelation");
            this.m_ToolTip.SetToolTip(this.btnRetirerSource, "Exporter l'environnement");
            this.m_ToolTip.SetToolTip(this.btnRetirerConfiguration, "Exporter les sources");
            this.m_ToolTip.SetToolTip(this.btnRetirerRelation, "Exporter la source");
            this.m_ToolTip.SetToolTip(this.btnLierPlanning,"Exporter les relations");
            this.m_ToolTip.SetToolTip(this.btnDelierPlanning,"Exporter la relation sélectionnée");
            this.m_ToolTip.SetToolTip(this.btnControlerLiaison,"Afficher les erreurs rencontrées lors du traittement");
        }

        /// <summary>
        /// Shows exactly one of the two link buttons, which sit at the same location; a planning
        /// counts as linked only when PlanningLier exists and its IDPlanning is not 0, so an ID of
        /// 0 shows "Lier".
        /// </summary>
        private void Actualiser_Boutons()
        {
            if (this.m_Environnement != null)
            {
                if (this.m_Environnement.PlanningLier != null &&
                    this.m_Environnement.PlanningLier.IDPlanning != 0)
                {
                    this.btnLierPlanning.Visible = false;
                    this.btnDelierPlanning.Visible = true;
                }
                else
                {
                    this.btnLierPlanning.Visible = true;
                    this.btnDelierPlanning.Visible = false;
                }
                // The errors button appears only when the compiler of the environment holds at
                // least one per-method error; with no environment this line is skipped and the
                // button keeps its hidden designer state.
                this.btnErreurs.Visible = this.m_Environnement.Compilateur.ListeErreursByMethode.Count > 0;
            }
            else
            {
                // With no environment loaded both link buttons are hidden, so no link action can
                // run against a null environment.
                this.btnLierPlanning.Visible = false;
                this.btnDelierPlanning.Visible = false;
            }
        }

        /// <summary>
        /// Opens the per-method error list as a modal child; Formulaire_Configurer must run before
        /// ShowDialog so the list is filled from the current environment.
        /// </summary>
        private void Afficher_Erreurs()
        {
            frm_ErreursMethodesCalculs v_frmErrors = new frm_ErreursMethodesCalculs();
            v_frmErrors.Formulaire_Configurer(this.m_Environnement);
            v_frmErrors.ShowDialog(this);
        }

        /// <summary>
        /// Pass true before a slow step and false after it: true shows the wait cursor and calls
        /// SuspendLayout, false restores the default cursor and calls ResumeLayout, so calls must
        /// come in matched pairs.
        /// </summary>
        private void Suspendre_Formulaire(bool p_bolEtat)
        {
            if (p_bolEtat)
            {
                this.Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
            }
            else
            {
                this.Cursor = Cursors.Default;
                this.ResumeLayout();
            }

            this.m_bolFormulaireSuspendu = p_bolEtat;
        }

        /// <summary>
        /// Clears and refills imlImages so the key "vide" lands at index 0 and "warning" at index
        /// 1; the designer already gave the same list to cboConfigurations, so all three combos
        /// share these indices.
        /// </summary>
        private void ConfigurerElements()
        {
            this.imlImages.Images.Clear();
            Bitmap v_bmpVide = new Bitmap(16, 16);

            this.imlImages.Images.Add("vide", v_bmpVide);
            this.imlImages.Images.Add("warning", Properties.Resources.afc);

            this.cboRelations.ImageList = this.imlImages;
            this.cboSources.ImageList = this.imlImages;
        }

        /// <summary>
        /// Scans every combo item and sets the icon on each one whose stored value is the very same
        /// relation object, since the cast to object makes this a reference comparison; 1 marks an
        /// error, 0 clears it.
        /// </summary>
        private void Definir_Image_Relation(claDataRelation p_Relation, int p_intNumImage)
        {
            for (int v_n = 0; v_n < this.cboRelations.Items.Count; v_n++)
            {
                cboItem v_Item = (cboItem)this.cboRelations.Items[v_n];
                if (v_Item.Valeur == (object)p_Relation)
                {
                    this.cboRelations.set_ItemImageIndex(v_n, p_intNumImage);
                }
            }
        }

        /// <summary>
        /// Matches on configuration number, because Charger_Configurations stores Numero rather
        /// than the object in each item; the Int16 cast would fail if an item held anything else.
        /// </summary>
        private void Definir_Image_Configuration(claConfiguration p_Configuration, int p_intNumImage)
        {
            for (int v_n = 0; v_n < this.cboConfigurations.Items.Count; v_n++)
            {
                cboItem v_Item = (cboItem)this.cboConfigurations.Items[v_n];
                if ((Int16)v_Item.Valeur == p_Configuration.Numero)
                {
                    this.cboConfigurations.set_ItemImageIndex(v_n, p_intNumImage);
                }
            }
        }

        /// <summary>
        /// Checks the link between the environment and its planning on demand and reports the
        /// outcome in message boxes titled with an empty string.
        /// </summary>
        private void Controler_Liaison()
        {
            // controle de liaison
            claPlanningLier v_LiaisonPlanning;

            string v_strTitreBox = string.Empty;

            // on explore le champ
            if (this.m_Environnement == null) { return; }
            // Returns quietly in three cases: no environment, no PlanningLier object, or EstLier
            // reporting no link; only a real link reaches the check below.
            v_LiaisonPlanning = this.m_Environnement.PlanningLier;
            if (v_LiaisonPlanning == null) { return; }
            if (!this.m_Environnement.PlanningLier.EstLier()) { return; }

            // Controle_Liaison is given the environment code; true means the link is accepted and
            // the exported configuration is read back, false means the reason is taken from
            // Code_Erreur_Retour_Ouverture.
            if (this.m_Environnement.PlanningLier.Controle_Liaison(this.m_Environnement.Code))
            {
                // lire les configurations du planning lié
                if (this.m_Environnement.PlanningLier.RelireConfiguration())
                {
                    // Only server-type configurations are checked for mappings, and each one for
                    // which Verifie_Mappages returns true shows its own warning, so two such
                    // configurations give two boxes.
                    List<claConfiguration> v_Configs = this.m_Environnement.Configurations.getByType(eTypeConfiguration.Serveur);
                    foreach (claConfiguration v_Config in v_Configs)
                    {
                        // controle mappage
                        if (v_Config.Verifie_Mappages())
                        {
                            MessageBox.Show(this,
                                "La configuration de l'environnement exportée est différente de celle du planning.\r\nConsulter le nom des champs entourés de rouge dans WelvoMex.",
                                v_strTitreBox,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation);
                        }
                    }
                }
                else
                {
                    MessageBox.Show(this,
                        "La configuration de l'environnement exportée est erronée.",
                        v_strTitreBox,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }

                // mise à jour du champ
                this.txtRepertoireDestination.Text = this.m_Environnement.PlanningLier.Repertoire_Destination;
            }
            else
            {
                // A non-zero code gives a specific reason, negative codes for problems with the
                // export and positive ones for answers from the planning side; 0 means no code was
                // set, which is reported as "planning not found".
                if (this.m_Environnement.PlanningLier.Code_Erreur_Retour_Ouverture != 0)
                {
                    string v_strFinMessage = string.Empty;
                    // Picks the end of the sentence built below; for example code 4 gives
                    // "Impossible d'exporter les données, le serveur obvalio n'est pas
                    // accessible.", while -4 or an unlisted code leaves the suffix empty and the
                    // sentence ends after the comma.
                    switch (this.m_Environnement.PlanningLier.Code_Erreur_Retour_Ouverture)
                    {
                        case -1: // code non corresondant
                            v_strFinMessage = "le code de l'export n'est pas correct";
                            break;
                        case -2: // pas de configuration 1
                            v_strFinMessage = "aucune configuration serveur n'a été exportée";
                            break;
                        case -3: // plus de une configuratio serveur
                            v_strFinMessage = "plusieurs configurations serveurs ont été exportées";
                            break;
                        case -4:
                            break;
                        case -5: // plus de une configuration de source aucune liée
                            v_strFinMessage = "plusieurs configurations sources sont non liées";
                            break;
                        case -6: // plus de une configuration source liée à la même source
                            v_strFinMessage = "plusieurs configurations sources ont le même lien";
                            break;
                        case -7: // fichier inaccesible
                            v_strFinMessage = "le fichier est actuellement inaccessible";
                            break;
                        case 1: // code planning non trouvé
                            v_strFinMessage = "le code de sécurité du planning n'est pas associé à ce planning";
                            break;
                        case 2: // erreur /0
                            v_strFinMessage = "le calcul numero 1 du planning a rencontré une erreur";
                            break;
                        case 3: // modification depuis l'affichage
                            v_strFinMessage = "le planning a été modifié depuis l'affichage dans obvalio";
                            break;
                        case 4: // serveur inaccessible
                            v_strFinMessage = "le serveur obvalio n'est pas accessible";
                            break;
                        case 5: // années non renseignees
                            v_strFinMessage = "les années n'ont pas été saisies";
                            break;
                        case 6: // planning en statut brouillon validé
                            v_strFinMessage = "le planning a le statut brouillon validé";
                            break;
                        case 7: // non liée planning n'existe pas --> liaison supprimée du planning
                            v_strFinMessage = "le planning n'existe plus, la liaison a été supprimée du planning";
                            break;
                        case 8: // non liée planning autre code sécurité
                            v_strFinMessage = "le planning a un autre code de sécurité, la liaison a été supprimée du planning";
                            break;
                        case 9: // non liée code sécurité a changé vérification côté serveur
                            v_strFinMessage = "le code de sécurité a changé, la liaison a été supprimée du planning";
                            break;
                        case 10: // liaison juste supprimée du planning doit l'être côté environnement
                            v_strFinMessage = "la liaison a été supprimée du planning ";
                            break;
                        case 11: // migraton pas supportée
                            v_strFinMessage = "la migration des sources n'est pas supportée";
                            break;
                        case 12:
                            v_strFinMessage = "erreur temporaire n'existe pas";
                            break;
                    }

                    MessageBox.Show(this,
                        string.Format("Impossible d'exporter les données, {0}.",
                                v_strFinMessage),
                        v_strTitreBox,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }
                else
                {
                    MessageBox.Show(this,
                        "Le planning lié " + this.m_Environnement.PlanningLier.ToString() + " n'a pas été trouvé.",
                        v_strTitreBox,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Fills the dialog from m_Environnement: the three combos first, then the number, label,
        /// planning and destination fields, then the error label; with a null environment only the
        /// button refresh runs.
        /// </summary>
        private void ConfigurerFormulaire()
        {
            if (this.m_Environnement != null)
            {
                this.Charger_Sources();
                this.Charger_Configurations();
                this.Charger_Relations();

                // The format pads the number to eight digits, so environment 42 shows as
                // "00000042".
                this.txtNumero.Text = this.m_Environnement.Numero.ToString("00000000");
                this.txtLibelle.Text = this.m_Environnement.Libelle;
                
                // With no PlanningLier object both planning fields stay as the designer left them,
                // which is empty.
                if (this.m_Environnement.PlanningLier != null)
                {
                    this.txtPlanningLier.Text = this.m_Environnement.PlanningLier.ToString();

                    // A blank or whitespace-only destination is shown as an empty field.
                    if (!string.IsNullOrWhiteSpace(this.m_Environnement.PlanningLier.Repertoire_Destination))
                    {
                        this.txtRepertoireDestination.Text = this.m_Environnement.PlanningLier.Repertoire_Destination;
                    }
                    else
                    {
                        this.txtRepertoireDestination.Text = string.Empty;
                    }
                }

                // The error label is written only when the environment is flagged in error;
                // otherwise it keeps its empty designer text.
                if (this.m_Environnement.EnErreur)
                {
                    this.lblErreur.Text = this.m_Environnement.Erreur;
                }
            }

            // Runs even without an environment, which then hides both link buttons.
            this.Actualiser_Boutons();
        }

        /// <summary>
        /// Copies only the label back into the environment, because sources, relations and
        /// configurations were already changed in place; DialogResult OK tells the caller to keep
        /// the changes.
        /// </summary>
        private void Valider()
        {
            // configuration de l'environnement
            this.m_Environnement.Libelle = this.txtLibelle.Text;
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// The new configuration is added to the environment before its editor opens, and
        /// Modifier_Configuration ignores the dialog result, so the entry remains in the collection
        /// whatever the user answers.
        /// </summary>
        private void Ajouter_Configuration()
        {
            // configuration
            claConfiguration v_Config = new claConfiguration("Nouvelle configuration");
            this.m_Environnement.Configurations.Add(v_Config);
            this.m_Configuration = v_Config;
            this.Modifier_Configuration();
        }

        /// <summary>
        /// The suspension covers only the creation of the editor, and layout is resumed before
        /// ShowDialog so the dialog is not shown over a suspended form; the combo is reloaded
        /// afterwards to show a new or renamed entry.
        /// </summary>
        private void Modifier_Configuration()
        {
            if (this.m_Configuration != null)
            {
                Suspendre_Formulaire(true);
                frm_Configuration v_frmConfiguration = new frm_Configuration(this.m_Configuration);
                Suspendre_Formulaire(false);
                v_frmConfiguration.ShowDialog(this);
                this.Charger_Configurations();
            }
        }

        /// <summary>
        /// Asks for a source type, creates the source in the environment list, then opens the
        /// source editor; if Modifier_Source returns false the new source is deleted by its number
        /// and the previous selection is put back.
        /// </summary>
        private void Ajouter_Source()
        {
            // source
            claSource v_SourceSave = m_Source;
            frm_SelectionTypeSource v_selTypSource = new frm_SelectionTypeSource();
            if (v_selTypSource.ShowDialog(this) == DialogResult.OK)
            {
                claSource v_Source = this.m_Environnement.Liste_Sources.Nouvelle_Source(v_selTypSource.Type);
                cboItem v_cbo = new cboItem(v_Source.Libelle, v_Source);
                this.m_Source = v_Source;
                if (!this.Modifier_Source())
                {
                    this.m_Environnement.Liste_Sources.Supprimer_Source(this.m_Source.Numero);
                    m_Source = v_SourceSave;
                }
            }
        }

        /// <summary>
        /// Returns true only when a source was selected and its editor closed with OK; false covers
        /// both no selection and a cancelled editor.
        /// </summary>
        private bool Modifier_Source()
        {
            string v_strError = string.Empty;

            // source
            if (this.m_Source != null)
            {
                // modification de la source
                frm_Source v_frmSource = new frm_Source();

                Suspendre_Formulaire(true);
                v_frmSource.Formulaire_Configurer(eTypeSaisie.Modification, this.m_Source);
                Suspendre_Formulaire(false);

                if (v_frmSource.ShowDialog(this) == DialogResult.OK)
                {
                    // After an accepted edit the compiler functions are reloaded and the source
                    // data reread before the combo is rebuilt, so the combo and the checks below
                    // see the new state.
                    this.m_Environnement.Recharger_Fonctions_Compilateur();

                    // relecture des données
                    this.Cursor = Cursors.WaitCursor;
                    this.m_Source.Relire_Donnee(false);
                    this.Charger_Sources();
                    this.Cursor = Cursors.Default;
                    // Rechecks every relation that uses this source, because the edit may have
                    // removed columns they refer to.
                    this.Controler_Relations(this.m_Source.Numero);
                }
                else
                {
                    return false;
                }
                // Reached only on the OK path, since cancel returns above; it rechecks the
                // mappings of configurations linked to this source.
                this.Controler_Configurations(this.m_Source.Numero);
            }
            else
            {
                // pas de sélection
                return false;
            }

            return true;
        }
        
        /// <summary>
        /// For each relation touching the given source, checks that the columns on that source's
        /// side still exist; any missing column marks the relation invalid with the warning icon
        /// and one message box per failing relation, otherwise it becomes valid with the blank
        /// icon.
        /// </summary>
        private void Controler_Relations(Int16 p_shtNumSource)
        {
            List<claDataRelation> v_Relations = null;
            claSource v_SourceTemp = null;
            bool v_bolColSouOrigine = true;
            bool v_bolColSouDestination = true;
            List<claDataRelation> v_Relations_Erreurs = new List<claDataRelation>();

            v_Relations = this.Find_RelationByNumSource(p_shtNumSource);

            foreach (claDataRelation v_Relation in v_Relations)
            {
                // controle présence colonnes
                v_bolColSouOrigine = true;
                v_bolColSouDestination = true;

                v_SourceTemp = this.m_Environnement.Sources(p_shtNumSource);
                // Only the side that is this source is checked: for a relation from source 3 to
                // source 5, checking source 3 scans Colonnes_Source only and leaves the
                // destination flag true; a relation with both ends on the same source gets both
                // lists checked.
                if (v_Relation.Source_Origine == p_shtNumSource)
                {
                    foreach (Colonne v_Col in v_Relation.Colonnes_Source)
                    {
                        // The scan stops at the first missing column, since one is enough to mark
                        // the relation invalid.
                        if (!v_SourceTemp.Contient_Colonne(v_Col))
                        {
                            v_bolColSouOrigine = false;
                            break;
                        }
                    }
                }
                if (v_Relation.Source_Destination == p_shtNumSource)
                {
                    foreach (Colonne v_Col in v_Relation.Colonnes_Destination)
                    {
                        if (!v_SourceTemp.Contient_Colonne(v_Col))
                        {
                            v_bolColSouDestination = false;
                            break;
                        }
                    }
                }

                if (!v_bolColSouOrigine || !v_bolColSouDestination)
                {
                    v_Relations_Erreurs.Add(v_Relation);
                    MessageBox.Show(this,
                        string.Format("Une colonne n'est pas correcte sur la relation {0}.", v_Relation.Libelle),
                        "Erreur de relation",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                    v_Relation.Valide = false;
                    this.Definir_Image_Relation(v_Relation, 1);
                }
                else
                {
                    v_Relation.Valide = true;
                    this.Definir_Image_Relation(v_Relation, 0);
                }
            }
        }

        /// <summary>
        /// Returns true when any configuration uses the relation of this label, and builds a list
        /// of those configurations with each name preceded by a line break; two users A and B give
        /// a newline, A, a newline, then B.
        /// </summary>
        private bool Relation_Utilisee(string p_strLibelle, out string p_strConfigs)
        {
            bool v_bolTrouve = false;
            p_strConfigs = string.Empty;

            foreach (claConfiguration v_Config in this.m_Environnement.Configurations.Values)
            {
                if (v_Config.Relation_Utilisee(p_strLibelle))
                {
                    v_bolTrouve = true;
                    p_strConfigs += Environment.NewLine + v_Config.ToString();
                }
            }

            return v_bolTrouve;
        }

        /// <summary>
        /// Trouver une relation par son libelle
        /// </summary>
        /// <param name="p_strNomRelation">libellé de la relation recherchée</param>
        /// <returns></returns>
        public claDataRelation Find_RelationByLibelle(string p_strNomRelation)
        {
            // Returns the first relation whose label equals the argument exactly, case-sensitive,
            // or null when none matches.
            foreach (claDataRelation v_Relation in this.m_Environnement.Liste_Relations)
            {
                if (v_Relation.Libelle == p_strNomRelation)
                    return v_Relation;
            }

            return null;
        }

        /// <summary>
        /// Trouver une ou plusieurs relations par leur numéro de source.
        /// </summary>
        /// <param name="p_shtNumSource">N° de source</param>
        /// <returns></returns>
        public List<claDataRelation> Find_RelationByNumSource(Int16 p_shtNumSource)
        {
            // A relation joins the list once even when both its ends are the given source; with no
            // match the list is empty, not null.
            List<claDataRelation> v_Relations = new List<claDataRelation>();

            foreach (claDataRelation v_Relation in this.m_Environnement.Liste_Relations)
            {
                if (v_Relation.Source_Origine == p_shtNumSource || v_Relation.Source_Destination == p_shtNumSource)
                    v_Relations.Add(v_Relation);
            }

            return v_Relations;
        }

        /// <summary>
        /// Only configurations that have a source linked under this number are examined; a failed
        /// mapping check marks the configuration invalid with the warning icon and shows a message
        /// naming it.
        /// </summary>
        private void Controler_Configurations(Int16 p_intNumSource)
        {
            claSource v_Source = null;

            foreach (claConfiguration v_Config in this.m_Environnement.Configurations.Values)
            {
                if (v_Config.getSourceLiee(p_intNumSource) != null)
                {
                    if (!v_Config.Controle_Mappage(p_intNumSource))
                    {
                        v_Config.Valide = false;
                        this.Definir_Image_Configuration(v_Config, 1);
                        // The source may be gone from the environment, in which case the message
                        // shows an empty source name.
                        v_Source = this.m_Environnement.Sources(p_intNumSource);
                        MessageBox.Show(this,
                            string.Format("La configuration {0} est incorrecte.\r\nLa source {1} est manquante.",
                                v_Config.Libelle,
                                v_Source != null ? v_Source.Libelle : string.Empty),
                            "Configuration erronée",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation);
                    }
                    else
                    {
                        v_Config.Valide = true;
                        this.Definir_Image_Configuration(v_Config, 0);
                    }
                }
            }
        }

        /// <summary>
        /// Rereads the selected source and shows its table from the environment dataset in a modal
        /// viewer; a read failure or an error flag gives a message box, but the viewer still opens
        /// afterwards.
        /// </summary>
        private void Afficher_Donnees_Source()
        {
            // affichage des données
            if (m_Source != null)
            {
                this.Cursor = Cursors.WaitCursor;
                if (!m_Source.Relire_Donnee(false) || m_Source.SourceEnErreur)
                {
                    MessageBox.Show(this,
                        m_Source.LastError,
                        "Erreur de lecture",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }

                // affichage des données
                this.Cursor = Cursors.Default;
                // The using block disposes the viewer once its modal display ends.
                using (frmTableViewer v_Form = new frmTableViewer())
                {
                    v_Form.Ajouter_Datatable(this.m_Environnement.Dataset.Tables[this.m_Source.NomTableEnvironnement], string.Empty);
                    v_Form.Formulaire_Configurer();
                    v_Form.ShowDialog(this);
                }
            }
        }

        /// <summary>
        /// Refuses removal while any configuration or relation refers to the source, listing all of
        /// them in one message; otherwise it asks for confirmation and deletes the source from the
        /// environment and from the combo.
        /// </summary>
        private void Retirer_Source()
        {
            // source
            string v_strErreur = string.Empty;
            List<string> v_strConfigurations = new List<string>();
            List<string> v_strRelations = new List<string>();
            
            if (this.m_Source != null)
            {
                // controle de la présence dans les configurations
                foreach (claConfiguration v_Config in this.m_Environnement.Configurations.Values)
                {
                    claSource v_SourceLiee = v_Config.getSourceLiee(this.m_Source.Numero);
                    // A configuration counts as a user only when the linked source it returns has
                    // the same number as the selected source.
                    if (v_SourceLiee != null && v_SourceLiee.Numero == this.m_Source.Numero)
                    {
                        v_strConfigurations.Add(v_Config.Libelle);
                    }
                }
                if (v_strConfigurations.Count > 0)
                {
                    // The message puts the configuration names first, one per line, then after a
                    // blank line the relation labels.
                    v_strErreur = "Cette source est utilisée par les configurations :" + Environment.NewLine;
                    foreach (string v_str in v_strConfigurations)
                    {
                        v_strErreur += v_str + Environment.NewLine;
                    }
                }
                // controle de la présence dans les relations
                foreach (claDataRelation v_Relation in this.m_Environnement.Liste_Relations)
                {
                    if (v_Relation.Source_Destination == this.m_Source.Numero ||
                        v_Relation.Source_Origine == this.m_Source.Numero)
                    {
                        v_strRelations.Add(v_Relation.Libelle);
                    }
                }
                if (v_strRelations.Count > 0)
                {
                    v_strErreur += Environment.NewLine + "Cette source est utilisée par les relations :" + Environment.NewLine;
                    foreach (string v_str in v_strRelations)
                    {
                        v_strErreur += v_str + Environment.NewLine;
                    }
                }

                if (v_strRelations.Count > 0 || v_strConfigurations.Count > 0)
                {
                    MessageBox.Show(this,
                        v_strErreur,
                        "Impossible de retirer la source",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }
                else
                {
                    if (MessageBox.Show(this,
                        "Souhaitez vous retirer la source " + this.m_Source.Libelle + " ?",
                        "Suppression de la source",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        this.m_Environnement.Liste_Sources.Supprimer_Source(this.m_Source.Numero);
                        // Removes the selected combo item, which is the one that set m_Source
                        // through the selection handler.
                        this.cboSources.Items.Remove(cboSources.SelectedItem);
                        if (this.cboSources.Items.Count > 0)
                        {
                            // Selecting index 0 raises the selection handler, which moves m_Source
                            // to the first remaining source.
                            this.cboSources.SelectedIndex = 0;
                        }
                        else
                        {
                            // With no source left the selection and m_Source are both cleared, so
                            // the source buttons then do nothing.
                            this.cboSources.SelectedIndex = -1;
                            this.m_Source = null;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Asks for confirmation before removing the consumption history kept by the environment;
        /// No leaves it unchanged.
        /// </summary>
        private void Reinitialiser_Historique()
        {
            if (MessageBox.Show(this,
                "Souhaitez vous supprimer l'historique de consommation ?",
                "Réinitialiser l'historique",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question) == DialogResult.Yes)
            {
                this.m_Environnement.Supprimer_Historiques();
            }
        }

        /// <summary>
        /// A relation joins two sources, so with fewer than two sources the dialog is not shown and
        /// a message explains why.
        /// </summary>
        private void Ajouter_Relation()
        {
            // datarelation
            frm_DataRelationSources v_frmRelation = new frm_DataRelationSources(this.m_Environnement);
            int v_shtIndex = -1;

            if (this.m_Environnement.Liste_Sources.getListe_Sources().Count >= 2)
            {
                v_frmRelation.Formulaire_Configurer(eTypeSaisie.Ajout, new claDataRelation());

                if (v_frmRelation.ShowDialog(this) == DialogResult.OK)
                {
                    cboItem v_Item;

                    // The accepted relation goes into the environment first, then a combo item
                    // holding the same object is appended and selected using the index Items.Add
                    // returns.
                    this.m_Environnement.Ajoute_Relation(v_frmRelation.Relation);
                    // ajout du combo
                    v_Item = new cboItem(v_frmRelation.Relation.Libelle, v_frmRelation.Relation);
                    v_shtIndex = this.cboRelations.Items.Add(v_Item);
                    this.cboRelations.SelectedIndex = v_shtIndex;
                }
            }
            else
            {
                MessageBox.Show(this,
                    "Impossible de créer une relation car il y'a moins de 2 sources configurées.",
                    "Création impossible",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation);
                v_frmRelation.Dispose();
            }
        }

        /// <summary>
        /// The editor changes the selected relation in place; v_Relation holds a copy taken before
        /// the edit and refreshed after it, and v_strLibelle keeps the old label for the rename
        /// step below.
        /// </summary>
        private void Modifier_Relation()
        {
            // datarelation
            claDataRelation v_Relation = new claDataRelation();
            frm_DataRelationSources v_frmRelation = new frm_DataRelationSources(this.m_Environnement);
            string v_strLibelle = string.Empty;

            if (this.cboRelations.SelectedItem != null)
            {
                claDataRelation v_RelSelect = (claDataRelation)((cboItem)this.cboRelations.SelectedItem).Valeur;
                v_RelSelect.CopyTo(v_Relation);
                v_frmRelation.Formulaire_Configurer(eTypeSaisie.Modification, v_RelSelect);
                v_strLibelle = v_RelSelect.Libelle;

                if (v_frmRelation.ShowDialog(this) == DialogResult.OK)
                {
                    this.Charger_Relations();
                    v_RelSelect.CopyTo(v_Relation);

                    // The formulas of both linked sources are run again because the relation's
                    // definition may have changed.
                    this.m_Environnement.Sources(v_Relation.Source_Origine).Executer_Formules();
                    this.m_Environnement.Sources(v_Relation.Source_Destination).Executer_Formules();

                    // modification du libellé de la relation dans les configurations
                    if (v_strLibelle != v_Relation.Libelle)
                    {
                        foreach (claConfiguration v_Config in this.m_Environnement.Configurations.Values)
                        {
                            v_Config.Change_Nom_Relation(v_strLibelle, v_Relation.Libelle);
                        }
                    }
                }
            }
            // The editor is disposed on every path, whether or not a relation was selected and
            // whatever the dialog result.
            v_frmRelation.Dispose();
        }

        /// <summary>
        /// Blocks removal when any configuration still uses the relation's label and names those
        /// configurations; otherwise it asks for confirmation and removes the relation from the
        /// environment and the combo.
        /// </summary>
        private void Retirer_Relation()
        {
            // relation
            string v_strConfigs = string.Empty;
            if (this.cboRelations.SelectedItem != null)
            {
                claDataRelation v_Relation = (claDataRelation)((cboItem)this.cboRelations.SelectedItem).Valeur;
                if (Relation_Utilisee(v_Relation.Libelle, out v_strConfigs))
                {
                    MessageBox.Show(this,
                        string.Format("Cette relation est utilisée dans {0}.", v_strConfigs),
                        "Retrait de la relation",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                    return;
                }

                if (MessageBox.Show(this,
                    "Souhaitez vous retirer la relation " + v_Relation.ToString() + " ?",
                    "Suppression de la relation",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    this.m_Environnement.Supprime_Relation(v_Relation);
                    this.cboRelations.Items.Remove(cboRelations.SelectedItem);
                    if (this.cboRelations.Items.Count > 0)
                    {
                        // After a removal the first remaining relation is selected, or the
                        // selection is cleared when none is left.
                        this.cboRelations.SelectedIndex = 0;
                    }
                    else
                    {
                        this.cboRelations.SelectedIndex = -1;
                    }
                }
            }
        }

        private void Retirer_Configuration()
        {
            // configuration
            if (this.cboConfigurations.SelectedItem != null)
            {
                // Configuration items store the configuration number, so the value is cast to
                // short and used as the collection key.
                short v_sht = (short)((cboItem)this.cboConfigurations.SelectedItem).Valeur;

                // A number no longer in the collection ends the method without a prompt.
                if (!this.m_Environnement.Configurations.ContainsKey(v_sht))
                {
                    return;
                }
                if (MessageBox.Show(this,
                    "Souhaitez vous retirer la configuration " + this.m_Environnement.Configurations[v_sht].ToString() + " ?",
                    "Suppression de la configuration",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    this.m_Environnement.Supprime_Configuration(v_sht);
                    // The combo still holds the old items at this point, so this sets an index on
                    // the old list; Charger_Configurations below rebuilds the list and clamps the
                    // restored index.
                    if (this.cboConfigurations.Items.Count > 0)
                        this.cboConfigurations.SelectedIndex = 0;
                    else
                        this.cboConfigurations.SelectedIndex = -1;
                    this.Charger_Configurations();
                }
            }
        }

        /// <summary>
        /// Opens the link dialog, in add mode when IDPlanning is 0 or less and in edit mode
        /// otherwise, then on OK builds a new link, offers to release an earlier one, and links the
        /// environment under a progress display.
        /// </summary>
        private void Lier_Planning()
        {
            // liaison avec un planning
            this.Cursor = Cursors.WaitCursor;

            frm_Liaison_Planning v_FrmLiaison = new frm_Liaison_Planning(this.m_Environnement);
            // This reads IDPlanning straight away, so the method expects PlanningLier to be set.
            if (this.m_Environnement.PlanningLier.IDPlanning <= 0) // pas de planning
            {
                v_FrmLiaison.Formulaire_Configurer(eTypeSaisie.Ajout);
            }
            else
            {
                v_FrmLiaison.Formulaire_Configurer(eTypeSaisie.Modification);
            }

            this.Cursor = Cursors.Default;
            if (v_FrmLiaison.ShowDialog(this) == DialogResult.OK)
            {
                this.Cursor = Cursors.WaitCursor;
                this.m_Environnement.Bag.Progression.Style = ObvaLio.eStyleProgression.valeur;
                this.m_Environnement.Bag.Progression.Formulaire_Principal = this;
                this.m_Environnement.Bag.Progression.Start();
                this.m_Environnement.Bag.Progression.ModifierProgression1(0, "Liaison avec le planning ...");

                // Linking is attempted only with a non-blank server and a positive planning ID;
                // otherwise the progress display is just stopped and nothing changes.
                if (!string.IsNullOrWhiteSpace(v_FrmLiaison.Serveur) &&
                    v_FrmLiaison.Identifiant_Planning > 0)
                {
                    // vérification que la liaison dans obvalio est cohérente
                    this.m_Environnement.PlanningLier = new claPlanningLier(this.m_Environnement.Bag, v_FrmLiaison.Serveur, v_FrmLiaison.Identifiant_Planning);

                    // A planning that is already linked but fails the code check holds another
                    // link; the user may free it before the new link is made.
                    if (this.m_Environnement.PlanningLier.Est_Lier() && !this.m_Environnement.PlanningLier.Controle_Liaison(this.m_Environnement.Code))
                    {
                        if (MessageBox.Show(this,
                            "L'environnement est déjà lié avec ce planning, code de sécurité de connect " + this.m_Environnement.PlanningLier.Get_Code_Liaison() +
                            " dans obvalio." + Environment.NewLine + "L'environnement souhaite effacer cette référence et la remplacer par la" + Environment.NewLine +
                            "nouvelle liaison ?",
                            "Danger de liaison",
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            // appel de la fonction de liberation du planning
                            if (!this.m_Environnement.PlanningLier.Liberer_Planning())
                            {
                                MessageBox.Show(this,
                                    "L'environnement n'a pas été libéré, il possède peut être un code de sécurité périmé.\r\nVous pouvez contacter support@editeur.example pour obtenir de l'aide.",
                                    "Danger de liaison",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation);
                            }
                        }
                    }
                    // The new link is attempted whatever the answer to the release question; on
                    // failure the half-made link is removed with the environment code.
                    if (!m_Environnement.Lier_Planning(this.m_Environnement.Bag, v_FrmLiaison.Serveur, v_FrmLiaison.Identifiant_Planning))
                    {
                        MessageBox.Show(this,
                                "La liaison avec le planning n'a pas pu se faire ! Vérifier le formulaire de liaison et internet.",
                                "Danger de liaison",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation);

                        // supprime liaison
                        m_Environnement.PlanningLier.Supprime_Liaison(this.m_Environnement.Code);
                    }
                    else
                    {
                        // chargement du dictionnaire
                        m_Environnement.PlanningLier.Dictionnaire.Charger_Dictionnaire(m_Environnement.PlanningLier.Version_Planning);
                        this.txtPlanningLier.Text = this.m_Environnement.PlanningLier.ToString();
                        this.txtRepertoireDestination.Text = this.m_Environnement.PlanningLier.Repertoire_Destination;
                    }
                }
                // Stopping the progress display and restoring the cursor run on every OK path,
                // whether or not a link was attempted.
                this.m_Environnement.Bag.Progression.Stop();
                this.Cursor = Cursors.Default;
            }
            v_FrmLiaison.Dispose();
        }

        /// <summary>
        /// After confirmation, asks the environment to remove the link for the current server and
        /// planning ID and reports the outcome; the planning fields are refreshed only on success.
        /// </summary>
        private void Delier_Planning()
        {
            if (MessageBox.Show(this,
                "Souhaitez vous supprimer la liaison avec le planning ?",
                "Suppression de liaison",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question) == DialogResult.Yes)
            {
                if (!this.m_Environnement.Supprimer_Lier_Planning(this.m_Environnement.Bag,
                    this.m_Environnement.PlanningLier.Serveur, this.m_Environnement.PlanningLier.IDPlanning))
                {
                    MessageBox.Show(this,
                        "La suppression de la liaison avec le planning a rencontré une erreur.\r\nVous pouvez tenter à nouveau la manipulation ou contacter ObvaLio.",
                        "Suppression de liaison",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(this,
                        "La suppression de la liaison avec le planning a réussie.",
                        "Réussite de la suppression",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information);
                    
                    this.txtPlanningLier.Text = this.m_Environnement.PlanningLier.ToString();
                    this.txtRepertoireDestination.Text = string.Empty;
                    this.m_Environnement.Bag.Progression.Stop();
                }
            }
        }

        /// <summary>
        /// Widens the input boxes by how much the form Width exceeds 639, never by a negative
        /// amount: at Width 900 the extra is 261, giving 461 for most boxes and 625 for the
        /// destination box; below 639 the boxes fall back to 200 and 364.
        /// </summary>
        private void Redimensionner_Champs()
        {
            int v_intDiff = 639;

            int v_intSizeBox = this.Width - v_intDiff;
            if (v_intSizeBox < 0)
                v_intSizeBox = 0;

            this.txtLibelle.BoxWidth = 200 + v_intSizeBox;
            this.txtPlanningLier.BoxWidth = 200 + v_intSizeBox;
            this.txtRepertoireDestination.BoxWidth = 364 + v_intSizeBox;
            this.cboConfigurations.BoxWidth = 200 + v_intSizeBox;
            this.cboRelations.BoxWidth = 200 + v_intSizeBox;
            this.cboSources.BoxWidth = 200 + v_intSizeBox;
        }

        /// <summary>
        /// Rebuilds the source combo from the environment, marking sources in error with the
        /// warning icon, then restores the previous index or selects the first item when nothing
        /// was selected.
        /// </summary>
        private void Charger_Sources()
        {
            int v_intIndex = this.cboSources.SelectedIndex;
            this.cboSources.Items.Clear();

            // section pour ajouter les sources
            if (this.m_Environnement != null)
            {
                foreach (claSource v_Source in this.m_Environnement.Liste_Sources.getListe_Sources())
                {
                    cboItem v_cbo = new cboItem(v_Source.Libelle, v_Source);
                    this.cboSources.Items.Add(v_cbo);
                    if (v_Source.SourceEnErreur)
                    {
                        // The item just added is the last one, so Count - 1 is its index.
                        this.cboSources.set_ItemImageIndex(this.cboSources.Items.Count - 1, 1);
                    }
                }
                if (v_intIndex < 0)
                {
                    if (this.cboSources.Items.Count > 0)
                    {
                        this.cboSources.SelectedIndex = 0;
                    }
                }
                else
                {
                    this.cboSources.SelectedIndex = v_intIndex;
                }
            }
        }

        /// <summary>
        /// Rebuilds the configuration combo as "number - label" items that store only the number;
        /// for configuration 3 named Serveur the text is "3 - Serveur" and the value 3.
        /// </summary>
        private void Charger_Configurations()
        {
            int v_intIndex = this.cboConfigurations.SelectedIndex;
            this.cboConfigurations.Items.Clear();

            if (this.m_Environnement != null)
            {
                foreach (claConfiguration v_Config in this.m_Environnement.Configurations.Values)
                {
                    int v_n = this.cboConfigurations.Items.Add(new cboItem(v_Config.Numero.ToString() + " - " + v_Config.Libelle, v_Config.Numero));
                    if (!v_Config.Valide)
                    {
                        this.cboConfigurations.set_ItemImageIndex(this.cboConfigurations.Items.Count - 1, 1);
                    }
                }
                if (v_intIndex < 0)
                {
                    if (this.cboConfigurations.Items.Count > 0)
                        this.cboConfigurations.SelectedIndex = 0;
                }
                else
                {
                    // The old index is clamped to the new item count: index 2 with two items left
                    // becomes 1, and with no items Math.Min gives -1, which clears the selection.
                    this.cboConfigurations.SelectedIndex = Math.Min(v_intIndex, this.cboConfigurations.Items.Count - 1);
                }
            }
        }

        /// <summary>
        /// Rebuilds the relation combo from the environment list using each relation's ToString,
        /// marks invalid relations with the warning icon, and restores the previous index or
        /// selects the first item.
        /// </summary>
        private void Charger_Relations()
        {
            int v_intIndex = this.cboRelations.SelectedIndex;
            this.cboRelations.Items.Clear();

            if (this.m_Environnement != null)
            {
                foreach (claDataRelation v_Relation in this.m_Environnement.Liste_Relations)
                {
                    this.cboRelations.Items.Add(new cboItem(v_Relation.ToString(), v_Relation));
                    if (!v_Relation.Valide)
                    {
                        this.cboRelations.set_ItemImageIndex(this.cboRelations.Items.Count - 1, 1);
                    }
                }
                if (v_intIndex < 0)
                {
                    if (this.cboRelations.Items.Count > 0)
                    {
                        this.cboRelations.SelectedIndex = 0;
                    }
                }
                else
                {
                    this.cboRelations.SelectedIndex = v_intIndex;
                }
            }
        }

        // méthodes évènements
        private void btnModifierConfiguration_Click(object p_sender, EventArgs p_e)
        {
            // Every button handler below follows the same order: the action first, then
            // Actualiser_Boutons so the link and error buttons match the new state.
            Modifier_Configuration();
            this.Actualiser_Boutons();
        }
        /// <summary>
        /// Keeps m_Configuration on the selected configuration; -1 stands for no selection and
        /// leaves the field unchanged.
        /// </summary>
        private void cboConfigurations_SelectedIndexChanged(object p_sender, EventArgs p_e)
        {
            short v_sht = -1;
            if (this.cboConfigurations.SelectedItem != null)
            {
                v_sht = (short)((cboItem)this.cboConfigurations.SelectedItem).Valeur;
            }
            if (v_sht == -1)
            {
                return;
            }
            // The stored number is the key into the environment's configuration collection.
            this.m_Configuration = this.m_Environnement.Configurations[v_sht];
        }
        private void btnAnnuler_Click(object p_sender, EventArgs p_e)
        {
            // Cancel leaves the label unsaved, but the changes made in place on sources, relations
            // and configurations stay in the environment.
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }
        private void btnValider_Click(object p_sender, EventArgs p_e)
        {
            Valider();
            this.Actualiser_Boutons();
        }
        private void btnAjouterConfiguration_Click(object p_sender, EventArgs p_e)
        {
            Ajouter_Configuration();
            this.Actualiser_Boutons();
        }
        private void btnModifierSource_Click(object p_sender, EventArgs p_e)
        {
            Modifier_Source();
            this.Actualiser_Boutons();
        }
        private void btnAjouterSource_Click(object p_sender, EventArgs p_e)
        {
            Ajouter_Source();
            this.Actualiser_Boutons();
        }
        /// <summary>
        /// Clearing or emptying the combo gives a null item, which sets m_Source to null so the
        /// source actions do nothing.
        /// </summary>
        private void cboSources_SelectedIndexChanged(object p_sender, EventArgs p_e)
        {
            cboItem v_Item = (cboItem)this.cboSources.SelectedItem;
            if (v_Item != null)
            {
                this.m_Source = (claSource)v_Item.Valeur;
            }
            else
            {
                this.m_Source = null;
            }
        }
        private void btnModifierRelation_Click(object p_sender, EventArgs p_e)
        {
            Modifier_Relation();
            this.Actualiser_Boutons();
        }
        private void btnRetirerRelation_Click(object p_sender, EventArgs p_e)
        {
            Retirer_Relation();
            this.Actualiser_Boutons();
        }
        private void btnAjouterRelation_Click(object p_sender, EventArgs p_e)
        {
            Ajouter_Relation();
            this.Actualiser_Boutons();
        }
        private void cboRelations_SelectedIndexChanged(object p_sender, EventArgs p_e)
        {
        }
        private void btnLierPlanning_Click(object p_sender, EventArgs p_e)
        {
            Lier_Planning();
            this.Actualiser_Boutons();
        }
        private void frm_Environnement_Resize(object p_sender, EventArgs p_e)
        {
            this.Redimensionner_Champs();
            this.Actualiser_Boutons();
        }
        private void btnRetirerConfiguration_Click(object p_sender, EventArgs p_e)
        {
            Retirer_Configuration();
            this.Actualiser_Boutons();
        }
        private void btnDelierPlanning_Click(object p_sender, EventArgs p_e)
        {
            Delier_Planning();
            this.Actualiser_Boutons();
        }
        /// <summary>
        /// Opens the destination folder in Explorer; quotes are removed from the path and the whole
        /// path is wrapped in one pair so a path with spaces reaches Explorer as a single argument,
        /// and a blank field does nothing.
        /// </summary>
        private void txtRepertoireDestination_LeftButtonClick(object p_sender, EventArgs p_e)
        {
            // ouverture du répertoire de destination
            if (!string.IsNullOrWhiteSpace(this.txtRepertoireDestination.Text))
            {
                Process.Start("explorer.exe", "\"" + this.txtRepertoireDestination.Text.Replace("\"", string.Empty) + "\"");
            }
        }
        private void cboSources_LeftButtonClick(object p_sender, EventArgs p_e)
        {
            Afficher_Donnees_Source();
            this.Actualiser_Boutons();
        }
        private void btnRetirerSource_Click(object p_sender, EventArgs p_e)
        {
            Retirer_Source();
            this.Actualiser_Boutons();
        }
        private void btnReinitialiserHistorique_Click(object p_sender, EventArgs p_e)
        {
            Reinitialiser_Historique();
            this.Actualiser_Boutons();
        }
        /// <summary>
        /// Unlike the other buttons this one does not refresh the buttons afterwards, since the
        /// check only reports.
        /// </summary>
        private void btnControlerLiaison_Click(object p_sender, EventArgs p_e)
        {
            this.Controler_Liaison();
        }
        /// <summary>
        /// KeyPreview is set in the designer, so the form sees Escape before the focused control
        /// and closes with Cancel, the same result as the hidden Annuler button.
        /// </summary>
        private void frm_Environnement_KeyDown(object p_sender, KeyEventArgs p_e)
        {
            if (p_e.KeyCode == Keys.Escape)
            {
                // fermeture du formulaire
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }
        private void txtRepertoireDestination_Load(object p_sender, EventArgs p_e)
        {
        }
        private void btnErreurs_Click(object p_sender, EventArgs p_e)
        {
            // affichage des fonctions qui ont rencontré une erreur ainsi que l'erreur
            Afficher_Erreurs();
        }
    }
}
