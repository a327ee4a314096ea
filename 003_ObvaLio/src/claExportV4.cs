/*
 * Defines the fourth export format by describing each exported field as an enum member whose
 * attributes carry that field's metadata, then binding those enums to a claVersionExport base in
 * the constructor. Four nested enums cover task rows, links between tasks, task memos and task
 * information-process rows. In each enum, the first two members carry a fixed DefaultValue literal
 * for the TypeZone and Version entries. Every later member carries an Attribut_Procedure with a
 * name string and an eObjetSource kind, sometimes followed by a flag and one or two indexes. Each
 * member also has a Description text and an Attribut_Localisation code. The constructor hands the
 * bag to the base constructor first, then stores the four enum types, a column count, four enable
 * flags, a suffix and an eCleSysRegistre_Export value in inherited fields.
 */
using System;
using System.ComponentModel;
using System.Data.SqlTypes;
using System.Runtime.InteropServices;

namespace ObvaLio
{
    /// <summary>
    /// The class declares no fields of its own. Every setting lives in inherited fields that the
    /// constructor fills, and the nested enums are passed on only as Type objects, so their members
    /// and attributes are the whole definition of this format.
    /// </summary>
    public class claExportV4 : claVersionExport
    {
        #region Enumérations de valeurs

        // Format v4
        internal enum eTacheExportV4 : int
        {

            /// <summary>
            /// TypeZone is pinned to 0 and later members take implicit values in declaration order.
            /// Version is therefore 1, Identifiant_ERP 2, and the last member,
            /// Zone_Configurable_10_Marqueur_10, is 277. The other three enums start TypeZone at 1
            /// instead, and only this enum states int as its underlying type. Inserting or removing
            /// a member anywhere below shifts the value of every member after it by one.
            /// </summary>
            [DefaultValue("TASK")]
            [Description("TITLE")]
            [Attribut_Localisation("_#0612")]
            TypeZone = 0, //String

            /// <summary>
            /// Like TypeZone, Version has no Attribut_Procedure and carries a literal DefaultValue,
            /// here "4". Each enum sets its own literal for this entry: "1" for links, "3" for
            /// memos and "4" for information-process rows. The Description and localisation code
            /// "_#0741" are the same in all four enums.
            /// </summary>
            [DefaultValue("4")]
            [Description("Version Format Export")]
            [Attribut_Localisation("_#0741")]
            Version,

            /// <summary>
            /// From here to the end of the enum, every member passes eObjetSource.claAppTache, so
            /// all task fields name the same source kind. Identifiant_ERP is value 2. It and the
            /// next member, Identifiant, at 3, are the two task identifiers; the Description texts
            /// separate the ERP identifier from the ObvaLio identifier.
            /// </summary>
            [Attribut_Procedure("Identifiant_ERP", eObjetSource.claAppTache)]
            [Description("Identifiant unique ERP pour cette tâche ")]
            [Attribut_Localisation("_#0614")]
            Identifiant_ERP,

            /// <summary>
            /// Here the name string passed to Attribut_Procedure matches the member name, but that
            /// does not hold throughout. Several later members pass a different string, so renaming
            /// a member leaves its string unchanged, and editing a string leaves the member name
            /// unchanged.
            /// </summary>
            [Attribut_Procedure("Identifiant", eObjetSource.claAppTache)]
            [Description("Identifiant unique ObvaLio pour cette tâche ")]
            [Attribut_Localisation("_#0615")]
            Identifiant,

            /// <summary>
            /// Date_MAJ is value 4 here. The same member name, name string "Date_MAJ" and
            /// localisation code "_#1308" reappear in the link enum and the memo enum, each paired
            /// with its own eObjetSource kind.
            /// </summary>
            [Attribut_Procedure("Date_MAJ", eObjetSource.claAppTache)]
            [Description("Date de mise à jour")]
            [Attribut_Localisation("_#1308")]
            Date_MAJ,

            /// <summary>
            /// Libelle, value 5, is the last member of the opening identity group. After it come
            /// three identifier and designation pairs for resource, operation and unit of work.
            /// </summary>
            [Attribut_Procedure("Libelle", eObjetSource.claAppTache)]
            [Description("Nom de la tâche")]
            [Attribut_Localisation("_#0616")]
            Libelle,

            /// <summary>
            /// The member is called Identifiant_Ressource but its name string is "Code_Ressource".
            /// C# code refers to the member name, while the string is the value given to
            /// Attribut_Procedure, so the two must be copied separately when adding a similar
            /// field. Value 6.
            /// </summary>
            [Attribut_Procedure("Code_Ressource", eObjetSource.claAppTache)]
            [Description("Identifiant de la ressource")]
            [Attribut_Localisation("_#0747")]
            Identifiant_Ressource,

            /// <summary>
            /// This pairs with the member above: resource identifier at 6, resource designation at
            /// 7. The designation passes "Libelle_Ressource", keeping the Code_ and Libelle_ string
            /// prefixes while the member names use Identifiant_ and Designation_.
            /// </summary>
            [Attribut_Procedure("Libelle_Ressource", eObjetSource.claAppTache)]
            [Description("Libellé de la ressource")]
        [Attribut_Localisation("_#0748")]
            Designation_Ressource,

            /// <summary>
            /// The operation pair takes values 8 and 9. Its name strings say "Code_Activite" and
            /// "Libelle_Activite", while the member names say Operation, so searching for one word
            /// does not find the other.
            /// </summary>
            [Attribut_Procedure("Code_Activite", eObjetSource.claAppTache)]
            [Description("Identifiant de l'opération")]
            [Attribut_Localisation("_#0749")]
            Identifiant_Operation,

            [Attribut_Procedure("Libelle_Activite", eObjetSource.claAppTache)]
            [Description("Libellé de l'opération ")]
            [Attribut_Localisation("_#0750")]
            Designation_Operation,

            /// <summary>
            /// The unit-of-work pair takes values 10 and 11, with strings "Code_Unite_Oeuvre" and
            /// "Libelle_Unite_Oeuvre". This is the last identifier and designation pair before the
            /// date fields.
            /// </summary>
            [Attribut_Procedure("Code_Unite_Oeuvre", eObjetSource.claAppTache)]
            [Description("Identifiant de l'unité d'œuvre")]
            [Attribut_Localisation("_#0751")]
            Identifiant_Unite_Oeuvre,

            [Attribut_Procedure("Libelle_Unite_Oeuvre", eObjetSource.claAppTache)]
            [Description("Libellé de l'unité d'œuvre")]
            [Attribut_Localisation("_#0752")]
            Designation_Unite_Oeuvre,

            /// <summary>
            /// The task's own start and end take values 12 and 13. The Description texts say both
            /// hold a date and a time, not only a date.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Tache", eObjetSource.claAppTache)]
            [Description("Date et heure de début")]
            [Attribut_Localisation("_#0617")]
            Date_Debut_Tache,

            [Attribut_Procedure("Date_Fin_Tache", eObjetSource.claAppTache)]
            [Description("Date et heure de fin")]
            [Attribut_Localisation("_#0618")]
            Date_Fin_Tache,

            /// <summary>
            /// Five earliest-start members follow, values 14 to 18: entered, from markers, from
            /// predecessors, actual, and for the gamme. Their strings mix the prefixes
            /// Date_Debut_Plus_Tot and Date_Debut_Au_plus_Tot, and the member names use
            /// Date_Heure_Plus_Tot instead, so copy each spelling exactly.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Plus_Tot_Saisie", eObjetSource.claAppTache)]
            [Description("Date et heure de début au plus tôt saisies")]
            [Attribut_Localisation("_#0753")]
            Date_Heure_Plus_Tot_Saisie,

            /// <summary>
            /// Value 15. Per its Description, this earliest start comes from the markers. Those
            /// same markers appear again, one by one, in the last block of this enum.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Plus_Tot_Marqueurs", eObjetSource.claAppTache)]
            [Description("Date et heure de début au plus tôt issues des marqueurs ")]
            [Attribut_Localisation("_#0754")]
            Date_Heure_Plus_Tot_Marqueurs,

            /// <summary>
            /// Value 16. The member name ends in Predecesseurs while the string ends in
            /// Predecesseur. Per the Description, this is the constraint imposed by the upstream
            /// tasks in the gamme.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Au_plus_Tot_Predecesseur", eObjetSource.claAppTache)]
            [Description("Date et heure de début au plus tôt imposée par les tâches en amont dans la gamme")]
            [Attribut_Localisation("_#0755")]
            Date_Heure_Plus_Tot_Predecesseurs,

            /// <summary>
            /// Value 17, with string "Date_Debut_Au_plus_Tot_Reelle". Its Description labels it the
            /// actual earliest start, next to the entered, marker and predecessor values above.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Au_plus_Tot_Reelle", eObjetSource.claAppTache)]
            [Description("Date et heure de début au plus tôt réelle")]
            [Attribut_Localisation("_#0756")]
            Date_Heure_Plus_Tot_Reelle,

            [Attribut_Procedure("Date_Debut_Plus_Tot_Gamme", eObjetSource.claAppTache)]
            [Description("Date et heure de début au plus tôt de la gamme")]
            [Attribut_Localisation("_#0757")]
            Date_Heure_Plus_Tot_Gamme,

