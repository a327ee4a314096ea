using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de nom de classe dans le script.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class VSScriptClassAttr : Attribute
    {
        /// <summary>
        /// Nom de la classe dans le script.
        /// </summary>
        public string Classe;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_strClasse">Nom de la classe dans le script.</param>
        public VSScriptClassAttr(string p_strClasse)
        {
            Classe = p_strClasse;
        }
    }
}
