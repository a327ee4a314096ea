/*
 * Collects titled DataTables with Ajouter_Datatable, then builds one read-only grid per table,
 * each on its own tab, in Formulaire_Configurer. Tables are shown in the order they were added.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Visionneuse de tables : chaque table ajoutée est montrée, en lecture seule, dans une grille
    /// sur son propre onglet.
    /// </summary>
    public class frmTableViewer : Form
    {
        private readonly TabControl tab_Tables = new TabControl();
        private readonly Button btn_Fermer = new Button();
        /// <summary>
        /// Pairs of a tab title and a table, in the order they were added; repeated titles are
        /// kept.
        /// </summary>
        private readonly List<KeyValuePair<string, DataTable>> _lstTables = new List<KeyValuePair<string, DataTable>>();

        public frmTableViewer()
        {
            Text = "Données";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(800, 500);
            MinimizeBox = false;
            ShowInTaskbar = false;

            tab_Tables.SetBounds(8, 8, 784, 450);
            tab_Tables.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

            btn_Fermer.Text = "Fermer";
            btn_Fermer.SetBounds(702, 466, 90, 27);
            btn_Fermer.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            // The button's DialogResult closes the form when it is shown modally, and CancelButton
            // lets Escape close it the same way.
            btn_Fermer.DialogResult = DialogResult.OK;
            CancelButton = btn_Fermer;

            Controls.Add(tab_Tables);
            Controls.Add(btn_Fermer);
        }

        /// <summary>
        /// Ajoute une table ; p_strTitre nomme son onglet (vide : le nom de la table).
        /// </summary>
        public void Ajouter_Datatable(DataTable p_Table, string p_strTitre)
        {
            // A null table is skipped silently and gets no tab.
            if (p_Table == null)
                return;
            // For example, an empty title with a table named "Clients" gives the tab title
            // "Clients".
            _lstTables.Add(new KeyValuePair<string, DataTable>(string.IsNullOrEmpty(p_strTitre) ? p_Table.TableName : p_strTitre, p_Table));
        }

        /// <summary>
        /// Construit un onglet et sa grille par table ajoutée.
        /// </summary>
        public void Formulaire_Configurer()
        {
            // Clearing first means a second call rebuilds the tabs instead of adding duplicates.
            tab_Tables.TabPages.Clear();
            foreach (KeyValuePair<string, DataTable> oTable in _lstTables)
            {
                DataGridView dgv = new DataGridView();
                dgv.Dock = DockStyle.Fill;
                dgv.ReadOnly = true;
                dgv.AllowUserToAddRows = false;
                dgv.AllowUserToDeleteRows = false;
                dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
                dgv.DataSource = oTable.Value;

                // The title shows the row count in brackets, for example "Clients (12)".
                TabPage oPage = new TabPage(oTable.Key + " (" + DatasetTools.GetRowCount(oTable.Value).ToString() + ")");
                oPage.Controls.Add(dgv);
                tab_Tables.TabPages.Add(oPage);
            }
            // With exactly one table, the window title becomes that table's title.
            if (_lstTables.Count == 1)
                Text = _lstTables[0].Key;
        }
    }
}
