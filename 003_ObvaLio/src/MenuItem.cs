/*
 * Draws one glossy, rounded menu entry and tracks its hover and active states. MenuListe sets each
 * item's bounds through Bornes and flips Selectionner and Actif from its own mouse handlers. It
 * then calls the public f_Dessine from its Paint handler with its own Graphics, so the bounds are
 * coordinates in the list's client area. f_Dessine picks one of three palettes from the two flags,
 * then draws the background, the label and the optional image in that order. The item's own mouse
 * and Paint handlers update the same flags and draw through the same method.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace ObvaLio
{
	public class MenuItem : Control
	{
		// Fields
		private MenuListe _oMenu;

		/// <summary>
		/// Active (clicked) state; it selects the pressed palette only when the item is not also
		/// hovered.
		/// </summary>
		private bool _blnActif;
		/// <summary>
		/// Hover state; it takes precedence over _blnActif when f_Dessine chooses colours.
		/// </summary>
		private bool _blnSelectionner;
		private bool _blnDoitRedessiner;
		/// <summary>
		/// True exactly when _imgBouton is non-null, as kept by the Image setter; it reserves a
		/// 24-pixel gutter for the picture.
		/// </summary>
		private bool _blnImage;
		/// <summary>
		/// Rectangle that painting and MenuListe's hit testing read; the Bornes setter also applies
		/// it to the control's own bounds.
		/// </summary>
		private Rectangle _rctBornes;
		private Image _imgBouton;
		private System.Windows.Forms.TextFormatFlags _TextFormatStyle;
		private System.Drawing.Font _fntCourante;
		private string _strLibelle;
		private int _intIndice;

		/// <summary>
		/// Palette written by the public f_Dessine and read by its private overload; it is
		/// rewritten on every paint, so it carries no state between paints.
		/// </summary>
		private Color _clrBords;
		private Color _clrBordsIn;
		private Color _clrBordsOut;
		private Color _clrCentre;
		private Color _clrGlossNord;
		private Color _clrGlossSud;

		// Events
		public event ClickItem OnClickItem;

		// Delegates
		public delegate void ClickItem(object sender, EventArgs e);

		// Methods
		[DebuggerNonUserCode]
		public MenuItem(MenuListe p_Menu) : this()
		{
			// Owner list whose ChangeActif is called when this item receives a mouse click.
			this._oMenu = p_Menu;
			IContainer container = this.Container;
			if (container != null)
			{
				container.Add(this);
			}
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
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
			this.ResumeLayout(false);
		}

		private void MenuItem_MouseClick(object sender, MouseEventArgs e)
		{
			// An item built without an owner still becomes active on click.
			if (this._oMenu != null)
			{
				this._oMenu.ChangeActif();
			}
			this._blnActif = true;
		}

		private void MenuItem_MouseEnter(object sender, EventArgs e)
		{
			this._blnSelectionner = true;
		}

		private void MenuItem_MouseHover(object sender, EventArgs e)
		{
			this._blnSelectionner = true;
		}

		private void MenuItem_MouseLeave(object sender, EventArgs e)
		{
			this._blnSelectionner = false;
		}

		/// <summary>
		/// Starts with an empty label, a copy of the caption system font and vertically centred
		/// text, then wires the mouse, paint, click and focus events to the handlers below.
		/// </summary>
		public MenuItem()
		{
			this.InitializeComponent();
			this._strLibelle = string.Empty;
			this._blnImage = false;
			this._fntCourante = new Font(SystemFonts.CaptionFont.FontFamily, SystemFonts.CaptionFont.SizeInPoints);
			this._TextFormatStyle = TextFormatFlags.VerticalCenter;
			this.MouseClick += new MouseEventHandler(this.MenuItem_MouseClick);
			this.MouseEnter += new System.EventHandler(this.MenuItem_MouseEnter);
			this.MouseHover += new System.EventHandler(this.MenuItem_MouseHover);
			this.MouseLeave += new System.EventHandler(this.MenuItem_MouseLeave);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.MenuItem_Paint);
			this.Click += new System.EventHandler(this.MenuItem_Click);
			this.Enter += new System.EventHandler(this.MenuItem_Enter);
			this.Leave += new System.EventHandler(this.MenuItem_Leave);
		}

		public MenuItem(string p_strLibelle) : this()
		{
			this._strLibelle = p_strLibelle;
		}

		~MenuItem()
		{
			// Releases the font copy this item owns; the Police setter follows the same ownership
			// rule.
			if (this._fntCourante != null)
			{
				this._fntCourante.Dispose();
			}
		}

		// Properties
		public Rectangle Bornes
		{
			get
			{
				return this._rctBornes;
			}
			set
			{
				this._rctBornes = value;
				// SetBounds moves the control itself, while the stored rectangle is what f_Dessine
				// and MenuListe use.
				this.SetBounds(value.X, value.Y, value.Width, value.Height);
			}
		}

		public bool Actif
		{
			get
			{
				return this._blnActif;
			}
			set
			{
				// Only a real change sets the redraw flag; the setter does not repaint, so callers
				// such as MenuListe call Refresh after updating several items.
				if (this._blnActif != value)
				{
					this._blnActif = value;
					this._blnDoitRedessiner = true;
				}
			}
		}

		public bool Selectionner
		{
			get
			{
				return this._blnSelectionner;
			}
			set
			{
				if (this._blnSelectionner != value)
				{
					this._blnSelectionner = value;
					this._blnDoitRedessiner = true;
				}
			}
		}

		public Image Image
		{
			get
			{
				return this._imgBouton;
			}
			set
			{
				this._imgBouton = value;
				// A null image turns off both the text gutter and the image drawing.
				this._blnImage = value != null;
			}
		}

		public Font Police
		{
			get
			{
				return this._fntCourante;
			}
			set
			{
				if (this._fntCourante != null)
				{
					this._fntCourante.Dispose();
				}
				// Only the family and size are copied, so the style of the given font is not kept;
				// the returned font stays owned and disposed by this item.
				this._fntCourante = new Font(value.FontFamily, value.Size);
			}
		}

		public TextFormatFlags TexteFormatStyle
		{
			get
			{
				return this._TextFormatStyle;
			}
			set
			{
				this._TextFormatStyle = value;
			}
		}

		public int Indice
		{
			get
			{
				return this._intIndice;
			}
			set
			{
				this._intIndice = value;
			}
		}

		public string Text
		{
			get
			{
				return this._strLibelle;
			}
			set
			{
				this._strLibelle = value;
				// The label lives in _strLibelle and is drawn by f_Dessine_Text, not through
				// Control's own text; Refresh repaints at once.
				this.Refresh();
			}
		}

		// Event handlers
		private void MenuItem_Paint(object sender, PaintEventArgs e)
		{
			this.f_Dessine(e.Graphics);
		}

		/// <summary>
		/// Selection is tested first, so a hovered item shows the selected palette even when it is
		/// also active; the selected palette reuses the pressed centre colour.
		/// </summary>
		public void f_Dessine(System.Drawing.Graphics p_Graph)
		{
			claColorTable claColorTable = new claColorTable();
			if (this._blnSelectionner)
			{
				this._clrBords = claColorTable.ButtonSelectedBgOut;
				this._clrBordsIn = claColorTable.ButtonSelectedBorderIn;
				this._clrBordsOut = claColorTable.ButtonSelectedBorderOut;
				this._clrCentre = claColorTable.ButtonPressedBgCenter;
				this._clrGlossNord = claColorTable.ButtonSelectedGlossyNorth;
				this._clrGlossSud = claColorTable.ButtonSelectedGlossySouth;
			}
			else if (this._blnActif)
			{
				this._clrBords = claColorTable.ButtonPressedBgOut;
				this._clrBordsIn = claColorTable.ButtonPressedBorderIn;
				this._clrBordsOut = claColorTable.ButtonPressedBorderOut;
				this._clrCentre = claColorTable.ButtonPressedBgCenter;
				this._clrGlossNord = claColorTable.ButtonPressedGlossyNorth;
				this._clrGlossSud = claColorTable.ButtonPressedGlossySouth;
			}
			else
			{
				this._clrBords = claColorTable.ButtonBgOut;
				this._clrBordsIn = claColorTable.ButtonBorderIn;
				this._clrBordsOut = claColorTable.ButtonBorderOut;
				this._clrCentre = claColorTable.ButtonBgCenter;
				this._clrGlossNord = claColorTable.ButtonGlossyNorth;
				this._clrGlossSud = claColorTable.ButtonGlossySouth;
			}
			// Background first, then text, then image, so later layers paint over earlier ones.
			this.f_Dessine(p_Graph, this._rctBornes, ObvaLio.claDessin.Corners.All);
			this.f_Dessine_Text(p_Graph);
			this.f_Dessine_Image(p_Graph);
		}

		private void f_Dessine(Graphics p_Graph, Rectangle p_Rect, ObvaLio.claDessin.Corners p_Corners)
		{
			claColorTable claColorTable = new claColorTable();
			// Zero-sized bounds, as set by MenuListe.Remove, skip the background; the caller still
			// goes on to draw text and image.
			if (this._rctBornes.Height <= 0 | this._rctBornes.Width <= 0)
			{
				return;
			}
			// r is the outer outline, one pixel in from the right and bottom so the pen stays
			// inside; r2 is the inner outline, inset one more pixel; r3 is the top gloss band at
			// 36% of the height. For a height of 20, Convert.ToInt32(7.2) gives 7, so the band
			// runs from Top+1 to Top+7.
			Rectangle r = Rectangle.FromLTRB(p_Rect.Left, p_Rect.Top, p_Rect.Right - 1, p_Rect.Bottom - 1);
			Rectangle r2 = Rectangle.FromLTRB(p_Rect.Left + 1, p_Rect.Top + 1, p_Rect.Right - 2, p_Rect.Bottom - 2);
			Rectangle r3 = Rectangle.FromLTRB(p_Rect.Left + 1, p_Rect.Top + 1, p_Rect.Right - 2, p_Rect.Top + Convert.ToInt32((double)p_Rect.Height * 0.36));
			GraphicsPath graphicsPath = ObvaLio.claDessin.RoundRectangle(r, 3, p_Corners);
			SolidBrush solidBrush = new SolidBrush(this._clrBords);
			p_Graph.FillPath(solidBrush, graphicsPath);
			GraphicsPath graphicsPath2 = new GraphicsPath();
			// An ellipse twice the item's height, centred horizontally on the bottom edge, gives a
			// radial glow from _clrCentre at the bottom fading to _clrBords.
			graphicsPath2.AddEllipse(new Rectangle(p_Rect.Left, p_Rect.Top, p_Rect.Width, p_Rect.Height * 2));
			graphicsPath2.CloseFigure();
			PathGradientBrush pathGradientBrush = new PathGradientBrush(graphicsPath2);
			pathGradientBrush.WrapMode = WrapMode.Clamp;
			pathGradientBrush.CenterPoint = new PointF(Convert.ToSingle((double)p_Rect.Left + (double)p_Rect.Width / 2.0), Convert.ToSingle(p_Rect.Bottom));
			pathGradientBrush.CenterColor = this._clrCentre;
			pathGradientBrush.SurroundColors = new Color[] { this._clrBords };
			Blend blend = new Blend(3);
			blend.Factors = new float[] { 0f, 0.8f, 0f };
			blend.Positions = new float[] { 0f, 0.3f, 1f };
			// The glow is clipped to the bounding box of the rounded shape intersected with the
			// current clip. The saved clip is restored right after, so the borders and gloss are
			// drawn unclipped.
			Region clip = p_Graph.Clip;
			Region region = new Region(graphicsPath);
			region.Intersect(clip);
			p_Graph.SetClip(region.GetBounds(p_Graph));
			p_Graph.FillPath(pathGradientBrush, graphicsPath2);
			p_Graph.Clip = clip;
			Pen pen = new Pen(this._clrBordsOut);
			p_Graph.DrawPath(pen, graphicsPath);
			graphicsPath2.Dispose();
			graphicsPath2 = null;
			graphicsPath2 = ObvaLio.claDessin.RoundRectangle(r2, 3, p_Corners);
			pen.Dispose();
			pen = new Pen(this._clrBordsIn);
			p_Graph.DrawPath(pen, graphicsPath2);
			pen.Dispose();
			pen = null;
			graphicsPath2.Dispose();
			graphicsPath2 = null;
			clip = null;
			graphicsPath2 = ObvaLio.claDessin.RoundRectangle(r3, 3, p_Corners);
			// An angle of 90 runs the gradient top to bottom, from the north gloss colour to the
			// south one.
			LinearGradientBrush linearGradientBrush = new LinearGradientBrush(r3, this._clrGlossNord, this._clrGlossSud, 90f);
			linearGradientBrush.WrapMode = WrapMode.TileFlipXY;
			p_Graph.FillPath(linearGradientBrush, graphicsPath2);
			solidBrush.Dispose();
			graphicsPath.Dispose();
			linearGradientBrush.Dispose();
			linearGradientBrush = null;
			graphicsPath2.Dispose();
			graphicsPath2 = null;
			region.Dispose();
			region = null;
			pathGradientBrush.Dispose();
			pathGradientBrush = null;
		}

		/// <summary>
		/// Forwards the control's Click to OnClickItem subscribers with the original sender and
		/// arguments; MenuListe subscribes its ClickElement here.
		/// </summary>
		private void MenuItem_Click(object sender, EventArgs e)
		{
			ClickItem onClickItemEvent = this.OnClickItem;
			if (onClickItemEvent != null)
			{
				onClickItemEvent(sender, e);
			}
		}

		private void MenuItem_Enter(object sender, EventArgs e)
		{
		}

		private void MenuItem_Leave(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// With an image, the text rectangle moves 24 pixels right to clear the picture gutter; its
		/// width is unchanged.
		/// </summary>
		private void f_Dessine_Text(Graphics p_Graph)
		{
			Rectangle rectangle;
			if (this._blnImage)
			{
				rectangle = this._rctBornes;
				rectangle.X += 24;
			}
			else
			{
				rectangle = this._rctBornes;
			}
			// A fresh font copy is made and disposed for each draw, leaving _fntCourante
			// untouched.
			Font font = new Font(this._fntCourante.FontFamily, this._fntCourante.Size);
			TextRenderer.DrawText(p_Graph, this._strLibelle, font, rectangle, Color.Black, this._TextFormatStyle);
			font.Dispose();
			font = null;
		}

		private void f_Dessine_Image(Graphics p_Graph)
		{
			if (this._blnImage)
			{
				// Centres the image in the 24-pixel gutter and vertically in the bounds. With X =
				// 2, Y = 40, height 20 and a 16×16 image, it lands at (2 + 4, 40 + 2) = (6, 42);
				// Math.Round rounds half values to even.
				p_Graph.DrawImage(this._imgBouton, new Point((int)Math.Round((double)this._rctBornes.X + Conversions.ToDouble(24 - this._imgBouton.Size.Width) / 2.0), (int)Math.Round((double)this._rctBornes.Y + Conversions.ToDouble(this._rctBornes.Height - this._imgBouton.Size.Height) / 2.0)));
			}
		}
	}
}
