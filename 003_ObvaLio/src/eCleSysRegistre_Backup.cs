using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistre_Backup : int
    {
        /// <summary>
        /// Neither the two activation flags nor the folder declare a default. Only the minimum day
        /// count does, with 60.
        /// </summary>
        [Description("Activer_centralisation_backup")]
        [TypeConverter(typeof(bool))]
        Activer_Centralisation_Backup = 0,

        [Description("Dossier_centralisation_backup")]
        [TypeConverter(typeof(string))]
        Dossier_Centralisation_Backup = 1,

        [Description("Activer_epuration_backup")]
        [TypeConverter(typeof(bool))]
        Activer_Epuration_Backup = 2,

        [Description("Nb_jours_min_epuration_backup")]
        [TypeConverter(typeof(int))]
        [DefaultValue(60)]
        Nb_Jours_Min_Epuration_Backup = 3
    }
}
