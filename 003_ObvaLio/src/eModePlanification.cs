namespace ObvaLio
{
    /// <summary>
    /// Planning mode of a task (values of claAppGestionTache.Mode, see eMode_Tache): detailed with
    /// an operation, simple from the resource alone.
    /// </summary>
    public enum eModePlanification
    {
        Mode_Aucun = 0,
        Mode_Détaillé = 1,
        Mode_Simple = 2
    }
}
