/*
 * Stores the application's settings as text rows in the SYS_REGISTRE table of a dsSysRegistre
 * dataset and exposes them as typed properties. Each row is addressed by a chapter, a key and a
 * sub-chapter. Each property caches its value in a nullable field. The first read goes through
 * f_Get_Valeur_Registre, which turns the stored text into the key's declared type or into a
 * default. A changed value goes back through f_Set_Valeur_Registre, which writes it as text again,
 * with dates through DateTimeTools.DateTimeToISO and bool arrays as ';'-separated lists. The
 * scheduling dates are derived from week counts and from GetDateNow, which can substitute a
 * demonstration date; coefficient lists per search level are stored as a single text row.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Keys of type eCleSysRegistre_Planification can only be read or written from inside the
    /// class. The public Get_/Set_Valeur_Registre wrappers pass p_blnAppelInterne as false, and the
    /// f_ methods throw for those keys. The typed properties pass true and so reach every key.
    /// </summary>
    public class claSysRegistre
    {

        /// <summary>
        /// Backing dataset for every lookup. It stays null until DataSet_Registre is assigned.
        /// Until then f_Get_Valeur_Registre returns null, and getters that unbox that result throw.
        /// </summary>
        private dsSysRegistre _dsSysRegistre;
        private claBag _oBag;
        /// <summary>
        /// Planning whose TACHE table GetDateNow scans in demonstration mode and whose SysRegistre
        /// serves Methode_Saisie_Temps_Defaut. When it is null, GetDateNow ignores demonstration
        /// mode unless the call forces it.
        /// </summary>
        private AppLayer.ClaAppPlanning _oPlanning;
        /// <summary>
        /// Kept in memory only. Zero means unset, and QUALITE_RECHERCHE turns it into 1 on read.
        /// </summary>
        private int _intQualiteRecherche;
        /// <summary>
        /// The object-typed fields from here on are lazy caches. Null means the setting has not
        /// been loaded yet; otherwise the field holds the boxed value from f_Get_Valeur_Registre or
        /// the last value assigned. A non-null cache is not re-read, so replacing the dataset does
        /// not refresh settings already loaded.
        /// </summary>
        private object _dteDebutOrdo = null;
        private object _dteFinOrdo = null;

        private object _dteDebutAidePlanif = null;
        private object _dteFinAidePlanif = null;
        private object _NbSemaineDebutOrdo = null;
        private object _NbSemaineFinOrdo = null;
        private object _NbSemaineDebutPlanif = null;
        private object _NbSemaineFinPlanif = null;
        private object _blnAidePlanif = null;
        private object _blnCalageGauche = null;
        private object _blnCalageDroite = null;
        private object _intDeltaJours = null;
        private object _blnTempsTransition = null;
        private object _blnAlerteTropTard = null;
        private object _blnAlerteRisqueTropTard = null;
        private object _blnAlerteTropTot = null;
        private object _intDeltaTropTard = null;
        private object _intDeltaTropTot = null;
        private object _intDeltaRisqueTropTard = null;
        private object _intOptionCalage_Gauche = null;
        private object _intOptionCalage_Droite = null;
        private object _intHeureDebutJour = null;
        private object _intModeDeplacement = null;
        private object _blnActive_Alerte_Erreur_Trop_Tot = null;
        private object _blnActive_Alerte_Erreur_Date_Debut = null;
        private object _blnActive_Alerte_Erreur_Date_Fin = null;
        private object _blnActive_Alerte_Erreur_Tache_Amont = null;
        private object _blnActive_Alerte_Erreur_Cycle = null;
        private object _blnActive_Alerte_Notification_Trop_tot = null;
        private object _blnActive_Alerte_Notification_Tache_Amont = null;
        private object _blnActive_Alerte_Notification_Verou_Chevauchement = null;
        private object _blnActive_Alerte_Notification_Verrou_Tache_Commencee = null;
        private object _blnActive_Alerte_Notification_Tache_Deplanifiee = null;
        private object _blnDesactiveTempsTransition = null;
        private object _blnHorizon_Recalcul_Taches = null;
        private object _blnAfficheAvertissementTransition = null;
        private object _intCouleur_Alerte_Trop_Tard = null;
        private object _intCouleur_Alerte_Risque_Trop_Tard = null;
        private object _intCouleur_Alerte_Erreurs = null;
        private object _intCouleur_Alerte_Notifications = null;
        private object _intCouleur_Alerte_Manuelle = null;
        private object _intCouleur_Alerte_Utilisateur = null;
        private object _intCouleur_Alerte_Marqueur = null;
        private object _TypePlanning = null;
        private object _blnAlerteAJour = null;
        private object _blnPlanningDemonstration = null;
        private object _blnActive_Methodes_Calcul = null;
        private object _dteDateJourDemonstration = null;
        private object _nbSemaines_Planif_Liste = null;
        private object _blnIncl_Terminer_Planif_Liste = null;
        private object _blnGestionSansDeplanification = null;
        /// <summary>
        /// Shift hours cached as TimeSpan. The store holds a count of minutes, converted with
        /// TimeSpan.FromMinutes on read and TotalMinutes on write.
        /// </summary>
        private TimeSpan? _tpsHeureDebutJourRS = null;
        private TimeSpan? _tpsHeureFinJourRS = null;
        private TimeSpan? _tpsHeureDebutMatinRS = null;
        private TimeSpan? _tpsHeureFinMatinRS = null;
        private TimeSpan? _tpsHeureDebutApresMidiRS = null;
        private TimeSpan? _tpsHeureFinApresMidiRS = null;
        private TimeSpan? _tpsHeureDebutNuitRS = null;
        private TimeSpan? _tpsHeureFinNuitRS = null;
        /// <summary>
        /// Shift colours cached as Color. The store holds the signed 32-bit integer produced by
        /// Color.ToArgb.
        /// </summary>
        private Color? _CouleurFactionJourRS = null;
        private Color? _CouleurFactionMatinRS = null;
        private Color? _CouleurFactionNuitRS = null;
        private Color? _CouleurFactionApres_MidiRS = null;
        /// <summary>
        /// The two date fields used by RS_Date_Debut and RS_Date_Fin are kept in memory only. They
        /// default from GetDateNow and are never written to the store.
        /// </summary>
        private object _DateDebut = null;
        private object _DateFin = null;
        private object _radioDateDebut = null;
        private object _radioDateFin = null;
        private object _valeurJourSemAvant = null;
        private object _valeurJourSemApres = null;
        private object _comboJourSemAvant = null;
        private object _comboJourSemApres = null;
        private object _intMethode_Saisie_Temps = null;
        private object _NomPlanning = null;

        /// <summary>
        /// Only records the bag and the planning; the settings dataset is attached later through
        /// DataSet_Registre. Until then most persisted getters throw on their unboxing casts. The
        /// four scheduling and assistance date getters are the exception: they fall back to the
        /// current time.
        /// </summary>
        public claSysRegistre(claBag p_claBag, AppLayer.ClaAppPlanning p_oPlanning)
        {
            this._oBag = p_claBag;
            _oPlanning = p_oPlanning;
        }

        /// <summary>
        /// Empty finalizer; Dispose is not called from it.
        /// </summary>
        ~claSysRegistre()
        {
        }

        /// <summary>
        /// Drops the dataset, the bag and part of the caches. Other caches, such as the alert
        /// colours, the shift hours and _oPlanning, keep their values. The class does not declare
        /// IDisposable, so Dispose must be called explicitly. Because the dataset is null
        /// afterwards, a cleared setting reloads as null until DataSet_Registre is set again.
        /// </summary>
        public void Dispose()
        {
            this._dsSysRegistre = null;
            this._oBag = null;
            this._dteDebutOrdo = null;
            this._dteFinOrdo = null;
            this._blnAidePlanif = null;
            this._blnCalageGauche = null;
            this._blnCalageDroite = null;
            this._intDeltaJours = null;
            this._blnTempsTransition = null;
            this._blnAlerteTropTard = null;
            this._blnAlerteRisqueTropTard = null;
            this._blnAlerteTropTot = null;
            this._intDeltaTropTard = null;
            this._intDeltaTropTot = null;
            this._intDeltaRisqueTropTard = null;
        }

        /// <summary>
        /// Read from the Information_Base chapter under Mode_Planning. The boxed value is unboxed
        /// straight to eTypePlanning. That cast also accepts the boxed int 0 that ValeurParDefaut
        /// returns for enum types, because an enum can be unboxed from its underlying integer type.
        /// </summary>
        public eTypePlanning Type_Planning
        {
            get
            {
                if (this._TypePlanning is null)
                {
                    this._TypePlanning = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning, true);
                }

                return (eTypePlanning)this._TypePlanning;
            }

            set
            {
                // Writes only on first assignment or on a real change, so assigning the same value
                // twice touches the row once. The cache is updated before the write, and every
                // typed property uses this pattern.
                if (this._TypePlanning is null || (eTypePlanning)this._TypePlanning != value)
                {
                    this._TypePlanning = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Mode_Planning, this._TypePlanning, true);
                }
            }
        }

        /// <summary>
        /// Name of the current base, read as whatever object the key's converter yields and turned
        /// into text with ToString. If no dataset is attached, the lookup returns null and that
        /// ToString throws.
        /// </summary>
        public string Nom_Planning
        {
            get
            {
                if (this._NomPlanning is null)
                {
                    this._NomPlanning = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base, true);
                }

                return this._NomPlanning.ToString();
            }

            set
            {
                // The (string) cast compares by content, so assigning an equal name does not
                // trigger a write.
                if (this._NomPlanning is null || (string)this._NomPlanning != value)
                {
                    this._NomPlanning = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base, this._NomPlanning, true);
                }
            }
        }
        /// <summary>
        /// Flag under the Patch sub-chapter of Information_Base. When the row is missing it reads
        /// as false, unless the key declares its own default through claEnumAcces.
        /// </summary>
        public bool Alertes_A_Jour
        {
            get
            {
                if (this._blnAlerteAJour is null)
                {
                    this._blnAlerteAJour = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Alertes_A_Jour, true);
                }

                return (bool)this._blnAlerteAJour;
            }

            set
            {
                if (this._blnAlerteAJour is null || (bool)this._blnAlerteAJour != value)
                {
                    this._blnAlerteAJour = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Alertes_A_Jour, this._blnAlerteAJour, true);
                }
            }
        }

        /// <summary>
        /// Exposes the backing dataset as a plain DataSet. Assigning it does not clear any cached
        /// setting.
        /// </summary>
        public DataSet DataSet_Registre
        {
            get
            {
                return this._dsSysRegistre;
            }

            set
            {
                // The cast means that assigning a DataSet of any other type throws
                // InvalidCastException, while assigning null detaches the store.
                this._dsSysRegistre = (dsSysRegistre)value;
            }
        }
        /// <summary>
        /// In-memory search quality that is never persisted. The first read turns an unset 0 into
        /// 1, so setting 0 and reading it back yields 1. Any other value, negatives included, is
        /// returned as set.
        /// </summary>
        public int QUALITE_RECHERCHE
        {
            get
            {
                if (this._intQualiteRecherche == 0)
                {
                    this._intQualiteRecherche = 1;
                }

                return this._intQualiteRecherche;
            }

            set
            {
                this._intQualiteRecherche = value;
            }
        }
        /// <summary>
        /// Stored under the Planification sub-chapter with an eCleSysRegistre_Planification key.
        /// Only this property and the other internal callers can reach it, because the public
        /// wrappers refuse that key type.
        /// </summary>
        public bool Mode_Aide_Planification
        {
            get
            {

                if (this._blnAidePlanif is null)
                {
                    this._blnAidePlanif = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Aide_Planification, true);
                }

                return (bool)this._blnAidePlanif;
            }

            set
            {
                if (this._blnAidePlanif is null || (bool)this._blnAidePlanif != value)
                {
                    this._blnAidePlanif = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Aide_Planification, this._blnAidePlanif, true);
                }
            }
        }
        /// <summary>
        /// Week count for the resource planning list. It is unboxed as int, so the key's converter
        /// must yield an int; a value of another numeric type would throw on the cast.
        /// </summary>
        public int Nb_Semaines_Planification_Liste
        {
            get
            {

                if (this._nbSemaines_Planif_Liste is null)
                {
                    this._nbSemaines_Planif_Liste = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Planification_Ressource_Liste_Nb_Semaines, true);
                }

                return (int)this._nbSemaines_Planif_Liste;
            }

            set
            {
                if (this._nbSemaines_Planif_Liste is null || (int)this._nbSemaines_Planif_Liste != value)
                {
                    this._nbSemaines_Planif_Liste = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Planification_Ressource_Liste_Nb_Semaines, this._nbSemaines_Planif_Liste, true);
                }
            }
        }
        /// <summary>
        /// Flag stored under Planification_Ressource_Liste_Inclure_Terminer. It follows the same
        /// cached-read, write-on-change pattern with internal access.
        /// </summary>
        public bool Inclure_Terminees_Planification_Liste
        {
            get
            {

                if (this._blnIncl_Terminer_Planif_Liste is null)
                {
                    this._blnIncl_Terminer_Planif_Liste = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Planification_Ressource_Liste_Inclure_Terminer, true);
                }

                return (bool)this._blnIncl_Terminer_Planif_Liste;
            }

            set
            {
                if (this._blnIncl_Terminer_Planif_Liste is null || (bool)this._blnIncl_Terminer_Planif_Liste != value)
                {
                    this._blnIncl_Terminer_Planif_Liste = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Planification_Ressource_Liste_Inclure_Terminer, this._blnIncl_Terminer_Planif_Liste, true);
                }
            }
        }

        /// <summary>
        /// Kept in memory only: nothing is read from or written to the store. An unset value reads
        /// as 1, and the setter only replaces the cache.
        /// </summary>
        public int Mode_Deplacement_Grouper
        {
            get
            {
                if (this._intModeDeplacement is null)
                {
                    this._intModeDeplacement = 1;
                }

                return (int)this._intModeDeplacement;
            }

            set
            {
                if (this._intModeDeplacement is null || (int)this._intModeDeplacement != value)
                {
                    this._intModeDeplacement = value;
                }
            }
        }
        /// <summary>
        /// Flag under the Taches sub-chapter. Its key type is not the protected planification enum,
        /// so it could also be reached through the public wrappers.
        /// </summary>
        public bool Horizon_Recalcul_Tache
        {
            get
            {

                if (this._blnHorizon_Recalcul_Taches is null)
                {
                    this._blnHorizon_Recalcul_Taches = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Active_Horizon_Recalcul_Tache, true);
                }

                return (bool)this._blnHorizon_Recalcul_Taches;
            }

            set
            {
                if (this._blnHorizon_Recalcul_Taches is null || (bool)this._blnHorizon_Recalcul_Taches != value)
                {
                    this._blnHorizon_Recalcul_Taches = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Active_Horizon_Recalcul_Tache, this._blnHorizon_Recalcul_Taches, true);
                }
            }
        }
        /// <summary>
        /// On the first read the stored date is loaded. A null result, which happens when no
        /// dataset is attached, falls back to the current time. AddSeconds(-Second) then removes
        /// the whole seconds: 10:15:42.300 becomes 10:15:00.300, and milliseconds are kept.
        /// </summary>
        public DateTime Date_Debut_Ordonnancement
        {
            get
            {

                if (this._dteDebutOrdo is null)
                {
                    this._dteDebutOrdo = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Ordonnancement, true);
                    if (this._dteDebutOrdo is null)
                        this._dteDebutOrdo = DateTime.Now;
                    // dynamic is used because the field is typed object. The arithmetic is the
                    // same as the explicit DateTime casts in the sibling getters.
                    this._dteDebutOrdo = ((dynamic)this._dteDebutOrdo).AddSeconds(-((dynamic)this._dteDebutOrdo).Second);
                }

                // The range check runs on every read, not only after loading. A value at or below
                // XGANTT_DATE_NULLE, or at or above XGANTT_DATE_MAX, is replaced by
                // XGANTT_DATE_NULLE and cached that way.
                if ((DateTime)this._dteDebutOrdo <= claGlobalInfo.XGANTT_DATE_NULLE || (DateTime)this._dteDebutOrdo >= claGlobalInfo.XGANTT_DATE_MAX)
                {
                    this._dteDebutOrdo = claGlobalInfo.XGANTT_DATE_NULLE;
                }

                return (DateTime)this._dteDebutOrdo;
            }

            // The setter only updates the cache; the store is written later by
            // EnregitreDatesOrdonnancement. The comparison uses the untrimmed value. So assigning
            // 10:15:42 while 10:15:00 is cached counts as a change and caches 10:15:00 again.
            set
            {
                if (this._dteDebutOrdo is null || (DateTime)this._dteDebutOrdo != value)
                {
                    this._dteDebutOrdo = value;
                    this._dteDebutOrdo = value.AddSeconds(-value.Second);
                }
            }
        }
        /// <summary>
        /// Planning-assistance start date, loaded, trimmed and range-checked like
        /// Date_Debut_Ordonnancement. NbSemainesDebutPlanif writes a recomputed value straight to
        /// the store without touching this cache.
        /// </summary>
        public DateTime Date_Debut_Aide_Planification
        {
            get
            {

                if (this._dteDebutAidePlanif is null)
                {
                    this._dteDebutAidePlanif = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Aide_Planification, true);
                    if (this._dteDebutAidePlanif is null)
                        this._dteDebutAidePlanif = DateTime.Now;
                    this._dteDebutAidePlanif = ((DateTime)this._dteDebutAidePlanif).AddSeconds(-((DateTime)this._dteDebutAidePlanif).Second);
                }

                if ((DateTime)this._dteDebutAidePlanif <= claGlobalInfo.XGANTT_DATE_NULLE || (DateTime)this._dteDebutAidePlanif >= claGlobalInfo.XGANTT_DATE_MAX)
                {
                    this._dteDebutAidePlanif = claGlobalInfo.XGANTT_DATE_NULLE;
                }

                return (DateTime)this._dteDebutAidePlanif;
            }

            set
            {
                if (this._dteDebutAidePlanif is null || (DateTime)this._dteDebutAidePlanif != value)
                {
                    this._dteDebutAidePlanif = value;
                    this._dteDebutAidePlanif = value.AddSeconds(-value.Second);
                }
            }
        }
        /// <summary>
        /// Planning-assistance end date, handled like the start date. Its setter also stays in
        /// memory until EnregitreDatesOrdonnancement runs.
        /// </summary>
        public DateTime Date_Fin_Aide_Planification
        {
            get
            {

                if (this._dteFinAidePlanif is null)
                {
                    this._dteFinAidePlanif = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Aide_Planification, true);
                    if (this._dteFinAidePlanif is null)
                        this._dteFinAidePlanif = DateTime.Now;
                    this._dteFinAidePlanif = ((DateTime)this._dteFinAidePlanif).AddSeconds(-((DateTime)this._dteFinAidePlanif).Second);
                }

                if ((DateTime)this._dteFinAidePlanif <= claGlobalInfo.XGANTT_DATE_NULLE || (DateTime)this._dteFinAidePlanif >= claGlobalInfo.XGANTT_DATE_MAX)
                {
                    this._dteFinAidePlanif = claGlobalInfo.XGANTT_DATE_NULLE;
                }

                return (DateTime)this._dteFinAidePlanif;
            }

            set
            {
                if (this._dteFinAidePlanif is null || (DateTime)this._dteFinAidePlanif != value)
                {
                    this._dteFinAidePlanif = value;
                    this._dteFinAidePlanif = value.AddSeconds(-((DateTime)this._dteFinAidePlanif).Second);
                }
            }
        }
        /// <summary>
        /// Scheduling end date, with the same loading, trimming and range check as the start.
        /// Assignments are persisted only by EnregitreDatesOrdonnancement.
        /// </summary>
        public DateTime Date_Fin_Ordonnancement
        {
            get
            {

                if (this._dteFinOrdo is null)
                {
                    this._dteFinOrdo = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Ordonnancement, true);
                    if (this._dteFinOrdo is null)
                        this._dteFinOrdo = DateTime.Now;
                    this._dteFinOrdo = ((DateTime)this._dteFinOrdo).AddSeconds(-((DateTime)this._dteFinOrdo).Second);
                }

                if ((DateTime)this._dteFinOrdo <= claGlobalInfo.XGANTT_DATE_NULLE || (DateTime)this._dteFinOrdo >= claGlobalInfo.XGANTT_DATE_MAX)
                {
                    this._dteFinOrdo = claGlobalInfo.XGANTT_DATE_NULLE;
                }

                return (DateTime)this._dteFinOrdo;
            }

            set
            {
                if (this._dteFinOrdo is null || (DateTime)this._dteFinOrdo != value)
                {
                    this._dteFinOrdo = value;
                    this._dteFinOrdo = ((dynamic)this._dteFinOrdo).AddSeconds(-((dynamic)this._dteFinOrdo).Second);
                }
            }
        }
        /// <summary>
        /// Week offset of the scheduling start. Changing it rewrites three rows: the count itself,
        /// then the start and end dates recomputed by Calcul_Date_Debut_Ordonnancement and
        /// Calcul_Date_Fin_Ordonnancement. The end date is rewritten too because it is also
        /// measured from this offset.
        /// </summary>
        public int NbSemainesDebutOrdo
        {
            get
            {

                if (this._NbSemaineDebutOrdo is null)
                {
                    this._NbSemaineDebutOrdo = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Debut_Ordo, true);
                }

                return (int)this._NbSemaineDebutOrdo;
            }

            set
            {

                if (this._NbSemaineDebutOrdo is null || (int)this._NbSemaineDebutOrdo != value)
                {
                    // The cache is assigned first because the Calcul_ methods read
                    // NbSemainesDebutOrdo through its getter, which must already return the new
                    // count.
                    this._NbSemaineDebutOrdo = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Debut_Ordo, this._NbSemaineDebutOrdo, true);
                    // These writes go to the store only. _dteDebutOrdo and _dteFinOrdo keep any
                    // value already cached, so those getters keep returning the earlier dates. A
                    // later EnregitreDatesOrdonnancement writes those cached dates over the
                    // recomputed ones.
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Ordonnancement, this.Calcul_Date_Debut_Ordonnancement(), true);
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Ordonnancement, this.Calcul_Date_Fin_Ordonnancement(), true);

                }
            }
        }
        /// <summary>
        /// Length of the scheduling window in weeks. Only the end date depends on it, so only
        /// Date_Fin_Ordonnancement is recomputed and stored.
        /// </summary>
        public int NbSemainesFinOrdo
        {
            get
            {

                if (this._NbSemaineFinOrdo is null)
                {
                    this._NbSemaineFinOrdo = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Fin_Ordo, true);
                }

                return (int)this._NbSemaineFinOrdo;
            }

            set
            {

                if (this._NbSemaineFinOrdo is null || (int)this._NbSemaineFinOrdo != value)
                {
                    this._NbSemaineFinOrdo = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Fin_Ordo, this._NbSemaineFinOrdo, true);
                    // As with the start offset, only the store changes here; a cached _dteFinOrdo
                    // is left as it was.
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Ordonnancement, this.Calcul_Date_Fin_Ordonnancement(), true);
                }
            }
        }

        /// <summary>
        /// Weeks counted backwards from the current week start to where planning assistance begins.
        /// Both assistance dates are recomputed, because Calcul_Date_Fin_Planification also
        /// subtracts this count.
        /// </summary>
        public int NbSemainesDebutPlanif
        {
            get
            {

                if (this._NbSemaineDebutPlanif is null)
                {
                    this._NbSemaineDebutPlanif = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Debut_Planif, true);
                }

                return (int)this._NbSemaineDebutPlanif;
            }

            set
            {
                if (this._NbSemaineDebutPlanif is null || (int)this._NbSemaineDebutPlanif != value)
                {
                    this._NbSemaineDebutPlanif = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Debut_Planif, this._NbSemaineDebutPlanif, true);
                    // The count is already cached at this point, so both Calcul_ calls see the new
                    // value. The cached assistance dates are not refreshed.
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Aide_Planification, this.Calcul_Date_Debut_Planification(), true);
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Aide_Planification, this.Calcul_Date_Fin_Planification(), true);
                }

            }
        }
        /// <summary>
        /// Length in weeks of the planning-assistance window. A change recomputes and stores only
        /// the end date.
        /// </summary>
        public int NbSemainesFinPlanif
        {
            get
            {

                if (this._NbSemaineFinPlanif is null)
                {
                    this._NbSemaineFinPlanif = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Fin_Planif, true);
                }

                return (int)this._NbSemaineFinPlanif;
            }

            set
            {

                if (this._NbSemaineFinPlanif is null || (int)this._NbSemaineFinPlanif != value)
                {
                    this._NbSemaineFinPlanif = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nb_Semaines_Fin_Planif, this._NbSemaineFinPlanif, true);
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Aide_Planification, this.Calcul_Date_Fin_Planification(), true);
                }
            }
        }

        /// <summary>
        /// When true and a planning is attached, GetDateNow returns the stored demonstration date
        /// instead of the clock.
        /// </summary>
        public bool Planning_Demonstration
        {
            get
            {
                if (this._blnPlanningDemonstration is null)
                {
                    this._blnPlanningDemonstration = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Planning_Demonstration, true);
                }

                return (bool)this._blnPlanningDemonstration;
            }

            set
            {
                if (this._blnPlanningDemonstration is null || (bool)this._blnPlanningDemonstration != value)
                {
                    this._blnPlanningDemonstration = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Planning_Demonstration, this._blnPlanningDemonstration, true);
                }
            }
        }
        /// <summary>
        /// Unlike the scheduling dates, this getter has no null fallback or range check. A missing
        /// row yields ValeurParDefaut or the key's declared default, and a null from a missing
        /// dataset makes the unboxing cast throw. GetDateNow assigns this property, which persists
        /// it.
        /// </summary>
        public DateTime Date_Jour_Planning_Demonstration
        {
            get
            {

                if (this._dteDateJourDemonstration is null)
                {
                    this._dteDateJourDemonstration = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Jour_Planning_Demonstration, true);
                }

                return (DateTime)this._dteDateJourDemonstration;
            }

            set
            {
                if (this._dteDateJourDemonstration is null || (DateTime)this._dteDateJourDemonstration != value)
                {
                    this._dteDateJourDemonstration = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Date_Jour_Planning_Demonstration, this._dteDateJourDemonstration, true);
                }
            }
        }
        /// <summary>
        /// Flag under Information_Base stored as Activer_Methodes_Calcul. It reads as false when
        /// the row is missing and the key declares no default.
        /// </summary>
        public bool Active_Methodes_Calcul
        {
            get
            {

                if (this._blnActive_Methodes_Calcul is null)
                {
                    this._blnActive_Methodes_Calcul = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Activer_Methodes_Calcul, true);
                }

                return (bool)this._blnActive_Methodes_Calcul;
            }

            set
            {
                if (this._blnActive_Methodes_Calcul is null || (bool)this._blnActive_Methodes_Calcul != value)
                {
                    this._blnActive_Methodes_Calcul = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Activer_Methodes_Calcul, this._blnActive_Methodes_Calcul, true);
                }
            }
        }

        /// <summary>
        /// Returns the current time, or a demonstration date, rounded down to whole seconds. The
        /// result is rebuilt from its components, which also resets the Kind to Unspecified.
        /// </summary>
        public DateTime GetDateNow(bool p_blnForceDemonstration = false)
        {

            DateTime value = DateTime.MinValue;
            // Groups as (Planning_Demonstration and a planning attached) or
            // p_blnForceDemonstration. A forced call therefore enters even when the flag is off.
            if (this.Planning_Demonstration && this._oPlanning is not null || p_blnForceDemonstration)
            {
                // If the stored demonstration date falls in the current clock hour of today, it is
                // moved to 14:34 on the day after the earliest task start and saved through the
                // property. Otherwise it is returned unchanged. Example: an earliest
                // DATE_DEBUT_TACHE at 09:10 on day D gives 14:34 on day D+1.
                if (Date_Jour_Planning_Demonstration.Date == DateTime.Now.Date && Date_Jour_Planning_Demonstration.Hour == DateTime.Now.Hour)
                {
                    // With no task rows there is nothing to anchor the date on, so the real clock
                    // is used and the demonstration date stays as stored.
                    if (DatasetTools.GetRowCount(_oPlanning.dsTache.TACHE) > 0)
                    {
                        // Compute with an empty filter takes the minimum over all rows. The cast
                        // needs at least one non-null DATE_DEBUT_TACHE, because MIN over nulls
                        // only returns DBNull.
                        var MYDATE_MIN =(DateTime)_oPlanning.dsTache.TACHE.Compute("MIN(DATE_DEBUT_TACHE)", "") ;
                        MYDATE_MIN = MYDATE_MIN.AddDays(1);
                        MYDATE_MIN = MYDATE_MIN.Date;
                        MYDATE_MIN = MYDATE_MIN.AddHours(14);
                        Date_Jour_Planning_Demonstration = MYDATE_MIN.AddMinutes(34);
                        value = Date_Jour_Planning_Demonstration;
                    }
                    else
                        value = DateTime.Now;
                }
                else
                {
                    value = Date_Jour_Planning_Demonstration;
                }
            }
            else
            {
                value = DateTime.Now;
            }

            // Drops sub-second precision: 10:15:42.300 comes back as 10:15:42.000.
            return new DateTime(value.Year, value.Month, value.Day, value.Hour, value.Minute, value.Second);

        }

        /// <summary>
        /// Starts from the week start that DateTimeTools.GetFirstDayOfWeek returns for GetDateNow,
        /// then moves forward NbSemainesDebutOrdo weeks. With 2, the result is 14 days after that
        /// week start; a negative count moves it back.
        /// </summary>
        public DateTime Calcul_Date_Debut_Ordonnancement()
        {
            DateTime value = DateTimeTools.GetFirstDayOfWeek(this.GetDateNow());
            value = value.AddDays(7 * this.NbSemainesDebutOrdo);
            return value;
        }

        /// <summary>
        /// Adds both week counts to the same week start. With NbSemainesDebutOrdo 1 and
        /// NbSemainesFinOrdo 4, the end is 7 + 28 = 35 days after the week start, so the second
        /// count measures the window length.
        /// </summary>
        public DateTime Calcul_Date_Fin_Ordonnancement()
        {
            DateTime value = DateTimeTools.GetFirstDayOfWeek(this.GetDateNow());
            value = value.AddDays(7 * this.NbSemainesDebutOrdo);
            value = value.AddDays(7 * this.NbSemainesFinOrdo);
            return value;
        }

        /// <summary>
        /// Moves backwards from the current week start: NbSemainesDebutPlanif 2 gives 14 days
        /// before it. In demonstration mode the week is taken from the demonstration date.
        /// </summary>
        public DateTime Calcul_Date_Debut_Planification()
        {
            DateTime value = DateTimeTools.GetFirstDayOfWeek(this.GetDateNow());
            value = value.AddDays(-7 * this.NbSemainesDebutPlanif);
            return value;
        }

        /// <summary>
        /// Starts from the same backward offset and adds NbSemainesFinPlanif weeks. With 2 and 6,
        /// the end is -14 + 42 = 28 days after the current week start.
        /// </summary>
        public DateTime Calcul_Date_Fin_Planification()
        {
            DateTime value = DateTimeTools.GetFirstDayOfWeek(this.GetDateNow());
            value = value.AddDays(-7 * this.NbSemainesDebutPlanif);
            value = value.AddDays(7 * this.NbSemainesFinPlanif);
            return value;
        }

        /// <summary>
        /// Stored as Mode_Calage_A_Gauche. It is independent of Mode_Calage_Droite: nothing here
        /// keeps the two flags mutually exclusive.
        /// </summary>
        public bool Mode_Calage_Gauche
        {
            get
            {

                if (this._blnCalageGauche is null)
                {
                    this._blnCalageGauche = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Calage_A_Gauche, true);
                }

                return (bool)this._blnCalageGauche;
            }

            set
            {
                if (this._blnCalageGauche is null || (bool)this._blnCalageGauche != value)
                {
                    this._blnCalageGauche = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Calage_A_Gauche, this._blnCalageGauche, true);
                }
            }
        }
        /// <summary>
        /// Stored as Mode_Calage_A_Droite, with the same caching and write-on-change rules as the
        /// left flag.
        /// </summary>
        public bool Mode_Calage_Droite
        {
            get
            {

                if (this._blnCalageDroite is null)
                {
                    this._blnCalageDroite = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Calage_A_Droite, true);
                }

                return (bool)this._blnCalageDroite;
            }

            set
            {
                if (this._blnCalageDroite is null || (bool)this._blnCalageDroite != value)
                {
                    this._blnCalageDroite = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Mode_Calage_A_Droite, this._blnCalageDroite, true);
                }
            }
        }
        /// <summary>
        /// Stored as Nombre_Jour_Delta_Minimum_Ordonnancement. No range check is applied on read or
        /// write, so negative values pass through.
        /// </summary>
        public int Delta_Jours_Ordonancement
        {
            get
            {

                if (this._intDeltaJours is null)
                {
                    this._intDeltaJours = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nombre_Jour_Delta_Minimum_Ordonnancement, true);
                }

                return (int)this._intDeltaJours;
            }

            set
            {
                if (this._intDeltaJours is null || (int)this._intDeltaJours != value)
                {
                    this._intDeltaJours = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Nombre_Jour_Delta_Minimum_Ordonnancement, this._intDeltaJours, true);
                }
            }
        }
        /// <summary>
        /// Integer option stored as text and read through the key's converter. The getter unboxes
        /// it as int.
        /// </summary>
        public int Option_Calage_Gauche
        {
            get
            {

                if (this._intOptionCalage_Gauche is null)
                {
                    this._intOptionCalage_Gauche = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Option_Calage_Gauche, true);
                }

                return (int)this._intOptionCalage_Gauche;
            }

            set
            {
                if (this._intOptionCalage_Gauche is null || (int)this._intOptionCalage_Gauche != value)
                {
                    this._intOptionCalage_Gauche = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Option_Calage_Gauche, this._intOptionCalage_Gauche, true);
                }
            }
        }
        /// <summary>
        /// Companion option to Option_Calage_Gauche, stored under its own Planification key with
        /// the same rules.
        /// </summary>
        public int Option_Calage_Droite
        {
            get
            {

                if (this._intOptionCalage_Droite is null)
                {
                    this._intOptionCalage_Droite = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Option_Calage_Droite, true);
                }

                return (int)this._intOptionCalage_Droite;
            }

            set
            {
                if (this._intOptionCalage_Droite is null || (int)this._intOptionCalage_Droite != value)
                {
                    this._intOptionCalage_Droite = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Option_Calage_Droite, this._intOptionCalage_Droite, true);
                }
            }
        }
        /// <summary>
        /// Integer stored under Heure_Debut_Journee with no range validation. It is kept as a plain
        /// int, unlike the shift times below, which are converted to TimeSpan.
        /// </summary>
        public int Heure_Debut_Journee
        {
            get
            {

                if (this._intHeureDebutJour is null)
                {
                    this._intHeureDebutJour = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Heure_Debut_Journee, true);
                }

                return (int)this._intHeureDebutJour;
            }

            set
            {
                if (this._intHeureDebutJour is null || (int)this._intHeureDebutJour != value)
                {
                    this._intHeureDebutJour = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Heure_Debut_Journee, this._intHeureDebutJour, true);
                }
            }
        }

        /// <summary>
        /// Flag stored under Planification_Gestion_Sans_Deplanification, read and written with
        /// internal access.
        /// </summary>
        public bool Planification_Gestion_Sans_Deplanification
        {
            get
            {
                if (this._blnGestionSansDeplanification is null)
                {
                    this._blnGestionSansDeplanification = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Planification_Gestion_Sans_Deplanification, true);
                }

                return (bool)this._blnGestionSansDeplanification;
            }

            set
            {
                if (this._blnGestionSansDeplanification is null || (bool)this._blnGestionSansDeplanification != value)
                {
                    this._blnGestionSansDeplanification = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Planification_Gestion_Sans_Deplanification, this._blnGestionSansDeplanification, true);
                }
            }
        }
        /// <summary>
        /// Stored as a count of minutes: 07:30 is read from 450 and written back as TotalMinutes.
        /// TotalMinutes is a double, which f_Set_Valeur_Registre converts to the key's type before
        /// storing. The getter unboxes the loaded value with (int), so the converter must yield an
        /// int; a null from a missing dataset throws there.
        /// </summary>
        public TimeSpan Heure_Debut_Faction_Ressource_Secondaire_Jour
        {
            get
            {

                if (!this._tpsHeureDebutJourRS.HasValue)
                {
                    this._tpsHeureDebutJourRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Jour, true));
                }

                return (TimeSpan)this._tpsHeureDebutJourRS;
            }

            set
            {

                // A TimeSpan? is compared with a TimeSpan by value, so assigning the same time
                // does not write.
                if (!this._tpsHeureDebutJourRS.HasValue || this._tpsHeureDebutJourRS != value)
                {
                    this._tpsHeureDebutJourRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Jour, value.TotalMinutes, true);

                }
            }
        }

        /// <summary>
        /// Day-shift end, using the same minute encoding. FromMinutes does not wrap at midnight, so
        /// 1470 reads back as one day and 30 minutes.
        /// </summary>
        public TimeSpan Heure_Fin_Faction_Ressource_Secondaire_Jour
        {
            get
            {

                if (!this._tpsHeureFinJourRS.HasValue)
                {
                    this._tpsHeureFinJourRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Jour, true));
                }

                return (TimeSpan)this._tpsHeureFinJourRS;
            }

            set
            {

                if (!this._tpsHeureFinJourRS.HasValue || this._tpsHeureFinJourRS != value)
                {
                    this._tpsHeureFinJourRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Jour, value.TotalMinutes, true);

                }
            }
        }
        /// <summary>
        /// Morning-shift start in minutes: 06:00 is stored as 360.
        /// </summary>
        public TimeSpan Heure_Debut_Faction_Ressource_Secondaire_Matin
        {
            get
            {

                if (!this._tpsHeureDebutMatinRS.HasValue)
                {
                    this._tpsHeureDebutMatinRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Matin, true));
                }

                return (TimeSpan)this._tpsHeureDebutMatinRS;
            }

            set
            {

                if (!this._tpsHeureDebutMatinRS.HasValue || this._tpsHeureDebutMatinRS != value)
                {
                    this._tpsHeureDebutMatinRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Matin, value.TotalMinutes, true);

                }
            }
        }
        /// <summary>
        /// Morning-shift end in minutes: 14:00 is stored as 840. Nothing here checks it against the
        /// start.
        /// </summary>
        public TimeSpan Heure_Fin_Faction_Ressource_Secondaire_Matin
        {
            get
            {

                if (!this._tpsHeureFinMatinRS.HasValue)
                {
                    this._tpsHeureFinMatinRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Matin, true));
                }

                return (TimeSpan)this._tpsHeureFinMatinRS;
            }

            set
            {

                if (!this._tpsHeureFinMatinRS.HasValue || this._tpsHeureFinMatinRS != value)
                {
                    this._tpsHeureFinMatinRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Matin, value.TotalMinutes, true);

                }
            }
        }
        /// <summary>
        /// Afternoon-shift start, with the same minute encoding and caching as the other shift
        /// times.
        /// </summary>
        public TimeSpan Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi
        {
            get
            {

                if (!this._tpsHeureDebutApresMidiRS.HasValue)
                {
                    this._tpsHeureDebutApresMidiRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Apres_Midi, true));
                }

                return (TimeSpan)this._tpsHeureDebutApresMidiRS;
            }

            set
            {

                if (!this._tpsHeureDebutApresMidiRS.HasValue || this._tpsHeureDebutApresMidiRS != value)
                {
                    this._tpsHeureDebutApresMidiRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Apres_Midi, value.TotalMinutes, true);

                }
            }
        }
        /// <summary>
        /// Afternoon-shift end in minutes: 22:00 is stored as 1320.
        /// </summary>
        public TimeSpan Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi
        {
            get
            {

                if (!this._tpsHeureFinApresMidiRS.HasValue)
                {
                    this._tpsHeureFinApresMidiRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Apres_Midi, true));
                }

                return (TimeSpan)this._tpsHeureFinApresMidiRS;
            }

            set
            {

                if (!this._tpsHeureFinApresMidiRS.HasValue || this._tpsHeureFinApresMidiRS != value)
                {
                    this._tpsHeureFinApresMidiRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Apres_Midi, value.TotalMinutes, true);

                }
            }
        }

        /// <summary>
        /// Night-shift start in minutes, stored under Heure_Debut_Faction_Nuit.
        /// </summary>
        public TimeSpan Heure_Debut_Faction_Ressource_Secondaire_Nuit
        {
            get
            {

                if (!this._tpsHeureDebutNuitRS.HasValue)
                {
                    this._tpsHeureDebutNuitRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Nuit, true));
                }

                return (TimeSpan)this._tpsHeureDebutNuitRS;
            }

            set
            {

                if (!this._tpsHeureDebutNuitRS.HasValue || this._tpsHeureDebutNuitRS != value)
                {
                    this._tpsHeureDebutNuitRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Debut_Faction_Nuit, value.TotalMinutes, true);

                }
            }
        }
        /// <summary>
        /// Night-shift end in minutes. An end at 06:00 is stored as 360, below its start, and
        /// nothing here orders start and end.
        /// </summary>
        public TimeSpan Heure_Fin_Faction_Ressource_Secondaire_Nuit
        {
            get
            {

                if (!this._tpsHeureFinNuitRS.HasValue)
                {
                    this._tpsHeureFinNuitRS = TimeSpan.FromMinutes((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Nuit, true));
                }

                return (TimeSpan)this._tpsHeureFinNuitRS;
            }

            set
            {

                if (!this._tpsHeureFinNuitRS.HasValue || this._tpsHeureFinNuitRS != value)
                {
                    this._tpsHeureFinNuitRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Heure_Fin_Faction_Nuit, value.TotalMinutes, true);

                }
            }
        }

        /// <summary>
        /// Stored as the signed ARGB integer. Alpha occupies the top byte, so opaque Color.Red is
        /// stored as -65536, and Color.FromArgb restores it on read.
        /// </summary>
        public Color Couleur_Faction_Ressource_Secondaire_Jour
        {
            get
            {

                if (!this._CouleurFactionJourRS.HasValue)
                {
                    this._CouleurFactionJourRS = Color.FromArgb((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Jour, true));
                }

                return (Color)this._CouleurFactionJourRS;
            }

            set
            {

                // Color equality also compares the named state. So assigning Color.Red over a
                // cached Color.FromArgb(-65536) counts as a change and rewrites the same integer.
                if (!this._CouleurFactionJourRS.HasValue || this._CouleurFactionJourRS != value)
                {
                    this._CouleurFactionJourRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Jour, value.ToArgb(), true);

                }
            }
        }
        /// <summary>
        /// Morning-shift colour, with the same ARGB integer encoding as the day colour.
        /// </summary>
        public Color Couleur_Faction_Ressource_Secondaire_Matin
        {
            get
            {

                if (!this._CouleurFactionMatinRS.HasValue)
                {
                    this._CouleurFactionMatinRS = Color.FromArgb((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Matin, true));
                }

                return (Color)this._CouleurFactionMatinRS;
            }

            set
            {

                if (!this._CouleurFactionMatinRS.HasValue || this._CouleurFactionMatinRS != value)
                {
                    this._CouleurFactionMatinRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Matin, value.ToArgb(), true);

                }
            }
        }
        /// <summary>
        /// Afternoon-shift colour, stored under Couleur_Faction_Apres_Midi; the cache field is
        /// _CouleurFactionApres_MidiRS.
        /// </summary>
        public Color Couleur_Faction_Ressource_Secondaire_Apres_Midi
        {
            get
            {

                if (!this._CouleurFactionApres_MidiRS.HasValue)
                {
                    this._CouleurFactionApres_MidiRS = Color.FromArgb((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Apres_Midi, true));
                }

                return (Color)this._CouleurFactionApres_MidiRS;
            }

            set
            {

                if (!this._CouleurFactionApres_MidiRS.HasValue || this._CouleurFactionApres_MidiRS != value)
                {
                    this._CouleurFactionApres_MidiRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Apres_Midi, value.ToArgb(), true);

                }
            }
        }

        /// <summary>
        /// Night-shift colour. A null from a missing dataset makes the (int) cast in the getter
        /// throw.
        /// </summary>
        public Color Couleur_Faction_Ressource_Secondaire_Nuit
        {
            get
            {

                if (!this._CouleurFactionNuitRS.HasValue)
                {
                    this._CouleurFactionNuitRS = Color.FromArgb((int)this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Nuit, true));
                }

                return (Color)this._CouleurFactionNuitRS;
            }

            set
            {

                if (!this._CouleurFactionNuitRS.HasValue || this._CouleurFactionNuitRS != value)
                {
                    this._CouleurFactionNuitRS = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistre_Ressources_Secondaires.Couleur_Faction_Nuit, value.ToArgb(), true);

                }
            }
        }

        /// <summary>
        /// In memory only. The first read takes GetDateNow(), so in demonstration mode it starts
        /// from the demonstration date.
        /// </summary>
        public DateTime RS_Date_Debut
        {
            get
            {

                if (this._DateDebut is null)
                {
                    this._DateDebut = this.GetDateNow();

                }

                return (DateTime)this._DateDebut;
            }

            set
            {

                if (this._DateDebut is null || (DateTime)this._DateDebut != value)
                {
                    this._DateDebut = value;
                }
            }
        }
        /// <summary>
        /// Defaults to midnight 14 days after GetDateNow's date: a first read at 09:20 on day D
        /// yields 00:00 on day D+14.
        /// </summary>
        public DateTime RS_Date_Fin
        {
            get
            {

                if (this._DateFin is null)
                {
                    this._DateFin = this.GetDateNow().Date.AddDays(14);

                }

                return (DateTime)this._DateFin;
            }

            set
            {

                if (this._DateFin is null || (DateTime)this._DateFin != value)
                {
                    this._DateFin = value;
                }
            }
        }

        /// <summary>
        /// Stored under the Ressources_Secondaires sub-chapter but keyed with an
        /// eCleSysRegistreUtilisateur_Calcul_Besoins member. The getter unboxes it as int.
        /// </summary>
        public int RS_Radio_Date_Debut
        {
            get
            {

                if (this._radioDateDebut is null)
                {
                    this._radioDateDebut = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Radio_Date_Debut, true);
                }

                return (int)this._radioDateDebut;
            }

            set
            {

                if (this._radioDateDebut is null || (int)this._radioDateDebut != value)
                {
                    this._radioDateDebut = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Radio_Date_Debut, value, true);

                }
            }
        }
        /// <summary>
        /// Same storage as RS_Radio_Date_Debut, under the Radio_Date_Fin key.
        /// </summary>
        public int RS_Radio_Date_Fin
        {
            get
            {

                if (this._radioDateFin is null)
                {
                    this._radioDateFin = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Radio_Date_Fin, true);
                }

                return (int)this._radioDateFin;
            }

            set
            {

                if (this._radioDateFin is null || (int)this._radioDateFin != value)
                {
                    this._radioDateFin = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Radio_Date_Fin, value, true);

                }
            }

        }

        /// <summary>
        /// Integer under Valeur_Jour_Sem_Avant. The setter writes the incoming value directly after
        /// caching it.
        /// </summary>
        public int RS_Valeur_Jour_Sem_Avant
        {
            get
            {

                if (this._valeurJourSemAvant is null)
                {
                    this._valeurJourSemAvant = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Valeur_Jour_Sem_Avant, true);
                }

                return (int)this._valeurJourSemAvant;
            }

            set
            {

                if (this._valeurJourSemAvant is null || (int)this._valeurJourSemAvant != value)
                {
                    this._valeurJourSemAvant = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Valeur_Jour_Sem_Avant, value, true);

                }
            }
        }
        /// <summary>
        /// Integer under Valeur_Jour_Sem_Apres, with the same caching and write-on-change rules.
        /// </summary>
        public int RS_Valeur_Jour_Sem_Apres
        {
            get
            {

                if (this._valeurJourSemApres is null)
                {
                    this._valeurJourSemApres = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Valeur_Jour_Sem_Apres, true);
                }

                return (int)this._valeurJourSemApres;
            }

            set
            {

                if (this._valeurJourSemApres is null || (int)this._valeurJourSemApres != value)
                {
                    this._valeurJourSemApres = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Valeur_Jour_Sem_Apres, value, true);

                }
            }
        }
        /// <summary>
        /// Integer under Combo_Jour_Sem_Avant in the Ressources_Secondaires sub-chapter.
        /// </summary>
        public int RS_Combo_Jour_Sem_Avant
        {
            get
            {

                if (this._comboJourSemAvant is null)
                {
                    this._comboJourSemAvant = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Combo_Jour_Sem_Avant, true);
                }

                return (int)this._comboJourSemAvant;
            }

            set
            {

                if (this._comboJourSemAvant is null || (int)this._comboJourSemAvant != value)
                {
                    this._comboJourSemAvant = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Combo_Jour_Sem_Avant, value, true);

                }
            }
        }
        /// <summary>
        /// Integer under Combo_Jour_Sem_Apres. An unset value is loaded once and then served from
        /// the cache.
        /// </summary>
        public int RS_Combo_Jour_Sem_Apres
        {
            get
            {

                if (this._comboJourSemApres is null)
                {
                    this._comboJourSemApres = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Combo_Jour_Sem_Apres, true);
                }

                return (int)this._comboJourSemApres;
            }

            set
            {

                if (this._comboJourSemApres is null || (int)this._comboJourSemApres != value)
                {
                    this._comboJourSemApres = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressources_Secondaires, eCleSysRegistreUtilisateur_Calcul_Besoins.Combo_Jour_Sem_Apres, value, true);

                }
            }
        }

        /// <summary>
        /// The alert settings from here on all live in the Alertes sub-chapter of
        /// Configuration_General. They follow the same cached-read, write-on-change pattern.
        /// </summary>
        public bool Alerte_Trop_Tard
        {
            get
            {

                if (this._blnAlerteTropTard is null)
                {
                    this._blnAlerteTropTard = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Trop_Tard, true);
                }

                return (bool)this._blnAlerteTropTard;
            }

            set
            {
                if (this._blnAlerteTropTard is null || (bool)this._blnAlerteTropTard != value)
                {
                    this._blnAlerteTropTard = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Trop_Tard, this._blnAlerteTropTard, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Risque_Trop_Tard; reads as false when absent unless the key
        /// declares a default.
        /// </summary>
        public bool Alerte_Risque_Trop_Tard
        {
            get
            {

                if (this._blnAlerteRisqueTropTard is null)
                {
                    this._blnAlerteRisqueTropTard = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Risque_Trop_Tard, true);
                }

                return (bool)this._blnAlerteRisqueTropTard;
            }

            set
            {

                if (this._blnAlerteRisqueTropTard is null || (bool)this._blnAlerteRisqueTropTard != value)
                {
                    this._blnAlerteRisqueTropTard = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Risque_Trop_Tard, this._blnAlerteRisqueTropTard, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Trop_Tot. It is independent of the error and notification flags
        /// further down.
        /// </summary>
        public bool Alerte_Trop_Tot
        {
            get
            {

                if (this._blnAlerteTropTot is null)
                {
                    this._blnAlerteTropTot = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Trop_Tot, true);
                }

                return (bool)this._blnAlerteTropTot;
            }

            set
            {
                if (this._blnAlerteTropTot is null || (bool)this._blnAlerteTropTot != value)
                {
                    this._blnAlerteTropTot = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Trop_Tot, this._blnAlerteTropTot, true);
                }
            }
        }
        /// <summary>
        /// Integer margin read from Duree_Delta_Trop_Tot. No unit conversion or range check is
        /// applied here.
        /// </summary>
        public int Delta_Alerte_Trop_Tot
        {
            get
            {

                if (this._intDeltaTropTot is null)
                {
                    this._intDeltaTropTot = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Duree_Delta_Trop_Tot, true);
                }

                return (int)this._intDeltaTropTot;
            }

            set
            {

                if (this._intDeltaTropTot is null || (int)this._intDeltaTropTot != value)
                {
                    this._intDeltaTropTot = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Duree_Delta_Trop_Tot, this._intDeltaTropTot, true);
                }
            }
        }
        /// <summary>
        /// Integer margin under Duree_Delta_Trop_Tard, unboxed as int on read.
        /// </summary>
        public int Delta_Alerte_Trop_Tard
        {
            get
            {

                if (this._intDeltaTropTard is null)
                {
                    this._intDeltaTropTard = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Duree_Delta_Trop_Tard, true);
                }

                return (int)this._intDeltaTropTard;
            }

            set
            {
                if (this._intDeltaTropTard is null || (int)this._intDeltaTropTard != value)
                {
                    this._intDeltaTropTard = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Duree_Delta_Trop_Tard, this._intDeltaTropTard, true);
                }
            }
        }
        /// <summary>
        /// Integer margin under Duree_Delta_Risque_Trop_Tard. Nothing here relates it to
        /// Delta_Alerte_Trop_Tard.
        /// </summary>
        public int Delta_Alerte_Risque_Trop_Tard
        {
            get
            {

                if (this._intDeltaRisqueTropTard is null)
                {
                    this._intDeltaRisqueTropTard = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Duree_Delta_Risque_Trop_Tard, true);
                }

                return (int)this._intDeltaRisqueTropTard;
            }

            set
            {

                if (this._intDeltaRisqueTropTard is null || (int)this._intDeltaRisqueTropTard != value)
                {
                    this._intDeltaRisqueTropTard = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Duree_Delta_Risque_Trop_Tard, this._intDeltaRisqueTropTard, true);
                }
            }
        }


        /// <summary>
        /// The key member is spelled Activer_Alerte_Erreur_Trop_tot, with a lower-case t, which
        /// matters when searching for it.
        /// </summary>
        public bool Active_Alerte_Erreur_Trop_Tot
        {
            get
            {

                if (this._blnActive_Alerte_Erreur_Trop_Tot is null)
                {
                    this._blnActive_Alerte_Erreur_Trop_Tot = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Trop_tot, true);
                }

                return (bool)this._blnActive_Alerte_Erreur_Trop_Tot;
            }

            set
            {

                if (this._blnActive_Alerte_Erreur_Trop_Tot is null || (bool)this._blnActive_Alerte_Erreur_Trop_Tot != value)
                {
                    this._blnActive_Alerte_Erreur_Trop_Tot = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Trop_tot, this._blnActive_Alerte_Erreur_Trop_Tot, true);
                }
            }
        }
        /// <summary>
        /// The key member is Activer_Alerte_Erreur_Date_debut, with a lower-case d.
        /// </summary>
        public bool Active_Alerte_Erreur_Date_Debut
        {
            get
            {

                if (this._blnActive_Alerte_Erreur_Date_Debut is null)
                {
                    this._blnActive_Alerte_Erreur_Date_Debut = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Date_debut, true);
                }

                return (bool)this._blnActive_Alerte_Erreur_Date_Debut;
            }

            set
            {
                if (this._blnActive_Alerte_Erreur_Date_Debut is null || (bool)this._blnActive_Alerte_Erreur_Date_Debut != value)
                {
                    this._blnActive_Alerte_Erreur_Date_Debut = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Date_debut, this._blnActive_Alerte_Erreur_Date_Debut, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Erreur_Date_Fin, with the same pattern as the start-date error
        /// flag.
        /// </summary>
        public bool Active_Alerte_Erreur_Date_Fin
        {
            get
            {

                if (this._blnActive_Alerte_Erreur_Date_Fin is null)
                {
                    this._blnActive_Alerte_Erreur_Date_Fin = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Date_Fin, true);
                }

                return (bool)this._blnActive_Alerte_Erreur_Date_Fin;
            }

            set
            {

                if (this._blnActive_Alerte_Erreur_Date_Fin is null || (bool)this._blnActive_Alerte_Erreur_Date_Fin != value)
                {
                    this._blnActive_Alerte_Erreur_Date_Fin = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Date_Fin, this._blnActive_Alerte_Erreur_Date_Fin, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Erreur_Tache_Amont.
        /// </summary>
        public bool Active_Alerte_Erreur_Tache_Amont
        {
            get
            {

                if (this._blnActive_Alerte_Erreur_Tache_Amont is null)
                {
                    this._blnActive_Alerte_Erreur_Tache_Amont = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Tache_Amont, true);
                }

                return (bool)this._blnActive_Alerte_Erreur_Tache_Amont;
            }

            set
            {
                if (this._blnActive_Alerte_Erreur_Tache_Amont is null || (bool)this._blnActive_Alerte_Erreur_Tache_Amont != value)
                {
                    this._blnActive_Alerte_Erreur_Tache_Amont = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Tache_Amont, this._blnActive_Alerte_Erreur_Tache_Amont, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Erreur_Cycle.
        /// </summary>
        public bool Active_Alerte_Erreur_Cycle
        {
            get
            {

                if (this._blnActive_Alerte_Erreur_Cycle is null)
                {
                    this._blnActive_Alerte_Erreur_Cycle = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Cycle, true);
                }

                return (bool)this._blnActive_Alerte_Erreur_Cycle;
            }

            set
            {

                if (this._blnActive_Alerte_Erreur_Cycle is null || (bool)this._blnActive_Alerte_Erreur_Cycle != value)
                {
                    this._blnActive_Alerte_Erreur_Cycle = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Erreur_Cycle, this._blnActive_Alerte_Erreur_Cycle, true);
                }

            }
        }
        /// <summary>
        /// The property name ends in a lower-case tot, while the key member is
        /// Activer_Alerte_Notification_Trop_Tot.
        /// </summary>
        public bool Active_Alerte_Notification_Trop_tot
        {
            get
            {

                if (this._blnActive_Alerte_Notification_Trop_tot is null)
                {
                    this._blnActive_Alerte_Notification_Trop_tot = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Trop_Tot, true);
                }

                return (bool)this._blnActive_Alerte_Notification_Trop_tot;
            }

            set
            {

                if (this._blnActive_Alerte_Notification_Trop_tot is null || (bool)this._blnActive_Alerte_Notification_Trop_tot != value)
                {
                    this._blnActive_Alerte_Notification_Trop_tot = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Trop_Tot, this._blnActive_Alerte_Notification_Trop_tot, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Notification_Tache_Amont.
        /// </summary>
        public bool Active_Alerte_Notification_Tache_Amont
        {
            get
            {

                if (this._blnActive_Alerte_Notification_Tache_Amont is null)
                {
                    this._blnActive_Alerte_Notification_Tache_Amont = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Tache_Amont, true);
                }

                return (bool)this._blnActive_Alerte_Notification_Tache_Amont;
            }

            set
            {
                if (this._blnActive_Alerte_Notification_Tache_Amont is null || (bool)this._blnActive_Alerte_Notification_Tache_Amont != value)
                {
                    this._blnActive_Alerte_Notification_Tache_Amont = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Tache_Amont, this._blnActive_Alerte_Notification_Tache_Amont, true);
                }
            }
        }
        /// <summary>
        /// The property is spelled Verou, but it reads and writes the key
        /// Activer_Alerte_Notification_Verrou_Chevauchement.
        /// </summary>
        public bool Active_Alerte_Notification_Verou_Chevauchement
        {
            get
            {

                if (this._blnActive_Alerte_Notification_Verou_Chevauchement is null)
                {
                    this._blnActive_Alerte_Notification_Verou_Chevauchement = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Verrou_Chevauchement, true);
                }

                return (bool)this._blnActive_Alerte_Notification_Verou_Chevauchement;
            }

            set
            {

                if (this._blnActive_Alerte_Notification_Verou_Chevauchement is null || (bool)this._blnActive_Alerte_Notification_Verou_Chevauchement != value)
                {
                    this._blnActive_Alerte_Notification_Verou_Chevauchement = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Verrou_Chevauchement, this._blnActive_Alerte_Notification_Verou_Chevauchement, true);
                }
            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Notification_Verrou_Tache_Commencee.
        /// </summary>
        public bool Active_Alerte_Notification_Verrou_Tache_Commencee
        {
            get
            {

                if (this._blnActive_Alerte_Notification_Verrou_Tache_Commencee is null)
                {
                    this._blnActive_Alerte_Notification_Verrou_Tache_Commencee = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Verrou_Tache_Commencee, true);
                }

                return (bool)this._blnActive_Alerte_Notification_Verrou_Tache_Commencee;
            }

            set
            {

                if (this._blnActive_Alerte_Notification_Verrou_Tache_Commencee is null || (bool)this._blnActive_Alerte_Notification_Verrou_Tache_Commencee != value)
                {
                    this._blnActive_Alerte_Notification_Verrou_Tache_Commencee = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Verrou_Tache_Commencee, this._blnActive_Alerte_Notification_Verrou_Tache_Commencee, true);
                }

            }
        }
        /// <summary>
        /// Stored as Activer_Alerte_Notification_Tache_Deplanifiee.
        /// </summary>
        public bool Active_Alerte_Notification_Tache_Deplanifiee
        {
            get
            {

                if (this._blnActive_Alerte_Notification_Tache_Deplanifiee is null)
                {
                    this._blnActive_Alerte_Notification_Tache_Deplanifiee = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Tache_Deplanifiee, true);
                }

                return (bool)this._blnActive_Alerte_Notification_Tache_Deplanifiee;
            }

            set
            {

                if (this._blnActive_Alerte_Notification_Tache_Deplanifiee is null || (bool)this._blnActive_Alerte_Notification_Tache_Deplanifiee != value)
                {
                    this._blnActive_Alerte_Notification_Tache_Deplanifiee = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Activer_Alerte_Notification_Tache_Deplanifiee, this._blnActive_Alerte_Notification_Tache_Deplanifiee, true);
                }

            }
        }
        /// <summary>
        /// The colour is returned as the stored int, without turning it into a Color, unlike the
        /// shift colours above.
        /// </summary>
        public int Couleur_Alerte_Trop_Tard
        {
            get
            {

                if (this._intCouleur_Alerte_Trop_Tard is null)
                {
                    this._intCouleur_Alerte_Trop_Tard = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard, true);
                }

                return (int)this._intCouleur_Alerte_Trop_Tard;
            }

            set
            {

                if (this._intCouleur_Alerte_Trop_Tard is null || (int)this._intCouleur_Alerte_Trop_Tard != value)
                {
                    this._intCouleur_Alerte_Trop_Tard = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard, this._intCouleur_Alerte_Trop_Tard, true);
                }
            }
        }
        /// <summary>
        /// Integer colour under Couleur_Alerte_Risque_Trop_Tard, returned as the raw stored int.
        /// </summary>
        public int Couleur_Alerte_Risque_Trop_Tard
        {
            get
            {

                if (this._intCouleur_Alerte_Risque_Trop_Tard is null)
                {
                    this._intCouleur_Alerte_Risque_Trop_Tard = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard, true);
                }

                return (int)this._intCouleur_Alerte_Risque_Trop_Tard;
            }

            set
            {

                if (this._intCouleur_Alerte_Risque_Trop_Tard is null || (int)this._intCouleur_Alerte_Risque_Trop_Tard != value)
                {
                    this._intCouleur_Alerte_Risque_Trop_Tard = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard, this._intCouleur_Alerte_Risque_Trop_Tard, true);
                }
            }
        }
        /// <summary>
        /// Reads and writes the key Couleur_Erreur_Erreur, not a key named after the property.
        /// </summary>
        public int Couleur_Alerte_Erreurs
        {
            get
            {

                if (this._intCouleur_Alerte_Erreurs is null)
                {
                    this._intCouleur_Alerte_Erreurs = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Erreur, true);
                }

                return (int)this._intCouleur_Alerte_Erreurs;
            }

            set
            {

                if (this._intCouleur_Alerte_Erreurs is null || (int)this._intCouleur_Alerte_Erreurs != value)
                {
                    this._intCouleur_Alerte_Erreurs = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Erreur, this._intCouleur_Alerte_Erreurs, true);
                }
            }
        }
        /// <summary>
        /// Stored under Couleur_Alerte_Notification, with a singular key name and a plural property
        /// name.
        /// </summary>
        public int Couleur_Alerte_Notifications
        {
            get
            {

                if (this._intCouleur_Alerte_Notifications is null)
                {
                    this._intCouleur_Alerte_Notifications = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Notification, true);
                }

                return (int)this._intCouleur_Alerte_Notifications;
            }

            set
            {

                if (this._intCouleur_Alerte_Notifications is null || (int)this._intCouleur_Alerte_Notifications != value)
                {
                    this._intCouleur_Alerte_Notifications = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Notification, this._intCouleur_Alerte_Notifications, true);
                }
            }
        }
        /// <summary>
        /// Integer colour under Couleur_Alerte_Manuelle.
        /// </summary>
        public int Couleur_Alerte_Manuelle
        {
            get
            {

                if (this._intCouleur_Alerte_Manuelle is null)
                {
                    this._intCouleur_Alerte_Manuelle = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle, true);
                }

                return (int)this._intCouleur_Alerte_Manuelle;
            }

            set
            {

                if (this._intCouleur_Alerte_Manuelle is null || (int)this._intCouleur_Alerte_Manuelle != value)
                {
                    this._intCouleur_Alerte_Manuelle = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle, this._intCouleur_Alerte_Manuelle, true);
                }
            }
        }
        /// <summary>
        /// Loaded from Couleur_Alerte_Marqueur, but its setter only updates the cache. An assigned
        /// marker colour therefore lasts only for this instance and is not written to the dataset.
        /// </summary>
        public int Couleur_Alerte_Marqueurs
        {
            get
            {

                if (this._intCouleur_Alerte_Marqueur is null)
                {
                    this._intCouleur_Alerte_Marqueur = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Marqueur, true);
                }

                return (int)this._intCouleur_Alerte_Marqueur;
            }

            set
            {

                if (this._intCouleur_Alerte_Marqueur is null || (int)this._intCouleur_Alerte_Marqueur != value)
                {
                    this._intCouleur_Alerte_Marqueur = value;
                }
            }
        }
        /// <summary>
        /// Integer colour under Couleur_Alerte_Utilisateur, persisted on change like the other
        /// alert colours.
        /// </summary>
        public int Couleur_Alerte_Utilisateur
        {
            get
            {

                if (this._intCouleur_Alerte_Utilisateur is null)
                {
                    this._intCouleur_Alerte_Utilisateur = this.f_Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Utilisateur, true);
                }

                return (int)this._intCouleur_Alerte_Utilisateur;
            }

            set
            {

                if (this._intCouleur_Alerte_Utilisateur is null || (int)this._intCouleur_Alerte_Utilisateur != value)
                {
                    this._intCouleur_Alerte_Utilisateur = value;
                    this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Utilisateur, this._intCouleur_Alerte_Utilisateur, true);
                }
            }
        }

        /// <summary>
        /// Read through the planning's SysRegistre with the public wrapper. That is allowed because
        /// the key is an eCleSysRegistre_Taches member, and it requires _oPlanning to be set. The
        /// setter ignores its value, so the setting cannot be changed through this property.
        /// </summary>
        public int Methode_Saisie_Temps_Defaut
        {
            get
            {
                if (this._intMethode_Saisie_Temps is null)
                {
                    // Convert.ToInt32 turns a null result into 0 and a text such as "2" into 2.
                    // The cached result is therefore never null after the first read.
                    this._intMethode_Saisie_Temps = Convert.ToInt32(this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Methode_Saisie_Temps_Defaut));
                }

                return (int)this._intMethode_Saisie_Temps;
            }

            set
            {
            }
        }

        /// <summary>
        /// Public read with a text key. Text keys convert as strings, so the stored text comes back
        /// unchanged. A missing row yields an empty string, and a missing dataset yields null.
        /// </summary>
        public object Get_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, string p_Cle)
        {
            return this.f_Get_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle, false);
        }
        /// <summary>
        /// Enum-key read for callers outside the class. An eCleSysRegistre_Planification key throws
        /// here, so those values are reachable only through the typed properties.
        /// </summary>
        public object Get_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle)
        {
            return this.f_Get_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle, false);
        }
        /// <summary>
        /// Two-level form that reads from the Defaut sub-chapter of
        /// eSousChapitreSysRegistre_General. p_Chapitre must hold an eChapitreSysRegistre, or the
        /// unboxing cast throws InvalidCastException.
        /// </summary>
        public object Get_Valeur_Registre(Enum p_Chapitre, Enum p_Cle)
        {
            return this.f_Get_Valeur_Registre((eChapitreSysRegistre)p_Chapitre, eSousChapitreSysRegistre_General.Defaut, p_Cle, false);
        }

        /// <summary>
        /// Core read. It resolves the key text and target type, finds the row and converts VALEUR,
        /// falling back to defaults. With p_blnValeurParDefaut false, a missing or unparsable value
        /// comes back as null instead of a default.
        /// </summary>
        public object f_Get_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, object p_Cle, bool p_blnAppelInterne, bool p_blnValeurParDefaut = true)
        {
            // Vérification que le Sous-chapitre potentiellement confidentiel n'a as été appelé à l'extérieur.

            string w_strValeur = string.Empty;
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow;
            object w_Result = null;
            string w_strCle;
            TypeConverterAttribute w_Conv;
            TypeConverter w_oConvIn;

            // A text key converts as string. An enum key takes its text from
            // claEnumAcces.GetDescription and its target type from the ConverterTypeName of the
            // attribute returned by claEnumAcces.GetTypeConversion. That name is used as the type
            // to produce, not as a converter.
            if (p_Cle.GetType() == typeof(string))
            {
                w_strCle = p_Cle.ToString();
                w_Conv = new TypeConverterAttribute(typeof(string));
            }
            else if (p_Cle.GetType().BaseType == typeof(Enum))
            {
                w_strCle = (string)claEnumAcces.GetDescription((Enum)p_Cle);
                w_Conv = claEnumAcces.GetTypeConversion((Enum)p_Cle);
            }
            else
            {
                // Any other key type, such as an int, throws before the dataset is consulted.
                throw new Exception("Internal error : Get_Valeur_Registre : function call this parameter p_Cle with an unrecognized type");
            }


            // Planification keys are reserved for internal calls. The typed properties pass true
            // here, and the public wrappers pass false.
            if (!p_blnAppelInterne && p_Cle.GetType() == typeof(eCleSysRegistre_Planification))
            {
                throw new Exception("Internal error : Get_Valeur_Registre : External call of planification Key");
            }

            // Without a dataset the method returns null before any default is applied, even when
            // p_blnValeurParDefaut is true.
            if (this._dsSysRegistre is null)
            {
                return null;
            }

            // The lookup on the generated three-part key passes the chapter text, the key text and
            // the sub-chapter text, in that order.
            w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)p_Chapitre), w_strCle, claEnumAcces.GetDescription(p_SousChapitre));


            // A missing row leaves the text empty, which routes the read to the default below.
            if (w_SysRegistreRow is not null)
            {
                w_strValeur = w_SysRegistreRow.VALEUR;
            }

            try
            {
                // An empty ConverterTypeName skips conversion and defaults entirely, so the method
                // returns null.
                if (!string.IsNullOrEmpty(w_Conv.ConverterTypeName))
                {
                    if (!string.IsNullOrEmpty(w_strValeur))
                    {
                        // A bool[] value is a ';'-separated list. "true;false;;true;" splits into
                        // five parts, UBound gives 4, and ValeurParDefaut allocates 4 + 1 = 5
                        // slots. Blank parts stay false, giving true, false, false, true, false. A
                        // single "true" gives two slots, because ValeurParDefaut turns a length of
                        // 0 into 1.
                        if (Type.GetType(w_Conv.ConverterTypeName).Name == typeof(bool[]).Name)
                        {
                            var w_Values = w_strValeur.Split(';');
                            var w_Bools = (bool[])ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName), Information.UBound(w_Values));
                            for (int i = 0, loopTo = Information.UBound(w_Values); i <= loopTo; i++)
                            {
                                if (w_Values[i].Trim().Length > 0)
                                {
                                    // bool.Parse ignores case and surrounding white space, so the
                                    // "True" text written by f_Set_Valeur_Registre reads back. Any
                                    // other text throws and sends the whole read to the catch
                                    // below.
                                    w_Bools[i] = bool.Parse(w_Values[i]);
                                }
                            }

                            w_Result = w_Bools;
                        }
                        else
                        {
                            // Other types use the framework converter for the target type with the
                            // invariant culture. Decimals therefore need a '.' separator, and
                            // culture-formatted dates may fail and fall to the default.
                            w_oConvIn = TypeDescriptor.GetConverter(Type.GetType(w_Conv.ConverterTypeName));
                            if (w_oConvIn.CanConvertFrom(w_strValeur.GetType()))
                            {
                                w_Result = w_oConvIn.ConvertFromInvariantString(w_strValeur);
                            }
                            else
                            {
                                // A converter that cannot read strings leaves the result null,
                                // which then falls through to the default.
                                w_Result = null;
                            }
                        }
                    }

                    // The non-short-circuit & on two bools gives the same result as &&. The type
                    // default comes first. It is replaced by the enum member's declared default
                    // when claEnumAcces reports one; text keys never take a declared default.
                    if (w_Result is null & p_blnValeurParDefaut)
                    {
                        w_Result = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                        if (p_Cle.GetType() != typeof(string) && claEnumAcces.GetTypeValeurDefaut((Enum)p_Cle) is not null)
                        {
                            w_Result = claEnumAcces.GetTypeValeurDefaut((Enum)p_Cle).Value;
                        }
                    }
                }
            }
            catch
            {
                // Any failure during conversion yields the same defaults, or null when defaults
                // are off. The exception itself is discarded, so a corrupt value is
                // indistinguishable from a missing one.
                if (p_blnValeurParDefaut)
                {
                    w_Result = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                    if (p_Cle.GetType() != typeof(string) && claEnumAcces.GetTypeValeurDefaut((Enum)p_Cle) is not null)
                    {
                        w_Result = claEnumAcces.GetTypeValeurDefaut((Enum)p_Cle).Value;
                    }
                }
                else
                {
                    w_Result = null;
                }
            }

            return w_Result;
        }

        /// <summary>
        /// Enum-key read that reports through p_blnConvertOK whether the stored text was actually
        /// converted, and repairs values the invariant parse cannot read. It has no planification
        /// guard and no dataset null check, so the dataset must be attached before calling it.
        /// </summary>
        public object f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle, ref bool p_blnConvertOK, bool p_blnValeurParDefaut = true)
        {

            string w_StrValeur = string.Empty;
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow;
            TypeConverterAttribute w_Conv;
            TypeConverter w_oConvIn;
            object w_Result = null;

            // Reset up front, so every path that does not convert, including defaults and raw
            // text, reports false.
            p_blnConvertOK = false;

            w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription(p_Chapitre), claEnumAcces.GetDescription(p_Cle), claEnumAcces.GetDescription(p_SousChapitre));


            if (w_SysRegistreRow is not null)
            {
                w_StrValeur = w_SysRegistreRow.VALEUR;
            }

            w_Conv = claEnumAcces.GetTypeConversion(p_Cle);
            try
            {
                if (!string.IsNullOrEmpty(w_Conv.ConverterTypeName))
                {
                    w_oConvIn = TypeDescriptor.GetConverter(Type.GetType(w_Conv.ConverterTypeName));
                    if (!string.IsNullOrEmpty(w_StrValeur) || Type.GetType(w_Conv.ConverterTypeName).Equals(typeof(string)))
                    {
                        if (!string.IsNullOrEmpty(w_StrValeur))
                        {
                            // The converter is tried first, then the bool[] split, which is the
                            // reverse of f_Get_Valeur_Registre. The split is reached only when the
                            // converter cannot read strings.
                            if (w_oConvIn.CanConvertFrom(w_StrValeur.GetType()))
                            {
                                w_Result = w_oConvIn.ConvertFromInvariantString(w_StrValeur);
                                p_blnConvertOK = true;
                            }
                            else if (Type.GetType(w_Conv.ConverterTypeName).Name == typeof(bool[]).Name)
                            {
                                var w_Values = w_StrValeur.Split(';');
                                var w_Bools = (bool[])ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName), Information.UBound(w_Values));
                                for (int i = 0, loopTo = Information.UBound(w_Values); i <= loopTo; i++)
                                {
                                    if (w_Values[i].Trim().Length > 0)
                                    {
                                        w_Bools[i] = bool.Parse(w_Values[i]);
                                    }
                                }

                                p_blnConvertOK = true;
                                w_Result = w_Bools;
                            }
                            else
                            {
                                // Text that no converter can read is returned as is, with
                                // p_blnConvertOK left false so the caller can tell it from a
                                // converted value.
                                w_Result = w_StrValeur;
                            }
                        }
                        else if (p_blnValeurParDefaut)
                        {
                            w_Result = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                            if (claEnumAcces.GetTypeValeurDefaut(p_Cle) is not null)
                            {
                                w_Result = claEnumAcces.GetTypeValeurDefaut(p_Cle).Value;
                            }
                        }
                        else
                        {
                            w_Result = null;
                        }
                    }
                    else if (p_blnValeurParDefaut)
                    {
                        w_Result = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                        if (claEnumAcces.GetTypeValeurDefaut(p_Cle) is not null)
                        {
                            w_Result = claEnumAcces.GetTypeValeurDefaut(p_Cle).Value;
                        }
                    }
                    else
                    {
                        w_Result = null;
                    }

                }
            }
            catch
            {
                // When conversion throws and defaults are allowed, the value is re-read with the
                // current culture through f_Get_Valeur_Registre_Neutre. If that succeeds, it is
                // written back through f_Set_Valeur_Registre, so the row is re-serialized, with
                // dates through DateTimeToISO. p_blnConvertOK stays false for this call.
                if (p_blnValeurParDefaut)
                {
                    w_Result = this.f_Get_Valeur_Registre_Neutre(p_Chapitre, p_SousChapitre, p_Cle, true);
                    if (w_Result is not null)
                    {
                        this.f_Set_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle, w_Result, true);
                    }
                }
                else
                {
                    w_Result = null;
                }
            }

            return w_Result;
        }

        /// <summary>
        /// Same conversion steps as f_Get_Valeur_Registre_Sans_Date_ISO, but parsing with
        /// ConvertFromString, which follows the current culture instead of the invariant one. Any
        /// exception is swallowed and nothing is written back.
        /// </summary>
        private object f_Get_Valeur_Registre_Neutre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle, bool p_blnAppelInterne, bool p_blnValeurParDefaut = true)
        {

            string w_strValeur = string.Empty;
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow;
            TypeConverterAttribute w_Conv;
            TypeConverter w_oConvIn;
            object w_Result = null;

            // Vérification que le Sous-chapitre potentiellement confidentiel n'a as été appelé à l'extérieur.
            if (!p_blnAppelInterne && p_Cle.GetType() == typeof(eCleSysRegistre_Planification))
            {
                // Planification keys are refused unless p_blnAppelInterne is true; the only caller
                // shown passes true.
                throw new Exception("Internal error : You canno't use this function like that !!(Get_Valeur_Registre)");
            }

            w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription(p_Chapitre), claEnumAcces.GetDescription(p_Cle), claEnumAcces.GetDescription(p_SousChapitre));

            if (w_SysRegistreRow is not null)
            {
                w_strValeur = w_SysRegistreRow.VALEUR;
            }

            w_Conv = claEnumAcces.GetTypeConversion(p_Cle);
            try
            {
                if (!string.IsNullOrEmpty(w_Conv.ConverterTypeName))
                {
                    w_oConvIn = TypeDescriptor.GetConverter(Type.GetType(w_Conv.ConverterTypeName));
                    if (!string.IsNullOrEmpty(w_strValeur) || Type.GetType(w_Conv.ConverterTypeName).Equals(typeof(string)))
                    {
                        if (!string.IsNullOrEmpty(w_strValeur))
                        {
                            if (w_oConvIn.CanConvertFrom(w_strValeur.GetType()))
                            {
                                // Current-culture parse. This is the step that lets a value stored
                                // in the session's regional format be read when the invariant
                                // parse in the caller failed.
                                w_Result = w_oConvIn.ConvertFromString(w_strValeur);
                            }
                            else if (Type.GetType(w_Conv.ConverterTypeName).Name == typeof(bool[]).Name)
                            {
                                var w_Values = w_strValeur.Split(';');
                                var w_Bools = (bool[])ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName), Information.UBound(w_Values));
                                for (int i = 0, loopTo = Information.UBound(w_Values); i <= loopTo; i++)
                                {
                                    if (w_Values[i].Trim().Length > 0)
                                    {
                                        w_Bools[i] = bool.Parse(w_Values[i]);
                                    }
                                }

                                w_Result = w_Bools;
                            }
                            else
                            {
                                w_Result = w_strValeur;
                            }
                        }
                        else if (p_blnValeurParDefaut)
                        {
                            w_Result = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                            if (claEnumAcces.GetTypeValeurDefaut(p_Cle) is not null)
                            {
                                w_Result = claEnumAcces.GetTypeValeurDefaut(p_Cle).Value;
                            }
                        }
                        else
                        {
                            w_Result = null;
                        }
                    }
                    else if (p_blnValeurParDefaut)
                    {
                        w_Result = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                        if (claEnumAcces.GetTypeValeurDefaut(p_Cle) is not null)
                        {
                            w_Result = claEnumAcces.GetTypeValeurDefaut(p_Cle).Value;
                        }
                    }
                    else
                    {
                        w_Result = null;
                    }
                }
            }
            catch
            {
            }

            // Null whenever the try failed, because w_Result is assigned only after a successful
            // step.
            return w_Result;
        }

        /// <summary>
        /// Public write with a text key; the bool from f_Set_Valeur_Registre is returned boxed as
        /// object. Text keys target string, so a value of another type goes through the string
        /// converter before it is stored.
        /// </summary>
        public object Set_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, string p_Cle, object p_Valeur)
        {
            return this.f_Set_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle, p_Valeur, false);
        }
        /// <summary>
        /// Two-level write into the Defaut sub-chapter. p_Chapitre must hold an
        /// eChapitreSysRegistre, and planification keys throw.
        /// </summary>
        public bool Set_Valeur_Registre(Enum p_Chapitre, Enum p_Cle, object p_Valeur)
        {
            return this.f_Set_Valeur_Registre((eChapitreSysRegistre)p_Chapitre, eSousChapitreSysRegistre_General.Defaut, p_Cle, p_Valeur, false);
        }
        /// <summary>
        /// Text-key version of the two-level write, also into the Defaut sub-chapter.
        /// </summary>
        public bool Set_Valeur_Registre(Enum p_Chapitre, string p_Cle, object p_Valeur)
        {
            return this.f_Set_Valeur_Registre((eChapitreSysRegistre)p_Chapitre, eSousChapitreSysRegistre_General.Defaut, p_Cle, p_Valeur, false);
        }
        /// <summary>
        /// Enum-key write for outside callers. p_blnAppelInterne is false, so
        /// eCleSysRegistre_Planification keys throw.
        /// </summary>
        public bool Set_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle, object p_Valeur)
        {
            return this.f_Set_Valeur_Registre(p_Chapitre, p_SousChapitre, p_Cle, p_Valeur, false);
        }

        /// <summary>
        /// Persists the four cached date fields, which the date setters keep only in memory. A
        /// field still null makes the DateTime cast fail inside f_Set_Valeur_Registre, whose catch
        /// absorbs the error, so nothing from that field is stored. If its row did not exist yet,
        /// the row is still created with the type default text.
        /// </summary>
        public void EnregitreDatesOrdonnancement()
        {
            // Accés Protégé
            this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Aide_Planification, this._dteDebutAidePlanif, true);
            this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Aide_Planification, this._dteFinAidePlanif, true);

            // Accés Protégé
            this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Fin_Ordonnancement, this._dteFinOrdo, true);

            // Accés Protégé
            this.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Planification, eCleSysRegistre_Planification.Date_Debut_Ordonnancement, this._dteDebutOrdo, true);
        }

        /// <summary>
        /// Core write. It resolves the key like f_Get_Valeur_Registre, creates the row if needed,
        /// then stores the value as text when it differs from VALEUR. It returns true on every path
        /// that does not throw, including failed conversions and keys with no target type, so the
        /// result says nothing about success.
        /// </summary>
        public bool f_Set_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, object p_Cle, object p_Valeur, bool p_blnAppelInterne)
        {
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow;
            object w_ConvertValeur = null;
            string w_strCle;
            TypeConverterAttribute w_Conv;
            TypeConverter w_oConvIn;

            if (p_Cle.GetType() == typeof(string))
            {
                w_strCle = p_Cle.ToString();
                w_Conv = new TypeConverterAttribute(typeof(string));
            }
            else if (p_Cle.GetType().BaseType == typeof(Enum))
            {
                w_strCle = (string)claEnumAcces.GetDescription((Enum)p_Cle);
                w_Conv = claEnumAcces.GetTypeConversion((Enum)p_Cle);
            }
            else
            {
                throw new Exception("Internal error : Get_Valeur_Registre : function call this parameter p_Cle with an unrecognized type");
            }

            if (!p_blnAppelInterne && p_Cle.GetType() == typeof(eCleSysRegistre_Planification))
            {
                throw new Exception("Internal error : Set_Valeur_Registre : External call of planification Key");
            }

            // Keys without a target type are ignored: no row is created and true is returned. The
            // dataset is not null-checked, so a write before DataSet_Registre is set throws.
            if (!string.IsNullOrEmpty(w_Conv.ConverterTypeName))
            {
                w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)p_Chapitre), w_strCle, claEnumAcces.GetDescription(p_SousChapitre));


                if (w_SysRegistreRow is null)
                {
                    // A new row first gets a placeholder: the joined list for an array, otherwise
                    // the target type's default text such as "0", "False" or the current time. The
                    // try block below then overwrites it.
                    w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.NewSYS_REGISTRERow();
                    w_SysRegistreRow.CHAPITRE = claEnumAcces.GetDescription((Enum)p_Chapitre);
                    w_SysRegistreRow.SOUS_CHAPITRE = claEnumAcces.GetDescription(p_SousChapitre);
                    w_SysRegistreRow.CLE = w_strCle;
                    if (p_Valeur is Array)
                    {
                        string w_strBools = string.Empty;
                        // Each element is followed by ';', so {true, false} becomes "True;False;"
                        // with a trailing separator.
                        foreach (var w_Bool in (Array)p_Valeur)
                            w_strBools += w_Bool + ";";
                        w_SysRegistreRow.VALEUR = w_strBools;
                    }
                    else
                    {
                        w_SysRegistreRow.VALEUR = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName)).ToString();
                    }

                    this._dsSysRegistre.SYS_REGISTRE.Rows.Add(w_SysRegistreRow);
                }

                try
                {
                    if (p_Valeur is Array)
                    {
                        string w_strBools = string.Empty;
                        foreach (var w_Bool in (Array)p_Valeur)
                            w_strBools += w_Bool + ";";
                        // Assigned only on difference, so writing an unchanged list does not raise
                        // column-change events on the row.
                        if (w_SysRegistreRow.VALEUR != w_strBools)
                            w_SysRegistreRow.VALEUR = w_strBools;
                    }
                    else
                    {
                        // Dates are recognized by the target type's simple name and stored through
                        // DateTimeTools.DateTimeToISO. p_Valeur must be a boxed DateTime, or the
                        // cast throws.
                        if (Type.GetType(w_Conv.ConverterTypeName).Name == typeof(DateTime).Name)
                        {
                            try
                            {
                                if (w_SysRegistreRow.VALEUR != DateTimeTools.DateTimeToISO((DateTime)p_Valeur))
                                {
                                    w_SysRegistreRow.VALEUR = DateTimeTools.DateTimeToISO((DateTime)p_Valeur);
                                }
                            }
                            catch (Exception e)
                            {
                                // The wrapped exception is raised inside the outer try, whose
                                // empty catch absorbs it. A failed date write therefore leaves
                                // VALEUR as it was and still returns true.
                                throw new Exception(string.Format("Internal Error : Set_Valeur_Registre : error converting date {0} : {1}", p_Valeur.ToString(), e.Message));
                            }
                        }
                        else
                        {
                            // The converter is chosen from the runtime type of the target's
                            // default value. An enum target, whose default is the boxed int 0,
                            // uses the int converter; a string or unlisted target, whose default
                            // is "", uses the string converter.
                            w_ConvertValeur = ValeurParDefaut(Type.GetType(w_Conv.ConverterTypeName));
                            w_oConvIn = TypeDescriptor.GetConverter(w_ConvertValeur.GetType());
                            try
                            {
                                // A value of another type is first converted to the target type,
                                // as with TotalMinutes, a double, passed for an int setting. A
                                // value already of that type goes straight to its invariant text:
                                // true gives "True", and 1.5m gives "1.5".
                                if (p_Valeur.GetType() != w_ConvertValeur.GetType())
                                {
                                    w_ConvertValeur = w_oConvIn.ConvertTo(p_Valeur, w_ConvertValeur.GetType());
                                }
                                else
                                {
                                    w_ConvertValeur = w_oConvIn.ConvertToInvariantString(p_Valeur);
                                }

                                // The row is assigned only when the text actually changes, as in
                                // the other branches.
                                if (w_SysRegistreRow.VALEUR != w_ConvertValeur.ToString())
                                {
                                    w_SysRegistreRow.VALEUR = w_ConvertValeur.ToString();
                                }
                            }
                            catch
                            {
                                w_ConvertValeur = w_oConvIn.ConvertFromInvariantString(p_Valeur.ToString());
                            }
                        }
                    }
                }
                catch
                {
                }
            }

            return true;
        }

        /// <summary>
        /// Takes a text key only and has no planification guard. DataRow.Delete removes a row added
        /// since the last AcceptChanges outright and otherwise marks it Deleted; a missing row is
        /// ignored. No cache is cleared, so a property that already read this key keeps its value.
        /// </summary>
        public void Delete_Valeur_Registre(eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, string p_Cle)
        {

            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow;
            w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)p_Chapitre), p_Cle, claEnumAcces.GetDescription(p_SousChapitre));


            if (w_SysRegistreRow is not null)
                w_SysRegistreRow.Delete();
        }

        /// <summary>
        /// Stores a whole coefficient list as one text row under Configuration_Ordonnancement for
        /// search quality 1 to 5, creating the row when absent. Any other quality leaves the
        /// sub-chapter at 0 and uses that value's description. Both paths return true.
        /// </summary>
        public bool Set_Tous_Coefficient_Ordo_V3(int p_QualiteRecherche, COL_COEFF_ORDO_V3 p_Col)
        {

            COL_COEFF_ORDO_V3 w_Col = new COL_COEFF_ORDO_V3();
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow = null;
            eChapitreSysRegistre w_Chapitre;
            eSousChapitreSysRegistre_Ordonnancement w_SousChapitre = 0;

            // Each level maps to its own sub-chapter: quality 3 uses
            // Ordonnancement_V3_Niveau_Recherche_3.
            switch (p_QualiteRecherche)
            {
                case 1:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1;
                        break;
                    }

                case 2:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2;
                        break;
                    }

                case 3:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3;
                        break;
                    }

                case 4:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4;
                        break;
                    }

                case 5:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5;
                        break;
                    }
            }
            w_Chapitre = eChapitreSysRegistre.Configuration_Ordonnancement;


            w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)w_Chapitre), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


            if (w_SysRegistreRow is not null)
            {
                // The text from COL_COEFF_ORDO_V3.ToString replaces the stored list, and
                // Get_Tous_Coefficient_Ordo_V3 reads it back with FromString.
                w_SysRegistreRow.VALEUR = p_Col.ToString();
            }
            else
            {
                w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.NewSYS_REGISTRERow();
                w_SysRegistreRow.CHAPITRE = claEnumAcces.GetDescription((Enum)w_Chapitre);
                w_SysRegistreRow.SOUS_CHAPITRE = claEnumAcces.GetDescription((Enum)w_SousChapitre);
                w_SysRegistreRow.CLE = claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients);
                w_SysRegistreRow.VALEUR = p_Col.ToString();
                this._dsSysRegistre.SYS_REGISTRE.Rows.Add(w_SysRegistreRow);
                // A newly created row is added to the table here; the early return gives the same
                // result as the end of the method.
                return true;
            }

            return true;
        }

        /// <summary>
        /// Reads the list for quality 1 to 5. Any other quality, or a level never saved, finds no
        /// row and returns a freshly constructed collection.
        /// </summary>
        public COL_COEFF_ORDO_V3 Get_Tous_Coefficient_Ordo_V3(int p_QualiteRecherche)
        {

            COL_COEFF_ORDO_V3 w_Col = new COL_COEFF_ORDO_V3();
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow = null;
            // The initial sub-chapter is only a starting value. The lookup happens inside each
            // case, so the row stays null outside 1 to 5.
            eSousChapitreSysRegistre_Ordonnancement w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3;

            switch (p_QualiteRecherche)
            {
                case 1:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 2:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 3:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 4:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 5:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }
            }

            // FromString fills the collection from the stored text. Without a row the collection
            // is returned as constructed.
            if (w_SysRegistreRow is not null)
            {
                w_Col.FromString(w_SysRegistreRow.VALEUR);
            }

            return w_Col;
        }

        /// <summary>
        /// Replaces one coefficient of a level's list and rewrites the row. Here p_IdLigne is a
        /// zero-based index checked against Count, and true is returned whether or not anything
        /// changed.
        /// </summary>
        public bool Set_Coefficient_Ordo_V3(int p_QualiteRecherche, int p_IdLigne, COEFF_ORDO_V3 p_Coeff)
        {

            COL_COEFF_ORDO_V3 w_Col = new COL_COEFF_ORDO_V3();
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow = null;
            eSousChapitreSysRegistre_Ordonnancement w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3;

            switch (p_QualiteRecherche)
            {
                case 1:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1;

                        // This lookup passes the chapter and key as the texts of the integer
                        // literals 2 and 16, rather than the descriptions used by the other
                        // coefficient methods. It finds a row only when those texts match the
                        // stored CHAPITRE and CLE.
                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(Conversions.ToString(2), Conversions.ToString(16), claEnumAcces.GetDescription((Enum)w_SousChapitre));

                        break;
                    }

                case 2:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2;

                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(Conversions.ToString(2), Conversions.ToString(16), claEnumAcces.GetDescription((Enum)w_SousChapitre));

                        break;
                    }

                case 3:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3;

                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(Conversions.ToString(2), Conversions.ToString(16), claEnumAcces.GetDescription((Enum)w_SousChapitre));

                        break;
                    }

                case 4:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4;

                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(Conversions.ToString(2), Conversions.ToString(16), claEnumAcces.GetDescription((Enum)w_SousChapitre));

                        break;
                    }

                case 5:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5;

                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(Conversions.ToString(2), Conversions.ToString(16), claEnumAcces.GetDescription((Enum)w_SousChapitre));

                        break;
                    }
            }

            if (w_SysRegistreRow is not null)
            {
                w_Col.FromString(w_SysRegistreRow.VALEUR);
            }

            // Example: with 4 coefficients, p_IdLigne 3 replaces the last one and writes the list
            // back, while p_IdLigne 4 leaves everything unchanged.
            if (w_Col.Count > p_IdLigne)
            {
                w_Col[p_IdLigne] = p_Coeff;
                w_SysRegistreRow.VALEUR = w_Col.ToString();
            }

            return true;
        }

        /// <summary>
        /// Returns one coefficient of a level's list, counting p_IdLigne from 1.
        /// Set_Coefficient_Ordo_V3 instead treats the same argument as a zero-based index.
        /// </summary>
        public COEFF_ORDO_V3 Get_Coefficient_Ordo_V3(int p_QualiteRecherche, int p_IdLigne)
        {

            COL_COEFF_ORDO_V3 w_Col = new COL_COEFF_ORDO_V3();
            dsSysRegistre.SYS_REGISTRERow w_SysRegistreRow = null;
            eSousChapitreSysRegistre_Ordonnancement w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3;

            switch (p_QualiteRecherche)
            {
                case 1:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_1;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 2:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_2;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 3:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_3;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 4:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_4;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }

                case 5:
                    {
                        w_SousChapitre = eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_V3_Niveau_Recherche_5;


                        w_SysRegistreRow = this._dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription((Enum)eChapitreSysRegistre.Configuration_Ordonnancement), claEnumAcces.GetDescription((Enum)eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche.AG_Tableau_Coefficients), claEnumAcces.GetDescription((Enum)w_SousChapitre));


                        break;
                    }
            }

            if (w_SysRegistreRow is not null)
            {
                w_Col.FromString(w_SysRegistreRow.VALEUR);
            }

            // Example: with 4 stored coefficients, p_IdLigne 4 returns index 3, and 5 falls
            // through to a new COEFF_ORDO_V3.
            if (w_Col.Count >= p_IdLigne)
            {
                return (COEFF_ORDO_V3)w_Col[p_IdLigne - 1];
            }

            return new COEFF_ORDO_V3();
        }

        /// <summary>
        /// Default value for a target type, matched by simple type name. Enums get the boxed int 0,
        /// not a value of the enum type. bool[] gets p_Length + 1 slots; bool gets false; DateTime
        /// gets the current time; int, long, decimal and short get zero in their own types. Any
        /// other type, including string and double, falls through to an empty string.
        /// </summary>
        public static object ValeurParDefaut(Type w_type, int p_Length = 0)
        {

            // BaseType is read without a null check, so a type with no base type, such as an
            // interface, throws here.
            if (w_type.BaseType.Name == "Enum")
            {
                return 0;
            }
            else if (w_type.Name == typeof(bool[]).Name)
            {
                // A requested length of 0 is raised to 1 before adding 1, so the smallest array
                // has two slots.
                if (p_Length == 0)
                {
                    p_Length = 1;
                }

                return new bool[p_Length + 1];
            }
            else if (w_type.Name == typeof(bool).Name)
            {
                return false;
            }
            else if (w_type.Name == typeof(DateTime).Name)
            {
                // Because the date default is the current time, a missing date row reads as now. A
                // row created by f_Set_Valeur_Registre holds the current time as text until it is
                // overwritten.
                return DateTime.Now;
            }
            else if (w_type.Name == typeof(int).Name)
            {
                return 0;
            }
            else if (w_type.Name == typeof(long).Name)
            {
                return 0L;
            }
            else if (w_type.Name == typeof(decimal).Name)
            {
                return (decimal)0;
            }
            else if (w_type.Name == typeof(short).Name)
            {
                return (short)0;
            }

            // The empty string is also what string-typed keys fall back to when their row is
            // missing or empty.
            return string.Empty;
        }
    }
}
