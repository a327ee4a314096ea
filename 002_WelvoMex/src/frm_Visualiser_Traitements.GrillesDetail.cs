/*
 * Drives the detail grid and sub-grids of the treatments viewer form: sorting, filter changes,
 * opening dialogs, splitter layout and disposal. Sort and filter events from the grids are passed
 * to per-grid helpers, and each filter change reloads its grid for the treatment held in
 * _lngIdTraitementCur. The detail grid is sorted in memory by binding it to a reordered copy of
 * its ModificationItem list. The error and history dialogs read the treatment bound to the current
 * row of dtg_Traitements.
 */
using ObvaLio;
using AppConnect;
using AppConnect.Classes;
using WelvoMex.Entity;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
	public partial class frm_Visualiser_Traitements : Form
	{
		/// <summary>
		/// Finds the column by its bound property name and returns with no change if none matches.
		/// Only "Complement" and "Valeur" reorder the data; any other matching column gets just its
		/// header glyph updated.
		/// </summary>
		private void f_Trier_Detail_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
		{
			VSDataGridViewColumn pColumn = dtg_Detail.Columns.FirstOrDefault((VSDataGridViewColumn x) => x.DataPropertyName == p_strNomColonne);
			if (pColumn == null)
			{
				return;
			}
			// The wait cursor covers the in-memory sort and is reset at the end of the method.
			Cursor = Cursors.WaitCursor;
			switch (p_strNomColonne)
			{
			case "Complement":
				switch (p_Sort)
				{
				case ListSortDirection.Descending:
					// The bound data is cast back to List<ModificationItem>, so the grid must be
					// bound to that exact type. ToList builds a new list, which becomes the new
					// binding.
					dtg_Detail.Datasource = ((List<ModificationItem>)dtg_Detail.DataSource).OrderByDescending((ModificationItem x) => x.Complement).ToList();
					break;
				case ListSortDirection.Ascending:
					dtg_Detail.Datasource = ((List<ModificationItem>)dtg_Detail.DataSource).OrderBy((ModificationItem x) => x.Complement).ToList();
					break;
				}
				break;
			case "Valeur":
				switch (p_Sort)
				{
				case ListSortDirection.Descending:
					dtg_Detail.Datasource = ((List<ModificationItem>)dtg_Detail.DataSource).OrderByDescending((ModificationItem x) => x.Valeur).ToList();
					break;
				case ListSortDirection.Ascending:
					dtg_Detail.Datasource = ((List<ModificationItem>)dtg_Detail.DataSource).OrderBy((ModificationItem x) => x.Valeur).ToList();
					break;
				}
				break;
			}
			// The glyph is set after the reorder so the header shows the new direction. Any value
			// other than Ascending shows a descending glyph.
			pColumn.GetHeaderCell.SortGlyphDirection = ((p_Sort == ListSortDirection.Ascending) ? SortOrder.Ascending : SortOrder.Descending);
			Cursor = Cursors.Default;
		}

		private void f_Afficher_Erreur_Traitement()
		{
			Traitement oTraitement = null;
			frm_Visualiser_Erreur frm_Visualiser_Erreur = new frm_Visualiser_Erreur();
			// Needs a selected row whose bound item is a Traitement.
			oTraitement = (Traitement)dtg_Traitements.CurrentRow.DataBoundItem;
			// The title is looked up by key "_#0385", and the given French text is passed as its
			// default.
			frm_Visualiser_Erreur.Formulaire_Configurer(oTraitement.Traitement_Erreur, _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0385", "Visualisation d'une erreur de traitement"));
			frm_Visualiser_Erreur.ShowDialog(this);
			// The dialog is modal over this form and is disposed once it closes.
			frm_Visualiser_Erreur.Dispose();
		}

		private void f_Afficher_Historiques_Traitement()
		{
			Traitement oTraitement = null;
			frm_Visualiser_Historiques frm_Visualiser_Historiques = new frm_Visualiser_Historiques();
			oTraitement = (Traitement)dtg_Traitements.CurrentRow.DataBoundItem;
			// Opens the history for this treatment's environment and ID, with p_blnVerrouiller set
			// to false.
			frm_Visualiser_Historiques.Formulaire_Configurer(_oApplication, oTraitement.ID_Environnement, p_blnVerrouiller: false, oTraitement.ID_Traitement);
			frm_Visualiser_Historiques.ShowDialog(this);
			frm_Visualiser_Historiques.Dispose();
		}

		private void dtg_IP_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
		{
			f_Trier_IP_Par(pColumn.DataPropertyName, p_Sort);
		}

		private void dtg_Entites_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
		{
			f_Trier_Entite_Par(pColumn.DataPropertyName, p_Sort);
		}

		private void dtg_Dref_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
		{
			f_Trier_Dref_Par(pColumn.DataPropertyName, p_Sort);
		}

		private void dtg_Liens_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort)
		{
			f_Trier_Lien_Par(pColumn.DataPropertyName, p_Sort);
		}

		private void dtg_Taches_DefaultSort(object Sender, EventArgs e)
		{
			// Empties _strLastColumnSort before the reload, so the reload runs with no stored
			// column name.
			_strLastColumnSort = string.Empty;
			f_Afficher_Donnees_Taches(_lngIdTraitementCur, p_blnCompteur: false);
		}

		private void grf_Taches_FilterChanged(object sender, EventArgs e)
		{
			// Each filter handler reloads only its own grid for _lngIdTraitementCur, always
			// passing p_blnCompteur as false.
			f_Afficher_Donnees_Taches(_lngIdTraitementCur, p_blnCompteur: false);
		}

		private void grf_IP_FilterChanged(object sender, EventArgs e)
		{
			f_Afficher_Donnees_IP(_lngIdTraitementCur, p_blnCompteur: false);
		}

		private void grf_Entites_FilterChanged(object sender, EventArgs e)
		{
			f_Afficher_Donnees_Entites(_lngIdTraitementCur, p_blnCompteur: false);
		}

		private void grf_Dref_FilterChanged(object sender, EventArgs e)
		{
			f_Afficher_Donnees_DREF(_lngIdTraitementCur, p_blnCompteur: false);
		}

		private void grf_Liens_FilterChanged(object sender, EventArgs e)
		{
			f_Afficher_Donnees_Liens(_lngIdTraitementCur, p_blnCompteur: false);
		}

		private void VisualiserErreur(object sender, EventArgs e)
		{
			f_Afficher_Erreur_Traitement();
		}

		private void VisualiserHistoriques(object sender, EventArgs e)
		{
			f_Afficher_Historiques_Traitement();
		}

		private void split_Detail_SplitterMoved(object sender, SplitterEventArgs e)
		{
			// Keeps the radio buttons aligned with the splitter. For example, with
			// SplitterDistance 300, rdo_Modifier.Left becomes 326 and rdo_Tous.Left becomes 552.
			rdo_Modifier.Left = split_Detail.SplitterDistance + 26;
			rdo_Tous.Left = rdo_Modifier.Left + 226;
		}

		protected override void Dispose(bool disposing)
		{
			// Designer components are released only on an explicit dispose, when disposing is
			// true.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
