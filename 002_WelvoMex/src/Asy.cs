/*
 * Holds read-only static values; IdRes (0) is the resource index used for text lookups.
 */
namespace WelvoMex
{
    internal static class Asy
    {
        // Constantes de classe
        public static int IdRes { get; } = 0;
        public static int Revision { get; } = 3;
    }
}
