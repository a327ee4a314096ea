namespace ObvaLio
{
    /// <summary>
    /// Action slot of claImportExportFichier.fm_Ecrire_Info_Journal for a functional message.
    /// </summary>
    public enum eCategorieJournal : short
    {
        Fonctionnel = 1
    }
}
