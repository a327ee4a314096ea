using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistre_AttibutionCouleur : int
    {
        [Description("couleur_auto_groupe_ressource")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)] // Attribue une valeur par défaut quoiqu'il arrive
        Couleur_Auto_Groupe_Ressource = 0,

        [Description("couleur_auto_ressource")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)] // Attribue une valeur par défaut quoiqu'il arrive
        Couleur_Auto_Ressource = 1,

        /// <summary>
        /// A bool[] cannot be an attribute constant, so unlike the bool keys these two arrays
        /// declare no default and may be missing when read.
        /// </summary>
        [Description("couleur_auto_entite")]
        [TypeConverter(typeof(bool[]))]
        Couleur_Auto_Entite = 2,

        [Description("couleur_auto_element_technique")]
        [TypeConverter(typeof(bool[]))]
        Couleur_Auto_Element_Technique = 3,

        /// <summary>
        /// Unite_Oeuvre is the only single flag here that defaults to false.
        /// </summary>
        [Description("couleur_auto_unite_oeuvre")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)] // Attribue une valeur par défaut quoiqu'il arrive
        Couleur_Auto_Unite_Oeuvre = 4,

        [Description("couleur_auto_activite")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)] // Attribue une valeur par défaut quoiqu'il arrive
        Couleur_Auto_Activite = 5
    }
}
