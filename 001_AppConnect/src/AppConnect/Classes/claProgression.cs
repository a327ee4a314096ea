/*
 * Tracks two progress bars, each a value and a text, for a long-running operation and pushes them
 * to a frmProgression window on a 250 ms timer. Callers record new values with
 * ModifierProgression1 and ModifierProgression2. OnTimerElapsed compares those values with the
 * last ones sent and forwards changes to the form through Invoke. Start resets both sets of
 * values, starts the timer and a second thread, then blocks on a wait handle; Stop halts the timer
 * and asks the form to close. The shared _frmProg reference gates every form access: while it is
 * null the properties report false and the timer and Stop leave the form alone.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Timers;

namespace AppConnect.Classes
{
    /// <summary>
    /// Gestion de la progression des opérations de longue durée
    /// </summary>
    public class claProgression : IDisposable
    {
        /// <summary>
        /// Null whenever no window is held; every member checks it before touching the form.
        /// </summary>
        private CalreVo.Kernel.frmProgression _frmProg = null;
        private string _strTitre = "";
        private string _strEtatTexte = "";
        private bool _AfficherBoutonAnnuler = false;

        /// <summary>
        /// A one-element array so Start can hand it straight to WaitHandle.WaitAny.
        /// </summary>
        private EventWaitHandle[] _EventHandle = new EventWaitHandle[1];
        private System.Timers.Timer _oTimer = null;

        /// <summary>
        /// Requested values, written by ModifierProgression1 and ModifierProgression2 and read by
        /// the timer.
        /// </summary>
        private int _Progression1_Valeur = 0;
        private string _Progression1_Texte = "";
        private int _Progression2_Valeur = 0;
        private string _Progression2_Texte = "";

        /// <summary>
        /// Last values actually sent to the form; each tick compares the requested values against
        /// these to detect a change.
        /// </summary>
        private int _Progression1_Valeur_Actuelle = 0;
        private string _Progression1_Texte_Actuel = "";
        private int _Progression2_Valeur_Actuelle = 0;
        private string _Progression2_Texte_Actuel = "";

        public claProgression()
        {
            _frmMain = null;
        }
        ~claProgression()
        {
            Dispose(false);
        }
        #region "Proriétés"
        public string Titre
        {
            get { return _strTitre; }
            set { _strTitre = value; }
        }
        public string EtatText
        {
            get { return _strEtatTexte; }
            set { _strEtatTexte = value; }
        }
        public bool AfficherBoutonAnnuler
        {
            get { return _AfficherBoutonAnnuler; }
            set { _AfficherBoutonAnnuler = value; }
        }
        /// <summary>
        /// Demande d'arrêt manuel
        /// </summary>
        public bool ArretDemande
        {
            get
            {
                // With no form there is nothing to press, so no stop can have been requested.
                if (_frmProg == null) return false;
                return _frmProg.ArretDemande;
            }
        }
        /// <summary>
        /// Formulaire principal pour lequel la fenêtre sera présentée en son centre
        /// </summary>
        private Form _frmMain;
        public Form Formulaire_Principal
        {
            get { return _frmMain; }
            set { _frmMain = value; }
        }
        /// <summary>
        /// Reférence du fiormulaire normal de progression
        /// </summary>
        public CalreVo.Kernel.frmProgression FormProgression
        {
            get { return _frmProg; }
        }
        #endregion
        #region "Méthodes"
        /// <summary>
        /// Démarrage de la tâche verticale
        /// </summary>
        public void Start()
        {
            // A second Start while a form is held does nothing.
            if (_frmProg != null) return;

            // Requested and sent values are both set to -1 and empty text, so the first ticks see
            // no difference and send nothing until a ModifierProgression call.
            _Progression1_Valeur = -1;
            _Progression1_Texte = "";
            _Progression2_Valeur = -1;
            _Progression2_Texte = "";

            _Progression1_Valeur_Actuelle = -1;
            _Progression1_Texte_Actuel = "";
            _Progression2_Valeur_Actuelle = -1;
            _Progression2_Texte_Actuel = "";

            // Any earlier timer is stopped before a new one replaces it.
            if (_oTimer != null) _oTimer.Stop();
            _oTimer = new System.Timers.Timer();
            _oTimer.Enabled = true;                  // Enable the timer (start counting).
            _oTimer.AutoReset = true;                // Reset the timer when Interval counts down.
            _oTimer.Interval = 250D;                 // Fire Elapsed every 250 milli-second. 
            // Elapsed fires on a thread-pool thread, not the form's thread, which is why
            // OnTimerElapsed goes through Invoke.
            _oTimer.Elapsed += new System.Timers.ElapsedEventHandler(OnTimerElapsed);
            _oTimer.Start();

            // Created unsignalled and auto-reset, so WaitAny below blocks until Set is called on
            // it.
            _EventHandle[0] = new EventWaitHandle(false, EventResetMode.AutoReset);
            Thread oThread = new Thread(Thread_Fenetre_Attente);
            oThread.Start();
            WaitHandle[] waitHandles = _EventHandle;
            // Blocks the calling thread until the handle is signalled.
            WaitHandle.WaitAny(waitHandles);
        }
        /// <summary>
        /// Arret de la tâche verticale
        /// </summary>
        public void Stop()
        {
            if (_oTimer != null)
            {
                _oTimer.Stop();
                _oTimer = null;
            }

            if (_frmProg != null)
            {
                try
                {
                    // Invoke runs the close delegate on the form's own thread; any exception it
                    // raises is discarded.
                    _frmProg.Invoke(_frmProg.Delegate_Attente_Fermer);
                }
                catch { }
            }
        }
        /// <summary>
        /// Indicateur de visibilité de la fenêtre de progression
        /// </summary>
        public bool Visible
        {
            get
            {
                return (_frmProg != null && _frmProg.Visible == true);
            }
        }
        /// <summary>
        /// Valeur courante de la progression
        /// </summary>
        public int Valeur_Courante1 { get { return _Progression1_Valeur; } }
        /// <summary>
        /// Indication de la progression
        /// </summary>
        public void ModifierProgression1(int p_intValeur, string p_strTexte)
        {
            _Progression1_Valeur = p_intValeur;
            // String.Copy throws ArgumentNullException for null text; the value is not
            // range-checked here but on the next tick.
            _Progression1_Texte = String.Copy(p_strTexte);
        }
        public void ModifierProgression2(int p_intValeur, string p_strTexte)
        {
            _Progression2_Valeur = p_intValeur;
            _Progression2_Texte = String.Copy(p_strTexte);
        }
        /// <summary>
        /// Evènement répétitifs de modification de la fenêtre d'attente
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnTimerElapsed(object sender, EventArgs e)
        {
            if (_frmProg == null) return;

            // Also resends every tick while the value sits at 0 or 100. Example:
            // ModifierProgression1(150, "x") is clamped to 100 and sent; since it now equals 100
            // it is sent again on each following tick.
            if (_Progression1_Valeur != _Progression1_Valeur_Actuelle
                || _Progression1_Texte != _Progression1_Texte_Actuel
                || _Progression1_Valeur == 0
                || _Progression1_Valeur == 100)
            {
                // The clamp is written back into the requested value, so 100 becomes the stored
                // request as well as the value sent.
                if (_Progression1_Valeur > 100)
                {
                    _Progression1_Valeur = 100;
                }
                if (_Progression1_Valeur < 0)
                {
                    _Progression1_Valeur = 0;
                }
                try
                {
                    // Runs the form's update delegate on its own thread with the clamped value;
                    // failures are swallowed so the timer keeps running.
                    _frmProg.Invoke(_frmProg.Delegate_Attente_Progression1, _Progression1_Valeur, _Progression1_Texte);
                }
                catch { }
                // Recorded even when Invoke failed, so the same change is not retried unless it is
                // 0 or 100.
                _Progression1_Valeur_Actuelle = _Progression1_Valeur;
                _Progression1_Texte_Actuel = _Progression1_Texte;
            }
            // Same change test, clamp and resend rule as the first bar.
            if (_Progression2_Valeur != _Progression2_Valeur_Actuelle
                || _Progression2_Texte != _Progression2_Texte_Actuel
                || _Progression2_Valeur == 0
                || _Progression2_Valeur == 100)
            {
                if (_Progression2_Valeur > 100)
                {
                    _Progression2_Valeur = 100;
                }
                if (_Progression2_Valeur < 0)
                {
                    _Progression2_Valeur = 0;
                }
                try
                {
                    _frmProg.Invoke(_frmProg.Delegate_Attente_Progression2, _Progression2_Valeur, _Progression2_Texte);
                }
                catch { }
                _Progression2_Valeur_Actuelle = _Progression2_Valeur;
                _Progression2_Texte_Actuel = _Progression2_Texte;
            }
        }
        /// <summary>
        /// Runs on the thread started by Start; it assigns a new form to _frmProg and then sets the
        /// field back to null.
        /// </summary>
        private void Thread_Fenetre_Attente()
        {
            _frmProg = new CalreVo.Kernel.frmProgression();
            _frmProg = null;
        }
        #region "IDisposable Support"
        /// <summary>
        /// Set after the first call to Dispose(bool), so later calls skip the cleanup.
        /// </summary>
        private bool disposedValue;    // Pour détecter les appels redondants
        // Cette fonction de surcharge effectue vraiment le nettoyage
        protected virtual void Dispose(bool disposing)
        {
            // Only the first call detaches the Elapsed handler, and only if a timer is still held.
            if (!this.disposedValue)
            {
                if (_oTimer != null)
                {
                    _oTimer.Elapsed -= OnTimerElapsed;
                }
            }
            this.disposedValue = true;
        }
        void IDisposable.Dispose()
        {
            // Ne modifiez pas ce code. Placez le code de nettoyage dans Dispose(bool disposing) ci-dessus.
            Dispose(true);
            // Explicit disposal already cleaned up, so the finalizer, which would call
            // Dispose(false), is not needed.
            GC.SuppressFinalize(this);
        }
        #endregion
        #endregion
    }
}
