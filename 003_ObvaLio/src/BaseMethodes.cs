namespace ObvaLio
{
    /// <summary>
    /// Holds no members; subclasses inherit only the parameterless constructor.
    /// </summary>
    public class BaseMethodes 
    {
        public BaseMethodes()
        {
        }

    } // class
} // Namespace ObvaLio
