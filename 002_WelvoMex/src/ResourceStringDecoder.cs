namespace WelvoMex
{
    /// <summary>
    /// Plain stand-in for the decoder of the program's hidden strings: it decodes nothing and
    /// returns a neutral placeholder made of the number it is given.
    /// </summary>
    internal static class ResourceStringDecoder
    {
        public static string LookupString(int index)
        {
            return "#" + index;
        }
    }
}
