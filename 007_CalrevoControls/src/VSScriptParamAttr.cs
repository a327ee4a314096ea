using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de description d'un paramètre de méthode.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public class VSScriptParamAttr : Attribute
    {
        /// <summary>
        /// Numéro du paramètre.
        /// </summary>
        public int Numero;

        /// <summary>
        /// Description du paramètre.
        /// </summary>
        public string Description;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_intNumero">Numéro du paramètre.</param>
        /// <param name="p_strDescription">Description du paramètre.</param>
        public VSScriptParamAttr(int p_intNumero, string p_strDescription)
        {
            Numero = p_intNumero;
            Description = p_strDescription;
        }
    }
}
