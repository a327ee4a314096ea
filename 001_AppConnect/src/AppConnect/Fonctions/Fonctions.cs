/*
 * Static helpers exposed as script functions through VSScriptAttr attributes. GetFirst, GetLast
 * and GetNext share one pattern: they return null when the gamme is missing, has no tasks or the
 * row is null, and otherwise a one-element array holding a code from p_Gamme.Taches.
 * DesignationToCode turns free text into a code of at most 50 characters without quote marks.
 */
using System;
using Calrevo.Controls;
using System.Data;
using System.Linq;
using AppConnect.Sources;
using ObvaLio;
using CalreVo.Kernel;
using AppConnect.Classes;
using System.Windows.Forms;
using WelvoMex.Classes;
using AppConnect;

namespace AppConnect.Fonctions
{
    [VSScriptAttr(default(eVSScriptElement), 0, true)]
    public class Fonctions
    {

        [VSScriptAttr(eVSScriptElement.eFunction, 5, true)]
        [VSScriptParamHiddenAttr(1, "Gamme")]
        [VSScriptParamHiddenAttr(2, "Row")]
        [VSScriptParamHiddenAttr(3, "IDERP")]
        public static string[] GetNext(claListeGamme p_Gamme, DataRow p_Row, string p_CodeERP)
        {
            string strRetour = null;
            string[] rtTaches = new string[1];
            if (p_Gamme == null || p_Gamme.Taches.Count == 0)
            {
                return null;
            }
            if (p_Row == null)
            {
                return null;
            }
            // Picks the first task equal to p_CodeERP; when none matches, the array is still
            // returned with a null element, which callers must tell apart from a null return.
            strRetour = p_Gamme.Taches.FirstOrDefault(x => x == p_CodeERP);
            if (strRetour != null)
            {
                rtTaches[0] = strRetour;
            }
            return rtTaches;
        }

        [VSScriptAttr(eVSScriptElement.eFunction, 5, true)]
        [VSScriptParamHiddenAttr(1, "Gamme")]
        [VSScriptParamHiddenAttr(2, "Row")]
        [VSScriptParamHiddenAttr(3, "IDERP")]
        public static string[] GetFirst(claListeGamme p_Gamme, DataRow p_Row, string p_CodeERP)
        {
            string strRetour = null;
            string[] rtTaches = new string[1];
            if (p_Gamme == null || p_Gamme.Taches.Count == 0)
            {
                return null;
            }
            if (p_Row == null)
            {
                return null;
            }
            strRetour = p_Gamme.Taches[0];
            if (strRetour != null)
            {
                rtTaches[0] = strRetour;
            }
            return rtTaches;
        }

        [VSScriptAttr(eVSScriptElement.eFunction, 5, true)]
        [VSScriptParamHiddenAttr(1, "Gamme")]
        [VSScriptParamHiddenAttr(2, "Row")]
        [VSScriptParamHiddenAttr(3, "IDERP")]
        public static string[] GetLast(claListeGamme p_Gamme, DataRow p_Row, string p_CodeERP)
        {
            string strRetour = null;
            string[] rtTaches = new string[1];
            if (p_Gamme == null || p_Gamme.Taches.Count == 0)
            {
                return null;
            }
            if (p_Row == null)
            {
                return null;
            }
            // Count - 1 is the last index, so with a single task GetFirst and GetLast return the
            // same code.
            strRetour = p_Gamme.Taches[p_Gamme.Taches.Count - 1];
            if (strRetour != null)
            {
                rtTaches[0] = strRetour;
            }
            return rtTaches;
        }

        [VSScriptAttr(eVSScriptElement.eFunction, 0, true)]
        public static string DesignationToCode(string p_Code)
        {
            if (string.IsNullOrWhiteSpace(p_Code))
            {
                return string.Empty;
            }
            string strRetour = p_Code;
            // The hash is taken from the input before any replacement and formatted as exactly
            // eight uppercase hex digits.
            string strHashCode = p_Code.GetHashCode().ToString("X8");
            //On regarde si la chaine de caractère contient un "
            strRetour = strRetour.Replace("\"", "`");
            strRetour = strRetour.Replace('"', '`');
            // Double and single quotes all become backticks; each replacement keeps the length, so
            // testing p_Code's length below gives the same result as testing strRetour's.
            strRetour = strRetour.Replace("'", "`");
            // Long inputs are cut to 42 characters and the eight hex digits appended, giving
            // exactly 50; e.g. a 60-character designation keeps its first 42 characters plus the
            // hash, while 50 characters or fewer only get the quote replacement.
            if (p_Code.Length > 50)
            {
                strRetour = strRetour.Substring(0, 50 - strHashCode.Length);
                strRetour += strHashCode;
            }
            
            return strRetour;
        }
    }
}
