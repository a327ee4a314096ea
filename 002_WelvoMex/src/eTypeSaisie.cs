/*
 * Lists the four values of eTypeSaisie; Consultation is zero, so it is the default value.
 */
namespace WelvoMex {
    public enum eTypeSaisie {
        Consultation,
        Ajout,
        Modification,
        Suppression
    }
}
