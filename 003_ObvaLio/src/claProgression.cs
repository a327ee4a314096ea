using System;
using System.Threading;
using System.Windows.Forms;

namespace ObvaLio
{
    /// <summary>
    /// Shows one progress window on its own STA background thread, which stays in ShowDialog until
    /// Stop. Setters may be called from any thread: values are stored here and posted to the window
    /// once it exists.
    /// </summary>
    public class claProgression : System.IDisposable
    {
        private static claProgression _Instance;
        frmProgression _frmProgress;
        bool _blnVisible;
        bool _blnArretDemande;
        Form _frmPrincipal;
        Int16 _shtValeurCourante1, _shtValeurCourante2;
        string _strTitre;
        string _strEtatText;
        System.Drawing.Color _clrTitre_BackColor;
        System.Drawing.Color _clrTitre_ForeColor;
        System.Windows.Forms.ProgressBarStyle _eProgressBarStyle;
        /// <summary>
        /// Volatile because both the caller's thread and the window thread read and write them.
        /// </summary>
        private volatile bool _blnStarted;
        private volatile bool _blnStarting;
        private Thread _th;
        private readonly claBag _oBag;
        private bool _blnAfficherBoutonAnnuler;
        private bool _disposed;
        /// <summary>
        /// Set once the window handle exists or the window thread gives up. Start waits on it.
        /// </summary>
        private readonly System.Threading.ManualResetEventSlim _handlePret = new System.Threading.ManualResetEventSlim(false);
        /// <summary>
        /// Set when the window thread leaves. ArreterThread waits on it.
        /// </summary>
        private readonly System.Threading.ManualResetEventSlim _threadTermine = new System.Threading.ManualResetEventSlim(false);
        private readonly object _lockForms = new object();
        /// <summary>
        /// Every window created, guarded by _lockForms, so Stop can close them all.
        /// </summary>
        private readonly System.Collections.Generic.List<frmProgression> _lstForms = new System.Collections.Generic.List<frmProgression>();

        public claProgression(claBag p_Bag)
        {
            _th = null;
            _frmProgress = null;
            _blnVisible = false;
            _blnArretDemande = false;
            _clrTitre_BackColor = System.Drawing.SystemColors.ActiveCaption;
            _clrTitre_ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            _eProgressBarStyle = System.Windows.Forms.ProgressBarStyle.Continuous;
            _strEtatText = string.Empty;
            _strTitre = string.Empty;
            _oBag = p_Bag;
        }
        public Int16 Valeur_Courante1
        {
            get { return _shtValeurCourante1; }
            set { _shtValeurCourante1 = value; }
        }

        public Int16 Valeur_Courante2
        {
            get { return _shtValeurCourante2; }
            set { _shtValeurCourante2 = value; }
        }

        public Form Formulaire_Principal
        {
            get { return _frmPrincipal; }
            set { _frmPrincipal = value; }
        }

        public bool AfficherBoutonAnnuler
        {
            get { return _blnAfficherBoutonAnnuler; }
            set { _blnAfficherBoutonAnnuler = value; }
        }

        /// <summary>
        /// Invoke blocks until the window thread answers. Returns -1, not zero, when no window runs
        /// or the call fails.
        /// </summary>
        public System.IntPtr getHandle()
        {
            if (_blnStarted && _frmProgress != null && !_frmProgress.IsDisposed)
            {
                try
                {
                    System.IntPtr handle = System.IntPtr.Zero;
                    _frmProgress.Invoke(new System.Action(() => { handle = _frmProgress.getHandle(); }));
                    return handle;
                }
                catch { }
            }
            return new System.IntPtr(-1);
        }

        public string EtatText
        {
            get { return _strEtatText; }
            set
            {
                _strEtatText = value;
                InvoquerSurFenetre(frm => frm.EtatText = value);
            }
        }

        public string Titre
        {
            get { return _strTitre; }
            set
            {
                _strTitre = value;
                InvoquerSurFenetre(frm => frm.Titre = value);
            }
        }

