/*
 * Builds a dialog that lists the available source types in a combo box and returns the Type that
 * the user chooses. When the form is constructed, every file matching System.Data.*.dll in the
 * executable's folder is loaded by reflection. Exported types that implement an interface named
 * IClaSourceListeMenu are kept, and of those, the non-abstract types deriving directly or at one
 * remove from claSource. Each of these is instantiated, and only those whose EstActive is true are
 * added as items, with their Source_ToString text and their Type as the value. The first item is
 * preselected.
 */
using AppConnect.Sources;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

using CalreVo.Controls;

namespace WelvoMex
{
    /// <summary>
    /// Formulaire de choix d'un type de source
    /// </summary>
    public class frm_SelectionTypeSource : Form
    {
        #region Attributs Privés
        // ----------------------------------------------
        // Attributs Privés
        // ----------------------------------------------
        private System.ComponentModel.IContainer components = null;

        #endregion

        #region Contructeurs
        // ----------------------------------------------
        // Contructeurs
        // ----------------------------------------------
        public frm_SelectionTypeSource()
        {
            InitializeComponent();
            // Display and value members are set before the items are added by ChargerSources.
            Combo_Sources.DisplayMember = "TEXTE";
            Combo_Sources.ValueMember = "VALEUR";
            ChargerSources();
        }

        #endregion

        #region Attributs/Propriétés Publics
        // ----------------------------------------------
        // Attributs/Propriétés Publics
        // ----------------------------------------------
        /// <summary>
        /// Type de la source sélectionnée
        /// </summary>
        public System.Type Type
        {
            get
            {
                // Needs a selected item; with an empty combo, SelectedItem is null and reading
                // Valeur throws.
                cboItem l_Item = (cboItem)Combo_Sources.SelectedItem;
                return (System.Type)l_Item.Valeur;
            }
        }
        #endregion

        #region Méthodes Privées
        // ----------------------------------------------
        // Méthodes Privées
        // ----------------------------------------------
        /// <summary>
        /// Chargement de la liste des sources de données possibles disponibles
        /// </summary>
        private void ChargerSources()
        {
            while (true)
            {
                ChargerComboSources();
                // With no item found, nothing is selected, so Type cannot be read.
                if (Combo_Sources.Items.Count == 0) break;
                Combo_Sources.SelectedIndex = 0;
                break;
            }
        }

