/*
 * Builds the progress window's layout: a title label, a state label, two progress bars each with a
 * percentage label and a text label, and a timer. The window is topmost, centred, fixed-size, with
 * no control box and no taskbar entry. Dispose releases the component container before the base
 * form.
 */
namespace ObvaLio;
[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmProgression : global::System.Windows.Forms.Form
    {

        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes sure base.Dispose runs even if disposing the container
            // throws.
            try
            {
                if (disposing && components is not null)
                {
                    // Timer1 is created with this container, so disposing the container also
                    // disposes the timer.
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            lbl_Titre = new global::System.Windows.Forms.Label();
            txt_PourcentageProgression2 = new global::System.Windows.Forms.Label();
            bar_Progression2 = new global::System.Windows.Forms.ProgressBar();
            txt_PourcentageProgression1 = new global::System.Windows.Forms.Label();
            bar_Progression1 = new global::System.Windows.Forms.ProgressBar();
            lbl_Etat = new global::System.Windows.Forms.Label();
            lbl_TexteEtat2 = new global::System.Windows.Forms.Label();
            lbl_TexteEtat1 = new global::System.Windows.Forms.Label();
            Timer1 = new global::System.Windows.Forms.Timer(components);
            Timer1.Tick += new global::System.EventHandler(Timer1_Tick);
            this.SuspendLayout();
            // 
            // lbl_Titre
            // 
            lbl_Titre.BackColor = global::System.Drawing.SystemColors.ActiveCaption;
            lbl_Titre.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 8.25f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, global::Microsoft.VisualBasic.CompilerServices.Conversions.ToByte(0));
            lbl_Titre.ForeColor = global::System.Drawing.SystemColors.ActiveCaptionText;
            lbl_Titre.Location = new global::System.Drawing.Point(3, 9);
            lbl_Titre.Name = "lbl_Titre";
            lbl_Titre.Size = new global::System.Drawing.Size(280, 16);
            lbl_Titre.TabIndex = 25;
            lbl_Titre.Text = "xxx";
            lbl_Titre.TextAlign = global::System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txt_PourcentageProgression2
            // 
            txt_PourcentageProgression2.Location = new global::System.Drawing.Point(109, 169);
            txt_PourcentageProgression2.Name = "txt_PourcentageProgression2";
            txt_PourcentageProgression2.Size = new global::System.Drawing.Size(56, 16);
            txt_PourcentageProgression2.TabIndex = 24;
            txt_PourcentageProgression2.Text = "0 %";
            txt_PourcentageProgression2.TextAlign = global::System.Drawing.ContentAlignment.TopCenter;
            // 
            // bar_Progression2
            // 
            bar_Progression2.Location = new global::System.Drawing.Point(4, 151);
            bar_Progression2.Name = "bar_Progression2";
            bar_Progression2.Size = new global::System.Drawing.Size(277, 16);
            bar_Progression2.Step = 1;
            bar_Progression2.TabIndex = 23;
            // 
            // txt_PourcentageProgression1
            // 
            txt_PourcentageProgression1.Location = new global::System.Drawing.Point(109, 93);
            txt_PourcentageProgression1.Name = "txt_PourcentageProgression1";
            txt_PourcentageProgression1.Size = new global::System.Drawing.Size(56, 16);
            txt_PourcentageProgression1.TabIndex = 22;
            txt_PourcentageProgression1.Text = "0 %";
            txt_PourcentageProgression1.TextAlign = global::System.Drawing.ContentAlignment.TopCenter;
            // 
            // bar_Progression1
            // 
            bar_Progression1.Location = new global::System.Drawing.Point(3, 74);
            bar_Progression1.Name = "bar_Progression1";
            bar_Progression1.Size = new global::System.Drawing.Size(279, 16);
            bar_Progression1.Step = 1;
            bar_Progression1.TabIndex = 21;
            // 
            // lbl_Etat
            // 
            lbl_Etat.Location = new global::System.Drawing.Point(7, 34);
            lbl_Etat.Name = "lbl_Etat";
            lbl_Etat.Size = new global::System.Drawing.Size(58, 37);
            lbl_Etat.TabIndex = 20;
            lbl_Etat.Text = "Etat :";
            lbl_Etat.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lbl_TexteEtat2
            // 
            lbl_TexteEtat2.Location = new global::System.Drawing.Point(7, 111);
            lbl_TexteEtat2.Name = "lbl_TexteEtat2";
            lbl_TexteEtat2.Size = new global::System.Drawing.Size(274, 37);
            lbl_TexteEtat2.TabIndex = 26;
            lbl_TexteEtat2.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lbl_TexteEtat1
            // 
            lbl_TexteEtat1.Location = new global::System.Drawing.Point(71, 34);
            lbl_TexteEtat1.Name = "lbl_TexteEtat1";
            lbl_TexteEtat1.Size = new global::System.Drawing.Size(211, 37);
            lbl_TexteEtat1.TabIndex = 27;
            lbl_TexteEtat1.TextAlign = global::System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Timer1
            // 
            Timer1.Enabled = true;
            // 
            // frmProgression
            // 
            AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new global::System.Drawing.Size(292, 185);
            ControlBox = false;
            Controls.Add(lbl_TexteEtat2);
            Controls.Add(lbl_TexteEtat1);
            Controls.Add(lbl_Titre);
            Controls.Add(txt_PourcentageProgression2);
            Controls.Add(bar_Progression2);
            Controls.Add(txt_PourcentageProgression1);
            Controls.Add(bar_Progression1);
            Controls.Add(lbl_Etat);
            DoubleBuffered = true;
            FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmProgression";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
            TopMost = true;
            Shown += new global::System.EventHandler(frmProgression_Shown);
            Load += new global::System.EventHandler(frmProgression_Load);
            FormClosing += new global::System.Windows.Forms.FormClosingEventHandler(frmProgression_FormClosing);
            ResumeLayout(false);
        }
        internal global::System.Windows.Forms.Label lbl_Titre;
        internal global::System.Windows.Forms.Label txt_PourcentageProgression2;
        internal global::System.Windows.Forms.ProgressBar bar_Progression2;
        internal global::System.Windows.Forms.Label txt_PourcentageProgression1;
        internal global::System.Windows.Forms.ProgressBar bar_Progression1;
        internal global::System.Windows.Forms.Label lbl_Etat;
        internal global::System.Windows.Forms.Label lbl_TexteEtat2;
        internal global::System.Windows.Forms.Label lbl_TexteEtat1;
        /// <summary>
        /// Its Enabled flag is set to true here; the constructor then turns it off.
        /// </summary>
        internal global::System.Windows.Forms.Timer Timer1;
    }
