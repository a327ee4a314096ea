namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        // Champs de destination des tâches traités à part lors de la lecture d'une ligne.
        private const string CHAMP_NO_TACHE = "IDERP";
        private const string CHAMP_QUANTITE_TACHE = "QUANTITE";
        private const string CHAMP_DTDEBUT = "DATEDEBUT";
        private const string CHAMP_DT_SUFFIX = "_RECEPTION";

        // Clés des textes du journal de lecture des colonnes.
        private const string LOC_COL_EMPTY_PROCESS_ID = "LOC_COL_EMPTY_PROCESS_ID";
        private const string LOC_COL_READ_DATA = "LOC_COL_READ_DATA";
        private const string LOC_COL_READ_DATA_C = "LOC_COL_READ_DATA_C";
        private const string LOC_COL_READ_DATA_F = "LOC_COL_READ_DATA_F";
        private const string LOC_COL_READ_DATA_NF = "LOC_COL_READ_DATA_NF";
        private const string LOC_COL_WRITE_DATA = "LOC_COL_WRITE_DATA";
    }
}
