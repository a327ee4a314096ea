namespace ObvaLio
{
    /// <summary>
    /// Results of claAppGestionTache.f_Determine_Mode_Changement_Activite, as task modes (see
    /// eMode_Tache).
    /// </summary>
    public static class claAppGestionCalcultemps
    {
        public static class TACHE_CHANGEMENT_OPERATION
        {
            public const short AUCUN = 0;
            public const short OPERATION_COMPATIBLE = 1;
            public const short AUCUNE_OPERATION = 2;
            public const short OPERATION_NON_COMPATIBLE = 3;
        }
    }
}
