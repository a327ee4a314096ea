using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;

namespace ObvaLio {
#pragma warning disable

    /// <summary>
    /// Enumeration caractérisant les différents types d'actions
    /// </summary>
    enum eTypeAction {
        /// <summary>
        /// No explicit values: the members are numbered 0 to 3 in order, so inserting one renumbers
        /// all that follow.
        /// </summary>
        Tache,
        Lien,
        Memos,
        InformationProcess,
    }

    /// <summary>
    /// Enumeration caractérisant les prorités sur les blocages historiques
    /// </summary>
    public enum eTypeActionCouleur {
        /// <summary>
        /// Action toujours possible (même si blocage historique)
        /// </summary>
        Action_Mettre_A_Blanc,
        /// <summary>
        /// Action possible sauf en blocage (utilise la couleur d'origine de la tache)
        /// </summary>
        Action_Couleur_Auto,
        /// <summary>
        /// Action possible sauf en blocage (désactiver lors d'un blocage)
        /// </summary>
        Action_Seulement_Blanc
    }

    /// <summary>
    /// Liste des actions possibles à mettre dans l'historique
    /// </summary>
    public enum eTypeActionGroupeHistorique {
        /// <summary>
        /// Action non souhaité
        /// </summary>
        Aucune = 0,
        /// <summary>
        /// Planification sn l'aide d'un constructeur.
        /// En mode "Insertion" les tâches sont éventuellement déclées en fonction du glissement
        /// En mode "Remplacement" les tâches sont éventuellement avancées ou retardée en fonction du glissement
        /// </summary>
        Sans_Aide_Planification = 0x1,
        /// <summary>
        /// Planification sn l'aide d'un constructeur.
        /// En mode "Insertion" les tâches sont éventuellement déclées en fonction du glissement
        /// En mode "Remplacement" les tâches sont éventuellement avancées ou retardée en fonction du glissement
        /// </summary>
        Aide_Plannification_Sans_Calage = 0x2,
        /// <summary>
        /// Calage de tache à "Gauche"
        /// La tache est en bout du regroupement.
        /// la tache d'avant est aussi avancée si contrainte de gamme à respecter
        /// </summary>
        Aide_Planification_Calage_Gauche = 0x4,
        /// <summary>
        /// Calage de tache à "Droite"
        /// La tache est en bout du regroupement.
        /// La tache d'après est aussi reculée si contrainte de gamme à respecter
        /// </summary>
        Aide_Planification_Calage_Droite = 0x8
    }

    /// <summary>
    /// Liste des actions de modification
    /// </summary>
    public enum eTypeActionModification {
        /// <summary>
        /// Action non souhaité
        /// </summary>
        Aucune,
        /// <summary>
        /// Action d'ajout
        /// </summary>
        Ajout,
        /// <summary>
        /// Action de modification
        /// </summary>
        Modification,
        /// <summary>
        /// Action de suppression
        /// </summary>
        Suppression
    }

    /// <summary>
    /// Liste des valeurs à actualiser pour une tache
    /// </summary>
    public enum eTypeActualisation : long {
        /// <summary>
        /// Valeur de type "Enume" utilisée pour faire des "plus d'addition blindé" sans risquer de dépasser 
        /// la valeur attendu pour le résultat obtenu
        /// </summary>
        Tout = -1,
        /// <summary>
        /// Durée effectivement réalisée
        /// </summary>
        Realiser = 1 << 0,
        /// <summary>
        /// Durée prevue (soit préparatoire, soit cyclique)
        /// </summary>
        Prevu = 1 << 1,
        /// <summary>
        /// Valeur positionnée pour le planification (soit préparatoire, soit cyclique), mais aussi dates, retards, besoins
        /// </summary>
        Planifier = 1 << 2,
        /// <summary>
        /// Indique que l'on doit actualiser les différente données indiquant le temps
        /// </summary>
        Temps = 1 << 3,
        /// <summary>
        /// Pourcentage d'avancement
        /// </summary>
        Avancement = 1 << 4,
        /// <summary>
        /// Actualisation des dates
        /// </summary>
        Dates = 1 << 5,
        /// <summary>
        /// Actualisation des marqueurs
        /// </summary>
        Marqueurs = 1 << 6,
        /// <summary>
        /// Actualisation des entités
        /// </summary>
        Entites = 1 << 7,
        /// <summary>
        /// Actualisation des éléments techniques
        /// </summary>
        Elements_Techniques = 1 << 8,
        /// <summary>
        /// Pièces jointes ou note
        /// </summary>
        Notes = 1 << 9,
        /// <summary>
        /// Alertes
        /// </summary>
        Alertes = 1 << 10,
        /// <summary>
        /// Actualisation des besoins
        /// </summary>
        Besoins = 1 << 11,
        // The displays that the management classes ask for, one flag each.
        Affichage = 1L << 12,
        AfficherTout = 1L << 13,
        Select = 1L << 14,
        ZP = 1L << 15,
        TacheDate = 1L << 16,
        TacheCommencer = 1L << 17,
        TacheTempsPassage = 1L << 18,
        TacheTempsReglage = 1L << 19,
        DateDebutDeclaree = 1L << 20,
        DateFinDeclaree = 1L << 21,
        Fin_Tache_Ordo = 1L << 22,
        Ordo_General = 1L << 23,
        Saisie_Avancement = 1L << 24,
        Arrets_Forcage_Dates = 1L << 25,
        atQuantite = 1L << 26,
        atQuantiteRealisee = 1L << 27,
        atQuantiteEtDurees = 1L << 28,
        vueArret = 1L << 29,
        vueChangementTaches = 1L << 30,
        vueDeplacementDebut = 1L << 31,
        vueDeplacementFin = 1L << 32,
        Maj_Gantt_Tache = 1L << 33,
        Maj_Gantt_Echange_Besoin_OF = 1L << 34,
        Rafraichir_Stat_Charge = 1L << 35,
        Rafraichir_Tous_Les_Graphiques_Impliques = 1L << 36,
        /// <summary>
        /// Nécessaire pour toutes les autres modification (modification utilisateur, PRIO, FIXE, ... ou analyse de planification)
        /// </summary>
        General = 9046
    }

