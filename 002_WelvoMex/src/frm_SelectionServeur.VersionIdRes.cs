/*
 * Lets the user choose where session history is stored: this computer or another SQL Server
 * machine picked from a list. It also shows the session database name, read-only.
 * Formulaire_Configurer must run before the dialog is used, because the translated texts and the
 * initial choice come from the connection object it stores. The server list is reloaded each time
 * the combo drops down, and each radio change re-runs the layout so the combo is enabled only for
 * the remote choice.
 */
using System;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
	public partial class frm_SelectionServeur : Form
	{
		/// <summary>
		/// Null until Formulaire_Configurer; the translated texts, the initial layout and the
		/// server listing all dereference it.
		/// </summary>
		private AppConnect.claAppConnect _oAppConnect;

		public frm_SelectionServeur()
		{
			InitializeComponent();
			this._oAppConnect = null;
		}

		public string ServeurSQL
		{
			get
			{
				// The local choice returns the machine name rather than an empty string, so
				// callers always get a server name.
				if (this.rdo_Distant.Checked)
				{
					return this.cbo_Liste_Serveurs.Text;
				}
				else
					return Environment.MachineName;
			}
		}


		public void Formulaire_Configurer(AppConnect.claAppConnect p_oAppConnect)
		{
			this._oAppConnect = p_oAppConnect;
			this.Formulaire_Localiser();
			this.Formulaire_Agencer(true);
		}

		private void Formulaire_Localiser()
		{
			this.lblTitre.Text = ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0349", "Choix du serveur Direct Planning pour le stockage des sessions d'historique.");
			this.rdo_Local.Text = ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0350", "Cet ordinateur");
			this.rdo_Distant.Text = ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0351", "Un autre ordinateur :");
			this.txt_NomBase.LabelText = ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0396", "Nom de la base de données :");
			this.Text = ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0352", "Serveur de session");
		}

		private void Formulaire_Agencer(bool p_bnChargement = false)
		{
			if(p_bnChargement)
			{
				// A blank value or this machine's own name counts as local; any other name is put
				// in the combo and selects the remote option.
				if(string.IsNullOrWhiteSpace(this._oAppConnect.Serveur_SQL)||this._oAppConnect.Serveur_SQL == Environment.MachineName)
				{
					this.rdo_Local.Checked = true;
				}
				else
				{
					this.cbo_Liste_Serveurs.Text = this._oAppConnect.Serveur_SQL;
					this.rdo_Distant.Checked = true;
				}

				this.txt_NomBase.Text = this._oAppConnect.NomBase_Session;
			}
			// Runs on every radio change; while local, the combo is disabled but keeps its text.
			this.cbo_Liste_Serveurs.Enabled = this.rdo_Distant.Checked;
		}

        private void f_Charger_Serveurs()
        {
			// Cleared first so repeated drop-downs do not add the same servers again.
			this.cbo_Liste_Serveurs.Items.Clear();

			((ObvaLio.claBag)this._oAppConnect.Bag).Progression.Start();
            ((ObvaLio.claBag)this._oAppConnect.Bag).Progression.Titre = ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0353", "Administration des bases %1");
            ((ObvaLio.claBag)this._oAppConnect.Bag).Progression.ModifierProgression1(0, ((ObvaLio.claBag)this._oAppConnect.Bag).Local.GetText(Asy.IdRes, "_#0354", "Recherche des serveurs disponibles"));

			AppConnect.Bases.claCollectionSQLSERVER oColServeur = new AppConnect.Bases.claCollectionSQLSERVER();

			foreach (AppConnect.Bases.claInstanceSQLSERVER oInstance in oColServeur.Instances)
			{
				// Only servers with an instance named SQLEXPRESS_VSW are listed, and only by
				// server name.
				if(oInstance.NomInstance == "SQLEXPRESS_VSW")
				this.cbo_Liste_Serveurs.Items.Add(oInstance.NomServeur);
			}
			((ObvaLio.claBag)this._oAppConnect.Bag).Progression.Stop();
			this.BringToFront();
			oColServeur = null;

		}

		private void rdo_Local_CheckedChanged(object sender, EventArgs e)
		{
			this.Formulaire_Agencer();
		}

		private void rdo_Distant_CheckedChanged(object sender, EventArgs e)
		{
			this.Formulaire_Agencer();
		}

		private void btn_OK_Click(object sender, EventArgs e)
		{
			// Setting DialogResult closes a modal dialog, after which the caller reads ServeurSQL.
			DialogResult = System.Windows.Forms.DialogResult.OK;
		}

		private void btn_Annuler_Click(object sender, EventArgs e)
		{
			DialogResult = System.Windows.Forms.DialogResult.Cancel;
		}

		private void cbo_Liste_Serveurs_DropDown(object sender, EventArgs e)
		{
			this.f_Charger_Serveurs();
		}
	}
}
