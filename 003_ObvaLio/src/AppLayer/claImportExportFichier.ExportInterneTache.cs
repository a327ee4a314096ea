/*
 * Describes each field of a task export as one member of a nested int enum, with an explicit value
 * and attributes that carry the field's metadata. Every member has an Attribut_Localisation key
 * and a Description text. Values 0 to 2 carry only a DefaultValue string and no task mapping. From
 * 3 onward, each member carries Attribut_Procedure, naming a claAppTache member plus an index
 * argument and a zone argument that are -1 when unused. Plain task fields run from 3 to 31,
 * indexed groups of entities, free zones and technical elements from 32 to 71, and ten marker
 * blocks of 13 values each from 72 to 201.
 */
using ObvaLio.AppLayer;
using CalreVo.Tools;
using Microsoft.IO;
using System;
using System.ComponentModel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    ///     Classe chargée de l'importation/exportation des fichiers.
    /// </summary>
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Enumération des objets internes du fichier d'export des tâches
        /// </summary>
        public enum eExportInterne_Tache
        {
            /// <summary>
            /// The values are explicit and run contiguously from 0 to 201 with no gaps. Renumbering
            /// or reordering members changes the integer behind each name.
            /// </summary>
            [Attribut_Localisation("_#0612"), System.ComponentModel.DefaultValue("TASK"), Description("TITLE")]
            TYPE = 0,
            /// <summary>
            /// This DefaultValue is the format version written for this layout. It is held as a
            /// string, like the other defaults.
            /// </summary>
            [Attribut_Localisation("_#0741"), System.ComponentModel.DefaultValue("4"), Description("Version Format Export")]
            VERSION = 1,
            /// <summary>
            /// The default action for a row is taken from this DefaultValue whenever one is needed.
            /// </summary>
            [Attribut_Localisation("_#1523"), System.ComponentModel.DefaultValue("M"), Description("Action")]
            ACTION = 2,
            /// <summary>
            /// ID_ERP_TACHE is the only member with Attribut_Source, and the only mapped member
            /// that also has a DefaultValue.
            /// </summary>
            [Attribut_Localisation("_#0615"), System.ComponentModel.DefaultValue("#"), Description("Identifiant unique ObvaLio pour cette tâche ")]
            [Attribut_Procedure("Identifiant", eObjetSource.claAppTache, false, -1, -1)]
            [Attribut_Source("")]
            ID_ERP_TACHE = 3,
            /// <summary>
            /// In members with -1, -1 as the last two Attribut_Procedure arguments, no index is
            /// passed, and the first argument names a single property of the task.
            /// </summary>
            [Attribut_Localisation("_#0616"), Description("Nom de la tâche")]
            [Attribut_Procedure("Libelle", eObjetSource.claAppTache, false, -1, -1)]
            DESC_TACHE = 4,
            /// <summary>
            /// The resource and operation columns map to Code_Ressource and Code_Activite
            /// respectively.
            /// </summary>
            [Attribut_Localisation("_#0747"), Description("Identifiant de la ressource")]
            [Attribut_Procedure("Code_Ressource", eObjetSource.claAppTache, false, -1, -1)]
            ID_RESSOURCE_TACHE = 5,
            /// <summary>
            /// ID_OPERATION_TACHE, at 6, reads Code_Activite. The column name and the task member
            /// share no stem, so searching for one name will not turn up the other.
            /// </summary>
            [Attribut_Localisation("_#0749"), Description("Identifiant de l'opération")]
            [Attribut_Procedure("Code_Activite", eObjetSource.claAppTache, false, -1, -1)]
            ID_OPERATION_TACHE = 6,
            /// <summary>
            /// The four date and time columns DEBUT_TACHE, FIN_TACHE, DEBUT_AU_PLUS_TOT_TACHE and
            /// FIN_AU_PLUS_TARD_TACHE map to separate properties. Planned bounds and entered bounds
            /// do not share a property.
            /// </summary>
            [Attribut_Localisation("_#0617"), Description("Date et heure de début")]
            [Attribut_Procedure("Date_Debut_Tache", eObjetSource.claAppTache, false, -1, -1)]
            DEBUT_TACHE = 7,
            /// <summary>
            /// The end at 8 reads the planned Date_Fin_Tache. The declared end at 28 and the
            /// entered latest end at 25 are separate columns that read separate properties.
            /// </summary>
            [Attribut_Localisation("_#0618"), Description("Date et heure de fin")]
            [Attribut_Procedure("Date_Fin_Tache", eObjetSource.claAppTache, false, -1, -1)]
            FIN_TACHE = 8,
            /// <summary>
            /// The planned quantity is at 9 and the realised quantity at 13. The three rate columns
            /// 10 to 12 sit between them, so the two quantities are not neighbouring values.
            /// </summary>
            [Attribut_Localisation("_#0762"), Description("Quantité prévue")]
            [Attribut_Procedure("Quantite_Prevue", eObjetSource.claAppTache, false, -1, -1)]
            QTE_PREVUE_TACHE = 9,
            /// <summary>
            /// The three columns POURC_GACHE_VARIABLE, NB_UAPR_PAR_UOPE and NB_UCAD_PAR_UOPE each
            /// map to their own task property, Pourcentage_Gache_Variable,
            /// Nombre_UO_Produire_UO_Operatoire and Nombre_UO_Cadence_UO_Operatoire.
            /// </summary>
            [Attribut_Localisation("_#1470"), Description("% gâche variable")]
            [Attribut_Procedure("Pourcentage_Gache_Variable", eObjetSource.claAppTache, false, -1, -1)]
            POURC_GACHE_VARIABLE = 10,
            /// <summary>
            /// Value 11 sits between the variable waste percentage at 10 and the cadence count at
            /// 12. Like every mapped column after 3, it has no DefaultValue.
            /// </summary>
            [Attribut_Localisation("_#1471"), Description("Nombre « d’UO à produire » par « UO opératoire »")]
            [Attribut_Procedure("Nombre_UO_Produire_UO_Operatoire", eObjetSource.claAppTache, false, -1, -1)]
            NB_UAPR_PAR_UOPE = 11,
            /// <summary>
            /// Value 12 closes the three rate columns that follow the planned quantity, and it uses
            /// the same « » quoting in its Description as the column at 11.
            /// </summary>
            [Attribut_Localisation("_#1472"), Description("Nombre « d’UO Cadence » par « UO opératoire »")]
            [Attribut_Procedure("Nombre_UO_Cadence_UO_Operatoire", eObjetSource.claAppTache, false, -1, -1)]
            NB_UCAD_PAR_UOPE = 12,
            /// <summary>
            /// The realised quantity at 13 is followed directly by the non-conforming quantity at
            /// 14, which reads its own Quantite_Non_Conforme property.
            /// </summary>
            [Attribut_Localisation("_#0763"), Description("Quantité réalisée")]
            [Attribut_Procedure("Quantite_Realisee", eObjetSource.claAppTache, false, -1, -1)]
            QTE_REALISE_TACHE = 13,
            /// <summary>
            /// Value 14 is the last quantity column. The progress column follows at 15, and the
            /// duration columns start at 16.
            /// </summary>
            [Attribut_Localisation("_#1258"), Description("Quantité non conforme")]
            [Attribut_Procedure("Quantite_Non_Conforme", eObjetSource.claAppTache, false, -1, -1)]
            QTE_NON_CONFORME = 14,
            /// <summary>
            /// AVANCEMENT_TACHE maps to Etat_Avancement on the task.
            /// </summary>
            [Attribut_Localisation("_#0620"), Description("Pourcentage d'avancement")]
            [Attribut_Procedure("Etat_Avancement", eObjetSource.claAppTache, false, -1, -1)]
            AVANCEMENT_TACHE = 15,
            /// <summary>
            /// Every duration column from 16 to 23 maps to its own property of claAppTache through
            /// Attribut_Procedure.
            /// </summary>
            [Attribut_Localisation("_#0764"), Description("Durée de transition")]
            [Attribut_Procedure("Duree_Transition", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_TRANSITION_IMPOSEE_TACHE = 16,
            /// <summary>
            /// Each marker occupies a block of 13 consecutive values: status, two dates, then ten
            /// configurable zones. Marker n's status therefore sits at 72 + 13 × (n − 1); for
            /// marker 5 that gives 72 + 52 = 124, which matches STATUT_MARQUEUR_5_TACHE. Inserting
            /// or removing a member anywhere in a block shifts every later marker.
            /// </summary>
            [Attribut_Localisation("_#0765"), Description("Durée de réglage prévue")]
            [Attribut_Procedure("Duree_Reglage_Prevue", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_REGLAGE_IMPOSEE_TACHE = 17,
            /// <summary>
            /// Marker zone members are the only ones here whose fifth Attribut_Procedure argument
            /// is not -1, because they need both a marker number and a zone number.
            /// </summary>
            [Attribut_Localisation("_#0766"), Description("Durée de réglage réalisée")]
            [Attribut_Procedure("Duree_Reglage_Realise", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_REGLAGE_REALISEE_TACHE = 18,
            /// <summary>
            /// Value 19 reads Duree_Arrets_Reglage_Realise, which is a different property from
            /// Duree_Arrets_Realise at 23, so the two stop durations occupy separate columns.
            /// </summary>
            [Attribut_Localisation("_#1261"), Description("Durée des arrêts de réglage réalisée")]
            [Attribut_Procedure("Duree_Arrets_Reglage_Realise", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_ARRETS_REGLAGE_REALISE_TACHE = 19,
            /// <summary>
            /// REGLAGE_TERMINE_TACHE maps to Reglage_Realiser_Terminer on the task.
            /// </summary>
            [Attribut_Localisation("_#0767"), Description("Réglage terminé ?")]
            [Attribut_Procedure("Reglage_Realiser_Terminer", eObjetSource.claAppTache, false, -1, -1)]
            REGLAGE_TERMINE_TACHE = 20,
            /// <summary>
            /// Value 21 reads Duree_Passage_Prevue. The member name contains IMPOSEE and the
            /// property name does not, so the attribute string is the only link between them.
            /// </summary>
            [Attribut_Localisation("_#0769"), Description("Durée de passage prévue")]
            [Attribut_Procedure("Duree_Passage_Prevue", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE = 21,
            /// <summary>
            /// The realised passage duration at 22 follows the planned one at 21. Setup uses the
            /// same planned-then-realised order at 17 and 18.
            /// </summary>
            [Attribut_Localisation("_#0770"), Description("Durée de passage réalisée")]
            [Attribut_Procedure("Duree_Passage_Realise", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_PASSAGE_REALISEE = 22,
            /// <summary>
            /// Value 23 ends the duration columns 16 to 23, and the entered date bounds begin at
            /// 24.
            /// </summary>
            [Attribut_Localisation("_#0771"), Description("Durée des arrêts réalisés")]
            [Attribut_Procedure("Duree_Arrets_Realise", eObjetSource.claAppTache, false, -1, -1)]
            DUREE_ARRETS_REALISEE = 23,
            /// <summary>
            /// Value 24 reads Date_Debut_Plus_Tot_Saisie, which is a different property from the
            /// planned start Date_Debut_Tache at 7.
            /// </summary>
            [Attribut_Localisation("_#0753"), Description("Date et heure de début au plus tôt saisies")]
            [Attribut_Procedure("Date_Debut_Plus_Tot_Saisie", eObjetSource.claAppTache, false, -1, -1)]
            DEBUT_AU_PLUS_TOT_TACHE = 24,
            /// <summary>
            /// Value 25 pairs with 24 as the entered bounds, earliest start and latest end. They
            /// are the last date columns before the alert message at 26.
            /// </summary>
            [Attribut_Localisation("_#0758"), Description("Date et heure de fin au plus tard saisies")]
            [Attribut_Procedure("Date_Fin_Plus_Tard_Saisie", eObjetSource.claAppTache, false, -1, -1)]
            FIN_AU_PLUS_TARD_TACHE = 25,
            /// <summary>
            /// MESSAGE_ALERTE_MANUELLE maps to Lib_Alerte_Manuelle on the task.
            /// </summary>
            [Attribut_Localisation("_#0780"), Description("Message d'alerte manuelle")]
            [Attribut_Procedure("Lib_Alerte_Manuelle", eObjetSource.claAppTache, false, -1, -1)]
            MESSAGE_ALERTE_MANUELLE = 26,
            /// <summary>
            /// The declared start and end dates map to Date_Debut_Declaree and Date_Fin_Declaree,
            /// which are properties distinct from the planned dates in DEBUT_TACHE and FIN_TACHE.
            /// </summary>
            [Attribut_Localisation("_#1254"), Description("Date et heure de début déclarée de la tâche")]
            [Attribut_Procedure("Date_Debut_Declaree", eObjetSource.claAppTache, false, -1, -1)]
            DATE_DEBUT_REALISEE = 27,
            /// <summary>
            /// DATE_FIN_REALISEE, at 28, reads Date_Fin_Declaree. The member name says realised,
            /// the mapped property says declared, and the attribute string is the link to follow.
            /// </summary>
            [Attribut_Localisation("_#1255"), Description("Date et heure de fin déclarée de la tâche")]
            [Attribut_Procedure("Date_Fin_Declaree", eObjetSource.claAppTache, false, -1, -1)]
            DATE_FIN_REALISEE = 28,
            /// <summary>
            /// TACHE_COMMENCEE and TACHE_TERMINEE map to the Commencer and Terminer properties of
            /// the task.
            /// </summary>
            [Attribut_Localisation("_#1259"), Description("Tâche commencée")]
            [Attribut_Procedure("Commencer", eObjetSource.claAppTache, false, -1, -1)]
            TACHE_COMMENCEE = 29,
            /// <summary>
            /// Value 30 pairs with TACHE_COMMENCEE at 29. The two flags read separate properties,
            /// so they occupy two columns rather than one combined state value.
            /// </summary>
            [Attribut_Localisation("_#1260"), Description("Tâche terminée")]
            [Attribut_Procedure("Terminer", eObjetSource.claAppTache, false, -1, -1)]
            TACHE_TERMINEE = 30,
            /// <summary>
            /// METHODE_SAISIE_TEMPS maps to Methode_Saisie_Temps on the task.
            /// </summary>
            [Attribut_Localisation("_#1320"), Description("Méthode de saisie des temps")]
            [Attribut_Procedure("Methode_Saisie_Temps", eObjetSource.claAppTache, false, -1, -1)]
            METHODE_SAISIE_TEMPS = 31,
            /// <summary>
            /// For entities, the fourth Attribut_Procedure argument is the entity number, from 1 to
            /// 10. Entity k has the value 31 + k, so entity 10 is 41.
            /// </summary>
            [Attribut_Localisation("_#0628"), Description("Identifiant de l'entité 1")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 1, -1)]
            ID_ENTITE_1_TACHE = 32,
            /// <summary>
            /// Entity 2 sits at 31 + 2 = 33, with index 2 in the fourth argument and -1 in the
            /// fifth, as for every entity.
            /// </summary>
            [Attribut_Localisation("_#0631"), Description("Identifiant de l'entité 2")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 2, -1)]
            ID_ENTITE_2_TACHE = 33,
            /// <summary>
            /// Entity 3 sits at 31 + 3 = 34. The 3 in the attribute, not the digit in the member
            /// name, carries the index.
            /// </summary>
            [Attribut_Localisation("_#0634"), Description("Identifiant de l'entité 3")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 3, -1)]
            ID_ENTITE_3_TACHE = 34,
            /// <summary>
            /// Entity 4 sits at 31 + 4 = 35 and passes index 4 to get_Code_Entite.
            /// </summary>
            [Attribut_Localisation("_#0638"), Description("Identifiant de l'entité 4")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 4, -1)]
            ID_ENTITE_4_TACHE = 35,
            /// <summary>
            /// Entity 5 sits at 36. All ten entity members name get_Code_Entite with a get_ prefix,
            /// which none of the other mapped names here have.
            /// </summary>
            [Attribut_Localisation("_#0640"), Description("Identifiant de l'entité 5")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 5, -1)]
            ID_ENTITE_5_TACHE = 36,
            /// <summary>
            /// Entity 6 sits at 31 + 6 = 37, index 6.
            /// </summary>
            [Attribut_Localisation("_#0781"), Description("Identifiant de l'entité 6")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 6, -1)]
            ID_ENTITE_6_TACHE = 37,
            /// <summary>
            /// Entity 7 sits at 31 + 7 = 38, index 7.
            /// </summary>
            [Attribut_Localisation("_#0783"), Description("Identifiant de l'entité 7")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 7, -1)]
            ID_ENTITE_7_TACHE = 38,
            /// <summary>
            /// Entity 8 sits at 31 + 8 = 39, index 8.
            /// </summary>
            [Attribut_Localisation("_#0785"), Description("Identifiant de l'entité 8")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 8, -1)]
            ID_ENTITE_8_TACHE = 39,
            /// <summary>
            /// Entity 9 sits at 31 + 9 = 40, index 9.
            /// </summary>
            [Attribut_Localisation("_#0787"), Description("Identifiant de l'entité 9")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 9, -1)]
            ID_ENTITE_9_TACHE = 40,
            /// <summary>
            /// Entity 10 closes the group at 41, and free zone 1 follows at 42, so the entity group
            /// spans exactly the ten values 32 to 41.
            /// </summary>
            [Attribut_Localisation("_#0789"), Description("Identifiant de l'entité 10")]
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 10, -1)]
            ID_ENTITE_10_TACHE = 41,
            /// <summary>
            /// For free zones, the fourth argument is the zone number, from 1 to 10. Zone k has the
            /// value 41 + k, so zone 10 is 51.
            /// </summary>
            [Attribut_Localisation("_#0654"), Description("Zone libre 1")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 1, -1)]
            ZONE_CONFIGURABLE_1_TACHE = 42,
            /// <summary>
            /// Free zone 2 sits at 41 + 2 = 43. It is read through Objet_Parametre with index 2 and
            /// -1 as the zone argument.
            /// </summary>
            [Attribut_Localisation("_#0653"), Description("Zone libre 2")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 2, -1)]
            ZONE_CONFIGURABLE_2_TACHE = 43,
            /// <summary>
            /// Free zone 3 sits at 41 + 3 = 44, index 3.
            /// </summary>
            [Attribut_Localisation("_#0654"), Description("Zone libre 3")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 3, -1)]
            ZONE_CONFIGURABLE_3_TACHE = 44,
            /// <summary>
            /// Free zone 4 sits at 41 + 4 = 45, index 4.
            /// </summary>
            [Attribut_Localisation("_#0655"), Description("Zone libre 4")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 4, -1)]
            ZONE_CONFIGURABLE_4_TACHE = 45,
            /// <summary>
            /// Free zone 5 sits at 41 + 5 = 46, index 5.
            /// </summary>
            [Attribut_Localisation("_#0656"), Description("Zone libre 5")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 5, -1)]
            ZONE_CONFIGURABLE_5_TACHE = 46,
            /// <summary>
            /// Free zone 6 sits at 41 + 6 = 47, index 6.
            /// </summary>
            [Attribut_Localisation("_#0791"), Description("Zone libre 6")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 6, -1)]
            ZONE_CONFIGURABLE_6_TACHE = 47,
            /// <summary>
            /// Free zone 7 sits at 41 + 7 = 48, index 7.
            /// </summary>
            [Attribut_Localisation("_#0792"), Description("Zone libre 7")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 7, -1)]
            ZONE_CONFIGURABLE_7_TACHE = 48,
            /// <summary>
            /// Free zone 8 sits at 41 + 8 = 49, index 8.
            /// </summary>
            [Attribut_Localisation("_#0793"), Description("Zone libre 8")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 8, -1)]
            ZONE_CONFIGURABLE_8_TACHE = 49,
            /// <summary>
            /// Free zone 9 sits at 41 + 9 = 50, index 9.
            /// </summary>
            [Attribut_Localisation("_#0794"), Description("Zone libre 9")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 9, -1)]
            ZONE_CONFIGURABLE_9_TACHE = 50,
            /// <summary>
            /// Free zone 10 ends its group at 51 with index 10, and technical element 1 follows at
            /// 52.
            /// </summary>
            [Attribut_Localisation("_#0795"), Description("Zone libre 10")]
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 10, -1)]
            ZONE_CONFIGURABLE_10_TACHE = 51,
            /// <summary>
            /// For technical elements, the fourth argument is the element number, from 1 to 20.
            /// Element k has the value 51 + k, so element 20 is 71, the last value before the
            /// marker blocks.
            /// </summary>
            [Attribut_Localisation("_#0657"), Description("Identifiant de l'élément technique 1")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 1, -1)]
            ELEMENT_TECH_1_TACHE = 52,
            /// <summary>
            /// Technical element 2 sits at 51 + 2 = 53 and passes index 2 to
            /// Code_Element_Technique.
            /// </summary>
            [Attribut_Localisation("_#0659"), Description("Identifiant de l'élément technique 2")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 2, -1)]
            ELEMENT_TECH_2_TACHE = 53,
            /// <summary>
            /// Technical element 3 sits at 51 + 3 = 54, index 3.
            /// </summary>
            [Attribut_Localisation("_#0661"), Description("Identifiant de l'élément technique 3")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 3, -1)]
            ELEMENT_TECH_3_TACHE = 54,
            /// <summary>
            /// Technical element 4 sits at 51 + 4 = 55, index 4.
            /// </summary>
            [Attribut_Localisation("_#0663"), Description("Identifiant de l'élément technique 4")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 4, -1)]
            ELEMENT_TECH_4_TACHE = 55,
            /// <summary>
            /// Technical element 5 sits at 51 + 5 = 56, index 5.
            /// </summary>
            [Attribut_Localisation("_#0665"), Description("Identifiant de l'élément technique 5")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 5, -1)]
            ELEMENT_TECH_5_TACHE = 56,
            /// <summary>
            /// Technical element 6 sits at 51 + 6 = 57, index 6.
            /// </summary>
            [Attribut_Localisation("_#0796"), Description("Identifiant de l'élément technique 6")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 6, -1)]
            ELEMENT_TECH_6_TACHE = 57,
            /// <summary>
            /// Technical element 7 sits at 51 + 7 = 58, index 7.
            /// </summary>
            [Attribut_Localisation("_#0798"), Description("Identifiant de l'élément technique 7")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 7, -1)]
            ELEMENT_TECH_7_TACHE = 58,
            /// <summary>
            /// Technical element 8 sits at 51 + 8 = 59, index 8.
            /// </summary>
            [Attribut_Localisation("_#0800"), Description("Identifiant de l'élément technique 8")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 8, -1)]
            ELEMENT_TECH_8_TACHE = 59,
            /// <summary>
            /// Technical element 9 sits at 51 + 9 = 60, index 9.
            /// </summary>
            [Attribut_Localisation("_#0802"), Description("Identifiant de l'élément technique 9")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 9, -1)]
            ELEMENT_TECH_9_TACHE = 60,
            /// <summary>
            /// Technical element 10 sits at 51 + 10 = 61. Elements 1 to 10 fill 52 to 61, and the
            /// group goes on past index 10.
            /// </summary>
            [Attribut_Localisation("_#0804"), Description("Identifiant de l'élément technique 10")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 10, -1)]
            ELEMENT_TECH_10_TACHE = 61,
            /// <summary>
            /// Technical element 11 sits at 51 + 11 = 62. Entities and free zones stop at index 10,
            /// but this group's indices reach 11 and beyond.
            /// </summary>
            [Attribut_Localisation("_#0806"), Description("Identifiant de l'élément technique 11")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 11, -1)]
            ELEMENT_TECH_11_TACHE = 62,
            /// <summary>
            /// Technical element 12 sits at 51 + 12 = 63, index 12.
            /// </summary>
            [Attribut_Localisation("_#0808"), Description("Identifiant de l'élément technique 12")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 12, -1)]
            ELEMENT_TECH_12_TACHE = 63,
            /// <summary>
            /// Technical element 13 sits at 51 + 13 = 64, index 13.
            /// </summary>
            [Attribut_Localisation("_#0810"), Description("Identifiant de l'élément technique 13")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 13, -1)]
            ELEMENT_TECH_13_TACHE = 64,
            /// <summary>
            /// Technical element 14 sits at 51 + 14 = 65, index 14.
            /// </summary>
            [Attribut_Localisation("_#0812"), Description("Identifiant de l'élément technique 14")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 14, -1)]
            ELEMENT_TECH_14_TACHE = 65,
            /// <summary>
            /// Technical element 15 sits at 51 + 15 = 66, index 15.
            /// </summary>
            [Attribut_Localisation("_#0814"), Description("Identifiant de l'élément technique 15")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 15, -1)]
            ELEMENT_TECH_15_TACHE = 66,
