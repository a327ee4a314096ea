// The exported properties are those of the task, link and comment objects.
using claAppTache = ObvaLio.claAppGestionTache;
using cLien = ObvaLio.claAppGestionLien;
using cTache_Commentaire = ObvaLio.claAppGestionTacheCommentaire;

namespace ObvaLio
{
    /// <summary>
    /// Classe du version respectant les modification dans la version 4.2 sans changement de colonnes
    /// </summary>
    public class claExportV3 : claVersionExport
    {
        /// <summary>
        /// Version alphabetique retenue pour l'export Tâches et Liens
        /// </summary>
        internal enum eTacheExportV3
        {
            /// <summary>
            /// Underlying value 0, because eTacheExportV3 sets no explicit start value, whereas
            /// eLienExportV3 and eMemoExportV3 both begin at 1. Every later task member's value is
            /// its position counted from here. Like Version, this member carries no
            /// Attribut_Procedure, only a fixed DefaultValue ("TASK") and a Description.
            /// </summary>
            [Attribut_Localisation("_#0612")]
            [System.ComponentModel.DefaultValue("TASK")]
            [System.ComponentModel.Description("TITLE")]
            TypeZone,
            /// <summary>
            /// Value 1. Its DefaultValue "3" matches the memo enum's Version but not the link
            /// enum's "1". TypeZone and Version are the only two task members without an
            /// Attribut_Procedure, so neither is tied to a member of claAppGestionTache.
            /// </summary>
            [Attribut_Localisation("_#0741")]
            [System.ComponentModel.DefaultValue("3")]
            [System.ComponentModel.Description("Version Format Export")]
            Version,
            /// <summary>
            /// Value 2 and the first member mapped to a source object. Because nameof is used,
            /// renaming claAppGestionTache.Identifiant_ERP either updates this argument or stops
            /// the build. The eObjetSource.claAppTache and false arguments repeat on every task
            /// member except the four alert codes at values 50 to 53.
            /// </summary>
            [Attribut_Localisation("_#0614")]
            [System.ComponentModel.Description("Identifiant unique ERP pour cette tâche ")]
            [Attribut_Procedure(nameof(claAppTache.Identifiant_ERP), eObjetSource.claAppTache, false)]
            Identifiant_ERP,
            /// <summary>
            /// Value 3. The enum name and the source member name are the same here, which is not
            /// the case for several members further down.
            /// </summary>
            [Attribut_Localisation("_#0615")]
            [System.ComponentModel.Description("Identifiant unique Direct Planning pour cette tâche ")]
            [Attribut_Procedure(nameof(claAppTache.Identifiant), eObjetSource.claAppTache, false)]
            Identifiant,
            /// <summary>
            /// Value 4. The localisation key "_#1308" is shared with Date_MAJ in both eLienExportV3
            /// and eMemoExportV3, so changing that key affects all three enums.
            /// </summary>
            [Attribut_Localisation("_#1308")]
            [System.ComponentModel.Description("Date de mise à jour")]
            [Attribut_Procedure(nameof(claAppTache.Date_MAJ), eObjetSource.claAppTache, false)]
            Date_MAJ,
            /// <summary>
            /// Value 5. This member reads claAppGestionTache.Libelle directly.
            /// </summary>
            [Attribut_Localisation("_#0616")]
            [System.ComponentModel.Description("Nom de la tâche")]
            [Attribut_Procedure(nameof(claAppTache.Libelle), eObjetSource.claAppTache, false)]
            Libelle,
            /// <summary>
            /// Value 6. The enum says Identifiant_Ressource but the source member is
            /// Code_Ressource. The two names are independent, so renaming this member does not
            /// touch the source and the reverse also holds.
            /// </summary>
            [Attribut_Localisation("_#0747")]
            [System.ComponentModel.Description("Identifiant de la ressource")]
            [Attribut_Procedure(nameof(claAppTache.Code_Ressource), eObjetSource.claAppTache, false)]
            Identifiant_Ressource,
            /// <summary>
            /// Value 7, paired with value 6. The enum says Designation, the source says
            /// Libelle_Ressource.
            /// </summary>
            [Attribut_Localisation("_#0748")]
            [System.ComponentModel.Description("Libellé de la ressource")]
            [Attribut_Procedure(nameof(claAppTache.Libelle_Ressource), eObjetSource.claAppTache, false)]
            Designation_Ressource,
            /// <summary>
            /// Value 8. The source member is Code_Activite, although the enum name speaks of an
            /// operation.
            /// </summary>
            [Attribut_Localisation("_#0749")]
            [System.ComponentModel.Description("Identifiant de l'opération")]
            [Attribut_Procedure(nameof(claAppTache.Code_Activite), eObjetSource.claAppTache, false)]
            Identifiant_Operation,
            /// <summary>
            /// Value 9, the label partner of value 8, read from Libelle_Activite.
            /// </summary>
            [Attribut_Localisation("_#0750")]
            [System.ComponentModel.Description("Libellé de l'opération ")]
            [Attribut_Procedure(nameof(claAppTache.Libelle_Activite), eObjetSource.claAppTache, false)]
            Designation_Operation,
            /// <summary>
            /// Value 10. This is the last code in the run of code/label pairs, which sit at
            /// even/odd values 6/7, 8/9 and 10/11.
            /// </summary>
            [Attribut_Localisation("_#0751")]
            [System.ComponentModel.Description("Identifiant de l'unité d'œuvre")]
            [Attribut_Procedure(nameof(claAppTache.Code_Unite_Oeuvre), eObjetSource.claAppTache, false)]
            Identifiant_Unite_Oeuvre,
            /// <summary>
            /// Value 11. Inserting a member anywhere above shifts this value and every value after
            /// it, because none of the task members sets an explicit number.
            /// </summary>
            [Attribut_Localisation("_#0752")]
            [System.ComponentModel.Description("Libellé de l'unité d'œuvre")]
            [Attribut_Procedure(nameof(claAppTache.Libelle_Unite_Oeuvre), eObjetSource.claAppTache, false)]
            Designation_Unite_Oeuvre,
            /// <summary>
            /// Value 12. The start date read from Date_Debut_Tache.
            /// </summary>
            [Attribut_Localisation("_#0617")]
            [System.ComponentModel.Description("Date et heure de début")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Tache), eObjetSource.claAppTache, false)]
            Date_Debut_Tache,
            /// <summary>
            /// Value 13, the end-date partner of value 12.
            /// </summary>
            [Attribut_Localisation("_#0618")]
            [System.ComponentModel.Description("Date et heure de fin")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Tache), eObjetSource.claAppTache, false)]
            Date_Fin_Tache,
            /// <summary>
            /// Value 14, the first of five earliest-start members at 14 to 18. The enum names use
            /// the prefix Date_Heure_Plus_Tot_, while the source members mostly use Date_Debut_, so
            /// they cannot be matched by name.
            /// </summary>
            [Attribut_Localisation("_#0753")]
            [System.ComponentModel.Description("Date et heure de début au plus tôt saisies")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Plus_Tot_Saisie), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tot_Saisie,
            /// <summary>
            /// Value 15. The source member is Date_Debut_Plus_Tot_Marqueurs.
            /// </summary>
            [Attribut_Localisation("_#0754")]
            [System.ComponentModel.Description("Date et heure de début au plus tôt issues des marqueurs ")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Plus_Tot_Marqueurs), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tot_Marqueurs,
            /// <summary>
            /// Value 16. The enum name ends in Predecesseurs (plural), but the source member
            /// Date_Debut_Au_plus_Tot_Predecesseur is singular and has a lowercase "plus". nameof
            /// keeps the source spelling checked by the compiler.
            /// </summary>
            [Attribut_Localisation("_#0755")]
            [System.ComponentModel.Description("Date et heure de début au plus tôt imposée par les tâches en amont dans la gamme")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Au_plus_Tot_Predecesseur), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tot_Predecesseurs,
            /// <summary>
            /// Value 17. The source member Date_Debut_Au_plus_Tot_Reelle shares the Au_plus_Tot
            /// spelling of value 16.
            /// </summary>
            [Attribut_Localisation("_#0756")]
            [System.ComponentModel.Description("Date et heure de début au plus tôt réelle")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Au_plus_Tot_Reelle), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tot_Reelle,
            /// <summary>
            /// Value 18, the last of the earliest-start group.
            /// </summary>
            [Attribut_Localisation("_#0757")]
            [System.ComponentModel.Description("Date et heure de début au plus tôt de la gamme")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Plus_Tot_Gamme), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tot_Gamme,
            /// <summary>
            /// Value 19, the first of four latest-finish members at 19 to 22. Unlike the
            /// earliest-start group, this group has no member read from markers.
            /// </summary>
            [Attribut_Localisation("_#0758")]
            [System.ComponentModel.Description("Date et heure de fin au plus tard saisies")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Plus_Tard_Saisie), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tard_Saisie,
            /// <summary>
            /// Value 20. The source member is Date_Fin_Plus_Tard_Successeurs.
            /// </summary>
            [Attribut_Localisation("_#0759")]
            [System.ComponentModel.Description("Date et heure de fin au plus tard imposée par les tâches en aval dans la gamme")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Plus_Tard_Successeurs), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tard_Successeurs,
            /// <summary>
            /// Value 21. The source member is spelled Date_Fin_Au_Plus_Tard_Reelle, with a capital
            /// "Plus", unlike the earliest-start counterpart at value 17.
            /// </summary>
            [Attribut_Localisation("_#0760")]
            [System.ComponentModel.Description("Date et heure de fin au plus tard réelle")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Au_Plus_Tard_Reelle), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tard_Reelle,
            /// <summary>
            /// Value 22, the last of the latest-finish group.
            /// </summary>
            [Attribut_Localisation("_#0761")]
            [System.ComponentModel.Description("Date et heure de fin au plus tard de la gamme")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Plus_Tard_Gamme), eObjetSource.claAppTache, false)]
            Date_Heure_Plus_Tard_Gamme,
            /// <summary>
            /// Value 23. The declared start, paired with the declared end at value 24.
            /// </summary>
            [Attribut_Localisation("_#1254")]
            [System.ComponentModel.Description("Date et heure de début déclarée de la tâche")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Declaree), eObjetSource.claAppTache, false)]
            Date_Debut_Declaree,
            /// <summary>
            /// Value 24.
            /// </summary>
            [Attribut_Localisation("_#1255")]
            [System.ComponentModel.Description("Date et heure de fin déclarée de la tâche")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Declaree), eObjetSource.claAppTache, false)]
            Date_Fin_Declaree,
            /// <summary>
            /// Value 25. The initial start, paired with the initial end at value 26.
            /// </summary>
            [Attribut_Localisation("_#1256")]
            [System.ComponentModel.Description("Date et heure de début initiale de la tâche")]
            [Attribut_Procedure(nameof(claAppTache.Date_Debut_Initiale), eObjetSource.claAppTache, false)]
            Date_Debut_Initiale,
            /// <summary>
            /// Value 26.
            /// </summary>
            [Attribut_Localisation("_#1257")]
            [System.ComponentModel.Description("Date et heure de fin initiale de la tâche")]
            [Attribut_Procedure(nameof(claAppTache.Date_Fin_Initiale), eObjetSource.claAppTache, false)]
            Date_Fin_Initiale,
            /// <summary>
            /// Value 27. The single time-entry method member sits between the date members and the
            /// quantity members.
            /// </summary>
            [Attribut_Localisation("_#1320")]
            [System.ComponentModel.Description("Méthode de saisie des temps")]
            [Attribut_Procedure(nameof(claAppTache.Methode_Saisie_Temps), eObjetSource.claAppTache, false)]
            Methode_Saisie_Temps,
            /// <summary>
            /// Value 28, the first of three quantities at 28 to 30.
            /// </summary>
            [Attribut_Localisation("_#0762")]
            [System.ComponentModel.Description("Quantité prévue")]
            [Attribut_Procedure(nameof(claAppTache.Quantite_Prevue), eObjetSource.claAppTache, false)]
            Quantite_Prevue,
            /// <summary>
            /// Value 29.
            /// </summary>
            [Attribut_Localisation("_#0763")]
            [System.ComponentModel.Description("Quantité réalisée")]
            [Attribut_Procedure(nameof(claAppTache.Quantite_Realisee), eObjetSource.claAppTache, false)]
            Quantite_Realisee,
            /// <summary>
            /// Value 30. The enum member is spelled Quantite_Non_Confome, while the source member
            /// is Quantite_Non_Conforme. Code that names the enum member must use the enum's own
            /// spelling.
            /// </summary>
            [Attribut_Localisation("_#1258")]
            [System.ComponentModel.Description("Quantité non conforme")]
            [Attribut_Procedure(nameof(claAppTache.Quantite_Non_Conforme), eObjetSource.claAppTache, false)]
            Quantite_Non_Confome,
            /// <summary>
            /// Value 31. The enum and source names are both Commencer.
            /// </summary>
            [Attribut_Localisation("_#1259")]
            [System.ComponentModel.Description("Tâche commencée")]
            [Attribut_Procedure(nameof(claAppTache.Commencer), eObjetSource.claAppTache, false)]
            Commencer,
            /// <summary>
            /// Value 32. The enum and source names are both Terminer.
            /// </summary>
            [Attribut_Localisation("_#1260")]
            [System.ComponentModel.Description("Tâche terminée")]
            [Attribut_Procedure(nameof(claAppTache.Terminer), eObjetSource.claAppTache, false)]
            Terminer,
            /// <summary>
            /// Value 33. The enum name Avancement reads the source member Etat_Avancement.
            /// </summary>
            [Attribut_Localisation("_#0620")]
            [System.ComponentModel.Description("Pourcentage d'avancement")]
            [Attribut_Procedure(nameof(claAppTache.Etat_Avancement), eObjetSource.claAppTache, false)]
            Avancement,
            /// <summary>
            /// Value 34, the first of fourteen members at 34 to 47 that map to Duree_ source
            /// members, with Reglage_Realiser_Terminer as the one exception in their midst.
            /// </summary>
            [Attribut_Localisation("_#0764")]
            [System.ComponentModel.Description("Durée de transition")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Transition), eObjetSource.claAppTache, false)]
            Duree_Transition,
            /// <summary>
            /// Value 35. The planned setup duration.
            /// </summary>
            [Attribut_Localisation("_#0765")]
            [System.ComponentModel.Description("Durée de réglage prévue")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Reglage_Prevue), eObjetSource.claAppTache, false)]
            Duree_Reglage_Prevue,
            /// <summary>
            /// Value 36. The source member is Duree_Reglage_Realise.
            /// </summary>
            [Attribut_Localisation("_#0766")]
            [System.ComponentModel.Description("Durée de réglage réalisée")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Reglage_Realise), eObjetSource.claAppTache, false)]
            Duree_Reglage_Realise,
            /// <summary>
            /// Value 37. The source member is Duree_Arrets_Reglage_Realise.
            /// </summary>
            [Attribut_Localisation("_#1261")]
            [System.ComponentModel.Description("Durée des arrêts de réglage réalisée")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Arrets_Reglage_Realise), eObjetSource.claAppTache, false)]
            Duree_Arrets_Reglage_Realise,
            /// <summary>
            /// Value 38. This member is placed inside the duration run but maps to
            /// Reglage_Realiser_Terminer rather than to a Duree_ member.
            /// </summary>
            [Attribut_Localisation("_#0767")]
            [System.ComponentModel.Description("Réglage terminé ?")]
            [Attribut_Procedure(nameof(claAppTache.Reglage_Realiser_Terminer), eObjetSource.claAppTache, false)]
            Reglage_Realiser_Terminer,

            /// <summary>
            /// Value 39. The blank line above has no effect on numbering, since enum values follow
            /// declaration order only.
            /// </summary>
            [Attribut_Localisation("_#0768")]
            [System.ComponentModel.Description("Durée de réglage planifiée")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Reglage_Planifie), eObjetSource.claAppTache, false)]
            Duree_Reglage_Planifie,
            /// <summary>
            /// Value 40, the first of the four passage/stop members at 40 to 43.
            /// </summary>
            [Attribut_Localisation("_#0769")]
            [System.ComponentModel.Description("Durée de passage prévue")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Passage_Prevue), eObjetSource.claAppTache, false)]
            Duree_Passage_Prevue,
            /// <summary>
            /// Value 41.
            /// </summary>
            [Attribut_Localisation("_#0770")]
            [System.ComponentModel.Description("Durée de passage réalisée")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Passage_Realise), eObjetSource.claAppTache, false)]
            Duree_Passage_Realise,
            /// <summary>
            /// Value 42. The source member is Duree_Arrets_Realise, distinct from the setup-stop
            /// member at value 37.
            /// </summary>
            [Attribut_Localisation("_#0771")]
            [System.ComponentModel.Description("Durée des arrêts réalisés")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Arrets_Realise), eObjetSource.claAppTache, false)]
            Duree_Arrets_Realise,
            /// <summary>
            /// Value 43.
            /// </summary>
            [Attribut_Localisation("_#0772")]
            [System.ComponentModel.Description("Durée de passage planifiée")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Passage_Planifie), eObjetSource.claAppTache, false)]
            Duree_Passage_Planifie,
            /// <summary>
            /// Value 44, the first of four totals at 44 to 47.
            /// </summary>
            [Attribut_Localisation("_#0773")]
            [System.ComponentModel.Description("Durée totale prévue")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Total_Prevue), eObjetSource.claAppTache, false)]
            Duree_Total_Prevue,
            /// <summary>
            /// Value 45. The source member is Duree_Total_Realise.
            /// </summary>
            [Attribut_Localisation("_#0774")]
            [System.ComponentModel.Description("Durée totale réalisée")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Total_Realise), eObjetSource.claAppTache, false)]
            Duree_Total_Realise,
            /// <summary>
            /// Value 46. The source member is Duree_Total_Planifie.
            /// </summary>
            [Attribut_Localisation("_#0828")]
            [System.ComponentModel.Description("Durée totale planifiée (hors temps de transition)")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Total_Planifie), eObjetSource.claAppTache, false)]
            Duree_Total_Planifie,
            /// <summary>
            /// Value 47, the last duration. The source member is Duree_Total_Transition_Planifie,
            /// kept separate from value 46.
            /// </summary>
            [Attribut_Localisation("_#0775")]
            [System.ComponentModel.Description("Durée totale planifiée incluant les  temps de transition")]
            [Attribut_Procedure(nameof(claAppTache.Duree_Total_Transition_Planifie), eObjetSource.claAppTache, false)]
            Duree_Total_Transition_Planifie,
            /// <summary>
            /// Value 48. The enum says Tache_Verrouillee, the source member is Verrouiller.
            /// </summary>
            [Attribut_Localisation("_#0625")]
            [System.ComponentModel.Description("Tâche verrouillée")]
            [Attribut_Procedure(nameof(claAppTache.Verrouiller), eObjetSource.claAppTache, false)]
            Tache_Verrouillee,
            /// <summary>
            /// Value 49. The enum says Tache_Planifiee, but the source member is A_Planifier.
            /// </summary>
            [Attribut_Localisation("_#0626")]
            [System.ComponentModel.Description("Tâche à planifier")]
            [Attribut_Procedure(nameof(claAppTache.A_Planifier), eObjetSource.claAppTache, false)]
            Tache_Planifiee,
            /// <summary>
            /// Value 50. Here the third Attribut_Procedure argument becomes true. This member and
            /// the next three (values 50 to 53) are the only ones in all three enums that pass
            /// true; every other mapped member passes false.
            /// </summary>
            [Attribut_Localisation("_#0776")]
            [System.ComponentModel.Description("Code alerte tâche ")]
            [Attribut_Procedure(nameof(claAppTache.Num_Alerte_Tache), eObjetSource.claAppTache, true)]
            Num_Alerte_Tache,
            /// <summary>
            /// Value 51, with true as the third argument like value 50.
            /// </summary>
            [Attribut_Localisation("_#0777")]
            [System.ComponentModel.Description("Code alerte cycle")]
            [Attribut_Procedure(nameof(claAppTache.Num_Alerte_Cycle), eObjetSource.claAppTache, true)]
            Num_Alerte_Cycle,
            /// <summary>
            /// Value 52, with true as the third argument.
            /// </summary>
            [Attribut_Localisation("_#0778")]
            [System.ComponentModel.Description("Code alerte marqueurs multi-état")]
            [Attribut_Procedure(nameof(claAppTache.Num_Alerte_Marqueur), eObjetSource.claAppTache, true)]
            Num_Alerte_Marqueur,
            /// <summary>
            /// Value 53, the last member that passes true.
            /// </summary>
            [Attribut_Localisation("_#0779")]
            [System.ComponentModel.Description("Code alerte manuelle")]
            [Attribut_Procedure(nameof(claAppTache.Num_Alerte_Manuelle), eObjetSource.claAppTache, true)]
            Num_Alerte_Manuelle,
            /// <summary>
            /// Value 54, back to false. The enum says Message_Alerte and reads Lib_Alerte_Manuelle.
            /// This is the last member before the indexed blocks.
            /// </summary>
            [Attribut_Localisation("_#0780")]
            [System.ComponentModel.Description("Message d'alerte manuelle")]
            [Attribut_Procedure(nameof(claAppTache.Lib_Alerte_Manuelle), eObjetSource.claAppTache, false)]
            Message_Alerte,

            /// <summary>
            /// Value 55, the first member with a fourth Attribut_Procedure argument, which is an
            /// integer index. The entity block has twenty members at 55 to 74, alternating
            /// get_Code_Entite and get_Libelle_Entite. Entity n's identifier sits at 53+2n and its
            /// designation at 54+2n; for n=1 that gives 55 and 56.
            /// </summary>
            [Attribut_Localisation("_#0628")]
            [System.ComponentModel.Description("Identifiant de l'entité 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 1)]
            Identifiant_Entite_1,
            /// <summary>
            /// Value 56. This name is spelled with "é" (Désignation_), unlike the Designation_
            /// members elsewhere, so any lookup by member name must match it exactly.
            /// </summary>
            [Attribut_Localisation("_#0629")]
            [System.ComponentModel.Description("Désignation de l'entité 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 1)]
            Désignation_Entite_1,
            /// <summary>
            /// Value 57 = 53+2×2. It passes index 2 to get_Code_Entite.
            /// </summary>
            [Attribut_Localisation("_#0631")]
            [System.ComponentModel.Description("Identifiant de l'entité 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 2)]
            Identifiant_Entite_2,
            /// <summary>
            /// Value 58 = 54+2×2, index 2.
            /// </summary>
            [Attribut_Localisation("_#0632")]
            [System.ComponentModel.Description("Désignation de l'entité 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 2)]
            Désignation_Entite_2,
            /// <summary>
            /// Value 59, index 3.
            /// </summary>
            [Attribut_Localisation("_#0634")]
            [System.ComponentModel.Description("Identifiant de l'entité 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 3)]
            Identifiant_Entite_3,
            /// <summary>
            /// Value 60, index 3.
            /// </summary>
            [Attribut_Localisation("_#0635")]
            [System.ComponentModel.Description("Désignation de l'entité 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 3)]
            Désignation_Entite_3,
            /// <summary>
            /// Value 61, index 4.
            /// </summary>
            [Attribut_Localisation("_#0637")]
            [System.ComponentModel.Description("Identifiant de l'entité 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 4)]
            Identifiant_Entite_4,
            /// <summary>
            /// Value 62, index 4.
            /// </summary>
            [Attribut_Localisation("_#0638")]
            [System.ComponentModel.Description("Désignation de l'entité 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 4)]
            Désignation_Entite_4,
            /// <summary>
            /// Value 63, index 5.
            /// </summary>
            [Attribut_Localisation("_#0640")]
            [System.ComponentModel.Description("Identifiant de l'entité 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 5)]
            Identifiant_Entite_5,
            /// <summary>
            /// Value 64, index 5.
            /// </summary>
            [Attribut_Localisation("_#0641")]
            [System.ComponentModel.Description("Désignation de l'entité 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 5)]
            Désignation_Entite_5,
            /// <summary>
            /// Value 65, index 6. The localisation keys are not contiguous with those of entity 5,
            /// so a key cannot be worked out from the index.
            /// </summary>
            [Attribut_Localisation("_#0781")]
            [System.ComponentModel.Description("Identifiant de l'entité 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 6)]
            Identifiant_Entite_6,
            /// <summary>
            /// Value 66, index 6.
            /// </summary>
            [Attribut_Localisation("_#0782")]
            [System.ComponentModel.Description("Désignation de l'entité 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 6)]
            Désignation_Entite_6,
            /// <summary>
            /// Value 67, index 7.
            /// </summary>
            [Attribut_Localisation("_#0783")]
            [System.ComponentModel.Description("Identifiant de l'entité 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 7)]
            Identifiant_Entite_7,
            /// <summary>
            /// Value 68, index 7.
            /// </summary>
            [Attribut_Localisation("_#0784")]
            [System.ComponentModel.Description("Désignation de l'entité 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 7)]
            Désignation_Entite_7,
            /// <summary>
            /// Value 69, index 8.
            /// </summary>
            [Attribut_Localisation("_#0785")]
            [System.ComponentModel.Description("Identifiant de l'entité 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 8)]
            Identifiant_Entite_8,
            /// <summary>
            /// Value 70, index 8.
            /// </summary>
            [Attribut_Localisation("_#0786")]
            [System.ComponentModel.Description("Désignation de l'entité 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 8)]
            Désignation_Entite_8,
            /// <summary>
            /// Value 71, index 9.
            /// </summary>
            [Attribut_Localisation("_#0787")]
            [System.ComponentModel.Description("Identifiant de l'entité 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 9)]
            Identifiant_Entite_9,
            /// <summary>
            /// Value 72, index 9.
            /// </summary>
            [Attribut_Localisation("_#0788")]
            [System.ComponentModel.Description("Désignation de l'entité 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 9)]
            Désignation_Entite_9,
            /// <summary>
            /// Value 73 = 53+2×10, index 10.
            /// </summary>
            [Attribut_Localisation("_#0789")]
            [System.ComponentModel.Description("Identifiant de l'entité 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Entite), eObjetSource.claAppTache, false, 10)]
            Identifiant_Entite_10,
            /// <summary>
            /// Value 74 = 54+2×10, the last entity member. Index 10 is the highest passed to the
            /// entity getters.
            /// </summary>
            [Attribut_Localisation("_#0790")]
            [System.ComponentModel.Description("Désignation de l'entité 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Entite), eObjetSource.claAppTache, false, 10)]
            Désignation_Entite_10,
            /// <summary>
            /// Value 75, the first of ten free zones. Each passes its number to
            /// get_Objet_Parametre, and zone n sits at value 74+n.
            /// </summary>
            [Attribut_Localisation("_#0652")]
            [System.ComponentModel.Description("Zone libre 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 1)]
            Zone_Libre_1,
            /// <summary>
            /// Value 76 = 74+2, index 2.
            /// </summary>
            [Attribut_Localisation("_#0653")]
            [System.ComponentModel.Description("Zone libre 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 2)]
            Zone_Libre_2,
            /// <summary>
            /// Value 77, index 3.
            /// </summary>
            [Attribut_Localisation("_#0654")]
            [System.ComponentModel.Description("Zone libre 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 3)]
            Zone_Libre_3,
            /// <summary>
            /// Value 78, index 4.
            /// </summary>
            [Attribut_Localisation("_#0655")]
            [System.ComponentModel.Description("Zone libre 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 4)]
            Zone_Libre_4,
            /// <summary>
            /// Value 79, index 5.
            /// </summary>
            [Attribut_Localisation("_#0656")]
            [System.ComponentModel.Description("Zone libre 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 5)]
            Zone_Libre_5,
            /// <summary>
            /// Value 80, index 6. The localisation keys are not contiguous with those of zone 5.
            /// </summary>
            [Attribut_Localisation("_#0791")]
            [System.ComponentModel.Description("Zone libre 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 6)]
            Zone_Libre_6,
            /// <summary>
            /// Value 81, index 7.
            /// </summary>
            [Attribut_Localisation("_#0792")]
            [System.ComponentModel.Description("Zone libre 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 7)]
            Zone_Libre_7,
            /// <summary>
            /// Value 82, index 8.
            /// </summary>
            [Attribut_Localisation("_#0793")]
            [System.ComponentModel.Description("Zone libre 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 8)]
            Zone_Libre_8,
            /// <summary>
            /// Value 83, index 9.
            /// </summary>
            [Attribut_Localisation("_#0794")]
            [System.ComponentModel.Description("Zone libre 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 9)]
            Zone_Libre_9,
            /// <summary>
            /// Value 84 = 74+10, the last free zone.
            /// </summary>
            [Attribut_Localisation("_#0795")]
            [System.ComponentModel.Description("Zone libre 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Objet_Parametre), eObjetSource.claAppTache, false, 10)]
            Zone_Libre_10,
            /// <summary>
            /// Value 85, the first of forty technical-element members at 85 to 124, alternating
            /// get_Code_Element_Technique and get_Libelle_Element_Technique. Element n's identifier
            /// is at 83+2n and its designation at 84+2n; for n=1 that gives 85 and 86.
            /// </summary>
            [Attribut_Localisation("_#0657")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 1)]
            Identifiant_Elem_Tech_1,
            /// <summary>
            /// Value 86, index 1.
            /// </summary>
            [Attribut_Localisation("_#0658")]
            [System.ComponentModel.Description("Désignation de l'élément technique 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 1)]
            Designation_Elem_Tech_1,
            /// <summary>
            /// Value 87 = 83+2×2, index 2.
            /// </summary>
            [Attribut_Localisation("_#0659")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 2)]
            Identifiant_Elem_Tech_2,
            /// <summary>
            /// Value 88, index 2.
            /// </summary>
            [Attribut_Localisation("_#0660")]
            [System.ComponentModel.Description("Désignation de l'élément technique 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 2)]
            Designation_Elem_Tech_2,
            /// <summary>
            /// Value 89, index 3.
            /// </summary>
            [Attribut_Localisation("_#0661")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 3)]
            Identifiant_Elem_Tech_3,
            /// <summary>
            /// Value 90, index 3.
            /// </summary>
            [Attribut_Localisation("_#0662")]
            [System.ComponentModel.Description("Désignation de l'élément technique 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 3)]
            Designation_Elem_Tech_3,
            /// <summary>
            /// Value 91, index 4.
            /// </summary>
            [Attribut_Localisation("_#0663")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 4)]
            Identifiant_Elem_Tech_4,
            /// <summary>
            /// Value 92, index 4.
            /// </summary>
            [Attribut_Localisation("_#0664")]
            [System.ComponentModel.Description("Désignation de l'élément technique 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 4)]
            Designation_Elem_Tech_4,
            /// <summary>
            /// Value 93, index 5.
            /// </summary>
            [Attribut_Localisation("_#0665")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 5)]
            Identifiant_Elem_Tech_5,
            /// <summary>
            /// Value 94, index 5.
            /// </summary>
            [Attribut_Localisation("_#0666")]
            [System.ComponentModel.Description("Désignation de l'élément technique 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 5)]
            Designation_Elem_Tech_5,
            /// <summary>
            /// Value 95, index 6. The localisation keys are not contiguous with those of element 5.
            /// </summary>
            [Attribut_Localisation("_#0796")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 6)]
            Identifiant_Elem_Tech_6,
            /// <summary>
            /// Value 96, index 6.
            /// </summary>
            [Attribut_Localisation("_#0797")]
            [System.ComponentModel.Description("Désignation de l'élément technique 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 6)]
            Designation_Elem_Tech_6,
            /// <summary>
            /// Value 97, index 7.
            /// </summary>
            [Attribut_Localisation("_#0798")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 7)]
            Identifiant_Elem_Tech_7,
            /// <summary>
            /// Value 98, index 7.
            /// </summary>
            [Attribut_Localisation("_#0799")]
            [System.ComponentModel.Description("Désignation de l'élément technique 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 7)]
            Designation_Elem_Tech_7,
            /// <summary>
            /// Value 99, index 8.
            /// </summary>
            [Attribut_Localisation("_#0800")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 8)]
            Identifiant_Elem_Tech_8,
            /// <summary>
            /// Value 100, index 8.
            /// </summary>
            [Attribut_Localisation("_#0801")]
            [System.ComponentModel.Description("Désignation de l'élément technique 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 8)]
            Designation_Elem_Tech_8,
            /// <summary>
            /// Value 101, index 9.
            /// </summary>
            [Attribut_Localisation("_#0802")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 9)]
            Identifiant_Elem_Tech_9,
            /// <summary>
            /// Value 102, index 9.
            /// </summary>
            [Attribut_Localisation("_#0803")]
            [System.ComponentModel.Description("Désignation de l'élément technique 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 9)]
            Designation_Elem_Tech_9,
            /// <summary>
            /// Value 103, index 10. Unlike entities and free zones, the technical elements go on
            /// past index 10.
            /// </summary>
            [Attribut_Localisation("_#0804")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 10)]
            Identifiant_Elem_Tech_10,
            /// <summary>
            /// Value 104, index 10.
            /// </summary>
            [Attribut_Localisation("_#0805")]
            [System.ComponentModel.Description("Désignation de l'élément technique 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 10)]
            Designation_Elem_Tech_10,
            /// <summary>
            /// Value 105 = 83+2×11, index 11.
            /// </summary>
            [Attribut_Localisation("_#0806")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 11")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 11)]
            Identifiant_Elem_Tech_11,
            /// <summary>
            /// Value 106, index 11.
            /// </summary>
            [Attribut_Localisation("_#0807")]
            [System.ComponentModel.Description("Désignation de l'élément technique 11")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 11)]
            Designation_Elem_Tech_11,
            /// <summary>
            /// Value 107, index 12.
            /// </summary>
            [Attribut_Localisation("_#0808")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 12")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 12)]
            Identifiant_Elem_Tech_12,
            /// <summary>
            /// Value 108, index 12.
            /// </summary>
            [Attribut_Localisation("_#0809")]
            [System.ComponentModel.Description("Désignation de l'élément technique 12")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 12)]
            Designation_Elem_Tech_12,
            /// <summary>
            /// Value 109, index 13.
            /// </summary>
            [Attribut_Localisation("_#0810")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 13")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 13)]
            Identifiant_Elem_Tech_13,
            /// <summary>
            /// Value 110, index 13.
            /// </summary>
            [Attribut_Localisation("_#0811")]
            [System.ComponentModel.Description("Désignation de l'élément technique 13")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 13)]
            Designation_Elem_Tech_13,
            /// <summary>
            /// Value 111, index 14.
            /// </summary>
            [Attribut_Localisation("_#0812")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 14")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 14)]
            Identifiant_Elem_Tech_14,
            /// <summary>
            /// Value 112, index 14.
            /// </summary>
            [Attribut_Localisation("_#0813")]
            [System.ComponentModel.Description("Désignation de l'élément technique 14")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 14)]
            Designation_Elem_Tech_14,
            /// <summary>
            /// Value 113, index 15.
            /// </summary>
            [Attribut_Localisation("_#0814")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 15")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 15)]
            Identifiant_Elem_Tech_15,
            /// <summary>
            /// Value 114, index 15.
            /// </summary>
            [Attribut_Localisation("_#0815")]
            [System.ComponentModel.Description("Désignation de l'élément technique 15")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 15)]
            Designation_Elem_Tech_15,
            /// <summary>
            /// Value 115, index 16.
            /// </summary>
            [Attribut_Localisation("_#0816")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 16")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 16)]
            Identifiant_Elem_Tech_16,
            /// <summary>
            /// Value 116, index 16.
            /// </summary>
            [Attribut_Localisation("_#0817")]
            [System.ComponentModel.Description("Désignation de l'élément technique 16")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 16)]
            Designation_Elem_Tech_16,
            /// <summary>
            /// Value 117, index 17.
            /// </summary>
            [Attribut_Localisation("_#0818")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 17")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 17)]
            Identifiant_Elem_Tech_17,
            /// <summary>
            /// Value 118, index 17.
            /// </summary>
            [Attribut_Localisation("_#0819")]
            [System.ComponentModel.Description("Désignation de l'élément technique 17")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 17)]
            Designation_Elem_Tech_17,
            /// <summary>
            /// Value 119, index 18.
            /// </summary>
            [Attribut_Localisation("_#0820")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 18")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 18)]
            Identifiant_Elem_Tech_18,
            /// <summary>
            /// Value 120, index 18.
            /// </summary>
            [Attribut_Localisation("_#0821")]
            [System.ComponentModel.Description("Désignation de l'élément technique 18")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 18)]
            Designation_Elem_Tech_18,
            /// <summary>
            /// Value 121, index 19.
            /// </summary>
            [Attribut_Localisation("_#0822")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 19")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 19)]
            Identifiant_Elem_Tech_19,
            /// <summary>
            /// Value 122, index 19.
            /// </summary>
            [Attribut_Localisation("_#0823")]
            [System.ComponentModel.Description("Désignation de l'élément technique 19")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 19)]
            Designation_Elem_Tech_19,
            /// <summary>
            /// Value 123 = 83+2×20, index 20.
            /// </summary>
            [Attribut_Localisation("_#0824")]
            [System.ComponentModel.Description("Identifiant de l'élément technique 20")]
            [Attribut_Procedure(nameof(claAppTache.get_Code_Element_Technique), eObjetSource.claAppTache, false, 20)]
            Identifiant_Elem_Tech_20,
            /// <summary>
            /// Value 124 = 84+2×20, the last technical element.
            /// </summary>
            [Attribut_Localisation("_#0825")]
            [System.ComponentModel.Description("Désignation de l'élément technique 20")]
            [Attribut_Procedure(nameof(claAppTache.get_Libelle_Element_Technique), eObjetSource.claAppTache, false, 20)]
            Designation_Elem_Tech_20,
            /// <summary>
            /// Value 125, the first of ten marker blocks of fifteen members each. Each block holds
            /// status, waiting status, alert code, planned date, effective date, then ten
            /// configurable zones. Offset k (0-based) of marker m is at 125+15(m−1)+k; for example
            /// marker 3's alert code is at 125+30+2 = 157.
            /// </summary>
            [Attribut_Localisation("_#0667")]
            [System.ComponentModel.Description("Statut du marqueur 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 1)]
            Statut_Marqueur_1,
            /// <summary>
            /// Value 126, marker 1. The source member is spelled get_Marqueur_Statut_Atente, and
            /// the enum name keeps that spelling.
            /// </summary>
            [Attribut_Localisation("_#0826")]
            [System.ComponentModel.Description("Statut de la réception 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 1)]
            Marqueur_Statut_Atente_Marqueur_1,
            /// <summary>
            /// Value 127, marker 1's alert code from get_Marqueur_Code_Alerte. This member passes
            /// false, unlike the task alert codes at values 50 to 53.
            /// </summary>
            [Attribut_Localisation("_#0827")]
            [System.ComponentModel.Description("Code alerte marqueur 1")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 1)]
            Marqueur_Alerte_Marqueur_1,
            /// <summary>
            /// Value 128, marker 1.
            /// </summary>
            [Attribut_Localisation("_#0852")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 1)]
            Date_Reception_Prevue_Marqueur_1,
            /// <summary>
            /// Value 129, marker 1, the last single-index member of the block.
            /// </summary>
            [Attribut_Localisation("_#0853")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 1)]
            Date_Reception_Effective_Marqueur_1,
            /// <summary>
            /// Value 130, the first member with two integers. The name puts the zone number first,
            /// but the arguments put the marker first: (1, 1) here, and
            /// Zone_Configurable_2_Marqueur_1 passes (1, 2). Zone z of marker m sits at
            /// 129+15(m−1)+z.
            /// </summary>
            [Attribut_Localisation("_#0984")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 1)]
            Zone_Configurable_1_Marqueur_1,
            /// <summary>
            /// Value 131, arguments (1, 2).
            /// </summary>
            [Attribut_Localisation("_#0985")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 2)]
            Zone_Configurable_2_Marqueur_1,
            /// <summary>
            /// Value 132, arguments (1, 3).
            /// </summary>
            [Attribut_Localisation("_#0986")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 3)]
            Zone_Configurable_3_Marqueur_1,
            /// <summary>
            /// Value 133, arguments (1, 4).
            /// </summary>
            [Attribut_Localisation("_#0987")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 4)]
            Zone_Configurable_4_Marqueur_1,
            /// <summary>
            /// Value 134, arguments (1, 5).
            /// </summary>
            [Attribut_Localisation("_#0988")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 5)]
            Zone_Configurable_5_Marqueur_1,
            /// <summary>
            /// Value 135, arguments (1, 6).
            /// </summary>
            [Attribut_Localisation("_#0989")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 6)]
            Zone_Configurable_6_Marqueur_1,
            /// <summary>
            /// Value 136, arguments (1, 7).
            /// </summary>
            [Attribut_Localisation("_#0990")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 7)]
            Zone_Configurable_7_Marqueur_1,
            /// <summary>
            /// Value 137, arguments (1, 8).
            /// </summary>
            [Attribut_Localisation("_#0991")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 8)]
            Zone_Configurable_8_Marqueur_1,
            /// <summary>
            /// Value 138, arguments (1, 9).
            /// </summary>
            [Attribut_Localisation("_#0992")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 9)]
            Zone_Configurable_9_Marqueur_1,
            /// <summary>
            /// Value 139 = 129+0+10, arguments (1, 10), closing marker 1's block.
            /// </summary>
            [Attribut_Localisation("_#0993")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 1)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 1, 10)]
            Zone_Configurable_10_Marqueur_1,
            /// <summary>
            /// Value 140 = 125+15, the start of marker 2's block, index 2.
            /// </summary>
            [Attribut_Localisation("_#0681")]
            [System.ComponentModel.Description("Statut du marqueur 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 2)]
            Statut_Marqueur_2,
            /// <summary>
            /// Value 141, marker 2.
            /// </summary>
            [Attribut_Localisation("_#0829")]
            [System.ComponentModel.Description("Statut de la réception 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 2)]
            Marqueur_Statut_Atente_Marqueur_2,
            /// <summary>
            /// Value 142, marker 2.
            /// </summary>
            [Attribut_Localisation("_#0830")]
            [System.ComponentModel.Description("Code alerte marqueur 2")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 2)]
            Marqueur_Alerte_Marqueur_2,
            /// <summary>
            /// Value 143, marker 2.
            /// </summary>
            [Attribut_Localisation("_#0855")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 2)]
            Date_Reception_Prevue_Marqueur_2,
            /// <summary>
            /// Value 144, marker 2.
            /// </summary>
            [Attribut_Localisation("_#0856")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 2)]
            Date_Reception_Effective_Marqueur_2,
            /// <summary>
            /// Value 145 = 129+15+1, arguments (2, 1).
            /// </summary>
            [Attribut_Localisation("_#0857")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 1)]
            Zone_Configurable_1_Marqueur_2,
            /// <summary>
            /// Value 146, arguments (2, 2).
            /// </summary>
            [Attribut_Localisation("_#0858")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 2)]
            Zone_Configurable_2_Marqueur_2,
            /// <summary>
            /// Value 147, arguments (2, 3).
            /// </summary>
            [Attribut_Localisation("_#0859")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 3)]
            Zone_Configurable_3_Marqueur_2,
            /// <summary>
            /// Value 148, arguments (2, 4).
            /// </summary>
            [Attribut_Localisation("_#0860")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 4)]
            Zone_Configurable_4_Marqueur_2,
            /// <summary>
            /// Value 149, arguments (2, 5).
            /// </summary>
            [Attribut_Localisation("_#0861")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 5)]
            Zone_Configurable_5_Marqueur_2,
            /// <summary>
            /// Value 150, arguments (2, 6).
            /// </summary>
            [Attribut_Localisation("_#0862")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 6)]
            Zone_Configurable_6_Marqueur_2,
            /// <summary>
            /// Value 151, arguments (2, 7).
            /// </summary>
            [Attribut_Localisation("_#0863")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 7)]
            Zone_Configurable_7_Marqueur_2,
            /// <summary>
            /// Value 152, arguments (2, 8).
            /// </summary>
            [Attribut_Localisation("_#0864")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 8)]
            Zone_Configurable_8_Marqueur_2,
            /// <summary>
            /// Value 153, arguments (2, 9).
            /// </summary>
            [Attribut_Localisation("_#0865")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 9)]
            Zone_Configurable_9_Marqueur_2,
            /// <summary>
            /// Value 154, arguments (2, 10), closing marker 2's block.
            /// </summary>
            [Attribut_Localisation("_#0866")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 2)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 2, 10)]
            Zone_Configurable_10_Marqueur_2,
            /// <summary>
            /// Value 155 = 125+30, the start of marker 3's block.
            /// </summary>
            [Attribut_Localisation("_#0695")]
            [System.ComponentModel.Description("Statut du marqueur 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 3)]
            Statut_Marqueur_3,
            /// <summary>
            /// Value 156, marker 3.
            /// </summary>
            [Attribut_Localisation("_#0831")]
            [System.ComponentModel.Description("Statut de la réception 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 3)]
            Marqueur_Statut_Atente_Marqueur_3,
            /// <summary>
            /// Value 157, marker 3.
            /// </summary>
            [Attribut_Localisation("_#0832")]
            [System.ComponentModel.Description("Code alerte marqueur 3")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 3)]
            Marqueur_Alerte_Marqueur_3,
            /// <summary>
            /// Value 158, marker 3.
            /// </summary>
            [Attribut_Localisation("_#0867")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 3)]
            Date_Reception_Prevue_Marqueur_3,
            /// <summary>
            /// Value 159, marker 3.
            /// </summary>
            [Attribut_Localisation("_#0868")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 3)]
            Date_Reception_Effective_Marqueur_3,
            /// <summary>
            /// Value 160, arguments (3, 1).
            /// </summary>
            [Attribut_Localisation("_#0869")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 1)]
            Zone_Configurable_1_Marqueur_3,
            /// <summary>
            /// Value 161, arguments (3, 2).
            /// </summary>
            [Attribut_Localisation("_#0870")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 2)]
            Zone_Configurable_2_Marqueur_3,
            /// <summary>
            /// Value 162, arguments (3, 3).
            /// </summary>
            [Attribut_Localisation("_#0871")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 3)]
            Zone_Configurable_3_Marqueur_3,
            /// <summary>
            /// Value 163, arguments (3, 4).
            /// </summary>
            [Attribut_Localisation("_#0872")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 4)]
            Zone_Configurable_4_Marqueur_3,
            /// <summary>
            /// Value 164, arguments (3, 5).
            /// </summary>
            [Attribut_Localisation("_#0873")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 5)]
            Zone_Configurable_5_Marqueur_3,
            /// <summary>
            /// Value 165, arguments (3, 6).
            /// </summary>
            [Attribut_Localisation("_#0874")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 6)]
            Zone_Configurable_6_Marqueur_3,
            /// <summary>
            /// Value 166, arguments (3, 7).
            /// </summary>
            [Attribut_Localisation("_#0875")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 7)]
            Zone_Configurable_7_Marqueur_3,
            /// <summary>
            /// Value 167, arguments (3, 8).
            /// </summary>
            [Attribut_Localisation("_#0876")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 8)]
            Zone_Configurable_8_Marqueur_3,
            /// <summary>
            /// Value 168, arguments (3, 9).
            /// </summary>
            [Attribut_Localisation("_#0877")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 9)]
            Zone_Configurable_9_Marqueur_3,
            /// <summary>
            /// Value 169, arguments (3, 10), closing marker 3's block.
            /// </summary>
            [Attribut_Localisation("_#0878")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 3)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 3, 10)]
            Zone_Configurable_10_Marqueur_3,
            /// <summary>
            /// Value 170 = 125+45, the start of marker 4's block.
            /// </summary>
            [Attribut_Localisation("_#0709")]
            [System.ComponentModel.Description("Statut du marqueur 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 4)]
            Statut_Marqueur_4,
            /// <summary>
            /// Value 171, marker 4.
            /// </summary>
            [Attribut_Localisation("_#0833")]
            [System.ComponentModel.Description("Statut de la réception 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 4)]
            Marqueur_Statut_Atente_Marqueur_4,
            /// <summary>
            /// Value 172, marker 4.
            /// </summary>
            [Attribut_Localisation("_#0834")]
            [System.ComponentModel.Description("Code alerte marqueur 4")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 4)]
            Marqueur_Alerte_Marqueur_4,
            /// <summary>
            /// Value 173, marker 4.
            /// </summary>
            [Attribut_Localisation("_#0879")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 4)]
            Date_Reception_Prevue_Marqueur_4,
            /// <summary>
            /// Value 174, marker 4's effective date.
            /// </summary>
            [Attribut_Localisation("_#0880")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 4)]
            Date_Reception_Effective_Marqueur_4,
            /// <summary>
            /// Value 175, arguments (4, 1).
            /// </summary>
            [Attribut_Localisation("_#0881")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 1)]
            Zone_Configurable_1_Marqueur_4,
            /// <summary>
            /// Value 176, arguments (4, 2).
            /// </summary>
            [Attribut_Localisation("_#0882")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 2)]
            Zone_Configurable_2_Marqueur_4,
            /// <summary>
            /// Value 177, arguments (4, 3).
            /// </summary>
            [Attribut_Localisation("_#0883")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 3)]
            Zone_Configurable_3_Marqueur_4,
            /// <summary>
            /// Value 178, arguments (4, 4).
            /// </summary>
            [Attribut_Localisation("_#0884")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 4)]
            Zone_Configurable_4_Marqueur_4,
            /// <summary>
            /// Value 179, arguments (4, 5).
            /// </summary>
            [Attribut_Localisation("_#0885")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 5)]
            Zone_Configurable_5_Marqueur_4,
            /// <summary>
            /// Value 180, arguments (4, 6).
            /// </summary>
            [Attribut_Localisation("_#0886")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 6)]
            Zone_Configurable_6_Marqueur_4,
            /// <summary>
            /// Value 181, arguments (4, 7).
            /// </summary>
            [Attribut_Localisation("_#0887")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 7)]
            Zone_Configurable_7_Marqueur_4,
            /// <summary>
            /// Value 182, arguments (4, 8).
            /// </summary>
            [Attribut_Localisation("_#0888")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 8)]
            Zone_Configurable_8_Marqueur_4,
            /// <summary>
            /// Value 183, arguments (4, 9).
            /// </summary>
            [Attribut_Localisation("_#0889")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 9)]
            Zone_Configurable_9_Marqueur_4,
            /// <summary>
            /// Value 184, arguments (4, 10), closing marker 4's block.
            /// </summary>
            [Attribut_Localisation("_#0890")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 4)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 4, 10)]
            Zone_Configurable_10_Marqueur_4,
            /// <summary>
            /// Value 185 = 125+60, the start of marker 5's block.
            /// </summary>
            [Attribut_Localisation("_#0723")]
            [System.ComponentModel.Description("Statut du marqueur 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 5)]
            Statut_Marqueur_5,
            /// <summary>
            /// Value 186, marker 5.
            /// </summary>
            [Attribut_Localisation("_#0835")]
            [System.ComponentModel.Description("Statut de la réception 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 5)]
            Marqueur_Statut_Atente_Marqueur_5,
            /// <summary>
            /// Value 187, marker 5.
            /// </summary>
            [Attribut_Localisation("_#0836")]
            [System.ComponentModel.Description("Code alerte marqueur 5")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 5)]
            Marqueur_Alerte_Marqueur_5,
            /// <summary>
            /// Value 188, marker 5.
            /// </summary>
            [Attribut_Localisation("_#0891")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 5)]
            Date_Reception_Prevue_Marqueur_5,
            /// <summary>
            /// Value 189, marker 5's effective date, index 5.
            /// </summary>
            [Attribut_Localisation("_#0880")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 5)]
            Date_Reception_Effective_Marqueur_5,
            /// <summary>
            /// Value 190, arguments (5, 1).
            /// </summary>
            [Attribut_Localisation("_#0892")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 1)]
            Zone_Configurable_1_Marqueur_5,
            /// <summary>
            /// Value 191, arguments (5, 2).
            /// </summary>
            [Attribut_Localisation("_#0893")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 2)]
            Zone_Configurable_2_Marqueur_5,
            /// <summary>
            /// Value 192, arguments (5, 3).
            /// </summary>
            [Attribut_Localisation("_#0894")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 3)]
            Zone_Configurable_3_Marqueur_5,
            /// <summary>
            /// Value 193, arguments (5, 4).
            /// </summary>
            [Attribut_Localisation("_#0895")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 4)]
            Zone_Configurable_4_Marqueur_5,
            /// <summary>
            /// Value 194, arguments (5, 5).
            /// </summary>
            [Attribut_Localisation("_#0896")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 5)]
            Zone_Configurable_5_Marqueur_5,
            /// <summary>
            /// Value 195, arguments (5, 6).
            /// </summary>
            [Attribut_Localisation("_#0897")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 6)]
            Zone_Configurable_6_Marqueur_5,
            /// <summary>
            /// Value 196, arguments (5, 7).
            /// </summary>
            [Attribut_Localisation("_#0898")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 7)]
            Zone_Configurable_7_Marqueur_5,
            /// <summary>
            /// Value 197, arguments (5, 8).
            /// </summary>
            [Attribut_Localisation("_#0899")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 8)]
            Zone_Configurable_8_Marqueur_5,
            /// <summary>
            /// Value 198, arguments (5, 9).
            /// </summary>
            [Attribut_Localisation("_#0900")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 9)]
            Zone_Configurable_9_Marqueur_5,
            /// <summary>
            /// Value 199, arguments (5, 10), closing marker 5's block.
            /// </summary>
            [Attribut_Localisation("_#0901")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 5)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 5, 10)]
            Zone_Configurable_10_Marqueur_5,
            /// <summary>
            /// Value 200 = 125+75, the start of marker 6's block.
            /// </summary>
            [Attribut_Localisation("_#0837")]
            [System.ComponentModel.Description("Statut du marqueur 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 6)]
            Statut_Marqueur_6,
            /// <summary>
            /// Value 201, marker 6.
            /// </summary>
            [Attribut_Localisation("_#0838")]
            [System.ComponentModel.Description("Statut de la réception 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 6)]
            Marqueur_Statut_Atente_Marqueur_6,
            /// <summary>
            /// Value 202, marker 6.
            /// </summary>
            [Attribut_Localisation("_#0839")]
            [System.ComponentModel.Description("Code alerte marqueur 6")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 6)]
            Marqueur_Alerte_Marqueur_6,
            /// <summary>
            /// Value 203, marker 6.
            /// </summary>
            [Attribut_Localisation("_#0902")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 6)]
            Date_Reception_Prevue_Marqueur_6,
            /// <summary>
            /// Value 204, marker 6.
            /// </summary>
            [Attribut_Localisation("_#0903")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 6)]
            Date_Reception_Effective_Marqueur_6,
            /// <summary>
            /// Value 205, arguments (6, 1).
            /// </summary>
            [Attribut_Localisation("_#0904")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 1)]
            Zone_Configurable_1_Marqueur_6,
            /// <summary>
            /// Value 206, arguments (6, 2).
            /// </summary>
            [Attribut_Localisation("_#0905")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 2)]
            Zone_Configurable_2_Marqueur_6,
            /// <summary>
            /// Value 207, arguments (6, 3).
            /// </summary>
            [Attribut_Localisation("_#0906")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 3)]
            Zone_Configurable_3_Marqueur_6,
            /// <summary>
            /// Value 208, arguments (6, 4).
            /// </summary>
            [Attribut_Localisation("_#0907")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 4)]
            Zone_Configurable_4_Marqueur_6,
            /// <summary>
            /// Value 209, arguments (6, 5).
            /// </summary>
            [Attribut_Localisation("_#0908")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 5)]
            Zone_Configurable_5_Marqueur_6,
            /// <summary>
            /// Value 210, arguments (6, 6).
            /// </summary>
            [Attribut_Localisation("_#0909")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 6)]
            Zone_Configurable_6_Marqueur_6,
            /// <summary>
            /// Value 211, arguments (6, 7).
            /// </summary>
            [Attribut_Localisation("_#0910")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 7)]
            Zone_Configurable_7_Marqueur_6,
            /// <summary>
            /// Value 212, arguments (6, 8).
            /// </summary>
            [Attribut_Localisation("_#0911")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 8)]
            Zone_Configurable_8_Marqueur_6,
            /// <summary>
            /// Value 213, arguments (6, 9).
            /// </summary>
            [Attribut_Localisation("_#0912")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 9)]
            Zone_Configurable_9_Marqueur_6,
            /// <summary>
            /// Value 214, arguments (6, 10), closing marker 6's block.
            /// </summary>
            [Attribut_Localisation("_#0913")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 6)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 6, 10)]
            Zone_Configurable_10_Marqueur_6,
            /// <summary>
            /// Value 215 = 125+90, the start of marker 7's block.
            /// </summary>
            [Attribut_Localisation("_#0840")]
            [System.ComponentModel.Description("Statut du marqueur 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 7)]
            Statut_Marqueur_7,
            /// <summary>
            /// Value 216, marker 7.
            /// </summary>
            [Attribut_Localisation("_#0841")]
            [System.ComponentModel.Description("Statut de la réception 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 7)]
            Marqueur_Statut_Atente_Marqueur_7,
            /// <summary>
            /// Value 217, marker 7.
            /// </summary>
            [Attribut_Localisation("_#0842")]
            [System.ComponentModel.Description("Code alerte marqueur 7")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 7)]
            Marqueur_Alerte_Marqueur_7,
            /// <summary>
            /// Value 218, marker 7.
            /// </summary>
            [Attribut_Localisation("_#0914")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 7)]
            Date_Reception_Prevue_Marqueur_7,
            /// <summary>
            /// Value 219, marker 7.
            /// </summary>
            [Attribut_Localisation("_#0915")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 7)]
            Date_Reception_Effective_Marqueur_7,
            /// <summary>
            /// Value 220, arguments (7, 1).
            /// </summary>
            [Attribut_Localisation("_#0916")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 1)]
            Zone_Configurable_1_Marqueur_7,
            /// <summary>
            /// Value 221, arguments (7, 2).
            /// </summary>
            [Attribut_Localisation("_#0917")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 2)]
            Zone_Configurable_2_Marqueur_7,
            /// <summary>
            /// Value 222, arguments (7, 3).
            /// </summary>
            [Attribut_Localisation("_#0918")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 3)]
            Zone_Configurable_3_Marqueur_7,
            /// <summary>
            /// Value 223, arguments (7, 4).
            /// </summary>
            [Attribut_Localisation("_#0919")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 4)]
            Zone_Configurable_4_Marqueur_7,
            /// <summary>
            /// Value 224, arguments (7, 5).
            /// </summary>
            [Attribut_Localisation("_#0920")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 5)]
            Zone_Configurable_5_Marqueur_7,
            /// <summary>
            /// Value 225, arguments (7, 6).
            /// </summary>
            [Attribut_Localisation("_#0921")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 6)]
            Zone_Configurable_6_Marqueur_7,
            /// <summary>
            /// Value 226, arguments (7, 7).
            /// </summary>
            [Attribut_Localisation("_#0922")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 7)]
            Zone_Configurable_7_Marqueur_7,
            /// <summary>
            /// Value 227, arguments (7, 8).
            /// </summary>
            [Attribut_Localisation("_#0923")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 8)]
            Zone_Configurable_8_Marqueur_7,
            /// <summary>
            /// Value 228, arguments (7, 9).
            /// </summary>
            [Attribut_Localisation("_#0924")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 9)]
            Zone_Configurable_9_Marqueur_7,
            /// <summary>
            /// Value 229, arguments (7, 10), closing marker 7's block.
            /// </summary>
            [Attribut_Localisation("_#0925")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 7)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 7, 10)]
            Zone_Configurable_10_Marqueur_7,
            /// <summary>
            /// Value 230 = 125+105, the start of marker 8's block.
            /// </summary>
            [Attribut_Localisation("_#0843")]
            [System.ComponentModel.Description("Statut du marqueur 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 8)]
            Statut_Marqueur_8,
            /// <summary>
            /// Value 231, marker 8.
            /// </summary>
            [Attribut_Localisation("_#0844")]
            [System.ComponentModel.Description("Statut de la réception 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 8)]
            Marqueur_Statut_Atente_Marqueur_8,
            /// <summary>
            /// Value 232, marker 8.
            /// </summary>
            [Attribut_Localisation("_#0845")]
            [System.ComponentModel.Description("Code alerte marqueur 8")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 8)]
            Marqueur_Alerte_Marqueur_8,
            /// <summary>
            /// Value 233, marker 8.
            /// </summary>
            [Attribut_Localisation("_#0926")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 8)]
            Date_Reception_Prevue_Marqueur_8,
            /// <summary>
            /// Value 234, marker 8.
            /// </summary>
            [Attribut_Localisation("_#0927")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 8)]
            Date_Reception_Effective_Marqueur_8,
            /// <summary>
            /// Value 235, arguments (8, 1).
            /// </summary>
            [Attribut_Localisation("_#0928")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 1)]
            Zone_Configurable_1_Marqueur_8,
            /// <summary>
            /// Value 236, arguments (8, 2).
            /// </summary>
            [Attribut_Localisation("_#0929")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 2)]
            Zone_Configurable_2_Marqueur_8,
            /// <summary>
            /// Value 237, arguments (8, 3).
            /// </summary>
            [Attribut_Localisation("_#0930")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 3)]
            Zone_Configurable_3_Marqueur_8,
            /// <summary>
            /// Value 238, arguments (8, 4).
            /// </summary>
            [Attribut_Localisation("_#0931")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 4)]
            Zone_Configurable_4_Marqueur_8,
            /// <summary>
            /// Value 239, arguments (8, 5).
            /// </summary>
            [Attribut_Localisation("_#0932")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 5)]
            Zone_Configurable_5_Marqueur_8,
            /// <summary>
            /// Value 240, arguments (8, 6).
            /// </summary>
            [Attribut_Localisation("_#0933")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 6)]
            Zone_Configurable_6_Marqueur_8,
            /// <summary>
            /// Value 241, arguments (8, 7).
            /// </summary>
            [Attribut_Localisation("_#0934")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 7)]
            Zone_Configurable_7_Marqueur_8,
            /// <summary>
            /// Value 242, arguments (8, 8).
            /// </summary>
            [Attribut_Localisation("_#0935")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 8)]
            Zone_Configurable_8_Marqueur_8,
            /// <summary>
            /// Value 243, arguments (8, 9).
            /// </summary>
            [Attribut_Localisation("_#0936")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 9)]
            Zone_Configurable_9_Marqueur_8,
            /// <summary>
            /// Value 244, arguments (8, 10), closing marker 8's block.
            /// </summary>
            [Attribut_Localisation("_#0937")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 8)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 8, 10)]
            Zone_Configurable_10_Marqueur_8,
            /// <summary>
            /// Value 245 = 125+120, the start of marker 9's block.
            /// </summary>
            [Attribut_Localisation("_#0846")]
            [System.ComponentModel.Description("Statut du marqueur 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 9)]
            Statut_Marqueur_9,
            /// <summary>
            /// Value 246, marker 9.
            /// </summary>
            [Attribut_Localisation("_#0847")]
            [System.ComponentModel.Description("Statut de la réception 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 9)]
            Marqueur_Statut_Atente_Marqueur_9,
            /// <summary>
            /// Value 247, marker 9.
            /// </summary>
            [Attribut_Localisation("_#0848")]
            [System.ComponentModel.Description("Code alerte marqueur 9")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 9)]
            Marqueur_Alerte_Marqueur_9,
            /// <summary>
            /// Value 248, marker 9.
            /// </summary>
            [Attribut_Localisation("_#0938")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 9)]
            Date_Reception_Prevue_Marqueur_9,
            /// <summary>
            /// Value 249, marker 9.
            /// </summary>
            [Attribut_Localisation("_#0939")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 9)]
            Date_Reception_Effective_Marqueur_9,
            /// <summary>
            /// Value 250, arguments (9, 1).
            /// </summary>
            [Attribut_Localisation("_#0940")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 1)]
            Zone_Configurable_1_Marqueur_9,
            /// <summary>
            /// Value 251, arguments (9, 2).
            /// </summary>
            [Attribut_Localisation("_#0941")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 2)]
            Zone_Configurable_2_Marqueur_9,
            /// <summary>
            /// Value 252, arguments (9, 3).
            /// </summary>
            [Attribut_Localisation("_#0942")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 3)]
            Zone_Configurable_3_Marqueur_9,
            /// <summary>
            /// Value 253, arguments (9, 4).
            /// </summary>
            [Attribut_Localisation("_#0943")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 4)]
            Zone_Configurable_4_Marqueur_9,
            /// <summary>
            /// Value 254, arguments (9, 5).
            /// </summary>
            [Attribut_Localisation("_#0944")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 5)]
            Zone_Configurable_5_Marqueur_9,
            /// <summary>
            /// Value 255, arguments (9, 6).
            /// </summary>
            [Attribut_Localisation("_#0945")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 6)]
            Zone_Configurable_6_Marqueur_9,
            /// <summary>
            /// Value 256, arguments (9, 7).
            /// </summary>
            [Attribut_Localisation("_#0946")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 7)]
            Zone_Configurable_7_Marqueur_9,
            /// <summary>
            /// Value 257, arguments (9, 8).
            /// </summary>
            [Attribut_Localisation("_#0947")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 8)]
            Zone_Configurable_8_Marqueur_9,
            /// <summary>
            /// Value 258, arguments (9, 9).
            /// </summary>
            [Attribut_Localisation("_#0948")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 9)]
            Zone_Configurable_9_Marqueur_9,
            /// <summary>
            /// Value 259, arguments (9, 10), closing marker 9's block.
            /// </summary>
            [Attribut_Localisation("_#0949")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 9)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 9, 10)]
            Zone_Configurable_10_Marqueur_9,
            /// <summary>
            /// Value 260 = 125+135, the start of the tenth and last marker block.
            /// </summary>
            [Attribut_Localisation("_#0849")]
            [System.ComponentModel.Description("Statut du marqueur 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Etat), eObjetSource.claAppTache, false, 10)]
            Statut_Marqueur_10,
            /// <summary>
            /// Value 261, marker 10.
            /// </summary>
            [Attribut_Localisation("_#0850")]
            [System.ComponentModel.Description("Statut de la réception 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Statut_Atente), eObjetSource.claAppTache, false, 10)]
            Marqueur_Statut_Atente_Marqueur_10,
            /// <summary>
            /// Value 262, marker 10.
            /// </summary>
            [Attribut_Localisation("_#0851")]
            [System.ComponentModel.Description("Code alerte marqueur 10")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Code_Alerte), eObjetSource.claAppTache, false, 10)]
            Marqueur_Alerte_Marqueur_10,
            /// <summary>
            /// Value 263, marker 10.
            /// </summary>
            [Attribut_Localisation("_#0950")]
            [System.ComponentModel.Description("Date de réception prévue (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Prevue), eObjetSource.claAppTache, false, 10)]
            Date_Reception_Prevue_Marqueur_10,
            /// <summary>
            /// Value 264, marker 10.
            /// </summary>
            [Attribut_Localisation("_#0951")]
            [System.ComponentModel.Description("Date de réception effective (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Date_Reception_Effective), eObjetSource.claAppTache, false, 10)]
            Date_Reception_Effective_Marqueur_10,
            /// <summary>
            /// Value 265 = 129+135+1, arguments (10, 1).
            /// </summary>
            [Attribut_Localisation("_#0952")]
            [System.ComponentModel.Description("Zone configurable 1 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 1)]
            Zone_Configurable_1_Marqueur_10,
            /// <summary>
            /// Value 266, arguments (10, 2).
            /// </summary>
            [Attribut_Localisation("_#0953")]
            [System.ComponentModel.Description("Zone configurable 2 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 2)]
            Zone_Configurable_2_Marqueur_10,
            /// <summary>
            /// Value 267, arguments (10, 3).
            /// </summary>
            [Attribut_Localisation("_#0954")]
            [System.ComponentModel.Description("Zone configurable 3 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 3)]
            Zone_Configurable_3_Marqueur_10,
            /// <summary>
            /// Value 268, arguments (10, 4).
            /// </summary>
            [Attribut_Localisation("_#0955")]
            [System.ComponentModel.Description("Zone configurable 4 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 4)]
            Zone_Configurable_4_Marqueur_10,
            /// <summary>
            /// Value 269, arguments (10, 5).
            /// </summary>
            [Attribut_Localisation("_#0956")]
            [System.ComponentModel.Description("Zone configurable 5 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 5)]
            Zone_Configurable_5_Marqueur_10,
            /// <summary>
            /// Value 270, arguments (10, 6).
            /// </summary>
            [Attribut_Localisation("_#0957")]
            [System.ComponentModel.Description("Zone configurable 6 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 6)]
            Zone_Configurable_6_Marqueur_10,
            /// <summary>
            /// Value 271, arguments (10, 7).
            /// </summary>
            [Attribut_Localisation("_#0958")]
            [System.ComponentModel.Description("Zone configurable 7 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 7)]
            Zone_Configurable_7_Marqueur_10,
            /// <summary>
            /// Value 272, arguments (10, 8).
            /// </summary>
            [Attribut_Localisation("_#0959")]
            [System.ComponentModel.Description("Zone configurable 8 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 8)]
            Zone_Configurable_8_Marqueur_10,
            /// <summary>
            /// Value 273, arguments (10, 9).
            /// </summary>
            [Attribut_Localisation("_#0960")]
            [System.ComponentModel.Description("Zone configurable 9 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 9)]
            Zone_Configurable_9_Marqueur_10,
            /// <summary>
            /// Value 274 = 129+135+10, the highest in the enum. Since values start at 0,
            /// eTacheExportV3 declares 275 members in all. A member added after this one would take
            /// value 275.
            /// </summary>
            [Attribut_Localisation("_#0961")]
            [System.ComponentModel.Description("Zone configurable 10 (marqueur 10)")]
            [Attribut_Procedure(nameof(claAppTache.get_Marqueur_Zone_Configurable), eObjetSource.claAppTache, false, 10, 10)]
            Zone_Configurable_10_Marqueur_10
        }

        /// <summary>
        /// Link columns, decorated in the same pattern as the task enum. The members map to
        /// claAppGestionLien through the cLien alias and to the eObjetSource.Lien source. The enum
        /// has eight members valued 1 to 8 and no indexed arguments.
        /// </summary>
        internal enum eLienExportV3
        {
            /// <summary>
            /// The explicit "= 1" makes this enum start at 1 rather than 0, so each later link
            /// member is one higher than its position would give in eTacheExportV3.
            /// </summary>
            [Attribut_Localisation("_#0612")]
            [System.ComponentModel.DefaultValue("LINK")]
            [System.ComponentModel.Description("TITLE")]
            TypeZone = 1,
            /// <summary>
            /// Value 2. Its DefaultValue "1" differs from the "3" used by the task and memo Version
            /// members. The attribute order (Description before DefaultValue) does not matter to
            /// reflection by attribute type.
            /// </summary>
            [Attribut_Localisation("_#0741")]
            [System.ComponentModel.Description("Version Format Export")]
            [System.ComponentModel.DefaultValue("1")]
            Version,
            /// <summary>
            /// Value 3, the first link member read from an object. It passes eObjetSource.Lien
            /// instead of eObjetSource.claAppTache, and nameof resolves through the cLien alias.
            /// </summary>
            [Attribut_Localisation("_#0742")]
            [System.ComponentModel.Description("ID DirectPlanning Tâche Source")]
            [Attribut_Procedure(nameof(cLien.Identifiant_Source), eObjetSource.Lien, false)]
            Identifiant_Source,
            /// <summary>
            /// Value 4. The destination counterpart of value 3.
            /// </summary>
            [Attribut_Localisation("_#0743")]
            [System.ComponentModel.Description("ID DirectPlanning Tâche Destination")]
            [Attribut_Procedure(nameof(cLien.Identifiant_Destination), eObjetSource.Lien, false)]
            Identifiant_Destination,
            /// <summary>
            /// Value 5. It shares the "_#1308" localisation key with the task and memo Date_MAJ
            /// members.
            /// </summary>
            [Attribut_Localisation("_#1308")]
            [System.ComponentModel.Description("Date de mise à jour")]
            [Attribut_Procedure(nameof(cLien.Date_MAJ), eObjetSource.Lien, false)]
            Date_MAJ,
            /// <summary>
            /// Value 6. Unlike values 3 and 4, this reads the ERP identifier of the source.
            /// </summary>
            [Attribut_Localisation("_#0744")]
            [System.ComponentModel.Description("ID Externe Tâche Source")]
            [Attribut_Procedure(nameof(cLien.Identifiant_ERP_Source), eObjetSource.Lien, false)]
            Identifiant_ERP_Source,
            /// <summary>
            /// Value 7, the ERP counterpart of value 4.
            /// </summary>
            [Attribut_Localisation("_#0745")]
            [System.ComponentModel.Description("ID Externe Tâche Destination")]
            [Attribut_Procedure(nameof(cLien.Identifiant_ERP_Destination), eObjetSource.Lien, false)]
            Identifiant_ERP_Destination,
            /// <summary>
            /// Value 8, the last link member. The enum name Duree_Lien reads cLien.Duree.
            /// </summary>
            [Attribut_Localisation("_#0746")]
            [System.ComponentModel.Description("Durée du lien")]
            [Attribut_Procedure(nameof(cLien.Duree), eObjetSource.Lien, false)]
            Duree_Lien
        }

        /// <summary>
        /// Version alphabetique retenue pour l'export Memos
        /// </summary>
        internal enum eMemoExportV3
        {
            /// <summary>
            /// Memo columns start at an explicit 1 like the link enum. The "MEMO" DefaultValue is
            /// what tells this enum's TypeZone apart from "TASK" and "LINK", since all three share
            /// the same localisation key and Description.
            /// </summary>
            [Attribut_Localisation("_#0612")]
            [System.ComponentModel.DefaultValue("MEMO")]
            [System.ComponentModel.Description("TITLE")]
            TypeZone = 1,
            /// <summary>
            /// Value 2. Its DefaultValue "3" matches the task enum, not the link enum.
            /// </summary>
            [Attribut_Localisation("_#0741")]
            [System.ComponentModel.Description("Version Format Export")]
            [System.ComponentModel.DefaultValue("3")]
            Version,
            /// <summary>
            /// Value 3. It reads claAppGestionTacheCommentaire.ID_TACHE through the
            /// cTache_Commentaire alias and passes eObjetSource.Tache_Commentaire. The space before
            /// the comma has no effect.
            /// </summary>
            [Attribut_Localisation("_#1262")]
            [System.ComponentModel.Description("Identifiant de la tâche associée")]
            [Attribut_Procedure(nameof(cTache_Commentaire.ID_TACHE), eObjetSource.Tache_Commentaire , false)]
            Identifiant_Tache,
            /// <summary>
            /// Value 4. The source member is ID_USER.
            /// </summary>
            [Attribut_Localisation("_#1263")]
            [System.ComponentModel.Description("Identifiant de l'utilisateur DirectPlanning")]
            [Attribut_Procedure(nameof(cTache_Commentaire.ID_USER), eObjetSource.Tache_Commentaire , false)]
            Identifiant_User,
            /// <summary>
            /// Value 5. The source member is LOGIN_USER.
            /// </summary>
            [Attribut_Localisation("_#1264")]
            [System.ComponentModel.Description("Login de l'utilisateur DirectPlanning")]
            [Attribut_Procedure(nameof(cTache_Commentaire.LOGIN_USER), eObjetSource.Tache_Commentaire, false)]
            Login_User,
            /// <summary>
            /// Value 6. This is the third enum to use the "_#1308" key for Date_MAJ.
            /// </summary>
            [Attribut_Localisation("_#1308")]
            [System.ComponentModel.Description("Date de mise à jour")]
            [Attribut_Procedure(nameof(cTache_Commentaire.Date_MAJ), eObjetSource.Tache_Commentaire, false)]
            Date_MAJ,
            /// <summary>
            /// Value 7. The enum name Tache_Memo_User reads Commentaire_Export, not a member named
            /// after the memo.
            /// </summary>
            [Attribut_Localisation("_#1265")]
            [System.ComponentModel.Description("Commentaire")]
            [Attribut_Procedure(nameof(cTache_Commentaire.Commentaire_Export), eObjetSource.Tache_Commentaire, false)]
            Tache_Memo_User,
            /// <summary>
            /// Value 8. Although this maps an alert flag (Alerter), it passes false as the third
            /// argument, like every member outside task values 50 to 53.
            /// </summary>
            [Attribut_Localisation("_#1266")]
            [System.ComponentModel.Description("Alerter le planificateur")]
            [Attribut_Procedure(nameof(cTache_Commentaire.Alerter), eObjetSource.Tache_Commentaire, false)]
            Flag_Alerte,
            /// <summary>
            /// Value 9. The source member Date_Modification is separate from Date_MAJ at value 6.
            /// </summary>
            [Attribut_Localisation("_#1267")]
            [System.ComponentModel.Description("Date de modification")]
            [Attribut_Procedure(nameof(cTache_Commentaire.Date_Modification), eObjetSource.Tache_Commentaire, false)]
            Date_Modification,
            /// <summary>
            /// Value 10, the last memo member. The trailing comma after it is allowed in C# and
            /// adds no member.
            /// </summary>
            [Attribut_Localisation("_#1268")]
            [System.ComponentModel.Description("Date de l'alerte")]
            [Attribut_Procedure(nameof(cTache_Commentaire.Date_Alerte), eObjetSource.Tache_Commentaire, false)]
            Date_Alerte,
        }

        #region COnstructeur

        /// <summary>
        /// Constructeur
        /// </summary>
        public claExportV3(claBag p_obag) : base(p_obag)
        {
            // base(p_obag) has already run by now, so anything the base constructor put in these
            // fields is overwritten here. typeof stores the System.Type, not a value, so the
            // decorated members and their attributes are reachable by reflection through this
            // field.
            _oEnumExportTache = typeof(eTacheExportV3);
            // Same as above for links: the Type of eLienExportV3, whose members start at 1.
            _oEnumExportLien = typeof(eLienExportV3);
            // Same for memos: the Type of eMemoExportV3, which has ten members valued 1 to 10.
            _oEnumExportMemo = typeof(eMemoExportV3);
            // A literal, not computed from eTacheExportV3, so adding or removing enum members
            // leaves this number as it is.
            _intNbColonnes = 274;
            // All three export flags are set to true in this constructor; this is the one for
            // links.
            _blnExportLien = true;
            // The task flag, paired with the task enum type stored above.
            _blnExportTache = true;
            // The memo flag, paired with the memo enum type stored above.
            _blnExportMemos = true;
            // A fixed string kept in the base field _strSuffixe for this version.
            _strSuffixe = "_V3";
            // Ties this exporter to the Activer_Export_V3 member of eCleSysRegistre_Export. This
            // assignment comes last but does not depend on the ones before it.
            _eVersion = eCleSysRegistre_Export.Activer_Export_V3;
        }

        #endregion
    }
}
