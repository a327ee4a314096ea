namespace AppConnect
{
    internal static class Asy
    {
        /// <summary>
        /// Read-only resource component identifier, fixed at 2 and shared through this class.
        /// </summary>
        public static int IdRes { get; } = 2;
    }
}
