namespace ObvaLio
{
    /// <summary>
    /// Column of a task line that carries the "-NOERROR" / "-NOWARNING" suffix: the action column.
    /// </summary>
    public enum eTacheFlag
    {
        NoError = 2
    }
}
