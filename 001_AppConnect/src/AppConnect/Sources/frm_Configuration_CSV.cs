/*
 * Edits the settings of a delimited text file source: folder, file name, separator character and
 * encoding, all held in a Configuration_XLS object that is exchanged as XML. Charger deserializes
 * the incoming string into _claConfig and then fills the controls from it, while Configurer only
 * applies localized texts. The encoding combo and w_dic are rebuilt together each time the
 * controls are filled, so every label in the combo is also a dictionary key. Pressing Valider
 * checks the folder and the file, copies the controls back into _claConfig and stores its XML in
 * base.Configuration with DialogResult OK.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;

using CalreVo.Tools;

using ClosedXML.Excel;

namespace AppConnect.Sources
{
    public partial class frm_Configuration_CSV : Form_Configuration_Source
    {
        /// <summary>
        /// Settings being edited; null until a non-blank configuration is loaded or Valider
        /// succeeds, and a null value makes the form show default values.
        /// </summary>
        private Configuration_XLS _claConfig = null;

        #region Constructeur

        /// <summary>
        /// Maps each encoding label shown in cbo_Encodage to its Encoding; filled by
        /// f_Charger_Liste_Encodage and read both when preselecting and when saving the encoding.
        /// </summary>
        Dictionary<string, Encoding> w_dic = new Dictionary<string, Encoding>();

        public frm_Configuration_CSV()
        {
            // 
            // Appel obligatoire pour le concepteur Windows Form
            //
            InitializeComponent();
        }

        #endregion

        #region Implémentation Personnalisée

        public override void Configurer()
        {
            this.f_Localiser();
        }

        /// <summary>
        /// Order matters: the XML must be deserialized into _claConfig before the controls are
        /// filled from it. A blank string keeps any previous _claConfig and only clears
        /// base.Configuration.
        /// </summary>
        public override void Charger(string p_strConfiguration)
        {
            this.f_setConfiguration(p_strConfiguration);
            this.f_Positionne_Donnees_Formulaire();
        }

        #endregion
        
        #region Propriétés

        public string Repertoire { get; set; }

        public string Fichier { get; set; }

        public string Feuille { get; set; }

        /// <summary>
        /// Read-only here; the value is written to base.Configuration by f_setConfiguration and by
        /// the Valider click.
        /// </summary>
        public override string Configuration
        {
            get { return base.Configuration; }
        }

        #endregion

        #region Méthodes puvliques

        private void f_Localiser()
        {
            // Each text is looked up by resource key, with the French text as the fallback when
            // the key is absent.
            this.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "form1.this.text", "Configurer");

            txt_Fichier.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "form1.txt_Fichier.lbl", "Fichier");
            txt_Repertoire.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "form1.txt_Valeur.lbl", "Répertoire");
            btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "form1.btn_Valider.text", "Valider");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "form1.btn_Fermer.text", "Fermer");

            txt_Separateur.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "form1.txt_Separateur.lbl", "Séparateur");
        }

        private void f_Ouvrir_Repertoire()
        {
            // The quotes keep a folder path containing spaces as a single argument.
            System.Diagnostics.Process.Start("explorer.exe", "\"" + txt_Repertoire.Text + "\"");
        }

        #endregion

        #region Méthodes privées

        private void f_Positionne_Donnees_Formulaire()
        {
            this.f_Charger_Liste_Encodage();

            if (_claConfig != null)
            {
                txt_Repertoire.Text = _claConfig.Repertoire;
                txt_Fichier.Text = _claConfig.Fichier;
                txt_Separateur.Text = _claConfig.Separateur.ToString();
                this.f_Charger_Liste_Feuille(_claConfig.Feuille);

                // The stored encoding name is resolved to an Encoding and matched on BodyName
                // against the dictionary; the matching label is then searched among the combo
                // items and selected. If nothing matches, the combo selection is left as it was.
                Encoding w_enc = Source_Fichier.f_getEncodage(_claConfig.Encodage);
                foreach (string w_key in w_dic.Keys)
                {
                    if (w_dic[w_key].BodyName == w_enc.BodyName)
                    {
                        for (int i = 0; i < this.cbo_Encodage.Items.Count; ++i)
                        {
                            if (this.cbo_Encodage.Items[i].ToString() == w_key)
                            {
                                cbo_Encodage.SelectedIndex = i;
                                break;
                            }
                        }
                        break;
                    }
                }
            }
            else
            {
                // Defaults for a new source: empty paths, a semicolon separator and the encoding
                // that f_getEncodage returns for an empty name.
                txt_Repertoire.Text = string.Empty;
                txt_Fichier.Text = string.Empty;
                txt_Separateur.Text = ";";
                cbo_Encodage.SelectedKey = Source_Fichier.f_getEncodage(string.Empty);
            }
        }

        private void f_Positionne_Donnees_Config()
        {
            if (_claConfig == null)
                _claConfig = new Configuration_XLS();

            _claConfig.Repertoire = txt_Repertoire.Text;
            _claConfig.Fichier = txt_Fichier.Text;

            // Only the first character becomes the separator, so "|;" gives '|'; an empty box
            // keeps the separator already in _claConfig.
            char[] chr = txt_Separateur.Text.ToCharArray();
            if (chr.Length > 0)
            {
                _claConfig.Separateur = chr[0];
            }

            // The selected label is looked up in w_dic and the encoding's string form is stored;
            // when that string is "1252", a dash and the code page number are appended to it.
            _claConfig.Encodage = w_dic[cbo_Encodage.SelectedItem.ToString()].ToString();
            // gestion des autres codepages 
            if (_claConfig.Encodage == "1252")
                _claConfig.Encodage += "-" + w_dic[cbo_Encodage.SelectedItem.ToString()].CodePage.ToString();
        }

        protected string f_getConfiguration()
        {
            if (_claConfig != null)
            {
                // Called by the Valider click right after _claConfig is filled, so the
                // empty-string branch only applies to calls made before any configuration exists.
                XmlSerializer serial = new XmlSerializer(typeof(Configuration_XLS));
                StringWriter w_sw = new StringWriter();
                serial.Serialize(w_sw, _claConfig);
                return w_sw.ToString();
            }
            else
            {
                return string.Empty;
            }
        }

        protected void f_setConfiguration(string p_strConf)
        {
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                XmlSerializer serial = new XmlSerializer(typeof(Configuration_XLS));
                StringReader w_sr = new StringReader(p_strConf);
                // Deserialize throws on malformed XML and nothing here catches it, so in that case
                // _claConfig and base.Configuration keep their previous values.
                Configuration_XLS w_conf = (Configuration_XLS)(serial.Deserialize(w_sr));
                _claConfig = w_conf;
                base.Configuration = p_strConf;
            }
            else
            {
                base.Configuration = string.Empty;
            }
        }

        private void f_Selection_Repertoire(string p_strRepertoire)
        {
            FolderBrowserDialog dialog = new FolderBrowserDialog();
            // Rooting the dialog at MyComputer lets any drive be chosen, and the folder currently
            // typed is preselected.
            dialog.RootFolder = System.Environment.SpecialFolder.MyComputer;
            dialog.SelectedPath = p_strRepertoire;
            DialogResult res = dialog.ShowDialog(this);

            if (res == DialogResult.OK)
            {
                txt_Repertoire.Text = dialog.SelectedPath;
            }
        }

        private void f_Selection_Fichier(string p_strRepertoire)
        {
            OpenFileDialog dialog = new OpenFileDialog();
            dialog.InitialDirectory = p_strRepertoire;
            dialog.Multiselect = false;
            dialog.Filter = "Fichiers Csv (*.csv)|*.csv|Fichiers Texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*";
            DialogResult res = dialog.ShowDialog(this);

            if (res == DialogResult.OK)
            {
                // The chosen full path is split so that the folder and the file name land in their
                // own boxes.
                txt_Repertoire.Text = Path.GetDirectoryName(dialog.FileName);
                txt_Fichier.Text = Path.GetFileName(dialog.FileName);
                this.f_Charger_Liste_Feuille(string.Empty);
            }
        }

        private void f_Active_Controles_Saisie()
        {
            if (string.IsNullOrWhiteSpace(Repertoire))
            {
                this.txt_Fichier.ReadOnly = true;
            }
            else
            {
                this.txt_Fichier.ReadOnly = false;
            }
        }

        private bool f_Formulaire_Valider()
        {
            string w_strResult = string.Empty;
            // Validation stops at the first failure: the folder is normalized to a share or UNC
            // path and written back, then File.Exists is checked on folder plus file name. A
            // failing box is tinted Salmon and a passing one White.
            if (this.f_Controle_Repertoire(txt_Repertoire.Text, out w_strResult))
            {
                txt_Repertoire.Text = w_strResult;
                txt_Repertoire.BoxBackColor = Color.White;
            }
            else
            {
                txt_Repertoire.BoxBackColor = Color.Salmon;
                return false;
            }

            if (System.IO.File.Exists(System.IO.Path.Combine(txt_Repertoire.Text, txt_Fichier.Text)))
            {
                txt_Fichier.BoxBackColor = Color.White;
            }
            else
            {
                txt_Fichier.BoxBackColor = Color.Salmon;
                return false;
            }

            return true;
        }

        private bool f_Controle_Repertoire(string p_strRepertoire, out string p_strResult)
        {
            string w_sharePath = "";
            p_strResult = string.Empty;


            //vérification sur le type de partage
            Share w_share = null;
            // When the path lies on a known share of disk type, the share's local path is replaced
            // by the share's string form, and an empty share path makes the result the share's
            // string form alone. Other share types are refused with a message. A path on no share
            // is converted by PathToUnc.
            w_share = ShareCollection.PathToShare(p_strRepertoire);

            if (w_share != null)
            {
                if (w_share.ShareType == ShareType.Disk | w_share.ShareType == ShareType.SpecialDisk)
                {
                    if (w_share.Path.Trim().Length > 0)
                    {
                        w_sharePath = p_strRepertoire.Replace(w_share.Path, w_share.ToString());
                    }
                    else
                    {
                        w_sharePath = w_share.ToString();
                    }
                }
                else
                {
                    MessageBox.Show(this.ParentForm, "Vous devez utiliser un partage de disque éligible à la réplication.", "Attention",
                            MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }
            else
            {
                //met le chemin du fichier en UNC
                w_sharePath = ShareCollection.PathToUnc(p_strRepertoire);
            }

            p_strResult = w_sharePath;

            return true;
        }

        private void f_Charger_Liste_Encodage()
        {
            // The combo items and the dictionary are cleared and refilled with the same five
            // labels, so each combo item has a matching key.
            this.cbo_Encodage.ClearKeys();
            this.w_dic.Clear();

            w_dic.Add("Ansi", Encoding.GetEncoding(1252));
            w_dic.Add("Ascii", Encoding.ASCII);
            w_dic.Add("UTF-8", Encoding.UTF8);
            w_dic.Add("UTF-7", Encoding.UTF7);
            w_dic.Add("UTF-32", Encoding.UTF32);

            this.cbo_Encodage.Items.Add("Ansi");
            this.cbo_Encodage.Items.Add("Ascii");
            this.cbo_Encodage.Items.Add("UTF-8");
            this.cbo_Encodage.Items.Add("UTF-7");
            this.cbo_Encodage.Items.Add("UTF-32");
        }

        private void f_Charger_Liste_Feuille(string p_strFeuille)
        {

        }

        /// <summary>
        /// Reruns the whole form validation, so leaving the file box also rechecks and rewrites the
        /// folder.
        /// </summary>
        private void f_Valider_Fichier()
        {
            this.f_Formulaire_Valider();
        }

        private void f_Valider_Feuille()
        {
            this.f_Formulaire_Valider();
        }

        private void txt_Fichier_RightButtonClick(object sender, EventArgs e)
        {
            this.f_Selection_Fichier(txt_Repertoire.Text);
        }

        private void txt_Repertoire_RightButtonClick(object sender, EventArgs e)
        {
            this.f_Selection_Repertoire(txt_Repertoire.Text);
        }

        private void bln_Valider_Click(object sender, EventArgs e)
        {
            // Nothing changes unless both the folder and the file pass. Setting DialogResult
            // closes a modal form once the handler returns, and the configuration is written in
            // the same handler, so the caller reads the new XML.
            if (f_Formulaire_Valider())
            {
                this.DialogResult = DialogResult.OK;
                this.f_Positionne_Donnees_Config();
                base.Configuration = f_getConfiguration();
            }
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // Cancel leaves _claConfig and base.Configuration untouched.
            this.DialogResult = DialogResult.Cancel;
            Close();
        }

        private void txt_Repertoire_Validated(object sender, EventArgs e)
        {
            // Runs when focus leaves the folder box, applying the same share or UNC normalization
            // that is used at validation.
            string w_URI = string.Empty;
            if (this.f_Controle_Repertoire(txt_Repertoire.Text, out w_URI))
            {
                txt_Repertoire.Text = w_URI;
                txt_Repertoire.BoxBackColor = Color.White;
            }
            else
            {
                txt_Repertoire.BoxBackColor = Color.Salmon;
            }
        }

        private void cbo_Feuilles_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.f_Positionne_Donnees_Config();
        }

        private void txt_Fichier_Validated(object sender, EventArgs e)
        {
            f_Valider_Fichier();
        }

        private void cbo_Feuilles_Validated(object sender, EventArgs e)
        {
            this.f_Valider_Feuille();
        }

        private void txt_Repertoire_LeftButtonClick(object sender, EventArgs e)
        {
            this.f_Ouvrir_Repertoire();
        }

        #endregion
    }
}
