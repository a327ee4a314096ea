/*
 * Names the stored options of a histogram view: which series are drawn, whether their values are
 * printed, the selection type, per-group and per-resource histogram flags, the selected list and
 * the chosen scale type. Each member's Description is the key written to the registry and its
 * TypeConverter names the stored type. The System.Collections import serves the ArrayList type on
 * the selected-list key.
 */
using System.ComponentModel;
using System.Collections;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistreUtilisateur_Histogramme : int
    {
        [Description("AfficherCharge")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Histogramme_AfficherCharge = 0,

        [Description("AfficherChargeAPlanifier")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Histogramme_AfficherChargeAPlanifier = 1,

        [Description("AfficherDisponibilite")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Histogramme_AfficherDisponibilite = 2,

        [Description("AfficherCapacite")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Histogramme_AfficherCapacite = 3,

        /// <summary>
        /// Of the four value-display flags from here on, only AfficherValeurDisponibilite defaults
        /// to true; the other three default to false.
        /// </summary>
        [Description("AfficherValeurCharge")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Histogramme_AfficherValeurCharge = 4,

        [Description("AfficherValeurChargeAPlanifier")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Histogramme_AfficherValeurChargeAPlanifier = 5,

        [Description("AfficherValeurDisponibilite")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Histogramme_AfficherValeurDisponibilite = 6,

        [Description("AfficherValeurCapacite")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Histogramme_AfficherValeurCapacite = 7,

        /// <summary>
        /// Byte-typed with default 0, like the scale type at the end.
        /// </summary>
        [Description("TypeSelection")]
        [TypeConverter(typeof(byte))]
        [DefaultValue(0)]
        Histogramme_TypeSelection = 8,

        [Description("AjouterHistogrammeParGroupe")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Histogramme_AjouterHistogrammeParGroupe = 9,

        [Description("AjouterHistogrammeParRessource")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Histogramme_AjouterHistogrammeParRessource = 10,

        /// <summary>
        /// The only member in this enum without a DefaultValue; its value is an ArrayList rather
        /// than a scalar, and its key keeps the spelling ListeSelectionee.
        /// </summary>
        [Description("ListeSelectionee")]
        [TypeConverter(typeof(ArrayList))]
        Histogramme_ListeSelectionee = 11,

        [Description("TypeEchelleSelectionnee")]
        [TypeConverter(typeof(byte))]
        [DefaultValue(0)]
        Histogramme_TypeEchelleSelectionnee = 12,
    }
}
