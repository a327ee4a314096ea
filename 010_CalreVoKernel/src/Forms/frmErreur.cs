/*
 * Error window built in code, with controls anchored so the message widens and the detail grows
 * when the window is resized. The caller sets AppName, Version and SupportEmail, then calls
 * Formulaire_Configurer with the exception; those properties are read only during that call, so
 * changing them afterwards alters nothing on screen. Copier puts the title, message and full
 * exception text on the clipboard.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Fenêtre commune des erreurs non gérées : le message, le détail technique de l'exception,
    /// l'application, sa version et l'adresse du support, avec un bouton pour copier le tout.
    /// </summary>
    public class frmErreur : Form
    {
        private readonly Label lbl_Titre = new Label();
        private readonly TextBox txt_Message = new TextBox();
        private readonly TextBox txt_Detail = new TextBox();
        private readonly Label lbl_Support = new Label();
        private readonly Button btn_Copier = new Button();
        private readonly Button btn_Fermer = new Button();

        /// <summary>
        /// These must not be set to null: Formulaire_Configurer reads their Length directly, and
        /// the empty defaults mean "omit this part".
        /// </summary>
        public string AppName { get; set; } = string.Empty;
        public string Version { get; set; } = string.Empty;
        public string SupportEmail { get; set; } = string.Empty;

        public frmErreur()
        {
            Text = "Erreur";
            StartPosition = FormStartPosition.CenterScreen;
            FormBorderStyle = FormBorderStyle.Sizable;
            MinimizeBox = false;
            MaximizeBox = true;
            ShowInTaskbar = true;
            ClientSize = new Size(600, 420);

            lbl_Titre.SetBounds(12, 12, 576, 20);
            lbl_Titre.Font = new Font(Font, FontStyle.Bold);
            lbl_Titre.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

            txt_Message.SetBounds(12, 38, 576, 70);
            txt_Message.Multiline = true;
            txt_Message.ReadOnly = true;
            txt_Message.ScrollBars = ScrollBars.Vertical;
            txt_Message.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

            txt_Detail.SetBounds(12, 116, 576, 230);
            txt_Detail.Multiline = true;
            txt_Detail.ReadOnly = true;
            // No wrapping, scrollbars both ways and a monospace font keep each stack-trace line
            // whole and aligned.
            txt_Detail.WordWrap = false;
            txt_Detail.ScrollBars = ScrollBars.Both;
            txt_Detail.Font = new Font(FontFamily.GenericMonospace, 8.25f);
            // Only the detail box is anchored on all four sides, so it takes any extra height; the
            // message box grows in width only.
            txt_Detail.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

            lbl_Support.SetBounds(12, 354, 576, 20);
            lbl_Support.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

            btn_Copier.Text = "Copier";
            btn_Copier.SetBounds(402, 382, 90, 27);
            btn_Copier.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btn_Copier.Click += btn_Copier_Click;

            btn_Fermer.Text = "Fermer";
            btn_Fermer.SetBounds(498, 382, 90, 27);
            btn_Fermer.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            // Fermer is both accept and cancel button, so Enter and Escape close with OK.
            btn_Fermer.DialogResult = DialogResult.OK;

            AcceptButton = btn_Fermer;
            CancelButton = btn_Fermer;
            Controls.AddRange(new Control[] { lbl_Titre, txt_Message, txt_Detail, lbl_Support, btn_Copier, btn_Fermer });
        }

        /// <summary>
        /// Remplit la fenêtre avec l'erreur p_Exception.
        /// </summary>
        public void Formulaire_Configurer(Exception p_Exception)
        {
            // AppName "X" gives "X - Erreur"; an empty AppName gives just "Erreur".
            Text = (AppName.Length > 0 ? AppName + " - " : string.Empty) + "Erreur";
            // Each part appears only when set: with only Version set the title reads "...s'est
            // produite (version V).".
            lbl_Titre.Text = "Une erreur inattendue s'est produite" + (AppName.Length > 0 ? " dans " + AppName : string.Empty)
                + (Version.Length > 0 ? " (version " + Version + ")" : string.Empty) + ".";
            // A null exception leaves both boxes empty; ToString adds the type, inner exceptions
            // and stack trace to the message.
            txt_Message.Text = p_Exception == null ? string.Empty : p_Exception.Message;
            txt_Detail.Text = p_Exception == null ? string.Empty : p_Exception.ToString();
            // Without a support address the label stays empty.
            lbl_Support.Text = SupportEmail.Length > 0 ? "Pour signaler cette erreur, copiez ce détail et envoyez-le à " + SupportEmail + "." : string.Empty;
        }

        private void btn_Copier_Click(object sender, EventArgs e)
        {
            // A blank line separates the short message from the technical detail; the text is
            // never empty, as the clipboard call requires.
            string strTexte = lbl_Titre.Text + Environment.NewLine + txt_Message.Text + Environment.NewLine + Environment.NewLine + txt_Detail.Text;
            try
            {
                Clipboard.SetText(strTexte);
            }
            catch (Exception)
            {
                // The clipboard may be held by another program; the text stays on screen.
            }
        }
    }
}
