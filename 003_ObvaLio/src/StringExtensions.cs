/*
 * Swaps the digit run inside an identifier-like string for given text, such as "item12" becoming
 * "itemX". Both wrappers pass a pattern anchored at the string end, and Replace_Format replaces
 * only the Num capture of each match.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace ObvaLio
{
    static class StringExtensions
    {
        public static string Replace_Format_MiddleInt(this string p_strSource, string p_replace)
        {
            // Digits need a letter, underscore or hyphen before them and at least one more
            // character after them, so "ab12c" changes but "ab12" does not.
            const string c_format = @"(?<prev>[a-zA-Z_\-]{1,})(?<Num>[0-9]{1,})(?<end>[a-zA-Z_\-0-9]{1,})$";
            return p_strSource.Replace_Format(c_format, p_replace);
        }

        public static string Replace_Format_LastInt(this string p_strSource, string p_replace)
        {
            const string c_format = @"(?<prev>[a-zA-Z_-]{1,})(?<Num>[0-9]{1,})$";
            return p_strSource.Replace_Format(c_format, p_replace);
        }

        public static string Replace_Format(this string p_strSource, string p_format, string p_replace)
        {
            // Null or empty input comes back unchanged, so the regex never runs.
            if (string.IsNullOrEmpty(p_strSource))
            { return p_strSource; }
            return System.Text.RegularExpressions.Regex.Replace(p_strSource,
                p_format,
                   delegate (System.Text.RegularExpressions.Match match)
                   {
                       System.Text.RegularExpressions.Group txt = match.Groups["Num"];
                       if (txt.Success == false)
                       { return match.Value; }

                       // Num's index counts from the start of the input, so subtracting
                       // match.Index gives its offset inside the match. For "item12", the offset
                       // is 4 and the length is 2.
                       return match.Value.Remove(txt.Index - match.Index, txt.Length)
                           .Insert(txt.Index - match.Index, p_replace);
                   });
        }
    }
}
