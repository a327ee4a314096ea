using System;
using System.Drawing;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Fenêtre d'attente des traitements longs : deux barres de progression avec leur texte et un
    /// bouton Annuler qui lève ArretDemande. Les autres threads la mettent à jour par Invoke avec
    /// les délégués Delegate_Attente_*.
    /// </summary>
    public class frmProgression : Form
    {
        public delegate void Attente_ProgressionHandler(int p_intValeur, string p_strTexte);
        public delegate void Attente_FermerHandler();

        /// <summary>Met à jour la première barre : (valeur de 0 à 100, texte).</summary>
        public readonly Attente_ProgressionHandler Delegate_Attente_Progression1;
        /// <summary>Met à jour la seconde barre : (valeur de 0 à 100, texte).</summary>
        public readonly Attente_ProgressionHandler Delegate_Attente_Progression2;
        /// <summary>Ferme la fenêtre.</summary>
        public readonly Attente_FermerHandler Delegate_Attente_Fermer;

        private readonly Label lbl_Texte1 = new Label();
        private readonly ProgressBar bar_Progression1 = new ProgressBar();
        private readonly Label lbl_Texte2 = new Label();
        private readonly ProgressBar bar_Progression2 = new ProgressBar();
        private readonly Button btn_Annuler = new Button();
        private volatile bool _blnArretDemande;

        public frmProgression()
        {
            Text = string.Empty;
            StartPosition = FormStartPosition.CenterScreen;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(420, 150);

            lbl_Texte1.SetBounds(12, 10, 396, 18);
            bar_Progression1.SetBounds(12, 30, 396, 20);
            lbl_Texte2.SetBounds(12, 58, 396, 18);
            bar_Progression2.SetBounds(12, 78, 396, 20);
            btn_Annuler.Text = "Annuler";
            btn_Annuler.SetBounds(318, 112, 90, 27);
            btn_Annuler.Click += btn_Annuler_Click;
            Controls.AddRange(new Control[] { lbl_Texte1, bar_Progression1, lbl_Texte2, bar_Progression2, btn_Annuler });

            Delegate_Attente_Progression1 = (v, t) => f_Modifier(bar_Progression1, lbl_Texte1, v, t);
            Delegate_Attente_Progression2 = (v, t) => f_Modifier(bar_Progression2, lbl_Texte2, v, t);
            Delegate_Attente_Fermer = Close;
        }

        /// <summary>
        /// Vrai une fois le bouton Annuler cliqué.
        /// </summary>
        public bool ArretDemande
        {
            get { return _blnArretDemande; }
            set { _blnArretDemande = value; }
        }

        private static void f_Modifier(ProgressBar p_Barre, Label p_Texte, int p_intValeur, string p_strTexte)
        {
            p_Barre.Value = Math.Max(p_Barre.Minimum, Math.Min(p_Barre.Maximum, p_intValeur));
            p_Texte.Text = p_strTexte ?? string.Empty;
        }

        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            _blnArretDemande = true;
            btn_Annuler.Enabled = false;
        }
    }
}
