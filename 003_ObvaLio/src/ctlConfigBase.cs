/*
 * Base user control for configuration pages. Subclasses override the Charger, Sauvegarder,
 * Valider, Annuler and Actualiser hooks. Controle_Initialiser translates the control tree through
 * the bag's Local text lookup. That lookup needs the bag from the claBag constructor. Titre also
 * translates through the bag, but falls back to the raw title when there is none. The Confirmation
 * event lets a page hand an EventConfigConfirmation to its subscribers.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public partial class ctlConfigBase : UserControl
    {
        public ctlConfigBase()
        {
            InitializeComponent();

            // This constructor leaves _oBag null, so Controle_Initialiser throws on the first
            // IVSControls child, while Titre falls back to _strTitre.
            _blnActualisePlanning = false;
            _blnReadOnly = false;
            _blnSuppressionImportante = false;
        }

        public ctlConfigBase(claBag p_oBag)
        {
            InitializeComponent();
            _blnActualisePlanning = false;
            _oBag = p_oBag;
            _blnReadOnly = false;
            _blnSuppressionImportante = false;
        }

        /// <summary>
        /// Dispose(false) skips the components container in the designer override and only runs the
        /// base Dispose.
        /// </summary>
        ~ctlConfigBase()
        {
            Dispose(false);
        }

        protected string _strTitre = "Aucun titre de définit";

        #region "Méthodes"

        public virtual void Controle_Initialiser()
        {
            Controle_Localiser();
        }

        protected virtual void Controle_Localiser()
        {
            // Only direct children are scanned here. An IVSControls child gets its Text replaced
            // and its own children are not visited. Other containers go through
            // f_Localise_Controle, so an IVSControls label inside a plain GroupBox is still
            // translated.
            foreach (Control ctrl in Controls)
            {
                if (ctrl.GetType().GetInterface("IVSControls") != null)
                {
                    IVSControls currCtl = (IVSControls)ctrl;
                    // The current Text is passed as the third argument, as Titre does with
                    // _strTitre.
                    ctrl.Text = _oBag.Local.GetText(Asy.Id_Res, currCtl.CodeLocalisation, ctrl.Text.ToString());
                }
                else if (ctrl.Controls.Count > 0)
                {
                    f_Localise_Controle(ctrl);
                }
            }
        }

        public virtual bool Controle_Charger(ClaAppPlanning _oPlanning)
        {
            // The default hooks return true for Charger, Sauvegarder and Valider, so a page that
            // does not override them passes. Annuler and Actualiser return false.
            return true;
        }

        public virtual bool Controle_Sauvegarder(ClaAppPlanning _oPlanning)
        {
            return true;
        }

        public virtual bool Controle_Valider(ClaAppPlanning _oPlanning)
        {
            return true;
        }

        public virtual bool Controle_Annuler()
        {
            return false;
        }

        public virtual bool Controle_Actualiser()
        {
            return false;
        }

        private void f_Localise_Controle(object p_Ctrl)
        {
            // Controls is resolved at run time through dynamic; both callers pass a Control.
            foreach (Control ctrl in (System.Collections.IEnumerable)((dynamic)p_Ctrl).Controls)
            {
                if (ctrl.GetType().GetInterface("IVSControls") != null)
                {
                    IVSControls currCtl = (IVSControls)ctrl;
                    ctrl.Text = _oBag.Local.GetText(Asy.Id_Res, currCtl.CodeLocalisation, ctrl.Text.ToString());
                }

                else if (ctrl.Controls.Count > 0)
                {
                    f_Localise_Controle(ctrl);
                }
            }
        }

        #endregion

        #region "Propriétés"

        #region "Boolean"

        /// <summary>
        /// This is read-only from outside; only subclasses can set it, through the protected field.
        /// </summary>
        public bool Actualise_Planning
        {
            get
            {
                return _blnActualisePlanning;
            }
        }

        public bool SuppressionImportante
        {
            get
            {
                return _blnSuppressionImportante;
            }
        }

        protected bool _blnActualisePlanning;
        private bool _blnReadOnly;
        protected bool _blnSuppressionImportante;

        #endregion

        #region "Classe Entité"

        // Classe utilitaire de l'application
        private claBag _oBag;

        public claBag Bag
        {
            get
            {
                return _oBag;
            }
        }

        #endregion

        #region "String"

        public string Titre
        {
            get { 
                // The localised text is looked up again on every read.
                if(_oBag != null)
                    return _oBag.Local.GetText(Asy.Id_Res, _strCode_Localisation, _strTitre);
                else
                    return _strTitre;
            }
        }

        protected string _strCode_Localisation;
        protected string _strCode_ToolTip_Localisation;

        #endregion

        #region "Formulaire"

        protected frmAdvConfigRoot _frmFormConteneur;

        public frmAdvConfigRoot Formulaire_Conteneur
        {
            get
            {
                return _frmFormConteneur;
            }
            set {
                _frmFormConteneur = value;
            }
        }

        #endregion

        #region "Méthodes"

        /// <summary>
        /// The flag is only stored; nothing here applies it to the child controls.
        /// </summary>
        public bool ReadOnly
        {
            get { return this._blnReadOnly; }
            set { 
                _blnReadOnly = value; 
            }
        }

        #endregion

        #endregion

        #region "Evènements"

        #region "Confirmation"

        public delegate void ConfirmationEventHandler(EventConfigConfirmation p_Num_Entite_Dest);

        public event ConfirmationEventHandler Confirmation;

        protected void f_Confirmation(EventConfigConfirmation p_e)
        {
            // Raising is skipped when nobody subscribed. Handlers get the same p_e instance, so a
            // Cancel they set is visible to the caller after this returns.
            if (this.Confirmation != null)
            {
                this.Confirmation(p_e);
            }
        }
        #endregion

        #endregion
    }
}
