using System;
using System.Collections.Generic;
using System.Globalization;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Conversions of the text cells of an import line, beside fm_Convert_Date_Import and
    /// fm_Convert_Boolean_Import: a cell that cannot be read is written to the error journal with
    /// its line and file, and gives the value 0 (or the text itself for a zone).
    /// </summary>
    public partial class claImportExportFichier
    {
        private int fm_Convert_Integer_Import(string p_valeur, int p_ligneFichier, string p_fichier, string p_champ)
        {
            int result;
            if (int.TryParse(p_valeur.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out result)) return result;
            fm_Ecrire_Error_Journal(p_champ + " : " + p_valeur, p_ligneFichier, p_fichier, _noError);
            return 0;
        }

        private short fm_Convert_Short_Import(string p_valeur, int p_ligneFichier, string p_champ)
        {
            short result;
            if (short.TryParse(p_valeur.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out result)) return result;
            fm_Ecrire_Error_Journal(p_champ + " : " + p_valeur, p_ligneFichier, string.Empty, _noError);
            return 0;
        }

        private decimal fm_Convert_Decimal_Import(string p_valeur, int p_ligneFichier, string p_fichier, string p_champ = "")
        {
            decimal result;
            // Either "," or "." is taken as the decimal separator.
            if (decimal.TryParse(p_valeur.Trim().Replace(',', '.'), NumberStyles.Number, CultureInfo.InvariantCulture, out result)) return result;
            fm_Ecrire_Error_Journal(p_champ + " : " + p_valeur, p_ligneFichier, p_fichier, _noError);
            return 0m;
        }

        /// <summary>A duration is a whole number of minutes.</summary>
        private int fm_Convert_Durees_Import(string p_valeur, int p_ligneFichier, string p_fichier)
        {
            int result;
            if (int.TryParse(p_valeur.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out result)) return result;
            fm_Ecrire_Error_Journal(p_valeur, p_ligneFichier, p_fichier, _noError);
            return 0;
        }

        /// <summary>
        /// Converts the date cell p_index of the line in place, unless it is empty or starts with "@".
        /// </summary>
        private void f_Convert_Champ_Date(ref string[] p_ligne, List<object> p_liste, KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier, int p_index, string p_champ)
        {
            if (string.IsNullOrEmpty(p_ligne[p_index]) || p_ligne[p_index].StartsWith("@")) return;
            string erreur = string.Empty;
            p_liste[p_index] = fm_Convert_Date_Import(p_ligne[p_index], ref erreur);
            if (!string.IsNullOrEmpty(erreur))
                fm_Ecrire_Error_Journal(p_champ + " : " + erreur, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, _noError);
        }

        /// <summary>
        /// Value of a configurable zone cell, by the type of the zone. A cell that cannot be read
        /// stays text and its value is put in p_strErreur, for the caller's warning.
        /// </summary>
        private object fm_ConvertImportObject(eNumTypeZone p_type, string p_valeur, int p_ligneFichier, string p_fichier, ref string p_strErreur)
        {
            string erreur = string.Empty;
            switch (p_type)
            {
                case eNumTypeZone.Entier:
                    int entier;
                    if (int.TryParse(p_valeur.Trim(), out entier)) return entier;
                    break;
                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                    decimal nombre;
                    if (decimal.TryParse(p_valeur.Trim().Replace(',', '.'), NumberStyles.Number, CultureInfo.InvariantCulture, out nombre)) return nombre;
                    break;
                case eNumTypeZone.Date_Simple:
                case eNumTypeZone.Date_Heure:
                    DateTime date = fm_Convert_Date_Import(p_valeur, ref erreur);
                    if (string.IsNullOrEmpty(erreur)) return date;
                    break;
                case eNumTypeZone.CheckBox:
                    bool coche = fm_Convert_Boolean_Import(p_valeur, ref erreur);
                    if (string.IsNullOrEmpty(erreur)) return coche;
                    break;
                default:
                    return p_valeur;
            }
            p_strErreur = p_valeur;
            return p_valeur;
        }

        /// <summary>Type of the configurable zone p_numZone of the tasks (registry of the planning).</summary>
        private eNumTypeZone f_GetFormatZoneConfigurableTache(int p_numZone)
        {
            return new claAppGestionConfigTache(_oBag, _oPlanning).Type_Parametre(p_numZone);
        }
    }
}
