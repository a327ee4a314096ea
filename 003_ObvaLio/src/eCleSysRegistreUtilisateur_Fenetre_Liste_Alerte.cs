/*
 * Names each stored setting of the alert list window: display mode, position and size, docking
 * state, visibility, a first-launch flag and a string for the station. Each member's Description
 * string is the key read by reflection and written to the registry, and its TypeConverter names
 * the type of the value kept under that key. Every member carries a DefaultValue. The Description,
 * not the member name, is what gets stored, so values saved under an old Description string would
 * no longer be found if that string changed.
 */
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Fenetre_Liste_Alerte : int
    {
        /// <summary>
        /// The key reverses the member name's word order; the string stored is
        /// Mode_Affichage_Fenetre, not Fenetre_Mode_Affichage.
        /// </summary>
        [Description("Mode_Affichage_Fenetre")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Fenetre_Mode_Affichage = 0,

        [Description("Position_Fenetre_Left")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Fenetre_Position_Left = 1,
        
        [Description("Position_Fenetre_Top")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Fenetre_Position_Top = 2,

        [Description("Position_Fenetre_Height")]
        [TypeConverter(typeof(int))]
        [DefaultValue(600)]
        Fenetre_Position_Height = 3,

        [Description("Position_Fenetre_Width")]
        [TypeConverter(typeof(int))]
        [DefaultValue(270)]
        Fenetre_Position_Width = 4,

        [Description("Position_Fenetre_Dock")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Fenetre_Position_Dock = 5,
        
        [Description("Position_Fenetre_Dock_Droite")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Fenetre_Position_Dock_Droite = 6,

        [Description("Position_Fenetre_Dock_Reduced")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Fenetre_Position_Dock_Reduced = 7,

        [Description("Position_Fenetre_Visible")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Fenetre_Position_Visible = 8,

        /// <summary>
        /// Unlike its neighbours, this member's name keeps the Position_Fenetre_ prefix, matching
        /// its key; it is an int with default 2, not a bool.
        /// </summary>
        [Description("Position_Fenetre_Statut_Principal")]
        [TypeConverter(typeof(int))]
        [DefaultValue(2)]
        Position_Fenetre_Statut_Principal = 9,
        
        [Description("Position_Fenetre_Premier_Lancement")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Position_Fenetre_Premier_Lancement = 10,

        [Description("Position_Fenetre_Grip")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Fenetre_Position_Grip = 11,

        [Description("Position_Fenetre_Poste")]
        [TypeConverter(typeof(string))]
        [DefaultValue("")]
        Fenetre_Position_Poste = 12,
    }
}
