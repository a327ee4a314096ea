/*
 * Startup splash window: a borderless white form, kept off the taskbar, holding a logo panel and
 * three labels. When it loads, the version and build labels are filled from the executing
 * assembly's version.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Reflection;
using ObvaLio;
using CalreVo.Controls;
using CalreVo.Data;
using CalreVo.Kernel;
using CalreVo.Tools;

using ObvaLio;

namespace WelvoMex {
	public class frm_Demarrage : Form {
		/// <summary>
		/// These controls are internal, so other code in the same assembly can reach them, for
		/// example to update StatusLabel.
		/// </summary>
		internal Panel LogoPanel;
		internal Label BuildLabel;
		internal Label VersionLabel;
		internal Label StatusLabel;
		private Label TitleLabel;
		private IContainer components;
		public frm_Demarrage() {
			InitializeComponent();
		}
		private void frm_Demarrage_Load(object sender, EventArgs e) {
			// Shows Major.Minor.MajorRevision, and the build goes in its own label. MajorRevision
			// is the high 16 bits of Revision, so version 4.2.7.65541 displays as "4.2.1".
			VersionLabel.Text = new Version(Assembly.GetExecutingAssembly().GetName().Version.Major, Assembly.GetExecutingAssembly().GetName().Version.Minor, Assembly.GetExecutingAssembly().GetName().Version.MajorRevision).ToString();
			BuildLabel.Text = Assembly.GetExecutingAssembly().GetName().Version.Build.ToString();
		}
		/// <summary>
		/// The designer container is disposed only on Dispose(true), before Form releases its own
		/// resources.
		/// </summary>
		protected override void Dispose(bool disposing) {
			bool disposeComponents = disposing && this.components != null;
			if (disposeComponents) {
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Layout stays suspended while properties are set and resumes at the end, so controls are
		/// arranged once.
		/// </summary>
		private void InitializeComponent() {
			ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_Demarrage));
			this.LogoPanel = new Panel();
			this.TitleLabel = new Label();
			this.BuildLabel = new Label();
			this.VersionLabel = new Label();
			this.StatusLabel = new Label();
			this.LogoPanel.SuspendLayout();
			this.SuspendLayout();
			this.LogoPanel.BackgroundImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(63924));
			this.LogoPanel.BackgroundImageLayout = ImageLayout.Center;
			this.LogoPanel.Controls.Add(this.TitleLabel);
			this.LogoPanel.Location = new Point(12, 12);
			this.LogoPanel.Name = ResourceStringDecoder.LookupString(63894);
			this.LogoPanel.Size = new Size(496, 220);
			this.LogoPanel.TabIndex = 14;
			this.TitleLabel.AutoSize = true;
			this.TitleLabel.Font = new Font(ResourceStringDecoder.LookupString(63971), 14.25f, FontStyle.Bold | FontStyle.Italic, GraphicsUnit.Point, 0);
			this.TitleLabel.Location = new Point(314, 158);
			this.TitleLabel.Name = ResourceStringDecoder.LookupString(63990);
			this.TitleLabel.Size = new Size(88, 24);
			this.TitleLabel.TabIndex = 0;
			this.TitleLabel.Text = ResourceStringDecoder.LookupString(63938);
			this.BuildLabel.BackColor = Color.Transparent;
			this.BuildLabel.Font = new Font(ResourceStringDecoder.LookupString(63971), 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.BuildLabel.ForeColor = Color.Black;
			this.BuildLabel.Location = new Point(416, 235);
			this.BuildLabel.Name = ResourceStringDecoder.LookupString(63962);
			this.BuildLabel.Size = new Size(92, 18);
			this.BuildLabel.TabIndex = 13;
			this.BuildLabel.Text = ResourceStringDecoder.LookupString(63952);
			this.BuildLabel.TextAlign = ContentAlignment.MiddleRight;
			this.VersionLabel.BackColor = Color.Transparent;
			this.VersionLabel.Font = new Font(ResourceStringDecoder.LookupString(63971), 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.VersionLabel.ForeColor = Color.Black;
			this.VersionLabel.Location = new Point(182, 235);
			this.VersionLabel.Name = ResourceStringDecoder.LookupString(63786);
			this.VersionLabel.Size = new Size(147, 18);
			this.VersionLabel.TabIndex = 12;
			this.VersionLabel.Text = ResourceStringDecoder.LookupString(63778);
			this.VersionLabel.TextAlign = ContentAlignment.MiddleCenter;
			this.StatusLabel.BackColor = Color.Transparent;
			this.StatusLabel.Font = new Font(ResourceStringDecoder.LookupString(63971), 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this.StatusLabel.ForeColor = Color.Black;
			this.StatusLabel.Location = new Point(12, 235);
			this.StatusLabel.Name = ResourceStringDecoder.LookupString(63798);
			this.StatusLabel.Size = new Size(164, 18);
			this.StatusLabel.TabIndex = 11;
			this.StatusLabel.Text = ResourceStringDecoder.LookupString(63758);
			this.StatusLabel.TextAlign = ContentAlignment.MiddleLeft;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = Color.White;
			base.ClientSize = new Size(522, 261);
			base.Controls.Add(this.LogoPanel);
			base.Controls.Add(this.BuildLabel);
			base.Controls.Add(this.VersionLabel);
			base.Controls.Add(this.StatusLabel);
			base.FormBorderStyle = FormBorderStyle.None;
			base.Icon = (Icon)resources.GetObject(ResourceStringDecoder.LookupString(63774));
			base.Name = ResourceStringDecoder.LookupString(63851);
			base.ShowInTaskbar = false;
			this.Text = ResourceStringDecoder.LookupString(63865);
			base.Load += this.frm_Demarrage_Load;
			this.LogoPanel.ResumeLayout(false);
			this.LogoPanel.PerformLayout();
			base.ResumeLayout(false);
		}
	}
}
