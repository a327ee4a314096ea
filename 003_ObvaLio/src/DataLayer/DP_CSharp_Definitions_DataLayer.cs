using System.ComponentModel;

#pragma warning disable

namespace ObvaLio.DataLayer {
    /// <summary>
    /// Énumération pour connaître l'état du lock
    /// </summary>
    public enum eTypeLock {
        /// <summary>
        /// The Description string is the stored text of the lock state; Aucun is stored as "VIDE".
        /// </summary>
        [Description("VIDE")]
        Aucun = 0,
        [Description("UPDATE")]
        Update = 1,
        [Description("MAINT")]
        Maintenance = 2,
        /// <summary>
        /// Mise_A_Jour is stored as "ALTER", not "UPDATE"; "UPDATE" belongs to Update.
        /// </summary>
        [Description("ALTER")]
        Mise_A_Jour = 3
    }


    /// <summary>
    /// Énumération pour connaître le type de notification en interne de la DLL
    /// </summary>
    public enum eTypeNotification {
        /// <summary>
        /// Values start at 1, so 0 is not a member.
        /// </summary>
        Attente_Lock = 1,
        Liberation_Lock = 2
    }

    /// <summary>
    /// Énumération et valeurs pour connaître les droits possibles de la session
    /// </summary>
    public enum eTypeSession {
        /// <summary>
        /// Session en Lecture/Ecriture
        /// </summary>
        Modification = 1,
        /// <summary>
        /// Session en maj
        /// </summary>
        Mise_A_Jour = 2,
        /// <summary>
        /// Session en consultation
        /// </summary>
        Consultation = 3,
        /// <summary>
        /// Session en mode Maintenance
        /// </summary>
        Maintenance = 4
    }
}
