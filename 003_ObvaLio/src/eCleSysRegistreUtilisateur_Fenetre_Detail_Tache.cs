using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Fenetre_Detail_Tache : int
    {
        /// <summary>
        /// Numbering starts at 1, so default(enum), which is 0, names no member here. The
        /// Description text "IdOnglet" differs from the member name.
        /// </summary>
        [Description("IdOnglet")]
        [TypeConverter(typeof(int))]
        Dernier_Onglet = 1,
        
        /// <summary>
        /// No default is declared, unlike the two keys below.
        /// </summary>
        [Description("IdRadioEntite")]
        [TypeConverter(typeof(int))]
        Derniere_Entite = 2,

        [Description("IdRadioDureeFin")]
        [TypeConverter(typeof(int))]
        [DefaultValue(1)]
        Radio_Duree_Fin = 3,

        [Description("IdTypeEntite")]
        [TypeConverter(typeof(int))]
        [DefaultValue(1)]
        Dernier_Type_Entite = 4
    }
}
