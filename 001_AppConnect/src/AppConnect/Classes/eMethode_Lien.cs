/*
 * Defines three codes 0 to 2; an unset field reads as Lineaire.
 */
namespace AppConnect.Classes {
    public enum eMethode_Lien {
        Lineaire,
        Enumeration,
        Formule
    }
}
