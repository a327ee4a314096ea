/*
 * Two enums pair each member with a localisation key attribute and a French display description,
 * and the field-type enum also gives each member an ordering attribute; the numeric values are
 * what the members stand for in code, while the attributes carry display text and position.
 */
namespace ObvaLio
{
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eFaction
    {
        [Attribut_Localisation("_#1126")]
        [System.ComponentModel.Description("Jour")]
        Jour = 0,
        [Attribut_Localisation("_#1127")]
        [System.ComponentModel.Description("Nuit")]
        Nuit,
        [Attribut_Localisation("_#1128")]
        [System.ComponentModel.Description("Matin")]
        Matin,
        [Attribut_Localisation("_#1904")]
        [System.ComponentModel.Description("Après Midi")]
        Apres_Midi
    }

    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eNumTypeZone
    {

        [Attribut_Localisation("_#0854")]
        [Attribut_Ordre(1)]
        [System.ComponentModel.Description("Texte (par défaut)")]
        Texte = 0,

        [Attribut_Localisation("_#0962")]
        [Attribut_Ordre(2)]
        [System.ComponentModel.Description("Nombre entier")]
        Entier = 1,

        [Attribut_Localisation("_#0963")]
        [Attribut_Ordre(3)]
        [System.ComponentModel.Description("Nombre 2 décimales")]
        Decimale2 = 2,

        [Attribut_Localisation("_#0964")]
        [Attribut_Ordre(4)]
        [System.ComponentModel.Description("Nombre 3 décimales")]
        Decimale3 = 3,

        [Attribut_Localisation("_#0965")]
        [Attribut_Ordre(5)]
        [System.ComponentModel.Description("Date")]
        Date_Simple = 4,

        [Attribut_Localisation("_#0966")]
        [Attribut_Ordre(6)]
        [System.ComponentModel.Description("Date et heure")]
        Date_Heure = 5,

        [Attribut_Localisation("_#0967")]
        [Attribut_Ordre(7)]
        [System.ComponentModel.Description("Case à cocher")]
        CheckBox = 6,

        [Attribut_Localisation("_#0968")]
        [Attribut_Ordre(8)]
        [System.ComponentModel.Description("Adresse de messagerie")]
        Email = 7,

        [Attribut_Localisation("_#0969")]
        [Attribut_Ordre(9)]
        [System.ComponentModel.Description("Numéro de téléphone")]
        Telephone = 8,

        [Attribut_Localisation("_#1117")]
        [Attribut_Ordre(10)]
        [System.ComponentModel.Description("Répertoire de données")]
        Repertoire = 9,

        [Attribut_Localisation("_#1118")]
        [Attribut_Ordre(11)]
        [System.ComponentModel.Description("Fichier de données")]
        Fichier = 10,

        [Attribut_Localisation("_#1119")]
        [Attribut_Ordre(12)]
        [System.ComponentModel.Description("Adresse internet")]
        Url = 11,

        [Attribut_Localisation("_#1665")]
        [Attribut_Ordre(14)]
        [System.ComponentModel.Description("Lancement d'application")]
        Lancement_Application = 12,

        [Attribut_Localisation("_#1666")]
        [Attribut_Ordre(15)]
        [System.ComponentModel.Description("Donnée programmable")]
        Donnee_Programmable = 13,

        /// <summary>
        /// Its Attribut_Ordre of 13 sits between Url (12) and Lancement_Application (14), so
        /// ordering by that attribute places it there rather than last, as its value 40 would; it
        /// is the only member marked with Attribut_Separateur.
        /// </summary>
        [Attribut_Localisation("_#1356")]
        [Attribut_Ordre(13)]
        [Attribut_Separateur(true)]
        [System.ComponentModel.Description("Donnée de référence")]
        Donnees_Reference = 40
    }
}
