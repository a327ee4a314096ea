namespace ObvaLio
{
    /// <summary>
    /// Time entry method of a task (METHODE_SAISIE_TEMPS): 0 direct entry, 1 declared end worked
    /// out from the realised time, 2 stopwatch.
    /// </summary>
    public enum eMethode_Saisie_Temps
    {
        EnregEcran = 0,
        Qte = 1,
        Chrono = 2
    }
}
