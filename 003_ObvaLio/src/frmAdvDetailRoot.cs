/*
 * Runs a modal dialog that creates, duplicates, edits or views one record held by a management
 * object in _oClassGestion, which derived forms supply and extend through the virtual hooks.
 * Formulaire_Configurer sets the mode and which buttons show. Then one of the
 * Formulaire_Saisie_Charger, _Initialiser or _Dupliquer methods asks the manager for a row,
 * subscribes to its events and calls the hooks that fill and lay out the controls. Saving goes
 * through Formulaire_Saisie_Enregistrer, which is reached from the OK and Suivant buttons and from
 * OnClosing. The flags _Btn_OK_clic, _Btn_Escape_clic, _blnSortieAnnulee and _SaisieEnregistree
 * decide whether a close saves, discards or is refused.
 */
using System;
using System.Windows.Forms;
using CalreVo.Kernel;
using System.Data;
using Microsoft.VisualBasic;
using CalreVo.Controls;
using Microsoft.VisualBasic.CompilerServices;

namespace ObvaLio
{
	/// <summary>
	/// _oClassGestion must be assigned before any load, title or save method runs, because those
	/// methods dereference it without a null check.
	/// </summary>
	[DesignerGenerated()]
	public class frmAdvDetailRoot : Form
	{
		/// <summary>
		/// Builds the designer controls first, then resets the state flags to an inactive,
		/// unloaded, unsaved form.
		/// </summary>
		protected frmAdvDetailRoot()
		{
			InitializeComponent();
			_blnModification = false;
			_ModeSaisie = eModeSaisie.Inactive;
			_FormulaireCharge = false;
			_SaisieEnregistree = false;
			_Btn_OK_clic = false;
			_Btn_Escape_clic = false;
			_strNomChampCode = string.Empty;
			_strTitreFenetre = string.Empty;
			_blnActionEnCours = false;
			_blnSuivantMasquer = false;
			_blnSortieAnnulee = false;

			// Assigning each field to its own property runs the setter, which attaches
			// btn_Annuler_Click, btn_OK_Click and btn_Suivant_Click. Without these lines the
			// buttons would have no handlers.
			btn_Annuler = _btn_Annuler;
			btn_OK = _btn_OK;
			pan_Bas = _pan_Bas;
			btn_Suivant = _btn_Suivant;
			// Replaces the underscore names given by InitializeComponent with the property names.
			_btn_Annuler.Name = "btn_Annuler";
			_btn_OK.Name = "btn_OK";
			_pan_Bas.Name = "pan_Bas";
			_btn_Suivant.Name = "btn_Suivant";
		}

		/// <summary>
		/// Chains to the parameterless constructor so the controls exist before the references are
		/// stored. p_oBag must not be null, since its Local is read here.
		/// </summary>
		protected frmAdvDetailRoot(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, frmAdvListeRoot p_frmListeParent)  : this()
		{
			_oBag = p_oBag;
			_oPlanning = p_oPlanning;
			_oLocal = p_oBag.Local;
			_frmListeParent = p_frmListeParent;
		}

		/// <summary>
		/// Calls the base dispose first, then drops the references. f_RemoveHandlers must run
		/// before _oClassGestion is set to null, or it would return early and leave the manager's
		/// events pointing at this form.
		/// </summary>
		public void Dispose()
		{
			base.Dispose();

			_oBag = null;
			_oPlanning = null;
			_frmListeParent = null;
			_oLocal = null;
			_rowDetail = null;
			f_RemoveHandlers();

			_oClassGestion?.Decharger();

			IDisposable oDisposable = _oClassGestion as IDisposable;
			// The test compares the exact runtime type, so an instance of a class derived from
			// claAppGestionTache is still disposed.
			if (oDisposable != null && oDisposable.GetType() != typeof(claAppGestionTache))
			{
				oDisposable.Dispose();
			}
			_oClassGestion = null;
		}
		/// <summary>
		/// Gap in pixels that f_positionne_boutons leaves between adjacent visible buttons.
		/// </summary>
		private readonly double _dbEcartBouton = 8;

		/// <summary>
		/// Throws if no management object is assigned.
		/// </summary>
		public virtual DataRow EnregistrementCourant
		{
			get
			{
				return _oClassGestion.Enregistrement;
			}
		}

