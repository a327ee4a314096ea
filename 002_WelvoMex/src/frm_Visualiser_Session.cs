/*
 * Builds a window with four read-only grids, labels, a search box and an OK button.
 */
using System.Windows.Forms;

namespace WelvoMex
{
    public partial class frm_Visualiser_Session : Form
    {
        public frm_Visualiser_Session()
        {
            InitializeComponent();
        }
    }
}
