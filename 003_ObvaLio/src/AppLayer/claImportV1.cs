/*
 * Checks version-1 import lines and rebuilds them in the version-2 layout the rest of the import
 * reads. Each line arrives already split into a string array: cell 0 holds the line type, cell 1 a
 * version cell, cell 2 the action code, and record data starts at cell 3. For each record kind the
 * base class expects three steps. A format check tests the cell count and upper-cases key cells. A
 * data check writes localized errors or warnings to the journal and may rewrite cells. A
 * conversion then produces the version-2 array. Both checks change the caller's array through the
 * ref parameter, so a conversion sees upper-cased IDs, a filled entity label and a cleaned
 * progress value only if the checks ran before it. Entity, link and task lines have real rules
 * here; for the other kinds both checks return false, and their conversions return the line
 * unchanged or empty.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// The journal writers, the localization object _oLocal and the field-count slots come from
    /// claImportConversions. This subclass only sets the version number and the counts, and
    /// overrides the per-kind check and conversion methods.
    /// </summary>
    public class claImportV1 : claImportConversions
    {
        #region CONSTANTES
        /// <summary>
        /// Cell indexes in an entity line. Cells 0 to 2 are read as type, version and action by the
        /// methods below, so entity data runs from index 3 to index 10.
        /// </summary>
        const int CODE_ENTITE = 3;
        const int LIBELLE_ENTITE = 4;
        const int ZONE_LIBRE_ENTITE = 5;
        const int COULEUR_ENTITE = 6;

        /// <summary>
        /// The four ID_ENTITE cells follow a level rule in controleDonneesEntite: a line of type
        /// ENTn may fill only the first n-1 of them. ENT1 must leave all four empty, and ENT5 may
        /// fill all four.
        /// </summary>
        const int ID_ENTITE_1 = 7;
        const int ID_ENTITE_2 = 8;
        const int ID_ENTITE_3 = 9;
        const int ID_ENTITE_4 = 10;

        /// <summary>
        /// Cell indexes in a task line, running without gaps from 3 to 100. The last one, 100, is
        /// also the upper bound used for the progress value in controleDonneesTache.
        /// </summary>
        const int ID_ERP_TACHE = 3;
        const int NOM_TACHE = 4;
        const int DEBUT_TACHE = 5;
        const int FIN_TACHE = 6;
        const int DUREE_TOTALE_TACHE = 7;
        const int AVANCEMENT_TACHE = 8;
        const int DEBUT_AU_PLUS_TOT_TACHE = 9;
        const int FIN_AU_PLUS_TARD_TACHE = 10;
        const int ID_ENTITE_1_TACHE = 11;
        const int ID_ENTITE_2_TACHE = 12;
        const int ID_ENTITE_3_TACHE = 13;
        const int ID_ENTITE_4_TACHE = 14;
        const int ID_ENTITE_5_TACHE = 15;
        /// <summary>
        /// The first resource ID goes to the RessourceExtId slot of the converted line, and the
        /// other four go to the extRessources2 to 5 slots.
        /// </summary>
        const int ID_RESSOURCE_1_TACHE = 16;
        const int ID_RESSOURCE_2_TACHE = 17;
        const int ID_RESSOURCE_3_TACHE = 18;
        const int ID_RESSOURCE_4_TACHE = 19;
        const int ID_RESSOURCE_5_TACHE = 20;
        const int ZONE_LIBRE_1_TACHE = 21;
        const int ZONE_LIBRE_2_TACHE = 22;
        const int ZONE_LIBRE_3_TACHE = 23;
        const int ZONE_LIBRE_4_TACHE = 24;
        const int ZONE_LIBRE_5_TACHE = 25;
        const int ELEMENT_TECH_1_TACHE = 26;
        const int ELEMENT_TECH_2_TACHE = 27;
        const int ELEMENT_TECH_3_TACHE = 28;
        const int ELEMENT_TECH_4_TACHE = 29;
        const int ELEMENT_TECH_5_TACHE = 30;
        /// <summary>
        /// Five marker groups of fourteen cells each follow: status, two dates, info and ten
        /// checks, ending at index 100. Of these cells, only the five status cells are copied by
        /// convertitDonneesTache.
        /// </summary>
        const int STATUT_MARQUEUR_1_TACHE = 31;
        const int DATE_1_MARQUEUR_1_TACHE = 32;
        const int DATE_2_MARQUEUR_1_TACHE = 33;
        const int INFO_MARQUEUR_1_TACHE = 34;
        const int CHECK_1_MARQUEUR_1_TACHE = 35;
        const int CHECK_2_MARQUEUR_1_TACHE = 36;
        const int CHECK_3_MARQUEUR_1_TACHE = 37;
        const int CHECK_4_MARQUEUR_1_TACHE = 38;
        const int CHECK_5_MARQUEUR_1_TACHE = 39;
        const int CHECK_6_MARQUEUR_1_TACHE = 40;
        const int CHECK_7_MARQUEUR_1_TACHE = 41;
        const int CHECK_8_MARQUEUR_1_TACHE = 42;
        const int CHECK_9_MARQUEUR_1_TACHE = 43;
        const int CHECK_10_MARQUEUR_1_TACHE = 44;
        const int STATUT_MARQUEUR_2_TACHE = 45;
        const int DATE_1_MARQUEUR_2_TACHE = 46;
        const int DATE_2_MARQUEUR_2_TACHE = 47;
        const int INFO_MARQUEUR_2_TACHE = 48;
        const int CHECK_1_MARQUEUR_2_TACHE = 49;
        const int CHECK_2_MARQUEUR_2_TACHE = 50;
        const int CHECK_3_MARQUEUR_2_TACHE = 51;
        const int CHECK_4_MARQUEUR_2_TACHE = 52;
        const int CHECK_5_MARQUEUR_2_TACHE = 53;
        const int CHECK_6_MARQUEUR_2_TACHE = 54;
        const int CHECK_7_MARQUEUR_2_TACHE = 55;
        const int CHECK_8_MARQUEUR_2_TACHE = 56;
        const int CHECK_9_MARQUEUR_2_TACHE = 57;
        const int CHECK_10_MARQUEUR_2_TACHE = 58;
        const int STATUT_MARQUEUR_3_TACHE = 59;
        const int DATE_1_MARQUEUR_3_TACHE = 60;
        const int DATE_2_MARQUEUR_3_TACHE = 61;
        const int INFO_MARQUEUR_3_TACHE = 62;
        const int CHECK_1_MARQUEUR_3_TACHE = 63;
        const int CHECK_2_MARQUEUR_3_TACHE = 64;
        const int CHECK_3_MARQUEUR_3_TACHE = 65;
        const int CHECK_4_MARQUEUR_3_TACHE = 66;
        const int CHECK_5_MARQUEUR_3_TACHE = 67;
        const int CHECK_6_MARQUEUR_3_TACHE = 68;
        const int CHECK_7_MARQUEUR_3_TACHE = 69;
        const int CHECK_8_MARQUEUR_3_TACHE = 70;
        const int CHECK_9_MARQUEUR_3_TACHE = 71;
        const int CHECK_10_MARQUEUR_3_TACHE = 72;
        const int STATUT_MARQUEUR_4_TACHE = 73;
        const int DATE_1_MARQUEUR_4_TACHE = 74;
        const int DATE_2_MARQUEUR_4_TACHE = 75;
        const int INFO_MARQUEUR_4_TACHE = 76;
        const int CHECK_1_MARQUEUR_4_TACHE = 77;
        const int CHECK_2_MARQUEUR_4_TACHE = 78;
        const int CHECK_3_MARQUEUR_4_TACHE = 79;
        const int CHECK_4_MARQUEUR_4_TACHE = 80;
        const int CHECK_5_MARQUEUR_4_TACHE = 81;
        const int CHECK_6_MARQUEUR_4_TACHE = 82;
        const int CHECK_7_MARQUEUR_4_TACHE = 83;
        const int CHECK_8_MARQUEUR_4_TACHE = 84;
        const int CHECK_9_MARQUEUR_4_TACHE = 85;
        const int CHECK_10_MARQUEUR_4_TACHE = 86;
        const int STATUT_MARQUEUR_5_TACHE = 87;
        const int DATE_1_MARQUEUR_5_TACHE = 88;
        const int DATE_2_MARQUEUR_5_TACHE = 89;
        const int INFO_MARQUEUR_5_TACHE = 90;
        const int CHECK_1_MARQUEUR_5_TACHE = 91;
        const int CHECK_2_MARQUEUR_5_TACHE = 92;
        const int CHECK_3_MARQUEUR_5_TACHE = 93;
        const int CHECK_4_MARQUEUR_5_TACHE = 94;
        const int CHECK_5_MARQUEUR_5_TACHE = 95;
        const int CHECK_6_MARQUEUR_5_TACHE = 96;
        const int CHECK_7_MARQUEUR_5_TACHE = 97;
        const int CHECK_8_MARQUEUR_5_TACHE = 98;
        const int CHECK_9_MARQUEUR_5_TACHE = 99;
        const int CHECK_10_MARQUEUR_5_TACHE = 100;

        /// <summary>
        /// Cell indexes in a link line. The link conversion keeps the array as it is, so these
        /// indexes also hold in the converted line. DUREE_LIEN is never checked or changed in this
        /// class.
        /// </summary>
        const int ID_ERP_SOURCE_LIEN = 3;
        const int ID_ERP_DEST_LIEN = 4;
        const int DUREE_LIEN = 5;

        #endregion

		/// <summary>
		/// Keeps the planning reference and passes the bag and journal to the base class. It sets
		/// the minimum cell counts that ControleNbColonnes enforces for each record kind.
		/// </summary>
		public claImportV1(claBag p_oBag, ref ClaAppPlanning p_oPlanning, ref claJournal p_Journal)
            : base(p_oBag, ref p_Journal)
        {
			// The conversions below write "2" into the version cell of their output, while this
			// field records that the input follows layout 1.
			_intNumVersion = 1;
			_oPlanning = p_oPlanning;
            // ID_ENTITE_1_TACHE is 11, one past the last entity index ID_ENTITE_4 (10). Likewise
            // 101 is one past task index 100, and 6 is one past DUREE_LIEN (5). The element count
            // is not read anywhere in this class.
            _NbChamps_Entite = ID_ENTITE_1_TACHE;
            _NbChamps_Element = 6;
            _NbChamps_Tache = 101;
            _NbChamps_Lien = 6;
		}

		/// <summary>
		/// Rejects entity lines that are too short, then upper-cases the code and the four
		/// ID_ENTITE cells in place. The label, free zone and colour keep the case they were given.
		/// </summary>
		public override bool validerFormatEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
		{
            // The count check must come first, because the indexing below would throw
            // IndexOutOfRangeException on a short array.
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Entite, p_strFichier))
                return false;
            p_ligneImport[CODE_ENTITE] = p_ligneImport[CODE_ENTITE].ToUpper();
            p_ligneImport[ID_ENTITE_1] = p_ligneImport[ID_ENTITE_1].ToUpper();
            p_ligneImport[ID_ENTITE_2] = p_ligneImport[ID_ENTITE_2].ToUpper();
            p_ligneImport[ID_ENTITE_3] = p_ligneImport[ID_ENTITE_3].ToUpper();
            p_ligneImport[ID_ENTITE_4] = p_ligneImport[ID_ENTITE_4].ToUpper();

            return true;
        }

        /// <summary>
        /// Fails every technical line without looking at its cells or writing to the journal.
        /// </summary>
        public override bool validerFormattechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Requires at least six cells, then upper-cases the source and destination external IDs in
        /// place. The duration cell is left as given.
        /// </summary>
        public override bool validerFormatLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Lien, p_strFichier))
                return false;
            p_ligneImport[ID_ERP_DEST_LIEN] = p_ligneImport[ID_ERP_DEST_LIEN].ToUpper();
            p_ligneImport[ID_ERP_SOURCE_LIEN] = p_ligneImport[ID_ERP_SOURCE_LIEN].ToUpper();

            return true;
        }

        /// <summary>
        /// Requires at least 101 cells, so every task index up to 100 can be read without a range
        /// check. It then upper-cases the task ID, the five entity IDs, the five resource IDs and
        /// the five technical-element cells. Names, dates, progress, free zones and marker cells
        /// are left untouched.
        /// </summary>
        public override bool validerFormatTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Tache, p_strFichier))
                return false;

            p_ligneImport[ID_ENTITE_1_TACHE] = p_ligneImport[ID_ENTITE_1_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_2_TACHE] = p_ligneImport[ID_ENTITE_2_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_3_TACHE] = p_ligneImport[ID_ENTITE_3_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_4_TACHE] = p_ligneImport[ID_ENTITE_4_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_5_TACHE] = p_ligneImport[ID_ENTITE_5_TACHE].ToUpper();
            p_ligneImport[ID_RESSOURCE_1_TACHE] = p_ligneImport[ID_RESSOURCE_1_TACHE].ToUpper();
            p_ligneImport[ID_RESSOURCE_2_TACHE] = p_ligneImport[ID_RESSOURCE_2_TACHE].ToUpper();
            p_ligneImport[ID_RESSOURCE_3_TACHE] = p_ligneImport[ID_RESSOURCE_3_TACHE].ToUpper();
            p_ligneImport[ID_RESSOURCE_4_TACHE] = p_ligneImport[ID_RESSOURCE_4_TACHE].ToUpper();
            p_ligneImport[ID_RESSOURCE_5_TACHE] = p_ligneImport[ID_RESSOURCE_5_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_1_TACHE] = p_ligneImport[ELEMENT_TECH_1_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_2_TACHE] = p_ligneImport[ELEMENT_TECH_2_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_3_TACHE] = p_ligneImport[ELEMENT_TECH_3_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_4_TACHE] = p_ligneImport[ELEMENT_TECH_4_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_5_TACHE] = p_ligneImport[ELEMENT_TECH_5_TACHE].ToUpper();
            p_ligneImport[ID_ERP_TACHE] = p_ligneImport[ID_ERP_TACHE].ToUpper();

            return true;
        }

        /// <summary>
        /// Memo lines always fail this check, and nothing is logged for them.
        /// </summary>
        public override bool validerFormatMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            {
                return false;
            }
        }

        /// <summary>
        /// Reference-data lines always fail this check, and nothing is logged for them.
        /// </summary>
        public override bool validerFormatDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Process-info lines always fail this check, and nothing is logged for them.
        /// </summary>
        public override bool validerFormatInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Calendar lines always fail this check, and nothing is logged for them.
        /// </summary>
        public override bool validerFormatCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Secondary-resource lines always fail this check, and nothing is logged for them.
        /// </summary>
        public override bool validerFormatRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Passes when the line has at least p_NbChamps_Attendu cells, and a longer line also
        /// passes. On a short line it logs one line-level error with both counts and returns false.
        /// For example, a 9-cell entity line checked against 11 logs 9 and 11.
        /// </summary>
        protected bool ControleNbColonnes(ref string[] p_ligneImport, int p_NumLigne
                                        , int p_NbChamps_Attendu, string p_strFichier)
        {
            bool bControleOK = false;
            if (p_ligneImport.Length < p_NbChamps_Attendu)
                bControleOK = true;

            if (bControleOK)
            {
                // The actual count fills %1 and the expected count fills %2, in that order.
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString());
                fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);

                return false;
            }

            return true;
        }
        
        /// <summary>
        /// Checks an entity line in a fixed order and stops at the first failure: type ENT1 to
        /// ENT5, a non-empty code, the action code, then the level rule on the four ID_ENTITE
        /// cells. Type and action errors are logged for the whole line; level errors are logged
        /// against the offending cell. The empty-label fill happens only after the first three
        /// checks pass, so a rejected line may keep an empty label.
        /// </summary>
        public override bool controleDonneesEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            switch (p_ligneImport[0])
            {
                case "ENT1":
                    break;
                case "ENT2":
                    break;
                case "ENT3":
                    break;
                case "ENT4":
                    break;
                case "ENT5":
                    break;
                default:
                    {
                        {
                            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0193", "Type entité non connu en V1 : ", p_ligneImport[0]);
                            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                        }
                        return false;
                    }
            }

            // Only a zero-length code fails. A code made only of spaces passes, because this test
            // does not trim, unlike the ID_ENTITE tests below.
            if (p_ligneImport[CODE_ENTITE].Length == 0)
            {
                {
                    string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
                    fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                }
                return false;
            }

            // Entity actions accept only C and CM, each with an optional -NOWARNING or -NOERROR
            // suffix. M and S, which links and tasks allow, fail here.
            switch (p_ligneImport[2])
            {
                case "C":
                    break;
                case "C-NOWARNING":
                    break;
                case "C-NOERROR":
                    break;
                case "CM":
                    break;
                case "CM-NOWARNING":
                    break;
                case "CM-NOERROR":
                    break;
                default:
                    {
                        {
                            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                        }
                        return false;
                    }
            }

            //Alimentation du LIBELLE_ENTITE avec CODE_ENTITE s'il est a vide
            if (p_ligneImport[LIBELLE_ENTITE].Length == 0)
            {
                // The array is shared through ref, so convertitDonneesEntite later copies this
                // filled value into its EntiteLib slot. For example, code "ATL" with an empty
                // label gives the label "ATL".
                p_ligneImport[LIBELLE_ENTITE] = p_ligneImport[CODE_ENTITE];
            }

            // These tests trim first, so a cell of only blanks counts as empty and is allowed at
            // any level.
            bool bId_Entite1 = p_ligneImport[ID_ENTITE_1].Trim().Length != 0;
            bool bId_Entite2 = p_ligneImport[ID_ENTITE_2].Trim().Length != 0;
            bool bId_Entite3 = p_ligneImport[ID_ENTITE_3].Trim().Length != 0;
            bool bId_Entite4 = p_ligneImport[ID_ENTITE_4].Trim().Length != 0;
            // The digit after "ENT" gives the level, and the switch above guarantees it is 1 to 5,
            // so int.Parse cannot fail here. For ENT3, Val is 3: the tests Val < 2 and Val < 3 are
            // false, so IDs 1 and 2 may be filled, while IDs 3 and 4 must be empty.
            var Val = int.Parse(p_ligneImport[0].Substring(3, 1));
            if (Val < 2 && bId_Entite1)
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0196", "Ce champ devrait être vide et il contient : %1", p_ligneImport[ID_ENTITE_1]);
                // fm_Ecrire_Error_Champ receives the cell index, so the message names the exact
                // column. Only the first forbidden filled cell is reported.
                fm_Ecrire_Error_Champ(ID_ENTITE_1, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (Val < 3 && bId_Entite2)
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0196", "Ce champ devrait être vide et il contient : %1", p_ligneImport[ID_ENTITE_2]);
                fm_Ecrire_Error_Champ(ID_ENTITE_2, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (Val < 4 && bId_Entite3)
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0196", "Ce champ devrait être vide et il contient : %1", p_ligneImport[ID_ENTITE_3]);
                fm_Ecrire_Error_Champ(ID_ENTITE_3, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (Val < 5 && bId_Entite4)
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0196", "Ce champ devrait être vide et il contient : %1", p_ligneImport[ID_ENTITE_4]);
                fm_Ecrire_Error_Champ(ID_ENTITE_4, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Technical lines always fail the data check, and nothing is logged.
        /// </summary>
        public override bool controleDonneesTechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Rejects a link whose source or destination external ID is empty, "0" or "#", then checks
        /// the action code. The source test uses the raw length, so a source of only spaces passes.
        /// The destination is trimmed first, so a destination of only spaces fails.
        /// </summary>
        public override bool controleDonneesLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (p_ligneImport[ID_ERP_SOURCE_LIEN].Length == 0 || p_ligneImport[ID_ERP_SOURCE_LIEN] == "0" || p_ligneImport[ID_ERP_SOURCE_LIEN] == "#")
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", p_ligneImport[ID_ERP_SOURCE_LIEN]);
                fm_Ecrire_Error_Champ(ID_ERP_SOURCE_LIEN, strMessage, p_NumLigne, p_strFichier);
                return false;
            }

            if (p_ligneImport[ID_ERP_DEST_LIEN].Trim().Length == 0 || p_ligneImport[ID_ERP_DEST_LIEN] == "0" || p_ligneImport[ID_ERP_DEST_LIEN] == "#")
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0167", "Valeur d'ID Externe Destination incorrecte : %1", p_ligneImport[ID_ERP_DEST_LIEN]);
                fm_Ecrire_Error_Champ(ID_ERP_DEST_LIEN, strMessage, p_NumLigne, p_strFichier);
                return false;
            }

            // The action is checked only after both IDs, so a line with a bad ID and a bad action
            // logs just the ID error. Links accept C, M and S, each bare or with -NOWARNING or
            // -NOERROR.
            switch (p_ligneImport[2])
            {
                case "C-NOWARNING":
                case "M-NOWARNING":
                case "S-NOWARNING":
                case "C-NOERROR":
                case "M-NOERROR":
                case "S-NOERROR":
                case "C":
                case "M":
                case "S":
                    break;
                default:
                    {
                        string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                        return false;
                    }
            }

            return true;
        }

        /// <summary>
        /// Checks the task ID, the action code and some action-specific rules, then cleans the
        /// progress cell in place. Errors return false at once. The start-and-end warning does not
        /// stop the line, and the progress step can only rewrite the cell, never fail the line.
        /// </summary>
        public override bool controleDonneesTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (p_ligneImport[ID_ERP_TACHE].Length == 0)
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0198", "L'identifiant externe de la tâche ne doit pas être vide.");
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            // Only these two exact values are refused here. A longer ID starting with "#" passes
            // this test and is refused below only for actions starting with C.
            if (p_ligneImport[ID_ERP_TACHE] == "0" || p_ligneImport[ID_ERP_TACHE] == "#")
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0199", "L'identifiant externe de la tâche contient une valeur incorrecte : %1", p_ligneImport[ID_ERP_TACHE]);
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }

            // Tasks also accept the three M-PLAN forms, which the link check does not.
            switch (p_ligneImport[2])
            {
                case "C-NOWARNING":
                case "M-NOWARNING":
                case "S-NOWARNING":
                case "C-NOERROR":
                case "M-NOERROR":
                case "S-NOERROR":
                case "C":
                case "S":
                case "M-PLAN":
                case "M-PLAN-NOWARNING":
                case "M-PLAN-NOERROR":
                case "M":
                    break;
                default:
                    {
                        string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                        return false;
                    }
            }

            // This branch covers C, C-NOWARNING and C-NOERROR. The else branch covers the M and
            // M-PLAN forms, and S actions reach neither rule.
            if (p_ligneImport[2].StartsWith("C"))
            {
                if (p_ligneImport[ID_ERP_TACHE].StartsWith("#"))
                {
                    string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0591", "L'identifiant externe de la tâche ne doit pas commencer par un '#' en création.");
                    fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                    return false;
                }
                // "@" counts as no value here. A start value with end "@" passes silently; when
                // both are given, a warning is logged and the method still goes on to return true.
                if (p_ligneImport[DEBUT_TACHE].Length != 0 && p_ligneImport[DEBUT_TACHE] != "@" && p_ligneImport[FIN_TACHE].Length != 0 && p_ligneImport[FIN_TACHE] != "@")
                {
                    {
                        string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0200", "Il n'est pas possible de renseigner une heure de début et une heure de fin. Seule la date de début sera prise en compte");
                        fm_Ecrire_Warning_Journal(ref strMessage, p_NumLigne, p_strFichier);
                    }
                }
            }
            else if (p_ligneImport[2].StartsWith("M") & p_ligneImport[ID_ERP_TACHE].StartsWith("@"))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée.");
                fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
                return false;
            }

            // "@" leaves progress untouched. Any other value ends up as a whole-number string and
            // never causes a rejection.
            if (p_ligneImport[AVANCEMENT_TACHE] != "@")
            {
                int intVal;
                if (int.TryParse(p_ligneImport[AVANCEMENT_TACHE], out intVal))
                {
                    // The bound 100 is the value of CHECK_10_MARQUEUR_5_TACHE. Integers outside 0
                    // to 100 become "0", so "120" and "-5" both give "0". An integer inside the
                    // range keeps its text as written, so "080" stays "080".
                    if (intVal > CHECK_10_MARQUEUR_5_TACHE || intVal < 0)
                        p_ligneImport[AVANCEMENT_TACHE] = 0.ToString();
                }
                else
                {
                    // The comma is swapped for a dot before Convert.ToDecimal parses the value,
                    // which uses the invariant culture.
                    p_ligneImport[AVANCEMENT_TACHE] = p_ligneImport[AVANCEMENT_TACHE].Replace(",", ".");
                    // Math.Round on a decimal rounds halves to the even neighbour, so "45,6"
                    // becomes "46" but "12,5" becomes "12". Empty or non-numeric text lands in the
                    // catch and becomes "0". So do values too large for int, because the cast
                    // throws OverflowException.
                    try
                    {
                        intVal = (int)Math.Round(Convert.ToDecimal(p_ligneImport[AVANCEMENT_TACHE], CultureInfo.InvariantCulture));
                        p_ligneImport[AVANCEMENT_TACHE] = intVal.ToString();
                    }
                    catch
                    {
                        p_ligneImport[AVANCEMENT_TACHE] = 0.ToString();
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Memo lines always fail the data check.
        /// </summary>
        public override bool controleDonneesMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            {
                return false;
            }
        }

        /// <summary>
        /// Reference-data lines always fail the data check.
        /// </summary>
        public override bool controleDonneesDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Process-info lines always fail the data check.
        /// </summary>
        public override bool controleDonneesInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Calendar lines always fail the data check.
        /// </summary>
        public override bool controleDonneesCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Secondary-resource lines always fail the data check.
        /// </summary>
        public override bool controleDonneesRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Builds a new 25-cell entity line: type, "2", action, code, label and free zone, then
        /// nine empty cells, the colour, the four ID_ENTITE values and five empty trailing cells.
        /// The input array is not changed, and any input cells past index 10 are dropped. The
        /// filler cells here are empty strings, whereas the task conversion fills with "@".
        /// </summary>
        public override string[] convertitDonneesEntite(ref string[] p_ligneImport)
        {
            var retval = new List<string>
            {
                p_ligneImport[0],
                "2",
                p_ligneImport[2],//EntiteAction
				p_ligneImport[3],//EntiteCle
				p_ligneImport[4],//EntiteLib
				p_ligneImport[5],//EntiteZLib
				"",//EntiteGen,
				"",//EntiteLabel1,
				"",//EntiteLabel2,
				"",//EntiteLabel3,
				"",//EntiteLabel4,
				"",//EntiteOblig1,
				"",//EntiteOblig2,
				"",//EntiteOblig3,
				"",//EntiteOblig4,
				p_ligneImport[6],//EntiteCoul
				p_ligneImport[7],//EntiteValr1,
				p_ligneImport[8],//EntiteValr2,
				p_ligneImport[9],//EntiteValr3,
				p_ligneImport[10],//EntiteValr4,
				"",//ERPCode
				"",
				"",
				"",
				""
            };

            return retval.ToArray();
        }

        /// <summary>
        /// Returns a new empty array whatever the input holds, so a technical line converts to no
        /// cells at all.
        /// </summary>
        public override string[] convertitDonneesTechnique(ref string[] p_ligneImport)
        {
            var retval = new List<string>();
            return retval.ToArray();
        }

        /// <summary>
        /// Converts in place: only the version cell becomes "2". The same array object is returned,
        /// so the caller's array and the result are one object, and every other cell is kept,
        /// including any beyond index 5.
        /// </summary>
        public override string[] convertitDonneesLien(ref string[] p_ligneImport)
        {
            p_ligneImport[1] = 2.ToString();

            return p_ligneImport;
        }

        /// <summary>
        /// Builds a new version-2 task line by copying cells from fixed input indexes; no input
        /// cell is changed.
        /// </summary>
        public override string[] convertitDonneesTache(ref string[] p_ligneImport)
        {
            // Slots with no version-1 source hold "@", except RessourceLib, which is empty. This
            // includes DateFin, HeureFin, the Ressources_V2 slot, the five Valeurs_V2 slots and
            // all MarChecksV2 slots. From the marker groups only the five status cells are copied;
            // the marker dates, info and check cells are dropped.
            var result = new List<string>
            {
                /*TypeLigne		*/p_ligneImport[0],
                /*Version			*/"2",
                /*Action			*/p_ligneImport[2],
                /*TacheExtId		*/p_ligneImport[3],
                /*TacheLib		    */p_ligneImport[4],
                /*RessourceExtId	*/p_ligneImport[ID_RESSOURCE_1_TACHE],
                /*RessourceLib	*/"",
                /*DateDebut		*/p_ligneImport[5],
                /*HeureDebut		*/p_ligneImport[6],
                /*DateFin			*/"@",
                /*HeureFin		*/"@",
                /*Duree			*/p_ligneImport[8],
                /*DebutPlusTt		*/"@",
                /*FinPlusTard		*/"@",
                /*ProlongeCal		*/"@",
                /*ProlongeTps		*/"@",
                /*Avancement		*/p_ligneImport[7],
                /*Delai			*/"@",
                /*TacheGen		*/"@",
                /*CopieValeur		*/p_ligneImport[9],
                /*TacheZLibL		*/p_ligneImport[10],
                /*ProcessLibre2	*/"@",
                /*extEntite1		*/p_ligneImport[ID_ENTITE_1_TACHE],
                /*extEntite2		*/p_ligneImport[ID_ENTITE_2_TACHE],
                /*extEntite3		*/p_ligneImport[ID_ENTITE_3_TACHE],
                /*extEntite4		*/p_ligneImport[ID_ENTITE_4_TACHE],
                /*extEntite5		*/p_ligneImport[ID_ENTITE_5_TACHE],
                /*extRessources2	*/p_ligneImport[ID_RESSOURCE_2_TACHE],
                /*extRessources3	*/p_ligneImport[ID_RESSOURCE_3_TACHE],
                /*extRessources4	*/p_ligneImport[ID_RESSOURCE_4_TACHE],
                /*extRessources5	*/p_ligneImport[ID_RESSOURCE_5_TACHE],
                /*Ressources_V2 Needed*/ "@",
                /*Tachezli1 		*/p_ligneImport[ZONE_LIBRE_1_TACHE],
                /*Tachezli2 		*/p_ligneImport[ZONE_LIBRE_2_TACHE],
                /*Tachezli3 		*/p_ligneImport[ZONE_LIBRE_3_TACHE],
                /*Tachezli4 		*/p_ligneImport[ZONE_LIBRE_4_TACHE],
                /*Tachezli5 		*/p_ligneImport[ZONE_LIBRE_5_TACHE],
                /*Valeurs_V2 */ "@",
                /*Valeurs_V2 */ "@",
                /*Valeurs_V2 */ "@",
                /*Valeurs_V2 */ "@",
                /*Valeurs_V2 */ "@",
                /*ElemTech1*/p_ligneImport[ELEMENT_TECH_1_TACHE],
                /*ElemTech2*/p_ligneImport[ELEMENT_TECH_2_TACHE],
                /*ElemTech3*/p_ligneImport[ELEMENT_TECH_3_TACHE],
                /*ElemTech4*/p_ligneImport[ELEMENT_TECH_4_TACHE],
                /*ElemTech5*/p_ligneImport[ELEMENT_TECH_5_TACHE],
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*MarChecksV2 */ "@",
                /*Marqueur1Statut 	*/p_ligneImport[STATUT_MARQUEUR_1_TACHE],
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*Marqueur2Statut */ p_ligneImport[STATUT_MARQUEUR_2_TACHE],
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*Marqueur3Statut*/ p_ligneImport[STATUT_MARQUEUR_3_TACHE],
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*Marqueur4Statut*/ p_ligneImport[STATUT_MARQUEUR_4_TACHE],
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*Marqueur5Statut*/ p_ligneImport[STATUT_MARQUEUR_5_TACHE],
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@",
                /*MarChecksV2*/ "@"
            };

            // ToArray copies the list, so the returned array is separate from p_ligneImport.
            return result.ToArray();
        }

        /// <summary>
        /// Memo lines are returned as the same array, unchanged.
        /// </summary>
        public override string[] convertitDonneesMemo(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }

        /// <summary>
        /// Reference-data lines are returned as the same array, unchanged.
        /// </summary>
        public override string[] convertitDonneesDonneeRef(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }

        /// <summary>
        /// Process-info lines are returned as the same array, unchanged.
        /// </summary>
        public override string[] convertitDonneesInfoProcess(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }



        /// <summary>
        /// Calendar lines are returned as the same array, unchanged.
        /// </summary>
        public override string[] convertitDonneesCalendrier(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }



        /// <summary>
        /// Secondary-resource lines are returned as the same array, unchanged.
        /// </summary>
        public override string[] convertitDonneesRessourcesSec(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }
        #region export
        /// <summary>
        /// Exports nothing: it clears the reason to String.Empty and returns true, so a caller sees
        /// success with no output produced.
        /// </summary>
        public override bool Exporte_Taches(ref string p_MotifErreur)
        {
            p_MotifErreur = String.Empty;
            return true;
        }
        #endregion export
    }
}
