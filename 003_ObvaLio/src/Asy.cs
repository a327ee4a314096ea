namespace ObvaLio
{
    /// <summary>
    /// Constants shared by the layer's files: the resource key of its texts and the import flag.
    /// </summary>
    internal static class Asy
    {
        /// <summary>
        /// Resource key of this layer's texts (0 to 2 are the kernel's, the client's and
        /// AppConnect's). No resource set is registered under it, so GetText gives the default text.
        /// </summary>
        public static int Id_Res { get; } = 3;

        /// <summary>
        /// An import field starting with "@" is skipped: the assignment is left as it is.
        /// </summary>
        public const string FLAG_IGNORE_IMPORT = "@";
    }
}
