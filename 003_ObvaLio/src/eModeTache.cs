namespace ObvaLio
{
    /// <summary>
    /// Task whose durations follow its operation (value of claAppGestionTache.Mode, see eMode_Tache).
    /// </summary>
    public enum eModeTache
    {
        Automatique = 1
    }
}
