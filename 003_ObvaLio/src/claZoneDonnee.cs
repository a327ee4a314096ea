using System;
using System.Collections.Generic;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// Key of a data zone of the displays and lists, and what it names. A key is built as
    /// PREFIXE_TYPE[_NUMERO[_PARAMETRE]] ("COD_ENTITE_2" is the code of entity 2 of a task,
    /// "PARAM_INFO_PROCESS_3_5" zone 5 of process information 3, "LIB_RESSOURCE" the label of
    /// the task's resource); a plain column of the task ("QTE_PREVUE_TACHE") is its own key. A
    /// zone says which table holds the data (TableDonnee), which column of the task refers to
    /// it (ColonneTache) and which column of that table to show (ColonneDonnee).
    /// </summary>
    public class claZoneDonnee
    {
        private static readonly string[] s_Prefixes = { "COD", "LIB", "PARAM", "DREF", "ID", "EXT", "ORDRE" };

        public claZoneDonnee(string p_strKey)
        {
            Key = p_strKey ?? string.Empty;
            Prefixe = string.Empty;
            TypeDonnee = string.Empty;
            List<string> lstParties = Key.Split('_').ToList();
            int intNum;
            // The trailing numbers: the number of the data, then the parameter zone.
            if (lstParties.Count > 2 && int.TryParse(lstParties[lstParties.Count - 1], out intNum) && int.TryParse(lstParties[lstParties.Count - 2], out int intNumDonnee))
            {
                NumDonnee = intNumDonnee;
                NumParam = intNum;
                lstParties.RemoveRange(lstParties.Count - 2, 2);
            }
            else if (lstParties.Count > 1 && int.TryParse(lstParties[lstParties.Count - 1], out intNum))
            {
                NumDonnee = intNum;
                lstParties.RemoveAt(lstParties.Count - 1);
            }
            if (lstParties.Count > 1 && s_Prefixes.Contains(lstParties[0]))
            {
                Prefixe = lstParties[0];
                lstParties.RemoveAt(0);
            }
            TypeDonnee = string.Join("_", lstParties);
        }

        #region Propriétés
        public string Key { get; }

        /// <summary>COD, LIB, PARAM, DREF, ID, EXT, ORDRE, or empty.</summary>
        public string Prefixe { get; }

        public string TypeDonnee { get; }

        /// <summary>Number of the data: entity, marker, process information, element...</summary>
        public int NumDonnee { get; }

        /// <summary>Parameter zone (1 to 10) of a PARAM or DREF key; 0 otherwise.</summary>
        public int NumParam { get; }

        /// <summary>Key of the data the zone belongs to (type and number).</summary>
        public string CleDonnee => claStrDonnee.BuildKey(TypeDonnee, NumDonnee);

        /// <summary>Table that holds the data.</summary>
        public string TableDonnee
        {
            get
            {
                switch (TypeDonnee)
                {
                    case "ENTITE":
                    case "RESSOURCE":
                    case "GROUPE_RESSOURCE":
                    case "MARQUEUR":
                    case "INFO_PROCESS":
                    case "OPERATION":
                    case "ACTIVITE":
                        return TypeDonnee;
                    case "ELEMENT_TECHNIQUE":
                        // The code is the task's own; the other columns are the element's.
                        return Prefixe == "COD" ? "TACHE" : "ELEMENT_TECHNIQUE";
                    case "METHODE_CALCUL":
                    case "METHODES_CALCUL":
                        return "METHODES_CALCUL";
                    case "UNITE_OEUVRE":
                        return "UNITE";
                    default:
                        return "TACHE";
                }
            }
        }

        /// <summary>Column of the task (or of its technical element) that holds the data's code.</summary>
        public string ColonneTache
        {
            get
            {
                switch (TypeDonnee)
                {
                    case "ENTITE":
                        return "COD_ENTITE_" + NumDonnee.ToString();
                    case "RESSOURCE":
                    case "GROUPE_RESSOURCE":
                    case "ACTIVITE":
                    case "ELEMENT_TECHNIQUE":
                        return "COD_" + TypeDonnee;
                    case "OPERATION":
                        return "COD_ACTIVITE";
                    case "TACHE":
                        return Prefixe == "PARAM" || Prefixe == "DREF" ? "DONNEE_PARAM_" + NumParam.ToString() : Prefixe + "_TACHE";
                    default:
                        return Key;
                }
            }
        }

        /// <summary>Column of the data's table to show.</summary>
        public string ColonneDonnee
        {
            get
            {
                if (Prefixe == "PARAM" || Prefixe == "DREF")
                    return "DONNEE_PARAM_" + NumParam.ToString();
                if (Prefixe == "ORDRE")
                    return "ORDRE";
                if (Prefixe.Length > 0)
                    return BuildTableKey(Prefixe, TypeDonnee == "OPERATION" ? "ACTIVITE" : TypeDonnee);
                return Key;
            }
        }
        #endregion

        #region Clés
        /// <summary>The key of a zone: PREFIXE_TYPE, then the number and the zone when set.</summary>
        public static string BuildUniqueKey(string p_strPrefixe, string p_strTypeDonnee, int p_intNumDonnee, int p_intNumParam = 0)
        {
            string strKey = string.IsNullOrEmpty(p_strPrefixe) ? p_strTypeDonnee : p_strPrefixe + "_" + p_strTypeDonnee;
            if (p_intNumParam > 0)
                return strKey + "_" + p_intNumDonnee.ToString() + "_" + p_intNumParam.ToString();
            if (p_intNumDonnee > 0)
                return strKey + "_" + p_intNumDonnee.ToString();
            return strKey;
        }

        /// <summary>Name of a column of a data table: "COD_ENTITE", "LIB_DONNEE_REF".</summary>
        public static string BuildTableKey(string p_strPrefixe, string p_strTypeDonnee)
        {
            return p_strPrefixe + "_" + p_strTypeDonnee;
        }

        /// <summary>True when the zone key is the data key, or belongs to that data ("LIB_ENTITE_2" and "ENTITE_2").</summary>
        public static bool CompareZoneAndStrKeys(string p_strZoneKey, string p_strKey)
        {
            if (string.Equals(p_strZoneKey, p_strKey))
                return true;
            return string.Equals(new claZoneDonnee(p_strZoneKey).CleDonnee, p_strKey);
        }
        #endregion
    }
}
