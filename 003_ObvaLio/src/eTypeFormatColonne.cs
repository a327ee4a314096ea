namespace ObvaLio
{
    /// <summary>
    /// Export format of a list column, read from its id_Style: the codes are those of
    /// eSchemaStyleChampListe (1 date, 3 yes/no, 5 percent, 13 duration...). Image, HTML, Liste
    /// and Generic columns get no number format.
    /// </summary>
    public enum eTypeFormatColonne
    {
        Texte = 0,
        Date = 1,
        Date_Heure = 2,
        Booleen = 3,
        Nombre = 4,
        Pourcentage = 5,
        NombreDecimaux = 10,
        Temps = 13,
        Image = 16,
        HTML = 17,
        Liste = 18,
        Generic = 19
    }
}
