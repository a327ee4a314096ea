/// <summary>
/// Stand-in for the helper that turned the hidden strings of this library back into text. It
/// decodes nothing: each call gives a neutral placeholder made of its seed and its number.
/// It sits in the root namespace so that its callers in AppConnect.* and WelvoMex.* all see it.
/// </summary>
internal static class cc
{
    internal static string oj(string s, int n)
    {
        return s + "_" + n.ToString();
    }
}
