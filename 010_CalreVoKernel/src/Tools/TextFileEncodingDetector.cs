/*
 * Reads the whole file into memory, first checks for byte order marks from the longest to the
 * shortest, and then scans every byte as UTF-8 sequences to decide between UTF-8 and the default
 * encoding.
 */
using System.IO;
using System.Text;

namespace CalreVo.Tools
{
    public static class TextFileEncodingDetector
    {
        /// <summary>
        /// Encodage d'un fichier texte : d'après sa marque d'ordre d'octets (UTF-8, UTF-16, UTF-32),
        /// sinon UTF-8 si ses octets non ASCII forment de l'UTF-8 valide, sinon p_DefautEncodage.
        /// </summary>
        public static Encoding DetectTextFileEncoding(string p_strFichier, Encoding p_DefautEncodage)
        {
            byte[] tabOctets = File.ReadAllBytes(p_strFichier);
            int n = tabOctets.Length;
            // UTF-32 LE is tested before UTF-16 LE because its mark FF FE 00 00 begins with the
            // UTF-16 LE mark FF FE.
            if (n >= 4 && tabOctets[0] == 0xFF && tabOctets[1] == 0xFE && tabOctets[2] == 0 && tabOctets[3] == 0)
                return Encoding.UTF32;
            // new UTF32Encoding(true, true) is big-endian and writes a byte order mark.
            if (n >= 4 && tabOctets[0] == 0 && tabOctets[1] == 0 && tabOctets[2] == 0xFE && tabOctets[3] == 0xFF)
                return new UTF32Encoding(true, true);
            if (n >= 3 && tabOctets[0] == 0xEF && tabOctets[1] == 0xBB && tabOctets[2] == 0xBF)
                return Encoding.UTF8;
            if (n >= 2 && tabOctets[0] == 0xFF && tabOctets[1] == 0xFE)
                return Encoding.Unicode;
            if (n >= 2 && tabOctets[0] == 0xFE && tabOctets[1] == 0xFF)
                return Encoding.BigEndianUnicode;

            bool blnNonAscii = false;
            int i = 0;
            while (i < n)
            {
                byte b = tabOctets[i];
                int intSuite;
                // The lead byte gives the number of continuation bytes; C0 and C1 (overlong
                // forms), F5 and above, and a stray continuation byte all fall back to the
                // default.
                if (b < 0x80) intSuite = 0;
                else if ((b & 0xE0) == 0xC0 && b >= 0xC2) intSuite = 1;
                else if ((b & 0xF0) == 0xE0) intSuite = 2;
                else if ((b & 0xF8) == 0xF0 && b <= 0xF4) intSuite = 3;
                else return p_DefautEncodage;
                // A sequence cut off by the end of the file falls back to the default: with n = 5,
                // i = 3 and two continuations, index 5 would be needed, and 3 + 2 >= 5.
                if (i + intSuite >= n && intSuite > 0)
                    return p_DefautEncodage;
                for (int j = 1; j <= intSuite; j++)
                {
                    if ((tabOctets[i + j] & 0xC0) != 0x80)
                        return p_DefautEncodage;
                }
                blnNonAscii |= intSuite > 0;
                i += intSuite + 1;
            }
            // Pure ASCII, including an empty file, gives the default because both readings agree;
            // UTF8Encoding(false) writes no byte order mark.
            return blnNonAscii ? new UTF8Encoding(false) : p_DefautEncodage;
        }
    }
}
