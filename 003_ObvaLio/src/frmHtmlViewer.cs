using ObvaLio;
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using obvalio.vsordo3;
using static ObvaLio.Asy;

namespace ObvaLio
{
    public partial class frmHtmlViewer
    {
        #region "Variables"

        private claBag _oBag;
        private WebBrowser _oHTMLBrowser;
        private ToolTip _toolTip;
        private bool _blnDebut;
        private bool _blnFin;
        private Dictionary<int, HtmlElement> _dicVersions;
        private int _intCurVersion;
        private HtmlElement _curElement;

        #endregion

        /// <summary>
        /// Accès en lecture relecture du contenu HTML
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string Contenu
        {
            get
            {
                return _oHTMLBrowser.DocumentText;
            }
            set
            {
                _oHTMLBrowser.DocumentText = value;
            }
        }
            /// <summary>
        /// Accès en lecture relecture titre de la forme
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string Titre
        {
            get
            {
                return Text;
            }
            set
            {
                Text = value;
            }
        }

        /// <summary>
        /// Accès en lecture relecture du repertoire
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public string Repertoire

        {
            get
            {
                return txt_Repertoire.Text;
            }
            set
            {
                txt_Repertoire.Text = value;
            }
        }


        #region "Style - déclarations"

        private StyleGenerator sg = new StyleGenerator();

        #endregion

        #region "Evenements"

        /// <summary>
        /// Constructeur de la forme
        /// </summary>
        /// <remarks></remarks>
        public frmHtmlViewer()
        {
            InitializeComponent();
            _dicVersions = new Dictionary<int, HtmlElement>();
            // The browser is created in code rather than in the designer and fills pnl_Content, so
            // it sits between the top and bottom panels.
            _oHTMLBrowser = new WebBrowser();
            pnl_Content.Controls.Add(_oHTMLBrowser);
            _oHTMLBrowser.Location = new System.Drawing.Point(0, 0);
            _oHTMLBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            _blnDebut = true;
            _toolTip = new ToolTip();
        }

        /// <summary>
        /// Configuration du formulaire
        /// </summary>
        /// <param name="p_obag"></param>
        /// <remarks></remarks>
        public void Formulaire_Configurer(claBag p_obag)
        {
            // The bag must be stored before localising, because Formulaire_Localiser reads texts
            // through _oBag.
            _oBag = p_obag;
            Formulaire_Localiser();
            // The box shows the path of the French update notes file, placed beside the entry
            // assembly.
            txt_Repertoire.Text = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "ReadMe_Update_fr.md");
        }

        /// <summary>
        /// Evenement localisation des variables
        /// </summary>
        /// <remarks></remarks>
        public void Formulaire_Localiser()
        {
            Text = _oBag.Local.GetText(Id_Res, "_#1697", "Visualisation d'un fichier HTML");
            btn_Fermer.Text = _oBag.Local.GetText(Id_Res, "_#0537", "Fermer");
            _toolTip.SetToolTip(btn_Debut, _oBag.Local.GetText(Id_Res, "_#1760", "Aller au début du fichier"));
            _toolTip.SetToolTip(btn_Precedent, _oBag.Local.GetText(Id_Res, "_#1761", "Aller à la note de version précédente"));
            _toolTip.SetToolTip(btn_Suivant, _oBag.Local.GetText(Id_Res, "_#1762", "Aller à la note de version suivante"));
            _toolTip.SetToolTip(btn_Fin, _oBag.Local.GetText(Id_Res, "_#1763", "Aller à la dernière note de version"));
        }
        #endregion

        #region "Traitement"

        /// <summary>
        /// Chargement des versions 
        /// </summary>
        /// <remarks></remarks>
        private void f_Charger_Versions()
        {
            HtmlDocument oHTML = _oHTMLBrowser.Document;
            int i = 1;
            if (oHTML is not null)
            {
                // Keys run from 1 upwards in document order, one per H2 element. For example,
                // three H2 headings give keys 1, 2 and 3, so the last version is always the key
                // equal to Count.
                foreach (HtmlElement oElement in oHTML.All)
                {
                    if (oElement.TagName == "H2")
                    {
                        _dicVersions.Add(i, oElement);
                        i += 1;
                    }
                }
            }
            f_Selectionne_Debut_Document();
        }


