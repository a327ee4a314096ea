/*
 * A form that shows processing runs and their details. When it is configured, it first integrates
 * the import files of every environment in key order while a progress display runs. It then builds
 * the columns of the run grid and of six detail grids, attaches filter controls and loads the run
 * data. Callers use either Formulaire_Configurer() or the overload that first records a fixed run
 * and session ID and adds the session number to the title. Fields per grid hold page numbers, page
 * totals and the last sort, while _currentColumn and the grids' current rows drive the filter
 * handlers that copy a cell value into a filter and reload a grid.
 */
using System;
using System.Data;
using System.Threading.Tasks;
using System.Windows.Forms;
using AppConnect;
using System.Collections.Generic;
using AppConnect.Classes;
using ObvaLio;
using System.Linq;
using CalreVo.Controls;
using WelvoMex.Entity;

namespace WelvoMex
{
	public partial class frm_Visualiser_Traitements : Form
	{
		/// <summary>
		/// Singleton from claAppConnect.Instance(), used here for the progress display, the
		/// environment list, localised text and the integration object.
		/// </summary>
		private AppConnect.claAppConnect _oApplication = null;
		/// <summary>
		/// The constructor sets this to -1, overriding the 0 initialiser.
		/// </summary>
		private short _shtEnvironnement = 0;
		/// <summary>
		/// Index of the column the filter handlers read cells from, -1 from the constructor. The
		/// handlers index Cells with it directly, so it must be a valid column of the grid they
		/// read.
		/// </summary>
		private int _currentColumn;
		private object _oLastDetailDatasource = null;

		/// <summary>
		/// Run and session IDs given to the two-argument Formulaire_Configurer. They stay at -1
		/// when only the parameterless overload is used.
		/// </summary>
		private long _lngTraitementIDFixe;
		private long _lngSessionIDFixe;

		// Variables de pagination =====================
		private int _intPageTaches = 1;
		/// <summary>
		/// Current page for each detail grid (tasks above, then entities, IP, D.Ref and links),
		/// each starting at 1.
		/// </summary>
		private int _intPageEntites = 1;
		private int _intPageIP = 1;
		private int _intPageDREF = 1;
		private int _intPageLiens = 1;

		/// <summary>
		/// Page totals in the same grid order, also starting at 1.
		/// </summary>
		private int _intPageTotTaches = 1;
		private int _intPageTotEntites = 1;
		private int _intPageTotIP = 1;
		private int _intPageTotDREF = 1;
		private int _intPageTotLiens = 1;

		/// <summary>
		/// Run ID passed by f_Filtrer_Valeur to each detail display method. It starts at 0.
		/// </summary>
		private long _lngIdTraitementCur = 0;

		/// <summary>
		/// Run object taken from the run grid's current row by f_Filtrer_ERP before the run list is
		/// reloaded.
		/// </summary>
		private Entity.Traitement _traitCur = null;

		// Variables tri indépendant des grilles météor ==========
		private string _strLastColumnSort;
		/// <summary>
		/// Each grid has a pair made of the last sorted column name and its direction. The
		/// constructor sets every name to empty and every direction to Ascending.
		/// </summary>
		private System.ComponentModel.ListSortDirection _lastOrderSort;

		private string _strLastColumnIPSort;
		private System.ComponentModel.ListSortDirection _lastOrderIPSort;

		private string _strLastColumnEntiteSort;
		private System.ComponentModel.ListSortDirection _lastOrderEntiteSort;

		private string _strLastColumnDREfSort;
		private System.ComponentModel.ListSortDirection _lastOrderDrefSort;

		private string _strLastColumnLienSort;
		private System.ComponentModel.ListSortDirection _lastOrderLienSort;

		private string _strLastTraitColumnSort;
		private System.ComponentModel.ListSortDirection _lastOrderTraitSort;


