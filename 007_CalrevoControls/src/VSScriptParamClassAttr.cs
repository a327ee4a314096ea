using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut de classe (type) d'un paramètre de méthode.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public class VSScriptParamClassAttr : Attribute
    {
        /// <summary>
        /// Contexte de script.
        /// </summary>
        public int Contexte;

        /// <summary>
        /// Numéro du paramètre.
        /// </summary>
        public int Numero;

        /// <summary>
        /// Classe du paramètre.
        /// </summary>
        public string Classe;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_intNumero">Numéro du paramètre.</param>
        /// <param name="p_strClasse">Classe du paramètre.</param>
        public VSScriptParamClassAttr(int p_intNumero, string p_strClasse)
        {
            Numero = p_intNumero;
            Classe = p_strClasse;
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_intContexte">Contexte de script.</param>
        /// <param name="p_intNumero">Numéro du paramètre.</param>
        /// <param name="p_strClasse">Classe du paramètre.</param>
        public VSScriptParamClassAttr(int p_intContexte, int p_intNumero, string p_strClasse)
        {
            Contexte = p_intContexte;
            Numero = p_intNumero;
            Classe = p_strClasse;
        }
    }
}
