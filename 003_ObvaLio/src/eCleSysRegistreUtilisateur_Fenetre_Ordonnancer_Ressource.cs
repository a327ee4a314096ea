using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Fenetre_Ordonnancer_Ressource : int 
    {

        /// <summary>
        /// Uses the same Description texts and the same defaults as the task search window:
        /// position -1, -1 and size 832 wide by 628 high.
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

        [Description("Position_Fenetre_Height")]
        [TypeConverter(typeof(int))]
        [DefaultValue(628)]
        Fenetre_Position_Height = 3,

        [Description("Position_Fenetre_Width")]
        [TypeConverter(typeof(int))]
        [DefaultValue(832)]
        Fenetre_Position_Width = 4,

        /// <summary>
        /// This is the only key here without a counterpart in the search window enum. It defaults
        /// to true.
        /// </summary>
        [Description("Affiche_Liste_A_Planifier")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Affiche_Liste_A_Planifier = 5
    }
}
