/*
 * Validates the configuration dialog, copies its inputs into `this.configuration`, and switches
 * the routing ("Gammes"), link ("Liens"), reservation and cancellation controls on or off.
 * `ValidateAndSaveConfiguration` checks the fields in a fixed order and returns false at the first
 * blocking problem. Fields that pass are written into the configuration as it goes. The toggle
 * methods update the matching `Actif` flag, rebuild the data tree through `PopulateTree` and add
 * an entry to the form journal through `AppendJournal`. Every message is read from the application
 * bag's `Local.GetText` with the form's resource category and two decoded keys. Most methods share
 * `this.configuration` and `this.source`, and `initializing` or `isLoadingData` stop work while
 * the form is being filled.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using WelvoMex;
using WelvoMex.Entity;
using WelvoMex;
using CalreVo.Kernel;

namespace WelvoMex
{
	public partial class frm_Configuration : Form
	{
		// Méthodes privées
		private bool ValidateAndSaveConfiguration()
		{
			// Checks run in this order: principal linked source, name, file suffix, mapping of
			// each linked source, routing, then links. Each checked value is assigned before the
			// next check runs, so a false return can leave earlier fields already changed in the
			// configuration. True is returned even when the mapping check marked the configuration
			// as not valid.
			bool result;
			// A principal linked source whose `Numero` is -1 stops the save before any text box is
			// read.
			if (this.configuration.getSourceLieePrincipale().Numero == -1)
			{
				// The caption lookup built here is repeated for every warning box in this method,
				// so all of them share one title.
				string message = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52730), ResourceStringDecoder.LookupString(52680), Array.Empty<string>());
				MessageBoxButtons buttons = MessageBoxButtons.OK;
				MessageBoxIcon icon = MessageBoxIcon.Exclamation;
				MessageBox.Show((IWin32Window) this, message, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons, icon);
				result = false;
			}
			else if (string.IsNullOrWhiteSpace(this.nameTextBox.Text))
			{
				// A name that is empty or only whitespace is refused, and nothing has been written
				// to the configuration yet.
				string message2 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49180), ResourceStringDecoder.LookupString(49173), Array.Empty<string>());
				MessageBoxButtons buttons2 = MessageBoxButtons.OK;
				MessageBoxIcon icon2 = MessageBoxIcon.Exclamation;
				MessageBox.Show((IWin32Window) this, message2, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons2, icon2);
				result = false;
			}
			else
			{
				// The name is committed before the suffix is checked, so a blank suffix returns
				// false with this new `Libelle` already stored.
				this.configuration.Libelle = this.nameTextBox.Text;
				if (string.IsNullOrWhiteSpace(this.fileSuffixTextBox.Text))
				{
					// A suffix that is empty or only whitespace is refused in the same way as the
					// name.
					string message3 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49642), ResourceStringDecoder.LookupString(49635), Array.Empty<string>());
					MessageBoxButtons buttons3 = MessageBoxButtons.OK;
					MessageBoxIcon icon3 = MessageBoxIcon.Exclamation;
					MessageBox.Show((IWin32Window) this, message3, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons3, icon3);
					result = false;
				}
				else
				{
					this.configuration.SuffixeFichier = this.fileSuffixTextBox.Text;
					// `isValid` only records whether every linked source passed its mapping check.
					// It ends up in `Valide` and does not by itself block the save.
					bool isValid = true;
					// When `Controle_Mappage` fails for a linked source, the user is asked Yes/No.
					// Yes aborts the save with false. No moves on to the next source and marks the
					// result as not valid. For example, with three sources where only the second
					// fails and the user answers No, the loop finishes, `Valide` becomes false and
					// the method still returns true.
					foreach (claSourceLiee linkedSource in this.configuration.Liste_Sources_Liees)
					{
						bool mappingInvalid = !this.configuration.Controle_Mappage(linkedSource.Numero);
						if (mappingInvalid)
						{
							bool cancelRequested = MessageBox.Show(this, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49445), ResourceStringDecoder.LookupString(49466), Array.Empty<string>()), ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes;
							if (cancelRequested)
							{
								result = false;
								return result;
							}
							isValid = false;
						}
					}
					// The routing settings are touched only when auto mapping is checked.
					// Otherwise `Gammes` keeps whatever state it already had.
					bool isChecked = this.autoMappingCheck.Checked;
					if (isChecked)
					{
						// Routing is switched on first and is switched off again only if the
						// column check below fails.
						this.configuration.Gammes.Actif = true;
						// The column check runs only when the key column combo has a selection.
						// With no selection, routing stays active and the assignments below are
						// skipped.
						bool hasKeyColumn = this.keyColumnCombo.SelectedIndex != -1;
						if (hasKeyColumn)
						{
							string missingColumns = string.Empty;
							// `CheckSourceColumns` fills `missingColumns` with one line per
							// expected column that is absent from the selected source's table.
							bool columnsMissing = !this.CheckSourceColumns(out missingColumns);
							if (columnsMissing)
							{
								// The warning text is a localized prefix followed by the
								// missing-column list, and this is passed as the format argument
								// of the outer message.
								string details = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49520), ResourceStringDecoder.LookupString(49490), Array.Empty<string>());
								details += missingColumns;
								string message4 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49805), ResourceStringDecoder.LookupString(49892), new string[]
								{
									details
								});
								MessageBoxButtons buttons4 = MessageBoxButtons.OK;
								MessageBoxIcon icon4 = MessageBoxIcon.Exclamation;
								MessageBox.Show((IWin32Window) this, message4, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons4, icon4);
								// Missing columns do not stop the save. Routing is simply turned
								// off, so none of the combo values below are stored.
								this.configuration.Gammes.Actif = false;
							}
						}
						bool gammesActive = this.configuration.Gammes.Actif;
						if (gammesActive)
						{
							object selectedItem = this.keyColumnCombo.SelectedItem;
							if (selectedItem != null)
							{
								object selectedItem2 = this.keyColumnCombo.SelectedItem;
								if (selectedItem2 != null)
								{
									// The routing source number comes from the `claSource` held by
									// the selected key combo item. The item's `Valeur` must really
									// be a `claSource`, or the cast throws.
									this.configuration.Gammes.Numero_Source_Gammme = ((claSource)((cboItem)selectedItem2).Valeur).Numero;
								}
								// Each column combo without a selection leaves the previously
								// stored column name as it was.
								object selectedItem3 = this.routingColumnCombo.SelectedItem;
								if (selectedItem3 != null)
								{
									this.configuration.Gammes.Nom_Colonne_Gamme = ((Colonne)((cboItem)selectedItem3).Valeur).Libelle;
								}
								object selectedItem4 = this.routingRootCombo.SelectedItem;
								if (selectedItem4 != null)
								{
									this.configuration.Gammes.Nom_Colonne_Racine_IDERP = ((Colonne)((cboItem)selectedItem4).Valeur).Libelle;
								}
								// The manual radio maps to `eMG_IdErp` and the auto radio maps to
								// `eMG_Colonne`. If neither is checked, `Type_Generation_Gamme`
								// keeps its earlier value.
								isChecked = this.routingManualRadio.Checked;
								if (isChecked)
								{
									this.configuration.Gammes.Type_Generation_Gamme = eMethode_Gamme.eMG_IdErp;
								}
								else
								{
									bool routingAutoChecked = this.routingAutoRadio.Checked;
									if (routingAutoChecked)
									{
										this.configuration.Gammes.Type_Generation_Gamme = eMethode_Gamme.eMG_Colonne;
									}
								}
							}
						}
					}
					// `isChecked` is reused here for the links checkbox. Its routing meaning is no
					// longer needed at this point.
					isChecked = this.linkActiveCheck.Checked;
					if (isChecked)
					{
						this.configuration.Liens.Actif = true;
						// These three locals collect the chosen columns. Any that stay null are
						// stored below as empty names.
						Colonne ofColumn = null;
						Colonne durationColumn = null;
						Colonne destinationColumn = null;
						// When links are active the identifier (OF) column is mandatory. Without
						// it the save stops, and `Liens.Actif` has already been set to true.
						object selectedItem5 = this.identifierColumnComboBox.SelectedItem;
						if (selectedItem5 != null)
						{
							ofColumn = (Colonne)((cboItem)selectedItem5).Valeur;
						}
						else
						{
							string message5 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49770), ResourceStringDecoder.LookupString(49763), Array.Empty<string>());
							MessageBoxButtons buttons5 = MessageBoxButtons.OK;
							MessageBoxIcon icon5 = MessageBoxIcon.Exclamation;
							MessageBox.Show((IWin32Window) this, message5, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons5, icon5);
							result = false;
							return result;
						}
						// There are three link modes. The duration radio gives `eML_Colonne`, the
						// double-column radio gives `eML_MultipleColonne`, and anything else gives
						// `eML_FONCTION`, which uses a calculation method.
						isChecked = this.linkDurationRadio.Checked;
						if (isChecked)
						{
							this.configuration.Liens.Type_Generation_Lien = eMethode_Lien.eML_Colonne;
							object selectedItem6 = this.durationColumnCombo.SelectedItem;
							if (selectedItem6 != null)
							{
								durationColumn = (Colonne)((cboItem)selectedItem6).Valeur;
							}
							// This compares object references. With no duration selected,
							// `durationColumn` is null while `ofColumn` is not, so the check
							// passes and an empty duration name is saved.
							bool sameColumn = durationColumn == ofColumn;
							if (sameColumn)
							{
								string message6 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(50080), ResourceStringDecoder.LookupString(50105), Array.Empty<string>());
								MessageBoxButtons buttons6 = MessageBoxButtons.OK;
								MessageBoxIcon icon6 = MessageBoxIcon.Exclamation;
								MessageBox.Show((IWin32Window) this, message6, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons6, icon6);
								result = false;
								return result;
							}
							// The column-based modes store -1 as the method id so that no
							// calculation method is tied to them.
							this.configuration.Liens.ID_Methode = -1;
						}
						else
						{
							bool doubleColumnChecked = this.doubleColumnRadioButton.Checked;
							if (doubleColumnChecked)
							{
								this.configuration.Liens.Type_Generation_Lien = eMethode_Lien.eML_MultipleColonne;
								object selectedItem7 = this.destinationDurationCombo.SelectedItem;
								if (selectedItem7 != null)
								{
									durationColumn = (Colonne)((cboItem)selectedItem7).Valeur;
								}
								object selectedItem8 = this.destinationCombo.SelectedItem;
								if (selectedItem8 != null)
								{
									destinationColumn = (Colonne)((cboItem)selectedItem8).Valeur;
								}
								// The duration or destination column being the same object as the
								// OF column stops the save.
								bool conflictWithOf = durationColumn == ofColumn || destinationColumn == ofColumn;
								if (conflictWithOf)
								{
									string message7 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(50174), ResourceStringDecoder.LookupString(50167), Array.Empty<string>());
									MessageBoxButtons buttons7 = MessageBoxButtons.OK;
									MessageBoxIcon icon7 = MessageBoxIcon.Exclamation;
									MessageBox.Show((IWin32Window) this, message7, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons7, icon7);
									result = false;
									return result;
								}
								// The duration and destination columns may not be the same column.
								// Two null selections are still accepted and produce two empty
								// names.
								bool sameDurationAndDestination = durationColumn != null && durationColumn == destinationColumn;
								if (sameDurationAndDestination)
								{
									string message8 = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(49949), ResourceStringDecoder.LookupString(50027), Array.Empty<string>());
									MessageBoxButtons buttons8 = MessageBoxButtons.OK;
									MessageBoxIcon icon8 = MessageBoxIcon.Exclamation;
									MessageBox.Show((IWin32Window) this, message8, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(52484), ResourceStringDecoder.LookupString(49154), Array.Empty<string>()), buttons8, icon8);
									result = false;
									return result;
								}
								this.configuration.Liens.ID_Methode = -1;
							}
							else
							{
								this.configuration.Liens.Type_Generation_Lien = eMethode_Lien.eML_FONCTION;
								// In function mode the stored method id is `lastSelectedIndex`.
								this.configuration.Liens.ID_Methode = this.lastSelectedIndex;
							}
						}
						// Whatever the mode, each chosen column is stored by its `Libelle`, and
						// each unused slot is cleared to an empty string.
						bool hasOfColumn = ofColumn != null;
						if (hasOfColumn)
						{
							this.configuration.Liens.Nom_Colonne_OF = ofColumn.Libelle;
						}
						else
						{
							this.configuration.Liens.Nom_Colonne_OF = string.Empty;
						}
						bool hasDurationColumn = durationColumn != null;
						if (hasDurationColumn)
						{
							this.configuration.Liens.Nom_Colonne_Durees = durationColumn.Libelle;
						}
						else
						{
							this.configuration.Liens.Nom_Colonne_Durees = string.Empty;
						}
						bool hasDestinationColumn = destinationColumn != null;
						if (hasDestinationColumn)
						{
							this.configuration.Liens.Nom_Colonne_Destinations = destinationColumn.Libelle;
						}
						else
						{
							this.configuration.Liens.Nom_Colonne_Destinations = string.Empty;
						}
					}
					else
					{
						// Switching links off clears every link column name and resets the method
						// id to -1, so no stale link settings remain.
						this.configuration.Liens.Actif = false;
						this.configuration.Liens.Nom_Colonne_OF = string.Empty;
						this.configuration.Liens.Nom_Colonne_Durees = string.Empty;
						this.configuration.Liens.Nom_Colonne_Destinations = string.Empty;
						this.configuration.Liens.ID_Methode = -1;
					}
					// The four create/delete options are copied only on this success path. Every
					// early return leaves them untouched.
					this.configuration.CreationSansErreur = this.createWithoutErrorCheckBox.Checked;
					this.configuration.CreationSansWarning = this.createWithoutWarningCheckBox.Checked;
					this.configuration.SuppressionSansErreur = this.deleteWithoutErrorCheckBox.Checked;
					this.configuration.SuppressionSansWarning = this.deleteWithoutWarningCheckBox.Checked;
					// `Valide` carries the mapping result, so a configuration saved after the user
					// answered No is stored as not valid.
					this.configuration.Valide = isValid;
					result = true;
				}
			}
			return result;
		}

		/// <summary>
		/// Handles a change in the configuration type combo (`calendarCombo`). It does nothing
		/// while `isLoadingData` is set, when nothing is selected, or when the selection already
		/// equals `configuration.Type`.
		/// </summary>
		private void OnConfigurationTypeChanged()
		{
			bool loading = this.isLoadingData;
			if (!loading)
			{
				bool unchanged = this.calendarCombo.SelectedItem == null || (eTypeConfiguration)((cboItem)this.calendarCombo.SelectedItem).Valeur == this.configuration.Type;
				if (!unchanged)
				{
					// When linked sources already exist, the user must confirm the change.
					// Answering No puts the combo back on the current type.
					bool hasLinkedSources = this.configuration.Liste_Sources_Liees.Count > 0;
					if (hasLinkedSources)
					{
						bool declined = MessageBox.Show(this, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(50373), ResourceStringDecoder.LookupString(50387), Array.Empty<string>()), ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(50207), ResourceStringDecoder.LookupString(50614), Array.Empty<string>()), MessageBoxButtons.YesNo) == DialogResult.No;
						if (declined)
						{
							this.calendarCombo.SelectedValue = this.configuration.Type;
						}
					}
					// The selection is read again after the possible revert, so on No the type
					// being assigned is the old one.
					cboItem selectedItem = (cboItem)this.calendarCombo.SelectedItem;
					this.configuration.Type = (eTypeConfiguration)selectedItem.Valeur;
					// An incoming type shows the quantity group and adds the creation tab back if
					// it is missing; the `Contains` check stops it being added twice. An outgoing
					// type hides the quantity group but keeps the tab. Any other type hides the
					// group and removes the tab.
					bool isIncoming = this.configuration.Type == eTypeConfiguration.eTC_Entrante;
					if (isIncoming)
					{
						this.quantityGroup.Visible = true;
						bool pageMissing = !((TabControl)this.tabControl).TabPages.Contains(this.creationTabPage);
						if (pageMissing)
						{
							((TabControl)this.tabControl).TabPages.Add(this.creationTabPage);
						}
					}
					else
					{
						this.quantityGroup.Visible = false;
						bool isOutgoing = this.configuration.Type == eTypeConfiguration.eTC_Sortante;
						if (!isOutgoing)
						{
							((TabControl)this.tabControl).TabPages.Remove(this.creationTabPage);
						}
					}
					// The data tree is rebuilt so it matches the newly assigned type.
					this.PopulateTree(this.dataTree);
				}
			}
		}

		/// <summary>
		/// Opens the source editor for the source chosen in `mainSourceCombo` and records the edit
		/// as a session action. The method does nothing when no source is selected.
		/// </summary>
		private void EditSelectedSource()
		{
			bool noSelection = this.mainSourceCombo.SelectedItem == null;
			if (!noSelection)
			{
				// `Valeur` must hold a boxed `short`, because unboxing to `short` throws for any
				// other boxed type.
				short sourceNumber = (short)((cboItem)this.mainSourceCombo.SelectedItem).Valeur;
				claSource editedSource = this.configuration.getEnvironnement().Sources((int)sourceNumber);
				// The action is created before the dialog opens. Its before-state and element id
				// are taken from `this.source`, the source last set by `OnSourceSelectionChanged`.
				Entity.Action action = this.configuration.getEnvironnement().Application.Session_Management.Ajouter_Action((long)this.configuration.getEnvironnement().Numero, eTypeElement.eTE_Source, eTypeAction.eTA_Edition);
				action.Etat_Avant = this.source.Configuration;
				action.ID_Element = (long)this.source.Numero;
				frm_Source sourceForm = new frm_Source();
				sourceForm.Formulaire_Configurer(eTypeSaisie.Modification, this.configuration.getEnvironnement().Sources((int)sourceNumber));
				sourceForm.ShowDialog(this);
				// After the modal dialog closes, the column tree is reloaded and the edit is
				// logged together with the source number.
				this.LoadColumnTree();
				this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(63659), ResourceStringDecoder.LookupString(63673), new string[]
				{
					sourceNumber.ToString()
				}));
				// Only when the edited source is the principal linked source are the routing
				// settings, link settings and the two cancel column combos refilled from it.
				bool isPrincipal = this.configuration.getSourceLieePrincipale() != null && sourceNumber == this.configuration.getSourceLieePrincipale().Numero;
				if (isPrincipal)
				{
					this.LoadRoutingSettings(this.configuration.getEnvironnement().Sources((int)sourceNumber));
					this.LoadLinkSettings(this.configuration.getEnvironnement().Sources((int)sourceNumber));
					this.FillColumnsAndSelect(this.cancelMethodComboBox4, ResourceStringDecoder.LookupString(63684));
					this.FillColumnsAndSelect(this.cancelMethodComboBox1, ResourceStringDecoder.LookupString(63535));
					this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(63608), ResourceStringDecoder.LookupString(63601), new string[]
					{
						sourceNumber.ToString()
					}));
				}
				// The editor's modifications are copied into the action only after the dialog has
				// closed. The form is then disposed.
				action.Modifications = sourceForm.Modifications;
				sourceForm.Dispose();
				sourceForm = null;
			}
		}

		/// <summary>
		/// Sets `Colonne_Annuler` or `Colonne_Cloturer` on the principal linked source's
		/// `claSource`, depending on which decoded key `columnKind` equals. Any other kind, a
		/// missing principal source, or an unknown source number leaves everything unchanged.
		/// </summary>
		private void SetSourceColumn(Colonne column, string columnKind)
		{
			claSourceLiee linkedSource = null;
			claSource sourceInfo = null;
			linkedSource = this.configuration.getSourceLieePrincipale();
			bool noLinkedSource = linkedSource == null;
			if (!noLinkedSource)
			{
				sourceInfo = this.configuration.getEnvironnement().Sources(linkedSource.Numero);
				bool noSource = sourceInfo == null;
				if (!noSource)
				{
					bool isCancel = columnKind == ResourceStringDecoder.LookupString(63904);
					if (isCancel)
					{
						sourceInfo.Colonne_Annuler = column;
					}
					else
					{
						bool isClose = columnKind == ResourceStringDecoder.LookupString(63931);
						if (isClose)
						{
							sourceInfo.Colonne_Cloturer = column;
						}
					}
				}
			}
		}

		/// <summary>
		/// Shows each cancel column combo only while its checkbox is checked.
		/// </summary>
		private void UpdateOptionVisibility()
		{
			bool isChecked = this.cancelMethodCheckBox4.Checked;
			if (isChecked)
			{
				this.cancelMethodComboBox4.Visible = true;
			}
			else
			{
				this.cancelMethodComboBox4.Visible = false;
			}
			bool directChecked = this.cancelMethodCheckBox1.Checked;
			if (directChecked)
			{
				this.cancelMethodComboBox1.Visible = true;
			}
			else
			{
				this.cancelMethodComboBox1.Visible = false;
			}
			// While auto mapping is on, the notes box is locked to a fixed decoded value. Turning
			// auto mapping off unlocks the box but does not restore the earlier text.
			isChecked = this.autoMappingCheck.Checked;
			if (isChecked)
			{
				this.notesTextBox.ReadOnly = true;
				this.notesTextBox.Value = ResourceStringDecoder.LookupString(63922);
			}
			else
			{
				this.notesTextBox.ReadOnly = false;
			}
		}

		/// <summary>
		/// Copies the cancellation checkboxes into the `Methode_Annulation` flag set. Nothing
		/// happens while `initializing` is set or when either the configuration or its environment
		/// is null.
		/// </summary>
		private void ApplyCancellationSettings()
		{
			bool isInitializing = this.initializing;
			if (!isInitializing)
			{
				bool noConfiguration = this.configuration == null;
				if (!noConfiguration)
				{
					claEnvironnement environment = this.configuration.getEnvironnement();
					bool noEnvironment = environment == null;
					if (!noEnvironment)
					{
						// Each checkbox sets its flag with OR. When unchecked, XOR is applied only
						// if the flag is present, so it clears the flag and never turns it on. For
						// example, with JetonSeulement|SelectionDirecte and checkbox 4 unchecked,
						// the XOR leaves only SelectionDirecte.
						bool isChecked = this.cancelMethodCheckBox4.Checked;
						if (isChecked)
						{
							this.configuration.Methode_Annulation |= eMethode_Annulation.eMA_JetonSeulement;
						}
						else
						{
							bool hasTokenOnly = (this.configuration.Methode_Annulation & eMethode_Annulation.eMA_JetonSeulement) == eMethode_Annulation.eMA_JetonSeulement;
							if (hasTokenOnly)
							{
								this.configuration.Methode_Annulation ^= eMethode_Annulation.eMA_JetonSeulement;
							}
						}
						bool directChecked = this.cancelMethodCheckBox1.Checked;
						if (directChecked)
						{
							this.configuration.Methode_Annulation |= eMethode_Annulation.eMA_SelectionDirecte;
						}
						else
						{
							bool hasDirect = (this.configuration.Methode_Annulation & eMethode_Annulation.eMA_SelectionDirecte) == eMethode_Annulation.eMA_SelectionDirecte;
							if (hasDirect)
							{
								this.configuration.Methode_Annulation ^= eMethode_Annulation.eMA_SelectionDirecte;
							}
						}
						bool doubleChecked = this.cancelMethodCheckBox2.Checked;
						if (doubleChecked)
						{
							this.configuration.Methode_Annulation |= eMethode_Annulation.eMA_SelectionDouble;
						}
						else
						{
							bool hasDouble = (this.configuration.Methode_Annulation & eMethode_Annulation.eMA_SelectionDouble) == eMethode_Annulation.eMA_SelectionDouble;
							if (hasDouble)
							{
								this.configuration.Methode_Annulation ^= eMethode_Annulation.eMA_SelectionDouble;
							}
						}
						// The notes box value is stored on the environment as the ERP id
						// separator.
						environment.Caractere_Separation_ID_ERP = this.notesTextBox.Value.ToString();
						claSourceLiee linkedSource = this.configuration.getSourceLieePrincipale();
						bool noLinkedSource = linkedSource == null;
						if (!noLinkedSource)
						{
							claSource sourceInfo = environment.Sources(linkedSource.Numero);
							bool noSource = sourceInfo == null;
							if (!noSource)
							{
								// A column is pushed to the source only when its checkbox is
								// checked and its combo has a selection. Unchecking does not clear
								// a column that was set earlier.
								bool setCancelColumn = this.cancelMethodCheckBox4.Checked && this.cancelMethodComboBox4.SelectedItem != null;
								if (setCancelColumn)
								{
									this.SetSourceColumn((Colonne)((cboItem)this.cancelMethodComboBox4.SelectedItem).Valeur, ResourceStringDecoder.LookupString(63860));
								}
								bool setCloseColumn = this.cancelMethodCheckBox1.Checked && this.cancelMethodComboBox1.SelectedItem != null;
								if (setCloseColumn)
								{
									this.SetSourceColumn((Colonne)((cboItem)this.cancelMethodComboBox1.SelectedItem).Valeur, ResourceStringDecoder.LookupString(64166));
								}
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Shows the environment `DataTable` named by `this.source.NomTableEnvironnement` in a
		/// modal viewer. It returns early when the main source combo has no selection, and the
		/// viewer is disposed once it closes.
		/// </summary>
		private void ShowSourceTable()
		{
			bool noSelection = this.mainSourceCombo.SelectedItem == null;
			if (!noSelection)
			{
				short sourceNumber = (short)((cboItem)this.mainSourceCombo.SelectedItem).Valeur;
				frmTableViewer tableViewer = new frmTableViewer();
				tableViewer.Ajouter_Datatable(this.configuration.getEnvironnement().Dataset.Tables[this.source.NomTableEnvironnement], "");
				tableViewer.Formulaire_Configurer();
				tableViewer.ShowDialog(this);
				tableViewer.Dispose();
			}
		}

		/// <summary>
		/// Turns routing generation on or off. When the configuration exists, the planning fields
		/// are checked first; a conflict shows the list, unchecks auto mapping and leaves
		/// `Gammes.Actif` unchanged. Otherwise the method updates the flag, the tree, the link
		/// controls and the routing controls.
		/// </summary>
		private void ToggleGammesGeneration(bool enabled)
		{
			string errors = string.Empty;
			this.Cursor = Cursors.WaitCursor;
			// With a null configuration, the short-circuit skips `CheckPlanningMapping`, which
			// dereferences the configuration, and moves on to only the control updates.
			bool mappingConflict = this.configuration != null && !this.CheckPlanningMapping(out errors);
			if (mappingConflict)
			{
				string messageBoxText = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64198), ResourceStringDecoder.LookupString(64212), new string[]
				{
					errors
				});
				MessageBoxButtons buttons = MessageBoxButtons.OK;
				MessageBoxIcon icon = MessageBoxIcon.Exclamation;
				MessageBox.Show(this, messageBoxText, ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64432), ResourceStringDecoder.LookupString(64393), Array.Empty<string>()), buttons, icon);
				this.autoMappingCheck.Checked = false;
				this.Cursor = Cursors.Default;
			}
			else
			{
				bool hasConfiguration = this.configuration != null;
				if (hasConfiguration)
				{
					this.configuration.Gammes.Actif = enabled;
					this.PopulateTree(this.dataTree);
				}
				// The link controls are refreshed as well, because their combo states depend on
				// whether auto mapping is on.
				this.SetLiensEnabled(this.linkActiveCheck.Checked);
				this.routingColumnCombo.ReadOnly = !enabled;
				this.keyColumnCombo.ReadOnly = !enabled;
				this.routingRootCombo.ReadOnly = !enabled;
				this.routingManualRadio.Enabled = enabled;
				this.quantityRadio.Enabled = enabled;
				this.routingAutoRadio.Enabled = enabled;
				this.quantityHintLabel.Enabled = enabled;
				this.resourceLabel.Enabled = enabled;
				bool isEnabled = enabled;
				if (isEnabled)
				{
					// When routing is enabled, the new button follows the quantity radio. In
					// quantity mode the key column is cleared and locked, so the column check in
					// `ValidateAndSaveConfiguration` is skipped.
					this.newButton.Enabled = this.quantityRadio.Checked;
					bool quantityChecked = this.quantityRadio.Checked;
					if (quantityChecked)
					{
						this.keyColumnCombo.SelectedIndex = -1;
						this.keyColumnCombo.ReadOnly = true;
					}
					this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64387), ResourceStringDecoder.LookupString(64408), Array.Empty<string>()));
				}
				else
				{
					this.newButton.Enabled = false;
					this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64508), ResourceStringDecoder.LookupString(64501), Array.Empty<string>()));
				}
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Returns true only if none of the four planning fields (IDErp, Ressource, Operation, GV)
		/// of `PlanningLier` is already in the mapping dictionary. Each one found adds a line to
		/// `errors`. For example, if Ressource and GV are mapped, the result is false with two
		/// lines.
		/// </summary>
		private bool CheckPlanningMapping(out string errors)
		{
			bool result = true;
			errors = string.Empty;
			bool idErpMapped = this.configuration.Mappage.Find_Donnee_Dictionnaire(this.configuration.getEnvironnement().PlanningLier.Find_IDErp());
			if (idErpMapped)
			{
				errors = errors + ResourceStringDecoder.LookupString(64295) + Environment.NewLine;
				result = false;
			}
			bool resourceMapped = this.configuration.Mappage.Find_Donnee_Dictionnaire(this.configuration.getEnvironnement().PlanningLier.Find_Ressource());
			if (resourceMapped)
			{
				errors = errors + ResourceStringDecoder.LookupString(64359) + Environment.NewLine;
				result = false;
			}
			bool operationMapped = this.configuration.Mappage.Find_Donnee_Dictionnaire(this.configuration.getEnvironnement().PlanningLier.Find_Operation());
			if (operationMapped)
			{
				errors = errors + ResourceStringDecoder.LookupString(64674) + Environment.NewLine;
				result = false;
			}
			bool gvMapped = this.configuration.Mappage.Find_Donnee_Dictionnaire(this.configuration.getEnvironnement().PlanningLier.Find_GV());
			if (gvMapped)
			{
				errors = errors + ResourceStringDecoder.LookupString(64737) + Environment.NewLine;
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Sets the link controls for the current mode. `autoMapping` is read once at the start. If
		/// links are enabled but no mode radio is checked, the three column combos keep their
		/// current state.
		/// </summary>
		private void SetLiensEnabled(bool enabled)
		{
			bool autoMapping = this.autoMappingCheck.Checked;
			this.identifierColumnComboBox.ReadOnly = !enabled;
			this.linkDurationRadio.Enabled = enabled;
			this.linkMethodRadio.Enabled = enabled;
			this.doubleColumnRadioButton.Enabled = enabled;
			this.routingNoteLabel.Enabled = enabled;
			this.linkMethodLabel.Enabled = enabled;
			this.routingLabel.Enabled = enabled;
			if (enabled)
			{
				this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64548), ResourceStringDecoder.LookupString(64562), Array.Empty<string>()));
				bool durationChecked = this.linkDurationRadio.Checked;
				if (durationChecked)
				{
					// In duration mode with auto mapping, all column combos are locked. The first
					// duration item is relabelled and selected, and both destination combos are
					// cleared. Without auto mapping only the duration combo becomes editable. Each
					// combo must already contain an item 0, or the index throws.
					if (autoMapping)
					{
						this.durationColumnCombo.ReadOnly = true;
						this.destinationCombo.ReadOnly = true;
						this.destinationDurationCombo.ReadOnly = true;
						((cboItem)this.durationColumnCombo.Items[0]).Affichage = ResourceStringDecoder.LookupString(64535);
						this.durationColumnCombo.SelectedIndex = 0;
						this.destinationCombo.SelectedIndex = -1;
						this.destinationDurationCombo.SelectedIndex = -1;
					}
					else
					{
						((cboItem)this.durationColumnCombo.Items[0]).Affichage = ResourceStringDecoder.LookupString(64613);
						this.durationColumnCombo.Item0Text = string.Empty;
						this.durationColumnCombo.ReadOnly = false;
						this.destinationCombo.ReadOnly = true;
						this.destinationDurationCombo.ReadOnly = true;
					}
					this.duplicateButton.Enabled = false;
				}
				else
				{
					bool doubleChecked = this.doubleColumnRadioButton.Checked;
					if (doubleChecked)
					{
						// Double-column mode mirrors duration mode, but applies to the destination
						// and destination-duration combos. The plain duration combo is cleared and
						// stays locked.
						if (autoMapping)
						{
							this.durationColumnCombo.ReadOnly = true;
							this.destinationCombo.ReadOnly = true;
							this.destinationDurationCombo.ReadOnly = true;
							((cboItem)this.destinationCombo.Items[0]).Affichage = ResourceStringDecoder.LookupString(64535);
							this.destinationCombo.SelectedIndex = 0;
							((cboItem)this.destinationDurationCombo.Items[0]).Affichage = ResourceStringDecoder.LookupString(64535);
							this.destinationDurationCombo.SelectedIndex = 0;
							this.durationColumnCombo.SelectedIndex = -1;
						}
						else
						{
							((cboItem)this.destinationCombo.Items[0]).Affichage = ResourceStringDecoder.LookupString(64613);
							((cboItem)this.destinationDurationCombo.Items[0]).Affichage = ResourceStringDecoder.LookupString(64613);
							this.durationColumnCombo.ReadOnly = true;
							this.destinationCombo.ReadOnly = false;
							this.destinationDurationCombo.ReadOnly = false;
						}
						this.duplicateButton.Enabled = false;
					}
					else
					{
						bool methodChecked = this.linkMethodRadio.Checked;
						// In method mode every column combo is locked and cleared, and only the
						// duplicate button is enabled.
						if (methodChecked)
						{
							this.durationColumnCombo.ReadOnly = true;
							this.destinationCombo.ReadOnly = true;
							this.destinationDurationCombo.ReadOnly = true;
							this.duplicateButton.Enabled = true;
							this.durationColumnCombo.SelectedIndex = -1;
							this.destinationCombo.SelectedIndex = -1;
							this.destinationDurationCombo.SelectedIndex = -1;
						}
					}
				}
			}
			else
			{
				// When links are disabled, all three combos are locked and the duplicate button is
				// turned off, whatever radio is checked.
				this.destinationCombo.ReadOnly = !enabled;
				this.durationColumnCombo.ReadOnly = !enabled;
				this.destinationDurationCombo.ReadOnly = !enabled;
				this.duplicateButton.Enabled = false;
				this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64636), ResourceStringDecoder.LookupString(64629), Array.Empty<string>()));
			}
		}

		/// <summary>
		/// Opens the formula editor for the routing calculation method. An existing method is
		/// looked up by its ID in the compiler's `Methodes`, and the editor is configured as new
		/// when there is none.
		/// </summary>
		private void EditGammeMethod()
		{
			claMethodeCalcul method = null;
			bool hasMethod = this.configuration.MethodeGamme != null;
			if (hasMethod)
			{
				method = this.configuration.getEnvironnement().Compilateur.Methodes[this.configuration.MethodeGamme.ID];
			}
			frm_Formule formulaForm = new frm_Formule();
			formulaForm.Formulaire_Configurer(eTypeMethodeCalcul.eTMC_Planning, method == null);
			formulaForm.Methode = method;
			formulaForm.Formulaire_Charger(this.configuration);
			bool accepted = formulaForm.ShowDialog(this) == DialogResult.OK;
			if (accepted)
			{
				// Only OK applies the result. The method is assigned before the compiler functions
				// are reloaded, then its ID and `Libelle` are copied into the routing settings and
				// the text box. Cancel changes nothing.
				this.Cursor = Cursors.WaitCursor;
				this.configuration.MethodeGamme = formulaForm.Methode;
				this.configuration.getEnvironnement().Recharger_Fonctions_Compilateur();
				this.configuration.Gammes.ID_Methode = formulaForm.Methode.ID;
				this.methodTextBox.Text = formulaForm.Methode.Libelle;
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Works like `EditGammeMethod` for the link method, but takes `MethodeLiens` directly
		/// instead of looking it up in the compiler. On OK the label shows the method name through
		/// a formatted text.
		/// </summary>
		private void EditLiensMethod()
		{
			claMethodeCalcul methodeLiens = this.configuration.MethodeLiens;
			frm_Formule formulaForm = new frm_Formule();
			formulaForm.Formulaire_Configurer(eTypeMethodeCalcul.eTMC_Liens, methodeLiens == null);
			formulaForm.Methode = methodeLiens;
			formulaForm.Formulaire_Charger(this.configuration);
			bool accepted = formulaForm.ShowDialog(this) == DialogResult.OK;
			if (accepted)
			{
				this.Cursor = Cursors.WaitCursor;
				this.configuration.MethodeLiens = formulaForm.Methode;
				this.configuration.getEnvironnement().Recharger_Fonctions_Compilateur();
				this.configuration.Liens.ID_Methode = formulaForm.Methode.ID;
				this.linkMethodLabel.Text = ((ApplicationBag) claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64785), ResourceStringDecoder.LookupString(64892), new string[]
				{
					formulaForm.Methode.Libelle
				});
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Returns true only if the table of the source selected in the key combo contains all
		/// eleven expected columns. A missing selection, an unknown source or a table absent from
		/// the dataset returns false with `errors` left empty.
		/// </summary>
		private bool CheckSourceColumns(out string errors)
		{
			bool foundColumn1 = false;
			bool foundColumn2 = false;
			bool foundColumn3 = false;
			bool foundColumn4 = false;
			bool foundColumn5 = false;
			bool foundColumn6 = false;
			bool foundColumn7 = false;
			bool foundColumn8 = false;
			bool foundColumn9 = false;
			bool foundColumn10 = false;
			bool foundColumn11 = false;
			errors = string.Empty;
			bool noSelection = this.keyColumnCombo.SelectedItem == null;
			bool result;
			if (noSelection)
			{
				result = false;
			}
			else
			{
				short numero = ((claSource)((cboItem)this.keyColumnCombo.SelectedItem).Valeur).Numero;
				claSource sourceInfo = this.configuration.getEnvironnement().Sources((int)numero);
				bool noSource = sourceInfo == null;
				if (noSource)
				{
					result = false;
				}
				else
				{
					bool tableMissing = !this.configuration.getEnvironnement().Dataset.Tables.Contains(sourceInfo.NomTableEnvironnement);
					if (tableMissing)
					{
						result = false;
					}
					else
					{
						DataTable dataTable = this.configuration.getEnvironnement().Dataset.Tables[sourceInfo.NomTableEnvironnement];
						// A column matches only when its lowercased name is exactly equal to an
						// expected string. Because of the else-if chain, one column satisfies at
						// most one expected name. The `!found` guards make a repeated name fall
						// through to the later checks.
						foreach (DataColumn dataColumn in dataTable.Columns)
						{
							bool matches1 = !foundColumn1 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(64857);
							if (matches1)
							{
								foundColumn1 = true;
							}
							else
							{
								bool matches2 = !foundColumn2 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(64850);
								if (matches2)
								{
									foundColumn2 = true;
								}
								else
								{
									bool matches3 = !foundColumn3 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(65196);
									if (matches3)
									{
										foundColumn3 = true;
									}
									else
									{
										bool matches4 = !foundColumn4 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(65209);
										if (matches4)
										{
											foundColumn4 = true;
										}
										else
										{
											bool matches5 = !foundColumn5 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(65203);
											if (matches5)
											{
												foundColumn5 = true;
											}
											else
											{
												bool matches6 = !foundColumn6 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(61621);
												if (matches6)
												{
													foundColumn6 = true;
												}
												else
												{
													bool matches7 = !foundColumn7 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(61622);
													if (matches7)
													{
														foundColumn7 = true;
													}
													else
													{
														bool matches8 = !foundColumn8 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(61569);
														if (matches8)
														{
															foundColumn8 = true;
														}
														else
														{
															bool matches9 = !foundColumn9 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(61592);
															if (matches9)
															{
																foundColumn9 = true;
															}
															else
															{
																bool matches10 = !foundColumn10 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(61586);
																if (matches10)
																{
																	foundColumn10 = true;
																}
																else
																{
																	bool matches11 = !foundColumn11 && dataColumn.ColumnName.ToLower() == ResourceStringDecoder.LookupString(61668);
																	if (matches11)
																	{
																		foundColumn11 = true;
																	}
																}
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
						// When any name is missing, one error line is added per missing name,
						// always in the same fixed order. For example, if the third and ninth
						// names are absent, there are exactly two lines.
						bool notAllFound = !(foundColumn1 && foundColumn2 && foundColumn3 && foundColumn4 && foundColumn5 && foundColumn6 && foundColumn7 && foundColumn8 && foundColumn9 && foundColumn10 && foundColumn11);
						if (notAllFound)
						{
							bool missing1 = !foundColumn1;
							if (missing1)
							{
								errors = errors + ResourceStringDecoder.LookupString(61856) + Environment.NewLine;
							}
							bool missing2 = !foundColumn2;
							if (missing2)
							{
								errors = errors + ResourceStringDecoder.LookupString(62699) + Environment.NewLine;
							}
							bool missing3 = !foundColumn3;
							if (missing3)
							{
								errors = errors + ResourceStringDecoder.LookupString(62692) + Environment.NewLine;
							}
							bool missing4 = !foundColumn4;
							if (missing4)
							{
								errors = errors + ResourceStringDecoder.LookupString(62704) + Environment.NewLine;
							}
							bool missing5 = !foundColumn5;
							if (missing5)
							{
								errors = errors + ResourceStringDecoder.LookupString(62669) + Environment.NewLine;
							}
							bool missing6 = !foundColumn6;
							if (missing6)
							{
								errors = errors + ResourceStringDecoder.LookupString(62657) + Environment.NewLine;
							}
							bool missing7 = !foundColumn7;
							if (missing7)
							{
								errors = errors + ResourceStringDecoder.LookupString(62900) + Environment.NewLine;
							}
							bool missing8 = !foundColumn8;
							if (missing8)
							{
								errors = errors + ResourceStringDecoder.LookupString(62959) + Environment.NewLine;
							}
							bool missing9 = !foundColumn9;
							if (missing9)
							{
								errors = errors + ResourceStringDecoder.LookupString(63137) + Environment.NewLine;
							}
							bool missing10 = !foundColumn10;
							if (missing10)
							{
								errors = errors + ResourceStringDecoder.LookupString(63162) + Environment.NewLine;
							}
							bool missing11 = !foundColumn11;
							if (missing11)
							{
								errors = errors + ResourceStringDecoder.LookupString(63213) + Environment.NewLine;
							}
							result = false;
						}
						else
						{
							result = true;
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Turns reservations on or off. When the configuration exists, this sets
		/// `Reservations.Actif` and rebuilds the tree, then updates the control states and writes a
		/// journal entry.
		/// </summary>
		private void SetReservationsEnabled(bool enabled)
		{
			this.Cursor = Cursors.WaitCursor;
			bool hasConfiguration = this.configuration != null;
			if (hasConfiguration)
			{
				this.configuration.Reservations.Actif = enabled;
				this.PopulateTree(this.dataTree);
			}
			this.reservationSourceCombo.ReadOnly = !enabled;
			this.identifierColumnCombo.ReadOnly = !enabled;
			this.principalIdentifierColumnCombo.ReadOnly = !enabled;
			this.cancelDeletionCheck.ReadOnly = !enabled;
			this.sourceDeletionCheck.ReadOnly = !enabled;
			this.reservationNoteLabel.Enabled = enabled;
			bool isEnabled = enabled;
			if (isEnabled)
			{
				// When enabled, the cancel column combo is editable only if
				// `Suppression_Annulation` is set on the reservations.
				this.cancelColumnCombo.ReadOnly = !this.configuration.Reservations.Suppression_Annulation;
				this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59397), ResourceStringDecoder.LookupString(59411), Array.Empty<string>()));
			}
			else
			{
				this.cancelColumnCombo.ReadOnly = true;
				this.AppendJournal(((ApplicationBag) this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59397), ResourceStringDecoder.LookupString(60283), Array.Empty<string>()));
			}
			// The two ERP column combos are visible only while a configuration exists and routing
			// is inactive, whatever value `enabled` has.
			this.erpIdentifierColumnCombo.Visible = (this.configuration != null && !this.configuration.Gammes.Actif);
			this.erpPrincipalColumnCombo.Visible = (this.configuration != null && !this.configuration.Gammes.Actif);
			this.Cursor = Cursors.Default;
		}

		/// <summary>
		/// Selecting a tree node hands over to the data selection handler.
		/// </summary>
		private void OnTreeViewNodeSelected(object sender, TreeViewEventArgs e)
		{
			this.HandleDataSelection();
		}

		/// <summary>
		/// A node change selects the source first and then clears the column tree, in that order.
		/// </summary>
		private void OnTreeViewNodeChanged(object sender, TreeViewEventArgs e)
		{
			this.HandleSourceSelection();
			this.ClearColumnTree(this.dataTree);
		}

		/// <summary>
		/// A double click on a node starts the mapping handler.
		/// </summary>
		private void OnTreeViewNodeDoubleClick(object sender, TreeViewEventArgs e)
		{
			this.HandleMappingSelection();
		}

		private void OnCloseClick(object sender, EventArgs e)
		{
			this.Close();
		}

		private void OnEditSourceClick(object sender, EventArgs e)
		{
			// Opens the editor for `this.source` and does nothing when no source has been set yet.
			bool noSource = this.source == null;
			if (!noSource)
			{
				frm_Source sourceForm = new frm_Source();
				sourceForm.Formulaire_Configurer(eTypeSaisie.Modification, this.source);
				sourceForm.ShowDialog(this);
			}
		}

		private void OnViewTableClick(object sender, EventArgs e)
		{
			bool noSource = this.source == null;
			if (!noSource)
			{
				// Shows the current source's environment table in a modal viewer and then disposes
				// it.
				frmTableViewer tableViewer = new frmTableViewer();
				tableViewer.Ajouter_Datatable(this.configuration.getEnvironnement().Dataset.Tables[this.source.NomTableEnvironnement], "");
				tableViewer.Formulaire_Configurer();
				tableViewer.ShowDialog(this);
				tableViewer.Dispose();
			}
		}

		private void OnSourceSelectionChanged(object sender, EventArgs e)
		{
			// `GetSelectedSourceNumber` returns -1 when there is no choice. In that case
			// `this.source` keeps its previous value while the column tree and relations are
			// reloaded.
			short sourceNumber = this.GetSelectedSourceNumber();
			bool hasSource = sourceNumber != -1;
			if (hasSource)
			{
				this.source = this.configuration.Sources(sourceNumber);
			}
			this.LoadColumnTree();
			this.LoadRelations();
		}

		private void OnRefreshClick(object sender, EventArgs e)
		{
			// The refresh button calls `AddMapping`.
			this.AddMapping();
		}
	}
}
