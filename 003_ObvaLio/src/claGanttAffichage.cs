/*
 * Wraps one display-mode row of a planning so that Gantt code can ask one object what to show:
 * which grouping and projection zones sort the rows, which resources or sections are visible,
 * whether a computed method feeds task colours or labels, and which date window (horizon) bounds
 * the tasks. The constructor resolves the row, classifies the resource restriction, builds both
 * zones and computes the horizon once, so later reads are cheap but do not follow later row edits.
 * A second class packs a parameter type, with its context, return type and function numbers, into
 * one integer and unpacks it again.
 */
using System;
using System.Data;
using System.Collections.Generic;

namespace ObvaLio
{

    /// <summary>
    /// Description résumée de cAffichage.
    /// </summary>
    public class claGanttAffichage
    {
        /// <summary>
        /// Planning that owns the datasets queried here; it also supplies the current date and the
        /// trace bag used by the horizon calculation.
        /// </summary>
        private AppLayer.ClaAppPlanning _oPlanning;

        /// <summary>
        /// Key built from the table name and the resolved row id, so it points to mode 1 when the
        /// requested id is missing.
        /// </summary>
        private String _Cle = "";
        private Int32 _Id_Mode_Affichage = 0;
        private dsModeAffichage.MODE_AFFICHAGERow _Row;
        private claZoneDonnee _ZoneGroupement;
        private claZoneDonnee _ZoneProjection;

        /// <summary>
        /// The start defaults to DateTime.MinValue and the end to DateTime.MaxValue, meaning no
        /// time filter on that side; the constructor overwrites both.
        /// </summary>
        private DateTime _DateDebutHorizon = DateTime.MinValue;
        private DateTime _DateFinHorizon = DateTime.MaxValue;
        /// <summary>
        /// 0 when the mode lists no resource rows, 1 when its first listed row is of type 1, 2
        /// otherwise; exposed as Type_Restriction.
        /// </summary>
        private Int32 _intModeRestriction = 0;

        /// <summary>
        /// Key-based entry: the number GetNumDonnee extracts from the key is handed to the id
        /// constructor, so every resolution rule of that constructor applies.
        /// </summary>
        public claGanttAffichage(AppLayer.ClaAppPlanning p_oPlanning, string p_Key) : this(p_oPlanning, claStrDonnee.GetNumDonnee(p_Key)) { }

        /// <summary>
        /// Order matters here: the row must be resolved before the restriction, the zones and the
        /// horizon are derived from it.
        /// </summary>
        public claGanttAffichage(AppLayer.ClaAppPlanning p_oPlanning, Int32 p_Id_Mode_affichage)
        {
            this._oPlanning = p_oPlanning;

            this._Row = this._oPlanning.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_Id_Mode_affichage);
            // An unknown id falls back to mode 1 and the requested id is dropped, so
            // Id_Mode_Affichage and Cle both report 1. If mode 1 is missing too, the next line
            // dereferences null and throws.
            if (this._Row == null)
            {
                this._Row = this._oPlanning.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1);
                this._Cle = claStrDonnee.BuildKey("MODE_AFFICHAGE", this._Row.ID_MODE_AFFICHAGE);
                this._Id_Mode_Affichage = 1;
            }
            else
            {
                this._Cle = claStrDonnee.BuildKey("MODE_AFFICHAGE", this._Row.ID_MODE_AFFICHAGE);
                this._Id_Mode_Affichage = p_Id_Mode_affichage;
            }

            // Takes every non-deleted resource row of the mode whatever its type, with no sort
            // order, and only the first row's type decides the restriction. Example: rows of types
            // 2 then 1 give restriction 2; a first row of type 0 also gives 2.
            var ressources = _oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.Select(
                _oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.ID_MODE_AFFICHAGEColumn.ColumnName +
                " = " +
                _Row.ID_MODE_AFFICHAGE.ToString(), "", DataViewRowState.CurrentRows) as dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[];
            if (ressources.Length == 0)
            {
                _intModeRestriction = 0;
            }
            else
            {
                if (ressources[0].TYPE_GROUPE_OU_RESSOURCE == 1)
                {
                    _intModeRestriction = 1;
                }
                else
                {
                    _intModeRestriction = 2;
                }
            }

            // Built from the *_TRI columns of the row, not from the ZONE_GROUPEMENT and
            // ZONE_PROJECTION columns that EstParSectionMachine reads.
            this._ZoneGroupement = new claZoneDonnee(this._Row.ZONE_GROUPEMENT_TRI);
            this._ZoneProjection = new claZoneDonnee(this._Row.ZONE_PROJECTION_TRI);