#pragma warning disable CS1591
            /// <summary>
            /// Technical element 16 sits at 51 + 16 = 67, index 16.
            /// </summary>
            [Attribut_Localisation("_#0816"), Description("Identifiant de l'élément technique 16")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 16, -1)]
            ELEMENT_TECH_16_TACHE = 67,
            /// <summary>
            /// Technical element 17 sits at 51 + 17 = 68, index 17.
            /// </summary>
            [Attribut_Localisation("_#0818"), Description("Identifiant de l'élément technique 17")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 17, -1)]
            ELEMENT_TECH_17_TACHE = 68,
            /// <summary>
            /// Technical element 18 sits at 51 + 18 = 69, index 18.
            /// </summary>
            [Attribut_Localisation("_#0820"), Description("Identifiant de l'élément technique 18")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 18, -1)]
            ELEMENT_TECH_18_TACHE = 69,
            /// <summary>
            /// Technical element 19 sits at 51 + 19 = 70, index 19.
            /// </summary>
            [Attribut_Localisation("_#0822"), Description("Identifiant de l'élément technique 19")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 19, -1)]
            ELEMENT_TECH_19_TACHE = 70,
            /// <summary>
            /// Technical element 20, at 71, is the last indexed-only column. From 72 onward,
            /// members belong to marker blocks.
            /// </summary>
            [Attribut_Localisation("_#0824"), Description("Identifiant de l'élément technique 20")]
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 20, -1)]
            ELEMENT_TECH_20_TACHE = 71,