		/// <summary>
		/// Only initialises the form: the -1 values mark no environment, column, fixed run or fixed
		/// session. No data is loaded until Formulaire_Configurer is called.
		/// </summary>
		public frm_Visualiser_Traitements()
		{
			InitializeComponent();
			this._oApplication = claAppConnect.Instance();

			this._shtEnvironnement = -1;
			this._currentColumn = -1;
			this._lngTraitementIDFixe = -1;
			this._lngSessionIDFixe = -1;
			// Sets the title and captions at construction, so the form reads correctly before
			// configuration. The two-argument Formulaire_Configurer sets the title again.
			this.Formulaire_Localiser();

			this._strLastColumnSort = string.Empty;
			this._lastOrderSort = System.ComponentModel.ListSortDirection.Ascending;

			this._strLastColumnIPSort = string.Empty;
			this._lastOrderIPSort = System.ComponentModel.ListSortDirection.Ascending;

			this._strLastColumnEntiteSort = string.Empty;
			this._lastOrderEntiteSort = System.ComponentModel.ListSortDirection.Ascending;

			this._strLastColumnDREfSort = string.Empty;
			this._lastOrderDrefSort = System.ComponentModel.ListSortDirection.Ascending;

			this._strLastColumnLienSort = string.Empty;
			this._lastOrderLienSort = System.ComponentModel.ListSortDirection.Ascending;

			this._strLastTraitColumnSort = string.Empty;
			this._lastOrderTraitSort = System.ComponentModel.ListSortDirection.Ascending;
		}

		//PUBLIC METHODS
		//==============================================================================================================

		public void Formulaire_Configurer()
		{
			// Order as written: integration runs to completion on the calling thread first, then
			// columns and filter bindings are built, and only then is run data displayed, so the
			// display step works on grids that already have their columns.
			f_lance_integration();

			this.f_Configurer_Grilles();
			this.f_Afficher_Donnees_Traitement();
		}

		/// <summary>
		/// Runs Integre_Fichiers_Environnement for every configured environment, one after another,
		/// sharing a single claIntegration instance. The progress display starts with a localised
		/// message and stops after the loop; with no environments it simply starts and stops.
		/// </summary>
		private void f_lance_integration()
		{
			claIntegration integration = new claIntegration(this._oApplication);

			this._oApplication.Bag.Progression.Start();
			this._oApplication.Bag.Progression.ModifierProgression1(0, this._oApplication.Bag.Local.GetText(Asy.IdRes, "_#0378", "Controle de l'intégration des fichiers d'import"));

			List<Task> l_ListeTaches = new List<Task>();

			// ToList takes a snapshot of the environments sorted by ascending key, so the loop
			// walks a fixed, ordered list.
			foreach (claEnvironnement l_Env in this._oApplication.Environnements.Items.OrderBy(item => item.Key).Select(item => item.Value).ToList())
			{
				integration.Integre_Fichiers_Environnement(l_Env);
			}

			this._oApplication.Bag.Progression.Stop();
		}

		/// <summary>
		/// Stores both IDs before the full configuration runs, so they are already set while
		/// integration and loading happen, and then rebuilds the title.
		/// </summary>
		public void Formulaire_Configurer(long p_lngTraitement, long p_lngIdSession)
		{
			this._lngTraitementIDFixe = p_lngTraitement;
			this._lngSessionIDFixe = p_lngIdSession;

			this.Formulaire_Configurer();

			// The title is reassigned from the resource before any suffix is added, so repeated
			// calls never stack suffixes. A session ID of 0 or less, including -1, leaves the
			// plain title.
			this.Text = this._oApplication.Bag.Local.GetText(Asy.IdRes, "_#0186", "Visualiser les traitements");
			if (p_lngIdSession > 0)
			{
				// The session number is passed as the value for the %1 placeholder. With session
				// 42 and the default text, the title ends with " - Session N° : 42".
				this.Text += this._oApplication.Bag.Local.GetText(Asy.IdRes, "_#0379", " - Session N° : %1", p_lngIdSession.ToString());
			}
		}

