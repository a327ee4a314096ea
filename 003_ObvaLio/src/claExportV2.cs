/*
 * Declares a second version of an export layout as two enums carrying attributes: one enum for
 * link rows and one for task rows. A constructor then hands both enum types to the
 * claVersionExport base, together with a column count, two flags, a suffix and a version key. Each
 * data column member carries a Description, an Attribut_Localisation key and an
 * Attribut_Procedure; that attribute names a member of a source object (eObjetSource.Lien or
 * eObjetSource.claAppTache), optionally followed by one or two integer indexes. The TypeZone and
 * Version members instead carry DefaultValue literals. No enum member is named anywhere in this
 * class: each layout is passed as a Type, so the members' numeric values and attributes are what
 * describe it. The task enum's values run without gaps from 0 to 264, which matches the 265 given
 * as the column count.
 */
using System;
using System.ComponentModel;

namespace ObvaLio
{
    #region Export V2

    /// <summary>
    /// Adds no methods of its own and only fills inherited fields in its constructor. The task
    /// layout falls into blocks. Values 0 to 44 are single fields. Values 45 to 64 are ten
    /// entities, each an identifier and designation pair. Values 65 to 74 are ten free zones.
    /// Values 75 to 114 are twenty technical elements, also in identifier and designation pairs.
    /// Values 115 to 264 are ten markers of fifteen columns each. The true third argument of
    /// Attribut_Procedure appears only on the four alert code members, values 40 to 43. Every other
    /// member passes false or has no Attribut_Procedure.
    /// </summary>
    public class claExportV2 : claVersionExport
    {
        // ReSharper disable once UnusedMember.Local
        private enum eLienExportV2
        {
            /// <summary>Type de la ligne</summary>
            [DefaultValue("LINK")]
            [Description("TITLE")]
            [Attribut_Localisation("_#0612")]
            TypeZone = 1,
            /// <summary>Version du format d'export</summary>
            [DefaultValue("1")]
            [Description(@"Version Format Export")]
            [Attribut_Localisation("_#0741")]
            Version = 2,
            /// <summary>Identifiant ObvaLio Tâche Source </summary>
            [Description("ID ObvaLio Tâche Source")]
            [Attribut_Localisation("_#0742")]
            [Attribut_Procedure("Identifiant_Source", eObjetSource.Lien, false)]
            Identifiant_Source = 3,
            /// <summary>Identifiant ObvaLio Tâche Destination </summary>
            [Description("ID ObvaLio Tâche Destination")]
            [Attribut_Localisation("_#0743")]
            [Attribut_Procedure("Identifiant_Destination", eObjetSource.Lien, false)]
            Identifiant_Destination = 4,
            /// <summary>Identifiant ERP tâche source</summary>
            [Description(@"ID Externe Tâche Source")]
            [Attribut_Localisation("_#0744")]
            [Attribut_Procedure("Identifiant_ERP_Source", eObjetSource.Lien, false)]
            Identifiant_ERP_Source = 5,
            /// <summary>Identifiant ERP tâche destination</summary>
            [Description(@"ID Externe Tâche Destination")]
            [Attribut_Localisation("_#0745")]
            [Attribut_Procedure("Identifiant_ERP_Destination", eObjetSource.Lien, false)]
            Identifiant_ERP_Destination = 6,
            /// <summary>Durée du lien</summary>
            [Description("Durée du lien")]
            [Attribut_Localisation("_#0746")]
            [Attribut_Procedure("Duree", eObjetSource.Lien, false)]
            Duree_Lien = 7,

        }


