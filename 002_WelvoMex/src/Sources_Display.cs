/*
 * A user control with a title label, a separator line and a list of checkable items showing either
 * the sources or the configurations of an environment. Setting Environnement or Affiche_Sources
 * rebuilds the list. List_Left and resizing lay out the three controls, and Selection reads back
 * the numbers of the checked items.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using AppConnect.Classes;
using AppConnect.Sources;

namespace WelvoMex
{
	public partial class Sources_Display : UserControl
	{

		#region Variables privees
		private string _Titre;
		private bool _Affiche_Sources;
		private claEnvironnement _Environnement;
		private int _List_Left;
		#endregion

		#region Gestion des propriétés

		public string Titre
		{
			get { return _Titre; }
			set { _Titre = value;
				this.label1.Text = _Titre;
			}
		}

		public claEnvironnement Environnement
		{
			get { return _Environnement; }
			set { _Environnement = value; 
				Met_a_jour_listview();
			}
		}

		public bool Affiche_Sources
		{
			get { return _Affiche_Sources; }
			set { _Affiche_Sources = value;
				Met_a_jour_listview();
			}
		}

		[Description("List view left position")]
		public int List_Left
		{
			get { return _List_Left; }
			set { _List_Left = value;
				Update_Size();
			}
		}
		


		#endregion

		public Sources_Display()
		{
			InitializeComponent();
			_Affiche_Sources = true;
			// Only the field is set here, so this layout takes effect on the next resize or
			// List_Left assignment.
			_List_Left = 100;
			Personnalise();
		}

		/// <summary>
		/// Returns the Numero kept in each checked item's Tag, in list order. The unboxing cast
		/// requires each Tag to hold a short. Items are added already checked, so all of them are
		/// returned until the user unchecks some.
		/// </summary>
		public List<short> Selection()
		{
			List<short> lstSelection = new List<short>();
			foreach (ListViewItem itemSelection in this.listView1.CheckedItems)
			{
				lstSelection.Add((short)itemSelection.Tag);
			}
			return lstSelection;
		}

		public void Efface_Liste()
		{
			this.listView1.Items.Clear();
		}

		private void Personnalise()
		{
			
		}

		/// <summary>
		/// With no environment the list stays empty. Otherwise Affiche_Sources chooses sources
		/// (true, the default) or configurations.
		/// </summary>
		private void Met_a_jour_listview()
		{
			this.listView1.Items.Clear();

			if (this._Environnement == null)
			{ }
			else if (this._Affiche_Sources == true)
				Affiche_Liste_Sources();
			else
				Affiche_Configurations();
		}

		private void Affiche_Liste_Sources()
		{
			this.listView1.Items.Clear();

			foreach (claSource iSources in this._Environnement.Liste_Sources.getListe_Sources())
			{
				ListViewItem itemListe = this.listView1.Items.Add(iSources.Libelle);
				itemListe.Tag = iSources.Numero;
				itemListe.Checked = true;
			}
		}

		private void Affiche_Configurations()
		{
			foreach (claConfiguration iConfig in this._Environnement.Configurations.Values)
			{
				ListViewItem itemListe = this.listView1.Items.Add(iConfig.Libelle);
				itemListe.Tag = iConfig.Numero;
				itemListe.Checked = true;
			}
		}

		/// <summary>
		/// Label and line end 10 pixels before the list, which fills the rest of the width. With
		/// List_Left 100 and a width of 394, label and line are 90 wide, and the list is 294 wide
		/// at x = 100.
		/// </summary>
		private void Update_Size()
		{
			this.label1.Width = this._List_Left - 10;
			this.vsLine1.Width = this._List_Left - 10;
			this.listView1.Left = this._List_Left;
			this.listView1.Width = this.Width - this._List_Left;
		}

		private void Sources_Display_Resize(object sender, EventArgs e)
		{
			Update_Size();
		}
	}
}
