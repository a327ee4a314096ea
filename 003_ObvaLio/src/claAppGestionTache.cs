/*
 * Holds the in-memory state of one planning task: a typed task row (Enregistrement, cast from the
 * base class's _rowDetail) plus helper objects for its activity, resource, resource group,
 * markers, needs, comments and process information. Most setters follow the same steps. They
 * compare the new value with the row, write it and set setModified. They then call the Calcul_*
 * recalculations in a fixed order and finish with f_Actualise_Affichage to refresh the display.
 * Some setters stop on a Yes/No message box before writing. Derived lists such as Gamme, GammeReel
 * and Alertes are built on first read and cached in fields. A long run of upper-case read-only
 * properties exposes the same values under column-style names.
 */
using System;
using System.Collections.Generic;
using CalreVo.Kernel;
using VSOrdo3;
using System.Windows.Forms;
using System.Data;
using CalreVo.Controls;
using System.Linq;
using ClosedXML.Excel;
using Ionic.Zlib;
using ObvaLio.AppLayer;
namespace ObvaLio
{
    /// <summary>
    /// Classe Métier de gestion de tache
    /// </summary>
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        #region Champs privés
        /// <summary>
        /// Activity manager built in the parameterised constructor and set read-only there;
        /// Code_Unite_Oeuvre reads it before the resource.
        /// </summary>
        private claAppGestionActivite _oclaGestionActivite;
        private claAppGestionRessource _oclaGestionRessource;
        private claAppGestionGroupeRessource _oclaGestionGroupeRessource;
        private claAppGestionTacheMarqueurCollection _oColGestionMarqueurs;
        /// <summary>
        /// Technical elements keyed by element number; get_Code_Element_Technique returns empty
        /// when a number has no entry or its element is not loaded.
        /// </summary>
        private SortedList<int, claAppGestionTacheElementTechnique> _oclaGestionElementTechnique;
        private List<claAppGestionLien> _otabLiensSortant;
        private List<claAppGestionLien> _otabLiensEntrant;
        private claAppGestionTacheBesoinsCollection _ocolGestionBesoins;
        /// <summary>
        /// Exposed as-is through Liste_Proprietees_Calcul, so callers can fill or read it directly.
        /// </summary>
        private Dictionary<string, List<int>> _lstProprietesCalcul;
        private claAppGestionActiviteRessource _oclaActiviteRessource;
        private List<int> _otabSuppVerrou;
        /// <summary>
        /// Only written by f_CalculMode, which the Mode getter calls on every read before returning
        /// this value.
        /// </summary>
        private short _shtMode;
        /// <summary>
        /// Set to -1 in the constructor and then overwritten by Calcul_Cadence_Prevue whenever
        /// Cadence_Prevue or ChangeQuantitePrevue runs.
        /// </summary>
        private decimal _intCadencePrevue;
        private decimal _intCadenceRealisee;
        private int _intTempsRestantEvaluer;
        private int _intTempsPassageActualise;
        private int _intDureeReglagePlanifie;
        /// <summary>
        /// Set to -1 in the constructor; Duree_Retard overwrites it on every read, so it never
        /// keeps a value between reads.
        /// </summary>
        private int _intDureeRetard;
        private bool? _blnOperationCompatible;
        private bool _blnActionEncours;
        private bool _blnEnregistrementEnCours;
        private DateTime? _dteDebutplusTotGamme;
        private DateTime? _dteDebutplusTotMarqueur;
        private DateTime? _dteDebutplusTotPredecesseurs;
        private DateTime? _dteDebutplusTotReelle;
        private DateTime? _dteFinPlusTardGamme;
        private DateTime? _dteFinPlusTardSucesseurs;
        private DateTime? _dteFinPlusTardReelle;
        /// <summary>
        /// Both saisie flags start false in the constructor and are read back through
        /// Date_Debut_Au_Plus_Tot_Saisie_Modifiee and Date_Fin_Au_Plus_Tard_Saisie_Modifiee.
        /// </summary>
        private bool setModifiedDateDebutPlusTotSaisie;
        private bool setModifiedDateFinPlusTardSaisie;
        private bool _blnDateContrainteModifiee;
        private bool _blnDureeModifiee;
        private dsTache1.TACHERow[] _Tab_Taches_Portee;
        private bool _blnGestionAutomatiqueIdentifiant;
        #endregion

        #region Constructeurs
        /// <summary>
        /// Parameterless constructor: none of the helper objects or collections are created, so
        /// members that use them need the other constructor.
        /// </summary>
        public claAppGestionTache()
            : base()
        {

        }
        /// <summary>
        /// Builds every helper object from the same bag and planning, so they all work against the
        /// same context as the task.
        /// </summary>
        public claAppGestionTache(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // The localised title is fetched only when the bag is not null; the lines after this
            // still pass p_oBag on to the helper constructors.
            if (_oBag != null)
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0391", "Contrôle de gestion des tâches");
            _oColGestionMarqueurs = new claAppGestionTacheMarqueurCollection(p_oBag, p_oPlanning, this);
            _oclaGestionActivite = new claAppGestionActivite(p_oBag, p_oPlanning);
            _oclaGestionRessource = new claAppGestionRessource(p_oBag, p_oPlanning);
            _oclaGestionGroupeRessource = new claAppGestionGroupeRessource(p_oBag, p_oPlanning);
            _oclaGestionElementTechnique = new SortedList<int, claAppGestionTacheElementTechnique>();
            // The activity, resource and group managers are marked read-only: the task uses them
            // for lookups only.
            _oclaGestionActivite.Lecture_Seule = true;
            _oclaGestionRessource.Lecture_Seule = true;
            _oclaGestionGroupeRessource.Lecture_Seule = true;
            _intCadencePrevue = -1;
            _blnActionEncours = false;
            _blnGestionAutomatiqueIdentifiant = true;
            _shtMode = 0;
            _intDureeRetard = -1;
            setModifiedDateFinPlusTardSaisie = false;
            setModifiedDateDebutPlusTotSaisie = false;
            _oRectrictions = new claAppRestrictionsAffichage();
            _oTacheMemos = new claAppGestionTacheCommentairesCollection(p_oBag, p_oPlanning);
            // The memo and process-information collections get a back-reference to this task
            // through TacheMaitre.
            _oTacheMemos.TacheMaitre = this;
            _otabSuppVerrou = new List<int>();
            _IdERP_Origine = string.Empty;
            _oTacheInformations = new claAppGestionTacheInformationProcessCollection(p_oBag, p_oPlanning);
            _oTacheInformations.TacheMaitre = this;
            _lstProprietesCalcul = new Dictionary<string, List<int>>();
            _oclaActiviteRessource = new claAppGestionActiviteRessource(_oBag, _oPlanning);
            _ocolGestionBesoins = new claAppGestionTacheBesoinsCollection(_oBag, _oPlanning, this);
            _blnDureeModifiee = false;
            // Field ids 32, 33, 35 and 36 go into the base class's excluded-field list, and id 0
            // goes into its key-field list.
            _lstIDChampsExclus.Add(32);
            _lstIDChampsExclus.Add(33);
            _lstIDChampsExclus.Add(35);
            _lstIDChampsExclus.Add(36);
            _lstIDChampsCles.Add(0);
            _lngIdGamme = 0;
            _lstBesoins = new List<claAppGestionTacheBesoins>();
        }
        #endregion

