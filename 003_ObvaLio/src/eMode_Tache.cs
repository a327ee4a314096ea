namespace ObvaLio
{
    /// <summary>
    /// Calculation mode of a task (claAppGestionTache.Mode): 0 no mode (not planifiable), 1 run
    /// time from a compatible operation, 2 cumulated quantity/hour of the resource, 3 operation
    /// not compatible with the resource (alert FONCT_Tache_Operation_Incompatible), 4
    /// quantity/hour without work unit.
    /// </summary>
    public enum eMode_Tache : short
    {
        Aucun_Mode = 0,
        Temps_Passage = 1,
        Mode_Qte_Heure_Cumul = 2,
        Qte_Heure_Arrondis = 3,
        Mode_Qte_Heure = 4
    }
}
