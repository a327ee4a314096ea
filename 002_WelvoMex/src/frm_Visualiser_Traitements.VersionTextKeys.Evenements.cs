/*
 * Event handlers for the processing viewer form. They take the bound Tache or Traitement from the
 * current row of TachesGrid or TraitementsGrid and pass its keys to AppConnection services, which
 * schedule regeneration or deletion or open integration, journal and error files; outcomes are
 * reported in localized message boxes. Six detail tabs each keep their own page index and page
 * count fields, and the tab and paging handlers choose the pair by tab name, reload that tab and
 * copy the index into the shared page number box. Refresh, mode and filter changes all lead to
 * LoadTraitements, while detail grid selection drives LoadModifications or ClearModificationsGrid.
 */
using ObvaLio;
using WelvoMex.Entity;
using AppConnect;
using AppConnect.Classes;
using System;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
	public partial class frm_Visualiser_Traitements : Form
	{
		/// <summary>
		/// Schedules regeneration of the OF behind the selected task, using the task's Code_OF and
		/// the current environment id. A null result from Ajoute_Generation_OF is reported as
		/// already scheduled, with an exclamation icon. Any non-null result is reported as a newly
		/// scheduled job. Nothing happens when no row is current.
		/// </summary>
		private void RegenerateOf(object sender, EventArgs e)
		{
			// Without a current row there is no bound Tache to cast, so the handler does nothing.
			if (this.TachesGrid.CurrentRow != null)
			{
				Tache tache = (Tache)this.TachesGrid.CurrentRow.DataBoundItem;
				// Each message and caption is looked up through the application bag's Local text
				// service by key, with a French text passed next to it.
				if (this.AppConnection.Regeneration.Ajoute_Generation_OF((long)this.CurrentEnvironmentId, tache.Code_OF) == null)
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0032", "La génération a déjà été programmée", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0033", "Regénération d'OF", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				else
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0034", "La tâche de régénération d'OF a été programmée.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0035", "Programmation de la tâche", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
			}
		}

		/// <summary>
		/// Does the same as RegenerateOf but at task level: it passes COD_Tache to
		/// Ajoute_Generation_Tache instead of Code_OF to the OF call, and it uses its own text
		/// keys.
		/// </summary>
		private void RegenerateTache(object sender, EventArgs e)
		{
			if (this.TachesGrid.CurrentRow != null)
			{
				Tache tache = (Tache)this.TachesGrid.CurrentRow.DataBoundItem;
				// As in the OF case, null here means the request was not added because it is
				// already scheduled; any other result counts as a success.
				if (this.AppConnection.Regeneration.Ajoute_Generation_Tache((long)this.CurrentEnvironmentId, tache.COD_Tache) == null)
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0036", "La génération a déjà été programmée", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_002d", "Regénération de tâche", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				else
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0037", "La tâche de régénération a été programmée.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_002e", "Programmation de la tâche", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
			}
		}

		/// <summary>
		/// Schedules deletion of the selected task's OF through Ajoute_Suppression_OF. It uses the
		/// same null and non-null rule as the regeneration handlers: null is shown as already
		/// scheduled, anything else as scheduled now.
		/// </summary>
		private void DeleteOf(object sender, EventArgs e)
		{
			if (this.TachesGrid.CurrentRow != null)
			{
				Tache tache = (Tache)this.TachesGrid.CurrentRow.DataBoundItem;
				if (this.AppConnection.Regeneration.Ajoute_Suppression_OF((long)this.CurrentEnvironmentId, tache.Code_OF) == null)
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_002f", "La suppression a déjà été programmée", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0030", "Suppression d'OF", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				else
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0031", "La tâche de suppression d'OF a été programmée.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0038", "Programmation de la tâche", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
			}
		}

		/// <summary>
		/// Schedules deletion of the selected task itself by COD_Tache through
		/// Ajoute_Suppression_Tache, and reports the result with the same null and non-null rule as
		/// the other three scheduling handlers.
		/// </summary>
		private void DeleteTache(object sender, EventArgs e)
		{
			if (this.TachesGrid.CurrentRow != null)
			{
				Tache tache = (Tache)this.TachesGrid.CurrentRow.DataBoundItem;
				if (this.AppConnection.Regeneration.Ajoute_Suppression_Tache((long)this.CurrentEnvironmentId, tache.COD_Tache) == null)
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0039", "La suppression a déjà été programmée", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_003a", "Suppression de tâche", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				else
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_003b", "La tâche de suppression a été programmée.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_003c", "Programmation de la tâche", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
			}
		}

		/// <summary>
		/// Opens the requests window as a modal dialog. Formulaire_Configurer is called before
		/// ShowDialog so the form is set up before it is shown.
		/// </summary>
		private void ShowDemandes()
		{
			frm_Visualiser_Demandes frmVisualiserDemandes = new frm_Visualiser_Demandes();
			frmVisualiserDemandes.Formulaire_Configurer();
			frmVisualiserDemandes.ShowDialog(this);
			// A form shown with ShowDialog is not disposed when it closes, so it is disposed here
			// once the dialog returns.
			frmVisualiserDemandes.Dispose();
		}

		/// <summary>
		/// Opens the history window, filtered to the environment of the selected processing when
		/// one is selected. Otherwise -1 is passed for the environment argument.
		/// </summary>
		private void ShowHistoriques()
		{
			frm_Visualiser_Historiques frmVisualiserHistoriques = new frm_Visualiser_Historiques();
			// The wait cursor covers only Formulaire_Configurer. It is reset before ShowDialog,
			// because the modal dialog blocks until it is closed.
			this.Cursor = Cursors.WaitCursor;
			if (this.TraitementsGrid.CurrentRow != null)
			{
				Traitement boundItem = (Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem;
				// The environment id is read from the processing's Session_Environnement. The
				// remaining arguments false and -1 are the same in both branches.
				frmVisualiserHistoriques.Formulaire_Configurer(this.AppConnection, boundItem.Session_Environnement.ID_Environnement, false, -1L);
			}
			else
			{
				frmVisualiserHistoriques.Formulaire_Configurer(this.AppConnection, -1L, false, -1L);
			}
			this.Cursor = Cursors.Default;
			frmVisualiserHistoriques.ShowDialog(this);
			frmVisualiserHistoriques.Dispose();
		}

		/// <summary>
		/// Opens the integration directory for the selected processing's environment and
		/// integration date. A false return from Ouvre_Repertoire is reported as a read error.
		/// </summary>
		private void OpenIntegrationDirectory(object sender, EventArgs e)
		{
			if (this.TraitementsGrid.CurrentRow != null)
			{
				Traitement boundItem = (Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem;
				claIntegration claIntegration = new claIntegration(this.AppConnection);
				// The environment id is cast to short to index AppConnection.Environnements. The
				// same lookup is repeated in the journal and integration file handlers.
				claEnvironnement claEnvironnement = this.AppConnection.Environnements[(short)boundItem.Session_Environnement.ID_Environnement];
				if (!claIntegration.Ouvre_Repertoire(claEnvironnement, boundItem.Date_Integration))
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_003d", "Erreur lors de la lecture du répertoire des fichiers.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0049", "Répertoire des fichiers", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Same pattern as OpenIntegrationDirectory, but it calls Ouvre_Fichier_Journal and shows
		/// its own error text when that returns false.
		/// </summary>
		private void OpenJournalFile(object sender, EventArgs e)
		{
			if (this.TraitementsGrid.CurrentRow != null)
			{
				Traitement boundItem = (Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem;
				claIntegration claIntegration = new claIntegration(this.AppConnection);
				claEnvironnement claEnvironnement = this.AppConnection.Environnements[(short)boundItem.Session_Environnement.ID_Environnement];
				if (!claIntegration.Ouvre_Fichier_Journal(claEnvironnement, boundItem.Date_Integration))
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0041", "Erreur lors de la lecture du fichier journal.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0042", "Fichier Journal", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Opens the integration file for the selected processing. Besides the environment and
		/// date, it passes the processing's Traitement_Fichier and its EnErreur flag to
		/// Ouvre_Fichier_Integration.
		/// </summary>
		private void OpenIntegrationFile(object sender, EventArgs e)
		{
			if (this.TraitementsGrid.CurrentRow != null)
			{
				Traitement boundItem = (Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem;
				claIntegration claIntegration = new claIntegration(this.AppConnection);
				claEnvironnement claEnvironnement = this.AppConnection.Environnements[(short)boundItem.Session_Environnement.ID_Environnement];
				if (!claIntegration.Ouvre_Fichier_Integration(claEnvironnement, boundItem.Date_Integration, boundItem.Traitement_Fichier, boundItem.EnErreur))
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0045", "Erreur lors de la lecture du fichier d'intégration.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0046", "Fichier d'intégration", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Unlike the other file handlers, this one needs no claIntegration or environment lookup.
		/// It asks AppConnection to open the error file by ID_Traitement and reports a false
		/// return.
		/// </summary>
		private void OpenErrorFile(object sender, EventArgs e)
		{
			if (this.TraitementsGrid.CurrentRow != null)
			{
				Traitement boundItem = (Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem;
				if (!this.AppConnection.Ouvrir_FichierErreurTraitement(boundItem.ID_Traitement))
				{
					MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0043", "Erreur lors de la lecture du fichier des Erreurs.", Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0044", "Fichier des Erreurs", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		private void OnRefreshDetails(object sender, EventArgs e)
		{
			this.RefreshDetails();
		}

		/// <summary>
		/// Shared selection handler for the detail grids; the sender is cast to VSDataGridView. If
		/// there is no current row, or the row has no bound item (for example a new-row
		/// placeholder), the modifications grid is cleared. Otherwise the bound item is loaded into
		/// it.
		/// </summary>
		private void OnDetailGridSelectionChanged(object sender, EventArgs e)
		{
			try
			{
				if (((VSDataGridView)sender).CurrentRow == null)
				{
					this.ClearModificationsGrid();
				}
				else if (((VSDataGridView)sender).CurrentRow.DataBoundItem == null)
				{
					this.ClearModificationsGrid();
				}
				else
				{
					this.LoadModifications(((VSDataGridView)sender).CurrentRow.DataBoundItem);
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Switching tabs clears the modifications grid first. The handler then looks up, by tab
		/// name, the grid and the page index and count fields that belong to that tab, and copies
		/// that pair into the shared paging boxes.
		/// </summary>
		private void OnTabSelectedIndexChanged(object sender, EventArgs e)
		{
			TabPage selectedTab = null;
			VSDataGridView vsDataGridView = null;
			this.ClearModificationsGrid();
			selectedTab = this.MainTabControl.SelectedTab;
			string name = selectedTab.Name;
			switch (name)
			{
				case "tbp_Taches":
					vsDataGridView = this.TachesGrid;
					this.PageNumberTextBox.Value = this.TachePageIndex;
					this.PageCountTextBox.Value = this.TachePageCount;
					break;
				case "tbp_OFs":
					vsDataGridView = this.EntitesGrid;
					this.PageNumberTextBox.Value = this.EntitePageIndex;
					this.PageCountTextBox.Value = this.EntitePageCount;
					break;
				case "tbp_Stocks":
					vsDataGridView = this.IpsGrid;
					this.PageNumberTextBox.Value = this.IpPageIndex;
					this.PageCountTextBox.Value = this.IpPageCount;
					break;
				case "tbp_Articles":
					vsDataGridView = this.DrefsGrid;
					this.PageNumberTextBox.Value = this.DrefPageIndex;
					this.PageCountTextBox.Value = this.DrefPageCount;
					break;
				case "tbp_Affectations":
					vsDataGridView = this.LiensGrid;
					this.PageNumberTextBox.Value = this.LienPageIndex;
					this.PageCountTextBox.Value = this.LienPageCount;
					break;
				case "tbp_Etiquettes":
					vsDataGridView = this.CalendriersGrid;
					this.PageNumberTextBox.Value = this.CalendrierPageIndex;
					this.PageCountTextBox.Value = this.CalendrierPageCount;
					break;
				// A tab name not in the list returns at once, so neither UpdatePagingControls nor
				// LoadModifications runs for it.
				default:
					return;
			}
			this.UpdatePagingControls();
			// After the switch, the modifications grid shows the new tab's current row, if it has
			// one. If it has none, the grid stays cleared from the start of the handler.
			if (vsDataGridView.CurrentRow != null)
			{
				this.LoadModifications(vsDataGridView.CurrentRow.DataBoundItem);
			}
		}

		/// <summary>
		/// Rebuilds the task grid's menu each time it opens. FilterColumnIndex is set from the
		/// clicked column before any item is added, so the handlers the items are wired to can read
		/// that column later. No items are added when the grid has no current row.
		/// </summary>
		private void OnTachesContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			this.FilterColumnIndex = e.ColumnIndex;
			if (this.TachesGrid.CurrentRow != null)
			{
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_000f", "Régénérer l'OF", Array.Empty<string>()), (Image)null, new EventHandler(ApplyRowFilter));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0014", "Supprimer l'OF", Array.Empty<string>()), (Image)null, new EventHandler(CopySelectedCellToClipboard));
				e.ContextMenu.Items.Add("-");
				// An extra item and separator are added only when the menu was opened on column
				// index 1.
				if (this.FilterColumnIndex == 1)
				{
					e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_000f", "Régénérer l'OF", Array.Empty<string>()), (Image)null, new EventHandler(onSelectedRowChanged));
					e.ContextMenu.Items.Add("-");
				}
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_000c", "Copier", Array.Empty<string>()), (Image)null, new EventHandler(RegenerateOf));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0009", "Régénérer", Array.Empty<string>()), (Image)null, new EventHandler(RegenerateTache));
				e.ContextMenu.Items.Add("-");
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_000d", "Supprimer", Array.Empty<string>()), (Image)null, new EventHandler(DeleteOf));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0012", "Supprimer la tâche", Array.Empty<string>()), (Image)null, new EventHandler(DeleteTache));
			}
		}

		/// <summary>
		/// The OF, article, assignment and label grid menus all follow this pattern. Each clears
		/// its items, records the column, and adds two items wired to ApplyRowFilter and
		/// CopySelectedCellToClipboard, but only when its grid has a current row; each grid uses
		/// its own text keys.
		/// </summary>
		private void OnEntitesContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			this.FilterColumnIndex = e.ColumnIndex;
			if (this.EntitesGrid.CurrentRow != null)
			{
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_000c", "Copier", Array.Empty<string>()), (Image)null, new EventHandler(ApplyRowFilter));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0009", "Régénérer", Array.Empty<string>()), (Image)null, new EventHandler(CopySelectedCellToClipboard));
			}
		}

		private void OnDrefsContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			this.FilterColumnIndex = e.ColumnIndex;
			if (this.DrefsGrid.CurrentRow != null)
			{
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_001b", "Copier", Array.Empty<string>()), (Image)null, new EventHandler(ApplyRowFilter));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0019", "Régénérer", Array.Empty<string>()), (Image)null, new EventHandler(CopySelectedCellToClipboard));
			}
		}

		private void OnLiensContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			this.FilterColumnIndex = e.ColumnIndex;
			if (this.LiensGrid.CurrentRow != null)
			{
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_001f", "Copier", Array.Empty<string>()), (Image)null, new EventHandler(ApplyRowFilter));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_001d", "Régénérer", Array.Empty<string>()), (Image)null, new EventHandler(CopySelectedCellToClipboard));
			}
		}

		private void OnCalendriersContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			this.FilterColumnIndex = e.ColumnIndex;
			if (this.CalendriersGrid.CurrentRow != null)
			{
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0020", "Copier", Array.Empty<string>()), (Image)null, new EventHandler(ApplyRowFilter));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_001e", "Régénérer", Array.Empty<string>()), (Image)null, new EventHandler(CopySelectedCellToClipboard));
			}
		}

		/// <summary>
		/// The stock grid menu adds the same two items as the other detail grids, then a separator
		/// and a third item wired to RegenerateOf.
		/// </summary>
		private void OnIpsContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			this.FilterColumnIndex = e.ColumnIndex;
			if (this.IpsGrid.CurrentRow != null)
			{
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0017", "Copier", Array.Empty<string>()), (Image)null, new EventHandler(ApplyRowFilter));
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0013", "Régénérer le stock", Array.Empty<string>()), (Image)null, new EventHandler(CopySelectedCellToClipboard));
				e.ContextMenu.Items.Add("-");
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0018", "Régénérer", Array.Empty<string>()), (Image)null, new EventHandler(RegenerateOf));
			}
		}

		private void OnCloseClick(object sender, EventArgs e)
		{
			this.Close();
		}

		private void OnDemandesClick(object sender, EventArgs e)
		{
			this.ShowDemandes();
		}

		private void OnHistoriquesClick(object sender, EventArgs e)
		{
			this.ShowHistoriques();
		}

		/// <summary>
		/// Full refresh. It clears the modifications grid, reloads the processing list, then
		/// reselects the row whose ID_Traitement matches selectedProcessing. The search stops at
		/// the first match. If no row matches, the selection produced by the reload is left as is.
		/// </summary>
		private void OnRefreshClick(object sender, EventArgs e)
		{
			this.ClearModificationsGrid();
			this.LoadTraitements();
			if (this.selectedProcessing != null)
			{
				foreach (VSDataGridViewRow row in this.TraitementsGrid.Rows)
				{
					if (((Traitement)row.DataBoundItem).ID_Traitement == this.selectedProcessing.ID_Traitement)
					{
						// ClearSelection comes before setting Selected, so only the matched row
						// ends up selected.
						this.TraitementsGrid.ClearSelection();
						row.Selected = true;
						break;
					}
				}
			}
		}

		private void OnTraitementsReloadRequested(object sender, EventArgs e)
		{
			this.LoadTraitements();
		}

		/// <summary>
		/// Reloads the modifications grid for SelectedItem, the item tracked elsewhere in the form,
		/// rather than reading it again from a grid's current row.
		/// </summary>
		private void OnReloadModifications(object sender, EventArgs e)
		{
			this.LoadModifications(this.SelectedItem);
		}

		/// <summary>
		/// Builds the processing grid menu only when the current row has a bound Traitement. The
		/// three integration entries are enabled only when EstIntegrer is true, and the error file
		/// entry only when EnErreur is true. Disabled entries still appear in the menu.
		/// </summary>
		private void OnTraitementsContextMenu(object sender, VSDataGridViewContextMenuEventArg e)
		{
			e.ContextMenu.Items.Clear();
			if (this.TraitementsGrid.CurrentRow != null && this.TraitementsGrid.CurrentRow.DataBoundItem != null)
			{
				Traitement boundItem = (Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem;
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0003", "Ouvrir le fichier d'intégration", Array.Empty<string>()), (Image)null, new EventHandler(OpenIntegrationFile)).Enabled = boundItem.EstIntegrer;
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0006", "Ouvrir le fichier Journal", Array.Empty<string>()), (Image)null, new EventHandler(OpenJournalFile)).Enabled = boundItem.EstIntegrer;
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_0005", "Ouvrir le répertoire du fichier d'intégration", Array.Empty<string>()), (Image)null, new EventHandler(OpenIntegrationDirectory)).Enabled = boundItem.EstIntegrer;
				e.ContextMenu.Items.Add("-");
				e.ContextMenu.Items.Add(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "txt_000a", "Ouvrir le fichier des Erreurs", Array.Empty<string>()), (Image)null, new EventHandler(OpenErrorFile)).Enabled = boundItem.EnErreur;
			}
		}

		private void OnModeChanged(object sender, EventArgs e)
		{
			this.LoadTraitements();
		}

		private void OnShowAllChangesChanged(object sender, EventArgs e)
		{
			this.LoadTraitements();
		}

		private void OnIgnoredEvent(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Keeps the mode radio button 26 pixels to the right of the splitter. The show-all radio
		/// is kept on the same row, 226 pixels further right. For example, a SplitterDistance of
		/// 300 gives lefts of 326 and 552. The grid then recalculates its automatic sizing.
		/// </summary>
		private void OnSplitterMoved(object sender, EventArgs e)
		{
			this.modeRadioButton.Left = this.innerSplitContainer.SplitterDistance + 26;
			this.ShowAllChangesRadio.Top = this.modeRadioButton.Top;
			this.ShowAllChangesRadio.Left = this.modeRadioButton.Left + 226;
			this.TraitementsGrid.CalcAutosize();
		}

		/// <summary>
		/// Callers use SetBusy(true) and SetBusy(false) in pairs. true shows the wait cursor and
		/// suspends layout; false resumes layout with a forced layout pass and restores the default
		/// cursor.
		/// </summary>
		private void SetBusy(bool busy)
		{
			bool flag = busy;
			if (flag)
			{
				this.Cursor = Cursors.WaitCursor;
				this.SuspendLayout();
			}
			else
			{
				this.ResumeLayout(true);
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Moves the active tab back one page. Each tab keeps its own page index field, so paging
		/// one tab leaves the others unchanged. The chosen loader reloads that tab for
		/// SelectedTraitementId with false as its second argument, and the new index is then copied
		/// into PageNumberTextBox.
		/// </summary>
		private void OnPreviousPageClick(object sender, EventArgs e)
		{
			this.SetBusy(true);
			switch (this.MainTabControl.SelectedTab.Name)
			{
				case "tbp_Taches":
					// The index is decremented without a lower bound check in this method. For
					// example, TachePageIndex 3 becomes 2, then LoadTaches fetches that page.
					this.TachePageIndex--;
					this.LoadTaches(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.TachePageIndex;
					break;
				case "tbp_OFs":
					this.EntitePageIndex--;
					this.LoadEntites(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.EntitePageIndex;
					break;
				case "tbp_Stocks":
					this.IpPageIndex--;
					this.LoadIps(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.IpPageIndex;
					break;
				case "tbp_Articles":
					this.DrefPageIndex--;
					this.LoadDrefs(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.DrefPageIndex;
					break;
				case "tbp_Affectations":
					this.LienPageIndex--;
					this.LoadLiens(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.LienPageIndex;
					break;
				case "tbp_Etiquettes":
					this.CalendrierPageIndex--;
					this.LoadCalendriers(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.CalendrierPageIndex;
					break;
				default:
					return;
			}
			// UpdatePagingControls runs after the index and the page box have changed, so the
			// paging controls are based on the new page.
			this.UpdatePagingControls();
			this.SetBusy(false);
		}

		/// <summary>
		/// Jumps the active tab to page 1; pages are numbered from 1 here. It then reloads and
		/// updates the controls the same way as the other paging handlers.
		/// </summary>
		private void OnFirstPageClick(object sender, EventArgs e)
		{
			this.SetBusy(true);
			switch (this.MainTabControl.SelectedTab.Name)
			{
				case "tbp_Taches":
					this.TachePageIndex = 1;
					this.LoadTaches(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.TachePageIndex;
					break;
				case "tbp_OFs":
					this.EntitePageIndex = 1;
					this.LoadEntites(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.EntitePageIndex;
					break;
				case "tbp_Stocks":
					this.IpPageIndex = 1;
					this.LoadIps(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.IpPageIndex;
					break;
				case "tbp_Articles":
					this.DrefPageIndex = 1;
					this.LoadDrefs(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.DrefPageIndex;
					break;
				case "tbp_Affectations":
					this.LienPageIndex = 1;
					this.LoadLiens(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.LienPageIndex;
					break;
				case "tbp_Etiquettes":
					this.CalendrierPageIndex = 1;
					this.LoadCalendriers(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.CalendrierPageIndex;
					break;
				default:
					return;
			}
			this.UpdatePagingControls();
			this.SetBusy(false);
		}

		/// <summary>
		/// Moves the active tab forward one page. For example, EntitePageIndex 4 with
		/// EntitePageCount 7 becomes 5 before LoadEntites runs. The index is not compared with the
		/// page count in this method.
		/// </summary>
		private void OnNextPageClick(object sender, EventArgs e)
		{
			this.SetBusy(true);
			switch (this.MainTabControl.SelectedTab.Name)
			{
				case "tbp_Taches":
					this.TachePageIndex++;
					this.LoadTaches(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.TachePageIndex;
					break;
				case "tbp_OFs":
					this.EntitePageIndex++;
					this.LoadEntites(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.EntitePageIndex;
					break;
				case "tbp_Stocks":
					this.IpPageIndex++;
					this.LoadIps(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.IpPageIndex;
					break;
				case "tbp_Articles":
					this.DrefPageIndex++;
					this.LoadDrefs(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.DrefPageIndex;
					break;
				case "tbp_Affectations":
					this.LienPageIndex++;
					this.LoadLiens(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.LienPageIndex;
					break;
				case "tbp_Etiquettes":
					this.CalendrierPageIndex++;
					this.LoadCalendriers(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.CalendrierPageIndex;
					break;
				default:
					return;
			}
			this.UpdatePagingControls();
			this.SetBusy(false);
		}

		/// <summary>
		/// Sets the active tab's index to its stored page count. For example, DrefPageCount 9 makes
		/// DrefPageIndex 9. The count is whatever the last load left in that field.
		/// </summary>
		private void OnLastPageClick(object sender, EventArgs e)
		{
			this.SetBusy(true);
			switch (this.MainTabControl.SelectedTab.Name)
			{
				case "tbp_Taches":
					this.TachePageIndex = this.TachePageCount;
					this.LoadTaches(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.TachePageIndex;
					break;
				case "tbp_OFs":
					this.EntitePageIndex = this.EntitePageCount;
					this.LoadEntites(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.EntitePageIndex;
					break;
				case "tbp_Stocks":
					this.IpPageIndex = this.IpPageCount;
					this.LoadIps(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.IpPageIndex;
					break;
				case "tbp_Articles":
					this.DrefPageIndex = this.DrefPageCount;
					this.LoadDrefs(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.DrefPageIndex;
					break;
				case "tbp_Affectations":
					this.LienPageIndex = this.LienPageCount;
					this.LoadLiens(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.LienPageIndex;
					break;
				case "tbp_Etiquettes":
					this.CalendrierPageIndex = this.CalendrierPageCount;
					this.LoadCalendriers(this.SelectedTraitementId, false);
					this.PageNumberTextBox.Value = this.CalendrierPageIndex;
					break;
				default:
					return;
			}
			this.UpdatePagingControls();
			this.SetBusy(false);
		}
	}
}
