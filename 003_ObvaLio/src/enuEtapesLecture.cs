namespace ObvaLio
{
    /// <summary>
    /// Steps of the reading of a planning file (claFichierDP), raised in this order.
    /// </summary>
    public enum enuEtapesLecture
    {
        etChargement_Entete,
        etLecture_Entete,
        etLecture_Contenu
    }
}
