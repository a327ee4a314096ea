/*
 * Handles the events of the configuration form: clicks on and owner drawing of the dictionary and
 * mapping trees, column combo changes, option check boxes, and the editing or clearing of the
 * calculation methods run before and after data reading and of the range method. Most handlers
 * just forward to other form methods. Those that write into configuration or toggle other controls
 * guard themselves with the isReady flag, which stays set for the whole call so that events raised
 * by their own control changes return at once. Reservation handlers also return while
 * isLoadingData is set. Edited methods go through a copy in a separate formula dialog, are
 * registered in the environment's compiler under a name built from the configuration number, and
 * the compiler is recompiled at the end.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CalreVo.Controls;
using AppConnect.Classes;
using AppConnect;
using AppConnect.Sources;
using System.Drawing;
using ObvaLio;
using WelvoMex;

namespace WelvoMex
{
    public partial class frm_Configuration : System.Windows.Forms.Form
    {
        /// <summary>
        /// Asks whether to keep the mapping of the selected dictionary node: Yes calls
        /// RemoveMapping(true), No calls RemoveMapping(false), and Cancel or closing the box does
        /// nothing.
        /// </summary>
        private void AskToKeepMapping(object sender, EventArgs e)
        {
            DialogResult box_Reponse;

            if (this.dataTree.SelectedNode == null) { return; }
            // The exact-type comparison rejects nodes whose Tag is a subclass of
            // Donnees_Dictionnaire, and it requires the selected node to carry a non-null Tag.
            if (this.dataTree.SelectedNode.Tag.GetType() != typeof(Donnees_Dictionnaire)) { return; }

            box_Reponse = MessageBox.Show(this,
                ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60552), ResourceStringDecoder.LookupString(60564)), ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60844), ResourceStringDecoder.LookupString(60837)),
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);

            if (box_Reponse == DialogResult.Yes)
            {
                this.RemoveMapping(true);
            }
            else if (box_Reponse == DialogResult.No)
            {
                this.RemoveMapping(false);
            }
        }

        /// <summary>
        /// Opens the selected mapping for editing, then rebuilds the node text from the mapping's
        /// ToString so the tree shows the mapping's state after EditMapping returns; nothing
        /// happens without a selection.
        /// </summary>
        private void RefreshMappingNodeText(object sender, EventArgs e)
        {
            if (this.mappingTree.SelectedNode != null)
            {
                this.EditMapping((claMappageLien)this.mappingTree.SelectedNode.Tag);
                // The Tag is read again after EditMapping rather than cached, so the text comes
                // from the object the node holds at this point.
                this.mappingTree.SelectedNode.Text = ((claMappageLien)this.mappingTree.SelectedNode.Tag).ToString();
            }
        }

        private void OnDictionaryNodeClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            this.ShowLinkedMappings();
        }

        /// <summary>
        /// For a selected dictionary node that the mapping already knows, opens the first existing
        /// mapping for it and relabels the node as its Libelle, a looked-up separator and that
        /// mapping's title; any other mappings in the list are ignored.
        /// </summary>
        private void ShowLinkedMappings()
        {
            TreeNode tvParent;
            Donnees_Dictionnaire objDictionnaire;
            if (this.dataTree.SelectedNode != null)
            {
                // Unlike AskToKeepMapping, this test with is also accepts subclasses of
                // Donnees_Dictionnaire.
                if (this.dataTree.SelectedNode.Tag is Donnees_Dictionnaire)
                {
                    tvParent = this.dataTree.SelectedNode;
                    objDictionnaire = (Donnees_Dictionnaire)tvParent.Tag;
                    if (objDictionnaire == null) { return; }
                    if (this.configuration.Mappage.Find_Donnee_Dictionnaire(objDictionnaire))
                    {
                        var lstMappages_Existants = this.configuration.Mappage.get_Mappages_Existants(objDictionnaire);
                        // Find_Donnee_Dictionnaire can succeed while the list is empty, so the
                        // count is checked before indexing element 0.
                        if (lstMappages_Existants.Count > 0)
                        {
                            this.EditMapping(lstMappages_Existants[0]);
                            tvParent.Text = (objDictionnaire.Libelle + ResourceStringDecoder.LookupString(60805) + lstMappages_Existants[0].Titre());
                        }
                    }
                }
            }
        }

        private void OnFirstButtonClick(object sender, EventArgs e)
        {
            this.ConfigureLinkedSources();
        }

        private void OnRemoveClick(object sender, EventArgs e)
        {
            this.ChangeMainSource();
        }

        private void OnOkClick(object sender, EventArgs e)
        {
            // The form stays open when validation or saving fails; only success sets OK and closes
            // it.
            if (this.ValidateAndSaveConfiguration())
            {
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.Close();
            }
        }

        private void OnApplyClick(object sender, EventArgs e)
        {
            this.OnConfigurationTypeChanged();
        }

        private void OnDeleteClick(object sender, EventArgs e)
        {
            this.EditSelectedSource();
        }

        private void OnRefreshClick2(object sender, EventArgs e)
        {
            this.ShowSourceTable();
        }

        private void OnTargetColumnChanged(object sender, EventArgs e)
        {
            // Returns while the combo has no selected item, so clearing the list does not reapply
            // the cancellation settings.
            if (this.cancelMethodComboBox1.SelectedItem == null) { return; }
            this.ApplyCancellationSettings();
        }

        private void OnSourceColumnChanged(object sender, EventArgs e)
        {
            if (this.cancelMethodComboBox4.SelectedItem == null) { return; }
            this.ApplyCancellationSettings();
        }

        private void OnTabShown(object sender, EventArgs e)
        {
            // Skipped while the form is still initializing, because the controls these methods
            // read may not be filled yet.
            if (this.initializing) { return; }
            this.ApplyCancellationSettings();
            this.UpdateOptionVisibility();
        }

        private void OnTabPageResize(object sender, EventArgs e)
        {
            // Keeps the quantity group 10 pixels narrower than the tab page, so it follows the
            // page width on every resize.
            this.quantityGroup.Width = this.cancellationTabPage.Width - 10;
        }

        private void OnFormKeyDown(object sender, KeyEventArgs e)
        {
            // Escape closes the form with Cancel without running ValidateAndSaveConfiguration.
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.Close();
            }
        }

        private void OnDictionarySelectionRefresh(object sender, EventArgs e)
        {
            this.ShowLinkedMappings();
        }

        private void OnPageShown(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Checks the chosen key column against the source columns: a pass paints the combo white;
        /// a failure shows a warning built from several text lines plus the columns reported by
        /// CheckSourceColumns, then paints the combo light salmon.
        /// </summary>
        private void ValidateKeyColumn(object sender, EventArgs e)
        {
            string strColonnes = string.Empty;
            // Nothing is checked while the combo has no selection (index -1), and the background
            // keeps its current color.
            if (this.keyColumnCombo.SelectedIndex == -1) { return; }

            if (this.CheckSourceColumns(out strColonnes))
            {
                this.keyColumnCombo.BoxBackColor = Color.White;
                return;
            }

            int[] lignesMessage = { 60906, 60879, 60681, 60691, 60784, 60746, 60765, 61091, 61160, 61147, 60980 };
            string strMessage = string.Empty;
            // Each looked-up line is followed by a newline, so the eleven entries give eleven
            // lines, one of them after the last.
            foreach (int ligne in lignesMessage)
            {
                strMessage += ResourceStringDecoder.LookupString(ligne) + Environment.NewLine;
            }

            string strDetail = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60951), ResourceStringDecoder.LookupString(61029));
            // The column list from CheckSourceColumns is appended to the localized detail text,
            // and both strings are passed to GetText as extra arguments for the message body.
            strDetail += strColonnes;

            MessageBox.Show(this,
                ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60999), ResourceStringDecoder.LookupString(61013), strMessage, strDetail),
                ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61304), ResourceStringDecoder.LookupString(61297)),
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            // The salmon background stays until a later check passes and sets it back to white.
            this.keyColumnCombo.BoxBackColor = Color.LightSalmon;
        }

        /// <summary>
        /// The isReady guard stops PropagateColumnSelection from re-entering when it changes other
        /// combos that raise this event; sender must be a VSComboBox or the cast throws.
        /// </summary>
        private void OnSourceColumnSelected(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.PropagateColumnSelection((VSComboBox)sender);
            this.isReady = false;
        }

        private void OnTargetColumnSelected(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.PropagateColumnSelection((VSComboBox)sender);
            this.isReady = false;
        }

        private void OnKeyColumnSelected(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.PropagateColumnSelection((VSComboBox)sender);
            this.isReady = false;
        }

        private void OnLabelColumnSelected(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.PropagateColumnSelection((VSComboBox)sender);
            this.isReady = false;
        }

        /// <summary>
        /// The click, check-changed and validated handlers of autoMappingCheck all apply its
        /// current Checked state, so whichever fires first does the work and the guard drops nested
        /// calls.
        /// </summary>
        private void OnAutoMappingClick(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.ToggleGammesGeneration(this.autoMappingCheck.Checked);
            this.isReady = false;
        }

        private void OnAutoMappingCheckChanged(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.ToggleGammesGeneration(this.autoMappingCheck.Checked);
            this.isReady = false;
        }

        private void OnAutoMappingValidated(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.ToggleGammesGeneration(this.autoMappingCheck.Checked);
            this.isReady = false;
        }

        /// <summary>
        /// Same pattern as the automatic mapping handlers, but enables or disables the link
        /// controls from linkActiveCheck.
        /// </summary>
        private void OnManualMappingClick(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.SetLiensEnabled(this.linkActiveCheck.Checked);
            this.isReady = false;
        }

        private void OnManualMappingCheckChanged(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.SetLiensEnabled(this.linkActiveCheck.Checked);
            this.isReady = false;
        }

        private void OnManualMappingValidated(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.SetLiensEnabled(this.linkActiveCheck.Checked);
            this.isReady = false;
        }

        /// <summary>
        /// Applies both the range generation state and the reservation state in one guarded call,
        /// range first, so neither toggle re-enters the other.
        /// </summary>
        private void OnAutoAndMappingChanged(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.ToggleGammesGeneration(this.autoMappingCheck.Checked);
            this.SetReservationsEnabled(this.mappingCheck.Checked);
            this.isReady = false;
        }

        private void OnManualMappingEnter(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.SetLiensEnabled(this.linkActiveCheck.Checked);
            this.isReady = false;
        }

        private void OnPageHidden(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Opens the link method editor under the isReady guard, so control changes made while
        /// editing do not trigger other handlers.
        /// </summary>
        private void OnRefreshMappings(object sender, EventArgs e)
        {
            if (this.isReady) { return; }
            this.isReady = true;
            this.EditLiensMethod();
            this.isReady = false;
        }

        private void OnTreeBeforeSelect(object sender, TreeViewCancelEventArgs e)
        {
        }

        private void OnMappingTreeNodeClick(object sender, TreeNodeMouseClickEventArgs e)
        {
        }

        private void OnMappingTreeMouseUp(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Owner draws dictionary nodes on a widened rectangle from MeasureNodeBounds: a selected
        /// node gets a highlight fill and white text, an unselected one black text on the existing
        /// background, and any node whose text contains a given localized string is drawn in red.
        /// </summary>
        private void DrawDictionaryNode(object sender, DrawTreeNodeEventArgs e)
        {

            if ((e.State & TreeNodeStates.Selected) != 0)
            {
                // The highlight fill covers the widened rectangle, not only node.Bounds, so the
                // longer text sits entirely on the highlight.
                e.Graphics.FillRectangle(new SolidBrush(SystemColors.Highlight), MeasureNodeBounds(e.Node));

                Font nodeFont = e.Node.NodeFont;
                // Nodes without their own font use the tree's font; the sender must be the
                // TreeView for this cast.
                if (nodeFont == null)
                    nodeFont = ((TreeView)sender).Font;
                Rectangle bounds = MeasureNodeBounds(e.Node);
                if (e.Node.Text.Contains(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61278), ResourceStringDecoder.LookupString(57731))))
                {
                    // Text is drawn into the bounds inflated by 2 pixels on each side
                    // horizontally, so it is not clipped at the rectangle edges.
                    e.Graphics.DrawString(e.Node.Text, nodeFont, Brushes.Red, Rectangle.Inflate(bounds, 2, 0));
                }
                else
                {
                    e.Graphics.DrawString(e.Node.Text, nodeFont, Brushes.White, Rectangle.Inflate(bounds, 2, 0));
                }
            }
            else
            {
                Font nodeFont = e.Node.NodeFont;
                if (nodeFont == null)
                    nodeFont = ((TreeView)sender).Font;
                Rectangle bounds = MeasureNodeBounds(e.Node);
                // Unselected nodes whose bounds start above the top of the tree (negative Top) are
                // not drawn at all.
                if ((bounds.Top >= 0))
                {
                    if (e.Node.Text.Contains(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61278), ResourceStringDecoder.LookupString(57731))))
                    {
                        e.Graphics.DrawString(e.Node.Text, nodeFont, Brushes.Red, Rectangle.Inflate(bounds, 2, 0));
                    }
                    else
                    {
                        e.Graphics.DrawString(e.Node.Text, nodeFont, Brushes.Black, Rectangle.Inflate(bounds, 2, 0));
                    }
                }
            }
        }

        /// <summary>
        /// Widens node.Bounds to the right by the width of the node's Tag text measured in boldFont
        /// plus 6 pixels, keeping the left edge. Example: Bounds x=20, width=50 and a measured
        /// width of 40 give size 46, half 23; Offset moves x to 43 and Inflate by 23 gives x=20,
        /// width=96. Integer halving drops one pixel when size is odd.
        /// </summary>
        private Rectangle MeasureNodeBounds(TreeNode node)
        {
            Rectangle new_rect = node.Bounds;
            // add extra size for clean view
            Graphics g = node.TreeView.CreateGraphics();
            // Requires node.Tag to be non-null; the measure uses boldFont whatever font the node
            // is drawn with.
            int size_to_add = (int)g.MeasureString(node.Tag.ToString(), this.boldFont).Width + 6;

            new_rect.Offset(size_to_add / 2, 0);
            new_rect = Rectangle.Inflate(new_rect, size_to_add / 2, 0);
            // The Graphics from CreateGraphics is disposed here before the rectangle is returned.
            g.Dispose();
            return new_rect;
        }

        /// <summary>
        /// Affiche le code de la formule calcul
        /// </summary>
        /// <param name="Methode_Numero">1 : MethodeAvantLectureDonnees || 2 : MethodeApresLectureDonnees</param>
        private void EditCalculationMethod(short Methode_Numero)
        {
            // Any value of Methode_Numero other than 1 or 2 leaves objMethode null, so the dialog
            // opens on a fresh default method and an OK result copies nothing back but still
            // reloads the configuration.
            claMethodeCalcul objMethode = null;
            var objfrm_Formule = new frm_Formule();
            bool blnNouvelleFormule = false;

            // nCréation de la méthode
            switch (Methode_Numero)
            {
                case 1:
                    {
                        objMethode = this.configuration.MethodeAvantLectureDonnees;
                        break;
                    }

                case 2:
                    {
                        objMethode = this.configuration.MethodeApresLectureDonnees;
                        break;
                    }
            }

            // blnNouvelleFormule is true only when the dialog has no method of its own, and it is
            // passed to Formulaire_Configurer so the dialog opens in new-formula mode.
            if (objfrm_Formule.Methode is null)
            {
                objfrm_Formule.Methode = new claMethodeCalcul();
                blnNouvelleFormule = true;
            }

            // With no stored method, a default formula returning Boolean is created so the dialog
            // always has something to copy from.
            if (objMethode is null)
            {
                objMethode = new claMethodeCalcul();
                objMethode.Type = eTypeMethodeCalcul.FormuleCalcul;
                objMethode.Type_Retour = System.TypeCode.Boolean; // @ Plus tard on pourra ajouter le type
            }

            // @ Je cree une copie sinon les objets sont passé par reference et le cancel ne peut pas fonctionner

            objMethode.CopyTo(objfrm_Formule.Methode);

            // The dialog is configured and then loaded with this configuration before it is shown;
            // the method was copied into it first.
            objfrm_Formule.Formulaire_Configurer(eTypeMethodeCalcul.FormuleUtilisateur, blnNouvelleFormule);

            objfrm_Formule.Formulaire_Charger(this.configuration);

            DialogResult retour = objfrm_Formule.ShowDialog(this);
            if (retour == DialogResult.OK)
            {
                switch (Methode_Numero)
                {
                    case 1:
                        {
                            // The configuration method is created if missing so CopyTo has a
                            // target; its Type is then forced to FormuleUtilisateur whatever type
                            // the copy carried.
                            if (this.configuration.MethodeAvantLectureDonnees is null) this.configuration.MethodeAvantLectureDonnees = new claMethodeCalcul();
                            objfrm_Formule.Methode.CopyTo(this.configuration.MethodeAvantLectureDonnees);
                            this.configuration.MethodeAvantLectureDonnees.Type = eTypeMethodeCalcul.FormuleUtilisateur;
                            this.beforeReadMethodText.Text = this.configuration.MethodeAvantLectureDonnees.Libelle;

                            // The compiler name is a looked-up prefix followed by the
                            // configuration number, so configuration 7 registers under that prefix
                            // plus "7" and each configuration gets its own entry.
                            string strNomMethode = ResourceStringDecoder.LookupString(57809) + this.configuration.Numero.ToString();
                            // A method already registered under that name is removed first, so the
                            // edited code is the one added; the ID is then looked up by name.
                            this.configuration.getEnvironnement().Compilateur.Methodes.Remove(this.configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethode));
                            if (this.configuration.getEnvironnement().Compilateur.Methode_Existe(strNomMethode) == false)
                            {
                                this.configuration.getEnvironnement().Compilateur.AjouteMethodeConfiguration(strNomMethode, this.configuration.MethodeAvantLectureDonnees.Code);
                            }

                            // The ID is always read back by name, whether the method was just
                            // added or was already present.
                            this.configuration.MethodeAvantLectureDonnees.ID = this.configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethode);
                            // Shows the text box's second button once a method exists;
                            // ClearCalculationMethod hides it again.
                            beforeReadMethodText.Rbtn2Visible = true;

                            this.AppendJournal(((ApplicationBag)this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(57613), ResourceStringDecoder.LookupString(57602)));
                            break;
                        }

                    case 2:
                        {
                            // Same steps as case 1 for the after-read method, using its own name
                            // prefix, text box and journal text.
                            if (this.configuration.MethodeApresLectureDonnees is null) this.configuration.MethodeApresLectureDonnees = new claMethodeCalcul();
                            objfrm_Formule.Methode.CopyTo(this.configuration.MethodeApresLectureDonnees);
                            this.configuration.MethodeApresLectureDonnees.Type = eTypeMethodeCalcul.FormuleUtilisateur;
                            this.afterReadMethodText.Text = this.configuration.MethodeApresLectureDonnees.Libelle;

                            string strNomMethode = ResourceStringDecoder.LookupString(57724) + this.configuration.Numero.ToString();
                            this.configuration.getEnvironnement().Compilateur.Methodes.Remove(this.configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethode));
                            if (this.configuration.getEnvironnement().Compilateur.Methode_Existe(strNomMethode) == false)
                            {
                                this.configuration.getEnvironnement().Compilateur.AjouteMethodeConfiguration(strNomMethode, this.configuration.MethodeApresLectureDonnees.Code);
                            }

                            this.configuration.MethodeApresLectureDonnees.ID = this.configuration.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(strNomMethode);
                            afterReadMethodText.Rbtn2Visible = true;

                            this.AppendJournal(((ApplicationBag)this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58024), ResourceStringDecoder.LookupString(58017)));
                            break;
                        }
                }

                // Reloads compiler functions and data only after an OK result; a cancelled dialog
                // leaves the configuration as it was.
                ReloadConfiguration();
            }

            // Runs for OK and Cancel alike: the dialog is disposed and the environment's compiler
            // is recompiled.
            objfrm_Formule.Dispose();
            ((claCompilateur)configuration.getEnvironnement().Compilateur).ReCompile();
        }

        /// <summary>
        /// Reloads the compiler functions before reading the data again, with a wait cursor shown
        /// while both run.
        /// </summary>
        private void ReloadConfiguration()
        {
            this.Cursor = Cursors.WaitCursor;
            this.configuration.getEnvironnement().Recharger_Fonctions_Compilateur();
            this.configuration.Lire_Donnees();
            this.Cursor = Cursors.Default;
        }


        /// <summary>
        /// After a Yes confirmation, true clears the before-read method and false the after-read
        /// one: each drops the method from configuration, empties its text box, hides its second
        /// button and writes a journal line. No or closing the box changes nothing.
        /// </summary>
        private void ClearCalculationMethod(bool ClearLabel)
        {
            bool blnContinue = MessageBox.Show(this, ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58100), ResourceStringDecoder.LookupString(58740)), ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59047), ResourceStringDecoder.LookupString(59068)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes;
            if (blnContinue)
            {
                if (ClearLabel)
                {
                    this.configuration.MethodeAvantLectureDonnees = null;
                    this.beforeReadMethodText.Text = string.Empty;
                    this.beforeReadMethodText.Rbtn2Visible = false;
                    this.AppendJournal(((ApplicationBag)this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59062), ResourceStringDecoder.LookupString(59023)));
                }
                else
                {
                    this.configuration.MethodeApresLectureDonnees = null;
                    this.afterReadMethodText.Text = string.Empty;
                    this.afterReadMethodText.Rbtn2Visible = false;
                    this.AppendJournal(((ApplicationBag)this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59110), ResourceStringDecoder.LookupString(59135)));
                }
            }
        }
        /// <summary>
        /// After a Yes confirmation, removes the range method and sets Gammes.ID_Methode to -1,
        /// then empties the method text box and hides its second button; no journal line is written
        /// here.
        /// </summary>
        private void ClearRangeMethod()
        {
            bool blnContinue = MessageBox.Show(this, ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58970), ResourceStringDecoder.LookupString(59304)), ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59291), ResourceStringDecoder.LookupString(59280)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes;
            if (blnContinue)
            {
                this.configuration.MethodeGamme = null;
                this.configuration.Gammes.ID_Methode = -1;
                methodTextBox.Text = string.Empty;
                methodTextBox.Rbtn2Visible = false;
            }
        }

        private void OnTabSelectedChanged(object sender, EventArgs e)
        {
            // The tab is matched by its trimmed caption against a localized text, so the link
            // controls are refreshed only when that tab is selected.
            if (this.tabControl.SelectedTab.Text.Trim() == ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59370), ResourceStringDecoder.LookupString(59363)))
            {
                this.SetLiensEnabled(this.linkActiveCheck.Checked);
            }
        }

        private void OnGroupBoxPaint(object sender, EventArgs e)
        {
        }

        private void OnFormLoadCompleted(object sender, EventArgs e)
        {
        }

        private void OnEditBeforeReadClick(object sender, EventArgs e)
        {
            this.EditCalculationMethod(1);
        }

        private void OnEditAfterReadClick(object sender, EventArgs e)
        {
            this.EditCalculationMethod(2);
        }

        private void OnClearBeforeReadClick(object sender, EventArgs e)
        {
            ClearCalculationMethod(false);
        }

        private void OnClearAfterReadClick(object sender, EventArgs e)
        {
            ClearCalculationMethod(true);
        }

        private void OnScrollChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Together with OnFullRouteChecked this keeps the two create options from both being
        /// checked: this handler clears the error option, OnFullRouteChecked clears the warning
        /// option.
        /// </summary>
        private void OnPartialRouteChecked(object sender, EventArgs e)
        {
            if (this.createWithoutWarningCheckBox.Checked && this.createWithoutErrorCheckBox.Checked)
            {
                // Changing Checked here raises that box's own change event, but both boxes are
                // then no longer checked, so neither handler changes anything more.
                this.createWithoutErrorCheckBox.Checked = false;
            }
        }

        private void OnFullRouteChecked(object sender, EventArgs e)
        {
            if (this.createWithoutWarningCheckBox.Checked && this.createWithoutErrorCheckBox.Checked)
            {
                this.createWithoutWarningCheckBox.Checked = false;
            }
        }

        private void OnSelectionCleared(object sender, EventArgs e)
        {
        }

        private void OnValidationPassed(object sender, EventArgs e)
        {
        }

        private void OnEditingStarted(object sender, EventArgs e)
        {
        }

        private void OnEditingEnded(object sender, EventArgs e)
        {
        }

        private void OnTextEdited(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Opens the range method editor under the isReady guard so that control updates made while
        /// it runs do not start other handlers.
        /// </summary>
        private void OnGroupRefresh(object sender, EventArgs e)
        {
            if (this.isReady)
            {
                return;
            }
            this.isReady = true;
            this.EditGammeMethod();
            this.isReady = false;
        }

        private void OnClearRangeClick(object sender, EventArgs e)
        {
            if (this.isReady)
            {
                return;
            }
            this.isReady = true;
            ClearRangeMethod();
            this.isReady = false;
        }

        /// <summary>
        /// Checked maps to PremiereGammeSaisie and unchecked to Manuelle. OnLineQuantityChecked
        /// uses the reverse mapping, so whichever radio fires, the stored method matches the radio
        /// that ends up checked.
        /// </summary>
        private void OnSumQuantityChecked(object sender, EventArgs e)
        {
            if (this.isReady)
            {
                return;
            }
            this.isReady = true;
            if (quantityPerUnitRadio.Checked)
            {
                this.configuration.Gammes.Methode_Calcul_Quantite_Gamme = eMethode_Caclul_Quantite_Gamme.PremiereGammeSaisie;
            }
            else
            {
                this.configuration.Gammes.Methode_Calcul_Quantite_Gamme = eMethode_Caclul_Quantite_Gamme.Manuelle;
            }

            this.isReady = false;
        }

        private void OnLineQuantityChecked(object sender, EventArgs e)
        {
            if (this.isReady)
            {
                return;
            }
            this.isReady = true;
            if (lineQuantityRadio.Checked)
            {
                this.configuration.Gammes.Methode_Calcul_Quantite_Gamme = eMethode_Caclul_Quantite_Gamme.Manuelle;
            }
            else
            {
                this.configuration.Gammes.Methode_Calcul_Quantite_Gamme = eMethode_Caclul_Quantite_Gamme.PremiereGammeSaisie;
            }

            this.isReady = false;
        }

        /// <summary>
        /// Returns while isLoadingData is set, so filling the check box during loading does not
        /// write into configuration. Suppression_Annulation is stored before the reservation
        /// controls are refreshed.
        /// </summary>
        private void OnCancelSuppressionChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }
            this.isReady = true;
            this.configuration.Reservations.Suppression_Annulation = this.cancelDeletionCheck.Checked;
            this.SetReservationsEnabled(this.mappingCheck.Checked);
            this.isReady = false;
        }

        private void OnCancelSuppressionValidated(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }
            this.isReady = true;
            this.SetReservationsEnabled(this.mappingCheck.Checked);
            this.isReady = false;
        }

        /// <summary>
        /// Here the reservation controls are refreshed before Suppression_Source is stored from the
        /// check box.
        /// </summary>
        private void OnSourceSuppressionChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }
            this.isReady = true;
            this.SetReservationsEnabled(this.mappingCheck.Checked);
            this.configuration.Reservations.Suppression_Source = this.sourceDeletionCheck.Checked;
            this.isReady = false;
        }

        /// <summary>
        /// Stores the Libelle of the chosen column as the reservation identifier column; an item
        /// whose Valeur is null leaves the previous name in place. SelectedItem must be a cboItem
        /// whose Valeur, when set, is a Colonne.
        /// </summary>
        private void OnIdentifierColumnChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }

            this.isReady = true;

            if (((cboItem)this.identifierColumnCombo.SelectedItem).Valeur != null)
            {
                this.configuration.Reservations.Nom_Colonne_Identifiant_Reservation = ((Colonne)((cboItem)this.identifierColumnCombo.SelectedItem).Valeur).Libelle;
            }


            this.isReady = false;
        }

        private void OnPrincipalIdentifierChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }

            this.isReady = true;

            // Same rule for the principal identifier: a null Valeur keeps the name already stored.
            if (((cboItem)this.principalIdentifierColumnCombo.SelectedItem).Valeur != null)
            {
                this.configuration.Reservations.Nom_Colonne_Identifiant_Reservation_Principal = ((Colonne)((cboItem)this.principalIdentifierColumnCombo.SelectedItem).Valeur).Libelle;
            }

            this.isReady = false;
        }


        /// <summary>
        /// Stores the number of the chosen reservation source and refills the identifier and
        /// cancellation column combos from that source.
        /// </summary>
        private void OnSourceSelectionChanged2(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }
            this.isReady = true;
            this.configuration.Reservations.Numero_Source_Reservation = ((claSource)((cboItem)this.reservationSourceCombo.SelectedItem).Valeur).Numero;

            // modifier colonne 
            FillColumnComboBox(identifierColumnCombo, (claSource)((cboItem)reservationSourceCombo.SelectedItem).Valeur, null, false);
            // The refills run with isReady still set, so their selection events return early and
            // the stored column names stay unchanged until the user picks new ones.
            FillColumnComboBox(cancelColumnCombo, (claSource)((cboItem)reservationSourceCombo.SelectedItem).Valeur, null, false);
            this.isReady = false;
        }

        private void OnCancellationColumnChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }

            this.isReady = true;

            // A null Valeur leaves Nom_Colonne_Annulation as it was.
            if (((cboItem)this.cancelColumnCombo.SelectedItem).Valeur != null)
            {
                this.configuration.Reservations.Nom_Colonne_Annulation = ((Colonne)((cboItem)this.cancelColumnCombo.SelectedItem).Valeur).Libelle;
            }


            this.isReady = false;
        }

        private void OnErpIdentifierChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }

            this.isReady = true;

            // Stores the ERP identifier column name under the same null-Valeur rule as the other
            // column combos.
            if (((cboItem)this.erpIdentifierColumnCombo.SelectedItem).Valeur != null)
            {
                this.configuration.Reservations.Nom_Colonne_Identifiant_ERP_Reservation = ((Colonne)((cboItem)this.erpIdentifierColumnCombo.SelectedItem).Valeur).Libelle;
            }


            this.isReady = false;
        }

        private void OnErpPrincipalChanged(object sender, EventArgs e)
        {
            if (this.isReady || this.isLoadingData)
            {
                return;
            }

            this.isReady = true;

            // Stores the ERP principal column name; a null Valeur keeps the previous one.
            if (((cboItem)this.erpPrincipalColumnCombo.SelectedItem).Valeur != null)
            {
                this.configuration.Reservations.Nom_Colonne_Identifiant_ERP_Principal = ((Colonne)((cboItem)this.erpPrincipalColumnCombo.SelectedItem).Valeur).Libelle;
            }


            this.isReady = false;
        }

        /// <summary>
        /// Disposes the designer's component container only when disposing is true, then lets the
        /// base form release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
