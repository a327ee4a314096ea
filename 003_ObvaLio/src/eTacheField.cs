namespace ObvaLio
{
    /// <summary>
    /// Fields of the task lists: each name is a column of the TACHE table or a computed column of
    /// the list, used through ToString().
    /// </summary>
    public enum eTacheField
    {
        ID_TACHE,
        ID_TACHE_ERP,
        LIB_TACHE,
        COD_RESSOURCE,
        DATE_DEBUT_TACHE,
        DATE_DEBUT_TACHE_NS,
        HEURE_DEBUT_TACHE,
        DATE_FIN_TACHE,
        LIB_FIN_TACHE,
        DUREE_TACHE,
        QTE_PREVUE,
        LIB_ACTIVITE,
        LIB_AVANCEMENT_TACHE,
        LIB_ALERTE_MANUELLE,
        FLAG_FILTRE,
        FLAG_TACHE_A_PLANIFIER,
        FLAG_TACHE_TERMINEE,
        FLAG_TACHE_VERROUILLEE
    }
}
