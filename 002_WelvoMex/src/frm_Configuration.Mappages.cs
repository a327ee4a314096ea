/*
 * Handles the mapping and source-linking part of the configuration form. Columns of linked sources
 * shown in trv_Source are paired with entries of trv_Dictionnaire, and each pair is stored in
 * _Configuration.Mappage and shown as a node in trv_Mappage. Adding or removing a mapping keeps
 * node image indexes in step across the trees: 1 marks a mapped node or a branch that holds one,
 * and 0 marks an unmapped node. Each change also appends a line to the _strModification log unless
 * _blnChargement is set. Source linking goes through a dialog, rebuilds the source combo and
 * reloads the range, link, cancel and close settings of the main source. f_Valider_Formulaire
 * checks the form and writes its values into _Configuration, and the remaining methods adapt
 * visible controls to the configuration type and checkbox states.
 */
#region Using Directives

using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using WelvoMex;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Colonne = AppConnect.Sources.Colonne;

#endregion

namespace WelvoMex
{
    public partial class frm_Configuration : Form
    {
        #region Mappage

        /// <summary>
        /// Maps the column selected in trv_Source to the entry selected in trv_Dictionnaire, under
        /// the current source number. It returns without change when the column tag is null, the
        /// dictionary selection is not a Donnees_Dictionnaire, the entry is already mapped, or
        /// Mappage.Add returns null. On success it adds a node to trv_Mappage, marks the dictionary
        /// node, its ancestors and the source node with image 1, and logs the addition.
        /// </summary>
        private void f_Ajoute_Mapping()
        {
            TreeNode _nodeSrc = null;
            TreeNode _nodeDst = null;
            claMappageLien _Map = null;
            Colonne _srcColon = null;

            Donnees_Dictionnaire _dicDonnee = null;
            string _strValeur = string.Empty;

            // Despite its name, _nodeDst holds the selected source-tree node; it is reused at the
            // end to give that node the mapped image.
            _nodeDst = trv_Source.SelectedNode;
            _srcColon = (Colonne)_nodeDst.Tag;

            if (_srcColon == null)
                return;

            _nodeSrc = trv_Dictionnaire.SelectedNode;
            // Group nodes and other non-entry nodes in the dictionary tree cannot receive a
            // mapping.
            if (!(trv_Dictionnaire.SelectedNode.Tag is Donnees_Dictionnaire))
                return;

            _dicDonnee = (Donnees_Dictionnaire)_nodeSrc.Tag;
            if (_dicDonnee == null)
                return;

            // A destination entry can carry only one mapping, so a second attempt is refused with
            // a warning and nothing is added.
            if (_Configuration.Mappage.Find_Donnee_Dictionnaire(_dicDonnee))
            {
                MessageBox.Show(this, "La donnée destination <" + _dicDonnee.Libelle +
                    "> est déjà affectée", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // With no relation chosen, the relation value passed to Add stays an empty string.
            if (cbo_Relation.SelectedIndex != -1)
            {
                _strValeur = ((cboItem)cbo_Relation.SelectedItem).Valeur.ToString();
            }

            TreeNode _Nouveau = new TreeNode();

            // The mapping is tied to _srcCourante.Numero, the source currently shown.
            // f_Retire_Mapping compares this number again to decide whether the source node is on
            // screen.
            _Map = _Configuration.Mappage.Add(_srcColon, _dicDonnee, _srcCourante.Numero, _strValeur);
            if (_Map != null)
            {
                _Nouveau.Text = _Map.ToString();
                _Nouveau.Tag = _Map;
                _Nouveau.ImageIndex = 1;
                _Nouveau.SelectedImageIndex = 1;
                for (TreeNode _NDst = _Nouveau.Parent; _NDst != null; _NDst = _NDst.Parent)
                {
                    _NDst.ImageIndex = 1;
                    _NDst.SelectedImageIndex = 1;
                }
            }
            else
                return;

            //Put new node in the mapping tree
            trv_Mappage.Nodes.Add(_Nouveau);
            trv_Mappage.SelectedNode = _Nouveau;

            //Change the current dictionnary tree node
            trv_Dictionnaire.SelectedNode.Text = _dicDonnee.Libelle + " : " + _Map.Titre();
            trv_Dictionnaire.SelectedNode.ImageIndex = 1;
            trv_Dictionnaire.SelectedNode.SelectedImageIndex = 1;

            //Affecte destination image of the parent
            for (TreeNode _NSrc = trv_Dictionnaire.SelectedNode.Parent; _NSrc != null; _NSrc = _NSrc.Parent)
            {
                _NSrc.ImageIndex = 1;
                _NSrc.SelectedImageIndex = 1;
            }

            //Change node that contains the source (source image of the src treeview)
            _nodeDst.ImageIndex = 1;
            _nodeDst.SelectedImageIndex = 1;

            // The log text is fetched by resource key, with a default French text whose %1 and %2
            // are replaced by the entry label and the mapping title.
            f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0331", "Ajout d'un mappage  -> %1 : %2", new string[] { _dicDonnee.Libelle, _Map.Titre() }));
        }

        /// <summary>
        /// Appends one line to the modification log. Nothing is recorded while _blnChargement is
        /// true, so changes made while the form is being filled are not logged as user edits.
        /// </summary>
        private void f_Ajoute_Modification(string p_strModification)
        {
            if (!_blnChargement)
            {
                _strModification.Append(p_strModification);
                _strModification.Append(Environment.NewLine);
            }
        }

        /// <summary>
        /// Removes the mapping of the selected dictionary entry and, when p_blnSuppr_Histo is true,
        /// also clears that entry's history. It resets the dictionary node's image and label,
        /// unmarks ancestors that no longer hold a mapping, and unmarks the source column only when
        /// no other mapping still uses it. It writes an application journal line in both cases.
        /// </summary>
        private void f_Retire_Mapping(bool p_blnSuppr_Histo)
        {
            Donnees_Dictionnaire _donnee = null;
            List<claMappageLien> _mappages = null;

            TreeNode _node = null;
            TreeNode node2 = null;

            // The exact type test means only nodes tagged with a Donnees_Dictionnaire itself
            // qualify; any other tag type returns early.
            if ((trv_Dictionnaire.SelectedNode == null) || (trv_Dictionnaire.SelectedNode.Tag.GetType() != typeof(Donnees_Dictionnaire)))
            {
                return;
            }

            _donnee = (Donnees_Dictionnaire)trv_Dictionnaire.SelectedNode.Tag;
            _mappages = _Configuration.Mappage.get_Mappages_Existants(_donnee);
            if (_mappages.Count == 0)
            {
                return;
            }
            // Only the first existing mapping of the entry is removed. f_Ajoute_Mapping refuses a
            // second one, so there is normally at most one.
            _Configuration.Mappage.Remove(_mappages[0]);

            if (p_blnSuppr_Histo)
                f_Supprime_Historique(_donnee);

            // The source node is looked up only when the mapping belongs to the source currently
            // loaded in trv_Source; otherwise _node stays null and the source-side update and
            // modification log are skipped.
            if (_mappages[0].Numero_Source == _srcCourante.Numero)
                _node = f_Recherche_Source(_mappages[0].Source, null);

            trv_Dictionnaire.SelectedNode.ImageIndex = 0;
            trv_Dictionnaire.SelectedNode.SelectedImageIndex = 0;
            trv_Dictionnaire.SelectedNode.Text = _donnee.Libelle;

            TreeNode _SrcParent = trv_Dictionnaire.SelectedNode.Parent;
            node2 = null;
            // If the parent is itself a dictionary entry still present in the tree, and is not a
            // group, its mark is left alone. In every other case, including a null tag, ancestors
            // are rechecked by f_Retire_Mapping_Parents.
            if (_SrcParent.Tag is Donnees_Dictionnaire)
                node2 = this.f_Recherche_Destination((Donnees_Dictionnaire)_SrcParent.Tag, null);
            if ((node2 == null) || (_SrcParent.Tag is Groupe_Donnees))
            {
                f_Retire_Mapping_Parents(_SrcParent);
            }
            if (_node != null)
            {
                // Another mapping may use the same source column, possibly for another entry, so
                // the source node keeps image 1 in that case.
                if (!_Configuration.Mappage.Find_Donnee_Source(_mappages[0].Numero_Source, _mappages[0].Source))
                {
                    _node.ImageIndex = 0;
                    _node.SelectedImageIndex = 0;
                }
                f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0332", "Retrait d'un mappage  -> %1: %2", new string[] { _donnee.Libelle, _node.Text }));
            }
            // By now the selected node's text has been reset to the bare label, so the journal
            // shows the entry label and its destination kind.
            if (p_blnSuppr_Histo)
                _Configuration.getEnvironnement().Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0412", "Suppression du mappage < %2 - %1 > avec suppresion de l'historique.", new string[] { trv_Dictionnaire.SelectedNode.Text, _donnee.Destination.ToString() }), false);
            else
                _Configuration.getEnvironnement().Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0413", "Suppression du mappage < %2 - %1 > sans suppresion de l'historique.", new string[] { trv_Dictionnaire.SelectedNode.Text, _donnee.Destination.ToString() }), false);

        }

        /// <summary>
        /// Walks up from w_grpVerif and clears the mapped image of each node that no longer has a
        /// marked child. It stops at a null node, at a node already at 0, or at the first node that
        /// still has a child with image above 0. Example: group G with children A(0) and B(0) after
        /// a removal is reset to 0 and its parent is checked next; if B were still 1, G and
        /// everything above it would stay marked.
        /// </summary>
        private void f_Retire_Mapping_Parents(TreeNode w_grpVerif)
        {
            bool blnMap = false;

            if (w_grpVerif == null)
            {
                return;
            }
            if (w_grpVerif.ImageIndex == 0)
            {
                return;
            }
            // Only direct children are inspected, because a child's image already reflects whether
            // anything below it is mapped.
            foreach (TreeNode node in w_grpVerif.Nodes)
            {
                if (node.ImageIndex > 0)
                {
                    blnMap = true;
                    break;
                }
            }
            if (!blnMap)
            {
                w_grpVerif.ImageIndex = 0;
                w_grpVerif.SelectedImageIndex = 0;
                if (w_grpVerif.Parent != null)
                {
                    f_Retire_Mapping_Parents(w_grpVerif.Parent);
                }
            }
        }

        /// <summary>
        /// Selects the history collection that matches the entry's destination kind and asks it to
        /// delete the fields named by Libelle_Champs for the element number chosen below.
        /// </summary>
        private void f_Supprime_Historique(Donnees_Dictionnaire p_Donnee)
        {
            AppConnect.Historiques.claHistorique histo = null;
            int NumElm = -1;

            // Information process, entity and reference-data histories are kept per element, so the
            // element number is passed. Tasks and links pass -1. Calendars and any other
            // destination have no history here, and nothing is cleared.
            switch (p_Donnee.Destination)
            {
                case eDestination.Tache:
                    histo = _Configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Tache];
                    break;
                case eDestination.Information_Process:
                    histo = _Configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Information_Process];
                    NumElm = p_Donnee.Numero_Element;
                    break;
                case eDestination.Entite:
                    histo = _Configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Entite];
                    NumElm = p_Donnee.Numero_Element;
                    break;
                case eDestination.Donnees_Reference:
                    histo = _Configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Donnee_Reference];
                    NumElm = p_Donnee.Numero_Element;
                    break;
                case eDestination.Liens:
                    histo = _Configuration.getEnvironnement().Historiques[AppConnect.Historiques.eTypeHistorique.Lien];
                    break;
                case eDestination.Calendrier:
                    break;
                default:
                    break;
            }

