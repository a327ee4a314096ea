using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ObvaLio;
using CalreVo.Controls;
using System.IO;
using AppConnect.Sources;
using System.Reflection;

namespace WelvoMex
{
    /// <summary>
    /// Formulaire pour definir le type de source
    /// </summary>
    public class frm_SelectionTypeSource : System.Windows.Forms.Form
    {
        /// <summary>
        /// Read this only when an item is selected. If no plug-in was found, the list is empty and
        /// there is none.
        /// </summary>
        public Type Type { get { return Type_Get(); } }

        #region Constructeur Destructeur
        public frm_SelectionTypeSource()
        {
            InitializeComponent();
            //On fixe texte et valeur de la combo
            this.cmbTypes.DisplayMember = "Affichage";
            // These member names are set before Lister adds items, so each entry shows its Affichage.
            this.cmbTypes.ValueMember = "Valeur";

            Lister();

        }

        /// <summary>
        /// Le type selectionne
        /// </summary>
        /// <returns></returns>
        private Type Type_Get()
        {
            cboItem newItem = (cboItem)this.cmbTypes.SelectedItem;
            return (Type)newItem.Valeur;
        }

        #endregion Constructeur Destructeur
        #region Methodes Sur le formulaire

        /// <summary>
        /// Lister les possibilites
        /// </summary>
        private void Lister()
        {
            // Trouver les dll de prefix pour DLL

            Lister_Rechercher();
            bool Bresult = this.cmbTypes.Items.Count > 0;
            if (Bresult)
            {
                // The first source found is preselected. An empty list leaves nothing selected.
                this.cmbTypes.SelectedIndex = 0;
            }

        }

        /// <summary>
        ///Liste des sources
        /// </summary>
        private void Lister_Rechercher()
        {
            //Rechercher les dlls
            List<string> fileList = new List<string>(System.IO.Directory.GetFiles(Path.GetDirectoryName(Application.ExecutablePath), "Source_DLL_*.dll")) { typeof(claSource).Assembly.Location };
            // The files named Source_DLL_*.dll in the program's own folder are scanned, in the order
            // GetFiles returns them, then the library that holds the program's own sources.
            foreach (string fileName in fileList)
            {
                List<Type> Types = TypeGet(fileName);
                
                foreach (Type oType in Types)
                {
                    //Ne garder que les classes derivees de claSource (directement ou au second niveau)
                    if (oType.IsAbstract || (oType.BaseType != typeof(claSource) &&
                        !(oType.BaseType != null && oType.BaseType.BaseType == typeof(claSource))))
                    {
                        continue;
                    }

                    claSource sourceObject;
                    // Each candidate is created through its parameterless constructor only to read
                    // EstActive and its display text. The combo stores the Type, not this
                    // instance.
                    sourceObject = (claSource)Activator.CreateInstance(oType);
                    //Ne pas afficher les sources non utilisables
                    if (! sourceObject.EstActive) continue;

                    cboItem newItem = new cboItem(sourceObject.Source_ToString(), oType);

                    //Ajouter a la combo
                    this.cmbTypes.Items.Add(newItem);
                }
            }
        }

        /// <summary>
        /// Rechercher la liste des types a partir du chemin d'une dll
        /// </summary>
        /// <param name="FileName"></param>
        private List<Type> TypeGet(string FileName)
        {
            Assembly SampleAssembly;
            Type[] types;
            Type[] interfaces;

            List<Type> oList = new List<Type>();
            try
            {
                // A file that cannot be loaded is skipped and adds no types.
                SampleAssembly = Assembly.LoadFrom(FileName);
            }
            catch (Exception)
            {
                return oList;
            }

            try
            {
                // If the exported types cannot be read, for example because a dependency is
                // missing, the whole file is dropped.
                types = SampleAssembly.GetExportedTypes();
            }
            catch (Exception)
            {
                return oList;
            }

            foreach (Type oType in types)
            {
                interfaces = oType.GetInterfaces();
                foreach (Type ointerface in interfaces)
                {
                    // Types are matched on the interface name only, so an interface named
                    // ISource in any namespace qualifies.
                    if (ointerface.Name == nameof(ISource))
                    {
                        oList.Add(oType);
                    }
                }
            }

            return oList;
        }

