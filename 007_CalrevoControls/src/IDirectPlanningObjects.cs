namespace Calrevo.Controls
{
    /// <summary>
    /// Interface des objets de planning exposés au script.
    /// </summary>
    public interface IDirectPlanningObjects
    {
        /// <summary>
        /// Détermine si les données de l'objet sont valides.
        /// </summary>
        bool EstValide { get; }
    }
}
