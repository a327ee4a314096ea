namespace Calrevo.Controls
{
    /// <summary>
    /// Nature d'un élément exposé au script.
    /// Les appelants écrivent certains membres de plusieurs façons : chaque orthographe
    /// est un alias de la même valeur.
    /// </summary>
    public enum eVSScriptElement
    {
        /// <summary>Classe.</summary>
        Class,
        /// <summary>Propriété.</summary>
        Property,
        /// <summary>Méthode.</summary>
        Method,
        /// <summary>Fonction.</summary>
        eFunction,
        /// <summary>Objet.</summary>
        EsObject,
        /// <summary>Objet vide.</summary>
        EsEmptyObject,
        /// <summary>Propriété qui référence un objet.</summary>
        seProprieteObjet,

        Classe = Class,
        estClasse = Class,
        VSClass = Class,
        VOLUSCRIPT_CLASS = Class,
        Propriete = Property,
        estPropriete = Property,
        sePropriete = Property,
        Methode = Method,
        seMethode = Method,
        seObjet = EsObject,
        Proprietereference = seProprieteObjet
    }
}
