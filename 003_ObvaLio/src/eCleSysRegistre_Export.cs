/*
 * Names the automatic export settings kept in the registry: on/off flags, the export folder, how
 * the start and end dates are chosen with week offsets on each side, an export counter, and four
 * per-version enable flags. Each Description is the registry key and its TypeConverter names the
 * stored type.
 */
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistre_Export : int
    {
        [Description("Activer_export_auto")]
        [TypeConverter(typeof(bool))]
        Activer_Export_Auto = 0,

        [Description("Dossier_export")]
        [TypeConverter(typeof(string))]
        Dossier_Export = 1,

        [Description("Activer_export_charge")]
        [TypeConverter(typeof(bool))]
        Activer_Export_Charge = 2,

        /// <summary>
        /// The start and end date modes are int with no DefaultValue, while their week offsets
        /// default to 0.
        /// </summary>
        [Description("Mode_date_debut")]
        [TypeConverter(typeof(int))]
        Mode_Date_Debut = 3,

        [Description("Nb_semaines_decalage_avant")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Nb_Semaines_Decalage_Avant = 4,

        [Description("Mode_date_fin")]
        [TypeConverter(typeof(int))]
        Mode_Date_Fin = 5,

        [Description("Nb_semaines_decalage_apres")]
        [TypeConverter(typeof(int))]
        [DefaultValue(0)]
        Nb_Semaines_Decalage_Apres = 6,

        /// <summary>
        /// Member and key both keep the lowercase export, and no DefaultValue is given.
        /// </summary>
        [Description("Compteur_export")]
        [TypeConverter(typeof(int))]
        Compteur_export = 7,

        /// <summary>
        /// Of the four version flags, only Activer_Export_V4 defaults to true.
        /// </summary>
        [Description("Activer_export_V1")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Activer_Export_V1 = 8,

        [Description("Activer_export_V2")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Activer_Export_V2 = 9,

        [Description("Activer_export_V3")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Activer_Export_V3 = 10,

        [Description("Activer_export_V4")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Export_V4 = 11
    }
}
