using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de localisation fonctionnelle.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property, AllowMultiple = false)]
    public class VSScriptLocalisationAttr : Attribute
    {
        /// <summary>
        /// Code de localisation.
        /// </summary>
        public string Code_Localisation;

        /// <summary>
        /// Texte de localisation.
        /// </summary>
        public string Texte_Localisation;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_strCode">Code.</param>
        /// <param name="p_strTexte">Texte de localisation.</param>
        public VSScriptLocalisationAttr(string p_strCode, string p_strTexte)
        {
            // Code and text are set together and never validated, so either may be null. Usable
            // only on classes and properties, once per element.
            Code_Localisation = p_strCode;
            Texte_Localisation = p_strTexte;
        }
    }
}
