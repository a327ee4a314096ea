/*
 * Builds and edits the links between source columns and the data dictionary in the configuration
 * form. PopulateTree fills dataTree from the planning dictionary, labelling each datum with its
 * first existing mapping and setting image indexes: 0 or none for unmapped, 1 for mapped, 2 for a
 * mapping whose destination has no linked datum, and 3 for groups above such a mapping. AddMapping
 * and RemoveMapping change configuration.Mapping and then patch the same three trees (dataTree,
 * columnTreeView, mappingTree) in place without a rebuild, so their image rules must stay in step
 * with PopulateTree. The remaining methods handle dialogs, button states, the linked-source list
 * and the choice of main source.
 */
using AppConnect;
using AppConnect.Classes;
using ObvaLio;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Configuration : Form
    {
        
        /// <summary>
        /// Rebuilds the dictionary tree in two passes over dictionnaire.Groupes: the first adds
        /// top-level groups and their data, the second attaches child groups under a parent that is
        /// already in the tree. The dictionary is taken from PlanningLier after Activer, so the
        /// tree reflects the environment at call time. Any exception in either pass is caught and
        /// shown in a message box. Root nodes are expanded even when that happens.
        /// </summary>
        private void PopulateTree(TreeView treeView)
        {
            // Reset to true for each group at the loop head, then possibly cleared by the
            // calendar-type filter below.
            bool datadisplay = false;
            try
            {
                treeView.Nodes.Clear();

                // Activer is called with the environment Bag before Dictionnaire is read, so the
                // dictionary read next comes from the activated planning link.
                this.configuration.getEnvironnement().PlanningLier.Activer(this.configuration.getEnvironnement().Bag);
                AppConnect.Classes.claDictionnaireDonneesDP dictionnaire = this.configuration.getEnvironnement().PlanningLier.Dictionnaire;
                if (dictionnaire != null)
                {
                    TreeNode nodeparent;
                    foreach (AppConnect.Classes.Groupe_Donnees groupe in dictionnaire.Groupes)
                    {
                        datadisplay = true;
                        // Groups with egdNone are never filtered. For the others, the value of the
                        // selected calendarCombo item picks which "Only" flag hides the group.
                        if (groupe.Options != OptionsGroupeDonnees.egdNone)
                        {
                            // If nothing is selected, the cast yields null and reading Valeur
                            // throws, which lands in the outer catch and shows the error box.
                            object valeur = ((WelvoMex.cboItem)this.calendarCombo.SelectedItem).Valeur;
                            if (valeur is AppConnect.Classes.eTypeConfiguration)
                            {
                                // Example: with the combo on TacheLien and a group carrying
                                // TachesLiensOnly, datadisplay becomes false and the group is
                                // skipped. For Ressource, and for any type not listed, the group
                                // is always shown.
                                switch ((AppConnect.Classes.eTypeConfiguration)valeur)
                                {
                                    case AppConnect.Classes.eTypeConfiguration.Projet:
                                        if ((groupe.Options & OptionsGroupeDonnees.ProjetsOnly) == OptionsGroupeDonnees.ProjetsOnly)
                                            datadisplay = false;
                                        break;
                                    case AppConnect.Classes.eTypeConfiguration.TacheTache:
                                        if ((groupe.Options & OptionsGroupeDonnees.TachesTachesOnly) == OptionsGroupeDonnees.TachesTachesOnly)
                                            datadisplay = false;
                                        break;
                                    case AppConnect.Classes.eTypeConfiguration.TacheLien:
                                        if ((groupe.Options & OptionsGroupeDonnees.TachesLiensOnly) == OptionsGroupeDonnees.TachesLiensOnly)
                                            datadisplay = false;
                                        break;
                                    case AppConnect.Classes.eTypeConfiguration.Affectation:
                                        if ((groupe.Options & OptionsGroupeDonnees.AffectationsOnly) == OptionsGroupeDonnees.AffectationsOnly)
                                            datadisplay = false;
                                        break;
                                    case AppConnect.Classes.eTypeConfiguration.Affectation_Task:
                                        if ((groupe.Options & OptionsGroupeDonnees.AffectationsTaskOnly) == OptionsGroupeDonnees.AffectationsTaskOnly)
                                            datadisplay = false;
                                        break;
                                    case AppConnect.Classes.eTypeConfiguration.Ressource:
                                        datadisplay = true;
                                        break;
                                    case AppConnect.Classes.eTypeConfiguration.Besoins_Ressources:
                                        if ((groupe.Options & OptionsGroupeDonnees.BesoinsRessourcesOnly) == OptionsGroupeDonnees.BesoinsRessourcesOnly)
                                            datadisplay = false;
                                        break;
                                    default:
                                        datadisplay = true;
                                        break;
                                }
                            }
                        }

                        if (!datadisplay)
                            continue;
                        // Only root groups are handled in this pass. Child groups wait for the
                        // second loop, because their parent node must exist first.
                        if (groupe.Groupe_Parent == null)
                        {
                            nodeparent = new TreeNode(groupe.Libelle);
                            this.dataTree.Nodes.Add(nodeparent);
                            nodeparent.Tag = groupe;
                            // Hidden data get no node. Because a linked datum is searched only
                            // among nodes added earlier, order in Liste_Donnees matters.
                            foreach (Donnees_Dictionnaire donnees in groupe.Liste_Donnees)
                            {
                                if (!donnees.Visible)
                                    continue;

                                TreeNode treeNode = new TreeNode(donnees.Libelle);
                                // When routings (Gammes) are active, certain task fields are
                                // flagged. The four status and alignment fields always get the
                                // localized "Important" suffix and red text. BreakableCode is
                                // flagged only when it targets task links.
                                if (this.configuration.Gammes.Actif)
                                {
                                    switch (donnees.Libelle_Champs)
                                    {
                                        case "Task.AsapAlapAlignType":
                                        case "Task.GammePhaseStatus":
                                        case "Task.GammeStatus":
                                        case "Task.Status":
                                            treeNode.Text += ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Important", "", Array.Empty<string>());
                                            treeNode.ForeColor = Color.Red;
                                            break;
                                        case "Task.BreakableCode":
                                            if (donnees.Destination == AppConnect.Classes.eDestination.edLiensTaches)
                                            {
                                                treeNode.Text += ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Important", "", Array.Empty<string>());
                                                treeNode.ForeColor = Color.Red;
                                            }
                                            break;
                                        default:
                                            break;
                                    }
                                }

                                // A datum with a linked datum is nested under the sibling node
                                // that holds that linked datum, not directly under the group. If
                                // no earlier sibling holds it, the node is never added to the
                                // tree.
                                if (donnees.Donnee_Liee != null)
                                {
                                    foreach (TreeNode donneelieego2 in nodeparent.Nodes)
                                    {
                                        // The cast is sound here because, during this pass, a root
                                        // group's children are only data nodes; child group nodes
                                        // are added later.
                                        if ((Donnees_Dictionnaire)donneelieego2.Tag == donnees.Donnee_Liee)
                                        {
                                            donneelieego2.Nodes.Add(treeNode);
                                            treeNode.Tag = donnees;
                                            List<AppConnect.Sources.claMappageLien> mappages = this.configuration.Mappage.get_Mappages_Existants(donnees);
                                            // Linked data use the first mapping whenever at least
                                            // one exists, whereas direct data below need exactly
                                            // one.
                                            if (mappages.Count < 1)
                                            {
                                                treeNode.Text = donnees.Libelle;
                                                treeNode.ImageIndex = -1;
                                                treeNode.SelectedImageIndex = -1;
                                                // This continue only moves the inner search to the
                                                // next sibling. The outer datum loop goes on through
                                                // the continue after the search.
                                                continue;
                                            }
                                            // A mapping whose destination has no linked datum
                                            // marks both node and group with 2, otherwise with 1.
                                            // Here the group is overwritten each time, so the last
                                            // matching datum decides the group's image.
                                            if (mappages.Where<AppConnect.Sources.claMappageLien>(b => b.Destination.Donnee_Liee == null).Count<AppConnect.Sources.claMappageLien>() >= 1)
                                            {
                                                treeNode.ImageIndex = 2;
                                                treeNode.SelectedImageIndex = 2;
                                                nodeparent.ImageIndex = 2;
                                                nodeparent.SelectedImageIndex = 2;
                                            }
                                            else
                                            {
                                                treeNode.ImageIndex = 1;
                                                treeNode.SelectedImageIndex = 1;
                                                nodeparent.ImageIndex = 1;
                                                nodeparent.SelectedImageIndex = 1;
                                            }
                                            // The label takes the form "Libelle = title of first
                                            // mapping", which RemoveMapping later resets to the
                                            // bare Libelle.
                                            treeNode.Text = donnees.Libelle + " = " + mappages[0].Titre();
                                        }
                                    }
                                    // Skips the direct-child path below, so a linked datum is
                                    // never also added straight under the group.
                                    continue;
                                }
                                nodeparent.Nodes.Add(treeNode);
                                treeNode.Tag = donnees;
                                List<AppConnect.Sources.claMappageLien> mappages1 = this.configuration.Mappage.get_Mappages_Existants(donnees);
                                // Only exactly one mapping marks the node. With zero or several
                                // mappings, the node keeps no image and its plain label.
                                if (mappages1.Count == 1)
                                {
                                    if (mappages1.Where<AppConnect.Sources.claMappageLien>(b => b.Destination.Donnee_Liee == null).Count<AppConnect.Sources.claMappageLien>() >= 1)
                                    {
                                        treeNode.ImageIndex = 2;
                                        treeNode.SelectedImageIndex = 2;
                                        // Unlike the linked branch, a direct datum pointing to a
                                        // destination without a linked datum lifts the group to 3
                                        // rather than 2.
                                        nodeparent.ImageIndex = 3;
                                        nodeparent.SelectedImageIndex = 3;
                                    }
                                    else
                                    {
                                        treeNode.ImageIndex = 1;
                                        treeNode.SelectedImageIndex = 1;
                                        // A new TreeNode starts at ImageIndex -1, so this accepts
                                        // -1, 0 or 1 and never lowers a group already at 2 or 3
                                        // back to 1.
                                        if (nodeparent.ImageIndex <= 1)
                                        {
                                            nodeparent.ImageIndex = 1;
                                            nodeparent.SelectedImageIndex = 1;
                                        }
                                    }
                                    treeNode.Text = donnees.Libelle + " = " + mappages1[0].Titre();
                                }
                                else
                                {
                                    treeNode.ImageIndex = -1;
                                    treeNode.SelectedImageIndex = -1;
                                }
                            }
                        }
                    }
                    // Second pass: each child group is placed under its parent, which is searched
                    // among root nodes and their direct children only. A group nested deeper, or
                    // one whose parent comes later in Groupes, finds no parent and is dropped.
                    foreach (AppConnect.Classes.Groupe_Donnees groupe in dictionnaire.Groupes)
                    {
                        if (groupe.Groupe_Parent != null)
                        {
                            nodeparent = null;
                            bool flag = false;
                            try
                            {
                                // flag signals a match found one level down, so the outer loop can
                                // break as well. A match at root level breaks directly.
                                foreach (TreeNode treeNode1 in this.dataTree.Nodes)
                                {
                                    flag = false;
                                    // Root nodes are always group nodes here. The type test keeps
                                    // the cast safe and skips anything else.
                                    if (treeNode1.Tag is AppConnect.Classes.Groupe_Donnees)
                                    {
                                        if ((AppConnect.Classes.Groupe_Donnees)treeNode1.Tag == groupe.Groupe_Parent)
                                        {
                                            nodeparent = treeNode1;
                                            break;
                                        }
                                        // Children of a root can be data nodes, so the Tag type is
                                        // tested before comparing with Groupe_Parent.
                                        foreach (TreeNode treeNode2 in treeNode1.Nodes)
                                        {
                                            if (treeNode2.Tag is AppConnect.Classes.Groupe_Donnees)
                                            {
                                                if ((AppConnect.Classes.Groupe_Donnees)treeNode2.Tag == groupe.Groupe_Parent)
                                                {
                                                    nodeparent = treeNode2;
                                                    flag = true;
                                                    break;
                                                }
                                            }
                                        }
                                        if (flag)
                                            break;
                                    }
                                }
                            }
                            catch (Exception)
                            {
                            }
                            // When no parent node was found, the child group and all its data are
                            // left out of the tree without any message.
                            if (nodeparent != null)
                            {
                                TreeNode treeNode3 = new TreeNode(groupe.Libelle);
                                nodeparent.Nodes.Add(treeNode3);
                                treeNode3.Tag = groupe;
                                foreach (Donnees_Dictionnaire donnees in groupe.Liste_Donnees)
                                {
                                    if (!donnees.Visible)
                                        continue;
                                    TreeNode treeNode2 = new TreeNode(donnees.Libelle);
                                    // Same flagging as the first pass, except that only
                                    // BreakableCode on task links gets the "Important" suffix. The
                                    // other four fields are only coloured red.
                                    if (this.configuration.Gammes.Actif)
                                    {
                                        switch (donnees.Libelle_Champs)
                                        {
                                            case "Task.AsapAlapAlignType":
                                                treeNode2.ForeColor = Color.Red;
                                                break;
                                            case "Task.BreakableCode":
                                                if (donnees.Destination == AppConnect.Classes.eDestination.edLiensTaches)
                                                {
                                                    treeNode2.Text += ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Important", "", Array.Empty<string>());
                                                    treeNode2.ForeColor = Color.Red;
                                                }
                                                break;
                                            case "Task.GammePhaseStatus":
                                                treeNode2.ForeColor = Color.Red;
                                                break;
                                            case "Task.GammeStatus":
                                                treeNode2.ForeColor = Color.Red;
                                                break;
                                            case "Task.Status":
                                                treeNode2.ForeColor = Color.Red;
                                                break;
                                            default:
                                                break;
                                        }
                                    }
                                    // Linked data are nested under the sibling holding the linked
                                    // datum, searched among treeNode3's data children added so
                                    // far.
                                    if (donnees.Donnee_Liee != null)
                                    {
                                        foreach (TreeNode treeNode1 in treeNode3.Nodes)
                                        {
                                            if ((Donnees_Dictionnaire)treeNode1.Tag == donnees.Donnee_Liee)
                                            {
                                                treeNode1.Nodes.Add(treeNode2);
                                                treeNode2.Tag = donnees;
                                                List<AppConnect.Sources.claMappageLien> mappages = this.configuration.Mappage.get_Mappages_Existants(donnees);
                                                if (mappages.Count < 1)
                                                {
                                                    treeNode2.Text = donnees.Libelle;
                                                    treeNode2.ImageIndex = -1;
                                                    treeNode2.SelectedImageIndex = -1;
                                                    continue;
                                                }
                                                if (mappages.Where<AppConnect.Sources.claMappageLien>(b => b.Destination.Donnee_Liee == null).Count<AppConnect.Sources.claMappageLien>() >= 1)
                                                {
                                                    treeNode2.ImageIndex = 2;
                                                    treeNode2.SelectedImageIndex = 2;
                                                    // The child group and every ancestor up to the root
                                                    // get 3. The loop follows Parent until it reaches
                                                    // null at the root.
                                                    treeNode3.ImageIndex = 3;
                                                    treeNode3.SelectedImageIndex = 3;
                                                    for (TreeNode treeNode2x = nodeparent; treeNode2x != null; treeNode2x = treeNode2x.Parent)
                                                    {
                                                        treeNode2x.ImageIndex = 3;
                                                        treeNode2x.SelectedImageIndex = 3;
                                                    }
                                                }
                                                else
                                                {
                                                    treeNode2.ImageIndex = 1;
                                                    treeNode2.SelectedImageIndex = 1;
                                                    // The child group is lifted to 1 only when it has no
                                                    // image yet (-1 or 0). A 2 or 3 already set stays.
                                                    if (treeNode3.ImageIndex < 1)
                                                    {
                                                        treeNode3.ImageIndex = 1;
                                                        treeNode3.SelectedImageIndex = 1;
                                                    }
                                                    // Ancestors are walked upward while their index is
                                                    // below 1. The walk stops at the first ancestor
                                                    // already at 1 or higher, since everything above it
                                                    // has been marked already.
                                                    for (TreeNode treeNode2x = nodeparent; treeNode2x != null && treeNode2x.ImageIndex < 1; treeNode2x = treeNode2x.Parent)
                                                    {
                                                        treeNode2x.ImageIndex = 1;
                                                        treeNode2x.SelectedImageIndex = 1;
                                                    }
                                                }
                                                treeNode2.Text = donnees.Libelle + " = " + mappages[0].Titre();
                                            }
                                        }
                                        continue;
                                    }
                                    // Direct data of a child group follow the same
                                    // exactly-one-mapping rule as in the first pass.
                                    treeNode3.Nodes.Add(treeNode2);
                                    treeNode2.Tag = donnees;
                                    List<AppConnect.Sources.claMappageLien> mappages1 = this.configuration.Mappage.get_Mappages_Existants(donnees);
                                    if (mappages1.Count == 1)
                                    {
                                        // A single mapping marks this node: 2 when its destination
                                        // has no linked datum, 1 otherwise.
                                        if (mappages1.Count == 1)
                                        {
                                            if (mappages1.Where<AppConnect.Sources.claMappageLien>(b => b.Destination.Donnee_Liee == null).Count<AppConnect.Sources.claMappageLien>() >= 1)
                                            {
                                                treeNode2.ImageIndex = 2;
                                                treeNode2.SelectedImageIndex = 2;
                                                // Example: a datum in a child group whose single
                                                // mapping has a destination without a linked datum
                                                // gets 2; its group, the parent group and the root
                                                // all get 3.
                                                treeNode3.ImageIndex = 3;
                                                treeNode3.SelectedImageIndex = 3;
                                                for (TreeNode treeNode1 = nodeparent; treeNode1 != null; treeNode1 = treeNode1.Parent)
                                                {
                                                    treeNode1.ImageIndex = 3;
                                                    treeNode1.SelectedImageIndex = 3;
                                                }
                                            }
                                            else
                                            {
                                                treeNode2.ImageIndex = 1;
                                                treeNode2.SelectedImageIndex = 1;
                                                // The test <= 1 covers -1, 0 and 1 and never demotes
                                                // a group at 2 or 3.
                                                if (treeNode3.ImageIndex <= 1)
                                                {
                                                    treeNode3.ImageIndex = 1;
                                                    treeNode3.SelectedImageIndex = 1;
                                                }
                                                // The walk starts at treeNode3.Parent, which is
                                                // nodeparent, and stops at the first ancestor
                                                // already at 1 or above.
                                                for (TreeNode treeNode1 = treeNode3.Parent; treeNode1 != null && treeNode1.ImageIndex < 1; treeNode1 = treeNode1.Parent)
                                                {
                                                    treeNode1.ImageIndex = 1;
                                                    treeNode1.SelectedImageIndex = 1;
                                                }
                                            }
                                            treeNode2.Text = donnees.Libelle + " = " + mappages1[0].Titre();
                                        }
                                        else
                                        {
                                            treeNode2.ImageIndex = -1;
                                            treeNode2.SelectedImageIndex = -1;
                                        }
                                    }
                                    else
                                    {
                                        treeNode2.ImageIndex = -1;
                                        treeNode2.SelectedImageIndex = -1;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The localized error text is followed by the exception message on a new line,
                // under a localized "Attention" caption.
                string message = ex.Message;
                MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "erreur survenue lors de l'actualisation automatique des options de liaison.", "", Array.Empty<string>()) + Environment.NewLine + message, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Attention", "", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // Runs after the try/catch, so whatever part of the tree was built before an error is
            // still expanded at root level.
            foreach (TreeNode node in treeView.Nodes)
                node.Expand();
        }

        /// <summary>
        /// Links the column selected in columnTreeView to the datum selected in dataTree. It then
        /// updates mappingTree, the datum's label and images, the column node's image and the
        /// journal. It returns silently when either selection does not carry the expected Tag.
        /// </summary>
        private void AddMapping()
        {
            TreeNode treeNode = null;
            TreeNode sourcevalue = null;
            AppConnect.Sources.claMappageLien donneesMappage = null;
            AppConnect.Sources.Colonne source = null;
            AppConnect.Classes.Donnees_Dictionnaire destination = null;
            string encodesynchro = string.Empty;
            // columnTreeView.SelectedNode is dereferenced at once, so a column must be selected
            // before this runs.
            sourcevalue = this.columnTreeView.SelectedNode;
            source = (AppConnect.Sources.Colonne)sourcevalue.Tag;
            if (source == null)
                return;
            treeNode = this.dataTree.SelectedNode;
            // Group nodes carry Groupe_Donnees tags and are rejected here. Only a datum node can
            // receive a mapping.
            if (!(this.dataTree.SelectedNode.Tag is AppConnect.Classes.Donnees_Dictionnaire))
                return;
            destination = (AppConnect.Classes.Donnees_Dictionnaire)treeNode.Tag;
            if (destination == null)
                return;

            // A datum can hold one mapping at a time from this form. If one already exists, the
            // user is told to remove it first and nothing changes.
            if (this.configuration.Mappage.Find_Donnee_Dictionnaire(destination))
            {
                MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Attention: la donnée DirectPlanning choisie est déjà mappée." + Environment.NewLine + "Veuillez supprimer le mappage existant pour la donnée \"{0}\",", "", new string[] { destination.Libelle }), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Attention", "", Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                // The link encoding is the selected linkCombo value as text. With no selection it
                // stays the empty string.
                if (this.linkCombo.SelectedIndex != -1)
                    encodesynchro = ((WelvoMex.cboItem)this.linkCombo.SelectedItem).Valeur.ToString();
                TreeNode node = new TreeNode();
                // The mapping is recorded against the current source number this.source.Numero.
                // RemoveMapping later compares against this number to find the column node.
                donneesMappage = this.configuration.Mappage.Add(source, destination, this.source.Numero, encodesynchro);
                // A null result from Add ends the method before any tree is touched.
                if (donneesMappage != null)
                {
                    node.Text = donneesMappage.ToString();
                    node.Tag = donneesMappage;
                    node.ImageIndex = 1;
                    node.SelectedImageIndex = 1;
                    for (TreeNode treeNode2 = node.Parent; treeNode2 != null; treeNode2 = treeNode2.Parent)
                    {
                        treeNode2.ImageIndex = 1;
                        treeNode2.SelectedImageIndex = 1;
                    }
                }
                else
                    return;

                // The new mapping node is appended to mappingTree and selected there, with the
                // mapping's ToString as its text.
                this.mappingTree.Nodes.Add(node);
                this.mappingTree.SelectedNode = node;
                // The same "Libelle = title" label PopulateTree builds. The datum and all its
                // ancestors are set to 1, overriding any 2 or 3 they had.
                this.dataTree.SelectedNode.Text = destination.Libelle + " = " + donneesMappage.Titre();
                this.dataTree.SelectedNode.ImageIndex = 1;
                this.dataTree.SelectedNode.SelectedImageIndex = 1;
                for (TreeNode parent = this.dataTree.SelectedNode.Parent; parent != null; parent = parent.Parent)
                {
                    parent.ImageIndex = 1;
                    parent.SelectedImageIndex = 1;
                }

                // Marks the source column as used. RemoveMapping resets it to 0 only when no
                // mapping still references that column.
                sourcevalue.ImageIndex = 1;
                sourcevalue.SelectedImageIndex = 1;
                // The journal entry records the datum label and the mapping title, and is dropped
                // while data are loading.
                this.AppendJournal(((ApplicationBag)this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Mapping added.\n\tDirectplanning data: {0}\n\tRelation added: {1}.", "", new string[] { destination.Libelle, donneesMappage.Titre() }));
            }
        }

        /// <summary>
        /// Appends one line to the journal buffer. Nothing is recorded while isLoadingData is set,
        /// so changes made during loading leave no entry.
        /// </summary>
        private void AppendJournal(string entreelog)
        {
            if (!this.isLoadingData)
            {
                this.journal.Append(entreelog);
                this.journal.Append(Environment.NewLine);
            }
        }

        /// <summary>
        /// Removes the first mapping of the datum selected in dataTree and restores the tree
        /// images. When scriptable is true it also clears the datum's history field. It then writes
        /// an application journal line whose wording depends on scriptable.
        /// </summary>
        private void RemoveMapping(bool scriptable)
        {
            // The exact type check means a group node, or any subclass of Donnees_Dictionnaire,
            // leaves the method without change.
            if (this.dataTree.SelectedNode == null || this.dataTree.SelectedNode.Tag.GetType() != typeof(AppConnect.Classes.Donnees_Dictionnaire))
                return;
            AppConnect.Classes.Donnees_Dictionnaire tag = (AppConnect.Classes.Donnees_Dictionnaire)this.dataTree.SelectedNode.Tag;
            // Only mappages[0] is removed. With several mappings, the others remain in
            // configuration.Mappage.
            List<AppConnect.Sources.claMappageLien> mappages = this.configuration.Mappage.get_Mappages_Existants(tag);
            if (mappages.Count == 0)
                return;
            this.configuration.Mappage.Remove(mappages[0]);
            // History is cleared only on the scriptable path, through RemoveHistory, which picks
            // the history by destination.
            if (scriptable)
                this.RemoveHistory(tag);
            TreeNode node = null;
            // The column node is looked up only when the mapping belongs to the current source.
            // For other sources, node stays null, the column image is not touched and no journal
            // line is written.
            if (mappages[0].Numero_Source == this.source.Numero)
                node = this.FindSourceNode(mappages[0].Source);
            // The datum goes back to image 0 and its bare label, dropping the " = title" suffix
            // added on mapping.
            this.dataTree.SelectedNode.ImageIndex = 0;
            this.dataTree.SelectedNode.SelectedImageIndex = 0;
            this.dataTree.SelectedNode.Text = tag.Libelle;
            // A selected datum always sits under a group or under its linked datum, so Parent is
            // not null here.
            TreeNode parent = this.dataTree.SelectedNode.Parent;
            TreeNode donneenode = null;
            // For a linked datum, the parent is the linked datum's node. FindDataNode normally
            // finds it, which skips the status update so the linked datum keeps its own image.
            if (parent.Tag is AppConnect.Classes.Donnees_Dictionnaire)
                donneenode = this.FindDataNode((AppConnect.Classes.Donnees_Dictionnaire)parent.Tag);
            // Group parents are always re-evaluated, walking up while no child still has an image
            // above 0.
            if (donneenode == null || parent.Tag is AppConnect.Classes.Groupe_Donnees)
                this.UpdateParentStatus(parent);
            if (node != null)
            {
                // The column keeps its used image if another mapping still references the same
                // source number and column.
                if (!this.configuration.Mappage.Find_Donnee_Source(mappages[0].Numero_Source, mappages[0].Source))
                {
                    node.ImageIndex = 0;
                    node.SelectedImageIndex = 0;
                }
                this.AppendJournal(((ApplicationBag)this.appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Mapping deleted: {0} = {1}.", "", new string[] { tag.Libelle, node.Text }));
            }
            // SelectedNode.Text was reset above, so the journal shows the bare datum label
            // together with its destination.
            if (scriptable)
                this.configuration.getEnvironnement().Application.AjouterJournalApplication(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Suppression manuelle du mappage: le champ \"{0}\" de DIrectPlanning ({1}) a été délié avec un champ de la source.", "", new string[] { this.dataTree.SelectedNode.Text, tag.Destination.ToString() }), false);
            else
                this.configuration.getEnvironnement().Application.AjouterJournalApplication(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Suppression executé par une fonction: le champ \"{0}\" de DIrectPlanning ({1}) a été délié avec un champ de la source.", "", new string[] { this.dataTree.SelectedNode.Text, tag.Destination.ToString() }), false);
        }

        /// <summary>
        /// Clears a node's image to 0 when none of its children has an image above 0, then repeats
        /// for its parent. Recursion stops at a null node, at a node already at 0, at a node with a
        /// still-marked child, or at the root.
        /// </summary>
        private void UpdateParentStatus(TreeNode mappagenode)
        {
            bool flag = false;
            // A node already at 0 ends the walk, because its ancestors were handled when it was
            // cleared.
            if (mappagenode == null || mappagenode.ImageIndex == 0)
                return;
            // Children at -1 or 0 both count as unmapped. Example: a group whose children are at
            // -1 and 0 drops to 0, while one child at 2 keeps the group as it is.
            foreach (TreeNode node in mappagenode.Nodes)
            {
                if (node.ImageIndex > 0)
                {
                    flag = true;
                    break;
                }
            }
            if (flag)
                return;
            mappagenode.ImageIndex = 0;
            mappagenode.SelectedImageIndex = 0;
            if (mappagenode.Parent == null)
                return;
            // Each level is re-checked after its child was cleared, so a chain of groups empties
            // one level at a time.
            this.UpdateParentStatus(mappagenode.Parent);
        }

        /// <summary>
        /// Removes a datum's field from the history kept for its destination. For projects, task
        /// links and task assignments the element number is passed; tasks and routings keep -1.
        /// </summary>
        private void RemoveHistory(AppConnect.Classes.Donnees_Dictionnaire donnees)
        {
            AppConnect.Historiques.claHistorique claHistorique = null;
            int element = -1;
            // Resource needs, and any destination not listed, leave claHistorique null, so no
            // history is touched.
            switch (donnees.Destination)
            {
                case AppConnect.Classes.eDestination.edTaches:
                    claHistorique = this.configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Tache];
                    break;
                case AppConnect.Classes.eDestination.edProjets:
                    claHistorique = this.configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Projet];
                    element = donnees.Numero_Element;
                    break;
                case AppConnect.Classes.eDestination.edLiensTaches:
                    claHistorique = this.configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Lien];
                    element = donnees.Numero_Element;
                    break;
                case AppConnect.Classes.eDestination.edAffectationsTaches:
                    claHistorique = this.configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.AffectationTache];
                    element = donnees.Numero_Element;
                    break;
                case AppConnect.Classes.eDestination.edGammes:
                    claHistorique = this.configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Gamme];
                    break;
                case AppConnect.Classes.eDestination.edBesoinsRessources:
                    break;
            }
            if (claHistorique != null)
                claHistorique.Supprimer_Champs(donnees.Libelle_Champs, element);
        }

        /// <summary>
        /// Depth-first search of columnTreeView for the node whose column has the same Libelle and
        /// Order as colonneparent. Called without treeParent it starts at the roots; with
        /// treeParent it searches that node's subtree. The first match in pre-order is returned, or
        /// null.
        /// </summary>
        private TreeNode FindSourceNode(
          AppConnect.Sources.Colonne colonneparent,
          TreeNode treeParent = null)
        {
            TreeNode donneenode = null;
            if (treeParent == null)
            {
                foreach (TreeNode node in this.columnTreeView.Nodes)
                {
                    // Columns are matched by Libelle and Order values, not by reference, so an
                    // equal copy of the column is found too. Every non-null Tag is cast to
                    // Colonne.
                    if (node.Tag != null && ((AppConnect.Sources.Colonne)node.Tag).Libelle == colonneparent.Libelle && ((AppConnect.Sources.Colonne)node.Tag).Order == colonneparent.Order)
                    {
                        donneenode = node;
                        break;
                    }
                    // Each non-matching node's subtree is searched before moving on to the next
                    // sibling.
                    donneenode = this.FindSourceNode(colonneparent, node);
                    if (donneenode != null)
                        break;
                }
            }
            else
            {
                foreach (TreeNode node in treeParent.Nodes)
                {
                    if (node.Tag != null && ((AppConnect.Sources.Colonne)node.Tag).Libelle == colonneparent.Libelle && ((AppConnect.Sources.Colonne)node.Tag).Order == colonneparent.Order)
                    {
                        donneenode = node;
                        break;
                    }
                    donneenode = this.FindSourceNode(colonneparent, node);
                    if (donneenode != null)
                        break;
                }
            }
            return donneenode;
        }

        /// <summary>
        /// Depth-first search of dataTree for the node whose Tag is the same Donnees_Dictionnaire
        /// instance as donneesparent. Group nodes are passed through but never returned. Returns
        /// null when the datum is not in the tree.
        /// </summary>
        private TreeNode FindDataNode(
          AppConnect.Classes.Donnees_Dictionnaire donneesparent,
          TreeNode treeParent = null)
        {
            TreeNode donneenode = null;
            if (treeParent == null)
            {
                foreach (TreeNode node in this.dataTree.Nodes)
                {
                    // Reference equality: a different instance with the same content does not
                    // match.
                    if (node.Tag != null && node.Tag is AppConnect.Classes.Donnees_Dictionnaire && (AppConnect.Classes.Donnees_Dictionnaire)node.Tag == donneesparent)
                    {
                        donneenode = node;
                        break;
                    }
                    donneenode = this.FindDataNode(donneesparent, node);
                    if (donneenode != null)
                        break;
                }
            }
            else if (treeParent.Tag != null && treeParent.Tag is AppConnect.Classes.Donnees_Dictionnaire && (AppConnect.Classes.Donnees_Dictionnaire)treeParent.Tag == donneesparent)
            {
                donneenode = treeParent;
            }
            else
            {
                // When treeParent itself does not hold the datum, its children are checked and
                // then searched recursively, in the same way as the root loop.
                foreach (TreeNode node in treeParent.Nodes)
                {
                    if (node.Tag != null && node.Tag is AppConnect.Classes.Donnees_Dictionnaire && (AppConnect.Classes.Donnees_Dictionnaire)node.Tag == donneesparent)
                    {
                        donneenode = node;
                        break;
                    }
                    donneenode = this.FindDataNode(donneesparent, node);
                    if (donneenode != null)
                        break;
                }
            }
            return donneenode;
        }

        /// <summary>
        /// Opens the mapping link dialog modally for one mapping. Formulaire_Configurer must be
        /// called before ShowDialog. The using block disposes the dialog once it closes.
        /// </summary>
        private void EditMapping(AppConnect.Sources.claMappageLien donneesMappage)
        {
            using (WelvoMex.frmMappageLien planningConnectFrmMappageLien = new WelvoMex.frmMappageLien())
            {
                planningConnectFrmMappageLien.Formulaire_Configurer(this.configuration, donneesMappage);
                planningConnectFrmMappageLien.ShowDialog(this);
            }
        }

        /// <summary>
        /// Sélection d'un élément de l'arbre des données DirectPlanning
        /// </summary>
        private void HandleDataSelection()
        {
            // All three selection handlers only refresh the button states, which depend on the
            // selections in dataTree and columnTreeView together.
            this.RefreshButtonStates();
        }

        /// <summary>
        /// Sélection d'un élément de l'arbre des données de la source
        /// </summary>
        private void HandleSourceSelection()
        {
            this.RefreshButtonStates();
        }

        /// <summary>
        /// Sélection d'un élément de l'arbre des relations
        /// </summary>
        private void HandleMappingSelection()
        {
            this.RefreshButtonStates();
        }

        /// <summary>
        /// gérer la disponibilité des boutons d'ajout, de suppression et d'édition des relations
        /// </summary>
        private void RefreshButtonStates()
        {
            // addButton depends only on a datum being selected in dataTree, not on any column
            // selection.
            this.addButton.Enabled = this.dataTree.SelectedNode != null && this.dataTree.SelectedNode.Tag is AppConnect.Classes.Donnees_Dictionnaire;
            // A datum whose label contains the localized "Non lié." text disables both mapping
            // buttons, like a missing or non-datum selection.
            if (this.dataTree.SelectedNode != null && this.dataTree.SelectedNode.Tag is AppConnect.Classes.Donnees_Dictionnaire && !this.dataTree.SelectedNode.Text.Contains(((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Non lié.", "", Array.Empty<string>())))
            {
                // Adding a mapping also needs a column selected in columnTreeView.
                this.addMappingButton.Enabled = this.columnTreeView.SelectedNode != null && this.dataTree.SelectedNode != null;
                List<AppConnect.Sources.claMappageLien> mappages = this.configuration.Mappage.get_Mappages_Existants((AppConnect.Classes.Donnees_Dictionnaire)this.dataTree.SelectedNode.Tag);
                // Removal is offered only when the selected datum has at least one mapping in
                // configuration.Mappage.
                this.removeMappingButton.Enabled = mappages.Count > 0;
            }
            else
            {
                this.addMappingButton.Enabled = false;
                this.removeMappingButton.Enabled = false;
            }
        }

        /// <summary>
        /// Lets the user choose the linked sources and the main one in a dialog. On OK it unlinks
        /// what was dropped, loads and links what was chosen, and sets the main source. It then
        /// reports problems with the main source and refreshes the dependent combos and settings.
        /// </summary>
        private void ConfigureLinkedSources()
        {
            using (WelvoMex.frm_LierSourceConfiguration lierSourceForm = new WelvoMex.frm_LierSourceConfiguration(this.configuration))
            {
                // If Formulaire_Configurer returns false, the dialog is never shown and the busy
                // state is never set.
                if (lierSourceForm.Formulaire_Configurer())
                {
                    // The form is put in the busy state before the modal dialog and released after
                    // it, whether the user confirms or cancels.
                    this.SetBusyState(true);
                    if (lierSourceForm.ShowDialog(this) == DialogResult.OK)
                    {
                        List<short> sourcesSelectionnees = lierSourceForm.Configuration_Selectionnee;
                        // Stepping index back after a removal re-examines the same slot, which
                        // keeps entries from being skipped when Supprimer_Liaison_Source drops the
                        // entry from Liste_Sources_Liees.
                        for (int index = 0; index < this.configuration.Liste_Sources_Liees.Count; index++)
                        {
                            AppConnect.Classes.claSourceLiee sourceLiee = this.configuration.Liste_Sources_Liees[index];
                            if (!sourcesSelectionnees.Contains(sourceLiee.Numero))
                            {
                                this.configuration.Supprimer_Liaison_Source(sourceLiee.Numero);
                                index--;
                            }
                        }
                        foreach (short numeroSource in sourcesSelectionnees)
                        {
                            // A source that is not yet loaded is read with Relire_Donnee(true)
                            // before linking, so Lier_Source gets a source with its data.
                            if (!this.configuration.getEnvironnement().Sources(numeroSource).EstChargee)
                                this.configuration.getEnvironnement().Sources(numeroSource).Relire_Donnee(true);
                            this.configuration.Lier_Source((AppConnect.Sources.ISource)this.configuration.getEnvironnement().Sources(numeroSource));
                        }
                        // The main source is changed before the checks below, so the form's state
                        // already reflects the user's choice when an error is shown.
                        this.configuration.Change_Source_Principale(lierSourceForm.Source_Principale);
                        // First check: a negative main source number, or one with no linked
                        // source, shows an error dialog.
                        if (lierSourceForm.Source_Principale < 0 || this.configuration.Sources(lierSourceForm.Source_Principale) == null)
                        {
                            MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(51475), ResourceStringDecoder.LookupString(51560), Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(51523), ResourceStringDecoder.LookupString(51544), Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                        else if (this.configuration.Sources(lierSourceForm.Source_Principale).Colonne_Arret == null || string.IsNullOrWhiteSpace(this.configuration.Sources(lierSourceForm.Source_Principale).Colonne_Arret.Libelle))
                        {
                            MessageBox.Show(this, ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(51537), ResourceStringDecoder.LookupString(51887), Array.Empty<string>()), ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(51523), ResourceStringDecoder.LookupString(51544), Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                        // The combos and routing and link settings are refreshed after either
                        // error dialog too, using the chosen main source number.
                        this.FillSourceComboBox();
                        this.ShowPrimarySourceName();
                        this.FillColumnsAndSelect(this.cancelMethodComboBox4, ResourceStringDecoder.LookupString(52321));
                        this.FillColumnsAndSelect(this.cancelMethodComboBox1, ResourceStringDecoder.LookupString(52323));
                        this.LoadRoutingSettings(this.configuration.Sources(lierSourceForm.Source_Principale));
                        this.LoadLinkSettings(this.configuration.Sources(lierSourceForm.Source_Principale));
                    }
                    this.SetBusyState(false);
                }
            }
        }

        /// <summary>
        /// Rebuilds mainSourceCombo with one "Numero - Libelle" item per source in
        /// configuration.Items, each carrying the source number as its value. The first item is
        /// selected when the list is not empty; an empty list leaves nothing selected.
        /// </summary>
        private void FillSourceComboBox()
        {
            this.mainSourceCombo.Items.Clear();
            foreach (AppConnect.Sources.claSource claSource in this.configuration.Items.Values)
            {
                WelvoMex.cboItem cboItem = new WelvoMex.cboItem(claSource.Numero.ToString() + " - " + claSource.Libelle, claSource.Numero);
                this.mainSourceCombo.Items.Add(cboItem);
            }
            if (this.mainSourceCombo.Items.Count <= 0)
                return;
            this.mainSourceCombo.SelectedIndex = 0;
        }

        /// <summary>
        /// Makes the source selected in mainSourceCombo the main source, then reloads the
        /// configuration and the routing and link settings for that source.
        /// </summary>
        private void ChangeMainSource()
        {
            short numeroSource = this.GetSelectedSourceNumber();
            AppConnect.Classes.claSourceLiee sourceLieePrincipale = this.configuration.getSourceLieePrincipale();
            // Numero -1 is taken as "no main source", so there is no flag to clear in that case.
            if (sourceLieePrincipale.Numero != (short)-1)
                sourceLieePrincipale.Principale = false;
            // The previous main source is cleared before the new one is set, so only the chosen
            // source is left flagged as main.
            this.configuration.getSourceLiee(numeroSource).Principale = true;
            // The configuration is reloaded before the routing and link settings, which take the
            // source from the environment by number.
            this.LoadConfiguration2();
            this.LoadRoutingSettings(this.configuration.getEnvironnement().Sources(numeroSource));
            this.LoadLinkSettings(this.configuration.getEnvironnement().Sources(numeroSource));
        }

        /// <summary>
        /// Reads the source number back from the selected item's text, which is expected to have
        /// the "Numero - Libelle" shape built in FillSourceComboBox.
        /// </summary>
        private short GetSelectedSourceNumber()
        {
            string str1 = this.mainSourceCombo.SelectedItem.ToString();
            string s = string.Empty;
            short result = -1;
            // The first hyphen follows the number. Example: in "12 - Planning" it is at index 3.
            int length = str1.IndexOf("-");
            if (length >= 0)
            {
                // The length is reduced by one to drop the space before the hyphen. With the
                // example, Substring(0, 2) gives "12" and the result is 12.
                s = str1.Substring(0, length - 1);
                // If the text does not parse, TryParse sets result to 0, so -1 is returned only
                // when the text has no hyphen.
                short.TryParse(s, out result);
            }
            return result;
        }
    }
}
