using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Calcul_Besoins : int
    {
        /// <summary>
        /// No default is declared because a DateTime cannot be an attribute constant, so whoever
        /// reads this key has to supply its own fallback.
        /// </summary>
        [Description("Date_Debut")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Debut = 0,

        /// <summary>
        /// Same rule as the start date: there is no declared default.
        /// </summary>
        [Description("Date_Fin")]
        [TypeConverter(typeof(System.DateTime))]
        Date_Fin = 1,
        
        [Description("Radio_Date_Debut")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Radio_Date_Debut = 2,

        [Description("Radio_Date_Fin")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Radio_Date_Fin = 3,

        /// <summary>
        /// Paired with Valeur_Jour_Sem_Apres. Both default to 0, as do the radio and combo
        /// selections.
        /// </summary>
        [Description("Valeur_Jour_Sem_Avant")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Valeur_Jour_Sem_Avant = 4,

        [Description("Valeur_Jour_Sem_Apres")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Valeur_Jour_Sem_Apres = 5,

        [Description("Combo_Jour_Sem_Avant")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Combo_Jour_Sem_Avant = 6,

        [Description("Combo_Jour_Sem_Apres")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Combo_Jour_Sem_Apres = 7,
    }
}
