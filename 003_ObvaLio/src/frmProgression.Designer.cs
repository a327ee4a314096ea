using ObvaLio.Helpers;
using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using VBFI = Microsoft.VisualBasic.FileSystem;
using VBS = Microsoft.VisualBasic.Strings;

namespace ObvaLio;
 public partial class frmProgression : Form
    {

        private bool _ScaleOK = false;
        private bool _FormulaireCharge = false;
        private bool _blnClosing = false;

        private bool _blnArretDemander = false;

        public frmProgression()
        {
            InitializeComponent();
            Timer1.Enabled = false;
            Timer1.Tick += new EventHandler(Timer1_Tick);
            base.TopLevel = true;
            lbl_Titre.Text = string.Empty;
            lbl_Etat.Text = string.Empty;
            f_Init_Progression1(-1, string.Empty);
            f_Init_Progression2(-1, string.Empty);
            _blnClosing = false;
            _blnArretDemander = false;
        }

        /// <summary>
        /// Retourner le handle de la fenêtre de progression
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public nint getHandle()
        {
            return ControlExtensions.SafeInvoke(this, () =>
            {
                return Handle;
            }, IntPtr.Zero);
        }

        /// <summary>
        /// Demander l'arrêt de la fenêtre de progression
        /// </summary>
        /// <remarks></remarks>
        public void ArretDemander()
        {
            _blnArretDemander = true;
            if (IsHandleCreated && !IsDisposed)
            {
                try
                {
                    ControlExtensions.SafeInvoke(this, () =>
                    {
                        FermerFenetre();
                    });
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Liquider le formulaire de progression en asynchrone
        /// </summary>
        /// <remarks></remarks>
        public void DisposeForm()
        {
            if (IsDisposed)
                return;

            try
            {
                if (IsHandleCreated)
                {
                    BeginInvoke(new Action(() =>
                    {
                        try
                        {
                            NettoyerTimer();
                            if (!IsDisposed)
                                base.Dispose();
                        }
                        catch
                        {
                            // ignorer
                        }
                    }));
                }
                else
                {
                    NettoyerTimer();
                    if (!IsDisposed)
                        base.Dispose();
                }
            }
            catch
            {
                // ignorer
            }
        }

        /// <summary>
        /// Retourne ou assigne le texte à affiche "Etat"
        /// </summary>
        /// <value></value>
        /// <remarks></remarks>
        public string EtatText
        {
            get
            {
                return ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Etat.Text;
                }, null);
            }

            set
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    f_setEtatText(value);
                });
            }
        }

        /// <summary>
        /// Retourne ou assigner le texte à afficher par le label supérieur
        /// </summary>
        /// <value></value>
        /// <remarks></remarks>
        public string Titre
        {
            get
            {
                return ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Titre.Text;
                }, null);
            }

            set
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Titre.Text = value ?? string.Empty;
                }, null);
            }
        }

        /// <summary>
        /// Retourner ou affecter la couleur de background du label supérieur
        /// </summary>
        /// <value></value>
        public Color Titre_BackColor
        {
            get
            {
                return ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Titre.BackColor;
                }, default);
            }

            set
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Titre.BackColor = value;
                }, default);
            }
        }

        /// <summary>
        /// Retourner ou affecter la couleur du texte du label supérieur
        /// </summary>
        /// <value></value>
        public Color Titre_ForeColor
        {
            get
            {
                return ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Titre.ForeColor;
                }, default);
            }

            set
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    return lbl_Titre.ForeColor = value;
                }, default);
            }
        }

        /// <summary>
        /// Retourner ou affecter le style de la progressbar
        /// </summary>
        /// <value></value>
        public ProgressBarStyle ProgressBarStyle
        {
            get
            {
                return ControlExtensions.SafeInvoke(this, () =>
                {
                    return bar_Progression1.Style;
                }, ProgressBarStyle.Blocks);
            }

            set
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    bar_Progression1.Style = value;
                    bar_Progression2.Style = value;
                });
            }
        }

        /// <summary>
        /// Afficher/modifier l'avancement de la barre de progression N° 1.
        /// </summary>
        /// <param name="p_Pourcentage">Pourcentage à afficher dans la barre de progression.(-1 = aucun affichage)</param>
        /// <param name="p_Etat">Valeur constante ou dynamique à afficher pour le traitement en cours</param>
        /// <remarks></remarks>
        public void ModifierProgression1(short p_Pourcentage, string p_Etat = "")
        {
            if (_blnClosing || IsDisposed)
                return;

            if (IsHandleCreated)
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    f_Invoke_ModifierProgression1(p_Pourcentage, p_Etat);
                });
            }
            else
            {
                f_Init_Progression1(p_Pourcentage, p_Etat);
            }
        }

        /// <summary>
        /// Afficher/modifier l'avancement de la barre de progression N° 2.
        /// </summary>
        /// <param name="p_Pourcentage">Pourcentage à afficher dans la barre de progression.(-1 = aucun affichage)</param>
        /// <param name="p_Etat">Valeur constante ou dynamique à afficher pour le traitement en cours</param>
        /// <remarks></remarks>
        public void ModifierProgression2(short p_Pourcentage, string p_Etat = "")
        {
            if (_blnClosing || IsDisposed)
                return;

            if (IsHandleCreated)
            {
                ControlExtensions.SafeInvoke(this, () =>
                {
                    f_Invoke_ModifierProgression2(p_Pourcentage, p_Etat);
                });
            }
            else
            {
                f_Init_Progression2(p_Pourcentage, p_Etat);
            }
        }

        private int _Pourcentage2 = -1;

        private int _Pourcentage1 = -1;
        /// <summary>
        /// Afficher la première barre de progression et initialiser ses propriétés
        /// </summary>
        /// <param name="p_Pourcentage"></param>
        /// <param name="p_Etat"></param>
        /// <remarks></remarks>
        private void f_Init_Progression1(int p_Pourcentage, string p_Etat)
        {
            if (p_Pourcentage == -1)
            {
                bar_Progression1.Visible = false;
                bar_Progression1.Value = 0;
                lbl_TexteEtat1.Text = string.Empty;
                txt_PourcentageProgression1.Text = string.Empty;
            }
            else
            {
                bar_Progression1.Visible = true;
                lbl_TexteEtat1.Text = p_Etat ?? string.Empty;
                bar_Progression1.Value = Math.Min(100, p_Pourcentage);
                txt_PourcentageProgression1.Text = string.Format("{0} %", p_Pourcentage);
            }
            _Pourcentage1 = p_Pourcentage == -1 ? -1 : Math.Min(100, p_Pourcentage);
        }

        /// <summary>
        /// Afficher la deuxième barre de progression et initialiser ses propriétés
        /// </summary>
        /// <param name="p_Pourcentage"></param>
        /// <param name="p_Etat"></param>
        /// <remarks></remarks>
        private void f_Init_Progression2(int p_Pourcentage, string p_Etat)
        {
            if (p_Pourcentage == -1)
            {
                bar_Progression2.Visible = false;
                bar_Progression2.Value = 0;
                lbl_TexteEtat2.Text = string.Empty;
                txt_PourcentageProgression2.Text = string.Empty;
                Height = 117;
            }
            else
            {
                bar_Progression2.Visible = true;
                Height = 192;
                lbl_TexteEtat2.Text = p_Etat ?? string.Empty;
                bar_Progression2.Value = Math.Min(100, (p_Pourcentage));
                txt_PourcentageProgression2.Text = string.Format("{0} %", p_Pourcentage);
            }

            _Pourcentage2 = p_Pourcentage == -1 ? -1 : Math.Min(100, p_Pourcentage);
        }

        /// <summary>
        /// Afficher/modifier l'avancement de la barre de progression N° 1 - exécution dans le threadcontext
        /// </summary>
        /// <param name="p_Pourcentage"></param>
        /// <param name="p_Etat"></param>
        /// <remarks></remarks>
        private void f_Invoke_ModifierProgression1(short p_Pourcentage, string p_Etat)
        {
            if (_blnClosing) return;

            if (p_Pourcentage == -1)
            {
                // -1 = aucun affichage de la progression
                bar_Progression1.Visible = false;
                bar_Progression1.Value = 0;
                lbl_TexteEtat1.Text = string.Empty;
                txt_PourcentageProgression1.Text = string.Empty;
            }
            else
            {
                if (_Pourcentage1 == -1)
                {
                    bar_Progression1.Visible = true;
                }
                lbl_TexteEtat1.Text = p_Etat ?? string.Empty;
                bar_Progression1.Value = Math.Min(100, (int)p_Pourcentage);
                txt_PourcentageProgression1.Text = string.Format("{0} %", p_Pourcentage);
            }

            _Pourcentage1 = p_Pourcentage == -1 ? -1 : Math.Min(100, (int)p_Pourcentage);

            // effacer la deuxième barre si elle s'affiche pendant la première
            if (_Pourcentage2 > -1)
            {
                f_Invoke_ModifierProgression2(0, string.Empty);
            }
            else
            {
                f_Invoke_ModifierProgression2(-1, string.Empty);
            }
            Invalidate();
        }

        /// <summary>
        /// Afficher/modifier l'avancement de la barre de progression N° 2 - exécution dans le threadcontext
        /// </summary>
        /// <param name="p_Pourcentage"></param>
        /// <param name="p_Etat"></param>
        /// <remarks></remarks>
        private void f_Invoke_ModifierProgression2(short p_Pourcentage, string p_Etat)
        {
            if (_blnClosing) return;

            p_Pourcentage = (short)Math.Max(-1, Math.Min(100, (int)p_Pourcentage));

            if (!_ScaleOK) f_Init_ScaleFactor();

            if (p_Pourcentage == -1)
            {
                bar_Progression2.Visible = false;
                bar_Progression2.Value = 0;
                lbl_TexteEtat2.Text = string.Empty;
                txt_PourcentageProgression2.Text = string.Empty;
                Height = 117;
            }
            else
            {
                if (_Pourcentage2 == -1)
                {
                    Height = 192;
                    bar_Progression2.Visible = true;
                }
                lbl_TexteEtat2.Text = p_Etat ?? string.Empty;
                bar_Progression2.Value = Math.Min(100, (int)p_Pourcentage);
                txt_PourcentageProgression2.Text = string.Format("{0} %", p_Pourcentage);
            }
            _Pourcentage2 = p_Pourcentage == -1 ? -1 : Math.Min(100, (int)p_Pourcentage);
            bar_Progression1.Refresh();
            bar_Progression2.Refresh();
            Refresh();
            Invalidate();
        }

        private void f_setEtatText(string p_Etat)
        {
            lbl_Etat.Text = !string.IsNullOrEmpty(p_Etat) ? p_Etat + " :" : string.Empty;
        }

        /// <summary>
        /// Initialiser le facteur d'échelle pour les écrans de haute résolution
        /// </summary>
        /// <remarks></remarks>
        private void f_Init_ScaleFactor()
        {
            if (!_FormulaireCharge) return;

            _ScaleOK = true;
        }

        /// <summary>
        /// Fermer la fenêtre de progression si elle est encore affichée
        /// </summary>
        private void FermerFenetre()
        {
            if (_blnClosing || IsDisposed)
                return;

            try
            {
                NettoyerTimer();
                if (this.Visible)
                    this.Visible = false;
                Close();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Arrête et désactive le Timer pour éviter une exécution après fermeture.
        /// </summary>
        private void NettoyerTimer()
        {
            try
            {
                if (Timer1 != null)
                {
                    Timer1.Stop();
                    Timer1.Enabled = false;
                    Timer1.Tick -= new EventHandler(Timer1_Tick);
                }
            }
            catch
            {
            }
        }

        private void frmProgression_Load(object sender, EventArgs e)
        {
            _FormulaireCharge = true;
        }

        private void frmProgression_Shown(object sender, EventArgs e)
        {
            if (_blnArretDemander)
            {
                FermerFenetre();
            }
        }

        private void frmProgression_FormClosing(object sender, FormClosingEventArgs e)
        {
            // empêcher toute animation/arrêt asynchrone
            _blnClosing = true;
            NettoyerTimer();
        }

        private void Timer1_Tick(object sender, EventArgs e)
        {
            FermerFenetre();
        }
    }
