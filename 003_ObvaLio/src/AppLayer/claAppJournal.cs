namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Slots of an import journal line (claImportExportFichier.fm_Ecrire_Info_Journal): the
    /// action (1 creation, 2 modification, 3 deletion) and the kind of object (5 link).
    /// </summary>
    public static class claAppJournal
    {
        public enum TypeInfoJournal : short
        {
            Creation = 1,
            Modification = 2,
            Suppression = 3
        }

        public enum TypeObjetJournal : short
        {
            Lien = 5
        }
    }
}
