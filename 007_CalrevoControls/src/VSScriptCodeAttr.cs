using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de code pour un code de script.
    /// </summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
    public class VSScriptCodeAttr : Attribute
    {
        /// <summary>
        /// Code de script.
        /// </summary>
        public string Code;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_strCode">Code de script.</param>
        public VSScriptCodeAttr(string p_strCode)
        {
            // Stored as given with no check, so a null or empty code reaches any reader unchanged.
            // AllowMultiple is false, so each element carries at most one code.
            Code = p_strCode;
        }
    }
}
