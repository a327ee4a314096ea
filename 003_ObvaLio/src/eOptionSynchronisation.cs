namespace ObvaLio
{
    /// <summary>
    /// Bits of the registry key Export_Desactives: automatic import, export and backup.
    /// </summary>
    [System.Flags]
    public enum eOptionSynchronisation : short
    {
        IMPORT = 2,
        EXPORT = 4,
        BACKUP = 8
    }
}
