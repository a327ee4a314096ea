/*
 * Holds integer-backed enums nested in an internal static class, so they are written as
 * appEnumerations.eTypeImpositionCadence and can be used only inside this assembly.
 */
namespace ObvaLio
{
    internal static class appEnumerations
    {
        #region ==== PARAMETRES DES OF, POSTES, ARTICLES ET OPERATIONS
        #region Types de gestion de la disponibilité

        public enum eTypeImpositionCadence : int
        {
            /// <summary>
            /// Zero is the default of an unassigned field of this enum type, so an unset value
            /// reads as Non_Imposer.
            /// </summary>
            Non_Imposer = 0,
            Cadence_Imposer = 1,
            Cadence_Imposer_Quantite = 2,
            Cadence_Imposer_Quantite_1_Element = 3,
            Cadence_Imposer_Quantite_2_Elements = 4,
        }
        #endregion

        public enum eTypeImpositionReglage : int
        {
            Non_Imposer = 0,
            Reglage_Imposer = 1,
            Reglage_Imposer_1_Element = 2,
            Reglage_Imposer_2_Elements = 3,
        }
        #endregion
    }
}
