/*
 * Names the alert settings kept in the registry: colours stored as int, enable flags stored as
 * bool, delay durations stored as int, and three bool options for rebuilding alerts. Each
 * Description string is the registry key, including its exact mixed case, since that string rather
 * than the member name is what is stored. Most members carry a DefaultValue, but several do not.
 * Values run from 0 to 28 without gaps.
 */
using System.ComponentModel;

namespace ObvaLio
{
    /// <summary>
    /// Marquer [Reflection.Obfuscation(Exclude = True)] par l'outil Eazfuscator.NET pour ignorer l'énumération dans le code offusqué car accédé dynamiquement par rélexion (valeur string passée à la sérialisation du registre)
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)] 
    public enum eCleSysRegistre_Alertes : int
    {
        [Description("couleur_alerte_manuelle")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-5374035)]
        Couleur_Alerte_Manuelle = 0,

        /// <summary>
        /// No DefaultValue is attached to this colour, nor to Couleur_Alerte_Trop_Tot,
        /// Duree_Delta_Trop_Tot, Activer_Alerte_Risque_Trop_Tard and Duree_Delta_Trop_Tard below.
        /// </summary>
        [Description("couleur_erreur_cycle")]
        [TypeConverter(typeof(int))]
        Couleur_Erreur_Cycle = 1,

        [Description("activer_alerte_trop_tot")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Trop_Tot = 2,
        
        [Description("couleur_alerte_trop_tot")]
        [TypeConverter(typeof(int))]
        Couleur_Alerte_Trop_Tot = 3,
      
        [Description("activer_alerte_trop_tard")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Trop_Tard = 4,
        
        [Description("couleur_alerte_trop_tard")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-17664)]
        Couleur_Alerte_Trop_Tard = 5,

        [Description("duree_delta_trop_tot")]
        [TypeConverter(typeof(int))]
        Duree_Delta_Trop_Tot = 6,

        /// <summary>
        /// Unlike the other Activer_ flags in this enum, this one has no DefaultValue; its colour
        /// just below defaults to -256.
        /// </summary>
        [Description("activer_alerte_risque_trop_tard")]
        [TypeConverter(typeof(bool))]
        Activer_Alerte_Risque_Trop_Tard = 7,

        [Description("couleur_alerte_risque_trop_tard")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-256)]
        Couleur_Alerte_Risque_Trop_Tard = 8,

        [Description("duree_delta_trop_tard")]
        [TypeConverter(typeof(int))]
        Duree_Delta_Trop_Tard = 9,

        /// <summary>
        /// The only duration key with a DefaultValue, 120; the too-early and too-late deltas above
        /// have none.
        /// </summary>
        [Description("duree_delta_risque_trop_tard")]
        [TypeConverter(typeof(int))]
        [DefaultValue(120)]
        Duree_Delta_Risque_Trop_Tard = 10,

        /// <summary>
        /// Its key capitalises Systeme, unlike the lowercase keys around it; the default -16551 is
        /// shared with Couleur_Alerte_Marqueur.
        /// </summary>
        [Description("couleur_alerte_Systeme")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-16551)]
        Couleur_Alertes_Systeme = 11,

        /// <summary>
        /// The member name Couleur_Erreur_Erreur and its key couleur_alerte_erreur differ; the
        /// registry sees only the key.
        /// </summary>
        [Description("couleur_alerte_erreur")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-43776)]
        Couleur_Erreur_Erreur = 12,

        [Description("couleur_alerte_notifications")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-26368)]
        Couleur_Alerte_Notification = 13,

        [Description("couleur_alerte_utilisateur")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-16711681)]
        Couleur_Alerte_Utilisateur = 14,

        [Description("activer_alerte_erreur_trop_tot")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Erreur_Trop_tot = 15,

        [Description("activer_alerte_erreur_date_debut")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Erreur_Date_debut = 16,

        [Description("activer_alerte_erreur_date_fin")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Erreur_Date_Fin = 17,

        [Description("activer_alerte_erreur_tache_amont")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Erreur_Tache_Amont = 18,

        [Description("activer_alerte_erreur_cycle")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Erreur_Cycle = 19,

        [Description("activer_alerte_notif_trop_tot")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Notification_Trop_Tot = 20,

        [Description("activer_alerte_notif_tache_amont")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Notification_Tache_Amont = 21,

        /// <summary>
        /// The key keeps a capital C in Chevauchement.
        /// </summary>
        [Description("activer_alerte_notif_verrou_Chevauchement")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Notification_Verrou_Chevauchement = 22,

        /// <summary>
        /// The member says Commencee where the key says tache_start.
        /// </summary>
        [Description("activer_alerte_notif_verrou_tache_start")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Notification_Verrou_Tache_Commencee = 23,

        [Description("couleur_alerte_marqueur")]
        [TypeConverter(typeof(int))]
        [DefaultValue(-16551)]
        Couleur_Alerte_Marqueur = 24,

        /// <summary>
        /// Of the three rebuild options, Date and Definitives default to true and Terminer to
        /// false.
        /// </summary>
        [Description("reconstruire_alerte_option_date")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Reconstruire_Alerte_Option_Date = 25,

        [Description("reconstruire_alerte_option_definitives")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Reconstruire_Alerte_Option_Definitives = 26,

        [Description("reconstruire_alerte_option_terminer")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(false)]
        Reconstruire_Alerte_Option_Terminer = 27,

        /// <summary>
        /// Like the notification enable flags numbered 20 to 23, this one defaults to true.
        /// </summary>
        [Description("activer_alerte_notif_tache_deplanifiee")]
        [TypeConverter(typeof(bool))]
        [DefaultValue(true)]
        Activer_Alerte_Notification_Tache_Deplanifiee = 28
    }
}