        /// <summary>
        /// Chargement de la liste des sources de données disponibles
        /// </summary>
        private void ChargerComboSources()
        {
            // Searches only the executable's own folder, without subfolders, for the
            // System.Data.*.dll pattern.
            String[] l_Dll = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "System.Data.*.dll");
            foreach (String l_NomDll in l_Dll) // Nom des dll
            {
                List<Type> l_Liste = GetTypes(l_NomDll);
                foreach (System.Type l_Type in l_Liste) // Types de la liste
                {
                    // Accepts a type whose base class is claSource or whose base's base is
                    // claSource; a deeper descendant is skipped.
                    if (!l_Type.IsAbstract && (l_Type.BaseType == typeof(claSource) || (l_Type.BaseType != null && l_Type.BaseType.BaseType == typeof(claSource))))
                    {
                        // Each candidate needs a public parameterless constructor, because an
                        // instance is built only to read EstActive and Source_ToString.
                        claSource l_Source = (claSource)Activator.CreateInstance(l_Type);
                        if (l_Source.EstActive == true)
                        {
                            cboItem item = new cboItem(l_Source.Source_ToString(), l_Type);
                            Combo_Sources.Items.Add(item);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Retourne la liste des types de la dll propre à une source de données
        /// </summary>
        private List<System.Type> GetTypes(String NomDll)
        {
            Assembly l_Dll;
            try
            {
                // A file that cannot be loaded as an assembly gives an empty list instead of an
                // error.
                l_Dll = Assembly.LoadFrom(NomDll);
            }
            catch (System.Exception)
            {
                // Ce n'est pas une dll .NET
                return new List<Type>();
            }

            System.Type[] l_Types;
            try
            {
                // Reading the exported types can also fail, and is handled the same way with an
                // empty list.
                l_Types = l_Dll.GetExportedTypes();
            }
            catch (System.Exception)
            {
                // Ce n'est pas une dll .NET
                return new List<Type>();
            }
            List<Type> l_Liste = new List<Type>();
            foreach (Type l_Type in l_Types)
            {
                System.Type[] l_Interfaces = l_Type.GetInterfaces();
                foreach (Type l_Interface in l_Interfaces)
                {
                    // The interface is matched by simple name only, so an interface with this name
                    // in any namespace qualifies.
                    if (l_Interface.Name != "IClaSourceListeMenu") continue;
                    l_Liste.Add(l_Type);
                }
            }
            return l_Liste;
        }

        /// <summary>
        /// Touche Ok pressée
        /// </summary>
        private void btn_Ok_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Touche Cancel pressée
        /// </summary>
        private void btn_Cancel_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Une touche de clavier a été déclenchée
        /// </summary>
        private void frm_SelectionTypeSource_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = System.Windows.Forms.DialogResult.Cancel;
                Close();
            }
        }

        /// <summary>
        /// Surcharge de la méthode Origine
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn_Ok = new System.Windows.Forms.Button();
            this.btn_Cancel = new System.Windows.Forms.Button();
            this.Combo_Sources = new CalreVo.Controls.VSComboBox();
            this.SuspendLayout();
            // 
            // btn_Ok
            // 
            this.btn_Ok.Location = new System.Drawing.Point(443, 53);
            this.btn_Ok.Name = "btn_Ok";
            this.btn_Ok.Size = new System.Drawing.Size(75, 23);
            this.btn_Ok.TabIndex = 0;
            this.btn_Ok.Text = "Annuler";
            this.btn_Ok.UseVisualStyleBackColor = true;
            this.btn_Ok.Click += new System.EventHandler(this.btn_Cancel_Click);
            // 
            // btn_Cancel
            // 
            this.btn_Cancel.Location = new System.Drawing.Point(362, 53);
            this.btn_Cancel.Name = "btn_Cancel";
            this.btn_Cancel.Size = new System.Drawing.Size(75, 23);
            this.btn_Cancel.TabIndex = 1;
            this.btn_Cancel.Text = "OK";
            this.btn_Cancel.UseVisualStyleBackColor = true;
            this.btn_Cancel.Click += new System.EventHandler(this.btn_Ok_Click);
            // 
            // Combo_Sources
            // 
            this.Combo_Sources.BoxWidth = 200;
            this.Combo_Sources.DropDownHeight = 106;
            this.Combo_Sources.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Combo_Sources.DropDownWidth = 200;
            this.Combo_Sources.ImageList = null;
            this.Combo_Sources.Item0ForeColor = System.Drawing.Color.Blue;
            this.Combo_Sources.LabelFont = new System.Drawing.Font("Verdana", 8.25F);
            this.Combo_Sources.LabelText = "Sources disponibles";
            this.Combo_Sources.Location = new System.Drawing.Point(12, 12);
            this.Combo_Sources.Name = "Combo_Sources";
            this.Combo_Sources.Size = new System.Drawing.Size(506, 19);
            this.Combo_Sources.TabIndex = 2;
            // 
            // frm_SelectionTypeSource
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(530, 88);
            this.Controls.Add(this.Combo_Sources);
            this.Controls.Add(this.btn_Cancel);
            this.Controls.Add(this.btn_Ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_SelectionTypeSource";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Sources disponibles";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_SelectionTypeSource_KeyDown);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Combo filled by ChargerComboSources; each item holds a Type as its value, which the Type
        /// property reads back.
        /// </summary>
        private CalreVo.Controls.VSComboBox Combo_Sources;

        private System.Windows.Forms.Button btn_Ok;

        private System.Windows.Forms.Button btn_Cancel;
        #endregion
    }
}
