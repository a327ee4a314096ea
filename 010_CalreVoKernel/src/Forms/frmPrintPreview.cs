/*
 * Shows a print preview of a PrintDocument that the owner supplies, with page navigation, zoom,
 * landscape and adjustment choices, and printing. The owner answers two events: OnReBuild
 * recomputes the document, and GetPageCount reports how many pages it has. Landscape and
 * adjustment changes raise OnReBuild, redraw the preview and return to the first page. Every page
 * move goes through one routine that clamps the page number, updates the counter text and enables
 * the arrows. While code sets the landscape or adjustment values itself, a shared flag stops the
 * change handlers from rebuilding.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Ajustement de l'impression à la page : Fit fait tenir le document entier sur la page,
    /// FitToPage ajuste la largeur (le document peut courir sur plusieurs pages), None n'ajuste pas.
    /// </summary>
    public enum ePrintAdjustment
    {
        None = 0,
        Fit,
        FitToPage
    }

    /// <summary>
    /// Aperçu avant impression d'un PrintDocument : pages, zoom, orientation, ajustement et
    /// impression. Un changement d'orientation ou d'ajustement demande au propriétaire de
    /// recalculer le document (OnReBuild) avant que l'aperçu soit refait ; le nombre de pages lui
    /// est demandé par GetPageCount.
    /// </summary>
    public class frmPrintPreview : Form
    {
        /// <summary>
        /// Raised before the preview is redrawn after a landscape or adjustment change, and again
        /// just before printing, so the owner can lay the document out with the current settings.
        /// </summary>
        public delegate void OnReBuildEventHandler();
        public event OnReBuildEventHandler OnReBuild;

        /// <summary>
        /// The handler writes the page count into the ref argument, which starts at 0.
        /// </summary>
        public delegate void GetPageCountEventHandler(ref int PageCount);
        public event GetPageCountEventHandler GetPageCount;

        private PrintDocument _PrintDocument;
        private readonly PrintPreviewControl ppc_Apercu = new PrintPreviewControl();
        private readonly ToolStrip tls_Outils = new ToolStrip();
        private readonly ToolStripButton btn_Imprimer = new ToolStripButton("Imprimer");
        private readonly ToolStripButton btn_Paysage = new ToolStripButton("Paysage");
        private readonly ToolStripButton btn_Precedente = new ToolStripButton("<");
        private readonly ToolStripLabel lbl_Page = new ToolStripLabel();
        private readonly ToolStripButton btn_Suivante = new ToolStripButton(">");
        private readonly ToolStripComboBox cbo_Zoom = new ToolStripComboBox();
        private readonly ToolStripLabel lbl_Ajustement = new ToolStripLabel("Ajustement :");
        private readonly ToolStripComboBox cbo_Ajustement = new ToolStripComboBox();
        private readonly ToolStripButton btn_Fermer = new ToolStripButton("Fermer");
        /// <summary>
        /// True while code, not the user, sets the landscape button or the adjustment combo, so
        /// their change handlers return at once.
        /// </summary>
        private bool _blnConfiguration;

        public frmPrintPreview()
        {
            Text = "Aperçu avant impression";
            StartPosition = FormStartPosition.CenterScreen;
            WindowState = FormWindowState.Maximized;
            ClientSize = new Size(900, 700);

            btn_Paysage.CheckOnClick = true;
            cbo_Zoom.DropDownStyle = ComboBoxStyle.DropDownList;
            // The item order must match the zoom factor table in cbo_Zoom_SelectedIndexChanged.
            cbo_Zoom.Items.AddRange(new object[] { "Auto", "50 %", "75 %", "100 %", "150 %", "200 %" });
            cbo_Ajustement.DropDownStyle = ComboBoxStyle.DropDownList;
            // The item positions are the ePrintAdjustment values: 0 None, 1 Fit, 2 FitToPage.
            cbo_Ajustement.Items.AddRange(new object[] { "Aucun", "Tout sur la page", "Largeur de la page" });
            tls_Outils.Items.AddRange(new ToolStripItem[] { btn_Imprimer, new ToolStripSeparator(), btn_Paysage, new ToolStripSeparator(),
                btn_Precedente, lbl_Page, btn_Suivante, new ToolStripSeparator(), cbo_Zoom, lbl_Ajustement, cbo_Ajustement, new ToolStripSeparator(), btn_Fermer });
            ppc_Apercu.Dock = DockStyle.Fill;
            ppc_Apercu.UseAntiAlias = true;
            Controls.Add(ppc_Apercu);
            // The tool strip is added after the fill-docked preview, so it is laid out first and
            // the preview fills only the space below it.
            Controls.Add(tls_Outils);

            btn_Imprimer.Click += btn_Imprimer_Click;
            btn_Paysage.CheckedChanged += btn_Paysage_CheckedChanged;
            // No bounds check is needed here because f_Aller_Page clamps the requested page.
            btn_Precedente.Click += (s, e) => f_Aller_Page(ppc_Apercu.StartPage - 1);
            btn_Suivante.Click += (s, e) => f_Aller_Page(ppc_Apercu.StartPage + 1);
            cbo_Zoom.SelectedIndexChanged += cbo_Zoom_SelectedIndexChanged;
            cbo_Ajustement.SelectedIndexChanged += cbo_Ajustement_SelectedIndexChanged;
            btn_Fermer.Click += (s, e) => Close();

            // Sets the default through the property, so no rebuild runs; no document is attached
            // yet anyway.
            PrintAdjustment = ePrintAdjustment.FitToPage;
            // Index 0 is "Auto", so the preview starts with automatic zoom.
            cbo_Zoom.SelectedIndex = 0;
        }

        /// <summary>
        /// Montre le choix de l'ajustement.
        /// </summary>
        public bool AdjustmentVisible
        {
            get { return cbo_Ajustement.Visible; }
            set
            {
                cbo_Ajustement.Visible = value;
                lbl_Ajustement.Visible = value;
            }
        }

        public ePrintAdjustment PrintAdjustment
        {
            // The cast relies on the combo order matching the enum; having no selection reads as
            // None.
            get { return cbo_Ajustement.SelectedIndex < 0 ? ePrintAdjustment.None : (ePrintAdjustment)cbo_Ajustement.SelectedIndex; }
            set
            {
                // The flag keeps a setting made in code from raising OnReBuild; only a user choice
                // rebuilds.
                _blnConfiguration = true;
                cbo_Ajustement.SelectedIndex = (int)value;
                _blnConfiguration = false;
            }
        }

        /// <summary>
        /// Document à prévisualiser.
        /// </summary>
        public void Formulaire_Configurer(ref PrintDocument p_PrintDocument)
        {
            // The document is shared with the caller, and later landscape changes are written into
            // its DefaultPageSettings.
            _PrintDocument = p_PrintDocument;
            // The button is synchronised with the document under the flag, so its CheckedChanged
            // handler does not write the value back or rebuild.
            _blnConfiguration = true;
            btn_Paysage.Checked = _PrintDocument.DefaultPageSettings.Landscape;
            _blnConfiguration = false;
            ppc_Apercu.Document = _PrintDocument;
            // No OnReBuild here; the document is taken as already built, and only the first page
            // and the counter are shown.
            f_Reconstruire(false);
        }

        /// <summary>
        /// With p_blnRecalculer, the owner rebuilds first and the preview is invalidated so its
        /// pages are generated again. In every case it then goes back to the first page.
        /// </summary>
        private void f_Reconstruire(bool p_blnRecalculer)
        {
            if (_PrintDocument == null)
                return;
            if (p_blnRecalculer)
            {
                OnReBuild?.Invoke();
                ppc_Apercu.InvalidatePreview();
            }
            f_Aller_Page(0);
        }

        /// <summary>
        /// No handler, or a count of 0 or less, still gives 1, so there is always one page to show.
        /// </summary>
        private int NombrePages
        {
            get
            {
                int intNombre = 0;
                GetPageCount?.Invoke(ref intNombre);
                return Math.Max(intNombre, 1);
            }
        }

        private void f_Aller_Page(int p_intPage)
        {
            int intNombre = NombrePages;
            // Clamped to the range 0 to count - 1. For example, with 3 pages a request for 5 gives
            // 2, the label reads "3 / 3", and the next button is disabled.
            int intPage = Math.Max(0, Math.Min(p_intPage, intNombre - 1));
            ppc_Apercu.StartPage = intPage;
            lbl_Page.Text = (intPage + 1).ToString() + " / " + intNombre.ToString();
            btn_Precedente.Enabled = intPage > 0;
            btn_Suivante.Enabled = intPage < intNombre - 1;
        }

        private void btn_Imprimer_Click(object sender, EventArgs e)
        {
            if (_PrintDocument == null)
                return;
            using (PrintDialog dlg = new PrintDialog())
            {
                dlg.Document = _PrintDocument;
                dlg.UseEXDialog = true;
                // Nothing is rebuilt or printed if the dialog is cancelled.
                if (dlg.ShowDialog(this) != DialogResult.OK)
                    return;
                // The document is recomputed after the dialog, so printing uses the printer
                // settings chosen there.
                OnReBuild?.Invoke();
                _PrintDocument.Print();
            }
        }

        private void btn_Paysage_CheckedChanged(object sender, EventArgs e)
        {
            // Changes made through Formulaire_Configurer, or made before a document is attached,
            // are ignored.
            if (_blnConfiguration || _PrintDocument == null)
                return;
            _PrintDocument.DefaultPageSettings.Landscape = btn_Paysage.Checked;
            f_Reconstruire(true);
        }

        private void cbo_Ajustement_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_blnConfiguration)
                return;
            // Only user choices reach this call; f_Reconstruire also does nothing while no
            // document is attached.
            f_Reconstruire(true);
        }

        private void cbo_Zoom_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Factors are indexed like the combo items, and entry 0 stands for "Auto" and is never
            // used as a factor. For example, index 3 ("100 %") gives 1.
            double[] tabZoom = { 0, 0.5, 0.75, 1, 1.5, 2 };
            int intIndex = cbo_Zoom.SelectedIndex;
            if (intIndex <= 0)
                ppc_Apercu.AutoZoom = true;
            else
                ppc_Apercu.Zoom = tabZoom[intIndex];
        }
    }
}