            if (histo != null)
            {
                // The Boolean returned by Supprimer_Champs does not change what this method does.
                if (!histo.Supprimer_Champs(p_Donnee.Libelle_Champs, NumElm))
                {
                }
            }

        }

        /// <summary>
        /// Depth-first, pre-order search of trv_Source for the first node whose column has the same
        /// Libelle and Order as w_Source. A match is judged by these two values, not by object
        /// identity. Called with a null p_NodeOrg, it scans the root nodes and recurses into each
        /// one. With a node, it checks only that node's descendants, because the caller has already
        /// tested the node itself. It returns null when nothing matches.
        /// </summary>
        private TreeNode f_Recherche_Source(Colonne w_Source, TreeNode p_NodeOrg = null)
        {
            TreeNode Ret = null;

            if (p_NodeOrg == null)
            {
                foreach (TreeNode _NSrc in trv_Source.Nodes)
                {
                    // Every non-null tag in this tree is cast to Colonne, so the source tree is
                    // expected to hold only columns or untagged nodes.
                    if (_NSrc.Tag != null && ((Colonne)_NSrc.Tag).Libelle == w_Source.Libelle && ((Colonne)_NSrc.Tag).Order == w_Source.Order)
                    {
                        Ret = _NSrc;
                        break;
                    }
                    Ret = f_Recherche_Source(w_Source, _NSrc);
                    if (Ret != null)
                        break;
                }
            }
            else
            {
                foreach (TreeNode _node in p_NodeOrg.Nodes)
                {
                    if (_node.Tag != null && ((Colonne)_node.Tag).Libelle == w_Source.Libelle && ((Colonne)_node.Tag).Order == w_Source.Order)
                    {
                        Ret = _node;
                        break;
                    }
                    Ret = f_Recherche_Source(w_Source, _node);
                    if (Ret != null)
                        break;

                }
            }

            return Ret;
        }

        /// <summary>
        /// Depth-first search of trv_Dictionnaire for the node whose tag equals w_Destination under
        /// ==, rather than by label as f_Recherche_Source does. Nodes with other tag types, such as
        /// groups, are not matched, but their children are still searched. Unlike the source
        /// search, a given p_NodeOrg is tested itself before its children. It returns null when no
        /// node matches.
        /// </summary>
        private TreeNode f_Recherche_Destination(Donnees_Dictionnaire w_Destination, TreeNode p_NodeOrg = null)
        {
            TreeNode Ret = null;

            if (p_NodeOrg == null)
            {
                foreach (TreeNode _NDst in trv_Dictionnaire.Nodes)
                {
                    if ((_NDst.Tag != null) && (_NDst.Tag is Donnees_Dictionnaire) && ((Donnees_Dictionnaire)_NDst.Tag == w_Destination))
                    {
                        Ret = _NDst;
                        break;
                    }
                    Ret = f_Recherche_Destination(w_Destination, _NDst);
                    if (Ret != null)
                        break;
                }
            }
            else
            {
                if ((p_NodeOrg.Tag != null) && (p_NodeOrg.Tag is Donnees_Dictionnaire) && ((Donnees_Dictionnaire)p_NodeOrg.Tag == w_Destination))
                {
                    Ret = p_NodeOrg;
                }
                else
                {
                    foreach (TreeNode _node in p_NodeOrg.Nodes)
                    {
                        if (_node.Tag != null && _node.Tag is Donnees_Dictionnaire && ((Donnees_Dictionnaire)_node.Tag == w_Destination))
                        {
                            Ret = _node;
                            break;
                        }
                        Ret = this.f_Recherche_Destination(w_Destination, _node);
                        if (Ret != null)
                            break;

                    }
                }
            }

            return Ret;
        }

        /// <summary>
        /// Opens the mapping-link editor as a modal dialog on p_Map within this configuration,
        /// reads no result from it, and disposes it after it closes.
        /// </summary>
        private void f_Modifie_MappageLien(claMappageLien p_Map)
        {
            frmMappageLien any;

            any = new frmMappageLien();
            any.Formulaire_Configurer(_Configuration, p_Map);
            any.ShowDialog(this);
            any.Dispose();
        }

        /// <summary>
        /// The three selection handlers only refresh button states, so any selection change in the
        /// mapping, dictionary or source tree re-evaluates all of them.
        /// </summary>
        private void f_Selection_Mapping_Change()
        {
            f_Active_Boutons_Mapping();
        }

        private void f_Selection_Dictionnaire_Change()
        {
            f_Active_Boutons_Mapping();
        }

        private void f_Selection_Colonne_Change()
        {
            f_Active_Boutons_Mapping();
        }

        /// <summary>
        /// Recomputes the mapping buttons from the current selections. Remove needs a dictionary
        /// entry selected. Add also needs a source node selected and an entry whose text lacks
        /// "Génération de gamme activée". Properties needs at least one existing mapping on the
        /// entry.
        /// </summary>
        private void f_Active_Boutons_Mapping()
        {
            if (trv_Dictionnaire.SelectedNode == null)
            {
                btn_RetireMapping.Enabled = false;
            }
            else
            {
                btn_RetireMapping.Enabled = (trv_Dictionnaire.SelectedNode.Tag is Donnees_Dictionnaire);
            }

            if (trv_Dictionnaire.SelectedNode != null
                && trv_Dictionnaire.SelectedNode.Tag is Donnees_Dictionnaire
                && !trv_Dictionnaire.SelectedNode.Text.Contains("Génération de gamme activée"))
            {
                btn_AjouteMapping.Enabled = ((trv_Source.SelectedNode != null) && (trv_Dictionnaire.SelectedNode != null));

                //Active ou pas le mappage en affichage des proprietes
                Donnees_Dictionnaire _donnee = (Donnees_Dictionnaire)trv_Dictionnaire.SelectedNode.Tag;
                List<claMappageLien> _mappages = _Configuration.Mappage.get_Mappages_Existants(_donnee);

                btn_Propriete.Enabled = (_mappages.Count > 0);

            }
            else
            {
                btn_AjouteMapping.Enabled = false;
                btn_Propriete.Enabled = false;
            }
        }
        #endregion


        #region Gestion des Correspondances - Source

        /// <summary>
        /// Lets the user choose which sources are linked and which one is main, then applies the
        /// choice. If the dialog cannot be configured, it is disposed and nothing changes. On OK,
        /// links absent from the selection are removed and every selected source is loaded if
        /// needed and linked. The main source is then set, with a warning if it has no stop column.
        /// Finally the combos that depend on the main source are reloaded. The form is suspended
        /// during the dialog and resumed afterwards, whether or not OK was pressed.
        /// </summary>
        private void f_Associer_Source()
        {
            frm_LierSourceConfiguration frmLS = new frm_LierSourceConfiguration(_Configuration);
            List<short> _lstSource;
            claSourceLiee _srcLiee;

            if (!frmLS.Formulaire_Configurer())
            {
                frmLS.Dispose();
                return;
            }

            f_Supend_Formulaire(true);

            if (frmLS.ShowDialog(this) == DialogResult.OK)
            {
                _lstSource = frmLS.Configuration_Selectionnee;

                // The loop reads Count on each pass and steps i back after a removal, so the entry
                // shifted into slot i is read again instead of being skipped.
                for (int i = 0; i < _Configuration.Liste_Sources_Liees.Count; i++)
                {
                    _srcLiee = _Configuration.Liste_Sources_Liees[i];
                    if (!_lstSource.Contains(_srcLiee.Numero))
                    {
                        _Configuration.Supprimer_Liaison_Source(_srcLiee.Numero);
                        i--;
                    }
                }

                foreach (short i in _lstSource)
                {
                    // A source's data is reread before linking only when EstChargee reports it is
                    // not yet loaded.
                    if (!_Configuration.getEnvironnement().Sources(i).EstChargee)
                        _Configuration.getEnvironnement().Sources(i).Relire_Donnee(true);
                    _Configuration.Lier_Source(_Configuration.getEnvironnement().Sources(i));
                }

                _Configuration.Change_Source_Principale(frmLS.Source_Principale);
                try
                {
                    // An empty or whitespace stop-column label counts the same as a missing stop
                    // column, and triggers the same error message.
                    if (_Configuration.Sources(frmLS.Source_Principale).Colonne_Arret == null || string.IsNullOrWhiteSpace(_Configuration.Sources(frmLS.Source_Principale).Colonne_Arret.Libelle))
                    {
                        MessageBox.Show(this,
                            "La source principale n'a pas de colonne d'arrêt.\r\n\r\nLa configuration ne fonctionnera pas, si vous ne spécifiez pas la colonne d'arrêt.",
                            "Erreur",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                    }
                }
                catch (Exception)
                {
                    throw;
                }

                // The main source is set before these reloads because the cancel, close, range and
                // link settings are all read from it.
                f_Charger_Sources_Liees();
                f_Select_Source_Principale();
                f_Charger_Colonne_Source_Principale(cbo_Annule, "A");
                f_Charger_Colonne_Source_Principale(cbo_Cloture, "C");
                f_Charger_Configuration_Gamme(_Configuration.Sources(frmLS.Source_Principale));
                f_Charger_Configuration_Lien(_Configuration.Sources(frmLS.Source_Principale));

            }

            f_Supend_Formulaire(false);

            frmLS.Dispose();
        }

        /// <summary>
        /// Refills cbo_Sources with one item per configured source, each with the text "number -
        /// label" and the number as value. For example, source 3 labelled "Ventes" shows as "3 -
        /// Ventes". The first item is selected when the list is not empty.
        /// </summary>
        private void f_Charger_Sources_Liees()
        {
            cboItem _itm;

            cbo_Sources.Items.Clear();
            foreach (claSource _src in _Configuration.Items.Values)
            {
                _itm = new cboItem(_src.Numero.ToString() + " - " + _src.Libelle, _src.Numero);
                cbo_Sources.Items.Add(_itm);
            }

            if (cbo_Sources.Items.Count > 0)
            {
                cbo_Sources.SelectedIndex = 0;
            }

        }

        /// <summary>
        /// Makes the source selected in cbo_Sources the main one. The previous main source is
        /// cleared first unless its Numero is -1. Options and the range and link settings are then
        /// reloaded for the new source.
        /// </summary>
        private void f_Changer_Source_Principale()
        {
            short _Num;

            _Num = f_getNumeroSource_Selectionnee();

            if (_Configuration.getSourceLieePrincipale().Numero != -1)
                _Configuration.getSourceLieePrincipale().Principale = false;
            _Configuration.getSourceLiee(_Num).Principale = true;

            //Charge les options en fonction de la source
            f_Charger_Options();

            f_Charger_Configuration_Gamme(_Configuration.getEnvironnement().Sources(_Num));
            f_Charger_Configuration_Lien(_Configuration.getEnvironnement().Sources(_Num));

        }

        /// <summary>
        /// Parses the source number from the selected item's text, relying on the "number - label"
        /// form built in f_Charger_Sources_Liees. Example: "12 - Ventes" has its first dash at
        /// index 3, Substring(0, 2) gives "12", and 12 is returned. -1 is returned only when the
        /// text has no dash. If parsing fails, TryParse leaves 0.
        /// </summary>
        private short f_getNumeroSource_Selectionnee()
        {
            string _strSource = ((cboItem)cbo_Sources.SelectedItem).ToString();
            string _strNumero = string.Empty;
            short _numero = -1;

            int _indice = _strSource.IndexOf("-");
            if (_indice >= 0)
            {
                _strNumero = _strSource.Substring(0, _indice - 1);
                short.TryParse(_strNumero, out _numero);
            }

            return _numero;
        }

        #endregion

        /// <summary>
        /// Valide le formulaire et le stock la configuration dans l'objet
        /// </summary>
        /// <returns>Retourne True si la phase a pu être validée</returns>
        private bool f_Valider_Formulaire()
        {
            // _valide records whether all mappings checked out. It is stored in
            // _Configuration.Valide and is independent of the Boolean returned.
            bool _valide = true;

            // La source principale doit être sélectionnée
            if (_Configuration.getSourceLieePrincipale().Numero == -1)
            {
                MessageBox.Show(this, "Au moins une des sources doit être définie comme principale",
                  "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // Le libellé est obligatoire
            if (string.IsNullOrWhiteSpace(txt_Libelle.Text))
            {
                MessageBox.Show(this, "Le nom de la source est obligatoire",
                  "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            // Each value is written into _Configuration as soon as it passes its check, so an
            // early return for a later field leaves earlier values already stored.
            _Configuration.Libelle = txt_Libelle.Text;


            if (string.IsNullOrWhiteSpace(txt_Suffixe.Text))
            {
                MessageBox.Show(this, "Le suffixe d'extension pour les fichiers d'export est obligatoire",
                  "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            _Configuration.SuffixeFichier = txt_Suffixe.Text;

            // Vérifie que tout est correctement mappé
            foreach (claSourceLiee _sliee in _Configuration.Liste_Sources_Liees)
            {
                // Each linked source with invalid mappings prompts once. Yes returns false so the
                // user can fix them; No keeps validating but marks the configuration invalid.
                if (!_Configuration.Controle_Mappage(_sliee.Numero))
                {
                    if (MessageBox.Show(this, "Il existe encore des mappages invalides. Désirez-vous les modifier ?",
                        "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                    {
                        return false;
                    }
                    else
                        _valide = false;
                }
            }

            // Range generation starts active. It is switched off only when a range source is
            // chosen and f_Controle_Source_Gamme reports missing columns, which are listed in the
            // warning. With no source chosen it stays active, but the source, column and method
            // fields are then left as they were.
            if (chk_Active_Creation_Gamme.Checked)
            {
                // OF
                _Configuration.Gammes.Actif = true;
                string _Col = string.Empty;
                if (cbo_Gamme_Source.SelectedIndex != -1)
                {
                    if (!f_Controle_Source_Gamme(out _Col))
                    {
                        string _Message = "Les colonnes manquantes sont : " + Environment.NewLine;
                        _Message += _Col;
                        MessageBox.Show(this, "La source des gammes ne contient les colonnes obligatoires\r\nLa génération de gamme ne sera pas activée." + Environment.NewLine + _Message, "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        _Configuration.Gammes.Actif = false;
                    }
                }
                if (_Configuration.Gammes.Actif)
                {
                    if (cbo_Gamme_Source.SelectedItem != null)
                    {
                        if (cbo_Gamme_Source.SelectedItem != null)
                            _Configuration.Gammes.Numero_Source_Gammme = ((claSource)((cboItem)cbo_Gamme_Source.SelectedItem).Valeur).Numero;
                        if (cbo_Gamme_Colonne.SelectedItem != null)
                            _Configuration.Gammes.Nom_Colonne_Gamme = ((Colonne)((cboItem)cbo_Gamme_Colonne.SelectedItem).Valeur).Libelle;
                        if (cbo_Gamme_Racine_IDERP.SelectedItem != null)
                            _Configuration.Gammes.Nom_Colonne_Racine_IDERP = ((Colonne)((cboItem)cbo_Gamme_Racine_IDERP.SelectedItem).Valeur).Libelle;

                        // If neither radio button is checked, Type_Generation_Gamme keeps its
                        // previous value.
                        if (rdo_Gamme_Standard.Checked)
                        {
                            _Configuration.Gammes.Type_Generation_Gamme = eMethode_Gamme.Standard;
                        }
                        else if (rdo_Gamme_Sans_Phases.Checked)
                        {
                            _Configuration.Gammes.Type_Generation_Gamme = eMethode_Gamme.Desactivation_Phase;
                        }
                    }
                }
            }

            // Liens
            if (chk_Active_Liens_Automatiques.Checked)
            {
                _Configuration.Liens.Actif = true;
                Colonne _Nom_Col_OF = null;
                Colonne _Nom_Col_Plage = null;
                Colonne _Nom_Col_Destinations = null;

                // Charge les colonnes pour les liens souhaités
                if (cbo_Lien_Colonne_OF.SelectedItem != null)
                {
                    _Nom_Col_OF = (Colonne)((cboItem)cbo_Lien_Colonne_OF.SelectedItem).Valeur;
                }
                else
                {
                    MessageBox.Show(this, "La colonne des OF est obligatoire en création de lien.",
                      "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }


                if (rdo_Lien_Lineaire.Checked)
                {
                    _Configuration.Liens.Type_Generation_Lien = eMethode_Lien.Lineaire;
                    if (cbo_Lien_Colonne_Duree_Lien.SelectedItem != null)
                    {
                        _Nom_Col_Plage = (Colonne)((cboItem)cbo_Lien_Colonne_Duree_Lien.SelectedItem).Valeur;
                    }
                    // Columns are compared as Colonne objects, so identical means the same item
                    // was picked in both combos. A null duration column never equals the non-null
                    // work-order column.
                    if (_Nom_Col_Plage == _Nom_Col_OF)
                    {
                        MessageBox.Show(this, "La colonne des OF ne peut pas être identique à la colonne de durée.",
                          "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return false;
                    }
                    _Configuration.Liens.ID_Methode = -1;
                }
                else
                    if (rdo_Lien_ID_Destination.Checked)
                {
                    _Configuration.Liens.Type_Generation_Lien = eMethode_Lien.Enumeration;
                    if (cbo_Lien_Colonne_Enum_Duree_Lien.SelectedItem != null)
                    {
                        _Nom_Col_Plage = (Colonne)((cboItem)cbo_Lien_Colonne_Enum_Duree_Lien.SelectedItem).Valeur;
                    }
                    if (cbo_Lien_Colonne_Enum_ID_Destination.SelectedItem != null)
                    {
                        _Nom_Col_Destinations = (Colonne)((cboItem)cbo_Lien_Colonne_Enum_ID_Destination.SelectedItem).Valeur;
                    }
                    if (_Nom_Col_Plage == _Nom_Col_OF || _Nom_Col_Destinations == _Nom_Col_OF)
                    {
                        MessageBox.Show(this, "La colonne des OF ne peut pas être identique à une des deux autres colonnes.",
                        "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return false;
                    }
                    // The null guard lets both optional columns be left empty without being
                    // reported as identical.
                    if (_Nom_Col_Plage != null && _Nom_Col_Plage == _Nom_Col_Destinations)
                    {
                        MessageBox.Show(this, "Les colonnes identifiant de lien et duree de lien ne peuvent pas être identiques.",
                        "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return false;
                    }
                    _Configuration.Liens.ID_Methode = -1;
                }
                else
                {
                    // Neither linear nor enumeration selected means the formula method, the only
                    // one that stores a method id, taken from _intIDMethode_Lien. The other
                    // methods store -1.
                    _Configuration.Liens.Type_Generation_Lien = eMethode_Lien.Formule;
                    _Configuration.Liens.ID_Methode = _intIDMethode_Lien;
                }

                // Unset columns are stored as empty strings, never null, for all three link column
                // names.
                if (_Nom_Col_OF != null)
                    _Configuration.Liens.Nom_Colonne_OF = _Nom_Col_OF.Libelle;
                else
                    _Configuration.Liens.Nom_Colonne_OF = string.Empty;

                if (_Nom_Col_Plage != null)
                    _Configuration.Liens.Nom_Colonne_Durees = _Nom_Col_Plage.Libelle;
                else
                    _Configuration.Liens.Nom_Colonne_Durees = string.Empty;

                if (_Nom_Col_Destinations != null)
                    _Configuration.Liens.Nom_Colonne_Destinations = _Nom_Col_Destinations.Libelle;
                else
                    _Configuration.Liens.Nom_Colonne_Destinations = string.Empty;
            }
            else
            {
                // Disabling links also clears every link column and the method id.
                _Configuration.Liens.Actif = false;
                _Configuration.Liens.Nom_Colonne_OF = string.Empty;
                _Configuration.Liens.Nom_Colonne_Durees = string.Empty;
                _Configuration.Liens.Nom_Colonne_Destinations = string.Empty;
                _Configuration.Liens.ID_Methode = -1;
            }

            // Autres paramètres
            _Configuration.CreationSansErreur = chk_ErreurCreation.Checked;
            _Configuration.CreationSansWarning = chk_WarningCreation.Checked;
            _Configuration.SuppressionSansErreur = chk_ErreurSuppression.Checked;
            _Configuration.SuppressionSansWarning = chk_WarningSuppression.Checked;

            // true is returned even when invalid mappings were kept, because the user chose not to
            // fix them.
            _Configuration.Valide = _valide;

            return true;
        }

        /// <summary>
        /// Applies a new configuration type from cbo_Type_Configuration and adjusts the form. It
        /// does nothing during loading or when the type is unchanged. When sources are already
        /// linked, the user must confirm; on No the combo is pointed back at the current type
        /// before the selected item is read below.
        /// </summary>
        private void f_Changement_Type_Configuration()
        {
            if (_blnChargement)
                return;


            if (cbo_Type_Configuration.SelectedItem == null || (eTypeConfiguration)((cboItem)cbo_Type_Configuration.SelectedItem).Valeur == _Configuration.Type)
                return;

            if (_Configuration.Liste_Sources_Liees.Count > 0)
            {
                if (MessageBox.Show(this, "Etes-vous sur de vouloir changer le type de configuration ?", "Attention", MessageBoxButtons.YesNo) == DialogResult.No)
                {
                    cbo_Type_Configuration.SelectedValue = _Configuration.Type;
                }
            }

            cboItem _cboItem = (cboItem)cbo_Type_Configuration.SelectedItem;
            _Configuration.Type = (eTypeConfiguration)_cboItem.Valeur;

            // Principale shows the cancel-method group and the links tab. Actualisation hides the
            // group but keeps the links tab. Any other type hides the group and removes the tab.
            // The Contains checks stop the tab from being added twice.
            if (_Configuration.Type == eTypeConfiguration.Principale)
            {
                grp_Methode_Annulation.Visible = true;
                if (!tab_Principal.TabPages.Contains(pag_Liens))
                {
                    tab_Principal.TabPages.Add(pag_Liens);
                }
                
            }
            else
            {
                grp_Methode_Annulation.Visible = false;

                if (_Configuration.Type != eTypeConfiguration.Actualisation)
                    tab_Principal.TabPages.Remove(pag_Liens);
                else if (!tab_Principal.TabPages.Contains(pag_Liens))
                    tab_Principal.TabPages.Add(pag_Liens);
            }

            // The dictionary tree is rebuilt because its content depends on the configuration
            // type.
            f_Charger_Dictionnaire_DP(trv_Dictionnaire);
        }

        /// <summary>
        /// Edits the source selected in cbo_Sources in a modal dialog and records the edit as a
        /// session action. The action's before-state and element id come from _srcCourante, and its
        /// changes are taken from the dialog after it closes. Columns are reloaded, and when the
        /// edited source is the main linked source, the range, link, cancel and close settings are
        /// reloaded too.
        /// </summary>
        private void f_Modifier_Source()
        {
            short _Num = 0;
            global::WelvoMex.Entity.Action _act;

            if (cbo_Sources.SelectedItem == null)
                return;

            _Num = (short)((cboItem)cbo_Sources.SelectedItem).Valeur;

            claSource _src = _Configuration.getEnvironnement().Sources(_Num);

            _act = _Configuration.getEnvironnement().Application.Session_Management.Ajouter_Action(_Configuration.getEnvironnement().Numero, eTypeElement.Source, eTypeAction.Modification);
            _act.Etat_Avant = _srcCourante.Configuration;
            _act.ID_Element = _srcCourante.Numero;

            frm_Source frmSrc = new frm_Source();
            frmSrc.Formulaire_Configurer(WelvoMex.eTypeSaisie.Modification,
                _Configuration.getEnvironnement().Sources(_Num));
            frmSrc.ShowDialog(this);
            f_Charger_Colonnes_Sources();
            f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0333", "Modification de la source : %1", new string[] { _Num.ToString() }));
            if (_Configuration.getSourceLieePrincipale() != null
                && _Num == _Configuration.getSourceLieePrincipale().Numero)
            {
                f_Charger_Configuration_Gamme(_Configuration.getEnvironnement().Sources(_Num));
                f_Charger_Configuration_Lien(_Configuration.getEnvironnement().Sources(_Num));
                f_Charger_Colonne_Source_Principale(cbo_Annule, "A");
                f_Charger_Colonne_Source_Principale(cbo_Cloture, "C");
                f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0334", "Modification de la source principale : %1", new string[] { _Num.ToString() }));
            }
            _act.Modifications = frmSrc.Modifications;

            frmSrc.Dispose();
            frmSrc = null;
        }

        /// <summary>
        /// Stores p_Col as the cancel column for p_Type "A" or the close column for "C" on the main
        /// linked source, the same codes passed to f_Charger_Colonne_Source_Principale. Other codes
        /// are ignored, and nothing happens when the main linked source or its environment source
        /// is missing.
        /// </summary>
        private void f_Change_Colonne_Source_Principale(Colonne p_Col, string p_Type)
        {
            claSourceLiee _SrcPrinci = null;
            claSource _src = null;

            _SrcPrinci = _Configuration.getSourceLieePrincipale();
            if (_SrcPrinci == null) return;
            _src = _Configuration.getEnvironnement().Sources(_SrcPrinci.Numero);
            if (_src == null) return;
            if (p_Type == "A")
            {
                _src.Colonne_Annuler = p_Col;
            }
            else if (p_Type == "C")
            {
                _src.Colonne_Cloturer = p_Col;
            }
        }

        /// <summary>
        /// Définit l'affichage de certains combos en focntion des checkbox de l'onglet lien
        /// </summary>
        private void f_Agencer_Controle_Options()
        {
            // Each column combo is visible only while its matching cancellation option is checked.
            if (chk_Annulation_ColonneAnnulee.Checked)
            {
                cbo_Annule.Visible = true;
            }
            else
            {
                cbo_Annule.Visible = false;
            }

            if (chk_Annulation_LigneSupprimee.Checked)
            {
                cbo_Cloture.Visible = true;
            }
            else
            {
                cbo_Cloture.Visible = false;
            }

            // While range generation is on, the work-order separator is forced to "-" and cannot
            // be edited; turning generation off unlocks it but keeps the last value.
            if (chk_Active_Creation_Gamme.Checked)
            {
                // OF
                txt_Separateur_OF_ERP.ReadOnly = true;
                txt_Separateur_OF_ERP.Value = "-";
            }
            else
            {
                txt_Separateur_OF_ERP.ReadOnly = false;
            }
        }

    }
}
