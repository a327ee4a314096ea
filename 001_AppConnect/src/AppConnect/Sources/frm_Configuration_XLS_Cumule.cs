/*
 * Edits the settings of a cumulative Excel source and turns them into an XML string. Charger
 * deserializes a stored string into _claConfig and fills the controls from it. The sheets of the
 * chosen workbook are listed as checkable exclusions, and sheets already excluded are pre-checked.
 * Valider checks the folder and the file, copies the controls back into _claConfig and serializes
 * it into Configuration. _claConfig is the state shared by loading, sheet listing and saving.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using System.Data.OleDb;
using CalreVo.Controls;
using CalreVo.Tools;
using System.Xml.Serialization;
using System.Data.SqlClient;

namespace AppConnect.Sources
{
    public partial class frm_Configuration_XLS_Cumule : Form_Configuration_Source
    {
        #region Atributs prives
        /// <summary>
        /// Stays null until f_setConfiguration deserializes non-blank text or
        /// f_Positionne_Donnees_Config creates one. While it is null, the form shows default values
        /// and no sheet is pre-checked.
        /// </summary>
        private Configuration_XLS_Cumul _claConfig = null;
        #endregion

        #region Constructeurs
        public frm_Configuration_XLS_Cumule()
        {
            this.InitializeComponent();
        }
        #endregion

        #region Attributs publiques
        public string Repertoire { get; set; }
        public string Fichier { get; set; }
        public string Feuille { get; set; }
        #endregion

        #region Methodes override
        public override string Configuration { get { return base.Configuration; } }
        #endregion

        #region Methodes publiques
        /// <summary>
        /// Only localizes captions; data is loaded separately through Charger.
        /// </summary>
        public override void Configurer()
        {
            this.f_Localiser();
        }
        /// <summary>
        /// Deserializing must come first because filling the form reads _claConfig. Blank input
        /// does not reset _claConfig, so any object already held is shown again.
        /// </summary>
        public override void Charger(string p_strConfiguration)
        {
            this.f_setConfiguration(p_strConfiguration);
            this.f_Positionne_Donnees_Formulaire();
        }
        #endregion

        #region Methodes prives

        /// <summary>
        /// GetText takes a resource id, a key and fallback text; the fallback is shown when the key
        /// yields nothing.
        /// </summary>
        private void f_Localiser()
        {
            this.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0002", "Configurer cumulatif la source Excel");
            this.txt_Fichier.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0840", "Fichier");
            this.txt_Repertoire.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0003", "Réperoire de sauvegarde");
            this.cbo_Feuilles.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0843", "Feuille");
            this.txt_Index_Titre_Column.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0003", "Index ligne titre");
            this.txt_Index_1_Ligne.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0843", "Index 1iere ligne");
            this.txt_Cellule_Identifiant.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0417", "Cellule pour identifiant\\value");
            this.txt_Format.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0142", "Format date");
            this.btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0280", "Valider");
            this.btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "LIB.0276", "Fermer");
        }
        /// <summary>
        /// Starts Explorer with the box text as its argument, as typed and not normalized.
        /// </summary>
        private void f_Ouvrir_Repertoire()
        {
            System.Diagnostics.Process.Start("explorer.exe", this.txt_Repertoire.Text);
        }
        /// <summary>
        /// A loaded config supplies the folder, the file and both row indexes. Without one, the
        /// fields are blanked and the indexes default to 1 for the title row and 2 for the first
        /// data row. Both branches reload the sheet list, so checked exclusions always follow the
        /// workbook now named.
        /// </summary>
        private void f_Positionne_Donnees_Formulaire()
        {
            if (this._claConfig != null)
            {
                this.txt_Repertoire.Text = this._claConfig.Repertoire;
                this.txt_Fichier.Text = this._claConfig.Fichier;
                this.txt_Index_Titre_Column.Value = this._claConfig.Index_Ligne_Titre;
                this.txt_Index_1_Ligne.Value = this._claConfig.Index_1_Ligne;
                this.f_Charger_Liste_Feuille();
            }
            else
            {
                this.txt_Repertoire.Text = string.Empty;
                this.txt_Fichier.Text = string.Empty;
                this.txt_Feuille.Text = string.Empty;
                this.txt_Index_Titre_Column.Value = 1;
                this.txt_Index_1_Ligne.Value = 2;
                this.f_Charger_Liste_Feuille();
            }

        }
        /// <summary>
        /// Feuille is always cleared, and exclusions are rebuilt only from the checked items. A
        /// sheet excluded earlier but absent from the current list is therefore dropped.
        /// </summary>
        private void f_Positionne_Donnees_Config()
        {
            if (this._claConfig == null)
            {
                this._claConfig = new Configuration_XLS_Cumul();
            }
            this._claConfig.Repertoire = this.txt_Repertoire.Text;
            this._claConfig.Fichier = this.txt_Fichier.Text;
            this._claConfig.Feuille = string.Empty;
            this._claConfig.Index_Ligne_Titre = (int)this.txt_Index_Titre_Column.Value;
            this._claConfig.Index_1_Ligne = (int)this.txt_Index_1_Ligne.Value;
            this._claConfig.Liste_Feuilles_Exclues = this.f_getListeFeuilleExclues();
        }
        /// <summary>
        /// Returns empty when there is no config. In Valider it runs after
        /// f_Positionne_Donnees_Config, so an object exists by then.
        /// </summary>
        protected string f_getConfiguration()
        {
            if (this._claConfig != null)
            {
                XmlSerializer xsSubmit = new XmlSerializer(typeof(Configuration_XLS_Cumul));
                StringWriter sww = new StringWriter();
                xsSubmit.Serialize(sww, this._claConfig);
                return sww.ToString();
            }
            else
            {
                return string.Empty;
            }
        }
        /// <summary>
        /// Whitespace-only text counts as empty. Malformed XML makes XmlSerializer.Deserialize
        /// throw InvalidOperationException. Configuration keeps the text exactly as received, not a
        /// re-serialized copy.
        /// </summary>
        protected void f_setConfiguration(string p_strConf)
        {
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                XmlSerializer xsSubmit = new XmlSerializer(typeof(Configuration_XLS_Cumul));
                StringReader sww = new StringReader(p_strConf);
                Configuration_XLS_Cumul xcConfig = (Configuration_XLS_Cumul)xsSubmit.Deserialize(sww);
                this._claConfig = xcConfig;
                this.Configuration = p_strConf;
            }
            else
            {
                this.Configuration = string.Empty;
            }
        }
        /// <summary>
        /// The dialog opens on the current text; cancelling leaves the box unchanged.
        /// </summary>
        private void f_Selection_Repertoire(string p_strRepertoire)
        {
            FolderBrowserDialog fdlRepertoire = new FolderBrowserDialog();
            fdlRepertoire.RootFolder = Environment.SpecialFolder.MyComputer;
            fdlRepertoire.SelectedPath = p_strRepertoire;
            if (fdlRepertoire.ShowDialog(this) == DialogResult.OK)
            {
                txt_Repertoire.Text = fdlRepertoire.SelectedPath;
            }
        }
        /// <summary>
        /// The chosen path is split into folder and file name, so picking a file also replaces the
        /// folder. The sheet list is then reloaded for the new workbook.
        /// </summary>
        private void f_Selection_Fichier(string p_strRepertoire)
        {
            OpenFileDialog fdlFichier = new OpenFileDialog();
            fdlFichier.InitialDirectory = p_strRepertoire;
            fdlFichier.Multiselect = false;
            fdlFichier.Filter = "Excel Files (*.xlsx;*.xlsm)|*.xlsx;*.xlsm";
            if (fdlFichier.ShowDialog(this) == DialogResult.OK)
            {
                txt_Repertoire.Text = Path.GetDirectoryName(fdlFichier.FileName);
                txt_Fichier.Text = Path.GetFileName(fdlFichier.FileName);
                this.f_Charger_Liste_Feuille();
            }
        }
        /// <summary>
        /// Reads the Repertoire and Fichier properties, not the text boxes. The file box is
        /// editable only when Repertoire is non-blank, and the sheet box only when Fichier is
        /// non-blank.
        /// </summary>
        private void f_Active_Controles_Saisie()
        {
            if (!string.IsNullOrWhiteSpace(this.Repertoire))
            {
                this.txt_Fichier.ReadOnly = false;
            }
            else
            {
                this.txt_Fichier.ReadOnly = true;
            }

            if (!string.IsNullOrWhiteSpace(this.Fichier))
            {
                this.txt_Feuille.ReadOnly = false;
            }
            else
            {
                this.txt_Feuille.ReadOnly = true;
            }
        }
        /// <summary>
        /// Stops at the first failure, so when the folder fails the file box colour is not
        /// refreshed. The folder text is replaced with its normalized form before the existence
        /// check, which then tests that form. Salmon marks a failed field and white a passing one.
        /// </summary>
        private bool f_Formulaire_Valider()
        {
            string strResult = string.Empty;
            if (!this.f_Controle_Repertoire(this.txt_Repertoire.Text, out strResult))
            {
                this.txt_Repertoire.BoxBackColor = System.Drawing.Color.Salmon;
                return false;
            }
            else
            {
                this.txt_Repertoire.Text = strResult;
                this.txt_Repertoire.BoxBackColor = System.Drawing.Color.White;
            }

            if (!System.IO.File.Exists(System.IO.Path.Combine(this.txt_Repertoire.Text, this.txt_Fichier.Text)))
            {
                this.txt_Fichier.BoxBackColor = System.Drawing.Color.Salmon;
                return false;
            }
            else
            {
                this.txt_Fichier.BoxBackColor = System.Drawing.Color.White;
            }
            return true;
        }
        /// <summary>
        /// A path inside a disk or admin share has its local prefix swapped for the share's string
        /// form; a share with a blank path yields that string alone. For example, with share path
        /// D:\Data and input D:\Data\Excel, the result is the share string followed by \Excel.
        /// string.Replace is case-sensitive, so a prefix typed in other casing stays unchanged.
        /// Other share types show a warning and return false with an empty result. A path under no
        /// share goes through PathToUnc.
        /// </summary>
        private bool f_Controle_Repertoire(string p_strRepertoire, out string p_strResult)
        {
            string strRepertoire = string.Empty;
            p_strResult = string.Empty;
            Share objShr = null;
            objShr = CalreVo.Tools.ShareCollection.PathToShare(p_strRepertoire);
            if (objShr != null)
            {
                if (objShr.ShareType == ShareType.Disk || objShr.ShareType == ShareType.Admin)
                {
                    if (objShr.Path.Trim().Length > 0)
                    {
                        strRepertoire = p_strRepertoire.Replace(objShr.Path, objShr.ToString());
                    }
                    else
                    {
                        strRepertoire = objShr.ToString();
                    }
                }
                else
                {
                    MessageBox.Show(this.ParentForm, "AppsConnect ne permet pas d'utiliser un autre répertoire que \"Bureau\", \"Mes documents\" ou \"Télécharcements\" du profil utilisateur! ", "Avertissement utilisateur", MessageBoxButtons.OK, MessageBoxIcon.Stop);

                    return false;
                }
            }
            else
            {
                strRepertoire = CalreVo.Tools.ShareCollection.PathToUnc(p_strRepertoire);
            }

            p_strResult = strRepertoire;
            return true;
        }
        /// <summary>
        /// The list is cleared first, so a missing workbook leaves it empty. Saving in that state
        /// stores no exclusions.
        /// </summary>
        private void f_Charger_Liste_Feuille()
        {
            this.List_Feuilles.Items.Clear();
            if (System.IO.File.Exists(System.IO.Path.Combine(this.txt_Repertoire.Text, this.txt_Fichier.Text)))
            {
                var values = Source_XLS.Liste_Feuille(System.IO.Path.Combine(this.txt_Repertoire.Text, this.txt_Fichier.Text));
                foreach (string feuille in values)
                {
                    int index =this.List_Feuilles.Items.Add(feuille);
                    if (this._claConfig != null && this._claConfig.Liste_Feuilles_Exclues.Contains(feuille))
                    {
                        this.List_Feuilles.SetItemChecked(index, true);
                    }
                }
            }
        }
        /// <summary>
        /// IndexOf finds the first match. With two items of equal text, both report the first
        /// item's check state.
        /// </summary>
        private List<string> f_getListeFeuilleExclues()
        {
            List<string> lstResult = new List<string>();

            if(this.List_Feuilles.Items.Count > 0)
            {
                foreach(object objElement in this.List_Feuilles.Items)
                {
                    if(this.List_Feuilles.GetItemChecked(this.List_Feuilles.Items.IndexOf(objElement)))
                        lstResult.Add(objElement.ToString());
                }
            }
            return lstResult;
        }
        /// <summary>
        /// Requires _claConfig to be non-null. Items are only ever checked here, never unchecked.
        /// </summary>
        private void f_Positionne_Exclusion_Feuilles()
        {
            foreach (object objElement in this.List_Feuilles.Items)
            {
                if (this._claConfig.Liste_Feuilles_Exclues.Contains(objElement.ToString()))
                    this.List_Feuilles.SetItemChecked(this.List_Feuilles.Items.IndexOf(objElement), true);
            }
        }
        /// <summary>
        /// Runs the full form validation only to recolour fields; the result is ignored.
        /// </summary>
        private void f_Valider_Fichier()
        {
            this.f_Formulaire_Valider();
        }
        /// <summary>
        /// Same as f_Valider_Fichier: full validation for its colouring only.
        /// </summary>
        private void f_Valider_Feuille()
        {
            this.f_Formulaire_Valider();
        }
        #endregion

        #region Evenements
        
        private void txt_Fichier_RightButtonClick(object sender, EventArgs e)
        {
            this.f_Selection_Fichier(this.txt_Repertoire.Text);
        }
        private void txt_Repertoire_RightButtonClick(object sender, EventArgs e)
        {
            this.f_Selection_Repertoire(this.txt_Repertoire.Text);
        }
        /// <summary>
        /// On failure nothing is saved and the form stays open with the faulty field marked. On
        /// success, DialogResult is set before Configuration is rebuilt. A form shown with
        /// ShowDialog closes only after this handler returns, so the caller still sees the new
        /// Configuration.
        /// </summary>
        private void bln_Valider_Click(object sender, EventArgs e)
        {
            if (this.f_Formulaire_Valider())
            {
                this.DialogResult = DialogResult.OK;
                this.f_Positionne_Donnees_Config();
                this.Configuration = this.f_getConfiguration();
            }
        }
        /// <summary>
        /// Configuration keeps whatever it held before, so the caller sees the previous value.
        /// </summary>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }


        /// <summary>
        /// Applies the same folder normalization as validation each time the box is left, and
        /// rewrites the text to the share or UNC form.
        /// </summary>
        private void txt_Repertoire_Validated(object sender, EventArgs e)
        {

            string strResult = string.Empty;
            if (this.f_Controle_Repertoire(this.txt_Repertoire.Text, out strResult))
            {
                this.txt_Repertoire.Text = strResult;
                this.txt_Repertoire.BoxBackColor = System.Drawing.Color.White;
            }
            else
            {
                this.txt_Repertoire.BoxBackColor = System.Drawing.Color.Salmon;
            }
        }


        /// <summary>
        /// Each selection change rebuilds _claConfig from all the controls, not only the sheet.
        /// </summary>
        private void cbo_Feuilles_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.f_Positionne_Donnees_Config();
        }
        private void txt_Fichier_Validated(object sender, EventArgs e)
        {
            this.f_Valider_Fichier();
        }
        private void cbo_Feuilles_Validated(object sender, EventArgs e)
        {
            this.f_Valider_Feuille();
        }

        /// <summary>
        /// The left button of the folder box opens that folder in Explorer.
        /// </summary>
        private void txt_Repertoire_LeftButtonClick(object sender, EventArgs e)
        {
            this.f_Ouvrir_Repertoire();
        }

        #endregion
    }
}
