/*
 * Names the registry chapters and the alert classes. Each chapter member carries a Description
 * string that differs from its member name.
 */
using System.ComponentModel;

namespace ObvaLio
{
    #region "Enumération eChapitresRegistre"
    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eChapitreSysRegistre
    {
        [Description("information_base")]
        Information_Base,
        [Description("configuration_generale")]
        Configuration_General,
        /// <summary>
        /// The member name and its Description text do not match, e.g. Configuration_Ordonnancement
        /// carries "configuration_ordo", so the text must be read from the attribute, not from
        /// ToString.
        /// </summary>
        [Description("configuration_ordo")]
        Configuration_Ordonnancement,
        [Description("recherche")]
        Recherche,
        [Description("general")]
        General,
        [Description("configuration_jours_feries")]
        Jours_Feries,
        [Description("alertes")]
        Alertes
    }

    [System.Reflection.Obfuscation(Exclude = true)]
    public enum eChapitreSysRegistreUtilisateur
    {
        /// <summary>
        /// Unlike the chapters in the other enum, this text keeps its capital letters.
        /// </summary>
        [Description("Configuration_Generale")]
        Configuration_Generale
    }
    #endregion

    #region "Enumération eClasse_Alerte"
    public enum eClasse_Alerte
    {
        Notification,
        Erreur
    }
    #endregion

}
