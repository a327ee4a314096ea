namespace CalreVo.Kernel
{
    /// <summary>
    /// Options et jetons accordés par une licence. Ils ne viennent que d'une clé d'activation ou
    /// d'un serveur de licences reconnus ; sans eux rien n'est accordé : faux, vide et zéro.
    /// </summary>
    public class claOptionsLicence
    {
        public bool GetOptionBool(int p_intGroupe, int p_intNumero)
        {
            return false;
        }

        public string GetOptionString(int p_intGroupe, int p_intNumero)
        {
            return string.Empty;
        }

        /// <summary>
        /// Nombre de jetons accordés sous le numéro p_intNumero.
        /// </summary>
        public int GetOptionJeton(int p_intNumero)
        {
            return 0;
        }
    }
}