        public System.Drawing.Color Titre_BackColor
        {
            get { return _clrTitre_BackColor; }
            set
            {
                _clrTitre_BackColor = value;
                InvoquerSurFenetre(frm => frm.Titre_BackColor = value);
            }
        }

        public System.Drawing.Color Titre_ForeColor
        {
            get { return _clrTitre_ForeColor; }
            set
            {
                _clrTitre_ForeColor = value;
                InvoquerSurFenetre(frm => frm.Titre_ForeColor = value);
            }
        }

        public System.Windows.Forms.ProgressBarStyle ProgressBarStyle
        {
            get { return _eProgressBarStyle; }
            set
            {
                _eProgressBarStyle = value;
                InvoquerSurFenetre(frm => frm.ProgressBarStyle = value);
            }
        }

        public bool Visible
        {
            get { return _blnVisible; }
        }

        public bool ArretDemande
        {
            get { return _blnArretDemande; }
            set { _blnArretDemande = value; }
        }

        /// <summary>
        /// Exécute une action sur le formulaire de progression de manière thread-safe.
        /// Vérifie que la fenêtre est vivante avant l'accès.
        /// </summary>
        private void InvoquerSurFenetre(System.Action<frmProgression> p_action)
        {
            // Posts with BeginInvoke, so the caller never waits. Before the window runs nothing is
            // posted. Title, state text, colours and bar style are picked up when it opens, but
            // progress values are not.
            if (!_blnStarted)
                return;

            frmProgression frm = _frmProgress;
            if (frm == null || frm.IsDisposed || !frm.IsHandleCreated)
                return;

            try
            {
                frm.BeginInvoke(new System.Action(() =>
                {
                    // Checked again on the window thread, since the window may close between
                    // posting and running.
                    if (!frm.IsDisposed)
                        p_action(frm);
                }));
            }
            catch
            {
                // La fenêtre a été fermée entre la vérification et l'invocation
            }
        }

        /// <summary>
        /// Méthode public qui permet de modifier la progression courante (1)
        /// </summary>
        /// <remarks>
        /// Si le button annuler est activé, la variable public ArretDemande vaut false.
        /// Il suffit d'ajouter le test :
        /// 
        /// If oProgress.Visible=True then
        ///    If Planifier.Progression.ArretDemande = True Then
        ///        GoTo FIN_
        ///    End If
        /// End If
        /// </remarks>
        /// <param name="p_Pourcentage">Le pourcentage correspondant à la progression à l'instant de l'appel</param>
        /// <param name="p_Etat">Permet de passer un message différent pour chaque mise à jour de la progression (optionnel)</param>
        ///
        public void ModifierProgression1(Int16 p_Pourcentage, string p_Etat = "")
        {
            _shtValeurCourante1 = p_Pourcentage;
            InvoquerSurFenetre(frm => frm.ModifierProgression1(p_Pourcentage, p_Etat));
        }

        public void ModifierProgression2(Int16 p_Pourcentage, string p_Etat = "")
        {
            _shtValeurCourante2 = p_Pourcentage;
            InvoquerSurFenetre(frm => frm.ModifierProgression2(p_Pourcentage, p_Etat));
        }

        /// <summary>
        /// Définit le titre de la fenêtre de progression
        /// </summary>
        /// <param name="p_strTitre"></param>
        public void Start(string p_strTitre)
        {
            Titre = p_strTitre;
        }