        #region Propriétés
        /// <summary>
        /// False when no row is attached or the attached row is marked deleted; otherwise returns
        /// the base class's loaded flag. Check this before using members that go through
        /// Enregistrement.
        /// </summary>
        public bool EstCharger
        {
            get
            {
                if (_rowDetail == null || _rowDetail.RowState == DataRowState.Deleted)
                    return false;
                return _blnCharger;
            }
        }

        /// <summary>
        /// Collection des besoins de la tache
        /// </summary>
        public claAppGestionTacheBesoinsCollection Besoins
        {
            get
            {
                return _ocolGestionBesoins;
            }
        }

        /// <summary>
        /// Identifiant de la gamme (Chargé à la volée) pour récupérer les feuilles de temps et qté des tâches suivante sur les tâches précédentes
        /// </summary>
        public long IDGamme
        {
            get
            {
                return _lngIdGamme;
            }
        }

        /// <summary>
        /// Minutes by which the task end passes the valid real latest-finish date, rounded, or 0
        /// when there is no such date or the end is not later. Example: latest finish 10:00 and end
        /// 11:30 give 90.
        /// </summary>
        public int Duree_Retard
        {
            get
            {
                if (isDateValide(Date_Fin_Au_Plus_Tard_Reelle) && Date_Fin_Au_Plus_Tard_Reelle < Date_Fin_Tache)
                {

                    _intDureeRetard = (Int32)System.Math.Round((Date_Fin_Tache.Subtract(Date_Fin_Au_Plus_Tard_Reelle)).TotalMinutes);
                    if (_intDureeRetard < 0)
                        _intDureeRetard = 0;
                }
                else
                    _intDureeRetard = 0;
                return _intDureeRetard;
            }
        }

        public long Identifiant_Tache_Precedente
        {
            get
            {
                return _idTachePrecedente;
            }
        }
        public long Identifiant_Tache_Suivante
        {
            get
            {
                return _idTacheSuivante;
            }
        }
        /// <summary>
        /// Built on first read by f_Recherche_Gamme and cached in _oListeGamme; later reads return
        /// the cached list.
        /// </summary>
        public List<sNoeud> Gamme
        {
            get
            {
                if (_oListeGamme == null)
                    f_Recherche_Gamme();
                return _oListeGamme;
            }
        }

        private ushort _shtChemin = 1;
        /// <summary>
        /// Built on first read by Recherche_Gamme_Reelle and cached in _oListeGammeReelle.
        /// </summary>
        public List<sNoeudReel> GammeReel
        {
            get
            {
                if (_oListeGammeReelle == null)
                    Recherche_Gamme_Reelle();
                return _oListeGammeReelle;
            }
        }

        private System.Collections.Generic.List<long> w_lstTacheAReprendre = new System.Collections.Generic.List<long>();

        public bool GestionAutomatiqueIndentifiant
        {
            get
            {
                return _blnGestionAutomatiqueIdentifiant;
            }
            set
            {
                _blnGestionAutomatiqueIdentifiant = value;
            }
        }
        /// <summary>
        /// Read from the marker collection's received-date check, not from the
        /// _blnDateContrainteModifiee field.
        /// </summary>
        public bool DateContrainteModifiee
        {
            get { return _oColGestionMarqueurs.Date_Reception_Prevu_Est_Modifiee(); }
        }
        public long Identifiant
        {
            get { return Enregistrement.ID_TACHE; }
        }
        /// <summary>
        /// A stored ERP id that trims to "0" is reported as an empty string; any other value is
        /// returned unchanged.
        /// </summary>
        public string Identifiant_ERP
        {
            get
            {
                if (Enregistrement.ID_TACHE_ERP.Trim() != "0")
                    return Enregistrement.ID_TACHE_ERP;
                return string.Empty;
            }
            set
            {
                // Null and empty are treated as equal here, so switching between them does not
                // mark the task modified.
                if ((Enregistrement.ID_TACHE_ERP ?? "") != (value ?? ""))
                {
                    Enregistrement.ID_TACHE_ERP = value;
                    setModified = true;
                }
            }
        }
        /// <summary>
        /// The setter stores at most 200 characters. Example: a 250-character label is stored as
        /// its first 200, yet it still counts as a change.
        /// </summary>
        public string Libelle
        {
            get { return Enregistrement.LIB_TACHE; }
            set
            {
                if (Enregistrement.LIB_TACHE != value)
                {
                    setModified = true;
                    if (value.Length > 200)
                        Enregistrement.LIB_TACHE = value.Substring(0, 200);
                    else
                        Enregistrement.LIB_TACHE = value;
                }
            }
        }
        /// <summary>
        /// Typed view of the base class's _rowDetail; every field property goes through this cast,
        /// so a row must be attached.
        /// </summary>
        public dsTache1.TACHERow Enregistrement
        {
            get
            {
                return (dsTache1.TACHERow)_rowDetail;
            }
        }
        public claAppGestionActivite Activite
        {
            get
            {
                return _oclaGestionActivite;
            }
        }
        public claAppGestionRessource Ressource
        {
            get
            {
                return _oclaGestionRessource;
            }
        }
        public claAppGestionGroupeRessource GroupeRessource
        {
            get
            {
                return _oclaGestionGroupeRessource;
            }
        }
        public claAppGestionTacheMarqueurCollection ColGestionMarqueurs
        {
            get
            {
                return _oColGestionMarqueurs;
            }
            set
            {
                _oColGestionMarqueurs = value;
            }
        }

