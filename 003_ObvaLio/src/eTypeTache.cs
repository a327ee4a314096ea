namespace ObvaLio
{
    /// <summary>
    /// Task modes without an operation (values of claAppGestionTache.Mode, see eMode_Tache): the
    /// durations come from the resource.
    /// </summary>
    public enum eTypeTache
    {
        Processus_Ressource = 2,
        Processus_Ressource_Declarative = 4
    }
}