    /// <summary>
    /// The numeric values 0, 1 and 2 are fixed explicitly, so reordering the members does not
    /// change what they stand for where those numbers are stored or compared.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eTypeChargementListe {
        /// <summary>
        /// Zero is also what default(eTypeChargementListe) yields, so an unset field of this type
        /// reads as criteres_rapides.
        /// </summary>
        criteres_rapides = 0,
        selection = 1,
        selection_gantt = 2
    }

    /// <summary>
    /// Liste des différents type de confirmation gérée par l'application "Type d'enregistrement sur les modifications utilisateurs"
    /// </summary>
    public enum eTypeConfirmation {
        /// <summary>
        /// Confirmation de suppression
        /// </summary>
        Suppression = 0x1,
        /// <summary>
        /// Confirmation d'ajout (mettre à jour les données ajouter)
        /// </summary>
        Ajout = 0x2,
        /// <summary>
        /// Confirmation de modification (mettre à jour les données modifiées)
        /// </summary>
        Modification = 0x4
    }

    /// <summary>
    /// Liste des contextes de Planification et de simplification possibles
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eTypeContexte {
        /// <summary>
        /// les tâches d'une ou plusieurs entités sont recherchées en regroupement
        /// </summary>
        Entite,
        /// <summary>
        /// Les tâches affectées à un élément technique sont recherchées en regroupement
        /// </summary>
        Element_technique,
        /// <summary>
        /// Les tâches affectées à une ressource, un opérateur, un outil, un artefact numérique2
        /// </summary>
        Ressource,
        /// <summary>
        /// Les tâches affectées à une gamme particulière ou toute
        /// </summary>
        Gamme,
        /// <summary>
        /// Les tâches de toute les gammes, tous les éléments techniques, toutes les ressources
        /// </summary>
        Recherche,
        /// <summary>
        /// Les tâches en retard à un instant donné
        /// Originalement un mouchard
        /// </summary>
        En_Retard,
        /// <summary>
        /// Les tâches qui risque le retard, 
        /// similaire au retard, le calcul des besoins sur une période un peu décalé
        /// Originalement en mode mouchard
        /// </summary>
        Risque_En_Retard,
        /// <summary>
        /// Les tâches en alertes
        /// Originalement un mouchard
        /// </summary>
        En_Alerte,
        /// <summary>
        /// Les tâches en alertes avec le cycle de production
        /// Originalement un mouchard
        /// </summary>
        En_Alerte_Cycle,
        /// <summary>
        /// Les tâches qui se termine avant une date
        /// Originalement un mouchard
        /// </summary>
        Avant_Le,
        /// <summary>
        /// Les tâches qui commence après une date
        /// Originalement un mouchard
        /// </summary>
        Apres_Le,
        /// <summary>
        /// Les tâches de toutes les ressources
        /// Originalement mouchard
        /// </summary>
        Toutes_Les_Taches,
        /// <summary>
        /// Liste de tache d'une opération, sans passer par une ressource, un élément technique  ou une entité
        /// </summary>
        Operation,
        /// <summary>
        /// Liste de tache d'une opération en regroupement, sans passer par une ressource, un élément technique  ou une entité
        /// </summary>
        Unite_Oeuvre,
        /// <summary>
        /// Liste de tache d'une gamme antérieure au ressource concerné, hors sous-gamme
        /// </summary>
        Ressource_Apres_Tache
    }

    /// <summary>
    /// Liste des contraintes sur les tâches
    /// </summary>
    public enum eTypeContrainte {
        /// <summary>
        /// Se positionner au niveau de la contraite de debut manuelle, si pas de marqueur => erreur
        /// </summary>
        Debut_Manuelle = 1,
        /// <summary>
        /// Se positionner au niveau de la contraite de debut manuelle, sinon la position de sa tache antérieure
        /// </summary>
        Debut_Marqueur = 2,
        /// <summary>
        /// Se positionner à la fin du plus tard commencant des tâches antérieures, 0 si début de gamme
        /// </summary>
        Debut_Predecesseur = 3,
        /// <summary>
        /// Se positionner à la date de début réelle si existe, sinon la prochaine solution
        /// </summary>
        Debut_Reelle = 4,
        /// <summary>
        /// Se positionner à la date de début réelle si existe, sinon elle même si à l'intérieur sinon deviant début, fin, ou date de bouclage
        /// </summary>
        Debut_Gamme = 5,

        /// <summary>
        /// Se positionner au niveau de aux contraite de fin manuelle, si pas de marqueur => erreur
        /// </summary>
        Fin_Manuelle = 6,
        /// <summary>
        /// Se positionner à la date de fin réelle
        /// </summary>
        Fin_Reelle = 7,
        /// <summary>
        /// Se positionner à la fin du plus tard commencant des tâches postérieurs, 0 si fin de gamme
        /// </summary>
        Fin_Successeur = 8,
        /// <summary>
        /// Se positionner à la date de début réelle si existe, sinon elle même si à l'intérieur sinon deviant début, fin, ou date de bouclage
        /// </summary>
        Fin_Gamme = 9
    }

    /// <summary>
    /// Enumerarion indiquant le type d'élément(s) demandant une mise à jour
    /// </summary>
    public enum eTypeElementModification {
        /// <summary>
        /// Élément n'ayant pas encore subi de modification
        /// </summary>
        Aucun = 0,
        /// <summary>
        /// Modification des actions de ce type de tâche
        /// </summary>
        Tache,
        /// <summary>
        /// Modification des marqueurs de cette tâche
        /// </summary>
        Marqueur,
        /// <summary>
        /// Modification des eléments techniques de cette tâche
        /// </summary>
        ElementTechnique,
        /// <summary>
        /// Modification des actions d'un type d'élément et de tous ceux de sa gamme
        /// </summary>
        Lien,
        /// <summary>
        /// Modification des alertes
        /// </summary>
        Alertes,
        /// <summary>
        /// Modification des commentaires
        /// </summary>
        Commentaire,
        /// <summary>
        /// Modification des informations process déclarées sur la tâche
        /// </summary>
        InformationProcess,
        /// <summary>
        /// Modification des besoins
        /// </summary>
        BesoinTache
    }

    /// <summary>
    /// Liste des types d'éléments pouvant être sélectionné
    /// </summary>
    public enum eTypeElementSource {
        /// <summary>
        /// Identification d'un element technique séléctionné
        /// </summary>
        Element_Technique,
        /// <summary>
        /// Identification d'une tache séléctionnée
        /// </summary>
        Tache,
        /// <summary>
        /// Identification d'une resource séléctionnée
        /// </summary>
        Ressource,
        /// <summary>
        /// Identification d'une entité séléctionnée
        /// </summary>
        Entite,
        /// <summary>
        /// Identification d'une information process séléctionnée
        /// </summary>
        Information_Process,
        /// <summary>
        /// Identification d'un marqueur séléctionné
        /// </summary>
        Marqueur,
        /// <summary>
        /// Type inconnue (évolution possible des éléments techniques ou métier)
        /// </summary>
        Inconnue
    }

    /// <summary>
    /// The Description strings are the display text; Modele shows as "Model", so renaming a member
    /// does not change what is displayed.
    /// </summary>
    public enum eTypeFichierDP {
        [Description("Tous")] Tous,
        [Description("Model")] Modele,
        [Description("Export")] Export
    }

    /// <summary>
    /// Tout is 1 rather than 0, so default(eTypeFiltreBesoins) is 0 and matches no member.
    /// </summary>
    public enum eTypeFiltreBesoins {
        Tout = 1,
        Ressoure = 2,
        RessourceSecondaire = 3
    }

    /// <summary>
    /// Each member takes its value from eTypeGlissementTempsAvant, so Jour is 1 and Semaine is 2 in
    /// both enums and a value can be cast from one to the other without a mapping table.
    /// </summary>
    public enum eTypeGlissementTempsApres {
        /// <summary>
        /// Changing the value of Jour or Semaine in eTypeGlissementTempsAvant also changes this
        /// member, since its value is taken from there.
        /// </summary>
        [Attribut_Localisation("_#1832")]
        [Attribut_Source_Localisation("1")]
        [Description("Jours après la date de début")]
        Jour = eTypeGlissementTempsAvant.Jour,
        [Attribut_Localisation("_#1833")]
        [Attribut_Source_Localisation("1")]
        [Description("Semaines après la date de début")]
        Semaine = eTypeGlissementTempsAvant.Semaine
    }

    /// <summary>
    /// The values 1 and 2 are shared by eTypeGlissementTempsApres, which is defined from these
    /// members.
    /// </summary>
    public enum eTypeGlissementTempsAvant {
        [Attribut_Localisation("_#1830")]
        [Attribut_Source_Localisation("1")]
        [Description("Jours après le jour courant")]
        Jour = 0x1,
        [Attribut_Localisation("_#1831")]
        [Attribut_Source_Localisation("1")]
        [Description("Semaines après la semaine courante")]
        Semaine = 0x2
    }

    public enum eTypeGroupeHistorique {
        Standard = 0,
        Ordonnancement = 1,
        Action = 2
    }

    /// <summary>
    /// The intervals start at 1; aucun (0, the default) and Creneau (a slot) are calculated hourly
    /// by the statistics.
    /// </summary>
    public enum eTypeInterval {
        aucun = 0x0,
        [Attribut_Localisation("_#1826")]
        [Attribut_Source_Localisation("1")]
        [Description("15 minutes")]
        Quart_Heure = 0x1,
        [Attribut_Localisation("_#1827")]
        [Attribut_Source_Localisation("1")]
        [Description("30 minutes")]
        Demi_Heure = 0x2,
        /// <summary>
        /// Heure is 3, not a bit flag, so the members of this enum must not be combined with
        /// bitwise OR.
        /// </summary>
        [Attribut_Localisation("_#1828")]
        [Attribut_Source_Localisation("1")]
        [Description("Heure")]
        Heure = 0x3,
        /// <summary>
        /// The display text for Jour is "Faction", not a day; the member name and the caption
        /// differ.
        /// </summary>
        [Attribut_Localisation("_#1829")]
        [Attribut_Source_Localisation("1")]
        [Description("Faction")]
        Jour = 0x4,
        Creneau = 0x5
    }

    /// <summary>
    /// Aucun is -1, so the default value 0 is Direct, not "no link"; a field left unset reads as a
    /// direct link.
    /// </summary>
    public enum eTypeLien {
        Aucun = -1,
        Direct = 0,
        Chevauchement = 1
    }

    /// <summary>
    /// The values are ordinals, not flags: MultiEtat_Attente_Reception (3) equals Simple |
    /// MultiEtat (1 | 2), so a flag test for MultiEtat also matches it.
    /// </summary>
    public enum eTypeMarqueur {
        Simple = 0x1,
        MultiEtat = 0x2,
        MultiEtat_Attente_Reception = 0x3
    }

    /// <summary>
    /// The three values are ordinals; default(eTypePeriode) is 0 and matches no period.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eTypePeriode {
        Jour = 0x1,
        Semaine = 0x2,
        Mois = 0x3
    }

    // Pour la gestion des licences
    [Obfuscation(Exclude = true)]
    public enum eTypePlanning {
        /// <summary>
        /// The Description captions differ from the member names: Service_Projet shows as "Projet"
        /// and Service_Service as "Service".
        /// </summary>
        [Description("Industrie")]
        Industrie = 0x1,
        [Description("Projet")]
        Service_Projet = 0x2,
        [Description("Service")]
        Service_Service = 0x3,
    }

    /// <summary>
    /// Identification du type de plugin (IN ou OUT)
    /// </summary>
    public enum eTypePlugin {
        /// <summary>
        /// Inconnu is the zero value, so a default eTypePlugin is Inconnu; it is also marked
        /// invisible, which keeps it out of any list filtered on Attribut_Visible.
        /// </summary>
        [Attribut_Localisation("_#1529")]
        [Attribut_Source_Localisation("1")]
        [Description("")]
        [Attribut_Visible(false)]
        [Attribut_Source("")]
        Inconnu = 0,
        [Attribut_Localisation("_#1426")]
        [Attribut_Source_Localisation("1")]
        [Description("Entree")]
        [Attribut_Visible(true)]
        Entree,
        [Attribut_Localisation("_#1427")]
        [Attribut_Source_Localisation("1")]
        [Description("Sortie")]
        [Attribut_Visible(true)]
        Sortie
    }

    /// <summary>
    /// Values start at 1, so default(eTypeRS) is 0 and matches no member.
    /// </summary>
    public enum eTypeRS {
        [Attribut_Localisation("_#1811")]
        [Attribut_Source_Localisation("1")]
        [Description("quantitatives")]
        Quantitatif = 1,
        [Attribut_Localisation("_#1812")]
        [Attribut_Source_Localisation("1")]
        [Description("techniques")]
        Technique = 2,
        [Attribut_Localisation("_#1813")]
        [Attribut_Source_Localisation("1")]
        [Description("humaines")]
        Humaine = 3
    }

    /// <summary>
    /// No explicit values: Tout is 0 and is also the default, and inserting a member before Aval
    /// renumbers the members after it.
    /// </summary>
    public enum eTypeRegroupement {
        Tout,
        Amont,
        Aval
    }

    /// <summary>
    /// No explicit values: Immediat is 0 and the default, and inserting a member shifts the numbers
    /// of the following ones.
    /// </summary>
    public enum eTypeReport {
        Immediat,
        Heures,
        Jours,
        Semaines,
        Date
    }

    /// <summary>
    /// Identification du type de source pour les activités des ressources
    /// </summary>
    public enum eTypeSourceActiviteRessource {
        /// <summary>
        /// Identification d'un element technique séléctionné
        /// </summary>
        Element_Technique,
        /// <summary>
        /// Identification d'une tache séléctionnée
        /// </summary>
        Tache,
        /// <summary>
        /// Identification d'une resource séléctionnée
        /// </summary>
        Ressource,
        /// <summary>
        /// Identification d'une entité séléctionnée
        /// </summary>
        Entite,
        /// <summary>
        /// Identification d'une information process
        /// </summary>
        Information_Process,
        /// <summary>
        /// Type inconnue (évolution possible des éléments techniques ou métier)
        /// </summary>
        Inconnue
    }

    /// <summary>
    /// The values 1 to 9 are ordinals, not flags, and 0 is not a member.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eTypeSpecial {
        Recherche = 0x1,
        Meme_gamme = 0x2,
        Unite_Oeuvre = 0x3,
        Dernier_Import = 0x4,
        Donnee_Reference_Tache = 0x5,
        Donnee_Reference_Entite = 0x6,
        Donnee_Reference_IP = 0x7,
        Donnee_Reference_Ressource = 0x8,
        Liste_Speciale = 0x9
    }

    /// <summary>
    /// Members after Aucun get values by position (EnCours 1, Valide 2, Inchanger 3, Erreur 4), so
    /// inserting a member renumbers the ones after it.
    /// </summary>
    public enum eTypeStatutModification {
        /// <summary>
        /// Pas de modification
        /// </summary>
        Aucun = 0,
        /// <summary>
        /// Modification en cours
        /// </summary>
        EnCours,
        /// <summary>
        /// Modification validée
        /// </summary>
        Valide,
        /// <summary>
        /// Modification non changée
        /// </summary>
        Inchanger,
        /// <summary>
        /// Erreur ou refus de modification
        /// </summary>
        Erreur
    }

    /// <summary>
    /// Scinder is 0, so an unset eTypeSubdivision reads as Scinder.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum eTypeSubdivision {
        Scinder = 0x0,
        Fractionner = 0x1
    }

    // Pour l'ajout de filtre rapide dans le filtrage des taches
    [Obfuscation(Exclude = true)]
    public enum eTypesCriteresRapides {
        /// <summary>
        /// Recheche par existance de liste du pocesseur
        /// </summary>
        Existance = 0,
        /// <summary>
        /// Critères de recherche à partir de la table *_config, liens entre liste - résultat non stockés en mémoire
        /// </summary>
        Configuration = 1,
        /// <summary>
        /// Les lignes sont toujours affichée en premier, peut importe la validation
        /// </summary>
        Permanent = 2,
        /// <summary>
        /// Separation entre catégorie
        /// </summary>
        Separateur = 3,
        /// <summary>
        /// Liste spécial avec pour le moment :
        /// <list type="">
        /// <item>Critère de dernier horaire d'export</item>
        /// <item>Critère de date</item>
        /// <item>Critère de durée</item>
        /// <item>Critère sur la dernière modification pour les tâches "Spéciales"</item>
        /// </list>
        /// </summary>
        Special = 4,
        /// <summary>
        /// Identification d'un critère de recherche associé à une alerte sur une tache
        /// </summary>
        Alerte = 5,
        /// <summary>
        /// Critère de filtrage à partir d'une donnée de référence sur une tache
        /// </summary>
        Donnee_Reference = 6
    }

    // Pour la gestion de la table *_registre
    public enum eUserGlobalSettings {
        /// <summary>
        /// Every member is written as AttributSection, key name in Description, value type in
        /// TypeConverter and default in DefaultValue; a new setting needs all four.
        /// </summary>
        [AttributSection("preferences")]
        [Description("language")]
        [TypeConverter(typeof(string))]
        [DefaultValue("fr")]
        Langue = 0,
        /// <summary>
        /// DefaultValue(true) is a bool here, while Mode_Debug, Mode_Trace and
        /// Autorise_Planning_Demo give "false" as a string; code reading defaults must accept both
        /// forms.
        /// </summary>
        [AttributSection("preferences")]
        [Description("auto_open_lastbase")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        AutoChargement = 1,
        [AttributSection("preferences")]
        [Description("Dossier_sauvegarde_dpl2_manuelle")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        Dossier_sauvegarde_dpl2_manuelle = 2,
        [AttributSection("preferences")]
        [Description("computername_ouverture_database")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        computername_ouverture_database = 3,
        [AttributSection("preferences")]
        [Description("Dossier_ouverture_dpl2")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        Dossier_ouverture_dpl2 = 4,
        /// <summary>
        /// The default is the string "false", not the bool false, though the TypeConverter names
        /// bool.
        /// </summary>
        [AttributSection("preferences")]
        [Description("mode_debug")]
        [TypeConverter(typeof(bool))]
        [DefaultValue("false")]
        Mode_Debug = 5,
        [AttributSection("preferences")]
        [Description("mode_trace")]
        [TypeConverter(typeof(bool))]
        [DefaultValue("false")]
        Mode_Trace = 6,
        [AttributSection("preferences")]
        [Description("autorise_planning_demo")]
        [TypeConverter(typeof(bool))]
        [DefaultValue("false")]
        Autorise_Planning_Demo = 7,
        [AttributSection("preferences")]
        [Description("recherche_maj")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Recherche_MAJ = 8,
        [AttributSection("tableur")]
        [Description("tableur.logiciel")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Tableur_Logiciel = 9,
        [AttributSection("tableur")]
        [Description("tableur.vmc_relais")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Tableur_Vmc_Relais = 10,
        [AttributSection("tableur")]
        [Description("tableur.vmc_port_impose")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Tableur_Vmc_Port_Impose = 11,
        /// <summary>
        /// The default port number is 15000.
        /// </summary>
        [AttributSection("tableur")]
        [Description("tableur.vmc_numero_port")]
        [TypeConverter(typeof(int))]
        [DefaultValue(15000)]
        Tableur_Vmc_Numero_Port = 12,
        /// <summary>
        /// The two date formats use different case: "jj/mm/aaaa" here and "JJ/MM/AAAA" for the
        /// openoffice section.
        /// </summary>
        [AttributSection("excel")]
        [Description("excel.format.datedefaut")]
        [TypeConverter(typeof(string))]
        [DefaultValue("jj/mm/aaaa")]
        Excel_Format_DateDefaut = 13,
        [AttributSection("openoffice")]
        [Description("openoffice.format.datedefaut")]
        [TypeConverter(typeof(string))]
        [DefaultValue("JJ/MM/AAAA")]
        Openoffice_Format_DateDefaut = 14,
        /// <summary>
        /// A Rectangle is stored as the string "0, 0, 0, 0", four comma-separated integers, so the
        /// default is an empty rectangle at the origin.
        /// </summary>
        [AttributSection("preferences")]
        [Description("ecran_demarrage")]
        [TypeConverter(typeof(Rectangle))]
        [DefaultValue("0, 0, 0, 0")]
        Ecran_Demarrage = 15,
        [AttributSection("preferences")]
        [Description("multi_ecran")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Gestion_Multi_Ecran = 16,
        /// <summary>
        /// Identification sur la derniere sortie une erreur est arrivé
        /// </summary>
        [AttributSection("Status")]
        [Description("last_exit_error")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Derniere_Sortie_Erreur = 17,
        /// <summary>
        /// Message descriptif de la dernière erreur de sauvegarder "hors-ligne" ou depuis une synchro
        /// </summary>
        [AttributSection("Status")]
        [Description("last_backup_error")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        Derniere_Sauvegarde_Erreur = 18,
        /// <summary>
        /// Identification de la version visualisée ...
        /// </summary>
        [AttributSection("Status")]
        [Description("last_visu_readme")]
        [TypeConverter(typeof(Version))]
        [DefaultValue("")]
        Dernier_Affichage_Nouveautees = 19
    }

    /// <summary>
    /// Explicit values 0 and 1 keep the keys stable when they are stored or compared by number.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum ecleSysRegistre_Avance {
        [Description("Autoriser_memo_login")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Autoriser_Memorisation_Login = 0x0,
        [Description("Autoriser_memo_password")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Autoriser_Memorisation_Mot_Passe = 0x1
    }

    [Obfuscation(Exclude = true)]
    public enum ecleSysRegistre_Calendrier {
        /// <summary>
        /// Calendar times are minutes since midnight: 21 * 60 = 1260 is 21:00.
        /// </summary>
        [Description("Heure_Debut_Faction_Nuit")]
        [TypeConverter(typeof(int))]
        [DefaultValue(21 * 60)]
        Heure_Debut_Faction_Nuit = 0x0,
        [Description("Heure_Debut_Faction_Matin")]
        [TypeConverter(typeof(int))]
        [DefaultValue(5 * 60)]
        Heure_Debut_Faction_Matin = 0x1,
        [Description("Heure_Debut_Faction_Apres_Midi")]
        [TypeConverter(typeof(int))]
        [DefaultValue(13 * 60)]
        Heure_Debut_Faction_Apres_Midi = 0x2,
        [Description("Heure_Debut_Faction_Jour")]
        [TypeConverter(typeof(int))]
        [DefaultValue(7 * 60)]
        Heure_Debut_Faction_Jour = 0x3,
        /// <summary>
        /// The night shift ends at 5 * 60 = 300 (05:00), lower than its start of 1260, so it runs
        /// past midnight and end &lt; start must be allowed.
        /// </summary>
        [Description("Heure_Fin_Faction_Nuit")]
        [TypeConverter(typeof(int))]
        [DefaultValue(5 * 60)]
        Heure_Fin_Faction_Nuit = 0x4,
        [Description("Heure_Fin_Faction_Matin")]
        [TypeConverter(typeof(int))]
        [DefaultValue(13 * 60)]
        Heure_Fin_Faction_Matin = 0x5,
        [Description("Heure_Fin_Faction_Apres_Midi")]
        [TypeConverter(typeof(int))]
        [DefaultValue(21 * 60)]
        Heure_Fin_Faction_Apres_Midi = 0x6,
        [Description("Heure_Fin_Faction_Jour")]
        [TypeConverter(typeof(int))]
        [DefaultValue(18 * 60)]
        Heure_Fin_Faction_Jour = 0x7,
        /// <summary>
        /// The night break starts at 40, which is 00:40, and ends at 60 (01:00), so it falls after
        /// midnight inside the night shift.
        /// </summary>
        [Description("Heure_Debut_Pause_Nuit")]
        [TypeConverter(typeof(int))]
        [DefaultValue(40)]
        Heure_Debut_Pause_Nuit = 0x8,
        [Description("Heure_Debut_Pause_Matin")]
        [TypeConverter(typeof(int))]
        [DefaultValue(8 * 60)]
        Heure_Debut_Pause_Matin = 0x9,
        [Description("Heure_Debut_Pause_Apres_Midi")]
        [TypeConverter(typeof(int))]
        [DefaultValue(16 * 60)]
        Heure_Debut_Pause_Apres_Midi = 0xA,
        [Description("Heure_Debut_Pause_Jour")]
        [TypeConverter(typeof(int))]
        [DefaultValue(12 * 60)]
        Heure_Debut_Pause_Jour = 0xB,
        [Description("Heure_Fin_Pause_Nuit")]
        [TypeConverter(typeof(int))]
        [DefaultValue(1 * 60)]
        Heure_Fin_Pause_Nuit = 0xC,
        /// <summary>
        /// 8 * 60 + 20 = 500, which is 08:20, giving a 20 minute break from 480.
        /// </summary>
        [Description("Heure_Fin_Pause_Matin")]
        [TypeConverter(typeof(int))]
        [DefaultValue(8 * 60 + 20)]
        Heure_Fin_Pause_Matin = 0xD,
        [Description("Heure_Fin_Pause_Apres_Midi")]
        [TypeConverter(typeof(int))]
        [DefaultValue(16 * 60 + 20)]
        Heure_Fin_Pause_Apres_Midi = 0xE,
        /// <summary>
        /// The day break runs from 720 (12:00) to 840 (14:00), two hours.
        /// </summary>
        [Description("Heure_Fin_Pause_Jour")]
        [TypeConverter(typeof(int))]
        [DefaultValue(14 * 60)]
        Heure_Fin_Pause_Jour = 0xF,
        /// <summary>
        /// The key name stored is "Variation", not the member name.
        /// </summary>
        [Description("Variation")]
        [TypeConverter(typeof(int))]
        [DefaultValue(2)]
        Variation_Heures = 0x10,
        [Description("Gestion_Faction_Active")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Gestion_Faction_Active = 0x11,
        /// <summary>
        /// This member has no DefaultValue, unlike the others; code reading defaults must allow for
        /// it.
        /// </summary>
        [Description("Date_Derniere_MAJ")]
        [TypeConverter(typeof(DateTime))]
        Date_Derniere_MAJ = 0x12
    }

    /// <summary>
    /// The stored key name is "admin_password", taken from Description.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public enum ecleSysRegistre_Master_Securite {
        [Description("admin_password")]
        [TypeConverter(typeof(string))]
        admin_password = 0
    }

    /// <summary>
    /// Structurre definissant les alertes affectées aux taches
    /// </summary>
    public struct sAlerte {
        /// <summary>
        /// numero de l'alerte
        /// </summary>
        public int NumAlerte;
        /// <summary>
        /// Field names mix casing (idReference next to IdTache); code reading these fields by name
        /// must use the exact case.
        /// </summary>
        public int idReference;
        /// <summary>
        /// idenitfiant de la tache comprenant l'alerte
        /// </summary>
        public long IdTache;
    }

    /// <summary>
    /// Structure identifiant les taches spéciales, taches pleines/vides
    /// </summary>
    public struct sBesoinTache {
        /// <summary>
        /// A pair of a task and a need number; two structs with the same values compare equal,
        /// since ValueType equality compares every field.
        /// </summary>
        public long idTache;
        public int NumBesoin;
    }

    public struct sCommentaire {
        /// <summary>
        /// identifiant de la tache commentée
        /// </summary>
        public long idTache;
        /// <summary>
        /// The task and user id have different widths: the task id is a long and the user id an
        /// int.
        /// </summary>
        public int idUser;
    }

    /// <summary>
    /// Structure permettant de copier un jour d'une semaine
    /// </summary>
    public struct sCopieSemaine {
        /// <summary>
        /// Code du calendrier utilisé
        /// </summary>
        public string strCodeCalendrier;
        /// <summary>
        /// Date de la semaine si ne correspond pas à la semaine actuelle il faut définir un calendrier de semaine
        /// </summary>
        public DateTime dteDateSemaine;
        /// <summary>
        /// Numéro du jour de la semaine a dupliquer
        /// </summary>
        public short shtNumJour;
    }

    /// <summary>
    /// Structure permettant de filtrer la recherche, elle va spécifier des informations supplémentaires
    /// par rapport au type de contexte d'affichage
    /// </summary>
    public struct sElement {
        /// <summary>
        /// identifiant de l'élément technique recherché 
        /// le code de l'élément technique est représenté par une chîne de caractère (2 caractères)
        /// </summary>
        public int NumElement;
        /// <summary>
        /// identifiant de la tache spéciale recherché 
        /// le code de la tache est représenté par un identifiant technique
        /// </summary>
        public long IdTache;
    }

    /// <summary>
    /// Structure permettant de stocker les déclarations de taches sur les informations process
    /// </summary>
    public struct sInformationProcess {
        /// <summary>
        /// identifiant de la tache déclaré sur l'information process
        /// </summary>
        public long idTache;
        /// <summary>
        /// identifiant de l'information process
        /// </summary>
        public int NumInfo;
    }

    /// <summary>
    /// Structure permettant de gérer deux taches à lier ensemble
    /// </summary>
    public struct sLien {
        /// <summary>
        /// Tache antérieure
        /// </summary>
        public long IdTachePred;
        /// <summary>
        /// Tache postérieur
        /// </summary>
        public long IdTacheSuc;
    }

    /// <summary>
    /// Structure caractérisant l'affichage des lignes de notes
    /// </summary>
    public struct sLigne_Affichage {
        /// <summary>
        /// Description de la ligne de note
        /// </summary>
        public string Libelle;
        /// <summary>
        /// coleur d'affichage pour la ligne de note
        /// </summary>
        public Color Couleur;
    }

    /// <summary>
    /// Structure caractérisant les marqueurs d'alerte affectés aux taches
    /// </summary>
    public struct sMarqueur {
        /// <summary>
        /// identifiant du numero de marqueur
        /// </summary>
        public int NumMarqueur;
        /// <summary>
        /// identifiant de la tache comprenant le marqueur
        /// </summary>
        public long IdTache;
    }

    /// <summary>
    /// Structure identifiant un élément source et sa méthode
    /// </summary>
    public struct sReferenceElementSource {
        /// <summary>
        /// Elément source
        /// </summary>
        public sElementSource Element;
        /// <summary>
        /// Identification de la méthode
        /// </summary>
        public int IdentifiantMethode;
    }

    /// <summary>
    /// Structure identifiant la source des données de références
    /// </summary>
    public struct sSourceDonneeReference {
        /// <summary>
        /// Source d'info
        /// </summary>
        public eSourceDonneReference Source;
        /// <summary>
        /// Numéro de Source
        /// </summary>
        public Int16 Numero_Source;
        /// <summary>
        /// Numéro de zone dedonnées
        /// </summary>
        public Int16 Numero_ZP;
        /// <summary>
        /// Libellé de la zone de donnée
        /// </summary>
        public String Libelle_ZP;
        /// <summary>
        /// Numéro de la donnée de référence
        /// </summary>
        public Int16 Numero_DR;
        /// <summary>
        /// Libelle de la source
        /// </summary>
        public String Libelle_Source;
    }

    /// <summary>
    /// Structure des totaux dans les besoins
    /// </summary>
    public struct sTotal {
        /// <summary>
        /// Quantité de besoins concernant la ressource de la ligne
        /// </summary>
        public Double Total;
        /// <summary>
        /// Besoins déjà affectés à une ressource
        /// </summary>
        public Double Affectes;
        /// <summary>
        /// Besoins non affectés à une ressource
        /// </summary>
        public Double Solde;
    }

    /// <summary>
    /// Structure permettant d'identifier la source d'une ativ
    /// </summary>
    public struct tSourceActiviteRessource {
        /// <summary>
        /// NumSource is read according to eTypeSource, so one number can stand for different kinds
        /// of element.
        /// </summary>
        public eTypeSourceActiviteRessource eTypeSource;
        /// <summary>
        /// The zero value of eTypeSourceActiviteRessource is Element_Technique, so
        /// default(tSourceActiviteRessource) points at technical element 0.
        /// </summary>
        public int NumSource;
        /// <summary>
        /// Dans le cas d'activité affectée à un typen ce champ permet de décrire quelle zone de type cette activité
        /// est affectée
        /// </summary>
        public byte NumZoneParam;
    }

    /// <summary>
    /// Fonction qui attend en entrée une liste d'identifiants et une source pour renvoyer un entier dans un tableau
    /// </summary>
    public delegate Int32 i32D1(int c1, int c2);
    /// <summary>
    /// Fonction qui attend en parametre un identifiant et renvoyer un entier dans un tableau
    /// </summary>
    public delegate Int32 i32D2(int c1);
    /// <summary>
    /// Fonction qui ne tiens pas compte des entrées et renvoit un entier
    /// </summary>
    public delegate Int32 i32D3();

    /// <summary>
    /// Fonction qui attend en entrée une liste d'identifiants et une source pour renvoyer un entier dans un tableau
    /// </summary>
    public delegate Int16 i16D1(int c1, int c2);
    /// <summary>
    /// Fonction qui attend en parametre un identifiant et renvoyer un entier dans un tableau
    /// </summary>
    public delegate Int16 i16D2(int c1);
    /// <summary>
    /// Fonction qui ne tiens pas compte des entrées et renvoit un entier
    /// </summary>
    public delegate Int16 i16D3();

    /// <summary>
    /// Fonction qui attend en entrée une liste d'identifiants et une source pour renvoyer un entier dans un tableau
    /// </summary>
    public delegate Int64 i64D1(int c1, int c2);
    /// <summary>
    /// Fonction qui attend en parametre un identifiant et renvoyer un entier dans un tableau
    /// </summary>
    public delegate Int64 i64D2(int c1);
    /// <summary>
    /// Fonction qui ne tiens pas compte des entrées et renvoit un entier
    /// </summary>
    public delegate Int64 i64D3();

#pragma warning restore
}
