namespace CalreVo.Kernel
{
    /// <summary>
    /// Utilisateur d'une licence nommée. Il n'est valide qu'une fois reconnu par une licence
    /// nommée activée ; sans elle il n'est pas valide et ne possède ni option ni jeton.
    /// </summary>
    public class claUserLN
    {
        public bool Valide
        {
            get { return false; }
        }

        public bool EnDepassement_DFA
        {
            get { return false; }
        }

        public string Texte_Depassement
        {
            get { return string.Empty; }
        }

        public bool Get_OptionBool(int p_intGroupe, int p_intNumero)
        {
            return false;
        }

        public short Get_OptionShort(int p_intGroupe, int p_intNumero)
        {
            return 0;
        }

        public bool Possede_Jeton(int p_intNumero)
        {
            return false;
        }
    }
}
