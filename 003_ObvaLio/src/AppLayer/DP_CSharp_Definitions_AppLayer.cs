using System;
using System.ComponentModel;

#pragma warning disable
namespace ObvaLio.AppLayer {
    /// <summary>
    /// Enumeration caractérisant les type de données utilisées dans les différentes classes
    /// </summary>
    public enum DPTypeCode {
        /// <summary>
        /// These values follow System.TypeCode (String is 18 and 17 is unused); Date (40) and
        /// Decimal2 (41) are extra codes placed well above that range.
        /// </summary>
        Empty = 0,
        Object = 1,
        DBNull = 2,
        Boolean = 3,
        Char = 4,
        SByte = 5,
        Byte = 6,
        Int16 = 7,
        UInt16 = 8,
        Int32 = 9,
        UInt32 = 10,
        Int64 = 11,
        UInt64 = 12,
        Single = 13,
        Double = 14,
        Decimal = 15,
        DateTime = 16,
        /// <summary>
        /// 17 is skipped, as in System.TypeCode, so a cast from TypeCode gives the same member up
        /// to String.
        /// </summary>
        String = 18,
        Date = 40,
        Decimal2 = 41
    }

    /// <summary>
    /// Liste des contextes d'exécution de méthode, afin de permettre l'affinement de la requète SQL afin d'obtenir tous les paramètres plus facilement depuis la BDD
    /// </summary>
    public enum eContexteExecution {
        /// <summary>
        /// Réalisation d'une action sur la tâche
        /// </summary>
        [Attribut_Localisation("_#0113")]
        [Attribut_Source_Localisation("1")]
        [Description("Tâche")]
        Tache,
        /// <summary>
        /// Réalisation d'une action sur l'entité
        /// </summary>
        [Attribut_Localisation("_#0112")]
        [Attribut_Source_Localisation("1")]
        [Description("Entité")]
        Entite,
        /// <summary>
        /// Réalisation d'une action sur la ressource
        /// </summary>
        [Attribut_Localisation("_#0096")]
        [Attribut_Source_Localisation("1")]
        [Description("Ressource")]
        Ressource
    }

    // pour connaître le droit d'accès à l'offre
    public enum eModeAccesLicence {
        /// <summary>
        /// Aucun is 0, so an unset access mode gives no access.
        /// </summary>
        Aucun = 0,
        Consultation = 1,
        Modification = 2
    }

    /// <summary>
    /// Liste des méthodes disponibles (pour faire les recherches dans les tables utiliser les types relatif aux tables en variant la description "th_libre_type", etc..)
    /// </summary>
    public enum eTypeMethodeCalcul {
        /// <summary>
        /// Type de méthode inconnue 
        /// </summary>
        [Attribut_Localisation("_#1593")]
        [Attribut_Source_Localisation("1")]
        [Description("")]
        [Attribut_Visible(false)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Inconnue)]
        Inconnu = -1,
        //! Fonction de calcul  (Défini le calcul du réglage effectué en mode expert)
        [Attribut_Localisation("_#1415")]
        [Attribut_Source_Localisation("1")]
        [Description("Calcul de temps de réglage machine")]
        [Attribut_Visible(true)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Fonction_Calcul)]
        CalculReglageExpert = 1,
        //! Fonction de calcul  (Défini le calcul de la cadence effectué en mode expert
        [Attribut_Localisation("_#1416")]
        [Attribut_Source_Localisation("1")]
        [Description("Calcul de cadence machine")]
        [Attribut_Visible(true)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Fonction_Calcul)]
        CalculCadenceExpert = 2,
        //! Fonction d'affichage programmable (Défini les couleurs à appliquer sur les taches en fonction des paramétres)
        [Attribut_Localisation("_#1417")]
        [Attribut_Source_Localisation("1")]
        [Description("Couleurs programmables")]
        [Attribut_Visible(true)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Affichage_Couleur)]
        CouleurProgrammable = 3,
        //! Fonction d'affichage programmable (Défini les informations à affiché dans le conteneur de donnée en fonction des paramétres)
        [Attribut_Localisation("_#1418")]
        [Attribut_Source_Localisation("1")]
        [Description("Données programmables")]
        [Attribut_Visible(true)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Recherche_Affichage)]
        DonneeProgrammable = 4,
        //! Fonction de contrainte technique (Défini une recherche de ligne à ignorer pour les affichages)
        [Attribut_Localisation("_#1576")]
        [Attribut_Source_Localisation("1")]
        [Description("Contraintes Techniques")]
        [Attribut_Visible(true)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Contrainte_Technique)]
        ContraintesTechniques = 5,
        //! Lancement d'une application depuis la galerie DP
        [Attribut_Localisation("_#1659")]
        [Attribut_Source_Localisation("1")]
        [Description("Lancement d'une Application")]
        [Attribut_Visible(false)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Bureau)]
        LancementApplication = 6,
        //! Affectation de qunatités sur les besoins
        [Attribut_Localisation("_#1835")]
        [Attribut_Source_Localisation("1")]
        [Description("Quantité de besoin")]
        [Attribut_Visible(false)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Bureau)]
        QuantiteBesoin = 7,

        //! PHASE 3
        [Attribut_Localisation("_#1593")]
        [Attribut_Source_Localisation("1")]
        [Description("")]
        [Attribut_Visible(false)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Calcul)]
        CalculTranspositionUniteOeuvre = 50,

        //! PHASE 3
        [Attribut_Localisation("_#1593")]
        [Attribut_Source_Localisation("1")]
        [Description("")]
        [Attribut_Visible(false)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Calcul_Automatique)]
        CalculReglageAutomatique = 100,

        //! PHASE 3
        [Attribut_Localisation("_#1593")]
        [Attribut_Source_Localisation("1")]
        [Description("")]
        [Attribut_Visible(false)]
        [Attribut_Categorie(DP_Constantes.eCategorieMethode.Calcul_Automatique)]
        CalculCadenceAutomatique = 101
    }

    // pour connaître le type d'offre
    public enum eTypeOffre {
        /// <summary>
        /// The numbers differ from eTypePlanning: here Service is 0 and Industrie 2, while in
        /// eTypePlanning Industrie is 1; the two enums cannot be cast from one to the other.
        /// </summary>
        Service = 0,
        Projet = 1,
        Industrie = 2,
        Integral = 3
    }
}