#pragma warning restore CS1591
            /// <summary>
            /// Marker status members use Marqueur_Etat with the marker number as the index and -1
            /// as the zone number, because a status belongs to the whole marker.
            /// </summary>
            [Attribut_Localisation("_#0667"), Description("Statut du marqueur 1")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 1, -1)]
            STATUT_MARQUEUR_1_TACHE = 72,
            /// <summary>
            /// The first date of a marker is read through Marqueur_Date_Reception_Prevue, with the
            /// marker number as the index.
            /// </summary>
            [Attribut_Localisation("_#0852"), Description("Date de réception prévue (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 1, -1)]
            DATE_1_MARQUEUR_1_TACHE = 73,
            /// <summary>
            /// The second date of a marker is read through Marqueur_Date_Reception_Effective, with
            /// the marker number as the index.
            /// </summary>
            [Attribut_Localisation("_#0853"), Description("Date de réception effective (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 1, -1)]
            DATE_2_MARQUEUR_1_TACHE = 74,
            /// <summary>
            /// For marker zones, the fourth argument is the marker number and the fifth is the zone
            /// number within that marker. Zone k of marker n has the value 72 + 13 × (n − 1) + 2 +
            /// k; zone 4 of marker 3 gives 72 + 26 + 2 + 4 = 104.
            /// </summary>
            [Attribut_Localisation("_#0984"), Description("Zone configurable 1 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE = 75,
            /// <summary>
            /// Marker 1, zone 2 is 72 + 0 + 2 + 2 = 76, with 1 as the fourth argument and 2 as the
            /// fifth.
            /// </summary>
            [Attribut_Localisation("_#0985"), Description("Zone configurable 2 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE = 76,
            /// <summary>
            /// Marker 1, zone 3 is 72 + 2 + 3 = 77. The fifth argument is 3.
            /// </summary>
            [Attribut_Localisation("_#0986"), Description("Zone configurable 3 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE = 77,
            /// <summary>
            /// Marker 1, zone 4 is 72 + 2 + 4 = 78.
            /// </summary>
            [Attribut_Localisation("_#0987"), Description("Zone configurable 4 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE = 78,
            /// <summary>
            /// Marker 1, zone 5 is 72 + 2 + 5 = 79.
            /// </summary>
            [Attribut_Localisation("_#0988"), Description("Zone configurable 5 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE = 79,
            /// <summary>
            /// Marker 1, zone 6 is 72 + 2 + 6 = 80.
            /// </summary>
            [Attribut_Localisation("_#0989"), Description("Zone configurable 6 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE = 80,
            /// <summary>
            /// Marker 1, zone 7 is 72 + 2 + 7 = 81.
            /// </summary>
            [Attribut_Localisation("_#0990"), Description("Zone configurable 7 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE = 81,
            /// <summary>
            /// Marker 1, zone 8 is 72 + 2 + 8 = 82.
            /// </summary>
            [Attribut_Localisation("_#0991"), Description("Zone configurable 8 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE = 82,
            /// <summary>
            /// Marker 1, zone 9 is 72 + 2 + 9 = 83.
            /// </summary>
            [Attribut_Localisation("_#0992"), Description("Zone configurable 9 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE = 83,
            /// <summary>
            /// Marker 1, zone 10 is 84, the last value of the first block, which is one below
            /// marker 2's status at 85.
            /// </summary>
            [Attribut_Localisation("_#0993"), Description("Zone configurable 10 (marqueur 1)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE = 84,
            /// <summary>
            /// Marker 2 begins at 72 + 13 = 85.
            /// </summary>
            [Attribut_Localisation("_#0681"), Description("Statut du marqueur 2")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 2, -1)]
            STATUT_MARQUEUR_2_TACHE = 85,
            /// <summary>
            /// Marker 2's first date is the status 85 + 1 = 86. It reads
            /// Marqueur_Date_Reception_Prevue with index 2 and -1 as the zone argument.
            /// </summary>
            [Attribut_Localisation("_#0855"), Description("Date de réception prévue (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 2, -1)]
            DATE_1_MARQUEUR_2_TACHE = 86,
            /// <summary>
            /// Marker 2's second date is 85 + 2 = 87. It reads Marqueur_Date_Reception_Effective
            /// with index 2.
            /// </summary>
            [Attribut_Localisation("_#0856"), Description("Date de réception effective (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 2, -1)]
            DATE_2_MARQUEUR_2_TACHE = 87,
            /// <summary>
            /// Marker 2, zone 1 is 85 + 2 + 1 = 88. Zone numbering starts again at 1 in every
            /// marker, so the fifth argument is 1 here, as it is at 75.
            /// </summary>
            [Attribut_Localisation("_#0857"), Description("Zone configurable 1 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE = 88,
            /// <summary>
            /// Marker 2, zone 2 is 85 + 2 + 2 = 89.
            /// </summary>
            [Attribut_Localisation("_#0858"), Description("Zone configurable 2 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE = 89,
            /// <summary>
            /// Marker 2, zone 3 is 85 + 2 + 3 = 90.
            /// </summary>
            [Attribut_Localisation("_#0859"), Description("Zone configurable 3 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE = 90,
            /// <summary>
            /// Marker 2, zone 4 is 85 + 2 + 4 = 91.
            /// </summary>
            [Attribut_Localisation("_#0860"), Description("Zone configurable 4 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE = 91,
            /// <summary>
            /// Marker 2, zone 5 is 85 + 2 + 5 = 92.
            /// </summary>
            [Attribut_Localisation("_#0861"), Description("Zone configurable 5 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE = 92,
            /// <summary>
            /// Marker 2, zone 6 is 85 + 2 + 6 = 93.
            /// </summary>
            [Attribut_Localisation("_#0862"), Description("Zone configurable 6 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE = 93,
            /// <summary>
            /// Marker 2, zone 7 is 85 + 2 + 7 = 94.
            /// </summary>
            [Attribut_Localisation("_#0863"), Description("Zone configurable 7 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE = 94,
            /// <summary>
            /// Marker 2, zone 8 is 85 + 2 + 8 = 95.
            /// </summary>
            [Attribut_Localisation("_#0864"), Description("Zone configurable 8 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE = 95,
            /// <summary>
            /// Marker 2, zone 9 is 85 + 2 + 9 = 96.
            /// </summary>
            [Attribut_Localisation("_#0865"), Description("Zone configurable 9 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE = 96,
            /// <summary>
            /// Marker 2, zone 10 is 97, and marker 3 starts at 98.
            /// </summary>
            [Attribut_Localisation("_#0866"), Description("Zone configurable 10 (marqueur 2)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE = 97,
            /// <summary>
            /// Marker 3 begins at 72 + 26 = 98.
            /// </summary>
            [Attribut_Localisation("_#0695"), Description("Statut du marqueur 3")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 3, -1)]
            STATUT_MARQUEUR_3_TACHE = 98,
            /// <summary>
            /// Marker 3's first date is 98 + 1 = 99, with index 3.
            /// </summary>
            [Attribut_Localisation("_#0867"), Description("Date de réception prévue (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 3, -1)]
            DATE_1_MARQUEUR_3_TACHE = 99,
            /// <summary>
            /// Marker 3's second date is 98 + 2 = 100, with index 3 and -1 as the zone argument.
            /// </summary>
            [Attribut_Localisation("_#0868"), Description("Date de réception effective (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 3, -1)]
            DATE_2_MARQUEUR_3_TACHE = 100,
            /// <summary>
            /// Marker 3, zone 1 is 98 + 3 = 101, with arguments 3 and 1.
            /// </summary>
            [Attribut_Localisation("_#0869"), Description("Zone configurable 1 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE = 101,
            /// <summary>
            /// Marker 3, zone 2 is 98 + 4 = 102.
            /// </summary>
            [Attribut_Localisation("_#0870"), Description("Zone configurable 2 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE = 102,
            /// <summary>
            /// Marker 3, zone 3 is 98 + 5 = 103.
            /// </summary>
            [Attribut_Localisation("_#0871"), Description("Zone configurable 3 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE = 103,
            /// <summary>
            /// Going back from the value, 104 − 72 = 32, and 32 ÷ 13 gives 2 remainder 6. That
            /// means marker 2 + 1 = 3, and offset 6 minus the 2 leading members gives zone 4.
            /// </summary>
            [Attribut_Localisation("_#0872"), Description("Zone configurable 4 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE = 104,
            /// <summary>
            /// Marker 3, zone 5 is 98 + 7 = 105.
            /// </summary>
            [Attribut_Localisation("_#0873"), Description("Zone configurable 5 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE = 105,
            /// <summary>
            /// Marker 3, zone 6 is 98 + 8 = 106.
            /// </summary>
            [Attribut_Localisation("_#0874"), Description("Zone configurable 6 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE = 106,
            /// <summary>
            /// Marker 3, zone 7 is 98 + 9 = 107.
            /// </summary>
            [Attribut_Localisation("_#0875"), Description("Zone configurable 7 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE = 107,
            /// <summary>
            /// Marker 3, zone 8 is 98 + 10 = 108.
            /// </summary>
            [Attribut_Localisation("_#0876"), Description("Zone configurable 8 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE = 108,
            /// <summary>
            /// Marker 3, zone 9 is 98 + 11 = 109.
            /// </summary>
            [Attribut_Localisation("_#0877"), Description("Zone configurable 9 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE = 109,
            /// <summary>
            /// Marker 3, zone 10 is 98 + 12 = 110, the end of the third block.
            /// </summary>
            [Attribut_Localisation("_#0878"), Description("Zone configurable 10 (marqueur 3)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE = 110,
            /// <summary>
            /// Marker 4 begins at 72 + 39 = 111. Its block still spans 13 values and ends at 123.
            /// </summary>
            [Attribut_Localisation("_#0709"), Description("Statut du marqueur 4")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 4, -1)]
            STATUT_MARQUEUR_4_TACHE = 111,
            /// <summary>
            /// Marker 4's first date is 111 + 1 = 112, with index 4.
            /// </summary>
            [Attribut_Localisation("_#0879"), Description("Date de réception prévue (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 4, -1)]
            DATE_1_MARQUEUR_4_TACHE = 112,
            /// <summary>
            /// Marker 4's second date is 111 + 2 = 113, with index 4.
            /// </summary>
            [Attribut_Localisation("_#0880"), Description("Date de réception effective (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 4, -1)]
            DATE_2_MARQUEUR_4_TACHE = 113,
            /// <summary>
            /// Marker 4, zone 1 is 111 + 3 = 114, with arguments 4 and 1.
            /// </summary>
            [Attribut_Localisation("_#0881"), Description("Zone configurable 1 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE = 114,
            /// <summary>
            /// Marker 4, zone 2 is 111 + 4 = 115.
            /// </summary>
            [Attribut_Localisation("_#0882"), Description("Zone configurable 2 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE = 115,
            /// <summary>
            /// Marker 4, zone 3 is 111 + 5 = 116.
            /// </summary>
            [Attribut_Localisation("_#0883"), Description("Zone configurable 3 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE = 116,
            /// <summary>
            /// Marker 4, zone 4 is 111 + 6 = 117.
            /// </summary>
            [Attribut_Localisation("_#0884"), Description("Zone configurable 4 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE = 117,
            /// <summary>
            /// Marker 4, zone 5 is 111 + 7 = 118.
            /// </summary>
            [Attribut_Localisation("_#0885"), Description("Zone configurable 5 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE = 118,
            /// <summary>
            /// Marker 4, zone 6 is 111 + 8 = 119.
            /// </summary>
            [Attribut_Localisation("_#0886"), Description("Zone configurable 6 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE = 119,
            /// <summary>
            /// Marker 4, zone 7 is 111 + 9 = 120.
            /// </summary>
            [Attribut_Localisation("_#0887"), Description("Zone configurable 7 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE = 120,
            /// <summary>
            /// Marker 4, zone 8 is 111 + 10 = 121.
            /// </summary>
            [Attribut_Localisation("_#0888"), Description("Zone configurable 8 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE = 121,
            /// <summary>
            /// Marker 4, zone 9 is 111 + 11 = 122.
            /// </summary>
            [Attribut_Localisation("_#0889"), Description("Zone configurable 9 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE = 122,
            /// <summary>
            /// Marker 4, zone 10 is 111 + 12 = 123.
            /// </summary>
            [Attribut_Localisation("_#0890"), Description("Zone configurable 10 (marqueur 4)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE = 123,
#pragma warning disable CS1591
            /// <summary>
            /// Marker 5 begins at 72 + 52 = 124.
            /// </summary>
            [Attribut_Localisation("_#0723"), Description("Statut du marqueur 5")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 5, -1)]
            STATUT_MARQUEUR_5_TACHE = 124,
            /// <summary>
            /// Marker 5's first date is 124 + 1 = 125, with index 5.
            /// </summary>
            [Attribut_Localisation("_#0891"), Description("Date de réception prévue (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 5, -1)]
            DATE_1_MARQUEUR_5_TACHE = 125,
            /// <summary>
            /// Marker 5's second date is 124 + 2 = 126. It reads Marqueur_Date_Reception_Effective
            /// with index 5.
            /// </summary>
            [Attribut_Localisation("_#0880"), Description("Date de réception effective (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 5, -1)]
            DATE_2_MARQUEUR_5_TACHE = 126,
            /// <summary>
            /// Marker 5, zone 1 is 124 + 3 = 127, with arguments 5 and 1.
            /// </summary>
            [Attribut_Localisation("_#0892"), Description("Zone configurable 1 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE = 127,
            /// <summary>
            /// Marker 5, zone 2 is 124 + 4 = 128.
            /// </summary>
            [Attribut_Localisation("_#0893"), Description("Zone configurable 2 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE = 128,
            /// <summary>
            /// Marker 5, zone 3 is 124 + 5 = 129.
            /// </summary>
            [Attribut_Localisation("_#0894"), Description("Zone configurable 3 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE = 129,
            /// <summary>
            /// Marker 5, zone 4 is 124 + 6 = 130.
            /// </summary>
            [Attribut_Localisation("_#0895"), Description("Zone configurable 4 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE = 130,
            /// <summary>
            /// Marker 5, zone 5 is 124 + 7 = 131. Both the fourth and the fifth argument are 5
            /// here.
            /// </summary>
            [Attribut_Localisation("_#0896"), Description("Zone configurable 5 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE = 131,
            /// <summary>
            /// Marker 5, zone 6 is 124 + 8 = 132.
            /// </summary>
            [Attribut_Localisation("_#0897"), Description("Zone configurable 6 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE = 132,
            /// <summary>
            /// Marker 5, zone 7 is 124 + 9 = 133.
            /// </summary>
            [Attribut_Localisation("_#0898"), Description("Zone configurable 7 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE = 133,
            /// <summary>
            /// Marker 5, zone 8 is 124 + 10 = 134.
            /// </summary>
            [Attribut_Localisation("_#0899"), Description("Zone configurable 8 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE = 134,
            /// <summary>
            /// Marker 5, zone 9 is 124 + 11 = 135.
            /// </summary>
            [Attribut_Localisation("_#0900"), Description("Zone configurable 9 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE = 135,
            /// <summary>
            /// Marker 5, zone 10 is 136, and marker 6 starts at 137.
            /// </summary>
            [Attribut_Localisation("_#0901"), Description("Zone configurable 10 (marqueur 5)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE = 136,
            /// <summary>
            /// Marker 6 begins at 72 + 65 = 137.
            /// </summary>
            [Attribut_Localisation("_#0837"), Description("Statut du marqueur 6")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 6, -1)]
            STATUT_MARQUEUR_6_TACHE = 137,
            /// <summary>
            /// Marker 6's first date is 137 + 1 = 138, with index 6.
            /// </summary>
            [Attribut_Localisation("_#0902"), Description("Date de réception prévue (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 6, -1)]
            DATE_1_MARQUEUR_6_TACHE = 138,
            /// <summary>
            /// Marker 6's second date is 137 + 2 = 139, with index 6.
            /// </summary>
            [Attribut_Localisation("_#0903"), Description("Date de réception effective (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 6, -1)]
            DATE_2_MARQUEUR_6_TACHE = 139,
            /// <summary>
            /// Marker 6, zone 1 is 137 + 3 = 140.
            /// </summary>
            [Attribut_Localisation("_#0904"), Description("Zone configurable 1 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE = 140,
            /// <summary>
            /// Marker 6, zone 2 is 137 + 4 = 141.
            /// </summary>
            [Attribut_Localisation("_#0905"), Description("Zone configurable 2 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE = 141,
            /// <summary>
            /// Marker 6, zone 3 is 137 + 5 = 142.
            /// </summary>
            [Attribut_Localisation("_#0906"), Description("Zone configurable 3 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE = 142,
            /// <summary>
            /// Marker 6, zone 4 is 137 + 6 = 143.
            /// </summary>
            [Attribut_Localisation("_#0907"), Description("Zone configurable 4 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE = 143,
            /// <summary>
            /// Marker 6, zone 5 is 137 + 7 = 144.
            /// </summary>
            [Attribut_Localisation("_#0908"), Description("Zone configurable 5 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE = 144,
            /// <summary>
            /// Marker 6, zone 6 is 137 + 8 = 145, with arguments 6 and 6.
            /// </summary>
            [Attribut_Localisation("_#0909"), Description("Zone configurable 6 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE = 145,
            /// <summary>
            /// Marker 6, zone 7 is 137 + 9 = 146.
            /// </summary>
            [Attribut_Localisation("_#0910"), Description("Zone configurable 7 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE = 146,
            /// <summary>
            /// Marker 6, zone 8 is 137 + 10 = 147.
            /// </summary>
            [Attribut_Localisation("_#0911"), Description("Zone configurable 8 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE = 147,
            /// <summary>
            /// Marker 6, zone 9 is 137 + 11 = 148.
            /// </summary>
            [Attribut_Localisation("_#0912"), Description("Zone configurable 9 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE = 148,
            /// <summary>
            /// Marker 6, zone 10 is 149, the end of the sixth block.
            /// </summary>
            [Attribut_Localisation("_#0913"), Description("Zone configurable 10 (marqueur 6)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE = 149,
            /// <summary>
            /// Marker 7 begins at 72 + 78 = 150.
            /// </summary>
            [Attribut_Localisation("_#0840"), Description("Statut du marqueur 7")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 7, -1)]
            STATUT_MARQUEUR_7_TACHE = 150,
            /// <summary>
            /// Marker 7's first date is 150 + 1 = 151, with index 7.
            /// </summary>
            [Attribut_Localisation("_#0914"), Description("Date de réception prévue (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 7, -1)]
            DATE_1_MARQUEUR_7_TACHE = 151,
            /// <summary>
            /// Marker 7's second date is 150 + 2 = 152, with index 7.
            /// </summary>
            [Attribut_Localisation("_#0915"), Description("Date de réception effective (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 7, -1)]
            DATE_2_MARQUEUR_7_TACHE = 152,
            /// <summary>
            /// Marker 7, zone 1 is 150 + 3 = 153.
            /// </summary>
            [Attribut_Localisation("_#0916"), Description("Zone configurable 1 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE = 153,
            /// <summary>
            /// Marker 7, zone 2 is 150 + 4 = 154.
            /// </summary>
            [Attribut_Localisation("_#0917"), Description("Zone configurable 2 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE = 154,
            /// <summary>
            /// Marker 7, zone 3 is 150 + 5 = 155.
            /// </summary>
            [Attribut_Localisation("_#0918"), Description("Zone configurable 3 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE = 155,
            /// <summary>
            /// Marker 7, zone 4 is 150 + 6 = 156.
            /// </summary>
            [Attribut_Localisation("_#0919"), Description("Zone configurable 4 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE = 156,
            /// <summary>
            /// Marker 7, zone 5 is 150 + 7 = 157.
            /// </summary>
            [Attribut_Localisation("_#0920"), Description("Zone configurable 5 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE = 157,
            /// <summary>
            /// Marker 7, zone 6 is 150 + 8 = 158.
            /// </summary>
            [Attribut_Localisation("_#0921"), Description("Zone configurable 6 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE = 158,
            /// <summary>
            /// Marker 7, zone 7 is 150 + 9 = 159.
            /// </summary>
            [Attribut_Localisation("_#0922"), Description("Zone configurable 7 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE = 159,
            /// <summary>
            /// Marker 7, zone 8 is 150 + 10 = 160.
            /// </summary>
            [Attribut_Localisation("_#0923"), Description("Zone configurable 8 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE = 160,
            /// <summary>
            /// Marker 7, zone 9 is 150 + 11 = 161.
            /// </summary>
            [Attribut_Localisation("_#0924"), Description("Zone configurable 9 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE = 161,
            /// <summary>
            /// Marker 7, zone 10 is 162, and marker 8 starts at 163.
            /// </summary>
            [Attribut_Localisation("_#0925"), Description("Zone configurable 10 (marqueur 7)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE = 162,
            /// <summary>
            /// Marker 8 begins at 72 + 91 = 163.
            /// </summary>
            [Attribut_Localisation("_#0843"), Description("Statut du marqueur 8")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 8, -1)]
            STATUT_MARQUEUR_8_TACHE = 163,
            /// <summary>
            /// Marker 8's first date is 163 + 1 = 164, with index 8.
            /// </summary>
            [Attribut_Localisation("_#0926"), Description("Date de réception prévue (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 8, -1)]
            DATE_1_MARQUEUR_8_TACHE = 164,
            /// <summary>
            /// Marker 8's second date is 163 + 2 = 165, with index 8.
            /// </summary>
            [Attribut_Localisation("_#0927"), Description("Date de réception effective (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 8, -1)]
            DATE_2_MARQUEUR_8_TACHE = 165,
            /// <summary>
            /// Marker 8, zone 1 is 163 + 3 = 166.
            /// </summary>
            [Attribut_Localisation("_#0928"), Description("Zone configurable 1 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE = 166,
            /// <summary>
            /// Marker 8, zone 2 is 163 + 4 = 167.
            /// </summary>
            [Attribut_Localisation("_#0929"), Description("Zone configurable 2 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE = 167,
            /// <summary>
            /// Marker 8, zone 3 is 163 + 5 = 168.
            /// </summary>
            [Attribut_Localisation("_#0930"), Description("Zone configurable 3 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE = 168,
            /// <summary>
            /// Marker 8, zone 4 is 163 + 6 = 169.
            /// </summary>
            [Attribut_Localisation("_#0931"), Description("Zone configurable 4 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE = 169,
            /// <summary>
            /// Marker 8, zone 5 is 163 + 7 = 170.
            /// </summary>
            [Attribut_Localisation("_#0932"), Description("Zone configurable 5 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE = 170,
            /// <summary>
            /// Marker 8, zone 6 is 163 + 8 = 171.
            /// </summary>
            [Attribut_Localisation("_#0933"), Description("Zone configurable 6 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE = 171,
            /// <summary>
            /// Marker 8, zone 7 is 163 + 9 = 172.
            /// </summary>
            [Attribut_Localisation("_#0934"), Description("Zone configurable 7 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE = 172,
            /// <summary>
            /// Marker 8, zone 8 is 163 + 10 = 173, with arguments 8 and 8.
            /// </summary>
            [Attribut_Localisation("_#0935"), Description("Zone configurable 8 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE = 173,
            /// <summary>
            /// Marker 8, zone 9 is 163 + 11 = 174.
            /// </summary>
            [Attribut_Localisation("_#0936"), Description("Zone configurable 9 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE = 174,
            /// <summary>
            /// Marker 8, zone 10 is 175, the end of the eighth block.
            /// </summary>
            [Attribut_Localisation("_#0937"), Description("Zone configurable 10 (marqueur 8)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE = 175,
            /// <summary>
            /// Marker 9 begins at 72 + 104 = 176.
            /// </summary>
            [Attribut_Localisation("_#0846"), Description("Statut du marqueur 9")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 9, -1)]
            STATUT_MARQUEUR_9_TACHE = 176,
            /// <summary>
            /// Marker 9's first date is 176 + 1 = 177, with index 9.
            /// </summary>
            [Attribut_Localisation("_#0938"), Description("Date de réception prévue (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 9, -1)]
            DATE_1_MARQUEUR_9_TACHE = 177,
            /// <summary>
            /// Marker 9's second date is 176 + 2 = 178, with index 9.
            /// </summary>
            [Attribut_Localisation("_#0939"), Description("Date de réception effective (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 9, -1)]
            DATE_2_MARQUEUR_9_TACHE = 178,
            /// <summary>
            /// Marker 9, zone 1 is 176 + 3 = 179.
            /// </summary>
            [Attribut_Localisation("_#0940"), Description("Zone configurable 1 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE = 179,
            /// <summary>
            /// Marker 9, zone 2 is 176 + 4 = 180.
            /// </summary>
            [Attribut_Localisation("_#0941"), Description("Zone configurable 2 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE = 180,
            /// <summary>
            /// Marker 9, zone 3 is 176 + 5 = 181.
            /// </summary>
            [Attribut_Localisation("_#0942"), Description("Zone configurable 3 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE = 181,
            /// <summary>
            /// Marker 9, zone 4 is 176 + 6 = 182.
            /// </summary>
            [Attribut_Localisation("_#0943"), Description("Zone configurable 4 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE = 182,
            /// <summary>
            /// Marker 9, zone 5 is 176 + 7 = 183.
            /// </summary>
            [Attribut_Localisation("_#0944"), Description("Zone configurable 5 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE = 183,
            /// <summary>
            /// Marker 9, zone 6 is 176 + 8 = 184.
            /// </summary>
            [Attribut_Localisation("_#0945"), Description("Zone configurable 6 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE = 184,
            /// <summary>
            /// Marker 9, zone 7 is 176 + 9 = 185.
            /// </summary>
            [Attribut_Localisation("_#0946"), Description("Zone configurable 7 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE = 185,
            /// <summary>
            /// Marker 9, zone 8 is 176 + 10 = 186.
            /// </summary>
            [Attribut_Localisation("_#0947"), Description("Zone configurable 8 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE = 186,
            /// <summary>
            /// Marker 9, zone 9 is 176 + 11 = 187.
            /// </summary>
            [Attribut_Localisation("_#0948"), Description("Zone configurable 9 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE = 187,
            /// <summary>
            /// Marker 9, zone 10 is 188, and the last marker starts at 189.
            /// </summary>
            [Attribut_Localisation("_#0949"), Description("Zone configurable 10 (marqueur 9)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE = 188,
            /// <summary>
            /// Marker 10 begins at 72 + 117 = 189. Its last zone, at 189 + 12 = 201, is the highest
            /// value in the enum.
            /// </summary>
            [Attribut_Localisation("_#0849"), Description("Statut du marqueur 10")]
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 10, -1)]
            STATUT_MARQUEUR_10_TACHE = 189,
            /// <summary>
            /// Marker 10's first date is 189 + 1 = 190, with index 10.
            /// </summary>
            [Attribut_Localisation("_#0950"), Description("Date de réception prévue (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 10, -1)]
            DATE_1_MARQUEUR_10_TACHE = 190,
            /// <summary>
            /// Marker 10's second date is 189 + 2 = 191, with index 10.
            /// </summary>
            [Attribut_Localisation("_#0951"), Description("Date de réception effective (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 10, -1)]
            DATE_2_MARQUEUR_10_TACHE = 191,
            /// <summary>
            /// Marker 10, zone 1 is 189 + 3 = 192, with arguments 10 and 1.
            /// </summary>
            [Attribut_Localisation("_#0952"), Description("Zone configurable 1 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 1)]
            ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE = 192,
            /// <summary>
            /// Marker 10, zone 2 is 189 + 4 = 193.
            /// </summary>
            [Attribut_Localisation("_#0953"), Description("Zone configurable 2 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 2)]
            ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE = 193,
            /// <summary>
            /// Marker 10, zone 3 is 189 + 5 = 194.
            /// </summary>
            [Attribut_Localisation("_#0954"), Description("Zone configurable 3 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 3)]
            ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE = 194,
            /// <summary>
            /// Marker 10, zone 4 is 189 + 6 = 195.
            /// </summary>
            [Attribut_Localisation("_#0955"), Description("Zone configurable 4 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 4)]
            ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE = 195,
            /// <summary>
            /// Marker 10, zone 5 is 189 + 7 = 196.
            /// </summary>
            [Attribut_Localisation("_#0956"), Description("Zone configurable 5 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 5)]
            ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE = 196,
            /// <summary>
            /// Marker 10, zone 6 is 189 + 8 = 197.
            /// </summary>
            [Attribut_Localisation("_#0957"), Description("Zone configurable 6 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 6)]
            ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE = 197,
            /// <summary>
            /// Marker 10, zone 7 is 189 + 9 = 198.
            /// </summary>
            [Attribut_Localisation("_#0958"), Description("Zone configurable 7 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 7)]
            ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE = 198,
            /// <summary>
            /// Marker 10, zone 8 is 189 + 10 = 199.
            /// </summary>
            [Attribut_Localisation("_#0959"), Description("Zone configurable 8 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 8)]
            ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE = 199,
            /// <summary>
            /// Marker 10, zone 9 is 189 + 11 = 200, one below the final member.
            /// </summary>
            [Attribut_Localisation("_#0960"), Description("Zone configurable 9 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 9)]
            ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE = 200,
            /// <summary>
            /// This is the last member. Any column added after it takes the value 202 or above,
            /// which leaves the earlier values unchanged.
            /// </summary>
            [Attribut_Localisation("_#0961"), Description("Zone configurable 10 (marqueur 10)")]
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 10)]
            ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE = 201,
#pragma warning restore CS1591
        }
    }
}
