namespace AppConnect.Classes
{
    /// <summary>
    /// Colonnes et valeurs de la source des gammes, lues par la génération des gammes
    /// (colonnes contrôlées par l'écran de configuration : code_gamme, num_phase, code_phase,
    /// ressource, gv, gf, nb_poses, pilotage, operation, phase_dest, duree_lien).
    /// </summary>
    public static class claConstant
    {
        // Filtre de sélection des phases d'une gamme (suivi de la valeur préparée).
        public const string c_strID_GAMME = "code_gamme = ";
        public const string c_strNUM_PHASE = "num_phase";
        public const string c_strCODE_PHASE = "code_phase";
        public const string c_strRESSOURCE = "ressource";
        public const string c_strTEMPS_UNITAIRE_OPERATION = "gv";
        public const string c_strTEMPS_TRANSFERT_OPERATION = "gf";
        public const string c_strNB_POSES = "nb_poses";
        public const string c_strACTIF = "pilotage";
        public const string c_strOPERATION = "operation";
        // Durées des liens vers les phases suivantes, séparées par ';'.
        public const string c_strRESSOURCE_SUIVANTE = "duree_lien";
        // Phases suivantes, séparées par ';'.
        public const string c_strTEMPO = "phase_dest";
        // Préfixe des colonnes d'options de mise à jour.
        public const string c_strERP = "erp";
        // Préfixe d'une valeur lue dans la source : ":champ" ou ":n|champ".
        public const string c_strEXTERIEUR = ":";
        public const string c_strEXTERIEUR_ER = "=";
        // Préfixe d'une phase suivante sans report, et séparateur gamme/phase de l'ID ERP.
        public const string c_strANTI_REPORT = "_";
        // Valeurs (en majuscules) qui désactivent une phase.
        public const string c_strFALSE = "FALSE";
        public const string c_strNON = "NON";
        public const string c_strNO = "NO";
        public const string c_strNEIN = "NEIN";
        public const string c_strNEJ = "NEJ";
        public const string c_strNON_S = "N";
    }
}
