/*
 * Builds a fixed-size dialog that either exports environments to technical support or restores a
 * support file into a folder the user chooses. The constructor builds the controls, takes the
 * claAppConnect singleton and sets every caption through Bag.Local.GetText, with both string
 * arguments drawn from ResourceStringDecoder.LookupString. Each button handler creates its own
 * claSupport and brackets the work with SuspendLayout and the wait cursor. It finishes by handing
 * a folder path to Process.Start.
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

namespace WelvoMex {
	public class frm_Support : Form {
		private claAppConnect appConnect;
		private Button ExportButton;
		private Button RestoreButton;
		private Button CloseButton;
		private Label InfoLabel;
		private IContainer components;
		public frm_Support() {
			InitializeComponent();
			// Must come before ApplyTexts, which reads Bag through this field.
			this.appConnect = claAppConnect.Instance();
			this.ApplyTexts();
		}
		private void ApplyTexts() {
			// Each caption call passes TextKeys.ResourceCategory, two strings looked up by number
			// and an empty argument array.
			this.InfoLabel.Text = this.appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(63871), ResourceStringDecoder.LookupString(63862), Array.Empty<string>());
			this.ExportButton.Text = this.appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64184), ResourceStringDecoder.LookupString(64177), Array.Empty<string>());
			this.RestoreButton.Text = this.appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64146), ResourceStringDecoder.LookupString(64235), Array.Empty<string>());
			this.CloseButton.Text = this.appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64200), ResourceStringDecoder.LookupString(64193), Array.Empty<string>());
			this.Text = this.appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(64223), ResourceStringDecoder.LookupString(65204), Array.Empty<string>());
		}
		private void ExportButton_Click(object sender, EventArgs e) {
			this.SuspendLayout();
			this.Cursor = Cursors.WaitCursor;
			AppConnect.Support.claSupport support = new AppConnect.Support.claSupport(this.appConnect);
			// Set before Exporte so the progression object holds this form for the whole export.
			this.appConnect.Bag.Progression.Formulaire_Principal = this;
			support.Exporte(true, true);
			// Dossier_Sauvegarde is read only after Exporte has returned, and the path is passed
			// to Process.Start.
			System.Diagnostics.Process.Start(support.Dossier_Sauvegarde);
			this.ResumeLayout(true);
			this.Cursor = Cursors.Default;
		}
		private void RestoreButton_Click(object sender, EventArgs e) {
			OpenFileDialog fileDialog = new OpenFileDialog();
			AppConnect.Support.claSupport support = new AppConnect.Support.claSupport(this.appConnect);
			// The support file is picked starting from the user's desktop.
			fileDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
			if (fileDialog.ShowDialog(this) == DialogResult.OK) {
				this.SuspendLayout();
				this.Cursor = Cursors.WaitCursor;
				// A second dialog asks for the destination folder. It starts at the application's
				// Repertoire_Stockage and lets the user create a new folder.
				FolderBrowserDialog folderDialog = new FolderBrowserDialog();
				folderDialog.Description = this.appConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(65258), ResourceStringDecoder.LookupString(65251), Array.Empty<string>());
				folderDialog.ShowNewFolderButton = true;
				folderDialog.SelectedPath = this.appConnect.Repertoire_Stockage;
				// Only Cancel aborts; any other result goes on with whatever SelectedPath holds.
				bool cancelled = folderDialog.ShowDialog() == DialogResult.Cancel;
				if (cancelled) {
					// The early return must undo the layout suspension and the cursor itself,
					// because it skips the reset at the end of the method.
					this.ResumeLayout(true);
					this.Cursor = Cursors.Default;
					return;
				}
				// Restaure gets both the chosen file and the destination, and the folder opened
				// afterwards is that destination, not Dossier_Sauvegarde.
				support.Restaure(fileDialog.FileName, folderDialog.SelectedPath);
				System.Diagnostics.Process.Start(folderDialog.SelectedPath);
			}
			// Runs after a completed restore and also after the file dialog was cancelled.
			this.ResumeLayout(true);
			this.Cursor = Cursors.Default;
		}
		protected override void Dispose(bool disposing) {
			bool disposeComponents = disposing && this.components != null;
			if (disposeComponents) {
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Control names, captions, the icon resource key and the form name all come from
		/// ResourceStringDecoder; only the close button starts hidden.
		/// </summary>
		private void InitializeComponent() {
			ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_Support));
			this.ExportButton = new Button();
			this.RestoreButton = new Button();
			this.CloseButton = new Button();
			this.InfoLabel = new Label();
			this.SuspendLayout();
			this.ExportButton.Location = new Point(142, 38);
			this.ExportButton.Name = ResourceStringDecoder.LookupString(65057);
			this.ExportButton.Size = new Size(241, 23);
			this.ExportButton.TabIndex = 24;
			this.ExportButton.Text = ResourceStringDecoder.LookupString(65078);
			this.ExportButton.UseVisualStyleBackColor = true;
			this.ExportButton.Click += this.ExportButton_Click;
			this.RestoreButton.Location = new Point(142, 67);
			this.RestoreButton.Name = ResourceStringDecoder.LookupString(65038);
			this.RestoreButton.Size = new Size(241, 23);
			this.RestoreButton.TabIndex = 23;
			this.RestoreButton.Text = ResourceStringDecoder.LookupString(61884);
			this.RestoreButton.UseVisualStyleBackColor = true;
			this.RestoreButton.Click += this.RestoreButton_Click;
			this.CloseButton.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.CloseButton.Location = new Point(423, 103);
			this.CloseButton.Name = ResourceStringDecoder.LookupString(61876);
			this.CloseButton.Size = new Size(87, 23);
			this.CloseButton.TabIndex = 25;
			this.CloseButton.Text = ResourceStringDecoder.LookupString(61824);
			this.CloseButton.UseVisualStyleBackColor = true;
			this.CloseButton.Visible = false;
			this.InfoLabel.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.InfoLabel.Location = new Point(12, 9);
			this.InfoLabel.Name = ResourceStringDecoder.LookupString(61849);
			this.InfoLabel.Size = new Size(498, 13);
			this.InfoLabel.TabIndex = 26;
			this.InfoLabel.Text = ResourceStringDecoder.LookupString(61843);
			this.InfoLabel.TextAlign = ContentAlignment.MiddleCenter;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(522, 138);
			base.Controls.Add(this.InfoLabel);
			base.Controls.Add(this.CloseButton);
			base.Controls.Add(this.ExportButton);
			base.Controls.Add(this.RestoreButton);
			base.FormBorderStyle = FormBorderStyle.FixedDialog;
			base.Icon = (Icon)resources.GetObject(ResourceStringDecoder.LookupString(61891));
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = ResourceStringDecoder.LookupString(61916);
			this.Text = ResourceStringDecoder.LookupString(61736);
			base.ResumeLayout(false);
		}
	}
}
