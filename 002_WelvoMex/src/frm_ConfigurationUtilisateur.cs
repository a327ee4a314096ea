/*
 * Shows a modal dialog with a language drop-down and a verbose-logging check box, both prefilled
 * from the shared claAppConnect state. Every visible text, including the three language entries,
 * comes from Local.GetText under TextKeys.ResourceCategory. ApplyTexts overwrites the texts set in
 * InitializeComponent. OK and Cancel set DialogResult and hide the form, and the caller then reads
 * Langue and Mode_Verbeux.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ObvaLio;
using CalreVo.Controls;
using CalreVo.Data;
using CalreVo.Kernel;
using CalreVo.Tools;

using AppConnect;
using ObvaLio;
using ApplicationBag = ObvaLio.claBag;

namespace WelvoMex {
	/// <summary>
	/// Edits language and verbose logging without saving them. After OK, the caller reads Langue
	/// and Mode_Verbeux.
	/// </summary>
	public class frm_ConfigurationUtilisateur : Form {
		private ApplicationBag bag;
		internal VSLanguageBox LanguageBox;
		private Button ButtonCancel;
		private Button ButtonOk;
		private VSCheckBox VerboseCheckBox;
		/// <summary>
		/// Needs a selected key; a null SelectedKey makes ToString throw.
		/// </summary>
		public string Langue {
			get { return LanguageBox.SelectedKey.ToString(); }
		}
		/// <summary>
		/// Returns the box's current state whatever the dialog result, so after Cancel it still
		/// holds what the user toggled; the caller must check DialogResult first.
		/// </summary>
		public bool Mode_Verbeux {
			get { return this.VerboseCheckBox.Checked; }
		}
		private IContainer components;
		public frm_ConfigurationUtilisateur(ApplicationBag p_Bag) {
			// Controls must exist, and bag must be set, before LoadValues and ApplyTexts, which
			// both read them.
			this.InitializeComponent();
			this.bag = p_Bag;
			this.LoadValues();
			this.ApplyTexts();
		}
		private void LoadValues() {
			// Cleared first so that the three language entries appear once. Each entry shows
			// localized text and carries a fixed key.
			this.LanguageBox.ClearKeys();
			this.LanguageBox.AddKey(this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58169), ResourceStringDecoder.LookupString(58167), Array.Empty<string>()), ResourceStringDecoder.LookupString(58113));
			this.LanguageBox.AddKey(this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58131), ResourceStringDecoder.LookupString(58232), Array.Empty<string>()), ResourceStringDecoder.LookupString(58200));
			this.LanguageBox.AddKey(this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58205), ResourceStringDecoder.LookupString(58532), Array.Empty<string>()), ResourceStringDecoder.LookupString(58559));
			// Selects the current language. Only one of the three keys added above can match.
			this.LanguageBox.SelectedKey = claAppConnect.getLanguage();
			// The initial state comes from the shared instance, not from bag.
			this.VerboseCheckBox.Checked = claAppConnect.Instance().Mode_Verbeux;
		}
		private void ApplyTexts() {
			this.LanguageBox.LabelText = this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58544), ResourceStringDecoder.LookupString(58570), Array.Empty<string>());
			this.ButtonCancel.Text = this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58587), ResourceStringDecoder.LookupString(58576), Array.Empty<string>());
			this.ButtonOk.Text = this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58401), ResourceStringDecoder.LookupString(58431), Array.Empty<string>());
			this.Text = this.bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58416), ResourceStringDecoder.LookupString(58382), Array.Empty<string>());
			// Unlike the other texts, which use the bag passed to the constructor, this label
			// reads through claAppConnect.Instance().Bag.
			this.VerboseCheckBox.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58468), ResourceStringDecoder.LookupString(58482), Array.Empty<string>());
		}
		private void ButtonCancel_Click(object sender, EventArgs e) {
			// Setting DialogResult ends ShowDialog. Hide does not dispose the form, so the caller
			// can still read the chosen values.
			this.DialogResult = DialogResult.Cancel;
			this.Hide();
		}
		private void ButtonOk_Click(object sender, EventArgs e) {
			// Same path as Cancel; only the result differs, and nothing is saved here.
			this.DialogResult = DialogResult.OK;
			this.Hide();
		}
		
		protected override void Dispose(bool disposing) {
			bool disposeComponents = disposing && this.components != null;
			if (disposeComponents) {
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// The DropDownList style stops free typing, so SelectedKey can only be null or one of the
		/// keys added in LoadValues. Both click handlers are wired here and nowhere else.
		/// </summary>
		private void InitializeComponent() {
			ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_ConfigurationUtilisateur));
			this.LanguageBox = new VSLanguageBox();
			this.ButtonCancel = new Button();
			this.ButtonOk = new Button();
			this.VerboseCheckBox = new VSCheckBox();
			this.SuspendLayout();
			this.LanguageBox.BoxWidth = 200;
			this.LanguageBox.DropDownHeight = 106;
			this.LanguageBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.LanguageBox.DropDownWidth = 200;
			this.LanguageBox.ImageList = null;
			this.LanguageBox.Item0ForeColor = Color.Blue;
			this.LanguageBox.ItemImageMethodSelection = default(eItemImageMethodSelection);
			this.LanguageBox.LabelFont = new Font(ResourceStringDecoder.LookupString(58451), 8.25f);
			this.LanguageBox.LabelText = ResourceStringDecoder.LookupString(58753);
			this.LanguageBox.Location = new Point(12, 12);
			this.LanguageBox.Name = ResourceStringDecoder.LookupString(58758);
			this.LanguageBox.SelectedKey = null;
			this.LanguageBox.Size = new Size(450, 21);
			this.LanguageBox.TabIndex = 8;
			this.ButtonCancel.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.ButtonCancel.Location = new Point(387, 88);
			this.ButtonCancel.Name = ResourceStringDecoder.LookupString(58856);
			this.ButtonCancel.Size = new Size(75, 23);
			this.ButtonCancel.TabIndex = 9;
			this.ButtonCancel.Text = ResourceStringDecoder.LookupString(58627);
			this.ButtonCancel.UseVisualStyleBackColor = true;
			this.ButtonCancel.Click += this.ButtonCancel_Click;
			this.ButtonOk.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.ButtonOk.Location = new Point(306, 88);
			this.ButtonOk.Name = ResourceStringDecoder.LookupString(59197);
			this.ButtonOk.Size = new Size(75, 23);
			this.ButtonOk.TabIndex = 10;
			this.ButtonOk.Text = ResourceStringDecoder.LookupString(59186);
			this.ButtonOk.UseVisualStyleBackColor = true;
			this.ButtonOk.Click += this.ButtonOk_Click;
			this.VerboseCheckBox.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.VerboseCheckBox.Check_FlatStyle = FlatStyle.System;
			this.VerboseCheckBox.Check_Position = ContentAlignment.MiddleLeft;
			this.VerboseCheckBox.ImageList = null;
			this.VerboseCheckBox.LabelAutoSize = false;
			this.VerboseCheckBox.LabelText = ResourceStringDecoder.LookupString(59191);
			this.VerboseCheckBox.Location = new Point(262, 46);
			this.VerboseCheckBox.Name = ResourceStringDecoder.LookupString(59167);
			this.VerboseCheckBox.Size = new Size(200, 21);
			this.VerboseCheckBox.TabIndex = 14;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(474, 123);
			base.Controls.Add(this.VerboseCheckBox);
			base.Controls.Add(this.ButtonOk);
			base.Controls.Add(this.ButtonCancel);
			base.Controls.Add(this.LanguageBox);
			base.FormBorderStyle = FormBorderStyle.FixedSingle;
			base.Icon = (Icon)resources.GetObject(ResourceStringDecoder.LookupString(59247));
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = ResourceStringDecoder.LookupString(59256);
			this.Text = ResourceStringDecoder.LookupString(59256);
			base.ResumeLayout(false);
		}

	}
}
