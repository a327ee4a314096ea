namespace ObvaLio
{
    /// <summary>
    /// Receipt flag of a marker state (RECEPTION_ELEMENT_ETAT).
    /// </summary>
    public enum eEtatReceptionElement
    {
        Recu = 1
    }
}
