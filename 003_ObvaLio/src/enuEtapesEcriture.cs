namespace ObvaLio
{
    /// <summary>
    /// Steps of the writing of a planning file (claFichierDP), raised in this order.
    /// </summary>
    public enum enuEtapesEcriture
    {
        etCreation_Entete,
        etCreation_Contenu,
        etSauvgarde_Fichier
    }
}
