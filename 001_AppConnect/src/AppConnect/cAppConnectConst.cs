/*
 * Names of the fields read from session modification strings; each constant's value is its own
 * name. They come in groups: identifier, number and suffix for entity, IP and DREF, then the link
 * fields, which are number, source, destination and duration.
 */
namespace AppConnect
{
    /// <summary>
    /// Noms des champs lus dans les chaînes de modification des sessions (Modification.getValeur).
    /// </summary>
    public static class cAppConnectConst
    {
        public const string MODIF_ID_ENTITE = "MODIF_ID_ENTITE";
        public const string MODIF_NUMERO_ENTITE = "MODIF_NUMERO_ENTITE";
        public const string MODIF_SUFFIXE_ENTITE = "MODIF_SUFFIXE_ENTITE";
        public const string MODIF_ID_EXT_IP = "MODIF_ID_EXT_IP";
        public const string MODIF_NUMERO_IP = "MODIF_NUMERO_IP";
        public const string MODIF_SUFFIXE_IP = "MODIF_SUFFIXE_IP";
        public const string MODIF_ID_EXT_DREF = "MODIF_ID_EXT_DREF";
        public const string MODIF_NUMERO_DREF = "MODIF_NUMERO_DREF";
        public const string MODIF_SUFFIXE_DREF = "MODIF_SUFFIXE_DREF";
        public const string MODIF_NUMERO_LIEN = "MODIF_NUMERO_LIEN";
        public const string MODIF_ID_EXT_SOURCE = "MODIF_ID_EXT_SOURCE";
        public const string MODIF_ID_EXT_DEST = "MODIF_ID_EXT_DEST";
        public const string MODIF_DUREE_LIEN = "MODIF_DUREE_LIEN";
    }
}
