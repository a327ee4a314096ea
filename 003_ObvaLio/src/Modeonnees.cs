namespace ObvaLio
{
    /// <summary>
    /// Task modes met on a change of operation (values of claAppGestionTache.Mode, see
    /// eMode_Tache): no mode, resource stops, transition.
    /// </summary>
    public enum Modeonnees : short
    {
        Aucun = 0,
        o_Arrets = 2,
        Transition = 4
    }
}
