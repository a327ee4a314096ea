/*
 * Lets a control expose its localisation and tooltip localisation objects, with a settable code
 * identifying each.
 */
namespace ObvaLio
{
    #region "Interface contrôle Visual Studio Controls"
    public interface IVSControls
    {
        #region Propriétés
        object Localisation { get; }
        object ToolTipLocalisation { get; }
        string CodeLocalisation { get; set; }
        string CodeTooltipLocalisation { get; set; }
        #endregion
    }
    #endregion
}