            /// <summary>
            /// The latest-end group mirrors the earliest-start group but has four members, values
            /// 19 to 22: entered, from successors, actual, and for the gamme. No marker-derived
            /// latest end is listed.
            /// </summary>
            [Attribut_Procedure("Date_Fin_Plus_Tard_Saisie", eObjetSource.claAppTache)]
            [Description("Date et heure de fin au plus tard saisies")]
            [Attribut_Localisation("_#0758")]
            Date_Heure_Plus_Tard_Saisie,

            /// <summary>
            /// Value 20. The member name says Successeurs, the string says
            /// "Date_Fin_Plus_Tard_Successeurs", and the Description ties it to downstream tasks in
            /// the gamme.
            /// </summary>
            [Attribut_Procedure("Date_Fin_Plus_Tard_Successeurs", eObjetSource.claAppTache)]
            [Description("Date et heure de fin au plus tard imposée par les tâches en aval dans la gamme")]
            [Attribut_Localisation("_#0759")]
            Date_Heure_Plus_Tard_Successeurs,

            [Attribut_Procedure("Date_Fin_Au_Plus_Tard_Reelle", eObjetSource.claAppTache)]
            [Description("Date et heure de fin au plus tard réelle")]
            [Attribut_Localisation("_#0760")]
            Date_Heure_Plus_Tard_Reelle,

            [Attribut_Procedure("Date_Fin_Plus_Tard_Gamme", eObjetSource.claAppTache)]
            [Description("Date et heure de fin au plus tard de la gamme")]
            [Attribut_Localisation("_#0761")]
            Date_Heure_Plus_Tard_Gamme,

            /// <summary>
            /// Declared and initial dates take values 23 to 26, in the order declared start,
            /// declared end, initial start, initial end. Their strings match the member names.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Declaree", eObjetSource.claAppTache)]
            [Description("Date et heure de début déclarée de la tâche")]
            [Attribut_Localisation("_#1254")]
            Date_Debut_Declaree,

            [Attribut_Procedure("Date_Fin_Declaree", eObjetSource.claAppTache)]
            [Description("Date et heure de fin déclarée de la tâche")]
            [Attribut_Localisation("_#1255")]
            Date_Fin_Declaree,

            [Attribut_Procedure("Date_Debut_Initiale", eObjetSource.claAppTache)]
            [Description("Date et heure de début initiale de la tâche")]
            [Attribut_Localisation("_#1256")]
            Date_Debut_Initiale,

            [Attribut_Procedure("Date_Fin_Initiale", eObjetSource.claAppTache)]
            [Description("Date et heure de fin initiale de la tâche")]
            [Attribut_Localisation("_#1257")]
            Date_Fin_Initiale,

            /// <summary>
            /// Value 27, the time-entry method. It is the only member between the date block and
            /// the quantity block.
            /// </summary>
            [Attribut_Procedure("Methode_Saisie_Temps", eObjetSource.claAppTache)]
            [Description("Méthode de saisie des temps")]
            [Attribut_Localisation("_#1320")]
            Methode_Saisie_Temps,

            /// <summary>
            /// The quantity and coefficient group runs from value 28 to 33: planned quantity,
            /// variable waste percentage, the two UO coefficients, the quantity done and the
            /// non-conforming quantity.
            /// </summary>
            [Attribut_Procedure("Quantite_Prevue", eObjetSource.claAppTache)]
            [Description("Quantité prévue")]
            [Attribut_Localisation("_#0762")]
            Quantite_Prevue,

            /// <summary>
            /// Value 29. The member name Gache_Variable omits the percentage that both the string
            /// "Pourcentage_Gache_Variable" and the Description mention.
            /// </summary>
            [Attribut_Procedure("Pourcentage_Gache_Variable", eObjetSource.claAppTache)]
            [Description("% gâche variable")]
            [Attribut_Localisation("_#1470")]
            Gache_Variable,

            /// <summary>
            /// Values 30 and 31 are the two coefficients. Their strings,
            /// "Nombre_UO_Produire_UO_Operatoire" and "Nombre_UO_Cadence_UO_Operatoire", are longer
            /// than the Coefficient_ member names.
            /// </summary>
            [Attribut_Procedure("Nombre_UO_Produire_UO_Operatoire", eObjetSource.claAppTache)]
            [Description("Nombre « d’UO à produire » par « UO opératoire »")]
            [Attribut_Localisation("_#1471")]
            Coefficient_UO_Prod_UO_Oper,

            [Attribut_Procedure("Nombre_UO_Cadence_UO_Operatoire", eObjetSource.claAppTache)]
            [Description("Nombre « d’UO Cadence » par « UO opératoire »")]
            [Attribut_Localisation("_#1472")]
            Coefficient_UO_Cadence_UO_Oper,

            [Attribut_Procedure("Quantite_Realisee", eObjetSource.claAppTache)]
            [Description("Quantité réalisée")]
            [Attribut_Localisation("_#0763")]
            Quantite_Realisee,

            /// <summary>
            /// Value 33. Code must refer to this member by the spelling Quantite_Non_Confome, which
            /// differs from its name string "Quantite_Non_Conforme".
            /// </summary>
            [Attribut_Procedure("Quantite_Non_Conforme", eObjetSource.claAppTache)]
            [Description("Quantité non conforme")]
            [Attribut_Localisation("_#1258")]
            Quantite_Non_Confome,

            /// <summary>
            /// Values 34 and 35 are the started and finished flags, whose strings equal the member
            /// names. Value 36, Avancement, follows with string "Etat_Avancement".
            /// </summary>
            [Attribut_Procedure("Commencer", eObjetSource.claAppTache)]
            [Description("Tâche commencée")]
            [Attribut_Localisation("_#1259")]
            Commencer,

            [Attribut_Procedure("Terminer", eObjetSource.claAppTache)]
            [Description("Tâche terminée")]
            [Attribut_Localisation("_#1260")]
            Terminer,

            [Attribut_Procedure("Etat_Avancement", eObjetSource.claAppTache)]
            [Description("Pourcentage d'avancement")]
            [Attribut_Localisation("_#0620")]
            Avancement,

            /// <summary>
            /// Durations take values 37 to 50. The order is transition first, then setup (38 to
            /// 42), then passage (43 to 46), then four totals (47 to 50).
            /// </summary>
            [Attribut_Procedure("Duree_Transition", eObjetSource.claAppTache)]
            [Description("Durée de transition")]
            [Attribut_Localisation("_#0764")]
            Duree_Transition,

            [Attribut_Procedure("Duree_Reglage_Prevue", eObjetSource.claAppTache)]
            [Description("Durée de réglage prévue")]
            [Attribut_Localisation("_#0765")]
            Duree_Reglage_Prevue,

            /// <summary>
            /// Value 39, the setup time done. Value 40, listed next, holds the stops during setup
            /// separately from the setup time itself.
            /// </summary>
            [Attribut_Procedure("Duree_Reglage_Realise", eObjetSource.claAppTache)]
            [Description("Durée de réglage réalisée")]
            [Attribut_Localisation("_#0766")]
            Duree_Reglage_Realise,

            [Attribut_Procedure("Duree_Arrets_Reglage_Realise", eObjetSource.claAppTache)]
            [Description("Durée des arrêts de réglage réalisée")]
            [Attribut_Localisation("_#1261")]
            Duree_Arrets_Reglage_Realise,

            /// <summary>
            /// Value 41 sits inside the setup block but, per its Description, holds a yes or no
            /// answer, setup finished, rather than a duration.
            /// </summary>
            [Attribut_Procedure("Reglage_Realiser_Terminer", eObjetSource.claAppTache)]
            [Description("Réglage terminé ?")]
            [Attribut_Localisation("_#0767")]
            Reglage_Realiser_Terminer,

            [Attribut_Procedure("Duree_Reglage_Planifie", eObjetSource.claAppTache)]
            [Description("Durée de réglage planifiée")]
            [Attribut_Localisation("_#0768")]
            Duree_Reglage_Planifie,

            /// <summary>
            /// The passage group takes values 43 to 46: planned, done, stops done, and scheduled.
            /// The setup group has the same layout without the finished flag.
            /// </summary>
            [Attribut_Procedure("Duree_Passage_Prevue", eObjetSource.claAppTache)]
            [Description("Durée de passage prévue")]
            [Attribut_Localisation("_#0769")]
            Duree_Passage_Prevue,

            [Attribut_Procedure("Duree_Passage_Realise", eObjetSource.claAppTache)]
            [Description("Durée de passage réalisée")]
            [Attribut_Localisation("_#0770")]
            Duree_Passage_Realise,

            [Attribut_Procedure("Duree_Arrets_Realise", eObjetSource.claAppTache)]
            [Description("Durée des arrêts réalisés")]
            [Attribut_Localisation("_#0771")]
            Duree_Arrets_Realise,

            [Attribut_Procedure("Duree_Passage_Planifie", eObjetSource.claAppTache)]
            [Description("Durée de passage planifiée")]
            [Attribut_Localisation("_#0772")]
            Duree_Passage_Planifie,

            [Attribut_Procedure("Duree_Total_Prevue", eObjetSource.claAppTache)]
            [Description("Durée totale prévue")]
            [Attribut_Localisation("_#0773")]
            Duree_Total_Prevue,

