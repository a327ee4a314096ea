/*
 * Shows history records of one environment for one chosen history type in a filterable, sortable
 * grid, and lists the fields of the current record with their before, after and modification
 * values in a second grid. A caller builds the form, then calls Formulaire_Configurer with the
 * application object and environment number before showing it; selecting that environment in the
 * combo performs the first load. Type changes rebuild columns, environment and filter changes
 * query again, and row changes rebuild the detail list. The shared flag
 * _blnChargementEnvironnement stops combo events from querying while combos are filled. Task
 * history also offers a context menu that queues regeneration or deletion requests.
 */
using AppConnect;
using AppConnect.Generique;
using AppConnect.Historiques;
using ObvaLio;
using WelvoMex.Entity;
using WelvoMex;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    /// <summary>
    /// Shows the exchange history of one environment for one history type. The upper grid lists
    /// records, and the right grid shows each field before and after the selected change.
    /// </summary>
    public class frm_Visualiser_Historiques : System.Windows.Forms.Form
    {
        /// <summary>
        /// Initialisation order matters: controls must exist before the combos are filled and
        /// labels localised. The detail grid's columns are built once here because they do not
        /// depend on the history type.
        /// </summary>
        public frm_Visualiser_Historiques()
        {
            // A bool field already defaults to false, so this assignment only restates the
            // starting state: combo events may query data unless a loading step raises the flag.
            _blnChargementEnvironnement = false;
            // Creates the controls and attaches every event handler. The calls below touch
            // cbo_Type_Historique, cbo_Environnements, btn_Fermer and dtg_Detail, which are null
            // before this runs.
            InitializeComponent();
            // Environments are not listed here, because f_Charger_Environnements reads
            // _oApplication.Environnements and _oApplication is only set by Formulaire_Configurer.
            // This call fills the type combo and leaves the environment combo empty.
            this.f_Initialise_ComboBox();
            // Localisation goes through claAppConnect.Instance() rather than _oApplication, so it
            // works before Formulaire_Configurer has supplied the application object.
            Formulaire_Localiser();
            f_Configurer_Grille_Detail();
        }
        /// <summary>
        /// Call this before showing the form. p_lngIdTraitement -1 means no treatment filter.
        /// p_blnVerrouiller makes the environment combo read-only.
        /// </summary>
        public void Formulaire_Configurer(AppConnect.claAppConnect p_oApplication, long p_lngIdEnvironnement, bool p_blnVerrouiller = false, long p_lngIdTraitement = -1)
        {
            // The flag is raised while the type combo is set to its first entry. The change-type
            // handler then only builds the columns and does not query data for an environment that
            // is not known yet.
            _blnChargementEnvironnement = true;
            // The application object must be set before f_Charger_Environnements, which reads its
            // environment list, and before any load, which queries its Session_Management.
            _oApplication = p_oApplication;
            // Kept as the target for the combo preselection below. The environment change handler
            // later overwrites it with the selected item's value, which is the same number when
            // the preselection succeeds.
            _lngIdEnvironnement = p_lngIdEnvironnement;

            // With the flag raised, setting index 0 raises the type change handler, which builds
            // the first type's columns and reattaches the filter bar but runs no query. The Count
            // guard skips this when no type was listed, since index 0 would then be out of range.
            if (cbo_Type_Historique.Items.Count > 0)
                cbo_Type_Historique.SelectedIndex = 0;
            // f_Configurer_Grille already attaches the filter bar, but it only runs when the type
            // index actually changes. If the combo is empty, or index 0 was already selected by an
            // earlier call, this line is what attaches the bar to the grid.
            dgf_Historique.DataGridView = dtg_Historique;
            // The flag must be lowered before the environment is selected below. Otherwise the
            // selection would not trigger the first load.
            _blnChargementEnvironnement = false;

            // Items are appended to whatever the combo already holds; only f_Initialise_ComboBox
            // clears it. The method raises and lowers the flag itself, so the fill triggers no
            // load.
            f_Charger_Environnements();

            // Stored for frm_Visualiser_Historiques_Shown, which applies the same filter again
            // once the form is visible.
            _lngIdTraitement = p_lngIdTraitement;
            // The treatment filter is set on filter-bar column 0 before the environment is
            // selected. The first load is then already restricted. Column 0 is "N° Trait"
            // (ID_Traitement) in every grid layout.
            if (_lngIdTraitement>-1)
            {
                dgf_Historique.SetFilterText(0, _lngIdTraitement.ToString());
            }

            // Selecting the matching environment raises SelectedIndexChanged, and that performs
            // the first load. If no environment has this number, nothing is selected and the grids
            // stay empty.
            for (int i = 0; i < cbo_Environnements.Items.Count; i++)
            {
                // Valeur holds the environment's Numero, set in f_Charger_Environnements.
                // Convert.ToInt64 turns it into a long so that it compares with the stored number:
                // an item with Numero 4 matches p_lngIdEnvironnement 4.
                long lngID = Convert.ToInt64(((cboItem)cbo_Environnements.Items[i]).Valeur);
                if (lngID==_lngIdEnvironnement)
                {
                    cbo_Environnements.SelectedIndex = i;
                    // Only the first item with a matching number is selected.
                    break;
                }
            }

            if (p_blnVerrouiller)
            {
                // This is applied after the preselection, so the programmatic selection above
                // still takes place. The user then cannot pick another environment.
                cbo_Environnements.ReadOnly = true;
            }
        }

        #region Attributs
        /// <summary>
        /// Set only by Formulaire_Configurer. The environment listing, every data query and the
        /// detail label lookup read it, so none of them may run before that call.
        /// </summary>
        private claAppConnect _oApplication;
        /// <summary>
        /// Number of the environment whose records are shown. It is added to every query as a
        /// filter value. Cast to short, it is also the key into _oApplication.Environnements when
        /// field names are translated.
        /// </summary>
        private long _lngIdEnvironnement;
        /// <summary>
        /// -1 means no treatment filter. Shown tests for exactly -1.
        /// </summary>
        private long _lngIdTraitement;
        /// <summary>
        /// Coordinates of the cell captured when the history grid's context menu opens. Both keep
        /// their last values until the next opening.
        /// </summary>
        private int _intColumnIndex;
        private int _intRowIndex;
        /// <summary>
        /// Rows currently bound to the detail grid. The list is replaced on every detail rebuild.
        /// </summary>
        private List<WelvoMex.ModificationItemDisplay> _lstDisplay;
        /// <summary>
        /// While true, combo change events must not query data.
        /// </summary>
        private bool _blnChargementEnvironnement;

        #endregion

        #region Gestion du formulaire
        /// <summary>
        /// Replaces the designer texts of the title, both combo labels and the close button with
        /// texts from the localisation bag. btn_Demandes keeps its designer text, and
        /// txt_NbElements gets its label later from f_Charger_Grille, according to the history
        /// type.
        /// </summary>
        private void Formulaire_Localiser()
        {
            this.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0169", "Visualisation des historiques");
            cbo_Environnements.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0064", "Environnement");
            cbo_Type_Historique.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0170", "Type d'historique");
            btn_Fermer.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0070", "OK");

        }

        #endregion

        #region Gestion des environnements
        /// <summary>
        /// Appends one item per environment, shown with the environment's ToString() text and
        /// valued with its Numero. Formulaire_Configurer and f_Change_Environnement read that value
        /// back.
        /// </summary>
        private void f_Charger_Environnements()
        {
            // Raised while items are added so that SelectedIndexChanged cannot reload data during
            // the fill. It is lowered again at the end.
            _blnChargementEnvironnement = true;
            // Environments are listed in key order. Image 1 marks an environment in error and
            // image 0 every other one.
            foreach (AppConnect.Classes.claEnvironnement oEnv in _oApplication.Environnements.Items.OrderBy(item => item.Key)
                                                                        .Select(item => item.Value)
                                                                        .ToList())
            {
                cboItem Item = new cboItem(oEnv.ToString(), oEnv.Numero);
                int lngIndex = cbo_Environnements.Items.Add(Item);
                // Items.Count - 1 is the index of the item just appended, the same value Add
                // returned, so each image is set on its own entry.
                if (oEnv.EnErreur)
                    cbo_Environnements.set_ItemImageIndex(cbo_Environnements.Items.Count - 1, 1);
                else
                    cbo_Environnements.set_ItemImageIndex(cbo_Environnements.Items.Count - 1, 0);
            }
            _blnChargementEnvironnement = false;
        }

        /// <summary>
        /// Takes the selected environment number and reloads the current history type.
        /// </summary>
        private void f_Change_Environnement()
        {
            cboItem oItem = (cboItem)cbo_Environnements.SelectedItem;
            // The item value is converted to long and stored, so the next query filter and the
            // detail translation both use the newly selected environment.
            _lngIdEnvironnement = Convert.ToInt64(oItem.Valeur);

            // Reloads with whatever type is selected. The filter bar texts are left as they are,
            // so a typed filter also applies to the new environment.
            f_RechargeDonnees();
        }

        /// <summary>
        /// Columns are rebuilt on every type change. Data is loaded only outside environment setup.
        /// </summary>
        private void f_Change_TypeHistorique()
        {
            cboItem oItem = (cboItem)cbo_Type_Historique.SelectedItem;

            // SelectedItem is null when the combo has no selection; then neither the columns nor
            // the data change.
            if (oItem != null)
            {
                // Columns are rebuilt before any load so that the new list binds against the
                // layout for its own row class.
                f_Configurer_Grille((eTypeHistorique)oItem.Valeur);
                if (!_blnChargementEnvironnement)
                {
                    // Skipped while Formulaire_Configurer is setting up, because the environment
                    // is not selected yet. The environment selection performs the load instead.
                    f_Charger_Grille((eTypeHistorique)oItem.Valeur);
                }
            }

        }

        /// <summary>
        /// Reloads using the selected type. Nothing happens when no type is selected.
        /// </summary>
        private void f_RechargeDonnees()
        {
            cboItem oItem = (cboItem)cbo_Type_Historique.SelectedItem;
            if (oItem != null)
            {
                f_Charger_Grille((eTypeHistorique)oItem.Valeur);
            }
        }
        #endregion

        #region Initialisation du formulaire


        /// <summary>
        /// Fills the type combo from eTypeHistorique in Enum.GetValues order (ascending underlying
        /// value), leaving out AUCUN and TECH. A member is listed only when it carries exactly one
        /// Description attribute. Such a member must also carry the source and localisation
        /// attributes, because index 0 of both arrays is read.
        /// </summary>
        private void f_Initialise_ComboBox()
        {
            // Both combos show Affichage and return Valeur, the two cboItem members read back
            // throughout this form.
            cbo_Environnements.DisplayMember = "Affichage";
            cbo_Environnements.ValueMember = "Valeur";
            // The environment combo is only emptied here; f_Charger_Environnements appends to it
            // later.
            cbo_Environnements.Items.Clear();

            cbo_Type_Historique.DisplayMember = "Affichage";
            cbo_Type_Historique.ValueMember = "Valeur";

            // Enum constants are public static fields, so this yields one member per enum name.
            // The loop below matches these members by name to reach their attributes.
            MemberInfo[] oMembers = typeof(eTypeHistorique).GetMembers(BindingFlags.Public | BindingFlags.Static);
            // The foreach converts each boxed enum value to int, which requires eTypeHistorique to
            // have int as its underlying type. That int is also the value stored in each combo
            // item.
            foreach (int intValue in Enum.GetValues(typeof(eTypeHistorique)))
            {
                foreach (MemberInfo oMember in oMembers)
                {
                    // Names are compared because attributes are read from the MemberInfo. When two
                    // names share a value, ToString returns only one of them, so only that member
                    // is examined. AUCUN and TECH never pass this test.
                    if (oMember.Name == ((eTypeHistorique)intValue).ToString() && intValue != (int)eTypeHistorique.AUCUN && intValue != (int)eTypeHistorique.TECH)
                    {
                        // Each array is empty when the member lacks that attribute. Inherited
                        // attributes are not searched.
                        DescriptionAttribute[] oTabDesc = (DescriptionAttribute[])oMember.GetCustomAttributes(typeof(DescriptionAttribute), false);
                        Attribut_Source_Localisation[] oTabSource = (Attribut_Source_Localisation[])oMember.GetCustomAttributes(typeof(Attribut_Source_Localisation), false);
                        Attribut_Localisation[] oTabLocal = (Attribut_Localisation[])oMember.GetCustomAttributes(typeof(Attribut_Localisation), false);
                        if (oTabDesc != null && oTabDesc.Length == 1)
                        {
                            // The item value is stored as int, and every reader casts it back to
                            // eTypeHistorique.
                            cboItem Item = new cboItem(((claBag)claAppConnect.Instance().Bag).Local.GetText(Convert.ToInt32(oTabSource[0].SourceLocalisation), oTabLocal[0].CodeLocalisation, oTabDesc[0].Description), intValue);
                            // Items are appended in enum order, so the first listed type is the
                            // one Formulaire_Configurer selects at index 0. The label comes from
                            // GetText, with the source and key taken from the two localisation
                            // attributes and the Description text as its last argument.
                            cbo_Type_Historique.Items.Add(Item);
                        }
                        // The loop stops at the first member whose name matches, whether or not
                        // that member was listed.
                        break;
                    }
                }
            }

        }

        /// <summary>
        /// Rebuilds the history grid's columns for the chosen type. An unknown type leaves the grid
        /// with no columns.
        /// </summary>
        private void f_Configurer_Grille(eTypeHistorique p_Histo)
        {
            //Vide la liaison avec le filtre
            dgf_Historique.DataGridView = null;
            // TECH, AUCUN and any other value without a case reach the default branch and leave
            // the grid without columns.
            switch (p_Histo)
            {
                case eTypeHistorique.TACHE:
                    f_Configurer_Grille_Taches();
                    break;
                case eTypeHistorique.ENTITE:
                    f_Configurer_Grille_Entites();
                    break;
                case eTypeHistorique.DREF:
                    f_Configurer_Grille_DREF();
                    break;
                case eTypeHistorique.IP:
                    f_Configurer_Grille_IP();
                    break;
                case eTypeHistorique.LIEN:
                    f_Configurer_Grille_Liens();
                    break;
                default:
                    f_Configurer_Grille_Efface_Colonnes();
                    break;
            }
            //Alimente le filtre avec la liste des données
            dgf_Historique.DataGridView = dtg_Historique;
            // Clear is called on every layout change. In Formulaire_Configurer, that change comes
            // before SetFilterText on column 0, so the treatment filter is set after the bar was
            // cleared.
            dgf_Historique.Clear();
        }

        /// <summary>
        /// Unbinds before clearing so that the old list is not shown against the new columns.
        /// </summary>
        private void f_Configurer_Grille_Efface_Colonnes()
        {
            dtg_Historique.DataSource = null;
            dtg_Historique.Columns.Columns.Clear();
        }

        /// <summary>
        /// Task layout: treatment number, date, action, task code, resource and quantity. Each
        /// second argument is a DataPropertyName and must match a Tache property, because binding
        /// and the sort handlers both find columns by that name.
        /// </summary>
        private void f_Configurer_Grille_Taches()
        {
            f_Configurer_Grille_Efface_Colonnes();
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0171", "N° Trait"), "ID_Traitement", eTextBoxColumnType.tNumInt, 50, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0172", "Date"), "Date_Debut_Traitement", eTextBoxColumnType.tDateHeure, 100, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.tAlphaNumCarSpe, 40, true);
            VSDataGridViewColumn oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0173", "ID ERP"), "COD_Tache", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);
            // The task code column fills the width left by the fixed-width columns, so it grows
            // and shrinks with the grid.
            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0174", "Ressource"), "Ressource", eTextBoxColumnType.tAlphaNumCarSpe, 100, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0174", "Quantité"), "Quantite", eTextBoxColumnType.tNumInt, 60, true);
        }
        /// <summary>
        /// Entity layout: five columns ending with the entity code, which takes the remaining
        /// width. Libelle_Complet and COD_Entite must be properties of Entite for binding.
        /// </summary>
        private void f_Configurer_Grille_Entites()
        {
            f_Configurer_Grille_Efface_Colonnes();
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0171", "N° Trait"), "ID_Traitement", eTextBoxColumnType.tNumInt, 50, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0172", "Date"), "Date_Debut_Traitement", eTextBoxColumnType.tDateHeure, 100, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.tAlphaNumCarSpe, 40, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0383", "Entité"), "Libelle_Complet", eTextBoxColumnType.tNumInt, 140, true);
            VSDataGridViewColumn oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0166", "Code"), "COD_Entite", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);

            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>
        /// Reference-data layout, with the same shape as the entity layout but with COD_DREF bound
        /// to the filling column.
        /// </summary>
        private void f_Configurer_Grille_DREF()
        {
            f_Configurer_Grille_Efface_Colonnes();
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0171", "N° Trait"), "ID_Traitement", eTextBoxColumnType.tNumInt, 50, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0172", "Date"), "Date_Debut_Traitement", eTextBoxColumnType.tDateHeure, 100, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.tAlphaNumCarSpe, 40, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0400", "Donnée de référence"), "Libelle_Complet", eTextBoxColumnType.tNumInt, 140, true);
            VSDataGridViewColumn oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0166", "Code"), "COD_DREF", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);
            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>
        /// Same five-column shape, with COD_TECH bound to the filling code column.
        /// </summary>
        private void f_Configurer_Grille_TECH()
        {
            f_Configurer_Grille_Efface_Colonnes();
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0171", "N° Trait"), "ID_Traitement", eTextBoxColumnType.tNumInt, 50, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0172", "Date"), "Date_Debut_Traitement", eTextBoxColumnType.tDateHeure, 100, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.tAlphaNumCarSpe, 40, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0400", "Donnée technique"), "Libelle_Complet", eTextBoxColumnType.tNumInt, 140, true);
            VSDataGridViewColumn oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0166", "Code"), "COD_TECH", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);
            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>
        /// Process-information layout. Num_IP is added after the filling column, so it keeps its
        /// fixed width at the right edge.
        /// </summary>
        private void f_Configurer_Grille_IP()
        {
            f_Configurer_Grille_Efface_Colonnes();
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0171", "N° Trait"), "ID_Traitement", eTextBoxColumnType.tNumInt, 50, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0172", "Date"), "Date_Debut_Traitement", eTextBoxColumnType.tDateHeure, 100, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.tAlphaNumCarSpe, 40, true);
            VSDataGridViewColumn oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0173", "ID ERP"), "COD_Tache", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);
            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0056", "Numéro"), "Num_IP", eTextBoxColumnType.tNumInt, 40, true);
        }

        /// <summary>
        /// Link layout. Source and destination both use Fill and share the remaining width, and the
        /// date column is narrower here than in the other layouts.
        /// </summary>
        private void f_Configurer_Grille_Liens()
        {
            f_Configurer_Grille_Efface_Colonnes();
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0171", "N° Trait"), "ID_Traitement", eTextBoxColumnType.tNumInt, 50, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0172", "Date"), "Date_Debut_Traitement", eTextBoxColumnType.tDateHeure, 80, true);
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.tAlphaNumCarSpe, 40, true);
            VSDataGridViewColumn oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0175", "Source"), "ID_Source", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);
            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            oCol = dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0176", "Destination"), "ID_Destination", eTextBoxColumnType.tAlphaNumCarSpe, 120, true);
            oCol.Autosize = true; oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dtg_Historique.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0140", "Durée"), "Duree_Lien", eTextBoxColumnType.tNumInt, 60, true);
        }

        /// <summary>
        /// Built once from the constructor. The four property names match the
        /// ModificationItemDisplay members Nom, Avant, Apres and Modif, which
        /// f_Charger_Grille_Detail fills; renaming either side breaks the binding.
        /// </summary>
        private void f_Configurer_Grille_Detail()
        {
            dtg_Detail.Columns.Clear();
            dtg_Detail.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0177", "Champs"), "Nom", eTextBoxColumnType.tAlphaNumCarSpe, 200, true);
            dtg_Detail.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0178", "Avant"), "Avant", eTextBoxColumnType.tAlphaNumCarSpe, 100, true);
            dtg_Detail.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0179", "Après"), "Apres", eTextBoxColumnType.tAlphaNumCarSpe, 100, true);
            dtg_Detail.AddColumn(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0180", "Modif"), "Modif", eTextBoxColumnType.tAlphaNumCarSpe, 100, true);
        }

        #endregion

        #region Alimentation grille et configuration
        /// <summary>
        /// Layout is suspended on both grids and on the form while data is fetched, and resumed in
        /// the reverse order.
        /// </summary>
        private void f_Charger_Grille(eTypeHistorique p_Histo)
        {
            List<Filter> lstFilter = new List<Filter>();
            // A fresh Filter is created on each call, so the environment condition is added to a
            // new object every time rather than to one shared between loads.
            Filter oFilter = new Filter();

            this.SuspendLayout();
            dtg_Detail.SuspendLayout();
            dtg_Historique.SuspendLayout();
            // The wait cursor covers the query time and is reset to Default at the end.
            this.Cursor = Cursors.WaitCursor;

            // Filters typed in the bar are passed to the query rather than applied to the bound
            // list. The current environment is always added on top, so rows from other
            // environments never appear.
            lstFilter = Filter.getFilterGrid(dgf_Historique);

            // Example: with environment 3 selected, the query receives the filters read from the
            // bar followed by Traitement.ID_Environnement = 3. The property name is a path through
            // each row's Traitement.
            oFilter.Operation = Op.Equal;
            oFilter.PropertyName = "Traitement.ID_Environnement";
            oFilter.Value = _lngIdEnvironnement;
            lstFilter.Add(oFilter);

            // There is no default branch. For a type without a case, the grid keeps its previous
            // rows and the count label keeps its previous text.
            switch (p_Histo)
            {
                case eTypeHistorique.TACHE:
                    f_Charger_Grille_Taches(lstFilter);
                    // Each branch sets the label of the count box to match the type. The count
                    // itself is written after the switch.
                    txt_NbElements.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0401", "Nombre de tâches :");
                    break;
                case eTypeHistorique.ENTITE:
                    f_Charger_Grille_Entites(lstFilter);
                    txt_NbElements.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0402", "Nombre d'entités :");
                    break;
                case eTypeHistorique.DREF:
                    f_Charger_Grille_DREF(lstFilter);
                    txt_NbElements.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0403", "Nombre de Données de référence :");
                    break;
                case eTypeHistorique.IP:
                    f_Charger_Grille_IP(lstFilter);
                    txt_NbElements.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0404", "Nombre d'information process");
                    break;
                case eTypeHistorique.LIEN:
                    f_Charger_Grille_Liens(lstFilter);
                    txt_NbElements.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0405", "Nombre de liens");
                    break;
            }

            // Rebinding changes the current row, so the detail grid is rebuilt from the new
            // selection. It is emptied when no rows are left.
            f_Charger_Grille_Detail();
            // AllowUserToAddRows is false, so RowCount is exactly the number of loaded rows, with
            // no placeholder row.
            txt_NbElements.Value = dtg_Historique.RowCount;

            dtg_Detail.ResumeLayout(true);
            dtg_Historique.ResumeLayout(true);
            this.ResumeLayout();
            // The cursor is restored last, after layout has resumed.
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Loads the task rows. ToList produces a List&lt;Tache&gt;, the exact type that the task
        /// sort handler casts DataSource back to.
        /// </summary>
        private void f_Charger_Grille_Taches(List<Filter> p_lstFilters)
        {
            // This suspension is nested inside the one made by f_Charger_Grille. Layout only runs
            // again once the outer ResumeLayout brings the count back to zero.
            dtg_Historique.SuspendLayout();
            // Rows come back with the highest treatment number first, whatever the server order.
            dtg_Historique.DataSource = _oApplication.Session_Management.getListeTaches(p_lstFilters, -1, -1).OrderByDescending(x => x.ID_Traitement).ToList();
            dtg_Historique.ResumeLayout(true);
        }

        /// <summary>
        /// Loads entity rows, newest treatment first. The entity sort handler casts the bound
        /// source to List&lt;Entite&gt;, so the bound source must stay that list type.
        /// </summary>
        private void f_Charger_Grille_Entites(List<Filter> p_lstFilters)
        {
            dtg_Historique.SuspendLayout();
            dtg_Historique.DataSource = _oApplication.Session_Management.getListeEntites(p_lstFilters, -1, -1).OrderByDescending(x => x.ID_Traitement).ToList();
            dtg_Historique.ResumeLayout(true);
        }

        /// <summary>
        /// Loads reference-data rows into a List&lt;DREF&gt;, which the reference-data sort handler
        /// expects.
        /// </summary>
        private void f_Charger_Grille_DREF(List<Filter> p_lstFilters)
        {
            dtg_Historique.SuspendLayout();
            dtg_Historique.DataSource = _oApplication.Session_Management.getListeDREFs(p_lstFilters, -1, -1).OrderByDescending(x => x.ID_Traitement).ToList();
            dtg_Historique.ResumeLayout(true);
        }

        /// <summary>
        /// Loads process-information rows into a List&lt;IP&gt;. The detail builder later reads
        /// Num_IP from the current row of this list.
        /// </summary>
        private void f_Charger_Grille_IP(List<Filter> p_lstFilters)
        {
            dtg_Historique.SuspendLayout();
            dtg_Historique.DataSource = _oApplication.Session_Management.getListeIps(p_lstFilters, -1, -1).OrderByDescending(x => x.ID_Traitement).ToList();
            dtg_Historique.ResumeLayout(true);
        }

        /// <summary>
        /// Loads link rows into a List&lt;Lien&gt;, which the link sort handler expects.
        /// </summary>
        private void f_Charger_Grille_Liens(List<Filter> p_lstFilters)
        {
            dtg_Historique.SuspendLayout();
            dtg_Historique.DataSource = _oApplication.Session_Management.getListeLiens(p_lstFilters, -1, -1).OrderByDescending(x => x.ID_Traitement).ToList();
            dtg_Historique.ResumeLayout(true);
        }

        /// <summary>
        /// Builds the detail rows for the selected record: field name, before value, after value
        /// and modification. Recognised field names are then replaced by readable labels.
        /// </summary>
        private void f_Charger_Grille_Detail()
        {
            // The three states start null and are only set by a matching switch branch. Every path
            // that leaves them null returns before they are read.
            AppConnect.Classes.Modification oAvant = null;
            AppConnect.Classes.Modification oApres = null;
            AppConnect.Classes.Modification oModif = null;
            AppConnect.Classes.claEnvironnement oEnv = null;
            ModificationItemDisplay oItem;

            // The type is read from the combo, not from the row, so the casts below assume the
            // grid holds rows of the selected type.
            cboItem oTypeHisto = (cboItem)cbo_Type_Historique.SelectedItem;

            // A new list is created on each call, so the detail grid is later bound to a fresh
            // object rather than to a changed one.
            _lstDisplay = new List<ModificationItemDisplay>();

            // With no selected bound row, the detail grid is unbound. _lstDisplay has already been
            // reset to an empty list at that point.
            if ((dtg_Historique.CurrentRow == null) || (dtg_Historique.CurrentRow.DataBoundItem == null))
            {
                dtg_Detail.DataSource = null;
                return;
            }

            // When no type is selected, the method returns after resetting _lstDisplay but without
            // rebinding, so the detail grid keeps its previous rows.
            if (oTypeHisto == null)
                return;

            // Each branch wraps the row's before-state, after-state and modification data in the
            // Modification class for that record kind. All three are then read by field name
            // through getValeurString.
            switch ((eTypeHistorique)oTypeHisto.Valeur)
            {
                case eTypeHistorique.TACHE:
                    Tache oTache = (Tache)dtg_Historique.CurrentRow.DataBoundItem;
                    if (oTache != null)
                    {
                        oAvant = new AppConnect.Classes.ModificationTache(oTache.Etat_Avant);
                        oApres = new AppConnect.Classes.ModificationTache(oTache.Etat_Apres);
                        oModif = new AppConnect.Classes.ModificationTache(oTache.Modifications);
                    }
                    else
                        return;
                    break;
                case eTypeHistorique.ENTITE:
                    Entite oEntite = (Entite)dtg_Historique.CurrentRow.DataBoundItem;
                    if (oEntite != null)
                    {
                        oAvant = new AppConnect.Classes.ModificationEntite(oEntite.Etat_Avant);
                        oApres = new AppConnect.Classes.ModificationEntite(oEntite.Etat_Apres);
                        oModif = new AppConnect.Classes.ModificationEntite(oEntite.Modifications);
                    }
                    else
                        return;
                    break;
                case eTypeHistorique.DREF:
                    DREF oDREF = (DREF)dtg_Historique.CurrentRow.DataBoundItem;
                    if (oDREF != null)
                    {
                        oAvant = new AppConnect.Classes.ModificationDREF(oDREF.Etat_Avant);
                        oApres = new AppConnect.Classes.ModificationDREF(oDREF.Etat_Apres);
                        oModif = new AppConnect.Classes.ModificationDREF(oDREF.Modifications);
                    }
                    else
                        return;
                    break;
                case eTypeHistorique.IP:
                    IP oIP = (IP)dtg_Historique.CurrentRow.DataBoundItem;
                    if (oIP != null)
                    {
                        oAvant = new AppConnect.Classes.ModificationIP(oIP.Etat_Avant);
                        oApres = new AppConnect.Classes.ModificationIP(oIP.Etat_Apres);
                        oModif = new AppConnect.Classes.ModificationIP(oIP.Modifications);
                    }
                    else
                        return;
                    break;
                case eTypeHistorique.LIEN:
                    Lien oLien = (Lien)dtg_Historique.CurrentRow.DataBoundItem;
                    if (oLien != null)
                    {
                        oAvant = new AppConnect.Classes.ModificationLien(oLien.Etat_Avant);
                        oApres = new AppConnect.Classes.ModificationLien(oLien.Etat_Apres);
                        oModif = new AppConnect.Classes.ModificationLien(oLien.Modifications);
                    }
                    else
                        return;
                    break;
                // A type without a branch returns before binding and leaves the detail grid as it
                // was.
                default:
                    return;
            }

            // The display rows are built from the after-state, so a field present only in the
            // before-state is not listed. The exception is an action whose code starts with "S":
            // the after-state is then ignored, every before-state field is listed with an empty
            // Après column, and no Modif value is shown.
            if (!oApres.getAction().StartsWith("S"))
            {
                // Display rows follow the order of the after-state list.
                foreach (AppConnect.Classes.ModificationItem itm in oApres.getListe(true, true))
                {
                    oItem = new ModificationItemDisplay();
                    oItem.Nom = itm.Nom;
                    oItem.Apres = itm.Valeur;
                    // The before value is looked up under the same field name in the before-state,
                    // so each display row pairs the two states by name.
                    oItem.Avant = oAvant.getValeurString(itm.Nom);
                    // Modif is filled only when the before and after values differ and the
                    // modification value does not start with "@". For example, Avant "A" and Après
                    // "B" with a modification value "@B" give an empty Modif cell. Equal values
                    // always give an empty cell.
                    if (oApres.getValeurString(itm.Nom) != oAvant.getValeurString(itm.Nom) && !oModif.getValeurString(itm.Nom).StartsWith("@"))
                    {
                        oItem.Modif = oModif.getValeurString(itm.Nom);
                    }
                    else
                        oItem.Modif = string.Empty;
                    _lstDisplay.Add(oItem);
                }
            }
            else
            {
                foreach (AppConnect.Classes.ModificationItem itm in oAvant.getListe(true, true))
                {
                    oItem = new ModificationItemDisplay();
                    oItem.Nom = itm.Nom;
                    oItem.Apres = string.Empty;
                    oItem.Avant = oAvant.getValeurString(itm.Nom);
                    oItem.Modif = string.Empty;
                    _lstDisplay.Add(oItem);
                }
            }

            //Traduction de quelques valeurs
            oEnv = _oApplication.Environnements[(short)_lngIdEnvironnement];
            // Without an environment object, the names stay untranslated and the list is still
            // bound.
            if (oEnv != null)
            {
                    foreach (ModificationItemDisplay Item in _lstDisplay)
                    {
                        // The switch is evaluated once per display row, so per-type steps such as
                        // reading the current row also run once per field.
                        switch ((eTypeHistorique)oTypeHisto.Valeur)
                        {
                            case eTypeHistorique.TACHE:
                                if (Item.Nom.StartsWith("Entite_"))
                                {
                                    // The suffix after the first underscore must be an integer, or
                                    // Int32.Parse throws. "Entite_3" gives position 6, suffix "3"
                                    // and the label "<libellé> (Entité 3)", with 3 passed for the
                                    // %1 placeholder.
                                    int intPos = Item.Nom.IndexOf("_");
                                    int intInt = Int32.Parse(Item.Nom.Substring(intPos + 1));
                                    sctEntite oCol = null;
                                    // When the entity number is not a key of ColEntites, the raw
                                    // field name stays.
                                    if (oEnv.PlanningLier.ColEntites.TryGetValue((short)intInt, out oCol))
                                    {
                                        Item.Nom = oCol.Libelle + ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0181", " (Entité %1)", intInt.ToString());
                                    }
                                }
                                else if (Item.Nom.StartsWith("ZC_"))
                                {
                                    int intPos = Item.Nom.IndexOf("_");
                                    int intInt = Int32.Parse(Item.Nom.Substring(intPos + 1));
                                    // "ZC_12" gives index 12 in the task configuration items, and
                                    // the label becomes "<libellé> (ZC_12)".
                                    if (oEnv.PlanningLier.Configuration_Taches.Items[intInt] != null)
                                    {
                                        Item.Nom = oEnv.PlanningLier.Configuration_Taches.Items[intInt].Libelle + " (ZC_" + intInt.ToString() + ")";
                                    }
                                }
                                else if (Item.Nom.StartsWith("Marqueur_"))
                                {
                                    int intIdxCol = 0;
                                    string strNomChamp = string.Empty;
                                    sctMarqueur oCol = null;
                                    // Matches "Marqueur_<one digit>_<field>". "Marqueur_2_ZC_5"
                                    // gives marker column 2 and field "ZC_5". A two-digit index
                                    // such as "Marqueur_12_Statut" does not match, and the name is
                                    // left as it is.
                                    System.Text.RegularExpressions.Regex oReg = new System.Text.RegularExpressions.Regex(@"Marqueur_([0-9]{1})_(.*)");
                                    System.Text.RegularExpressions.Match oMatch = oReg.Match(Item.Nom);
                                    if (oMatch.Success)
                                    {
                                        // Group 1 is exactly one digit, so the marker column index
                                        // is always between 0 and 9.
                                        intIdxCol = int.Parse(oMatch.Groups[1].Value);
                                        strNomChamp = oMatch.Groups[2].Value;
                                        if (oEnv.PlanningLier.ColMarqueurs.TryGetValue((short)intIdxCol, out oCol))
                                        {
                                            // Only four field shapes are renamed: ZC_ items,
                                            // Statut, Date_Recep_Prevue and Date_Recep_Effective.
                                            // Any other field of a known marker keeps its raw
                                            // name, as does every field of a marker index absent
                                            // from ColMarqueurs.
                                            if (strNomChamp.StartsWith("ZC_"))
                                            {
                                                int intPos = strNomChamp.IndexOf("_");
                                                // Inside a marker, "ZC_5" gives index 5 in that
                                                // marker column's items.
                                                int intInt = Int32.Parse(strNomChamp.Substring(intPos + 1));
                                                if (oCol.Items[intInt] != null)
                                                {
                                                    // Example: Marqueur_2_ZC_5 becomes the localised
                                                    // "Marqueur " text, the label of marker column 2, "
                                                    // : ", the label of item 5 and " (ZC_5)".
                                                    Item.Nom = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0182", "Marqueur ") + oCol.Libelle + " : " + oCol.Items[intInt].Libelle + " (ZC_" + intInt.ToString() + ")";
                                                }
                                            }
                                            else if (strNomChamp == "Statut")
                                            {
                                                // Example: Marqueur_2_Statut becomes the localised
                                                // "Statut du marqueur " text followed by the label
                                                // of marker column 2.
                                                Item.Nom = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0183", "Statut du marqueur ") + oCol.Libelle;
                                            }
                                            else if (strNomChamp == "Date_Recep_Prevue")
                                            {
                                                Item.Nom = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0184", "Date de réception prévue du marqueur ") + oCol.Libelle;
                                            }
                                            else if (strNomChamp == "Date_Recep_Effective")
                                            {
                                                Item.Nom = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0185", "Date de réception effective du marqueur ") + oCol.Libelle;
                                            }
                                        }
                                    }
                                }
                                break;
                            case eTypeHistorique.ENTITE:
                                // The entity row is read again here because its entity number
                                // selects the ZC_ label set.
                                Entite oEntite = (Entite)dtg_Historique.CurrentRow.DataBoundItem;
                                if (Item.Nom.StartsWith("ZC_"))
                                {
                                    int intPos = Item.Nom.IndexOf("_");
                                    int intInt = Int32.Parse(Item.Nom.Substring(intPos + 1));
                                    // For entity history, a ZC_ index is looked up among the items
                                    // of the entity column keyed by the row's own Num_Entite, not
                                    // by a number in the field name.
                                    if (oEnv.PlanningLier.ColEntites.ContainsKey((short)oEntite.Num_Entite))
                                    {
                                        // The entity column is looked up twice, first by
                                        // ContainsKey and then by the indexer. When Num_Entite is
                                        // not a key, the name stays raw.
                                        if (oEnv.PlanningLier.ColEntites[(short)oEntite.Num_Entite].Items[intInt] != null)
                                        {
                                            // Entity ZC_ names are replaced by the bare item label
                                            // with no index suffix, unlike task ZC_ names.
                                            Item.Nom = oEnv.PlanningLier.ColEntites[(short)oEntite.Num_Entite].Items[intInt].Libelle;
                                        }
                                    }
                                }
                                else if (Item.Nom.StartsWith("Entite_Lie_"))
                                {
                                    // LastIndexOf is used because the prefix itself contains
                                    // underscores. "Entite_Lie_7" gives "7", where IndexOf would
                                    // give "Lie_7".
                                    int intPos = Item.Nom.LastIndexOf("_");
                                    int intInt = Int32.Parse(Item.Nom.Substring(intPos + 1));
                                    // When the linked entity number is not a key of ColEntites,
                                    // the name stays as received. Example: Entite_Lie_7 becomes
                                    // the label of entity column 7.
                                    if (oEnv.PlanningLier.ColEntites.ContainsKey((short)intInt))
                                    {
                                        if (oEnv.PlanningLier.ColEntites[(short)intInt] != null)
                                        {
                                            Item.Nom = oEnv.PlanningLier.ColEntites[(short)intInt].Libelle;
                                        }
                                    }
                                }
                                break;
                            // Reference-data field names are shown as received.
                            case eTypeHistorique.DREF:
                                break;
                            case eTypeHistorique.IP:
                                // The IP row is read again for its Num_IP, which selects the label
                                // collection for every ZC_ field of this record.
                                IP oIP = (IP)dtg_Historique.CurrentRow.DataBoundItem;
                                if (Item.Nom.StartsWith("ZC_"))
                                {
                                    int intPos = Item.Nom.IndexOf("_");
                                    int intInt = Int32.Parse(Item.Nom.Substring(intPos + 1));
                                    // For process-information history, the ZC_ item is looked up
                                    // in the collection keyed by the row's Num_IP.
                                    if (oEnv.PlanningLier.ColInformation_Process[(short)oIP.Num_IP].Items[intInt] != null)
                                    {
                                        // As with entity fields, IP ZC_ names become the bare item
                                        // label with no index suffix.
                                        Item.Nom = oEnv.PlanningLier.ColInformation_Process[(short)oIP.Num_IP].Items[intInt].Libelle;
                                    }
                                }
                                break;
                            // Link field names are shown as received.
                            case eTypeHistorique.LIEN:
                                break;
                            default:
                                return;
                        }
                    }
            }

            // The new list is bound even when it is empty, which leaves a detail grid showing
            // headers only.
            dtg_Detail.DataSource = _lstDisplay;

        }

        #endregion

        /// <summary>
        /// Every type selection, whether made by the user or by code, goes through
        /// f_Change_TypeHistorique.
        /// </summary>
        private void cbo_Type_Historique_SelectedIndexChanged(object sender, EventArgs e)
        {
            f_Change_TypeHistorique();
        }

        /// <summary>
        /// Any filter edit queries the data again for the selected type.
        /// </summary>
        private void dgf_Historique_FilterChanged(object sender, EventArgs e)
        {
            cboItem oTypeHisto = (cboItem)cbo_Type_Historique.SelectedItem;
            if (oTypeHisto != null)
            {
                // Each change runs a new query through Session_Management instead of filtering the
                // rows already bound.
                f_Charger_Grille((eTypeHistorique)oTypeHisto.Valeur);
            }
        }

        /// <summary>
        /// The menu is rebuilt on every opening. "Filtrer sur cette valeur" appears only when a row
        /// is current.
        /// </summary>
        private void dtg_Historique_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            // AUCUN is the fallback when no type is selected, so the task-only entries are not
            // offered then.
            eTypeHistorique intHisto = eTypeHistorique.AUCUN;
            cboItem oTypeHisto = (cboItem)cbo_Type_Historique.SelectedItem;
            if (oTypeHisto != null)
            {
                intHisto = (eTypeHistorique)oTypeHisto.Valeur;
            }
            e.ContextMenu.Items.Clear();
            // The clicked cell is remembered here because the menu item handlers get no cell
            // information. f_Filtrer_Valeur reads it later.
            _intColumnIndex = e.ColumnIndex;
            _intRowIndex = e.RowIndex;
            // The filter entry reads the remembered clicked cell, while the request entries read
            // CurrentRow. The two can differ when a right-click does not move the current row.
            if (dtg_Historique.CurrentRow != null)
            {
                // The filter entry works for every history type, because it only reads a cell
                // value and a column index.
                e.ContextMenu.Items.Add(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0209", "Filtrer sur cette valeur"), null, f_Filtrer_Valeur);
                // The regeneration entries exist only for task history, because their handlers
                // cast the bound row to Tache.
                if (intHisto==eTypeHistorique.TACHE)
                {
                    e.ContextMenu.Items.Add("-");
                    e.ContextMenu.Items.Add(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0210", "Demande de régénération de dossier"), null, f_Ajoute_Regeneration_Dossier);
                    e.ContextMenu.Items.Add(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0211", "Demande de régénération de la tâche"), null, f_Ajoute_Regeneration_Tache);
                    e.ContextMenu.Items.Add("-");
                    e.ContextMenu.Items.Add(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0212", "Demande de suppression de dossier"), null, f_Ajoute_Suppression_Dossier);
                    e.ContextMenu.Items.Add(((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0213", "Demande de suppression de la tâche"), null, f_Ajoute_Suppression_Tache);
                }
            }
        }

        /// <summary>
        /// Filters the list on the clicked cell's value and reloads.
        /// </summary>
        private void f_Filtrer_Valeur(object sender, EventArgs e)
        {
            // The grid column index is reused as the filter-bar index, so both must keep the same
            // column order. An empty cell gives an empty filter text through Convert.ToString.
            object oFilter = dtg_Historique.Rows[_intRowIndex].Cells[_intColumnIndex].Value;
            // Example: right-clicking an Action cell that holds "M" in column 2 sets filter 2 to
            // "M". The data is then queried again with that filter plus the environment.
            dgf_Historique.SetFilterText(_intColumnIndex, Convert.ToString(oFilter));
            f_RechargeDonnees();
        }

        private void f_Ajoute_Regeneration_Dossier(object sender, EventArgs e)
        {
            // Each request handler acts on CurrentRow, not on the right-clicked cell.
            if (dtg_Historique.CurrentRow != null)
            {
                // The cast to Tache relies on this entry being added to the menu only while the
                // selected type is TACHE.
                Tache oTache = (Tache)dtg_Historique.CurrentRow.DataBoundItem;
                // The environment number comes from the task's own treatment session, not from the
                // combo selection, and is cast to short for the call.
                short intEnvNum = (short)oTache.Traitement.Session_Environnement.ID_Environnement;
                // A null result means the request was not queued. The warning text says a similar
                // request is already in progress.
                Demande oDemande = claAppConnect.Instance().Regeneration.Ajoute_Generation_OF(intEnvNum, oTache.Code_OF);
                // Either outcome is reported in a modal message box owned by this form. The
                // returned request object is not kept.
                if (oDemande != null)
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale")
                        , MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0491", "La demande n\'a pas été traitée car une demande similaire est déjà en cours.%/Veuillez vérifier dans l\'écran de visualisation des demandes spéciales.")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention")
                        , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Task regeneration request, with the same checks and the same outcome messages as the
        /// folder request above.
        /// </summary>
        private void f_Ajoute_Regeneration_Tache(object sender, EventArgs e)
        {
            if (dtg_Historique.CurrentRow != null)
            {
                Tache oTache = (Tache)dtg_Historique.CurrentRow.DataBoundItem;
                short intEnvNum = (short)oTache.Traitement.Session_Environnement.ID_Environnement;
                // Task regeneration is keyed by COD_Tache. Folder regeneration above is keyed by
                // Code_OF.
                Demande oDemande = claAppConnect.Instance().Regeneration.Ajoute_Generation_Tache(intEnvNum, oTache.COD_Tache);
                if (oDemande != null)
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale")
                        , MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0491", "La demande n\'a pas été traitée car une demande similaire est déjà en cours.%/Veuillez vérifier dans l\'écran de visualisation des demandes spéciales.")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention")
                        , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Folder deletion request, keyed by Code_OF like folder regeneration. The outcome messages
        /// are the same as for the other requests.
        /// </summary>
        private void f_Ajoute_Suppression_Dossier(object sender, EventArgs e)
        {
            if (dtg_Historique.CurrentRow != null)
            {
                Tache oTache = (Tache)dtg_Historique.CurrentRow.DataBoundItem;
                short intEnvNum = (short)oTache.Traitement.Session_Environnement.ID_Environnement;
                Demande oDemande = claAppConnect.Instance().Regeneration.Ajoute_Suppression_OF(intEnvNum, oTache.Code_OF);
                if (oDemande != null)
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale")
                        , MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0491", "La demande n\'a pas été traitée car une demande similaire est déjà en cours.%/Veuillez vérifier dans l\'écran de visualisation des demandes spéciales.")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention")
                        , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Task deletion request, keyed by COD_Tache like task regeneration.
        /// </summary>
        private void f_Ajoute_Suppression_Tache(object sender, EventArgs e)
        {
            if (dtg_Historique.CurrentRow != null)
            {
                Tache oTache = (Tache)dtg_Historique.CurrentRow.DataBoundItem;
                short intEnvNum = (short)oTache.Traitement.Session_Environnement.ID_Environnement;
                Demande oDemande = claAppConnect.Instance().Regeneration.Ajoute_Suppression_Tache(intEnvNum, oTache.COD_Tache);
                if (oDemande != null)
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0406", "Demande Traitée")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0446", "Demande spéciale")
                        , MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0491", "La demande n\'a pas été traitée car une demande similaire est déjà en cours.%/Veuillez vérifier dans l\'écran de visualisation des demandes spéciales.")
                        , ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention")
                        , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Ignored while the flag is raised, so environment items added by f_Charger_Environnements
        /// cause no query.
        /// </summary>
        private void cbo_Environnements_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!_blnChargementEnvironnement)
                f_Change_Environnement();
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // Close disposes a form shown modelessly; on a form shown with ShowDialog it only
            // hides it.
            Close();
        }

        private void dtg_Historique_DoubleClick(object sender, VSCellPositionEventArgs e)
        {
        }

        /// <summary>
        /// The detail grid follows the current row of the history grid.
        /// </summary>
        private void dtg_Historique_SelectionChanged(object sender, EventArgs e)
        {
            f_Charger_Grille_Detail();
        }

        #region Gestion tri
        /// <summary>
        /// The sort key is the column's DataPropertyName, not its header, so localised header texts
        /// do not affect sorting.
        /// </summary>
        private void dtg_Historique_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
        {
            f_Trier_Historique_Par(pColumn.DataPropertyName, p_Sort);
        }

        /// <summary>
        /// Dispatches on the selected history type. Each branch casts the bound list to that type's
        /// row class.
        /// </summary>
        private void f_Trier_Historique_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            // _lstDisplay is replaced by an empty list here. The detail grid keeps the list it is
            // bound to until f_Charger_Grille_Detail runs again.
            cboItem oTypeHisto = (cboItem)cbo_Type_Historique.SelectedItem;
            _lstDisplay = new List<ModificationItemDisplay>();

            if (oTypeHisto == null)
                return;

            // There is no default branch, so with an unknown type a header click does nothing.
            switch ((eTypeHistorique)oTypeHisto.Valeur)
            {
                case eTypeHistorique.TACHE:
                    f_Trier_Historique_Tache_Par(p_strNomColonne, p_Sort, p_blnAdd);
                    break;
                case eTypeHistorique.ENTITE:
                    f_Trier_Historique_Entite_Par(p_strNomColonne, p_Sort, p_blnAdd);
                    break;
                case eTypeHistorique.DREF:
                    f_Trier_Historique_DREF_Par(p_strNomColonne, p_Sort, p_blnAdd);
                    break;
                case eTypeHistorique.IP:
                    f_Trier_Historique_IP_Par(p_strNomColonne, p_Sort, p_blnAdd);
                    break;
                case eTypeHistorique.LIEN:
                    f_Trier_Historique_Lien_Par(p_strNomColonne, p_Sort, p_blnAdd);
                    break;
            }
        }

        private void f_Trier_Historique_Tache_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            // Sorting only happens when a grid column is bound to this property. Otherwise the
            // method returns and neither the order nor the glyph changes.
            VSDataGridViewColumn oCol = (VSDataGridViewColumn)dtg_Historique.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (oCol == null)
                return;
            // Of the task layout's columns, Quantite has no case below, so clicking its header
            // only sets the glyph.
            switch (p_strNomColonne)
            {
                case "ID_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            // Relies on the grid being bound to the List<Tache> built by
                            // f_Charger_Grille_Taches. A new sorted list is bound, so the next
                            // sort starts from this order. OrderBy is stable, so rows with equal
                            // keys keep their previous relative order. Sorting by Action after
                            // Date keeps dates in order within each action.
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderBy(x => x.ID_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Date_Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderBy(x => x.Date_Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderByDescending(x => x.Date_Debut_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "COD_Tache":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderBy(x => x.COD_Tache).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderByDescending(x => x.COD_Tache).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Ressource":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderBy(x => x.Ressource).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Tache>)dtg_Historique.DataSource).OrderByDescending(x => x.Ressource).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }
            // The header glyph is set even when the property has no case above. Such a column
            // shows a glyph but keeps its order.
            oCol.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Entity sort. Of the entity layout's columns, Libelle_Complet has no case, so sorting by
        /// it only sets the glyph.
        /// </summary>
        private void f_Trier_Historique_Entite_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            VSDataGridViewColumn oCol = (VSDataGridViewColumn)dtg_Historique.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (oCol == null)
                return;
            switch (p_strNomColonne)
            {
                case "ID_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderBy(x => x.ID_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Date_Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderBy(x => x.Date_Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderByDescending(x => x.Date_Debut_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Num_Entite":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderBy(x => x.Num_Entite).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderByDescending(x => x.Num_Entite).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "COD_Entite":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderBy(x => x.COD_Entite).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Entite>)dtg_Historique.DataSource).OrderByDescending(x => x.COD_Entite).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }
            oCol.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Every column of the process-information layout has a case here, so each header click
        /// reorders the list.
        /// </summary>
        private void f_Trier_Historique_IP_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            VSDataGridViewColumn oCol = (VSDataGridViewColumn)dtg_Historique.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (oCol == null)
                return;
            switch (p_strNomColonne)
            {
                case "ID_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderBy(x => x.ID_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Date_Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderBy(x => x.Date_Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderByDescending(x => x.Date_Debut_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "COD_Tache":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderBy(x => x.COD_Tache).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderByDescending(x => x.COD_Tache).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Num_IP":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderBy(x => x.Num_IP).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<IP>)dtg_Historique.DataSource).OrderByDescending(x => x.Num_IP).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }
            oCol.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Reference-data sort. The layout's Libelle_Complet column has no case and only gets the
        /// glyph.
        /// </summary>
        private void f_Trier_Historique_DREF_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            VSDataGridViewColumn oCol = (VSDataGridViewColumn)dtg_Historique.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (oCol == null)
                return;
            switch (p_strNomColonne)
            {
                case "ID_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderBy(x => x.ID_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Date_Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderBy(x => x.Date_Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderByDescending(x => x.Date_Debut_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "NUM_DREF":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderBy(x => x.NUM_DREF).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderByDescending(x => x.NUM_DREF).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "COD_DREF":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderBy(x => x.COD_DREF).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<DREF>)dtg_Historique.DataSource).OrderByDescending(x => x.COD_DREF).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }
            oCol.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Link sort. Every column of the link layout, including both filling columns and
        /// Duree_Lien, has a case.
        /// </summary>
        private void f_Trier_Historique_Lien_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            VSDataGridViewColumn oCol = (VSDataGridViewColumn)dtg_Historique.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (oCol == null)
                return;
            switch (p_strNomColonne)
            {
                case "ID_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderBy(x => x.ID_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Date_Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderBy(x => x.Date_Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderByDescending(x => x.Date_Debut_Traitement).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "ID_Source":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderBy(x => x.ID_Source).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Source).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "ID_Destination":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderBy(x => x.ID_Destination).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderByDescending(x => x.ID_Destination).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Duree_Lien":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderBy(x => x.Duree_Lien).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Historique.Datasource = ((List<Lien>)dtg_Historique.DataSource).OrderByDescending(x => x.Duree_Lien).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }
            oCol.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }
        #endregion

        /// <summary>
        /// This query comes after the one triggered by the environment selection in
        /// Formulaire_Configurer, so a treatment-filtered form queries twice before the user acts.
        /// </summary>
        private void frm_Visualiser_Historiques_Shown(object sender, EventArgs e)
        {
            // Once the form is visible, the treatment filter is applied again and the data
            // reloaded, so the first list shown is limited to that treatment.
            if (_lngIdTraitement!=-1)
            {
                dgf_Historique.SetFilterText(0, _lngIdTraitement.ToString());
                f_RechargeDonnees();
            }
        }

        private void btn_Demandes_Click(object sender, EventArgs e)
        {
            f_Affiche_Demandes_Speciales();
        }

        /// <summary>
        /// Opens the special requests screen modally over this form.
        /// </summary>
        private void f_Affiche_Demandes_Speciales()
        {
            frm_Visualiser_Demandes oFrm = new frm_Visualiser_Demandes();
            oFrm.Formulaire_Configurer();
            oFrm.ShowDialog(this);
            // A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            // disposed explicitly here.
            oFrm.Dispose();
        }

        /// <summary>
        /// Disposes the designer's component container when disposing. The controls themselves are
        /// disposed by the base Form through its Controls collection.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Creates the eight controls, sets their properties and attaches the handlers this form
        /// relies on: filter change, context menu, sort, selection change, combo changes, button
        /// clicks and Shown. Both grids are read-only, edited only from code, select full rows and
        /// do not let the user add or delete rows.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Visualiser_Historiques));
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow2 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell2 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dgf_Historique = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.dtg_Historique = new CalreVo.Controls.VSDataGridView();
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.cbo_Type_Historique = new CalreVo.Controls.VSComboBox();
            this.cbo_Environnements = new CalreVo.Controls.VSComboBox();
            this.dtg_Detail = new CalreVo.Controls.VSDataGridView();
            this.txt_NbElements = new CalreVo.Controls.VSTextBox();
            this.btn_Demandes = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Historique)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Detail)).BeginInit();
            this.SuspendLayout();
            // 
            // dgf_Historique
            // 
            this.dgf_Historique.BtnBackColor = System.Drawing.Color.Gold;
            this.dgf_Historique.BtnVisible = true;
            this.dgf_Historique.DataGridView = null;
            this.dgf_Historique.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("dgf_Historique.Filters")));
            this.dgf_Historique.Gestion_Entity = true;
            this.dgf_Historique.KeySensitive = false;
            this.dgf_Historique.Location = new System.Drawing.Point(12, 78);
            this.dgf_Historique.Name = "dgf_Historique";
            this.dgf_Historique.Size = new System.Drawing.Size(544, 24);
            this.dgf_Historique.TabIndex = 2;
            this.dgf_Historique.FilterChanged += new System.EventHandler(this.dgf_Historique_FilterChanged);
            // 
            // dtg_Historique
            // 
            this.dtg_Historique.ActivateColumnSelectionOnClick = false;
            this.dtg_Historique.ActivateEnhancedCopyMode = false;
            this.dtg_Historique.ActiveDropBefore = false;
            this.dtg_Historique.AllowGridManageCopyPasteCut = false;
            this.dtg_Historique.AllowGridManageHeaderRightClick = true;
            this.dtg_Historique.AllowUserToAddRows = false;
            this.dtg_Historique.AllowUserToChangeEditionMode = false;
            this.dtg_Historique.AllowUserToDeleteRows = false;
            this.dtg_Historique.AllowUserToResizeRows = false;
            this.dtg_Historique.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.dtg_Historique.AutomaticSelectionOnRightClick = false;
            this.dtg_Historique.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dtg_Historique.BreakSumPrinted = false;
            this.dtg_Historique.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Historique.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Historique.DataGridViewSumBar = null;
            this.dtg_Historique.Datasource = null;
            this.dtg_Historique.DisplayCopyOriginCell = false;
            this.dtg_Historique.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Historique.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Historique.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Historique.Export_Sum_Values = false;
            this.dtg_Historique.FilterBar = null;
            this.dtg_Historique.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Historique.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Historique.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Historique.Location = new System.Drawing.Point(12, 105);
            this.dtg_Historique.Name = "dtg_Historique";
            this.dtg_Historique.PermanentFilter = "";
            this.dtg_Historique.PrintRowHeaders = true;
            this.dtg_Historique.ReadOnly = true;
            this.dtg_Historique.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.dtg_Historique.RowTemplate = vsDataGridViewRow1;
            this.dtg_Historique.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Historique.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Historique.ShowFrozenSeparationLine = true;
            this.dtg_Historique.Size = new System.Drawing.Size(544, 320);
            this.dtg_Historique.SortString = "";
            this.dtg_Historique.TabIndex = 3;
            this.dtg_Historique.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Historique.DoubleClick += new CalreVo.Controls.VSCellPositionEventHandler(this.dtg_Historique_DoubleClick);
            this.dtg_Historique.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Historique_ContextMenuShow);
            this.dtg_Historique.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Historique_SortColumn);
            this.dtg_Historique.SelectionChanged += new System.EventHandler(this.dtg_Historique_SelectionChanged);
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(1044, 461);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 5;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // cbo_Type_Historique
            // 
            this.cbo_Type_Historique.BoxWidth = 200;
            this.cbo_Type_Historique.DropDownHeight = 106;
            this.cbo_Type_Historique.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Type_Historique.DropDownWidth = 200;
            this.cbo_Type_Historique.ImageList = null;
            this.cbo_Type_Historique.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Type_Historique.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_Type_Historique.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Type_Historique.LabelText = "Type d\'historique :";
            this.cbo_Type_Historique.Location = new System.Drawing.Point(12, 49);
            this.cbo_Type_Historique.Name = "cbo_Type_Historique";
            this.cbo_Type_Historique.SelectedKey = null;
            this.cbo_Type_Historique.Size = new System.Drawing.Size(392, 23);
            this.cbo_Type_Historique.TabIndex = 1;
            this.cbo_Type_Historique.SelectedIndexChanged += new System.EventHandler(this.cbo_Type_Historique_SelectedIndexChanged);
            // 
            // cbo_Environnements
            // 
            this.cbo_Environnements.BoxWidth = 400;
            this.cbo_Environnements.DropDownHeight = 106;
            this.cbo_Environnements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Environnements.DropDownWidth = 400;
            this.cbo_Environnements.ImageList = null;
            this.cbo_Environnements.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Environnements.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_Environnements.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Environnements.LabelText = "Environnement :";
            this.cbo_Environnements.Location = new System.Drawing.Point(12, 12);
            this.cbo_Environnements.Name = "cbo_Environnements";
            this.cbo_Environnements.SelectedKey = null;
            this.cbo_Environnements.Size = new System.Drawing.Size(592, 23);
            this.cbo_Environnements.TabIndex = 0;
            this.cbo_Environnements.SelectedIndexChanged += new System.EventHandler(this.cbo_Environnements_SelectedIndexChanged);
            // 
            // dtg_Detail
            // 
            this.dtg_Detail.ActivateColumnSelectionOnClick = false;
            this.dtg_Detail.ActivateEnhancedCopyMode = false;
            this.dtg_Detail.ActiveDropBefore = false;
            this.dtg_Detail.AllowGridManageCopyPasteCut = false;
            this.dtg_Detail.AllowGridManageHeaderRightClick = true;
            this.dtg_Detail.AllowUserToAddRows = false;
            this.dtg_Detail.AllowUserToChangeEditionMode = false;
            this.dtg_Detail.AllowUserToDeleteRows = false;
            this.dtg_Detail.AllowUserToResizeRows = false;
            this.dtg_Detail.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dtg_Detail.AutomaticSelectionOnRightClick = false;
            this.dtg_Detail.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dtg_Detail.BreakSumPrinted = false;
            this.dtg_Detail.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Detail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Detail.DataGridViewSumBar = null;
            this.dtg_Detail.Datasource = null;
            this.dtg_Detail.DisplayCopyOriginCell = false;
            this.dtg_Detail.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Detail.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Detail.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Detail.Export_Sum_Values = false;
            this.dtg_Detail.FilterBar = null;
            this.dtg_Detail.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Detail.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Detail.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Detail.Location = new System.Drawing.Point(560, 105);
            this.dtg_Detail.Name = "dtg_Detail";
            this.dtg_Detail.PermanentFilter = "";
            this.dtg_Detail.PrintRowHeaders = true;
            this.dtg_Detail.ReadOnly = true;
            this.dtg_Detail.ReportSumPrinted = false;
            vsDataGridViewRow2.Copied = false;
            vsDataGridViewRowHeaderCell2.ErrorText = "";
            vsDataGridViewRowHeaderCell2.Style = dataGridViewCellStyle2;
            vsDataGridViewRowHeaderCell2.Value = null;
            vsDataGridViewRowHeaderCell2.ValueType = typeof(object);
            vsDataGridViewRow2.HeaderCell = vsDataGridViewRowHeaderCell2;
            this.dtg_Detail.RowTemplate = vsDataGridViewRow2;
            this.dtg_Detail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Detail.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Detail.ShowFrozenSeparationLine = true;
            this.dtg_Detail.Size = new System.Drawing.Size(559, 320);
            this.dtg_Detail.SortString = "";
            this.dtg_Detail.TabIndex = 4;
            this.dtg_Detail.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // txt_NbElements
            // 
            this.txt_NbElements.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txt_NbElements.Autoscaling = true;
            this.txt_NbElements.BoxDataType = ((CalreVo.Controls.eTextBoxDataType)(1));
            this.txt_NbElements.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_NbElements.Location = new System.Drawing.Point(159, 431);
            this.txt_NbElements.Name = "txt_NbElements";
            this.txt_NbElements.ReadOnly = true;
            this.txt_NbElements.ShowTooltipOnText = true;
            this.txt_NbElements.Size = new System.Drawing.Size(397, 20);
            this.txt_NbElements.TabIndex = 6;
            this.txt_NbElements.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_NbElements.ToolTipLButton = "";
            this.txt_NbElements.ToolTipRButton = "";
            this.txt_NbElements.ToolTipRButton2 = "";
            // 
            // btn_Demandes
            // 
            this.btn_Demandes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Demandes.Location = new System.Drawing.Point(12, 461);
            this.btn_Demandes.Name = "btn_Demandes";
            this.btn_Demandes.Size = new System.Drawing.Size(201, 23);
            this.btn_Demandes.TabIndex = 12;
            this.btn_Demandes.Text = "Visualiser les demandes spéciales";
            this.btn_Demandes.UseVisualStyleBackColor = true;
            this.btn_Demandes.Click += new System.EventHandler(this.btn_Demandes_Click);
            // 
            // frm_Visualiser_Historiques
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1131, 496);
            this.Controls.Add(this.btn_Demandes);
            this.Controls.Add(this.txt_NbElements);
            this.Controls.Add(this.dtg_Detail);
            this.Controls.Add(this.cbo_Environnements);
            this.Controls.Add(this.cbo_Type_Historique);
            this.Controls.Add(this.btn_Fermer);
            this.Controls.Add(this.dgf_Historique);
            this.Controls.Add(this.dtg_Historique);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(986, 527);
            this.Name = "frm_Visualiser_Historiques";
            this.Text = "Visualisation des historiques";
            this.Shown += new System.EventHandler(this.frm_Visualiser_Historiques_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Historique)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Detail)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        /// <summary>
        /// Filter bar whose column indexes follow the history grid's column order. Index 0 carries
        /// the treatment filter.
        /// </summary>
        private CalreVo.Controls.VSDataGridViewFilterBar dgf_Historique;
        /// <summary>
        /// Bound to a List of the selected type's row class. The sort handlers and the detail
        /// builder cast DataSource and DataBoundItem to that class.
        /// </summary>
        private CalreVo.Controls.VSDataGridView dtg_Historique;
        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSComboBox cbo_Type_Historique;
        private CalreVo.Controls.VSComboBox cbo_Environnements;
        /// <summary>
        /// Bound to _lstDisplay. Its columns are built once in the constructor and never rebuilt.
        /// </summary>
        private CalreVo.Controls.VSDataGridView dtg_Detail;
        /// <summary>
        /// Shows the number of loaded rows. Its label text changes with the history type.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_NbElements;
        private System.Windows.Forms.Button btn_Demandes;
        /// <summary>
        /// Stays null unless the designer adds components that need a container; Dispose checks for
        /// that.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

    }

}
