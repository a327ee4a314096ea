/*
 * Windows form that lists the environments held by a claAppConnect in a combo box and lets the
 * user add, import, edit and delete them, choose the storage folder, and run a processing pass
 * over the sources selected in sources_Display1. Formulaire_Charger rebuilds the combo from
 * appConnect.Environnements, and each item stores the environment number as its value. Every
 * action on the current environment reads that number back from the selected cboItem and looks the
 * environment up by it, and editing and deleting hold a lock on that number while they work.
 * Processing progress reaches the form through event handlers that share the maximum, avancement
 * and message fields and drive the progress display of appConnect.Bag. Nothing is loaded until a
 * claAppConnect is supplied, either through the second constructor or through
 * Formulaire_Configurer.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;
using WelvoMex.Properties;
using CalreVo.Controls;
using CalreVo.Tools;

namespace WelvoMex
{
	public partial class frm_Environnements : Form
	{
		/// <summary>
		/// Source of environments, storage folder, locks and progress display. It stays null until
		/// supplied, and Formulaire_Charger does nothing while it is null.
		/// </summary>
		private claAppConnect appConnect;
		private ToolTip toolTip;
		/// <summary>
		/// Step total set by Traitement_InitialiseMaximum. Traitement_Message only shows a
		/// percentage while this is above zero.
		/// </summary>
		private int maximum;
		/// <summary>
		/// Steps done so far. Traitement_RAZ resets it to 0 and Traitement_Incremente caps it at
		/// maximum - 1.
		/// </summary>
		private int avancement;
		/// <summary>
		/// Last text received by Traitement_Message, reused by Traitement_Incremente so the text
		/// stays shown on every increment.
		/// </summary>
		private string message;

		/// <summary>
		/// Builds the controls, the tooltip and the image list, but loads no environment data.
		/// </summary>
		public frm_Environnements()
		{
			InitializeComponent();
			cb_Environnements.DisplayMember = d.aaz(28269);
			cb_Environnements.ValueMember = d.aaz(28263);
			// The tooltip stays 5 s, appears after 1 s, reappears after 0.5 s between controls,
			// and shows even when the form is inactive.
			toolTip = new ToolTip();
			toolTip.AutoPopDelay = 5000;
			toolTip.InitialDelay = 1000;
			toolTip.ReshowDelay = 500;
			toolTip.ShowAlways = true;
			Initialiser_ToolTips();
			Initialiser_Images();
		}

		/// <summary>
		/// Chains to the parameterless constructor first, so the controls exist before
		/// Formulaire_Charger fills them.
		/// </summary>
		public frm_Environnements(claAppConnect w_App) : this()
		{
			appConnect = w_App;
			Formulaire_Charger();
		}

		/// <summary>
		/// Gives a form built with the parameterless constructor its claAppConnect later, then
		/// loads it the same way the second constructor does.
		/// </summary>
		public void Formulaire_Configurer(claAppConnect p_AppConnect)
		{
			appConnect = p_AppConnect;
			Formulaire_Charger();
		}

		public void Formulaire_Charger()
		{
			if (appConnect == null)
			{
				return;
			}
			cb_Environnements.Items.Clear();
			// Import adds environments under their Numero, so ordering by key lists them by
			// environment number.
			foreach (claEnvironnement environnement in appConnect.Environnements.Items.OrderBy(x => x.Key).Select(x => x.Value).ToList())
			{
				cboItem item = new cboItem(environnement.ToString(), environnement.Numero);
				cb_Environnements.Items.Add(item);
				if (environnement.EnErreur)
				{
					// Index 1 is the exclamation image and index 0 the blank 16x16 bitmap, in the
					// order Initialiser_Images adds them.
					cb_Environnements.set_ItemImageIndex(cb_Environnements.Items.Count - 1, 1);
				}
				else
				{
					cb_Environnements.set_ItemImageIndex(cb_Environnements.Items.Count - 1, 0);
				}
			}
			// Clears the source list; selecting the first item below shows sources again through
			// cb_Environnements_SelectedIndexChanged.
			sources_Display1.Efface_Liste();
			if (cb_Environnements.Items.Count > 0)
			{
				cb_Environnements.SelectedIndex = 0;
			}
			tb_Repertoire.Text = appConnect.Repertoire_Stockage;
			lbl_VersionModelEstimation.Text = Lire_Version();
			// A missing storage folder disables the five action buttons. Nothing here re-enables
			// them when the folder exists; only the folder handlers call Activer_Boutons(true).
			if (!Directory.Exists(tb_Repertoire.Text))
			{
				Activer_Boutons(false);
			}
		}

		public void Formulaire_Valider()
		{
		}

		public void Formulaire_Localiser()
		{
		}

		private void Initialiser_ToolTips()
		{
			toolTip.SetToolTip(btn_AjouterEnvironnement, d.aaz(28190));
			toolTip.SetToolTip(btn_ModifierEnvironnement, d.aaz(28222));
			toolTip.SetToolTip(btn_SupprimerEnvironnement, d.aaz(28629));
			toolTip.SetToolTip(btn_GenererSources, d.aaz(28653));
			toolTip.SetToolTip(btn_AjouterFichierEnvironnement, d.aaz(28586));
		}

		/// <summary>
		/// The add order fixes the indexes used with set_ItemImageIndex: blank is 0, exclamation is
		/// 1.
		/// </summary>
		private void Initialiser_Images()
		{
			imageList1.Images.Clear();
			imageList1.Images.Add(d.aaz(28493), new Bitmap(16, 16));
			imageList1.Images.Add(d.aaz(28495), Resources.Exclamation);
			cb_Environnements.ImageList = imageList1;
		}

		/// <summary>
		/// Keeps calling appConnect.Ajouter_Environnement while it returns null, trying the base
		/// name first and then the suffixed name with 1, 2, and so on. It then adds the combo item,
		/// selects it, and opens the edit dialog for it at once.
		/// </summary>
		private void Ajouter_Environnement()
		{
			claEnvironnement environnement = null;
			int compteur = 0;
			environnement = appConnect.Ajouter_Environnement(d.aaz(28481));
			while (environnement == null)
			{
				compteur++;
				environnement = appConnect.Ajouter_Environnement(d.aaz(28534) + compteur.ToString());
			}
			// The item text is the first name tried. Modifier_Environnement, called below,
			// replaces it with environnement.ToString() when its dialog returns OK.
			cboItem item = new cboItem(d.aaz(28481), environnement.Numero);
			int index = cb_Environnements.Items.Add(item);
			if (environnement.EnErreur)
			{
				cb_Environnements.set_ItemImageIndex(cb_Environnements.Items.Count - 1, 1);
			}
			else
			{
				cb_Environnements.set_ItemImageIndex(cb_Environnements.Items.Count - 1, 0);
			}
			cb_Environnements.SelectedIndex = index;
			Modifier_Environnement();
		}

		/// <summary>
		/// Asks for confirmation, then takes the lock on the environment number and stops with a
		/// warning if it can't. A successful delete removes the item and saves the list; only the
		/// failure branch releases the lock.
		/// </summary>
		private void Supprimer_Environnement()
		{
			short numero = -1;
			if (cb_Environnements.SelectedItem == null)
			{
				return;
			}
			// Valeur holds the environment number given when the item was created. It is cast to
			// short because the collections are indexed by short.
			numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			if (MessageBox.Show(this, d.aaz(28444), d.aaz(28452), MessageBoxButtons.YesNo) != DialogResult.Yes)
			{
				return;
			}
			if (!appConnect.getLockEnvironnement(numero))
			{
				MessageBox.Show(d.aaz(27870), d.aaz(27790), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			if (appConnect.Supprimer_Environnement(numero))
			{
				cb_Environnements.Items.Remove(cb_Environnements.SelectedItem);
				// Selects the first remaining environment, or -1 when the list is now empty.
				if (cb_Environnements.Items.Count > 0)
				{
					cb_Environnements.SelectedIndex = 0;
				}
				else
				{
					cb_Environnements.SelectedIndex = -1;
				}
				appConnect.Sauvegarde_Environnements();
			}
			else
			{
				appConnect.letLockEnvironnement(numero);
			}
		}

		/// <summary>
		/// Locks the selected environment, reloads its configurations under a progress display, and
		/// opens frm_Environnement on it. It then refreshes the configuration, the source list and
		/// the error button, saves, and releases the lock.
		/// </summary>
		private void Modifier_Environnement()
		{
			short numero = -1;
			frm_Environnement formulaire = null;
			claEnvironnement environnement = null;
			if (cb_Environnements.SelectedItem == null)
			{
				return;
			}
			numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			environnement = appConnect.Environnements[numero];
			// When the lock can't be obtained, the edit stops with a warning before any data is
			// read.
			if (!appConnect.getLockEnvironnement(numero))
			{
				MessageBox.Show(this, d.aaz(27830), d.aaz(27747), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			if (environnement != null)
			{
				// The dataset is cleared before Configurations.Lire_Donnees and Active_Relations
				// rebuild it, so the dialog works on freshly read data.
				environnement.Dataset.Clear();
				((ObvaLio.claBag)appConnect.Bag).Progression.Style = ObvaLio.eStyleProgression.Simple;
				((ObvaLio.claBag)appConnect.Bag).Progression.Formulaire_Principal = this;
				((ObvaLio.claBag)appConnect.Bag).Progression.Start();
				((ObvaLio.claBag)appConnect.Bag).Progression.ModifierProgression1(0, d.aaz(27677));
				Cursor = Cursors.WaitCursor;
				environnement.Configurations.Lire_Donnees();
				environnement.Active_Relations();
				((ObvaLio.claBag)appConnect.Bag).Progression.Stop();
				Cursor = Cursors.Default;
				formulaire = new frm_Environnement(environnement);
				// Clears any earlier error text before the dialog opens.
				environnement.Erreur = string.Empty;
				if (formulaire.ShowDialog(this) == DialogResult.OK)
				{
					((cboItem)cb_Environnements.SelectedItem).Affichage = environnement.ToString();
					// Invalidate followed by Update repaints the combo at once with the new
					// Affichage text.
					cb_Environnements.Invalidate(true);
					cb_Environnements.Update();
				}
				// These steps run whatever the dialog returns, so the configuration, sources
				// panel, error button and saved list also follow a cancelled edit.
				environnement.getConfiguration();
				Afficher_Sources();
				Afficher_BoutonErreurs();
				appConnect.Sauvegarde_Environnements();
			}
			// Reached on every path past the lock check, including when the environment lookup
			// returned null.
			appConnect.letLockEnvironnement(numero);
		}

		/// <summary>
		/// Builds a claEnvironnement from the full text of one chosen file and gives it a free
		/// number if its own is taken. It appends a suffix to its label, recomputes its code,
		/// removes its planning link, adds it, compiles it, then lists, selects and saves it.
		/// </summary>
		private void Importer_Environnement()
		{
			OpenFileDialog dialogue = new OpenFileDialog();
			dialogue.Multiselect = false;
			dialogue.Filter = d.aaz(27653);
			if (dialogue.ShowDialog(this) == DialogResult.OK)
			{
				Cursor = Cursors.WaitCursor;
				string contenu = File.ReadAllText(dialogue.FileName);
				claEnvironnement environnement = new claEnvironnement(contenu, appConnect.Bag);
				if (appConnect.Environnements.Items.ContainsKey(environnement.Numero))
				{
					// Gives the Add below an unused key when the file's number is already present.
					environnement.Numero = appConnect.Environnements.getNumeroSuivant();
				}
				environnement.Libelle = environnement.Libelle + d.aaz(28103);
				environnement.Recalcul_Code();
				environnement.Supprimer_Lier_Planning();
				appConnect.Environnements.Add(environnement.Numero, environnement);
				// A null result from Compile counts as failure. Each error is written to the
				// application journal and sets the error flag and text; a failure with a null
				// Errors list leaves the environment unflagged.
				if (((ObvaLio.claCompilateur)environnement.Compilateur).Compile() == null)
				{
					if (((ObvaLio.claCompilateur)environnement.Compilateur).Errors != null)
					{
						foreach (string erreur in ((ObvaLio.claCompilateur)environnement.Compilateur).Errors)
						{
							appConnect.AjouterJournalApplication(erreur, false);
							environnement.EnErreur = true;
							environnement.Erreur = d.aaz(28146);
						}
					}
				}
				int index = cb_Environnements.Items.Add(new cboItem(environnement.ToString(), environnement.Numero));
				cb_Environnements.SelectedIndex = index;
				if (environnement.EnErreur)
				{
					cb_Environnements.set_ItemImageIndex(cb_Environnements.Items.Count - 1, 1);
				}
				else
				{
					cb_Environnements.set_ItemImageIndex(cb_Environnements.Items.Count - 1, 0);
				}
				appConnect.Sauvegarde_Environnements();
				Cursor = Cursors.Default;
			}
			// Disposed whether the dialog was accepted or cancelled.
			dialogue.Dispose();
		}

		private void Ouvrir_RepertoireDestination()
		{
			short numero = -1;
			claEnvironnement environnement = null;
			if (cb_Environnements.SelectedItem == null)
			{
				return;
			}
			numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			environnement = appConnect.Environnements[numero];
			if (environnement == null)
			{
				return;
			}
			// Opens the destination folder of the environment's linked planning, passing the
			// folder path as the argument.
			Process.Start(d.aaz(28034), environnement.PlanningLier.Repertoire_Destination);
		}

		/// <summary>
		/// Points sources_Display1 at the selected environment, or at null when nothing is
		/// selected, so the panel always matches the combo.
		/// </summary>
		private void Afficher_Sources()
		{
			short numero = 0;
			claEnvironnement environnement = null;
			if (cb_Environnements.SelectedItem == null)
			{
				sources_Display1.Environnement = null;
				return;
			}
			numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			environnement = appConnect.Environnements.Items[numero];
			sources_Display1.Environnement = environnement;
		}

		/// <summary>
		/// Lets the user pick a folder, then saves the environments before switching. Only when the
		/// save succeeds and Verifier_Repertoire accepts the folder are the storage folder set, the
		/// environments reloaded and the buttons enabled. A failed save disables the buttons.
		/// </summary>
		private void Parcourir_Repertoire()
		{
			FolderBrowserDialog dialogue = new FolderBrowserDialog();
			dialogue.RootFolder = Environment.SpecialFolder.MyComputer;
			dialogue.SelectedPath = tb_Repertoire.Text;
			if (dialogue.ShowDialog(this) == DialogResult.OK)
			{
				if (!string.IsNullOrWhiteSpace(dialogue.SelectedPath))
				{
					tb_Repertoire.Text = dialogue.SelectedPath;
					Cursor = Cursors.WaitCursor;
					if (appConnect.Sauvegarde_Environnements())
					{
						// Verifier_Repertoire may rewrite the text into share or UNC form, so the
						// stored folder is the rewritten text.
						if (Verifier_Repertoire(ref tb_Repertoire))
						{
							appConnect.Repertoire_Stockage = tb_Repertoire.Text;
							appConnect.Chargement_Environnements();
							Formulaire_Charger();
							cb_Environnements.Focus();
							Activer_Boutons(true);
						}
					}
					else
					{
						Activer_Boutons(false);
					}
					Cursor = Cursors.Default;
				}
			}
			dialogue.Dispose();
		}

		private void Ouvrir_Repertoire()
		{
			if (!string.IsNullOrWhiteSpace(tb_Repertoire.Text))
			{
				Process.Start(d.aaz(28095), tb_Repertoire.Text);
			}
		}

		/// <summary>
		/// Attaches the six progress handlers, runs the environment's processing on the selected
		/// source numbers, and detaches the handlers right after it returns. Each run therefore
		/// adds and removes exactly one subscription of each.
		/// </summary>
		private void Lancer_Traitement()
		{
			claEnvironnement environnement = null;
			if (cb_Environnements.SelectedItem == null)
			{
				return;
			}
			short numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			environnement = appConnect.Environnements.Items[numero];
			List<short> selection = sources_Display1.Selection();
			environnement.Traitement.Debut_Traitement_Event += Traitement_Debut;
			environnement.Traitement.Fin_Traitement_Event += Traitement_Fin;
			environnement.Traitement.Incremente_Avancement_Event += Traitement_Incremente;
			environnement.Traitement.RAZ_Avancement_Event += Traitement_RAZ;
			environnement.Traitement.Message_Avancement_Event += Traitement_Message;
			environnement.Traitement.Initialise_Maximum_Event += Traitement_InitialiseMaximum;
			environnement.Lancer_Traitement(selection.ToArray());
			environnement.Traitement.Debut_Traitement_Event -= Traitement_Debut;
			environnement.Traitement.Fin_Traitement_Event -= Traitement_Fin;
			environnement.Traitement.Incremente_Avancement_Event -= Traitement_Incremente;
			environnement.Traitement.RAZ_Avancement_Event -= Traitement_RAZ;
			environnement.Traitement.Message_Avancement_Event -= Traitement_Message;
			environnement.Traitement.Initialise_Maximum_Event -= Traitement_InitialiseMaximum;
		}

		private void Ouvrir_RepertoireJournaux()
		{
			string repertoire = string.Empty;
			repertoire = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
			// The logs folder sits under the roaming ApplicationData folder. Nothing opens when it
			// doesn't exist.
			repertoire = Path.Combine(repertoire, d.aaz(28076), d.aaz(27996));
			if (!Directory.Exists(repertoire))
			{
				return;
			}
			Process.Start(d.aaz(27972), repertoire);
		}

		private string Lire_Version()
		{
			string version = string.Empty;
			// Fills the format with the assembly's major and minor version, the VersionSuffixe
			// resource and the build number, in that order.
			version = string.Format(d.aaz(28017), Assembly.GetExecutingAssembly().GetName().Version.Major, Assembly.GetExecutingAssembly().GetName().Version.Minor, Resources.VersionSuffixe, Assembly.GetExecutingAssembly().GetName().Version.Build);
			return version;
		}

		private void Afficher_APropos()
		{
			CalreVo.Kernel.claLicenceManager licenceManager = ((ObvaLio.claBag)appConnect.Bag).Licence.LicenceManager;
			CalreVo.Kernel.frmAProposDe formulaire = new CalreVo.Kernel.frmAProposDe(ref licenceManager, false);
			formulaire.IconPng = Resources.Icone;
			formulaire.Logo = Resources.Logo;
			formulaire.BackColorLogo = Color.White;
			formulaire.DicUrl.Add(d.aaz(27929), d.aaz(27905));
			formulaire.DicUrl.Add(d.aaz(27944), d.aaz(27937));
			formulaire.DicUrl.Add(d.aaz(27329), d.aaz(27385));
			formulaire.RechercheMAJActivee = false;
			formulaire.Texte_Copyright_Composants = "";
			formulaire.ShowDialog();
			formulaire.Dispose();
		}

		/// <summary>
		/// Accepts empty or blank text straight away. Otherwise it rewrites a path found among
		/// shares to the share's string form, rejecting share types other than Disk and Device, or
		/// converts the path to UNC form. It then requires the folder to exist. Failures turn the
		/// box light salmon and return false.
		/// </summary>
		private bool Verifier_Repertoire(ref VSTextBox zone)
		{
			Share partage = null;
			string chemin = null;
			if (zone.BoxText.Trim().Length == 0)
			{
				zone.BoxBackColor = SystemColors.Window;
				return true;
			}
			Cursor = Cursors.WaitCursor;
			// The wait cursor set just above is restored before each later return.
			partage = ShareCollection.PathToShare(zone.BoxText);
			if (partage != null)
			{
				if (partage.ShareType == ShareType.Disk || partage.ShareType == ShareType.Device)
				{
					zone.BoxText = zone.BoxText.Replace(partage.Path, partage.ToString());
				}
				else
				{
					MessageBox.Show(this, d.aaz(27292), d.aaz(27156), MessageBoxButtons.OK, MessageBoxIcon.Hand);
					zone.BoxBackColor = Color.LightSalmon;
					Cursor = Cursors.Default;
					return false;
				}
			}
			else
			{
				chemin = ShareCollection.PathToUnc(zone.BoxText);
				zone.BoxText = chemin;
			}
			if (!Directory.Exists(zone.BoxText))
			{
				MessageBox.Show(this, d.aaz(27150), d.aaz(27636), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				zone.BoxBackColor = Color.LightSalmon;
				Cursor = Cursors.Default;
				return false;
			}
			zone.BoxBackColor = SystemColors.Window;
			Cursor = Cursors.Default;
			return true;
		}

		private void Traitement_InitialiseMaximum(int valeur)
		{
			maximum = valeur;
		}

		private void Traitement_Message(string texte)
		{
			message = texte;
			// The maximum > 0 guard avoids dividing by zero before a total arrives. For example,
			// avancement 3 with maximum 12 shows 25.
			if (maximum > 0)
			{
				((ObvaLio.claBag)appConnect.Bag).Progression.ModifierProgression1((int)((double)avancement / maximum * 100), message);
			}
		}

		private void Traitement_RAZ()
		{
			((ObvaLio.claBag)appConnect.Bag).Progression.ModifierProgression1(0, string.Empty);
			avancement = 0;
		}

		private void Traitement_Incremente()
		{
			// The cap means increments alone never reach 100: with maximum 4, avancement stops at
			// 3, which shows 75.
			if (avancement < maximum - 1)
			{
				avancement++;
			}
			((ObvaLio.claBag)appConnect.Bag).Progression.ModifierProgression1((int)((double)avancement / (double)maximum * 100d), message);
		}

		/// <summary>
		/// Re-enables every control that Traitement_Debut disabled and stops the progress display.
		/// </summary>
		private void Traitement_Fin()
		{
			cb_Environnements.Enabled = true;
			tb_Repertoire.ReadOnly = false;
			btn_RepertoireLogs.Enabled = true;
			btn_AjouterEnvironnement.Enabled = true;
			btn_APropos.Enabled = true;
			btn_GenererSources.Enabled = true;
			btn_FermerFormulaire.Enabled = true;
			btn_AjouterFichierEnvironnement.Enabled = true;
			btn_ModifierEnvironnement.Enabled = true;
			btn_RepertoireDestination.Enabled = true;
			btn_SupprimerEnvironnement.Enabled = true;
			sources_Display1.Enabled = true;
			cbx_Verbeux.Enabled = true;
			((ObvaLio.claBag)appConnect.Bag).Progression.Stop();
		}

		/// <summary>
		/// Locks the form while processing runs. It disables the same controls Traitement_Fin later
		/// re-enables, starts a Double-style progress display, and sets its second line to -1 with
		/// empty text.
		/// </summary>
		private void Traitement_Debut()
		{
			cb_Environnements.Enabled = false;
			tb_Repertoire.ReadOnly = true;
			btn_RepertoireLogs.Enabled = false;
			btn_AjouterEnvironnement.Enabled = false;
			btn_APropos.Enabled = false;
			btn_GenererSources.Enabled = false;
			btn_FermerFormulaire.Enabled = false;
			btn_AjouterFichierEnvironnement.Enabled = false;
			btn_ModifierEnvironnement.Enabled = false;
			btn_RepertoireDestination.Enabled = false;
			btn_SupprimerEnvironnement.Enabled = false;
			sources_Display1.Enabled = false;
			cbx_Verbeux.Enabled = false;
			((ObvaLio.claBag)appConnect.Bag).Progression.Style = ObvaLio.eStyleProgression.Double;
			((ObvaLio.claBag)appConnect.Bag).Progression.Formulaire_Principal = this;
			((ObvaLio.claBag)appConnect.Bag).Progression.Start();
			((ObvaLio.claBag)appConnect.Bag).Progression.ModifierProgression2(-1, string.Empty);
		}

		private void OnEnvironnementAjouter(object sender, EventArgs e)
		{
			Ajouter_Environnement();
		}

		private void btn_SupprimerEnvironnement_Click(object sender, EventArgs e)
		{
			Supprimer_Environnement();
		}

		private void btn_ModifierEnvironnement_Click(object sender, EventArgs e)
		{
			Modifier_Environnement();
		}

		private void btn_FermerFormulaire_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void btn_AjouterFichierEnvironnement_Click(object sender, EventArgs e)
		{
			Importer_Environnement();
		}

		private void cb_Environnements_SelectedIndexChanged(object sender, EventArgs e)
		{
			Afficher_Sources();
		}

		private void OnRepertoireOuvrir(object sender, EventArgs e)
		{
			Ouvrir_Repertoire();
		}

		private void OnRepertoireParcourir(object sender, EventArgs e)
		{
			Parcourir_Repertoire();
		}

		private void btn_GenererSources_Click(object sender, EventArgs e)
		{
			// Lancer_Traitement runs before the cursor is restored, so the wait cursor covers the
			// whole processing call.
			Cursor = Cursors.WaitCursor;
			Lancer_Traitement();
			Cursor = Cursors.Default;
		}

		private void OnRepertoireValidated(object sender, EventArgs e)
		{
			// Saves before Repertoire_Stockage takes the typed folder, then reloads and rebuilds
			// the list. A failed save disables the action buttons instead.
			Cursor = Cursors.WaitCursor;
			if (appConnect.Sauvegarde_Environnements())
			{
				appConnect.Repertoire_Stockage = tb_Repertoire.Text;
				appConnect.Chargement_Environnements();
				Formulaire_Charger();
				Activer_Boutons(true);
			}
			else
			{
				Activer_Boutons(false);
			}
			Cursor = Cursors.Default;
		}

		/// <summary>
		/// Covers only the five action buttons; the folder, logs, help, about and close buttons
		/// stay usable.
		/// </summary>
		private void Activer_Boutons(bool actif)
		{
			btn_AjouterEnvironnement.Enabled = actif;
			btn_ModifierEnvironnement.Enabled = actif;
			btn_SupprimerEnvironnement.Enabled = actif;
			btn_AjouterFichierEnvironnement.Enabled = actif;
			btn_GenererSources.Enabled = actif;
		}

		private void Afficher_BoutonErreurs()
		{
			short numero = 0;
			claEnvironnement environnement = null;
			if (cb_Environnements.SelectedItem == null)
			{
				return;
			}
			numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			environnement = appConnect.Environnements[numero];
			// The error button shows only when the compiler lists at least one error in
			// ListeErreursByMethode.
			btnShowErreurs.Visible = environnement.Compilateur.ListeErreursByMethode.Count > 0;
		}

		private void Afficher_Erreurs()
		{
			short numero = 0;
			claEnvironnement environnement = null;
			// The dialog is created before the selection check, so it also exists when nothing is
			// selected and no dialog is shown.
			frm_ErreursMethodesCalculs formulaire = new frm_ErreursMethodesCalculs();
			if (cb_Environnements.SelectedItem == null)
			{
				return;
			}
			numero = (short)((cboItem)cb_Environnements.SelectedItem).Valeur;
			environnement = appConnect.Environnements[numero];
			formulaire.Formulaire_Configurer(environnement);
			formulaire.ShowDialog(this);
		}

		private void Afficher_Aide()
		{
			string repertoire = Path.GetDirectoryName(Application.ExecutablePath);
			// The help file path is built from the executable's directory. When the file is
			// missing, the message shows the full path that was tried.
			string fichier = Path.Combine(repertoire, d.aaz(27546), d.aaz(27550), d.aaz(27537));
			if (File.Exists(fichier))
			{
				Process.Start(fichier);
				return;
			}
			MessageBox.Show(string.Format(d.aaz(27574), fichier), d.aaz(27461), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}

		private void btn_RepertoireDestination_Click(object sender, EventArgs e)
		{
			Ouvrir_RepertoireDestination();
		}

		private void Btn_RepertoireLogs_Click(object sender, EventArgs e)
		{
			Ouvrir_RepertoireJournaux();
		}

		private void cbx_Verbeux_CheckedChanged(object sender, EventArgs e)
		{
			appConnect.Mode_Verbeux = cbx_Verbeux.Checked;
		}

		private void OnKeyDown(object sender, KeyEventArgs e)
		{
			// Escape closes the form with a Cancel result; F1 opens help.
			if (e.KeyCode == Keys.Escape)
			{
				DialogResult = DialogResult.Cancel;
				Close();
				return;
			}
			if (e.KeyCode == Keys.F1)
			{
				Afficher_Aide();
			}
		}

		private void btn_APropos_Click(object sender, EventArgs e)
		{
			Afficher_APropos();
		}

		private void OnRepertoireValidating(object sender, VSCancelEventArgs e)
		{
			// A false result from Verifier_Repertoire cancels validation of the folder box.
			e.Cancel = !Verifier_Repertoire(ref tb_Repertoire);
		}

		private void btnShowErreurs_Click(object sender, EventArgs e)
		{
			Afficher_Erreurs();
		}

		private void btn_Aide_Click(object sender, EventArgs e)
		{
			Afficher_Aide();
		}
	}
}
