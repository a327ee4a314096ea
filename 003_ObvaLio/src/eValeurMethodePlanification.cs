namespace ObvaLio
{
    /// <summary>
    /// Time entry method planned on the real times (METHODE_SAISIE_TEMPS 3).
    /// </summary>
    public enum eValeurMethodePlanification
    {
        Temps_Reel = 3
    }
}
