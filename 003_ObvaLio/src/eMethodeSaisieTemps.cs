namespace ObvaLio
{
    /// <summary>
    /// Time entry method whose declared end is fixed from the realised time (METHODE_SAISIE_TEMPS 1).
    /// </summary>
    public enum eMethodeSaisieTemps
    {
        FixeFin = 1
    }
}
