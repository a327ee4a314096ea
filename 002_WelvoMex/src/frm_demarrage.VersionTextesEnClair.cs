/*
 * Borderless splash form showing a logo panel and labels for the company, version and build. On
 * Load, it fills the version and build labels from the application's product version and
 * Asy.Revision.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace WelvoMex
{
    public class frm_Demarrage : Form
    {
        internal Panel Panel_Logo;
        internal Label Build;
        internal Label Version;
        internal Label Societe;
        private Label lbl_Connect;
        private IContainer components = null;

        public frm_Demarrage()
        {
            InitializeComponent();
        }

        private void frm_Demarrage_Load(object sender, EventArgs e)
        {
            System.Version _Version = new System.Version(Application.ProductVersion);

            Version.Text = string.Format(Version.Text, _Version.Major, _Version.Minor, Asy.Revision);

            Build.Text = _Version.Build.ToString();
        }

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
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_Demarrage));
            this.Panel_Logo = new Panel();
            this.lbl_Connect = new Label();
            this.Build = new Label();
            this.Version = new Label();
            this.Societe = new Label();
            this.Panel_Logo.SuspendLayout();
            this.SuspendLayout();
            //
            // Panel_Logo
            //
            this.Panel_Logo.BackgroundImage = (Image)resources.GetObject("Panel_Logo.BackgroundImage");
            this.Panel_Logo.BackgroundImageLayout = ImageLayout.Center;
            this.Panel_Logo.Controls.Add(this.lbl_Connect);
            this.Panel_Logo.Location = new Point(12, 12);
            this.Panel_Logo.Name = "Panel_Logo";
            this.Panel_Logo.Size = new Size(496, 220);
            this.Panel_Logo.TabIndex = 14;
            //
            // lbl_Connect
            //
            this.lbl_Connect.AutoSize = true;
            this.lbl_Connect.Font = new Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold | FontStyle.Italic, GraphicsUnit.Point, ((byte)(0)));
            this.lbl_Connect.Location = new Point(314, 158);
            this.lbl_Connect.Name = "lbl_Connect";
            this.lbl_Connect.Size = new Size(88, 24);
            this.lbl_Connect.TabIndex = 0;
            this.lbl_Connect.Text = "Connect";
            //
            // Build
            //
            this.Build.BackColor = Color.Transparent;
            this.Build.Font = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Build.ForeColor = Color.Black;
            this.Build.Location = new Point(416, 235);
            this.Build.Name = "Build";
            this.Build.Size = new Size(92, 18);
            this.Build.TabIndex = 13;
            this.Build.Text = "Build {0}";
            this.Build.TextAlign = ContentAlignment.MiddleRight;
            //
            // Version
            //
            this.Version.BackColor = Color.Transparent;
            this.Version.Font = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Version.ForeColor = Color.Black;
            this.Version.Location = new Point(182, 235);
            this.Version.Name = "Version";
            this.Version.Size = new Size(147, 18);
            this.Version.TabIndex = 12;
            this.Version.Text = "Version {0}.{1}.{2}";
            this.Version.TextAlign = ContentAlignment.MiddleCenter;
            //
            // Societe
            //
            this.Societe.BackColor = Color.Transparent;
            this.Societe.Font = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Societe.ForeColor = Color.Black;
            this.Societe.Location = new Point(12, 235);
            this.Societe.Name = "Societe";
            this.Societe.Size = new Size(164, 18);
            this.Societe.TabIndex = 11;
            this.Societe.Text = "Contoso Ltd";
            this.Societe.TextAlign = ContentAlignment.MiddleLeft;
            //
            // frm_Demarrage
            //
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            this.ClientSize = new Size(522, 261);
            this.Controls.Add(this.Panel_Logo);
            this.Controls.Add(this.Build);
            this.Controls.Add(this.Version);
            this.Controls.Add(this.Societe);
            this.FormBorderStyle = FormBorderStyle.None;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.Name = "frm_Demarrage";
            this.Text = "Form1";
            this.Load += new EventHandler(this.frm_Demarrage_Load);
            this.Panel_Logo.ResumeLayout(false);
            this.Panel_Logo.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