        /// <summary>
        /// Affiche la fenêtre de progression
        /// </summary>
        /// <remarks>
        /// Avant de l'appeler, il faut précédemment avoir appelé la méthode :
        /// Initialiser_Progression
        /// </remarks>
        public void Start()
        {
            // Returns at once when a live window already runs. After 5 s without a signal,
            // _blnStarted stays false and updates are dropped, while the window thread may still
            // open. _blnStarted is also set when the thread gave up, since its finally block
            // signals too.
            _blnArretDemande = false;
            if ((claGlobalInfo.ModeTrace))
                this._oBag.AjouterJournalEtTrace(this._oBag.Local.GetText(Asy.Id_Res, "_#1807", "Demarrage de la fenêtre de progression", null), 0);

            try
            {
                // Éviter les doubles démarrages : si déjà démarré, ne pas relancer
                if (_blnStarted && _frmProgress != null && !_frmProgress.IsDisposed && _frmProgress.IsHandleCreated)
                    return;

                // Arrêter un ancien thread s'il n'a pas pu se terminer
                ArreterThread();

                // Réinitialiser les événements de synchronisation
                _handlePret.Reset();
                _threadTermine.Reset();

                _th = new Thread(new ThreadStart(f_StartProgress));
                _th.Name = "Processus progression";
                _th.IsBackground = true;
                // Windows Forms needs an STA thread for the modal loop, and a background thread
                // does not keep the process alive.
                _th.SetApartmentState(System.Threading.ApartmentState.STA);
                _th.Start();
                // Attendre que le handle soit créé
                if (_handlePret.Wait(TimeSpan.FromSeconds(5)))
                {
                    // Le handle a été signalé (créé ou abandonné)
                    _blnStarted = true;
                }
            }
            catch
            {
                if ((claGlobalInfo.ModeTrace))
                    this._oBag.AjouterJournalEtTrace(this._oBag.Local.GetText(Asy.Id_Res, "_#1815", "Erreur lors du démarrage de la fenêtre de progression", null), 0);
            }
        }

        /// <summary>
        /// Stoppe l'affichage de la fenêtre de progression
        /// </summary>
        public void Stop()
        {
            // Cleared first so InvoquerSurFenetre stops posting to a closing window.
            _blnArretDemande = true;
            _blnStarted = false;
            _blnVisible = false;

            // Attendre que le thread de démarrage ait fini (max 10s)
            int wait = 0;
            // Up to 100 waits of 100 ms, so at most 10 s for the window thread to publish its
            // handle.
            while (_blnStarting && wait < 100)
            {
                System.Threading.Thread.Sleep(100);
                wait++;
            }

            // Copier et vider la liste de formulaires enregistrés pour libérer le verrou
            System.Collections.Generic.List<frmProgression> lstFormsCopie;
            // The window thread takes _lockForms in its finally block. Closing windows while
            // holding the lock could block both threads.
            lock (_lockForms)
            {
                lstFormsCopie = new System.Collections.Generic.List<frmProgression>(_lstForms);
                _lstForms.Clear();
            }

            // Fermer les fenêtres à l'extérieur du verrou
            foreach (frmProgression frm in lstFormsCopie)
            {
                if (frm == null) continue;
                try
                {
                    if (!frm.IsDisposed && frm.IsHandleCreated)
                    {
                        frm.BeginInvoke(new System.Action(() =>
                        {
                            try { if (!frm.IsDisposed) frm.ArretDemander(); }
                            catch { }
                        }));
                    }
                }
                catch { }
                finally
                {
                    try { frm.DisposeForm(); }
                    catch { }
                }
            }

            // Attendre la fin du thread de la fenêtre (max 5s)
            ArreterThread();

            _frmProgress = null;
        }

        /// <summary>
        /// Attend la fin du thread de la fenêtre de progression.
        /// </summary>
        private void ArreterThread()
        {
            // Waits up to 5 s for the window thread, then joins for 500 ms more. The reference is
            // dropped even if the thread still runs.
            if (_th == null) return;

            // Attendre que le ShowDialog se termine via l'événement
            _threadTermine.Wait(TimeSpan.FromSeconds(5));

            // Déjà terminé ? Join rapide pour nettoyer les ressources
            try { _th.Join(500); }
            catch { }

            _th = null;
        }

