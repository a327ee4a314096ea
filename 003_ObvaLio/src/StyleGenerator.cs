using System;
using System.Collections.Generic;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// Edits the inline style of an HTML element ("color: blue; background-color: LightGrey"):
    /// the text is parsed into properties, changed, and written back in the same order.
    /// </summary>
    public class StyleGenerator
    {
        private readonly List<KeyValuePair<string, string>> _lstStyles = new List<KeyValuePair<string, string>>();

        /// <summary>Replaces the properties by those of the text (null or empty gives none).</summary>
        public void ParseStyleString(string p_strStyle)
        {
            _lstStyles.Clear();
            if (string.IsNullOrEmpty(p_strStyle))
                return;
            foreach (string strDeclaration in p_strStyle.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int intPos = strDeclaration.IndexOf(':');
                if (intPos > 0)
                    SetStyle(strDeclaration.Substring(0, intPos), strDeclaration.Substring(intPos + 1));
            }
        }

        /// <summary>Sets a property, in its place when it exists, else at the end.</summary>
        public void SetStyle(string p_strNom, string p_strValeur)
        {
            string strNom = p_strNom.Trim().ToLowerInvariant();
            int intIndex = _lstStyles.FindIndex(s => s.Key == strNom);
            var oStyle = new KeyValuePair<string, string>(strNom, p_strValeur.Trim());
            if (intIndex >= 0)
                _lstStyles[intIndex] = oStyle;
            else
                _lstStyles.Add(oStyle);
        }

        public void RemoveStyle(string p_strNom)
        {
            string strNom = p_strNom.Trim().ToLowerInvariant();
            _lstStyles.RemoveAll(s => s.Key == strNom);
        }

        public string GetStyleString()
        {
            return string.Concat(_lstStyles.Select(s => s.Key + ": " + s.Value + ";"));
        }
    }
}
