using System.Drawing;

namespace ObvaLio.My.Resources
{
    /// <summary>
    /// The images of the layer. The image files are not in the repository: each is a blank
    /// placeholder of the size the forms use (the icon is the system's application icon).
    /// </summary>
    internal static class Images
    {
        internal static Icon DirectPlanning => SystemIcons.Application;

        internal static Image DirectPlanning16 => new Bitmap(16, 16);

        internal static Image LogoDirectPlanningWeb => new Bitmap(200, 60);
    }

    /// <summary>
    /// The texts of the layer's resources.
    /// </summary>
    internal static class Resources
    {
        /// <summary>Revision number shown in the program version of the import journal.</summary>
        internal static string Revision => "0";
    }
}
