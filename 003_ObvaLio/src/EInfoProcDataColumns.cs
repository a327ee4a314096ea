namespace ObvaLio
{
    /// <summary>
    /// Columns of a process information line of the import: the ten zones stand in columns 4 to 13.
    /// </summary>
    public enum EInfoProcDataColumns
    {
        iColP2_Zone10 = 13
    }
}
