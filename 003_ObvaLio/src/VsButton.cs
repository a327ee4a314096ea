/*
 * Button that carries localisation codes for its caption and tooltip and implements IVSControls.
 * Each code starts as the marker "_#0000", which is also declared as DefaultValue for the
 * designer. The Localisation and ToolTipLocalisation getters return the stored localised string
 * while the code is the marker or empty. Once a real code is set, they return the button's Text.
 */
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;

namespace ObvaLio
{
	public class VsButton : Button, IVSControls
	{
		private IContainer components;

		private string _strCodeLocalisation;
		private string _strCodeToolTipLocalisation;

		private string _strLocalisation;
		private string _strToolTipLocalisation;

		[DebuggerNonUserCode]
		public VsButton(IContainer container) : this()
		{
			// Registers with a designer container when one is given.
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
				if (disposing && this.components != null)
				{
					this.components.Dispose();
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
			this.components = new Container();
		}

		[DebuggerNonUserCode]
		public VsButton() : base()
		{
			this._strCodeLocalisation = "_#0000";
			this._strCodeToolTipLocalisation = "_#0000";
			this._strLocalisation = string.Empty;
			this._strToolTipLocalisation = string.Empty;
			this.InitializeComponent();
		}

		public object Localisation
		{
			get
			{
				// With CodeLocalisation left at "_#0000", this returns _strLocalisation, which
				// starts empty; setting the code to any other non-empty value makes it return
				// Text.
				if (this._strCodeLocalisation == "_#0000" || string.IsNullOrEmpty(this._strCodeLocalisation))
				{
					return this._strLocalisation;
				}
				return this.Text;
			}
		}

		public object ToolTipLocalisation
		{
			get
			{
				if (this._strCodeToolTipLocalisation == "_#0000" || string.IsNullOrEmpty(this._strCodeToolTipLocalisation))
				{
					return this._strToolTipLocalisation;
				}
				return this.Text;
			}
		}

		[DefaultValue("_#0000")]
		public string CodeLocalisation
		{
			get
			{
				return this._strCodeLocalisation;
			}
			set
			{
				this._strCodeLocalisation = value;
			}
		}

		[DefaultValue("_#0000")]
		public string CodeTooltipLocalisation
		{
			get
			{
				return this._strCodeToolTipLocalisation;
			}
			set
			{
				this._strCodeToolTipLocalisation = value;
			}
		}
	}
}
