#pragma warning disable 1591

namespace ObvaLio
{
    public partial class ctlSaisieZoneParametrable : global::System.Windows.Forms.UserControl
    {
        private System.ComponentModel.IContainer components;

        //Control remplace Dispose pour nettoyer la liste des composants.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Forms
        //Elle peut être modifiée en utilisant le Concepteur Windows Forms.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ctlSaisieZoneParametrable
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "ctlSaisieZoneParametrable";
            this.Size = new System.Drawing.Size(470, 27);
            this.Resize += new System.EventHandler(this.Controle_Resize);
            this.VisibleChanged += new System.EventHandler(this.Controle_VisibleChanged);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.ctlSaisieZoneParametrable_Paint);
            this.Validated += new System.EventHandler(this.ctlSaisieZoneParametrable_Validated);
            this.ParentChanged += new System.EventHandler(this.ctlSaisieZoneParametrable_ParentChanged);
            this.ResumeLayout(false);

        }

        public delegate void Changement_CodePickerEventHandler(object sender, System.EventArgs e);
        public event Changement_CodePickerEventHandler Changement_CodePicker;

        public delegate void Affiche_Information_ParametreEventHandler(object sender, System.EventArgs e);
        public event Affiche_Information_ParametreEventHandler Affiche_Information_Parametre;

        public delegate void Control_ValidatedEventHandler(object sender, System.EventArgs e);
        public event Control_ValidatedEventHandler Control_Validated;
    }
}

#pragma warning restore 1591
