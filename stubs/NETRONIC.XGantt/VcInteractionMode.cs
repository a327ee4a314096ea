// Stand-in for the NETRONIC.XGantt Gantt control, which is not to be had. 003_ObvaLio's
// claGanttFormStatus keeps the chart's interaction mode in a field and a property of this type,
// and names none of its values, so the enum holds none.
namespace NETRONIC.XGantt
{
    /// <summary>
    /// Interaction mode of the Gantt chart.
    /// </summary>
    public enum VcInteractionMode
    {
    }
}