		/// <summary>
		/// Set to true by Formulaire_Saisie_Enregistrer after a change was detected in Modification
		/// mode, or in Creation mode with confirmation. This class never sets it back to false.
		/// </summary>
		public bool Donnees_Modifiees
		{
			get
			{
				return _blnDonneesModifiees;
			}
		}

		/// <summary>
		/// Only Formulaire_Configurer reads this flag, so it must be set before that call to hide
		/// the Suivant button.
		/// </summary>
		public bool Masque_Suivant
		{
			get
			{
				return _blnSuivantMasquer;
			}
			set
			{
				_blnSuivantMasquer = value;
			}
		}

		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAdvDetailRoot));
            this._btn_Annuler = new Button();
            this._btn_OK = new Button();
            this._pan_Bas = new Panel();
            this._btn_Suivant = new Button();
            this._pan_Bas.SuspendLayout();
            this.SuspendLayout();
            //
            //_btn_Annuler
            //
            this._btn_Annuler.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this._btn_Annuler.DialogResult = DialogResult.Cancel;
            this._btn_Annuler.FlatStyle = FlatStyle.System;
            this._btn_Annuler.Location = new System.Drawing.Point(275, 7);
            this._btn_Annuler.Name = "_btn_Annuler";
            this._btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this._btn_Annuler.TabIndex = 1003;
            this._btn_Annuler.Text = "Annuler";
            //
            //_btn_OK
            //
            this._btn_OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this._btn_OK.BackColor = System.Drawing.SystemColors.Control;
            this._btn_OK.Cursor = Cursors.Hand;
            this._btn_OK.FlatStyle = FlatStyle.System;
            this._btn_OK.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._btn_OK.ForeColor = System.Drawing.SystemColors.ControlText;
            this._btn_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this._btn_OK.Location = new System.Drawing.Point(140, 7);
            this._btn_OK.Name = "_btn_OK";
            this._btn_OK.Size = new System.Drawing.Size(127, 23);
            this._btn_OK.TabIndex = 1002;
            this._btn_OK.Text = "OK";
            this._btn_OK.UseVisualStyleBackColor = false;
            //
            //_pan_Bas
            //
            this._pan_Bas.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this._pan_Bas.Controls.Add(this._btn_Suivant);
            this._pan_Bas.Controls.Add(this._btn_OK);
            this._pan_Bas.Controls.Add(this._btn_Annuler);
            this._pan_Bas.Dock = DockStyle.Bottom;
            this._pan_Bas.ImeMode = ImeMode.On;
            this._pan_Bas.Location = new System.Drawing.Point(0, 52);
            this._pan_Bas.Name = "_pan_Bas";
            this._pan_Bas.Size = new System.Drawing.Size(360, 36);
            this._pan_Bas.TabIndex = 1000;
            //
            //_btn_Suivant
            //
            this._btn_Suivant.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this._btn_Suivant.BackColor = System.Drawing.SystemColors.Control;
            this._btn_Suivant.CausesValidation = false;
            this._btn_Suivant.Cursor = Cursors.Hand;
            this._btn_Suivant.FlatStyle = FlatStyle.System;
            this._btn_Suivant.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._btn_Suivant.ForeColor = System.Drawing.SystemColors.ControlText;
            this._btn_Suivant.Location = new System.Drawing.Point(7, 7);
            this._btn_Suivant.Name = "_btn_Suivant";
            this._btn_Suivant.Size = new System.Drawing.Size(127, 23);
            this._btn_Suivant.TabIndex = 1001;
            this._btn_Suivant.Text = "OK";
            this._btn_Suivant.UseVisualStyleBackColor = false;
            //
            //frmAdvDetailRoot
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(360, 88);
            this.Controls.Add(this._pan_Bas);
            this.DoubleBuffered = true;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAdvDetailRoot";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this._pan_Bas.ResumeLayout(false);
            this.ResumeLayout(false);

        }

		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		protected internal virtual Panel pan_Bas
		{
			// Synchronized accessors lock on the form instance.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _pan_Bas;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				_pan_Bas = value;
			}
		}
		//
		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		protected virtual Button btn_Annuler
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _btn_Annuler;
			}
			// Detaching from the old button before attaching to the new one means reassigning the
			// same button does not register btn_Annuler_Click twice.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (_btn_Annuler != null)
				{
					_btn_Annuler.Click -= btn_Annuler_Click;
				}

				_btn_Annuler = value;
				if (_btn_Annuler != null)
				{
					_btn_Annuler.Click += btn_Annuler_Click;
				}
			}
		}
		//
		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		protected virtual Button btn_OK
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _btn_OK;
			}
			// Same detach-then-attach pattern for btn_OK_Click.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (_btn_OK != null)
				{
					_btn_OK.Click -= btn_OK_Click;
				}

				_btn_OK = value;
				if (_btn_OK != null)
				{
					_btn_OK.Click += btn_OK_Click;
				}
			}
		}
		//
		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		protected virtual Button btn_Suivant
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			get
			{
				return _btn_Suivant;
			}
			// Same detach-then-attach pattern for btn_Suivant_Click.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				if (_btn_Suivant != null)
				{
					_btn_Suivant.Click -= btn_Suivant_Click;
				}

				_btn_Suivant = value;
				if (_btn_Suivant != null)
				{
					_btn_Suivant.Click += btn_Suivant_Click;
				}
			}
		}

		private System.ComponentModel.IContainer components;
		protected Panel _pan_Bas;
		protected Button _btn_Annuler;
		protected Button _btn_OK;
		protected Button _btn_Suivant;
		protected claBag _oBag;

		protected ClaLocalisation _oLocal;
		protected ObvaLio.AppLayer.ClaAppPlanning _oPlanning;
		protected frmAdvListeRoot _frmListeParent;
		private string _CodeDonnee;
		protected int _IdModif;
		protected eTableLibelles _TableLibelles;
		protected bool _FormulaireCharge;
		/// <summary>
		/// Set to true after a successful save. A later Formulaire_Saisie_Enregistrer call then
		/// returns OK at once, so the save that OnClosing triggers after the OK button does not
		/// write twice.
		/// </summary>
		protected bool _SaisieEnregistree;
		protected eModeSaisie _ModeSaisie;
		/// <summary>
		/// True only while btn_OK_Click is running Close. OnClosing uses it to save without asking
		/// for confirmation.
		/// </summary>
		protected bool _Btn_OK_clic;
		/// <summary>
		/// When true, OnClosing abandons the entry instead of trying to save it.
		/// </summary>
		protected bool _Btn_Escape_clic;
		protected bool _blnFormClosing;
		protected bool _blnModification;
		/// <summary>
		/// Raised while OnClosing validates the active control, so that Actualise_Affichage events
		/// from the manager are ignored during that step.
		/// </summary>
		protected bool _blnActionEnCours;
		protected bool _blnDonneesModifiees;
		protected claAppGestionRoot _oClassGestion;
		protected DataRow _rowDetail;
		protected string _strTitreFenetre;
		protected string _strNomChampCode;
		protected bool _blnSuivantMasquer;
		/// <summary>
		/// When true, OnClosing refuses every close, Escape included. btn_Annuler_Click clears it
		/// before closing.
		/// </summary>
		protected bool _blnSortieAnnulee;

		/// <summary>
		/// Initialisation du formulaire
		/// </summary>
		/// <param name="p_Mode"></param>
		/// <param name="p_Code"></param>
		/// <returns>True si OK, False si KO</returns>
		/// <remarks></remarks>
		public virtual bool Formulaire_Configurer(eModeSaisie p_Mode, object p_Code = null)
		{
			// Resets the per-session flags so that a form reused for another entry starts unsaved.
			_ModeSaisie = p_Mode;
			_IdModif = -1;
			_Btn_OK_clic = false;
			_Btn_Escape_clic = false;
			_SaisieEnregistree = false;

			//On affiche le bouton Suivant que si on est en mode création
			btn_Suivant.Visible = _ModeSaisie == eModeSaisie.Creation & !_blnSuivantMasquer;

			// Consultation is read-only, so it shows no save button. For example, Creation with
			// Masque_Suivant false shows OK and Suivant, while Modification shows only OK.
			btn_OK.Visible = !(_ModeSaisie == eModeSaisie.Consultation);

			return true;
		}

		/// <summary>
		/// Opens a table viewer on the whole DataSet that contains the current row. Any exception
		/// is swallowed, so a failure shows nothing.
		/// </summary>
		private void f_Affiche_Donnees()
		{
			if (_oClassGestion.Enregistrement == null)
			{
				return;
			}

			// Deleted and detached rows are skipped before their table is read.
			if (_oClassGestion.Enregistrement.RowState == DataRowState.Detached | _oClassGestion.Enregistrement.RowState == DataRowState.Deleted)
			{
				return;
			}

			try
			{
				frmTableViewer oTable = new frmTableViewer();
				oTable.Ajouter_Dataset(_oClassGestion.Enregistrement.Table.DataSet, "");
				oTable.Formulaire_Configurer();
				oTable.ShowDialog(this);
				oTable.Dispose();
			}
			catch
			{

			}
		}

		/// <summary>
		/// Gestion du titre de la fenêtre en fonction du contexte
		/// </summary>
		protected virtual void Formulaire_Gestion_Titre()
		{
			// The title changes only when a code field name is set and a record is loaded;
			// otherwise the current title is kept. %1 receives _strTitreFenetre and %2 the record
			// code. Duplication takes the code from Code_Dupliquer, and Inactive mode leaves the
			// title as it is.
			if (_strNomChampCode.Trim().Length > 0 && _oClassGestion != null && _oClassGestion.EstCharger == true)
			{
				switch (_ModeSaisie)
				{
					case eModeSaisie.Creation:
						this.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0523", "Création : %1", _strTitreFenetre);
						break;

					case eModeSaisie.Modification:

						this.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0524", "Modification : %1  « %2 »", _strTitreFenetre, _oClassGestion.Enregistrement[_strNomChampCode].ToString());
						break;

					case eModeSaisie.Duplication:

						this.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0525", "Duplication : %1 « %2 »", _strTitreFenetre, _oClassGestion.Code_Dupliquer);
						break;

					case eModeSaisie.Consultation:

						this.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0526", "Consultation : %1 « %2 »", _strTitreFenetre, _oClassGestion.Enregistrement[_strNomChampCode].ToString());
						break;
				}
			}
		}

		//Surchargeable dans les classes héritées
		protected virtual void Formulaire_Agencer()
		{
		}

		/// <summary>
		/// Discards and unloads the current record, then asks the manager for an empty one. On
		/// failure the form closes through the Escape path, so OnClosing abandons instead of
		/// prompting to save.
		/// </summary>
		protected virtual void Formulaire_Saisie_Initialiser()
		{
			//On repasse en mode détail
			_oClassGestion.Annuler();
			_oClassGestion.Decharger();

			//Nouvelle ligne
			if (_oClassGestion.Ajouter(""))
			{
				_rowDetail = _oClassGestion.Enregistrement;
				f_Positionne_Donnees_Formulaire();
				Formulaire_Agencer();
				_SaisieEnregistree = false;
				// Removing before adding keeps one subscription per event, even though Suivant
				// calls this method for each new entry.
				f_RemoveHandlers();
				f_Addhandlers();
			}
			else
			{
				_Btn_Escape_clic = true;
				Close();
			}
		}

		/// <summary>
		/// Like the creation path, but the new row is a copy of the record whose code is p_Code.
		/// </summary>
		protected virtual void Formulaire_Saisie_Dupliquer(string p_Code)
		{
			//On repasse en mode détail
			_oClassGestion.Annuler();
			_oClassGestion.Decharger();

			//Nouvelle ligne
			if (_oClassGestion.Dupliquer(p_Code))
			{
				f_Positionne_Donnees_Formulaire();
				Formulaire_Agencer();
				f_Addhandlers();
			}
			else
			{
				_Btn_Escape_clic = true;
				Close();
			}
		}

		/// <summary>
		/// A null code does nothing. Handlers are attached before the controls are filled, so
		/// events the manager raises while they are filled already reach this form.
		/// </summary>
		public virtual void Formulaire_Saisie_Charger(object p_Code)
		{
			if (p_Code == null)
			{
				return;
			}

			if (!_oClassGestion.Charger(p_Code))
			{
				_Btn_Escape_clic = true;
				Close();
				return;
			}

			f_Addhandlers();
			f_Positionne_Donnees_Formulaire();
			Formulaire_Agencer();
		}

		/// <summary>
		/// Enregistre en base de données
		/// </summary>
		/// <param name="p_Confirmer"></param>
		/// <returns>
		/// DialogResult.OK on sauvegarde
		/// DialogResult.No : on abandonne
		/// DialogResult.Cancel : on ne sauvegarde pas
		/// </returns>
		/// <remarks></remarks>
		protected virtual DialogResult Formulaire_Saisie_Enregistrer(bool p_Confirmer)
		{
            // Returns OK when the record is saved or was already saved. Returns No when there is
            // nothing to save or the user declined, and in that case the record is rolled back.
            // Returns Cancel when the close must be stopped: the user chose Cancel, or validation
            // or saving failed.
            DialogResult oRet;
			string strMessage = string.Empty;

			//on n'a pas a déclencher les évenements
			if (_SaisieEnregistree)
			{
				return DialogResult.OK;
			}

			// In Modification mode an untouched record returns No whatever p_Confirmer is, so
			// pressing OK without changes closes without writing.
			if (_ModeSaisie == eModeSaisie.Modification)
			{
				if (!f_Controle_Modification())
				{
					return DialogResult.No;
				}
				_blnDonneesModifiees = true;
			}

			// In Creation mode changes are checked only when confirming. With p_Confirmer false,
			// as from the OK button, an untouched new record still goes on to validation.
			if (_ModeSaisie == eModeSaisie.Creation & p_Confirmer)
			{
				if (!f_Controle_Modification())
				{
					return DialogResult.No;
				}
				_blnDonneesModifiees = true;
			}

			// Consultation with confirmation discards any edits and never saves. Without
			// confirmation it continues to validation below.
			if (_ModeSaisie == eModeSaisie.Consultation & p_Confirmer)
			{
				if (_oClassGestion.EstModifie == true)
				{
					_oClassGestion.Annuler();
				}
				return DialogResult.No;
			}

			//Confirmation
			if (p_Confirmer)
			{
				if (_ModeSaisie == eModeSaisie.Modification)
				{
					strMessage = _oLocal.GetText(Asy.Id_Res, "_#0529", "Voulez-vous enregistrer les modifications apportées ?");
				}
				else
				{
					strMessage = _oLocal.GetText(Asy.Id_Res, "_#0530", "Voulez-vous enregistrer ?");
				}

                // Button3 is Cancel, so pressing Enter keeps the form open rather than saving or
                // discarding.
                oRet = MessageBox.Show(this, strMessage, this.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);

				if (oRet == DialogResult.No)
				{
					_oClassGestion.Annuler();
					return DialogResult.No;
				}

				if (oRet == DialogResult.Cancel)
				{
					return DialogResult.Cancel;
				}
			}

			//on teste la consistance des infos saisies
			strMessage = string.Empty;
			// The base Formulaire_Saisie_Valider always fails, so a derived form must override it
			// before anything can be saved.
			if (!Formulaire_Saisie_Valider(ref strMessage))
			{
				string strEntete = _oBag.Local.GetText(Asy.Id_Res, "_#0531", "Echec de la validation des informations saisies :") + Environment.NewLine + strMessage;
				string strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0532", "Contrôle des informations");
				MessageBox.Show(this, strEntete, strTitre, MessageBoxButtons.OK, MessageBoxIcon.Hand);

				return DialogResult.Cancel;
			}

			//On enregistre
			if (!_oClassGestion.Enregistrer())
			{
				string strEntete = _oBag.Local.GetText(Asy.Id_Res, "_#0533", "Erreur lors de l'enregistrement des données  :") + Environment.NewLine + _oClassGestion.Dernier_Message;
				string strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0534", "Enregistrement des informations");
				MessageBox.Show(this, strEntete, strTitre, MessageBoxButtons.OK, MessageBoxIcon.Hand);

				_oClassGestion.Annuler();
				return DialogResult.Cancel;
			}

			// The parent list is refreshed with the value of the _strNomChampCode field of the
			// saved row.
			Formulaire_Actualise_Affichage(eTypeActualisation.Tout);
			_SaisieEnregistree = true;

			if ((_frmListeParent != null))
			{
				_frmListeParent.Formulaire_Raffraichir_Liste(_oClassGestion.Enregistrement[_strNomChampCode]);
			}

			return DialogResult.OK;
		}

		/// <summary>
		/// Méthode à utiliser pour éviter les appels circulaires
		/// </summary>
		protected virtual bool Formulaire_Saisie_Enregistrer()
		{
			// The base version does nothing and reports failure.
			return false;
		}

		protected virtual void Formulaire_Saisie_Abandonner()
		{
			// Null-safe. OnClosing calls it on the Consultation and Escape paths.
			if (_oClassGestion != null)
			{
				_oClassGestion.Annuler();
				_oClassGestion.Decharger();
			}
		}

		protected virtual void Formulaire_Saisie_Annuler()
		{
			if (_oClassGestion != null)
			{
				// New and duplicated entries are reset with RAZ, while existing records are rolled
				// back with Annuler.
				if (_ModeSaisie == eModeSaisie.Duplication || _ModeSaisie == eModeSaisie.Creation)
				{
					_oClassGestion.RAZ();
				}
				else
				{
					_oClassGestion.Annuler();
				}
				_blnModification = false;
			}
		}

		protected virtual void Formulaire_Localiser()
		{
			if (_oBag != null)
			{
				// The Annuler caption depends on _ModeSaisie, so this method must be called after
				// Formulaire_Configurer to show "Fermer" in Consultation.
				btn_OK.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0535", "Enregistrer et Fermer");
				btn_Suivant.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0536", "Enregistrer et Suivant");
				btn_Annuler.Text = _ModeSaisie == eModeSaisie.Consultation ? _oBag.Local.GetText(Asy.Id_Res, "_#0537", "Fermer") : _oBag.Local.GetText(Asy.Id_Res, "_#1109", "Annuler");
			}
		}

		/// <summary>
		/// Retourne si les saisies sont validés
		/// </summary>
		/// <param name="p_strMessage">[Out] Erreurs retournées si KO</param>
		/// <returns>True si OK, False si KO</returns>
		/// <remarks></remarks>
		protected virtual bool Formulaire_Saisie_Valider(ref string p_strMessage)
		{
			// Default failure that forces derived forms to supply their own checks.
			p_strMessage = "La fonction de contrôle n'est pas implémentée";
			return false;
		}

		protected virtual bool Formulaire_Saisie_Modification()
		{
			return _blnModification;
		}

		protected virtual void f_Positionne_Donnees_Formulaire()
		{
		}

		protected virtual bool f_Controle_Modification()
		{
			// True only when a manager exists, has a record loaded and reports it as modified.
			return _oClassGestion != null && _oClassGestion.EstCharger && _oClassGestion.EstModifie;
		}


		/// <summary>
		/// Met à jour les données en cours de frappe vers la classe gestion
		/// </summary>
		protected virtual void f_Positionne_Donnees_Enregistrement()
		{
		}


		/// <summary>
		/// Actualise l'affichage en fonction du type
		/// </summary>
		/// <param name="eType">Code de l'action</param>
		/// <remarks>Compatibilité VB6</remarks>
		protected virtual void Formulaire_Actualise_Affichage(eTypeActualisation eType)
		{
		}

		private void btn_OK_Click(object sender, System.EventArgs e)
		{
			// The flag stays set while Close runs, so OnClosing saves without a prompt. For
			// example, after a successful save here, OnClosing's own call returns OK at once
			// through _SaisieEnregistree. On an untouched record in Modification mode both calls
			// return No, and the form closes with Cancel.
			_Btn_OK_clic = true;
			DialogResult res;
			res = Formulaire_Saisie_Enregistrer(false);

			if (res != DialogResult.Cancel)
			{
				Close();
			}
			// Reset after Close returns. If the close was refused, OnClosing has already cleared
			// it.
			_Btn_OK_clic = false;
		}

		private void btn_Suivant_Click(object sender, System.EventArgs e)
		{
			// After a successful save, a manager type that declares a public static Factory method
			// is replaced by a new instance built from its constructor taking the bag and the
			// planning. A type without such a constructor makes Activator.CreateInstance throw.
			if (Formulaire_Saisie_Enregistrer(false) == DialogResult.OK)
			{
				//On peut faire ça avec une méthode Create mais par manque de temps je fais avec Reflexion ici.
				System.Type oClassType = _oClassGestion.GetType();
				object[] args = new object[]{_oBag, _oPlanning};

				if (oClassType.GetMethod("Factory", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Static) != null)
				{
					_oClassGestion = (claAppGestionRoot)Activator.CreateInstance(oClassType, args);
				}
				//Nouvelle ligne
				Formulaire_Saisie_Initialiser();

				//On remet le focus au début
				if (this.Controls.Find("txt_Cod", false).Length == 1)
				{
					this.Controls.Find("txt_Cod", false)[0].Focus();
				}
			}
		}

        /// <summary>
        /// Runs for every close, including those from buttons, Escape and the window's close box.
        /// The order is: validate the active control, then handle a refused close, Consultation,
        /// Escape, and finally save.
        /// </summary>
        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            DialogResult oRet;

            _blnFormClosing = true;

            this.SuspendLayout();


            // Validating the active control pushes a value that is still being typed into the
            // record before the save below reads it.
            if ((this.ActiveControl != null))
            {
                System.Type oCtlType = this.ActiveControl.GetType();

                //Validation automatique
                _blnActionEnCours = true;

                if ((this.ActiveControl != null))
                {
                    // The first four checks compare exact types, and the later ones compare only
                    // the immediate base type. A control derived two levels down from one of these
                    // types is not validated here.
                    if (oCtlType == typeof(VSTextBox))
                    {
                        ((VSTextBox)this.ActiveControl).Validate();
                    }
                    else if (oCtlType == typeof(ctlSaisieZoneParametrable))
                    {
                        ((ctlSaisieZoneParametrable)this.ActiveControl).ValidateChildren();
                    }
                    else if (oCtlType == typeof(VSDateTimeBox))
                    {
                        ((VSDateTimeBox)this.ActiveControl).Validate();
                    }
                    else if (oCtlType == typeof(VSCheckBox))
                    {
                        ((VSCheckBox)this.ActiveControl).Validate();
                    }
                    else if (oCtlType == typeof(VSCheckBox))
                    {
                        ((VSCheckBox)this.ActiveControl).Validate();
                    }
                    else if (oCtlType.BaseType == typeof(VSComboBox))
                    {
                        ((VSComboBox)this.ActiveControl).Validate();
                    }
                    else if (oCtlType.BaseType == typeof(VsCodeLibellePicker))
                    {
                        ((VsCodeLibellePicker)this.ActiveControl).Validate();
                    }
                    else if (oCtlType.BaseType == typeof(VSUniteTextBox))
                    {
                        ((VSUniteTextBox)this.ActiveControl).Validate();
                    }
                    else if (oCtlType.BaseType == typeof(UserControl))
                    {
                        ((UserControl)this.ActiveControl).Validate();
                    }

                    // Finalise l'edition
                    this.ActiveControl.SelectNextControl(this.ActiveControl, true, false, false, false);
                    // Moving focus off the control and back to the form triggers its leave and
                    // validation handlers.
                    this.Select(true, true);
                }
            }

            _blnActionEnCours = false;

            //La touche ECHAP a été utilisée
            if (_blnSortieAnnulee == true)
            {
                // A refused close also resets DialogResult to None, so a modal caller does not
                // receive a result.
                this.DialogResult = DialogResult.None;
                _blnFormClosing = false;
                e.Cancel = true;
                return;
            }

            // Consultation never saves. It abandons the record and reports Cancel.
            if (_ModeSaisie == eModeSaisie.Consultation)
            {
                Formulaire_Saisie_Abandonner();
                this.DialogResult = DialogResult.Cancel;
                _blnFormClosing = false;
                return;
            }

            if (_Btn_Escape_clic == true)
            {
                Formulaire_Saisie_Abandonner();
                // OK is reported when an earlier Suivant save already wrote a record, even though
                // the current entry is abandoned.
                this.DialogResult = _SaisieEnregistree ? DialogResult.OK : DialogResult.Cancel;
                f_RemoveHandlers();
            }
            else
            {
                this.ValidateChildren(ValidationConstraints.Selectable);
                // A confirmation prompt appears unless the close came from the OK button.
                oRet = Formulaire_Saisie_Enregistrer(_Btn_OK_clic ? false : true);

                // OK and No both let the close proceed, with No reported as Cancel. Any other
                // result refuses the close and resumes the suspended layout.
                if (oRet == DialogResult.OK)
                {
                    this.DialogResult = DialogResult.OK;
                    f_RemoveHandlers();
                }
                else if (oRet == DialogResult.No)
                {
                    this.DialogResult = DialogResult.Cancel;
                    f_RemoveHandlers();
                }
                else
                {
                    _Btn_OK_clic = false;
                    this.ResumeLayout(true);
                    e.Cancel = true;
                }
            }
            _blnFormClosing = false;
        }

        /// <summary>
        /// Clears _blnSortieAnnulee so that the close is not refused, and resets the Escape flag
        /// once Close returns.
        /// </summary>
        public void btn_Annuler_Click(object sender, System.EventArgs e)
        {
            _Btn_Escape_clic = true;
            _blnSortieAnnulee = false;
            Close();
            _Btn_Escape_clic = false;
        }

		protected void f_Addhandlers()
		{
			// Without a manager, no events are subscribed.
			if (_oClassGestion == null)
			{
				return;
			}

			_oClassGestion.Message += new claAppGestionRoot.MessageEventHandler(_oGestion_Message);
			_oClassGestion.Actualise_Affichage += new claAppGestionRoot.Actualise_AffichageEventHandler(_oClassGestion_Actualise_Affichage);
			_oClassGestion.Message_Court += new claAppGestionRoot.Message_CourtEventHandler(_oGestion_Message_Court);
		}
		protected void f_RemoveHandlers()
		{
			if (_oClassGestion == null)
			{
				return;
			}

			// Removing a delegate built from the same method and target matches the earlier
			// subscription. Removing one that was never added has no effect.
			_oClassGestion.Message -= new claAppGestionRoot.MessageEventHandler(_oGestion_Message);
			_oClassGestion.Actualise_Affichage -= new claAppGestionRoot.Actualise_AffichageEventHandler(_oClassGestion_Actualise_Affichage);
			_oClassGestion.Message_Court -= new claAppGestionRoot.Message_CourtEventHandler(_oGestion_Message_Court);
		}

		private void _oClassGestion_Actualise_Affichage(object sender, eTypeActualisation eType)
		{
			// Ignored while OnClosing validates, so the display is not refreshed halfway through
			// the save.
			if ((_blnActionEnCours == true))
			{
				return;
			}

			Formulaire_Actualise_Affichage(eType);
		}

		protected void _oGestion_Message(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxOptions p_Options, MessageBoxDefaultButton p_BouttonDefaut, MessageBoxIcon p_Icon, AppGestionArg p_Args)
		{
            //Utilise le form visible. En général le Form actif ne l'est pas. Sauf s'il y a deux écrans ??
            p_Args.Retour = MessageBox.Show(this.Visible ? this : Application.OpenForms[0], p_strMessage, "DirectPlanning : " + p_strTitre, p_Boutons, p_Icon, p_BouttonDefaut, p_Options);
		}
		/// <summary>
		/// Same as _oGestion_Message, without the options and the default button.
		/// </summary>
		protected void _oGestion_Message_Court(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxIcon p_Icon, AppGestionArg p_Args)
		{
            //Utilise le form visible. En général le Form actif ne l'est pas. Sauf s'il y a deux écrans ??
            p_Args.Retour = MessageBox.Show(this.Visible ? this : Application.OpenForms[0], p_strMessage, "DirectPlanning : " + p_strTitre, p_Boutons, p_Icon);
		}

        ~frmAdvDetailRoot()
        {
        }

        /// <summary>
        /// Title and button positions are set only once the form is shown, when the record is
        /// loaded and the final width is known.
        /// </summary>
        protected override void OnShown(System.EventArgs e)
        {
            base.OnShown(e);
            Formulaire_Gestion_Titre();
            f_positionne_boutons();
        }

        protected override void OnKeyUp(System.Windows.Forms.KeyEventArgs e)
        {
            base.OnKeyUp(e);
            // KeyPreview is set, so Ctrl+Alt+F12 works even when a child control has focus. The
            // viewer opens only when the bag's IdentifiantFct equals 2.
            if (e.Control && e.Alt && e.KeyCode == Keys.F12)
            {
                // pour les consultants
                if ((_oBag != null))
                {
                    if (_oBag.IdentifiantFct == 2)
                    {
                        f_Affiche_Donnees();
                    }
                }
            }
        }

        protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
        {
            base.OnKeyDown(e);
            // Escape closes through the abandon path. If _blnSortieAnnulee is true, OnClosing
            // refuses the close instead.
            if (e.KeyCode == Keys.Escape)
            {
                _Btn_Escape_clic = true;
                Close();
            }
        }

        private void f_positionne_boutons()
        {
            // Right-aligns the buttons from the outer Width with a 26-pixel margin, and hidden
            // buttons take no space. For example, with Width 376 and Annuler 75 wide, Annuler is
            // placed at 275. OK at 127 wide goes to 376-26-83-127=140, and Suivant goes to
            // 140-8-127=5.
            _btn_Annuler.Left = this.Width - 26 - btn_Annuler.Width;
            _btn_OK.Left = (int)(this.Width - 26 - (btn_Annuler.Visible ? btn_Annuler.Width + _dbEcartBouton : 0) - btn_OK.Width);
            _btn_Suivant.Left = (int)(this.Width - 26 - (btn_Annuler.Visible ? btn_Annuler.Width + _dbEcartBouton : 0) - (btn_OK.Visible ? btn_OK.Width + _dbEcartBouton : 0) - btn_Suivant.Width);
        }
    }
}
