namespace CalreVo.Kernel
{
    public static class NumerationTools
    {
        /// <summary>
        /// Nombre en hexadécimal majuscule sur au moins p_intLongueur chiffres : (3, 2) donne "03".
        /// </summary>
        public static string Convert_Integer_To_Hexa(int p_intValeur, int p_intLongueur)
        {
            return p_intValeur.ToString("X").PadLeft(p_intLongueur, '0');
        }
    }
}
