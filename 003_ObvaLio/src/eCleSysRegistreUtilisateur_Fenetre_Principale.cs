using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Fenetre_Principale : int
    {
        /// <summary>
        /// Only this key declares a default (2). The four position keys and the last-post key have
        /// none, so readers must handle a missing value.
        /// </summary>
        [Description("Mode_Affichage_Fenetre")]
        [TypeConverter(typeof(int))]
        [DefaultValue(2)]
        Fenetre_Mode_Affichage = 0,

        [Description("Position_Fenetre_Left")]
        [TypeConverter(typeof(int))]
        Fenetre_Position_Left = 1,

        [Description("Position_Fenetre_Top")]
        [TypeConverter(typeof(int))]
        Fenetre_Position_Top = 2,

        [Description("Position_Fenetre_Height")]
        [TypeConverter(typeof(int))]
        Fenetre_Position_Height = 3,

        [Description("Position_Fenetre_Width")]
        [TypeConverter(typeof(int))]
        Fenetre_Position_Width = 4,

        /// <summary>
        /// The text is "Dernier_Poste_Fenetre", with its words ordered differently from the member
        /// name.
        /// </summary>
        [Description("Dernier_Poste_Fenetre")]
        [TypeConverter(typeof(string))]
        Fenetre_Dernier_Poste = 5
    }
}
