using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de visualisation simple.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false)]
    public class VSScriptVisuSimpleAttr : Attribute
    {
        /// <summary>
        /// Elément visible en visualisation simple.
        /// </summary>
        public bool VisuSimple;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_blnVisuSimple">Elément visible en visualisation simple.</param>
        public VSScriptVisuSimpleAttr(bool p_blnVisuSimple)
        {
            VisuSimple = p_blnVisuSimple;
        }
    }
}
