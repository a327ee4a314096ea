namespace ObvaLio
{
    /// <summary>
    /// Return code of the planning-assist engine (f_Indus*): 0 when it ran through; the other codes
    /// are turned into messages by ClaAppPlanning.f_construireErreur.
    /// </summary>
    public enum ErreursAutomate
    {
        AUCUNE_ERREUR = 0
    }
}
