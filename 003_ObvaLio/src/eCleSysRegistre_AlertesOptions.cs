using System;
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistre_AlertesOptions : int
    {
        /// <summary>
        /// All three exclusion flags default to false.
        /// </summary>
        [Description("exclure_taches_supprimees")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Exclure_Taches_Supprimees = 0,

        [Description("exclure_alertes_cycles")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Exclure_Alertes_Cycle = 1,

        [Description("exclure_taches_avant")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Exclure_Tache_Avant = 2,
        
        /// <summary>
        /// No default is declared, because a DateTime cannot be an attribute constant.
        /// </summary>
        [Description("date_tache_exclues")]
        [TypeConverter(typeof(DateTime))]
        Date_Tache_Exclues = 3
    }
}
