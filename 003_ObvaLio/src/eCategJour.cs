namespace ObvaLio
{
    /// <summary>
    /// Category of the internal full-work day type built when the calendars are loaded: apart from
    /// the categories of eJourType (1 standard, 2 week, 3 calendar).
    /// </summary>
    public enum eCategJour
    {
        Fermeture = 4
    }
}
