/*
 * Declares enums whose members each name one stored setting: every member carries a Description
 * string and a TypeConverterAttribute built from the type of its value, and some also carry a
 * DefaultValue. The enums group settings by theme: import, base information, list columns, two
 * scheduling generations, patch flags, planning and resource labels. Nothing here reads or writes
 * a value, so the attributes only take effect through code that reflects over these members.
 * TypeConverterAttribute(Type) stores the given type's assembly-qualified name in
 * ConverterTypeName, so a reader gets a type name string back, not a Type object.
 */
using System;
using System.ComponentModel;
using System.Reflection;

namespace ObvaLio
{
    #region eCleSysRegistre_XXX
    /// <summary>
    /// Import settings. Each enum here carries Exclude = true from System.Reflection, which asks
    /// symbol-renaming tools to keep its member names as declared. Members take implicit values in
    /// declaration order, so Activer_Import_Auto is 0 and Export_Desactives is 8. Inserting or
    /// reordering a member shifts the numeric value of every member after it.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Import
    {
        /// <summary>
        /// The first four members have no DefaultValueAttribute, so a reflection lookup for that
        /// attribute on them returns null. Only the last five declare a default.
        /// </summary>
        [Description("Activer_import_auto"), TypeConverterAttribute(typeof(bool))]
        Activer_Import_Auto,
        [Description("Dossier_import"), TypeConverterAttribute(typeof(string))]
        Dossier_Import,
        [Description("Tache_au_plus_tot_date_du_jour"), TypeConverterAttribute(typeof(bool))]
        Tache_Au_Plus_Tot_Date_Du_Jour,
        [Description("Desactiver_autosave_apres_import"), TypeConverterAttribute(typeof(bool))]
        Desactiver_Autosave_Apres_Import,
        [Description("Activer_epuration_import"), TypeConverterAttribute(typeof(bool)), DefaultValue(true)]
        Activer_Epuration_Import,
        /// <summary>
        /// DefaultValue(60) boxes an int, which matches the int type recorded in the converter
        /// attribute. A reader can therefore cast the default without conversion.
        /// </summary>
        [Description("Nb_jours_min_epuration_import"), TypeConverterAttribute(typeof(int)), DefaultValue(60)]
        Nb_Jours_Min_Epuration_Import,
        [Description("Environnement_Lier"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Environnement_Lier,
        [Description("Code_Environnement_Lier"), TypeConverterAttribute(typeof(string)), DefaultValue("")]
        Code_Environnement_Lier,
        /// <summary>
        /// The member name is singular but the Description text reads Exports_Desactives. Renaming
        /// the member leaves that string unchanged, and the reverse is also true.
        /// </summary>
        [Description("Exports_Desactives"), TypeConverterAttribute(typeof(int)), DefaultValue(0)]
        Export_Desactives
    }

    /// <summary>
    /// Base-level information: version strings, creation and modification dates, user ids, a
    /// revision number and a few flags. Only Mode_Planning and Activer_Methodes_Calcul declare
    /// defaults.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Information_Base
    {
        [Description("version_base"), TypeConverterAttribute(typeof(string))]
        Version_Base,
        [Description("date_creation"), TypeConverterAttribute(typeof(DateTime))]
        Date_Creation,
        [Description("date_modification"), TypeConverterAttribute(typeof(DateTime))]
        Date_Modification,
        /// <summary>
        /// The Description text nom_commun differs in wording from the member name
        /// Nom_Courant_Base. Anything matching on one will not find the other.
        /// </summary>
        [Description("nom_commun"), TypeConverterAttribute(typeof(string))]
        Nom_Courant_Base,
        [Description("date_maj_version_base"), TypeConverterAttribute(typeof(DateTime))]
        Date_Maj_Version_Base,
        /// <summary>
        /// DefaultValue(1) stores a boxed int, not an eTypePlanning value, even though the recorded
        /// type is eTypePlanning. Code that needs the enum must convert it; for example, casting to
        /// eTypePlanning gives whichever member has value 1.
        /// </summary>
        [Description("mode_planning"), TypeConverterAttribute(typeof(eTypePlanning)), DefaultValue(1)]
        Mode_Planning,
        [Description("Id_user_modification"), TypeConverterAttribute(typeof(int))]
        Id_Utilisateur_Modification,
        [Description("Id_user_maj_version_base"), TypeConverterAttribute(typeof(int))]
        Id_Utilisateur_MAJ,
        [Description("Planning_Demonstration"), TypeConverterAttribute(typeof(bool))]
        Planning_Demonstration,
        [Description("revision_base"), TypeConverterAttribute(typeof(int))]
        Revision_Base,
        [Description("version_software"), TypeConverterAttribute(typeof(string))]
        Version_Software,
        /// <summary>
        /// The member is Activer_Methodes_Calcul but its Description is
        /// Activer_formules_programmables. Its default is true.
        /// </summary>
        [Description("Activer_formules_programmables"), TypeConverterAttribute(typeof(bool)), DefaultValue(true)]
        Activer_Methodes_Calcul,
        [Description("Date_jour_planning_demonstration"), TypeConverterAttribute(typeof(DateTime))]
        Date_Jour_Planning_Demonstration
    }

    /// <summary>
    /// Ten entity column lists plus one resource list, all stored as strings. Because
    /// Liste_Ressource takes value 0, each Liste_Entite_n has numeric value n. For example,
    /// Liste_Entite_7 is 7, so the number in the name, the Description suffix and the enum value
    /// agree.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Liste_Colonnes
    {
        [Description("liste_ressource"), TypeConverterAttribute(typeof(string))]
        Liste_Ressource,
        [Description("liste_entite_1"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_1,
        [Description("liste_entite_2"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_2,
        [Description("liste_entite_3"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_3,
        [Description("liste_entite_4"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_4,
        [Description("liste_entite_5"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_5,
        [Description("liste_entite_6"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_6,
        [Description("liste_entite_7"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_7,
        [Description("liste_entite_8"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_8,
        [Description("liste_entite_9"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_9,
        [Description("liste_entite_10"), TypeConverterAttribute(typeof(string))]
        Liste_Entite_10
    }

    /// <summary>
    /// Second-generation scheduling settings: a search level, a shifting flag, then three blocks of
    /// six criterion settings. The blocks are processing order, priority order and coefficient.
    /// With implicit values, Ordre_Traitement_Critere_n is 1 + n, Ordre_Priorite_Critere_n is 7 + n
    /// and Coefficient_Critere_n is 13 + n. For example, Coefficient_Critere_3 is 16. Adding a
    /// seventh criterion inside a block would renumber all later blocks.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ordonnancement_V2
    {
        [Description("niveau_recherche"), TypeConverterAttribute(typeof(int))]
        Niveau_Recherche,
        [Description("shifting_active"), TypeConverterAttribute(typeof(bool))]
        Shifting_Active,
        /// <summary>
        /// Six processing-order members run from value 2 to 7. Their Description keys shorten the
        /// name to ordre_trait_crit_n.
        /// </summary>
        [Description("ordre_trait_crit_1"), TypeConverterAttribute(typeof(int))]
        Ordre_Traitement_Critere_1,
        [Description("ordre_trait_crit_2"), TypeConverterAttribute(typeof(int))]
        Ordre_Traitement_Critere_2,
        [Description("ordre_trait_crit_3"), TypeConverterAttribute(typeof(int))]
        Ordre_Traitement_Critere_3,
        [Description("ordre_trait_crit_4"), TypeConverterAttribute(typeof(int))]
        Ordre_Traitement_Critere_4,
        [Description("ordre_trait_crit_5"), TypeConverterAttribute(typeof(int))]
        Ordre_Traitement_Critere_5,
        [Description("ordre_trait_crit_6"), TypeConverterAttribute(typeof(int))]
        Ordre_Traitement_Critere_6,
        [Description("ordre_prio_crit_1"), TypeConverterAttribute(typeof(int))]
        Ordre_Priorite_Critere_1,
        [Description("ordre_prio_crit_2"), TypeConverterAttribute(typeof(int))]
        Ordre_Priorite_Critere_2,
        [Description("ordre_prio_crit_3"), TypeConverterAttribute(typeof(int))]
        Ordre_Priorite_Critere_3,
        [Description("ordre_prio_crit_4"), TypeConverterAttribute(typeof(int))]
        Ordre_Priorite_Critere_4,
        [Description("ordre_prio_crit_5"), TypeConverterAttribute(typeof(int))]
        Ordre_Priorite_Critere_5,
        [Description("ordre_prio_crit_6"), TypeConverterAttribute(typeof(int))]
        Ordre_Priorite_Critere_6,
        /// <summary>
        /// The coefficients are recorded as int, so they hold whole numbers, unlike the decimal
        /// mutation rate in the V3 search-level enum.
        /// </summary>
        [Description("coef_crit_1"), TypeConverterAttribute(typeof(int))]
        Coefficient_Critere_1,
        [Description("coef_crit_2"), TypeConverterAttribute(typeof(int))]
        Coefficient_Critere_2,
        [Description("coef_crit_3"), TypeConverterAttribute(typeof(int))]
        Coefficient_Critere_3,
        [Description("coef_crit_4"), TypeConverterAttribute(typeof(int))]
        Coefficient_Critere_4,
        [Description("coef_crit_5"), TypeConverterAttribute(typeof(int))]
        Coefficient_Critere_5,
        [Description("coef_crit_6"), TypeConverterAttribute(typeof(int))]
        Coefficient_Critere_6
    }

    /// <summary>
    /// Third-generation scheduling settings. Four criteria, LMAX, CMAX, ETI and EUI, each get an
    /// activation bool (values 2 to 5) and an importance int (values 6 to 9), listed in the same
    /// criterion order. Qualiter_Recherche is stored as a string rather than a number, and no
    /// member declares a default.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ordonnancement_V3
    {
        [Description("activer_affectation"), TypeConverterAttribute(typeof(bool))]
        Activer_Affectation,
        /// <summary>
        /// The member name and its Description both spell Qualiter, so matching code has to use
        /// that spelling.
        /// </summary>
        [Description("qualiter_recherche"), TypeConverterAttribute(typeof(string))]
        Qualiter_Recherche,
        [Description("activer_LMAX"), TypeConverterAttribute(typeof(bool))]
        Activer_LMAX,
        [Description("activer_CMAX"), TypeConverterAttribute(typeof(bool))]
        Activer_CMAX,
        [Description("activer_ETI"), TypeConverterAttribute(typeof(bool))]
        Activer_ETI,
        [Description("activer_EUI"), TypeConverterAttribute(typeof(bool))]
        Activer_EUI,
        [Description("importance_LMAX"), TypeConverterAttribute(typeof(int))]
        Importance_LMAX,
        [Description("importance_CMAX"), TypeConverterAttribute(typeof(int))]
        Importance_CMAX,
        [Description("importance_ETI"), TypeConverterAttribute(typeof(int))]
        Importance_ETI,
        [Description("importance_EUI"), TypeConverterAttribute(typeof(int))]
        Importance_EUI,
        /// <summary>
        /// The limitation flag and Nombre_Solutions_Maximum form a pair: one switches the limit on,
        /// the other holds it as an int.
        /// </summary>
        [Description("activer_limitation_nb_solutions"), TypeConverterAttribute(typeof(bool))]
        Activer_Limitation_Nombre_Solution,
        [Description("nb_solutions_max"), TypeConverterAttribute(typeof(int))]
        Nombre_Solutions_Maximum
    }

    /// <summary>
    /// Search-level settings for V3. TS_ members cover iteration limits, a list size and two flags;
    /// AG_ members cover population, generation limits, a mutation rate and criterion switches.
    /// Activer_Algo_Genetique is the single member with neither prefix. The AG_Activer_ flags
    /// repeat the four criterion names of the V3 enum but are separate keys with their own
    /// Description strings.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ordonnancement_V3_Niveau_Recherche
    {
        [Description("activer_algo_genetique"), TypeConverterAttribute(typeof(bool))]
        Activer_Algo_Genetique,
        [Description("TS_nb_iter_max"), TypeConverterAttribute(typeof(int))]
        TS_Nombre_Iteration_Maximum,
        /// <summary>
        /// The two TS iteration members differ only by the Sans_Amelioration suffix, and their
        /// Description keys differ by the same suffix.
        /// </summary>
        [Description("TS_nb_iter_max_sans_amelio"), TypeConverterAttribute(typeof(int))]
        TS_Nombre_Iteration_Maximum_Sans_Amelioration,
        [Description("TS_taille_liste"), TypeConverterAttribute(typeof(int))]
        TS_Taille_Liste,
        [Description("TS_activer_grand_voisinage"), TypeConverterAttribute(typeof(bool))]
        TS_Activer_Grand_Voisinage,
        [Description("TS_activer_reprise_a_chaud"), TypeConverterAttribute(typeof(bool))]
        TS_Activer_Reprise_A_Chaud,
        [Description("AG_taille_population"), TypeConverterAttribute(typeof(int))]
        AG_Taille_Population,
        [Description("AG_nb_gen_max"), TypeConverterAttribute(typeof(int))]
        AG_Nombre_Generation_Maximum,
        [Description("AG_nb_gen_max_sans_amelio"), TypeConverterAttribute(typeof(int))]
        AG_Nombre_Generation_Maximum_Sans_Amelioration,
        /// <summary>
        /// AG_Taux_Mutation is the only decimal in the file, so its stored value can hold a
        /// fraction where the neighbouring counts are int.
        /// </summary>
        [Description("AG_taux_Mutation"), TypeConverterAttribute(typeof(decimal))]
        AG_Taux_Mutation,
        [Description("AG_activer_saisie_coeff"), TypeConverterAttribute(typeof(bool))]
        AG_Activer_Saisie_Coefficients,
        [Description("AG_activer_CMAX"), TypeConverterAttribute(typeof(bool))]
        AG_Activer_CMAX,
        [Description("AG_activer_LMAX"), TypeConverterAttribute(typeof(bool))]
        AG_Activer_LMAX,
        [Description("AG_activer_ETI"), TypeConverterAttribute(typeof(bool))]
        AG_Activer_ETI,
        [Description("AG_activer_EUI"), TypeConverterAttribute(typeof(bool))]
        AG_Activer_EUI,
        [Description("AG_activer_choix_crit"), TypeConverterAttribute(typeof(bool))]
        AG_Activer_Choix_Critere,
        /// <summary>
        /// AG_Tableau_Coefficients is the only member here whose recorded type is a program type
        /// rather than a framework type. Resolving its converter name therefore depends on the
        /// assembly that declares COL_COEFF_ORDO_V3.
        /// </summary>
        [Description("AG_tab_coeff"), TypeConverterAttribute(typeof(COL_COEFF_ORDO_V3))]
        AG_Tableau_Coefficients
    }

    /// <summary>
    /// One bool flag per patch. Every member except patch_base_2_0_0_1 declares
    /// DefaultValue(false), so a reflection read of the default returns false for those members and
    /// no attribute for the first. Member casing mixes lower case and Pascal case, so lookups by
    /// name must match each spelling exactly.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Patch
    {
        [Description("patch_base_2_0_0_1"), TypeConverterAttribute(typeof(bool))]
        patch_base_2_0_0_1,
        [Description("jour_type_V2"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        jour_type_v2,
        [Description("jour_type_base_manquant"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        jour_type_base_manquant,
        [Description("jour_type_ordre"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        jour_type_ordre,
        [Description("patch_base_v2_2_0_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        patch_base_v2_2_0_0,
        [Description("patch_base_v2_2_0_1"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        patch_base_v2_2_0_1,
        [Description("patch_alerte_manuelle"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Alerte_Manuelle,
        [Description("patch_mise_ajour_couleur_2_2_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Mise_Ajour_Couleur_2_2_0,
        [Description("patch_alertes_2_2_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Alertes_2_2_0,
        /// <summary>
        /// Alertes_A_Jour is the only member without a Patch or patch prefix in its name. Its
        /// Description is alerte_a_jour.
        /// </summary>
        [Description("alerte_a_jour"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Alertes_A_Jour,
        [Description("patch_base_v3_0_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        patch_base_v3_0_0,
        /// <summary>
        /// The Description key Etat_Ressources_3_1_0 does not match the member name
        /// Patch_Ressources_3_1_0. Code using the key and code using the name refer to different
        /// strings for the same member.
        /// </summary>
        [Description("Etat_Ressources_3_1_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Ressources_3_1_0,
        [Description("patch_Jour_Type_Ferie"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Jour_Type_Ferie,
        [Description("patch_Active_Methodes_Calcul"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Active_Methodes_Calcul,
        [Description("patch_alertes_3_3_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Alertes_3_3_0,
        /// <summary>
        /// The 3_8_0 and 3_9_0 members share the same stem and differ only in their version suffix,
        /// which is repeated in the Description.
        /// </summary>
        [Description("patch_mode_calcul_taches_3_8_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Mode_Calcul_Taches_3_8_0,
        [Description("patch_mode_calcul_taches_3_9_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Mode_Calcul_Taches_3_9_0,
        [Description("patch_Familles_3_10_0"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Patch_Familles_3_10_0
    }

    /// <summary>
    /// Planning settings: alignment modes, ordering and planning date bounds, week counts and a few
    /// options. Defaults are given as boxed values: true for Mode_Aide_Planification, 30 for the
    /// day delta, 0 for the start hour and both alignment options, 1 for grouped moves, and 2, 8, 2
    /// and 14 for the four week counts. The two Mode_Calage flags and the four dates have no
    /// default.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Planification
    {
        [Description("mode_aide_planification"), TypeConverterAttribute(typeof(bool)), DefaultValue(true)]
        Mode_Aide_Planification,
        [Description("mode_calage_a_gauche"), TypeConverterAttribute(typeof(bool))]
        Mode_Calage_A_Gauche,
        [Description("mode_calage_a_droite"), TypeConverterAttribute(typeof(bool))]
        Mode_Calage_A_Droite,
        [Description("date_debut_ordo"), TypeConverterAttribute(typeof(DateTime))]
        Date_Debut_Ordonnancement,
        [Description("date_debut_aide_planification"), TypeConverterAttribute(typeof(DateTime))]
        Date_Debut_Aide_Planification,
        [Description("date_fin_aide_planification"), TypeConverterAttribute(typeof(DateTime))]
        Date_Fin_Aide_Planification,
        [Description("date_fin_ordo"), TypeConverterAttribute(typeof(DateTime))]
        Date_Fin_Ordonnancement,
        /// <summary>
        /// With DefaultValue(30), a reader that falls back on the attribute gets 30 for
        /// Nombre_Jour_Delta_Minimum_Ordonnancement when no stored value exists.
        /// </summary>
        [Description("nb_jours_delta_mini_ordo"), TypeConverterAttribute(typeof(int)), DefaultValue(30)]
        Nombre_Jour_Delta_Minimum_Ordonnancement,
        [Description("heure_debut_journee"), TypeConverterAttribute(typeof(int)), DefaultValue(0)]
        Heure_Debut_Journee,
        [Description("option_calage_gauche"), TypeConverterAttribute(typeof(int)), DefaultValue(0)]
        Option_Calage_Gauche,
        [Description("option_calage_droite"), TypeConverterAttribute(typeof(int)), DefaultValue(0)]
        Option_Calage_Droite,
        [Description("mode_deplacement_grouper"), TypeConverterAttribute(typeof(int)), DefaultValue(1)]
        Mode_Deplacement_Grouper,
        /// <summary>
        /// The ordering window defaults to 2 weeks before and 8 after. The planning window, two
        /// members below, defaults to 2 and 14.
        /// </summary>
        [Description("nb_semaines_debut_ordo"), TypeConverterAttribute(typeof(int)), DefaultValue(2)]
        Nb_Semaines_Debut_Ordo,
        [Description("nb_semaines_fin_ordo"), TypeConverterAttribute(typeof(int)), DefaultValue(8)]
        Nb_Semaines_Fin_Ordo,
        [Description("nb_semaines_debut_planification"), TypeConverterAttribute(typeof(int)), DefaultValue(2)]
        Nb_Semaines_Debut_Planif,
        [Description("nb_semaines_Fin_planification"), TypeConverterAttribute(typeof(int)), DefaultValue(14)]
        Nb_Semaines_Fin_Planif,
        /// <summary>
        /// The list-week count defaults to 1. The include-finished flag just after it defaults to
        /// false.
        /// </summary>
        [Description("planif_ressource_liste_nb_sem"), TypeConverterAttribute(typeof(int)), DefaultValue(1)]
        Planification_Ressource_Liste_Nb_Semaines,
        [Description("planif_ressource_liste_inclure_terminer"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Planification_Ressource_Liste_Inclure_Terminer,
        [Description("planif_gestion_sans_deplanification"), TypeConverterAttribute(typeof(bool)), DefaultValue(false)]
        Planification_Gestion_Sans_Deplanification //Valeur par défaut égale à Fausse
    }
    #endregion eCleSysRegistre_XXX
    #region eCleSysRegistre_Ressource

    /// <summary>
    /// Resource labels and ten parameter slots. Six label strings take values 0 to 5, Lib_Param_n
    /// takes 5 + n and Type_Param_n takes 15 + n. For example, Lib_Param_1 is 6, Type_Param_1 is 16
    /// and Type_Param_10 is 25. No member declares a default.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Ressource
    {
        [Description("label_groupe_ressource"), TypeConverterAttribute(typeof(string))]
        Label_Groupe_Ressource,
        [Description("label_cod_groupe_ressource"), TypeConverterAttribute(typeof(string))]
        Label_Cod_Groupe_Ressource,
        [Description("label_lib_groupe_ressource"), TypeConverterAttribute(typeof(string))]
        Label_Lib_Groupe_Ressource,
        [Description("label_ressource"), TypeConverterAttribute(typeof(string))]
        Label_Ressource,
        [Description("label_cod_ressource"), TypeConverterAttribute(typeof(string))]
        Label_Cod_Ressource,
        [Description("label_lib_ressource"), TypeConverterAttribute(typeof(string))]
        Label_Lib_Ressource,
        /// <summary>
        /// Each Lib_Param_n is stored as a string. It pairs by number with Type_Param_n further
        /// down.
        /// </summary>
        [Description("lib_param_1"), TypeConverterAttribute(typeof(string))]
        Lib_Param_1,
        [Description("lib_param_2"), TypeConverterAttribute(typeof(string))]
        Lib_Param_2,
        [Description("lib_param_3"), TypeConverterAttribute(typeof(string))]
        Lib_Param_3,
        [Description("lib_param_4"), TypeConverterAttribute(typeof(string))]
        Lib_Param_4,
        [Description("lib_param_5"), TypeConverterAttribute(typeof(string))]
        Lib_Param_5,
        [Description("lib_param_6"), TypeConverterAttribute(typeof(string))]
        Lib_Param_6,
        [Description("lib_param_7"), TypeConverterAttribute(typeof(string))]
        Lib_Param_7,
        [Description("lib_param_8"), TypeConverterAttribute(typeof(string))]
        Lib_Param_8,
        [Description("lib_param_9"), TypeConverterAttribute(typeof(string))]
        Lib_Param_9,
        [Description("lib_param_10"), TypeConverterAttribute(typeof(string))]
        Lib_Param_10,
        /// <summary>
        /// Type_Param members are recorded as long rather than int, so a reader converting them
        /// needs a 64-bit target. The blank line before the next member does not affect its value.
        /// </summary>
        [Description("type_param_1"), TypeConverterAttribute(typeof(long))]
        Type_Param_1,

        [Description("type_param_2"), TypeConverterAttribute(typeof(long))]
        Type_Param_2,
        [Description("type_param_3"), TypeConverterAttribute(typeof(long))]
        Type_Param_3,
        [Description("type_param_4"), TypeConverterAttribute(typeof(long))]
        Type_Param_4,
        [Description("type_param_5"), TypeConverterAttribute(typeof(long))]
        Type_Param_5,
        [Description("type_param_6"), TypeConverterAttribute(typeof(long))]
        Type_Param_6,
        [Description("type_param_7"), TypeConverterAttribute(typeof(long))]
        Type_Param_7,
        [Description("type_param_8"), TypeConverterAttribute(typeof(long))]
        Type_Param_8,
        [Description("type_param_9"), TypeConverterAttribute(typeof(long))]
        Type_Param_9,
        [Description("type_param_10"), TypeConverterAttribute(typeof(long))]
        Type_Param_10
    }
    #endregion eCleSysRegistre_Ressource
}
