/*
 * Keeps an ordered list of MenuItem entries stacked vertically, and draws and hit-tests them
 * itself without adding them as child controls. Add places each item in a row HauteurElement
 * pixels high and subscribes to its click, while Remove hides it and zeroes its bounds. Mouse
 * moves mark the hovered item. Clicks mark the single active item and raise evtClickElement, whose
 * handler may cancel to restore the previously active item. Paint asks each item to draw itself on
 * this control's Graphics.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace ObvaLio
{
	[DesignerGenerated]
	public class MenuListe : UserControl
	{
		// Events
		public event OnClickElement evtClickElement;

		// Delegates
		public delegate void OnClickElement(MenuItem sender, EventMenuListe e);

		// Fields
		private IContainer components;
		/// <summary>
		/// Items in insertion order; Paint and every mouse loop walk them in this order.
		/// </summary>
		private List<MenuItem> _olstMenuItems;
		/// <summary>
		/// Most recently activated item, or null before the first activating click; evtClickElement
		/// reports this item.
		/// </summary>
		private MenuItem _oItemActif;
		/// <summary>
		/// Row height in pixels used by later Add calls; changing it does not move items already
		/// placed.
		/// </summary>
		private int _intHauteurElement;
		// Methods
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing)
				{
					IContainer container = this.components;
					if (container != null)
					{
						container.Dispose();
					}
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.AutoScaleDimensions = new SizeF(6f, 13f);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = SystemColors.ActiveCaption;
			this.Name = "MenuListe";
			this.Size = new Size(264, 150);
			this.MouseClick += new MouseEventHandler(this.MenuListe_MouseClick);
			this.MouseMove += new MouseEventHandler(this.MenuListe_MouseMove);
			this.MouseLeave += new System.EventHandler(this.MenuListe_MouseLeave);
			this.Paint += new PaintEventHandler(this.MenuListe_Paint);
			this.ResumeLayout(false);
		}

		public MenuListe()
		{
			this.InitializeComponent();
			this._olstMenuItems = new List<MenuItem>();
			this._intHauteurElement = 20;
			// Double buffering keeps the frequent full repaints on hover and click from
			// flickering.
			this.DoubleBuffered = true;
			this._oItemActif = null;
		}

		~MenuListe()
		{
			this._oItemActif = null;
			this._olstMenuItems.Clear();
			base.Dispose(false);
		}

		// Properties
		public int HauteurElement
		{
			get
			{
				return this._intHauteurElement;
			}
			set
			{
				this._intHauteurElement = value;
			}
		}

		public List<MenuItem> ListeElement
		{
			get
			{
				return this._olstMenuItems;
			}
		}

		public MenuItem GetItemActif
		{
			get
			{
				return this._oItemActif;
			}
		}

		// Methods
		public void ChangeActif()
		{
		}

		public int Add(MenuItem p_Item)
		{
			int count = this._olstMenuItems.Count;
			// The row slot is 0 for the first item, otherwise the larger of the count and one past
			// the last item's Indice, so rows left empty by Remove are not reused. With Indice 0,
			// 1 and 2 and the middle item removed, count is 2 and the last Indice is 2, giving
			// slot 3 at y = 60 for 20-pixel rows.
			int intPosition = count > 0 ? Math.Max(count, this._olstMenuItems[count - 1].Indice + 1) : 0;
			this._olstMenuItems.Add(p_Item);
			// The width leaves a 2-pixel margin on each side, using the list's width at the moment
			// of the call.
			p_Item.Bornes = new Rectangle(2, intPosition * this._intHauteurElement, this.Width - 4, this._intHauteurElement);
			p_Item.OnClickItem += new MenuItem.ClickItem(this.ClickElement);
			p_Item.Visible = true;
			p_Item.BackColor = Color.Brown;
			// Indice is the slot after the last item at insertion. Remove does not renumber or shift
			// the remaining items.
			p_Item.Indice = intPosition;
			// Returns the list position the item took, not its row slot.
			return count;
		}

		public object Add(string p_strText, int p_intOrdre)
		{
			return 0;
		}

		public object Remove(MenuItem p_Item)
		{
			try
			{
				// An item not in the list is still unsubscribed, hidden and zeroed, and the call
				// returns true; only an exception yields false.
				p_Item.OnClickItem -= new MenuItem.ClickItem(this.ClickElement);
				p_Item.Visible = false;
				p_Item.Bornes = new Rectangle(0, 0, 0, 0);
				this._olstMenuItems.Remove(p_Item);
			}
			catch
			{
				return false;
			}
			return true;
		}

		public object Remove(int p_Indice)
		{
			try
			{
				// p_Indice is a list position, not the item's Indice; an out-of-range value throws
				// and the call returns false.
				MenuItem menuItem = this._olstMenuItems[p_Indice];
				menuItem.OnClickItem -= new MenuItem.ClickItem(this.ClickElement);
				menuItem.Visible = false;
				menuItem.Bornes = new Rectangle(0, 0, 0, 0);
				this._olstMenuItems.Remove(menuItem);
			}
			catch
			{
				return false;
			}
			return true;
		}

		// Event handlers
		private void MenuListe_MouseClick(object sender, MouseEventArgs e)
		{
			// Hit testing uses the current cursor position converted to client coordinates rather
			// than e.Location.
			Point location = default(Point);
			bool flag = false;
			MenuItem oItemActif = this._oItemActif;
			location.X = Cursor.Position.X;
			location.Y = Cursor.Position.Y;
			location = this.PointToClient(location);
			bool blnRafraichir = false;
			IEnumerator<MenuItem> enumerator = this._olstMenuItems.GetEnumerator();
			while (enumerator.MoveNext())
			{
				MenuItem current = enumerator.Current;
				if (current.Bornes.Contains(location))
				{
					// Only a change of state marks the list for repaint; clicking the already
					// active item leaves _oItemActif as it was.
					if (!current.Actif)
					{
						current.Actif = true;
						blnRafraichir = true;
						this._oItemActif = current;
					}
				}
				else if (current.Actif)
				{
					blnRafraichir = true;
					current.Actif = false;
				}
			}
			if (blnRafraichir)
			{
				this.Refresh();
			}
			// The event is raised whenever an active item exists, even when the click hit no item,
			// and it reports that item's Indice.
			if (this._oItemActif != null)
			{
				// flag is copied into blnCancel, so a handler cancels by setting blnCancel on the
				// arguments object.
				EventMenuListe euvenement = new EventMenuListe(this._oItemActif.Indice, ref flag);
				OnClickElement onClickElementEvent = this.evtClickElement;
				if (onClickElementEvent != null)
				{
					onClickElementEvent(this._oItemActif, euvenement);
				}
				if (euvenement.blnCancel)
				{
					// Cancelling undoes the click. Items are matched by equal bounds: the new item
					// loses its active and hover state, the previous one becomes active again, and
					// _oItemActif reverts to it, or to null if there was none.
					enumerator = this._olstMenuItems.GetEnumerator();
					while (enumerator.MoveNext())
					{
						MenuItem current2 = enumerator.Current;
						if (current2.Bornes == this._oItemActif.Bornes)
						{
							current2.Actif = false;
							current2.Selectionner = false;
						}
						if (oItemActif != null && current2.Bornes == oItemActif.Bornes)
						{
							current2.Actif = true;
						}
					}
					this.Refresh();
					this._oItemActif = oItemActif;
				}
			}
		}

		private void MenuListe_MouseMove(object sender, EventArgs e)
		{
			Point p = default(Point);
			p.X = Cursor.Position.X;
			p.Y = Cursor.Position.Y;
			p = this.PointToClient(p);
			bool flag = false;
			IEnumerator<MenuItem> enumerator = this._olstMenuItems.GetEnumerator();
			while (enumerator.MoveNext())
			{
				MenuItem current = enumerator.Current;
				if (current.Bornes.Contains(p))
				{
					if (!current.Selectionner)
					{
						current.Selectionner = true;
						flag = true;
					}
				}
				else if (current.Selectionner)
				{
					flag = true;
					current.Selectionner = false;
				}
			}
			if (flag)
			{
				this.Refresh();
			}
		}

		/// <summary>
		/// The cursor check keeps the hover state when MouseLeave fires while the pointer is still
		/// inside the client area; the repaint runs either way.
		/// </summary>
		private void MenuListe_MouseLeave(object sender, EventArgs e)
		{
			Point p = default(Point);
			p.X = Cursor.Position.X;
			p.Y = Cursor.Position.Y;
			p = this.PointToClient(p);
			if (!this.ClientRectangle.Contains(p))
			{
				IEnumerator<MenuItem> enumerator = this._olstMenuItems.GetEnumerator();
				while (enumerator.MoveNext())
				{
					enumerator.Current.Selectionner = false;
				}
			}
			this.Refresh();
		}

		private void MenuListe_Paint(object sender, PaintEventArgs e)
		{
			// Each item draws at its Bornes, in this control's coordinates.
			IEnumerator<MenuItem> enumerator = this._olstMenuItems.GetEnumerator();
			while (enumerator.MoveNext())
			{
				enumerator.Current.f_Dessine(e.Graphics);
			}
		}

		private void EnterElement(object sender, EventArgs e)
		{
		}

		private void LeaveElement(object sender, EventArgs e)
		{
		}

		private void ClickElement(object sender, EventArgs e)
		{
		}
	}

	/// <summary>
	/// Arguments for evtClickElement: intIndice is the clicked item's Indice, and blnCancel, when a
	/// handler sets it, reverts the selection.
	/// </summary>
	public class EventMenuListe : EventArgs
	{
		public int intIndice;
		public bool blnCancel;
		public EventMenuListe() { }
		public EventMenuListe(int p_IntIndice, ref bool p_blnCancel)
		{
			this.intIndice = p_IntIndice;
			this.blnCancel = p_blnCancel;
		}
	}
}
