/*
 * Checks and normalises imported rows, one string array per line, for nine record kinds: entities,
 * technical elements, links, tasks, memos, reference data, process information, calendars and
 * secondary resources. For each kind, validerFormat* runs first. It checks the column count
 * through ControleNbColonnes and upper-cases identifier cells. controleDonnees* then checks the
 * record type in column 0, required cells and the action code in column 2, and may rewrite cells
 * in place. That order matters because the controleDonnees methods index columns up to 201 that
 * only the count check guarantees. Failures are written to the journal with the line number and
 * file name and reported as false. The convertitDonnees methods hand rows back as they are, and
 * the export hook does nothing but report success.
 */
using System;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Supplies version-4 column positions and field counts to the base import class and overrides
    /// its per-record hooks. Besides its constants, it only touches fields not declared here, such
    /// as _oLocal, _oPlanning, _NbChamps_* and _ErreurRencontre.
    /// </summary>
    public class claImportV4 : claImportConversions
    {
        /// <summary>
        /// Entity row layout. Every record kind keeps its record type in column 0 and its action
        /// code in column 2, so entity data runs from column 3 to column 24 and a row needs 25
        /// columns.
        /// </summary>
        private const int ID_ENTITE = 3;
        private const int DESIGNATION_ENTITE = 4;
        private const int ZONE_CONFIGURABLE_1_ENTITE = 5;
        private const int ZONE_CONFIGURABLE_2_ENTITE = 6;
        private const int ZONE_CONFIGURABLE_3_ENTITE = 7;
        private const int ZONE_CONFIGURABLE_4_ENTITE = 8;
        private const int ZONE_CONFIGURABLE_5_ENTITE = 9;
        private const int ZONE_CONFIGURABLE_6_ENTITE = 10;
        private const int ZONE_CONFIGURABLE_7_ENTITE = 11;
        private const int ZONE_CONFIGURABLE_8_ENTITE = 12;
        private const int ZONE_CONFIGURABLE_9_ENTITE = 13;
        private const int ZONE_CONFIGURABLE_10_ENTITE = 14;
        private const int COULEUR_ENTITE = 15;
        /// <summary>
        /// Nine linked-entity identifiers in columns 16 to 24, all upper-cased by
        /// validerFormatEntite.
        /// </summary>
        private const int ID_ENTITE_1_LIEE = 16;
        private const int ID_ENTITE_2_LIEE = 17;
        private const int ID_ENTITE_3_LIEE = 18;
        private const int ID_ENTITE_4_LIEE = 19;
        private const int ID_ENTITE_5_LIEE = 20;
        private const int ID_ENTITE_6_LIEE = 21;
        private const int ID_ENTITE_7_LIEE = 22;
        private const int ID_ENTITE_8_LIEE = 23;
        private const int ID_ENTITE_9_LIEE = 24;
        /// <summary>
        /// Task row layout, columns 3 to 201. These index values repeat those of the entity
        /// constants but address different cells, because each group applies only to its own record
        /// kind.
        /// </summary>
        private const int ID_ERP_TACHE = 3;
        private const int DESC_TACHE = 4;
        private const int ID_RESSOURCE_TACHE = 5;
        private const int ID_OPERATION_TACHE = 6;
        /// <summary>
        /// controleDonneesTache journals a message when both start and end are filled and neither
        /// is '@', but it keeps the row.
        /// </summary>
        private const int DEBUT_TACHE = 7;
        private const int FIN_TACHE = 8;
        private const int QTE_PREVUE_TACHE = 9;
        private const int POURC_GACHE_VARIABLE = 10;
        private const int NB_UAPR_PAR_UOPE = 11;
        private const int NB_UCAD_PAR_UOPE = 12;
        private const int QTE_REALISE_TACHE = 13;
        private const int QTE_NON_CONFORME = 14;
        private const int AVANCEMENT_TACHE = 15;
        /// <summary>
        /// The duration columns 16 to 19 and 21 to 23 are converted in place by convertirDuree
        /// during controleDonneesTache, except column 20.
        /// </summary>
        private const int DUREE_TRANSITION_IMPOSEE_TACHE = 16;
        private const int DUREE_REGLAGE_IMPOSEE_TACHE = 17;
        private const int DUREE_REGLAGE_REALISEE_TACHE = 18;
        private const int DUREE_ARRETS_REGLAGE_REALISE_TACHE = 19;
        private const int REGLAGE_TERMINE_TACHE = 20;
        private const int DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE = 21;
        private const int DUREE_PASSAGE_REALISEE = 22;
        private const int DUREE_ARRETS_REALISEE = 23;
        private const int DEBUT_AU_PLUS_TOT_TACHE = 24;
        private const int FIN_AU_PLUS_TARD_TACHE = 25;
        private const int MESSAGE_ALERTE_MANUELLE = 26;
        private const int DATE_DEBUT_REALISEE = 27;
        private const int DATE_FIN_REALISEE = 28;
        private const int TACHE_COMMENCEE = 29;
        private const int TACHE_TERMINEE = 30;
        private const int METHODE_SAISIE_TEMPS = 31;
        /// <summary>
        /// Ten entity identifiers in columns 32 to 41, upper-cased by validerFormatTache.
        /// </summary>
        private const int ID_ENTITE_1_TACHE = 32;
        private const int ID_ENTITE_2_TACHE = 33;
        private const int ID_ENTITE_3_TACHE = 34;
        private const int ID_ENTITE_4_TACHE = 35;
        private const int ID_ENTITE_5_TACHE = 36;
        private const int ID_ENTITE_6_TACHE = 37;
        private const int ID_ENTITE_7_TACHE = 38;
        private const int ID_ENTITE_8_TACHE = 39;
        private const int ID_ENTITE_9_TACHE = 40;
        private const int ID_ENTITE_10_TACHE = 41;
        private const int ZONE_CONFIGURABLE_1_TACHE = 42;
        private const int ZONE_CONFIGURABLE_2_TACHE = 43;
        private const int ZONE_CONFIGURABLE_3_TACHE = 44;
        private const int ZONE_CONFIGURABLE_4_TACHE = 45;
        private const int ZONE_CONFIGURABLE_5_TACHE = 46;
        private const int ZONE_CONFIGURABLE_6_TACHE = 47;
        private const int ZONE_CONFIGURABLE_7_TACHE = 48;
        private const int ZONE_CONFIGURABLE_8_TACHE = 49;
        private const int ZONE_CONFIGURABLE_9_TACHE = 50;
        private const int ZONE_CONFIGURABLE_10_TACHE = 51;
        /// <summary>
        /// Twenty technical element codes in columns 52 to 71, also upper-cased by
        /// validerFormatTache.
        /// </summary>
        private const int ELEMENT_TECH_1_TACHE = 52;
        private const int ELEMENT_TECH_2_TACHE = 53;
        private const int ELEMENT_TECH_3_TACHE = 54;
        private const int ELEMENT_TECH_4_TACHE = 55;
        private const int ELEMENT_TECH_5_TACHE = 56;
        private const int ELEMENT_TECH_6_TACHE = 57;
        private const int ELEMENT_TECH_7_TACHE = 58;
        private const int ELEMENT_TECH_8_TACHE = 59;
        private const int ELEMENT_TECH_9_TACHE = 60;
        private const int ELEMENT_TECH_10_TACHE = 61;
        private const int ELEMENT_TECH_11_TACHE = 62;
        private const int ELEMENT_TECH_12_TACHE = 63;
        private const int ELEMENT_TECH_13_TACHE = 64;
        private const int ELEMENT_TECH_14_TACHE = 65;
        private const int ELEMENT_TECH_15_TACHE = 66;
        private const int ELEMENT_TECH_16_TACHE = 67;
        private const int ELEMENT_TECH_17_TACHE = 68;
        private const int ELEMENT_TECH_18_TACHE = 69;
        private const int ELEMENT_TECH_19_TACHE = 70;
        private const int ELEMENT_TECH_20_TACHE = 71;
        /// <summary>
        /// Ten marker blocks of 13 columns each: a status, two dates and ten configurable zones.
        /// Marker n starts at 72 + 13 × (n − 1), so marker 10 starts at 189 and ends at 201, the
        /// last task column.
        /// </summary>
        private const int STATUT_MARQUEUR_1_TACHE = 72;
        private const int DATE_1_MARQUEUR_1_TACHE = 73;
        private const int DATE_2_MARQUEUR_1_TACHE = 74;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE = 75;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE = 76;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE = 77;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE = 78;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE = 79;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE = 80;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE = 81;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE = 82;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE = 83;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE = 84;
        private const int STATUT_MARQUEUR_2_TACHE = 85;
        private const int DATE_1_MARQUEUR_2_TACHE = 86;
        private const int DATE_2_MARQUEUR_2_TACHE = 87;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE = 88;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE = 89;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE = 90;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE = 91;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE = 92;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE = 93;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE = 94;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE = 95;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE = 96;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE = 97;
        private const int STATUT_MARQUEUR_3_TACHE = 98;
        private const int DATE_1_MARQUEUR_3_TACHE = 99;
        private const int DATE_2_MARQUEUR_3_TACHE = 100;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE = 101;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE = 102;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE = 103;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE = 104;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE = 105;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE = 106;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE = 107;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE = 108;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE = 109;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE = 110;
        private const int STATUT_MARQUEUR_4_TACHE = 111;
        private const int DATE_1_MARQUEUR_4_TACHE = 112;
        private const int DATE_2_MARQUEUR_4_TACHE = 113;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE = 114;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE = 115;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE = 116;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE = 117;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE = 118;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE = 119;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE = 120;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE = 121;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE = 122;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE = 123;
        private const int STATUT_MARQUEUR_5_TACHE = 124;
        private const int DATE_1_MARQUEUR_5_TACHE = 125;
        private const int DATE_2_MARQUEUR_5_TACHE = 126;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE = 127;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE = 128;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE = 129;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE = 130;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE = 131;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE = 132;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE = 133;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE = 134;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE = 135;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE = 136;
        private const int STATUT_MARQUEUR_6_TACHE = 137;
        private const int DATE_1_MARQUEUR_6_TACHE = 138;
        private const int DATE_2_MARQUEUR_6_TACHE = 139;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE = 140;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE = 141;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE = 142;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE = 143;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE = 144;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE = 145;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE = 146;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE = 147;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE = 148;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE = 149;
        private const int STATUT_MARQUEUR_7_TACHE = 150;
        private const int DATE_1_MARQUEUR_7_TACHE = 151;
        private const int DATE_2_MARQUEUR_7_TACHE = 152;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE = 153;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE = 154;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE = 155;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE = 156;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE = 157;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE = 158;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE = 159;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE = 160;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE = 161;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE = 162;
        private const int STATUT_MARQUEUR_8_TACHE = 163;
        private const int DATE_1_MARQUEUR_8_TACHE = 164;
        private const int DATE_2_MARQUEUR_8_TACHE = 165;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE = 166;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE = 167;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE = 168;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE = 169;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE = 170;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE = 171;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE = 172;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE = 173;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE = 174;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE = 175;
        private const int STATUT_MARQUEUR_9_TACHE = 176;
        private const int DATE_1_MARQUEUR_9_TACHE = 177;
        private const int DATE_2_MARQUEUR_9_TACHE = 178;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE = 179;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE = 180;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE = 181;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE = 182;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE = 183;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE = 184;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE = 185;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE = 186;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE = 187;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE = 188;
        private const int STATUT_MARQUEUR_10_TACHE = 189;
        private const int DATE_1_MARQUEUR_10_TACHE = 190;
        private const int DATE_2_MARQUEUR_10_TACHE = 191;
        private const int ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE = 192;
        private const int ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE = 193;
        private const int ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE = 194;
        private const int ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE = 195;
        private const int ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE = 196;
        private const int ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE = 197;
        private const int ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE = 198;
        private const int ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE = 199;
        private const int ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE = 200;
        private const int ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE = 201;
        /// <summary>
        /// Technical element rows hold code, label and colour in columns 3 to 5, six columns in
        /// all.
        /// </summary>
        private const int COD_ELEMENT = 3;
        private const int LIB_ELEMENT = 4;
        private const int COULEUR_ELEMENT = 5;
        /// <summary>
        /// Link rows hold the source task identifier, the destination task identifier and a
        /// duration in columns 3 to 5, six columns in all.
        /// </summary>
        private const int ID_ERP_SOURCE_LIEN = 3;
        private const int ID_ERP_DEST_LIEN = 4;
        private const int DUREE_LIEN = 5;
        /// <summary>
        /// Memo rows span ten columns. The task identifier sits at column 3, the same index as
        /// ID_ERP_TACHE, which the memo checks use when they report errors.
        /// </summary>
        private const int MEMO_ID_ERP_TACHE = 3;
        private const int MEMO_ID_USER = 4;
        private const int MEMO_LOGIN_USER = 5;
        private const int MEMO_COMMENTAIRE = 6;
        private const int MEMO_ALERTER = 7;
        private const int MEMO_DATE_MODIFICAION = 8;
        private const int MEMO_DATE_ALERTE = 9;
        //
        private const int COD_DONNEE_REF = 3;
        /// <summary>
        /// Reference data rows hold code, label and colour in columns 3 to 5, six columns in all.
        /// </summary>
        private const int LIB_DONNEE_REF = 4;
        private const int COULEUR_DONNEE_REF = 5;
        //
        private const int IP_ID_ERP_TACHE = 3;
        /// <summary>
        /// Process information rows hold a task identifier at column 3 and ten configurable zones
        /// in columns 4 to 13, fourteen columns in all.
        /// </summary>
        private const int ZONE_CONFIGURABLE_1_IP = 4;
        private const int ZONE_CONFIGURABLE_2_IP = 5;
        private const int ZONE_CONFIGURABLE_3_IP = 6;
        private const int ZONE_CONFIGURABLE_4_IP = 7;
        private const int ZONE_CONFIGURABLE_5_IP = 8;
        private const int ZONE_CONFIGURABLE_6_IP = 9;
        private const int ZONE_CONFIGURABLE_7_IP = 10;
        private const int ZONE_CONFIGURABLE_8_IP = 11;
        private const int ZONE_CONFIGURABLE_9_IP = 12;
        private const int ZONE_CONFIGURABLE_10_IP = 13;
        //
        private const int CAL_COD_MACHINE = 3;
        /// <summary>
        /// Calendar rows hold a machine code, a day date and a third field in columns 3 to 5, six
        /// columns in all.
        /// </summary>
        private const int CAL_DATE_JOUR = 4;
        private const int CAL_COD_LIB_SEM_JOUR = 5;
        //
        private const int RS_CODE = 3;
        /// <summary>
        /// Secondary resource rows hold code, start date, end date and quantity in columns 3 to 6,
        /// seven columns in all; controleDonneesRessourcesSec requires all four.
        /// </summary>
        private const int RS_DATE_DEBUT = 4;
        private const int RS_DATE_FIN = 5;
        private const int RS_QUANTITE = 6;

        /// <summary>
        /// Passes the bag and journal to the base class, keeps the planning reference and fixes the
        /// expected column count for each record kind. Each count is the highest column index of
        /// that layout plus one; for example, tasks end at 201, which gives 202.
        /// </summary>
        public claImportV4(claBag p_oBag, ref ClaAppPlanning p_oPlanning, ref claJournal p_Journal) : base(p_oBag, ref p_Journal)
        {
            _oPlanning = p_oPlanning;
            _intNumVersion = 4;
            // FIN_AU_PLUS_TARD_TACHE has the value 25, which equals the last entity column (24)
            // plus one.
            _NbChamps_Entite = FIN_AU_PLUS_TARD_TACHE;
            _NbChamps_Element = 6;
            _NbChamps_Tache = ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE + 1;
            _NbChamps_Lien = 6;
            // Memo rows end at MEMO_DATE_ALERTE (column 9), hence 10. The other literal counts
            // follow the same rule from the last constant of their group: 5, 5, 5, 13, 5 and 6,
            // plus one each.
            _NbChamps_Memos = 10;
            _NbChamps_DonneeRef = 6;
            _NbChamps_InfoProcess = 14;
            _NbChamps_Calendriers = 6;
            _NbChamps_RessourcesSec = 7;
        }

        /// <summary>
        /// Rejects short rows before touching any cell, because the upper-casing below reads
        /// columns up to 24. It then upper-cases the entity identifier and its nine linked
        /// identifiers in the caller's array, so later lookups compare one case. The designation,
        /// configurable zones and colour keep their original case.
        /// </summary>
        public override bool validerFormatEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Entite, p_strFichier)) return false;
            p_ligneImport[ID_ENTITE] = p_ligneImport[ID_ENTITE].ToUpper();
            p_ligneImport[ID_ENTITE_1_LIEE] = p_ligneImport[ID_ENTITE_1_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_2_LIEE] = p_ligneImport[ID_ENTITE_2_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_3_LIEE] = p_ligneImport[ID_ENTITE_3_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_4_LIEE] = p_ligneImport[ID_ENTITE_4_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_5_LIEE] = p_ligneImport[ID_ENTITE_5_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_6_LIEE] = p_ligneImport[ID_ENTITE_6_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_7_LIEE] = p_ligneImport[ID_ENTITE_7_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_8_LIEE] = p_ligneImport[ID_ENTITE_8_LIEE].ToUpper();
            p_ligneImport[ID_ENTITE_9_LIEE] = p_ligneImport[ID_ENTITE_9_LIEE].ToUpper();

            return true;
        }

        /// <summary>
        /// Same pattern for technical elements: after the six-column check, only the code in column
        /// 3 is upper-cased, and the label keeps its case.
        /// </summary>
        public override bool validerFormattechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Element, p_strFichier)) return false;
            //
            p_ligneImport[COD_ELEMENT] = p_ligneImport[COD_ELEMENT].ToUpper();
            return true;
        }

        /// <summary>
        /// After the column check, upper-cases both task identifiers of a link; the duration in
        /// column 5 is left for controleDonneesLien to convert.
        /// </summary>
        public override bool validerFormatLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Lien, p_strFichier)) return false;
            //
            p_ligneImport[ID_ERP_DEST_LIEN] = p_ligneImport[ID_ERP_DEST_LIEN].ToUpper();
            p_ligneImport[ID_ERP_SOURCE_LIEN] = p_ligneImport[ID_ERP_SOURCE_LIEN].ToUpper();
            return true;
        }

        /// <summary>
        /// After the 202-column check, upper-cases the resource and operation identifiers, the ten
        /// entity identifiers, the twenty technical element codes and the task's own identifier.
        /// Dates, quantities, durations, markers and zones are left as written.
        /// </summary>
        public override bool validerFormatTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Tache, p_strFichier)) return false;

            p_ligneImport[ID_RESSOURCE_TACHE] = p_ligneImport[ID_RESSOURCE_TACHE].ToUpper();//id-ressource
            p_ligneImport[ID_OPERATION_TACHE] = p_ligneImport[ID_OPERATION_TACHE].ToUpper();//id-op

            p_ligneImport[ID_ENTITE_1_TACHE] = p_ligneImport[ID_ENTITE_1_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_2_TACHE] = p_ligneImport[ID_ENTITE_2_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_3_TACHE] = p_ligneImport[ID_ENTITE_3_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_4_TACHE] = p_ligneImport[ID_ENTITE_4_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_5_TACHE] = p_ligneImport[ID_ENTITE_5_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_6_TACHE] = p_ligneImport[ID_ENTITE_6_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_7_TACHE] = p_ligneImport[ID_ENTITE_7_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_8_TACHE] = p_ligneImport[ID_ENTITE_8_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_9_TACHE] = p_ligneImport[ID_ENTITE_9_TACHE].ToUpper();
            p_ligneImport[ID_ENTITE_10_TACHE] = p_ligneImport[ID_ENTITE_10_TACHE].ToUpper();

            p_ligneImport[ELEMENT_TECH_1_TACHE] = p_ligneImport[ELEMENT_TECH_1_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_2_TACHE] = p_ligneImport[ELEMENT_TECH_2_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_3_TACHE] = p_ligneImport[ELEMENT_TECH_3_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_4_TACHE] = p_ligneImport[ELEMENT_TECH_4_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_5_TACHE] = p_ligneImport[ELEMENT_TECH_5_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_6_TACHE] = p_ligneImport[ELEMENT_TECH_6_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_7_TACHE] = p_ligneImport[ELEMENT_TECH_7_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_8_TACHE] = p_ligneImport[ELEMENT_TECH_8_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_9_TACHE] = p_ligneImport[ELEMENT_TECH_9_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_10_TACHE] = p_ligneImport[ELEMENT_TECH_10_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_11_TACHE] = p_ligneImport[ELEMENT_TECH_11_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_12_TACHE] = p_ligneImport[ELEMENT_TECH_12_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_13_TACHE] = p_ligneImport[ELEMENT_TECH_13_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_14_TACHE] = p_ligneImport[ELEMENT_TECH_14_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_15_TACHE] = p_ligneImport[ELEMENT_TECH_15_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_16_TACHE] = p_ligneImport[ELEMENT_TECH_16_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_17_TACHE] = p_ligneImport[ELEMENT_TECH_17_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_18_TACHE] = p_ligneImport[ELEMENT_TECH_18_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_19_TACHE] = p_ligneImport[ELEMENT_TECH_19_TACHE].ToUpper();
            p_ligneImport[ELEMENT_TECH_20_TACHE] = p_ligneImport[ELEMENT_TECH_20_TACHE].ToUpper();

            p_ligneImport[ID_ERP_TACHE] = p_ligneImport[ID_ERP_TACHE].ToUpper();
            return true;
        }

        /// <summary>
        /// Only the task identifier of a memo is upper-cased; the user identifier, login and
        /// comment keep their case.
        /// </summary>
        public override bool validerFormatMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Memos, p_strFichier)) return false;
            //
            p_ligneImport[MEMO_ID_ERP_TACHE] = p_ligneImport[MEMO_ID_ERP_TACHE].ToUpper();
            return true;
        }

        /// <summary>
        /// Reference data, process information and calendar rows only get the column count check
        /// here, with no change of case to any cell.
        /// </summary>
        public override bool validerFormatDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_DonneeRef, p_strFichier)) return false;
            //
            return true;
        }

        public override bool validerFormatInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_InfoProcess, p_strFichier)) return false;
            //
            return true;
        }

        public override bool validerFormatCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Calendriers, p_strFichier)) return false;
            //
            return true;
        }

        /// <summary>
        /// Secondary resource rows need seven columns, so a six-column row fails here and never
        /// reaches the quantity check in controleDonneesRessourcesSec.
        /// </summary>
        public override bool validerFormatRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_RessourcesSec, p_strFichier)) return false;
            //
            return true;
        }

        /// <summary>
        /// Compares the row length with the expected count. Fewer columns is an error: it is
        /// journalled, _ErreurRencontre is set and the method returns false. More columns only
        /// writes a warning and returns true, with the extra cells kept in the array. An exact
        /// match writes nothing. Example: an entity row of 24 cells against 25 fails, while one of
        /// 27 passes with a warning.
        /// </summary>
        protected bool ControleNbColonnes(ref string[] p_ligneImport, int p_NumLigne, int p_NbChamps_Attendu, string p_strFichier)
        {
            bool bErreur = false;
            //
            if (p_ligneImport.Length < p_NbChamps_Attendu)
            {
                bErreur = true;
            }
            else if (p_ligneImport.Length > p_NbChamps_Attendu)
            {
                // Dimensionnement du tableau à la taille de la version estimée dans le fichier
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString());
                // The warning reuses message _#0192 with the actual and expected counts, so a
                // surplus and a shortfall read alike in the journal; only the journal level
                // differs.
                fm_Ecrire_Warning_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
            }

            if (bErreur)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString());
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                // This is the only place in this class that sets _ErreurRencontre; rejections in
                // the controleDonnees methods return false without touching it.
                _ErreurRencontre = true;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Checks, in this order, the record type, the entity identifier and the action code,
        /// journalling the first failure and returning false. If all pass, it may fill in the
        /// designation.
        /// </summary>
        public override bool controleDonneesEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            int num_Type = 0;

            // The type must be 'ENT' followed by a whole number from 0 to 10. 'ENT3' passes and
            // 'ENT11' fails the range; a bare 'ENT' leaves an empty string, which TryParse
            // rejects.
            if(p_ligneImport[0].StartsWith("ENT"))
            {
                if(!int.TryParse(p_ligneImport[0].Substring(3), out num_Type)
                    || num_Type < 0 || num_Type > 10)
                {
                    string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[0]);
                    fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                    return false;
                }
            }
            else
            {
                // Any other prefix gets the same 'unknown entity type' message as an out-of-range
                // number.
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            //  Vérifie si la ligne à une clé de référence non nulle
            if (p_ligneImport[ID_ENTITE].Length == 0)
            {
                // The identifier test is on length only, without trimming, so a cell of spaces
                // counts as present.
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // Vérification que le type d'action est valide
            switch (p_ligneImport[2])
            {
                // Entity rows accept only creation actions, C and CM, plain or with -NOWARNING or
                // -NOERROR; M and S codes are journalled as unknown action types.
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            if (p_ligneImport[DESIGNATION_ENTITE].Length == 0)
            {
                // An empty designation is replaced by the already upper-cased identifier. For
                // example, identifier 'A12' with no designation yields designation 'A12', so later
                // steps never see a blank label.
                p_ligneImport[DESIGNATION_ENTITE] = p_ligneImport[ID_ENTITE];
            }
            return true;
        }

        /// <summary>
        /// Mirrors controleDonneesEntite for technical element rows: type 'TEC' plus a number from
        /// 0 to 20, a non-empty code, a C or CM action with its variants, and a label that defaults
        /// to the code.
        /// </summary>
        public override bool controleDonneesTechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            int num_Type = 0;

            if (p_ligneImport[0].StartsWith("TEC"))
            {
                // 'TEC20' is the highest accepted type and 'TEC21' is rejected. The message text
                // is the one used for entity types.
                if (!int.TryParse(p_ligneImport[0].Substring(3), out num_Type)
                    || num_Type < 0 || num_Type > 20)
                {
                    string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[0]);
                    fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                    return false;
                }
            }
            else
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            //  Vérifie si la ligne à une clé de référence non nulle
            if (p_ligneImport[COD_ELEMENT].Length == 0)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // Vérification que le type d'action est valide
            switch (p_ligneImport[2])
            {
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            if (p_ligneImport[LIB_ELEMENT].Length == 0)
            {
                // Copies the already upper-cased code into an empty label.
                p_ligneImport[LIB_ELEMENT] = p_ligneImport[COD_ELEMENT];
            }
            return true;
        }

        /// <summary>
        /// Validates the two link endpoints, then the action code, then converts the duration in
        /// place. An endpoint or duration failure is journalled against its column through
        /// fm_Ecrire_Error_Champ, while an unknown action goes to the general journal.
        /// </summary>
        public override bool controleDonneesLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // Column 3 is the source identifier. The endpoint checks are skipped only when the
            // action starts with 'S' and the source ends with '*'. 'S' with source 'X*' skips
            // them, while 'S' with source 'X', or 'C' with source 'X*', runs them.
            if (!p_ligneImport[2].ToString().StartsWith("S")
                || !p_ligneImport[3].ToString().EndsWith("*"))
            {
                // A source that is empty, '0' or '#' is refused; the value is compared as written,
                // without trimming.
                if (p_ligneImport[ID_ERP_SOURCE_LIEN].Length == 0
                    || p_ligneImport[ID_ERP_SOURCE_LIEN] == "0"
                    || p_ligneImport[ID_ERP_SOURCE_LIEN] == "#")
                {
                    string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", p_ligneImport[ID_ERP_SOURCE_LIEN]);
                    fm_Ecrire_Error_Champ(ID_ERP_SOURCE_LIEN, strMessage, p_NumLigne, p_strFichier);
                    return false;
                }

                // The destination is trimmed for the empty test only, so a cell of spaces is
                // refused as empty, while the '0' and '#' tests compare the untrimmed text.
                if (p_ligneImport[ID_ERP_DEST_LIEN].Trim().Length == 0
                    || p_ligneImport[ID_ERP_DEST_LIEN] == "0"
                    || p_ligneImport[ID_ERP_DEST_LIEN] == "#")
                {
                    string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0167", "Valeur d'ID Externe Destination incorrecte : %1", p_ligneImport[ID_ERP_DEST_LIEN]);
                    fm_Ecrire_Error_Champ(ID_ERP_DEST_LIEN, strMessage, p_NumLigne, p_strFichier);
                    return false;
                }
            }
            // Twelve codes are accepted: C, M, S and CM, each plain or with -NOWARNING or
            // -NOERROR. An unknown code is reported only after the endpoint checks, so a row with
            // both a bad source and a bad code reports the source.
            switch (p_ligneImport[2])
            {
                case "C-NOWARNING":
                case "M-NOWARNING":
                case "S-NOWARNING":
                case "C-NOERROR":
                case "M-NOERROR":
                case "S-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                case "C":
                case "M":
                case "S":
                    // Vérification du format de la durée
                    if ((p_ligneImport[2] == "C" | p_ligneImport[2] != "@") &&
                        !convertirDuree(ref p_ligneImport[DUREE_LIEN]))
                    {
                        // convertirDuree receives the cell by reference and may rewrite it, so the
                        // message shows the cell as it stands after the call.
                        string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0202", "Durée de lien incorrecte : %1", p_ligneImport[DUREE_LIEN]);
                        fm_Ecrire_Error_Champ(DUREE_LIEN, strMessage, p_NumLigne, p_strFichier);
                        return false;
                    }
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            return true;
        }

        /// <summary>
        /// Validates a task row in this order: action code, task identifier, rules that depend on
        /// whether the action starts with C or M, the start/end pair, seven duration cells and
        /// finally the progress value. Every failure except the start/end case returns false at
        /// once, so only the first problem of a row is journalled.
        /// </summary>
        public override bool controleDonneesTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // Vérification que le type d'action est valide
            switch (p_ligneImport[2])
            {
                // Fifteen codes are accepted: C, M, M-PLAN, S and CM, each plain or with
                // -NOWARNING or -NOERROR.
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "M":
                case "M-NOWARNING":
                case "M-NOERROR":
                case "M-PLAN":
                case "M-PLAN-NOWARNING":
                case "M-PLAN-NOERROR":
                case "S":
                case "S-NOWARNING":
                case "S-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }

            // L'id externe de la tache doit toujours être présent
            p_ligneImport[ID_ERP_TACHE] = p_ligneImport[ID_ERP_TACHE].Trim();
            //
            if (p_ligneImport[ID_ERP_TACHE].Length == 0)
            {
                // A cell holding only spaces was emptied by the trim above and is refused here.
                // The trimmed value stays in the row, so every later step sees the identifier
                // without surrounding spaces.
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0198", "L'identifiant externe de la tâche ne doit pas être vide.");
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            else if (p_ligneImport[2].StartsWith("C"))
            {
                // Create actions, which include CM because it also starts with C, refuse the
                // identifier '0' and any identifier containing a semicolon, comma or double quote,
                // such as 'A;1'. They also require a resource identifier, tested by length without
                // trimming.
                char[] charsInterdits = new char[] { ';', ',', '"' };
                if (p_ligneImport[ID_ERP_TACHE] == "0" ||
                    p_ligneImport[ID_ERP_TACHE].IndexOfAny(charsInterdits) > -1)
                {
                    string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0199", "L'identifiant externe de la tâche contient une valeur incorrecte : %1",
                        p_ligneImport[ID_ERP_TACHE]);
                    fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                    return false;
                }
                if (p_ligneImport[ID_RESSOURCE_TACHE].Length == 0)
                {
                    string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0203", "L'identifiant de la ressource est obligatoire.");
                    fm_Ecrire_Error_Champ(ID_RESSOURCE_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                    return false;
                }
            }
            else if (p_ligneImport[2].StartsWith("M"))
            {
                // Modify actions, including the M-PLAN variants, refuse an identifier beginning
                // with '@'. S actions get no further identifier rule.
                if (p_ligneImport[ID_ERP_TACHE].StartsWith("@"))
                {
                    string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée.");
                    fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                    return false;
                }
            }
            // Avertissement car l'heure de fin sera perdue
            if (p_ligneImport[DEBUT_TACHE].Length != 0 &&
                p_ligneImport[FIN_TACHE].Length != 0 &&
                p_ligneImport[DEBUT_TACHE] != "@" &&
                p_ligneImport[FIN_TACHE] != "@")
            {
                // This is journalled against the start column through the error writer, but the
                // method goes on and can still return true, so the row is kept.
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0204", "Il n'est pas possible de renseigner une heure de début et une heure de fin. " +
                    "Seule la date de début sera prise en compte.");
                fm_Ecrire_Error_Champ(DEBUT_TACHE, strMessage, p_NumLigne, p_strFichier);
            }

            // Each duration cell is converted in place by convertirDuree, in this order:
            // transition, imposed setting, setting done, planned passage, passage done, stops
            // done, then setting stops done. The first cell that fails ends the method, so the
            // cells after it are left unconverted.
            if (!convertirDuree(ref p_ligneImport[DUREE_TRANSITION_IMPOSEE_TACHE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0205", "Le format de la durée de transition imposée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_TRANSITION_IMPOSEE_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_REGLAGE_IMPOSEE_TACHE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0206", "Le format de la durée de réglage imposée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_REGLAGE_IMPOSEE_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_REGLAGE_REALISEE_TACHE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0207", "Le format de la durée de réglage réalisée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_REGLAGE_REALISEE_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0208", "Le format de la durée de passage prévue imposée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_PASSAGE_REALISEE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0209", "Le format de la durée de passage réalisée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_PASSAGE_REALISEE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_ARRETS_REALISEE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0210", "Le format de la durée des arrêts réalisés n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_ARRETS_REALISEE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_ARRETS_REGLAGE_REALISE_TACHE]))
            {
                string strMessage = _oLocal.GetText(Asy.Id_Res, "_#1275", "Le format de la durée des arrêts de réglage réalisés n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_ARRETS_REGLAGE_REALISE_TACHE, strMessage, p_NumLigne, p_strFichier);
                return false;
            }
            // Progress is normalised only when it is not '@' and the realised quantity is empty or
            // '@'. In that case, the cell becomes the text of the integer from Convertir_Integer,
            // and a result outside 0 to 100 becomes '0'. For example, a result of 75 is written as
            // '75', while 150 or -5 gives '0'. When a realised quantity is given, the progress
            // cell is left as written.
            if (p_ligneImport[AVANCEMENT_TACHE] != "@")
            {
                // Verifie si qte réalisée est non renseigné --> valeur 0 
                if (p_ligneImport[QTE_REALISE_TACHE].Length == 0 ||
                    p_ligneImport[QTE_REALISE_TACHE] == "@")
                {
                    int avancement = Convertir_Integer(p_ligneImport[AVANCEMENT_TACHE]);
                    p_ligneImport[AVANCEMENT_TACHE] = avancement.ToString();
                    if (avancement > 100 || avancement < 0)
                        p_ligneImport[AVANCEMENT_TACHE] = 0.ToString();
                }
            }
            return true;
        }

        /// <summary>
        /// Checks the task identifier, then the user fields, then the action code. Identifier
        /// errors are reported with ID_ERP_TACHE, whose value 3 is the same column as
        /// MEMO_ID_ERP_TACHE.
        /// </summary>
        public override bool controleDonneesMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (p_ligneImport[MEMO_ID_ERP_TACHE].Length == 0)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0198", "L'identifiant externe de la tâche ne doit pas être vide.");
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            else if (p_ligneImport[MEMO_ID_ERP_TACHE] == "0" ||
                p_ligneImport[MEMO_ID_ERP_TACHE] == "#")
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0199", "L'identifiant externe de la tâche contient une valeur incorrecte : %1", p_ligneImport[MEMO_ID_ERP_TACHE]);
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            //  Si longlogin n'est pas renseigné, id doit l'être
            if (p_ligneImport[MEMO_ID_USER].Trim().Length == 0 &&
                p_ligneImport[MEMO_LOGIN_USER].Trim().Length == 0)
            {
                // The row is refused only when both the numeric user identifier and the login are
                // blank after trimming; a login alone is enough.
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1276", "L'identifiant de l'utilisateur doit être renseigné", p_ligneImport[MEMO_ID_USER]);
                fm_Ecrire_Error_Champ(MEMO_ID_USER, strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            else if (p_ligneImport[MEMO_ID_USER].Trim().Length != 0 &&
                !Int32.TryParse(p_ligneImport[MEMO_ID_USER], out _))
            {
                // A user identifier, when given, must parse as a 32-bit integer: '12' passes and
                // 'abc' fails. Int32.TryParse also accepts surrounding white space, so ' 12'
                // passes.
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1277", "L'identifiant de l'utilisateur contient une valeur incorrecte : %1", p_ligneImport[MEMO_ID_USER]);
                fm_Ecrire_Error_Champ(MEMO_ID_USER, strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // Vérification que le type d'action est valide
            switch (p_ligneImport[2])
            {
                // Ten codes are accepted: CM, plus C, M and S, each plain or with -NOWARNING or
                // -NOERROR. CM-NOWARNING and CM-NOERROR are not in this list and fall to the
                // default branch.
                case "CM":
                case "C-NOWARNING":
                case "M-NOWARNING":
                case "S-NOWARNING":
                case "C-NOERROR":
                case "M-NOERROR":
                case "S-NOERROR":
                case "C":
                case "M":
                case "S":
                    // Si modification de memo, ID Erp nécessaire
                    if (p_ligneImport[2].StartsWith("M") & p_ligneImport[MEMO_ID_ERP_TACHE].StartsWith("@"))
                    {
                        // Reached only for an M action whose identifier begins with '@', since
                        // empty, '0' and '#' identifiers were refused earlier.
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée.");
                        fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            return true;
        }
        /// <summary>
        /// Reads a reference number from the record type cell, requires a code of 1 to 50
        /// characters, accepts only C and CM actions with their variants, and defaults the label to
        /// the code.
        /// </summary>
        public override bool controleDonneesDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // A type shorter than five characters has nothing after the four skipped characters,
            // so it is refused before Substring(4) is reached.
            if (p_ligneImport[0].Length < 5)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1503", "Numéro de donnée de référence absent", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            int cod;
            // The first four characters of column 0 are skipped, and the rest must parse as a
            // whole number from 1 to 899. A seven-character type ending in '900' parses to 900 and
            // is refused by the range check below.
            if (!Int32.TryParse(p_ligneImport[0].Substring(4), out cod))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1504", "Numéro de donnée de référence incorrect", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            if (cod < 1 || cod > 899)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1504", "Numéro de donnée de référence incorrect", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            if (p_ligneImport[COD_DONNEE_REF].Length == 0)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1505", "Code de donnée de référence obligatoire");
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // Codes longer than 50 characters are refused; the label gets no length check here.
            if (p_ligneImport[COD_DONNEE_REF].Length > 50)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1506", "Code de donnée de référence trop long");
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // Vérification que le type d'action est valide
            switch (p_ligneImport[2])
            {
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            if (p_ligneImport[LIB_DONNEE_REF].Length == 0)
            {
                // An empty label takes the code's value, as for entities and technical elements.
                p_ligneImport[LIB_DONNEE_REF] = p_ligneImport[COD_DONNEE_REF];
            }
            return true;
        }

        /// <summary>
        /// The record type must have at least eight characters, and the characters from index 7
        /// onward must parse as a number from 1 to 999; for example, an eight-character type ending
        /// in '5' gives 5. Only CM and S actions with their variants pass, and no cell past column
        /// 2 is checked.
        /// </summary>
        public override bool controleDonneesInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // Shorter types are refused first, so that Substring(7) always has at least one
            // character to read.
            if (p_ligneImport[0].Length < 8)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1507", "Numéro d'information process absent", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            int cod;
            if (!Int32.TryParse(p_ligneImport[0].Substring(7), out cod))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1508", "Numéro d'information process incorrect", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // Zero, negative numbers and values above 999 get the same 'incorrect' message as
            // unparsable text.
            if (cod < 1 || cod > 999)
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1508", "Numéro d'information process incorrect", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // Vérification que le type d'action est valide
            switch (p_ligneImport[2])
            {
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                case "S":
                case "S-NOWARNING":
                case "S-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            return true;
        }

        /// <summary>
        /// Requires the machine code and the day date to hold more than white space, then accepts
        /// only CM and M actions with their variants. The third calendar field is not checked, and
        /// the date is not parsed here.
        /// </summary>
        public override bool controleDonneesCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (String.IsNullOrWhiteSpace(p_ligneImport[CAL_COD_MACHINE].ToString()))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1789", "L'identifiant de la machine n'est pas renseigné", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            //
            if (String.IsNullOrWhiteSpace(p_ligneImport[CAL_DATE_JOUR].ToString()))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1790", "La date est obligatoire", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // Calendar rows accept no C-only or S action, so 'C' or 'S' here is journalled as an
            // unknown action type.
            switch (p_ligneImport[2])
            {
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                case "M":
                case "M-NOWARNING":
                case "M-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            return true;
        }

        /// <summary>
        /// Requires code, start date, end date and quantity, in that order, each holding more than
        /// white space, and reports only the first missing one. Dates and quantity are not parsed
        /// here, and the accepted actions are CM and S with their variants.
        /// </summary>
        public override bool controleDonneesRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (String.IsNullOrWhiteSpace(p_ligneImport[RS_CODE].ToString()))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1849", "L'identifiant de la ressource secondaire n'est pas renseigné", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            //
            if (String.IsNullOrWhiteSpace(p_ligneImport[RS_DATE_DEBUT].ToString()))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1919", "La date de début est obligatoire", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            //
            if (String.IsNullOrWhiteSpace(p_ligneImport[RS_DATE_FIN].ToString()))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1920", "La date de fin est obligatoire", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            //
            if (String.IsNullOrWhiteSpace(p_ligneImport[RS_QUANTITE].ToString()))
            {
                string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1921", "La quantité est obligatoire", p_ligneImport[0]);
                fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // Unlike calendar rows, secondary resource rows take S but not M actions.
            switch (p_ligneImport[2])
            {
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                case "S":
                case "S-NOWARNING":
                case "S-NOERROR":
                    break;
                default:
                    {
                        string strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[2]);
                        fm_Ecrire_Error_Journal(ref strMsgErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
            }
            return true;
        }

        /// <summary>
        /// Returns the array it was given, unchanged and uncopied. All rewriting of a version 4 row
        /// happens earlier, in the validerFormat and controleDonnees steps.
        /// </summary>
        public override string[] convertitDonneesEntite(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }

        public override string[] convertitDonneesTechnique(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }

        public override string[] convertitDonneesLien(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }

        /// <summary>
        /// Task rows therefore reach the caller with the trimmed identifier, the upper-cased codes,
        /// the converted durations and the normalised progress written by the earlier steps.
        /// </summary>
        public override string[] convertitDonneesTache(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }

        public override string[] convertitDonneesMemo(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }
        public override string[] convertitDonneesDonneeRef(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }
        public override string[] convertitDonneesInfoProcess(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }
        public override string[] convertitDonneesCalendrier(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }
        public override string[] convertitDonneesRessourcesSec(ref string[] p_ligneImport)
        {
            return p_ligneImport;
        }
        /// <summary>
        /// Clears the error reason and reports success without writing anything, so a caller that
        /// tests the result sees no failure.
        /// </summary>
        public override bool Exporte_Taches(ref string p_MotifErreur)
        {
            // L'export en V4 n'est pas autorisé
            p_MotifErreur = string.Empty;
            return true;
        }
    } // endClass claImportV4
} // endNamespace DirectPlanning.AppLayer
