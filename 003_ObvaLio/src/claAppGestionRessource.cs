/*
 * Manages one RESSOURCE row of the planning's typed dataset, together with its own calendar, its
 * process-information collection and its needs collection. Charger finds the row, loads the three
 * companion objects and opens an edit on the row. Valider checks the fields and the companions and
 * sets `_blnValide`. Enregistrer refuses to run unless that flag is set; it then commits the row,
 * applies the buffered technical-element changes and saves the companions. Supprimer checks for
 * links, asks the user, then removes the row and the calendar data under its code. Property
 * setters write to the row only when the value differs and then set `_blnModifier`.
 * Technical-element switches are held in the `_tab_` buffers until Enregistrer applies them or
 * Annuler reverses them. Static helpers query the shared tables without needing a loaded instance.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Data;
using CalreVo.Kernel;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Contrôle de gestion des ressources
    /// </summary>
    public class claAppGestionRessource : claAppGestionRoot
    {
        /// <summary>
        /// Numbers of technical elements that the user agreed to hide even though transition
        /// settings exist for them. Controle_Element_Technique_Change fills this list and
        /// Initialise_Tableaux empties it.
        /// </summary>
        List<int> _tab_Supprimer_MatriceElementTechnique;
        /// <summary>
        /// Numbers of technical elements whose setup settings must be removed. At save time,
        /// f_Supprimer_Table_Liees resets the setup imposition type on the matching activity links
        /// and deletes the matching ACTIVITE_RESSOURCE_REGLAGE rows.
        /// </summary>
        List<int> _tab_Supprimer_ReglageElementTechnique;
        /// <summary>
        /// Numbers of technical elements whose cadence settings must be removed. At save time,
        /// f_Supprimer_Table_Liees handles them as it does the setup list, but deletes
        /// ACTIVITE_RESSOURCE_CADENCE rows instead.
        /// </summary>
        List<int> _tab_Supprimer_CadenceElementTechnique;
        /// <summary>
        /// Numbers of technical elements whose per-task values must be removed. At save time, the
        /// TACHE_ELEMENT_TECHNIQUE rows for these numbers are deleted from this resource's tasks.
        /// An element goes here instead of into the matrix list when its relation row has no
        /// transition settings.
        /// </summary>
        List<int> _tab_Supprimer_TacheElementTechnique;
        /// <summary>
        /// Pending visibility per technical-element number: true means shown, false means hidden.
        /// Enregistrer writes these values to RESSOURCE_ELEMENT_TECHNIQUE rows, for numbers 1 to 20
        /// only. Annuler inverts them back onto the relation rows. The element lists also read this
        /// buffer while the record is new.
        /// </summary>
        Dictionary<int, bool> _tab_Ajouter_Element_Technique;

        /// <summary>
        /// Set to true by Controle_Unite_Oeuvre_Change when the record had no production unit yet.
        /// </summary>
        bool _blnUniteOeuvreChange;
        /// <summary>
        /// Calendar bound to this resource through COD_CALENDRIER. The constructor creates it
        /// read-only. Charger and Ajouter then apply this object's read-only flag to it, and
        /// Supprimer deletes its years, weeks and typed days.
        /// </summary>
        claAppGestionCalendrier _oClaCalendrier;
        /// <summary>
        /// Process-information lines for this resource. The Lecture_Seule setter keeps this
        /// collection's read-only state in step with this object's. Its Actualise_Taches flag
        /// decides whether saving also reloads the tasks.
        /// </summary>
        claAppGestionRessourceInformationProcessCollection _oColInformationProcess;
        /// <summary>
        /// Needs attached to this resource. Its own modified state is part of EstModifie, and its
        /// Count is copied into SUP_NB_BESOINS_AFFECTES on load and on save.
        /// </summary>
        claAppGestionRessourceBesoinsCollection _oColBesoins;

        /// <summary>
        /// Section code captured in Charger. Enregistrer compares it with the current section to
        /// decide whether the resource's cached tasks must reload their section and be saved.
        /// </summary>
        string _strCodeGroupeRessourceOrg;
        /// <summary>
        /// Average cadence at load time or at the last save. If it differs from the row at save
        /// time (or if the setup baseline differs), every cached task of this resource is
        /// recalculated.
        /// </summary>
        int _intCadenceOrg;
        /// <summary>
        /// Setup duration baseline, used with _intCadenceOrg to detect changes. It is assigned only
        /// at the end of Enregistrer.
        /// </summary>
        int _intReglageOrg;

        /// <summary>
        /// Planning
        /// </summary>
        public AppLayer.ClaAppPlanning Planning { get { return _oPlanning; } }
        /// <summary>
        /// Permet, de savoir si le record est modifié
        /// </summary>
        public new bool EstModifie { get { return (_blnModifier == true || this._oColBesoins.EstModifie == true); } }

        /// <summary>
        /// Enregistrement détaillé
        /// </summary>
        public ObvaLio.dsRessource0.RESSOURCERow Enregistrement { get { return (ObvaLio.dsRessource0.RESSOURCERow)_rowDetail; } }
        /// <summary>
        /// Calendrier lié à la ressource
        /// </summary>
        public claAppGestionCalendrier Calendrier { get { return _oClaCalendrier; } }

        /// <summary>
        /// Code ressource
        /// </summary>
        public string Code_Ressource
        {
            // Returns an empty string before any record is loaded, so the property can be read
            // without a row.
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.COD_RESSOURCE; }
            set
            {
                // Null and empty count as equal here, so assigning null to an empty code neither
                // writes to the row nor marks the record as modified. The other string setters
                // follow the same rule.
                if ((this.Enregistrement.COD_RESSOURCE ?? "") != (value ?? ""))
                { this.Enregistrement.COD_RESSOURCE = value; _blnModifier = true; }
            }
        }

        /// <summary>
        /// Lecture seule
        /// </summary>
        public bool Lecture_Seule
        {
            // The read-only flag stored here also decides, in Charger, whether the row is put into
            // edit mode.
            get { return _blnLectureSeule; }
            set
            {
                // The process-information collection is updated right away. The calendar only gets
                // the flag when Charger or Ajouter runs next.
                _oColInformationProcess.Lecture_Seule = value;
                _blnLectureSeule = value;
            }
        }

        /// <summary>
        /// Données complémentaires liées au processus
        /// </summary>
        /// <param name="p_NumZone"></param>
        /// <returns></returns>
        public object get_Donnee_Param(int p_NumZone)
        {
            // Before loading, an empty string is returned rather than null. The same applies to
            // zone numbers outside 1 to 10.
            if (EstCharger == false) return string.Empty;
            if (p_NumZone >= 1 && p_NumZone <= 10)
            {
                // Zone n reads the registry key n - 1 places after Type_Param_1: zone 1 uses
                // Type_Param_1 itself, zone 10 the key nine places on. That key holds the
                // zone's type.
                eCleSysRegistre_Ressource l_CleSysRegistre = (eCleSysRegistre_Ressource)((int)eCleSysRegistre_Ressource.Type_Param_1 + (p_NumZone - 1));
                // The registry value is unboxed to long before the enum cast. C# unboxing
                // therefore requires the stored object to be a boxed long; any other boxed type
                // throws InvalidCastException.
                eNumTypeZone l_NumTypeZone = (eNumTypeZone)(long)Planning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, l_CleSysRegistre);
                // GetData turns the raw text stored in DONNEE_PARAM_n into a value of the zone's
                // type. When it yields null, GetDataDefaut is tried on the same raw text.
                object l_blnReturn = ObvaLio.claDataZoneParametrable.GetData(l_NumTypeZone, this.Enregistrement.get_DONNEE_PARAM(p_NumZone), false);
                if (l_blnReturn == null)
                    l_blnReturn = ObvaLio.claDataZoneParametrable.GetDataDefaut(l_NumTypeZone, this.Enregistrement.get_DONNEE_PARAM(p_NumZone), false);

                return l_blnReturn;
            }
            return string.Empty;
        }
        /// <summary>
        /// Modifie la donnée complémentaire
        /// </summary>
        /// <param name="p_NumZone"></param>
        /// <param name="value"></param>
        public void set_Donnee_Param(int p_NumZone, object value)
        {
            // Zone numbers outside 1 to 10 are ignored without any error.
            if (p_NumZone >= 1 && p_NumZone <= 10)
            {
                eCleSysRegistre_Ressource l_CleSysRegistre = (eCleSysRegistre_Ressource)((int)eCleSysRegistre_Ressource.Type_Param_1 + (p_NumZone - 1));
                // The zone's configured type is read with the same key arithmetic as in
                // get_Donnee_Param. SetData then converts the value into the text form that the
                // row stores.
                string l_strValeurParametre = ObvaLio.claDataZoneParametrable.SetData((eNumTypeZone)(long)Planning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, l_CleSysRegistre), value);
                // The comparison is made on the converted text. Writing back a value that produces
                // the same text therefore leaves the record unmodified.
                if ((this.Enregistrement.get_DONNEE_PARAM(p_NumZone) ?? "") != (l_strValeurParametre ?? ""))
                { this.Enregistrement.set_DONNEE_PARAM(p_NumZone, l_strValeurParametre); _blnModifier = true; }
            }
        }

        /// <summary>
        /// Code Section
        /// </summary>
        public string Code_Section
        {
            // Unlike Code_Calendrier, this getter checks the loaded flag first.
            get { if (EstCharger == true) return this.Enregistrement.COD_GROUPE_RESSOURCE; return string.Empty; }
            set
            {
                // Changing the section here does not touch the tasks directly. Enregistrer copies
                // the new section onto the TACHE rows and reloads the cached tasks.
                if ((this.Enregistrement.COD_GROUPE_RESSOURCE ?? "") != (value ?? ""))
                {
                    this.Enregistrement.COD_GROUPE_RESSOURCE = value; _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Libelle Section
        /// </summary>
        public string Libelle_Section
        {
            get
            {
                if (EstCharger == false) return string.Empty;
                // The label comes from the parent GROUPE_RESSOURCE row reached through the dataset
                // relation. It is returned only when that parent row exists and the section code
                // is not blank; in every other case an empty string is returned.
                if (Enregistrement.GROUPE_RESSOURCERow != null && string.IsNullOrWhiteSpace(Enregistrement.COD_GROUPE_RESSOURCE) == false)
                { return Enregistrement.GROUPE_RESSOURCERow.LIB_GROUPE_RESSOURCE; }
                return string.Empty;
            }
        }

        /// <summary>
        /// Libelle
        /// </summary>
        public string Libelle
        {
            // Valider later trims this value in place and requires it to be non-empty and unique.
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.LIB_RESSOURCE; }
            set
            {
                // Null and empty are treated as equal, as in the other string setters.
                if ((this.Enregistrement.LIB_RESSOURCE ?? "") != (value ?? ""))
                {
                    this.Enregistrement.LIB_RESSOURCE = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Commentaires
        /// </summary>
        public string Commentaires
        {
            // Free-text memo; no validation step reads it.
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.MEMO_RESSOURCE; }
            set
            {
                // The memo is written only when it actually changes.
                if ((this.Enregistrement.MEMO_RESSOURCE ?? "") != (value ?? ""))
                {
                    this.Enregistrement.MEMO_RESSOURCE = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Couleur
        /// </summary>
        public Color Couleur
        {
            // The colour is stored as a 32-bit ARGB integer. Before loading, Color.Empty is
            // returned.
            get { if (EstCharger == false) return Color.Empty; return Color.FromArgb(this.Enregistrement.COULEUR); }
            set
            {
                // The comparison uses ToArgb, so a named colour and an unnamed colour with the
                // same ARGB value count as equal and do not mark the record as modified.
                if (this.Enregistrement.COULEUR != value.ToArgb())
                {
                    this.Enregistrement.COULEUR = value.ToArgb();
                    _blnModifier = true;
                }
            }
        }


        /// <summary>
        /// Calendrier
        /// </summary>
        public string Code_Calendrier { get { return this.Enregistrement.COD_CALENDRIER; } }

        /// <summary>
        /// Code Activité ou opération par défaut
        /// </summary>
        public string Code_Activite_Defaut
        {
            // Valider requires a non-blank default activity to exist and to use the same
            // production unit as this resource (machine mode only).
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.COD_ACTIVITE_DEFAUT; }
            set
            {
                // Clearing the production unit also clears this value, through
                // Code_Unite_Oeuvre_A_Produire.
                if ((this.Enregistrement.COD_ACTIVITE_DEFAUT ?? "") != (value ?? ""))
                {
                    this.Enregistrement.COD_ACTIVITE_DEFAUT = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Code Unite oeuvre
        /// </summary>
        public string Code_Unite_Oeuvre_A_Produire
        {
            // The production unit drives both the cadence unit and the operative unit; see the
            // setter below.
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.COD_UNITE_OEUVRE; }
            set
            {
                // Nothing happens when the new value equals the stored one, with null treated as
                // empty.
                if ((Enregistrement.COD_UNITE_OEUVRE ?? "") != (value ?? ""))
                {
                    // Both the stored unit and the new value must be non-null here, because Trim
                    // is called on them. If the old unit is blank, or if the new unit is blank,
                    // both dependent units simply follow the new value.
                    if (Enregistrement.COD_UNITE_OEUVRE.Trim().Length == 0 ||
                        (Enregistrement.COD_UNITE_OEUVRE.Trim().Length != 0 && value.Trim().Length == 0))
                    {
                        Enregistrement.COD_UNITE_OEUVRE_CAD = value;
                        Enregistrement.COD_UNITE_OEUVRE_OPE = value;
                    }
                    else
                    {
                        // Both dependent units follow the new value only when they both still
                        // match the old production unit. Example: unit KG, cadence KG, operative
                        // KG, new value T: all three become T.
                        if ((Code_Unite_Oeuvre_Cadence ?? "") == (Enregistrement.COD_UNITE_OEUVRE ?? "") &&
                            (Code_Unite_Oeuvre_Operatoire ?? "") == (Enregistrement.COD_UNITE_OEUVRE ?? ""))
                        {
                            Enregistrement.COD_UNITE_OEUVRE_CAD = value;
                            Enregistrement.COD_UNITE_OEUVRE_OPE = value;
                        }
                        else
                        {
                            // When only the operative unit matches the old value, only that one
                            // follows. Example: unit KG, cadence H, operative KG, new value T:
                            // operative becomes T and cadence stays H. If neither matches, both
                            // are kept.
                            if ((Code_Unite_Oeuvre_Operatoire ?? "") == (Enregistrement.COD_UNITE_OEUVRE ?? ""))
                                Enregistrement.COD_UNITE_OEUVRE_OPE = value;
                        }
                    }
                    // The production unit is written last, because the comparisons above need its
                    // old value.
                    Enregistrement.COD_UNITE_OEUVRE = value;

                    // A blank unit resets the dependent defaults. The order matters: the cadence
                    // and setup setters only write while Calcul_Automatique is still true, so
                    // automatic calculation is switched off only after them.
                    if (value.Trim().Length == 0)
                    {
                        Code_Activite_Defaut = string.Empty;
                        Cadence_Moyenne_Defaut = 0;
                        Reglage_Defaut = 0;
                        Pourcentage_Gache_Variable = 0.0M;
                        // Switching automatic calculation off also copies the production unit, now
                        // blank, into the cadence and operative units.
                        Calcul_Automatique = false;
                    }
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Code Unite oeuvre Operatoire
        /// </summary>
        public string Code_Unite_Oeuvre_Operatoire
        {
            // Outside automatic calculation, Valider forces this unit to equal the production
            // unit.
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.COD_UNITE_OEUVRE_OPE; }
            set
            {
                // The value is written only when it actually changes.
                if ((Enregistrement.COD_UNITE_OEUVRE_OPE ?? "") != (value ?? ""))
                {
                    // A cadence unit that was identical to the operative unit follows it. Example:
                    // cadence M, operative M, new value H: both become H. If the cadence unit was
                    // different, it is kept.
                    if ((Enregistrement.COD_UNITE_OEUVRE_CAD ?? "") == (Enregistrement.COD_UNITE_OEUVRE_OPE ?? ""))
                        Enregistrement.COD_UNITE_OEUVRE_CAD = value;
                    Enregistrement.COD_UNITE_OEUVRE_OPE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Code Unite oeuvre Cadence
        /// </summary>
        public string Code_Unite_Oeuvre_Cadence
        {
            // With automatic calculation on, Valider requires this unit to exist.
            get { if (EstCharger == false) return string.Empty; return this.Enregistrement.COD_UNITE_OEUVRE_CAD; }
            set
            {
                // This setter has no cascade; only the cadence unit changes.
                if ((Enregistrement.COD_UNITE_OEUVRE_CAD ?? "") != (value ?? ""))
                {
                    Enregistrement.COD_UNITE_OEUVRE_CAD = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Durée réglage par défaut
        /// </summary>
        public int Reglage_Defaut
        {
            // Returns 0 before loading.
            get { if (EstCharger == false) return 0; return Enregistrement.DUREE_REGLAGE; }
            set
            {
                // Writes are ignored unless automatic calculation is on. Callers must therefore
                // enable Calcul_Automatique before setting a duration. Before loading,
                // Calcul_Automatique reads false, so nothing is written.
                if (Enregistrement.DUREE_REGLAGE != value && Calcul_Automatique == true)
                {
                    Enregistrement.DUREE_REGLAGE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Cadence Moyenne Defaut
        /// </summary>
        public int Cadence_Moyenne_Defaut
        {
            // With automatic calculation on, Valider requires this value to be non-zero.
            get { if (EstCharger == false) return 0; return this.Enregistrement.CADENCE_MOYENNE; }
            set
            {
                // As with Reglage_Defaut, the value is stored only while automatic calculation is
                // on.
                if (Enregistrement.CADENCE_MOYENNE != value && Calcul_Automatique == true)
                {
                    Enregistrement.CADENCE_MOYENNE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Flag Calcul Automatique
        /// </summary>
        public bool Calcul_Automatique
        {
            // Returns false before loading, which also blocks the cadence and setup setters.
            get { if (EstCharger == false) return false; return Enregistrement.FLAG_CALCUL_AUTOMATIQUE; }
            set
            {
                // Setting the current value again does nothing.
                if (Enregistrement.FLAG_CALCUL_AUTOMATIQUE != value)
                {
                    Enregistrement.FLAG_CALCUL_AUTOMATIQUE = value;
                    // Turning automatic calculation off aligns the cadence and operative units on
                    // the production unit. Each of those setters marks the record as modified only
                    // if its value actually changes.
                    if (value == false)
                    {
                        Code_Unite_Oeuvre_Cadence = Code_Unite_Oeuvre_A_Produire;
                        Code_Unite_Oeuvre_Operatoire = Code_Unite_Oeuvre_A_Produire;
                    }
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Pourcentage gache variable
        /// </summary>
        public decimal Pourcentage_Gache_Variable
        {
            // Returns 0 before loading.
            get { if (EstCharger == false) return 0.0M; return this.Enregistrement.POURC_GACHE_VARIABLE; }
            set
            {
                // Decimal comparison, so 5.0 and 5.00 count as equal.
                if (this.Enregistrement.POURC_GACHE_VARIABLE != value)
                {
                    this.Enregistrement.POURC_GACHE_VARIABLE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Retourne la libellé du code activité/opération par défaut
        /// </summary>
        /// <returns></returns>
        public string Libelle_Activite_Defaut
        {
            get
            {
                // The check is on Enregistrement rather than EstCharger. COD_ACTIVITE_DEFAUT must
                // be non-null because Trim is called on it. The label comes from the parent
                // ACTIVITE row.
                if (Enregistrement != null && Enregistrement.COD_ACTIVITE_DEFAUT.Trim().Length > 0 && Enregistrement.ACTIVITERow != null)
                { return Enregistrement.ACTIVITERow.LIB_ACTIVITE; }
                return string.Empty;
            }
        }

        /// <summary>
        /// Retourne la libellé unite Oeuvre
        /// </summary>
        /// <returns></returns>
        public string Libelle_Unite_Oeuvre_Production
        {
            get
            {
                // The label comes from the UNITE_OEUVRE parent row for the production unit. An
                // empty string is returned when the code is blank or the parent row is missing.
                if (Enregistrement != null && Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0 && Enregistrement.UNITE_OEUVRERow != null)
                { return Enregistrement.UNITE_OEUVRERow.LIB_UNITE_OEUVRE; }
                return string.Empty;
            }
        }
        /// <summary>
        /// Retourne la libellé unite Oeuvre Cadence
        /// </summary>
        /// <returns></returns>
        public string Libelle_Unite_Oeuvre_Cadence
        {
            get
            {
                // Uses the relation that joins UNITE_OEUVRE to the cadence-unit column, which is
                // separate from the production-unit relation.
                if (Enregistrement != null && Enregistrement.COD_UNITE_OEUVRE_CAD.Trim().Length > 0 && Enregistrement.UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE != null)
                { return Enregistrement.UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE.LIB_UNITE_OEUVRE; }
                return string.Empty;
            }
        }

        /// <summary>
        /// Retourne la libellé unite Oeuvre Operatoire
        /// </summary>
        /// <returns></returns>
        public string Libelle_Unite_Oeuvre_Operatoire
        {
            get
            {
                // Uses the relation that joins UNITE_OEUVRE to the operative-unit column.
                if (Enregistrement != null && Enregistrement.COD_UNITE_OEUVRE_OPE.Trim().Length > 0 && Enregistrement.UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE != null)
                { return Enregistrement.UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE.LIB_UNITE_OEUVRE; }
                return string.Empty;
            }
        }

        /// <summary>
        /// Ordre
        /// </summary>
        public int Ordre { get { if (EstCharger == false) return 0; return this.Enregistrement.ORDRE; } }

        /// <summary>
        /// Active une formule contrainte
        /// </summary>
        public bool Active_Formule_Contrainte_Expert
        {
            // When this flag is off at save time, Enregistrer clears the formula identifier and
            // its label.
            get { if (EstCharger == false) return false; return Enregistrement.FLAG_MODE_EXPERT_CONTRAINTE_ACTIF; }
            set
            {
                // Switching the flag does not itself check that a formula is set.
                if (Enregistrement.FLAG_MODE_EXPERT_CONTRAINTE_ACTIF != value)
                {
                    Enregistrement.FLAG_MODE_EXPERT_CONTRAINTE_ACTIF = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Identifiant Formule Contrainte Expert
        /// </summary>
        public int ID_Formule_Contrainte_Expert
        {
            // Est_Tache_Compatible looks up this identifier in MethodesCalculPlanning.
            get { if (EstCharger == false) return 0; return Enregistrement.ID_METHODE_CALCUL_EXPERT_CONTRAINTE; }
            set
            {
                // Charger refreshes the displayed formula label from the matching method; this
                // setter does not.
                if (Enregistrement.ID_METHODE_CALCUL_EXPERT_CONTRAINTE != value)
                {
                    Enregistrement.ID_METHODE_CALCUL_EXPERT_CONTRAINTE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Read-only aliases named like the RESSOURCE columns. Each one delegates to the matching
        /// property, so before loading they return empty strings.
        /// </summary>
        public string COD_RESSOURCE { get { return Code_Ressource; } }

        public string LIB_RESSOURCE { get { return Libelle; } }

        public string COD_UNITE_OEUVRE { get { return Code_Unite_Oeuvre_A_Produire; } }
        public string LIB_UNITE_OEUVRE { get { return Libelle_Unite_Oeuvre_Production; } }
        public string COD_UNITE_OEUVRE_OPE { get { return Code_Unite_Oeuvre_Operatoire; } }
        public string LIB_UNITE_OEUVRE_OPE { get { return Libelle_Unite_Oeuvre_Operatoire; } }
        public string COD_UNITE_OEUVRE_CAD { get { return Code_Unite_Oeuvre_Cadence; } }
        public string LIB_UNITE_OEUVRE_CAD { get { return Libelle_Unite_Oeuvre_Cadence; } }

        #region VestigeVb6

        /// <summary>
        /// The getter always returns null and the setter ignores its value.
        /// </summary>
        public claAppGestionActiviteRessource claAppGestionActiviteRessource { get { return null; } set { } }

        /// <summary>
        /// Gives callers the live needs collection, not a copy.
        /// </summary>
        public claAppGestionRessourceBesoinsCollection Ressource_Besoin { get { return _oColBesoins; } }

        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public claAppGestionRessource() : base()
        {
            // Only the buffers are prepared here. The dataset, calendar and collection fields are
            // assigned only by the other constructor.
            Initialise_Tableaux();
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public claAppGestionRessource(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            // The buffers must exist before the collections below can refer back to this object.
            Initialise_Tableaux();
            // Tells the base class which table holds the records and which of its columns hold the
            // colour, the default sort order, the code and the label.
            _dtSource = _oPlanning.dsRessource.RESSOURCE;
            _strNomChampCouleur = _oPlanning.dsRessource.RESSOURCE.COULEURColumn.ColumnName;
            _strTriDefaut = _oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName;
            _strNomChampCode = _oPlanning.dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName;
            _strNomChampLibelle = _oPlanning.dsRessource.RESSOURCE.LIB_RESSOURCEColumn.ColumnName;

            // The calendar starts read-only. Charger and Ajouter later replace that setting with
            // this object's own flag.
            _oClaCalendrier = new claAppGestionCalendrier(p_oBag, p_oPlanning);
            _oClaCalendrier.Lecture_Seule = true;
            _oColInformationProcess = new claAppGestionRessourceInformationProcessCollection(p_oBag, p_oPlanning);
            // Each collection gets a back reference to this resource as RessourceMaitre. Dupliquer
            // sets it again after unloading the collections.
            _oColInformationProcess.RessourceMaitre = this;
            _oColBesoins = new claAppGestionRessourceBesoinsCollection(p_oBag, p_oPlanning);
            _oColBesoins.RessourceMaitre = this;

            // Registers one field index as non-cancellable and three field indices as excluded, in
            // the base-class lists.
            _lstIDChampsNonAnnulable.Add(2);
            _lstIDChampsExclus.Add(25);
            _lstIDChampsExclus.Add(26);
            _lstIDChampsExclus.Add(27);
        }

        /// <summary>
        /// Initialise des tableaux
        /// </summary>
        private void Initialise_Tableaux()
        {
            // Each buffer is created on the first call and only cleared on later calls, so the
            // same instances are reused across save and cancel.
            if (_tab_Supprimer_MatriceElementTechnique == null) _tab_Supprimer_MatriceElementTechnique = new List<int>();
            else _tab_Supprimer_MatriceElementTechnique.Clear();
            if (_tab_Supprimer_ReglageElementTechnique == null) _tab_Supprimer_ReglageElementTechnique = new List<int>();
            else _tab_Supprimer_ReglageElementTechnique.Clear();
            if (_tab_Supprimer_CadenceElementTechnique == null) _tab_Supprimer_CadenceElementTechnique = new List<int>();
            else _tab_Supprimer_CadenceElementTechnique.Clear();
            if (_tab_Supprimer_TacheElementTechnique == null) _tab_Supprimer_TacheElementTechnique = new List<int>();
            else _tab_Supprimer_TacheElementTechnique.Clear();
            if (_tab_Ajouter_Element_Technique == null) _tab_Ajouter_Element_Technique = new Dictionary<int, bool>();
            else _tab_Ajouter_Element_Technique.Clear();
        }

        /// <summary>
        /// Récupérer un record à partir du code
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_strCode"></param>
        /// <param name="p_claRessource"></param>
        /// <param name="p_blnEnregistre"></param>
        /// <returns></returns>
        public static bool Factory(ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, string p_strCode, out claAppGestionRessource p_claRessource, bool p_blnEnregistre = true)
        {
            // Looks in the planning's resource cache first; a cached instance is returned as it
            // is.
            p_claRessource = (claAppGestionRessource)p_oPlanning.Collection_Ressources[p_strCode];
            if (p_claRessource == null)
            {
                // On a cache miss, a new instance is built and loaded. Charger reports a missing
                // row or a load error in a dialog and makes Factory return false.
                p_claRessource = new claAppGestionRessource(p_oPlanning.Bag, p_oPlanning);
                if (p_claRessource.Charger(p_strCode))
                {
                    // Exceptions from adding to the cache are caught and ignored, so the loaded
                    // instance is still returned.
                    try
                    { p_oPlanning.Collection_Ressources.Add(p_strCode, p_claRessource); }
                    catch (Exception)
                    { }
                    // With p_blnEnregistre, the fresh instance is validated and saved at once.
                    // Valider's result is not checked: if validation fails, Enregistrer shows its
                    // not-validated message and returns false, yet Factory still returns true.
                    if (p_blnEnregistre)
                    {
                        int intCodeRetour = -1;
                        p_claRessource.Valider(ref intCodeRetour);
                        p_claRessource.Enregistrer();
                    }
                    return true;
                }
                return false;
            }
            else
            {
                // For a cached, loaded instance, EndEdit commits any proposed values on its row.
                // Charger or Enregistrer reopens the edit later.
                if (p_claRessource.EstCharger == true)
                    p_claRessource.Enregistrement.EndEdit();
            }
            return true;
        }
        /// <summary>
        /// Décharger
        /// </summary>
        /// <returns></returns>
        public override bool Decharger()
        {
            // This override only reports success. The actual release happens in DechargerInt.
            return true;
        }

        /// <summary>
        /// Décharger
        /// </summary>
        /// <returns></returns>
        public bool DechargerInt()
        {
            // Without a row there is nothing to cancel, and the unload goes straight to the
            // companions.
            if (Enregistrement != null)
            {
                // Only rows that Charger or Ajouter put into edit mode need their proposed values
                // dealt with.
                if (_blnEdition)
                {
                    // If there are pending changes, the user is asked whether to discard them.
                    // Answering No stops the unload, returns false and leaves everything loaded.
                    if (f_ControleDataModifiees() == true)
                    {
                        _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0356", "La ressource a été modifiée, désirez-vous annuler les modifications en cours ?", null);
                        _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0357", "Contrôle de gestion des ressources", null);
                        if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                            Enregistrement.CancelEdit();
                        else
                            return false;
                    }
                    else
                        Enregistrement.CancelEdit();
                }
            }

            // The calendar and both collections are unloaded before the row reference and the
            // flags are cleared.
            _oClaCalendrier.Decharger();
            _oColInformationProcess.Decharger();
            _oColBesoins.Decharger();
            _rowDetail = null;
            _blnCharger = false;
            // Clearing the valid flag means a later Enregistrer requires a fresh Valider.
            _blnValide = false;

            return true;
        }

        /// <summary>
        /// Charger un enregistrement
        /// </summary>
        /// <param name="p_strCodeRessource"></param>
        /// <returns></returns>
        public override bool Charger(object p_strCodeRessource)
        {
            // ToString is called outside any try block, so a null code throws
            // NullReferenceException here.
            return Charger(p_strCodeRessource.ToString());
        }

        /// <summary>
        /// Charger un enregistrement
        /// </summary>
        /// <param name="p_strCodeRessource"></param>
        /// <returns></returns>
        public bool Charger(string p_strCodeRessource)
        {
            try
            {
                // Primary-key lookup in the RESSOURCE table. Because the lookup is inside the try
                // block, an exception is reported as a load error.
                _rowDetail = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_strCodeRessource.ToString());

                // An unknown code shows an error dialog and leaves the object unloaded.
                if (_rowDetail == null)
                {
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0358", "La ressource n'existe pas", null);
                    _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0357", "Contrôle de gestion des ressources", null);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }

                // The loaded flag is set before the companions load, because their loading and the
                // label properties below read the row through this object.
                _blnCharger = true;
                _oClaCalendrier.Lecture_Seule = _blnLectureSeule;
                // The calendar is loaded under the code stored on the row.
                _oClaCalendrier.Charger(this.Enregistrement.COD_CALENDRIER);
                _oColInformationProcess.Charger();
                _blnValide = false;

                // An edit is opened only when the object is writable and the row has no Proposed
                // version, which means it is not already in edit. Otherwise _blnEdition stays
                // false, and DechargerInt and Annuler skip the work they do only for edited rows.
                if (_blnLectureSeule == false && _rowDetail.HasVersion(DataRowVersion.Proposed) == false)
                {
                    _blnEdition = true;
                    Enregistrement.BeginEdit();
                }
                else
                    _blnEdition = false;

                // Runs after the edit has opened and before the display columns below are
                // refreshed.
                this.f_SauvegardeData();

                // Section baseline that Enregistrer compares against.
                _strCodeGroupeRessourceOrg = this.Code_Section;
                // The stored section label is refreshed when it differs from the live one. If the
                // row was Unchanged before this write, AcceptChanges is called so that the refresh
                // alone does not mark the row as modified.
                if ((this.Enregistrement.SUP_LIB_GROUPE ?? "") != (this.Libelle_Section ?? ""))
                {
                    bool blnChange = (this.Enregistrement.RowState == DataRowState.Modified || this.Enregistrement.RowState == DataRowState.Added);
                    this.Enregistrement.SUP_LIB_GROUPE = this.Libelle_Section;
                    if (blnChange == false)
                        this.Enregistrement.AcceptChanges();
                }
                // Cadence baseline for the task recalculation check in Enregistrer.
                _intCadenceOrg = this.Enregistrement.CADENCE_MOYENNE;

                // When the formula identifier matches a known calculation method, the stored
                // formula label is refreshed from that method's Libelle. When there is no match,
                // the stored label is left as it is.
                claAppGestionMethodeCalcul l_oClaAppGestionMethodeCalcul = _oPlanning.MethodesCalculPlanning.FindByID(this.Enregistrement.ID_METHODE_CALCUL_EXPERT_CONTRAINTE);
                if (l_oClaAppGestionMethodeCalcul != null)
                {
                    if ((Enregistrement.SUP_LIB_FORMULE_CONTRAINTE ?? "") != (l_oClaAppGestionMethodeCalcul.Libelle ?? ""))
                        Enregistrement.SUP_LIB_FORMULE_CONTRAINTE = l_oClaAppGestionMethodeCalcul.Libelle;
                }

                // The needs are loaded by resource code. The stored count is updated only when
                // loading succeeded and the count differs.
                _oColBesoins.Charger(this.Code_Ressource);
                if (_oColBesoins.EstCharger == true && this.Enregistrement.SUP_NB_BESOINS_AFFECTES != _oColBesoins.Count)
                    this.Enregistrement.SUP_NB_BESOINS_AFFECTES = _oColBesoins.Count;
            }
            catch (Exception)
            {
                // Any exception during loading shows a generic error dialog and leaves the object
                // unloaded.
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0359", "Erreur lors du chargement de la ressource", null);
                _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0357", "Contrôle de gestion des ressources", null);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Valider les valeurs du record en cours
        /// </summary>
        /// <returns></returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Controler_Code receives the code by reference and may rewrite it. The possibly
            // changed code is written back to the row before the result is returned.
            bool localControler_Code()
            {
                string l_strCode = Enregistrement.COD_RESSOURCE;
                bool blnRetour = ObvaLio.AppLayer.claAppDonnee.Controler_Code(ref l_strCode);
                Enregistrement.COD_RESSOURCE = l_strCode;
                return blnRetour;
            }

            // The flag is cleared first, so every early return below leaves the record
            // unvalidated.
            _blnValide = false;
            // When nothing is loaded, the method returns true, but _blnValide stays false, so
            // Enregistrer still refuses.
            if (_blnCharger == false) return true;

            string l_strCodeValid;
            string l_strLibelleValid;
            string l_strGroupeValid;

            // In service mode, the field names used in messages come from registry labels.
            // Otherwise fixed localized texts are used.
            if (_oPlanning.Mode_Service == true)
            {
                l_strCodeValid = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Ressource).ToString();
                l_strLibelleValid = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Ressource).ToString();
                l_strGroupeValid = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource).ToString();
            }
            else
            {
                l_strCodeValid = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0091", "Code machine", null);
                l_strLibelleValid = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0092", "Libellé machine", null);
                l_strGroupeValid = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0087", "Section", null);
            }

            _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0329", "Validation de la ressource", null);
            // p_intCodeRetour reports the last step reached: 1 code, 2 label, 3 section, 4 default
            // activity, 5 production unit, 6 cadence unit, 7 operative unit, 8 cadence value, 9
            // calendar, 10 process information, 11 needs, and 0 for success.
            p_intCodeRetour = 1;
            // Trimming writes back to the row, so validation also normalizes the stored code. The
            // code must be non-null at this point.
            this.Enregistrement.COD_RESSOURCE = this.Enregistrement.COD_RESSOURCE.Trim();
            if (this.Enregistrement.COD_RESSOURCE.Length == 0)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", new string[] { l_strCodeValid });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (localControler_Code() == false)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0219", "Le code n'est pas conforme.", null);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // The duplicate check runs only for new records. A new row is added to the table only
            // in Enregistrer, so any row found here belongs to another resource.
            if (_blnNouveau == true && _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(Enregistrement.COD_RESSOURCE) != null)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0330", "Le code '%1' existe déjà.", new string[] { Enregistrement.COD_RESSOURCE });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            p_intCodeRetour = 2;
            // The label is trimmed in place, like the code.
            this.Enregistrement.LIB_RESSOURCE = this.Enregistrement.LIB_RESSOURCE.Trim();
            if (this.Enregistrement.LIB_RESSOURCE.Length == 0)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", new string[] { l_strLibelleValid });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // The label check receives both the label and this resource's code.
            if (_oPlanning.dsRessource.RESSOURCE.ExistsLibelle(Enregistrement.LIB_RESSOURCE, Enregistrement.COD_RESSOURCE) == true)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0221", "Le libellé '%1' existe déjà.", new string[] { Enregistrement.LIB_RESSOURCE });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            p_intCodeRetour = 3;
            // The section code is trimmed in place and must not be blank.
            this.Enregistrement.COD_GROUPE_RESSOURCE = this.Enregistrement.COD_GROUPE_RESSOURCE.Trim();
            if (this.Enregistrement.COD_GROUPE_RESSOURCE.Length == 0)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", new string[] { l_strGroupeValid });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // The section must exist in GROUPE_RESSOURCE. This failure sets the message but opens
            // no dialog.
            if (_oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ExistsCode(Enregistrement.COD_GROUPE_RESSOURCE) == false)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0360", "Le code '%1' n'est pas connu.", new string[] { l_strGroupeValid });
                return false;
            }

            // Steps 4 to 8 apply only in machine mode.
            if (_oPlanning.Mode_Service == false)
            {
                p_intCodeRetour = 4;
                // A read-only activity object is used only to read the default activity's unit.
                ObvaLio.claAppGestionActivite l_ofrmActivite = new ObvaLio.claAppGestionActivite(_oBag, _oPlanning);
                l_ofrmActivite.Lecture_Seule = true;

                // A blank default activity is accepted. A non-blank one must load, and its
                // production unit must equal this resource's production unit, with null treated as
                // empty.
                if (this.Enregistrement.COD_ACTIVITE_DEFAUT.Trim().Length > 0)
                {
                    if (l_ofrmActivite.Charger(this.Enregistrement.COD_ACTIVITE_DEFAUT) == false)
                    {
                        if (_oPlanning.Mode_Service == true)
                            _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0360", "Le code '%1' n'est pas connu.", new string[] { _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0603", "Activité", null) });
                        else
                            _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0360", "Le code '%1' n'est pas connu.", new string[] { _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0451", "Opération", null) });
                        return false;
                    }
                    else
                    {
                        if ((l_ofrmActivite.Enregistrement.COD_UNITE_OEUVRE ?? "") != (this.Enregistrement.COD_UNITE_OEUVRE ?? ""))
                        {
                            if (_oPlanning.Mode_Service == true)
                                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0361", "Le code '%1' n'a pas la même unité d'œuvre que la machine..", new string[] { _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0603", "Activité", null) });
                            else
                                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0361", "Le code '%1' n'a pas la même unité d'œuvre que la machine..", new string[] { _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0451", "Opération", null) });
                            return false;
                        }
                    }
                }

                p_intCodeRetour = 5;
                // A blank production unit is accepted. A non-blank one must exist.
                // Unite_Oeuvre_Existe sets the message without a dialog.
                if (string.IsNullOrWhiteSpace(Enregistrement.COD_UNITE_OEUVRE) == false)
                {
                    if (Unite_Oeuvre_Existe(Enregistrement.COD_UNITE_OEUVRE) == false)
                        return false;
                }

                //Controle Cadence
                if (Enregistrement.FLAG_CALCUL_AUTOMATIQUE == true)
                {
                    // With automatic calculation on, the cadence unit and the operative unit must
                    // both exist, and the average cadence must be non-zero.
                    p_intCodeRetour = 6;
                    if (Unite_Oeuvre_Existe(Enregistrement.COD_UNITE_OEUVRE_CAD) == false)
                        return false;


                    p_intCodeRetour = 7;
                    if (Unite_Oeuvre_Existe(Enregistrement.COD_UNITE_OEUVRE_OPE) == false)
                        return false;

                    p_intCodeRetour = 8;
                    if (Cadence_Moyenne_Defaut == 0)
                    {
                        // A zero cadence is refused only in automatic mode; in manual mode it is
                        // allowed.
                        _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#1439", "La cadence doit être saisie en mode de calcul automatique.", null);
                        return false;
                    }
                }
                else
                {
                    // Without automatic calculation, both units are aligned on the production
                    // unit. These setters can mark the record as modified during validation.
                    Code_Unite_Oeuvre_Cadence = Code_Unite_Oeuvre_A_Produire;
                    Code_Unite_Oeuvre_Operatoire = Code_Unite_Oeuvre_A_Produire;
                }
            }
            else
            {
                // In service mode, the production unit is forced to UNI through the setter, and
                // its cascade can also update the dependent units. The two copies that follow then
                // make sure both equal UNI.
                Code_Unite_Oeuvre_A_Produire = "UNI";
                Code_Unite_Oeuvre_Cadence = Code_Unite_Oeuvre_A_Produire;
                Code_Unite_Oeuvre_Operatoire = Code_Unite_Oeuvre_A_Produire;
            }

            p_intCodeRetour = 9;
            int l_intCodeRetour = -1;
            // The calendar is validated in both modes. Its own return code is not passed on.
            if (_oClaCalendrier.Valider(ref l_intCodeRetour) == false)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0363", "Le calendrier associé n'est pas valide.", null);
                return false;
            }

            //SI PAS MODE SERVICE : c'est les machine sinon c'est des services
            if (_oPlanning.Mode_Service == false)
            {
                // The process information and the needs are validated only in machine mode.
                p_intCodeRetour = 10;
                l_intCodeRetour = -1;
                if (_oColInformationProcess.Valider(ref l_intCodeRetour) == false)
                {
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#1440", "Les informations process ne sont pas valides.", null);
                    return false;
                }

                p_intCodeRetour = 11;
                l_intCodeRetour = -1;
                if (_oColBesoins.Valider(ref l_intCodeRetour) == false)
                {
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#1834", "Les besoins associés ne sont pas valides.", null);
                    return false;
                }
            }


            // Reached only when every step passed; this is the only place that sets the valid flag
            // to true.
            p_intCodeRetour = 0;
            _blnValide = true;
            return true;
        }

        /// <summary>
        /// Ajouter un enregistrement
        /// </summary>
        /// <param name="p_strCodeRessource"></param>
        /// <returns></returns>
        public override bool Ajouter(string p_strCodeRessource)
        {
            // The calendar takes this object's read-only flag before it is created.
            _oClaCalendrier.Lecture_Seule = _blnLectureSeule;
            try
            {
                // The new row stays outside the RESSOURCE table until Enregistrer adds it.
                _rowDetail = _oPlanning.dsRessource.RESSOURCE.InitNewRow(p_strCodeRessource);
                // The code is stored in upper case, and the process information below uses the
                // same upper-cased code.
                this.Enregistrement.COD_RESSOURCE = p_strCodeRessource.ToUpper();

                // The registry flag is unboxed as bool. When it is set, the next automatic colour
                // is used; otherwise the row is white.
                if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Ressource) == true)
                    this.Enregistrement.COULEUR = Get_Prochaine_Couleur();
                else
                {
                    this.Enregistrement.COULEUR = Color.White.ToArgb();
                }
                // A fresh calendar code is reserved and the calendar is created under it. If that
                // creation fails, the calendar's message is returned with a false result.
                this.Enregistrement.COD_CALENDRIER = _oClaCalendrier.getNextCodeCalendrier();
                if (_oClaCalendrier.Ajouter(this.Enregistrement.COD_CALENDRIER) == false)
                {
                    _strMessage = _oClaCalendrier.Dernier_Message;
                    _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0357", "Contrôle de gestion des ressources", null);
                    return false;
                }
                _oColInformationProcess.Charger(p_strCodeRessource.ToUpper());
                // Marks the object as loaded and in edit mode without a BeginEdit call; the row is
                // still new at this point.
                _blnCharger = true;
                _blnEdition = true;
                f_SauvegardeData();
            }
            catch (Exception)
            {
            }

            // Exceptions inside the try block are swallowed. The object is still marked as new and
            // the method still returns true.
            _blnNouveau = true;
            return true;
        }
        /// <summary>
        /// Enregistrer un enregistrement
        /// </summary>
        /// <returns></returns>
        public override bool Enregistrer()
        {
            // Only a successful Valider since the last load or unload allows saving.
            if (_blnValide == false)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            try
            {
                // Proposed values are committed before the row is added or its values are
                // propagated.
                this.Enregistrement.EndEdit();
                if (this._blnNouveau == true)
                {
                    // Only for a duplicate (Dupliquer set ORDRE to the source's value plus one),
                    // the base class adjusts the ORDRE column starting from that value before the
                    // row is inserted.
                    if (this._strCodeDupliquer.Trim().Length > 0)
                    {
                        Gestion_Decalage_Ordre_Montant(_oPlanning.dsRessource.RESSOURCE.ORDREColumn, this.Enregistrement.ORDRE);
                    }
                    // The row joins the table and the instance joins the cache under its code.
                    _oPlanning.dsRessource.RESSOURCE.AddRESSOURCERow(this.Enregistrement);
                    _oPlanning.Collection_Ressources.Add(Code_Ressource, this);

                    // enregistrer le paramétrage des éléments techniques
                    for (int i = 1; i <= 20; i++)
                    {
                        // Only numbers 1 to 20 are written; buffer entries outside that range are
                        // ignored. A missing relation row is created with the buffered visibility,
                        // both transition flags off and a fixed duration of 0.
                        if (_tab_Ajouter_Element_Technique.ContainsKey(i) == true)
                        {
                            ObvaLio.dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE(this.Enregistrement.COD_RESSOURCE, (short)i);
                            if (l_oRowRelation == null)
                            {
                                l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.NewRESSOURCE_ELEMENT_TECHNIQUERow();
                                l_oRowRelation.COD_RESSOURCE = this.Enregistrement.COD_RESSOURCE;
                                l_oRowRelation.NUM_ELEMENT_TECHNIQUE = (short)i;
                                l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = _tab_Ajouter_Element_Technique[i];
                                l_oRowRelation.FLAG_ACTIVE_MATRICE_TRANSITION = false;
                                l_oRowRelation.FLAG_ACTIVE_DUREE_TRANSITION_FIXE = false;
                                l_oRowRelation.DUREE_TRANSITION_FIXE = 0;
                                _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.AddRESSOURCE_ELEMENT_TECHNIQUERow(l_oRowRelation);
                            }
                        }
                    }

                    // For a duplicate, the source's activity, cadence and setup links are copied.
                    // The duplicated process-information lines and needs are then moved to the new
                    // code.
                    if (_strCodeDupliquer.Trim().Length > 0)
                    {
                        f_Copie_Relation_Activite();

                        foreach (claAppGestionRessourceInformationProcess l_oProc in _oColInformationProcess.Informations.Values)
                        {
                            l_oProc.Code_Ressource = this.Code_Ressource;
                        }

                        foreach (claAppGestionRessourceBesoin l_oItem in this._oColBesoins.Values)
                        {
                            l_oItem.Code_Ressource = this.Code_Ressource;
                        }
                    }
                    // The buffers are cleared, the record stays flagged as modified, and it is no
                    // longer treated as new.
                    Initialise_Tableaux();
                    _blnModifier = true;
                    _blnNouveau = false;
                }
                else
                {
                    // On an existing record, every current task of this resource whose section
                    // differs from the resource's section is moved to that section. The filter
                    // uses column names taken from RESSOURCE and applies them to the TACHE table.
                    string l_strFiltre = string.Empty;
                    AddFiltreEgale(this._oPlanning.dsRessource.RESSOURCE.COD_RESSOURCEColumn, ref l_strFiltre,this.Enregistrement.COD_RESSOURCE,false);
                    AddFiltreDifferent(this._oPlanning.dsRessource.RESSOURCE.COD_GROUPE_RESSOURCEColumn, ref l_strFiltre, this.Enregistrement.COD_GROUPE_RESSOURCE, false);
                    foreach(DataRow l_oRow in this._oPlanning.dsTache.TACHE.Select(l_strFiltre, "", DataViewRowState.CurrentRows))
                    {
                        ObvaLio.dsTache1.TACHERow l_oTachRow = (ObvaLio.dsTache1.TACHERow)l_oRow;
                        l_oTachRow.COD_GROUPE_RESSOURCE = this.Enregistrement.COD_GROUPE_RESSOURCE;
                        l_oTachRow.EndEdit();    
                    }

                    // enregistrer le paramétrage des éléments techniques
                    for (int i = 1; i <= 20; i++)
                    {
                        if (_tab_Ajouter_Element_Technique.ContainsKey(i) == true)
                        {
                            // As for a new record, a missing relation row is created from the
                            // buffer.
                            ObvaLio.dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE(this.Enregistrement.COD_RESSOURCE, (short)i);
                            if (l_oRowRelation == null)
                            {
                                l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.NewRESSOURCE_ELEMENT_TECHNIQUERow();
                                l_oRowRelation.COD_RESSOURCE = this.Enregistrement.COD_RESSOURCE;
                                l_oRowRelation.NUM_ELEMENT_TECHNIQUE = (short)i;
                                l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = _tab_Ajouter_Element_Technique[i];
                                l_oRowRelation.FLAG_ACTIVE_MATRICE_TRANSITION = false;
                                l_oRowRelation.FLAG_ACTIVE_DUREE_TRANSITION_FIXE = false;
                                l_oRowRelation.DUREE_TRANSITION_FIXE = 0;
                                _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.AddRESSOURCE_ELEMENT_TECHNIQUERow(l_oRowRelation);
                            }
                            else
                            {
                                // An existing row takes the buffered visibility. Hiding it also
                                // switches off both transition flags, while the fixed duration is
                                // kept.
                                l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = _tab_Ajouter_Element_Technique[i];
                                if (_tab_Ajouter_Element_Technique[i] == false)
                                {
                                    l_oRowRelation.FLAG_ACTIVE_MATRICE_TRANSITION = false;
                                    l_oRowRelation.FLAG_ACTIVE_DUREE_TRANSITION_FIXE = false;
                                }
                            }
                            // Each relation row is committed, and the record is flagged as
                            // modified.
                            l_oRowRelation.EndEdit();
                            _blnModifier = true;
                        }
                    }

                    // recalcul des tâches si la cadence ou le réglage a changé
                    if (_intCadenceOrg != Enregistrement.CADENCE_MOYENNE || _intReglageOrg != Enregistrement.DUREE_REGLAGE)
                    {
                        // Only cached tasks whose resource code equals this resource's code are
                        // recalculated.
                        foreach (claAppGestionTache l_oTache in _oPlanning.Collection_Taches.Values)
                        {
                            if ((l_oTache.COD_RESSOURCE ?? "") == (Enregistrement.COD_RESSOURCE ?? ""))
                            {
                                l_oTache.Recalcul_Tache();
                            }
                        }
                    }
                    // The deletion buffers are applied before Initialise_Tableaux empties them.
                    // Running the two steps in the other order would lose the pending deletions.
                    f_Supprimer_Table_Liees();

                    Initialise_Tableaux();
                }
                // The companions are saved after the main row, so they find the resource in place.
                _oClaCalendrier.Enregistrer();

                _oColInformationProcess.Enregistrer();

                _oColBesoins.Enregistrer();

                // Without expert mode, the formula identifier goes back to 0 and its stored label
                // is cleared.
                if (this.Enregistrement.FLAG_MODE_EXPERT_CONTRAINTE_ACTIF == false)
                {
                    Enregistrement.ID_METHODE_CALCUL_EXPERT_CONTRAINTE = 0;
                    Enregistrement.SUP_LIB_FORMULE_CONTRAINTE = string.Empty;
                }
                // The stored needs count is taken after the needs collection has been saved.
                Enregistrement.SUP_NB_BESOINS_AFFECTES = this._oColBesoins.Count;

                // New baselines, so the next save recalculates tasks only for later changes.
                _intCadenceOrg = this.Enregistrement.CADENCE_MOYENNE;
                _intReglageOrg = this.Enregistrement.DUREE_REGLAGE;

                // Reloads the process information of this resource's cached tasks if the
                // collection asked for it. The request is reset in every case.
                f_Actualise_Liste_IP_Taches();
                f_SauvegardeData();

                // A changed section makes every cached task of this resource reload its section
                // and save itself.
                if ((_strCodeGroupeRessourceOrg ?? "") != (this.Code_Section ?? ""))
                {
                    f_Recharge_Tache_Section();
                }
                // The edit is reopened, so later changes are buffered again, as after Charger.
                Enregistrement.BeginEdit();
                _blnModifier = false;
            }
            catch (Exception ex)
            {
                // Any exception shows a not-saved message and returns false. Steps already done,
                // such as EndEdit or table inserts, stay in place.
                f_Message_Objet_Non_Enregistrer(ex.Message);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Supprimer un enregistrement
        /// </summary>
        /// <returns></returns>
        public override bool Supprimer()
        {
            string l_strFiltreRqt = string.Empty;
            if (_oPlanning.Mode_Service == true)
            {
                _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource).ToString();
                _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource).ToString();
            }
            else
            {
                _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0087", "Section", null);
                _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0090", "Machine", null);
            }
            // Deleting requires a loaded record that has passed Valider.
            if (_blnCharger == false)
            {
                f_Message_Objet_Non_Charger();
                return false;
            }
            if (_blnValide == false)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0364", "Contrôle de gestion : Suppression impossible", null);
            //test dans les activités
            AddFiltreEgale(this._oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn, ref l_strFiltreRqt, this.Enregistrement.COD_RESSOURCE, false);
            // Any current activity link to this resource blocks the deletion, and the message is
            // worded for service or machine mode.
            if (_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(l_strFiltreRqt, "", DataViewRowState.CurrentRows).Length != 0)
            {
                if (_oPlanning.Mode_Service == true)
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0365", "La ressource %1 est lié à une activité", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
                else
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0366", "La machine %1  est liée à une Opération", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            //test dans les taches
            if (_oPlanning.dsTache.TACHE.Select(l_strFiltreRqt, "", DataViewRowState.CurrentRows).Length != 0)
            {
                if (_oPlanning.Mode_Service == true)
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0367", "La ressource %1 est liée à une tâche", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
                else
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0368", "La machine %1 est liée à une tâche", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            //test dans les modes affichage
            l_strFiltreRqt = string.Empty;
            // Looks for display-mode rows whose code column holds this resource's code and whose
            // type column equals 1.
            AddFiltreEgale(_oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.COD_GROUPE_OU_RESSOURCEColumn, ref l_strFiltreRqt, this.Enregistrement.COD_RESSOURCE, false);
            AddFiltreEgale(_oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.TYPE_GROUPE_OU_RESSOURCEColumn, ref l_strFiltreRqt, 1, false);
            if (_oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.Select(l_strFiltreRqt, "", DataViewRowState.CurrentRows).Length != 0)
            {
                if (_oPlanning.Mode_Service == true)
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0369", "La ressource %1 est liée à un mode d'affichage", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
                else
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0370", "La machine %1 est liée à un mode d'affichage", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            //delete des informations process
            _oColInformationProcess.Supprimer();
            // The process information is marked as deleted and then validated. If that validation
            // fails, the deletion stops with an error dialog.
            int l_intRetour = -1;
            if (_oColInformationProcess.Valider(ref l_intRetour) == false)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#1441", "Erreur lors de la suppression des Informations Process", null);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // The needs are marked as deleted before the user is asked to confirm.
            _oColBesoins.Supprimer();


            _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0357", "Contrôle de gestion des ressources", null);
            _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0326", "Etes-vous sûr de vouloir supprimer %1 ?", new string[] { this.Enregistrement.COD_RESSOURCE + " - " + this.Enregistrement.LIB_RESSOURCE });
            // Only Yes runs the actual deletion. No leaves the method returning true without
            // removing the row.
            if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                try
                {
                    // On failure, the message already set by f_Supprimer_Ressource is shown.
                    if (f_Supprimer_Ressource() == false)
                    {
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }
                catch (Exception l_objErreur)
                {
                    // The new exception carries only the original message.
                    throw new Exception(l_objErreur.Message);
                }
            }
            return true;
        }
        /// <summary>
        /// Annuler les modifications
        /// </summary>
        /// <returns></returns>
        public override bool Annuler()
        {
            //on remet les element technique en place
            if (_blnEdition == true && _tab_Ajouter_Element_Technique != null)
            {
                // Each buffered visibility is inverted back onto its relation row, because
                // Controle_Element_Technique_Change had already written the buffered value there.
                // Example: hiding element 4 set its row to false and buffered false, so this loop
                // sets the row back to true. Transition settings are left unchanged.
                foreach (int i in _tab_Ajouter_Element_Technique.Keys)
                {
                    ObvaLio.dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE(this.Enregistrement.COD_RESSOURCE, (short)i);
                    if (l_oRowRelation != null)
                    {
                        l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = !_tab_Ajouter_Element_Technique[i];
                    }
                    //on ne touche pas au paramétrage
                }
                // The buffer is cleared here, and Initialise_Tableaux then clears the deletion
                // lists as well.
                _tab_Ajouter_Element_Technique.Clear();
            }
            Initialise_Tableaux();
            //on remet les informations process en place
            _oColInformationProcess.Annuler();

            //on remet les besoins en place
            _oColBesoins.Annuler();

            // The companions are restored before the base class cancels the row itself.
            return base.Annuler();
        }
        /// <summary>
        /// Dupliquer
        /// </summary>
        /// <param name="p_Code"></param>
        /// <returns></returns>
        public override bool Dupliquer(object p_Code)
        {
            claAppGestionRessource l_ofrmGestRessource = null;
            // The source resource is fetched through the cache without being saved. If it cannot
            // be loaded, nothing is created.
            if (Factory(_oPlanning, p_Code.ToString(), out l_ofrmGestRessource, false) == false)
            {
                f_Message_Objet_Non_Creer();
                return false;
            }

            string l_strCodeRessource = l_ofrmGestRessource.Enregistrement.COD_RESSOURCE; ;
            string l_strLibelleRessource = l_ofrmGestRessource.Enregistrement.LIB_RESSOURCE;
            // Dupliquer_Code derives the new code and label from the source values, both passed by
            // reference.
            Dupliquer_Code(ref l_strCodeRessource, ref l_strLibelleRessource);

            // When Ajouter succeeds, every column of the source row is copied over the new row.
            // The new code is then restored, because ItemArray also copied the source code.
            if (this.Ajouter(l_strCodeRessource) == true)
            {
                _strCodeDupliquer = l_ofrmGestRessource.Enregistrement.COD_RESSOURCE;
                this.Enregistrement.ItemArray = l_ofrmGestRessource.Enregistrement.ItemArray;
                this.Enregistrement.COD_RESSOURCE = l_strCodeRessource;

                // The copied calendar code still points to the source calendar. The row gets a
                // fresh code, and the calendar object duplicates the source calendar.
                string l_strCodeCalendrier = this.Enregistrement.COD_CALENDRIER;
                this.Enregistrement.COD_CALENDRIER = _oClaCalendrier.getNextCodeCalendrier();
                this._oClaCalendrier.Dupliquer(l_strCodeCalendrier);

                // The duplicate is placed right after the source in the ORDRE sequence;
                // Enregistrer adjusts the order from there.
                this.Enregistrement.ORDRE = l_ofrmGestRessource.Enregistrement.ORDRE + 1;
                this.Enregistrement.LIB_RESSOURCE = l_strLibelleRessource;

                if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Ressource) == true)
                    this.Enregistrement.COULEUR = Get_Prochaine_Couleur();

                // The source's hidden technical elements are sent through
                // Controle_Element_Technique_Change with false. The new code has no relation rows
                // yet, so this buffers them as hidden, and Enregistrer later creates their rows as
                // not visible.
                foreach (ObvaLio.dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow l_oRow in l_ofrmGestRessource.Elements_Techniques_Inactifs())
                {
                    Controle_Element_Technique_Change(l_oRow.NUM_ELEMENT_TECHNIQUE, false);
                }
                // The collections are unloaded, attached to this resource again and refilled from
                // the source code. Enregistrer moves them to the new code when it saves.
                this._oColInformationProcess.Decharger();
                this._oColInformationProcess.RessourceMaitre = this;
                this._oColInformationProcess.Dupliquer(l_ofrmGestRessource.Code_Ressource);
                // The source colour is copied back here, after the process-information
                // duplication, so the duplicate ends up with the source's colour.
                this.Enregistrement.COULEUR = l_ofrmGestRessource.Enregistrement.COULEUR;

                this._oColBesoins.Decharger();
                this._oColBesoins.RessourceMaitre = this;
                this._oColBesoins.Dupliquer(l_ofrmGestRessource.Code_Ressource);
            }
            // Decharger on the source only reports success, so the cached source stays loaded.
            l_ofrmGestRessource.Decharger();
            // Called whether or not Ajouter succeeded.
            this.f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Controle Unicite
        /// </summary>
        /// <param name="p_Code"></param>
        /// <param name="p_Libelle"></param>
        /// <returns></returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            // The code and label are quoted by SqlTools.PrepareString. True means that no current
            // row matches either the code or the label.
            string l_strFiltre = _oPlanning.dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code, true);
            l_strFiltre += " OR " + _oPlanning.dsRessource.RESSOURCE.LIB_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Libelle, true);
            return (_oPlanning.dsRessource.RESSOURCE.Select(l_strFiltre, "", DataViewRowState.CurrentRows).Length == 0);
        }

        /// <summary>
        /// Retourne la liste des taches
        /// </summary>
        /// <param name="p_blnAPanifier"></param>
        /// <returns></returns>
        public DataView getListeTaches(bool p_blnAPanifier)
        {
            string l_strFiltre = string.Empty;

            // Filters on this resource and on the planning flag.
            AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref l_strFiltre, this.Code_Ressource, false);
            AddFiltreEgale(_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref l_strFiltre, p_blnAPanifier, false);
            
            // The whole TACHE table is copied, with an extra empty string column named sem. The
            // view therefore works on a detached copy, and edits made through it do not reach the
            // planning table.
            DataTable l_dtbListeTache = _oPlanning.dsTache.TACHE.Copy();
            l_dtbListeTache.Columns.Add("sem", typeof (string));
            // Rows are sorted by task start date, ascending.
            return new DataView(l_dtbListeTache, l_strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " ASC", DataViewRowState.CurrentRows);
        }

        /// <summary>
        /// Retourner toutes les taches de la ressource
        /// </summary>
        /// <param name="p_dteDebut"></param>
        /// <param name="p_dteFin"></param>
        /// <returns></returns>
        public DataView getListeToutesTaches(DateTime? p_dteDebut = null, DateTime? p_dteFin = null)
        {
            string l_strFiltre = string.Empty;
            // Each bound is applied only when given, and both bounds are inclusive on the start
            // date. Example: debut 1 March and fin 31 March keep the tasks starting on any day
            // from 1 to 31 March.
            AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref l_strFiltre, this.Code_Ressource, false);
            if (p_dteDebut.HasValue)
                AddFiltreSuperieurEgale(_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref l_strFiltre, p_dteDebut, false);
            if (p_dteFin.HasValue)
                AddFiltreInferieurEgale(_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref l_strFiltre, p_dteFin, false);
            // As in getListeTaches, the view works on a copy of TACHE.
            return new DataView(_oPlanning.dsTache.TACHE.Copy(), l_strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " ASC", DataViewRowState.CurrentRows);
        }

        /// <summary>
        /// Controle Element Technique Change
        /// </summary>
        /// <param name="p_intNumElementTechnique"></param>
        /// <param name="p_blnActive"></param>
        /// <returns></returns>
        public bool Controle_Element_Technique_Change(int p_intNumElementTechnique, bool p_blnActive)
        {
            // These flags collect which clean-up lists the element joins. No list is updated
            // before every confirmation has passed, so a refusal at any prompt leaves all four
            // lists unchanged.
            bool blnSupMatrice = false;
            bool blnSupTaches = false;
            bool blnSupRegalge = false;
            bool blnSupCadence = false;
            if (_blnCharger == false)
            {
                f_Message_Objet_Non_Charger();
            }

            // Element number 0 is refused with an error dialog.
            if (p_intNumElementTechnique == 0)
            {
                _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0371", "Gestion des ressouces", null);
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0372", "Le numéro de l'élément technique n'est pas valide", null);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // Activation marks the relation row as visible when it exists and always buffers true.
            // There is no prompt and no clean-up.
            if (p_blnActive == true)
            {
                dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE(this.Enregistrement.COD_RESSOURCE, (short)p_intNumElementTechnique);
                if (l_oRowRelation == null)
                {
                    if (_tab_Ajouter_Element_Technique.ContainsKey(p_intNumElementTechnique) == true)
                        _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = true;
                    else
                        _tab_Ajouter_Element_Technique.Add(p_intNumElementTechnique, true);
                }
                else
                {
                    l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = true;
                    if (_tab_Ajouter_Element_Technique.ContainsKey(p_intNumElementTechnique) == true)
                        _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = true;
                    else
                        _tab_Ajouter_Element_Technique.Add(p_intNumElementTechnique, true);
                }
                _blnModifier = true;
            }
            else
            {
                // Deactivation marks an existing relation row as hidden right away and buffers
                // false whether or not the row exists.
                ObvaLio.dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRowRelation = _oPlanning.dsRessource.RESSOURCE_ELEMENT_TECHNIQUE.FindByCOD_RESSOURCENUM_ELEMENT_TECHNIQUE(this.Enregistrement.COD_RESSOURCE, (short)p_intNumElementTechnique);

                if (l_oRowRelation != null)
                {
                    l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = false;
                    if (_tab_Ajouter_Element_Technique.ContainsKey(p_intNumElementTechnique) == true)
                        _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = false;
                    else
                        _tab_Ajouter_Element_Technique.Add(p_intNumElementTechnique, false);
                    _blnModifier = true;
                }
                else
                {
                    if (_tab_Ajouter_Element_Technique.ContainsKey(p_intNumElementTechnique) == true)
                        _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = false;
                    else
                        _tab_Ajouter_Element_Technique.Add(p_intNumElementTechnique, false);
                    _blnModifier = true;
                }

                //controle de l'existance d'un paragametrage :1/ matrices
                //si en update, controle sur activité a faire/matrice de transition
                if (l_oRowRelation != null)
                {
                    // With transition settings on the row, the user must confirm (the default
                    // button is No). A refusal puts the buffer and the row back to visible and
                    // returns false; acceptance queues the element for the matrix list.
                    if (l_oRowRelation.FLAG_ACTIVE_MATRICE_TRANSITION == true || l_oRowRelation.FLAG_ACTIVE_DUREE_TRANSITION_FIXE == true)
                    {
                        _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0528", "Confirmation", null);
                        _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0374", " Il existe des temps de transition saisis pour cette machine et cet élément technique.%/%/Etes-vous sûr de vouloir inhiber cet élément technique ?", null);
                        if (f_Message(MessageBoxButtons.YesNo, 0, MessageBoxDefaultButton.Button2, MessageBoxIcon.Warning) == DialogResult.Yes)
                        {
                            blnSupMatrice = true;
                            _blnModifier = true;
                        }
                        else
                        {
                            // Refusing puts the pending entry and the row back to visible.
                            _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = true;
                            l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = true;
                            return false;
                        }
                    }
                    else
                    {
                        // Without transition settings, the element is queued for removal of its
                        // task values instead of the matrix list.
                        _blnModifier = true;
                        blnSupTaches = true;
                    }
                }

                //2/Réglage
                ObvaLio.dsActiviteRessource0.ACTIVITE_RESSOURCERow l_oRowActiviteRessource;
                bool blnTrouve = false;
                // Scans this resource's activity links until one uses the element in its setup
                // settings, under the imposition types handled by the cases below.
                string l_strCritere = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(this.Enregistrement.COD_RESSOURCE, true);
                foreach (DataRow l_oRow in _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(l_strCritere, "", DataViewRowState.CurrentRows))
                {
                    l_oRowActiviteRessource = (ObvaLio.dsActiviteRessource0.ACTIVITE_RESSOURCERow)l_oRow;
                    bool blnSortie = false;
                    switch (l_oRowActiviteRessource.TYPE_IMPOSITION_DUREE_REGLAGE)
                    {
                        case 2://Paramétrage
                            if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 == p_intNumElementTechnique)
                            {
                                blnTrouve = true;
                                blnSortie = true;
                            }
                            break;
                        case 3://Paramétrage complexe
                            if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 == p_intNumElementTechnique || l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 == p_intNumElementTechnique)
                            {
                                blnTrouve = true; blnSortie = true;
                            }
                            break;
                    }
                    if (blnSortie == true)
                        break;
                }

                // If a link uses the element, the user must confirm again. A refusal puts the
                // buffer and the row back and returns false. Either way, without a refusal the
                // element joins the setup clean-up list.
                if (blnTrouve == true)
                {
                    _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0528", "Confirmation", null);
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0375", " Cet élément technique intervient dans la détermination du temps de réglage de cette machine pour au moins une opération.%/%/Etes-vous sûr de vouloir inhiber cet élément technique ? ", null);
                    if (f_Message(MessageBoxButtons.YesNo, 0, MessageBoxDefaultButton.Button2, MessageBoxIcon.Warning) == DialogResult.Yes)
                    { blnSupRegalge = true; _blnModifier = true; }
                    else
                    { _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = true; if (l_oRowRelation != null) l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = true; return false; }
                }
                else
                { _blnModifier = true; blnSupRegalge = true; }

                //3/Cadence
                blnTrouve = false;
                // The same scan for cadence settings. The cadence imposition codes in the cases
                // below differ from the setup ones above.
                l_strCritere = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(this.Enregistrement.COD_RESSOURCE, true);
                foreach (DataRow l_oRow in _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(l_strCritere, "", DataViewRowState.CurrentRows))
                {
                    l_oRowActiviteRessource = (ObvaLio.dsActiviteRessource0.ACTIVITE_RESSOURCERow)l_oRow;
                    bool blnSortie = false;
                    switch (l_oRowActiviteRessource.TYPE_IMPOSITION_CADENCE)
                    {
                        case 3://Paramétrage
                            if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 == p_intNumElementTechnique)
                            {
                                blnTrouve = true;
                                blnSortie = true;
                            }
                            break;
                        case 4://Paramétrage complexe
                            if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 == p_intNumElementTechnique || l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 == p_intNumElementTechnique)
                            {
                                blnTrouve = true;
                                blnSortie = true;
                            }
                            break;
                    }
                    if (blnSortie == true)
                        break;
                }

                // Same confirmation rule as for setup. Without a refusal, the element joins the
                // cadence clean-up list.
                if (blnTrouve == true)
                {
                    _strTitre = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0528", "Confirmation", null);
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0376", " Cet élément technique intervient dans la détermination de la cadence de cette machine pour au moins une opération.%/%/Etes-vous sûr de vouloir inhiber cet élément technique ?", null);
                    if (f_Message(MessageBoxButtons.YesNo, 0, MessageBoxDefaultButton.Button2, MessageBoxIcon.Warning) == DialogResult.Yes)
                    { blnSupCadence = true; _blnModifier = true; }
                    else
                    { _tab_Ajouter_Element_Technique[p_intNumElementTechnique] = true; if (l_oRowRelation != null) l_oRowRelation.FLAG_ELEMENT_TECHNIQUE_VISIBLE = true; return false; }
                }
                else
                { _blnModifier = true; blnSupCadence = true; }
            }

            // The matrix list and the task list exclude each other: an element queued for the
            // matrix list never joins the task list.
            if (blnSupMatrice == true)
            {
                _tab_Supprimer_MatriceElementTechnique.Add(p_intNumElementTechnique);
            }
            else
                if (blnSupTaches == true)
            {
                _tab_Supprimer_TacheElementTechnique.Add(p_intNumElementTechnique);
            }

            if (blnSupRegalge == true)
            {
                _tab_Supprimer_ReglageElementTechnique.Add(p_intNumElementTechnique);
            }
            if (blnSupCadence == true)
            {
                _tab_Supprimer_CadenceElementTechnique.Add(p_intNumElementTechnique);
            }
            return true;
        }

        /// <summary>
        /// Uniter OEuvre Change
        /// </summary>
        /// <param name="p_strCodeUniteOeuvre"></param>
        /// <returns></returns>
        public bool Controle_Unite_Oeuvre_Change(string p_strCodeUniteOeuvre)
        {
            // Only records whether the stored production unit is still blank; the method always
            // returns true.
            if (Enregistrement.COD_UNITE_OEUVRE.Trim().Length == 0)
            {
                _blnUniteOeuvreChange = true;
            }
            return true;
        }

        /// <summary>
        /// Ressource Dans Activite
        /// </summary>
        /// <returns></returns>
        public bool Ressource_Dans_Activite()
        {
            // Sets RessourcePrincipale on a fresh activity-link object, and returns true when that
            // object's Enregistrements is non-empty.
            claAppGestionActiviteRessource l_ofrmActivite = new claAppGestionActiviteRessource(_oBag, _oPlanning);
            l_ofrmActivite.RessourcePrincipale = Enregistrement.COD_RESSOURCE;
            if (l_ofrmActivite.Enregistrements.Length != 0)
            { return true; }
            return false;
        }

        /// <summary>
        /// Ressource Dans Tache
        /// </summary>
        /// <returns></returns>
        public bool Ressource_Dans_Tache()
        {
            // Delegates the check to a fresh task object.
            claAppGestionTache l_ClassTache = new claAppGestionTache(_oBag, _oPlanning);
            return l_ClassTache.Ressource_Dans_Tache(Enregistrement.COD_RESSOURCE);
        }

        /// <summary>
        /// Element technique actif
        /// </summary>
        /// <returns></returns>
        public List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow> Elements_Techniques_Actifs()
        {
            List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow> l_Rows;
            int l_intCount = 0;

            l_Rows = new List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow>();
            // Enregistrement must not be null here, because its relation rows are read before the
            // loaded flag is checked.
            dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow[] l_RowActifs = Enregistrement.GetRESSOURCE_ELEMENT_TECHNIQUERows();

            if (EstCharger == true)
            {
                foreach (ObvaLio.dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow l_oRow in _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Rows)
                {
                    // Deleted and detached configuration rows are skipped.
                    if (l_oRow.RowState != DataRowState.Deleted && l_oRow.RowState != DataRowState.Detached)
                    {
                        bool blnTrouve = false;
                        foreach (dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRelRow in l_RowActifs)
                        {
                            //creation
                            if (EstNouveau)
                            {
                                if (_tab_Ajouter_Element_Technique.ContainsKey(l_oRow.NUM_ELEMENT_TECHNIQUE))
                                {
                                    if (_tab_Ajouter_Element_Technique[l_oRow.NUM_ELEMENT_TECHNIQUE])
                                    {
                                        l_Rows.Add(l_oRow);
                                        l_intCount = l_intCount + 1;
                                    }
                                    blnTrouve = true;
                                }
                            }
                            else
                            {
                                // For a saved record, the relation row decides: a visible row
                                // lists the element, a hidden row leaves it out, and no row at all
                                // lists it.
                                if (l_oRow.NUM_ELEMENT_TECHNIQUE == l_oRelRow.NUM_ELEMENT_TECHNIQUE)
                                {
                                    if (l_oRelRow.FLAG_ELEMENT_TECHNIQUE_VISIBLE == true)
                                    {
                                        l_Rows.Add(l_oRow);
                                        l_intCount = l_intCount + 1;
                                    }
                                    blnTrouve = true;

                                    break;
                                }
                            }
                        }
                        // For a new record, the buffer decides: true lists the element, false
                        // leaves it out, and a missing entry leaves the element listed by the
                        // fallback below.
                        if (EstNouveau && blnTrouve == false && _tab_Ajouter_Element_Technique.ContainsKey(l_oRow.NUM_ELEMENT_TECHNIQUE))
                        {
                            if (_tab_Ajouter_Element_Technique[l_oRow.NUM_ELEMENT_TECHNIQUE])
                            {
                                l_Rows.Add(l_oRow);
                                l_intCount = l_intCount + 1;
                            }
                            blnTrouve = true;
                        }
                        // Elements that nothing above claimed count as active by default.
                        if (blnTrouve == false)
                        {
                            l_Rows.Add(l_oRow);
                            l_intCount = l_intCount + 1;
                        }
                    }
                }
            }
            return l_Rows;
        }

        /// <summary>
        /// Element Technique inActif
        /// </summary>
        /// <returns></returns>
        public List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow> Elements_Techniques_Inactifs()
        {
            List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow> l_Rows;
            int l_intCount = 0;

            // As in Elements_Techniques_Actifs, Enregistrement must not be null here.
            dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow[] l_RowActifs = this.Enregistrement.GetRESSOURCE_ELEMENT_TECHNIQUERows();
            l_Rows = new List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow>();
            if (EstCharger == true)
            {
                foreach (ObvaLio.dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow l_oRow in _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Rows)
                {
                    if (l_oRow.RowState != DataRowState.Deleted && l_oRow.RowState != DataRowState.Detached)
                    {
                        // For a new record, only elements buffered as false are inactive.
                        if (EstNouveau)
                        {
                            if (_tab_Ajouter_Element_Technique.ContainsKey(l_oRow.NUM_ELEMENT_TECHNIQUE))
                            {
                                if (_tab_Ajouter_Element_Technique[l_oRow.NUM_ELEMENT_TECHNIQUE] == false)
                                {
                                    l_Rows.Add(l_oRow);
                                    l_intCount = l_intCount + 1;
                                }
                            }
                        }
                        else
                        {
                            // For a saved record, only elements with a hidden relation row are
                            // inactive; elements without any row are not listed.
                            foreach (dsRessource0.RESSOURCE_ELEMENT_TECHNIQUERow l_oRelRow in l_RowActifs)
                            {
                                if (l_oRow.NUM_ELEMENT_TECHNIQUE == l_oRelRow.NUM_ELEMENT_TECHNIQUE && l_oRelRow.FLAG_ELEMENT_TECHNIQUE_VISIBLE == false)
                                {
                                    l_Rows.Add(l_oRow);
                                    l_intCount = l_intCount + 1;
                                }
                            }                            
                        }
                    }
                }
            }
            return l_Rows;
        }

        /// <summary>
        /// Test si le record existe
        /// </summary>
        /// <param name="p_intNumELement"></param>
        /// <returns></returns>
        public bool Test_Element_Technique_Actif(int p_intNumELement)
        {
            // Uses the same rules as Elements_Techniques_Actifs, so an element with no relation
            // row counts as active.
            List<dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow> l_Rows = Elements_Techniques_Actifs();
            foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow l_oRow in l_Rows)
            {
                if (l_oRow.NUM_ELEMENT_TECHNIQUE == p_intNumELement)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Retourne les informations process actif
        /// </summary>
        /// <returns></returns>
        public List<dsConfigInfoProcess.CONFIG_INFO_PROCESSRow> Informations_Process_Actifs()
        {
            // Returns an empty list before loading.
            List<dsConfigInfoProcess.CONFIG_INFO_PROCESSRow> l_Rows = new List<dsConfigInfoProcess.CONFIG_INFO_PROCESSRow>();
            if (EstCharger == true)
            {
                foreach (ObvaLio.dsConfigInfoProcess.CONFIG_INFO_PROCESSRow item in _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Rows)
                {
                    if (item.RowState != DataRowState.Deleted && item.RowState != DataRowState.Detached)
                    {
                        // Keeps configuration rows whose number exists in the collection and is
                        // marked Visible there.
                        if (Est_Information_Process_Active_Sur_Ressource(item.NUM_INFO_PROCESS))
                        {
                            l_Rows.Add(item);
                        }
                    }
                }
            }
            return l_Rows;
        }

        /// <summary>
        /// Copie le calendrier selon l'année pour cet enregistrement
        /// </summary>
        /// <param name="p_oClaCalendrier"></param>
        /// <param name="p_intAnnee"></param>
        /// <returns></returns>
        public bool Copie_Calendrier(claAppGestionCalendrier p_oClaCalendrier, short p_intAnnee)
        {
            // Copies the year p_intAnnee from the given calendar into this resource's calendar.
            return Calendrier.Copie_Annee(p_oClaCalendrier, p_intAnnee);
        }

        /// <summary>
        /// Test si l'info process existe
        /// </summary>
        /// <param name="p_intNumInformation"></param>
        /// <returns></returns>
        public bool Est_Information_Process_Active_Sur_Ressource(int p_intNumInformation)
        {
            if (EstCharger == false)
                return false;

            // Unknown numbers and an unloaded object both give false.
            if (_oColInformationProcess.Informations.ContainsKey(p_intNumInformation))
            {
                return _oColInformationProcess.Informations[p_intNumInformation].Visible;
            }
            return false;
        }

        /// <summary>
        /// Maj info process
        /// </summary>
        /// <param name="p_Num_Info_Process"></param>
        /// <param name="p_Visible"></param>
        public void Maj_Info_Process(short p_Num_Info_Process, bool p_Visible)
        {
            if (EstCharger == false)
                return;

            // A known number is switched in place.
            if (this._oColInformationProcess.Informations.ContainsKey(p_Num_Info_Process))
            {
                this._oColInformationProcess.Activer_Info_Process(p_Num_Info_Process, p_Visible);
            }
            else
            {
                // An unknown number is added only when it is being made visible, and only if
                // Ajouter succeeds. Hiding an unknown number does nothing.
                if (p_Visible == true && _oColInformationProcess.Ajouter(p_Num_Info_Process))
                {
                    this._oColInformationProcess.Activer_Info_Process(p_Num_Info_Process, p_Visible);
                }
            }
        }

        /// <summary>
        /// Retourne la liste des besoins disponible pour la ressource
        /// </summary>
        /// <returns></returns>
        public List<claAppGestionBesoin> Liste_Besoins_Disponible()
        {
            List<claAppGestionBesoin> l_Return;

            // The list of all needs is built even when nothing is loaded; it is then discarded.
            List<claAppGestionBesoin> l_BesoinsTous = claAppGestionBesoin.getListeBesoins(_oBag, _oPlanning);
            if (EstCharger == true)
            {
                // Keeps the needs whose identifier is not among the associated ones, sorted by
                // Ordre.
                l_Return = l_BesoinsTous.Where(y => (Liste_Besoins_Associes().Where(x => (y.Identifiant == x.Identifiant)).Any() == false)).OrderBy(x => x.Ordre).ToList();
            }
            else
                l_Return = new List<claAppGestionBesoin>();
            return l_Return;
        }

        /// <summary>
        /// Retourne la liste des besoins associés
        /// </summary>
        /// <returns></returns>
        public List<claAppGestionBesoin> Liste_Besoins_Associes()
        {
            List<claAppGestionBesoin> l_Return = new List<claAppGestionBesoin>();
            if (EstCharger == true)
            {
                // Each line of the collection contributes its Besoin, and the result is sorted by
                // Ordre.
                foreach (claAppGestionRessourceBesoin item in this._oColBesoins.Values)
                {
                    l_Return.Add(item.Besoin);
                }
                l_Return = l_Return.OrderBy(x => x.Ordre).ToList();
            }
            return l_Return;
        }

        /// <summary>
        /// Ajout Besoin
        /// </summary>
        /// <param name="p_intIdentifiant"></param>
        /// <returns></returns>
        public bool Ajouter_Besoin(int p_intIdentifiant)
        {
            if (EstCharger == true)
            {
                // An identifier that is already attached, an unloaded object, or a failed Ajouter
                // gives false. Only a real addition marks the record as modified.
                if (this._oColBesoins.ContainsKey(p_intIdentifiant) == false)
                {
                    if (this._oColBesoins.Ajouter(p_intIdentifiant) == false)
                        return false;
                    else
                    {
                        _blnModifier = true;
                    }
                }
                else
                    return false;
            }
            else
                return false;
            return true;
        }

        /// <summary>
        /// Suppression Besoin
        /// </summary>
        /// <param name="p_intIdentifiant"></param>
        /// <returns></returns>
        public bool Retirer_Besoin(int p_intIdentifiant)
        {
            if (EstCharger == true)
            {
                if (this._oColBesoins.ContainsKey(p_intIdentifiant) == true)
                {
                    // Before removing, a standalone needs-line object is created and its Ajouter
                    // is called with this code and the identifier. If that call fails, nothing is
                    // removed.
                    claAppGestionRessourceBesoin l_oBesoin = new claAppGestionRessourceBesoin(_oBag, _oPlanning);
                    if (l_oBesoin.Ajouter(this.Code_Ressource, p_intIdentifiant) == false)
                        return false;
                    // Removing from the collection marks the record as modified.
                    this._oColBesoins.Remove(p_intIdentifiant);
                    _blnModifier = true;
                }
                else
                    return false;

            }
            else
                return false;
            return true;
        }

        /// <summary>
        /// Vérifier l'existance des unitée d'oeuvre
        /// </summary>
        /// <returns></returns>
        private bool Unite_Oeuvre_Existe(string p_Code)
        {
            // Loads the unit read-only only to prove that it exists. On failure, the message is
            // set and false is returned.
            claAppGestionUniteOeuvre l_UniteOeuvre = new claAppGestionUniteOeuvre(_oBag, _oPlanning);
            l_UniteOeuvre.Lecture_Seule = true;
            if (l_UniteOeuvre.Charger(p_Code) == false)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0362", "Le code 'Unité d'œuvre' n'est pas connu.", null);
                return false;
            }
            l_UniteOeuvre.Decharger();
            return true;
        }

        /// <summary>
        /// MAJ de l'uniter d'oeuvre des taches
        /// </summary>
        private bool Maj_Unite_Oeuvre_Tache()
        {
            return false;
        }

        /// <summary>
        /// Copie la relation entre la machine et l'activité (creation)
        /// </summary>
        private void f_Copie_Relation_Activite()
        {
            string l_strFiltre;

            // Copies the source resource's activity links, cadence rows and setup rows onto this
            // resource's code. Enregistrer calls this only for a duplicate.
            claAppGestionActiviteRessource l_ofrmActiviteRess = new claAppGestionActiviteRessource(_oBag, _oPlanning);
            l_strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn, ref l_strFiltre, this._strCodeDupliquer, false);

            dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow l_oRowCadence;
            dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow l_oRowReglage;
            foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow l_oRow in _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(l_strFiltre, "", DataViewRowState.CurrentRows))
            {
                // Each activity link is created through the link object, so it goes through that
                // object's own Valider and Enregistrer. A link that fails validation is not saved.
                if (l_ofrmActiviteRess.Ajouter(l_oRow.COD_ACTIVITE, this.Enregistrement.COD_RESSOURCE,1) == true)
                {
                    // ItemArray copies every column, including the source resource code, so the
                    // code is set again on the next line.
                    l_ofrmActiviteRess.Enregistrement.ItemArray = l_oRow.ItemArray;
                    l_ofrmActiviteRess.Enregistrement.COD_RESSOURCE = this.Enregistrement.COD_RESSOURCE;
                    int l_intCodeRetour = -1;
                    if (l_ofrmActiviteRess.Valider(ref l_intCodeRetour) == true)
                        l_ofrmActiviteRess.Enregistrer();
                }
            }

            l_strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn, ref l_strFiltre, this._strCodeDupliquer, false);
            foreach (dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow l_oRow in _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(l_strFiltre, "", DataViewRowState.CurrentRows))
            {
                // Cadence rows are cloned directly into the table, with only the resource code
                // changed.
                l_oRowCadence = _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NewACTIVITE_RESSOURCE_CADENCERow();
                l_oRowCadence.ItemArray = l_oRow.ItemArray;
                l_oRowCadence.COD_RESSOURCE = this.Enregistrement.COD_RESSOURCE;
                _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.AddACTIVITE_RESSOURCE_CADENCERow(l_oRowCadence);
            }

            l_strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_RESSOURCEColumn, ref l_strFiltre, this._strCodeDupliquer, false);
            foreach (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow l_oRow in _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(l_strFiltre, "", DataViewRowState.CurrentRows))
            {
                // Setup rows are cloned the same way.
                l_oRowReglage = _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NewACTIVITE_RESSOURCE_REGLAGERow();
                l_oRowReglage.ItemArray = l_oRow.ItemArray;
                l_oRowReglage.COD_RESSOURCE = this.Enregistrement.COD_RESSOURCE;
                _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.AddACTIVITE_RESSOURCE_REGLAGERow(l_oRowReglage);
            }
        }

        /// <summary>
        /// Suppression d'une ressource
        /// </summary>
        /// <returns></returns>
        private bool f_Supprimer_Ressource()
        {
            // Deletes every activity link of this resource through the link object. The first load
            // or delete failure stops the method with a message and returns false.
            claAppGestionActiviteRessource l_ofrmActiviteRess = new claAppGestionActiviteRessource(_oBag, _oPlanning);

            l_ofrmActiviteRess.RessourcePrincipale = Enregistrement.COD_RESSOURCE;


            foreach (string l_strCodeActiviteRessource in l_ofrmActiviteRess.ListeActiviteRessource())
            {
                if (l_ofrmActiviteRess.Charger(l_strCodeActiviteRessource) == true)
                {
                    if (l_ofrmActiviteRess.Supprimer() == false)
                    {
                        _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0377", "Erreur lors de la suppression de l'enregistrement %1 ", new string[] { l_ofrmActiviteRess.Enregistrement.COD_ACTIVITE + " - " + l_ofrmActiviteRess.Enregistrement.COD_RESSOURCE });
                        return false;
                    }
                }
                else
                {
                    _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0378", "Chargement impossible de l'enregistrement %1", new string[] { l_strCodeActiviteRessource + " - " + this.Enregistrement.COD_RESSOURCE });
                    return false;
                }
            }
            // Applies the pending technical-element deletions before the row itself goes.
            if (f_Supprimer_Table_Liees() == false)
            {
                _strMessage = _oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0379", "Erreur lors de la suppression des enregistrement liés à %1 ", new string[] { l_ofrmActiviteRess.Enregistrement.COD_ACTIVITE + " - " + l_ofrmActiviteRess.Enregistrement.COD_RESSOURCE });
                return false;
            }
            // The base class adjusts the ORDRE column from this resource's position. A failure
            // throws instead of returning false.
            if (Gestion_Decalage_Ordre(_oPlanning.dsRessource.RESSOURCE.ORDREColumn, this.Enregistrement.ORDRE) == false)
            {
                throw new Exception("Internal error changing orders in Ressource Table");
            }
            // The process-information deletions queued in Supprimer are saved before the
            // collection is unloaded.
            _oColInformationProcess.Enregistrer();
            _oColInformationProcess.Decharger();
            _oClaCalendrier.Decharger();
            // The calendar is reloaded under its code, and all its years and weeks are deleted. A
            // failure at either step throws.
            if (_oClaCalendrier.Charger(Enregistrement.COD_CALENDRIER) == true)
            {
                if (_oClaCalendrier.Annees.Supprimer_Tout() == false)
                    throw new Exception("Internal error : unable to delete records on year calendar");


                if (_oClaCalendrier.Semaines.Supprimer_Tout() == false)
                    throw new Exception("Internal error : unable to delete records on week calendar");
            }

            // Typed weeks, typed-day details and typed days belonging to the calendar are selected
            // by a code prefix made of the calendar code and a dash. Example: calendar C12 matches
            // C12-1 but not C123-1.
            foreach (dsCalendrier.SEMAINE_TYPERow item in _oPlanning.dsCalendrier.SEMAINE_TYPE.Select(_oPlanning.dsCalendrier.SEMAINE_TYPE.COD_SEMAINE_TYPEColumn.ColumnName + " LIKE '" + Enregistrement.COD_CALENDRIER + "-%'", "", DataViewRowState.CurrentRows))
            {
                item.Delete();
            }

            foreach (dsCalendrier.DETAIL_JOUR_TYPERow item in _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.Select(_oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName + " LIKE '" + Enregistrement.COD_CALENDRIER + "-%'", "", DataViewRowState.CurrentRows))
            {
                item.Delete();
            }

            foreach (dsCalendrier.JOUR_TYPERow item in _oPlanning.dsCalendrier.JOUR_TYPE.Select(_oPlanning.dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName + " LIKE '" + Enregistrement.COD_CALENDRIER + "-%'", "", DataViewRowState.CurrentRows))
            {
                item.Delete();
            }

            // The cache entry is removed before the row is deleted.
            _oPlanning.Collection_Ressources.Remove(Code_Ressource);
            // Delete marks a saved row as Deleted; on a row that was only added, ADO.NET removes
            // it from the table instead.
            Enregistrement.Delete();
            return true;
        }

        /// <summary>
        /// Supprimer les tables liées à la ressource
        /// elements techniques, machine element technique, tache element technique
        /// </summary>
        /// <returns></returns>
        private bool f_Supprimer_Table_Liees()
        {
            //suppression de la relation ET
            foreach (int item in this._tab_Supprimer_ReglageElementTechnique)
            {
                // For each setup element, every activity link of this resource has its setup and
                // cadence imposition reset when it uses that element. The setup rows for that
                // element are deleted next.
                claAppGestionActiviteRessource l_ofrmActiviteRess = new claAppGestionActiviteRessource(_oBag, _oPlanning);

                l_ofrmActiviteRess.RessourcePrincipale = Enregistrement.COD_RESSOURCE;
                foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow l_oRow in l_ofrmActiviteRess.Enregistrements)
                {
                    f_Supprimer_Parametrage_Activite_Ressource(l_oRow.COD_ACTIVITE, item);
                }
                l_ofrmActiviteRess.Decharger();

                //suppression des relation element technique/reglage
                f_Supprimer_Reglage_ParElement_Tech(item);
            }

            foreach (int item in this._tab_Supprimer_CadenceElementTechnique)
            {
                // The same treatment is applied for cadence elements, ending with the deletion of
                // their cadence rows.
                claAppGestionActiviteRessource l_ofrmActiviteRess = new claAppGestionActiviteRessource(_oBag, _oPlanning);

                l_ofrmActiviteRess.RessourcePrincipale = Enregistrement.COD_RESSOURCE;
                foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow l_oRow in l_ofrmActiviteRess.Enregistrements)
                {
                    f_Supprimer_Parametrage_Activite_Ressource(l_oRow.COD_ACTIVITE, item);
                }
                l_ofrmActiviteRess.Decharger();

                //suppression des relation element technique/cadence
                f_Supprimer_Cadence_ParElement_Tech(item);
            }

            // Task values are removed only for elements in the task list.
            foreach (int item in this._tab_Supprimer_TacheElementTechnique)
            {
                // suppression des parametrages dans les taches
                f_Supprimer_Tache_ParElement_Tech(item);
            }

            // Always returns true; the helpers called above have no failure path.
            return true;
        }

        /// <summary>
        /// Supprimer Reglage Par Element Tech
        /// </summary>
        /// <param name="p_intNumElementTechnique"></param>
        private void f_Supprimer_Reglage_ParElement_Tech(int p_intNumElementTechnique)
        {
            // The filter selects this resource's rows where either element column holds the
            // number. Example, element 3: resource = code AND (element 1 = 3 OR element 2 = 3).
            string l_strCritere = _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_RESSOURCEColumn.ColumnName + "=" + SqlTools.PrepareString(Enregistrement.COD_RESSOURCE, true);
            l_strCritere += " AND (" + _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_1Column.ColumnName + "=" + p_intNumElementTechnique.ToString();
            l_strCritere += " OR " + _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_2Column.ColumnName + "=" + p_intNumElementTechnique.ToString() + ")";

            // Select returns an array, so deleting rows inside the loop does not disturb the
            // iteration.
            foreach (DataRow l_oRow in _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(l_strCritere, "", DataViewRowState.CurrentRows))
            {
                ((ObvaLio.dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow)l_oRow).Delete();
                _blnModifier = true;
            }
        }

        /// <summary>
        /// Supprimer Parametrage Activite Ressource
        /// </summary>
        /// <param name="p_strCodeActivite"></param>
        /// <param name="p_intNumElementTechnique"></param>
        private void f_Supprimer_Parametrage_Activite_Ressource(String p_strCodeActivite, int p_intNumElementTechnique)
        {
            // on va chercher les enregistrements correspondant à la ressource.
            string l_strCritere = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(Enregistrement.COD_RESSOURCE, true);

            // The filter uses only the resource code, so every link of the resource is checked
            // against the element.
            foreach (DataRow l_oRow in _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(l_strCritere, "", DataViewRowState.CurrentRows))
            {
                ObvaLio.dsActiviteRessource0.ACTIVITE_RESSOURCERow l_oRowActiviteRessource = (ObvaLio.dsActiviteRessource0.ACTIVITE_RESSOURCERow)l_oRow;

                // A setup imposition that uses the element goes back to type 0. Type 2 checks
                // element 1 only; type 3 checks element 1 or element 2.
                switch (l_oRowActiviteRessource.TYPE_IMPOSITION_DUREE_REGLAGE)
                {
                    case 2://Paramétrage
                        if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 == p_intNumElementTechnique)
                            l_oRowActiviteRessource.TYPE_IMPOSITION_DUREE_REGLAGE = 0;
                        break;
                    case 3://Paramétrage complexe
                        if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_REGLAGE_1 == p_intNumElementTechnique || l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_REGLAGE_2 == p_intNumElementTechnique)
                            l_oRowActiviteRessource.TYPE_IMPOSITION_DUREE_REGLAGE = 0;
                        break;
                }

                // The same applies to the cadence imposition, with type 3 checking element 1 only
                // and type 4 checking either element.
                switch (l_oRowActiviteRessource.TYPE_IMPOSITION_CADENCE)
                {
                    case 3://Paramétrage
                        if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 == p_intNumElementTechnique)
                            l_oRowActiviteRessource.TYPE_IMPOSITION_CADENCE = 0;
                        break;
                    case 4://Paramétrage complexe
                        if (l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_PASSAGE_1 == p_intNumElementTechnique || l_oRowActiviteRessource.NUM_ELEMENT_TECHNIQUE_PASSAGE_2 == p_intNumElementTechnique)
                            l_oRowActiviteRessource.TYPE_IMPOSITION_CADENCE = 0;
                        break;
                }
            }
        }

        /// <summary>
        /// Supprimer Cadence Par Element Tech
        /// </summary>
        /// <param name="p_intNumElementTechnique"></param>
        private void f_Supprimer_Cadence_ParElement_Tech(int p_intNumElementTechnique)
        {
            // Same filter shape as for setup, applied to the cadence table.
            string l_strCritere = _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn.ColumnName + "=" + SqlTools.PrepareString(Enregistrement.COD_RESSOURCE, true);
            l_strCritere += " AND (" + _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_1Column.ColumnName + "=" + p_intNumElementTechnique.ToString();
            l_strCritere += " OR " + _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_2Column.ColumnName + "=" + p_intNumElementTechnique.ToString() + ")";

            // Rows are deleted from the array returned by Select, as for setup.
            foreach (DataRow l_oRow in _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(l_strCritere, "", DataViewRowState.CurrentRows))
            {
                ((ObvaLio.dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow)l_oRow).Delete();
                _blnModifier = true;
            }
        }

        /// <summary>
        /// Supprimer Tache Par Element Tech
        /// </summary>
        /// <param name="p_intNumElementTechnique"></param>
        private void f_Supprimer_Tache_ParElement_Tech(int p_intNumElementTechnique)
        {
            claAppGestionTache l_claTache = new claAppGestionTache();
            // Scans the current tasks of this resource.
            string l_strCritere = _oPlanning.dsTache.TACHE.COD_RESSOURCEColumn.ColumnName + "=" + SqlTools.PrepareString(Enregistrement.COD_RESSOURCE, true);

            dsTache1.TACHE_ELEMENT_TECHNIQUERow l_oRowTacheElementTechnique;
            foreach (DataRow l_oRow in _oPlanning.dsTache.TACHE.Select(l_strCritere, "", DataViewRowState.CurrentRows))
            {
                // A task's value for the element is deleted only when it exists and holds a
                // non-blank code.
                l_oRowTacheElementTechnique = ((ObvaLio.dsTache1.TACHERow)l_oRow).TACHE_ELEMENT_TECHNIQUE(p_intNumElementTechnique);
                if (l_oRowTacheElementTechnique != null && l_oRowTacheElementTechnique.COD_ELEMENT_TECHNIQUE.Trim().Length > 0)
                {
                    l_oRowTacheElementTechnique.Delete();
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Gestion du rafraichissement de la liste des IP sur les taches
        /// </summary>
        public void f_Actualise_Liste_IP_Taches()
        {
            // Only cached tasks are reloaded, and only when the process-information collection
            // asked for it.
            if (_oColInformationProcess.Actualise_Taches == true)
            {
                foreach (claAppGestionTache l_oTache in _oPlanning.Collection_Taches.Values)
                {
                    if ((this.Code_Ressource ?? "") == (l_oTache.Code_Ressource ?? ""))
                        l_oTache.Recharger_Ressource(false);
                }
            }
            // The request is reset even when no reload ran.
            _oColInformationProcess.Reset_Actualisation();
        }

        /// <summary>
        /// Mise à jour des besoins sur les taches
        /// </summary>
        public void Actualise_Besoins_Taches()
        {
            // For each cached task of this resource, its needs are reset and then rebuilt from the
            // machine.
            foreach (claAppGestionTache l_oTache in _oPlanning.Collection_Taches.Values)
            {
                if ((this.Code_Ressource ?? "") == (l_oTache.Code_Ressource ?? ""))
                {
                    l_oTache.Besoins.Reinitialise();
                    l_oTache.Besoins.Besoins_Machines();
                }
            }
        }

        /// <summary>
        /// Recharge les taches avec la section
        /// </summary>
        private void f_Recharge_Tache_Section()
        {
            // Each matching cached task takes the new section and is saved immediately.
            foreach (claAppGestionTache l_oTache in _oPlanning.Collection_Taches.Values)
            {
                if ((this.Code_Ressource ?? "") == (l_oTache.Code_Ressource ?? ""))
                {
                    l_oTache.Recharger_Section(this.Code_Section);
                    l_oTache.Enregistrer();
                }
            }
        }

        #region method shared

        /// <summary>
        /// Shared Liste de ressource
        /// </summary>
        /// <returns></returns>
        public static List<claAppGestionRessource> GetListe(claBag p_obag, AppLayer.ClaAppPlanning p_oPlanning)
        {
            List<claAppGestionRessource> l_lstGestionRess = new List<claAppGestionRessource>();
            claAppGestionRessource l_Ress = null;
            // Goes through the rows in ORDRE order. Factory reuses cached instances and does not
            // save new ones; codes that fail to load are left out.
            foreach (dsRessource0.RESSOURCERow item in p_oPlanning.dsRessource.RESSOURCE.Select("", p_oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                if (Factory(p_oPlanning, item.COD_RESSOURCE, out l_Ress, false))
                {
                    l_lstGestionRess.Add(l_Ress);
                }
            }
            return l_lstGestionRess;
        }

        /// <summary>
        /// Recupere le code section via le code machine/code ressource
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_CodeRessource"></param>
        /// <returns></returns>
        public static string GetCodeSection(AppLayer.ClaAppPlanning p_oPlanning, string p_CodeRessource)
        {
            // Returns an empty string when the code is unknown.
            dsRessource0.RESSOURCERow rowRess = p_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_CodeRessource);
            if (rowRess != null)
                return rowRess.COD_GROUPE_RESSOURCE;
            return "";
        }

        /// <summary>
        /// Retourner le libellé du code ressource
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_CodeRessource"></param>
        /// <returns></returns>
        public static string GetLibelle(AppLayer.ClaAppPlanning p_oPlanning, string p_CodeRessource)
        {
            // Returns an empty string when the code is unknown.
            dsRessource0.RESSOURCERow rowRess = p_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_CodeRessource);
            if (rowRess != null)
                return rowRess.LIB_RESSOURCE;
            return "";
        }

        /// <summary>
        /// Indique si le parametrage complementaire de la ressource est un type de donnees programmables
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intType_Param"></param>
        /// <returns></returns>
        public static bool Existe_ZP(AppLayer.ClaAppPlanning p_oPlanning, int p_intType_Param)
        {
            // Checks the ten parameter-type keys. Each value is compared as text with the
            // requested type number, and the first match returns true.
            for (int i = 1; i <= 10; i++)
            {
                eCleSysRegistre_Ressource l_oCleSysReg = (eCleSysRegistre_Ressource)((int)eCleSysRegistre_Ressource.Type_Param_1 + (i - 1));
                if ((p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, l_oCleSysReg).ToString() ?? "") == (p_intType_Param.ToString() ?? ""))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Indique si le parametrage complementaire concerne d'une donnee de reference
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_Num_Donnee_Ref"></param>
        /// <returns></returns>
        public static bool Existe_ZP_Donnee_Reference(AppLayer.ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref)
        {
            // Reference data are stored as types offset by 100. Example: reference data 5 is
            // looked up as type 105.
            return Existe_ZP(p_oPlanning, 100 + p_Num_Donnee_Ref);
        }

        /// <summary>
        /// Indique si le parametrage complementaire de la colonne est un type de donnees programmables donné, présent dans le lot
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intNumColonne"></param>
        /// <param name="p_intType_Param"></param>
        /// <param name="p_strCode_Param"></param>
        /// <returns></returns>
        public static bool Existe_Donnee_ZP_1_Colonne(AppLayer.ClaAppPlanning p_oPlanning, int p_intNumColonne, int p_intType_Param, string p_strCode_Param)
        {
            // Column n uses the key n - 1 places after Type_Param_1, the same arithmetic as
            // get_Donnee_Param.
            eCleSysRegistre_Ressource l_oCleSysReg = (eCleSysRegistre_Ressource)((int)eCleSysRegistre_Ressource.Type_Param_1 + (p_intNumColonne - 1));
            if ((p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, l_oCleSysReg).ToString() ?? "") == (p_intType_Param.ToString() ?? ""))
            {
                // The field name is derived from DONNEE_PARAM_1's column name and the column
                // number. The method returns true when any current row holds the quoted code in
                // that field.
                string l_strNomChamp = ObvaLio.StringExtensions.Replace_Format_LastInt(p_oPlanning.dsRessource.RESSOURCE.DONNEE_PARAM_1Column.ColumnName, p_intNumColonne.ToString());
                if (p_oPlanning.dsRessource.RESSOURCE.Select(l_strNomChamp + " = " + SqlTools.PrepareString(p_strCode_Param, true), "", DataViewRowState.CurrentRows).Length != 0)
                    return true;
            }

            return false;
        }

        /// <summary>
        ///  Indique si le parametrage complementaire de la ressource est un type de donnees programmables donnés, présents dans le lot
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intType_Param"></param>
        /// <param name="p_strCode_Param"></param>
        /// <returns></returns>
        public static bool Existe_Donnee_ZP(AppLayer.ClaAppPlanning p_oPlanning, int p_intType_Param, string p_strCode_Param)
        {
            // Returns as soon as one of the ten columns matches.
            for (int i = 1; i <= 10; i++)
            {
                if (Existe_Donnee_ZP_1_Colonne(p_oPlanning, i, p_intType_Param, p_strCode_Param)) return true;
            }
            return false;
        }

        /// <summary>
        /// Indique si le parametrage complementaire concerne d'une donnee de reference  donnés, présents dans le lot
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_Num_Donnee_Ref"></param>
        /// <param name="p_strCode_Param"></param>
        /// <returns></returns>
        public static bool Existe_Donnee_ZP_Donnee_Reference(AppLayer.ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref, String p_strCode_Param)
        {
            // Uses the same offset of 100 as Existe_ZP_Donnee_Reference.
            return Existe_Donnee_ZP(p_oPlanning, 100 + p_Num_Donnee_Ref, p_strCode_Param);
        }

        /// <summary>
        /// Controle taches à planifier sur la ressource
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_strCodeRessource"></param>
        /// <param name="p_dteMin"></param>
        /// <param name="p_dteMax"></param>
        /// <returns></returns>
        public static bool Taches_A_Planifier(AppLayer.ClaAppPlanning p_oPlanning, string p_strCodeRessource, DateTime p_dteMin, DateTime p_dteMax)
        {
            bool blnRetour = false;
            string l_strCritere = string.Empty;

            try
            {
                // Counts this resource's tasks that are still to be planned and overlap the
                // window: they start on or before max and end on or after min. Example: for a
                // window from the 10th to the 20th, a task running from the 5th to the 12th
                // counts, but one from the 21st to the 25th does not.
                AddFiltreEgale(p_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref l_strCritere, p_strCodeRessource, false);
                AddFiltreEgale(p_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref l_strCritere, true, false);
                AddFiltreInferieurEgale(p_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref l_strCritere, p_dteMax, false);
                AddFiltreSuperieurEgale(p_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn, ref l_strCritere, p_dteMin, false);
                if (ObvaLio.claGlobalInfo.ModeTrace)
                {
                    p_oPlanning.Bag.AjouterTrace(" Taches_A_Planifier sur la ressource : " + p_strCodeRessource + " - " + l_strCritere, ObvaLio.claGlobalInfo.TypeTrace.Information);
                }
                // COUNT is evaluated by DataTable.Compute over the filtered rows and compared with
                // zero.
                if ((int)p_oPlanning.dsTache.TACHE.Compute("COUNT(" + p_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + ")", l_strCritere) > 0)
                    blnRetour = true;
                if (ObvaLio.claGlobalInfo.ModeTrace)
                {
                    if (blnRetour)
                        p_oPlanning.Bag.AjouterTrace(" Taches_A_Planifier sur la ressource : " + p_strCodeRessource + " - Au moins une tâche trouvée", ObvaLio.claGlobalInfo.TypeTrace.Information);
                    else
                        p_oPlanning.Bag.AjouterTrace(" Taches_A_Planifier sur la ressource : " + p_strCodeRessource + " - Aucune tâche trouvée", ObvaLio.claGlobalInfo.TypeTrace.Information);
                }
            }
            catch (Exception ex)
            {
                // Any exception gives false and, when tracing is on, is traced.
                blnRetour = false;
                if (ObvaLio.claGlobalInfo.ModeTrace)
                {
                    p_oPlanning.Bag.AjouterTrace(" Taches_A_Planifier sur la ressource : " + p_strCodeRessource + " - En erreur", ObvaLio.claGlobalInfo.TypeTrace.Information);
                    p_oPlanning.Bag.AjouterTrace(ex.Message, ObvaLio.claGlobalInfo.TypeTrace.Information);
                }
            }
            return blnRetour;
        }

        /// <summary>
        /// Retourne la tache à une date donnée
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_strCodeRessource"></param>
        /// <param name="p_dteCible"></param>
        /// <returns></returns>
        public static claAppGestionTache Tache_A_Date(AppLayer.ClaAppPlanning p_oPlanning, string p_strCodeRessource, DateTime p_dteCible, bool p_blnAplanifier)
        {
            claAppGestionTache l_claTache = null;
            string l_strCritere = string.Empty;
            try
            {
                // Looks for tasks of this resource with the given planning flag whose span
                // contains the target date, with both ends inclusive.
                AddFiltreEgale(p_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref l_strCritere, p_strCodeRessource, false);
                AddFiltreEgale(p_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref l_strCritere, p_blnAplanifier, false);
                AddFiltreInferieurEgale(p_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref l_strCritere, p_dteCible, false);
                AddFiltreSuperieurEgale(p_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn, ref l_strCritere, p_dteCible, false);
                dsTache1.TACHERow[] l_Rows = (ObvaLio.dsTache1.TACHERow[])p_oPlanning.dsTache.TACHE.Select(l_strCritere);
                // Only exactly one match yields a task. No match, several matches, or a failed
                // Factory call all give null.
                if (l_Rows.Length == 1)
                {
                    if (claAppGestionTache.Factory(p_oPlanning, l_Rows[0].ID_TACHE, out l_claTache, false) == false)
                        l_claTache = null;
                }
            }
            catch (Exception)
            {
                l_claTache = null;
            }
            return l_claTache;
        }

        /// <summary>
        /// Controle taches planifiées sur la ressource
        /// </summary>
        /// <returns></returns>
        public static bool Taches_Planifier(AppLayer.ClaAppPlanning p_oPlanning, string p_strCodeRessource, DateTime p_dteMin, DateTime p_dteMax)
        {
            bool blnRetour = false;
            string l_strCritere = string.Empty;

            try
            {
                // Same overlap test as Taches_A_Planifier, applied to tasks already planned.
                AddFiltreEgale(p_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref l_strCritere, p_strCodeRessource, false);
                AddFiltreEgale(p_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref l_strCritere, false, false);
                AddFiltreInferieurEgale(p_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref l_strCritere, p_dteMax, false);
                AddFiltreSuperieurEgale(p_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn, ref l_strCritere, p_dteMin, false);
                if ((int)p_oPlanning.dsTache.TACHE.Compute("COUNT(" + p_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + ")", l_strCritere) > 0)
                    blnRetour = true;
            }
            catch (Exception)
            {
                // Errors give false, without any trace.
                blnRetour = false;
            }
            return blnRetour;
        }

        /// <summary>
        /// Compabilité de la tache avec la ressource
        /// </summary>
        /// <param name="p_Tache"></param>
        /// <param name="p_strMessage"></param>
        /// <param name="p_blnMessage"></param>
        /// <returns></returns>
        public bool Est_Tache_Compatible(claAppGestionTache p_Tache, ref string p_strMessage, ref bool p_blnMessage)
        {
            bool retour = true;
            bool l_dernierTache = false;
            // Defaults to a fresh task object, replaced below by either the given task or a
            // temporary duplicate.
            claAppGestionTache l_Tache = new claAppGestionTache(_oBag, _oPlanning);
            if (EstCharger == false)
                return false;
            //si la tache est détaché, on boucle de suite dans la methode, ainsi que la meme ressource
            if (p_Tache.Enregistrement.RowState == DataRowState.Detached || (p_Tache.Code_Ressource ?? "") == (Code_Ressource ?? ""))
            {
                l_dernierTache = true;
                l_Tache = p_Tache;
                if (string.IsNullOrWhiteSpace(p_Tache.Code_Ressource) == false && (p_Tache.Code_Ressource ?? "") != (Code_Ressource ?? "")) p_Tache.ChangeCodeRessource(Code_Ressource, false, DialogResult.No, false);
            }
            else // sinon on crée la tache temporaire
            {
                // Any other task is duplicated, and the temporary copy is moved onto this resource
                // so the original is left untouched.
                if (l_Tache.Dupliquer(p_Tache.Identifiant) == false)
                {
                    p_strMessage = "Error while duplicating task ";
                    p_blnMessage = false;
                    return false;
                }
                l_Tache.ChangeCodeRessource(Code_Ressource, false, DialogResult.No, false);
                l_dernierTache = false;
            }


            if (EstCharger == true)
            {
                //controle sur la methode compatible avec la tache
                if (Active_Formule_Contrainte_Expert == true)
                {
                    // The check runs only when expert mode is on and the method exists and is
                    // active; otherwise the task counts as compatible.
                    claAppGestionMethodeCalcul l_methCalcul = _oPlanning.MethodesCalculPlanning.FindByID(ID_Formule_Contrainte_Expert);
                    string l_strPreremp = string.Empty;
                    if (l_methCalcul != null)
                    {
                        // The parameter array passes the task, true and a message slot. The
                        // compiled method can write its message into slot 2, which is read back on
                        // refusal.
                        object[] l_params = { l_Tache, true, l_strPreremp };
                        if (l_methCalcul.Actif == true)
                        {
                            object l_res = _oPlanning.Compilateur.ExecuteMethode(l_methCalcul.Identifiant, l_params);
                            if (l_res != null)
                            {
                                // A false result counts only when the execution raised no error;
                                // an execution error counts as compatible. A detached task that is
                                // refused also receives an incompatibility alert for its dates.
                                if ((bool)l_res == false)
                                {
                                    if (_oPlanning.Compilateur.LastExecutionInError == false)
                                    {
                                        retour = false;
                                        p_strMessage = l_params[2].ToString();
                                        p_blnMessage = true;
                                        if (p_Tache.Enregistrement.RowState == DataRowState.Detached)
                                        {
                                            bool l_blnNiveauAlerte = false;
                                            p_Tache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0, p_Tache.Date_Debut_Tache, p_Tache.Date_Fin_Tache, ref l_blnNiveauAlerte);
                                        }
                                    }
                                    else
                                        retour = true;
                                }
                            }
                        }
                    }
                }
            }
            else
                retour = false;
            // A temporary duplicate is cancelled, unloaded and removed from the task cache by its
            // identifier.
            if (l_dernierTache == false)
            {
                long l_lngID = l_Tache.Identifiant;
                l_Tache.Annuler();
                l_Tache.DechargerInt();
                _oPlanning.Collection_Taches.Remove(l_lngID);
            }
            return retour;
        }

        /// <summary>
        /// Retourne le Row du code ressource
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_strRes"></param>
        /// <returns></returns>
        public static ObvaLio.dsRessource0.RESSOURCERow getRecord(AppLayer.ClaAppPlanning p_oPlanning, string p_strRes)
        {
            ObvaLio.dsRessource0.RESSOURCERow l_rowRes = null;
            try
            {
                // Returns null when the planning or its resource dataset is missing, or when the
                // lookup throws.
                if (p_oPlanning != null && p_oPlanning.dsRessource != null)
                {
                    l_rowRes = p_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_strRes);
                }
            }
            catch (Exception)
            {
            }
            return l_rowRes;
        }

        /// <summary>
        /// Actualisation des données complémentaires liées au processus
        /// </summary>
        /// <param name="p_oBag"></param>
        /// <param name="p_oPlanning"></param>
        public static void f_Actualise_Data(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
        {
            List<int> lstIndexParam = new List<int>();
            // The array has eleven slots so that the parameter numbers 1 to 10 can be used
            // directly as indices; slot 0 stays unused.
            eNumTypeZone[] l_lstType = new eNumTypeZone[11];
            int i;
            claAppGestionConfigRessource l_oConfigRes = new claAppGestionConfigRessource(p_oBag, p_oPlanning);
            i = 1;
            while (i <= 10)
            {
                // Only parameters with a non-blank label are refreshed, and their types are
                // remembered.
                if (l_oConfigRes.Label_Parametre(i).ToString().Trim().Length > 0)
                {
                    lstIndexParam.Add(i);
                    l_lstType[i] = l_oConfigRes.Type_Parametre(i);
                }
                i++;
            }
            claAppGestionRessource l_oFrmRessource = null;
            foreach (DataRow l_oRow in p_oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
            {
                // Every current resource is loaded through Factory without saving, and each
                // remembered parameter is recomputed into its SUP_DONNEE_PARAM_n column. Example:
                // parameter 3 writes SUP_DONNEE_PARAM_3.
                if (Factory(p_oPlanning, l_oRow[p_oPlanning.dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName].ToString(), out l_oFrmRessource, false))
                {
                    foreach (int index in lstIndexParam)
                    {
                        i = index;
                        claTypeParamComplexe l_oTypeParamComplexe = new claTypeParamComplexe((long)l_lstType[i]);
                        // Programmable-data types are computed only when a function number is set.
                        // The compiled function receives the resource and the parameter's default
                        // display value.
                        if (l_oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)//on ne fait rien si ce n'est pas un type de donnees programmables
                        {
                            if (l_oTypeParamComplexe.NumFonction > 0)
                            {
                                object[] l_oParams = { l_oFrmRessource, claDataZoneParametrable.GetDataDefaut(l_lstType[i], l_oFrmRessource.get_Donnee_Param(i), false) };
                                l_oRow["SUP_DONNEE_PARAM_" + i.ToString()] = p_oPlanning.Compilateur.ExecuteMethode(l_oTypeParamComplexe.NumFonction, l_oParams);
                            }
                        }
                        else if (l_oTypeParamComplexe.TypeZone == eNumTypeZone.Lancement_Application)
                        {

                            bool l_blnProcessusExiste = false;
                            string l_strImageCrypté = string.Empty;
                            string l_strFichier = string.Empty;
                            string l_strDefFichier = string.Empty;
                            // For the application-launch type, the compiled function receives five
                            // slots. The text written to the column joins slots 3 and 4 with a
                            // space, after the call has been able to fill them.
                            object[] l_oParams = { l_oFrmRessource, l_blnProcessusExiste, l_strImageCrypté, l_strFichier, l_strDefFichier };
                            p_oPlanning.Compilateur.ExecuteMethode(l_oTypeParamComplexe.NumFonction, l_oParams);
                            l_oRow["SUP_DONNEE_PARAM_" + i.ToString()] = l_oParams[3].ToString() + " " + l_oParams[4].ToString();
                        }
                        else// on recherche le libellé associé à la donnée complémentaire paramétrée
                        {
                            // All other types store the default display value of the raw
                            // parameter.
                            l_oRow["SUP_DONNEE_PARAM_" + i.ToString()] = claDataZoneParametrable.GetDataDefaut(l_lstType[i], l_oFrmRessource.get_Donnee_Param(i), false);
                        }
                    }
                    // Decharger only reports success, so the instances stay in the cache.
                    l_oFrmRessource.Decharger();
                }
            }
        }

        #endregion
    }
}
