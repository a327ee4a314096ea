using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Calrevo.Controls
{
    /// <summary>
    /// Editeur de script : la zone de saisie du code, une zone de résultat sous elle et, à droite,
    /// l'explorateur des éléments que la bibliothèque de script expose au contexte (attributs
    /// VSScript*). Ctrl+Espace ouvre le menu d'auto-complétion, un double-clic dans l'explorateur
    /// insère l'élément au curseur.
    /// </summary>
    public class VSScriptEditor : UserControl
    {
        #region Variables locales
        private SplitContainer spcEditeur;
        private TextBox txtCode;
        private TextBox txtResultat;
        private TreeView tvwExplorateur;
        private ContextMenuStrip cmsAutoCompletion;

        private Assembly _oLibrary;         // Bibliothèque de script chargée
        private int _intContexte;           // Contexte de script (type de la méthode éditée)
        private string _strNamespace = string.Empty; // Espace de noms retenu dans la bibliothèque ("" : tous)
        private string _strLangue = string.Empty;
        private bool _blnLangageVB;         // Commentaires du script écrits en VB (')
        private bool _blnResultVisible;
        private int _intMinimumRightPaneSize;
        private bool _blnMinimumRightPaneAppliquee = true;

        // Fonctions (méthodes statiques) de la bibliothèque, par nom, avec leurs paramètres cachés.
        private Dictionary<string, MethodInfo> _colFonctions = new Dictionary<string, MethodInfo>();
        #endregion

        #region Constructeur
        public VSScriptEditor()
        {
            this.txtCode = new TextBox();
            this.txtResultat = new TextBox();
            this.tvwExplorateur = new TreeView();
            this.spcEditeur = new SplitContainer();
            this.cmsAutoCompletion = new ContextMenuStrip();
            this.spcEditeur.SuspendLayout();
            this.SuspendLayout();

            this.txtCode.Multiline = true;
            this.txtCode.AcceptsTab = true;
            this.txtCode.AcceptsReturn = true;
            this.txtCode.WordWrap = false;
            this.txtCode.ScrollBars = ScrollBars.Both;
            this.txtCode.Font = new Font(FontFamily.GenericMonospace, 9F);
            this.txtCode.Dock = DockStyle.Fill;
            this.txtCode.KeyDown += new KeyEventHandler(this.txtCode_KeyDown);

            this.txtResultat.Multiline = true;
            this.txtResultat.ReadOnly = true;
            this.txtResultat.ScrollBars = ScrollBars.Vertical;
            this.txtResultat.Dock = DockStyle.Bottom;
            this.txtResultat.Height = 80;
            this.txtResultat.Visible = false;

            this.tvwExplorateur.Dock = DockStyle.Fill;
            this.tvwExplorateur.ShowNodeToolTips = true;
            this.tvwExplorateur.NodeMouseDoubleClick += new TreeNodeMouseClickEventHandler(this.tvwExplorateur_NodeMouseDoubleClick);

            this.spcEditeur.Dock = DockStyle.Fill;
            this.spcEditeur.Orientation = Orientation.Vertical;
            this.spcEditeur.Panel1.Controls.Add(this.txtCode);
            this.spcEditeur.Panel1.Controls.Add(this.txtResultat);
            this.spcEditeur.Panel2.Controls.Add(this.tvwExplorateur);

            this.Controls.Add(this.spcEditeur);
            this.Size = new Size(400, 300);
            this.spcEditeur.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        #region Propriétés
        /// <summary>
        /// Code du script.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public override string Text
        {
            get { return this.txtCode.Text; }
            set { this.txtCode.Text = value; }
        }

        /// <summary>
        /// Code du script en lecture seule.
        /// </summary>
        public bool ReadOnly
        {
            get { return this.txtCode.ReadOnly; }
            set { this.txtCode.ReadOnly = value; }
        }

        /// <summary>
        /// Langue du script.
        /// </summary>
        public string Langue
        {
            get { return _strLangue; }
            set { _strLangue = value; }
        }

        /// <summary>
        /// Bibliothèque de script dont l'explorateur et l'auto-complétion montrent les éléments.
        /// </summary>
        public Assembly Library
        {
            get { return _oLibrary; }
            set
            {
                _oLibrary = value;
                f_ChargerBibliotheque();
            }
        }

        /// <summary>
        /// Affiche l'explorateur (panneau de droite).
        /// </summary>
        public bool ExplorerVisible
        {
            get { return !this.spcEditeur.Panel2Collapsed; }
            set { this.spcEditeur.Panel2Collapsed = !value; }
        }

        /// <summary>
        /// Le panneau de droite garde sa largeur quand le contrôle change de taille.
        /// </summary>
        public bool FixRightPanel
        {
            get { return this.spcEditeur.FixedPanel == FixedPanel.Panel2; }
            set { this.spcEditeur.FixedPanel = value ? FixedPanel.Panel2 : FixedPanel.None; }
        }

        /// <summary>
        /// Largeur minimale du panneau de droite.
        /// </summary>
        public int MinimumRightPaneSize
        {
            get { return _intMinimumRightPaneSize; }
            set
            {
                _intMinimumRightPaneSize = value;
                _blnMinimumRightPaneAppliquee = false;
                f_AppliquerMinimumRightPane();
            }
        }

        /// <summary>
        /// Position de la séparation entre le code et l'explorateur, bornée par la largeur du
        /// contrôle et les largeurs minimales des panneaux.
        /// </summary>
        public int SplitterDistance
        {
            get { return this.spcEditeur.SplitterDistance; }
            set
            {
                int intMax = this.spcEditeur.Width - this.spcEditeur.SplitterWidth - this.spcEditeur.Panel2MinSize;
                int intDistance = Math.Min(value, intMax);
                if (intDistance >= this.spcEditeur.Panel1MinSize)
                    this.spcEditeur.SplitterDistance = intDistance;
            }
        }

        /// <summary>
        /// Affiche la zone de résultat sous le code.
        /// </summary>
        public bool ResultVisible
        {
            get { return _blnResultVisible; }
            set
            {
                _blnResultVisible = value;
                this.txtResultat.Visible = value;
            }
        }

        /// <summary>
        /// Texte de la zone de résultat.
        /// </summary>
        public string ResultText
        {
            get { return this.txtResultat.Text; }
            set { this.txtResultat.Text = value; }
        }

        /// <summary>
        /// Lignes de la zone de résultat.
        /// </summary>
        public string[] ResultTextArray
        {
            get { return this.txtResultat.Lines; }
            set { this.txtResultat.Lines = value; }
        }
        #endregion

        #region Méthodes publiques
        /// <summary>
        /// Charge la bibliothèque de script et fixe le contexte de script. Sans fichier à ce chemin,
        /// l'éditeur reste sans bibliothèque.
        /// </summary>
        /// <param name="p_strAssembly">Chemin de la bibliothèque.</param>
        /// <param name="p_intContexte">Contexte de script : seuls les éléments de ce contexte ou du contexte 0 sont proposés.</param>
        /// <param name="p_strNamespace">Espace de noms retenu dans la bibliothèque ("" : tous).</param>
        public void SetAssembly(string p_strAssembly, int p_intContexte, string p_strNamespace)
        {
            _intContexte = p_intContexte;
            _strNamespace = p_strNamespace ?? string.Empty;
            this.Library = File.Exists(p_strAssembly) ? Assembly.LoadFrom(p_strAssembly) : null;
        }

        /// <summary>
        /// Le script est écrit en VB : une ligne qui commence par une apostrophe est un commentaire.
        /// </summary>
        public void SetLanguageVB()
        {
            _blnLangageVB = true;
        }

        /// <summary>
        /// Construit le menu d'auto-complétion (Ctrl+Espace) à partir des éléments de l'explorateur.
        /// </summary>
        public void BuildAutoCompletePopupMenu()
        {
            this.cmsAutoCompletion.Items.Clear();
            foreach (TreeNode oClasse in this.tvwExplorateur.Nodes)
            {
                ToolStripMenuItem oItemClasse = f_CreerItem(oClasse);
                foreach (TreeNode oMembre in oClasse.Nodes)
                    oItemClasse.DropDownItems.Add(f_CreerItem(oMembre));
                this.cmsAutoCompletion.Items.Add(oItemClasse);
            }
        }

        /// <summary>
        /// Code remis au compilateur : les commentaires VB deviennent des commentaires C# et chaque
        /// appel d'une fonction de la bibliothèque est qualifié par sa classe et reçoit en tête ses
        /// paramètres cachés, fournis par les variables du contexte.
        /// </summary>
        public string GetPrecompiledCode()
        {
            string strCode = this.txtCode.Text;

            if (_blnLangageVB)
                strCode = Regex.Replace(strCode, @"^([ \t]*)'", "$1//", RegexOptions.Multiline);

            foreach (KeyValuePair<string, MethodInfo> oFonction in _colFonctions)
            {
                MethodInfo mi = oFonction.Value;
                string[] strCaches = mi.GetCustomAttributes(typeof(VSScriptParamHiddenAttr), false)
                                       .Cast<VSScriptParamHiddenAttr>()
                                       .OrderBy(a => a.Numero)
                                       .Select(a => a.Variable)
                                       .ToArray();
                string strQualifie = "global::" + mi.DeclaringType.FullName.Replace('+', '.') + "." + mi.Name;
                // Appel non qualifié : ni précédé d'un point ni d'un identifiant.
                string strMotif = @"(?<![\w.])" + Regex.Escape(oFonction.Key) + @"\s*\((\s*\))?";
                strCode = Regex.Replace(strCode, strMotif, m =>
                {
                    if (strCaches.Length == 0)
                        return strQualifie + m.Value.Substring(m.Value.IndexOf('('));
                    string strArgs = string.Join(", ", strCaches);
                    // Sans argument écrit, l'appel se ferme après les paramètres cachés.
                    return m.Groups[1].Success ? strQualifie + "(" + strArgs + ")" : strQualifie + "(" + strArgs + ", ";
                });
            }

            return strCode;
        }
        #endregion

        #region Méthodes privées
        /// <summary>
        /// Remplit l'explorateur : une branche par classe de la bibliothèque exposée au contexte,
        /// avec ses propriétés et méthodes exposées au contexte.
        /// </summary>
        private void f_ChargerBibliotheque()
        {
            this.tvwExplorateur.BeginUpdate();
            this.tvwExplorateur.Nodes.Clear();
            _colFonctions.Clear();

            if (_oLibrary != null)
            {
                Type[] colTypes;
                try
                {
                    colTypes = _oLibrary.GetTypes();
                }
                catch (ReflectionTypeLoadException ex)
                {
                    // Les types que la bibliothèque peut charger restent proposés.
                    colTypes = ex.Types.Where(t => t != null).ToArray();
                }

                foreach (Type oType in colTypes.Where(t => t.IsVisible && (t.Namespace ?? string.Empty).StartsWith(_strNamespace)).OrderBy(t => f_NomScript(t)))
                {
                    if (!f_DansContexte(oType)) continue;

                    TreeNode oNoeudClasse = new TreeNode(f_NomScript(oType));
                    oNoeudClasse.Tag = f_NomScript(oType);
                    oNoeudClasse.ToolTipText = f_Description(oType);

                    foreach (PropertyInfo pi in oType.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static | BindingFlags.DeclaredOnly))
                    {
                        if (!f_DansContexte(pi)) continue;
                        TreeNode oNoeud = new TreeNode(pi.Name + " : " + pi.PropertyType.Name);
                        oNoeud.Tag = pi.Name;
                        oNoeud.ToolTipText = f_Description(pi);
                        oNoeudClasse.Nodes.Add(oNoeud);
                    }

                    foreach (MethodInfo mi in oType.GetMethods(BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static | BindingFlags.DeclaredOnly))
                    {
                        if (mi.IsSpecialName || !f_DansContexte(mi)) continue;
                        ParameterInfo[] colParams = mi.GetParameters();
                        int[] intCaches = mi.GetCustomAttributes(typeof(VSScriptParamHiddenAttr), false)
                                            .Cast<VSScriptParamHiddenAttr>().Select(a => a.Numero).ToArray();
                        string strParams = string.Join(", ", colParams.Where((p, i) => !intCaches.Contains(i + 1))
                                                                       .Select(p => p.ParameterType.Name + " " + p.Name));
                        TreeNode oNoeud = new TreeNode(mi.Name + "(" + strParams + ")");
                        oNoeud.Tag = mi.Name + "(";
                        oNoeud.ToolTipText = f_Description(mi);
                        oNoeudClasse.Nodes.Add(oNoeud);

                        if (mi.IsStatic && !_colFonctions.ContainsKey(mi.Name))
                            _colFonctions.Add(mi.Name, mi);
                    }

                    this.tvwExplorateur.Nodes.Add(oNoeudClasse);
                }
            }

            this.tvwExplorateur.EndUpdate();
        }

        /// <summary>
        /// Un élément est exposé au contexte quand l'un de ses attributs VSScriptAttr est du
        /// contexte 0 (tous) ou du contexte de l'éditeur.
        /// </summary>
        private bool f_DansContexte(MemberInfo p_oMembre)
        {
            return p_oMembre.GetCustomAttributes(typeof(VSScriptAttrAttribute), false)
                            .Cast<VSScriptAttrAttribute>()
                            .Any(a => a.Contexte == 0 || a.Contexte == _intContexte);
        }

        private static string f_NomScript(Type p_oType)
        {
            VSScriptClassAttr oAttr = (VSScriptClassAttr)Attribute.GetCustomAttribute(p_oType, typeof(VSScriptClassAttr), false);
            return oAttr != null && !string.IsNullOrEmpty(oAttr.Classe) ? oAttr.Classe : p_oType.Name;
        }

        /// <summary>
        /// Texte d'aide d'un élément : son texte de localisation, ses descriptions et celles de ses paramètres.
        /// </summary>
        private static string f_Description(MemberInfo p_oMembre)
        {
            List<string> colLignes = new List<string>();
            VSScriptLocalisationAttr oLocal = (VSScriptLocalisationAttr)Attribute.GetCustomAttribute(p_oMembre, typeof(VSScriptLocalisationAttr), false);
            if (oLocal != null && !string.IsNullOrEmpty(oLocal.Texte_Localisation))
                colLignes.Add(oLocal.Texte_Localisation);
            colLignes.AddRange(p_oMembre.GetCustomAttributes(typeof(VSScriptDescriptionAttr), false)
                                        .Cast<VSScriptDescriptionAttr>().Select(a => a.Description));
            colLignes.AddRange(p_oMembre.GetCustomAttributes(typeof(VSScriptParamAttr), false)
                                        .Cast<VSScriptParamAttr>().OrderBy(a => a.Numero)
                                        .Select(a => a.Numero + " : " + a.Description));
            return string.Join(Environment.NewLine, colLignes);
        }

        private ToolStripMenuItem f_CreerItem(TreeNode p_oNoeud)
        {
            ToolStripMenuItem oItem = new ToolStripMenuItem(p_oNoeud.Text);
            oItem.Tag = p_oNoeud.Tag;
            oItem.ToolTipText = p_oNoeud.ToolTipText;
            oItem.Click += new EventHandler(this.cmsAutoCompletion_ItemClick);
            return oItem;
        }

        /// <summary>
        /// Insère un texte au curseur de la zone de code.
        /// </summary>
        private void f_Inserer(string p_strTexte)
        {
            if (this.txtCode.ReadOnly || string.IsNullOrEmpty(p_strTexte)) return;
            this.txtCode.SelectedText = p_strTexte;
            this.txtCode.Focus();
        }

        /// <summary>
        /// La largeur minimale du panneau de droite ne s'applique que quand le contrôle est assez
        /// large pour elle ; sinon elle attend un redimensionnement.
        /// </summary>
        private void f_AppliquerMinimumRightPane()
        {
            if (_blnMinimumRightPaneAppliquee) return;
            int intLibre = this.spcEditeur.Width - this.spcEditeur.SplitterWidth - this.spcEditeur.Panel1MinSize;
            if (_intMinimumRightPaneSize > intLibre) return;
            if (this.spcEditeur.Width - this.spcEditeur.SplitterWidth - this.spcEditeur.SplitterDistance < _intMinimumRightPaneSize)
                this.spcEditeur.SplitterDistance = this.spcEditeur.Width - this.spcEditeur.SplitterWidth - _intMinimumRightPaneSize;
            this.spcEditeur.Panel2MinSize = _intMinimumRightPaneSize;
            _blnMinimumRightPaneAppliquee = true;
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            if (this.spcEditeur != null)
                f_AppliquerMinimumRightPane();
        }
        #endregion

        #region Evénements
        private void txtCode_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.Space)
            {
                e.SuppressKeyPress = true;
                if (this.cmsAutoCompletion.Items.Count > 0)
                    this.cmsAutoCompletion.Show(this.txtCode, this.txtCode.GetPositionFromCharIndex(this.txtCode.SelectionStart));
            }
        }

        private void cmsAutoCompletion_ItemClick(object sender, EventArgs e)
        {
            f_Inserer(((ToolStripMenuItem)sender).Tag as string);
        }

        private void tvwExplorateur_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            f_Inserer(e.Node.Tag as string);
        }
        #endregion
    }
}
