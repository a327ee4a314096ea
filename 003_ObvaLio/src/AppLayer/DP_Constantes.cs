namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Constants of the calculation methods.
    /// </summary>
    public static class DP_Constantes
    {
        /// <summary>
        /// Categories of eTypeMethodeCalcul, as Attribut_Categorie reads them (the values of the
        /// Visual Basic copy of eTypeMethodeCalcul; Bureau is the next free one).
        /// </summary>
        public static class eCategorieMethode
        {
            public const int Inconnue = 0;
            public const int Fonction_Calcul = 1;
            public const int Affichage_Couleur = 2;
            public const int Recherche_Affichage = 3;
            public const int Calcul = 4;
            public const int Calcul_Automatique = 5;
            public const int Contrainte_Technique = 6;
            public const int Bureau = 7;
        }
    }
}
