namespace AppConnect
{
    /// <summary>
    /// Clés des textes localisés de claAppConnect (GetText rend le texte par défaut donné à l'appel
    /// quand aucune ressource ne porte la clé).
    /// </summary>
    internal static class DataBase_Localise
    {
        public const string id_Application = "id_Application";
        public const string id_ApplicationVerbose = "id_ApplicationVerbose";
        public const string id_ApplicationQuitter = "id_ApplicationQuitter";
        public const string id_ApplicationQuitterErreur = "id_ApplicationQuitterErreur";
        public const string id_ErreurAccesFichierConfig = "id_ErreurAccesFichierConfig";
        public const string id_ErreurChargementConfig = "id_ErreurChargementConfig";
        public const string id_ErreurChargementConvertir = "id_ErreurChargementConvertir";
        public const string id_ErreurCompilation = "id_ErreurCompilation";
        public const string id_ErreurCreationFichierConfig = "id_ErreurCreationFichierConfig";
        public const string id_MessageChargementProgress1 = "id_MessageChargementProgress1";
        public const string id_NB_ENV_MAX = "id_NB_ENV_MAX";
    }
}
