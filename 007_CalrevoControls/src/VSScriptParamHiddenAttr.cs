using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut d'un paramètre caché, fourni par le contexte du script.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public class VSScriptParamHiddenAttr : Attribute
    {
        /// <summary>
        /// Numéro du paramètre.
        /// </summary>
        public int Numero;

        /// <summary>
        /// Nom de la variable du contexte qui fournit le paramètre.
        /// </summary>
        public string Variable;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_intNumero">Numéro du paramètre.</param>
        /// <param name="p_strVariable">Nom de la variable du contexte.</param>
        public VSScriptParamHiddenAttr(int p_intNumero, string p_strVariable)
        {
            Numero = p_intNumero;
            Variable = p_strVariable;
        }
    }
}
