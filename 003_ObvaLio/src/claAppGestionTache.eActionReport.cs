namespace ObvaLio
{
    public partial class claAppGestionTache
    {
        /// <summary>
        /// Direction given to Reporter (p_SensReport): Reporter moves a task later, as its
        /// children are moved (Reporter_Enfants).
        /// </summary>
        public enum eActionReport
        {
            Reporter = 1
        }
    }
}