            // Computed once here; later changes to the row or to the planning's current date are
            // not reflected until a new instance is created.
            this.f_Calculer_Horizon();

        }

        ~claGanttAffichage()
        {
        }

        /// <summary>
        /// Only drops references; afterwards every member that reads the row or the planning
        /// dereferences null, so the instance must not be used again.
        /// </summary>
        public void Dispose()
        {
            this._oPlanning = null;
            this._Row = null;
            this._ZoneGroupement = null;
            this._ZoneProjection = null;
            return;
        }

        /// <summary>
        /// Read live from the row on each call, unlike the horizon and zones cached by the
        /// constructor.
        /// </summary>
        public Boolean Exclusion_Taches_A_Planifier
        {
            get
            {
                return this._Row.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER;
            }
        }

        /// <summary>
        /// Setting swaps only the row: key, id, zones, restriction and horizon keep the values
        /// computed from the previous row, while the flag properties read the new one.
        /// </summary>
        public dsModeAffichage.MODE_AFFICHAGERow Enregistrement
        {
            get { return this._Row; }
            set { this._Row = value; }
        }
        public String Cle { get { return this._Cle; } }
        public Int32 Id_Mode_Affichage { get { return this._Id_Mode_Affichage; } }
        public claZoneDonnee ZoneGroupement { get { return this._ZoneGroupement; } }
        public claZoneDonnee ZoneProjection { get { return this._ZoneProjection; } }

        public DateTime DateDebutHorizon { get { return this._DateDebutHorizon; } }
        public DateTime DateFinHorizon { get { return this._DateFinHorizon; } }
        public Int32 Type_Restriction { get { return this._intModeRestriction; } }
        public Boolean Colorisation_Liens { get { return this.Enregistrement.FLAG_ACTIVE_COLORATION_LIEN; } }
        public Int32 Ligne_Principale { get { return this.Enregistrement.NUM_LIGNE_PRINCIPALE; } }

        /// <summary>
        /// Compares the given data key with every key of the row's zone dictionary through
        /// CompareZoneAndStrKeys and stops at the first match; an empty dictionary gives false.
        /// </summary>
        public Boolean Existe_Donnee(String p_CleDonnee)
        {
            Dictionary<String, String> ZonesAffichage = (this._Row as dsModeAffichage.MODE_AFFICHAGERow).GetZones();
            Boolean res = false;

            foreach (String val in ZonesAffichage.Keys)
            {
                if (claZoneDonnee.CompareZoneAndStrKeys(val, p_CleDonnee))
                { res = true; break; }
            }
            return res;
        }

        /// <summary>
        /// An empty array means the mode does not restrict, so every resource is visible; otherwise
        /// a resource needs a non-deleted row that names it directly (type 2) or names its group
        /// (any other type). Example: rows [type 1 'S1'] and a resource whose COD_GROUPE_RESSOURCE
        /// is 'S1' give true.
        /// </summary>
        public Boolean EstRessourceVisible(string p_strCodeRessource, dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[] p_Ressources)
        {
            //v2020_1_1.8 Attention si la liste de section restera vide,
            //toutes sera affichées + Si l'afffichage contient des sections, seules les ressources appartenant aux sections sont affichés

            bool _visible = (p_Ressources.Length == 0);

            if (!_visible)
            {
                // Looked up once before the loop because group rows compare against the resource's
                // group code; a missing or deleted resource can still match through a type 2 row.
                dsRessource0.RESSOURCERow row = ObvaLio.claAppGestionRessource.getRecord(this._oPlanning, p_strCodeRessource);
                foreach (dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow V in p_Ressources)
                {
                    if (V.RowState != DataRowState.Deleted)
                    {
                        //task 3126 / check if code ressource correspond to the item in db we check if it's a ress, 
                        //if it is, visible is true else theres still a chance that is the section is good so we check that
                        if (V.TYPE_GROUPE_OU_RESSOURCE == 2)
                        {
                            // Null codes count as empty strings, so a null on both sides is a
                            // match.
                            if ((V.COD_GROUPE_OU_RESSOURCE ?? "") == (p_strCodeRessource ?? ""))
                            {
                                return true;
                            }
                        }
                        else
                        {
                            if (row != null && row.RowState != DataRowState.Deleted)
                            {
                                if ((V.COD_GROUPE_OU_RESSOURCE ?? "") == (row.COD_GROUPE_RESSOURCE ?? ""))
                                {
                                    return true;
                                }
                            }

                        }

                    }
                }
            }
            // Reached only when no row matched, and then _visible is false because the array was
            // not empty.
            return _visible;
        }

        /// <summary>
        /// Returns the mode's rows of any non-zero type, groups and resources alike, sorted by code
        /// with deleted rows left out. It filters on _Id_Mode_Affichage, which equals the row's id
        /// after the constructor's fallback.
        /// </summary>
        public dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[] GetRessourcesVisible()
        {
            //task 3126, on Type = 1 on recuperera les sections, les ressources on themes on seult type = 2
            dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[] l_rowMARs = this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.Select(
                this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.ID_MODE_AFFICHAGEColumn.ColumnName +
                " = " +
                this._Id_Mode_Affichage.ToString() +
                " AND " +
                this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.TYPE_GROUPE_OU_RESSOURCEColumn.ColumnName +
                " <> 0",
                this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.COD_GROUPE_OU_RESSOURCEColumn.ColumnName
                , DataViewRowState.CurrentRows) as dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[];

            return (l_rowMARs);
        }

        /// <summary>
        /// Same emptiness rule as EstRessourceVisible: no rows means every section shows. The row
        /// type is not checked, so a type 2 row whose code equals the section code also matches.
        /// </summary>
        public Boolean EstSectionVisible(string p_strCodeSection, dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[] p_sections)
        {
            //task 3126, meme remarque que ??EstRessourceVisible()??, bien que les section ne contiennent pas de TYPE
            //on check quand meme pour pas avoir de probleme quand la requete parcours l'ensemble des mode affichage ressource
            bool _visible = (p_sections.Length == 0);
            if (!_visible)
            {
                foreach (dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow V in p_sections)
                {
                    if (V.RowState != DataRowState.Deleted)
                    {
                        if ((V.COD_GROUPE_OU_RESSOURCE ?? "") == (p_strCodeSection ?? ""))
                        {
                            return true;
                        }
                    }
                }
            }
            return _visible;
        }

        /// <summary>
        /// Récupère les sections visible pour le mode d'affichage
        /// </summary>
        /// <returns></returns>
        public dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[] GetSectionsVisible()
        {
            //task 3126, On Type = 1 pour recuperer que les sections 
            dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[] l_rowMARs = this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.Select(
                this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.ID_MODE_AFFICHAGEColumn.ColumnName +
                " = " +
                this._Id_Mode_Affichage.ToString() +
                " AND " +
                this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.TYPE_GROUPE_OU_RESSOURCEColumn.ColumnName +
                " = 1",
                this._oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.COD_GROUPE_OU_RESSOURCEColumn.ColumnName
                , DataViewRowState.CurrentRows) as dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow[];

            // Holds this mode's type 1 rows only, sorted by code with deleted rows left out; an
            // empty array makes EstSectionVisible treat every section as visible.
            return (l_rowMARs);
        }

        /// <summary>
        /// Builds the zone key of the computed method, then looks for an exact string match in the
        /// task colour zone and in the colour zone of layers 1 to 5, returning true on the first
        /// hit.
        /// </summary>
        public Boolean UtiliseMethodeCalculCouleur(Int32 p_Id_Methode_Calcul)
        {
            string l_strKey = claZoneDonnee.BuildUniqueKey("", "METHODE_CALCUL", p_Id_Methode_Calcul, 0);

            if ((this._Row.ZONE_COULEUR_TACHE ?? "") == (l_strKey ?? ""))
                return true;

            for (Int32 i = 1; i <= 5; i++)
            {
                if ((this._Row.get_ZONE_COULEUR_LAYER(i) ?? "") == (l_strKey ?? ""))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Same key as UtiliseMethodeCalculCouleur, compared with the three label zones of each of
        /// the five layers, fifteen fields in all.
        /// </summary>
        public Boolean UtiliseMethodeCalculLibelle(Int32 p_Id_Methode_Calcul)
        {
            string l_strKey = claZoneDonnee.BuildUniqueKey("", "METHODE_CALCUL", p_Id_Methode_Calcul, 0);

            for (Int32 i = 1; i <= 5; i++)
            {
                if ((this._Row.get_ZONE_LAYER(i, 1) ?? "") == (l_strKey ?? ""))
                    return true;
                if ((this._Row.get_ZONE_LAYER(i, 2) ?? "") == (l_strKey ?? ""))
                    return true;
                if ((this._Row.get_ZONE_LAYER(i, 3) ?? "") == (l_strKey ?? ""))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// True only when the projection is exactly the resource code column and the grouping
        /// exactly the resource group column; any other pairing, or a null, gives false.
        /// </summary>
        public Boolean EstParSectionMachine()
        {
            if (this._Row.ZONE_PROJECTION == "COD_RESSOURCE" && this._Row.ZONE_GROUPEMENT == "COD_GROUPE_RESSOURCE")
                return true;

            return false;
        }

        /// <summary>
        /// Calcul des date d'horizon
        /// </summary>
        private void f_Calculer_Horizon()
        {
            // Each side is handled on its own: an inactive filter leaves it open, a stored date is
            // taken as is, otherwise the bound is counted from the planning's current date in
            // days, weeks (type 2) or months (type 3).
            if (claGlobalInfo.ModeTrace) { this._oPlanning.Bag.AjouterTrace(" Calculer Horizon Mode d'affichage ", 0); }

            if (this._Row.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT)
            {
                if (this._Row.IsDATE_FILTRE_TEMPOREL_AVANTNull())
                {
                    switch (this._Row.TYPE_PERIODE_AVANT)
                    {
                        // Semaine
                        case 2:
                            // Weeks: goes back N weeks, then to the Monday of that week. Example:
                            // N=1 on a Wednesday the 17th gives Wednesday the 10th, DayOfWeek 3,
                            // minus 2 days, Monday the 8th.
                            this._DateDebutHorizon = this._oPlanning.SysRegistre.GetDateNow().Date.AddDays(this._Row.NB_PERIODE_AVANT * -7);
                            // Retourne au lundi
                            if (this._DateDebutHorizon.DayOfWeek == DayOfWeek.Sunday)
                            {
                                // DayOfWeek counts Sunday as 0, so Sunday needs its own step back
                                // of six days to reach Monday.
                                this._DateDebutHorizon = this._DateDebutHorizon.AddDays(-6);
                            }
                            else
                            {
                                this._DateDebutHorizon = this._DateDebutHorizon.AddDays(((Int32)this._DateDebutHorizon.DayOfWeek - 1) * -1);
                            }
                            break;
                        // Mois
                        case 3:
                            // Months: goes back N months, then to the first day. Example: N=2 on
                            // day 20 of month 5 gives day 20 of month 3, then day 1 of month 3.
                            this._DateDebutHorizon = this._oPlanning.SysRegistre.GetDateNow().Date.AddMonths(this._Row.NB_PERIODE_AVANT * -1);
                            // Retourne le premier du mois
                            this._DateDebutHorizon = new DateTime(this._DateDebutHorizon.Year, this._DateDebutHorizon.Month, 1);
                            break;
                        default:
                            // Any other period type counts N days back with no alignment.
                            this._DateDebutHorizon = this._oPlanning.SysRegistre.GetDateNow().Date.AddDays(this._Row.NB_PERIODE_AVANT * -1);
                            break;
                    }
                }
                else
                {
                    // A stored date wins over the relative settings and keeps its own time of day.
                    this._DateDebutHorizon = this._Row.DATE_FILTRE_TEMPOREL_AVANT;
                }
            }
            else
            {
                if (claGlobalInfo.ModeTrace) { this._oPlanning.Bag.AjouterTrace(" Date.MinValue : " + DateTime.MinValue.ToString(), 0); }
                this._DateDebutHorizon = DateTime.MinValue;
            }

            if (this._Row.FLAG_ACTIVE_FILTRE_TEMPOREL_APRES)
            {
                if (this._Row.IsDATE_FILTRE_TEMPOREL_APRESNull())
                {
                    switch (this._Row.TYPE_PERIODE_APRES)
                    {
                        // Semaine
                        case 2:
                            // Weeks: goes forward N weeks, then to the Sunday closing that week.
                            // Example: N=1 on a Wednesday (3) lands on a Wednesday again, plus 7 -
                            // 3 = 4 days gives the Sunday.
                            this._DateFinHorizon = this._oPlanning.SysRegistre.GetDateNow().Date.AddDays(this._Row.NB_PERIODE_APRES * 7);
                            // Retourne au dimanche
                            if (this._DateFinHorizon.DayOfWeek != DayOfWeek.Sunday)
                            {
                                this._DateFinHorizon = this._DateFinHorizon.AddDays(7 - (Int32)this._DateFinHorizon.DayOfWeek);
                            }
                            break;
                        // Mois
                        case 3:
                            // Months: adds N+1 months, takes the first of that month and steps
                            // back a day, giving the last day of the month N months ahead.
                            // Example: N=0 on day 15 of month 3 gives day 15 of month 4, then day
                            // 1 of month 4, then the last day of month 3.
                            this._DateFinHorizon = this._oPlanning.SysRegistre.GetDateNow().Date.AddMonths(this._Row.NB_PERIODE_APRES + 1);
                            // Retourne le premier du mois
                            this._DateFinHorizon = new DateTime(this._DateFinHorizon.Year, this._DateFinHorizon.Month, 1).AddDays(-1);
                            break;
                        default:
                            // Any other period type counts N days forward.
                            this._DateFinHorizon = this._oPlanning.SysRegistre.GetDateNow().Date.AddDays(this._Row.NB_PERIODE_APRES);
                            break;
                    }
                    // Only relative end dates are pushed to 23:59 of their last day so that the
                    // whole day is included; stored and open ends are left untouched.
                    this._DateFinHorizon = this._DateFinHorizon.AddHours(23);
                    this._DateFinHorizon = this._DateFinHorizon.AddMinutes(59);
                }
                else
                {
                    // A stored end date is used as is, without the 23:59 extension.
                    this._DateFinHorizon = this._Row.DATE_FILTRE_TEMPOREL_APRES;
                }
            }
            else
            {
                if (claGlobalInfo.ModeTrace) { this._oPlanning.Bag.AjouterTrace(" Date.MaxValue : " + DateTime.MaxValue.ToString(), 0); }
                this._DateFinHorizon = DateTime.MaxValue;
            }

            if (claGlobalInfo.ModeTrace)
            {
                this._oPlanning.Bag.AjouterTrace(" Date de début d'horizon : " + this._DateDebutHorizon.ToString(), 0);
                this._oPlanning.Bag.AjouterTrace(" Date de fin d'horizon : " + this._DateFinHorizon.ToString(), 0);
            }

            // Both bounds, the open MinValue and MaxValue ones included, go through
            // HeureEte_ValideDate after the raw values are traced, so trace mode shows each value
            // before and after.
            this._DateDebutHorizon = AppLayer.claAppChronoDP.HeureEte_ValideDate(this._DateDebutHorizon);
            this._DateFinHorizon = AppLayer.claAppChronoDP.HeureEte_ValideDate(this._DateFinHorizon);

            if (claGlobalInfo.ModeTrace)
            {
                this._oPlanning.Bag.AjouterTrace(" Date de début d'horizon validée : " + this._DateDebutHorizon.ToString(), 0);
                this._oPlanning.Bag.AjouterTrace(" Date de fin d'horizon validée : " + this._DateFinHorizon.ToString(), 0);
            }
        }
    }


    /// <summary>
    /// Gère les infos d'un paramètre passé par UDT dans le script DirectScript
    /// </summary>
    public class claTypeParamComplexe : IComparable
    {
        /// <summary>
        /// Packed integer; Decode splits it into the fields below and Encode rebuilds it from them.
        /// </summary>
        private Int64 _lngTypeParam;
        private eNumTypeZone _TypeZone;
        /// <summary>
        /// -1 until a reference number is decoded or set.
        /// </summary>
        private int _intNumDonneeRef;
        private ObvaLio.AppLayer.eContexteExecution _eContexteFunction;
        private int _intTypeRetour;
        private int _intNumFonctionCoul;
        private int _intNumFonction;

        // 1e+10
        private const Int64 CONST_TYPE_FORMULE = 10000000000L;
        // 1e+09
        private const int CONST_TYPE_CONTEXTE = 1000000000;
        // 1e+07
        private const int CONST_TYPE_FONCTION = 10000000;
        // 1e+06
        private const int CONST_TYPE_RETOUR = 1000000;
        /// <summary>
        /// Weight of the colour-function digits: the three lowest decimal digits hold the function
        /// number, the digits from 1000 up to below CONST_TYPE_RETOUR hold the colour-function
        /// number.
        /// </summary>
        private const int CONST_DECALAGE_FONCTION_SEC = 1000;

        // Return type numbers of a computed zone (NumTypeRetour), as NumTypeRetourVersDPTypeCode
        // reads them; 7 (Decimal2) is shown with 2 decimals.
        public const int TYPERETOUR_TEXTE = 1;
        public const int TYPERETOUR_DATEHEURE = 2;
        public const int TYPERETOUR_BOOLEEN = 3;
        public const int TYPERETOUR_ENTIER = 4;
        public const int TYPERETOUR_CHIFFRE = 5;
        public const int TYPERETOUR_DATE = 6;
        public const int TYPERETOUR_DUREE = 7;

        /// <summary>
        /// Starts as plain text with TypeParam 0 and no reference number; context, return type and
        /// function numbers stay 0 until decoded or set.
        /// </summary>
        public claTypeParamComplexe()
        {
            this._lngTypeParam = 0;
            this._TypeZone = eNumTypeZone.Texte;
            this._intNumDonneeRef = -1;
        }


        public claTypeParamComplexe(eNumTypeZone p_TypeParam)
            : this()
        {
            // If decoding the enum value throws, the instance falls back to TypeParam 0 instead of
            // failing.
            try
            {
                this.f_Initialiser_TypeParam((int)p_TypeParam);
            }
            catch
            {
                this.f_Initialiser_TypeParam(0);
            }
        }

        public claTypeParamComplexe(String p_TypeParam)
            : this()
        {
            Int64 lngTypeParam = 0;

            // Text that is not a whole Int64 gives TypeParam 0, decoded as the bare zone type 0.
            if (Int64.TryParse(p_TypeParam, out lngTypeParam) == false)
            {
                this.f_Initialiser_TypeParam(0);
                return;
            }
            this.f_Initialiser_TypeParam(lngTypeParam);
        }

        public claTypeParamComplexe(Int64 p_TypeParam)
            : this()
        {
            this.f_Initialiser_TypeParam(p_TypeParam);
        }

        /// <summary>
        /// Writes the reference number and the matching packed value 100 + number directly, without
        /// Decode; the other fields keep their values. Example: 7 gives TypeParam 107.
        /// </summary>
        public void NewDonneRef(Int32 p_NumDonneeRef)
        {
            this._TypeZone = eNumTypeZone.Donnees_Reference;
            this._intNumDonneeRef = p_NumDonneeRef;
            this._lngTypeParam = 100 + _intNumDonneeRef;
        }


        /// <summary>
        /// Stores the raw value first so TypeParam returns what was given, then decodes it through
        /// the enum cast that Decode takes.
        /// </summary>
        private void f_Initialiser_TypeParam(Int64 p_TypeParam)
        {
            this._lngTypeParam = p_TypeParam;
            this.Decode((eNumTypeZone)(this._lngTypeParam));
        }

        public Int64 TypeParam
        {
            get { return this._lngTypeParam; }
            // Setting re-decodes, but Decode assigns only the fields of its own branch; the rest
            // keep earlier values unless Clear is called.
            set { this.f_Initialiser_TypeParam(value); }
        }
        /// <summary>
        /// Setting this does not change TypeParam; Encode gives the packed value that matches the
        /// fields.
        /// </summary>
        public eNumTypeZone TypeZone
        {
            get { return this._TypeZone; }
            set { this._TypeZone = value; }
        }
        public Int32 NumDonneeRef
        {
            get { return this._intNumDonneeRef; }
            set { this._intNumDonneeRef = value; }
        }
        public Int32 NumFonction
        {
            get { return this._intNumFonction; }
            set { this._intNumFonction = value; }
        }

        public Int32 NumFonctionCoul
        {
            get { return this._intNumFonctionCoul; }
            set { this._intNumFonctionCoul = value; }
        }

        public Int32 NumTypeRetour
        {
            get { return this._intTypeRetour; }
            set { this._intTypeRetour = value; }
        }

        public ObvaLio.AppLayer.eContexteExecution Contexte
        {
            get { return this._eContexteFunction; }
            set { this._eContexteFunction = value; }
        }

        /// <summary>
        /// Resets the decoded fields but not TypeParam or NumDonneeRef; the return type becomes the
        /// integer value of DPTypeCode.String.
        /// </summary>
        public void Clear()
        {
            this._TypeZone = eNumTypeZone.Texte;
            this._eContexteFunction = AppLayer.eContexteExecution.Tache;
            this._intNumFonctionCoul = 0;
            this._intNumFonction = 0;
            this._intTypeRetour = (Int32)AppLayer.DPTypeCode.String;
        }

        /// <summary>
        /// Décode un type
        /// </summary>
        /// <param name="p_Type"></param>
        public void Decode(eNumTypeZone p_Type)
        {
            // Ranges are tried from the largest down: above 1e9 a full function descriptor, above
            // 10000 a zone type with a colour function, above 100 a reference number, else a bare
            // zone type.
            if ((Int32)p_Type > 1000000000)
            {
                // The leading digit picks the type: 1 is Lancement_Application, anything else
                // Donnee_Programmable. Example: 1007075008 / 1e9 = 1.007..., which rounds to 1.
                int l_Type = (int)Math.Round((Int32)p_Type / 1e+09);
                if (l_Type == 1)
                {
                    this._TypeZone = eNumTypeZone.Lancement_Application;
                }
                else
                {
                    this._TypeZone = eNumTypeZone.Donnee_Programmable;
                }

                Int64 intHex = (Int32)p_Type;
                // Each step takes the quotient by one weight, then subtracts it. Example
                // 1007075008: remainder 7075008, context 0, return type 7, remainder 75008, colour
                // function 75, function 8.
                intHex = intHex - (CONST_TYPE_CONTEXTE * l_Type);

                this._eContexteFunction = (AppLayer.eContexteExecution)(intHex / CONST_TYPE_FONCTION);
                intHex = intHex - ((Int32)this._eContexteFunction * (Int64)CONST_TYPE_FONCTION);

                this._intTypeRetour = (int)(intHex / CONST_TYPE_RETOUR);
                intHex = intHex - (this._intTypeRetour * CONST_TYPE_RETOUR);

                this._intNumFonctionCoul = (Int32)(intHex / CONST_DECALAGE_FONCTION_SEC);
                intHex = intHex - (this._intNumFonctionCoul * CONST_DECALAGE_FONCTION_SEC);

                this._intNumFonction = (Int32)intHex;
            }
            else if ((Int32)p_Type > 10000)
            {
                // Example 40005: 4.0005 rounds to 4, the remainder 5 is the colour function, and
                // the stored type becomes 4 - 1 = 3, undoing the +1 added by Encode.
                this._TypeZone = (eNumTypeZone)Math.Round((Int32)p_Type / 10000.0);
                p_Type = (eNumTypeZone)((Int32)(p_Type) - (10000 * (Int32)this._TypeZone));
                this._TypeZone = (eNumTypeZone)((Int32)(this._TypeZone) - 1);
                this._intNumFonctionCoul = (Int32)p_Type;
            }
            else if ((Int32)p_Type > 100)
            {
                // Example: 105 gives reference number 5.
                this._TypeZone = eNumTypeZone.Donnees_Reference;
                this._intNumDonneeRef = (Int32)p_Type - 100;
            }
            else
            {
                this._TypeZone = p_Type;
                // A return type already set, by an earlier decode or the setter, is kept; only 0
                // is replaced, with 4 for the two function types and 1 (text) for the rest.
                if (this._intTypeRetour == 0) //si pas de type connu
                {
                    switch (this._TypeZone)
                    {
                        case eNumTypeZone.Lancement_Application:
                        case eNumTypeZone.Donnee_Programmable:
                            this._intTypeRetour = 4;
                            break;
                        case eNumTypeZone.Donnees_Reference:
                            this._intTypeRetour = 1; //type texte
                            break;
                        default:
                            this._intTypeRetour = 1; //type texte
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Encode un type à partir des infos complémentaires
        /// </summary>
        /// <returns></returns>
        public eNumTypeZone Encode()
        {
            // Inverse of Decode: each field is multiplied by its weight and summed. Example:
            // Lancement_Application, context 0, return type 7, colour function 75, function 8
            // gives 1007075008.
            Int32 intHex = 0;
            switch (this._TypeZone)
            {
                case eNumTypeZone.Lancement_Application:    //doit être 1000000000 --> 1007075008
                    intHex = CONST_TYPE_CONTEXTE + ((Int32)this._eContexteFunction * CONST_TYPE_FONCTION) + (this._intTypeRetour * CONST_TYPE_RETOUR) + (this._intNumFonctionCoul * CONST_DECALAGE_FONCTION_SEC) + this._intNumFonction;
                    break;
                case eNumTypeZone.Donnee_Programmable:
                    intHex = (2 * CONST_TYPE_CONTEXTE) + ((Int32)this._eContexteFunction * CONST_TYPE_FONCTION) + (this._intTypeRetour * CONST_TYPE_RETOUR) + (this._intNumFonctionCoul * CONST_DECALAGE_FONCTION_SEC) + this._intNumFonction;
                    break;
                case eNumTypeZone.Donnees_Reference:
                    intHex = 100 + this._intNumDonneeRef;
                    break;
                default:
                    // The +1 lifts even zone type 0 above 10000 when it has a colour function, so
                    // Decode routes it back. Example: type 3 with colour function 5 gives 40005;
                    // without one the bare 3 is returned.
                    if (this._intNumFonctionCoul > 0)
                    {
                        intHex = ((Int32)this._TypeZone + 1) * 10000 + this._intNumFonctionCoul;
                    }
                    else
                    {
                        intHex = (Int32)this._TypeZone;
                    }
                    break;
            }

            return (eNumTypeZone)intHex;
        }

        /// <summary>
        /// Convertit un Int32 de résultat en DPtypeCode
        /// </summary>
        /// <param name="p_intNumType"></param>
        /// <returns></returns>
        public static AppLayer.DPTypeCode NumTypeRetourVersDPTypeCode(int p_intNumType)
        {
            // Unlisted numbers, 0 included, fall back to String.
            AppLayer.DPTypeCode l_CodeResult;
            switch (p_intNumType)
            {
                case 1:
                    l_CodeResult = AppLayer.DPTypeCode.String;
                    break;
                case 2:
                    l_CodeResult = AppLayer.DPTypeCode.DateTime;
                    break;
                case 6:
                    l_CodeResult = AppLayer.DPTypeCode.Date;
                    break;
                case 3:
                    l_CodeResult = AppLayer.DPTypeCode.Boolean;
                    break;
                case 4:
                    l_CodeResult = AppLayer.DPTypeCode.Int64;
                    break;
                case 5:
                    l_CodeResult = AppLayer.DPTypeCode.Decimal;
                    break;
                case 7:
                    l_CodeResult = AppLayer.DPTypeCode.Decimal2;
                    break;
                default:
                    l_CodeResult = AppLayer.DPTypeCode.String;
                    break;
            }
            return l_CodeResult;
        }

        /// <summary>
        /// Convertit un DPTypeCode en int32 pour le résultat
        /// </summary>
        /// <param name="p_typDPCode"></param>
        /// <returns></returns>
        public static int DPTypeCodeVersNumTypeRetour(AppLayer.DPTypeCode p_typDPCode)
        {
            // Object and every unlisted code, String included, map to 1 (text).
            int l_CodeResult;
            switch (p_typDPCode)
            {
                case AppLayer.DPTypeCode.Object:
                    l_CodeResult = 1;
                    break;
                case AppLayer.DPTypeCode.DateTime:
                    l_CodeResult = 2;
                    break;
                case AppLayer.DPTypeCode.Date:
                    l_CodeResult = 6;
                    break;
                case AppLayer.DPTypeCode.Boolean:
                    l_CodeResult = 3;
                    break;
                case AppLayer.DPTypeCode.Int64:
                    l_CodeResult = 4;
                    break;
                case AppLayer.DPTypeCode.Decimal:
                    l_CodeResult = 5;
                    break;
                case AppLayer.DPTypeCode.Decimal2:
                    l_CodeResult = 7;
                    break;
                default:
                    l_CodeResult = 1;
                    break;
            }
            return l_CodeResult;
        }

        /// <summary>
        /// Convertit un Int32 de résultat en valeur par défaut d'objet
        /// </summary>
        /// <param name="p_intNumType"></param>
        /// <returns></returns>
        public static Object NumTypeRetourVersDefaultValue(int p_intNumType)
        {
            // Case 4 returns a boxed Int32 zero, not an Int64, so a caller must convert the value
            // rather than unbox it straight to long.
            switch (p_intNumType)
            {
                case 1:
                    return string.Empty;
                case 2:
                    return DateTime.MinValue;
                case 6:
                    return DateTime.MinValue;
                case 3:
                    return false;
                case 4:
                    return 0;
                case 5:
                    return decimal.Zero;
                case 7:
                    return decimal.Zero;
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Convertit un DPTypeCode en valeur par défaut d'objet
        /// </summary>
        /// <param name="p_typDPCode"></param>
        /// <returns></returns>
        public static Object DPTypeCodeVersDefaultValue(AppLayer.DPTypeCode p_typDPCode)
        {
            // Unlike NumTypeRetourVersDefaultValue, Decimal and Decimal2 give a boxed Int32 zero
            // here, not decimal.Zero.
            switch (p_typDPCode)
            {
                case AppLayer.DPTypeCode.Object:
                    return string.Empty;
                case AppLayer.DPTypeCode.DateTime:
                    return DateTime.MinValue;
                case AppLayer.DPTypeCode.Date:
                    return DateTime.MinValue;
                case AppLayer.DPTypeCode.Boolean:
                    return false;
                case AppLayer.DPTypeCode.Int64:
                    return 0;
                case AppLayer.DPTypeCode.Decimal:
                    return 0;
                case AppLayer.DPTypeCode.Decimal2:
                    return 0;
                default:
                    return string.Empty;
            }
        }

        #region IComparable Members

        /// <summary>
        /// Orders by TypeParam descending: a larger value compares as -1. Example: 105 against 3
        /// gives -1, so a sort puts 105 first. Null or another type compares as equal.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj == null || this.GetType() != obj.GetType())
            {
                return 0;
            }

            claTypeParamComplexe l_objToComparer = (claTypeParamComplexe)obj;
            if (this._lngTypeParam == l_objToComparer.TypeParam)
            {
                return 0;
            }
            if (this._lngTypeParam > l_objToComparer.TypeParam)
            {
                return -1;
            }
            return 1;
        }

        #endregion

        #region remettre des méthodes: visual code analysis	
        /// <summary>
        /// Equality rests on TypeParam alone through CompareTo, so fields changed afterwards
        /// through their setters do not affect it.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null || this.GetType() != obj.GetType())
            {
                return false;
            }

            claTypeParamComplexe l_objToComparer = (claTypeParamComplexe)obj;
            return (CompareTo(l_objToComparer) == 0);
        }
        public override string ToString()
        {
            return base.ToString();
        }
        public override int GetHashCode()
        {
            return (base.GetHashCode());
        }
        #endregion remettre des méthodes: visual code analysis
    }
}