        /// <summary>
        /// Positionne le Focus sur un élément h2
        /// </summary>
        /// <param name="item"></param>
        /// <remarks></remarks>
        private void f_SetFocus_Version(ref HtmlElement item)
        {
            if (item is not null)
            {
                // The shared StyleGenerator reparses the element's current inline style, so any
                // other properties survive the colour change.
                sg.ParseStyleString(item.Style);
                sg.SetStyle("color", "blue");
                sg.SetStyle("background-color", "LightGrey");
                item.Style = sg.GetStyleString();
            }
        }

        /// <summary>
        /// Enlève le focus sur un élément h2
        /// </summary>
        /// <param name="item"></param>
        /// <remarks></remarks>
        private void f_RemoveFocus_Version(ref HtmlElement item)
        {
            if (item is not null)
            {
                // Only color and background-color are removed, which leaves the rest of the inline
                // style as it was.
                sg.ParseStyleString(item.Style);
                sg.RemoveStyle("color");
                sg.RemoveStyle("background-color");
                item.Style = sg.GetStyleString();
            }
        }


        /// <summary>
        /// Remonte au début du document
        /// </summary>
        /// <remarks></remarks>
        private void f_Selectionne_Debut_Document()
        {
            {
                HtmlDocument oHTML = _oHTMLBrowser.Document;
                if (oHTML is not null)
                {
                    foreach (HtmlElement oElement in oHTML.All)
                    {
                        if (oElement.TagName == "H1")
                        {
                            // Scrolling goes to the first H1, not to the first H2. Version 1 is
                            // highlighted but not scrolled to. With no H1 in the document, nothing
                            // is scrolled or selected.
                            oElement.ScrollIntoView(true);
                            f_Selectionne_Premiere_Version(false);
                            return;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Selectionne la première version
        /// </summary>
        /// <remarks></remarks>
        private void f_Selectionne_Premiere_Version(bool p_blnPositionneEcran = true)
        {
            HtmlElement oElement = null;
            // With no versions, the index is not changed and no heading is highlighted.
            if (_dicVersions.Count >= 1)
            {
                _intCurVersion = 1;
                oElement = _dicVersions[_intCurVersion];
            }
            f_Change_Focus_Version(ref oElement,p_blnPositionneEcran);
            f_Actualise_Controles();
        }

        /// <summary>
        /// Selectionne la dernière version
        /// </summary>
        /// <remarks></remarks>
        private void f_Selectionne_Derniere_Version()
        {
            HtmlElement oElement = null;
            if (_dicVersions.Count >= 1)
            {
                // The last version has key Count because the keys are consecutive from 1.
                _intCurVersion = _dicVersions.Count;
                oElement = _dicVersions[_intCurVersion];
            }
            f_Change_Focus_Version(ref oElement);
            f_Actualise_Controles();
        }

        /// <summary>
        /// Selectionne la version suivante
        /// </summary>
        /// <remarks></remarks>
        private void f_Selectionne_Version_Suivante()
        {
            HtmlElement oElement = null;
            // Moving forward from 0, where nothing is selected yet, lands on version 1. At the
            // last version the index stays put and nothing changes.
            if ((_dicVersions.Count > _intCurVersion))
            {
                _intCurVersion += 1;
                oElement = _dicVersions[_intCurVersion];
            }

            f_Change_Focus_Version(ref oElement);
            f_Actualise_Controles();
        }

        /// <summary>
        /// Selectionne la version précedente
        /// </summary>
        /// <remarks></remarks>
        private void f_Selectionne_Version_Precedente()
        {
            HtmlElement oElement = null;
            // Positions 1 and 2 both fall back to the document start, which scrolls to the first
            // H1 and selects version 1 without scrolling to it. oElement then stays null, so the
            // focus call below changes nothing.
            if ((_intCurVersion > 2))
            {
                _intCurVersion -= 1;
                oElement = _dicVersions[_intCurVersion];
            }
            else
            {
                f_Selectionne_Debut_Document();
            }
            f_Change_Focus_Version(ref oElement);
            f_Actualise_Controles();
        }


        /// <summary>
        /// Changement du focus de version
        /// </summary>
        /// <remarks></remarks>
        private void f_Change_Focus_Version(ref HtmlElement p_Elem, bool p_blnPositionneEcran = true)
        {
            // A null element leaves both the current highlight and _curElement untouched. This
            // lets callers that found nothing to select pass null safely.
            if (p_Elem is not null)
            {
                if (_curElement is not null)
                {
                    // The old heading loses its colours before the new one gets them, so at most
                    // one H2 is highlighted at a time.
                    f_RemoveFocus_Version(ref _curElement);
                }
                _curElement = p_Elem;
                f_SetFocus_Version(ref p_Elem);
                if (p_blnPositionneEcran)
                {
                    _curElement.ScrollIntoView(true);
                }
            }
        }

        /// <summary>
        /// Actualise la visibilité et l'activation des controles droites
        /// </summary>
        /// <remarks></remarks>
        private void f_Actualise_Controles()
        {
            // The buttons keep their state while no document text is loaded. Otherwise, start and
            // previous are disabled on version 1, and next and last are disabled when the current
            // index equals the number of versions.
            if (!string.IsNullOrWhiteSpace(_oHTMLBrowser.DocumentText))
            {
                btn_Debut.Enabled = (_intCurVersion == 1 ? false : true);
                btn_Precedent.Enabled = (_intCurVersion == 1 ? false : true);
                btn_Fin.Enabled = (_dicVersions.Count == _intCurVersion ? false : true);
                btn_Suivant.Enabled = (_dicVersions.Count == _intCurVersion ? false : true);
            }
        }
        #endregion

        #region "Evenements Clic"

        /// <summary>
        /// Copier le contenu dans le presse papier
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_copier_Click(object sender, System.EventArgs e)
        {
            // The file is always the one next to the entry assembly, whatever txt_Repertoire
            // shows. A missing file leaves the clipboard unchanged.
            string NomFichier  = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), "ReadMe_Update_fr.md");
            if (File.Exists(NomFichier))
            {
                // The file is read as UTF-8 so accented French text reaches the clipboard intact.
                Clipboard.SetText(File.ReadAllText(NomFichier, Encoding.UTF8));
            }
        }

        /// <summary>
        /// Deplacement au debut
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_Debut_Click(object sender, System.EventArgs e)
        {
            f_Selectionne_Debut_Document();
        }

        /// <summary>
        /// Deplacement à la fin
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_Fin_Click(object sender, System.EventArgs e)
        {
            f_Selectionne_Derniere_Version();
        }

        /// <summary>
        /// Deplacement à la version précédente
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_Precedent_Click(object sender, System.EventArgs e)
        {
            f_Selectionne_Version_Precedente();
        }

        /// <summary>
        /// Deplacement à la version suivante
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_Suivant_Click(object sender, System.EventArgs e)
        {
            f_Selectionne_Version_Suivante();
        }

        /// <summary>
        /// Ouverture du répertoire
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_Repertoire_Click(object sender, System.EventArgs e)
        {
            // With a single element, Path.Combine returns the folder itself. Process.Start on a
            // folder path opens it in the Windows shell.
            Process.Start(System.IO.Path.Combine(new string[] { System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) }));
        }


        /// <summary>
        /// Evenement Click bouton Fermer
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            Close();
        }
        #endregion

        /// <summary>
        /// Interception de l'évèvenement de la forme affichee
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks></remarks>
        private void frmHtmlViewer_Shown(object sender, EventArgs e)
        {
            {
                // Versions are gathered only here, from whatever document the browser holds once
                // the form is first shown.
                f_Charger_Versions();
                f_Actualise_Controles();
            }
        }
    }
}
