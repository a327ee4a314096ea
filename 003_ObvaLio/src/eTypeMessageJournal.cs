namespace ObvaLio
{
    /// <summary>
    /// Type slot of claImportExportFichier.fm_Ecrire_Info_Journal for a task line ("Tâche : ").
    /// </summary>
    public enum eTypeMessageJournal : short
    {
        Log = 4
    }
}
