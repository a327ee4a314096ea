/*
 * Defines the keys for the export settings; each member carries attributes giving its text key,
 * the type of its value and, for some, a default value.
 */
namespace ObvaLio {
    /// <summary>
    /// Members take implicit values from 0 to 10 in declaration order, so inserting or reordering a
    /// member shifts the number of every later one.
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eCleSysRegistre_Export {
        /// <summary>
        /// The Description text differs in case from the member name (Activer_export_auto against
        /// Activer_Export_Auto), so the exact key comes from Description, not from the member name.
        /// </summary>
        [System.ComponentModel.Description("Activer_export_auto")]
        [System.ComponentModel.TypeConverter(typeof(bool))]
        Activer_Export_Auto,
        [System.ComponentModel.Description("Dossier_export")]
        [System.ComponentModel.TypeConverter(typeof(string))]
        Dossier_Export,
        [System.ComponentModel.Description("Activer_export_charge")]
        [System.ComponentModel.TypeConverter(typeof(bool))]
        Activer_Export_Charge,
        [System.ComponentModel.Description("Mode_date_debut")]
        [System.ComponentModel.TypeConverter(typeof(int))]
        Mode_Date_Debut,
        /// <summary>
        /// The two week offsets default to 0 here, while the date modes above and below declare no
        /// default.
        /// </summary>
        [System.ComponentModel.Description("Nb_semaines_decalage_avant")]
        [System.ComponentModel.TypeConverter(typeof(int))]
        [System.ComponentModel.DefaultValue(0)]
        Nb_Semaines_Decalage_Avant,
        [System.ComponentModel.Description("Mode_date_fin")]
        [System.ComponentModel.TypeConverter(typeof(int))]
        Mode_Date_Fin,
        [System.ComponentModel.Description("Nb_semaines_decalage_apres")]
        [System.ComponentModel.TypeConverter(typeof(int))]
        [System.ComponentModel.DefaultValue(0)]
        Nb_Semaines_Decalage_Apres,
        [System.ComponentModel.Description("Compteur_export")]
        [System.ComponentModel.TypeConverter(typeof(int))]
        Compteur_export,
        /// <summary>
        /// Of the four version flags, V1 to V3 default to false.
        /// </summary>
        [System.ComponentModel.Description("Activer_export_V1")]
        [System.ComponentModel.TypeConverter(typeof(bool))]
        [System.ComponentModel.DefaultValue(false)]
        Activer_Export_V1,
        [System.ComponentModel.Description("Activer_export_V2")]
        [System.ComponentModel.TypeConverter(typeof(bool))]
        [System.ComponentModel.DefaultValue(false)]
        Activer_Export_V2,
        [System.ComponentModel.Description("Activer_export_V3")]
        [System.ComponentModel.TypeConverter(typeof(bool))]
        [System.ComponentModel.DefaultValue(false)]
        Activer_Export_V3,
        /// <summary>
        /// V4 is the only version flag that defaults to true.
        /// </summary>
        [System.ComponentModel.Description("Activer_export_V4")]
        [System.ComponentModel.TypeConverter(typeof(bool))]
        [System.ComponentModel.DefaultValue(true)]
        Activer_Export_V4
    }
}
