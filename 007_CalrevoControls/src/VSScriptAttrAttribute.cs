using System;

namespace Calrevo.Controls
{
    /// <summary>
    /// Attribut d'exposition d'un élément au script (écrit [VSScriptAttr] ou [VSScriptAttrAttribute]).
    /// </summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = true)]
    public class VSScriptAttrAttribute : Attribute
    {
        /// <summary>
        /// Nature de l'élément.
        /// </summary>
        public eVSScriptElement Element;

        /// <summary>
        /// Contexte de script dans lequel l'élément est exposé.
        /// </summary>
        public int Contexte;

        /// <summary>
        /// Elément visible dans le script.
        /// </summary>
        public bool Visible;

        /// <summary>
        /// Elément accessible par l'identifiant d'un enfant.
        /// </summary>
        public bool idChild;

        /// <summary>
        /// Elément accessible seulement par l'identifiant d'un enfant.
        /// </summary>
        public bool OnlyIdChild;

        /// <summary>
        /// Elément exposé seulement à ses descendants.
        /// </summary>
        public bool DescendantOnly;

        /// <summary>
        /// Génère le parent de l'élément.
        /// </summary>
        public bool GenParent;

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_eElement">Nature de l'élément.</param>
        public VSScriptAttrAttribute(eVSScriptElement p_eElement)
        {
            Element = p_eElement;
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_eElement">Nature de l'élément.</param>
        /// <param name="p_blnVisible">Elément visible.</param>
        public VSScriptAttrAttribute(eVSScriptElement p_eElement, bool p_blnVisible)
        {
            Element = p_eElement;
            Visible = p_blnVisible;
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        /// <param name="p_eElement">Nature de l'élément.</param>
        /// <param name="p_intContexte">Contexte de script.</param>
        /// <param name="p_blnVisible">Elément visible.</param>
        /// <param name="p_blnIdChild">Elément accessible par l'identifiant d'un enfant.</param>
        public VSScriptAttrAttribute(eVSScriptElement p_eElement, int p_intContexte, bool p_blnVisible = false, bool p_blnIdChild = false)
        {
            Element = p_eElement;
            Contexte = p_intContexte;
            Visible = p_blnVisible;
            idChild = p_blnIdChild;
        }
    }
}
