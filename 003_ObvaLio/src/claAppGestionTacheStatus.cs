namespace ObvaLio
{
    /// <summary>
    /// Time entry methods of a task (METHODE_SAISIE_TEMPS) as constants of its status: 0 expected
    /// time, 1 operating time, 2 total duration.
    /// </summary>
    public static class claAppGestionTacheStatus
    {
        public const int TYPE_SAISIE_TEMPS_TEMPS_ATTENDU = 0;
        public const int TYPE_SAISIE_TEMPS_TEMPS_OPERATOIRE = 1;
        public const int TYPE_SAISIE_TEMPS_DUREE_TOTALE = 2;
    }
}
