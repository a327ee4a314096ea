namespace ObvaLio
{
    /// <summary>
    /// Columns of a task line read by the import (claImportExportFichier.f_validerCreationTache):
    /// each value is the index of the column in the line, as laid out by eExportInterne_Tache.
    /// </summary>
    public enum eTache
    {
        ID_ERP = 3,
        LIB_TACHE = 4,
        COD_RSRC = 5,
        COD_ACTIVITE = 6,
        DATE_DEBUT_PREVUE = 7,
        QTE_PREV = 9,
        PRCT_GCH_VAR = 10,
        QTE_UO_PROD = 11,
        QTE_UO_CDC = 12,
        QTE_REAL = 13,
        QTE_NON_CONF = 14,
        tbTache_ETAT_AVANC = 15,
        TMPS_RGL_PREV = 17,
        TEMPS_RGL_REAL = 18,
        TMPS_ARRET_RGL_REAL = 19,
        tbTache_REGLAGE_REAL_TERM = 20,
        CDC_PREV = 21,
        TEMPS_PASSAGE_REAL = 22,
        TEMPS_ARRET_PASSAGE_REAL = 23,
        DATE_DEBUT_PLUS_TOT = 24,
        DATE_FIN_PLUS_TOT_MAX = 8
    }
}