        /// <summary>
        /// Code executé par le thread responsable de la fenètre de progression
        /// </summary>
        private void f_StartProgress()
        {
            _blnStarting = true;
            frmProgression w_frm = null;
            try
            {
                w_frm = new frmProgression();
                // Settings made before Start are copied onto the new window here.
                w_frm.Titre = _strTitre;
                w_frm.EtatText = _strEtatText;
                w_frm.Titre_ForeColor = _clrTitre_ForeColor;
                w_frm.Titre_BackColor = _clrTitre_BackColor;
                w_frm.ProgressBarStyle = _eProgressBarStyle;

                // Fixer la position avant la création du handle
                w_frm.StartPosition = FormStartPosition.Manual;
                // StartPosition is Manual, so the Location set here is kept when the window opens.
                PositionnerFenetre(w_frm);

                // Capturer la référence au moment exact de la création du handle,
                // avant que ShowDialog ne fasse le travail
                w_frm.HandleCreated += (s, e) =>
                {
                    // This runs on the window thread inside ShowDialog. Publishing the window only
                    // now ensures callers see IsHandleCreated as true before invoking.
                    _frmProgress = w_frm;
                    lock (_lockForms) { _lstForms.Add(w_frm); }
                    _blnStarting = false;
                    _handlePret.Set();
                };

                // Si un arrêt a été demandé entre-temps, annuler l'affichage
                if (_blnArretDemande)
                {
                    // A Stop that came first makes the thread leave without showing; the finally
                    // block still signals Start.
                    _blnStarting = false;
                    _handlePret.Set();
                    return;
                }

                _blnVisible = true;

                // Afficher la fenêtre de manière modale (bloque ce thread STA).
                // Le thread reste bloqué dans ShowDialog jusqu'à la fermeture de
                // la fenêtre (via Stop → ArretDemander → DisposeForm).
                w_frm.ShowDialog();
            }
            catch
            {
                _blnStarting = false;
            }
            finally
            {
                _blnStarting = false;
                _blnVisible = false;
                if (w_frm != null)
                {
                    lock (_lockForms) { _lstForms.Remove(w_frm); }
                    try
                    {
                        if (!w_frm.IsDisposed)
                            w_frm.Dispose();
                    }
                    catch { }
                }
                // Au cas où HandleCreated n'aurait jamais été déclenché
                if (!_handlePret.IsSet)
                    _handlePret.Set();
                // Signalled last, after the window is unlisted and disposed, so ArreterThread sees
                // it gone.
                _threadTermine.Set();
            }
        }

        /// <summary>
        /// Centre la fenêtre de progression sur l'écran du formulaire principal ou actif.
        /// </summary>
        private void PositionnerFenetre(frmProgression p_frm)
        {
            // Centres on the working area of the screen that holds a point 10 pixels inside the
            // reference form's top-left corner. For example, an area of 0,0 1920x1040 and a
            // 400x150 window give (760, 445). With no reference form, nothing is moved.
            Form w_ref = _frmPrincipal ?? Form.ActiveForm;
            if (w_ref == null)
                return;

            var w_ecran = Screen.GetWorkingArea(new System.Drawing.Point(
                w_ref.Location.X + 10, w_ref.Location.Y + 10));
            p_frm.Location = new System.Drawing.Point(
                (int)System.Math.Round(w_ecran.Left + (w_ecran.Width - p_frm.Width) / 2.0),
                (int)System.Math.Round(w_ecran.Top + (w_ecran.Height - p_frm.Height) / 2.0));
        }

        /// <summary>
        /// Initilaiser et retourner l'objet claProgression unique
        /// </summary>
        /// <param name="p_claBag"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public static claProgression Instance(claBag p_claBag)
        {
            // p_claBag is used only on the first call; later calls return the existing object.
            if (_Instance == null)
            {
                _Instance = new claProgression(p_claBag);
            }

            return _Instance;
        }

        /// <summary>
        /// Arrête proprement la fenêtre de progression et libère les ressources du singleton.
        /// </summary>
        public void Dispose()
        {
            if (_disposed)
                return;
            // Repeated calls do nothing. The events are disposed after Stop because Stop waits on
            // them, and clearing _Instance lets the next Instance call build a new object.
            _disposed = true;
            Stop();
            _handlePret?.Dispose();
            _threadTermine?.Dispose();
            _Instance = null;
        }
    }
}
