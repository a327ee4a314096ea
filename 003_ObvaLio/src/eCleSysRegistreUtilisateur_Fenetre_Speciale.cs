/*
 * Names the stored settings of a window that keeps a normal position and size, a separate
 * maximised size and position, a maximise flag, a configuration string and a toggle flag. Each
 * Description string is the registry key and each TypeConverter names the type of the stored
 * value. Every member has a DefaultValue. Numbering starts at 0 here.
 */
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Fenetre_Speciale : int
    {
        /// <summary>
        /// Left and Top default to -1, unlike the maximised Left and Top further down, which
        /// default to 0.
        /// </summary>
        [Description("Position_Fenetre_Left")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-1)]
        Fenetre_Position_Left = 0,
        
        [Description("Position_Fenetre_Top")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-1)]
        Fenetre_Position_Top = 1,

        [Description("Position_Fenetre_Height")]
        [TypeConverter(typeof(int))]
        [DefaultValue(550)]
        Fenetre_Position_Height = 2,

        [Description("Position_Fenetre_Width")]
        [TypeConverter(typeof(int))]
        [DefaultValue(152)]
        Fenetre_Position_Width = 3,

        [Description("Position_Fenetre_Max_Height")]
        [TypeConverter(typeof(int))]
        [DefaultValue(152)]
        Fenetre_Position_Max_Height = 4,

        [Description("Position_Fenetre_Max_Width")]
        [TypeConverter(typeof(int))]
        [DefaultValue(550)]
        Fenetre_Position_Max_Width = 5,
        
        [Description("Position_Fenetre_Maximiser")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Fenetre_Position_Maximiser = 6,
        
        [Description("Position_Fenetre_Top_Maximiser")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Fenetre_Position_Top_Maximiser = 7,
        
        [Description("Position_Fenetre_Left_Maximiser")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Fenetre_Position_Left_Maximiser = 8,

        /// <summary>
        /// Its key is the bare word Configuration, with no Position_Fenetre_ prefix, and it holds a
        /// string.
        /// </summary>
        [Description("Configuration")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        Fenetre_Configuration = 9,

        [Description("Position_Fenetre_Basculer")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Fenetre_Position_Basculer = 10,
    }
}
