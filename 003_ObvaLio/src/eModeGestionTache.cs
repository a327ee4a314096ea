namespace ObvaLio
{
    /// <summary>
    /// Task modes whose durations are calculated (values of claAppGestionTache.Mode, see
    /// eMode_Tache).
    /// </summary>
    public enum eModeGestionTache : short
    {
        Planification = 1,
        Preparation = 2
    }
}
