namespace CalreVo.Kernel
{
    /// <summary>
    /// Période d'évaluation de la licence. Elle n'est ouverte que par une clé d'évaluation valide,
    /// que cette bibliothèque ne reconnaît pas : elle reste inactive.
    /// </summary>
    public class claEvaluation
    {
        public bool Activee
        {
            get { return false; }
        }
    }
}