        /// <summary>
        /// Sur le click du bouton validier
        /// on recupere l'objet a utiliser
        /// </summary>
        private void cmd_Valider_Click(object sender, EventArgs e)
        {
            // The selection is not checked here. The caller reads Type after OK.
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Sur le click du bouton annuler
        /// on ferme
        /// </summary>
        private void cmd_Fermer_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();

        }

        private void frm_SelectionTypeSource_KeyDown(object sender, KeyEventArgs e)
        {
            //On ferme pour annuler
            bool bResult = (e.KeyCode == Keys.Escape);
            // This works from any focused control because KeyPreview is set on the form.
            if (bResult == true)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.Close();
            }
        }

        #endregion Methodes sur le formulaire

        #region Code généré par le Concepteur Windows Form

        private System.Windows.Forms.Button cmd_Fermer;
        private System.Windows.Forms.Button cmd_Valider;
        private VSComboBox cmbTypes;

        /// <summary>
        /// Supprime les ressources utilisées.
        /// Est la disposition ou la finalisation ne sont pas actives 
        /// toutes les ressources managées seront libérées.
        /// </summary>
        /// <param name="disposing">Si la valeur est true, supprime 
        /// également les ressources managées</param>
        protected override void Dispose(bool disposing)
        {
            bool Bresult = (disposing && (components != null));

            if (Bresult)
            {
                components.Dispose();
            }
            //Le Dispose Destructeur
            base.Dispose(disposing);
        }

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne 
        /// modifiez pas le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.cmd_Fermer = new System.Windows.Forms.Button();
            this.cmd_Valider = new System.Windows.Forms.Button();
            this.cmbTypes = new CalreVo.Controls.VSComboBox();
            this.SuspendLayout();
            // 
            // cmd_Fermer
            // 
            this.cmd_Fermer.Location = new System.Drawing.Point(443, 53);
            this.cmd_Fermer.Name = "cmd_Fermer";
            this.cmd_Fermer.Size = new System.Drawing.Size(75, 23);
            this.cmd_Fermer.TabIndex = 2;
            this.cmd_Fermer.Text = "Fermer";
            this.cmd_Fermer.UseVisualStyleBackColor = true;
            this.cmd_Fermer.Click += new System.EventHandler(this.cmd_Fermer_Click);
            // 
            // cmd_Valider
            // 
            this.cmd_Valider.Location = new System.Drawing.Point(362, 53);
            this.cmd_Valider.Name = "cmd_Valider";
            this.cmd_Valider.Size = new System.Drawing.Size(75, 23);
            this.cmd_Valider.TabIndex = 1;
            this.cmd_Valider.Text = "Valider";
            this.cmd_Valider.UseVisualStyleBackColor = true;
            this.cmd_Valider.Click += new System.EventHandler(this.cmd_Valider_Click);
            // 
            // cmbTypes
            // 
            this.cmbTypes.BoxWidth = 200;
            this.cmbTypes.DropDownHeight = 106;
            this.cmbTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTypes.DropDownWidth = 250;
            this.cmbTypes.ImageList = null;
            this.cmbTypes.Item0ForeColor = System.Drawing.Color.Blue;
            this.cmbTypes.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cmbTypes.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cmbTypes.LabelText = "Type";
            this.cmbTypes.Location = new System.Drawing.Point(12, 12);
            this.cmbTypes.Name = "cmbTypes";
            this.cmbTypes.Size = new System.Drawing.Size(506, 19);
            this.cmbTypes.TabIndex = 0;
            // 
            // frm_SelectionTypeSource
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(530, 88);
            this.Controls.Add(this.cmbTypes);
            this.Controls.Add(this.cmd_Valider);
            this.Controls.Add(this.cmd_Fermer);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_SelectionTypeSource";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Type";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_SelectionTypeSource_KeyDown);
            this.ResumeLayout(false);

        }
        #endregion Code généré par le Concepteur Windows Form
    }
}
