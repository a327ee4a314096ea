/*
 * User control that shows a title, a separator line and a checkbox list filled from a
 * claEnvironnement, listing either its sources or its configurations. Every item starts checked
 * and carries its Numero in Tag. Selection reads back the checked numbers. Assigning Environnement
 * or Affiche_Sources rebuilds the list, and List_Left and resizing reposition it.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CalreVo.Controls;
using System.Drawing;
using AppConnect.Sources;
using AppConnect.Classes;

namespace WelvoMex
{
    public class Sources_Display : UserControl
    {
        #region Variables

        string _Titre;
        bool _Affiche_Sources;

        /// <summary>
        /// A null environment leaves the list empty, because Affiche_Liste returns right after
        /// clearing it.
        /// </summary>
        claEnvironnement _Environnement;

        /// <summary>
        /// X position where the list starts. The title and line get List_Left - 10 as width, and
        /// the list fills the rest of the control: with 100 and a 394-pixel control, the title is
        /// 90 wide and the list 294.
        /// </summary>
        int _List_Left;

        #endregion

        #region Accesseurs

        public string Titre
        {
            get
            {
                return _Titre;
            }
            set
            {
                _Titre = value;
                _label_Titre.Text = _Titre;
            }
        }

        public claEnvironnement Environnement
        {
            get
            {
                return _Environnement;
            }
            set
            {
                _Environnement = value;
                Affiche_Liste();
            }
        }

        public bool Affiche_Sources
        {
            get
            {
                return _Affiche_Sources;
            }
            set
            {
                _Affiche_Sources = value;
                Affiche_Liste();
            }
        }

        [System.ComponentModel.Description("List view left position")]
        public int List_Left
        {
            get
            {
                return _List_Left;
            }
            set
            {
                _List_Left = value;
                SetSize();
            }
        }

        #endregion

        #region Constructeur

        public Sources_Display()
        {
            // Required designer stuff
            InitializeComponent();

            _Affiche_Sources = true;

            // Assigned to the field without calling SetSize, so the list keeps its designer
            // position until the control is resized or List_Left is set.
            _List_Left = 100;

            Ressources();
        }

        #endregion

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Returns the Tag numbers of the checked items in list view order, or an empty list when
        /// nothing is checked.
        /// </summary>
        public List<short> Selection()
        {
            List<short> _selection = new List<short>();

            foreach (ListViewItem z_item in _listViewLiens.CheckedItems)
            {
                _selection.Add((short)z_item.Tag);
            }

            return _selection;
        }

        /// <summary>
        /// Clears only the items and keeps _Environnement, so the next Environnement or
        /// Affiche_Sources assignment fills the list again.
        /// </summary>
        public void Efface_Liste()
        {
            _listViewLiens.Items.Clear();
        }

        private void Ressources()
        {
        }

        private void Affiche_Liste()
        {
            // Clear remaining
            _listViewLiens.Items.Clear();

            // Environment not given? Stop here
            if (_Environnement == null)
                return;

            // Decides which set is shown: sources when true (the constructor default),
            // configurations otherwise.
            if (_Affiche_Sources == true)
            {
                Affiche_Liste_Sources();                    
            }
            else
            {                
                Affiche_Configurations();
            }
        }

        private void Affiche_Liste_Sources()
        {
            // Clear remaining
            _listViewLiens.Items.Clear();

            foreach (claSource z_lien in _Environnement.Liste_Sources.getListe_Sources())
            {
                var _item = _listViewLiens.Items.Add(z_lien.Libelle);
                _item.Tag = z_lien.Numero;
                _item.Checked = true;
            }           
        }

        private void Affiche_Configurations()
        {
            // Items follow the enumeration order of Configurations.Values, and each Tag holds the
            // configuration's Numero.
            foreach (claConfiguration _configuration in _Environnement.Configurations.Values)
            {
                var _item = _listViewLiens.Items.Add(_configuration.Libelle);
                _item.Tag = _configuration.Numero;
                _item.Checked = true;
            }
        }

        private void SetSize()
        {
            // The title and line widths are tied to List_Left so they end 10 pixels before the
            // list begins.
            _label_Titre.Width = _List_Left - 10;

            _line1.Width = _List_Left - 10;

            _listViewLiens.Left = _List_Left;
            _listViewLiens.Width = this.Width - _List_Left;
        }

        private void Sources_Display_Resize(object sender, EventArgs e)
        {
            SetSize();
        }

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Clean resources
        /// </summary>
        /// <param name="disposing">true if managed resources must be cleaned up, false if not</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            _label_Titre = new Label();
            _line1 = new VSLine();
            _listViewLiens = new VSListView();
            SuspendLayout();
            // 
            // label_Titre
            // 
            _label_Titre.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            _label_Titre.Location = new Point(3, 3);
            _label_Titre.Name = "_label_Titre";
            _label_Titre.Size = new Size(163, 17);
            _label_Titre.TabIndex = 1;
            _label_Titre.Text = "------------------------------";
            // 
            // line1
            // 
            _line1.ForeColor = Color.White;
            _line1.Location = new Point(4, 16);
            _line1.Name = "_line1";
            _line1.Size = new Size(162, 8);
            _line1.Style = VSLine.VSLine_STYLE.VSLine_STYLE_3d;
            _line1.TabIndex = 2;
            _line1.TabStop = false;
            // 
            // listViewLiens
            // 
            _listViewLiens.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            _listViewLiens.CheckBoxes = true;
            _listViewLiens.Location = new Point(173, 0);
            _listViewLiens.Name = "_listViewLiens";
            _listViewLiens.Size = new Size(221, 101);
            _listViewLiens.TabIndex = 3;
            _listViewLiens.UseCompatibleStateImageBehavior = false;
            _listViewLiens.View = View.List;
            // 
            // Sources_Display
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(_listViewLiens);
            Controls.Add(_line1);
            Controls.Add(_label_Titre);
            Name = "Sources_Display";
            Size = new Size(394, 101);
            Resize += Sources_Display_Resize;
            ResumeLayout(false);
        }
        #endregion

        #region Component Designer generated code

        private CalreVo.Controls.VSListView _listViewLiens;
        private Label _label_Titre;
        private CalreVo.Controls.VSLine _line1;

        #endregion
    }
}
