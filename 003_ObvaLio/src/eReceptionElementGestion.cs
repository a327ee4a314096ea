namespace ObvaLio
{
    /// <summary>
    /// RECEPTION_ELEMENT of a task marker: the element is received on the task.
    /// </summary>
    public enum eReceptionElementGestion
    {
        Tache = 1
    }
}