		//PRIVATE METHODS
		//==============================================================================================================
		#region CONFIGURATION DE FORMULAIRE

		private void Formulaire_Localiser()
		{
			// Each caption comes from GetText with a resource key and a French default text as the
			// third argument. Key _#0141 is reused for the error checkbox and the run grid's error
			// column.
			this.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0186", "Visualiser les traitements");
			this.btn_Demandes.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0163", "Visualiser les demandes spéciales");
			this.btn_Fermer.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0187", "Fermer");
			this.btn_Visu_Historiques.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0188", "Visualiser les historiques de traitement");
			this.txt_Code_ERP.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0189", "Identifiant ERP");
			this.chkAIntegrer.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0190", "A intégrer");
			this.chk_EnErreur.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0141", "En erreur");
			this.rdo_Modifier.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0191", "Voir uniquement les modifications");
			this.rdo_Tous.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0192", "Voir toutes les données");
			this.pag_Dref.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0193", "D.Ref");
			this.pag_Entites.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0194", "Entités");
			this.pag_IP.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0195", "I.P.");
			this.pag_Liens.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0196", "Liens");
			this.pag_Taches.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0197", "Tâches");
		}

		/// <summary>
		/// Builds the columns of all seven grids, then binds each filter control to its grid; the
		/// detail grid gets no filter control.
		/// </summary>
		private void f_Configurer_Grilles()
		{
			this.f_Configurer_Grille_Traitements();
			this.f_Configurer_Grille_Taches();
			this.f_Configurer_Grille_Liens();
			this.f_Configurer_Grille_IP();
			this.f_Configurer_Grille_Entites();
			this.f_Configurer_Grille_Dref();
			this.f_Configurer_Grille_Detail();

			this.dgf_Traitements.DataGridView = this.dtg_Traitements;
			this.grf_IP.DataGridView = this.dtg_IP;
			this.grf_Taches.DataGridView = this.dtg_Taches;
			this.grf_Entites.DataGridView = this.dtg_Entites;
			this.grf_Dref.DataGridView = this.dtg_Dref;
			this.grf_Liens.DataGridView = this.dtg_Liens;
		}

