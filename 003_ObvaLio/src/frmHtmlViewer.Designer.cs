using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace ObvaLio;

[DesignerGenerated()]
public partial class frmHtmlViewer : Form
{

    // Form remplace la méthode Dispose pour nettoyer la liste des composants.
    [DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is not null)
                components.Dispose();
        }
        finally
        {
            base.Dispose(disposing);
        }
    }

    private System.ComponentModel.IContainer components;

    [DebuggerStepThrough()]
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new(typeof(frmHtmlViewer));
        pnl_Content = new Panel();
        pnl_Bas = new Panel();
        btn_Fermer = new Button();
        btn_Fermer.Click += new EventHandler(btn_Fermer_Click);
        pnl_Haut = new Panel();
        btn_Suivant = new Button();
        btn_Suivant.Click += new EventHandler(btn_Suivant_Click);
        btn_Precedent = new Button();
        btn_Precedent.Click += new EventHandler(btn_Precedent_Click);
        btn_copier = new Button();
        btn_copier.Click += new EventHandler(btn_copier_Click);
        btn_Debut = new Button();
        btn_Debut.Click += new EventHandler(btn_Debut_Click);
        btn_Fin = new Button();
        btn_Fin.Click += new EventHandler(btn_Fin_Click);
        btn_Repertoire = new Button();
        btn_Repertoire.Click += new EventHandler(btn_Repertoire_Click);
        txt_Repertoire = new TextBox();
        pnl_Bas.SuspendLayout();
        pnl_Haut.SuspendLayout();
        SuspendLayout();
        // 
        // pnl_Content
        // 
        this.pnl_Content.Dock = DockStyle.Fill;
        this.pnl_Content.Location = new Point(0, 31);
        this.pnl_Content.Name = "pnl_Content";
        this.pnl_Content.Size = new Size(904, 740);
        this.pnl_Content.TabIndex = 0;
        // 
        // pnl_Bas
        // 
        this.pnl_Bas.Controls.Add(btn_Fermer);
        this.pnl_Bas.Dock = DockStyle.Bottom;
        this.pnl_Bas.Location = new Point(0, 771);
        this.pnl_Bas.Name = "pnl_Bas";
        this.pnl_Bas.Size = new Size(904, 40);
        this.pnl_Bas.TabIndex = 1;
        // 
        // btn_Fermer
        // 
        this.btn_Fermer.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
        this.btn_Fermer.Location = new Point(817, 5);
        this.btn_Fermer.Name = "btn_Fermer";
        this.btn_Fermer.Size = new Size(75, 23);
        this.btn_Fermer.TabIndex = 0;
        this.btn_Fermer.Text = "Fermer";
        this.btn_Fermer.UseVisualStyleBackColor = true;
        // 
        // pnl_Haut
        // 
        this.pnl_Haut.Controls.Add(btn_Suivant);
        this.pnl_Haut.Controls.Add(btn_Precedent);
        this.pnl_Haut.Controls.Add(btn_copier);
        this.pnl_Haut.Controls.Add(btn_Debut);
        this.pnl_Haut.Controls.Add(btn_Fin);
        this.pnl_Haut.Controls.Add(btn_Repertoire);
        this.pnl_Haut.Controls.Add(txt_Repertoire);
        this.pnl_Haut.Dock = DockStyle.Top;
        this.pnl_Haut.Location = new Point(0, 0);
        this.pnl_Haut.Name = "pnl_Haut";
        this.pnl_Haut.Size = new Size(904, 31);
        this.pnl_Haut.TabIndex = 2;
        // 
        // btn_Suivant
        // 
        this.btn_Suivant.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        this.btn_Suivant.Image = (Image)resources.GetObject("btn_Suivant.Image");
        this.btn_Suivant.Location = new Point(840, 3);
        this.btn_Suivant.Name = "btn_Suivant";
        this.btn_Suivant.Size = new Size(23, 23);
        this.btn_Suivant.TabIndex = 7;
        this.btn_Suivant.UseVisualStyleBackColor = true;
        // 
        // btn_Precedent
        // 
        this.btn_Precedent.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        this.btn_Precedent.Image = (Image)resources.GetObject("btn_Precedent.Image");
        this.btn_Precedent.Location = new Point(811, 3);
        this.btn_Precedent.Name = "btn_Precedent";
        this.btn_Precedent.Size = new Size(23, 23);
        this.btn_Precedent.TabIndex = 6;
        this.btn_Precedent.UseVisualStyleBackColor = true;
        // 
        // btn_copier
        // 
        this.btn_copier.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        this.btn_copier.Image = (Image)resources.GetObject("btn_copier.Image");
        this.btn_copier.Location = new Point(753, 3);
        this.btn_copier.Name = "btn_copier";
        this.btn_copier.Size = new Size(23, 23);
        this.btn_copier.TabIndex = 5;
        this.btn_copier.UseVisualStyleBackColor = true;
        // 
        // btn_Debut
        // 
        this.btn_Debut.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        this.btn_Debut.Image = (Image)resources.GetObject("btn_Debut.Image");
        this.btn_Debut.Location = new Point(782, 3);
        this.btn_Debut.Name = "btn_Debut";
        this.btn_Debut.Size = new Size(23, 23);
        this.btn_Debut.TabIndex = 4;
        this.btn_Debut.UseVisualStyleBackColor = true;
        // 
        // btn_Fin
        // 
        this.btn_Fin.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        this.btn_Fin.Image = (Image)resources.GetObject("btn_Fin.Image");
        this.btn_Fin.Location = new Point(869, 3);
        this.btn_Fin.Name = "btn_Fin";
        this.btn_Fin.Size = new Size(23, 23);
        this.btn_Fin.TabIndex = 3;
        this.btn_Fin.UseVisualStyleBackColor = true;
        // 
        // btn_Repertoire
        // 
        this.btn_Repertoire.Image = (Image)resources.GetObject("btn_Repertoire.Image");
        this.btn_Repertoire.Location = new Point(418, 3);
        this.btn_Repertoire.Name = "btn_Repertoire";
        this.btn_Repertoire.Size = new Size(23, 23);
        this.btn_Repertoire.TabIndex = 2;
        this.btn_Repertoire.UseVisualStyleBackColor = true;
        // 
        // txt_Repertoire
        // 
        this.txt_Repertoire.Enabled = false;
        this.txt_Repertoire.Location = new Point(3, 5);
        this.txt_Repertoire.Name = "txt_Repertoire";
        this.txt_Repertoire.Size = new Size(409, 20);
        this.txt_Repertoire.TabIndex = 1;
        // 
        // frmHtmlViewer
        // 
        this.AutoScaleDimensions = new SizeF(6F, 13F);
        this.AutoScaleMode = AutoScaleMode.Font;
        this.ClientSize = new Size(904, 811);
        this.Controls.Add(this.pnl_Content);
        this.Controls.Add(this.pnl_Haut);
        this.Controls.Add(this.pnl_Bas);
        this.Icon = (Icon)resources.GetObject("$this.Icon");
        this.Name = "frmHtmlViewer";
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = "HtmlViewer";
        this.pnl_Bas.ResumeLayout(false);
        this.pnl_Haut.ResumeLayout(false);
        this.pnl_Haut.PerformLayout();
        this.Shown += new EventHandler(frmHtmlViewer_Shown);
        this.ResumeLayout(false);
    }

    internal Panel pnl_Content;
    internal Panel pnl_Bas;
    internal Button btn_Fermer;
    internal Panel pnl_Haut;
    internal TextBox txt_Repertoire;
    internal Button btn_copier;
    internal Button btn_Debut;
    internal Button btn_Fin;
    internal Button btn_Repertoire;
    internal Button btn_Suivant;
    internal Button btn_Precedent;
}
