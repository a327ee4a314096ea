/*
 * Supplies display colours for a planning task, its alerts, markers and linked records, and keeps
 * the task's derived state consistent with its stored record. Colours come from the system
 * registry, the marker configuration table or the loaded activity, section, resource and
 * technical-element managers; Transparent or -1 means no colour. Subdivision helpers split the ERP
 * identifier into a root and a number after '#'. The date methods compute the real earliest start
 * and latest end from entered dates, linked tasks and markers, aligned to the task's calendar.
 * ReinitCalcul resets cached values before recomputing them; the mode helpers choose a calculation
 * mode from the resource and activity.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Kernel;
using static ObvaLio.claGlobalInfo;

namespace ObvaLio;

public partial class claAppGestionTache : claAppGestionRoot, IDisposable
{
    /// <summary>
    /// Maps an alert number to a colour stored in the registry's alert section, cast to int.
    /// Several numbers share one key, for example 140, 161, 170, 171 and 200 to 202 all read
    /// Couleur_Erreur_Erreur. Any number not listed returns -1, so callers must handle -1 as "no
    /// colour".
    /// </summary>
    public int GetCouleurAlerte_Tache(int p_NumAlerte)
    {
        switch (p_NumAlerte)
        {
            case 110:
                return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Risque_Trop_Tard);
            case 120:
                return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Trop_Tard);
            case 130:
                return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Marqueur);
            case 140:
            case 161:
            case 170:
            case 171:
            case 200:
            case 201:
            case 202:
                return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Erreur);
            case 100:
            case 101:
            case 102:
            case 111:
            case 112:
                return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Notification);
            default:
                return -1;
        }
    }

    /// <summary>
    /// Looks up the marker's configuration row by its NUM_MARQUEUR key and returns its
    /// COULEUR_ALERTE, or -1 when the marker number has no row.
    /// </summary>
    public int GetCouleurAlerte_Marqueur(short p_NumMarqueur)
    {
        var l_row = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.FindByNUM_MARQUEUR(p_NumMarqueur);
        if (l_row != null)
        {
            return l_row.COULEUR_ALERTE;
        }

        return -1;
    }

    public int GetCouleurAlerte_Manuelle()
    {
        return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle);
    }

    /// <summary>
    /// Builds a temporary read-only technical-element manager for this lookup only. The colour
    /// stays Transparent when the element code is blank or loading fails; Decharger is called in
    /// both cases.
    /// </summary>
    public Color GetCouleurElement_Technique(int p_numElementTech)
    {
        var l_tc = Color.Transparent;
        var l_strCodeElemTech = get_Code_Element_Technique(p_numElementTech);
        var l_oclaGestElementTech = new claAppGestionElementTechnique(_oBag, _oPlanning);
        l_oclaGestElementTech.Lecture_Seule = true;

        // The blank-code test comes first, so Charger is not called at all for an element whose
        // code cannot be resolved.
        if (!string.IsNullOrWhiteSpace(l_strCodeElemTech) && l_oclaGestElementTech.Charger(p_numElementTech, l_strCodeElemTech))
        {
            l_tc = Color.FromArgb(l_oclaGestElementTech.Enregistrement.COULEUR);
        }

        l_oclaGestElementTech.Decharger();
        return l_tc;
    }

    /// <summary>
    /// Returns Transparent unless an activity manager exists and is loaded; the stored COULEUR
    /// integer is read as an ARGB value.
    /// </summary>
    public Color GetCouleur_Activite()
    {
        var l_CouleurActivite = Color.Transparent;

        if (_oclaGestionActivite != null && _oclaGestionActivite.EstCharger)
        {
            l_CouleurActivite = Color.FromArgb(_oclaGestionActivite.Enregistrement.COULEUR);
        }

        return l_CouleurActivite;
    }

    /// <summary>
    /// Same rule as GetCouleur_Activite, applied to the resource-group (section) manager.
    /// </summary>
    public Color GetCouleur_Section()
    {
        var l_CouleurSection = Color.Transparent;

        if (_oclaGestionGroupeRessource != null && _oclaGestionGroupeRessource.EstCharger)
        {
            l_CouleurSection = Color.FromArgb(_oclaGestionGroupeRessource.Enregistrement.COULEUR);
        }

        return l_CouleurSection;
    }

    /// <summary>
    /// Same rule as GetCouleur_Activite, applied to the resource manager.
    /// </summary>
    public Color GetCouleur_Ressource()
    {
        var l_CouleurRessource = Color.Transparent;

        if (_oclaGestionRessource != null && _oclaGestionRessource.EstCharger)
        {
            l_CouleurRessource = Color.FromArgb(_oclaGestionRessource.Enregistrement.COULEUR);
        }

        return l_CouleurRessource;
    }

    /// <summary>
    /// Returns the ERP identifier up to the subdivision marker. With "OF12#3" the match starts at
    /// '#', so the root is "OF12"; with "OF12.#3" the leading dots are part of the match and are
    /// removed too. An empty identifier gives a root built from the numeric Identifiant, for
    /// example 57 gives "$57$-"; an identifier with no '#' is returned unchanged.
    /// </summary>
    public string getRacineIDERP()
    {
        var reg = new System.Text.RegularExpressions.Regex("[.]*#([0-9]*)");
        var regMatch = reg.Match(Identifiant_ERP);
        var racineIDERP = "";
        if (regMatch.Success)
        {
            racineIDERP = Identifiant_ERP.Remove(regMatch.Index);
        }
        else if (string.IsNullOrWhiteSpace(Identifiant_ERP))
        {
            racineIDERP = "$" + Identifiant.ToString() + "$-";
        }
        else
            racineIDERP = Identifiant_ERP;
        return racineIDERP;
    }

    /// <summary>
    /// Finds the root exactly as getRacineIDERP does, then scans every task whose ERP identifier
    /// starts with that root and returns the highest subdivision number plus one. With "OF12#1" and
    /// "OF12#3" present the result is 4; with no numbered task it is 1.
    /// </summary>
    public int getNumeroSubdivisionSuivant()
    {
        var reg = new System.Text.RegularExpressions.Regex("[.]*#([0-9]*)");
        var regMatch = reg.Match(Identifiant_ERP);
        var racineIDERP = "";
        var numeroMax = 0;
        if (regMatch.Success)
        {
            racineIDERP = Identifiant_ERP.Remove(regMatch.Index);
        }
        else if (string.IsNullOrWhiteSpace(Identifiant_ERP))
        {
            racineIDERP = "$" + Identifiant.ToString() + "$-";
        }
        else
            racineIDERP = Identifiant_ERP;

        // Apostrophes are doubled so a root containing a quote still forms a valid DataTable
        // filter string.
        var rows = _oPlanning.dsTache.TACHE.Select("ID_TACHE_ERP like '" + racineIDERP.Replace("'", "''") + "%'");
        foreach (var row in rows)
        {
            regMatch = reg.Match(((dsTache.TACHERow)row).ID_TACHE_ERP);
            // A task with '#' but no digits after it leaves Groups[1] empty, so TryParse fails and
            // that task is skipped.
            if (regMatch.Success && int.TryParse(regMatch.Groups[1].Value, out var l_numero))
            {
                // Groups[1] holds the digits after '#'. For example, "#12" becomes 12.
                numeroMax = Math.Max(l_numero, numeroMax);
            }
        }

        return numeroMax + 1;
    }

    /// <summary>
    /// Returns the number after '#' in this task's own ERP identifier, or 0 when there is no '#' or
    /// no digits follow it.
    /// </summary>
    public int getNumeroSubdivisionCourant()
    {
        var reg = new System.Text.RegularExpressions.Regex("[.]*#([0-9]*)");
        var regMatch = reg.Match(Identifiant_ERP);
        var numero = 0;
        if (regMatch.Success)
        {
            int.TryParse(regMatch.Groups[1].Value, out numero);
        }

        return numero;
    }

    /// <summary>
    /// Deletes every alert of the given family and logs each deletion in the planning history. The
    /// history entry is initialised from the alert's record before Supprimer is called, so the
    /// entry is built while the alert still exists. An entry the history refuses is disposed here.
    /// </summary>
    private void f_SupprimerAlertes(eFamille_Alerte p_Famille)
    {
        foreach (var l_Alerte in _oTacheAlertes.getAlertesByFamille(p_Famille, false))
        {
            var l_blnResult = false;

            var l_ocla_historique = new claAppHistorique();

            l_ocla_historique.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Alertes, l_Alerte.Enregistrement);
            l_Alerte.Supprimer();
            l_blnResult = _oPlanning.Historique.Ajouter_Element(l_ocla_historique);
            if (!l_blnResult)
            {
                l_ocla_historique.Dispose();
                l_ocla_historique = null;
            }
        }
    }

    /// <summary>
    /// Walks the real routing graph forward from this task, or from the node passed in on recursive
    /// calls. It computes when the current node ends and flags every locked successor that starts
    /// before that end. Flagged task ids go into _otabSuppVerrou, and a message is shown for each
    /// one.
    /// </summary>
    private void f_Controle_Tache_Verrouillees_Gamme_Commencee(sNoeudReel p_noeudOrg = null, DateTime p_DateRef = default(DateTime))
    {
        DateTime l_DateRef;
        DateTime l_DateCalcul;
        sNoeudReel l_noeudOrg = null;
        // The routing is rebuilt on every call, including each recursive call.
        Recherche_Gamme_Reelle();

        // On the first call the node for this task is found by matching its identifier; if the
        // task is not in the routing, nothing is checked.
        if (p_noeudOrg == null)
        {
            foreach (var l_noeud in _oListeGammeReelle)
            {
                if (l_noeud.lngIdentifiant == Identifiant)
                {
                    l_noeudOrg = l_noeud;
                    break;
                }
            }
        }
        else
        {
            l_noeudOrg = p_noeudOrg;
        }

        if (l_noeudOrg == null)
        {
            return;
        }

        // The default date marks the first call: the reference date is then the declared start
        // when it is valid, otherwise the planned start. Recursive calls pass in the date at which
        // the successor may start.
        if (p_DateRef == DateTime.MinValue)
        {
            if (Date_Debut_Declaree_Valide)
            {
                l_DateRef = Date_Debut_Declaree;
            }
            else
            {
                l_DateRef = Date_Debut_Tache;
            }
        }
        else
        {
            l_DateRef = p_DateRef;
        }

        // End = reference + total planned duration, added in working time on the relevant task's
        // calendar. For example, a 08:00 start with 4 hours of work gives 12:00 when the calendar
        // has no break in between.
        if (p_noeudOrg == null)
        {
            l_DateCalcul = _oPlanning.Chrono.Calendrier_AddDuration(l_DateRef, Duree_Total_Planifie, GetCodeCalendrier());
        }
        else
        {
            l_DateCalcul = _oPlanning.Chrono.Calendrier_AddDuration(l_DateRef, p_noeudOrg.Tache.Duree_Total_Planifie, p_noeudOrg.Tache.GetCodeCalendrier());
        }

        foreach (sNoeudReel l_noeudSuivant in l_noeudOrg.Sortant)
        {
            // A locked successor planned at 10:00 while the previous task ends at 12:00 breaks the
            // constraint, so it is queued for unlocking.
            if (l_noeudSuivant.Verrouiller && l_noeudSuivant.Tache.Date_Debut_Tache < l_DateCalcul)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1236", "Le système a déverrouillé une tâche de la gamme, car elle ne respectait pas les contraintes apportées par la tâche commencée.");

                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
                _otabSuppVerrou.Add((int)l_noeudSuivant.lngIdentifiant);
            }

            // When the node stores a duration for the link to this successor, it is added on the
            // successor's calendar; otherwise the successor is checked from the end date itself.
            var l_DateSuivant = l_DateCalcul;
            if (l_noeudOrg.Durees.ContainsKey(l_noeudSuivant.lngIdentifiant))
            {
                l_DateSuivant = _oPlanning.Chrono.Calendrier_AddDuration(l_DateCalcul, l_noeudOrg.Durees[l_noeudSuivant.lngIdentifiant], l_noeudSuivant.Tache.GetCodeCalendrier());
            }

            f_Controle_Tache_Verrouillees_Gamme_Commencee(l_noeudSuivant, l_DateSuivant);
        }
    }

    /// <summary>
    /// True when the task's own flag is set or any of its needs, markers, information or alerts
    /// collections reports a change. The result is a boxed bool, so callers must cast it.
    /// </summary>
    public object EstModifier
    {
        get
        {
            if (_blnModifier)
            {
                return true;
            }

            if (_ocolGestionBesoins.EstModifie)
            {
                return true;
            }

            if (_oColGestionMarqueurs.EstModifie)
            {
                return true;
            }

            if (_oTacheInformations.EstModifie)
            {
                return true;
            }

            if (_oTacheAlertes.EstModifie)
            {
                return true;
            }

            return false;
        }
    }

    /// <summary>
    /// Write-only setter used by the date calculations to flag the task record as changed.
    /// </summary>
    bool setModified
    {
        set => _blnModifier = value;
    }

    /// <summary>
    /// Guard against re-entry: refreshing the alert display can raise this event again, and the
    /// flag makes the nested call return at once instead of recursing.
    /// </summary>
    private void f_AlertesChange(object sender, EventArgs arg)
    {
        if (_blnAlerteChange)
            return;
        _blnAlerteChange = true;
        f_Actualise_Affichage(eTypeActualisation.Alertes);
        _blnAlerteChange = false;
    }

    /// <summary>
    /// The resource's calendar is used only when a resource is loaded and the task is not
    /// A_Planifier; in every other case the fixed "BaseCalendar" code is returned.
    /// </summary>
    public string GetCodeCalendrier()
    {
        if (Ressource != null && Ressource.EstCharger && !A_Planifier)
        {
            return Ressource.Calendrier.CodeCalendrier;
        }
        else
        {
            return "BaseCalendar";
        }
    }

    /// <summary>
    /// Earliest start of the whole routing: the smallest real earliest start among entry nodes (no
    /// incoming link) that have a date later than XGANTT_DATE_NULLE. It stays XGANTT_DATE_NULLE
    /// when no entry node has a date.
    /// </summary>
    private DateTime f_getDateDebutPlusTotGamme(sNoeudReel p_noeud = null)
    {
        var computeDateDebutPlusTot = XGANTT_DATE_NULLE;
        if (GammeReel == null)
        {
            Recherche_Gamme_Reelle();
        }

        // The first dated entry node seeds the minimum, so the null-date marker never wins the
        // comparison.
        foreach (var l_noeud in _oListeGammeReelle)
        {
            if (l_noeud.Entrant.Count == 0 && l_noeud.Tache.Date_Debut_Au_plus_Tot_Reelle > XGANTT_DATE_NULLE)
            {
                if (computeDateDebutPlusTot == XGANTT_DATE_NULLE)
                {
                    computeDateDebutPlusTot = l_noeud.Tache.Date_Debut_Au_plus_Tot_Reelle;
                }
                else
                {
                    computeDateDebutPlusTot = DateTimeTools.GetMinDate(l_noeud.Tache.Date_Debut_Au_plus_Tot_Reelle, computeDateDebutPlusTot);
                }
            }
        }

        // Clamps any earlier value up to the null-date marker so callers see a single "no date"
        // value.
        if (computeDateDebutPlusTot < XGANTT_DATE_NULLE)
            computeDateDebutPlusTot = XGANTT_DATE_NULLE;
        return computeDateDebutPlusTot;
    }

    /// <summary>
    /// Latest end of the routing: the greatest entered latest end among exit nodes (no outgoing
    /// link), clamped to XGANTT_DATE_NULLE like the start counterpart.
    /// </summary>
    private DateTime f_getDateFinPlusTardGamme()
    {
        var computeDateFinPlusTard = XGANTT_DATE_NULLE;
        if (GammeReel == null)
        {
            Recherche_Gamme_Reelle();
        }

        foreach (var l_noeud in _oListeGammeReelle)
        {
            if (l_noeud.Sortant.Count == 0)
            {
                computeDateFinPlusTard = DateTimeTools.GetMaxDate(l_noeud.Tache.Date_Fin_Plus_Tard_Saisie, computeDateFinPlusTard);
            }
        }

        if (computeDateFinPlusTard < XGANTT_DATE_NULLE)
            computeDateFinPlusTard = XGANTT_DATE_NULLE;
        return computeDateFinPlusTard;
    }

    /// <summary>
    /// Returns the stored marker-based earliest start, or XGANTT_DATE_NULLE when the column is
    /// null.
    /// </summary>
    private DateTime f_GetDateDebutMarqueurs()
    {
        var l_result = XGANTT_DATE_NULLE;

        if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
        {
            return Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS;
        }

        return l_result;
    }

    /// <summary>
    /// Recomputes the real earliest start and returns true when it differs from the previous value,
    /// or when there was none. It first copies the markers' earliest start into the record,
    /// clearing the column when markers give no date; setModified is set only when that column
    /// changes.
    /// </summary>
    private bool f_Calcul_Date_Plus_Tot_Reelle()
    {
        var bResult = false;

        // Previous value kept to detect a change after recalculation.
        DateTime? blnNull;
        blnNull = null;
        if (_dteDebutplusTotReelle.HasValue)
            blnNull = _dteDebutplusTotReelle.Value;

        _dteDebutplusTotMarqueur = _oColGestionMarqueurs.GetDateDebutPlusTot();

        if (_dteDebutplusTotMarqueur.Value == XGANTT_DATE_NULLE)
        {
            if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
            {
                Enregistrement.SetDATE_DEBUT_PLUS_TOT_MARQUEURSNull();
                setModified = true;
            }
        }
        else if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull() || Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS != _dteDebutplusTotMarqueur.Value)
        {
            Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS = _dteDebutplusTotMarqueur.Value;
            setModified = true;
        }

        // Predecessor dates are cached and fetched only while the cache is null; ReinitCalcul
        // clears the cache through f_ResetVariableLocales.
        if (!_dteDebutplusTotPredecesseurs.HasValue)
        {
            _dteDebutplusTotPredecesseurs = GetDateDebutPlusTot_Precedentes();
        }

        // Real earliest start = latest of entered start, predecessors and markers. For example,
        // entered Monday 08:00, predecessors Tuesday 10:00 and no marker date give Tuesday 10:00.
        _dteDebutplusTotReelle = DateTimeTools.GetMaxDate(Date_Debut_Plus_Tot_Saisie, (DateTime)_dteDebutplusTotPredecesseurs);
        _dteDebutplusTotReelle = DateTimeTools.GetMaxDate(_dteDebutplusTotReelle.Value, _dteDebutplusTotMarqueur.Value);
        // A date outside working time is pushed forward to the next interval border of the task's
        // calendar.
        if (_oPlanning.Chrono.Calendrier_IsWorktime(_dteDebutplusTotReelle.Value, GetCodeCalendrier()) == false)
        {
            _dteDebutplusTotReelle = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(_dteDebutplusTotReelle.Value, GetCodeCalendrier());
        }

        // Both the real and calculated columns are updated on a change. A null column is filled
        // only with an actual date, never with the null marker or DateTime.MaxValue.
        if (!blnNull.HasValue || blnNull != _dteDebutplusTotReelle)
        {
            if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_REELLENull())
            {
                if (_dteDebutplusTotReelle != XGANTT_DATE_NULLE && _dteDebutplusTotReelle < DateTime.MaxValue)
                {
                    Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE = _dteDebutplusTotReelle.Value;
                }
            }
            else if (Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE != _dteDebutplusTotReelle)
            {
                Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE = _dteDebutplusTotReelle.Value;
            }

            if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
            {
                if (_dteDebutplusTotReelle != XGANTT_DATE_NULLE && _dteDebutplusTotReelle < DateTime.MaxValue)
                {
                    Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE = _dteDebutplusTotReelle.Value;
                }
            }
            else if (Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE != _dteDebutplusTotReelle)
            {
                Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE = _dteDebutplusTotReelle.Value;
            }

            // Signals that a constraint date moved; ReinitCalcul's reset clears this flag.
            _blnDateContrainteModifiee = true;
            bResult = true;
        }

        return bResult;
    }

    /// <summary>
    /// Recomputes the real latest end and returns true on a change. The previous value is
    /// remembered only when the successor date was already cached, so the first call always counts
    /// as a change.
    /// </summary>
    private bool f_Calcul_Date_Plus_Tard_Reelle()
    {
        var bResult = false;

        DateTime? blnNull;
        blnNull = null;

        if (!_dteFinPlusTardSucesseurs.HasValue)
        {
            _dteFinPlusTardSucesseurs = GetDateFinPlusTard_Suivantes();
        }
        else
        {
            blnNull = _dteFinPlusTardReelle;
        }

        // With no entered date, a usable successor date is taken as is.
        if (Date_Fin_Plus_Tard_Saisie == XGANTT_DATE_NULLE && _dteFinPlusTardSucesseurs.Value > XGANTT_DATE_NULLE && _dteFinPlusTardSucesseurs.Value < DateTime.MaxValue)
        {
            _dteFinPlusTardReelle = _dteFinPlusTardSucesseurs;
        }
        else if (Date_Fin_Plus_Tard_Saisie != XGANTT_DATE_NULLE && (_dteFinPlusTardSucesseurs == XGANTT_DATE_NULLE || _dteFinPlusTardSucesseurs == DateTime.MinValue))
        {
            _dteFinPlusTardReelle = Date_Fin_Plus_Tard_Saisie;
        }
        else if (DateTime.Compare(_dteFinPlusTardSucesseurs.Value, Date_Fin_Plus_Tard_Saisie) > 0)
        {
            _dteFinPlusTardReelle = Date_Fin_Plus_Tard_Saisie;
        }
        else
        {
            _dteFinPlusTardReelle = _dteFinPlusTardSucesseurs;
        }

        // A latest end outside working time is pulled back to the previous interval border, the
        // opposite of the earliest-start case.
        if (_oPlanning.Chrono.Calendrier_IsWorktime(_dteFinPlusTardReelle.Value, GetCodeCalendrier()) == false)
        {
            _dteFinPlusTardReelle = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(_dteFinPlusTardReelle.Value, GetCodeCalendrier());
        }

        // Writes the real and calculated latest-end columns on a change; null columns receive only
        // actual dates, never the null marker or DateTime.MaxValue.
        if (!blnNull.HasValue || blnNull != _dteFinPlusTardReelle)
        {
            if (Enregistrement.IsDATE_FIN_AU_PLUS_TARD_REELLENull())
            {
                if (_dteFinPlusTardReelle != XGANTT_DATE_NULLE && _dteFinPlusTardReelle < DateTime.MaxValue)
                {
                    Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE = _dteFinPlusTardReelle.Value;
                }
            }
            else if (Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE != _dteFinPlusTardReelle)
            {
                Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE = _dteFinPlusTardReelle.Value;
            }

            if (Enregistrement.IsDATE_FIN_PLUS_TARD_CALCULEENull())
            {
                if (_dteFinPlusTardReelle != XGANTT_DATE_NULLE && _dteFinPlusTardReelle < DateTime.MaxValue)
                {
                    Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE = _dteFinPlusTardReelle.Value;
                }
            }
            else if (_dteFinPlusTardReelle != XGANTT_DATE_NULLE && _dteFinPlusTardReelle < DateTime.MaxValue)
            {
                if (Enregistrement.IsDATE_FIN_AU_PLUS_TARD_REELLENull())
                {
                    Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE = _dteFinPlusTardReelle.Value;
                }
                else if (Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE != _dteFinPlusTardReelle)
                {
                    Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE = _dteFinPlusTardReelle.Value;
                }
            }

            _blnDateContrainteModifiee = true;
            bResult = true;
        }

        return bResult;
    }

    /// <summary>
    /// Chooses the calculation mode. There is no mode without a loaded resource; simple quantity
    /// per hour applies when the resource has no unit of work or the planning is
    /// service-to-service. With automatic calculation and a loaded activity, the mode is rounded
    /// quantity per hour for an incompatible operation and run time otherwise. Every remaining case
    /// gives cumulative quantity per hour.
    /// </summary>
    private void f_CalculMode()
    {
        if (!_oclaGestionRessource.EstCharger)
        {
            _shtMode = (short)eMode_Tache.Aucun_Mode;
        }
        else if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length == 0 || _oPlanning.Type_Planning == eTypePlanning.Service_Service)
        {
            _shtMode = (short)eMode_Tache.Mode_Qte_Heure;
        }
        else if (_oclaGestionRessource.Calcul_Automatique && _oclaGestionActivite.EstCharger)
        {
            if (!Operation_Compatible)
            {
                _shtMode = (short)eMode_Tache.Qte_Heure_Arrondis;
            }
            else
            {
                _shtMode = (short)eMode_Tache.Temps_Passage;
            }
        }
        else if (_oclaGestionRessource.Calcul_Automatique)
        {
            _shtMode = (short)eMode_Tache.Mode_Qte_Heure_Cumul;
        }
        else
        {
            _shtMode = (short)eMode_Tache.Mode_Qte_Heure_Cumul;
        }
    }

    /// <summary>
    /// The order matters: cached values are cleared first so the calculations below and the
    /// constraint dates fetch fresh predecessor and successor data. Saving is optional, for callers
    /// that save later themselves.
    /// </summary>
    public void ReinitCalcul(bool p_Sauv = true)
    {
        f_ResetVariableLocales();
        f_InitialiseValeurLocales();
        Recalcul_Dates_Contraintes(true);
        if (p_Sauv)
        {
            f_SauvegardeData();
        }
    }

    /// <summary>
    /// Replaces the resource manager from the record's resource code and unloads the
    /// activity-resource pairing, which belongs to the old resource. Needs are reinitialised unless
    /// the caller turns this off.
    /// </summary>
    public void Recharger_Ressource(bool p_ActualiseBesoin = true)
    {
        claAppGestionRessource.Factory(_oPlanning, Enregistrement.COD_RESSOURCE, out _oclaGestionRessource, false);
        _oclaActiviteRessource.Decharger();
        InformationsProcess.Actualise();
        if (p_ActualiseBesoin)
        {
            Besoins.Reinitialise();
        }
    }

    /// <summary>
    /// Rebuilds the activity-resource pairing from the record's current activity and resource
    /// codes.
    /// </summary>
    public void Recharger_ActiviteRessource()
    {
        claAppGestionActiviteRessource.Factory(_oPlanning, Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE, out _oclaActiviteRessource, true);
    }

    /// <summary>
    /// A non-blank code is written into the record first; the section manager is then rebuilt from
    /// the record, so a blank argument reloads the current section.
    /// </summary>
    public void Recharger_Section(string p_strCodeSection = "")
    {
        if (!(string.IsNullOrWhiteSpace(p_strCodeSection)))
        {
            Enregistrement.COD_GROUPE_RESSOURCE = p_strCodeSection;
        }

        claAppGestionGroupeRessource.Factory(_oPlanning, Enregistrement.COD_GROUPE_RESSOURCE, out _oclaGestionGroupeRessource, false);
    }

    /// <summary>
    /// Technical-element managers are kept per element number. An existing one is unloaded and
    /// reloaded for this task; otherwise a new one is loaded and added, so each number has at most
    /// one entry.
    /// </summary>
    public void Recharger_Element_Technique(int p_numElement_Technique)
    {
        claAppGestionTacheElementTechnique elementTechnique = null;
        if (_oclaGestionElementTechnique.TryGetValue(p_numElement_Technique, out elementTechnique))
        {
            elementTechnique.Decharger();
            elementTechnique.Charger(Identifiant, p_numElement_Technique);
        }
        else
        {
            elementTechnique = new claAppGestionTacheElementTechnique(_oBag, _oPlanning);
            elementTechnique.Charger(Identifiant, p_numElement_Technique);
            _oclaGestionElementTechnique.Add(p_numElement_Technique, elementTechnique);
        }
    }

    /// <summary>
    /// Brings the loaded managers back in line with the codes in the record. Null and empty codes
    /// are treated as equal. A resource mismatch reloads the section and resource and unloads the
    /// pairing. An activity mismatch unloads the activity and pairing, then the activity is
    /// reloaded from its code. The pairing is rebuilt last with its rate and setup data loaded.
    /// </summary>
    public void Controle_Interne()
    {
        if (EstCharger && Enregistrement != null)
        {
            if ((Enregistrement.COD_RESSOURCE ?? "") != (_oclaGestionRessource.Code_Ressource ?? ""))
            {
                claAppGestionGroupeRessource.Factory(_oPlanning, Enregistrement.COD_GROUPE_RESSOURCE, out _oclaGestionGroupeRessource, false);
                claAppGestionRessource.Factory(_oPlanning, Enregistrement.COD_RESSOURCE, out _oclaGestionRessource, false);
                _oclaActiviteRessource.Decharger();
            }

            if (_oclaGestionActivite != null && _oclaGestionActivite.EstCharger)
            {
                if ((Enregistrement.COD_ACTIVITE ?? "") != (_oclaGestionActivite.Code_Activite ?? ""))
                {
                    _oclaGestionActivite.Decharger();
                    _oclaActiviteRessource.Decharger();
                }
            }

            if (!(string.IsNullOrEmpty(Enregistrement.COD_ACTIVITE)) && !_oclaGestionActivite.EstCharger)
            {
                _oclaGestionActivite.Charger(Enregistrement.COD_ACTIVITE);
            }

            if (_oclaGestionActivite != null && _oclaGestionActivite.EstCharger && !_oclaActiviteRessource.EstCharger)
            {
                if (claAppGestionActiviteRessource.Factory(_oPlanning, Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE, out _oclaActiviteRessource, true))
                {
                    _oclaActiviteRessource.Charger_RessourceCadence();
                    _oclaActiviteRessource.Charger_RessourceReglage();
                }
            }
        }
    }

    /// <summary>
    /// Recomputes rates, remaining and actual times, totals, the declared end date, operation
    /// compatibility and the alert number. It runs after f_ResetVariableLocales inside
    /// ReinitCalcul.
    /// </summary>
    private void f_InitialiseValeurLocales()
    {
        _intCadenceRealisee = (decimal)Calcul_Cadence_Realisee();
        _intCadencePrevue = Calcul_Cadence_Prevue(false);
        Calcul_Temps_Restant();
        Calcul_Temps_Passage_Actualise(true);
        Calcul_Temps_Reglage_Actualise(true);
        Calcul_Temps_Total_Prevu();
        Calcul_Temps_Total_Realise();
        Calcul_Date_Fin_Tache_Declaree();
        Calcul_Temps_Total_Actualise(true);
        f_Determine_Operation_Compatible();
        f_Calcul_Num_Alerte(false, false);
    }

    /// <summary>
    /// Nullable dates and the compatibility flag are set back to null so the next calculation
    /// fetches them again; the previous and next task ids and _intDureeRetard return to -1, and the
    /// remaining counters to 0.
    /// </summary>
    private void f_ResetVariableLocales()
    {
        _shtMode = (short)eMode_Tache.Aucun_Mode;
        _blnASupprimer = false;
        _blnDateContrainteModifiee = false;
        _blnEnregistrementEnCours = false;
        _blnOperationCompatible = null;
        _dteDebutplusTotGamme = null;
        _dteDebutplusTotMarqueur = null;
        _dteDebutplusTotPredecesseurs = null;
        _dteDebutplusTotReelle = null;
        _dteFinPlusTardGamme = null;
        _dteFinPlusTardReelle = null;
        _dteFinPlusTardSucesseurs = null;
        _idTachePrecedente = -1;
        _idTacheSuivante = -1;
        _intCadencePrevue = 0;
        _intCadenceRealisee = 0;
        _intDureeReglagePlanifie = 0;
        _intDureeRetard = -1;
        _intTempsPassageActualise = 0;
        _intTempsRestantEvaluer = 0;
        _Tab_Taches_Portee = null;
    }

    /// <summary>
    /// Compatibility defaults to true. It becomes false only outside service mode, with a non-blank
    /// resource code and a loaded activity, when the activity's resource list lacks that code. For
    /// example, an activity listing "R1" and "R2" with resource "R3" gives false.
    /// </summary>
    private void f_Determine_Operation_Compatible()
    {
        _blnOperationCompatible = true;
        if (_oPlanning.Mode_Service == false)
        {
            if (Code_Ressource.Trim().Length == 0)
            {
                _blnOperationCompatible = true;
                return;
            }
            else if (Code_Ressource.Trim().Length > 0 && _oclaGestionActivite.EstCharger)
            {
                if (_oclaGestionActivite.ActiviteRessource.ListeActiviteRessource().Contains(Code_Ressource))
                {
                    _blnOperationCompatible = true;
                    return;
                }
                else
                {
                    _blnOperationCompatible = false;
                    return;
                }
            }
        }
    }

    /// <summary>
    /// Predicts the mode a task would take with another resource, without changing the task's
    /// loaded resource. A blank code gives no mode. A compatible resource gives run time; otherwise
    /// a loaded activity gives rounded quantity per hour. Failing both, the resource is loaded on
    /// its own: cumulative mode when it has a unit of work, simple quantity per hour when it has
    /// none, and no mode when loading fails.
    /// </summary>
    private short f_Determine_Mode_Changement_Ressource(string p_strCodeRessource)
    {
        short l_shtMode = (short)eMode_Tache.Aucun_Mode;
        claAppGestionRessource l_oclaGestionRessource = null;

        if (p_strCodeRessource.Trim().Length > 0)
        {
            if (Ressource_Compatible(p_strCodeRessource))
            {
                l_shtMode = (short)eMode_Tache.Temps_Passage;
            }
            else if (_oclaGestionActivite.EstCharger)
            {
                l_shtMode = (short)eMode_Tache.Qte_Heure_Arrondis;
            }
            else if (claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource, out l_oclaGestionRessource, false))
            {
                if (l_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
                {
                    l_shtMode = (short)eMode_Tache.Mode_Qte_Heure_Cumul;
                }
                else
                {
                    l_shtMode = (short)eMode_Tache.Mode_Qte_Heure;
                }
            }
        }

        return l_shtMode;
    }

    /// <summary>
    /// Predicts the mode for another activity. A compatible activity gives run time. An
    /// incompatible one gives rounded quantity per hour and adds an operation-incompatible error
    /// alert over the task's current dates, with a history entry. A blank code falls back to the
    /// loaded resource's unit of work, and gives no mode when no resource is loaded.
    /// </summary>
    private short f_Determine_Mode_Changement_Activite(string p_strCodeActivite)
    {
        short l_shtMode = (short)eMode_Tache.Aucun_Mode;
        if (p_strCodeActivite.Trim().Length > 0)
        {
            if (Activite_Compatible(p_strCodeActivite))
            {
                l_shtMode = (short)eMode_Tache.Temps_Passage;
            }
            else
            {
                l_shtMode = (short)eMode_Tache.Qte_Heure_Arrondis;
                bool result = false;
                if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Operation_Incompatible, 0, Date_Debut_Tache, Date_Fin_Tache, ref result))
                {
                    var l_ocla_historique = new claAppHistorique();

                    l_ocla_historique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                    // A history entry the planning refuses is disposed here, as in
                    // f_SupprimerAlertes.
                    if (!_oPlanning.Historique.Ajouter_Element(l_ocla_historique))
                    {
                        l_ocla_historique.Dispose();
                        l_ocla_historique = null;
                    }
                }
            }
        }
        else if (_oclaGestionRessource.EstCharger)
        {
            if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
            {
                l_shtMode = (short)eMode_Tache.Mode_Qte_Heure_Cumul;
            }
            else
            {
                l_shtMode = (short)eMode_Tache.Mode_Qte_Heure;
            }
        }

        return l_shtMode;
    }
}