            [Attribut_Procedure("Duree_Total_Realise", eObjetSource.claAppTache)]
            [Description("Durée totale réalisée")]
            [Attribut_Localisation("_#0774")]
            Duree_Total_Realise,

            /// <summary>
            /// Value 49. Its Description excludes transition time, while the next member, value 50,
            /// includes it. The two differ only by that inclusion.
            /// </summary>
            [Attribut_Procedure("Duree_Total_Planifie", eObjetSource.claAppTache)]
            [Description("Durée totale planifiée (hors temps de transition)")]
        [Attribut_Localisation("_#0828")]
            Duree_Total_Planifie,

            [Attribut_Procedure("Duree_Total_Transition_Planifie", eObjetSource.claAppTache)]
            [Description("Durée totale planifiée incluant les  temps de transition")]
            [Attribut_Localisation("_#0775")]
            Duree_Total_Transition_Planifie,

            /// <summary>
            /// Values 51 and 52 are the locked and to-plan flags. Their strings, "Verrouiller" and
            /// "A_Planifier", do not match the member names Tache_Verrouillee and Tache_Planifiee.
            /// </summary>
            [Attribut_Procedure("Verrouiller", eObjetSource.claAppTache)]
            [Description("Tâche verrouillée")]
            [Attribut_Localisation("_#0625")]
            Tache_Verrouillee,

            [Attribut_Procedure("A_Planifier", eObjetSource.claAppTache)]
            [Description("Tâche à planifier")]
            [Attribut_Localisation("_#0626")]
            Tache_Planifiee,

            /// <summary>
            /// The four alert-number members, values 53 to 56, are the only ones in this enum that
            /// pass true as the third Attribut_Procedure argument. Every later member that passes a
            /// third argument passes false, including the marker alert codes.
            /// </summary>
            [Attribut_Procedure("Num_Alerte_Tache", eObjetSource.claAppTache, true)]
            [Description("Code alerte tâche ")]
            [Attribut_Localisation("_#0776")]
            Num_Alerte_Tache,

            [Attribut_Procedure("Num_Alerte_Cycle", eObjetSource.claAppTache, true)]
            [Description("Code alerte cycle")]
            [Attribut_Localisation("_#0777")]
            Num_Alerte_Cycle,

            [Attribut_Procedure("Num_Alerte_Marqueur", eObjetSource.claAppTache, true)]
            [Description("Code alerte marqueurs multi-état")]
            [Attribut_Localisation("_#0778")]
            Num_Alerte_Marqueur,

            /// <summary>
            /// Value 56. The manual alert has both a number here and a message in the next member.
            /// The number passes true as the third argument; the message passes no third argument.
            /// </summary>
            [Attribut_Procedure("Num_Alerte_Manuelle", eObjetSource.claAppTache, true)]
            [Description("Code alerte manuelle")]
            [Attribut_Localisation("_#0779")]
            Num_Alerte_Manuelle,

            /// <summary>
            /// Value 57. Message_Alerte, with string "Lib_Alerte_Manuelle", closes the block of 58
            /// single-valued task members that began with TypeZone at 0.
            /// </summary>
            [Attribut_Procedure("Lib_Alerte_Manuelle", eObjetSource.claAppTache)]
            [Description("Message d'alerte manuelle")]
            [Attribut_Localisation("_#0780")]
            Message_Alerte,

            // Libellé_Entite_x
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 1)]
            [Description("Identifiant de l'entité 1")]
            [Attribut_Localisation("_#0628")]
            Identifiant_Entite_1,

            /// <summary>
            /// Entity slots come in pairs starting at value 58. Slot n has its identifier at 56 +
            /// 2n and its designation at 57 + 2n, so slot 1 is 58 and 59 and slot 10 is 76 and 77.
            /// Both members of a pair pass the same index n as the fourth Attribut_Procedure
            /// argument and differ only in the name string.
            /// </summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 1)]
            [Description("Désignation de l'entité 1")]
            [Attribut_Localisation("_#0629")]
            Désignation_Entite_1,

