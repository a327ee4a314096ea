namespace ObvaLio
{
    /// <summary>
    /// Type of a task configurable column holding reference data: reference data n is coded
    /// 100 + n (claTypeParamComplexe.Encode).
    /// </summary>
    public enum eTypeParamZP
    {
        Donnee_Param_1 = 101
    }
}
