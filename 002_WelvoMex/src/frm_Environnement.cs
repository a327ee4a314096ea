/*
 * Edits one environment in a modal dialog. The editable parts are its name, its linked planning
 * with the destination folder, and three lists of sources, relations and configurations shown in
 * VSComboBox controls. The two-argument constructor stores the environment and an optional caller
 * action, fills every control, and registers an environment session. Each button handler calls one
 * worker method and then refreshes the planning buttons. Most workers open a child dialog and
 * record an Entity.Action history entry through Session_Management, remove that entry when the
 * user cancels, and finish with Sauvegarde(false). The Source and Config fields follow the combo
 * selections, and the edit and delete workers act on those fields.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using WelvoMex;
using CalreVo.Controls;
using CalreVo.Kernel;
using Colonne = AppConnect.Sources.Colonne;

namespace WelvoMex
{
	/// <summary>
	/// Env must be set through the two-argument constructor before any worker method runs. Only
	/// Remplir_Formulaire and Remplir_Statut_BoutonEnvironnement test Env for null; the others use
	/// it directly.
	/// </summary>
	public class frm_Environnement : Form
	{
		/// <summary>
		/// Environment being edited. It is set only by the two-argument constructor; the
		/// parameterless constructor leaves it null.
		/// </summary>
		private claEnvironnement Env;

		/// <summary>
		/// Configuration currently picked in cbo_ConfigurationEnCours, or the one just created by
		/// Ajouter_Nouvelle_Configuration. It is the target of
		/// Modifier_Configuration_De_L_Environnement, which does nothing while it is null.
		/// </summary>
		private claConfiguration Config;

		/// <summary>
		/// Source currently picked in cbo_Source. Creer_Nouvelle_Source swaps it for the new source
		/// while that source is edited, and puts the previous value back if the edit is abandoned.
		/// </summary>
		private claSource Source;

		private ToolTip ToolTip_Bouton;

		/// <summary>
		/// True between a Suspendre_Formulaire(true) call and the matching
		/// Suspendre_Formulaire(false) call. It is read from outside through FormulaireSuspendu.
		/// </summary>
		private bool _formulaireSuspendu;

		/// <summary>
		/// Session object returned when this environment's number is registered with
		/// Session_Management. It is kept here and cleared by the finalizer.
		/// </summary>
		private Entity.Session_Environnement p_oSession_Env;

		/// <summary>
		/// Action record supplied by the caller. Liste_Remarque_de_Modification appends remark
		/// lines to its Modifications text, and every remark is silently dropped when it is null.
		/// </summary>
		private Entity.Action oAction;

		public bool FormulaireSuspendu => _formulaireSuspendu;

		/// <summary>
		/// Builds the controls and sets the tooltip timings, the localised tooltips, the combo
		/// bindings, the image list and the translated captions, without touching any environment.
		/// The two-argument constructor chains here first.
		/// </summary>
		public frm_Environnement()
		{
			InitializeComponent();
			Env = null;
			Config = null;
			ToolTip_Bouton = new ToolTip();
			oAction = null;
			// Delays are in milliseconds. A tooltip stays for 5 s, appears after 1 s, and takes
			// 0.5 s to move between controls. ShowAlways keeps tooltips working while the form is
			// not the active window.
			ToolTip_Bouton.AutoPopDelay = 5000;
			ToolTip_Bouton.InitialDelay = 1000;
			ToolTip_Bouton.ReshowDelay = 500;
			ToolTip_Bouton.ShowAlways = true;
			_formulaireSuspendu = false;
			Initialiser_Liste_Info_fonction();
			// "Valeur" and "Affichage" name the cboItem members the combos bind to: the stored value
			// and the displayed text.
			cbo_ConfigurationEnCours.ValueMember = "Valeur";
			cbo_ConfigurationEnCours.DisplayMember = "Affichage";
			cbo_Relation.ValueMember = "Valeur";
			cbo_Relation.DisplayMember = "Affichage";
			cbo_Source.ValueMember = "Valeur";
			cbo_Source.DisplayMember = "Affichage";
			// The image list is filled before any combo item receives a state value, because the
			// combos draw item images from it.
			Remplir_liste_Images();
			Traduire_Formulaire();
		}

		/// <summary>
		/// Chaining to this() guarantees that the controls exist before Remplir_Formulaire writes
		/// to them.
		/// </summary>
		public frm_Environnement(claEnvironnement p_Env, Entity.Action p_oAction)
			:this()
		{
			Env = p_Env;
			oAction = p_oAction;
			// The form is filled before the session is registered. An exception while filling
			// therefore leaves no session behind for this form.
			Remplir_Formulaire();
			
			// Registers a session keyed by the environment number. The result is only stored,
			// never read again in this class.
			p_oSession_Env = p_Env.Application.Session_Management.Ajouter_SessionEnvironnement(p_Env.Numero);
		

		}

		/// <summary>
		/// The finalizer only drops the reference to the session object; it does not close or
		/// remove the session.
		/// </summary>
		~frm_Environnement()
		{
			p_oSession_Env = null;
		}

		/// <summary>
		/// Each tooltip text is looked up in the localisation bag under TextKeys.ResourceCategory,
		/// with two text variants passed after the category.
		/// </summary>
		private void Initialiser_Liste_Info_fonction()
		{
			ToolTip_Bouton.SetToolTip(btn_Add_Source, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Ajouter une nouvelle Source", "2를 테이블  추가"));
			ToolTip_Bouton.SetToolTip(btn_Add_Configuration, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Ajouter une Configuration", "11틀  추가"));
			ToolTip_Bouton.SetToolTip(btn_AddRelation, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Ajouter une relation", "를  추가"));
			ToolTip_Bouton.SetToolTip(btn_Modifier_Source, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modifier les options de la source", "소스의 옵션을 수정"));
			ToolTip_Bouton.SetToolTip(btn_Modifier_Configuration, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modifier la Configuration", "변경 구성"));
			ToolTip_Bouton.SetToolTip(btn_ModifierRelation, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modifier la relation", "변경 관계 "));
			ToolTip_Bouton.SetToolTip(btn_Delete_Configuration, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer la Configuration", "구성 삭제"));
			ToolTip_Bouton.SetToolTip(btn_Supprimer_Source, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer cette source de données", "이 데이터 원본을 삭제"));
			ToolTip_Bouton.SetToolTip(btn_Del_Relation, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer la relation", "삭제 관계"));
			ToolTip_Bouton.SetToolTip(btnModifierPlanningLie, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modifier la liaison de planning", "계획의 링크를 편집"));
			ToolTip_Bouton.SetToolTip(btn_SupprimerLiaisonPlanning, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer la liaison de planning", "계획의 연결 삭제"));
			ToolTip_Bouton.SetToolTip(btn_Verifier_Liaison, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(32915), ResourceStringDecoder.LookupString(33000)));
		}

		/// <summary>
		/// Both planning buttons sit at the same designer location, so exactly one is shown when
		/// Env exists. Edit shows when no planning is linked (PlanningLier null or IDPlanning 0);
		/// remove shows when one is. For example, IDPlanning 42 shows the remove button.
		/// </summary>
		private void Remplir_Statut_BoutonEnvironnement()
		{
			if (Env != null)
			{
				if (Env.PlanningLier != null && Env.PlanningLier.IDPlanning != 0)
				{
					btnModifierPlanningLie.Visible = false;
					btn_SupprimerLiaisonPlanning.Visible = true;
				}
				else
				{
					btnModifierPlanningLie.Visible = true;
					btn_SupprimerLiaisonPlanning.Visible = false;
				}
				// The error button appears only while the compiler holds at least one entry in
				// ListeErreursByMethode, so an empty list hides it again.
				btn_Erreurs.Visible = Env.Compilateur.ListeErreursByMethode.Count > 0;
			}
			else
			{
				// With no environment both planning buttons are hidden, and btn_Erreurs keeps
				// whatever visibility it already had.
				btnModifierPlanningLie.Visible = false;
				btn_SupprimerLiaisonPlanning.Visible = false;
			}
		}

		/// <summary>
		/// Runs last in the constructor so the localised captions replace the Text and LabelText
		/// values written by InitializeComponent.
		/// </summary>
		private void Traduire_Formulaire()
		{
			this.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(32780), ResourceStringDecoder.LookupString(32877));
			cbo_ConfigurationEnCours.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(32886), ResourceStringDecoder.LookupString(33189));
			cbo_Relation.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33165), ResourceStringDecoder.LookupString(33250));
			cbo_Source.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33278), ResourceStringDecoder.LookupString(33057));
			txt_Nom_Environnement.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33083), ResourceStringDecoder.LookupString(33024));
			txt_carnum.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33040), ResourceStringDecoder.LookupString(33134));
			txt_LiaisonPlanning.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33126), ResourceStringDecoder.LookupString(33151));
			txt_RepDestination.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33743), ResourceStringDecoder.LookupString(33732));
			btn_Supprimer_Historiques.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33579), ResourceStringDecoder.LookupString(33558));
			btn_Erreurs.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33605), ResourceStringDecoder.LookupString(33626));
			btn_Annuler.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(33992), ResourceStringDecoder.LookupString(33985));
			btnModifierPlanningLie.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(34583), ResourceStringDecoder.LookupString(34668));
			btn_SupprimerLiaisonPlanning.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(34663), ResourceStringDecoder.LookupString(34684));
			btn_Verifier_Liaison.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(34678), ResourceStringDecoder.LookupString(34639));
			btn_Voir_Historiques.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(34640), ResourceStringDecoder.LookupString(47273));
		}

		private void Liste_Remarque_de_Modification(string pStrRemarques)
		{
			if (oAction != null)
			{
				// Each remark is followed by a line break, so successive calls leave one remark
				// per line in oAction.Modifications.
				oAction.Modifications = oAction.Modifications + pStrRemarques;
				oAction.Modifications = oAction.Modifications + Environment.NewLine;
			}
		}

		/// <summary>
		/// Opens the history viewer for this environment number. The wait cursor covers only the
		/// configuration of the viewer, not the time the modal window is open.
		/// </summary>
		private void Voir_Historiques()
		{
			frm_Visualiser_Historiques unFormulaire = new frm_Visualiser_Historiques();
			this.Cursor = Cursors.WaitCursor;
			unFormulaire.Formulaire_Configurer(AppConnect.claAppConnect.Instance(), Env.Numero, true, -1L);
			this.Cursor = Cursors.Default;
			unFormulaire.ShowDialog(this);
			// ShowDialog does not dispose a modal form, so the viewer is disposed explicitly once
			// it closes.
			unFormulaire.Dispose();
		}

		/// <summary>
		/// Shows the per-method error list. The button state is refreshed afterwards so btn_Erreurs
		/// hides once the compiler no longer reports errors.
		/// </summary>
		private void Lancer_Verification_Integrite()
		{
			frm_ErreursMethodesCalculs frm = new frm_ErreursMethodesCalculs();
			frm.Formulaire_Configurer(Env);
			frm.ShowDialog(this);
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// Pairs the wait cursor with SuspendLayout. Every call with true must be followed by a
		/// call with false, otherwise the layout stays suspended, the cursor stays busy and
		/// FormulaireSuspendu stays true.
		/// </summary>
		private void Suspendre_Formulaire(bool p_bSuspendre)
		{
			if (p_bSuspendre)
			{
				this.Cursor = Cursors.WaitCursor;
				this.SuspendLayout();
			}
			else
			{
				this.Cursor = Cursors.Default;
				// ResumeLayout() without an argument also performs any layout that was postponed
				// while suspended.
				this.ResumeLayout();
			}
			_formulaireSuspendu = p_bSuspendre;
		}

		#region extention de l'image liste
		/// <summary>
		/// Initie l'utilisation des images dans la combo
		/// </summary>
		private void Remplir_liste_Images()
		{
			// Remplissage de la ImageList
			img_Liste.Images.Clear();
			// Order matters. The blank 16x16 bitmap is added first and the warning icon second,
			// and the code writes 0 for valid items and 1 for invalid ones into the combos'
			// per-item indexer.
			Bitmap oBitmap = new Bitmap(16, 16);
			img_Liste.Images.Add("Aucun", oBitmap);
			img_Liste.Images.Add("Erreur", WelvoMex.Properties.Resources.Warning16);

			// Only the relation and configuration combos are linked here; cbo_Source receives the
			// same list in InitializeComponent.
			cbo_Relation.ImageList = img_Liste;
			cbo_ConfigurationEnCours.ImageList = img_Liste;
		}

		/// <summary>
		/// Change l'etat du combobox des relations
		/// </summary>
		private void Switch_cbo_relation(claDataRelation p_Relation, int iEtat)
		{
			// Matching is by reference. Only items that hold this exact claDataRelation instance
			// change state, so a copy of the relation matches nothing.
			for (int i = 0; i < cbo_Relation.Items.Count; i++)
			{
				cboItem oItem = (cboItem)cbo_Relation.Items[i];
				if (oItem.Valeur == (object)p_Relation)
				{
					// The indexer stores the state value for item i. Every item holding the
					// instance is updated, not only the first one.
					cbo_Relation[i] = iEtat;
				}
			}
		}

		/// <summary>
		/// Change l'etat du combobox des configurations
		/// </summary>
		private void Change_etat_cbo_config(claConfiguration p_Config, int iEtat)
		{
			for (int i = 0; i < cbo_ConfigurationEnCours.Items.Count; i++)
			{
				cboItem oItem = (cboItem)cbo_ConfigurationEnCours.Items[i];
				// Configuration items store the short Numero boxed as their value. It is unboxed
				// to short and compared by number, so a value of any other type would make the
				// cast throw.
				if ((short)oItem.Valeur == p_Config.Numero)
				{
					cbo_ConfigurationEnCours[i] = iEtat;
				}
			}
		}
		#endregion

		/// <summary>
		/// Does nothing unless a planning is linked. A failed Controle_Liaison shows one message
		/// picked from the opening error code; when that code is 0, it shows another message that
		/// names the planning. A successful check rereads the planning configuration, checks the
		/// mappings of default-type configurations, reports the outcome and refreshes the
		/// destination folder.
		/// </summary>
		private void Verifier_Liaison_Planning()
		{
			// Stays empty unless a non-zero error code matches one of the switch cases below.
			string sMessageErreur = string.Empty;
			// No message is shown when Env, PlanningLier or the link itself is absent.
			if (Env != null && Env.PlanningLier != null && Env.PlanningLier.EstLier())
			{
				// Every branch below ends with Suspendre_Formulaire(false), so the form is always
				// resumed before the method returns.
				Suspendre_Formulaire(true);
				if (!Env.PlanningLier.Controle_Liaison(Env.Code))
				{
					if (Env.PlanningLier.Code_Erreur_Retour_Ouverture != 0)
					{
						// Codes -7 to -1 and 1 to 12 each have their own text. Any other non-zero
						// code leaves sMessageErreur empty, and the outer message is then shown
						// with an empty argument.
						switch (Env.PlanningLier.Code_Erreur_Retour_Ouverture)
						{
							case -1:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(48308), ResourceStringDecoder.LookupString(48350));
								break;
							case -2:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(48224), ResourceStringDecoder.LookupString(48254));
								break;
							case -3:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45306), ResourceStringDecoder.LookupString(45250));
								break;
							case -4:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45061), ResourceStringDecoder.LookupString(45459));
								break;
							case -5:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45373), ResourceStringDecoder.LookupString(45421));
								break;
							case -6:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45756), ResourceStringDecoder.LookupString(45801));
								break;
							case -7:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45778), ResourceStringDecoder.LookupString(45611));
								break;
							case 1:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45594), ResourceStringDecoder.LookupString(45587));
								break;
							case 2:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45973), ResourceStringDecoder.LookupString(46026));
								break;
							case 3:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45935), ResourceStringDecoder.LookupString(45919));
								break;
							case 4:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(46225), ResourceStringDecoder.LookupString(46230));
								break;
							case 5:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(46120), ResourceStringDecoder.LookupString(46113));
								break;
							case 6:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(46523), ResourceStringDecoder.LookupString(46473));
								break;
							case 7:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(43312), ResourceStringDecoder.LookupString(43668));
								break;
							case 8:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(43563), ResourceStringDecoder.LookupString(43552));
								break;
							case 9:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(43527), ResourceStringDecoder.LookupString(43541));
								break;
							case 10:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44572), ResourceStringDecoder.LookupString(44565));
								break;
							case 11:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44635), ResourceStringDecoder.LookupString(44624));
								break;
							case 12:
								sMessageErreur = Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(45027), ResourceStringDecoder.LookupString(45041));
								break;
						}
						// The chosen text is passed as a format argument into a second localised
						// message, so the box shows the general failure wording followed by the
						// detail.
						MessageBox.Show(this, Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44815), ResourceStringDecoder.LookupString(44829), sMessageErreur), Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44917), ResourceStringDecoder.LookupString(44867)), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
						Suspendre_Formulaire(false);
					}
					else
					{
						// Reached when Controle_Liaison fails but the opening error code is 0. The
						// planning's ToString() is used as the message argument.
						MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(41407), ResourceStringDecoder.LookupString(41374), Env.PlanningLier.ToString()), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44917), ResourceStringDecoder.LookupString(44867)), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
						Suspendre_Formulaire(false);
					}
				}
				else
				{
					if (Env.PlanningLier.RelireConfiguration())
					{
						// default(eTypeConfiguration) is the enum's zero value, so only
						// configurations of that type have their mappings checked.
						List<claConfiguration> lesConfigurations = Env.Configurations.getByType(default(eTypeConfiguration));
						foreach (claConfiguration uneConfig in lesConfigurations)
						{
							// One warning box is shown for each configuration whose
							// Verifie_Mappages returns true, so several boxes can appear one after
							// another.
							if (uneConfig.Verifie_Mappages())
							{
								MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(41544), ResourceStringDecoder.LookupString(41781)), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44917), ResourceStringDecoder.LookupString(44867)), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
						}
					}
					else
					{
						MessageBox.Show(this, Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(42196), ResourceStringDecoder.LookupString(42029)), Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44917), ResourceStringDecoder.LookupString(44867)), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					}
					// Shown after both branches of RelireConfiguration. sMessageErreur is always
					// empty on this path, because it is only assigned when Controle_Liaison fails.
					MessageBox.Show(this, Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(42411), ResourceStringDecoder.LookupString(42522), sMessageErreur), Env.Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(44917), ResourceStringDecoder.LookupString(42574)), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					// The destination folder is shown from the planning data that was just reread.
					txt_RepDestination.Text = Env.PlanningLier.Repertoire_Destination;
					Suspendre_Formulaire(false);
				}
			}
		}

		/// <summary>
		/// Fills the three combos first, then the header fields. The environment number is
		/// formatted with at least two digits, so 7 shows "07" and 123 shows "123".
		/// </summary>
		private void Remplir_Formulaire()
		{
			if (Env != null)
			{
				Remplir_liste_Sources();
				Remplir_liste_Configurations();
				Remplir_Listes_Relations();
				txt_carnum.Text = Env.Numero.ToString("00");
				txt_Nom_Environnement.Text = Env.Libelle;
				if (Env.PlanningLier != null)
				{
					txt_LiaisonPlanning.Text = Env.PlanningLier.ToString();

					// A null, empty or blank folder path is shown as an empty box.
					if (!string.IsNullOrWhiteSpace(Env.PlanningLier.Repertoire_Destination))
					{
						txt_RepDestination.Text = Env.PlanningLier.Repertoire_Destination;
					}
					else
					{
						txt_RepDestination.Text = string.Empty;
					}
				}
				// The alert label is written only when the environment is in error; otherwise it
				// keeps its designer state, which has no text.
				if (Env.EnErreur)
				{
					lbl_Alerte.Text = Env.Erreur;
				}
			}
			// Runs even when Env is null, so that both planning buttons end up hidden.
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// Only the name is copied from the form back to Env; sources, relations and configurations
		/// were already changed directly by the worker methods. A remark is logged only when the
		/// name actually differs, then the dialog closes with OK.
		/// </summary>
		private void Enregistrer_Env()
		{
			if (Env.Libelle != txt_Nom_Environnement.Text)
			{
				Liste_Remarque_de_Modification(Env.Bag.Local.GetText(TextKeys.ResourceCategory, "Modification de l'environnement", "환경의 변형"));
				Env.Libelle = txt_Nom_Environnement.Text;
			}
			base.DialogResult = DialogResult.OK;
			Close();
		}

		/// <summary>
		/// The new configuration is added to Env.Configurations before its edit dialog opens. It
		/// stays there whether that edit is confirmed or cancelled.
		/// </summary>
		private void Ajouter_Nouvelle_Configuration()
		{
			claConfiguration laConfig = new claConfiguration(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(55545), ResourceStringDecoder.LookupString(55509)));
			Env.Configurations.Add(laConfig);
			Config = laConfig;
			Modifier_Configuration_De_L_Environnement();
		}

		/// <summary>
		/// Creates a Configuration/Modification action before the dialog opens. OK fills its
		/// after-state and change text; cancel removes the action. Either way the session is saved
		/// and the configuration combo is rebuilt, so new or renamed configurations appear.
		/// </summary>
		private void Modifier_Configuration_De_L_Environnement()
		{
			if (Config != null)
			{
				Suspendre_Formulaire(true);
				Entity.Action unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Configuration, eTypeAction.Modification);
				unHistorique.Etat_Avant = "";
				unHistorique.ID_Element = Config.Numero;
				frm_Configuration unFormulaire = new frm_Configuration(Config);
				// The form is resumed before ShowDialog, so the cursor and layout are back to
				// normal while the user works in the child dialog.
				Suspendre_Formulaire(false);
				if (unFormulaire.ShowDialog(this) == DialogResult.OK)
				{
					unHistorique.Etat_Apres = "";
					unHistorique.Modifications = unFormulaire.Modifications;
					Liste_Remarque_de_Modification(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Voir la Configuration => {0} - {1}", "보기 구성 => {0} - {1}", Config.Numero.ToString(), Config.Libelle));
				}
				else
				{
					Env.Application.Session_Management.SupprimerAction(unHistorique);
				}
				Env.Application.Session_Management.Sauvegarde(false);
				Remplir_liste_Configurations();
			}
		}

		/// <summary>
		/// A Creation action is recorded before the type picker opens, and cancelling the picker
		/// removes it. Once a type is chosen, the same action is handed to Modifier_Source, so
		/// creating and editing the source produce a single history entry.
		/// </summary>
		private void Creer_Nouvelle_Source()
		{
			// Getting the previous source in case of cancel
			claSource p_SourceOld = Source;

			Entity.Action unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Source, eTypeAction.Creation);
			unHistorique.Etat_Avant = null;

			frm_SelectionTypeSource unFormulaire = new frm_SelectionTypeSource();
			
			if (unFormulaire.ShowDialog(this) == DialogResult.OK)
			{
				// The cancel path below removes the new source from Env.Liste_Sources by its
				// number, so Nouvelle_Source is expected to have registered it there.
				claSource nouvelleSource = Env.Liste_Sources.Nouvelle_Source(unFormulaire.Type);

				// Get the new source
				Source = nouvelleSource;
				// If it was aborted, deleting the new source and restoring the previous one
				if (!Modifier_Source(unHistorique))
				{
					// On cancel, Modifier_Source has already removed the shared action, so only
					// the source itself is undone here.
					Env.Liste_Sources.Supprimer_Source(Source.Numero);
					Source = p_SourceOld;
				}
				else
				{
					// The element id is filled only now, because the new source's number is known
					// only after creation.
					unHistorique.ID_Element = Source.Numero;
					unHistorique.Etat_Apres = Source.Configuration;
					Liste_Remarque_de_Modification(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Ajouter une Source2 => {0} - {1}", "Ajouter une Source2 => {0} - {1}", Source.Numero.ToString(), Source.Libelle));
				}
			}
			else
			{
				Env.Application.Session_Management.SupprimerAction(unHistorique);
			}
			// The session is saved on every path, including when the type picker was cancelled.
			Env.Application.Session_Management.Sauvegarde(false);
		}

		/// <summary>
		/// Returns true only when the source dialog closes with OK. Without p_Historique it creates
		/// its own Source/Modification action, with the current source configuration as the
		/// before-state. On OK it reloads the compiler functions, rereads the data, rebuilds the
		/// source combo, and revalidates the relations and configurations that use the source. An
		/// exception shows an error box, writes the message to the application log and returns
		/// false.
		/// </summary>
		private bool Modifier_Source(Entity.Action p_Historique = null)
		{
			string lslibelleLien = string.Empty;
			Entity.Action unHistorique;
			bool RetourOk = false;

			// With no current source it returns false at once, before any history action is
			// created.
			if (Source == null)
				return (false);

			try
			{
				if (p_Historique == null)
				{
					unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Source, eTypeAction.Modification);
					unHistorique.Etat_Avant = Source.Configuration;
					unHistorique.ID_Element = Source.Numero;
				}
				else
				{
					unHistorique = p_Historique;
				}

				frm_Source unFormulaire = new frm_Source();
				Suspendre_Formulaire(true);
				unFormulaire.Formulaire_Configurer(eTypeSaisie.Modification, Source);
				Suspendre_Formulaire(false);
				if (unFormulaire.ShowDialog(this) == DialogResult.OK)
				{

					Env.Recharger_Fonctions_Compilateur();
					Cursor = Cursors.WaitCursor;
					Source.Relire_Donnee(false);
					// The rebuild keeps the previously selected index, so the edited source stays
					// selected as long as the list order is unchanged.
					Remplir_liste_Sources();
					Cursor = Cursors.Default;
					// These checks set Valide and the combo state on every relation and
					// configuration that uses this source. Valide persists on the objects, so
					// later rebuilds of those combos show the same flags.
					Verifier_Source_Utilisee_Liee_Configuration(Source.Numero);
					Controle_Validite_Configuration(Source.Numero);

					// The after-state is taken from the source configuration once the dialog has
					// applied its changes.
					unHistorique.Etat_Apres = Source.Configuration;
					unHistorique.Modifications = unFormulaire.Modifications;
					Liste_Remarque_de_Modification(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modifier une source => {0} - {1}", "Modifier une source => {0} - {1}", Source.Numero.ToString(), Source.Libelle));
					
					RetourOk = true;
				}
				else
				{
					Env.Application.Session_Management.SupprimerAction(unHistorique);
					RetourOk = false;
				}
				unFormulaire.Dispose();
				Env.Application.Session_Management.Sauvegarde(false);
			}
			catch (Exception exp)
			{
				MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Une erreur empêche la modification de la source!" + Environment.NewLine + "Detail de l'erreur    {0}" + Environment.NewLine + Environment.NewLine + "Le programme la quitte", "Une erreur empêche la modification de la source!" + Environment.NewLine + "Detail de l'erreur    {0}" + Environment.NewLine + Environment.NewLine + "Le programme la quitte", exp.Message), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Detail de l'erreur", "변경의 상세 내용"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				// The log entry carries only the exception message, not its stack trace.
				claAppConnect.Instance().AjouterJournalApplication("에러:\n" + exp.Message, false);
				return false;
			}

			return RetourOk;
		}

		/// <summary>
		/// For each relation that touches the source, every column the relation uses on that side
		/// must still exist in the source. A relation whose origin and destination are both this
		/// source is checked on both sides. For example, origin columns A and B against a source
		/// that now has only A makes the relation invalid: it gets a warning, Valide false and
		/// state 1. Otherwise it gets Valide true and state 0.
		/// </summary>
		private void Verifier_Source_Utilisee_Liee_Configuration(short p_iIDSource)
		{
			List<claDataRelation> listeRelation = null;
			claSource laSource = null;
			bool mappageReste = true;
			bool mappageDest = true;
			// Recherche l'id de la relation dans la liste
			List<claDataRelation> listeRelIdCible = new List<claDataRelation>();
			listeRelation = Find_RelationByNumSource(p_iIDSource);
			foreach (claDataRelation uneRelation in listeRelation)
			{
				// Both flags are reset for each relation, so a failure in one relation does not
				// mark the next one invalid.
				mappageReste = true;
				mappageDest = true;
				laSource = Env.Sources(p_iIDSource);
				if (uneRelation.Source_Origine == p_iIDSource)
				{
					// The loop stops at the first missing column; one missing column is enough to
					// invalidate that side.
					foreach (Colonne st in uneRelation.Colonnes_Source)
					{
						if (!laSource.Contient_Colonne(st))
						{
							mappageReste = false;
							break;
						}
					}
				}
				if (uneRelation.Source_Destination == p_iIDSource)
				{
					foreach (Colonne st in uneRelation.Colonnes_Destination)
					{
						if (!laSource.Contient_Colonne(st))
						{
							mappageDest = false;
							break;
						}
					}
				}
				if (!mappageReste || !mappageDest)
				{
					listeRelIdCible.Add(uneRelation);
					MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "La relation => {0}  n'est plus valide\r\n\r\nEditez la ou supprimez là", "La relation => {0}  n'est plus valide\r\n\r\nEditez la ou supprimez là", uneRelation.Libelle), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modification sur la source", "변경 원본"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					uneRelation.Valide = false;
					Switch_cbo_relation(uneRelation, 1);
				}
				else
				{
					uneRelation.Valide = true;
					Switch_cbo_relation(uneRelation, 0);
				}
			}
		}

		/// <summary>
		/// Returns true when at least one configuration uses the relation name. The out string then
		/// holds one "\r\n==&gt;" line per such configuration; for example, two matches give
		/// "\r\n==&gt;C1\r\n==&gt;C2". When none match it is empty and the result is false.
		/// </summary>
		private bool Configuration_Utilise_Relation(string p_sNomRelation, out string p_sListeConfigurations)
		{
			bool a_Retour = false;
			p_sListeConfigurations = string.Empty;
			foreach (claConfiguration uneConfig in Env.Configurations.Values)
			{
				if (uneConfig.Relation_Utilisee(p_sNomRelation))
				{
					a_Retour = true;
					p_sListeConfigurations = p_sListeConfigurations + "\r\n==>" + uneConfig.ToString();
				}
			}
			return a_Retour;
		}

		/// <summary>
		/// Asks every configuration to drop its references to the relation, matched by name.
		/// </summary>
		private void Supprime_Relation_de_Toutes_Configurations(string p_sNomRelation)
		{
			foreach (claConfiguration uneConfig in Env.Configurations.Values)
			{
				uneConfig.Supprime_Relation(p_sNomRelation);
			}
		}

		/// <summary>
		/// Linear search on an exact, case-sensitive label. The first match wins if labels repeat;
		/// null is returned when nothing matches.
		/// </summary>
		public claDataRelation Find_RelationByLibelle(string p_strNomRelation)
		{
			foreach (claDataRelation uneRelation in Env.Liste_Relations)
			{
				if (uneRelation.Libelle == p_strNomRelation)
					return (uneRelation);
			}
			return null;
		}

		/// <summary>
		/// Collects each relation whose origin or destination is the given source number. A
		/// relation matching at both ends is added once. The result is an empty list, never null,
		/// when nothing matches.
		/// </summary>
		public List<claDataRelation> Find_RelationByNumSource(short p_shtNumSource)
		{
			List<claDataRelation> ListeRelationsRetour = new List<claDataRelation>();

			foreach (claDataRelation uneRelation in Env.Liste_Relations)
			{
				if (uneRelation.Source_Origine == p_shtNumSource || uneRelation.Source_Destination == p_shtNumSource)
					ListeRelationsRetour.Add(uneRelation);
			}
			return ListeRelationsRetour;
		}

		/// <summary>
		/// Only configurations linked to the source are checked. A failed Controle_Mappage marks
		/// the configuration invalid with state 1 and warns, naming the source (or an empty name
		/// when the lookup returns null). A pass marks it valid with state 0.
		/// </summary>
		private void Controle_Validite_Configuration(short p_iIDSource)
		{
			AppConnect.Sources.claSource laSource = null;
			foreach (claConfiguration uneConfig in Env.Configurations.Values)
			{
				if (uneConfig.getSourceLiee(p_iIDSource) != null)
				{
					// Verifier les configurations
					if (!uneConfig.Controle_Mappage(p_iIDSource))
					{
						uneConfig.Valide = false;
						Change_etat_cbo_config(uneConfig, 1);
						laSource = Env.Sources(p_iIDSource);
						MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "La configuration => {0} n'est plus valide.\r\n\r\nEditez la ou supprimez là.\r\n\r\nLa source fautive est celle sur l'axe => {1}", "La configuration => {0} n'est plus valide.\r\n\r\nEditez la ou supprimez là.\r\n\r\nLa source fautive est celle sur l'axe => {1}", uneConfig.Libelle, (laSource != null ? laSource.Libelle : string.Empty)), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modification sur la Source", "변경 원본"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					}
					else
					{
						uneConfig.Valide = true;
						Change_etat_cbo_config(uneConfig, 0);
					}
				}
			}
		}

		/// <summary>
		/// Rereads the source data and shows LastError when the reread fails or the source is
		/// flagged in error, but still opens the viewer on the environment dataset table named
		/// NomTableEnvironnement. An exception while building or showing the viewer is reported in
		/// a message box, and the viewer is always disposed.
		/// </summary>
		private void Voir_Source()
		{
			if (Source == null)
				return;

			this.Cursor = Cursors.WaitCursor;
			if (!Source.Relire_Donnee(false) || Source.SourceEnErreur)
			{
				MessageBox.Show(this, Source.LastError, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Voir la source", "보기 소스"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			this.Cursor = Cursors.Default;

			frmTableViewer unForm = new frmTableViewer();
			try
			{
				unForm.Ajouter_Datatable(Env.Dataset.Tables[Source.NomTableEnvironnement], "");
				unForm.Formulaire_Configurer();
				unForm.ShowDialog(this);
			}
			catch (Exception exp)
			{
				MessageBox.Show(this, exp.Message, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Voir la source", "보기 소스"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				unForm.Dispose();
			}
		}

		/// <summary>
		/// Refuses to delete while any configuration or relation refers to the source, and lists
		/// their names in a warning. Otherwise it asks for confirmation, records a
		/// Source/Suppression action with the before-state, removes the source and its combo item,
		/// reselects, and saves the session.
		/// </summary>
		private void Supprimer_Source()
		{
			string lslistConfigurations = string.Empty;
			List<string> lsNomConfigurations = new List<string>();
			List<string> lsNomRelations = new List<string>();
			if (Source == null)
				return;

			// Verifier dans les configurations actives si la source est utiliser
			foreach (claConfiguration uneConfig in Env.Configurations.Values)
			{
				if (uneConfig.getSourceLiee(Source.Numero).Numero == Source.Numero)
				{
					lsNomConfigurations.Add(uneConfig.Libelle);
				}
			}

			// The warning text is built in two optional sections, configurations first and then
			// relations, each with a heading line and one name per line.
			if (lsNomConfigurations.Count > 0)
			{
				lslistConfigurations = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "La source fait partie de ces configurations:", "이것은 원본이 일부입니다 구성:") + Environment.NewLine;
				foreach (var sConfig in lsNomConfigurations)
				{
					lslistConfigurations = lslistConfigurations + sConfig + Environment.NewLine;
				}
			}

			// Vérifier si la source est utilisé dans une relation
			foreach (claDataRelation uneRelation in Env.Liste_Relations)
			{
				if (uneRelation.Source_Destination == Source.Numero || uneRelation.Source_Origine == Source.Numero)
				{
					lsNomRelations.Add(uneRelation.Libelle);
				}
			}

			if (lsNomRelations.Count > 0)
			{
				lslistConfigurations = lslistConfigurations + Environment.NewLine + AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "La source fait partie de ces relations:", "이것은 원본입니다 일부 관계:") + Environment.NewLine;
				foreach (string sRelation in lsNomRelations)
				{
					lslistConfigurations = lslistConfigurations + sRelation + Environment.NewLine;
				}
			}

			// Si pas present alors suppression de la source
			if (lsNomRelations.Count > 0 || lsNomConfigurations.Count > 0)
			{
				MessageBox.Show(this, lslistConfigurations, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Source présente", "원본 형상"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

			}
			else if (MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer la source:'{0}' ?", "원본 삭제:'{0}' ?", Source.Libelle), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Source", "원본"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
			{
				// The before-state is captured while the source still exists, because
				// Supprimer_Source removes it from the environment next.
				Entity.Action unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Source, eTypeAction.Suppression);
				unHistorique.Etat_Avant = Source.Configuration;
				unHistorique.ID_Element = Source.Numero;
				unHistorique.Etat_Apres = null;

				// Supprimer la source
				Env.Liste_Sources.Supprimer_Source(Source.Numero);

				// Sélection de la prochaine Source
				cbo_Source.Items.Remove(cbo_Source.SelectedItem);
				// Selecting index 0 makes the selection handler point Source at the first
				// remaining item. When the list is empty, Source is also cleared directly so it
				// does not keep referring to the deleted source.
				if (cbo_Source.Items.Count > 0)
					cbo_Source.SelectedIndex = 0;
				else
				{
					cbo_Source.SelectedIndex = -1;
					Source = null;
				}
				Env.Application.Session_Management.Sauvegarde(false);
			}
		}

		/// <summary>
		/// Asks for confirmation, then records an Environnement/Suppression action, lets
		/// Env.Supprimer_Historiques clear the history, and saves the session. A "No" answer
		/// returns before anything is recorded.
		/// </summary>
		private void Supprimer_Historiques()
		{
			Entity.Action unHistorique;
			bool Confirmation = (MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Êtes vous sur de vouloir supprimer les historiques reliés à cet environnement?", "이 환경에 따라 이력을 삭제하시겠습니까?"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Suppression d'historiques", "역사 삭제"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes);

			if (!Confirmation)
				return;

			unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Environnement, eTypeAction.Suppression);

			unHistorique.Etat_Avant = null;
			unHistorique.ID_Element = Source.Numero;
			unHistorique.Etat_Apres = null;

			Env.Supprimer_Historiques();

			Env.Application.Session_Management.Sauvegarde(false);
		}

		/// <summary>
		/// Creates a relation. At least two sources are required; otherwise it warns and disposes
		/// the unused dialog. On OK the dialog's relation is added to Env, appended to cbo_Relation
		/// and selected, then the session is saved. The history action is created only after OK, so
		/// a cancel leaves no entry.
		/// </summary>
		private void Caracteristique_de_Source()
		{
			frm_DataRelationSources unFormulaire = new frm_DataRelationSources(Env);
			int NouvelIndex = -1;
			Entity.Action unHistorique;
			if (Env.Liste_Sources.getListe_Sources().Count < 2)
			{
				MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Il faut au moins 2 sources pour faire une relation.", "를 관계할 수 있는 적어도 2 소스를합니다."), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Ajouter une Relation", "를 관계를 추가"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				unFormulaire.Dispose();
				return;
			}


			unFormulaire.Formulaire_Configurer(eTypeSaisie.Ajout, new claDataRelation());
			if (unFormulaire.ShowDialog(this) == DialogResult.OK)
			{
				unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Environnement, eTypeAction.Suppression);
				unHistorique.Etat_Avant = null;
				unHistorique.ID_Element = Source.Numero;
				unHistorique.Etat_Apres = unFormulaire.Relation.Configuration();

				Env.Ajoute_Relation(unFormulaire.Relation);

				// Items.Add returns the index of the new item, which is used directly to select
				// it.
				NouvelIndex = cbo_Relation.Items.Add(new cboItem(unFormulaire.Relation.Libelle, unFormulaire.Relation));
				cbo_Relation.SelectedIndex = NouvelIndex;
				Env.Application.Session_Management.Sauvegarde(false);
				
			}
		}

		/// <summary>
		/// Edits the selected relation in place; the dialog receives the live object, not a copy.
		/// The old label and the before-state are captured before the dialog opens. Cancel removes
		/// the history action; the session is saved and the dialog disposed on both paths.
		/// </summary>
		private void Modifier_Caracteristique_Source()
		{
			claDataRelation lRelation = new claDataRelation();
			frm_DataRelationSources lForm = new frm_DataRelationSources(Env);
			string lsLibelleOld = string.Empty;

			if (cbo_Relation.SelectedItem == null)
				return;

			claDataRelation laRelation = (claDataRelation)((cboItem)cbo_Relation.SelectedItem).Valeur;
			// lRelation receives a snapshot before editing and is overwritten with the edited
			// values after OK. The code below reads the source numbers and the new label from it.
			laRelation.CopyTo(lRelation);
			lForm.Formulaire_Configurer(eTypeSaisie.Modification, laRelation);
			// The old label must be read before ShowDialog, because the dialog can rename the
			// relation.
			lsLibelleOld = laRelation.Libelle;
			

			var unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Relation, eTypeAction.Modification);
			unHistorique.ID_Element = -1;
			unHistorique.Etat_Avant = laRelation.Configuration();
			if (lForm.ShowDialog(this) == DialogResult.OK)
			{
				// The combo is rebuilt so a changed label or validity shows at once.
				Remplir_Listes_Relations();
				laRelation.CopyTo(lRelation);

				// Formulas are rerun on both the origin and the destination source so their
				// computed data reflects the edited relation.
				Env.Sources(lRelation.Source_Origine).Executer_Formules();
				Env.Sources(lRelation.Source_Destination).Executer_Formules();

				// Configurations refer to relations by label, so a rename is propagated. For
				// example, "Rel A" renamed to "Rel B" calls Change_Nom_Relation("Rel A", "Rel B")
				// on every configuration.
				if (lsLibelleOld != lRelation.Libelle)
				{
					foreach (claConfiguration uneConfig in Env.Configurations.Values)
					{
						uneConfig.Change_Nom_Relation(lsLibelleOld, lRelation.Libelle);
					}
				}

				unHistorique.Etat_Apres = laRelation.Configuration();
               
           }
            else
            {
                Env.Application.Session_Management.SupprimerAction(unHistorique);
            }
            Env.Application.Session_Management.Sauvegarde(false);
			lForm.Dispose();

		}

		/// <summary>
		/// Deletes the selected relation. It is refused while any configuration uses its label, and
		/// those configurations are listed. After confirmation the relation is removed from Env and
		/// from the combo, the first remaining item is selected, a remark is logged, and a
		/// Relation/Suppression action is recorded before saving.
		/// </summary>
		private void Supprimer_Configuration_Source()
		{
			string CaraConfig = string.Empty;
			Entity.Action unHistorique;
			string sLibelleRelation = string.Empty;

			if (cbo_Relation.SelectedItem == null)
				return;

			claDataRelation laRelation = (claDataRelation)((cboItem)cbo_Relation.SelectedItem).Valeur;

			if (Configuration_Utilise_Relation(laRelation.Libelle, out CaraConfig))
			{
				MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Impossible de supprimer la relation, elle est utilisée dans les configurations suivantes: " + Environment.NewLine + "{0}", "Impossibile rimuovere il rapporto, viene utilizzato nelle seguenti configurazioni: " + Environment.NewLine + "{0}", CaraConfig), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "	Supprimer une Composition", "형체를 삭제"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			if (MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Êtes vous sur de vouloir supprimer cette relation? ('{0}') => Toutes les fonctions dans les relations et les configurations seront perdus!", "Toutes le fonctions dans les relations et les configurations seront perdus!", laRelation.ToString()), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer une relation", "관계 증가"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
			{
				// The label is taken before removal so the remark can still name the relation.
				sLibelleRelation = laRelation.ToString();
				// Supprimer la relation
				Env.Supprime_Relation(laRelation);
				// Sélection de la nouvelle Relation
				cbo_Relation.Items.Remove(cbo_Relation.SelectedItem);

				if (cbo_Relation.Items.Count > 0)
					cbo_Relation.SelectedIndex = 0;
				else
					cbo_Relation.SelectedIndex = -1;

				Liste_Remarque_de_Modification(Env.Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer une Relation => {0}", "Supprimer une Relation => {0}", sLibelleRelation));
				// Historique
				unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Relation, eTypeAction.Suppression);
				unHistorique.ID_Element = -1;
				// laRelation is still held locally after its removal from Env, so its
				// configuration can still be read as the before-state.
				unHistorique.Etat_Avant = laRelation.Configuration();

				Env.Application.Session_Management.Sauvegarde(false);
			}
		}

		/// <summary>
		/// Deletes the selected configuration after confirmation. The dictionary key is the short
		/// stored in the combo item, and a key missing from Env.Configurations does nothing.
		/// </summary>
		private void Modifier_Configuration()
		{
			short CarID = -1;

			if (cbo_ConfigurationEnCours.SelectedItem == null)
				return;

			CarID = (short)((cboItem)cbo_ConfigurationEnCours.SelectedItem).Valeur;
			if (Env.Configurations.ContainsKey(CarID))
			{
				if (MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Êtes vous sur de vouloir effacer la Configuration: '{0}'", "특성에 기록을 삭제하시겠습니까?: '{0}'", Env.Configurations[CarID].ToString()), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "	Supprimer une Configuration", "	구성 삭제"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
				{
					Entity.Action unHistorique = Env.Application.Session_Management.Ajouter_Action(Env.Numero, eTypeElement.Configuration, eTypeAction.Suppression);
					unHistorique.ID_Element = CarID;
					// The before-state is read before Supprime_Configuration, because the
					// dictionary indexer no longer finds the key afterwards.
					unHistorique.Etat_Avant = Env.Configurations[CarID].ToString();
					Env.Supprime_Configuration(CarID);
					if (!(cbo_ConfigurationEnCours.Items.Count < 1))
						cbo_ConfigurationEnCours.SelectedIndex = 0;
					else
						cbo_ConfigurationEnCours.SelectedIndex = -1;
					Liste_Remarque_de_Modification(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Supprimer une Configuration", "	구성 삭제"));

					Env.Application.Session_Management.Sauvegarde(false);

					// Rebuilding the combo removes the deleted entry; Remplir_liste_Configurations
					// handles a saved index that now lies past the end.
					Remplir_liste_Configurations();
				}
			}
		}

		/// <summary>
		/// Opens the planning link dialog in Ajout mode when IDPlanning is above 0, otherwise in
		/// Modification mode. On OK, a blank server name or an id of 0 or less ends the method.
		/// Otherwise a new claPlanningLier replaces the old one, and Env.Lier_Planning then tries
		/// the link. All progress calls are skipped when claGlobalInfo.ModeBatch is set.
		/// </summary>
		private void Lier_Planning()
		{
			this.Cursor = Cursors.WaitCursor;
			frm_Liaison_Planning unForm = new frm_Liaison_Planning(Env);
			if (Env.PlanningLier.IDPlanning > 0)
			{
				// Mode Création
				unForm.Formulaire_Configurer(eTypeSaisie.Ajout);
			}
			else
			{
				// Mode Modification
				unForm.Formulaire_Configurer(eTypeSaisie.Modification);
			}
			this.Cursor = Cursors.Default;

			if (unForm.ShowDialog(this) == DialogResult.OK)
			{
				Suspendre_Formulaire(true);
				Env.Bag.Progression.Formulaire_Principal = this;
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Start();
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.ModifierProgression1(0, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Liaison du planning...", "계획 연결..."));
				// Both values from the dialog are required. For example, server "srv" with id 0
				// leaves through this branch without changing PlanningLier.
				if (string.IsNullOrWhiteSpace(unForm.Serveur) || !(unForm.Identifiant_Planning > 0))
				{
					Suspendre_Formulaire(false);
					return;
				}
				Liste_Remarque_de_Modification(Env.Bag.Local.GetText(TextKeys.ResourceCategory, "Demande de liaison avec le serveur => {0} => Le n°: {1}", "Demande de liaison avec le serveur => {0} => Le n°: {1}", unForm.Serveur, unForm.Identifiant_Planning.ToString()));
				// PlanningLier is replaced before the checks below, so every later step works on
				// the newly chosen server and id.
				Env.PlanningLier = new AppConnect.Classes.claPlanningLier(Env.Bag, unForm.Serveur, unForm.Identifiant_Planning);
				// The user is asked whether to force the link only when the planning is already
				// linked and the check for this environment's code fails. "Yes" calls
				// Liberer_Planning; a false result only shows an error box, and linking still
				// continues.
				if (Env.PlanningLier.Est_Lier() && !Env.PlanningLier.Controle_Liaison(Env.Code))
				{
					if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
					if (MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Le planning est déjà lié à cet environnement sur le Métaplanning (Code: {0})." + Environment.NewLine + " Voulez vous forcer la liaison?", "Le planning est déjà lié à cet environnement sur le Métaplanning (Code: {0})." + Environment.NewLine + " Voulez vous forcer la liaison?", Env.PlanningLier.Get_Code_Liaison()), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modification de la liaison", "연결을 수정하는이 환경 연결한의 없는지주의 깊게 검토되지 그것이 포함하고 있지 확인하는 특성을 정의"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
					{
						if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Start();
						Liste_Remarque_de_Modification(Env.Bag.Local.GetText(TextKeys.ResourceCategory, "Demande de dé-liaison avec le serveur => {0} (MétaPlanning ressera la planning pour cet environnement)", "Demande de dé-liaison avec le serveur => {0} (MétaPlanning ressera la planning pour cet environnement)", Env.PlanningLier.Get_Code_Liaison()));
						if (!Env.PlanningLier.Liberer_Planning())
						{
							if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
							MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Processus créer une erreur inattendue!", "예기치 않은 오류가 발생 프로세스!"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modification de la liaison", "연결을 수정하는이 환경 연결한의 없는지주의 깊게 검토되지 그것이 포함하고 있지 확인하는 특성을 정의"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
						}
					}
				}
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Start();
				// Vérifie le statut du planning (Existant dans le SMP ? L'identifiant est il déjà assigné à un environnement ?
				if (!Env.Lier_Planning(Env.Bag, unForm.Serveur, unForm.Identifiant_Planning))
				{
					if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
					MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Le planning sélectionné ne peut être lié à cet environnement", "수 있다는 정의 특성의 이 특성 연계된 여부가 세심하게 확인되지 확인"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Modification de la liaison", "연결을 수정하는이 환경 연결한의 없는지주의 깊게 검토되지 그것이 포함하고 있지 확인하는 특성을 정의"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Start();
					Env.PlanningLier.Supprime_Liaison(Env.Code);
				}
				else
				{
					Env.PlanningLier.Dictionnaire.Charger_Dictionnaire(Env.PlanningLier.Version_Planning);
					txt_LiaisonPlanning.Text = Env.PlanningLier.ToString();
					txt_RepDestination.Text = Env.PlanningLier.Repertoire_Destination;
				}

				// Progress is stopped and the form resumed after both the success and the failure
				// branch.
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
				Suspendre_Formulaire(false);

			}
			// The link dialog is disposed whatever its result.
			unForm.Dispose();
		}

		/// <summary>
		/// After confirmation, calls Env.Supprimer_Lier_Planning with the current server and
		/// planning id. On failure it shows an error, resumes the form and returns. On success it
		/// confirms, shows the planning text from the updated PlanningLier and blanks the
		/// destination folder.
		/// </summary>
		private void Supprimer_Liaison_Planning()
		{
			if (MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Demande de dé-liaison avec le serveur !" + Environment.NewLine + "Êtes vous sur de vouloir supprimer la relation avec ce serveur?" + Environment.NewLine + "Nb: les informations liées au Métaplanning stockées dans l'environnement seront aussi effacées.", "서버와의 관계를 제거에 대한 요청! "), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Suppression de liaison de Planning", "조항 연계의 삭제"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
			{
				Suspendre_Formulaire(true);
				// Infos d'historique
				Liste_Remarque_de_Modification(Env.Bag.Local.GetText(TextKeys.ResourceCategory, "Demande de dé-liaison avec le serveur: '{0}' => No du Planning '{0}'", "Demande de dé-liaison avec le serveur: '{0}' => No du Planning '{0}'", Env.PlanningLier.Serveur, Env.PlanningLier.IDPlanning.ToString()));
				if (!Env.Supprimer_Lier_Planning(Env.Bag, Env.PlanningLier.Serveur, Env.PlanningLier.IDPlanning))
				{
					if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
					MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "La liaison du planning ne s'est pas remise à blanc correctement" + Environment.NewLine + "Un Processus interne ne lui a pas permit d'aboutir", "불리언 플래 계획하지 제대로 모이지 않는 리드 내부 프로세스 불리언는 리드하지 경우"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Suppression de liaison de Planning", "조항 연계의 삭제"), MessageBoxButtons.OK, MessageBoxIcon.Error);
					if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Start();
					Suspendre_Formulaire(false);
					return;
				}
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
				MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "La liaison de planning a bien été supprimée", "성공적으로 계획 거래"), AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "Suppression de liaison de Planning", "조항 연계의 삭제"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Start();

				// Rafraichir Affichage
				txt_LiaisonPlanning.Text = Env.PlanningLier.ToString();
				txt_RepDestination.Text = string.Empty;
				if (!claGlobalInfo.ModeBatch) Env.Bag.Progression.Stop();
				Suspendre_Formulaire(false);
			}
		}

		/// <summary>
		/// Widens the boxes by the amount the form exceeds 639 px, with a minimum of 0. For
		/// example, a width of 839 gives 200 extra, so the name box becomes 400 and the folder box
		/// 564. Narrower forms keep the base widths of 200 and 364.
		/// </summary>
		private void Mise_à_jour_Interface_Fenêtre()
		{
			int iLargeurMiniFormulaire = 639;
			int decalage = this.Width - iLargeurMiniFormulaire;
			if (decalage < 0) decalage = 0;

			txt_Nom_Environnement.BoxWidth = 200 + decalage;
			txt_LiaisonPlanning.BoxWidth = 200 + decalage;
			txt_RepDestination.BoxWidth = 364 + decalage;
			cbo_ConfigurationEnCours.BoxWidth = 200 + decalage;
			cbo_Relation.BoxWidth = 200 + decalage;
			cbo_Source.BoxWidth = 200 + decalage;
		}

		/// <summary>
		/// Rebuilds the source combo from Env.Liste_Sources and gives state 1 to sources in error.
		/// The previous index is reapplied as is, so it must still be a valid index; when nothing
		/// was selected, the first item is chosen if one exists.
		/// </summary>
		private void Remplir_liste_Sources()
		{
			int idxDernierElementSelectionne = cbo_Source.SelectedIndex;
			cbo_Source.Items.Clear();
			foreach (var iSource in Env.Liste_Sources.getListe_Sources())
			{
				var item = new cboItem(iSource.Libelle, iSource);
				cbo_Source.Items.Add(item);
				if (iSource.SourceEnErreur)
				{
					// Count - 1 is the index of the item just added.
					cbo_Source[cbo_Source.Items.Count - 1] = 1;
				}
			}

			if (idxDernierElementSelectionne < 0)
			{
				if (cbo_Source.Items.Count > 0)
				{
					cbo_Source.SelectedIndex = 0;
				}
			}
			else
				cbo_Source.SelectedIndex = idxDernierElementSelectionne;
		}

		/// <summary>
		/// Items show "Numero - Libelle" (configuration 3 named "Base" shows "3 - Base") and store
		/// the short Numero as their value. Configurations that are not Valide get state 1.
		/// </summary>
		private void Remplir_liste_Configurations()
		{
			int idxDernierElementSelectionne = cbo_ConfigurationEnCours.SelectedIndex;
			int idx = 0;
			cbo_ConfigurationEnCours.Items.Clear();
			foreach (claConfiguration iConfig in Env.Configurations.Values)
			{
				idx = cbo_ConfigurationEnCours.Items.Add(new cboItem(iConfig.Numero.ToString() + " - " + iConfig.Libelle, iConfig.Numero));
				if (!iConfig.Valide)
				{
					cbo_ConfigurationEnCours[cbo_ConfigurationEnCours.Items.Count - 1] = 1;
				}
			}

            // After a deletion the saved index can lie past the end, and setting it throws. The
            // catch then selects the first item when at least one remains.
            try
            {
                if (idxDernierElementSelectionne < 0)
                {
                    if (cbo_ConfigurationEnCours.Items.Count > 0)
                    {
                        cbo_ConfigurationEnCours.SelectedIndex = 0;
                    }
                }
                else
                    cbo_ConfigurationEnCours.SelectedIndex = idxDernierElementSelectionne;
            }
            catch (Exception)
            {
                if (cbo_ConfigurationEnCours.Items.Count >= 1) // Correction du bug lors de la suppresion du 1er element
                {
                    cbo_ConfigurationEnCours.SelectedIndex = 0;
                }
            }
		}

		private void Remplir_Listes_Relations()
		{
			int idxDernierElementSelectionne = cbo_Relation.SelectedIndex;
			cbo_Relation.Items.Clear();
			// Only relations whose origin and destination numbers are both positive are listed.
			// Others stay in Env.Liste_Relations but do not appear in the combo.
			foreach (claDataRelation iRelation in Env.Liste_Relations.Where(f=>f.Source_Origine >0 && f.Source_Destination >0))
			{
				cbo_Relation.Items.Add(new cboItem(iRelation.ToString(), iRelation));
				if (!iRelation.Valide)
				{
					cbo_Relation[cbo_Relation.Items.Count - 1] = 1;
				}
			}

			// The index is restored by position, so after a change in the list it can point at a
			// different relation than before.
			if (idxDernierElementSelectionne < 0)
			{
				if (cbo_Relation.Items.Count > 0)
				{
					cbo_Relation.SelectedIndex = 0;
				}
			}
			else
				cbo_Relation.SelectedIndex = idxDernierElementSelectionne;
		}

		#region Gestion des événements

		private void btn_Modifier_Configuration_Click(object sender, EventArgs e)
		{
			Modifier_Configuration_De_L_Environnement();
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// Unboxes the short key of the selected item. With no selection IDConfig stays -1 and
		/// Config keeps its previous value. The dictionary indexer throws if the key is no longer
		/// in Env.Configurations.
		/// </summary>
		private void cbo_ConfigurationEnCours_SelectedIndexChanged(object sender, EventArgs e)
		{
			short IDConfig = -1;
			if (cbo_ConfigurationEnCours.SelectedItem != null)
				IDConfig = (short)((cboItem)cbo_ConfigurationEnCours.SelectedItem).Valeur;
			if (IDConfig != -1)
			{
				Config = Env.Configurations[IDConfig];
			}
		}

		/// <summary>
		/// btn_Annuler is hidden in the designer. Escape in frm_Environnement_KeyDown gives the
		/// same Cancel result.
		/// </summary>
		private void btn_Annuler_Click(object sender, EventArgs e)
		{
			base.DialogResult = DialogResult.Cancel;
			Close();
		}

		/// <summary>
		/// Enregistrer_Env closes the form, so the button refresh that follows runs on a form that
		/// is closing.
		/// </summary>
		private void btn_Enregistrer_Origine_Click(object sender, EventArgs e)
		{
			Enregistrer_Env();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Add_Configuration_Click(object sender, EventArgs e)
		{
			Ajouter_Nouvelle_Configuration();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Modifier_Source_Click(object sender, EventArgs e)
		{
			Modifier_Source();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Add_Source_Click(object sender, EventArgs e)
		{
			Creer_Nouvelle_Source();
			Remplir_Statut_BoutonEnvironnement();

		}

		/// <summary>
		/// Keeps Source in step with the selection. It becomes null when nothing is selected, which
		/// makes Modifier_Source and Supprimer_Source return early.
		/// </summary>
		private void cbo_Source_SelectedIndexChanged(object sender, EventArgs e)
		{
			cboItem item = (cboItem)cbo_Source.SelectedItem;
			if (item != null)
			{
				Source = (claSource)item.Valeur;
			}
			else
				Source = null;
		}

		private void btn_ModifierRelation_Click(object sender, EventArgs e)
		{
			Modifier_Caracteristique_Source();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Del_Relation_Click(object sender, EventArgs e)
		{
			Supprimer_Configuration_Source();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_AddRelation_Click(object sender, EventArgs e)
		{
			Caracteristique_de_Source();
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// The relation workers read cbo_Relation.SelectedItem directly, so there is no relation
		/// field to keep in step here.
		/// </summary>
		private void cbo_Relation_SelectedIndexChanged(object sender, EventArgs e)
		{
		}

		private void btnModifierPlanningLie_Click(object sender, EventArgs e)
		{
			Lier_Planning();
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// Each resize recomputes the box widths from the new form width.
		/// </summary>
		private void frm_Environnement_Resize(object sender, EventArgs e)
		{
			Mise_à_jour_Interface_Fenêtre();
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// The configuration delete button is wired to Modifier_Configuration, which performs the
		/// deletion.
		/// </summary>
		private void btn_Del_Configuration_Click(object sender, EventArgs e)
		{
			Modifier_Configuration();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_SupprimerLiaisonPlanning_Click(object sender, EventArgs e)
		{
			Supprimer_Liaison_Planning();
			Remplir_Statut_BoutonEnvironnement();
		}

		/// <summary>
		/// Opens the destination folder in Windows Explorer. Empty or blank text does nothing.
		/// </summary>
		private void txt_RepDestination_LeftButtonClick(object sender, EventArgs e)
		{
			if (!string.IsNullOrWhiteSpace(txt_RepDestination.Text))
			{
				Process.Start("explorer", txt_RepDestination.Text);
			}
		}

		/// <summary>
		/// The left button of the source combo opens the data viewer for the current Source.
		/// </summary>
		private void cbo_Source_LeftButtonClick(object sender, EventArgs e)
		{
			Voir_Source();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Supprimer_Source_Click(object sender, EventArgs e)
		{
			Supprimer_Source();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Supprimer_Historiques_Click(object sender, EventArgs e)
		{
			Supprimer_Historiques();
			Remplir_Statut_BoutonEnvironnement();
		}

		private void btn_Verifier_Liaison_Click(object sender, EventArgs e)
		{
			Verifier_Liaison_Planning();
		}

		/// <summary>
		/// KeyPreview is set in the designer, so the form sees Escape even while a child control
		/// has focus.
		/// </summary>
		private void frm_Environnement_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape)
			{
				base.DialogResult = DialogResult.Cancel;
				Close();
			}
		}

		private void btn_Erreurs_Click(object sender, EventArgs e)
		{
			Lancer_Verification_Integrite();
		}

		private void btn_Voir_Historiques_Click(object sender, EventArgs e)
		{
			Voir_Historiques();
		}
		#endregion

		/// <summary>
		/// The components container owns img_Liste, so disposing it also releases the image list.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Code généré par le Concepteur Windows Form
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// btn_Annuler is hidden and placed at the same location as btn_Enregistrer_Origine.
		/// </summary>
		private Button btn_Annuler;
		private VSComboBox cbo_ConfigurationEnCours;
		private Button btn_Modifier_Configuration;
		private VSTextBox txt_Nom_Environnement;
		private Button btn_Enregistrer_Origine;
		private Button btn_Add_Configuration;
		private Button btn_Add_Source;
		private Button btn_Modifier_Source;
		private VSComboBox cbo_Source;
		private Button btn_ModifierRelation;
		private Button btn_AddRelation;
		private Button btn_Del_Relation;
		private VSComboBox cbo_Relation;
		private VSTextBox txt_LiaisonPlanning;
		/// <summary>
		/// Shares its location with btn_SupprimerLiaisonPlanning;
		/// Remplir_Statut_BoutonEnvironnement shows only one of the two.
		/// </summary>
		private Button btnModifierPlanningLie;
		private Button btn_SupprimerLiaisonPlanning;
		private Button btn_Delete_Configuration;
		private VSTextBox txt_RepDestination;
		private Button btn_Supprimer_Source;
		private Button btn_Supprimer_Historiques;
		private VSTextBox txt_carnum;
		private Button btn_Verifier_Liaison;
		/// <summary>
		/// Holds the blank image and the warning image used for item states in the combos.
		/// </summary>
		private ImageList img_Liste;
		private Label lbl_Alerte;
		private Button btn_Erreurs;
		private Button btn_Voir_Historiques;

		/// <summary>
		/// Designer layout. Right-anchored buttons stay fixed to the right edge while the text and
		/// combo boxes stretch. The form is a fixed dialog of 920x323 client size with a 746x321
		/// minimum, centred on its parent and hidden from the taskbar. Resize and KeyDown are wired
		/// here.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Environnement));
			this.btn_Annuler = new System.Windows.Forms.Button();
			this.btn_Enregistrer_Origine = new System.Windows.Forms.Button();
			this.btnModifierPlanningLie = new System.Windows.Forms.Button();
			this.btn_SupprimerLiaisonPlanning = new System.Windows.Forms.Button();
			this.btn_Supprimer_Source = new System.Windows.Forms.Button();
			this.btn_Delete_Configuration = new System.Windows.Forms.Button();
			this.btn_Del_Relation = new System.Windows.Forms.Button();
			this.btn_AddRelation = new System.Windows.Forms.Button();
			this.btn_ModifierRelation = new System.Windows.Forms.Button();
			this.btn_Add_Source = new System.Windows.Forms.Button();
			this.btn_Modifier_Source = new System.Windows.Forms.Button();
			this.btn_Add_Configuration = new System.Windows.Forms.Button();
			this.btn_Modifier_Configuration = new System.Windows.Forms.Button();
			this.btn_Supprimer_Historiques = new System.Windows.Forms.Button();
			this.btn_Verifier_Liaison = new System.Windows.Forms.Button();
			this.img_Liste = new System.Windows.Forms.ImageList(this.components);
			this.txt_carnum = new CalreVo.Controls.VSTextBox();
			this.txt_RepDestination = new CalreVo.Controls.VSTextBox();
			this.txt_LiaisonPlanning = new CalreVo.Controls.VSTextBox();
			this.cbo_Relation = new CalreVo.Controls.VSComboBox();
			this.cbo_Source = new CalreVo.Controls.VSComboBox();
			this.txt_Nom_Environnement = new CalreVo.Controls.VSTextBox();
			this.cbo_ConfigurationEnCours = new CalreVo.Controls.VSComboBox();
			this.lbl_Alerte = new System.Windows.Forms.Label();
			this.btn_Erreurs = new System.Windows.Forms.Button();
			this.btn_Voir_Historiques = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btn_Annuler
			// 
			this.btn_Annuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Annuler.CausesValidation = false;
			this.btn_Annuler.Location = new System.Drawing.Point(833, 288);
			this.btn_Annuler.Name = ResourceStringDecoder.LookupString(65244);
			this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
			this.btn_Annuler.TabIndex = 0;
			this.btn_Annuler.Text = ResourceStringDecoder.LookupString(65065);
			this.btn_Annuler.UseVisualStyleBackColor = true;
			this.btn_Annuler.Visible = false;
			this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
			// 
			// btn_Enregistrer_Origine
			// 
			this.btn_Enregistrer_Origine.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Enregistrer_Origine.CausesValidation = false;
			this.btn_Enregistrer_Origine.Location = new System.Drawing.Point(833, 288);
			this.btn_Enregistrer_Origine.Name = ResourceStringDecoder.LookupString(65082);
			this.btn_Enregistrer_Origine.Size = new System.Drawing.Size(75, 23);
			this.btn_Enregistrer_Origine.TabIndex = 20;
			this.btn_Enregistrer_Origine.Text = ResourceStringDecoder.LookupString(65050);
			this.btn_Enregistrer_Origine.UseVisualStyleBackColor = true;
			this.btn_Enregistrer_Origine.Click += new System.EventHandler(this.btn_Enregistrer_Origine_Click);
			// 
			// btnModifierPlanningLie
			// 
			this.btnModifierPlanningLie.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btnModifierPlanningLie.Location = new System.Drawing.Point(721, 59);
			this.btnModifierPlanningLie.Name = ResourceStringDecoder.LookupString(65055);
			this.btnModifierPlanningLie.Size = new System.Drawing.Size(75, 23);
			this.btnModifierPlanningLie.TabIndex = 35;
			this.btnModifierPlanningLie.Text = ResourceStringDecoder.LookupString(65121);
			this.btnModifierPlanningLie.UseVisualStyleBackColor = true;
			this.btnModifierPlanningLie.Click += new System.EventHandler(this.btnModifierPlanningLie_Click);
			// 
			// btn_SupprimerLiaisonPlanning
			// 
			this.btn_SupprimerLiaisonPlanning.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_SupprimerLiaisonPlanning.Location = new System.Drawing.Point(721, 59);
			this.btn_SupprimerLiaisonPlanning.Name = ResourceStringDecoder.LookupString(65144);
			this.btn_SupprimerLiaisonPlanning.Size = new System.Drawing.Size(75, 23);
			this.btn_SupprimerLiaisonPlanning.TabIndex = 3;
			this.btn_SupprimerLiaisonPlanning.Text = ResourceStringDecoder.LookupString(65113);
			this.btn_SupprimerLiaisonPlanning.UseVisualStyleBackColor = true;
			this.btn_SupprimerLiaisonPlanning.Click += new System.EventHandler(this.btn_SupprimerLiaisonPlanning_Click);
			// 
			// btn_Supprimer_Source
			// 
			this.btn_Supprimer_Source.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Supprimer_Source.Image = WelvoMex.Properties.Resources.data_supprimer16;
			this.btn_Supprimer_Source.Location = new System.Drawing.Point(793, 127);
			this.btn_Supprimer_Source.Name = ResourceStringDecoder.LookupString(65107);
			this.btn_Supprimer_Source.Size = new System.Drawing.Size(30, 25);
			this.btn_Supprimer_Source.TabIndex = 8;
			this.btn_Supprimer_Source.UseVisualStyleBackColor = true;
			this.btn_Supprimer_Source.Click += new System.EventHandler(this.btn_Supprimer_Source_Click);
			// 
			// btn_Delete_Configuration
			// 
			this.btn_Delete_Configuration.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Delete_Configuration.Image = WelvoMex.Properties.Resources.data_supprimer16;
			this.btn_Delete_Configuration.Location = new System.Drawing.Point(793, 213);
			this.btn_Delete_Configuration.Name = ResourceStringDecoder.LookupString(65446);
			this.btn_Delete_Configuration.Size = new System.Drawing.Size(30, 25);
			this.btn_Delete_Configuration.TabIndex = 16;
			this.btn_Delete_Configuration.UseVisualStyleBackColor = true;
			this.btn_Delete_Configuration.Click += new System.EventHandler(this.btn_Del_Configuration_Click);
			// 
			// btn_Del_Relation
			// 
			this.btn_Del_Relation.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Del_Relation.Image = WelvoMex.Properties.Resources.data_supprimer16;
			this.btn_Del_Relation.Location = new System.Drawing.Point(793, 170);
			this.btn_Del_Relation.Name = ResourceStringDecoder.LookupString(65494);
			this.btn_Del_Relation.Size = new System.Drawing.Size(30, 25);
			this.btn_Del_Relation.TabIndex = 12;
			this.btn_Del_Relation.UseVisualStyleBackColor = true;
			this.btn_Del_Relation.Click += new System.EventHandler(this.btn_Del_Relation_Click);
			// 
			// btn_AddRelation
			// 
			this.btn_AddRelation.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_AddRelation.Image = WelvoMex.Properties.Resources.data_creer16;
			this.btn_AddRelation.Location = new System.Drawing.Point(757, 170);
			this.btn_AddRelation.Name = ResourceStringDecoder.LookupString(61779);
			this.btn_AddRelation.Size = new System.Drawing.Size(30, 25);
			this.btn_AddRelation.TabIndex = 11;
			this.btn_AddRelation.UseVisualStyleBackColor = true;
			this.btn_AddRelation.Click += new System.EventHandler(this.btn_AddRelation_Click);
			// 
			// btn_ModifierRelation
			// 
			this.btn_ModifierRelation.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_ModifierRelation.Image = WelvoMex.Properties.Resources.data_modifier16;
			this.btn_ModifierRelation.Location = new System.Drawing.Point(721, 170);
			this.btn_ModifierRelation.Name = ResourceStringDecoder.LookupString(62118);
			this.btn_ModifierRelation.Size = new System.Drawing.Size(30, 25);
			this.btn_ModifierRelation.TabIndex = 10;
			this.btn_ModifierRelation.UseVisualStyleBackColor = true;
			this.btn_ModifierRelation.Click += new System.EventHandler(this.btn_ModifierRelation_Click);
			// 
			// btn_Add_Source
			// 
			this.btn_Add_Source.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Add_Source.Image = WelvoMex.Properties.Resources.data_creer16;
			this.btn_Add_Source.Location = new System.Drawing.Point(757, 127);
			this.btn_Add_Source.Name = ResourceStringDecoder.LookupString(63010);
			this.btn_Add_Source.Size = new System.Drawing.Size(30, 25);
			this.btn_Add_Source.TabIndex = 7;
			this.btn_Add_Source.UseVisualStyleBackColor = true;
			this.btn_Add_Source.Click += new System.EventHandler(this.btn_Add_Source_Click);
			// 
			// btn_Modifier_Source
			// 
			this.btn_Modifier_Source.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Modifier_Source.Image = WelvoMex.Properties.Resources.data_modifier16;
			this.btn_Modifier_Source.Location = new System.Drawing.Point(721, 127);
			this.btn_Modifier_Source.Name = ResourceStringDecoder.LookupString(62988);
			this.btn_Modifier_Source.Size = new System.Drawing.Size(30, 25);
			this.btn_Modifier_Source.TabIndex = 6;
			this.btn_Modifier_Source.UseVisualStyleBackColor = true;
			this.btn_Modifier_Source.Click += new System.EventHandler(this.btn_Modifier_Source_Click);
			// 
			// btn_Add_Configuration
			// 
			this.btn_Add_Configuration.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Add_Configuration.Image = WelvoMex.Properties.Resources.data_creer16;
			this.btn_Add_Configuration.Location = new System.Drawing.Point(757, 213);
			this.btn_Add_Configuration.Name = ResourceStringDecoder.LookupString(62992);
			this.btn_Add_Configuration.Size = new System.Drawing.Size(30, 25);
			this.btn_Add_Configuration.TabIndex = 15;
			this.btn_Add_Configuration.UseVisualStyleBackColor = true;
			this.btn_Add_Configuration.Click += new System.EventHandler(this.btn_Add_Configuration_Click);
			// 
			// btn_Modifier_Configuration
			// 
			this.btn_Modifier_Configuration.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Modifier_Configuration.Image = WelvoMex.Properties.Resources.data_modifier16;
			this.btn_Modifier_Configuration.Location = new System.Drawing.Point(721, 213);
			this.btn_Modifier_Configuration.Name = ResourceStringDecoder.LookupString(63098);
			this.btn_Modifier_Configuration.Size = new System.Drawing.Size(30, 25);
			this.btn_Modifier_Configuration.TabIndex = 14;
			this.btn_Modifier_Configuration.UseVisualStyleBackColor = true;
			this.btn_Modifier_Configuration.Click += new System.EventHandler(this.btn_Modifier_Configuration_Click);
			// 
			// btn_Supprimer_Historiques
			// 
			this.btn_Supprimer_Historiques.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.btn_Supprimer_Historiques.CausesValidation = false;
			this.btn_Supprimer_Historiques.Location = new System.Drawing.Point(12, 288);
			this.btn_Supprimer_Historiques.Name = ResourceStringDecoder.LookupString(63047);
			this.btn_Supprimer_Historiques.Size = new System.Drawing.Size(231, 23);
			this.btn_Supprimer_Historiques.TabIndex = 18;
			this.btn_Supprimer_Historiques.Text = ResourceStringDecoder.LookupString(63403);
			this.btn_Supprimer_Historiques.UseVisualStyleBackColor = true;
			this.btn_Supprimer_Historiques.Click += new System.EventHandler(this.btn_Supprimer_Historiques_Click);
			// 
			// btn_Verifier_Liaison
			// 
			this.btn_Verifier_Liaison.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Verifier_Liaison.Location = new System.Drawing.Point(802, 59);
			this.btn_Verifier_Liaison.Name = ResourceStringDecoder.LookupString(63361);
			this.btn_Verifier_Liaison.Size = new System.Drawing.Size(106, 23);
			this.btn_Verifier_Liaison.TabIndex = 47;
			this.btn_Verifier_Liaison.Text = ResourceStringDecoder.LookupString(63464);
			this.btn_Verifier_Liaison.UseVisualStyleBackColor = true;
			this.btn_Verifier_Liaison.Click += new System.EventHandler(this.btn_Verifier_Liaison_Click);
			// 
			// img_Liste
			// 
			this.img_Liste.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.img_Liste.ImageSize = new System.Drawing.Size(16, 16);
			this.img_Liste.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// txt_carnum
			// 
			this.txt_carnum.Autoscaling = true;
			this.txt_carnum.BoxLeft = 234;
			this.txt_carnum.BoxWidth = 320;
			this.txt_carnum.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.txt_carnum.LabelText = ResourceStringDecoder.LookupString(63427);
			this.txt_carnum.Location = new System.Drawing.Point(12, 10);
			this.txt_carnum.Name = ResourceStringDecoder.LookupString(63257);
			this.txt_carnum.ReadOnly = true;
			this.txt_carnum.ShowTooltipOnText = true;
			this.txt_carnum.Size = new System.Drawing.Size(256, 20);
			this.txt_carnum.TabIndex = 46;
			this.txt_carnum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.txt_carnum.ToolTipLButton = "";
			this.txt_carnum.ToolTipRButton = "";
			this.txt_carnum.ToolTipRButton2 = "";
			// 
			// txt_RepDestination
			// 
			this.txt_RepDestination.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.txt_RepDestination.Autoscaling = true;
			this.txt_RepDestination.BoxLeft = 234;
			this.txt_RepDestination.BoxWidth = 660;
			this.txt_RepDestination.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.txt_RepDestination.LabelText = ResourceStringDecoder.LookupString(63250);
			this.txt_RepDestination.LbtnImage = (System.Drawing.Image)resources.GetObject(ResourceStringDecoder.LookupString(63318));
			this.txt_RepDestination.LbtnVisible = true;
			this.txt_RepDestination.Location = new System.Drawing.Point(12, 88);
			this.txt_RepDestination.Name = ResourceStringDecoder.LookupString(59574);
			this.txt_RepDestination.ReadOnly = true;
			this.txt_RepDestination.ShowTooltipOnText = true;
			this.txt_RepDestination.Size = new System.Drawing.Size(895, 20);
			this.txt_RepDestination.TabIndex = 4;
			this.txt_RepDestination.ToolTipLButton = "";
			this.txt_RepDestination.ToolTipRButton = "";
			this.txt_RepDestination.ToolTipRButton2 = "";
			this.txt_RepDestination.LeftButtonClick += new System.EventHandler(this.txt_RepDestination_LeftButtonClick);
			// 
			// txt_LiaisonPlanning
			// 
			this.txt_LiaisonPlanning.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.txt_LiaisonPlanning.Autoscaling = true;
			this.txt_LiaisonPlanning.BoxLeft = 234;
			this.txt_LiaisonPlanning.BoxWidth = 500;
			this.txt_LiaisonPlanning.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.txt_LiaisonPlanning.LabelText = ResourceStringDecoder.LookupString(59548);
			this.txt_LiaisonPlanning.Location = new System.Drawing.Point(12, 62);
			this.txt_LiaisonPlanning.Name = ResourceStringDecoder.LookupString(59658);
			this.txt_LiaisonPlanning.ReadOnly = true;
			this.txt_LiaisonPlanning.ShowTooltipOnText = true;
			this.txt_LiaisonPlanning.Size = new System.Drawing.Size(703, 20);
			this.txt_LiaisonPlanning.TabIndex = 1;
			this.txt_LiaisonPlanning.ToolTipLButton = "";
			this.txt_LiaisonPlanning.ToolTipRButton = "";
			this.txt_LiaisonPlanning.ToolTipRButton2 = "";
			// 
			// cbo_Relation
			// 
			this.cbo_Relation.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.cbo_Relation.BoxWidth = 470;
			this.cbo_Relation.DropDownHeight = 106;
			this.cbo_Relation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbo_Relation.DropDownWidth = 200;
			this.cbo_Relation.ImageItemVisible = true;
			this.cbo_Relation.ImageList = this.img_Liste;
			this.cbo_Relation.Item0ForeColor = System.Drawing.Color.Blue;
			this.cbo_Relation.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.DirectStore;
			this.cbo_Relation.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.cbo_Relation.LabelText = ResourceStringDecoder.LookupString(59676);
			this.cbo_Relation.Location = new System.Drawing.Point(12, 172);
			this.cbo_Relation.Name = ResourceStringDecoder.LookupString(59670);
			this.cbo_Relation.SelectedKey = null;
			this.cbo_Relation.Size = new System.Drawing.Size(703, 23);
			this.cbo_Relation.TabIndex = 9;
			this.cbo_Relation.SelectedIndexChanged += new System.EventHandler(this.cbo_Relation_SelectedIndexChanged);
			// 
			// cbo_Source
			// 
			this.cbo_Source.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.cbo_Source.BoxWidth = 470;
			this.cbo_Source.DropDownHeight = 106;
			this.cbo_Source.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbo_Source.DropDownWidth = 200;
			this.cbo_Source.ImageItemVisible = true;
			this.cbo_Source.ImageList = this.img_Liste;
			this.cbo_Source.Item0ForeColor = System.Drawing.Color.Blue;
			this.cbo_Source.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.DirectStore;
			this.cbo_Source.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.cbo_Source.LabelText = ResourceStringDecoder.LookupString(59748);
			this.cbo_Source.LbtnButtonVisible = true;
			this.cbo_Source.LbtnImage = (System.Drawing.Image)resources.GetObject(ResourceStringDecoder.LookupString(60863));
			this.cbo_Source.Location = new System.Drawing.Point(12, 128);
			this.cbo_Source.Name = ResourceStringDecoder.LookupString(60830);
			this.cbo_Source.SelectedKey = null;
			this.cbo_Source.Size = new System.Drawing.Size(703, 24);
			this.cbo_Source.TabIndex = 5;
			this.cbo_Source.LeftButtonClick += new System.EventHandler(this.cbo_Source_LeftButtonClick);
			this.cbo_Source.SelectedIndexChanged += new System.EventHandler(this.cbo_Source_SelectedIndexChanged);
			// 
			// txt_Nom_Environnement
			// 
			this.txt_Nom_Environnement.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.txt_Nom_Environnement.Autoscaling = true;
			this.txt_Nom_Environnement.BoxLeft = 234;
			this.txt_Nom_Environnement.BoxWidth = 500;
			this.txt_Nom_Environnement.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.txt_Nom_Environnement.LabelText = ResourceStringDecoder.LookupString(60919);
			this.txt_Nom_Environnement.Location = new System.Drawing.Point(12, 36);
			this.txt_Nom_Environnement.Name = ResourceStringDecoder.LookupString(60887);
			this.txt_Nom_Environnement.ShowTooltipOnText = true;
			this.txt_Nom_Environnement.Size = new System.Drawing.Size(703, 20);
			this.txt_Nom_Environnement.TabIndex = 0;
			this.txt_Nom_Environnement.ToolTipLButton = "";
			this.txt_Nom_Environnement.ToolTipRButton = "";
			this.txt_Nom_Environnement.ToolTipRButton2 = "";
			// 
			// cbo_ConfigurationEnCours
			// 
			this.cbo_ConfigurationEnCours.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.cbo_ConfigurationEnCours.BoxWidth = 470;
			this.cbo_ConfigurationEnCours.DropDownHeight = 106;
			this.cbo_ConfigurationEnCours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbo_ConfigurationEnCours.DropDownWidth = 200;
			this.cbo_ConfigurationEnCours.ImageItemVisible = true;
			this.cbo_ConfigurationEnCours.ImageList = this.img_Liste;
			this.cbo_ConfigurationEnCours.Item0ForeColor = System.Drawing.Color.Blue;
			this.cbo_ConfigurationEnCours.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.DirectStore;
			this.cbo_ConfigurationEnCours.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(63484), 8.25F);
			this.cbo_ConfigurationEnCours.LabelText = ResourceStringDecoder.LookupString(60707);
			this.cbo_ConfigurationEnCours.Location = new System.Drawing.Point(12, 215);
			this.cbo_ConfigurationEnCours.Name = ResourceStringDecoder.LookupString(61063);
			this.cbo_ConfigurationEnCours.SelectedKey = null;
			this.cbo_ConfigurationEnCours.Size = new System.Drawing.Size(703, 22);
			this.cbo_ConfigurationEnCours.TabIndex = 13;
			this.cbo_ConfigurationEnCours.SelectedIndexChanged += new System.EventHandler(this.cbo_ConfigurationEnCours_SelectedIndexChanged);
			// 
			// lbl_Alerte
			// 
			this.lbl_Alerte.Location = new System.Drawing.Point(249, 253);
			this.lbl_Alerte.Name = ResourceStringDecoder.LookupString(61168);
			this.lbl_Alerte.Size = new System.Drawing.Size(466, 23);
			this.lbl_Alerte.TabIndex = 48;
			this.lbl_Alerte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// btn_Erreurs
			// 
			this.btn_Erreurs.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.btn_Erreurs.Image = WelvoMex.Properties.Resources.Warning16;
			this.btn_Erreurs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.btn_Erreurs.Location = new System.Drawing.Point(252, 288);
			this.btn_Erreurs.Name = ResourceStringDecoder.LookupString(61416);
			this.btn_Erreurs.Size = new System.Drawing.Size(198, 23);
			this.btn_Erreurs.TabIndex = 19;
			this.btn_Erreurs.Text = ResourceStringDecoder.LookupString(61429);
			this.btn_Erreurs.UseVisualStyleBackColor = true;
			this.btn_Erreurs.Visible = false;
			this.btn_Erreurs.Click += new System.EventHandler(this.btn_Erreurs_Click);
			// 
			// btn_Voir_Historiques
			// 
			this.btn_Voir_Historiques.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.btn_Voir_Historiques.CausesValidation = false;
			this.btn_Voir_Historiques.Location = new System.Drawing.Point(12, 259);
			this.btn_Voir_Historiques.Name = ResourceStringDecoder.LookupString(61188);
			this.btn_Voir_Historiques.Size = new System.Drawing.Size(231, 23);
			this.btn_Voir_Historiques.TabIndex = 17;
			this.btn_Voir_Historiques.Text = ResourceStringDecoder.LookupString(57863);
			this.btn_Voir_Historiques.UseVisualStyleBackColor = true;
			this.btn_Voir_Historiques.Click += new System.EventHandler(this.btn_Voir_Historiques_Click);
			// 
			// frm_Environnement
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(920, 323);
			this.Controls.Add(this.btn_Voir_Historiques);
			this.Controls.Add(this.btn_Erreurs);
			this.Controls.Add(this.lbl_Alerte);
			this.Controls.Add(this.btn_Verifier_Liaison);
			this.Controls.Add(this.txt_carnum);
			this.Controls.Add(this.btn_Supprimer_Historiques);
			this.Controls.Add(this.btn_Supprimer_Source);
			this.Controls.Add(this.txt_RepDestination);
			this.Controls.Add(this.btn_Delete_Configuration);
			this.Controls.Add(this.btn_SupprimerLiaisonPlanning);
			this.Controls.Add(this.btnModifierPlanningLie);
			this.Controls.Add(this.txt_LiaisonPlanning);
			this.Controls.Add(this.cbo_Relation);
			this.Controls.Add(this.btn_Del_Relation);
			this.Controls.Add(this.btn_AddRelation);
			this.Controls.Add(this.btn_ModifierRelation);
			this.Controls.Add(this.btn_Add_Source);
			this.Controls.Add(this.btn_Modifier_Source);
			this.Controls.Add(this.cbo_Source);
			this.Controls.Add(this.btn_Add_Configuration);
			this.Controls.Add(this.btn_Enregistrer_Origine);
			this.Controls.Add(this.txt_Nom_Environnement);
			this.Controls.Add(this.btn_Modifier_Configuration);
			this.Controls.Add(this.cbo_ConfigurationEnCours);
			this.Controls.Add(this.btn_Annuler);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.KeyPreview = true;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(746, 321);
			this.Name = ResourceStringDecoder.LookupString(57974);
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = ResourceStringDecoder.LookupString(58285);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Environnement_KeyDown);
			this.Resize += new System.EventHandler(this.frm_Environnement_Resize);
			this.ResumeLayout(false);
		}
		#endregion
	}
}
