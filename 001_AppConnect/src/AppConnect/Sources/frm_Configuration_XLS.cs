/*
 * Lets the user configure an Excel source: a folder, a workbook, a sheet, a title row index and a
 * first data row index. Charger turns an XML string into _claConfig and fills the controls from
 * it. Valider checks the folder and the file and copies the controls into _claConfig. It then
 * serializes _claConfig back into Configuration. The sheet combo is refilled from the workbook
 * whenever a config is loaded or a file is picked, and every sheet selection rewrites _claConfig
 * from all the controls.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Serialization;
using CalreVo.Tools;
using System.IO;
using System.Diagnostics;
using CalreVo.Controls;

namespace AppConnect.Sources
{
    public partial class frm_Configuration_XLS : AppConnect.Sources.Form_Configuration_Source
    {
        /// <summary>
        /// Read by f_Active_Controles_Saisie, where a blank value makes txt_Fichier read-only.
        /// </summary>
        public string Repertoire { get; set; }

        public string Fichier { get; set; }

        public string Feuille { get; set; }

        /// <summary>
        /// Adds no behaviour; it returns the string held by the base class, which
        /// f_setConfiguration and bln_Valider_Click assign.
        /// </summary>
        public override string Configuration
        {
            get
            {
                return base.Configuration;
            }
        }

        /// <summary>
        /// Null until Charger receives a non-blank string or f_Positionne_Donnees_Config first
        /// runs; f_Positionne_Donnees_Formulaire uses null to choose its defaults.
        /// </summary>
        private Configuration_XLS _claConfig;

        public frm_Configuration_XLS()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Ouvrir le formulaire de configuration
        /// </summary>
        public override void Configurer()
        {
            // Only relabels the form and its controls; it neither loads data nor shows the form.
            f_Localiser();
        }

        /// <summary>
        /// Charger les données  de configuration
        /// </summary>
        public override void Charger(string p_strConfiguration)
        {
            // Order matters: _claConfig must be deserialized before the controls are filled from
            // it. A blank string leaves any earlier _claConfig in place, so the form is then
            // filled from that earlier object.
            f_setConfiguration(p_strConfiguration);
            f_Positionne_Donnees_Formulaire();
        }

        //=====================================================================
        // Méthodes privées
        //=====================================================================

        private void f_Localiser()
        {
            Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "104", "Configuration de la source Excel");

            txt_Fichier.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "120", "Fichier:");
            txt_Repertoire.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "112", "Répertoire:");
            cbo_Feuilles.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "122", "Feuille:");
            txt_Index_Titre_Column.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "112", "Index titre:");
            txt_Index_1_Ligne.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "122", "Index 1 ligne:");

            btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "99", "Valider");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "3", "Fermer");
        }

        private void f_Ouvrir_Repertoire()
        {
            // Opens Windows Explorer on the folder text exactly as typed, without checking that it
            // exists.
            Process.Start("explorer.exe", txt_Repertoire.Text);
        }

        private void f_Positionne_Donnees_Formulaire()
        {
            // The sheet list is loaded last because it reads the folder and file boxes set just
            // above.
            if (_claConfig != null)
            {
                txt_Repertoire.Text = _claConfig.Repertoire;
                txt_Fichier.Text = _claConfig.Fichier;
                txt_Index_Titre_Column.Value = _claConfig.Index_Ligne_Titre;
                txt_Index_1_Ligne.Value = _claConfig.Index_1_Ligne;
                f_Charger_Liste_Feuille(_claConfig.Feuille);
            }
            else
            {
                // Defaults with no config: title row 1, first data row 2. cbo_Feuilles keeps
                // whatever items it already had.
                txt_Repertoire.Text = string.Empty;
                txt_Fichier.Text = string.Empty;
                txt_Feuille.Text = string.Empty;
                txt_Index_Titre_Column.Value = 1;
                txt_Index_1_Ligne.Value = 2;
            }
        }

        private void f_Positionne_Donnees_Config()
        {
            // Creates the object on first use, so selecting a sheet can build a config even before
            // Valider is pressed.
            if (_claConfig == null)
                _claConfig = new Configuration_XLS();

            _claConfig.Repertoire = txt_Repertoire.Text;
            _claConfig.Fichier = txt_Fichier.Text;
            // An empty sheet name is stored when nothing is selected.
            _claConfig.Feuille = cbo_Feuilles.SelectedItem != null ? cbo_Feuilles.SelectedItem.ToString() : string.Empty;
            _claConfig.Index_Ligne_Titre = (int)txt_Index_Titre_Column.Value;
            _claConfig.Index_1_Ligne = (int)txt_Index_1_Ligne.Value;
        }

        /// <summary>
        /// Méthode pour obtenir la chaine de configuration de l'instance de la classe Configuration_XLS
        /// </summary>
        /// <returns>Instance</returns>
        protected string f_getConfiguration()
        {
            string vl_strRetour = string.Empty;
            // Returns an empty string when no config exists. Otherwise XmlSerializer writes the
            // object through a StringWriter, whose declared encoding is UTF-16.
            if (_claConfig != null)
            {
                XmlSerializer serializer = new XmlSerializer(typeof(Configuration_XLS));
                StringWriter stringWriter = new StringWriter();
                serializer.Serialize(stringWriter, _claConfig);
                vl_strRetour = stringWriter.ToString();
            }

            return vl_strRetour;
        }

        /// <summary>
        /// Méthode pour charger la configuration avec une chaine XML
        /// </summary>
        /// <param name="p_strConf">Chaine XML</param>
        protected void f_setConfiguration(string p_strConf)
        {
            // Null, empty or whitespace input skips deserialization and clears Configuration. On
            // success the input string itself is kept as Configuration, not a re-serialized copy.
            // Invalid XML makes Deserialize throw before Configuration is touched.
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {

                XmlSerializer serializer = new XmlSerializer(typeof(Configuration_XLS));
                StringReader stringReader = new StringReader(p_strConf);
                _claConfig = (Configuration_XLS)serializer.Deserialize(stringReader);

                Configuration = p_strConf;
            }
            else
            {
                Configuration = string.Empty;
            }
        }

        private void f_Selection_Repertoire(string p_strRepertoire)
        {
            FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog();
            folderBrowserDialog.RootFolder = Environment.SpecialFolder.MyComputer;
            // Preselects the current folder text; cancelling leaves the box unchanged.
            folderBrowserDialog.SelectedPath = p_strRepertoire;

            if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
            {
                txt_Repertoire.Text = folderBrowserDialog.SelectedPath;
            }
        }

        private void f_Selection_Fichier(string p_strRepertoire)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();

            openFileDialog.InitialDirectory = p_strRepertoire;
            openFileDialog.Multiselect = false;
            openFileDialog.Filter = "Fichiers Excel|*.xls;*.xlsx;*.xlsm";

            // On OK the chosen full path is split into the folder and file boxes. The sheets are
            // then reloaded with an empty name, so the first sheet gets selected.
            if (openFileDialog.ShowDialog(this) == DialogResult.OK)
            {
                txt_Repertoire.Text = Path.GetDirectoryName(openFileDialog.FileName);
                txt_Fichier.Text = Path.GetFileName(openFileDialog.FileName);
                f_Charger_Liste_Feuille(string.Empty);
            }
        }

        private void f_Active_Controles_Saisie()
        {
            // Example: a blank Repertoire makes txt_Fichier read-only whatever Fichier holds; a
            // non-blank Fichier still unlocks txt_Feuille.
            if (!string.IsNullOrWhiteSpace(Repertoire))
            {
                txt_Fichier.ReadOnly = false;
            }
            else
            {
                txt_Fichier.ReadOnly = true;
            }

            if (!string.IsNullOrWhiteSpace(Fichier))
            {
                txt_Feuille.ReadOnly = false;
            }
            else
            {
                txt_Feuille.ReadOnly = true;
            }
        }

        private bool f_Formulaire_Valider()
        {
            string vl_strPath = string.Empty;

            // The folder is checked first and rewritten in normalized form, so the file check
            // combines the normalized folder. The method stops at the first failure, which leaves
            // the file box colour unchanged when the folder fails.
            if (!f_Controle_Repertoire(txt_Repertoire.Text, out vl_strPath))
            {
                txt_Repertoire.BoxBackColor = Color.Salmon;
                return false;
            }
            else
            {
                txt_Repertoire.Text = vl_strPath;
                txt_Repertoire.BoxBackColor = Color.White;
            }

            if (!File.Exists(Path.Combine(txt_Repertoire.Text, txt_Fichier.Text)))
            {
                txt_Fichier.BoxBackColor = Color.Salmon;
                return false;
            }
            else
            {
                txt_Fichier.BoxBackColor = Color.White;
            }

            return true;
        }

        /// <summary>
        /// Four outcomes. A disk share with a path: its local path inside p_strRepertoire is
        /// replaced. A disk share with a blank path: the share string alone is used. Any other
        /// share type: an error is shown and false returned, with p_strResult left empty. No share
        /// found: the PathToUnc result is used.
        /// </summary>
        private bool f_Controle_Repertoire(string p_strRepertoire, out string p_strResult)
        {
            string vl_strResult = string.Empty;
            p_strResult = string.Empty;
            Share vl_claShare = null;

            // Recherche si le paramètre p_strRepertoire est un partage ou un lecteur.
            vl_claShare = ShareCollection.PathToShare(p_strRepertoire);

            // Est-ce un partage ou un lecteur reseau ?
            if (vl_claShare != null)
            {
                if (vl_claShare.ShareType == ShareType.Disk || vl_claShare.ShareType == ShareType.SpecialDisk)
                {
                    if (vl_claShare.Path.Trim().Length > 0)
                    {
                        // Example: for the folder "D:\Data\Excel" and a share whose Path is
                        // "D:\Data", that prefix is replaced by vl_claShare.ToString() and
                        // "\Excel" is kept.
                        vl_strResult = p_strRepertoire.Replace(vl_claShare.Path, vl_claShare.ToString());
                    }
                    else
                    {
                        vl_strResult = vl_claShare.ToString();
                    }
                }
                else
                {
                    MessageBox.Show(ParentForm, "Le lecteur doit être local ou réseau.", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }
            else
            {
                // Le paramètre p_strRepertoire n'est pas un partage ou un lecteur, le traitement continu.
                vl_strResult = ShareCollection.PathToUnc(p_strRepertoire);
            }

            p_strResult = vl_strResult;
            return true;
        }

        private void f_Charger_Liste_Feuille(string p_strFeuille)
        {
            int vl_intIndex = 0;

            // If the workbook does not exist, nothing happens and the combo keeps its previous
            // items and selection.
            if (File.Exists(Path.Combine(txt_Repertoire.Text, txt_Fichier.Text)))
            {
                List<string> vl_lstFeuilles = Source_XLS.Liste_Feuille(Path.Combine(txt_Repertoire.Text, txt_Fichier.Text));
                cbo_Feuilles.Items.Clear();
                foreach (var item in vl_lstFeuilles)
                {
                    vl_intIndex = cbo_Feuilles.Items.Add(item);
                    if (p_strFeuille == item)
                    {
                        // Setting SelectedIndex raises SelectedIndexChanged, which copies every
                        // control into _claConfig while the list is still being filled.
                        cbo_Feuilles.SelectedIndex = vl_intIndex;
                    }
                }

                // A non-empty sheet name that is not in the workbook leaves no selection, because
                // Items.Clear removed the previous one.
                if (string.IsNullOrEmpty(p_strFeuille) && cbo_Feuilles.Items.Count > 0)
                {
                    cbo_Feuilles.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Both helpers run the full form validation, so leaving the file box or the sheet combo
        /// can recolour both boxes and rewrite the folder text.
        /// </summary>
        private void f_Valider_Fichier()
        {
            f_Formulaire_Valider();
        }
        private void f_Valider_Feuille()
        {
            f_Formulaire_Valider();
        }

        //=====================================================================
        // Evénements
        //=====================================================================

        private void txt_Fichier_RightButtonClick(object sender, EventArgs e)
        {
            f_Selection_Fichier(txt_Repertoire.Text);
        }

        private void txt_Repertoire_RightButtonClick(object sender, EventArgs e)
        {
            f_Selection_Repertoire(txt_Repertoire.Text);
        }

        private void bln_Valider_Click(object sender, EventArgs e)
        {
            // On failure the form stays open with the bad box shown in salmon. On success the
            // config is built and serialized within this handler, before the OK result closes a
            // modal form.
            if (f_Formulaire_Valider())
            {
                DialogResult = DialogResult.OK;
                f_Positionne_Donnees_Config();
                this.Configuration = f_getConfiguration();
            }
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // Configuration is left as it was, so the caller keeps the previously loaded string.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void txt_Repertoire_Validated(object sender, EventArgs e)
        {
            string vl_strPath = string.Empty;

            // Same folder check as the first step of f_Formulaire_Valider, run when the focus
            // leaves the box.
            if (f_Controle_Repertoire(txt_Repertoire.Text, out vl_strPath))
            {
                txt_Repertoire.Text = vl_strPath;
                txt_Repertoire.BoxBackColor = Color.White;
            }
            else
            {
                txt_Repertoire.BoxBackColor = Color.Salmon;
            }
        }

        private void cbo_Feuilles_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Rebuilds _claConfig from all controls on every selection change, but Configuration
            // is only refreshed by Valider.
            f_Positionne_Donnees_Config();
        }

        private void txt_Fichier_Validated(object sender, EventArgs e)
        {
            f_Valider_Fichier();
        }

        private void cbo_Feuilles_Validated(object sender, EventArgs e)
        {
            f_Valider_Feuille();
        }

        private void txt_Repertoire_LeftButtonClick(object sender, EventArgs e)
        {
            f_Ouvrir_Repertoire();
        }
    }
}