        public bool Bloque_CalculAutomatique
        {
            get
            {
                return _blnBloqueCalculAutomatiques;
            }
            set
            {
                _blnBloqueCalculAutomatiques = value;
            }
        }
        public bool Lecture_Seule
        {
            get
            {
                return _blnLectureSeule;
            }
            set
            {

            }
        }
        /// <summary>
        /// Runs f_CalculMode on every read, so the mode always reflects the current row values;
        /// switch(Mode) in ChangeQuantitePrevue also recomputes it.
        /// </summary>
        public short Mode
        {
            get
            {
                f_CalculMode();
                return _shtMode;
            }
        }

        /// <summary>
        /// Setter order: confirm against the non-conforming quantity, store the value, update the
        /// started and finished flags, mark modified, recalculate, then refresh the display.
        /// </summary>
        public int Quantite_Realisee
        {
            get
            {
                return Enregistrement.QTE_REALISEE;
            }
            set
            {
                if (Enregistrement.QTE_REALISEE != value)
                {
                    // A value below the non-conforming quantity needs a Yes. On No, the display is
                    // refreshed to the old value and nothing is stored.
                    if (value < Quantite_Non_Conforme)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1219", "La quantité saisie est inférieure à la quantité non conforme%/Désirez-vous poursuivre?");
                        if (f_Message(MessageBoxButtons.YesNo, 0, MessageBoxDefaultButton.Button1, MessageBoxIcon.Question) == DialogResult.No)
                        {
                            f_Actualise_Affichage(eTypeActualisation.atQuantiteRealisee);
                            return;
                        }
                    }
                    Enregistrement.QTE_REALISEE = value;
                    if (Enregistrement.QTE_REALISEE > 0)
                        Commencer = true;
                    // Quantite_Conforme already sees the new value here. Example: planned 100,
                    // non-conforming 5, entered 105 gives conforming 100, so the task is marked
                    // finished when the ERP id has no '#' and the time-entry method is 0.
                    if (!Identifiant_ERP.Contains("#") && Quantite_Conforme >= Enregistrement.QTE_PREVUE && Methode_Saisie_Temps == 0)
                        Terminer = true;
                    setModified = true;
                    Calcul_Avancement_Quantite();
                    Calcul_Temps_Passage_Actualise(true);
                    // The adjustment time is recalculated only with time-entry method 3.
                    if (Methode_Saisie_Temps == 3)
                        Calcul_Temps_Reglage_Actualise(true);
                    f_Actualise_Affichage(eTypeActualisation.atQuantite);
                }
            }
        }
        public int Quantite_Prevue
        {
            get
            {
                return Enregistrement.QTE_PREVUE;
            }
            set
            {
                if (Enregistrement.QTE_PREVUE != value)
                {
                    // setModified is raised only when ChangeQuantitePrevue returns true. The
                    // display refresh below runs in both cases, because the row already holds the
                    // new quantity.
                    if (ChangeQuantitePrevue(value, false))
                        setModified = true;
                    f_Actualise_Affichage(eTypeActualisation.atQuantiteEtDurees);
                }
            }
        }
        /// <summary>
        /// Realised minus non-conforming, never negative. Example: 10 realised and 12
        /// non-conforming give 0.
        /// </summary>
        public int Quantite_Conforme
        {
            get
            {
                if (Enregistrement.QTE_REALISEE - Enregistrement.QTE_NON_CONFORME > 0)
                    return Enregistrement.QTE_REALISEE - Enregistrement.QTE_NON_CONFORME;
                return 0;
            }
        }
        public int Quantite_Non_Conforme
        {
            get
            {
                return Enregistrement.QTE_NON_CONFORME;
            }
            // No check against the realised quantity. A change recomputes quantity progress,
            // realised rate and updated passage time, in that order.
            set
            {
                if (Enregistrement.QTE_NON_CONFORME != value)
                {
                    Enregistrement.QTE_NON_CONFORME = value;
                    setModified = true;
                    Calcul_Avancement_Quantite();
                    Calcul_Cadence_Realisee();
                    Calcul_Temps_Passage_Actualise(true);
                    f_Actualise_Affichage(eTypeActualisation.atQuantiteEtDurees);
                }
            }
        }
        /// <summary>
        /// Change la quantité prévue et recalcule les durées selon le mode de la tâche
        /// </summary>
        public bool ChangeQuantitePrevue(int p_Quantite, bool p_blnConserver = false)
        {
            // Returns false only when an imposed passage duration is kept because p_blnConserver
            // is true; every other path returns true.
            bool l_blnRetour = true;
            bool l_blnRecalculer = true;
            int l_intDuree = 0;
            int l_intAncienneQuantite = Enregistrement.QTE_PREVUE;
            // The row takes the new quantity before the equality check, so the calculations below
            // read it. An unchanged quantity returns true at once.
            Enregistrement.QTE_PREVUE = p_Quantite;
            if (l_intAncienneQuantite == p_Quantite)
                return true;
            TimeSpan l_tsDuree;
            // Modes 1 and 3 never recalculate passage time. Modes 2 and 4 may keep an imposed
            // duration. Any other mode leaves l_blnRecalculer true, so it recalculates.
            switch (Mode)
            {
                case 1:
                    l_blnRecalculer = false;
                    break;
                case 2:
                    _intCadencePrevue = Calcul_Cadence_Prevue(false);
                    // Mode 2 with an imposed duration and a positive planned rate: without
                    // p_blnConserver, the computed duration is offered to the user. A No, or a
                    // computed duration of 0 or less, keeps the imposed one.
                    if (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE && _intCadencePrevue > 0)
                    {
                        if (!p_blnConserver)
                        {
                            l_intDuree = Calcul_Temps_Passage_Automatique();
                            l_tsDuree = TimeSpan.FromMinutes(l_intDuree);
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0392", "La durée de passage de la tâche est actuellement imposée.%/%/Voulez-vous utiliser la durée de passage calculée (%1) prenant en compte cette nouvelle quantité ?", DateTimeTools.TimeSpanToString(l_tsDuree));
                            if (l_intDuree > 0)
                            {
                                if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                                    l_blnRecalculer = false;
                            }
                            else
                                l_blnRecalculer = false;
                        }
                        else
                        {
                            l_blnRetour = false;
                            l_blnRecalculer = false;
                        }
                    }
                    else if (p_Quantite == 0)
                        l_blnRecalculer = true;
                    break;
                case 3:
                    l_blnRecalculer = false;
                    break;
                case 4:
                    _intCadencePrevue = Calcul_Cadence_Prevue(false);
                    // Mode 4 also needs the resource's automatic calculation. The question is
                    // asked even when the computed duration is 0.
                    if (Ressource.Calcul_Automatique && Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE && _intCadencePrevue > 0)
                    {
                        if (!p_blnConserver)
                        {
                            l_intDuree = Calcul_Temps_Passage_Automatique();
                            l_tsDuree = TimeSpan.FromMinutes(l_intDuree);
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0392", "La durée de passage de la tâche est actuellement imposée.%/%/Voulez-vous utiliser la durée de passage calculée (%1) prenant en compte cette nouvelle quantité ?", DateTimeTools.TimeSpanToString(l_tsDuree));
                            if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                                l_blnRecalculer = false;
                        }
                        else
                        {
                            l_blnRetour = false;
                            l_blnRecalculer = false;
                        }
                    }
                    break;
            }
            // Planned adjustment time and quantity progress are recomputed whatever the mode or
            // the user's answer.
            Calcul_Temps_Reglage_Prevu(false, -1, 0);
            Calcul_Avancement_Quantite();
            if (l_blnRecalculer)
            {
                // The imposed flag is cleared before the planned passage time is recomputed, and
                // only when recalculation was kept.
                Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = false;
                Calcul_Temps_Passage_Prevue(true, decimal.MinusOne);
            }
            // A planned quantity of 0 also forces the realised quantity to 0.
            if (Enregistrement.QTE_PREVUE == 0)
                Enregistrement.QTE_REALISEE = 0;
            return l_blnRetour;
        }
        public claBag Bag
        {
            get { return _oBag; }
        }
        public ClaAppPlanning Planning
        {
            get { return _oPlanning; }
        }
        public string SUP_COMM_UTILISATEUR_COURANT { get; set; }
        /// <summary>
        /// Recomputed by Calcul_Cadence_Prevue on every read and cached in _intCadencePrevue as a
        /// side effect.
        /// </summary>
        public decimal Cadence_Prevue
        {
            get
            {

                _intCadencePrevue = Calcul_Cadence_Prevue(false);
                return _intCadencePrevue;
            }
        }
        /// <summary>
        /// The decimal realised rate is cached in _intCadenceRealisee and returned rounded to an
        /// int.
        /// </summary>
        public int Cadence_Realisee
        {
            get
            {
                _intCadenceRealisee = (decimal)Calcul_Cadence_Realisee();
                return (int)System.Math.Round(_intCadenceRealisee);
            }
        }
        /// <summary>
        /// Quality level 0 to 4 from realised rate against planned rate. Planned is first divided
        /// by NB_UCAD_PAR_UOPE when that is not 0. Example: planned 100 and divisor 2 give 50, so
        /// the bands fall at 30, 40 and 60; a realised rate of 35 gives 2. A realised rate of 0
        /// always gives 0.
        /// </summary>
        public short Indicateur_Qualite_Cadence_Realisee
        {
            get
            {
                double dblCadenceRealisee = (double)this.Cadence_Realisee;
                double dblCadencePrevue = (double)this.Cadence_Prevue;
                short shtFlag = 0;

                if (this.NB_UCAD_PAR_UOPE != 0)
                    dblCadencePrevue = dblCadencePrevue / (double)this.NB_UCAD_PAR_UOPE;

                if (dblCadenceRealisee == 0)
                    shtFlag = 0;
                else if (dblCadenceRealisee < (dblCadencePrevue * POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS / 100))
                    shtFlag = 1;
                else if (dblCadenceRealisee < (dblCadencePrevue * POURCENTAGE_CADENCE_SEUIL_BON / 100))
                    shtFlag = 2;
                else if (dblCadenceRealisee < (dblCadencePrevue * POURCENTAGE_CADENCE_SEUIL_TRES_BON / 100))
                    shtFlag = 3;
                else
                    shtFlag = 4;

                return shtFlag;
            }


        }
        /// <summary>
        /// Realised over planned production rate, as a rounded percent. Example: 45 over 60 gives
        /// 75. A planned rate of 0 gives 0, and the catch turns any exception into 0.
        /// </summary>
        public int Pourcentage_Cadence_Prevu_UO_Produire
        {
            get
            {
                int intPourcentage = 0;
                if (Cadence_Prevue_UO_Produire != 0)
                {
                    try
                    {
                        intPourcentage = (int)System.Math.Round((double)Cadence_Realise_UO_Produire / (double)Cadence_Prevue_UO_Produire * 100);
                    }
                    catch
                    {
                    }
                }
                return intPourcentage;
            }
        }
        /// <summary>
        /// Same ratio built from Cadence_Realisee and Cadence_Prevue. Each read recomputes both
        /// rates, so Cadence_Prevue is calculated twice here.
        /// </summary>
        public int Pourcentage_Cadence_Prevue
        {
            get
            {
                int intPourcentage = 0;
                if (Cadence_Prevue != 0)
                {
                    try
                    {
                        intPourcentage = (int)System.Math.Round((decimal)Cadence_Realisee / Cadence_Prevue * 100);
                    }
                    catch
                    {
                    }
                }
                return intPourcentage;
            }
        }
        public string Code_Activite
        {
            get
            {
                return Enregistrement.COD_ACTIVITE;
            }
        }
        /// <summary>
        /// A loaded activity wins even when its unit code is blank; in that case the result is
        /// empty and the resource is not checked.
        /// </summary>
        public string Code_Unite_Oeuvre
        {
            get
            {
                if (_oclaGestionActivite.EstCharger)
                {
                    if (_oclaGestionActivite.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
                        return _oclaGestionActivite.Enregistrement.COD_UNITE_OEUVRE;
                    return string.Empty;
                }
                if (_oclaGestionRessource.EstCharger)
                {
                    if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
                        return _oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE;
                    return string.Empty;
                }
                return string.Empty;
            }
        }
        public string Code_Ressource
        {
            get
            {
                return Enregistrement.COD_RESSOURCE;
            }
        }
        public int Quantite_Operatoire_HG
        {
            get
            {
                return Enregistrement.SUP_Quantite_Operatoire_HG;
            }
        }
        public int Quantite_Operatoire_GVC
        {
            get
            {
                return Enregistrement.SUP_Quantite_Operatoire_GVC;
            }
        }
        public int Quantite_Produire_UO_Cadence
        {
            get
            {
                return Enregistrement.SUP_Quantite_Produire_UO_Cadence;
            }
        }

        /// <summary>
        /// Units per hour from planned quantity and a passage time in minutes, rounded up. Example:
        /// 100 units in 90 minutes gives 100 / 1.5 = 66.67, so 67. A duration of 0 gives 0 instead
        /// of dividing.
        /// </summary>
        public int Cadence_Prevue_UO_Produire
        {
            get
            {
                if (Duree_Passage_Prevue > 0)
                    return (int)System.Math.Round(System.Math.Ceiling((double)Quantite_Prevue / ((double)Duree_Passage_Prevue / 60)));
                else
                    return 0;
            }
        }
        /// <summary>
        /// Same calculation from conforming quantity and realised passage minutes.
        /// </summary>
        public int Cadence_Realise_UO_Produire
        {
            get
            {
                if (Duree_Passage_Realise > 0)
                    return (int)System.Math.Round(System.Math.Ceiling((double)Quantite_Conforme / ((double)Duree_Passage_Realise / 60)));
                else
                    return 0;
            }
        }
        public decimal Pourcentage_Gache_Variable
        {
            get
            {
                return Enregistrement.POURC_GACHE_VARIABLE;
            }
            set
            {
                if (Enregistrement.POURC_GACHE_VARIABLE != value)
                {
                    // Values below 0 or from 100 upward show a warning and return before the
                    // display refresh. Nothing is stored.
                    if (value < 0 || value >= 100)
                    {

                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1549", "La valeur saisie doit être comprise entre 0 et strictement inférieure à 100");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        return;
                    }
                    else
                    {
                        // Rounded up to one decimal, for example 12.34 becomes 12.4, before
                        // planned passage time is recomputed.
                        Enregistrement.POURC_GACHE_VARIABLE = System.Math.Ceiling(value * 10) / 10;
                        Calcul_Temps_Passage_Prevue(false, decimal.MinusOne);
                        setModified = true;
                    }
                }
                f_Actualise_Affichage(eTypeActualisation.atQuantite);
            }
        }
        public decimal Nombre_UO_Produire_UO_Operatoire
        {
            get
            {
                return Enregistrement.NB_UAPR_PAR_UOPE;
            }
            set
            {
                if (Enregistrement.NB_UAPR_PAR_UOPE != value)
                {
                    // Zero or negative values are ignored without a message. Accepted values are
                    // rounded up to three decimals, for example 1.2341 becomes 1.235.
                    if (value > 0)
                    {
                        Enregistrement.NB_UAPR_PAR_UOPE = System.Math.Ceiling(value * 1000) / 1000;
                        Calcul_Temps_Passage_Prevue(false, decimal.MinusOne);
                        setModified = true;
                    }
                }
                // The display is refreshed even when the value was unchanged or rejected.
                f_Actualise_Affichage(eTypeActualisation.atQuantite);
            }
        }
        public decimal Nombre_UO_Cadence_UO_Operatoire
        {
            get
            {
                return Enregistrement.NB_UCAD_PAR_UOPE;
            }
            set
            {
                if (Enregistrement.NB_UCAD_PAR_UOPE != value)
                {
                    if (value > 0)
                    {
                        // Same rule as NB_UAPR: positive only, rounded up to three decimals, then
                        // planned passage time is recomputed. Indicateur_Qualite_Cadence_Realisee
                        // divides by this value.
                        Enregistrement.NB_UCAD_PAR_UOPE = System.Math.Ceiling(value * 1000) / 1000;
                        Calcul_Temps_Passage_Prevue(false, decimal.MinusOne);
                        setModified = true;

                    }
                }
                f_Actualise_Affichage(eTypeActualisation.atQuantite);
            }
        }

        public Dictionary<string, List<int>> Liste_Proprietees_Calcul
        {
            get
            {
                return _lstProprietesCalcul;
            }
        }
        public claAppGestionTacheCommentairesCollection Commentaires
        {
            get
            {
                return _oTacheMemos;
            }
        }
        public claAppGestionTacheInformationProcessCollection InformationsProcess
        {
            get
            {
                return _oTacheInformations;
            }
        }
        public claAppGestionTacheMarqueurCollection Marqueurs
        {
            get
            {
                return _oColGestionMarqueurs;
            }
        }
        /// <summary>
        /// The cached alerts are rebuilt through the factory whenever none exist or they belong to
        /// another task id, so a change of row is picked up.
        /// </summary>
        public claAppGestionTacheAlertesCollection Alertes
        {
            get
            {
                if (_oTacheAlertes == null || _oTacheAlertes.Identifiant_Tache != this.Identifiant)
                {
                    _oTacheAlertes = null;
                    _oTacheAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, _oPlanning, (Int32)this.Identifiant);
                }
                return _oTacheAlertes;
            }
        }

        /// <summary>
        /// Indique si la date de fin au plus tard saisie a été modifiée
        /// </summary>
        public bool Date_Fin_Au_Plus_Tard_Saisie_Modifiee
        {
            get
            {
                return setModifiedDateFinPlusTardSaisie;
            }
        }
        /// <summary>
        /// Indique si la date de début au plus tôt saisie a été modifiée
        /// </summary>
        public bool Date_Debut_Au_Plus_Tot_Saisie_Modifiee
        {
            get
            {
                return setModifiedDateDebutPlusTotSaisie;
            }
        }

        #endregion
        #region Champs Info Bases

        /// <summary>
        /// Renvoi le Libellé de la tache
        /// </summary>
        public string LIB_TACHE
        {
            get
            {
                return Enregistrement.LIB_TACHE;
            }
        }
        /// <summary>
        /// Renvoi Drapeau de mise a zero de qté souhaitée
        /// </summary>
        public bool FLAG_TACHE_A_PLANIFIER
        {
            get
            {
                return Enregistrement.FLAG_TACHE_A_PLANIFIER;
            }
        }
        /// <summary>
        /// Renvoi Drapeau de la tache verrouillée
        /// </summary>
        public bool FLAG_TACHE_VERROUILLEE
        {
            get
            {
                return Verrouiller;
            }
        }
        /// <summary>
        /// Renvoi la valeur du degré d'avancement
        /// </summary>
        public short DEGRE_AVANCEMENT_TACHE
        {
            get
            {
                return Enregistrement.DEGRE_AVANCEMENT;
            }
        }
        /// <summary>
        /// Renvoi le libellé de l'état d'avancement
        /// </summary>
        public string LIB_AVANCEMENT_TACHE
        {
            get
            {
                return Libelle_Etat_Avancement();
            }
        }

        /// <summary>
        /// Renvoi l'identifiant  de la tache
        /// </summary>
        public long ID_TACHE
        {
            get
            {
                return Identifiant;
            }
        }
        /// <summary>
        /// Renvoi l'identifiant externe de la tache
        /// </summary>
        public string ID_TACHE_ERP
        {
            get
            {
                return Identifiant_ERP;

            }
        }

        /// <summary>
        /// Renvoi  l'indic si la tache à déjà été commencé via l'état avancement
        /// </summary>
        public bool FLAG_TACHE_COMMENCEE
        {
            get
            {
                return Commencer;
            }
        }
        /// <summary>
        /// Renvoi  l'indic si la tache est terminée via l'état avancement
        /// </summary>
        public bool FLAG_TACHE_TERMINEE
        {
            get
            {
                return Terminer;
            }
        }
        /// <summary>
        /// Renvoi le libellé d'alerte principale
        /// </summary>
        public string LIB_ALERTE_PRINCIPALE
        {
            get { return Libelle_Alerte_Tache; }
        }
        /// <summary>
        /// Renvoi le libellé de l'alerte utilisateur
        /// </summary>
        public string LIB_ALERTE_UTILISATEUR
        {
            get
            {
                return Libelle_Alerte_Utilisateur();

            }
        }
        /// <summary>
        /// Renvoi le libellé d'alerte principale
        /// </summary>
        public string LIB_ALERTE_TACHE
        {
            get { return LIB_ALERTE_PRINCIPALE; }
        }
        /// <summary>
        /// Renvoi le libellé de l'alerte marqueurs
        /// </summary>
        public string LIB_ALERTE_MARQUEURS
        {
            get
            {
                // SetAlerte_Marqueurs must run first so that Num_Alerte_Marqueur is current; 0
                // means no marker alert and gives an empty label.
                SetAlerte_Marqueurs();
                if (Num_Alerte_Marqueur != 0)
                    return GetLibAlerte_Marqueur(Num_Alerte_Marqueur);
                return string.Empty;
            }
        }
        /// <summary>
        /// Durée du retard de la tache en minutes
        /// </summary>
        public int DUREE_RETARD_TACHE
        {
            get
            {
                return Duree_Retard;
            }
        }
        /// <summary>
        /// Renvoi la quantité prévue de la tache
        /// </summary>
        public int QTE_PREVUE
        {
            get
            {
                return Quantite_Prevue;
            }
        }
        /// <summary>
        /// Renvoi Drapeau de mise a zero de temps passé
        /// </summary>
        public bool FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE
        {
            get
            {
                return Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
            }
        }
        /// <summary>
        /// Renvoi Drapeau de mise a zero de durée réglage prévue
        /// </summary>
        public bool FLAG_IMPOSE_DUREE_PASSAGE_PREVUE
        {
            get
            {
                return Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
            }
        }
        /// <summary>
        /// Durée Prévue
        /// </summary>
        public int DUREE_TACHE_PREVUE
        {
            get
            {
                return Duree_Total_Prevue;
            }
        }

        /// <summary>
        /// Renvoi le pourcentage de gâche variable
        /// </summary>
        public decimal POURC_GACHE_VARIABLE
        {
            get
            {
                return Enregistrement.POURC_GACHE_VARIABLE;
            }
        }
        /// <summary>
        /// Renvoi Qté Op / Gain Cour
        /// </summary>
        public int QTE_OPE_HG
        {
            get
            {
                return Quantite_Operatoire_HG;
            }
        }
        /// <summary>
        /// Renvoi la Qté Op / Gain Variable Cour
        /// </summary>
        public int QTE_OPE_GVC
        {
            get
            {
                return Quantite_Operatoire_GVC;
            }
        }
        /// <summary>
        /// Renvoi la Qté Produite UO / Cadence
        /// </summary>
        public int QTE_APR_UCAD
        {
            get
            {
                return Quantite_Produire_UO_Cadence;
            }
        }
        /// <summary>
        /// Renvoi Le nombre d'uo à produire par uo opératoire
        /// </summary>
        public decimal NB_UAPR_PAR_UOPE
        {
            get
            {
                return Nombre_UO_Produire_UO_Operatoire;
            }
        }
        /// <summary>
        /// Renvoi Le nombre d'uo à cadence par uo opératoire
        /// </summary>
        public decimal NB_UCAD_PAR_UOPE
        {
            get
            {
                return Nombre_UO_Cadence_UO_Operatoire;
            }
        }
        /// <summary>
        /// Renvoi La cadence prévue sans gâche variable
        /// </summary>
        public int CADENCE_PREVUE_UCAD
        {
            get
            {
                // The decimal planned rate rounded to the nearest integer.
                return (Int32)System.Math.Round(Cadence_Prevue);
            }
        }

        #endregion
        #region Champs Analyse en cours
        /// <summary>
        /// Renvoi la durée de réglagee réalisé de la tache
        /// </summary>
        public int DUREE_REGLAGE_REALISEE
        {
            get
            {
                return Duree_Reglage_Realise;
            }
        }
        /// <summary>
        /// Renvoi la durée de passage réalisé de la tache
        /// </summary>
        public int DUREE_TACHE_REALISEE
        {
            get
            {
                // Total realised time is adjustment plus passage, both read through their own
                // properties.
                return DUREE_REGLAGE_REALISEE + Duree_Passage_Realise;
            }
        }
        /// <summary>
        /// Renvoi la durée réalisée des arrêts
        /// </summary>
        public int DUREE_ARRETS_REALISEE
        {
            get
            {
                return Duree_Arrets_Realise;
            }
        }
        /// <summary>
        /// Renvoi la quantité réalisée
        /// </summary>
        public long QTE_REALISEE
        {
            get
            {
                return Quantite_Realisee;
            }
        }
        /// <summary>
        /// Degré d'avancement
        /// </summary>
        public short DEGRE_AVANCEMENT
        {
            get
            {
                return this.Etat_Avancement;
            }
        }
        /// <summary>
        /// TERMINATION RÉGLAGE RÉALISÉ
        /// </summary>
        public bool FLAG_REGLAGE_REALISE_TERMINE
        {
            get
            {
                return Enregistrement.FLAG_REGLAGE_REALISE_TERMINE;
            }
        }
        /// <summary>
        /// Renvoi la durée de passage réalisée de la tache
        /// </summary>
        public int DUREE_PASSAGE_REALISEE
        {
            get
            {
                return Enregistrement.DUREE_PASSAGE_REALISEE;
            }
        }

        /// <summary>
        /// Date Debut declarée pour la tache
        /// </summary>
        public DateTime DATE_DEBUT_TACHE_DECLAREE
        {
            get
            {
                // A null column in a typed row throws when read directly, so null dates are
                // returned as default(DateTime) instead.
                if (!Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
                    return this.Enregistrement.DATE_DEBUT_TACHE_DECLAREE;
                return default(DateTime);
            }
        }
        /// <summary>
        /// Date Fin declarée pour la tache
        /// </summary>
        public DateTime DATE_FIN_TACHE_DECLAREE
        {
            get
            {
                if (!Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
                    return this.Enregistrement.DATE_FIN_TACHE_DECLAREE;
                return default(DateTime);
            }
        }
        /// <summary>
        /// Date Debut initiale pour la tache
        /// </summary>
        public DateTime DATE_DEBUT_TACHE_INITIALE
        {
            get
            {
                if (!Enregistrement.IsDATE_DEBUT_TACHE_INITIALENull())
                    return this.Enregistrement.DATE_DEBUT_TACHE_INITIALE;
                return default(DateTime);
            }
        }
        /// <summary>
        /// Date Fin initiale pour la tache
        /// </summary>
        public DateTime DATE_FIN_TACHE_INITIALE
        {
            get
            {
                if (!Enregistrement.IsDATE_FIN_TACHE_INITIALENull())
                    return this.Enregistrement.DATE_FIN_TACHE_INITIALE;
                return default(DateTime);
            }
        }

        /// <summary>
        /// Qté non conforme = rebut 
        /// </summary>
        public int QTE_NON_CONFORME
        {
            get
            {
                return Quantite_Non_Conforme;
            }
        }
        /// <summary>
        /// Renvoi la durée réalisée des arrêts sur réglage en minutes
        /// </summary>
        public int DUREE_ARRETS_REGLAGE_REALISEE
        {
            get
            {
                return Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE;
            }
        }
        /// <summary>
        /// Renvoi la durée de réglage planifiée de la tâche
        /// </summary>
        public int DUREE_REGLAGE_PLANIFIEE
        {
            get
            {
                return Duree_Reglage_Planifie;
            }
        }
        /// <summary>
        /// Renvoi la durée de passage planifiée de la tâche
        /// </summary>
        public int DUREE_PASSAGE_PLANIFIEE
        {
            get
            {
                return Duree_Passage_Planifie;
            }
        }
        /// <summary>
        /// Renvoi la durée de passage estimée restante en minutes
        /// </summary>
        public int DUREE_PASSAGE_RESTANTE
        {
            get
            {
                // Remaining passage time, estimated with the method set in
                // Methode_Calcul_Duree_Restante.
                return Estime_Duree_Restante(Methode_Calcul_Duree_Restante);
            }
        }
        /// <summary>
        /// Renvoi la durée totale planifiée
        /// </summary>
        public int DUREE_TACHE_PLANIFIEE
        {
            get
            {
                return Duree_Total_Planifie;
            }
        }
        /// <summary>
        /// Date de début a percevoir pour le front (planifié par atelier, end user)
        /// </summary>
        public DateTime DATE_DEBUT_PLUS_TOT_REELLE
        {
            get
            {
                return Date_Debut_Plus_Tot;
            }
        }

        #endregion

        #region Champs sup

        /// <summary>
        /// Numéro de l'alerte d'incoherence
        /// </summary>
        public Int32 NUM_ALERTE_INCO
        {
            get
            {
                return Num_Alerte_Incoherence();
            }
        }
        /// <summary>
        /// Libellé de l'alerte de cycle
        /// </summary>
        public string LIB_ALERTE_CYCLE
        {
            get
            {
                return Libelle_Alerte_Cycle();
            }
        }
        /// <summary>
        /// Renvoi le libellé de l'incohérence 
        /// </summary>
        public string LIB_ALERTE_INCO
        {
            get
            {
                return Libelle_Alerte_Incoherence();
            }
        }


        #endregion

        #region Propriétés Référentiel ACTIVITE

        public string COD_ACTIVITE
        {
            get
            {
                return this.Code_Activite;
            }
        }
        public string LIB_ACTIVITE
        {
            get
            {
                return Libelle_Activite;
            }
        }

        #endregion

        #region Propriétés Référentiel RESSOURCE
        public string COD_RESSOURCE
        {
            get
            {
                return this.Ressource.Code_Ressource;
            }
        }
        public string LIB_RESSOURCE
        {
            get
            {
                return this.Ressource.Libelle;
            }
        }
        #endregion

        #region Propriétés Référentiel GROUPE RESSOURCE

        public string COD_SECTION
        {
            get
            {
                return this.GroupeRessource.Code_Groupe_Ressource;
            }
        }
        public string LIB_SECTION
        {
            get
            {
                return this.GroupeRessource.Libelle;
            }
        }
        #endregion

        #region Propriétés Référentiel TECHNIQUE

        /// <summary>
        /// Reads technical entity code number p_NumEntite straight from the row.
        /// </summary>
        public string get_Code_Entite(int p_NumEntite)
        {
            return Enregistrement.get_COD_ENTITE(p_NumEntite);
        }
        public void set_Code_Entite(int p_NumEntite, string value)
        {
            // Null and empty compare equal. The comparison uses the original case, so "abc"
            // against a stored "ABC" still calls ChangeEntite, with "ABC".
            if ((Enregistrement.get_COD_ENTITE(p_NumEntite) ?? "") != (value ?? ""))
                ChangeEntite(p_NumEntite, (value ?? "").ToUpper());
        }

        #endregion

        #region Registre Technique
        public string get_Code_Element_Technique(int p_NumElement)
        {
            if (_oclaGestionElementTechnique.ContainsKey(p_NumElement))
            {
                if (_oclaGestionElementTechnique[p_NumElement].EstCharger)
                {
                    return _oclaGestionElementTechnique[p_NumElement].Enregistrement.COD_ELEMENT_TECHNIQUE;
                }
                else
                    return string.Empty;
            }
            return string.Empty;
        }

        #endregion

        #region Champs temporaires pour la suppression de tâche
        bool _blnASupprimer = false;
        #endregion
        #region Temporaires pour calcul Estim incoherence
        long _idTachePrecedente = 0;
        long _idTacheSuivante = 0;
        List<sNoeud> _oListeGamme;
        List<sNoeud> _oListeGammeExclue;
        private claAppRestrictionsAffichage _oRectrictions;
        List<sNoeudReel> _oListeGammeReelle;
        int _intDuree_Pauses;
        int _intDuree_Inactivites;
        #endregion

        #region Temporaires pour mémo
        claAppGestionTacheCommentairesCollection _oTacheMemos;
        claAppGestionTacheInformationProcessCollection _oTacheInformations;
        claAppGestionTacheAlertesCollection _oTacheAlertes;
        string _IdERP_Origine;
        #endregion

        #region INFOS HISTO

        claAppHistorique _Histo;
        long _lngIdTachePrededenteCalcul;
        bool _blnBloqueCalculAutomatiques;
        long _lngIdGamme;
        System.Collections.Generic.List<claAppGestionTacheBesoins> _lstBesoins;

        System.Collections.Generic.List<System.Data.DataRow> _lstListeTacheModifiees;
        #endregion


        #region Constantes
        const short NBMAXPARAM = 10;
        /// <summary>
        /// Percent thresholds for the 1/2/3/4 bands of Indicateur_Qualite_Cadence_Realisee, applied
        /// to the planned rate after it is divided by NB_UCAD_PAR_UOPE.
        /// </summary>
        const int POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS = 60, POURCENTAGE_CADENCE_SEUIL_BON = 80, POURCENTAGE_CADENCE_SEUIL_TRES_BON = 120;
        bool w_blnCalculInitDtePlusTot = false;
        bool w_blnCalculInitDtePlusTart = false;
        private Dictionary<ushort, sNoeudReel> _lstChemin;

        bool _blnAlerteChange = false;
        #endregion

        #region Propriétés privées
        bool w_blnSuppressionEnCours = false;

        private bool disposedValue;

        private bool w_blnPropogerContrainteTotEnCours = false;
        private bool w_blnPropogerContrainteTardEnCours = false;
        private bool w_blnCalculencourtTP = false;
        private bool w_blnCalculencourtTS = false;
        #endregion


    }

}
