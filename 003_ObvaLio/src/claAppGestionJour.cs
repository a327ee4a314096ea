/*
 * Manages one day-type row of the planning's JOUR_TYPE table together with its per-faction detail
 * objects (Jour, Nuit, Matin, Apres_Midi), each held as a claAppGestionDetailJour in a dictionary
 * keyed by faction. A row is opened with Charger, or created with Ajouter or Dupliquer. It is
 * edited through the properties, checked with Valider, written with Enregistrer, and released with
 * Decharger. The four faction flag setters keep the row flags and the detail dictionary in step by
 * adding or deleting the matching detail before the flag changes. Static helpers look a day up by
 * label and read the date out of calendar-style codes, and getNextCodeJour builds new codes per
 * category.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using CalreVo.Kernel;
using CalreVo.Data;
using CalreVo.Tools;

using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// State is shared with claAppGestionRoot through its fields: _rowDetail holds the row, and
    /// _blnCharger, _blnEdition, _blnNouveau, _blnValide, _blnModifier and _blnLectureSeule track
    /// the life cycle that the methods below set and test.
    /// </summary>
    public class claAppGestionJour : claAppGestionRoot
    {
        #region Public Members

        /// <summary>
        /// Public text for a range whose start and end are both zero, in the same two-part hour
        /// shape that time ranges take.
        /// </summary>
        public const string CHAINE_HORAIRE_VIDE = "00:00-00:00";

        #endregion
        #region Private Membres
        /// <summary>
        /// Collection des details jours.
        /// </summary>
        private Dictionary<eFaction, claAppGestionDetailJour> _colDetailJour;
        /// <summary>
        /// Champ de stockage de la categorie du jour type.
        /// </summary>
        private int _intCategorie;

        #endregion
        #region Accesseurs

        /// <summary>
        /// La ligne enregistrement.
        /// </summary>
        public dsCalendrier.JOUR_TYPERow Enregistrement
        {
            // Null whenever nothing is loaded, for example after Decharger or Supprimer set
            // _rowDetail to null; most setters and methods below use it without checking, so they
            // need a loaded or added row.
            get { return (dsCalendrier.JOUR_TYPERow)_rowDetail; }
        }

        /// <summary>
        /// Savoir si la donnee a ete modifiee.
        /// </summary>
        /// <value>L'etat de la modification de la donnee.</value>
        public bool EstModifie
        {
            get
            {
                // The flag is sticky: once true, it is returned at once, and within this class
                // only a successful Enregistrer sets it back to false.
                if (_blnModifier) return _blnModifier;
                // The first modified detail is copied into _blnModifier, so later reads return
                // early and skip the scan.
                foreach (claAppGestionDetailJour oDetail in _colDetailJour.Values)
                {
                    if (oDetail.EstModifie)
                    {
                        _blnModifier = true;
                        break;
                    }
                }
                return _blnModifier;
            }
        }

        /// <summary>
        /// La categorie du jour type.
        /// </summary>
        public int Categorie
        {
            // Only stores the value and does not touch the row's CATEGORIE_JOUR_TYPE;
            // getNextCodeJour reads it, and Ajouter, Charger and Dupliquer overwrite it.
            set { _intCategorie = value; }
            get { return _intCategorie; }
        }

        /// <summary>
        /// Savoir si on a la faction jour qui est active.
        /// </summary>
        public bool FLAG_FACTION_JOUR_ACTIVE
        {
            get
            {
                // With no row, every flag reads as false, so a setter call compares against false.
                if (Enregistrement != null)
                {
                    return Enregistrement.FLAG_FACTION_JOUR_ACTIVE;
                }
                return false;
            }
            set
            {
                // The detail is added or deleted before the flag is written; if that fails, the
                // setter returns and leaves both the flag and _blnModifier unchanged, so the
                // dictionary and the row flags stay in step. Example: setting true on an inactive
                // day creates a Jour detail under the row's code, then writes the flag.
                if (value != FLAG_FACTION_JOUR_ACTIVE)
                {
                    if (value)
                    { 
                        if (!f_Ajoute_Detail_Jour(eFaction.Jour)) return;
                    }
                    else
                    { 
                        // Deactivating calls the detail's Supprimer but leaves the entry in the
                        // dictionary, so a later reactivation goes through the AnnuleSuppression
                        // path of f_Ajoute_Detail_Jour.
                        if (!f_Supprime_Detail_Jour(eFaction.Jour)) return;
                    }

                    Enregistrement.FLAG_FACTION_JOUR_ACTIVE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Savoir si on a la faction nuti qui est active.
        /// </summary>
        public bool FLAG_FACTION_NUIT_ACTIVE
        {
            get
            {
                if (Enregistrement != null)
                {
                    return Enregistrement.FLAG_FACTION_NUIT_ACTIVE;
                }
                return false;
            }
            set
            {
                // Same add-or-delete-then-write sequence as FLAG_FACTION_JOUR_ACTIVE, for the Nuit
                // faction.
                if (value != FLAG_FACTION_NUIT_ACTIVE)
                {
                    if (value)
                    {
                        if (!f_Ajoute_Detail_Jour(eFaction.Nuit)) return;
                    }
                    else
                    {
                        if (!f_Supprime_Detail_Jour(eFaction.Nuit)) return;
                    }

                    Enregistrement.FLAG_FACTION_NUIT_ACTIVE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Savoir si on a la faction apres midi qui est active.
        /// </summary>
        public bool FLAG_FACTION_APRESMIDI_ACTIVE
        {
            get
            {
                if (Enregistrement != null)
                {
                    return Enregistrement.FLAG_FACTION_APRESMIDI_ACTIVE;
                }
                return false;
            }
            set
            {
                // Same add-or-delete-then-write sequence as FLAG_FACTION_JOUR_ACTIVE, for the
                // Apres_Midi faction.
                if (value != FLAG_FACTION_APRESMIDI_ACTIVE)
                {
                    if (value)
                    {
                        if (!f_Ajoute_Detail_Jour(eFaction.Apres_Midi)) return;
                    }
                    else
                    {
                        if (!f_Supprime_Detail_Jour(eFaction.Apres_Midi)) return;
                    }

                    Enregistrement.FLAG_FACTION_APRESMIDI_ACTIVE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Savoir si on a la faction matin qui est active.
        /// </summary>
        public bool FLAG_FACTION_MATIN_ACTIVE
        {
            get
            {
                if (Enregistrement != null)
                {
                    return Enregistrement.FLAG_FACTION_MATIN_ACTIVE;
                }
                return false;
            }
            set
            {
                // Same add-or-delete-then-write sequence as FLAG_FACTION_JOUR_ACTIVE, for the
                // Matin faction.
                if (value != FLAG_FACTION_MATIN_ACTIVE)
                {
                    if (value)
                    {
                        if (!f_Ajoute_Detail_Jour(eFaction.Matin)) return;
                    }
                    else
                    {
                        if (!f_Supprime_Detail_Jour(eFaction.Matin)) return;
                    }

                    Enregistrement.FLAG_FACTION_MATIN_ACTIVE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Le code du jour type.
        /// </summary>
        public string CODE_JOUR_TYPE
        {
            get
            {
                if (Enregistrement != null)
                    return Enregistrement.COD_JOUR_TYPE;
                return String.Empty;
            }
            set
            {
                // The ?? "" on both sides makes null and empty compare equal, so switching between
                // them does not mark the object modified; unlike the getter, this needs a loaded
                // row.
                if ((Enregistrement.COD_JOUR_TYPE ?? "") != (value ?? ""))
                {
                    Enregistrement.COD_JOUR_TYPE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Le libelle du jour type.
        /// </summary>
        public string LIB_JOUR_TYPE
        {
            get
            {
                if (Enregistrement != null)
                    return Enregistrement.LIB_JOUR_TYPE;
                return String.Empty;
            }
            set
            {
                // Same null-equals-empty comparison as CODE_JOUR_TYPE, for the label.
                if ((Enregistrement.LIB_JOUR_TYPE ?? "") != (value ?? ""))
                {
                    Enregistrement.LIB_JOUR_TYPE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Savoir si le jour peut etre supprimes.
        /// </summary>
        public bool EST_SUPPRIMABLE
        {
            get
            {
                if (Enregistrement != null)
                    return Enregistrement.FLAG_SUPPRIMABLE;
                return false;
            }
            set
            {
                // Unlike the code and label setters, this one does nothing when no row is loaded.
                if (Enregistrement != null && Enregistrement.FLAG_SUPPRIMABLE != value)
                {
                    Enregistrement.FLAG_SUPPRIMABLE = value;
                    _blnModifier = true;
                }
            }
        }

        #endregion

        #region Constructeurs

        public claAppGestionJour(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // The source table is bound only when a planning is given; with a null bag no
            // localized title is set, and Valider later treats a null bag as valid without running
            // its checks.
            if (_oPlanning != null)
            {
                _dtSource = _oPlanning.dsCalendrier.JOUR_TYPE;
            }
            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0332", "Contrôle de gestion des jours types");
            }
            // Starts empty; Charger, the flag setters, Copie and Dupliquer fill it, and Decharger
            // and Supprimer clear it.
            _colDetailJour = new Dictionary<eFaction, claAppGestionDetailJour>();
            // These configure claAppGestionRoot: the colour column name, the default sort column
            // and the palette flag, all used by the base class.
            _strNomChampCouleur = "COULEUR";
            _strTriDefaut = "ORDRE";
            _blnTransformePalette = true;
        }

        #endregion

        #region Public Methodes

        /// <summary>
        /// Retourne les details d'une faction.
        /// </summary>
        /// <param name="p_eFaction">La faction a chercher.</param>
        /// <returns>Un detail jour.</returns>
        public claAppGestionDetailJour get_Details_Jour(eFaction p_eFaction)
        {
            // Returns null for a faction that was never added; a faction whose detail was deleted
            // is still returned, because its entry stays in the dictionary.
            if (_colDetailJour.ContainsKey(p_eFaction))
            {
                return _colDetailJour[p_eFaction];
            }
            return null;
        }

        /// <summary>
        /// Determiner si le libelle est deja utilisé pour les jours types.
        /// </summary>
        /// <param name="p_oBag">Le bag de l'application en cours.</param>
        /// <param name="p_oPlanning">Les données du planning.</param>
        /// <param name="p_strLibelle">Le libelle du jour type.</param>
        public static claAppGestionJour findJourByLibelle(claBag p_oBag, ClaAppPlanning p_oPlanning, string p_strLibelle)
        {
            // The instance is read-only and is returned even when nothing matches; in that case it
            // is not loaded and Enregistrement is null, so callers must test for that.
            claAppGestionJour oGestion = new claAppGestionJour(p_oBag, p_oPlanning);
            string strFiltreEmploi = string.Empty;

            oGestion.Lecture_Seule = true;
            dsCalendrier.JOUR_TYPERow[] oLstJours;
            // Table case sensitivity is saved and turned off so the label match ignores case, for
            // example "matin" finds "Matin"; it is restored just before returning.
            bool blnCasseInit = p_oPlanning.dsCalendrier.JOUR_TYPE.CaseSensitive;

            p_oPlanning.dsCalendrier.JOUR_TYPE.CaseSensitive = false;
            AddFiltreEgale(p_oPlanning.dsCalendrier.JOUR_TYPE.LIB_JOUR_TYPEColumn, ref strFiltreEmploi, p_strLibelle, false);
            // CurrentRows leaves out deleted rows; when several rows share the label, only the
            // first one returned is loaded.
            oLstJours = (dsCalendrier.JOUR_TYPERow[])
                p_oPlanning.dsCalendrier.JOUR_TYPE.Select(strFiltreEmploi, "", System.Data.DataViewRowState.CurrentRows);
            if (oLstJours.Length > 0)
            {
                // A failed load is followed by Decharger so the returned instance is left in the
                // unloaded state.
                if (!oGestion.Charger(oLstJours[0].COD_JOUR_TYPE))
                    oGestion.Decharger();
            }
            p_oPlanning.dsCalendrier.JOUR_TYPE.CaseSensitive = blnCasseInit;
            return oGestion;
        }

        /// <summary>
        /// Recupère les date d'un jour.
        /// </summary>
        /// <param name="p_strCodeJour">La chaine du jour.</param>
        public static DateTime GetDateJour(string p_strCodeJour)
        {
            DateTime oValeur = DateTime.MinValue;
            // Only codes starting with "CA" are read; any other code gives DateTime.MinValue.
            // These codes take the form built by getNextCodeJour for category 3,
            // "CA<digits>-yyyy-MM-dd-JT". IndexOf finds the first dash after the prefix, and the
            // ten characters after it give the year at 0–3, the month at 5–6 and the day at 8–9. A
            // code too short for that makes Substring throw, and non-digits make int.Parse throw.
            if (p_strCodeJour.StartsWith("CA"))
            {
                int intpos = p_strCodeJour.IndexOf("-", 1);
                if (intpos > 0)
                {
                    string strChaine = p_strCodeJour.Substring(intpos + 1, 10);
                    oValeur = new DateTime(int.Parse(strChaine.Substring(0, 4)),
                                           int.Parse(strChaine.Substring(5, 2)),
                                           int.Parse(strChaine.Substring(8, 2)));
                }
            }
            return oValeur;
        }

        /// <summary>
        /// Recupère la plage horaire d'une faction.
        /// </summary>
        /// <param name="p_eFaction">La faction.</param>
        /// <returns>La plage horaire.</returns>
        public string GetPlageHoraire(eFaction p_eFaction)
        {
            string strHoraire = string.Empty;
            // With no detail for the faction the result is an empty string, with no label.
            claAppGestionDetailJour oDetail = get_Details_Jour(p_eFaction);
            if (oDetail != null)
            {
                // Even when a detail exists, an inactive flag gives an empty string; this matters
                // because deleted details stay in the dictionary.
                switch (p_eFaction)
                {
                    case eFaction.Jour:
                        if(!FLAG_FACTION_JOUR_ACTIVE)
                            return String.Empty;
                        strHoraire = _oBag.Local.GetText(Asy.Id_Res, "_#1126", "Jour");
                        break;
                    case eFaction.Nuit:
                        if(!FLAG_FACTION_NUIT_ACTIVE)
                            return String.Empty;
                        strHoraire = _oBag.Local.GetText(Asy.Id_Res, "_#1127", "Nuit");
                        break;
                    case eFaction.Matin:
                        if(!FLAG_FACTION_MATIN_ACTIVE)
                            return String.Empty;
                        strHoraire = _oBag.Local.GetText(Asy.Id_Res, "_#1128", "Matin");
                        break;
                    case eFaction.Apres_Midi:
                        if(!FLAG_FACTION_APRESMIDI_ACTIVE)
                            return String.Empty;
                        strHoraire = _oBag.Local.GetText(Asy.Id_Res, "_#1129", "Aprés midi");
                        break;
                }
                // The result is the localized label, " : ", then start and end, for example "Matin
                // : 08:00 - 12:00" with the default label; the quotes in the format escape the
                // colon.
                strHoraire += " : ";
                strHoraire += oDetail.DP_HEURE_DEBUT_FACTION.ToString("hh':'mm");
                strHoraire += " - ";
                strHoraire += oDetail.DP_HEURE_FIN_FACTION.ToString("hh':'mm");


            }
            return strHoraire;
        }

        /// <summary>
        /// Recupere les heures d'une faction.
        /// </summary>
        /// <param name="p_eFaction">La faction a recupérer.</param>
        /// <param name="p_intDebut">Heure de debut.</param>
        /// <param name="p_intFin">Heure de fin.</param>
        /// <returns>True si les informations ont bien été trouvé.</returns>
        public bool getHeureFaction(eFaction p_eFaction, ref int p_intDebut, ref int p_intFin)
        {
            // Defaults are set before the lookup, so a missing detail leaves 0 and 1440 and
            // returns false; when getHeures fails, whatever it wrote is left in place.
            p_intDebut = 0;
            p_intFin = 1440;
            if (get_Details_Jour(p_eFaction) != null)
            {
                if (!get_Details_Jour(p_eFaction).getHeures(ref p_intDebut, ref p_intFin))
                    return false;
            }
            else
                return false;

            // An end of 0 is read as 1440, so a range of 1200 to 0 comes back as 1200 to 1440.
            if (p_intFin == 0)
                p_intFin = 1440;
            return true;
        }

        /// <summary>
        /// Recupere les pauses de pause d'une faction.
        /// </summary>
        /// <param name="p_eFaction">La faction a recupérer.</param>
        /// <param name="p_intDebut">Heure de debut.</param>
        /// <param name="p_intFin">Heure de fin.</param>
        /// <returns>True si les informations ont bien été trouvé.</returns>
        public bool getPauseFaction(eFaction p_eFaction, int p_intPause, ref int p_intDebut, ref int p_intFin)
        {
            // Both outputs start at 0; p_intPause is a value parameter, so any change the detail's
            // getPause makes to it through ref is not seen by the caller.
            p_intDebut = 0;
            p_intFin = 0;
            if (get_Details_Jour(p_eFaction) != null)
            {
                if (!get_Details_Jour(p_eFaction).getPause(ref p_intPause, ref p_intDebut, ref p_intFin))
                    return false;
            }
            else
                return false;
            return true;
        }
        /// <summary>
        /// Retourne la liste des semaine emploi qui contiennent ce jour.
        /// </summary> 
        public dsCalendrier.SEMAINE_TYPERow[] getListeSemaineEmploi()
        {
            dsCalendrier.SEMAINE_TYPERow[] oData;
            string strFiltre = string.Empty;

            // When nothing is loaded the result is an empty array, never null.
            if (_blnCharger)
            {
                // One condition is added for each of the seven day columns J1 to J7, all compared
                // with this day's code, with the last argument true, unlike the single-column
                // filters elsewhere in this class, which pass false.
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J1_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J2_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J3_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J4_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J5_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J6_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J7_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);

                // CurrentRows leaves out deleted weeks, so a week deleted but not yet committed is
                // not returned.
                oData = (dsCalendrier.SEMAINE_TYPERow[])_oPlanning.dsCalendrier.SEMAINE_TYPE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows);
            }
            else
                oData = (dsCalendrier.SEMAINE_TYPERow[])Array.CreateInstance(typeof(dsCalendrier.SEMAINE_TYPERow), 0);

            return oData;
        }

        /// <summary>
        /// Retourne le prochain code de jour dispo dans la base.
        /// </summary>
        /// <param name="p_strCodeSemaine">Le code de la semaine.</param>
        /// <param name="p_oOption">Parametre optionnel pour determiner le code.</param>
        /// <returns>Une chaine contenant le prochain code de jour.</returns>
        public string getNextCodeJour(string p_strCodeSemaine, object p_oOption)
        {
            string strCodeRetour = string.Empty;
            // Only rows of the current category are taken, sorted by code in descending order; the
            // loop below scans every row, so the sort does not decide the maximum.
            dsCalendrier.JOUR_TYPERow[] oLstJour = (dsCalendrier.JOUR_TYPERow[])
                _oPlanning.dsCalendrier.JOUR_TYPE.Select(_oPlanning.dsCalendrier.JOUR_TYPE.CATEGORIE_JOUR_TYPEColumn.ColumnName + " = " + _intCategorie.ToString(),
                                                         _oPlanning.dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName + " DESC",
                                                         System.Data.DataViewRowState.CurrentRows);
            int intnumero = 0;
            Regex oPattern;
            Match oData;


            //Le code est : JTnn, avec nn le nombre suivant le plus grand code jour
            if (_intCategorie == (int)eJourType.Standard)
            {
                // For the Standard category only codes of the form JT plus digits count, compared
                // as numbers. Example: JT3, JT12 and JTX give 12, and then 13 after the increment,
                // so the new code is JT13. With no matching code the number starts at 0 and
                // becomes 1.
                strCodeRetour = "JT";
                oPattern = new Regex("^JT([0-9]+)$");
                foreach (dsCalendrier.JOUR_TYPERow ligne in oLstJour)
                {
                    oData = oPattern.Match(ligne.COD_JOUR_TYPE);
                    if (oData.Success && intnumero < int.Parse(oData.Groups[1].Value))
                        intnumero = int.Parse(oData.Groups[1].Value);
                }
            }
            // The number is incremented for every category, but only case 1 puts it in the code.
            intnumero++;

            //Début de la construction du code.
            switch (_intCategorie)
            {
                // Case 1 appends the number to whatever prefix the Standard step set.
                case 1:
                    strCodeRetour += intnumero.ToString();
                    break;
                // The option must be a boxed Int32, otherwise an exception is thrown; for example,
                // week code "S1" with option 4 gives "S1-4". A null option throws when GetType is
                // called.
                case 2:
                    if (p_oOption.GetType() != typeof(Int32))
                        throw new Exception("Incorrect information, waiting for an integer");
                    strCodeRetour = p_strCodeSemaine + "-" + ((int)p_oOption).ToString();
                    break;
                // The option must be a DateTime. The "CA" plus digits prefix of the week code, up
                // to its first dash, is kept, or plain "CA" is used when the week code has no such
                // prefix. For example, "CA7-…" gives "CA7-yyyy-MM-dd-JT", which GetDateJour reads
                // back. A category with no case here returns only the prefix from the step above.
                case 3:
                    if (p_oOption.GetType() != typeof(DateTime))
                        throw new Exception("Incorrect information, waiting for a date");

                    oPattern = new Regex("^(CA[0-9]*)-");
                    oData = oPattern.Match(p_strCodeSemaine);
                    if (oData.Success)
                        strCodeRetour = oData.Groups[1].Value + "-" + ((DateTime)p_oOption).ToString("yyyy'-'MM'-'dd") + "-JT";
                    else
                        strCodeRetour = "CA-" + ((DateTime)p_oOption).ToString("yyyy'-'MM'-'dd") + "-JT";
                    break;
            }
            return strCodeRetour;
        }

        /// <summary>
        /// Copie le jour type.
        /// </summary>
        /// <param name="p_claSource">La source de la copie.</param>
        /// <param name="p_blnComplet">Faire une copie complete.</param>
        /// <returns>True si l'opération est effectué.</returns>
        public bool Copie(ref claAppGestionJour p_claSource, bool p_blnComplet, bool p_blnCopieCouleur = false)
        {
            try
            {
                // A full copy also takes the category, the deletable flag and the colour; in a
                // partial copy, p_blnCopieCouleur copies the colour alone.
                if (p_blnComplet)
                {
                    Enregistrement.CATEGORIE_JOUR_TYPE = p_claSource.Enregistrement.CATEGORIE_JOUR_TYPE;
                    Enregistrement.FLAG_SUPPRIMABLE = p_claSource.Enregistrement.FLAG_SUPPRIMABLE;
                    Enregistrement.COULEUR = p_claSource.Enregistrement.COULEUR;
                }

                Enregistrement.LIB_JOUR_TYPE = p_claSource.Enregistrement.LIB_JOUR_TYPE;
                if (p_blnCopieCouleur)
                    Enregistrement.COULEUR = p_claSource.Enregistrement.COULEUR;
                // The flags are written straight to the row and bypass the property setters, so no
                // detail is added or deleted here and _blnModifier is not set; details are copied
                // below only for the active factions.
                Enregistrement.FLAG_FACTION_APRESMIDI_ACTIVE = p_claSource.Enregistrement.FLAG_FACTION_APRESMIDI_ACTIVE;
                Enregistrement.FLAG_FACTION_JOUR_ACTIVE = p_claSource.Enregistrement.FLAG_FACTION_JOUR_ACTIVE;
                Enregistrement.FLAG_FACTION_MATIN_ACTIVE = p_claSource.Enregistrement.FLAG_FACTION_MATIN_ACTIVE;
                Enregistrement.FLAG_FACTION_NUIT_ACTIVE = p_claSource.Enregistrement.FLAG_FACTION_NUIT_ACTIVE;

                // When Jour is active, only its detail is copied and the other three are skipped
                // even if their flags are set; otherwise Matin, Apres_Midi and Nuit are each
                // copied on their own.
                if (Enregistrement.FLAG_FACTION_JOUR_ACTIVE)
                {
                    claAppGestionDetailJour oClaSource = p_claSource.get_Details_Jour(eFaction.Jour);
                    f_Copie_DetailJour(ref oClaSource);
                }
                else
                {
                    if (Enregistrement.FLAG_FACTION_MATIN_ACTIVE)
                    {
                        claAppGestionDetailJour oClaSource = p_claSource.get_Details_Jour(eFaction.Matin);
                        f_Copie_DetailJour(ref oClaSource);
                    }
                    if (Enregistrement.FLAG_FACTION_APRESMIDI_ACTIVE)
                    {
                        claAppGestionDetailJour oClaSource = p_claSource.get_Details_Jour(eFaction.Apres_Midi);
                        f_Copie_DetailJour(ref oClaSource);
                    }
                    if (Enregistrement.FLAG_FACTION_NUIT_ACTIVE)
                    {
                        claAppGestionDetailJour oClaSource = p_claSource.get_Details_Jour(eFaction.Nuit);
                        f_Copie_DetailJour(ref oClaSource);
                    }
                }

                // A Detached row has never been added to the table, so _blnNouveau makes
                // Enregistrer add it.
                if (Enregistrement.RowState == DataRowState.Detached)
                    _blnNouveau = true;
                else
                    _blnNouveau = false;
            }
            catch
            {
                // Any exception, for example a source with no detail for an active flag, returns
                // false and leaves on the row whatever was already written.
                return false;
            }
            return true;
        }

        /// <summary>
        /// Methode pour copier les details d'une faction.
        /// </summary>
        /// <param name="p_Detail">Le detail d'une faction.</param>
        /// <returns>True si l'opération est effectué.</returns>
        private bool f_Copie_DetailJour(ref claAppGestionDetailJour p_Detail)
        {
            // The target's existing detail for that faction is reused, or one is created through
            // f_Ajoute_Detail_Jour; the field copy itself is done by the detail's Copie.
            claAppGestionDetailJour oDetail = get_Details_Jour(p_Detail.FACTION);

            if (oDetail == null)
            {
                if (!f_Ajoute_Detail_Jour(p_Detail.FACTION)) return false;
                oDetail = get_Details_Jour(p_Detail.FACTION);
            }
            return oDetail.Copie(ref p_Detail);
        }

        protected override Boolean Controle_Couleur(DataRow p_row, claCouleur p_intCouleur)
        {
            // Returns false when none of the four faction flags is set and true otherwise; the
            // row's colour argument is not used.
            dsCalendrier.JOUR_TYPERow row = (dsCalendrier.JOUR_TYPERow)p_row;

            //Supprime les jours qui ne produisent pas de faction.
            if (!row.FLAG_FACTION_JOUR_ACTIVE && !row.FLAG_FACTION_MATIN_ACTIVE &&
                !row.FLAG_FACTION_APRESMIDI_ACTIVE && !row.FLAG_FACTION_NUIT_ACTIVE)
                return false;

            return true;
        }

        #endregion

        #region Methodes Generiques

        /// <summary>
        /// Ajoute un nouveau jour type dans le systeme.
        /// </summary>
        /// <param name="p_strCodeJour">Le code du jour type.</param>
        /// <param name="p_strCodeSemaine">Le code de la semaine associe.</param>
        /// <param name="p_intNumeroJour">Le numero du jour pour le travail.</param>
        /// <returns>True si l'ajout est effectué.</returns>
        public bool Ajouter(string p_strCodeJour, string p_strCodeSemaine, int p_intNumeroJour)
        {
            // Forwards to the three-argument overload with the Standard category.
            return Ajouter(p_strCodeJour, p_strCodeSemaine, eJourType.Standard);
        }

        public override bool Ajouter(string p_strCodeJour)
        {
            // Overrides the base single-code form: empty week code, option 0 and the Standard
            // category.
            return Ajouter(p_strCodeJour, "", 0, eJourType.Standard);
        }
        /// <summary>
        /// Ajoute un nouveau jour type dans le systeme.
        /// </summary>
        /// <param name="p_strCodeJour">Le code du jour type.</param>
        /// <param name="p_strCodeSemaine">Le code de la semaine associe.</param>
        /// <param name="p_Typejour">Le type de semaine associe.</param>
        /// <returns>True si l'ajout est effectué.</returns>
        public bool Ajouter(string p_strCodeJour, string p_strCodeSemaine, eJourType p_Typejour)
        {
            // The 0 is boxed as an Int32, so getNextCodeJour accepts it for category 2 but throws
            // for category 3; that exception is caught in the four-argument Ajouter, which then
            // returns false.
            return Ajouter(p_strCodeJour, p_strCodeSemaine, 0, p_Typejour);
        }

        /// <summary>
        /// Ajoute un nouveau jour type dans le systeme.
        /// </summary>
        /// <param name="p_strCodeJour">Le code du jour type.</param>
        /// <param name="p_strCodeSemaine">Le code de la semaine associe.</param>
        /// <param name="p_oOption">Le numero du jour pour le travail ou la date du jour.</param>
        /// <param name="p_Typejour">Le type de semaine associe.</param>
        /// <returns>True si l'ajout est effectué.</returns>
        public bool Ajouter(string p_strCodeJour, string p_strCodeSemaine, object p_oOption, eJourType p_Typejour)
        {
            // Refuses when a row is already loaded or the object is read-only; callers must call
            // Decharger before reusing an instance.
            if (Enregistrement != null && _blnCharger)
                return false;
            if (_blnLectureSeule)
                return false;

            try
            {
                // The category is set first because getNextCodeJour reads _intCategorie.
                _intCategorie = (int)p_Typejour;

                // An empty or blank code is replaced by a generated one; a null code makes Trim
                // throw, which the catch turns into a message and false.
                if (p_strCodeJour.Trim().Length == 0)
                    p_strCodeJour = getNextCodeJour(p_strCodeSemaine, p_oOption);

                // An existing row with the same code is reused and reset rather than duplicated,
                // with _blnNouveau false; otherwise InitNewRow builds a row marked new, which
                // Enregistrer later adds to the table.
                if (_oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(p_strCodeJour) != null)
                {
                    _rowDetail = _oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(p_strCodeJour);
                    _blnNouveau = false;
                }
                else
                {
                    _rowDetail = _oPlanning.dsCalendrier.JOUR_TYPE.InitNewRow(p_strCodeJour);
                    // Non-Standard days get ORDRE 0; Standard days keep whatever InitNewRow set.
                    if (_intCategorie != (int)eJourType.Standard)
                        Enregistrement.ORDRE = 0;
                    _blnNouveau = true;
                }

                Enregistrement.CATEGORIE_JOUR_TYPE = (Int16)_intCategorie;
                Enregistrement.FLAG_SUPPRIMABLE = true;

                // The colour comes from Get_Prochaine_Couleur. The flags are cleared through the
                // setters; for a reused row with active factions, the dictionary is still empty,
                // so f_Supprime_Detail_Jour returns true and only the flags change.
                Enregistrement.COULEUR = Get_Prochaine_Couleur();
                FLAG_FACTION_JOUR_ACTIVE = false;
                FLAG_FACTION_MATIN_ACTIVE = false;
                FLAG_FACTION_APRESMIDI_ACTIVE = false;
                FLAG_FACTION_NUIT_ACTIVE = false;

                // The edit is opened only after the defaults are written, and f_SauvegardeData
                // then runs, as Charger also does after its setup.
                _blnEdition = true;
                _rowDetail.BeginEdit();

                f_SauvegardeData();

                // Set only after every step has succeeded, so a failure leaves the instance not
                // loaded.
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
                return false;
            }
            return true;
        }

        /// <summary>
        /// Charge une donnee existant dans la base.
        /// </summary>
        /// <param name="p_strCodeJour">La clef du jour type a charger.</param>
        /// <returns>True si le chargement est effectué.</returns>
        public override bool Charger(object p_strCodeJour)
        {
            // Forwards through ToString; Dupliquer reaches this overload by calling through the
            // base type.
            return Charger(p_strCodeJour.ToString());
        }

        /// <summary>
        /// Charge une donnee existant dans la base.
        /// </summary>
        /// <param name="p_strCodeJour">Le code du jour type a charger.</param>
        /// <returns>True si le chargement est effectué.</returns>
        public bool Charger(string p_strCodeJour)
        {
            try
            {
                // Lookup is by primary key; a row found but marked Deleted or Detached is treated
                // as missing. That message is shown only when Active_Evenement_Message is on,
                // while the catch below always shows its message.
                _rowDetail = _oPlanning.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(p_strCodeJour);
                if (Enregistrement == null || Enregistrement.RowState == DataRowState.Deleted ||
                    Enregistrement.RowState == DataRowState.Detached)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0336", "Le jour type '%1' n'existe pas", p_strCodeJour);
                    if (Active_Evenement_Message)
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    _blnCharger = false;
                    return _blnCharger;
                }
                _blnCharger = true;

                //Ajout des details.
                foreach (dsCalendrier.DETAIL_JOUR_TYPERow oRow in Enregistrement.GetDETAIL_JOUR_TYPERows())
                {
                    // One detail is built per child row, with the same read-only state; a detail
                    // that fails to load is skipped. The dictionary is not cleared here, so
                    // loading twice without Decharger hits a duplicate key in Add, which the catch
                    // reports as a load error.
                    claAppGestionDetailJour oDetail = new claAppGestionDetailJour(_oBag, _oPlanning);
                    oDetail.Lecture_Seule = _blnLectureSeule;
                    if (oDetail.Charger(Enregistrement.COD_JOUR_TYPE, (eFaction)oRow.FACTION))
                        _colDetailJour.Add((eFaction)oRow.FACTION, oDetail);
                }

                // Validity is reset, so Valider must run again before Enregistrer accepts a save.
                _blnValide = false;
                // No BeginEdit when read-only or when the row already has a Proposed version,
                // meaning an edit is open; then _blnEdition is false, Enregistrer returns true
                // without writing, and Decharger skips CancelEdit.
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    Enregistrement.BeginEdit();
                }
                // The category is taken from the stored row so that getNextCodeJour and Supprimer
                // act on the saved value.
                _intCategorie = Enregistrement.CATEGORIE_JOUR_TYPE;

                f_SauvegardeData();
                _blnNouveau = false;
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0337", "Erreur lors du chargement du jour type.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _blnCharger = false;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Verifie l'unicite du jour type.
        /// </summary>
        /// <param name="p_strCodeJour">Le code du jour.</param>
        /// <param name="p_Libelle">Le libelle du jour.</param>
        /// <returns>True si les critères sont respectés.</returns>
        public override bool Controle_Unicite(string p_strCodeJour, string p_Libelle)
        {
            string strfiltre = string.Empty;
            // The filter matches rows with the same label, a different code and category 1, so
            // keeping a day's own label passes. Deleted rows are ignored, and case sensitivity
            // follows the table's current setting.
            AddFiltreEgale(_oPlanning.dsCalendrier.JOUR_TYPE.LIB_JOUR_TYPEColumn, ref strfiltre, p_Libelle, false);
            AddFiltreDifferent(_oPlanning.dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn, ref strfiltre, p_strCodeJour, false);
            //On ne teste que les jours de catégorie 1, car ce sont les seuls qui sont dans le tableau des ressources
            AddFiltreEgale(_oPlanning.dsCalendrier.JOUR_TYPE.CATEGORIE_JOUR_TYPEColumn, ref strfiltre, 1, false);

            if (_oPlanning.dsCalendrier.JOUR_TYPE.Select(strfiltre, "", System.Data.DataViewRowState.CurrentRows).Length > 0)
            {
                // The message is shown here; Valider then sets a second text that it does not
                // display.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0221", "Le libellé '%1' existe déjà.", p_Libelle);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Annuler la modification en cours.
        /// </summary>
        /// <returns>Résultat de l'annulation.</returns>
        public override bool Annuler()
        {
            // Details are cancelled first; the first failure stops the loop, and base.Annuler is
            // then not called.
            foreach (claAppGestionDetailJour oDetail in _colDetailJour.Values)
                if (!oDetail.Annuler()) return false;

            return base.Annuler();
        }

        /// <summary>
        /// Decharge la modification en cours.
        /// </summary>
        /// <returns>True si l'annulation est effectué.</returns>
        public override bool Decharger()
        {
            if (Enregistrement != null)
            {
                // Only an open edit is checked. When data changed, the user is asked: Yes cancels
                // through Annuler, while No returns false and leaves the instance loaded and
                // editing.
                if (_blnEdition)
                {
                    if (f_ControleDataModifiees())
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0338", "Le jour type a été modifié, désirez-vous annuler les modifications en cours ?");
                        DialogResult oResult = f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        if (oResult == DialogResult.Yes)
                            Annuler();
                        else
                            return false;
                    }
                    else
                    {   //On appel le CancelEdit directement, si aucune données ont été modifiées.
                        // With nothing changed, CancelEdit closes the edit that Charger or Ajouter
                        // opened.
                        Enregistrement.CancelEdit();
                    }
                }
            }
            // Reached also when no row is loaded. Details are unloaded and cleared, and every
            // state flag is reset; from here the method returns true.
            foreach (claAppGestionDetailJour Detail in _colDetailJour.Values)
                Detail.Decharger();

            _colDetailJour.Clear();

            _blnEdition = false;
            _rowDetail = null;
            _blnCharger = false;
            _blnNouveau = false;
            _blnValide = false;

            return true;
        }

        /// <summary>
        /// Methode permettant de dupliquer un jour type.
        /// </summary>
        /// <param name="p_strCodeJourType">Le code du jour type a charger.</param>
        public override bool Dupliquer(object p_strCodeJourType)
        {
            string strCodeJour;

            // The source is loaded read-only in a separate instance; the cast to claAppGestionRoot
            // selects the object overload of Charger.
            claAppGestionJour oClaSource = new claAppGestionJour(_oBag, _oPlanning);
            oClaSource.Lecture_Seule = true;
            if (!((claAppGestionRoot)oClaSource).Charger(p_strCodeJourType))
            {
                oClaSource.Decharger();
                return false;
            }

            dsCalendrier.JOUR_TYPERow rsrc = oClaSource.Enregistrement;
            strCodeJour = rsrc.COD_JOUR_TYPE;
            //Forcer la creation d'un nouveau code.
            strCodeJour = "";
            _intCategorie = rsrc.CATEGORIE_JOUR_TYPE;

            // Ajouter fails when this instance already holds a loaded row, so duplication needs an
            // unloaded instance.
            if (!Ajouter(strCodeJour, "", (eJourType)_intCategorie))
                return false;

            // _strCodeDupliquer keeps the source label for use by the base class.
            _strCodeDupliquer = rsrc.LIB_JOUR_TYPE;

            // The generated code and ORDRE are saved before ItemArray copies every column of the
            // source, including its key; they are then put back, with ORDRE forced to 0 for
            // non-Standard days and the copy marked deletable.
            strCodeJour = Enregistrement.COD_JOUR_TYPE;
            Int32 intOrdre = Enregistrement.ORDRE;
            Enregistrement.ItemArray = rsrc.ItemArray;
            Enregistrement.COD_JOUR_TYPE = strCodeJour;
            Enregistrement.ORDRE = intOrdre;
            if (_intCategorie != (int)eJourType.Standard)
                Enregistrement.ORDRE = 0;
            Enregistrement.FLAG_SUPPRIMABLE = true;
            // The flags now come from the copied row and are read through the getters. For each
            // active faction a detail is added, and its values are taken from a clone of the
            // source detail; as in Copie, Jour excludes the other three.
            if (FLAG_FACTION_JOUR_ACTIVE)
            {
                f_Ajoute_Detail_Jour(eFaction.Jour);
                claAppGestionDetailJour oClaDetailJourClone = oClaSource.get_Details_Jour(eFaction.Jour).Clone(strCodeJour);
                // Clone(strCodeJour) returns a copy of the source detail under the new day code,
                // whose values then overwrite those of the freshly added detail.
                get_Details_Jour(eFaction.Jour).Enregistrement.ItemArray = oClaDetailJourClone.Enregistrement.ItemArray;
            }
            else
            {
                if (FLAG_FACTION_MATIN_ACTIVE)
                {
                    f_Ajoute_Detail_Jour(eFaction.Matin);
                    claAppGestionDetailJour oClaDetailMatinClone = oClaSource.get_Details_Jour(eFaction.Matin).Clone(strCodeJour);
                    get_Details_Jour(eFaction.Matin).Enregistrement.ItemArray = oClaDetailMatinClone.Enregistrement.ItemArray;
                }
                if (FLAG_FACTION_APRESMIDI_ACTIVE)
                {
                    f_Ajoute_Detail_Jour(eFaction.Apres_Midi);
                    claAppGestionDetailJour oClaDetailAMClone = oClaSource.get_Details_Jour(eFaction.Apres_Midi).Clone(strCodeJour);
                    get_Details_Jour(eFaction.Apres_Midi).Enregistrement.ItemArray = oClaDetailAMClone.Enregistrement.ItemArray;
                }
                if (FLAG_FACTION_NUIT_ACTIVE)
                {
                    f_Ajoute_Detail_Jour(eFaction.Nuit);
                    claAppGestionDetailJour oClaDetailNuitClone = oClaSource.get_Details_Jour(eFaction.Nuit).Clone(strCodeJour);
                    get_Details_Jour(eFaction.Nuit).Enregistrement.ItemArray = oClaDetailNuitClone.Enregistrement.ItemArray;
                }
            }

            Enregistrement.LIB_JOUR_TYPE = rsrc.LIB_JOUR_TYPE;
            f_SauvegardeData();
            // The read-only source never opened an edit, so Decharger releases it without asking
            // the user.
            oClaSource.Decharger();
            return true;
        }

        /// <summary>
        /// Enregistre les donnees de la tables.
        /// </summary>
        /// <returns>True si l'enregistrement est effectué.</returns>
        public override bool Enregistrer()
        {
            // Valider must have succeeded since the last Charger or Ajouter, because both reset
            // _blnValide.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            // Without an open edit nothing is written and the call still succeeds.
            if (!_blnEdition)  //Si pas de modification.
                return true;

            try
            {
                if (_blnEdition)
                {
                    // EndEdit commits the row's values, and a new row is added to JOUR_TYPE before
                    // the details are saved.
                    Enregistrement.EndEdit();
                    if (_blnNouveau)
                    {
                        _oPlanning.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(Enregistrement);
                        _blnNouveau = false;
                    }
                    // Details are saved in turn. On the first failure the row's values are
                    // restored from _ItemArray and false is returned; details already saved and
                    // the row already added stay as they are. _blnModifier is cleared only when
                    // every detail has succeeded.
                    foreach (claAppGestionDetailJour oDetail in _colDetailJour.Values)
                    {
                        if (!oDetail.Enregistrer())
                        {
                            _rowDetail.ItemArray = _ItemArray;
                            return false;
                        }
                    }
                    _blnModifier = false;
                }
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            // f_SauvegardeData runs only after a successful save.
            f_SauvegardeData();

            return true;
        }

        /// <summary>
        /// Supprime la donnee de la base.
        /// </summary>
        /// <returns>True si la suppression est effectué.</returns>
        public override bool Supprimer()
        {
            string strFiltre = string.Empty;

            // Deletion needs a loaded row whose FLAG_SUPPRIMABLE is true; each refusal shows a
            // message and returns false.
            if (!_blnCharger)
            {
                f_Message_Objet_Non_Charger();
                return false;
            }
            if (!Enregistrement.FLAG_SUPPRIMABLE)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0341", "Le jour type ne peut pas être supprimé.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            // A Standard day used by any current week type cannot be deleted; this uses the same
            // seven-column filter as getListeSemaineEmploi.
            if (Enregistrement.CATEGORIE_JOUR_TYPE == (int)eJourType.Standard)
            {
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J1_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J2_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J3_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J4_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J5_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J6_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);
                AddFiltreEgale(_oPlanning.dsCalendrier.SEMAINE_TYPE.J7_COD_JOUR_TYPEColumn, ref strFiltre, Enregistrement.COD_JOUR_TYPE, true);

                if (_oPlanning.dsCalendrier.SEMAINE_TYPE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows).Length > 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0342", "Le jour type est associé à une semaine type, la suppression est impossible.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }

            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0343", "Etes-vous sûr de vouloir supprimer '%1' ?", Enregistrement.LIB_JOUR_TYPE);

            // The question is asked only when messages are active; otherwise deletion goes ahead
            // without asking. Answering No changes nothing and still returns true.
            if (!Active_Evenement_Message || f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                try
                {
                    // Each detail is validated, then deleted and saved; a detail that fails
                    // Valider is left as it is.
                    foreach (claAppGestionDetailJour oDetail in _colDetailJour.Values)
                    {
                        int intCode = -1;
                        if (oDetail.Valider(ref intCode) && oDetail.Supprimer())
                        {
                            oDetail.Enregistrer();
                        }
                    }

                    //Gestion de la liste des ressources
                    if (Enregistrement.CATEGORIE_JOUR_TYPE == (int)eJourType.Standard)
                    {
                        // For Standard days, Gestion_Decalage_Ordre is given this row's ORDRE
                        // before the row is deleted; a false result is turned into an exception,
                        // and the catch shows the current _strMessage and returns false.
                        if (!Gestion_Decalage_Ordre(_oPlanning.dsCalendrier.JOUR_TYPE.ORDREColumn, Enregistrement.ORDRE))
                        {
                            throw new Exception("Internal error changing orders in Ressource Table");
                        }
                    }

                    //Suppression du jour type
                    Enregistrement.Delete();
                    // After Delete, the details and state are reset, so the instance is no longer
                    // loaded and Enregistrement is null.
                    _colDetailJour.Clear();
                    _blnCharger = false;
                    _blnNouveau = false;
                    _rowDetail = null;
                }
                catch
                {
                    f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Valider la modification en cours.
        /// </summary>
        /// <param name="p_intCodeRetour">Code retour des controles.</param>
        /// <returns>True si les critères sont respectés.</returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Reset first, so any failure leaves the object not valid; with no bag the row is
            // accepted without checks.
            _blnValide = false;
            if (Enregistrement == null) return false;
            if (_oBag == null)
            {
                _blnValide = true;
                return true;
            }

            // Checks run in order: code, label, label uniqueness, then the detail time ranges.
            // Return codes are 1, 2, 3 and 3, and the first failure stops.
            if (Enregistrement.COD_JOUR_TYPE.Trim().Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0344", "Le code du jour type n'est pas renseigné.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                p_intCodeRetour = 1;
                return false;
            }
            if (Enregistrement.LIB_JOUR_TYPE.Trim().Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0345", "Le libellé du jour type n'est pas renseigné.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                p_intCodeRetour = 2;
                return false;
            }
            if (!Controle_Unicite(Enregistrement.COD_JOUR_TYPE, Enregistrement.LIB_JOUR_TYPE))
            {
                // This text is stored but not shown here, because Controle_Unicite has already
                // displayed its own message.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1130", "Il existe déjà un jour type avec ce code et ce libellé");
                p_intCodeRetour = 3;
                return false;
            }
            // f_ControlePlageHoraires fills _strMessage, which is shown here.
            if (!f_ControlePlageHoraires())
            {
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                p_intCodeRetour = 3;
                return false;
            }

            _blnValide = true;
            return true;
        }
        #endregion

        #region Private Methodes

        #region Methode GESTION_JT_DK
        /// <summary>
        /// Methode pour ajouter les détails d'un jour.
        /// </summary>
        /// <param name="p_Faction">La faction à ajouter.</param>
        /// <returns>True, si l'ajout est effectué.</returns>
        private bool f_Ajoute_Detail_Jour(eFaction p_Faction)
        {
            claAppGestionDetailJour oDetail;
            // For an existing entry, AnnuleSuppression is called first. If the detail still has no
            // row after that, a new detail replaces it; otherwise it is reused without marking the
            // object modified.
            if (_colDetailJour.ContainsKey(p_Faction))
            {
                oDetail = _colDetailJour[p_Faction];
                oDetail.AnnuleSuppression();
                if (oDetail.Enregistrement == null)
                {
                    oDetail = new claAppGestionDetailJour(_oBag, _oPlanning);
                    // Uses the row's code, so Enregistrement must be set. If the detail's Ajouter
                    // fails, false is returned and the dictionary is left unchanged.
                    if (!oDetail.Ajouter(Enregistrement.COD_JOUR_TYPE, p_Faction))
                        return false;
                    _colDetailJour[p_Faction] = oDetail;
                    _blnModifier = true;
                }
            }
            else
            {
                oDetail = new claAppGestionDetailJour(_oBag, _oPlanning);
                if (!oDetail.Ajouter(Enregistrement.COD_JOUR_TYPE, p_Faction))
                    return false;
                _colDetailJour.Add(p_Faction, oDetail);
                _blnModifier = true;
            }
            return true;
        }

        /// <summary>
        /// Methode pour supprimer les détails d'un jour.
        /// </summary>
        /// <param name="p_Faction">La faction à supprimer.</param>
        /// <returns>True, si la suppression est correct.</returns>
        private bool f_Supprime_Detail_Jour(eFaction p_Faction)
        {
            // A faction with no entry counts as already deleted and returns true; a null entry
            // returns false.
            if (!_colDetailJour.ContainsKey(p_Faction))
                return true;
            claAppGestionDetailJour oDetail = _colDetailJour[p_Faction];
            if (oDetail == null)
                return false;
            // The entry stays in the dictionary after Supprimer, so Enregistrer saves the deletion
            // and f_Ajoute_Detail_Jour can restore it later.
            if (!oDetail.Supprimer())
                return false;
            _blnModifier = true;
            return true;
        }
        #endregion

        #region Methode de controle

        /// <summary>
        /// Controle de la cohérence des plages horaire d'une faction.
        /// </summary>
        /// <returns>True si le controle est compatible.</returns>
        private bool f_ControlePlageHoraires()
        {
            int intErreurFaction = 0;

            // The first failing detail stops the check; when several fail, dictionary order
            // decides which message is set. Codes 1 to 9 from the detail's Valider choose the
            // text, and any other code leaves _strMessage unchanged.
            foreach (claAppGestionDetailJour oDetailFaction in _colDetailJour.Values)
                if (!oDetailFaction.Valider(ref intErreurFaction))
                {
                    switch (intErreurFaction)
                    {
                        case 1:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1131", "Les heures de début et de fin de faction sont identiques.");
                            break;
                        case 2:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1132", "La faction de nuit ne peut pas commencer avant 20h.");
                            break;
                        case 3:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1133", "La faction de nuit ne peut pas se finir après 8h.");
                            break;
                        case 4:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1134", "La plage d'ouverture de la faction est incohérente.");
                            break;
                        case 5:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1135", "La plage d'ouverture n'est pas assez grande.");
                            break;
                        case 6:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1136", "La plage de la pause numéro 1 est incohérente.");
                            break;
                        case 7:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1137", "La plage de la pause numéro 2 est incohérente.");
                            break;
                        case 8:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1138", "La plage de la pause numéro 3 est incohérente.");
                            break;
                        case 9:
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1139", "La plage de la pause numéro 4 est incohérente.");
                            break;
                    }
                    return false;
                }
            return true;
        }
        #endregion

        #endregion
    }
}
