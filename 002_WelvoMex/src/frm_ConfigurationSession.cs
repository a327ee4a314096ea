/*
 * Dialog that sets up the session-history database on the claAppConnect singleton, extending the
 * same create/modify/delete flow with the automatic purge settings. The constructor applies
 * localized texts and then calls UpdateButtons, which chooses between create and modify/delete
 * from Serveur_SQL. SelectServer opens frm_SelectionServeur. When the server changes, it logs and
 * stores the new server. When the server stays the same, it stores the purge flag and day count
 * and records in purgeChanged whether an active purge was changed. The caller reads that flag
 * through Changement_Epuration after the dialog closes. Deleting the database asks for
 * confirmation, then clears the server and reloads session management on success.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using AppConnect;
using ObvaLio;
using CalreVo.Controls;
using CalreVo.Data;
using CalreVo.Kernel;
using CalreVo.Tools;


namespace WelvoMex {
	public class frm_ConfigurationSession : Form {
		/// <summary>
		/// Starts false in the constructor and becomes true only in SelectServer. Nothing in this
		/// form resets it, so one qualifying change keeps it true for the life of the instance.
		/// </summary>
		private bool purgeChanged;
		private Label InfoLabel;
		private Button CloseButton;
		private Button ConfigureButton;
		private Button DeleteDatabaseButton;
		private Button ModifyButton;
		public bool Changement_Epuration {
			get { return this.purgeChanged; }
		}
		private IContainer components;
		/// <summary>
		/// InitializeComponent must run first, because ApplyTexts and UpdateButtons both use the
		/// controls it creates.
		/// </summary>
		public frm_ConfigurationSession() {
			this.purgeChanged = false;
			this.InitializeComponent();
			this.ApplyTexts();
			this.UpdateButtons();
		}
		/// <summary>
		/// A null, empty or whitespace Serveur_SQL shows only ConfigureButton. Any other value
		/// shows ModifyButton and DeleteDatabaseButton. ConfigureButton and ModifyButton share one
		/// position, so exactly one of them is visible.
		/// </summary>
		private void UpdateButtons() {
			claAppConnect appConnect = claAppConnect.Instance();
			bool noServer = string.IsNullOrWhiteSpace(appConnect.Serveur_SQL);
			if (noServer) {
				this.ModifyButton.Visible = false;
				this.ConfigureButton.Visible = true;
				this.DeleteDatabaseButton.Visible = false;
			} else {
				this.ModifyButton.Visible = true;
				this.ConfigureButton.Visible = false;
				this.DeleteDatabaseButton.Visible = true;
			}
		}
		/// <summary>
		/// Each GetText call receives the resource category, a key and a fallback text, plus an
		/// empty argument array because none of these texts has a placeholder.
		/// </summary>
		private void ApplyTexts() {
			this.ModifyButton.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61728), ResourceStringDecoder.LookupString(61758), Array.Empty<string>());
			this.ConfigureButton.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61719), ResourceStringDecoder.LookupString(61797), Array.Empty<string>());
			this.DeleteDatabaseButton.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61765), ResourceStringDecoder.LookupString(62092), Array.Empty<string>());
			this.InfoLabel.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(62177), ResourceStringDecoder.LookupString(62182), Array.Empty<string>());
			this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(62339), ResourceStringDecoder.LookupString(62360), Array.Empty<string>());
			this.CloseButton.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(62438), ResourceStringDecoder.LookupString(62463), Array.Empty<string>());
		}
		private void ModifyButton_Click(object sender, EventArgs e) {
			this.SelectServer();
			this.UpdateButtons();
		}
		/// <summary>
		/// Returns false only when the selection dialog is cancelled, and true for every confirmed
		/// choice. A changed server and changed purge settings are handled in separate branches.
		/// When the server changes, the selected purge values are not written in this call.
		/// </summary>
		private bool SelectServer() {
			frm_SelectionServeur selection = new frm_SelectionServeur();
			selection.Formulaire_Configurer(claAppConnect.Instance());
			selection.StartPosition = FormStartPosition.CenterScreen;
			bool cancelled = selection.ShowDialog(this) == DialogResult.Cancel;
			bool result;
			if (cancelled) {
				result = false;
			} else {
				// This is an ordinal string comparison, so a difference only in letter case counts
				// as a different server.
				bool serverChanged = claAppConnect.Instance().Serveur_SQL != selection.ServeurSQL;
				if (serverChanged) {
					Application.UseWaitCursor = true;
					this.Cursor = Cursors.WaitCursor;
					bool noServer = string.IsNullOrWhiteSpace(claAppConnect.Instance().Serveur_SQL);
					if (noServer) {
						claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(62452), ResourceStringDecoder.LookupString(62413), new string[]
						{
							selection.ServeurSQL
						}), false);
					} else {
						claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(62212), ResourceStringDecoder.LookupString(62237), new string[]
						{
							selection.ServeurSQL
						}), false);
					}
					claAppConnect.Instance().Serveur_SQL = selection.ServeurSQL;
					this.Cursor = Cursors.Default;
					Application.UseWaitCursor = false;
				} else {
					// Counts as a change only if the new selection has auto-purge enabled and
					// either the enabled state or the day count differs. For example, stored
					// true/30 with selected true/60 logs and sets the flag. Stored false/30 with
					// selected true/30 also logs. Selected false/30 never logs, whatever was
					// stored.
					bool purgeSettingsChanged = selection.Epuration_Auto_Active && (claAppConnect.Instance().Epuration_Auto_Active != selection.Epuration_Auto_Active || claAppConnect.Instance().NbJourSessions != selection.Nombre_Jours_Session);
					if (purgeSettingsChanged) {
						claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(63451), ResourceStringDecoder.LookupString(63440), new string[]
						{
							selection.ServeurSQL
						}), false);
						this.purgeChanged = true;
					}
					// Both purge values are written whether or not a change was detected, so
					// turning the purge off is still saved.
					claAppConnect.Instance().Epuration_Auto_Active = selection.Epuration_Auto_Active;
					claAppConnect.Instance().NbJourSessions = selection.Nombre_Jours_Session;
				}
				result = true;
			}
			return result;
		}
		private void ConfigureButton_Click(object sender, EventArgs e) {
			this.SelectServer();
			this.UpdateButtons();
		}
		/// <summary>
		/// Declining leaves everything untouched and skips UpdateButtons. Otherwise the buttons are
		/// refreshed after both success and failure. Hand and Asterisk are the same enum values as
		/// Error and Information.
		/// </summary>
		private void DeleteDatabaseButton_Click(object sender, EventArgs e) {
			bool declined = MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60133), ResourceStringDecoder.LookupString(60097), Array.Empty<string>()), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59912), ResourceStringDecoder.LookupString(59905), Array.Empty<string>()), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No;
			if (declined) {
			} else {
				bool deleteFailed = !claAppConnect.Instance().Session_Management.Supprimer_Base();
				if (deleteFailed) {
					MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(59932), ResourceStringDecoder.LookupString(59925), Array.Empty<string>()), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60299), ResourceStringDecoder.LookupString(60288), Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Hand);
					claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60314), ResourceStringDecoder.LookupString(60307), Array.Empty<string>()), false);
				} else {
					// The server is cleared only after Supprimer_Base reports success. A failed
					// deletion keeps the current configuration.
					claAppConnect.Instance().Serveur_SQL = string.Empty;
					claAppConnect.Instance().Recharge_Session_Management();
					MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60217), ResourceStringDecoder.LookupString(60222), Array.Empty<string>()), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(60584), ResourceStringDecoder.LookupString(60577), Array.Empty<string>()), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(61407), ResourceStringDecoder.LookupString(58061), Array.Empty<string>()), false);
				}
				this.UpdateButtons();
			}
		}
		private void CloseButton_Click(object sender, EventArgs e) {
			this.Close();
		}
		protected override void Dispose(bool disposing) {
			bool disposeComponents = disposing && this.components != null;
			if (disposeComponents) {
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Designer layout. The names and placeholder texts come from LookupString, and ApplyTexts
		/// later replaces the visible texts. ConfigureButton and ModifyButton overlap at (151, 98).
		/// </summary>
		private void InitializeComponent() {
			ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_ConfigurationSession));
			this.InfoLabel = new Label();
			this.CloseButton = new Button();
			this.ConfigureButton = new Button();
			this.DeleteDatabaseButton = new Button();
			this.ModifyButton = new Button();
			this.SuspendLayout();
			this.InfoLabel.Location = new Point(14, 11);
			this.InfoLabel.Name = ResourceStringDecoder.LookupString(57869);
			this.InfoLabel.Size = new Size(530, 63);
			this.InfoLabel.TabIndex = 0;
			this.InfoLabel.Text = ResourceStringDecoder.LookupString(57969);
			this.CloseButton.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.CloseButton.Location = new Point(469, 184);
			this.CloseButton.Name = ResourceStringDecoder.LookupString(57944);
			this.CloseButton.Size = new Size(75, 23);
			this.CloseButton.TabIndex = 1;
			this.CloseButton.Text = ResourceStringDecoder.LookupString(57940);
			this.CloseButton.UseVisualStyleBackColor = true;
			this.CloseButton.Click += this.CloseButton_Click;
			this.ConfigureButton.Location = new Point(151, 98);
			this.ConfigureButton.Name = ResourceStringDecoder.LookupString(58294);
			this.ConfigureButton.Size = new Size(255, 23);
			this.ConfigureButton.TabIndex = 2;
			this.ConfigureButton.Text = ResourceStringDecoder.LookupString(58265);
			this.ConfigureButton.UseVisualStyleBackColor = true;
			this.ConfigureButton.Click += this.ConfigureButton_Click;
			this.DeleteDatabaseButton.Location = new Point(152, 139);
			this.DeleteDatabaseButton.Name = ResourceStringDecoder.LookupString(58269);
			this.DeleteDatabaseButton.Size = new Size(255, 23);
			this.DeleteDatabaseButton.TabIndex = 3;
			this.DeleteDatabaseButton.Text = ResourceStringDecoder.LookupString(58351);
			this.DeleteDatabaseButton.UseVisualStyleBackColor = true;
			this.DeleteDatabaseButton.Click += this.DeleteDatabaseButton_Click;
			this.ModifyButton.Location = new Point(151, 98);
			this.ModifyButton.Name = ResourceStringDecoder.LookupString(58361);
			this.ModifyButton.Size = new Size(255, 23);
			this.ModifyButton.TabIndex = 4;
			this.ModifyButton.Text = ResourceStringDecoder.LookupString(58265);
			this.ModifyButton.UseVisualStyleBackColor = true;
			this.ModifyButton.Click += this.ModifyButton_Click;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(556, 219);
			base.Controls.Add(this.ModifyButton);
			base.Controls.Add(this.DeleteDatabaseButton);
			base.Controls.Add(this.ConfigureButton);
			base.Controls.Add(this.CloseButton);
			base.Controls.Add(this.InfoLabel);
			base.FormBorderStyle = FormBorderStyle.FixedDialog;
			base.Icon = (Icon)resources.GetObject(ResourceStringDecoder.LookupString(58312));
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = ResourceStringDecoder.LookupString(58309);
			base.StartPosition = FormStartPosition.CenterParent;
			this.Text = ResourceStringDecoder.LookupString(58309);
			base.ResumeLayout(false);
		}
	}
}
