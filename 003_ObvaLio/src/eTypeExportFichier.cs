
/*
 * Defines the export formats as enum members, each carrying attribute metadata: a source string, a
 * visibility flag and, for five members, an image key, a localisation key and a readable
 * description.
 */
namespace ObvaLio {
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eTypeExportFichier {
        /// <summary>
        /// Tableur and XLSX carry the same source string "xlsx", so that value alone does not tell
        /// the two members apart.
        /// </summary>
        [Attribut_Source("xlsx")]
        [Attribut_Visible(true)]
        Tableur,
        [Attribut_Source("xlsx")]
        [Attribut_Image("fichier_xlsx16")]
        [Attribut_Localisation("_#1140")]
        [Attribut_Source_Localisation("1")]
        [Attribut_Visible(true)]
        [System.ComponentModel.Description("Fichier Classeur Excel (*.xlsx)")]
        XLSX,
        /// <summary>
        /// Both CSV members share the source "csv"; only their image, localisation key and
        /// description differ.
        /// </summary>
        [Attribut_Source("csv")]
        [Attribut_Image("fichier_point_virgule")]
        [Attribut_Localisation("_#1141")]
        [Attribut_Source_Localisation("1")]
        [Attribut_Visible(true)]
        [System.ComponentModel.Description("Fichier CSV (séparateur: point-virgule (.csv)")]
        CSV_pointvirgule,
        [Attribut_Source("csv")]
        [Attribut_Image("fichier_virgule")]
        [Attribut_Localisation("_#1142")]
        [Attribut_Source_Localisation("1")]
        [Attribut_Visible(true)]
        [System.ComponentModel.Description("Fichier CSV (séparateur: virgule (.csv)")]
        CSV_virgule,
        [Attribut_Source("txt")]
        [Attribut_Image("fichier_tabulation")]
        [Attribut_Localisation("_#1143")]
        [Attribut_Source_Localisation("1")]
        [Attribut_Visible(true)]
        [System.ComponentModel.Description("Fichier texte (séparateur: tabulation) (*.txt)")]
        TXT_tab,
        /// <summary>
        /// Html is the first member marked not visible; from here on every member carries
        /// Attribut_Visible(false).
        /// </summary>
        [Attribut_Source("html")]
        [Attribut_Image("fichier_html")]
        [Attribut_Localisation("_#1903")]
        [Attribut_Source_Localisation("1")]
        [Attribut_Visible(false)]
        [System.ComponentModel.Description("Fichier HTML (*.html)")]
        Html,
        /// <summary>
        /// WPF and Graphique carry only a source and a visibility flag, with no image, localisation
        /// or description.
        /// </summary>
        [Attribut_Source("wpf")]
        [Attribut_Visible(false)]
        WPF,
        [Attribut_Source("graphique")]
        [Attribut_Visible(false)]
        Graphique
    }
}