        // ReSharper disable once UnusedMember.Local
        internal enum eTacheExportV2
        {
            /// <summary>Type de la ligne</summary>
            [DefaultValue("TASK")]
            [Description("TITLE")]
            [Attribut_Localisation("_#0612")]
            TypeZone = 0,
            /// <summary>Version du format d'export</summary>
            [DefaultValue("2")]
            [Description(@"Version Format Export")]
            [Attribut_Localisation("_#0741")]
            Version = 1,
            /// <summary>Identifiant unique Tâche</summary>
            [Attribut_Procedure("Identifiant_ERP", eObjetSource.claAppTache, false)]
            [Description("Identifiant unique ERP pour cette tâche ")]
            [Attribut_Localisation("_#0614")]
            Identifiant_ERP = 2,
            /// <summary>Identifiant unique Tâche</summary>
            [Attribut_Procedure("Identifiant", eObjetSource.claAppTache, false)]
            [Description("Identifiant unique ObvaLio pour cette tâche ")]
            [Attribut_Localisation("_#0615")]
            Identifiant = 3,
            /// <summary>Libellé Tâche</summary>
            [Attribut_Procedure("Libelle", eObjetSource.claAppTache, false)]
            [Description("Nom de la tâche")]
            [Attribut_Localisation("_#0616")]
            Libelle = 4,
            /// <summary>Identifiant ressource</summary>
            [Attribut_Procedure("Code_Ressource", eObjetSource.claAppTache, false)]
            [Description("Identifiant de la ressource")]
            [Attribut_Localisation("_#0747")]
            Identifiant_Ressource = 5,
            /// <summary>Désignation ressource</summary>
            [Attribut_Procedure("Libelle_Ressource", eObjetSource.claAppTache, false)]
            [Description("Libellé de la ressource")]
            [Attribut_Localisation("_#0748")]
            Designation_Ressource = 6,
            /// <summary>Identifiant opération</summary>
            [Attribut_Procedure("Code_Activite", eObjetSource.claAppTache, false)]
            [Description("Identifiant de l'opération")]
            [Attribut_Localisation("_#0749")]
            Identifiant_Operation = 7,
            /// <summary>Désignation opération</summary>
            [Attribut_Procedure("Libelle_Activite", eObjetSource.claAppTache, false)]
            [Description("Libellé de l'opération ")]
            [Attribut_Localisation("_#0750")]
            Designation_Operation = 8,
            /// <summary>Identifiant Unité d'œuvre</summary>
            [Attribut_Procedure("Code_Unite_Oeuvre", eObjetSource.claAppTache, false)]
            [Description("Identifiant de l'unité d'œuvre")]
            [Attribut_Localisation("_#0751")]
            Identifiant_Unite_Oeuvre = 9,
            /// <summary>Désignation de l'unité d'œuvre</summary>
            [Attribut_Procedure("Libelle_Unite_Oeuvre", eObjetSource.claAppTache, false)]
            [Description("Libellé de l'unité d'œuvre")]
            [Attribut_Localisation("_#0752")]
            Designation_Unite_Oeuvre = 10,
            /// <summary>Date Début Tâche</summary>
            [Attribut_Procedure("Date_Debut_Tache", eObjetSource.claAppTache, false)]
            [Description("Date et heure de début")]
            [Attribut_Localisation("_#0617")]
            Date_Debut_Tache = 11,
            /// <summary>Date Fin Tâche</summary>
            [Attribut_Procedure("Date_Fin_Tache", eObjetSource.claAppTache, false)]
            [Description("Date et heure de fin")]
            [Attribut_Localisation("_#0618")]
            Date_Fin_Tache = 12,
            /// <summary>Date heure au plus tôt des saisies</summary>
            [Attribut_Procedure("Date_Debut_Plus_Tot_Saisie", eObjetSource.claAppTache, false)]
            [Description("Date et heure de début au plus tôt saisies")]
            [Attribut_Localisation("_#0753")]
            Date_Heure_Plus_Tot_Saisie = 13,
            /// <summary>Date heure Plus Tot des marqueurs</summary>
            [Attribut_Procedure("Date_Debut_Plus_Tot_Marqueurs", eObjetSource.claAppTache, false)]
            [Description("Date et heure de début au plus tôt issues des marqueurs ")]
            [Attribut_Localisation("_#0754")]
            Date_Heure_Plus_Tot_Marqueurs = 14,
            /// <summary>Date heure Plus Tot Prédécesseurs</summary>
            [Attribut_Procedure("Date_Debut_Au_plus_Tot_Predecesseur", eObjetSource.claAppTache, false)]
            [Description("Date et heure de début au plus tôt imposée par les tâches en amont dans la gamme")]
            [Attribut_Localisation("_#0755")]
            Date_Heure_Plus_Tot_Predecesseurs = 15,
            /// <summary>Date heure Plus Tot Reelle </summary>
            [Attribut_Procedure("Date_Debut_Au_plus_Tot_Reelle", eObjetSource.claAppTache, false)]
            [Description("Date et heure de début au plus tôt réelle")]
            [Attribut_Localisation("_#0756")]
            Date_Heure_Plus_Tot_Reelle = 16,
            /// <summary>Date heure démarrage au plus tôt de la gamme</summary>
            [Attribut_Procedure("Date_Debut_Plus_Tot_Gamme", eObjetSource.claAppTache, false)]
            [Description("Date et heure de début au plus tôt de la gamme")]
            [Attribut_Localisation("_#0757")]
            Date_Heure_Plus_Tot_Gamme = 17,
            /// <summary>Date heure Plus Tard des saisies</summary>
            [Attribut_Procedure("Date_Fin_Plus_Tard_Saisie", eObjetSource.claAppTache, false)]
            [Description("Date et heure de fin au plus tard saisies")]
            [Attribut_Localisation("_#0758")]
            Date_Heure_Plus_Tard_Saisie = 18,
            /// <summary>Date heure Plus Tard Succésseur</summary>
            [Attribut_Procedure("Date_Fin_Plus_Tard_Successeurs", eObjetSource.claAppTache, false)]
            [Description("Date et heure de fin au plus tard imposée par les tâches en aval dans la gamme")]
            [Attribut_Localisation("_#0759")]
            Date_Heure_Plus_Tard_Successeurs = 19,
            /// <summary>Date heure Plus Tard Reelle</summary>
            [Attribut_Procedure("Date_Fin_Au_Plus_Tard_Reelle", eObjetSource.claAppTache, false)]
            [Description("Date et heure de fin au plus tard réelle")]
            [Attribut_Localisation("_#0760")]
            Date_Heure_Plus_Tard_Reelle = 20,
            /// <summary>Date heure Plus Tard Gamme</summary>
            [Attribut_Procedure("Date_Fin_Plus_Tard_Gamme", eObjetSource.claAppTache, false)]
            [Description("Date et heure de fin au plus tard de la gamme")]
            [Attribut_Localisation("_#0761")]
            Date_Heure_Plus_Tard_Gamme = 21,
            /// <summary>Quantité tâche prévue</summary>
            [Attribut_Procedure("Quantite_Prevue", eObjetSource.claAppTache, false)]
            [Description("Quantité prévue")]
            [Attribut_Localisation("_#0762")]
            Quantite_Prevue = 22,
            /// <summary>Quantité tâche réalisée</summary>
            [Attribut_Procedure("Quantite_Realisee", eObjetSource.claAppTache, false)]
            [Description("Quantité réalisée")]
            [Attribut_Localisation("_#0763")]
            Quantite_Realisee = 23,
            /// <summary>Pourcentage état d'avancement de la tâche</summary>
            [Attribut_Procedure("Etat_Avancement", eObjetSource.claAppTache, false)]
            [Description("Pourcentage d'avancement")]
            [Attribut_Localisation("_#0620")]
            Avancement = 24,
            /// <summary>Durée de transition</summary>
            [Attribut_Procedure("Duree_Transition", eObjetSource.claAppTache, false)]
            [Description("Durée de transition")]
            [Attribut_Localisation("_#0764")]
            Duree_Transition = 25,
            /// <summary>Durée de réglage théorique</summary>
            [Attribut_Procedure("Duree_Reglage_Prevue", eObjetSource.claAppTache, false)]
            [Description("Durée de réglage prévue")]
            [Attribut_Localisation("_#0765")]
            Duree_Reglage_Prevue = 26,
            /// <summary>Durée de réglage réalisée</summary>
            [Attribut_Procedure("Duree_Reglage_Realise", eObjetSource.claAppTache, false)]
            [Description("Durée de réglage réalisée")]
            [Attribut_Localisation("_#0766")]
            Duree_Reglage_Realise = 27,
            /// <summary>Durée de réglage réalisée terminée</summary>
            [Attribut_Procedure("Reglage_Realiser_Terminer", eObjetSource.claAppTache, false)]
            [Description("Réglage terminé ?")]
            [Attribut_Localisation("_#0767")]
            Reglage_Realiser_Terminer = 28,
            /// <summary>Durée de réglage planifiée</summary>
            [Attribut_Procedure("Duree_Reglage_Planifie", eObjetSource.claAppTache, false)]
            [Description("Durée de réglage planifiée")]
            [Attribut_Localisation("_#0768")]
            Duree_Reglage_Planifie = 29,
            /// <summary>Durée de passage théorique</summary>
            [Attribut_Procedure("Duree_Passage_Prevue", eObjetSource.claAppTache, false)]
            [Description("Durée de passage prévue")]
            [Attribut_Localisation("_#0769")]
            Duree_Passage_Prevue = 30,
            /// <summary>Durée de passage réalisée</summary>
            [Attribut_Procedure("Duree_Passage_Realise", eObjetSource.claAppTache, false)]
            [Description("Durée de passage réalisée")]
            [Attribut_Localisation("_#0770")]
            Duree_Passage_Realise = 31,
            /// <summary>Durée des arrêts réalisés</summary>
            [Attribut_Procedure("Duree_Arrets_Realise", eObjetSource.claAppTache, false)]
            [Description("Durée des arrêts réalisés")]
            [Attribut_Localisation("_#0771")]
            Duree_Arrets_Realise = 32,
            /// <summary>Durée de passage planifiée</summary>
            [Attribut_Procedure("Duree_Passage_Planifie", eObjetSource.claAppTache, false)]
            [Description("Durée de passage planifiée")]
            [Attribut_Localisation("_#0772")]
            Duree_Passage_Planifie = 33,
            /// <summary>Durée Totale Prévue</summary>
            [Attribut_Procedure("Duree_Total_Prevue", eObjetSource.claAppTache, false)]
            [Description("Durée totale prévue")]
            [Attribut_Localisation("_#0773")]
            Duree_Total_Prevue = 34,
            /// <summary>Durée Totale Réalisée</summary>
            [Attribut_Procedure("Duree_Total_Realise", eObjetSource.claAppTache, false)]
            [Description("Durée totale réalisée")]
            [Attribut_Localisation("_#0774")]
            Duree_Total_Realise = 35,
            /// <summary>Durée Totale Planifiée</summary>
            [Attribut_Procedure("Duree_Total_Planifie", eObjetSource.claAppTache, false)]
            [Description("Durée totale planifiée (hors temps de transition)")]
            [Attribut_Localisation("_#0828")]
            Duree_Total_Planifie = 36,
            /// <summary>Durée Totale Transitions</summary>
            [Attribut_Procedure("Duree_Total_Transition_Planifie", eObjetSource.claAppTache, false)]
            [Description("Durée totale planifiée incluant les  temps de transition")]
            [Attribut_Localisation("_#0775")] 
            Duree_Total_Transition_Planifie = 37,
            /// <summary>Tâche planifiée gelé ?</summary>
            [Attribut_Procedure("Verrouiller", eObjetSource.claAppTache, false)]
            [Description("Tâche verrouillée")]
            [Attribut_Localisation("_#0625")]
            Tache_Verrouillee = 38,
            /// <summary>Tâche à planifier</summary>
            [Attribut_Procedure("A_Planifier", eObjetSource.claAppTache, false)]
            [Description("Tâche à planifier")]
            [Attribut_Localisation("_#0626")]
            Tache_Planifiee = 39,
            /// <summary>Numéro alerte identifiée sur la tâche</summary>
            [Attribut_Procedure("Num_Alerte_Tache", eObjetSource.claAppTache, true)]
            [Description("Code alerte tâche ")]
            [Attribut_Localisation("_#0776")]
            Num_Alerte_Tache = 40,
            /// <summary>Numéro alerte du cycle</summary>
            [Attribut_Procedure("Num_Alerte_Cycle", eObjetSource.claAppTache, true)]
            [Description("Code alerte cycle")]
            [Attribut_Localisation("_#0777")]
            Num_Alerte_Cycle = 41,
            /// <summary>Numerod'alerte d'un marqueur de la tâche</summary>
            [Attribut_Procedure("Num_Alerte_Marqueur", eObjetSource.claAppTache, true)]
            [Description("Code alerte marqueurs multi-état")]
            [Attribut_Localisation("_#0778")]
            Num_Alerte_Marqueur = 42,
            /// <summary>Numéro alerte sur la tâche</summary>
            [Attribut_Procedure("Num_Alerte_Manuelle", eObjetSource.claAppTache, true)]
            [Description("Code alerte manuelle")]
            [Attribut_Localisation("_#0779")]
            Num_Alerte_Manuelle = 43,
            /// <summary>Libellé alerte sur la tâche</summary>
            [Attribut_Procedure("Lib_Alerte_Manuelle", eObjetSource.claAppTache, false)]
            [Description("Message d'alerte manuelle")]
            [Attribut_Localisation("_#0780")]
            Message_Alerte = 44,
            /// <summary>Identifiant  entité 1</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 1)]
            [Description("Identifiant de l'entité 1")]
            [Attribut_Localisation("_#0628")]
            Identifiant_Entite_1 = 45,
            /// <summary>Libellé entité 1</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 1)]
            [Description("Désignation de l'entité 1")]
            [Attribut_Localisation("_#0629")]
            Désignation_Entite_1 = 46,
            /// <summary>Identifiant  entité 2</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 2)]
            [Description("Identifiant de l'entité 2")]
            [Attribut_Localisation("_#0631")]
            Identifiant_Entite_2 = 47,
            /// <summary>Libellé entité 2</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 2)]
            [Description("Désignation de l'entité 2")]
            [Attribut_Localisation("_#0632")]
            Désignation_Entite_2 = 48,
            /// <summary>Identifiant  entité 3</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 3)]
            [Description("Identifiant de l'entité 3")]
            [Attribut_Localisation("_#0634")]
            Identifiant_Entite_3 = 49,
            /// <summary>Libellé entité 3</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 3)]
            [Description("Désignation de l'entité 3")]
            [Attribut_Localisation("_#0635")]
            Désignation_Entite_3 = 50,
            /// <summary>Identifiant  entité 4</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 4)]
            [Description("Identifiant de l'entité 4")]
            [Attribut_Localisation("_#0637")]
            Identifiant_Entite_4 = 51,
            /// <summary>Libellé entité 4</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 4)]
            [Description("Désignation de l'entité 4")]
            [Attribut_Localisation("_#0638")]
            Désignation_Entite_4 = 52,
            /// <summary>Identifiant  entité 5</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 5)]
            [Description("Identifiant de l'entité 5")]
            [Attribut_Localisation("_#0640")]
            Identifiant_Entite_5 = 53,
            /// <summary>Libellé entité 5</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 5)]
            [Description("Désignation de l'entité 5")]
            [Attribut_Localisation("_#0641")]
            Désignation_Entite_5 = 54,
            /// <summary>Identifiant  entité 6</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 6)]
            [Description("Identifiant de l'entité 6")]
            [Attribut_Localisation("_#0781")]
            Identifiant_Entite_6 = 55,
            /// <summary>Libellé entité 6</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 6)]
            [Description("Désignation de l'entité 6")]
            [Attribut_Localisation("_#0782")]
            Désignation_Entite_6 = 56,
            /// <summary>Identifiant  entité 7</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 7)]
            [Description("Identifiant de l'entité 7")]
            [Attribut_Localisation("_#0783")]
            Identifiant_Entite_7 = 57,
            /// <summary>Libellé entité 7</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 7)]
            [Description("Désignation de l'entité 7")]
            [Attribut_Localisation("_#0784")]
            Désignation_Entite_7 = 58,
            /// <summary>Identifiant  entité 8</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 8)]
            [Description("Identifiant de l'entité 8")]
            [Attribut_Localisation("_#0785")]
            Identifiant_Entite_8 = 59,
            /// <summary>Libellé entité 8</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 8)]
            [Description("Désignation de l'entité 8")]
            [Attribut_Localisation("_#0786")]
            Désignation_Entite_8 = 60,
            /// <summary>Identifiant  entité 9</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 9)]
            [Description("Identifiant de l'entité 9")]
            [Attribut_Localisation("_#0787")]
            Identifiant_Entite_9 = 61,
            /// <summary>Libellé entité 9</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 9)]
            [Description("Désignation de l'entité 9")]
            [Attribut_Localisation("_#0788")]
            Désignation_Entite_9 = 62,
            /// <summary>Identifiant  entité 10</summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 10)]
            [Description("Identifiant de l'entité 10")]
            [Attribut_Localisation("_#0789")]
            Identifiant_Entite_10 = 63,
            /// <summary>Libellé entité 10</summary>
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, false, 10)]
            [Description("Désignation de l'entité 10")]
            [Attribut_Localisation("_#0790")]
            Désignation_Entite_10 = 64,
            /// <summary>Libellé de la zone libre 1</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 1)]
            [Description("Zone libre 1")]
            [Attribut_Localisation("_#0652")]
            Zone_Libre_1 = 65,
            /// <summary>Libellé de la zone libre 2</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 2)]
            [Description("Zone libre 2")]
            [Attribut_Localisation("_#0653")]
            Zone_Libre_2 = 66,
            /// <summary>Libellé de la zone libre 3</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 3)]
            [Description("Zone libre 3")]
            [Attribut_Localisation("_#0654")]
            Zone_Libre_3 = 67,
            /// <summary>Libellé de la zone libre 4</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 4)]
            [Description("Zone libre 4")]
            [Attribut_Localisation("_#0655")]
            Zone_Libre_4 = 68,
            /// <summary>Libellé de la zone libre 5</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 5)]
            [Description("Zone libre 5")]
            [Attribut_Localisation("_#0656")]
            Zone_Libre_5 = 69,
            /// <summary>Libellé de la zone libre 6</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 6)]
            [Description("Zone libre 6")]
            [Attribut_Localisation("_#0791")]
            Zone_Libre_6 = 70,
            /// <summary>Libellé de la zone libre 7</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 7)]
            [Description("Zone libre 7")]
            [Attribut_Localisation("_#0792")]
            Zone_Libre_7 = 71,
            /// <summary>Libellé de la zone libre 8</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 8)]
            [Description("Zone libre 8")]
            [Attribut_Localisation("_#0793")]
            Zone_Libre_8 = 72,
            /// <summary>Libellé de la zone libre 9</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 9)]
            [Description("Zone libre 9")]
            [Attribut_Localisation("_#0794")]
            Zone_Libre_9 = 73,
            /// <summary>Libellé de la zone libre 10</summary>
            [Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 10)]
            [Description("Zone libre 10")]
            [Attribut_Localisation("_#0795")]
            Zone_Libre_10 = 74,
            /// <summary>Identifiant Elément Technique 1</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 1)]
            [Description("Identifiant de l'élément technique 1")]
            [Attribut_Localisation("_#0657")]
            Identifiant_Elem_Tech_1 = 75,
            /// <summary>Désignation Elément Technique 1</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 1)]
            [Description("Désignation de l'élément technique 1")]
            [Attribut_Localisation("_#0658")]
            Designation_Elem_Tech_1 = 76,
            /// <summary>Identifiant Elément Technique 2</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 2)]
            [Description("Identifiant de l'élément technique 2")]
            [Attribut_Localisation("_#0659")]
            Identifiant_Elem_Tech_2 = 77,
            /// <summary>Désignation Elément Technique 2</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 2)]
            [Description("Désignation de l'élément technique 2")]
            [Attribut_Localisation("_#0660")]
            Designation_Elem_Tech_2 = 78,
            /// <summary>Identifiant Elément Technique 3</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 3)]
            [Description("Identifiant de l'élément technique 3")]
            [Attribut_Localisation("_#0661")]
            Identifiant_Elem_Tech_3 = 79,
            /// <summary>Désignation Elément Technique 3</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 3)]
            [Description("Désignation de l'élément technique 3")]
            [Attribut_Localisation("_#0662")]
            Designation_Elem_Tech_3 = 80,
            /// <summary>Identifiant Elément Technique 4</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 4)]
            [Description("Identifiant de l'élément technique 4")]
            [Attribut_Localisation("_#0663")]
            Identifiant_Elem_Tech_4 = 81,
            /// <summary>Désignation Elément Technique 4</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 4)]
            [Description("Désignation de l'élément technique 4")]
            [Attribut_Localisation("_#0664")]
            Designation_Elem_Tech_4 = 82,
            /// <summary>Identifiant Elément Technique 5</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 5)]
            [Description("Identifiant de l'élément technique 5")]
            [Attribut_Localisation("_#0665")]
            Identifiant_Elem_Tech_5 = 83,
            /// <summary>Désignation Elément Technique 5</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 5)]
            [Description("Désignation de l'élément technique 5")]
            [Attribut_Localisation("_#0666")]
            Designation_Elem_Tech_5 = 84,
            /// <summary>Identifiant Elément Technique 6</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 6)]
            [Description("Identifiant de l'élément technique 6")]
            [Attribut_Localisation("_#0796")]
            Identifiant_Elem_Tech_6 = 85,
            /// <summary>Désignation Elément Technique 6</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 6)]
            [Description("Désignation de l'élément technique 6")]
            [Attribut_Localisation("_#0797")]
            Designation_Elem_Tech_6 = 86,
            /// <summary>Identifiant Elément Technique 7</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 7)]
            [Description("Identifiant de l'élément technique 7")]
            [Attribut_Localisation("_#0798")]
            Identifiant_Elem_Tech_7 = 87,
            /// <summary>Désignation Elément Technique 7</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 7)]
            [Description("Désignation de l'élément technique 7")]
            [Attribut_Localisation("_#0799")]
            Designation_Elem_Tech_7 = 88,
            /// <summary>Identifiant Elément Technique 8</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 8)]
            [Description("Identifiant de l'élément technique 8")]
            [Attribut_Localisation("_#0800")]
            Identifiant_Elem_Tech_8 = 89,
            /// <summary>Désignation Elément Technique 8</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 8)]
            [Description("Désignation de l'élément technique 8")]
            [Attribut_Localisation("_#0801")]
            Designation_Elem_Tech_8 = 90,
            /// <summary>Identifiant Elément Technique 9</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 9)]
            [Description("Identifiant de l'élément technique 9")]
            [Attribut_Localisation("_#0802")]
            Identifiant_Elem_Tech_9 = 91,
            /// <summary>Désignation Elément Technique 9</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 9)]
            [Description("Désignation de l'élément technique 9")]
            [Attribut_Localisation("_#0803")]
            Designation_Elem_Tech_9 = 92,
            /// <summary>Identifiant Elément Technique 10</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 10)]
            [Description("Identifiant de l'élément technique 10")]
            [Attribut_Localisation("_#0804")]
            Identifiant_Elem_Tech_10 = 93,
            /// <summary>Désignation Elément Technique 10</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 10)]
            [Description("Désignation de l'élément technique 10")]
            [Attribut_Localisation("_#0805")]
            Designation_Elem_Tech_10 = 94,
            /// <summary>Identifiant Elément Technique 11</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 11)]
            [Description("Identifiant de l'élément technique 11")]
            [Attribut_Localisation("_#0806")]
            Identifiant_Elem_Tech_11 = 95,
            /// <summary>Désignation Elément Technique 11</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 11)]
            [Description("Désignation de l'élément technique 11")]
            [Attribut_Localisation("_#0807")]
            Designation_Elem_Tech_11 = 96,
            /// <summary>Identifiant Elément Technique 12</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 12)]
            [Description("Identifiant de l'élément technique 12")]
            [Attribut_Localisation("_#0808")]
            Identifiant_Elem_Tech_12 = 97,
            /// <summary>Désignation Elément Technique 12</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 12)]
            [Description("Désignation de l'élément technique 12")]
            [Attribut_Localisation("_#0809")]
            Designation_Elem_Tech_12 = 98,
            /// <summary>Identifiant Elément Technique 13</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 13)]
            [Description("Identifiant de l'élément technique 13")]
            [Attribut_Localisation("_#0810")]
            Identifiant_Elem_Tech_13 = 99,
            /// <summary>Désignation Elément Technique 13</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 13)]
            [Description("Désignation de l'élément technique 13")]
            [Attribut_Localisation("_#0811")]
            Designation_Elem_Tech_13 = 100,
            /// <summary>Identifiant Elément Technique 14</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 14)]
            [Description("Identifiant de l'élément technique 14")]
            [Attribut_Localisation("_#0812")]
            Identifiant_Elem_Tech_14 = 101,
            /// <summary>Désignation Elément Technique 14</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 14)]
            [Description("Désignation de l'élément technique 14")]
            [Attribut_Localisation("_#0813")]
            Designation_Elem_Tech_14 = 102,
            /// <summary>Identifiant Elément Technique 15</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 15)]
            [Description("Identifiant de l'élément technique 15")]
            [Attribut_Localisation("_#0814")]
            Identifiant_Elem_Tech_15 = 103,
            /// <summary>Désignation Elément Technique 15</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 15)]
            [Description("Désignation de l'élément technique 15")]
            [Attribut_Localisation("_#0815")]
            Designation_Elem_Tech_15 = 104,
            /// <summary>Identifiant Elément Technique 16</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 16)]
            [Description("Identifiant de l'élément technique 16")]
            [Attribut_Localisation("_#0816")]
            Identifiant_Elem_Tech_16 = 105,
            /// <summary>Désignation Elément Technique 16</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 16)]
            [Description("Désignation de l'élément technique 16")]
            [Attribut_Localisation("_#0817")]
            Designation_Elem_Tech_16 = 106,
            /// <summary>Identifiant Elément Technique 17</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 17)]
            [Description("Identifiant de l'élément technique 17")]
            [Attribut_Localisation("_#0818")]
            Identifiant_Elem_Tech_17 = 107,
            /// <summary>Désignation Elément Technique 17</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 17)]
            [Description("Désignation de l'élément technique 17")]
            [Attribut_Localisation("_#0819")]
            Designation_Elem_Tech_17 = 108,
            /// <summary>Identifiant Elément Technique 18</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 18)]
            [Description("Identifiant de l'élément technique 18")]
            [Attribut_Localisation("_#0820")]
            Identifiant_Elem_Tech_18 = 109,
            /// <summary>Désignation Elément Technique 18</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 18)]
            [Description("Désignation de l'élément technique 18")]
            [Attribut_Localisation("_#0821")]
            Designation_Elem_Tech_18 = 110,
            /// <summary>Identifiant Elément Technique 19</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 19)]
            [Description("Identifiant de l'élément technique 19")]
            [Attribut_Localisation("_#0822")]
            Identifiant_Elem_Tech_19 = 111,
            /// <summary>Désignation Elément Technique 19</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 19)]
            [Description("Désignation de l'élément technique 19")]
            [Attribut_Localisation("_#0823")]
            Designation_Elem_Tech_19 = 112,
            /// <summary>Identifiant Elément Technique 20</summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 20)]
            [Description("Identifiant de l'élément technique 20")]
            [Attribut_Localisation("_#0824")]
            Identifiant_Elem_Tech_20 = 113,
            /// <summary>Désignation Elément Technique 20</summary>
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, false, 20)]
            [Description("Désignation de l'élément technique 20")]
            [Attribut_Localisation("_#0825")]
            Designation_Elem_Tech_20 = 114,
            /// <summary>Statut du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 1)]
            [Description("Statut du marqueur 1")]
            [Attribut_Localisation("_#0667")]
            Statut_Marqueur_1 = 115,
            /// <summary>Statut de reception du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 1)]
            [Description("Statut de la réception 1")]
            [Attribut_Localisation("_#0826")]
            Marqueur_Statut_Atente_Marqueur_1 = 116,
            /// <summary>Statut de sévérité d'un marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 1)]
            [Description("Code alerte marqueur 1")]
            [Attribut_Localisation("_#0827")]
            Marqueur_Alerte_Marqueur_1 = 117,
            /// <summary>Date de réception prévue du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 1)]
            [Description("Date de réception prévue (marqueur 1)")]
            [Attribut_Localisation("_#0852")]
            Date_Reception_Prevue_Marqueur_1 = 118,
            /// <summary>Date de réception au plus tôt  du marqueur précédent pour cette réception 1</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 1)]
            [Description("Date de réception effective (marqueur 1)")]
            [Attribut_Localisation("_#0853")]
            Date_Reception_Effective_Marqueur_1 = 119,
            /// <summary>Contenu Zone Configurable 1 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 1)]
            [Description("Zone configurable 1 (marqueur 1)")]
            [Attribut_Localisation("_#0984")]
            Zone_Configurable_1_Marqueur_1 = 120,
            /// <summary>Contenu Zone Configurable 2 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 2)]
            [Description("Zone configurable 2 (marqueur 1)")]
            [Attribut_Localisation("_#0985")]
            Zone_Configurable_2_Marqueur_1 = 121,
            /// <summary>Contenu Zone Configurable 3 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 3)]
            [Description("Zone configurable 3 (marqueur 1)")]
            [Attribut_Localisation("_#0986")]
            Zone_Configurable_3_Marqueur_1 = 122,
            /// <summary>Contenu Zone Configurable 4 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 4)]
            [Description("Zone configurable 4 (marqueur 1)")]
            [Attribut_Localisation("_#0987")]
            Zone_Configurable_4_Marqueur_1 = 123,
            /// <summary>Contenu Zone Configurable 5 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 5)]
            [Description("Zone configurable 5 (marqueur 1)")]
            [Attribut_Localisation("_#0988")]
            Zone_Configurable_5_Marqueur_1 = 124,
            /// <summary>Contenu Zone Configurable 6 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 6)]
            [Description("Zone configurable 6 (marqueur 1)")]
            [Attribut_Localisation("_#0989")]
            Zone_Configurable_6_Marqueur_1 = 125,
            /// <summary>Contenu Zone Configurable 7 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 7)]
            [Description("Zone configurable 7 (marqueur 1)")]
            [Attribut_Localisation("_#0990")]
            Zone_Configurable_7_Marqueur_1 = 126,
            /// <summary>Contenu Zone Configurable 8 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 8)]
            [Description("Zone configurable 8 (marqueur 1)")]
            [Attribut_Localisation("_#0991")]
            Zone_Configurable_8_Marqueur_1 = 127,
            /// <summary>Contenu Zone Configurable 9 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 9)]
            [Description("Zone configurable 9 (marqueur 1)")]
            [Attribut_Localisation("_#0992")]
            Zone_Configurable_9_Marqueur_1 = 128,
            /// <summary>Contenu Zone Configurable 10 du marqueur 1</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 10)]
            [Description("Zone configurable 10 (marqueur 1)")]
            [Attribut_Localisation("_#0993")]
            Zone_Configurable_10_Marqueur_1 = 129,
            /// <summary>Statut du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 2)]
            [Description("Statut du marqueur 2")]
            [Attribut_Localisation("_#0681")]
            Statut_Marqueur_2 = 130,
            /// <summary>Statut de reception du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 2)]
            [Description("Statut de la réception 2")]
            [Attribut_Localisation("_#0829")]
            Marqueur_Statut_Atente_Marqueur_2 = 131,
            /// <summary>Statut de sévérité d'un marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 2)]
            [Description("Code alerte marqueur 2")]
            [Attribut_Localisation("_#0830")]
            Marqueur_Alerte_Marqueur_2 = 132,
            /// <summary>Date de réception prévue du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 2)]
            [Description("Date de réception prévue (marqueur 2)")]
            [Attribut_Localisation("_#0855")]
            Date_Reception_Prevue_Marqueur_2 = 133,
            /// <summary>Date de réception au plus tôt  du marqueur précédent pour cette réception 2</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 2)]
            [Description("Date de réception effective (marqueur 2)")]
            [Attribut_Localisation("_#0856")]
            Date_Reception_Effective_Marqueur_2 = 134,
            /// <summary>Contenu Zone Configurable 1 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 1)]
            [Description("Zone configurable 1 (marqueur 2)")]
            [Attribut_Localisation("_#0857")]
            Zone_Configurable_1_Marqueur_2 = 135,
            /// <summary>Contenu Zone Configurable 2 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 2)]
            [Description("Zone configurable 2 (marqueur 2)")]
            [Attribut_Localisation("_#0858")]
            Zone_Configurable_2_Marqueur_2 = 136,
            /// <summary>Contenu Zone Configurable 3 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 3)]
            [Description("Zone configurable 3 (marqueur 2)")]
            [Attribut_Localisation("_#0859")]
            Zone_Configurable_3_Marqueur_2 = 137,
            /// <summary>Contenu Zone Configurable 4 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 4)]
            [Description("Zone configurable 4 (marqueur 2)")]
            [Attribut_Localisation("_#0860")]
            Zone_Configurable_4_Marqueur_2 = 138,
            /// <summary>Contenu Zone Configurable 5 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 5)]
            [Description("Zone configurable 5 (marqueur 2)")]
            [Attribut_Localisation("_#0861")]
            Zone_Configurable_5_Marqueur_2 = 139,
            /// <summary>Contenu Zone Configurable 6 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 6)]
            [Description("Zone configurable 6 (marqueur 2)")]
            [Attribut_Localisation("_#0862")]
            Zone_Configurable_6_Marqueur_2 = 140,
            /// <summary>Contenu Zone Configurable 7 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 7)]
            [Description("Zone configurable 7 (marqueur 2)")]
            [Attribut_Localisation("_#0863")]
            Zone_Configurable_7_Marqueur_2 = 141,
            /// <summary>Contenu Zone Configurable 8 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 8)]
            [Description("Zone configurable 8 (marqueur 2)")]
            [Attribut_Localisation("_#0864")]
            Zone_Configurable_8_Marqueur_2 = 142,
            /// <summary>Contenu Zone Configurable 9 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 9)]
            [Description("Zone configurable 9 (marqueur 2)")]
            [Attribut_Localisation("_#0865")]
            Zone_Configurable_9_Marqueur_2 = 143,
            /// <summary>Contenu Zone Configurable 10 du marqueur 2</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 10)]
            [Description("Zone configurable 10 (marqueur 2)")]
            [Attribut_Localisation("_#0866")]
            Zone_Configurable_10_Marqueur_2 = 144,
            /// <summary>Statut du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 3)]
            [Description("Statut du marqueur 3")]
            [Attribut_Localisation("_#0695")]
            Statut_Marqueur_3 = 145,
            /// <summary>Statut de reception du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 3)]
            [Description("Statut de la réception 3")]
            [Attribut_Localisation("_#0831")]
            Marqueur_Statut_Atente_Marqueur_3 = 146,
            /// <summary>Statut de sévérité d'un marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 3)]
            [Description("Code alerte marqueur 3")]
            [Attribut_Localisation("_#0832")]
            Marqueur_Alerte_Marqueur_3 = 147,
            /// <summary>Date de réception prévue du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 3)]
            [Description("Date de réception prévue (marqueur 3)")]
            [Attribut_Localisation("_#0867")]
            Date_Reception_Prevue_Marqueur_3 = 148,
            /// <summary>Date de réception au plus tôt  du marqueur précédent pour cette réception 3</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 3)]
            [Description("Date de réception effective (marqueur 3)")]
            [Attribut_Localisation("_#0868")]
            Date_Reception_Effective_Marqueur_3 = 149,
            /// <summary>Contenu Zone Configurable 1 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 1)]
            [Description("Zone configurable 1 (marqueur 3)")]
            [Attribut_Localisation("_#0869")]
            Zone_Configurable_1_Marqueur_3 = 150,
            /// <summary>Contenu Zone Configurable 2 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 2)]
            [Description("Zone configurable 2 (marqueur 3)")]
            [Attribut_Localisation("_#0870")]
            Zone_Configurable_2_Marqueur_3 = 151,
            /// <summary>Contenu Zone Configurable 3 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 3)]
            [Description("Zone configurable 3 (marqueur 3)")]
            [Attribut_Localisation("_#0871")]
            Zone_Configurable_3_Marqueur_3 = 152,
            /// <summary>Contenu Zone Configurable 4 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 4)]
            [Description("Zone configurable 4 (marqueur 3)")]
            [Attribut_Localisation("_#0872")]
            Zone_Configurable_4_Marqueur_3 = 153,
            /// <summary>Contenu Zone Configurable 5 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 5)]
            [Description("Zone configurable 5 (marqueur 3)")]
            [Attribut_Localisation("_#0873")]
            Zone_Configurable_5_Marqueur_3 = 154,
            /// <summary>Contenu Zone Configurable 6 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 6)]
            [Description("Zone configurable 6 (marqueur 3)")]
            [Attribut_Localisation("_#0874")]
            Zone_Configurable_6_Marqueur_3 = 155,
            /// <summary>Contenu Zone Configurable 7 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 7)]
            [Description("Zone configurable 7 (marqueur 3)")]
            [Attribut_Localisation("_#0875")]
            Zone_Configurable_7_Marqueur_3 = 156,
            /// <summary>Contenu Zone Configurable 8 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 8)]
            [Description("Zone configurable 8 (marqueur 3)")]
            [Attribut_Localisation("_#0876")]
            Zone_Configurable_8_Marqueur_3 = 157,
            /// <summary>Contenu Zone Configurable 9 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 9)]
            [Description("Zone configurable 9 (marqueur 3)")]
            [Attribut_Localisation("_#0877")]
            Zone_Configurable_9_Marqueur_3 = 158,
            /// <summary>Contenu Zone Configurable 10 du marqueur 3</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 10)]
            [Description("Zone configurable 10 (marqueur 3)")]
            [Attribut_Localisation("_#0878")]
            Zone_Configurable_10_Marqueur_3 = 159,
            /// <summary>Statut du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 4)]
            [Description("Statut du marqueur 4")]
            [Attribut_Localisation("_#0709")]
            Statut_Marqueur_4 = 160,
            /// <summary>Statut de reception du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 4)]
            [Description("Statut de la réception 4")]
            [Attribut_Localisation("_#0833")]
            Marqueur_Statut_Atente_Marqueur_4 = 161,
            /// <summary>Statut de sévérité d'un marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 4)]
            [Description("Code alerte marqueur 4")]
            [Attribut_Localisation("_#0834")]
            Marqueur_Alerte_Marqueur_4 = 162,
            /// <summary>Date de réception prévue du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 4)]
            [Description("Date de réception prévue (marqueur 4)")]
            [Attribut_Localisation("_#0879")]
            Date_Reception_Prevue_Marqueur_4 = 163,
            /// <summary>Date de réception au plus tôt  du marqueur précédent pour cette réception 4</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 4)]
            [Description("Date de réception effective (marqueur 4)")]
            [Attribut_Localisation("_#0880")]
            Date_Reception_Effective_Marqueur_4 = 164,
            /// <summary>Contenu Zone Configurable 1 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 1)]
            [Description("Zone configurable 1 (marqueur 4)")]
            [Attribut_Localisation("_#0881")]
            Zone_Configurable_1_Marqueur_4 = 165,
            /// <summary>Contenu Zone Configurable 2 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 2)]
            [Description("Zone configurable 2 (marqueur 4)")]
            [Attribut_Localisation("_#0882")]
            Zone_Configurable_2_Marqueur_4 = 166,
            /// <summary>Contenu Zone Configurable 3 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 3)]
            [Description("Zone configurable 3 (marqueur 4)")]
            [Attribut_Localisation("_#0883")]
            Zone_Configurable_3_Marqueur_4 = 167,
            /// <summary>Contenu Zone Configurable 4 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 4)]
            [Description("Zone configurable 4 (marqueur 4)")]
            [Attribut_Localisation("_#0884")]
            Zone_Configurable_4_Marqueur_4 = 168,
            /// <summary>Contenu Zone Configurable 5 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 5)]
            [Description("Zone configurable 5 (marqueur 4)")]
            [Attribut_Localisation("_#0885")]
            Zone_Configurable_5_Marqueur_4 = 169,
            /// <summary>Contenu Zone Configurable 6 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 6)]
            [Description("Zone configurable 6 (marqueur 4)")]
            [Attribut_Localisation("_#0886")]
            Zone_Configurable_6_Marqueur_4 = 170,
            /// <summary>Contenu Zone Configurable 7 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 7)]
            [Description("Zone configurable 7 (marqueur 4)")]
            [Attribut_Localisation("_#0887")]
            Zone_Configurable_7_Marqueur_4 = 171,
            /// <summary>Contenu Zone Configurable 8 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 8)]
            [Description("Zone configurable 8 (marqueur 4)")]
            [Attribut_Localisation("_#0888")]
            Zone_Configurable_8_Marqueur_4 = 172,
            /// <summary>Contenu Zone Configurable 9 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 9)]
            [Description("Zone configurable 9 (marqueur 4)")]
            [Attribut_Localisation("_#0889")]
            Zone_Configurable_9_Marqueur_4 = 173,
            /// <summary>Contenu Zone Configurable 10 du marqueur 4</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 10)]
            [Description("Zone configurable 10 (marqueur 4)")]
            [Attribut_Localisation("_#0890")]
            Zone_Configurable_10_Marqueur_4 = 174,
            /// <summary>Statut du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 5)]
            [Description("Statut du marqueur 5")]
            [Attribut_Localisation("_#0723")]
            Statut_Marqueur_5 = 175,
            /// <summary>Statut de reception du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 5)]
            [Description("Statut de la réception 5")]
            [Attribut_Localisation("_#0835")]
            Marqueur_Statut_Atente_Marqueur_5 = 176,
            /// <summary>Statut de sévérité d'un marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 5)]
            [Description("Code alerte marqueur 5")]
            [Attribut_Localisation("_#0836")]
            Marqueur_Alerte_Marqueur_5 = 177,
            /// <summary>Date de réception prévue du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 5)]
            [Description("Date de réception prévue (marqueur 5)")]
            [Attribut_Localisation("_#0891")]
            Date_Reception_Prevue_Marqueur_5 = 178,
            /// <summary>Date de réception au plus tôt  du marqueur précédent pour cette réception 5</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 5)]
            [Description("Date de réception effective (marqueur 5)")]
            [Attribut_Localisation("_#0880")]
            Date_Reception_Effective_Marqueur_5 = 179,
            /// <summary>Contenu Zone Configurable 1 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 1)]
            [Description("Zone configurable 1 (marqueur 5)")]
            [Attribut_Localisation("_#0892")]
            Zone_Configurable_1_Marqueur_5 = 180,
            /// <summary>Contenu Zone Configurable 2 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 2)]
            [Description("Zone configurable 2 (marqueur 5)")]
            [Attribut_Localisation("_#0893")]
            Zone_Configurable_2_Marqueur_5 = 181,
            /// <summary>Contenu Zone Configurable 3 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 3)]
            [Description("Zone configurable 3 (marqueur 5)")]
            [Attribut_Localisation("_#0894")]
            Zone_Configurable_3_Marqueur_5 = 182,
            /// <summary>Contenu Zone Configurable 4 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 4)]
            [Description("Zone configurable 4 (marqueur 5)")]
            [Attribut_Localisation("_#0895")]
            Zone_Configurable_4_Marqueur_5 = 183,
            /// <summary>Contenu Zone Configurable 5 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 5)]
            [Description("Zone configurable 5 (marqueur 5)")]
            [Attribut_Localisation("_#0896")]
            Zone_Configurable_5_Marqueur_5 = 184,
            /// <summary>Contenu Zone Configurable 6 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 6)]
            [Description("Zone configurable 6 (marqueur 5)")]
            [Attribut_Localisation("_#0897")]
            Zone_Configurable_6_Marqueur_5 = 185,
            /// <summary>Contenu Zone Configurable 7 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 7)]
            [Description("Zone configurable 7 (marqueur 5)")]
            [Attribut_Localisation("_#0898")]
            Zone_Configurable_7_Marqueur_5 = 186,
            /// <summary>Contenu Zone Configurable 8 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 8)]
            [Description("Zone configurable 8 (marqueur 5)")]
            [Attribut_Localisation("_#0899")]
            Zone_Configurable_8_Marqueur_5 = 187,
            /// <summary>Contenu Zone Configurable 9 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 9)]
            [Description("Zone configurable 9 (marqueur 5)")]
            [Attribut_Localisation("_#0900")]
            Zone_Configurable_9_Marqueur_5 = 188,
            /// <summary>Contenu Zone Configurable 10 du marqueur 5</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 10)]
            [Description("Zone configurable 10 (marqueur 5)")]
            [Attribut_Localisation("_#0901")]
            Zone_Configurable_10_Marqueur_5 = 189,
            /// <summary>Statut du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 6)]
            [Description("Statut du marqueur 6")]
            [Attribut_Localisation("_#0837")]
            Statut_Marqueur_6 = 190,
            /// <summary>Statut de reception du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 6)]
            [Description("Statut de la réception 6")]
            [Attribut_Localisation("_#0838")]
            Marqueur_Statut_Atente_Marqueur_6 = 191,
            /// <summary>Statut de sévérité d'un marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 6)]
            [Description("Code alerte marqueur 6")]
            [Attribut_Localisation("_#0839")]
            Marqueur_Alerte_Marqueur_6 = 192,
            /// <summary>Date de réception prévue du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 6)]
            [Description("Date de réception prévue (marqueur 6)")]
            [Attribut_Localisation("_#0902")]
            Date_Reception_Prevue_Marqueur_6 = 193,
            /// <summary>Date de réception au plus tôt du marqueur 6 du marqueur précédent pour cette réception</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 6)]
            [Description("Date de réception effective (marqueur 6)")]
            [Attribut_Localisation("_#0903")]
            Date_Reception_Effective_Marqueur_6 = 194,
            /// <summary>Contenu Zone Configurable 1 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 1)]
            [Description("Zone configurable 1 (marqueur 6)")]
            [Attribut_Localisation("_#0904")]
            Zone_Configurable_1_Marqueur_6 = 195,
            /// <summary>Contenu Zone Configurable 2 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 2)]
            [Description("Zone configurable 2 (marqueur 6)")]
            [Attribut_Localisation("_#0905")]
            Zone_Configurable_2_Marqueur_6 = 196,
            /// <summary>Contenu Zone Configurable 3 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 3)]
            [Description("Zone configurable 3 (marqueur 6)")]
            [Attribut_Localisation("_#0906")]
            Zone_Configurable_3_Marqueur_6 = 197,
            /// <summary>Contenu Zone Configurable 4 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 4)]
            [Description("Zone configurable 4 (marqueur 6)")]
            [Attribut_Localisation("_#0907")]
            Zone_Configurable_4_Marqueur_6 = 198,
            /// <summary>Contenu Zone Configurable 5 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 5)]
            [Description("Zone configurable 5 (marqueur 6)")]
            [Attribut_Localisation("_#0908")]
            Zone_Configurable_5_Marqueur_6 = 199,
            /// <summary>Contenu Zone Configurable 6 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 6)]
            [Description("Zone configurable 6 (marqueur 6)")]
            [Attribut_Localisation("_#0909")]
            Zone_Configurable_6_Marqueur_6 = 200,
            /// <summary>Contenu Zone Configurable 7 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 7)]
            [Description("Zone configurable 7 (marqueur 6)")]
            [Attribut_Localisation("_#0910")]
            Zone_Configurable_7_Marqueur_6 = 201,
            /// <summary>Contenu Zone Configurable 8 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 8)]
            [Description("Zone configurable 8 (marqueur 6)")]
            [Attribut_Localisation("_#0911")]
            Zone_Configurable_8_Marqueur_6 = 202,
            /// <summary>Contenu Zone Configurable 9 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 9)]
            [Description("Zone configurable 9 (marqueur 6)")]
            [Attribut_Localisation("_#0912")]
            Zone_Configurable_9_Marqueur_6 = 203,
            /// <summary>Contenu Zone Configurable 10 du marqueur 6</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 10)]
            [Description("Zone configurable 10 (marqueur 6)")]
            [Attribut_Localisation("_#0913")]
            Zone_Configurable_10_Marqueur_6 = 204,
            /// <summary>Statut du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 7)]
            [Description("Statut du marqueur 7")]
            [Attribut_Localisation("_#0840")]
            Statut_Marqueur_7 = 205,
            /// <summary>Statut de reception du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 7)]
            [Description("Statut de la réception 7")]
            [Attribut_Localisation("_#0841")]
            Marqueur_Statut_Atente_Marqueur_7 = 206,
            /// <summary>Code alerte du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 7)]
            [Description("Code alerte marqueur 7")]
            [Attribut_Localisation("_#0842")]
            Marqueur_Alerte_Marqueur_7 = 207,
            /// <summary>Date de réception prévue du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 7)]
            [Description("Date de réception prévue (marqueur 7)")]
            [Attribut_Localisation("_#0914")]
            Date_Reception_Prevue_Marqueur_7 = 208,
            /// <summary>Date de réception au plus tôt du marqueur 7 du marqueur précédent pour cette réception</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 7)]
            [Description("Date de réception effective (marqueur 7)")]
            [Attribut_Localisation("_#0915")]
            Date_Reception_Effective_Marqueur_7 = 209,
            /// <summary>Contenu Zone Configurable 1 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 1)]
            [Description("Zone configurable 1 (marqueur 7)")]
            [Attribut_Localisation("_#0916")]
            Zone_Configurable_1_Marqueur_7 = 210,
            /// <summary>Contenu Zone Configurable 2 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 2)]
            [Description("Zone configurable 2 (marqueur 7)")]
            [Attribut_Localisation("_#0917")]
            Zone_Configurable_2_Marqueur_7 = 211,
            /// <summary>Contenu Zone Configurable 3 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 3)]
            [Description("Zone configurable 3 (marqueur 7)")]
            [Attribut_Localisation("_#0918")]
            Zone_Configurable_3_Marqueur_7 = 212,
            /// <summary>Contenu Zone Configurable 4 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 4)]
            [Description("Zone configurable 4 (marqueur 7)")]
            [Attribut_Localisation("_#0919")]
            Zone_Configurable_4_Marqueur_7 = 213,
            /// <summary>Contenu Zone Configurable 5 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 5)]
            [Description("Zone configurable 5 (marqueur 7)")]
            [Attribut_Localisation("_#0920")]
            Zone_Configurable_5_Marqueur_7 = 214,
            /// <summary>Contenu Zone Configurable 6 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 6)]
            [Description("Zone configurable 6 (marqueur 7)")]
            [Attribut_Localisation("_#0921")]
            Zone_Configurable_6_Marqueur_7 = 215,
            /// <summary>Contenu Zone Configurable 7 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 7)]
            [Description("Zone configurable 7 (marqueur 7)")]
            [Attribut_Localisation("_#0922")]
            Zone_Configurable_7_Marqueur_7 = 216,
            /// <summary>Contenu Zone Configurable 8 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 8)]
            [Description("Zone configurable 8 (marqueur 7)")]
            [Attribut_Localisation("_#0923")]
            Zone_Configurable_8_Marqueur_7 = 217,
            /// <summary>Contenu Zone Configurable 9 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 9)]
            [Description("Zone configurable 9 (marqueur 7)")]
            [Attribut_Localisation("_#0924")]
            Zone_Configurable_9_Marqueur_7 = 218,
            /// <summary>Contenu Zone Configurable 10 du marqueur 7</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 10)]
            [Description("Zone configurable 10 (marqueur 7)")]
            [Attribut_Localisation("_#0925")]
            Zone_Configurable_10_Marqueur_7 = 219,
            /// <summary>Statut du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 8)]
            [Description("Statut du marqueur 8")]
            [Attribut_Localisation("_#0843")]
            Statut_Marqueur_8 = 220,
            /// <summary>Statut de reception du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 8)]
            [Description("Statut de la réception 8")]
            [Attribut_Localisation("_#0844")]
            Marqueur_Statut_Atente_Marqueur_8 = 221,
            /// <summary>Code alerte du marqueur 8 </summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 8)]
            [Description("Code alerte marqueur 8")]
            [Attribut_Localisation("_#0845")]
            Marqueur_Alerte_Marqueur_8 = 222,
            /// <summary>Date de réception prévue du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 8)]
            [Description("Date de réception prévue (marqueur 8)")]
            [Attribut_Localisation("_#0926")]
            Date_Reception_Prevue_Marqueur_8 = 223,
            /// <summary>Date de réception au plus tôt du marqueur 8 du marqueur précédent pour cette réception</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 8)]
            [Description("Date de réception effective (marqueur 8)")]
            [Attribut_Localisation("_#0927")]
            Date_Reception_Effective_Marqueur_8 = 224,
            /// <summary>Contenu Zone Configurable 1 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 1)]
            [Description("Zone configurable 1 (marqueur 8)")]
            [Attribut_Localisation("_#0928")]
            Zone_Configurable_1_Marqueur_8 = 225,
            /// <summary>Contenu Zone Configurable 2 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 2)]
            [Description("Zone configurable 2 (marqueur 8)")]
            [Attribut_Localisation("_#0929")]
            Zone_Configurable_2_Marqueur_8 = 226,
            /// <summary>Contenu Zone Configurable 3 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 3)]
            [Description("Zone configurable 3 (marqueur 8)")]
            [Attribut_Localisation("_#0930")]
            Zone_Configurable_3_Marqueur_8 = 227,
            /// <summary>Contenu Zone Configurable 4 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 4)]
            [Description("Zone configurable 4 (marqueur 8)")]
            [Attribut_Localisation("_#0931")]
            Zone_Configurable_4_Marqueur_8 = 228,
            /// <summary>Contenu Zone Configurable 5 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 5)]
            [Description("Zone configurable 5 (marqueur 8)")]
            [Attribut_Localisation("_#0932")]
            Zone_Configurable_5_Marqueur_8 = 229,
            /// <summary>Contenu Zone Configurable 6 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 6)]
            [Description("Zone configurable 6 (marqueur 8)")]
            [Attribut_Localisation("_#0933")]
            Zone_Configurable_6_Marqueur_8 = 230,
            /// <summary>Contenu Zone Configurable 7 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 7)]
            [Description("Zone configurable 7 (marqueur 8)")]
            [Attribut_Localisation("_#0934")]
            Zone_Configurable_7_Marqueur_8 = 231,
            /// <summary>Contenu Zone Configurable 8 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 8)]
            [Description("Zone configurable 8 (marqueur 8)")]
            [Attribut_Localisation("_#0935")]
            Zone_Configurable_8_Marqueur_8 = 232,
            /// <summary>Contenu Zone Configurable 9 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 9)]
            [Description("Zone configurable 9 (marqueur 8)")]
            [Attribut_Localisation("_#0936")]
            Zone_Configurable_9_Marqueur_8 = 233,
            /// <summary>Contenu Zone Configurable 10 du marqueur 8</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 10)]
            [Description("Zone configurable 10 (marqueur 8)")]
            [Attribut_Localisation("_#0937")]
            Zone_Configurable_10_Marqueur_8 = 234,
            /// <summary>Statut du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 9)]
            [Description("Statut du marqueur 9")]
            [Attribut_Localisation("_#0846")]
            Statut_Marqueur_9 = 235,
            /// <summary>Statut de reception du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 9)]
            [Description("Statut de la réception 9")]
            [Attribut_Localisation("_#0847")]
            Marqueur_Statut_Atente_Marqueur_9 = 236,
            /// <summary>Code alerte du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 9)]
            [Description("Code alerte marqueur 9")]
            [Attribut_Localisation("_#0848")]
            Marqueur_Alerte_Marqueur_9 = 237,
            /// <summary>Date de réception prévue du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 9)]
            [Description("Date de réception prévue (marqueur 9)")]
            [Attribut_Localisation("_#0938")]
            Date_Reception_Prevue_Marqueur_9 = 238,
            /// <summary>Date de réception au plus tôt du marqueur 9 du marqueur précédent pour cette réception</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 9)]
            [Description("Date de réception effective (marqueur 9)")]
            [Attribut_Localisation("_#0939")]
            Date_Reception_Effective_Marqueur_9 = 239,
            /// <summary>Contenu Zone Configurable 1 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 1)]
            [Description("Zone configurable 1 (marqueur 9)")]
            [Attribut_Localisation("_#0940")]
            Zone_Configurable_1_Marqueur_9 = 240,
            /// <summary>Contenu Zone Configurable 2 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 2)]
            [Description("Zone configurable 2 (marqueur 9)")]
            [Attribut_Localisation("_#0941")]
            Zone_Configurable_2_Marqueur_9 = 241,
            /// <summary>Contenu Zone Configurable 3 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 3)]
            [Description("Zone configurable 3 (marqueur 9)")]
            [Attribut_Localisation("_#0942")]
            Zone_Configurable_3_Marqueur_9 = 242,
            /// <summary>Contenu Zone Configurable 4 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 4)]
            [Description("Zone configurable 4 (marqueur 9)")]
            [Attribut_Localisation("_#0943")]
            Zone_Configurable_4_Marqueur_9 = 243,
            /// <summary>Contenu Zone Configurable 5 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 5)]
            [Description("Zone configurable 5 (marqueur 9)")]
            [Attribut_Localisation("_#0944")]
            Zone_Configurable_5_Marqueur_9 = 244,
            /// <summary>Contenu Zone Configurable 6 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 6)]
            [Description("Zone configurable 6 (marqueur 9)")]
            [Attribut_Localisation("_#0945")]
            Zone_Configurable_6_Marqueur_9 = 245,
            /// <summary>Contenu Zone Configurable 7 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 7)]
            [Description("Zone configurable 7 (marqueur 9)")]
            [Attribut_Localisation("_#0946")]
            Zone_Configurable_7_Marqueur_9 = 246,
            /// <summary>Contenu Zone Configurable 8 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 8)]
            [Description("Zone configurable 8 (marqueur 9)")]
            [Attribut_Localisation("_#0947")]
            Zone_Configurable_8_Marqueur_9 = 247,
            /// <summary>Contenu Zone Configurable 9 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 9)]
            [Description("Zone configurable 9 (marqueur 9)")]
            [Attribut_Localisation("_#0948")]
            Zone_Configurable_9_Marqueur_9 = 248,
            /// <summary>Contenu Zone Configurable 10 du marqueur 9</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 10)]
            [Description("Zone configurable 10 (marqueur 9)")]
            [Attribut_Localisation("_#0949")]
            Zone_Configurable_10_Marqueur_9 = 249,
            /// <summary>Statut du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 10)]
            [Description("Statut du marqueur 10")]
            [Attribut_Localisation("_#0849")]
            Statut_Marqueur_10 = 250,
            /// <summary>Statut de reception du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Statut_Atente", eObjetSource.claAppTache, false, 10)]
            [Description("Statut de la réception 10")]
            [Attribut_Localisation("_#0850")]
            Marqueur_Statut_Atente_Marqueur_10 = 251,
            /// <summary>Code alerte du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Code_Alerte", eObjetSource.claAppTache, false, 10)]
            [Description("Code alerte marqueur 10")]
            [Attribut_Localisation("_#0851")]
            Marqueur_Alerte_Marqueur_10 = 252,
            /// <summary>Date de réception prévue du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 10)]
            [Description("Date de réception prévue (marqueur 10)")]
            [Attribut_Localisation("_#0950")]
            Date_Reception_Prevue_Marqueur_10 = 253,
            /// <summary>Date de réception au plus tôt du marqueur 10 du marqueur précédent pour cette réception</summary>
            [Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 10)]
            [Description("Date de réception effective (marqueur 10)")]
            [Attribut_Localisation("_#0951")]
            Date_Reception_Effective_Marqueur_10 = 254,
            /// <summary>Contenu Zone Configurable 1 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 1)]
            [Description("Zone configurable 1 (marqueur 10)")]
            [Attribut_Localisation("_#0952")]
            Zone_Configurable_1_Marqueur_10 = 255,
            /// <summary>Contenu Zone Configurable 2 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 2)]
            [Description("Zone configurable 2 (marqueur 10)")]
            [Attribut_Localisation("_#0953")]
            Zone_Configurable_2_Marqueur_10 = 256,
            /// <summary>Contenu Zone Configurable 3 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 3)]
            [Description("Zone configurable 3 (marqueur 10)")]
            [Attribut_Localisation("_#0954")]
            Zone_Configurable_3_Marqueur_10 = 257,
            /// <summary>Contenu Zone Configurable 4 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 4)]
            [Description("Zone configurable 4 (marqueur 10)")]
            [Attribut_Localisation("_#0955")]
            Zone_Configurable_4_Marqueur_10 = 258,
            /// <summary>Contenu Zone Configurable 5 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 5)]
            [Description("Zone configurable 5 (marqueur 10)")]
            [Attribut_Localisation("_#0956")]
            Zone_Configurable_5_Marqueur_10 = 259,
            /// <summary>Contenu Zone Configurable 6 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 6)]
            [Description("Zone configurable 6 (marqueur 10)")]
            [Attribut_Localisation("_#0957")]
            Zone_Configurable_6_Marqueur_10 = 260,
            /// <summary>Contenu Zone Configurable 7 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 7)]
            [Description("Zone configurable 7 (marqueur 10)")]
            [Attribut_Localisation("_#0958")]
            Zone_Configurable_7_Marqueur_10 = 261,
            /// <summary>Contenu Zone Configurable 8 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 8)]
            [Description("Zone configurable 8 (marqueur 10)")]
            [Attribut_Localisation("_#0959")]
            Zone_Configurable_8_Marqueur_10 = 262,
            /// <summary>Contenu Zone Configurable 9 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 9)]
            [Description("Zone configurable 9 (marqueur 10)")]
            [Attribut_Localisation("_#0960")]
            Zone_Configurable_9_Marqueur_10 = 263,
            /// <summary>Contenu Zone Configurable 10 du marqueur 10</summary>
            [Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 10)]
            [Description("Zone configurable 10 (marqueur 10)")]
            [Attribut_Localisation("_#0961")]
            Zone_Configurable_10_Marqueur_10 = 264,
        }

        #region Constructeur de la classe

        /// <summary>
        /// Constructeur de  la Classe claExportV2
        /// </summary>
        public claExportV2(claBag p_obag)
            : base(p_obag)
        {
            // These assignments run after base(p_obag) has returned, so any value the base
            // constructor left in these inherited fields is overwritten here. The base constructor
            // itself cannot see them while it runs. The link layout is private to this class and
            // has seven members valued 1 to 7. TypeZone and Version carry DefaultValue literals;
            // the other five read from eObjetSource.Lien through Attribut_Procedure with no index
            // argument.
            _oEnumExportLien = typeof(eLienExportV2);
            // The task layout is internal, so other code in the same assembly can name it. The
            // entity and technical element pairs use their index as the Attribut_Procedure
            // argument: identifier n sits at 43 + 2n and technical identifier n at 73 + 2n. For
            // example, entity 10 gives 63 and technical element 20 gives 113. Free zone n sits at
            // 64 + n, passing n to Objet_Parametre. Marker n starts at 115 + 15 × (n − 1).
            // Configurable zone k of marker n sits four places after that start plus k and passes
            // both n and k. For example, marker 3 starts at 145, and zone 10 of marker 10 gives
            // 250 + 4 + 10 = 264.
            _oEnumExportTache = typeof(eTacheExportV2);
            // A literal, not computed from the enum. It equals the member count of eTacheExportV2,
            // since that enum's values run from 0 to 264. Adding or removing a task column leaves
            // this number unchanged unless it is edited here as well. The link layout's seven
            // members are not reflected in this number.
            _intNbColonnes = 265;
            // Set to true, so the link part is not switched off for this version. Together with
            // the next line, both layouts handed over above are marked for export.
            _blnExportLien = true;
            // Set to true alongside the link flag, so the task layout with its 265 columns is
            // likewise enabled for this version.
            _blnExportTache = true;
            // Stores "_V2" as the suffix string for this version. What the base class attaches it
            // to is decided outside this constructor.
            _strSuffixe = "_V2";
            // Ties this exporter to the Activer_Export_V2 member of eCleSysRegistre_Export. This
            // key is what tells this version apart from the other claVersionExport subclasses that
            // set the same field.
            _eVersion = eCleSysRegistre_Export.Activer_Export_V2;
        }

        #endregion



    }

    #endregion
}
