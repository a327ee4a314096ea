namespace CalreVo.Kernel.Erp.DataAccess
{
    /// <summary>
    /// Ce que fait l'envoi vers un fichier Excel existant : ajouter les lignes ou effacer d'abord
    /// le contenu.
    /// </summary>
    public enum OptionAjoutExcel
    {
        RAJOUTER = 1,
        EFFACER = 2
    }
}

namespace CalreVo.Tools
{
    /// <summary>
    /// Gestion d'un message de trace : toujours écrit (non filtré) ou erreur non gérable.
    /// </summary>
    public enum eGestionTrace
    {
        gestion_trace_non_filtre = 0,
        gestion_trace_non_gerable
    }
}