		/// <summary>
		/// The second string of each AddColumn call names the property bound on the row object,
		/// which f_Filtrer_ERP casts to Entity.Traitement. The order of these calls fixes the
		/// column indexes, from 0 for ID_Session up to 12 for Traitement_Fichier.
		/// </summary>
		private void f_Configurer_Grille_Traitements()
		{
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0124", "ID Session"), "ID_Session", eTextBoxColumnType.Integer, 70, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0124", "ID Trait."), "ID_Traitement", eTextBoxColumnType.Integer, 50, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0200", "Debut"), "Debut_Traitement", eTextBoxColumnType.DateTime, 100, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0064", "Environnement"), "Libelle_Complet_Environnement", eTextBoxColumnType.Text, 200, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0139", "Configuration"), "Libelle_Complet_Configuration", eTextBoxColumnType.Text, 200, true);

			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0141", "En Erreur"), "EnErreur", eTextBoxColumnType.Boolean, 60, true);
			VSDataGridViewColumn vcol = this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0140", "Durée"), "Temps_Traitement", eTextBoxColumnType.TimeSpan, 60, true);
			// The quoted colons are literals in a .NET custom time format. A duration of 3725
			// seconds, which is 1 h 2 min 5 s, shows as 01:02:05.
			vcol.Format = "hh':'mm':'ss";

			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0143", "Nb. Taches"), "NbTaches", eTextBoxColumnType.Integer, 65, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0144", "Nb. Entites"), "NbEntites", eTextBoxColumnType.Integer, 60, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0145", "Nb. Dref"), "NbDref", eTextBoxColumnType.Integer, 60, true);

			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0128", "Login"), "Login", eTextBoxColumnType.Text, 100, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0127", "Machine"), "Machine", eTextBoxColumnType.Text, 100, true);

			VSDataGridViewColumn vcolFichier = this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0201", "Fichier"), "Traitement_Fichier", eTextBoxColumnType.Text, 200, true);
			vcolFichier.Autosize = true;
			// vcol still refers to the duration column, so this sets the duration column's minimum
			// width, not the file column's.
			vcol.MinimumWidth = 60;
			// The file column takes the grid's leftover width.
			vcolFichier.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			vcolFichier.AutoSizeWidth = true;

			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0380", "Statut Integ."), "Libelle_Statut_Integration", eTextBoxColumnType.Text, 120, true);
			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0407", "Intégré"), "EstIntegrer", eTextBoxColumnType.Boolean, 60, true);

			this.dtg_Traitements.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0202", "Date Integ."), "Date_Integration", eTextBoxColumnType.DateTime, 110, true);
			// Counting columns in the order added above, index 12 is Traitement_Fichier. Inserting
			// a column earlier in this method shifts which column this line affects.
			this.dtg_Traitements.Columns.Columns[12].MinimumWidth = 60;
		}

		/// <summary>
		/// The filter handlers read cells by index, so this order matters: 0 Action, 1 COD_Tache
		/// (captioned ID_ERP), 2 Ressource, 3 Quantite, 4 Code_OF. COD_Tache fills the leftover
		/// width.
		/// </summary>
		private void f_Configurer_Grille_Taches()
		{
			this.dtg_Taches.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.Text, 80, true);
			VSDataGridViewColumn col = this.dtg_Taches.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0203", "ID_ERP"), "COD_Tache", eTextBoxColumnType.Text, 150, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			this.dtg_Taches.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0174", "Ressource"), "Ressource", eTextBoxColumnType.Text, 100, true);
			this.dtg_Taches.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0381", "Quantité"), "Quantite", eTextBoxColumnType.Integer, 80, true);
			this.dtg_Taches.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0204", "Code OF"), "Code_OF", eTextBoxColumnType.Text, 120, true);
		}

		/// <summary>
		/// ID_Source and ID_Destination are both Fill columns, so they share the leftover width
		/// between them.
		/// </summary>
		private void f_Configurer_Grille_Liens()
		{
			this.dtg_Liens.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.Text, 80, true);
			VSDataGridViewColumn col = this.dtg_Liens.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0205", "ID Source"), "ID_Source", eTextBoxColumnType.Text, 150, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

			col = this.dtg_Liens.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0206", "ID Dest."), "ID_Destination", eTextBoxColumnType.Text, 150, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

			this.dtg_Liens.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0140", "Durée"), "Duree_Lien", eTextBoxColumnType.Integer, 80, true);
		}

		/// <summary>
		/// Columns are Action, Libelle_Complet and then ID_ERP, which fills the leftover width.
		/// </summary>
		private void f_Configurer_Grille_IP()
		{
			this.dtg_IP.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.Text, 80, true);
			this.dtg_IP.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0382", "Information Process"), "Libelle_Complet", eTextBoxColumnType.Integer, 200, true);
			VSDataGridViewColumn col = this.dtg_IP.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0203", "ID_ERP"), "ID_ERP", eTextBoxColumnType.Text, 150, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
		}

		/// <summary>
		/// Columns are Action, Libelle_Complet and COD_Entite, the last two sharing the leftover
		/// width.
		/// </summary>
		private void f_Configurer_Grille_Entites()
		{
			this.dtg_Entites.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.Text, 80, true);
			VSDataGridViewColumn col = this.dtg_Entites.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0383", "Entité"), "Libelle_Complet", eTextBoxColumnType.Integer, 200, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

			col = this.dtg_Entites.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0166", "Code"), "COD_Entite", eTextBoxColumnType.Text, 150, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
		}

		/// <summary>
		/// Columns are Action, Libelle_Complet and COD_DREF, the last two sharing the leftover
		/// width.
		/// </summary>
		private void f_Configurer_Grille_Dref()
		{
			this.dtg_Dref.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0137", "Action"), "Action", eTextBoxColumnType.Text, 80, true);
			VSDataGridViewColumn col = this.dtg_Dref.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0384", "Donnée Référence"), "Libelle_Complet", eTextBoxColumnType.Text, 200, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

			col = this.dtg_Dref.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0166", "Code"), "COD_DREF", eTextBoxColumnType.Text, 150, true);
			col.Autosize = true;
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
		}

		/// <summary>
		/// The name and value columns of the detail grid cannot be sorted, and Valeur fills the
		/// leftover width.
		/// </summary>
		private void f_Configurer_Grille_Detail()
		{
			VSDataGridViewColumn col = this.dtg_Detail.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0138", "Nom"), "Complement", eTextBoxColumnType.Text, 250, true);
			col.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
			col = this.dtg_Detail.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0208", "Valeur"), "Valeur", eTextBoxColumnType.Text, 100, true);
			col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			col.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
		}

		#endregion

		#region PAGINATION ET FILTRE GRILLES====

		/// <summary>
		/// Filtre les données à partir de la colonne sélectionnée dans la grille.
		/// </summary>
		private void f_Filtrer_ERP(object sender, System.EventArgs e)
		{
			// This needs a current row in both the run grid and the task grid, and a column index
			// other than -1. A null cell value gives an empty code.
			this._traitCur = (Entity.Traitement)dtg_Traitements.CurrentRow.DataBoundItem;
			// The task row's cell at _currentColumn becomes the ERP identifier filter. With column
			// 1 (COD_Tache) selected, this copies the task's ERP code.
			this.txt_Code_ERP.Value = Convert.ToString(this.dtg_Taches.CurrentRow.Cells[this._currentColumn].Value);
			// Called after both the run and the ERP code are set, so the reload runs with them in
			// place.
			this.f_Afficher_Donnees_Traitement();
		}

		/// <summary>
		/// Copies the current row's cell at _currentColumn into the filter control of the grid on
		/// the selected tab, then redisplays that grid for _lngIdTraitementCur. The tab is matched
		/// by its control Name, so a renamed tab page falls to the default case and nothing
		/// happens.
		/// </summary>
		private void f_Filtrer_Valeur(object sender, System.EventArgs e)
		{
			switch (this.tab_Details.SelectedTab.Name)
			{
				case "pag_Taches":
					// SetFilterText gets the same column index the cell was read from, so the
					// filter applies to the column the value came from. The same pattern repeats
					// for each tab below.
					this.grf_Taches.SetFilterText(this._currentColumn, Convert.ToString(this.dtg_Taches.CurrentRow.Cells[this._currentColumn].Value));
					this.f_Afficher_Donnees_Taches(this._lngIdTraitementCur,false);
					break;
				case "pag_IP":
					this.grf_IP.SetFilterText(this._currentColumn, Convert.ToString(this.dtg_IP.CurrentRow.Cells[this._currentColumn].Value));
					this.f_Afficher_Donnees_IP(this._lngIdTraitementCur,false);
					break;
				case "pag_Entites":
					this.grf_Entites.SetFilterText(this._currentColumn, Convert.ToString(this.dtg_Entites.CurrentRow.Cells[this._currentColumn].Value));
					this.f_Afficher_Donnees_Entites(this._lngIdTraitementCur, false);
					break;
				case "pag_Liens":
					this.grf_Liens.SetFilterText(this._currentColumn, Convert.ToString(this.dtg_Liens.CurrentRow.Cells[this._currentColumn].Value));
					this.f_Afficher_Donnees_Liens(this._lngIdTraitementCur, false);
					break;
				case "pag_Dref":
					this.grf_Dref.SetFilterText(this._currentColumn, Convert.ToString(this.dtg_Dref.CurrentRow.Cells[this._currentColumn].Value));
					this.f_Afficher_Donnees_DREF(this._lngIdTraitementCur, false);
					break;
				default:
					break;
			}

		}
		#endregion
	}
}
