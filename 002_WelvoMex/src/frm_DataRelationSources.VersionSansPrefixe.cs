/*
 * Dialog that defines a relation between two data sources by pairing columns by position. The
 * caller builds it with an environment, then calls Formulaire_Configurer with a mode and a
 * relation, which fills both source combos. Each combo selection reloads its tree of columns.
 * Double-clicking a tree node appends a physical column to the matching list, and double-clicking
 * a list entry removes it. Enregistrer runs TraiterValidation, and only if it passes does
 * Mettre_Jour_Relation write the label, source numbers and both column lists back into the
 * relation object read through Relation.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Linq;

using CalreVo.Controls;
using AppConnect.Classes;
using AppConnect.Sources;

namespace WelvoMex
{
	public partial class frm_DataRelationSources : Form
	{
		#region Variables locales

		/// <summary>
		/// Environment that supplies the source list, each source's schema and the duplicate-label
		/// check.
		/// </summary>
		private claEnvironnement cEnvironnement = null;
		/// <summary>
		/// Relation being edited; Mettre_Jour_Relation writes into this object rather than creating
		/// one, so a saving mode needs a non-null relation.
		/// </summary>
		private claDataRelation cDataRelation = null;
		/// <summary>
		/// Mode chosen in Formulaire_Configurer; it decides the read-only label, the load path and
		/// whether label uniqueness is checked.
		/// </summary>
		private eTypeSaisie cTypeSaisie = eTypeSaisie.Consultation;

		#endregion

		#region Proprietes

		/// <summary> Relation en cours de saisie </summary>
		public claDataRelation Relation
		{
			get { return cDataRelation; }
		}

		#endregion

		#region Constructeurs

		//-------------------------------------------------------------------------------------------//
		// Constructeurs
		//-------------------------------------------------------------------------------------------//
		public frm_DataRelationSources(claEnvironnement p_Env)
		{
			InitializeComponent();

			cEnvironnement = p_Env;
			cDataRelation = null;
			cTypeSaisie = eTypeSaisie.Consultation;

			// Combo and list items are cboItem objects, so these member names bind display text to
			// Libelle and the stored object to Valeur.
			this.vsListBox_source.DisplayMember = "Libelle";
			this.vsListBox_source.ValueMember = "Valeur";
			this.vsListBox_destination.DisplayMember = "Libelle";
			this.vsListBox_destination.ValueMember = "Valeur";
			this.vsCB_SourcesOrigine.DisplayMember = "Libelle";
			this.vsCB_SourcesOrigine.ValueMember = "Valeur";
			this.vsCB_SourceDestination.DisplayMember = "Libelle";
			this.vsCB_SourceDestination.ValueMember = "Valeur";
		}

		public void Formulaire_Configurer(eTypeSaisie p_ModeSaisie, claDataRelation p_Relation)
		{
			cTypeSaisie = p_ModeSaisie;
			cDataRelation = p_Relation;

			// Consultation only locks the label; the combos, trees and lists stay editable.
			if (p_ModeSaisie == eTypeSaisie.Consultation)
			{
				vsTB_libelle.ReadOnly = true;
			}
			if (p_ModeSaisie == eTypeSaisie.Modification)
			{
				// A modification with no relation returns before loading, leaving the combos and
				// trees empty.
				if (p_Relation == null)
					return;
			}

			Charger_Donnees();
		}

		/// <summary> Charger les données dans le controle </summary>
		private void Charger_Donnees()
		{
			// Items are appended, not cleared, so each call adds the full source list again.
			Charger_ComboBox(this.vsCB_SourcesOrigine);
			Charger_ComboBox(this.vsCB_SourceDestination);

			if (cTypeSaisie == eTypeSaisie.Ajout)
			{
				// Index 0 and 1 assume at least two sources; new relations start with the first
				// source as origin and the second as destination.
				vsCB_SourcesOrigine.SelectedIndex = 0;
				vsCB_SourceDestination.SelectedIndex = 1;

				Charger_TreeView(this.vsTV_SchemaSource, this.NoSource(this.vsCB_SourcesOrigine));
				Charger_TreeView(this.vsTV_SchemaDestination, this.NoSource(this.vsCB_SourceDestination));
				return;
			}

			// Outside Ajout the relation must be non-null, since its fields are read directly
			// here.
			vsTB_libelle.Text = cDataRelation.Libelle;
			// Selecting the source raises SelectedIndexChanged, which loads that side's tree.
			SelectionnerSource(this.vsCB_SourcesOrigine, cDataRelation.Source_Origine);
			SelectionnerSource(this.vsCB_SourceDestination, cDataRelation.Source_Destination);
			this.Charger_ListBox(this.vsListBox_source, this.cDataRelation.Colonnes_Source);
			this.Charger_ListBox(this.vsListBox_destination, this.cDataRelation.Colonnes_Destination);
		}

		/// <summary> Mettre à  jour les données </summary>
		private void Mettre_Jour_Relation()
		{
			this.cDataRelation.Libelle = this.vsTB_libelle.Text.Trim();
			this.cDataRelation.Source_Origine = NoSource(this.vsCB_SourcesOrigine);
			this.cDataRelation.Source_Destination = NoSource(this.vsCB_SourceDestination);
			this.cDataRelation.Colonnes_Source = this.ColonnesSources(this.vsListBox_source);
			this.cDataRelation.Colonnes_Destination = this.ColonnesSources(this.vsListBox_destination);
		}

		private bool TraiterValidation()
		{
			// Checks run in order: label present, label unique in Ajout mode, both lists
			// non-empty, equal counts, then matching types pair by pair.
			if (string.IsNullOrWhiteSpace(vsTB_libelle.BoxText))
			{
				MessageBox.Show(this, "Le libellé de la relation est obligatoire.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}
			if (cTypeSaisie == eTypeSaisie.Ajout)
			{
				if (this.cEnvironnement.Relation_Existe(this.vsTB_libelle.BoxText.Trim()))
				{
					MessageBox.Show(this, "Une relation portant ce libellé existe déjà.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return false;
				}
			}

			if ((this.vsListBox_source.Items.Count == 0) | (this.vsListBox_destination.Items.Count == 0))
			{
				MessageBox.Show(this, "Aucune colonne n'est sélectionnée.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}
			if (this.vsListBox_source.Items.Count != this.vsListBox_destination.Items.Count)
			{
				MessageBox.Show(this, "Le nombre de colonnes source et destination doit être identique.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return false;
			}

			// Columns are paired by index. For example, source [A int, B text] and destination [C
			// int, D int] match at 0 but prompt at 1; Yes moves on, No cancels the save.
			for (int i = 0; i < this.vsListBox_source.Items.Count; i += 1)
			{
				cboItem Source = (cboItem)this.vsListBox_source.Items[i];
				cboItem Destination = (cboItem)this.vsListBox_destination.Items[i];

				if (((Colonne)Source.Valeur).Data_Type == ((Colonne)Destination.Valeur).Data_Type)
					continue;

				if (MessageBox.Show(this, "Les colonnes (" + i.ToString() + ") n'ont pas le même type de données. Continuer ?", "Erreur", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
					return false;
			}

			return true;
		}

		/// <summary> Charger la liste des sources dans la combo </summary>
		private void Charger_ComboBox(VSComboBox p_ComboBox)
		{
			foreach (claSource Source in cEnvironnement.Liste_Sources.getListe_Sources())
			{
				cboItem Element = new cboItem(Source.Libelle, Source);
				p_ComboBox.Items.Add(Element);
			}
		}

		private void SelectionnerSource(VSComboBox p_ComboBox, short p_Source)
		{
			// If no source has the requested number, the selection is left unchanged.
			for (int i = 0; i < p_ComboBox.Items.Count; i += 1)
			{
				cboItem EnumItem = (cboItem)p_ComboBox.Items[i];
				if (((claSource)EnumItem.Valeur).Numero == p_Source)
				{
					p_ComboBox.SelectedIndex = i;
					return;
				}
			}
		}

		private short NoSource(VSComboBox p_ComboBox)
		{
			// -1 marks a combo with no selection.
			if (p_ComboBox.SelectedItem == null)
				return -1;

			cboItem EnumItem = (cboItem)p_ComboBox.SelectedItem;
			return ((claSource)EnumItem.Valeur).Numero;
		}

		private List<Colonne> ColonnesSources(VSListBox ListBox)
		{
			List<Colonne> Retour = new List<Colonne>();

			// Keeps the list's display order, which is the pairing order checked in
			// TraiterValidation.
			foreach (cboItem Element in ListBox.Items)
				Retour.Add((Colonne)Element.Valeur);

			return Retour;
		}

		private void Charger_TreeView(VSTreeView p_TreeView, short p_NoSource)
		{
			TreeNode NE = null;
			// Physical schema columns become root nodes tagged with their Colonne; calculated
			// columns go under a separate untagged group node.
			p_TreeView.Nodes.Clear();
			claSource SourceComptable = cEnvironnement.Sources(p_NoSource);

			foreach (Colonne Col in SourceComptable.SchemaSource.Values)
			{
				TreeNode NColonne = new TreeNode(Col.Libelle);
				p_TreeView.Nodes.Add(NColonne);
				NColonne.Tag = Col;
			}

			NE = new TreeNode("Colonnes calculées");
			p_TreeView.Nodes.Add(NE);

			foreach (Colonne Col in SourceComptable.Colonnes_Calculees)
			{
				// Physical columns in the calculated collection are skipped because they already
				// appear in the schema.
				if (Col.Colonne_Type == eTypeColonne.Physique)
					continue;

				TreeNode NColonne = new TreeNode(Col.Libelle);
				NE.Nodes.Add(NColonne);
				NColonne.Tag = Col;
			}
		}

		private void Charger_ListBox(VSListBox ListBox, List<Colonne> LstCol)
		{
			ListBox.Items.Clear();

			foreach (Colonne ColSrc in LstCol)
			{
				cboItem Element = new cboItem(ColSrc.Libelle, ColSrc);
				ListBox.Items.Add(Element);
			}
		}

		private bool VerifierPresence(VSListBox ListBox, Colonne p_Colonne)
		{
			foreach (cboItem Element in ListBox.Items)
			{
				// Compares with ==, so each column can be listed only once per side.
				if ((Colonne)Element.Valeur == p_Colonne)
					return true;
			}
			return false;
		}

		private void EnleverListBoxItem(int p_NoListBox)
		{
			VSListBox ListBOX = null;
			Colonne ColaEnlever = null;

			// 1 selects the source list, 2 the destination list.
			switch (p_NoListBox)
			{
				case 1:
					ListBOX = this.vsListBox_source;
					break;
				case 2:
					ListBOX = this.vsListBox_destination;
					break;
			}

			if (ListBOX.SelectedItem == null)
				return;

			ColaEnlever = (Colonne)((cboItem)ListBOX.SelectedItem).Valeur;

			if (ColaEnlever == null)
				return;

			// Removing an item shifts later items up, which changes their pairing with the other
			// side.
			ListBOX.Items.Remove(ListBOX.SelectedItem);
			ListBOX.SelectedItem = null;
		}

		#endregion

		#region Evenements Boutons
		//-------------------------------------------------------------------------------------------//
		// Traitement des évènements
		//-------------------------------------------------------------------------------------------//
		private void OnVSCB_TypeSourceOrigine(object sender, EventArgs e)
		{
			this.Charger_TreeView(this.vsTV_SchemaSource, this.NoSource(this.vsCB_SourcesOrigine));
		}

		private void OnVSCB_TypeSourceDestination(object sender, EventArgs e)
		{
			this.Charger_TreeView(this.vsTV_SchemaDestination, this.NoSource(this.vsCB_SourceDestination));
		}

		/// <summary> Double Click sur un noeud pour la source </summary>
		private void OnVSTV_Source_Dclicked(object sender, MouseEventArgs e)
		{
			// The untagged group node and calculated columns are rejected below, so only physical
			// columns can be added.
			if (vsTV_SchemaSource.SelectedNode == null)
				return;

			if (vsTV_SchemaSource.SelectedNode.Tag == null)
				return;

			Colonne ColSrc = (Colonne)vsTV_SchemaSource.SelectedNode.Tag;

			if (ColSrc.Colonne_Type != eTypeColonne.Physique)
				return;

			if (VerifierPresence(vsListBox_source, ColSrc))
				return;

			vsListBox_source.Items.Add(new cboItem(ColSrc.Libelle, ColSrc));
		}

		/// <summary> Double Click sur un noeud pour la destinqtion </summary>
		private void OnVSTV_Destination_Dclicked(object sender, MouseEventArgs e)
		{
			if (vsTV_SchemaDestination.SelectedNode == null)
				return;

			if (vsTV_SchemaDestination.SelectedNode.Tag == null)
				return;

			Colonne ColSrc = (Colonne)vsTV_SchemaDestination.SelectedNode.Tag;
			if (ColSrc.Colonne_Type != eTypeColonne.Physique)
				return;

			if (VerifierPresence(vsListBox_destination, ColSrc))
				return;

			vsListBox_destination.Items.Add(new cboItem(ColSrc.Libelle, ColSrc));
		}

		private void OnVSLB_Colonnes_Source_Dclicked(object sender, EventArgs e)
		{
			this.EnleverListBoxItem(1);
		}

		private void OnVSLB_Colonnes_Destination_Dclicked(object sender, EventArgs e)
		{
			this.EnleverListBoxItem(2);
		}

		private void OnVSB_Annuler_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}

		private void OnVSB_Enregistrer_Click(object sender, EventArgs e)
		{
			if (!TraiterValidation())
				return;

			// DialogResult is set before the relation is updated; both happen before Close, so the
			// caller sees OK together with the new values.
			this.DialogResult = DialogResult.OK;
			this.Mettre_Jour_Relation();

			this.Close();
		}

		private void OnKeyDown(object sender, KeyEventArgs e)
		{
			// KeyPreview lets the form see Escape even when a child control has focus.
			if (e.KeyCode != Keys.Escape)
				return;

			DialogResult = DialogResult.Cancel;
			this.Close();
		}
		#endregion

		#region Dispose
		protected override void Dispose(bool disposing)
		{
			// components disposes only the designer's container; child controls are released by
			// base.Dispose.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion
	}
}
