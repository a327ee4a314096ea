using System;
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Preferences : int
    {

        /// <summary>
        /// A DateTime key with no declared default, because a DateTime cannot appear as an
        /// attribute constant.
        /// </summary>
        [Description("Derniere_Date_Planning")]
        [TypeConverter(typeof(DateTime))]
        Planning_Derniere_Date_Planning = 0,
        
        /// <summary>
        /// The group id is kept as text with default "1", not as an int.
        /// </summary>
        [Description("Id_Groupe_Taches")]
        [TypeConverter(typeof(string))]
        [DefaultValue("1")]
        Id_Groupe_Taches = 1,

        [Description("Serialize")]
        [TypeConverter(typeof(string))]
        Serialize = 2,

        /// <summary>
        /// None of the bool keys below declares a default.
        /// </summary>
        [Description("Position_Auto_Today")]
        [TypeConverter(typeof(bool))]
        Position_Auto_Today = 3,

        [Description("Actualisation_Auto")]
        [TypeConverter(typeof(bool))]
        Actualisation_Auto = 4,

        [Description("Actualisation_Auto_Today")]
        [TypeConverter(typeof(bool))]
        Actualisation_Auto_Today = 5
    }
}
