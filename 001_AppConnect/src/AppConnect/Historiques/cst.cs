namespace AppConnect.Historiques
{
    /// <summary>
    /// Constantes des historiques. Celles dont le sens se lit dans le code qui les lit ou les écrit
    /// portent leur valeur ; les autres (noms de colonnes et codes d'entête) sont des noms neutres,
    /// chacun distinct.
    /// </summary>
    internal static class cst
    {
        public const string csES0002 = "csES0002";
        public const string csES0046 = "O";   // booléen vrai (lu par Modification.Converti)
        public const string csES0047 = "csES0047";
        public const string csES0056 = "csES0056";
        public const string csES0059 = claHistorique.ctColonneDateAction;   // colonne de la date d'action (écriture)
        public const string csES0061 = claHistorique.ctColonneDateAction;   // colonne de la date d'action (lecture)
        public const string csES0062 = claHistorique.ctColonneLastAction;   // colonne de la dernière action (lecture)
        public const string csES0063 = claHistorique.ctColonneLastAction;   // colonne de la dernière action (écriture)
        public const string csES0064 = "dd/MM/yyyy HH:mm";   // format des dates (lu par Modification.ToDate)
        public const string csES0070 = "csES0070";
        public const string csES0081 = ";";   // séparateur des champs CSV
        public const string csES0082 = ";";   // séparateur des champs CSV complets
        public const string csES0103 = "csES0103";
        public const string csES0128 = "N";   // booléen faux (lu par Modification.Converti)
        public const string csES0152 = "csES0152";
        public const string csES0166 = "@";   // préfixe d'une valeur inchangée (lu par Modification.Traduit)
        public const string csES0167 = "NULL";   // valeur nulle (lue par Modification.Traduit)
        public const string csES0168 = "csES0168";
        public const string csSH0005 = "csSH0005";
        public const string csSH0016 = "csSH0016";
        public const string csSH0020 = "csSH0020";
        public const string csSH0030 = "csSH0030";
        public const string csSH0068 = "csSH0068";
        public const string csSH0070 = "csSH0070";
        public const string csSH0072 = "csSH0072";
        public const string csSH0074 = "csSH0074";
        public const string csSH0076 = "csSH0076";
        public const string csSH0084 = "csSH0084";
        public const string csSH0119 = "";   // fin du bloc des entités, écrite même sans entité (la sortie vide n'est pas écrite)
        public const string csST0012 = "csST0012";
        public const string csST0023 = "csST0023";
        public const string csST0028 = "csST0028";
        public const string csST0029 = "csST0029";
        public const string csST0031 = "csST0031";
        public const string csST0032 = "csST0032";
        public const string csST0035 = "csST0035";
        public const string csST0036 = "csST0036";
        public const string csST0038 = "csST0038";
        public const string csST0039 = "csST0039";
        public const string csST0043 = "csST0043";
        public const string csST0044 = "csST0044";
        public const string csST0045 = "csST0045";
        public const string csST0046 = "csST0046";
        public const string csST0047 = "csST0047";
        public const string csST0050 = "csST0050";
        public const string csST0051 = "csST0051";
        public const string csST0053 = "csST0053";
        public const string csST0054 = "csST0054";
        public const string csST0056 = "csST0056";
        public const string csST0058 = "csST0058";
        public const string csST0070_Paragaphe = "csST0070_Paragaphe";
        public const string csST0083 = "csST0083";
        public const string csST0084_Bloc_Entite = "csST0084_Bloc_Entite";
        public const string csST0091 = "csST0091";
        public const string csST0092 = "csST0092";
        public const string csST0093 = "csST0093";
        public const string csST0102 = "csST0102";
        public const string csST0103 = "csST0103";
        public const string csST0105 = "csST0105";
        public const string csST0118 = "csST0118";
        public const string csST0147_Source = "csST0147_Source";
        public const string csST0150 = "csST0150";
        public const string csST0150_Identifiant_DREF = "csST0150_Identifiant_DREF";
        public const string csST0159 = "csST0159";
        public const string csST0159_Identifiant_Entite = "csST0159_Identifiant_Entite";
    }

    internal static class strings
    {
        public const string rs0117_historisation_AucunRowDefini = "Historisation : aucune ligne définie pour cet élément.";
    }
}
