using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Fenetre_Recherche_Tache : int
    {
        /// <summary>
        /// Defaults match the scheduling window: position -1, -1 and size 832 wide by 628 high.
        /// Values run from 0 with no gaps.
        /// </summary>
        [Description("Mode_Affichage_Fenetre")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Fenetre_Mode_Affichage = 0,

        [Description("Position_Fenetre_Left")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-1)]
        Fenetre_Position_Left = 1,
        
        [Description("Position_Fenetre_Top")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-1)]
        Fenetre_Position_Top = 2,

        /// <summary>
        /// Height 628 is listed before width 832, the same order as in the other window enums.
        /// </summary>
        [Description("Position_Fenetre_Height")]
        [TypeConverter(typeof(int))]
        [DefaultValue(628)]
        Fenetre_Position_Height = 3,

        [Description("Position_Fenetre_Width")]
        [TypeConverter(typeof(int))]
        [DefaultValue(832)]
        Fenetre_Position_Width = 4
    }
}