            /// <summary>
            /// Slot 2, values 60 and 61. These member names use the accented Désignation, while the
            /// technical-element members further down use Designation without the accent, so refer
            /// to each as spelled.
            /// </summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 2)]
            [Description("Identifiant de l'entité 2")]
            [Attribut_Localisation("_#0631")]
            Identifiant_Entite_2,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 2)]
            [Description("Désignation de l'entité 2")]
            [Attribut_Localisation("_#0632")]
            Désignation_Entite_2,

            /// <summary>
            /// Slot 3, values 62 and 63. The name strings "get_Code_Entite" and
            /// "get_Libelle_Entite" stay the same for all ten slots; only the index argument
            /// changes.
            /// </summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 3)]
            [Description("Identifiant de l'entité 3")]
            [Attribut_Localisation("_#0634")]
            Identifiant_Entite_3,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 3)]
            [Description("Désignation de l'entité 3")]
            [Attribut_Localisation("_#0635")]
            Désignation_Entite_3,

            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 4)]
            [Description("Identifiant de l'entité 4")]
            [Attribut_Localisation("_#0637")]
            Identifiant_Entite_4,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 4)]
            [Description("Désignation de l'entité 4")]
            [Attribut_Localisation("_#0638")]
            Désignation_Entite_4,

            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 5)]
            [Description("Identifiant de l'entité 5")]
            [Attribut_Localisation("_#0640")]
            Identifiant_Entite_5,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 5)]
            [Description("Désignation de l'entité 5")]
            [Attribut_Localisation("_#0641")]
            Désignation_Entite_5,

            /// <summary>
            /// Slot 6, values 68 and 69. Its localisation codes do not continue the run used by
            /// slots 1 to 5, so a new slot must be given its own code rather than the next number
            /// after the previous slot.
            /// </summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 6)]
            [Description("Identifiant de l'entité 6")]
            [Attribut_Localisation("_#0781")]
            Identifiant_Entite_6,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 6)]
            [Description("Désignation de l'entité 6")]
            [Attribut_Localisation("_#0782")]
            Désignation_Entite_6,

            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 7)]
            [Description("Identifiant de l'entité 7")]
            [Attribut_Localisation("_#0783")]
            Identifiant_Entite_7,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 7)]
            [Description("Désignation de l'entité 7")]
            [Attribut_Localisation("_#0784")]
            Désignation_Entite_7,

            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 8)]
            [Description("Identifiant de l'entité 8")]
            [Attribut_Localisation("_#0785")]
            Identifiant_Entite_8,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 8)]
            [Description("Désignation de l'entité 8")]
            [Attribut_Localisation("_#0786")]
            Désignation_Entite_8,

            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 9)]
            [Description("Identifiant de l'entité 9")]
            [Attribut_Localisation("_#0787")]
            Identifiant_Entite_9,

            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 9)]
            [Description("Désignation de l'entité 9")]
            [Attribut_Localisation("_#0788")]
            Désignation_Entite_9,

            /// <summary>
            /// Slot 10, values 76 and 77, is the last entity pair. Adding an eleventh slot here
            /// would shift every free zone, technical element and marker value after it.
            /// </summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 10)]
            [Description("Identifiant de l'entité 10")]
            [Attribut_Localisation("_#0789")]
            Identifiant_Entite_10,

            /// <summary>
            /// Value 77. This designation passes index 10 and ends the entity block.
            /// </summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 10)]
            [Description("Désignation de l'entité 10")]
            [Attribut_Localisation("_#0790")]
            Désignation_Entite_10,

            // "Libellé_Zone_Param_Tache_x",
            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 1)]
            [Description("Zone libre 1")]
            [Attribut_Localisation("_#0652")]
            Zone_Libre_1,

            /// <summary>
            /// Free zones take values 78 to 87, zone n at 77 + n. All ten pass
            /// "get_Objet_Parametre" with index n. Zone_Libre_1, at 78, is declared just above this
            /// one, which is at 79.
            /// </summary>
            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 2)]
            [Description("Zone libre 2")]
            [Attribut_Localisation("_#0653")]
            Zone_Libre_2,

            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 3)]
            [Description("Zone libre 3")]
            [Attribut_Localisation("_#0654")]
            Zone_Libre_3,

            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 4)]
            [Description("Zone libre 4")]
            [Attribut_Localisation("_#0655")]
            Zone_Libre_4,

            /// <summary>
            /// Zone 5 is value 82. Localisation codes for zones 1 to 5 run consecutively; zones 6
            /// to 10 use a separate run.
            /// </summary>
            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 5)]
            [Description("Zone libre 5")]
            [Attribut_Localisation("_#0656")]
            Zone_Libre_5,

            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 6)]
            [Description("Zone libre 6")]
            [Attribut_Localisation("_#0791")]
            Zone_Libre_6,

            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 7)]
            [Description("Zone libre 7")]
            [Attribut_Localisation("_#0792")]
            Zone_Libre_7,

            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 8)]
            [Description("Zone libre 8")]
            [Attribut_Localisation("_#0793")]
            Zone_Libre_8,

            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 9)]
            [Description("Zone libre 9")]
            [Attribut_Localisation("_#0794")]
            Zone_Libre_9,

            /// <summary>
            /// Zone 10 is value 87, the last free zone. The information-process enum reuses the
            /// same Description texts and localisation codes for its own ten zones.
            /// </summary>
            [Attribut_Procedure("get_Objet_Parametre", eObjetSource.claAppTache, false, 10)]
            [Description("Zone libre 10")]
            [Attribut_Localisation("_#0795")]
            Zone_Libre_10,

            /// <summary>
            /// Twenty technical-element pairs start at value 88. Element n has its identifier at 86
            /// + 2n and its designation at 87 + 2n, so element 1 is 88 and 89 and element 20 is 126
            /// and 127. There are twice as many slots as entity slots.
            /// </summary>
            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 1)]
            [Description("Identifiant de l'élément technique 1")]
            [Attribut_Localisation("_#0657")]
            Identifiant_Elem_Tech_1,

            /// <summary>
            /// Value 89. The designation passes "get_Libelle_Element_Technique" with the same index
            /// 1 as its identifier.
            /// </summary>
            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 1)]
            [Description("Désignation de l'élément technique 1")]
            [Attribut_Localisation("_#0658")]
            Designation_Elem_Tech_1,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 2)]
            [Description("Identifiant de l'élément technique 2")]
            [Attribut_Localisation("_#0659")]
            Identifiant_Elem_Tech_2,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 2)]
            [Description("Désignation de l'élément technique 2")]
            [Attribut_Localisation("_#0660")]
            Designation_Elem_Tech_2,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 3)]
            [Description("Identifiant de l'élément technique 3")]
            [Attribut_Localisation("_#0661")]
            Identifiant_Elem_Tech_3,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 3)]
            [Description("Désignation de l'élément technique 3")]
            [Attribut_Localisation("_#0662")]
            Designation_Elem_Tech_3,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 4)]
            [Description("Identifiant de l'élément technique 4")]
            [Attribut_Localisation("_#0663")]
            Identifiant_Elem_Tech_4,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 4)]
            [Description("Désignation de l'élément technique 4")]
            [Attribut_Localisation("_#0664")]
            Designation_Elem_Tech_4,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 5)]
            [Description("Identifiant de l'élément technique 5")]
            [Attribut_Localisation("_#0665")]
            Identifiant_Elem_Tech_5,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 5)]
            [Description("Désignation de l'élément technique 5")]
            [Attribut_Localisation("_#0666")]
            Designation_Elem_Tech_5,

            /// <summary>
            /// Element 6 is at 98 and 99, which follows from 86 + 2 × 6 = 98.
            /// </summary>
            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 6)]
            [Description("Identifiant de l'élément technique 6")]
            [Attribut_Localisation("_#0796")]
            Identifiant_Elem_Tech_6,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 6)]
            [Description("Désignation de l'élément technique 6")]
            [Attribut_Localisation("_#0797")]
            Designation_Elem_Tech_6,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 7)]
            [Description("Identifiant de l'élément technique 7")]
            [Attribut_Localisation("_#0798")]
            Identifiant_Elem_Tech_7,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 7)]
            [Description("Désignation de l'élément technique 7")]
            [Attribut_Localisation("_#0799")]
            Designation_Elem_Tech_7,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 8)]
            [Description("Identifiant de l'élément technique 8")]
            [Attribut_Localisation("_#0800")]
            Identifiant_Elem_Tech_8,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 8)]
            [Description("Désignation de l'élément technique 8")]
            [Attribut_Localisation("_#0801")]
            Designation_Elem_Tech_8,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 9)]
            [Description("Identifiant de l'élément technique 9")]
            [Attribut_Localisation("_#0802")]
            Identifiant_Elem_Tech_9,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 9)]
            [Description("Désignation de l'élément technique 9")]
            [Attribut_Localisation("_#0803")]
            Designation_Elem_Tech_9,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 10)]
            [Description("Identifiant de l'élément technique 10")]
            [Attribut_Localisation("_#0804")]
            Identifiant_Elem_Tech_10,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 10)]
            [Description("Désignation de l'élément technique 10")]
            [Attribut_Localisation("_#0805")]
            Designation_Elem_Tech_10,

            /// <summary>
            /// Element 11 is at 108 and 109. From here on there is no entity slot with a matching
            /// number, since entities stop at 10.
            /// </summary>
            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 11)]
            [Description("Identifiant de l'élément technique 11")]
            [Attribut_Localisation("_#0806")]
            Identifiant_Elem_Tech_11,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 11)]
            [Description("Désignation de l'élément technique 11")]
            [Attribut_Localisation("_#0807")]
            Designation_Elem_Tech_11,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 12)]
            [Description("Identifiant de l'élément technique 12")]
            [Attribut_Localisation("_#0808")]
            Identifiant_Elem_Tech_12,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 12)]
            [Description("Désignation de l'élément technique 12")]
            [Attribut_Localisation("_#0809")]
            Designation_Elem_Tech_12,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 13)]
            [Description("Identifiant de l'élément technique 13")]
            [Attribut_Localisation("_#0810")]
            Identifiant_Elem_Tech_13,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 13)]
            [Description("Désignation de l'élément technique 13")]
            [Attribut_Localisation("_#0811")]
            Designation_Elem_Tech_13,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 14)]
            [Description("Identifiant de l'élément technique 14")]
            [Attribut_Localisation("_#0812")]
            Identifiant_Elem_Tech_14,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 14)]
            [Description("Désignation de l'élément technique 14")]
            [Attribut_Localisation("_#0813")]
            Designation_Elem_Tech_14,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 15)]
            [Description("Identifiant de l'élément technique 15")]
            [Attribut_Localisation("_#0814")]
            Identifiant_Elem_Tech_15,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 15)]
            [Description("Désignation de l'élément technique 15")]
            [Attribut_Localisation("_#0815")]
            Designation_Elem_Tech_15,

            /// <summary>
            /// Element 16 is at 118 and 119. Its index argument is 16, matching the number in the
            /// member name.
            /// </summary>
            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 16)]
            [Description("Identifiant de l'élément technique 16")]
            [Attribut_Localisation("_#0816")]
            Identifiant_Elem_Tech_16,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 16)]
            [Description("Désignation de l'élément technique 16")]
            [Attribut_Localisation("_#0817")]
            Designation_Elem_Tech_16,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 17)]
            [Description("Identifiant de l'élément technique 17")]
            [Attribut_Localisation("_#0818")]
            Identifiant_Elem_Tech_17,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 17)]
            [Description("Désignation de l'élément technique 17")]
            [Attribut_Localisation("_#0819")]
            Designation_Elem_Tech_17,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 18)]
            [Description("Identifiant de l'élément technique 18")]
            [Attribut_Localisation("_#0820")]
            Identifiant_Elem_Tech_18,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 18)]
            [Description("Désignation de l'élément technique 18")]
            [Attribut_Localisation("_#0821")]
            Designation_Elem_Tech_18,

            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 19)]
            [Description("Identifiant de l'élément technique 19")]
            [Attribut_Localisation("_#0822")]
            Identifiant_Elem_Tech_19,

            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 19)]
            [Description("Désignation de l'élément technique 19")]
            [Attribut_Localisation("_#0823")]
            Designation_Elem_Tech_19,

            /// <summary>
            /// Element 20 is at 126, the last technical-element identifier.
            /// </summary>
            [Attribut_Procedure("get_Code_Element_Technique", eObjetSource.claAppTache, false, 20)]
            [Description("Identifiant de l'élément technique 20")]
            [Attribut_Localisation("_#0824")]
            Identifiant_Elem_Tech_20,

            /// <summary>
            /// Value 127 closes the technical-element block. The next value, 128, is
            /// Statut_Marqueur_1.
            /// </summary>
            [Attribut_Procedure("get_Libelle_Element_Technique", eObjetSource.claAppTache, false, 20)]
            [Description("Désignation de l'élément technique 20")]
            [Attribut_Localisation("_#0825")]
            Designation_Elem_Tech_20,

            // "Statut_Marqueurs"
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 1)]
            [Description("Statut du marqueur 1")]
            [Attribut_Localisation("_#0667")]
            Statut_Marqueur_1,

            /// <summary>
            /// Each of the ten markers has a run of fifteen members: state, waiting status, alert
            /// code, planned reception date, actual reception date, then ten configurable zones.
            /// Marker k starts at 128 + 15(k − 1), so marker 1 spans 128 to 142 and this
            /// waiting-status member is 129. The member and string spell Atente as they stand.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 1)]
            [Description("Statut de la réception 1")]
            [Attribut_Localisation("_#0826")]
            Marqueur_Statut_Atente_Marqueur_1,

            /// <summary>
            /// Value 130. The marker alert code passes false as the third argument, unlike the four
            /// Num_Alerte members near the top, which pass true.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 1)]
            [Description("Code alerte marqueur 1")]
            [Attribut_Localisation("_#0827")]
            Marqueur_Alerte_Marqueur_1,

            /// <summary>
            /// Values 131 and 132 are the planned and actual reception dates of marker 1. They are
            /// the last members in the run that take a single index.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 1)]
            [Description("Date de réception prévue (marqueur 1)")]
            [Attribut_Localisation("_#0852")]
            Date_Reception_Prevue_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 1)]
            [Description("Date de réception effective (marqueur 1)")]
            [Attribut_Localisation("_#0853")]
            Date_Reception_Effective_Marqueur_1,

            /// <summary>
            /// The configurable zones are the only members in this file that pass a fifth argument:
            /// the fourth is the marker index and the fifth is the zone index, here (1, 1). Zone z
            /// of marker k has the value 117 + 15k + z, so this member is 117 + 15 + 1 = 133.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 1)]
            [Description("Zone configurable 1 (marqueur 1)")]
            [Attribut_Localisation("_#0984")]
            Zone_Configurable_1_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 2)]
            [Description("Zone configurable 2 (marqueur 1)")]
            [Attribut_Localisation("_#0985")]
            Zone_Configurable_2_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 3)]
            [Description("Zone configurable 3 (marqueur 1)")]
            [Attribut_Localisation("_#0986")]
            Zone_Configurable_3_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 4)]
            [Description("Zone configurable 4 (marqueur 1)")]
            [Attribut_Localisation("_#0987")]
            Zone_Configurable_4_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 5)]
            [Description("Zone configurable 5 (marqueur 1)")]
            [Attribut_Localisation("_#0988")]
            Zone_Configurable_5_Marqueur_1,

            /// <summary>
            /// Zone 6 of marker 1 is 117 + 15 + 6 = 138. Its arguments are (1, 6).
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 6)]
            [Description("Zone configurable 6 (marqueur 1)")]
            [Attribut_Localisation("_#0989")]
            Zone_Configurable_6_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 7)]
            [Description("Zone configurable 7 (marqueur 1)")]
            [Attribut_Localisation("_#0990")]
            Zone_Configurable_7_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 8)]
            [Description("Zone configurable 8 (marqueur 1)")]
            [Attribut_Localisation("_#0991")]
            Zone_Configurable_8_Marqueur_1,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 9)]
            [Description("Zone configurable 9 (marqueur 1)")]
            [Attribut_Localisation("_#0992")]
            Zone_Configurable_9_Marqueur_1,

            /// <summary>
            /// Zone 10 of marker 1 is 142, the last member of marker 1's run of fifteen.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 10)]
            [Description("Zone configurable 10 (marqueur 1)")]
            [Attribut_Localisation("_#0993")]
            Zone_Configurable_10_Marqueur_1,

            /// <summary>
            /// Marker 2 starts at 128 + 15 = 143 with its state member. Its waiting status, alert
            /// code and two dates follow at 144 to 147.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 2)]
            [Description("Statut du marqueur 2")]
            [Attribut_Localisation("_#0681")]
            Statut_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 2)]
            [Description("Statut de la réception 2")]
            [Attribut_Localisation("_#0829")]
            Marqueur_Statut_Atente_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 2)]
            [Description("Code alerte marqueur 2")]
            [Attribut_Localisation("_#0830")]
            Marqueur_Alerte_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 2)]
            [Description("Date de réception prévue (marqueur 2)")]
            [Attribut_Localisation("_#0855")]
            Date_Reception_Prevue_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 2)]
            [Description("Date de réception effective (marqueur 2)")]
            [Attribut_Localisation("_#0856")]
            Date_Reception_Effective_Marqueur_2,

            /// <summary>
            /// Zone 1 of marker 2 is 117 + 30 + 1 = 148, with arguments (2, 1). Its localisation
            /// code differs from the one for zone 1 of marker 1, so codes are per marker and zone,
            /// not per zone number.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 1)]
            [Description("Zone configurable 1 (marqueur 2)")]
            [Attribut_Localisation("_#0857")]
            Zone_Configurable_1_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 2)]
            [Description("Zone configurable 2 (marqueur 2)")]
            [Attribut_Localisation("_#0858")]
            Zone_Configurable_2_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 3)]
            [Description("Zone configurable 3 (marqueur 2)")]
            [Attribut_Localisation("_#0859")]
            Zone_Configurable_3_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 4)]
            [Description("Zone configurable 4 (marqueur 2)")]
            [Attribut_Localisation("_#0860")]
            Zone_Configurable_4_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 5)]
            [Description("Zone configurable 5 (marqueur 2)")]
            [Attribut_Localisation("_#0861")]
            Zone_Configurable_5_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 6)]
            [Description("Zone configurable 6 (marqueur 2)")]
            [Attribut_Localisation("_#0862")]
            Zone_Configurable_6_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 7)]
            [Description("Zone configurable 7 (marqueur 2)")]
            [Attribut_Localisation("_#0863")]
            Zone_Configurable_7_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 8)]
            [Description("Zone configurable 8 (marqueur 2)")]
            [Attribut_Localisation("_#0864")]
            Zone_Configurable_8_Marqueur_2,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 9)]
            [Description("Zone configurable 9 (marqueur 2)")]
            [Attribut_Localisation("_#0865")]
            Zone_Configurable_9_Marqueur_2,

            /// <summary>
            /// Zone 10 of marker 2 is 157, closing the second run.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 10)]
            [Description("Zone configurable 10 (marqueur 2)")]
            [Attribut_Localisation("_#0866")]
            Zone_Configurable_10_Marqueur_2,

            /// <summary>
            /// Marker 3 starts at 158. The name strings in its run are the same as for markers 1
            /// and 2; only the marker index argument changes to 3.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 3)]
            [Description("Statut du marqueur 3")]
            [Attribut_Localisation("_#0695")]
            Statut_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 3)]
            [Description("Statut de la réception 3")]
            [Attribut_Localisation("_#0831")]
            Marqueur_Statut_Atente_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 3)]
            [Description("Code alerte marqueur 3")]
            [Attribut_Localisation("_#0832")]
            Marqueur_Alerte_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 3)]
            [Description("Date de réception prévue (marqueur 3)")]
            [Attribut_Localisation("_#0867")]
            Date_Reception_Prevue_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 3)]
            [Description("Date de réception effective (marqueur 3)")]
            [Attribut_Localisation("_#0868")]
            Date_Reception_Effective_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 1)]
            [Description("Zone configurable 1 (marqueur 3)")]
            [Attribut_Localisation("_#0869")]
            Zone_Configurable_1_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 2)]
            [Description("Zone configurable 2 (marqueur 3)")]
            [Attribut_Localisation("_#0870")]
            Zone_Configurable_2_Marqueur_3,

            /// <summary>
            /// Zone 3 of marker 3 is 117 + 45 + 3 = 165, with arguments (3, 3).
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 3)]
            [Description("Zone configurable 3 (marqueur 3)")]
            [Attribut_Localisation("_#0871")]
            Zone_Configurable_3_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 4)]
            [Description("Zone configurable 4 (marqueur 3)")]
            [Attribut_Localisation("_#0872")]
            Zone_Configurable_4_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 5)]
            [Description("Zone configurable 5 (marqueur 3)")]
            [Attribut_Localisation("_#0873")]
            Zone_Configurable_5_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 6)]
            [Description("Zone configurable 6 (marqueur 3)")]
            [Attribut_Localisation("_#0874")]
            Zone_Configurable_6_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 7)]
            [Description("Zone configurable 7 (marqueur 3)")]
            [Attribut_Localisation("_#0875")]
            Zone_Configurable_7_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 8)]
            [Description("Zone configurable 8 (marqueur 3)")]
            [Attribut_Localisation("_#0876")]
            Zone_Configurable_8_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 9)]
            [Description("Zone configurable 9 (marqueur 3)")]
            [Attribut_Localisation("_#0877")]
            Zone_Configurable_9_Marqueur_3,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 10)]
            [Description("Zone configurable 10 (marqueur 3)")]
            [Attribut_Localisation("_#0878")]
            Zone_Configurable_10_Marqueur_3,

            /// <summary>
            /// Marker 4 starts at 173 = 128 + 15 × 3. Its run ends at 187.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 4)]
            [Description("Statut du marqueur 4")]
            [Attribut_Localisation("_#0709")]
            Statut_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 4)]
            [Description("Statut de la réception 4")]
            [Attribut_Localisation("_#0833")]
            Marqueur_Statut_Atente_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 4)]
            [Description("Code alerte marqueur 4")]
            [Attribut_Localisation("_#0834")]
            Marqueur_Alerte_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 4)]
            [Description("Date de réception prévue (marqueur 4)")]
            [Attribut_Localisation("_#0879")]
            Date_Reception_Prevue_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 4)]
            [Description("Date de réception effective (marqueur 4)")]
            [Attribut_Localisation("_#0880")]
            Date_Reception_Effective_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 1)]
            [Description("Zone configurable 1 (marqueur 4)")]
            [Attribut_Localisation("_#0881")]
            Zone_Configurable_1_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 2)]
            [Description("Zone configurable 2 (marqueur 4)")]
            [Attribut_Localisation("_#0882")]
            Zone_Configurable_2_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 3)]
            [Description("Zone configurable 3 (marqueur 4)")]
            [Attribut_Localisation("_#0883")]
            Zone_Configurable_3_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 4)]
            [Description("Zone configurable 4 (marqueur 4)")]
            [Attribut_Localisation("_#0884")]
            Zone_Configurable_4_Marqueur_4,

            /// <summary>
            /// Zone 5 of marker 4 is 117 + 60 + 5 = 182.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 5)]
            [Description("Zone configurable 5 (marqueur 4)")]
            [Attribut_Localisation("_#0885")]
            Zone_Configurable_5_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 6)]
            [Description("Zone configurable 6 (marqueur 4)")]
            [Attribut_Localisation("_#0886")]
            Zone_Configurable_6_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 7)]
            [Description("Zone configurable 7 (marqueur 4)")]
            [Attribut_Localisation("_#0887")]
            Zone_Configurable_7_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 8)]
            [Description("Zone configurable 8 (marqueur 4)")]
            [Attribut_Localisation("_#0888")]
            Zone_Configurable_8_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 9)]
            [Description("Zone configurable 9 (marqueur 4)")]
            [Attribut_Localisation("_#0889")]
            Zone_Configurable_9_Marqueur_4,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 10)]
            [Description("Zone configurable 10 (marqueur 4)")]
            [Attribut_Localisation("_#0890")]
            Zone_Configurable_10_Marqueur_4,

            /// <summary>
            /// Marker 5 starts at 188 and its zones take 193 to 202.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 5)]
            [Description("Statut du marqueur 5")]
            [Attribut_Localisation("_#0723")]
            Statut_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 5)]
            [Description("Statut de la réception 5")]
            [Attribut_Localisation("_#0835")]
            Marqueur_Statut_Atente_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 5)]
            [Description("Code alerte marqueur 5")]
            [Attribut_Localisation("_#0836")]
            Marqueur_Alerte_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 5)]
            [Description("Date de réception prévue (marqueur 5)")]
            [Attribut_Localisation("_#0891")]
            Date_Reception_Prevue_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 5)]
            [Description("Date de réception effective (marqueur 5)")]
            [Attribut_Localisation("_#0880")]
            Date_Reception_Effective_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 1)]
            [Description("Zone configurable 1 (marqueur 5)")]
            [Attribut_Localisation("_#0892")]
            Zone_Configurable_1_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 2)]
            [Description("Zone configurable 2 (marqueur 5)")]
            [Attribut_Localisation("_#0893")]
            Zone_Configurable_2_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 3)]
            [Description("Zone configurable 3 (marqueur 5)")]
            [Attribut_Localisation("_#0894")]
            Zone_Configurable_3_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 4)]
            [Description("Zone configurable 4 (marqueur 5)")]
            [Attribut_Localisation("_#0895")]
            Zone_Configurable_4_Marqueur_5,

            /// <summary>
            /// Zone 5 of marker 5 is 117 + 75 + 5 = 197, with arguments (5, 5).
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 5)]
            [Description("Zone configurable 5 (marqueur 5)")]
            [Attribut_Localisation("_#0896")]
            Zone_Configurable_5_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 6)]
            [Description("Zone configurable 6 (marqueur 5)")]
            [Attribut_Localisation("_#0897")]
            Zone_Configurable_6_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 7)]
            [Description("Zone configurable 7 (marqueur 5)")]
            [Attribut_Localisation("_#0898")]
            Zone_Configurable_7_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 8)]
            [Description("Zone configurable 8 (marqueur 5)")]
            [Attribut_Localisation("_#0899")]
            Zone_Configurable_8_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 9)]
            [Description("Zone configurable 9 (marqueur 5)")]
            [Attribut_Localisation("_#0900")]
            Zone_Configurable_9_Marqueur_5,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 10)]
            [Description("Zone configurable 10 (marqueur 5)")]
            [Attribut_Localisation("_#0901")]
            Zone_Configurable_10_Marqueur_5,

            /// <summary>
            /// Marker 6 starts at 203. Its state, waiting-status and alert-code members use a
            /// localisation run of their own, separate from the one used by markers 1 to 5.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 6)]
            [Description("Statut du marqueur 6")]
            [Attribut_Localisation("_#0837")]
            Statut_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 6)]
            [Description("Statut de la réception 6")]
            [Attribut_Localisation("_#0838")]
            Marqueur_Statut_Atente_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 6)]
            [Description("Code alerte marqueur 6")]
            [Attribut_Localisation("_#0839")]
            Marqueur_Alerte_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 6)]
            [Description("Date de réception prévue (marqueur 6)")]
            [Attribut_Localisation("_#0902")]
            Date_Reception_Prevue_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 6)]
            [Description("Date de réception effective (marqueur 6)")]
            [Attribut_Localisation("_#0903")]
            Date_Reception_Effective_Marqueur_6,

            /// <summary>
            /// Zone 1 of marker 6 is 117 + 90 + 1 = 208.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 1)]
            [Description("Zone configurable 1 (marqueur 6)")]
            [Attribut_Localisation("_#0904")]
            Zone_Configurable_1_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 2)]
            [Description("Zone configurable 2 (marqueur 6)")]
            [Attribut_Localisation("_#0905")]
            Zone_Configurable_2_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 3)]
            [Description("Zone configurable 3 (marqueur 6)")]
            [Attribut_Localisation("_#0906")]
            Zone_Configurable_3_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 4)]
            [Description("Zone configurable 4 (marqueur 6)")]
            [Attribut_Localisation("_#0907")]
            Zone_Configurable_4_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 5)]
            [Description("Zone configurable 5 (marqueur 6)")]
            [Attribut_Localisation("_#0908")]
            Zone_Configurable_5_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 6)]
            [Description("Zone configurable 6 (marqueur 6)")]
            [Attribut_Localisation("_#0909")]
            Zone_Configurable_6_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 7)]
            [Description("Zone configurable 7 (marqueur 6)")]
            [Attribut_Localisation("_#0910")]
            Zone_Configurable_7_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 8)]
            [Description("Zone configurable 8 (marqueur 6)")]
            [Attribut_Localisation("_#0911")]
            Zone_Configurable_8_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 9)]
            [Description("Zone configurable 9 (marqueur 6)")]
            [Attribut_Localisation("_#0912")]
            Zone_Configurable_9_Marqueur_6,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 10)]
            [Description("Zone configurable 10 (marqueur 6)")]
            [Attribut_Localisation("_#0913")]
            Zone_Configurable_10_Marqueur_6,

            /// <summary>
            /// Marker 7 starts at 218 and ends at 232.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 7)]
            [Description("Statut du marqueur 7")]
            [Attribut_Localisation("_#0840")]
            Statut_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 7)]
            [Description("Statut de la réception 7")]
            [Attribut_Localisation("_#0841")]
            Marqueur_Statut_Atente_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 7)]
            [Description("Code alerte marqueur 7")]
            [Attribut_Localisation("_#0842")]
            Marqueur_Alerte_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 7)]
            [Description("Date de réception prévue (marqueur 7)")]
            [Attribut_Localisation("_#0914")]
            Date_Reception_Prevue_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 7)]
            [Description("Date de réception effective (marqueur 7)")]
            [Attribut_Localisation("_#0915")]
            Date_Reception_Effective_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 1)]
            [Description("Zone configurable 1 (marqueur 7)")]
            [Attribut_Localisation("_#0916")]
            Zone_Configurable_1_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 2)]
            [Description("Zone configurable 2 (marqueur 7)")]
            [Attribut_Localisation("_#0917")]
            Zone_Configurable_2_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 3)]
            [Description("Zone configurable 3 (marqueur 7)")]
            [Attribut_Localisation("_#0918")]
            Zone_Configurable_3_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 4)]
            [Description("Zone configurable 4 (marqueur 7)")]
            [Attribut_Localisation("_#0919")]
            Zone_Configurable_4_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 5)]
            [Description("Zone configurable 5 (marqueur 7)")]
            [Attribut_Localisation("_#0920")]
            Zone_Configurable_5_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 6)]
            [Description("Zone configurable 6 (marqueur 7)")]
            [Attribut_Localisation("_#0921")]
            Zone_Configurable_6_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 7)]
            [Description("Zone configurable 7 (marqueur 7)")]
            [Attribut_Localisation("_#0922")]
            Zone_Configurable_7_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 8)]
            [Description("Zone configurable 8 (marqueur 7)")]
            [Attribut_Localisation("_#0923")]
            Zone_Configurable_8_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 9)]
            [Description("Zone configurable 9 (marqueur 7)")]
            [Attribut_Localisation("_#0924")]
            Zone_Configurable_9_Marqueur_7,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 10)]
            [Description("Zone configurable 10 (marqueur 7)")]
            [Attribut_Localisation("_#0925")]
            Zone_Configurable_10_Marqueur_7,

            /// <summary>
            /// Marker 8 starts at 233. Each marker adds exactly fifteen values, so an extra field
            /// per marker would push every later marker's values apart.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 8)]
            [Description("Statut du marqueur 8")]
            [Attribut_Localisation("_#0843")]
            Statut_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 8)]
            [Description("Statut de la réception 8")]
            [Attribut_Localisation("_#0844")]
            Marqueur_Statut_Atente_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 8)]
            [Description("Code alerte marqueur 8")]
            [Attribut_Localisation("_#0845")]
            Marqueur_Alerte_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 8)]
            [Description("Date de réception prévue (marqueur 8)")]
            [Attribut_Localisation("_#0926")]
            Date_Reception_Prevue_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 8)]
            [Description("Date de réception effective (marqueur 8)")]
            [Attribut_Localisation("_#0927")]
            Date_Reception_Effective_Marqueur_8,

            /// <summary>
            /// Zone 1 of marker 8 is 117 + 120 + 1 = 238.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 1)]
            [Description("Zone configurable 1 (marqueur 8)")]
            [Attribut_Localisation("_#0928")]
            Zone_Configurable_1_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 2)]
            [Description("Zone configurable 2 (marqueur 8)")]
            [Attribut_Localisation("_#0929")]
            Zone_Configurable_2_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 3)]
            [Description("Zone configurable 3 (marqueur 8)")]
            [Attribut_Localisation("_#0930")]
            Zone_Configurable_3_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 4)]
            [Description("Zone configurable 4 (marqueur 8)")]
            [Attribut_Localisation("_#0931")]
            Zone_Configurable_4_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 5)]
            [Description("Zone configurable 5 (marqueur 8)")]
            [Attribut_Localisation("_#0932")]
            Zone_Configurable_5_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 6)]
            [Description("Zone configurable 6 (marqueur 8)")]
            [Attribut_Localisation("_#0933")]
            Zone_Configurable_6_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 7)]
            [Description("Zone configurable 7 (marqueur 8)")]
            [Attribut_Localisation("_#0934")]
            Zone_Configurable_7_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 8)]
            [Description("Zone configurable 8 (marqueur 8)")]
            [Attribut_Localisation("_#0935")]
            Zone_Configurable_8_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 9)]
            [Description("Zone configurable 9 (marqueur 8)")]
            [Attribut_Localisation("_#0936")]
            Zone_Configurable_9_Marqueur_8,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 10)]
            [Description("Zone configurable 10 (marqueur 8)")]
            [Attribut_Localisation("_#0937")]
            Zone_Configurable_10_Marqueur_8,

            /// <summary>
            /// Marker 9 starts at 248 and its zones take 253 to 262.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 9)]
            [Description("Statut du marqueur 9")]
            [Attribut_Localisation("_#0846")]
            Statut_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 9)]
            [Description("Statut de la réception 9")]
            [Attribut_Localisation("_#0847")]
            Marqueur_Statut_Atente_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 9)]
            [Description("Code alerte marqueur 9")]
            [Attribut_Localisation("_#0848")]
            Marqueur_Alerte_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 9)]
            [Description("Date de réception prévue (marqueur 9)")]
            [Attribut_Localisation("_#0938")]
            Date_Reception_Prevue_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 9)]
            [Description("Date de réception effective (marqueur 9)")]
            [Attribut_Localisation("_#0939")]
            Date_Reception_Effective_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 1)]
            [Description("Zone configurable 1 (marqueur 9)")]
            [Attribut_Localisation("_#0940")]
            Zone_Configurable_1_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 2)]
            [Description("Zone configurable 2 (marqueur 9)")]
            [Attribut_Localisation("_#0941")]
            Zone_Configurable_2_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 3)]
            [Description("Zone configurable 3 (marqueur 9)")]
            [Attribut_Localisation("_#0942")]
            Zone_Configurable_3_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 4)]
            [Description("Zone configurable 4 (marqueur 9)")]
            [Attribut_Localisation("_#0943")]
            Zone_Configurable_4_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 5)]
            [Description("Zone configurable 5 (marqueur 9)")]
            [Attribut_Localisation("_#0944")]
            Zone_Configurable_5_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 6)]
            [Description("Zone configurable 6 (marqueur 9)")]
            [Attribut_Localisation("_#0945")]
            Zone_Configurable_6_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 7)]
            [Description("Zone configurable 7 (marqueur 9)")]
            [Attribut_Localisation("_#0946")]
            Zone_Configurable_7_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 8)]
            [Description("Zone configurable 8 (marqueur 9)")]
            [Attribut_Localisation("_#0947")]
            Zone_Configurable_8_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 9)]
            [Description("Zone configurable 9 (marqueur 9)")]
            [Attribut_Localisation("_#0948")]
            Zone_Configurable_9_Marqueur_9,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 10)]
            [Description("Zone configurable 10 (marqueur 9)")]
            [Attribut_Localisation("_#0949")]
            Zone_Configurable_10_Marqueur_9,

            /// <summary>
            /// Marker 10, the last, starts at 263 = 128 + 15 × 9.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Etat", eObjetSource.claAppTache, false, 10)]
            [Description("Statut du marqueur 10")]
            [Attribut_Localisation("_#0849")]
            Statut_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 10)]
            [Description("Statut de la réception 10")]
            [Attribut_Localisation("_#0850")]
            Marqueur_Statut_Atente_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 10)]
            [Description("Code alerte marqueur 10")]
            [Attribut_Localisation("_#0851")]
            Marqueur_Alerte_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 10)]
            [Description("Date de réception prévue (marqueur 10)")]
            [Attribut_Localisation("_#0950")]
            Date_Reception_Prevue_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 10)]
            [Description("Date de réception effective (marqueur 10)")]
            [Attribut_Localisation("_#0951")]
            Date_Reception_Effective_Marqueur_10,

            /// <summary>
            /// Zone 1 of marker 10 is 117 + 150 + 1 = 268, with arguments (10, 1).
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 1)]
            [Description("Zone configurable 1 (marqueur 10)")]
            [Attribut_Localisation("_#0952")]
            Zone_Configurable_1_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 2)]
            [Description("Zone configurable 2 (marqueur 10)")]
            [Attribut_Localisation("_#0953")]
            Zone_Configurable_2_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 3)]
            [Description("Zone configurable 3 (marqueur 10)")]
            [Attribut_Localisation("_#0954")]
            Zone_Configurable_3_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 4)]
            [Description("Zone configurable 4 (marqueur 10)")]
            [Attribut_Localisation("_#0955")]
            Zone_Configurable_4_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 5)]
            [Description("Zone configurable 5 (marqueur 10)")]
            [Attribut_Localisation("_#0956")]
            Zone_Configurable_5_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 6)]
            [Description("Zone configurable 6 (marqueur 10)")]
            [Attribut_Localisation("_#0957")]
            Zone_Configurable_6_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 7)]
            [Description("Zone configurable 7 (marqueur 10)")]
            [Attribut_Localisation("_#0958")]
            Zone_Configurable_7_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 8)]
            [Description("Zone configurable 8 (marqueur 10)")]
            [Attribut_Localisation("_#0959")]
            Zone_Configurable_8_Marqueur_10,

            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 9)]
            [Description("Zone configurable 9 (marqueur 10)")]
            [Attribut_Localisation("_#0960")]
            Zone_Configurable_9_Marqueur_10,

            /// <summary>
            /// Zone 10 of marker 10 is 117 + 150 + 10 = 277, the highest value in the enum and the
            /// last of its 278 members.
            /// </summary>
            [Attribut_Procedure("get_Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 10)]
            [Description("Zone configurable 10 (marqueur 10)")]
            [Attribut_Localisation("_#0961")]
            Zone_Configurable_10_Marqueur_10,
        }
        /// <summary>
        /// The stray semicolon after the closing brace is an empty declaration inside the class. It
        /// adds nothing to the enum or its values.
        /// </summary>
        ;

        /// <summary>
        /// Describes a link record between two tasks with eight members, values 1 to 8. Every
        /// member with an Attribut_Procedure passes eObjetSource.Lien. No underlying type is
        /// written, so the enum uses int.
        /// </summary>
        internal enum eLienExportV4
        {
            /// <summary>
            /// Starting TypeZone at 1 rather than 0 shifts this enum by one compared with the task
            /// enum. Version is 2 and Duree_Lien is 8. The DefaultValue literal here is "LINK".
            /// </summary>
            [DefaultValue("LINK")]
            [Description("TITLE")]
            [Attribut_Localisation("_#0612")]
            TypeZone = 1, //String

            /// <summary>
            /// Version carries the literal "1" here, not the "4" of the task enum. The Description
            /// and localisation code match the other enums' Version members.
            /// </summary>
            [DefaultValue("1")]
            [Description("Version Format Export")]
            [Attribut_Localisation("_#0741")]
            Version,

            /// <summary>
            /// Values 3 and 4 identify the source and destination tasks by their ObvaLio
            /// identifiers, according to the Description texts.
            /// </summary>
            [Attribut_Procedure("Identifiant_Source", eObjetSource.Lien)]
            [Description("ID ObvaLio Tâche Source")]
            [Attribut_Localisation("_#0742")]
            Identifiant_Source,

            [Attribut_Procedure("Identifiant_Destination", eObjetSource.Lien)]
            [Description("ID ObvaLio Tâche Destination")]
            [Attribut_Localisation("_#0743")]
            Identifiant_Destination,

            /// <summary>
            /// Value 5. It uses the same name string and localisation code as the task and memo
            /// Date_MAJ members, but with eObjetSource.Lien.
            /// </summary>
            [Attribut_Procedure("Date_MAJ", eObjetSource.Lien)]
            [Description("Date de mise à jour")]
            [Attribut_Localisation("_#1308")]
            Date_MAJ,

            /// <summary>
            /// Values 6 and 7 give each end of the link a second time, this time by its external
            /// identifier. A link row therefore names each task twice.
            /// </summary>
            [Attribut_Procedure("Identifiant_ERP_Source", eObjetSource.Lien)]
            [Description("ID Externe Tâche Source")]
            [Attribut_Localisation("_#0744")]
            Identifiant_ERP_Source,

            [Attribut_Procedure("Identifiant_ERP_Destination", eObjetSource.Lien)]
            [Description("ID Externe Tâche Destination")]
            [Attribut_Localisation("_#0745")]
            Identifiant_ERP_Destination,

            /// <summary>
            /// Value 8, the last link member. The member is named Duree_Lien while its string is
            /// just "Duree".
            /// </summary>
            [Attribut_Procedure("Duree", eObjetSource.Lien)]
            [Description("Durée du lien")]
            [Attribut_Localisation("_#0746")]
            Duree_Lien
        }

        // Format v4
        internal enum eMemoExportV4
        {
            /// <summary>
            /// The memo enum also starts TypeZone at 1, so its ten members take values 1 to 10.
            /// Every member with an Attribut_Procedure passes eObjetSource.Tache_Commentaire. The
            /// DefaultValue literal here is "MEMO".
            /// </summary>
            [DefaultValue("MEMO")]
            [Description("TITLE")]
            [Attribut_Localisation("_#0612")]
            TypeZone = 1, //String

            /// <summary>
            /// Version carries the literal "3" for memos, while the task and information-process
            /// enums carry "4" and the link enum "1".
            /// </summary>
            [DefaultValue("3")]
            [Description("Version Format Export")]
            [Attribut_Localisation("_#0741")]
            Version,

            /// <summary>
            /// Value 3 links the memo to its task through the string "ID_TACHE". The
            /// information-process enum uses "Id_Tache" for the same role, so the two strings
            /// differ in case.
            /// </summary>
            [Attribut_Procedure("ID_TACHE", eObjetSource.Tache_Commentaire)]
            [Description("Identifiant de la tâche associée")]
            [Attribut_Localisation("_#1262")]
            Identifiant_Tache,

            /// <summary>
            /// Values 4 and 5 record the user twice, as an identifier ("ID_USER") and as a login
            /// ("LOGIN_USER").
            /// </summary>
            [Attribut_Procedure("ID_USER", eObjetSource.Tache_Commentaire)]
            [Description("Identifiant de l'utilisateur ObvaLio")]
            [Attribut_Localisation("_#1263")]
            Identifiant_User,

            [Attribut_Procedure("LOGIN_USER", eObjetSource.Tache_Commentaire)]
            [Description("Login de l'utilisateur ObvaLio")]
            [Attribut_Localisation("_#1264")]
            Login_User,

            [Attribut_Procedure("Date_MAJ", eObjetSource.Tache_Commentaire)]
            [Description("Date de mise à jour")]
            [Attribut_Localisation("_#1308")]
            Date_MAJ,

            /// <summary>
            /// Value 7 is the memo text. The member name Tache_Memo_User, the string
            /// "Commentaire_Export" and the Description "Commentaire" all differ.
            /// </summary>
            [Attribut_Procedure("Commentaire_Export", eObjetSource.Tache_Commentaire)]
            [Description("Commentaire")]
            [Attribut_Localisation("_#1265")]
            Tache_Memo_User,

            /// <summary>
            /// Value 8, the flag asking for the planner to be alerted, with string "Alerter".
            /// </summary>
            [Attribut_Procedure("Alerter", eObjetSource.Tache_Commentaire)]
            [Description("Alerter le planificateur")]
            [Attribut_Localisation("_#1266")]
            Flag_Alerte,

            /// <summary>
            /// The memo has three dates: Date_MAJ at 6, Date_Modification at 9 and Date_Alerte at
            /// 10. Each has its own string and localisation code.
            /// </summary>
            [Attribut_Procedure("Date_Modification", eObjetSource.Tache_Commentaire)]
            [Description("Date de modification")]
            [Attribut_Localisation("_#1267")]
            Date_Modification,

            [Attribut_Procedure("Date_Alerte", eObjetSource.Tache_Commentaire)]
            [Description("Date de l'alerte")]
            [Attribut_Localisation("_#1268")]
            Date_Alerte
        }

        /// <summary>
        /// Describes information-process rows attached to a task. Its fourteen members take values
        /// 1 to 14, and every member with an Attribut_Procedure passes
        /// eObjetSource.Tache_Information_Process.
        /// </summary>
        internal enum eInformationProcessExportV4
        {
            /// <summary>
            /// TypeZone is 1 with the literal "TASK-IP". Here the attributes are listed as
            /// DefaultValue, Description, localisation; C# attaches them to the member regardless
            /// of order.
            /// </summary>
            [DefaultValue("TASK-IP")]
            [Description("TITLE")]
            [Attribut_Localisation("_#0612")]
            TypeZone = 1,

            /// <summary>
            /// Version carries "4", the same literal as the task enum. Here Description comes first
            /// and DefaultValue last, an order with no effect on which attributes the member
            /// carries.
            /// </summary>
            [Description("Version Format Export")]
            [Attribut_Localisation("_#0741")]
            [DefaultValue("4")]
            Version,

            /// <summary>
            /// Value 3, the owning task's identifier, with string "Id_Tache".
            /// </summary>
            [Description("Identifiant de la tâche associée")]
            [Attribut_Localisation("_#1262")]
            [Attribut_Procedure("Id_Tache", eObjetSource.Tache_Information_Process)]
            Identifiant_Tache,

            /// <summary>
            /// Value 4, the information-process number. Together with the task identifier above, it
            /// comes before the ten zones.
            /// </summary>
            [Description("Numéro de l'Information Process")]
            [Attribut_Localisation("_#1473")]
            [Attribut_Procedure("Numero_Info_Process", eObjetSource.Tache_Information_Process)]
            Numero_Information_Process,

            /// <summary>
            /// Zone n takes the value 4 + n, so zones 1 to 10 span 5 to 14. Each passes
            /// "get_Donnee_Param" with false and index n. The members are named Zone_Configurable,
            /// but their Description texts and localisation codes are the same as those of the task
            /// enum's Zone_Libre members.
            /// </summary>
            [Description("Zone libre 1")]
            [Attribut_Localisation("_#0652")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 1)]
            Zone_Configurable_1,

            [Description("Zone libre 2")]
            [Attribut_Localisation("_#0653")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 2)]
            Zone_Configurable_2,

            [Description("Zone libre 3")]
            [Attribut_Localisation("_#0654")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 3)]
            Zone_Configurable_3,

            [Description("Zone libre 4")]
            [Attribut_Localisation("_#0655")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 4)]
            Zone_Configurable_4,

            [Description("Zone libre 5")]
            [Attribut_Localisation("_#0656")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 5)]
            Zone_Configurable_5,

            /// <summary>
            /// Zone 6 is 4 + 6 = 10. It reuses localisation code "_#0791", the same as the task
            /// enum's Zone_Libre_6.
            /// </summary>
            [Description("Zone libre 6")]
            [Attribut_Localisation("_#0791")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 6)]
            Zone_Configurable_6,

            [Description("Zone libre 7")]
            [Attribut_Localisation("_#0792")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 7)]
            Zone_Configurable_7,

            [Description("Zone libre 8")]
            [Attribut_Localisation("_#0793")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 8)]
            Zone_Configurable_8,

            [Description("Zone libre 9")]
            [Attribut_Localisation("_#0794")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 9)]
            Zone_Configurable_9,

            /// <summary>
            /// Zone 10 is 14, the last member of this enum.
            /// </summary>
            [Description("Zone libre 10")]
            [Attribut_Localisation("_#0795")]
            [Attribut_Procedure("get_Donnee_Param", eObjetSource.Tache_Information_Process, false, 10)]
            Zone_Configurable_10,
        }
        #endregion

        #region Constructeur
        /// <summary>
        /// The bag is passed straight to the base constructor, which C# runs before this body. Code
        /// in the base constructor therefore runs before any of the assignments below and cannot
        /// see the values they set.
        /// </summary>
        public claExportV4(claBag p_obag) : base(p_obag)
        {
            // Each enum is stored as a System.Type, which carries its members and their
            // attributes. Assigning a different enum type here changes the field set held for that
            // record kind.
            _oEnumExportTache = typeof(eTacheExportV4);
            // The link, memo and information-process enums go into their own fields in the same
            // way. Each record kind keeps its own numbering: TypeZone is 0 in the task enum and 1
            // in these three.
            _oEnumExportLien = typeof(eLienExportV4);
            _oEnumExportMemo = typeof(eMemoExportV4);
            _oEnumExportInfoProcess = typeof(eInformationProcessExportV4);

            // 277 equals the value of Zone_Configurable_10_Marqueur_10, the last task member,
            // while the task enum declares 278 members counting TypeZone at 0. The literal is not
            // computed from the enum, so adding or removing a task member leaves it unchanged.
            _intNbColonnes = 277;
            // Four enable flags follow, one for each enum type assigned above, and all are set to
            // true.
            _blnExportLien = true;
            _blnExportTache = true;
            _blnExportMemos = true;
            _blnExportInfoProcess = true;

            // The suffix literal "_V4" and the key on the next line, Activer_Export_V4, both carry
            // the version, but each is set on its own; changing one does not change the other.
            _strSuffixe = "_V4";
            // The eCleSysRegistre_Export value stored here is the one whose name refers to version
            // 4. It is the last inherited field this constructor sets.
            _eVersion = eCleSysRegistre_Export.Activer_Export_V4;
        }
        #endregion
    }
}
