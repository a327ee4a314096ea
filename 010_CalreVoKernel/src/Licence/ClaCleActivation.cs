namespace CalreVo.Kernel
{
    /// <summary>
    /// Clé d'activation installée sur le poste. Aucun format de clé n'est reconnu par cette
    /// bibliothèque : une clé lue reste non valide et de type Aucune, ce qui laisse la licence
    /// refusée.
    /// </summary>
    public class ClaCleActivation
    {
        public enum eTypeCleActivation
        {
            Aucune = 0,
            ClefScripting
        }

        private readonly string _strTexte;

        public ClaCleActivation(string p_strTexte)
        {
            _strTexte = p_strTexte ?? string.Empty;
        }

        public string Texte
        {
            get { return _strTexte; }
        }

        public bool Valide
        {
            get { return false; }
        }

        public eTypeCleActivation Type_Cle
        {
            get { return eTypeCleActivation.Aucune; }
        }
    }
}
