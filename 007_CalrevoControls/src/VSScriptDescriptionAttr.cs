using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de description fonctionnelle.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public class VSScriptDescriptionAttr : Attribute
    {
        /// <summary>
        /// Description fonctionnelle.
        /// </summary>
        public string Description;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_strDescription">Description du code.</param>
        public VSScriptDescriptionAttr(string p_strDescription)
        {
            // AllowMultiple is true, so one property may carry several descriptions; readers must
            // collect every instance, not just the first. Only properties can take this attribute.
            Description = p_strDescription;
        }
    }
}
