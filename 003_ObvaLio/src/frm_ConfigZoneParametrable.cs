using System;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Controls;
using CalreVo.Kernel;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Choice of the type of a parameter zone (ctlZoneParametrable): the types of eNumTypeZone and
    /// one entry per active reference data, as in the control's own list. A current computed type
    /// (with its function) that the list lacks is kept as an entry of its own. OK gives the chosen
    /// type in Type_Zone.
    /// </summary>
    public class frm_ConfigZoneParametrable : Form
    {
        private claBag _oBag;
        private ClaAppPlanning _oPlanning;
        private eNumTypeZone _eTypeZone;

        internal VSComboBox cbo_Type;
        internal Button btn_OK;
        internal Button btn_Annuler;

        public frm_ConfigZoneParametrable(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            cbo_Type = new VSComboBox();
            btn_OK = new Button();
            btn_Annuler = new Button();
            SuspendLayout();

            cbo_Type.DropDownStyle = ComboBoxStyle.DropDownList;
            cbo_Type.Location = new Point(8, 10);
            cbo_Type.Name = "cbo_Type";
            cbo_Type.Size = new Size(300, 20);
            cbo_Type.TabIndex = 0;

            btn_OK.Location = new Point(152, 42);
            btn_OK.Name = "btn_OK";
            btn_OK.Size = new Size(75, 23);
            btn_OK.TabIndex = 1;
            btn_OK.Click += new EventHandler(btn_OK_Click);

            btn_Annuler.DialogResult = DialogResult.Cancel;
            btn_Annuler.Location = new Point(233, 42);
            btn_Annuler.Name = "btn_Annuler";
            btn_Annuler.Size = new Size(75, 23);
            btn_Annuler.TabIndex = 2;

            AcceptButton = btn_OK;
            CancelButton = btn_Annuler;
            ClientSize = new Size(316, 74);
            Controls.Add(cbo_Type);
            Controls.Add(btn_OK);
            Controls.Add(btn_Annuler);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frm_ConfigZoneParametrable";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            ResumeLayout(false);
        }

        /// <summary>Type of the zone: set before Formulaire_Configurer, read after OK.</summary>
        public eNumTypeZone Type_Zone
        {
            get { return _eTypeZone; }
            set { _eTypeZone = value; }
        }

        /// <summary>
        /// Fills the list for a zone of the given element (every element is offered the same
        /// types) and selects the current type.
        /// </summary>
        public void Formulaire_Configurer(eTypeElementSource p_eTypeElement)
        {
            Text = _oBag.Local.GetText(Asy.Id_Res, "_#0998", "type");
            btn_OK.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0566", "OK");
            btn_Annuler.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1109", "Annuler");

            bool blnTrouve = false;
            foreach (eNumTypeZone ezp in Enum.GetValues(typeof(eNumTypeZone)))
            {
                if (ezp == eNumTypeZone.Donnees_Reference)
                {
                    if (_oPlanning is null)
                        continue;
                    string sDebut = _oBag.Local.GetText(Asy.Id_Res, "_#1463", "Donnée réf. : ");
                    foreach (claAppGestionConfigDonneeReference oConfigDonReference in _oPlanning.get_Donnee_Reference_Actives(true))
                    {
                        eNumTypeZone eCle = claDataZoneParametrable.CalculTypeZone(eNumTypeZone.Donnees_Reference, oConfigDonReference.Numero_Donnee, 0, 0, 1);
                        cbo_Type.AddKey(sDebut + oConfigDonReference.Libelle_Donnee, eCle);
                        blnTrouve |= eCle == _eTypeZone;
                        oConfigDonReference.Decharger();
                    }
                }
                else
                {
                    cbo_Type.AddKey(_oBag.Local.GetText(Asy.Id_Res, claEnumAcces.GetCodeLocalisation(ezp), claEnumAcces.GetDescription(ezp)), ezp);
                    blnTrouve |= ezp == _eTypeZone;
                }
            }

            // A computed type keeps its function: it stays in the list under its kind's label.
            if (!blnTrouve)
            {
                eNumTypeZone eGenre = new claTypeParamComplexe((long)_eTypeZone).TypeZone;
                cbo_Type.AddKey(_oBag.Local.GetText(Asy.Id_Res, claEnumAcces.GetCodeLocalisation(eGenre), claEnumAcces.GetDescription(eGenre)), _eTypeZone);
            }

            cbo_Type.SelectedKey = _eTypeZone;
        }

        private void btn_OK_Click(object sender, EventArgs e)
        {
            if (cbo_Type.SelectedKey is null)
                return;
            _eTypeZone = (eNumTypeZone)cbo_Type.SelectedKey;
            DialogResult = DialogResult.OK;
        }
    }
}
