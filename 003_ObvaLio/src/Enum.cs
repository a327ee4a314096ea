/*
 * Defines nine enums whose members each name one setting and carry their metadata in attributes
 * rather than code: a Description string holding the setting's key text, a TypeConverter attribute
 * naming the type of its value, and on some members a DefaultValue. Nothing here reads that
 * metadata. It can only be reached by reflection over each enum field, so a lookup must fetch the
 * attributes from the member instead of rebuilding them from its name. Every member has an
 * explicit integer value starting at 0 in its enum and rising by one, so moving a declaration does
 * not change any number.
 */
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Import settings. The first four members declare no DefaultValue, so reading
    /// DefaultValueAttribute on them by reflection returns null and the caller must supply its own
    /// fallback. From Activer_Epuration_Import onward, each member declares one.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Import
    {
        /// <summary>
        /// Key text in this group keeps the member name but lower-cases every word after the first,
        /// so Dossier_Import maps to Dossier_import. A case-sensitive match must use the
        /// Description, not the enum name.
        /// </summary>
        [System.ComponentModel.Description("Activer_import_auto")]
        [TypeConverter(typeof(bool))]
        Activer_Import_Auto = 0,

        [System.ComponentModel.Description("Dossier_import")]
        [TypeConverter(typeof(string))]
        Dossier_Import = 1,

        [System.ComponentModel.Description("Tache_au_plus_tot_date_du_jour")]
        [TypeConverter(typeof(bool))]
        Tache_Au_Plus_Tot_Date_Du_Jour = 2,

        [System.ComponentModel.Description("Desactiver_autosave_apres_import")]
        [TypeConverter(typeof(bool))]
        Desactiver_Autosave_Apres_Import = 3,

        [System.ComponentModel.Description("Activer_epuration_import")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Epuration_Import = 4,

        /// <summary>
        /// DefaultValue(60) is passed as an int literal, so the attribute's Value holds a boxed
        /// Int32 that matches the declared int type. Unboxing it as another numeric type such as
        /// long throws InvalidCastException.
        /// </summary>
        [System.ComponentModel.Description("Nb_jours_min_epuration_import")]
        [TypeConverter(typeof(int))]
        [DefaultValue(60)]
        Nb_Jours_Min_Epuration_Import = 5,

        /// <summary>
        /// From here to the end of the group, the key text equals the member name except in the
        /// last member.
        /// </summary>
        [System.ComponentModel.Description("Environnement_Lier")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Environnement_Lier = 6,

        [System.ComponentModel.Description("Code_Environnement_Lier")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        Code_Environnement_Lier = 7,

        /// <summary>
        /// The member is Export_Desactives but its key text is Exports_Desactives, with an extra s.
        /// Enum.ToString() returns the member name, so it cannot stand in for the key.
        /// </summary>
        [System.ComponentModel.Description("Exports_Desactives")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Export_Desactives = 8
    }

    /// <summary>
    /// Base information settings. Their key text mixes fully lower-case forms with capitalised ones
    /// such as Id_user_modification and Planning_Demonstration, so comparisons must use the exact
    /// Description text unless they are case-insensitive. Only Mode_Planning and
    /// Activer_Methodes_Calcul declare a DefaultValue.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Information_Base
    {
        [System.ComponentModel.Description("version_base")]
        [TypeConverter(typeof(string))]
        Version_Base = 0,

        /// <summary>
        /// Date_Creation, Date_Modification, Date_Maj_Version_Base and
        /// Date_Jour_Planning_Demonstration are all typed DateTime, and none has a DefaultValue.
        /// </summary>
        [System.ComponentModel.Description("date_creation")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Creation = 1,

        [System.ComponentModel.Description("date_modification")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Modification = 2,

        /// <summary>
        /// Nom_Courant_Base maps to the key text nom_commun, which is a different word from the
        /// member name. The key cannot be derived from the name by lower-casing it.
        /// </summary>
        [System.ComponentModel.Description("nom_commun")]
        [TypeConverter(typeof(string))]
        Nom_Courant_Base = 3,

        [System.ComponentModel.Description("date_maj_version_base")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Maj_Version_Base = 4,

        /// <summary>
        /// The value type named is eTypePlanning, but DefaultValue(1) receives an int, so the
        /// attribute holds a boxed Int32 and not an eTypePlanning value. Calling Equals between
        /// that boxed int and a boxed eTypePlanning returns false, so a reader must convert it
        /// first, for example with Enum.ToObject.
        /// </summary>
        [System.ComponentModel.Description("mode_planning")]
        [TypeConverter(typeof(eTypePlanning))]
        [DefaultValue(1)]
        Mode_Planning = 5,

        [System.ComponentModel.Description("Id_user_modification")]
        [TypeConverter(typeof(int))]
        Id_Utilisateur_Modification = 6,

        [System.ComponentModel.Description("Id_user_maj_version_base")]
        [TypeConverter(typeof(int))]
        Id_Utilisateur_MAJ = 7,

        [System.ComponentModel.Description("Planning_Demonstration")]
        [TypeConverter(typeof(bool))]
        Planning_Demonstration = 8,

        [System.ComponentModel.Description("revision_base")]
        [TypeConverter(typeof(int))]
        Revision_Base = 9,

        [System.ComponentModel.Description("version_software")]
        [TypeConverter(typeof(string))]
        Version_Software = 10,

        /// <summary>
        /// Activer_Methodes_Calcul carries the key text Activer_formules_programmables, so name and
        /// key differ in wording. Its default is true, stored as a boxed bool.
        /// </summary>
        [System.ComponentModel.Description("Activer_formules_programmables")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Methodes_Calcul = 11,

        [System.ComponentModel.Description("Date_jour_planning_demonstration")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Jour_Planning_Demonstration = 12
    }

    /// <summary>
    /// Column list keys, all typed string and none with a DefaultValue. Liste_Ressource is 0 and
    /// each Liste_Entite_n has the value n. A number from 1 to 10 can therefore be cast straight to
    /// its member: (eCleSysRegistre_Liste_Colonnes)7 is Liste_Entite_7. Casting 11 gives a value
    /// for which Enum.IsDefined returns false.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Liste_Colonnes
    {
        [System.ComponentModel.Description("liste_ressource")]
        [TypeConverter(typeof(string))]
        Liste_Ressource = 0,

        [System.ComponentModel.Description("liste_entite_1")]
        [TypeConverter(typeof(string))]
        Liste_Entite_1 = 1,

        [System.ComponentModel.Description("liste_entite_2")]
        [TypeConverter(typeof(string))]
        Liste_Entite_2 = 2,

        [System.ComponentModel.Description("liste_entite_3")]
        [TypeConverter(typeof(string))]
        Liste_Entite_3 = 3,

        [System.ComponentModel.Description("liste_entite_4")]
        [TypeConverter(typeof(string))]
        Liste_Entite_4 = 4,

        [System.ComponentModel.Description("liste_entite_5")]
        [TypeConverter(typeof(string))]
        Liste_Entite_5 = 5,

        [System.ComponentModel.Description("liste_entite_6")]
        [TypeConverter(typeof(string))]
        Liste_Entite_6 = 6,

        [System.ComponentModel.Description("liste_entite_7")]
        [TypeConverter(typeof(string))]
        Liste_Entite_7 = 7,

        [System.ComponentModel.Description("liste_entite_8")]
        [TypeConverter(typeof(string))]
        Liste_Entite_8 = 8,

        [System.ComponentModel.Description("liste_entite_9")]
        [TypeConverter(typeof(string))]
        Liste_Entite_9 = 9,

        [System.ComponentModel.Description("liste_entite_10")]
        [TypeConverter(typeof(string))]
        Liste_Entite_10 = 10
    }

    /// <summary>
    /// Six criteria each appear in three blocks of six. Ordre_Traitement_Critere_n equals n + 1,
    /// Ordre_Priorite_Critere_n equals n + 7, and Coefficient_Critere_n equals n + 13. For
    /// criterion 4 that gives 5, 11 and 17, so moving between blocks for the same criterion means
    /// adding or subtracting 6. No member has a DefaultValue.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ordonnancement_V2
    {
        [System.ComponentModel.Description("niveau_recherche")]
        [TypeConverter(typeof(int))]
        Niveau_Recherche = 0,

        /// <summary>
        /// Shifting_Active is the only bool in this group; every other member is typed int.
        /// </summary>
        [System.ComponentModel.Description("shifting_active")]
        [TypeConverter(typeof(bool))]
        Shifting_Active = 1,

        [System.ComponentModel.Description("ordre_trait_crit_1")]
        [TypeConverter(typeof(int))]
        Ordre_Traitement_Critere_1 = 2,

        [System.ComponentModel.Description("ordre_trait_crit_2")]
        [TypeConverter(typeof(int))]
        Ordre_Traitement_Critere_2 = 3,

        [System.ComponentModel.Description("ordre_trait_crit_3")]
        [TypeConverter(typeof(int))]
        Ordre_Traitement_Critere_3 = 4,

        [System.ComponentModel.Description("ordre_trait_crit_4")]
        [TypeConverter(typeof(int))]
        Ordre_Traitement_Critere_4 = 5,

        [System.ComponentModel.Description("ordre_trait_crit_5")]
        [TypeConverter(typeof(int))]
        Ordre_Traitement_Critere_5 = 6,

        [System.ComponentModel.Description("ordre_trait_crit_6")]
        [TypeConverter(typeof(int))]
        Ordre_Traitement_Critere_6 = 7,

        [System.ComponentModel.Description("ordre_prio_crit_1")]
        [TypeConverter(typeof(int))]
        Ordre_Priorite_Critere_1 = 8,

        [System.ComponentModel.Description("ordre_prio_crit_2")]
        [TypeConverter(typeof(int))]
        Ordre_Priorite_Critere_2 = 9,

        [System.ComponentModel.Description("ordre_prio_crit_3")]
        [TypeConverter(typeof(int))]
        Ordre_Priorite_Critere_3 = 10,

        [System.ComponentModel.Description("ordre_prio_crit_4")]
        [TypeConverter(typeof(int))]
        Ordre_Priorite_Critere_4 = 11,

        [System.ComponentModel.Description("ordre_prio_crit_5")]
        [TypeConverter(typeof(int))]
        Ordre_Priorite_Critere_5 = 12,

        [System.ComponentModel.Description("ordre_prio_crit_6")]
        [TypeConverter(typeof(int))]
        Ordre_Priorite_Critere_6 = 13,

        [System.ComponentModel.Description("coef_crit_1")]
        [TypeConverter(typeof(int))]
        Coefficient_Critere_1 = 14,

        [System.ComponentModel.Description("coef_crit_2")]
        [TypeConverter(typeof(int))]
        Coefficient_Critere_2 = 15,

        [System.ComponentModel.Description("coef_crit_3")]
        [TypeConverter(typeof(int))]
        Coefficient_Critere_3 = 16,

        [System.ComponentModel.Description("coef_crit_4")]
        [TypeConverter(typeof(int))]
        Coefficient_Critere_4 = 17,

        [System.ComponentModel.Description("coef_crit_5")]
        [TypeConverter(typeof(int))]
        Coefficient_Critere_5 = 18,

        [System.ComponentModel.Description("coef_crit_6")]
        [TypeConverter(typeof(int))]
        Coefficient_Critere_6 = 19
    }

    /// <summary>
    /// The four criteria LMAX, CMAX, ETI and EUI each have an Activer_ switch typed bool and an
    /// Importance_ weight typed int. Each Importance_ value is its Activer_ value plus 4: LMAX is 2
    /// and 6, and EUI is 5 and 9. No member here declares a DefaultValue.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ordonnancement_V3
    {
        [System.ComponentModel.Description("activer_affectation")]
        [TypeConverter(typeof(bool))]
        Activer_Affectation = 0,

        /// <summary>
        /// Qualiter_Recherche is typed string, whereas Niveau_Recherche in
        /// eCleSysRegistre_Ordonnancement_V2 is typed int.
        /// </summary>
        [System.ComponentModel.Description("qualiter_recherche")]
        [TypeConverter(typeof(string))]
        Qualiter_Recherche = 1,

        [System.ComponentModel.Description("activer_LMAX")]
        [TypeConverter(typeof(bool))]
        Activer_LMAX = 2,

        [System.ComponentModel.Description("activer_CMAX")]
        [TypeConverter(typeof(bool))]
        Activer_CMAX = 3,

        [System.ComponentModel.Description("activer_ETI")]
        [TypeConverter(typeof(bool))]
        Activer_ETI = 4,

        [System.ComponentModel.Description("activer_EUI")]
        [TypeConverter(typeof(bool))]
        Activer_EUI = 5,

        [System.ComponentModel.Description("importance_LMAX")]
        [TypeConverter(typeof(int))]
        Importance_LMAX = 6,

        [System.ComponentModel.Description("importance_CMAX")]
        [TypeConverter(typeof(int))]
        Importance_CMAX = 7,

        [System.ComponentModel.Description("importance_ETI")]
        [TypeConverter(typeof(int))]
        Importance_ETI = 8,

        [System.ComponentModel.Description("importance_EUI")]
        [TypeConverter(typeof(int))]
        Importance_EUI = 9,

        /// <summary>
        /// A bool switch sits next to the int limit Nombre_Solutions_Maximum, which takes the last
        /// value, 11.
        /// </summary>
        [System.ComponentModel.Description("activer_limitation_nb_solutions")]
        [TypeConverter(typeof(bool))]
        Activer_Limitation_Nombre_Solution = 10,

        [System.ComponentModel.Description("nb_solutions_max")]
        [TypeConverter(typeof(int))]
        Nombre_Solutions_Maximum = 11
    }

    /// <summary>
    /// Search-level settings, split by prefix. Activer_Algo_Genetique takes 0, the TS_ members take
    /// 1 to 5, and the AG_ members take 6 to 16. The AG_Activer_ switches repeat the four criteria
    /// of eCleSysRegistre_Ordonnancement_V3 but list CMAX before LMAX. LMAX sits 10 above its V3
    /// value and CMAX 8 above, so no single offset maps one enum onto the other.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche
    {
        [System.ComponentModel.Description("activer_algo_genetique")]
        [TypeConverter(typeof(bool))]
        Activer_Algo_Genetique = 0,

        /// <summary>
        /// TS_Nombre_Iteration_Maximum and TS_Nombre_Iteration_Maximum_Sans_Amelioration are
        /// separate int limits at 1 and 2. No DefaultValue is declared for either, or for any other
        /// member of this enum.
        /// </summary>
        [System.ComponentModel.Description("TS_nb_iter_max")]
        [TypeConverter(typeof(int))]
        TS_Nombre_Iteration_Maximum = 1,

        [System.ComponentModel.Description("TS_nb_iter_max_sans_amelio")]
        [TypeConverter(typeof(int))]
        TS_Nombre_Iteration_Maximum_Sans_Amelioration = 2,

        [System.ComponentModel.Description("TS_taille_liste")]
        [TypeConverter(typeof(int))]
        TS_Taille_Liste = 3,

        [System.ComponentModel.Description("TS_activer_grand_voisinage")]
        [TypeConverter(typeof(bool))]
        TS_Activer_Grand_Voisinage = 4,

        [System.ComponentModel.Description("TS_activer_reprise_a_chaud")]
        [TypeConverter(typeof(bool))]
        TS_Activer_Reprise_A_Chaud = 5,

        [System.ComponentModel.Description("AG_taille_population")]
        [TypeConverter(typeof(int))]
        AG_Taille_Population = 6,

        [System.ComponentModel.Description("AG_nb_gen_max")]
        [TypeConverter(typeof(int))]
        AG_Nombre_Generation_Maximum = 7,

        [System.ComponentModel.Description("AG_nb_gen_max_sans_amelio")]
        [TypeConverter(typeof(int))]
        AG_Nombre_Generation_Maximum_Sans_Amelioration = 8,

        /// <summary>
        /// AG_Taux_Mutation is the only member in the file typed decimal, so a reader converting
        /// its stored value must target decimal rather than int or double.
        /// </summary>
        [System.ComponentModel.Description("AG_taux_Mutation")]
        [TypeConverter(typeof(decimal))]
        AG_Taux_Mutation = 9,

        [System.ComponentModel.Description("AG_activer_saisie_coeff")]
        [TypeConverter(typeof(bool))]
        AG_Activer_Saisie_Coefficients = 10,

        /// <summary>
        /// These four AG_ criterion switches are bool and follow the order CMAX, LMAX, ETI, EUI, at
        /// values 11 to 14.
        /// </summary>
        [System.ComponentModel.Description("AG_activer_CMAX")]
        [TypeConverter(typeof(bool))]
        AG_Activer_CMAX = 11,

        [System.ComponentModel.Description("AG_activer_LMAX")]
        [TypeConverter(typeof(bool))]
        AG_Activer_LMAX = 12,

        [System.ComponentModel.Description("AG_activer_ETI")]
        [TypeConverter(typeof(bool))]
        AG_Activer_ETI = 13,

        [System.ComponentModel.Description("AG_activer_EUI")]
        [TypeConverter(typeof(bool))]
        AG_Activer_EUI = 14,

        [System.ComponentModel.Description("AG_activer_choix_crit")]
        [TypeConverter(typeof(bool))]
        AG_Activer_Choix_Critere = 15,

        /// <summary>
        /// AG_Tableau_Coefficients is the only member whose TypeConverter names COL_COEFF_ORDO_V3,
        /// and it is the last value, 16.
        /// </summary>
        [System.ComponentModel.Description("AG_tab_coeff")]
        [TypeConverter(typeof(COL_COEFF_ORDO_V3))]
        AG_Tableau_Coefficients = 16
    }

    /// <summary>
    /// Patch flags, all typed bool. Every member except patch_base_2_0_0_1 declares
    /// DefaultValue(false), so that first member is the only one for which a DefaultValueAttribute
    /// lookup returns null. Several keys differ from their member names, so lookups must go through
    /// the Description.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Patch
    {
        [System.ComponentModel.Description("patch_base_2_0_0_1")]
        [TypeConverter(typeof(bool))]
        patch_base_2_0_0_1 = 0,

        /// <summary>
        /// The member jour_type_v2 has the key text jour_type_V2, differing only in the case of one
        /// letter. An ordinal comparison between the lower-cased name and the key therefore fails.
        /// </summary>
        [System.ComponentModel.Description("jour_type_V2")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        jour_type_v2 = 1,

        [System.ComponentModel.Description("jour_type_base_manquant")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        jour_type_base_manquant = 2,

        [System.ComponentModel.Description("jour_type_ordre")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        jour_type_ordre = 3,

        [System.ComponentModel.Description("patch_base_v2_2_0_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        patch_base_v2_2_0_0 = 4,

        [System.ComponentModel.Description("patch_base_v2_2_0_1")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        patch_base_v2_2_0_1 = 5,

        [System.ComponentModel.Description("patch_alerte_manuelle")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Alerte_Manuelle = 6,

        [System.ComponentModel.Description("patch_mise_ajour_couleur_2_2_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Mise_Ajour_Couleur_2_2_0 = 7,

        [System.ComponentModel.Description("patch_alertes_2_2_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Alertes_2_2_0 = 8,

        /// <summary>
        /// Alertes_A_Jour maps to alerte_a_jour, with the singular alerte, so the key is not the
        /// lower-cased member name.
        /// </summary>
        [System.ComponentModel.Description("alerte_a_jour")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Alertes_A_Jour = 9,

        [System.ComponentModel.Description("patch_base_v3_0_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        patch_base_v3_0_0 = 10,

        /// <summary>
        /// Patch_Ressources_3_1_0 carries the key text Etat_Ressources_3_1_0. A search of keys
        /// using the member name would not find it.
        /// </summary>
        [System.ComponentModel.Description("Etat_Ressources_3_1_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Ressources_3_1_0 = 11,

        [System.ComponentModel.Description("patch_Jour_Type_Ferie")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Jour_Type_Ferie = 12,

        /// <summary>
        /// Patch_Active_Methodes_Calcul uses a different key text from Activer_Methodes_Calcul in
        /// eCleSysRegistre_Information_Base, so the two are distinct keys.
        /// </summary>
        [System.ComponentModel.Description("patch_Active_Methodes_Calcul")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Active_Methodes_Calcul = 13,

        [System.ComponentModel.Description("patch_alertes_3_3_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Alertes_3_3_0 = 14,

        /// <summary>
        /// Patch_Mode_Calcul_Taches_3_8_0 and Patch_Mode_Calcul_Taches_3_9_0 are separate flags at
        /// 15 and 16 with separate key texts. Setting one does not imply the other through anything
        /// declared here.
        /// </summary>
        [System.ComponentModel.Description("patch_mode_calcul_taches_3_8_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Mode_Calcul_Taches_3_8_0 = 15,

        [System.ComponentModel.Description("patch_mode_calcul_taches_3_9_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Mode_Calcul_Taches_3_9_0 = 16,

        [System.ComponentModel.Description("patch_Familles_3_10_0")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Patch_Familles_3_10_0 = 17
    }

    /// <summary>
    /// Planning settings. Mode_Aide_Planification defaults to true. The two calage modes at 1 and 2
    /// and the four date members at 3 to 6 declare no DefaultValue, so readers get null for them
    /// and must choose their own fallback.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Planification
    {
        [System.ComponentModel.Description("mode_aide_planification")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Mode_Aide_Planification = 0,

        [System.ComponentModel.Description("mode_calage_a_gauche")]
        [TypeConverter(typeof(bool))]
        Mode_Calage_A_Gauche = 1,

        [System.ComponentModel.Description("mode_calage_a_droite")]
        [TypeConverter(typeof(bool))]
        Mode_Calage_A_Droite = 2,

        /// <summary>
        /// The dates are not grouped in start/end pairs by value. The two ordonnancement dates, 3
        /// and 6, enclose the two aide planification dates at 4 and 5.
        /// </summary>
        [System.ComponentModel.Description("date_debut_ordo")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Debut_Ordonnancement = 3,

        [System.ComponentModel.Description("date_debut_aide_planification")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Debut_Aide_Planification = 4,

        [System.ComponentModel.Description("date_fin_aide_planification")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Fin_Aide_Planification = 5,

        [System.ComponentModel.Description("date_fin_ordo")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Fin_Ordonnancement = 6,

        /// <summary>
        /// From here, each int member's DefaultValue is passed as an int literal, so the attribute
        /// holds a boxed Int32; here that is 30.
        /// </summary>
        [System.ComponentModel.Description("nb_jours_delta_mini_ordo")]
        [TypeConverter(typeof(int))]
        [DefaultValue(30)]
        Nombre_Jour_Delta_Minimum_Ordonnancement = 7,

        [System.ComponentModel.Description("heure_debut_journee")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Heure_Debut_Journee = 8,

        /// <summary>
        /// Option_Calage_Gauche and Option_Calage_Droite are int options that both default to 0.
        /// They are separate from the bool modes Mode_Calage_A_Gauche and Mode_Calage_A_Droite.
        /// </summary>
        [System.ComponentModel.Description("option_calage_gauche")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Option_Calage_Gauche = 9,

        [System.ComponentModel.Description("option_calage_droite")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Option_Calage_Droite = 10,

        [System.ComponentModel.Description("mode_deplacement_grouper")]
        [TypeConverter(typeof(int))]
        [DefaultValue(1)]
        Mode_Deplacement_Grouper = 11,

        /// <summary>
        /// The week counts come in start/end pairs with different defaults. Nb_Semaines_Debut_Ordo
        /// is 2 and Nb_Semaines_Fin_Ordo is 8, while Nb_Semaines_Debut_Planif is 2 and
        /// Nb_Semaines_Fin_Planif is 14.
        /// </summary>
        [System.ComponentModel.Description("nb_semaines_debut_ordo")]
        [TypeConverter(typeof(int))]
        [DefaultValue(2)]
        Nb_Semaines_Debut_Ordo = 12,

        [System.ComponentModel.Description("nb_semaines_fin_ordo")]
        [TypeConverter(typeof(int))]
        [DefaultValue(8)]
        Nb_Semaines_Fin_Ordo = 13,

        [System.ComponentModel.Description("nb_semaines_debut_planification")]
        [TypeConverter(typeof(int))]
        [DefaultValue(2)]
        Nb_Semaines_Debut_Planif = 14,

        /// <summary>
        /// The key text nb_semaines_Fin_planification has a capital F, unlike its neighbours, so
        /// case-sensitive lookups must use this exact text.
        /// </summary>
        [System.ComponentModel.Description("nb_semaines_Fin_planification")]
        [TypeConverter(typeof(int))]
        [DefaultValue(14)]
        Nb_Semaines_Fin_Planif = 15,

        [System.ComponentModel.Description("planif_ressource_liste_nb_sem")]
        [TypeConverter(typeof(int))]
        [DefaultValue(1)]
        Planification_Ressource_Liste_Nb_Semaines = 16,

        /// <summary>
        /// The last two planning members are bool with DefaultValue(false). Their key texts are
        /// shortened from the member names, for example planif_ressource_liste_inclure_terminer.
        /// </summary>
        [System.ComponentModel.Description("planif_ressource_liste_inclure_terminer")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Planification_Ressource_Liste_Inclure_Terminer = 17,

        [System.ComponentModel.Description("planif_gestion_sans_deplanification")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Planification_Gestion_Sans_Deplanification = 18
    }

    /// <summary>
    /// Resource labels and ten parameter slots; no member has a DefaultValue. Lib_Param_n is n + 5
    /// and Type_Param_n is n + 15, so each slot's type member is its label member plus 10. For
    /// example, Lib_Param_3 is 8 and Type_Param_3 is 18, and the value of Lib_Param_n minus 5
    /// recovers n.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ressource
    {
        /// <summary>
        /// The first six members are string labels in three pairs, a group label and a resource
        /// label, each with cod and lib forms.
        /// </summary>
        [System.ComponentModel.Description("label_groupe_ressource")]
        [TypeConverter(typeof(string))]
        Label_Groupe_Ressource = 0,

        [System.ComponentModel.Description("label_cod_groupe_ressource")]
        [TypeConverter(typeof(string))]
        Label_Cod_Groupe_Ressource = 1,

        [System.ComponentModel.Description("label_lib_groupe_ressource")]
        [TypeConverter(typeof(string))]
        Label_Lib_Groupe_Ressource = 2,

        [System.ComponentModel.Description("label_ressource")]
        [TypeConverter(typeof(string))]
        Label_Ressource = 3,

        [System.ComponentModel.Description("label_cod_ressource")]
        [TypeConverter(typeof(string))]
        Label_Cod_Ressource = 4,

        [System.ComponentModel.Description("label_lib_ressource")]
        [TypeConverter(typeof(string))]
        Label_Lib_Ressource = 5,

        [System.ComponentModel.Description("lib_param_1")]
        [TypeConverter(typeof(string))]
        Lib_Param_1 = 6,

        [System.ComponentModel.Description("lib_param_2")]
        [TypeConverter(typeof(string))]
        Lib_Param_2 = 7,

        [System.ComponentModel.Description("lib_param_3")]
        [TypeConverter(typeof(string))]
        Lib_Param_3 = 8,

        [System.ComponentModel.Description("lib_param_4")]
        [TypeConverter(typeof(string))]
        Lib_Param_4 = 9,

        [System.ComponentModel.Description("lib_param_5")]
        [TypeConverter(typeof(string))]
        Lib_Param_5 = 10,

        [System.ComponentModel.Description("lib_param_6")]
        [TypeConverter(typeof(string))]
        Lib_Param_6 = 11,

        [System.ComponentModel.Description("lib_param_7")]
        [TypeConverter(typeof(string))]
        Lib_Param_7 = 12,

        [System.ComponentModel.Description("lib_param_8")]
        [TypeConverter(typeof(string))]
        Lib_Param_8 = 13,

        [System.ComponentModel.Description("lib_param_9")]
        [TypeConverter(typeof(string))]
        Lib_Param_9 = 14,

        [System.ComponentModel.Description("lib_param_10")]
        [TypeConverter(typeof(string))]
        Lib_Param_10 = 15,

        /// <summary>
        /// The Type_Param_ members are typed long, the only long-typed members in the file. Their
        /// Lib_Param_ counterparts are strings, so each slot's two values need different
        /// conversions.
        /// </summary>
        [System.ComponentModel.Description("type_param_1")]
        [TypeConverter(typeof(long))]
        Type_Param_1 = 16,

        [System.ComponentModel.Description("type_param_2")]
        [TypeConverter(typeof(long))]
        Type_Param_2 = 17,

        [System.ComponentModel.Description("type_param_3")]
        [TypeConverter(typeof(long))]
        Type_Param_3 = 18,

        [System.ComponentModel.Description("type_param_4")]
        [TypeConverter(typeof(long))]
        Type_Param_4 = 19,

        [System.ComponentModel.Description("type_param_5")]
        [TypeConverter(typeof(long))]
        Type_Param_5 = 20,

        [System.ComponentModel.Description("type_param_6")]
        [TypeConverter(typeof(long))]
        Type_Param_6 = 21,

        [System.ComponentModel.Description("type_param_7")]
        [TypeConverter(typeof(long))]
        Type_Param_7 = 22,

        [System.ComponentModel.Description("type_param_8")]
        [TypeConverter(typeof(long))]
        Type_Param_8 = 23,

        [System.ComponentModel.Description("type_param_9")]
        [TypeConverter(typeof(long))]
        Type_Param_9 = 24,

        [System.ComponentModel.Description("type_param_10")]
        [TypeConverter(typeof(long))]
        Type_Param_10 = 25
    }
}
