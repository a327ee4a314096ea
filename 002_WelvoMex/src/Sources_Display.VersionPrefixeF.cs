/*
 * A user control showing a title over a checkable list that holds either the sources or the
 * configurations of one environment. Setting Environnement or Affiche_Sources rebuilds the list,
 * and every added item starts checked. Selection reads back the Tag numbers of the items still
 * checked. List_Left and the control's Resize event both set the list's left edge and width.
 */
using AppConnect;
using AppConnect.Sources;
using AppConnect.Classes;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace WelvoMex
{
    public class Sources_Display : UserControl
    {
        /// <summary>
        /// Backing fields; setting their properties also refreshes the display.
        /// </summary>
        string _strTitre;
        bool _blnSources;
        claEnvironnement _oEnvironnement;
        int _intLeft;

        private System.Windows.Forms.Label lbl_Titre;
        private CalreVo.Controls.VSLine lin_Label;
        private CalreVo.Controls.VSListView lst_Elements;

        public string Titre
        {
            get
            {
                return _strTitre;
            }
            set
            {
                _strTitre = value;
                lbl_Titre.Text = _strTitre;
            }
        }

        public claEnvironnement Environnement
        {
            get
            {
                return _oEnvironnement;
            }
            set
            {
                _oEnvironnement = value;

                // MAJ de l'affichage
                f_Charge_Liste_Elements();
            }
        }

        public bool Affiche_Sources
        {
            get
            {
                return _blnSources;
            }
            set
            {
                // Switching mode rebuilds the list, so any checks the user changed are lost.
                _blnSources = value;

                // Nouvelle évalutation des éléments
                f_Charge_Liste_Elements();
            }
        }

        [Description("List view left position")]
        public int List_Left
        {
            get
            {
                return _intLeft;
            }
            set
            {
                // Unlike Affiche_Sources, this only re-lays out the controls and never reloads the
                // list.
                _intLeft = value;
                f_Redraw_Resize();
            }
        }

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Initiale value of page with panel instance
        /// Mise à jour des attributs visuels 
        /// Chargement des ressources visuelles
        /// </summary>
        public Sources_Display()
        {
            InitializeComponent();

            _blnSources = true;
            // Only stored here; the list keeps its designer position (x 173) until List_Left is
            // set or the control is resized, since the Resize handler is attached after the
            // designer sets the size.
            _intLeft = 100;

            f_Configurer_Controle();
        }

        public List<short> Selection()
        {
            List<short> lstValeurs = new List<short>();

            // Affecter aux propriétés correspondantes
            foreach (ListViewItem itmLigne in lst_Elements.CheckedItems)
            {
                // The (Int16) unboxing cast throws InvalidCastException unless the Tag holds a
                // boxed short.
                lstValeurs.Add((Int16)itmLigne.Tag);
            }

            return lstValeurs;
        }

        public void Efface_Liste()
        {
            // Keeps _oEnvironnement, so setting Affiche_Sources afterwards fills the list again.
            lst_Elements.Items.Clear();
        }
        #region Configuration

        private void f_Configurer_Controle()
        {
        }

        private void f_Charge_Liste_Elements()
        {
            // Remise à zéro des listes et configuration des contrôles
            lst_Elements.Items.Clear();

            // With no environment the list is simply left empty.
            if (_oEnvironnement == null) return;

            if (_blnSources)
                f_Charge_Liste_Sources();
            else
                f_Charge_Liste_Configurations();
        }

        /// <summary>
        /// Chargement des sources dans le champs de visualisation
        /// </summary>
        private void f_Charge_Liste_Sources()
        {
            lst_Elements.Items.Clear();

            // Each source becomes a checked item, with Libelle as its text and Numero as its Tag,
            // which Selection later reads.
            foreach (claSource oInfo in _oEnvironnement.Liste_Sources.getListe_Sources())
                {
                    ListViewItem oItemControle = lst_Elements.Items.Add(oInfo.Libelle);
                    oItemControle.Tag = oInfo.Numero;
                    oItemControle.Checked = true;
                }
        }

        /// <summary>
        /// Chargement des configurations dans le champs de visualisation
        /// </summary>
        private void f_Charge_Liste_Configurations()
        {
            // Items appear in the enumeration order of Configurations.Values.
            foreach (claConfiguration oInfo in _oEnvironnement.Configurations.Values)
            {
                ListViewItem oItemControle = lst_Elements.Items.Add(oInfo.Libelle);
                oItemControle.Tag = oInfo.Numero;
                oItemControle.Checked = true;
            }
        }

        private void f_Redraw_Resize()
        {
            // Redéfinition à l'affichage
            lbl_Titre.Width = _intLeft - 10;
            lin_Label.Width = _intLeft - 10;

            lst_Elements.Left = _intLeft;
            lst_Elements.Width = this.Width - _intLeft;
        }
        private void Sources_Display_Resize(object sender, EventArgs e)
        {
            f_Redraw_Resize();
        }


        #endregion

        #region Composants

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lbl_Titre = new System.Windows.Forms.Label();
            this.lin_Label = new CalreVo.Controls.VSLine();
            this.lst_Elements = new CalreVo.Controls.VSListView();
            this.SuspendLayout();
            // 
            // lbl_Titre
            // 
            this.lbl_Titre.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right));
            this.lbl_Titre.Location = new System.Drawing.Point(3, 3);
            this.lbl_Titre.Name = "lbl_Titre";
            this.lbl_Titre.Size = new System.Drawing.Size(163, 17);
            this.lbl_Titre.TabIndex = 1;
            this.lbl_Titre.Text = "label1";
            // 
            // lin_Label
            // 
            this.lin_Label.ForeColor = System.Drawing.Color.White;
            this.lin_Label.Location = new System.Drawing.Point(4, 16);
            this.lin_Label.Name = "lin_Label";
            this.lin_Label.Size = new System.Drawing.Size(162, 8);
            this.lin_Label.Style = default(CalreVo.Controls.VSLine.VSLine_STYLE);
            this.lin_Label.TabIndex = 2;
            this.lin_Label.TabStop = false;
            // 
            // lst_Elements
            // 
            this.lst_Elements.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left));
            this.lst_Elements.CheckBoxes = true;
            this.lst_Elements.Location = new System.Drawing.Point(173, 0);
            this.lst_Elements.Name = "lst_Elements";
            this.lst_Elements.Size = new System.Drawing.Size(221, 101);
            this.lst_Elements.TabIndex = 3;
            this.lst_Elements.UseCompatibleStateImageBehavior = false;
            this.lst_Elements.View = System.Windows.Forms.View.List;
            // 
            // Sources_Display
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lst_Elements);
            this.Controls.Add(this.lin_Label);
            this.Controls.Add(this.lbl_Titre);
            this.Name = "Sources_Display";
            this.Size = new System.Drawing.Size(394, 101);
            this.Resize += new System.EventHandler(this.Sources_Display_Resize);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
