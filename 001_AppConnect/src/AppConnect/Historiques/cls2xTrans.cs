namespace SQLBase
{
    /// <summary>
    /// Codes de l'entête CSV des éléments de l'historique des tâches (claHistoriqueElement_Tache) :
    /// noms neutres, chacun distinct ; les codes d'action portent leur séparateur, que Resultat reçoit de
    /// l'appelant ; cTypeAction est la colonne de la dernière action.
    /// </summary>
    internal static class cls2xTrans
    {
        public const string Resultat = "Resultat";
        public const string cTypeAction = AppConnect.Historiques.claHistorique.ctColonneLastAction;
        public const string TacheUtilisateurDejaAbsente = "TacheUtilisateurDejaAbsente;";
        public const string TacheUtilisateurExistanteNonGeree = "TacheUtilisateurExistanteNonGeree;";
        public const string TacheUtilisateurSupprimeeDansTelnerix = "TacheUtilisateurSupprimee;";
        public const string TacheUtilisateurNouvelleCreee = "TacheUtilisateurNouvelleCreee;";
        public const string TacheUtilisateurExistanteRemplacee = "TacheUtilisateurExistanteRemplacee;";
        public const string TacheUtilisateurExistanteModifiee = "TacheUtilisateurExistanteModifiee;";
    }
}
