using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de tableau.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false)]
    public class VSScriptArrayAttr : Attribute
    {
        /// <summary>
        /// Dimension du tableau.
        /// </summary>
        public int Dimension;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_intDimension">Dimension du tableau.</param>
        public VSScriptArrayAttr(int p_intDimension)
        {
            Dimension = p_intDimension;
        }
    }
}
