namespace WelvoMex.Entity
{
    /// <summary>
    /// Codes des types d'éléments des actions de session (Type_Element.COD_Type_Element).
    /// </summary>
    public static class ConstantsDatabase
    {
        public const string COD_Calendrier = "CALENDRIER";
        public const string COD_Configuration = "CONFIGURATION";
        public const string COD_Environnement = "ENVIRONNEMENT";
        public const string COD_Source = "SOURCE";
        public const string COD_Rapport_Trace = "RAPPORT_TRACE";
    }

    /// <summary>
    /// Constantes de connexion à la base des sessions.
    /// </summary>
    public static class claConstantes
    {
        public const string OBVALIO_SQL_PASSWORD = "PASSWORD_PLACEHOLDER";
    }

    /// <summary>
    /// Champs lus dans l'état d'une tâche (ModificationTache.getValeur).
    /// </summary>
    public static class CnEtatTache
    {
        public const string Ressource = "Ressource";
        public const string Quantite = "Quantite";
    }

    /// <summary>
    /// Libellés d'un traitement dont l'élément lié n'est plus connu.
    /// </summary>
    public static class CnTraitementDescription
    {
        public const string LibelleConfigurationAbsente = "Configuration inconnue";
        public const string LibelleEnvironnementAbsent = "Environnement inconnu";
        public const string LoginAbsent = "Utilisateur inconnu";
        public const string MachineAbsente = "Poste inconnu";
    }

    /// <summary>
    /// Clés et textes par défaut de l'évolution d'un traitement.
    /// </summary>
    public static class MsgEvolution
    {
        public const string INTEGRATIONTERMINEEREUR = "INTEGRATIONTERMINEEREUR";
        public const string INTEGRATIONTERMINEEREUR_DEFAUT = "Intégration terminée en erreur";
        public const string INTEGRATIONINTERROMPUE = "INTEGRATIONINTERROMPUE";
        public const string INTEGRATIONINTERROMPUE_DEFAUT = "Intégration interrompue";
        public const string INTEGRATIONTERMINESANSERREUR = "INTEGRATIONTERMINESANSERREUR";
        public const string INTEGRATIONTERMINESANSERREUR_DEFAUT = "Intégration terminée sans erreur";
        public const string INTEGRATIONAUCUNNE = "INTEGRATIONAUCUNNE";
        public const string INTEGRATIONAUCUNNE_DEFAUT = "Aucune intégration";
        public const string INTEGRATIONATTENTE = "INTEGRATIONATTENTE";
        public const string INTEGRATIONATTENTE_DEFAUT = "Intégration en attente";
    }
}
