/*
 * Turns version-2 import rows, already split into string arrays, into the version-3 layout through
 * three groups of overrides. validerFormat* checks the field count through ControleNbColonnes and
 * upper-cases code columns in place. controleDonnees* checks mandatory values and action codes and
 * may rewrite fields in place. convertitDonnees* stamps version 3, or rebuilds the row for tasks.
 * Entity, technical element, link and task rows are handled; the calendar, secondary resource,
 * memo, reference data and process info hooks return false or hand the row back as given. The
 * control and conversion overrides read fields by the shared index constants, so they rely on the
 * matching count check having passed, and a check that fails is reported with p_NumLigne and the
 * file name.
 */
using System;
using Ionic.Zlib;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using CalreVo.Kernel;
using CalreVo.Tools;
using System.Data.SqlClient;



using System.Net.Sockets;
using System.ServiceProcess;
using ClosedXML.Excel;
using System.Data.SqlTypes;
using Microsoft.IO;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Classe pour réaliser des imports de données externes dans DP
    /// </summary>
    public class claImportV2 : claImportConversions
    {
        // Structure des fichiers d'import
        #region éléments de structure fichiers

        #region structure commune
        const int TYPE_LIGNE = 0;
        /// <summary>
        /// Columns 0 to 2 are common to every record kind: line type, format version and action
        /// code. All the kind-specific columns below therefore start at index 3.
        /// </summary>
        const int NUM_VERSION = 1;
        const int TYPE_ACTION = 2;
        #endregion

        #region structure fichier ENTITE
        /// <summary>
        /// Entity record columns run from index 0 to 24, which makes 25 fields, the count
        /// _NbChamps_Entite must hold. The code is at 3, the label at 4, ten configurable zones at
        /// 5 to 14, a colour at 15 and nine linked entity codes at 16 to 24.
        /// </summary>
        const int ID_ENTITE = 3;
        /// <summary>
        /// The label may be empty in the file; controleDonneesEntite then copies the code into it.
        /// </summary>
        const int DESIGNATION_ENTITE = 4;
        /// <summary>
        /// The configurable zones and the colour are neither checked nor converted here, so they
        /// reach version 3 at the same positions with the same text.
        /// </summary>
        const int ZONE_CONFIGURABLE_1_ENTITE = 5;
        const int ZONE_CONFIGURABLE_2_ENTITE = 6;
        const int ZONE_CONFIGURABLE_3_ENTITE = 7;
        const int ZONE_CONFIGURABLE_4_ENTITE = 8;
        const int ZONE_CONFIGURABLE_5_ENTITE = 9;
        const int ZONE_CONFIGURABLE_6_ENTITE = 10;
        const int ZONE_CONFIGURABLE_7_ENTITE = 11;
        const int ZONE_CONFIGURABLE_8_ENTITE = 12;
        const int ZONE_CONFIGURABLE_9_ENTITE = 13;
        const int ZONE_CONFIGURABLE_10_ENTITE = 14;
        const int COULEUR_ENTITE = 15;
        /// <summary>
        /// The nine linked codes are upper-cased in validerFormatEntite, so they leave this class
        /// in upper case whatever the file used.
        /// </summary>
        const int ID_ENTITE_1_LIEE = 16;
        const int ID_ENTITE_2_LIEE = 17;
        const int ID_ENTITE_3_LIEE = 18;
        const int ID_ENTITE_4_LIEE = 19;
        const int ID_ENTITE_5_LIEE = 20;
        const int ID_ENTITE_6_LIEE = 21;
        const int ID_ENTITE_7_LIEE = 22;
        const int ID_ENTITE_8_LIEE = 23;
        const int ID_ENTITE_9_LIEE = 24;
        #endregion
        #region structure fichier TACHE

        /// <summary>
        /// Task record columns, 192 in all from index 0: scalar task data at 3 to 21, then blocks
        /// of entity codes, configurable zones, technical elements and ten markers.
        /// convertitDonneesTache reads each one through these names, so changing a value here
        /// changes which version-2 column feeds each output position.
        /// </summary>
        const int ID_ERP_TACHE = 3;
        /// <summary>
        /// The description keeps its case and is copied to output column 4 unchanged.
        /// </summary>
        const int DESC_TACHE = 4;
        const int ID_RESSOURCE_TACHE = 5;
        const int ID_OPERATION_TACHE = 6;
        /// <summary>
        /// Start and end are tested together in controleDonneesTache. When both hold a value other
        /// than '@', a message is logged on the start column, but the row is not refused.
        /// </summary>
        const int DEBUT_TACHE = 7;
        const int FIN_TACHE = 8;
        const int QTE_PREVUE_TACHE = 9;
        const int QTE_REALISE_TACHE = 10;
        /// <summary>
        /// Progress is normalised in controleDonneesTache. It then drives the two derived flags
        /// that convertitDonneesTache inserts after the fixed columns.
        /// </summary>
        const int AVANCEMENT_TACHE = 11;
        /// <summary>
        /// The six duration columns from here to DUREE_ARRETS_REALISEE, apart from
        /// REGLAGE_TERMINE_TACHE, each go through convertirDuree in controleDonneesTache.
        /// </summary>
        const int DUREE_TRANSITION_IMPOSEE_TACHE = 12;
        const int DUREE_REGLAGE_IMPOSEE_TACHE = 13;
        const int DUREE_REGLAGE_REALISEE_TACHE = 14;
        /// <summary>
        /// This column sits between two durations but is not converted; it is copied as text to
        /// output column 17.
        /// </summary>
        const int REGLAGE_TERMINE_TACHE = 15;
        const int DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE = 16;
        const int DUREE_PASSAGE_REALISEE = 17;
        const int DUREE_ARRETS_REALISEE = 18;
        const int DEBUT_AU_PLUS_TOT_TACHE = 19;
        const int FIN_AU_PLUS_TARD_TACHE = 20;
        const int MESSAGE_ALERTE_MANUELLE = 21;

        /// <summary>
        /// Ten entity codes per task at 22 to 31. Each is upper-cased in validerFormatTache and
        /// copied to outputs 29 to 38.
        /// </summary>
        const int ID_ENTITE_1_TACHE = 22;
        const int ID_ENTITE_2_TACHE = 23;
        const int ID_ENTITE_3_TACHE = 24;
        const int ID_ENTITE_4_TACHE = 25;
        const int ID_ENTITE_5_TACHE = 26;
        const int ID_ENTITE_6_TACHE = 27;
        const int ID_ENTITE_7_TACHE = 28;
        const int ID_ENTITE_8_TACHE = 29;
        const int ID_ENTITE_9_TACHE = 30;
        const int ID_ENTITE_10_TACHE = 31;

        /// <summary>
        /// Ten free configurable zones at 32 to 41. They keep their case and move to outputs 39 to
        /// 48.
        /// </summary>
        const int ZONE_CONFIGURABLE_1_TACHE = 32;
        const int ZONE_CONFIGURABLE_2_TACHE = 33;
        const int ZONE_CONFIGURABLE_3_TACHE = 34;
        const int ZONE_CONFIGURABLE_4_TACHE = 35;
        const int ZONE_CONFIGURABLE_5_TACHE = 36;
        const int ZONE_CONFIGURABLE_6_TACHE = 37;
        const int ZONE_CONFIGURABLE_7_TACHE = 38;
        const int ZONE_CONFIGURABLE_8_TACHE = 39;
        const int ZONE_CONFIGURABLE_9_TACHE = 40;
        const int ZONE_CONFIGURABLE_10_TACHE = 41;

        /// <summary>
        /// Twenty technical element codes at 42 to 61. They are upper-cased in validerFormatTache
        /// and move to outputs 49 to 68.
        /// </summary>
        const int ELEMENT_TECH_1_TACHE = 42;
        const int ELEMENT_TECH_2_TACHE = 43;
        const int ELEMENT_TECH_3_TACHE = 44;
        const int ELEMENT_TECH_4_TACHE = 45;
        const int ELEMENT_TECH_5_TACHE = 46;
        const int ELEMENT_TECH_6_TACHE = 47;
        const int ELEMENT_TECH_7_TACHE = 48;
        const int ELEMENT_TECH_8_TACHE = 49;
        const int ELEMENT_TECH_9_TACHE = 50;
        const int ELEMENT_TECH_10_TACHE = 51;
        const int ELEMENT_TECH_11_TACHE = 52;
        const int ELEMENT_TECH_12_TACHE = 53;
        const int ELEMENT_TECH_13_TACHE = 54;
        const int ELEMENT_TECH_14_TACHE = 55;
        const int ELEMENT_TECH_15_TACHE = 56;
        const int ELEMENT_TECH_16_TACHE = 57;
        const int ELEMENT_TECH_17_TACHE = 58;
        const int ELEMENT_TECH_18_TACHE = 59;
        const int ELEMENT_TECH_19_TACHE = 60;
        const int ELEMENT_TECH_20_TACHE = 61;

        /// <summary>
        /// Ten markers follow, each a block of 13 columns: status, two dates and ten configurable
        /// zones. Marker n starts at 62 + 13 × (n − 1), so marker 2 starts at 75 and marker 10 at
        /// 179. Marker 10's last zone, at 191, is the final task column.
        /// </summary>
        const int STATUT_MARQUEUR_1_TACHE = 62;
        const int DATE_1_MARQUEUR_1_TACHE = 63;
        const int DATE_2_MARQUEUR_1_TACHE = 64;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE = 65;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE = 66;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE = 67;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE = 68;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE = 69;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE = 70;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE = 71;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE = 72;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE = 73;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE = 74;

        const int STATUT_MARQUEUR_2_TACHE = 75;
        const int DATE_1_MARQUEUR_2_TACHE = 76;
        const int DATE_2_MARQUEUR_2_TACHE = 77;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE = 78;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE = 79;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE = 80;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE = 81;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE = 82;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE = 83;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE = 84;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE = 85;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE = 86;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE = 87;

        const int STATUT_MARQUEUR_3_TACHE = 88;
        const int DATE_1_MARQUEUR_3_TACHE = 89;
        const int DATE_2_MARQUEUR_3_TACHE = 90;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE = 91;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE = 92;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE = 93;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE = 94;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE = 95;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE = 96;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE = 97;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE = 98;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE = 99;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE = 100;

        const int STATUT_MARQUEUR_4_TACHE = 101;
        const int DATE_1_MARQUEUR_4_TACHE = 102;
        const int DATE_2_MARQUEUR_4_TACHE = 103;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE = 104;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE = 105;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE = 106;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE = 107;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE = 108;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE = 109;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE = 110;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE = 111;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE = 112;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE = 113;

        const int STATUT_MARQUEUR_5_TACHE = 114;
        const int DATE_1_MARQUEUR_5_TACHE = 115;
        const int DATE_2_MARQUEUR_5_TACHE = 116;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE = 117;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE = 118;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE = 119;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE = 120;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE = 121;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE = 122;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE = 123;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE = 124;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE = 125;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE = 126;

        const int STATUT_MARQUEUR_6_TACHE = 127;
        const int DATE_1_MARQUEUR_6_TACHE = 128;
        const int DATE_2_MARQUEUR_6_TACHE = 129;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE = 130;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE = 131;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE = 132;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE = 133;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE = 134;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE = 135;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE = 136;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE = 137;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE = 138;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE = 139;

        const int STATUT_MARQUEUR_7_TACHE = 140;
        const int DATE_1_MARQUEUR_7_TACHE = 141;
        const int DATE_2_MARQUEUR_7_TACHE = 142;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE = 143;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE = 144;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE = 145;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE = 146;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE = 147;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE = 148;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE = 149;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE = 150;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE = 151;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE = 152;

        const int STATUT_MARQUEUR_8_TACHE = 153;
        const int DATE_1_MARQUEUR_8_TACHE = 154;
        const int DATE_2_MARQUEUR_8_TACHE = 155;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE = 156;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE = 157;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE = 158;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE = 159;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE = 160;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE = 161;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE = 162;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE = 163;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE = 164;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE = 165;

        const int STATUT_MARQUEUR_9_TACHE = 166;
        const int DATE_1_MARQUEUR_9_TACHE = 167;
        const int DATE_2_MARQUEUR_9_TACHE = 168;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE = 169;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE = 170;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE = 171;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE = 172;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE = 173;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE = 174;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE = 175;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE = 176;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE = 177;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE = 178;

        const int STATUT_MARQUEUR_10_TACHE = 179;
        const int DATE_1_MARQUEUR_10_TACHE = 180;
        const int DATE_2_MARQUEUR_10_TACHE = 181;
        const int ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE = 182;
        const int ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE = 183;
        const int ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE = 184;
        const int ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE = 185;
        const int ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE = 186;
        const int ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE = 187;
        const int ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE = 188;
        const int ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE = 189;
        const int ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE = 190;
        const int ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE = 191;
        #endregion

        #region structure fichier ELEMENT
        /// <summary>
        /// Technical element columns are code, label and colour at 3 to 5, six fields in all. All
        /// ten line types TEC1 to TEC10 accepted by controleDonneesTechnique read this same layout.
        /// </summary>
        const int COD_ELEMENT = 3;
        const int LIB_ELEMENT = 4;
        const int COULEUR_ELEMENT = 5;
        #endregion
        #region structure fichier LIEN
        /// <summary>
        /// Link columns are the source and destination external ids and a duration, again six
        /// fields in all, matching _NbChamps_Lien.
        /// </summary>
        const int ID_ERP_SOURCE_LIEN = 3;
        const int ID_ERP_DEST_LIEN = 4;
        const int DUREE_LIEN = 5;
        #endregion

        #region structure fichier MEMO
        /// <summary>
        /// Memo columns occupy indexes 3 to 9.
        /// </summary>
        const int MEMO_ID_TACHE = 3;
        const int MEMO_ID_USER = 4;
        const int MEMO_LOGIN_USER = 5;
        const int MEMO_COMMENTAIRE = 6;
        const int MEMO_ALERTER = 7;
        const int MEMO_DATE_MODIFICAION = 8;
        const int MEMO_DATE_ALERTE = 9;
        #endregion

        #endregion
        /// <summary>
        /// Hands the bag and journal to the base class and keeps the planning in _oPlanning. The
        /// field is assigned once here, so reassigning the caller's variable later through the ref
        /// does not change what this instance holds.
        /// </summary>
        public claImportV2 (claBag p_oBag, ref ClaAppPlanning p_oPlanning, ref claJournal p_Journal) : base (p_oBag, ref p_Journal)
        {
            _oPlanning = p_oPlanning;
            // _intNumVersion marks that this class reads the version-2 layout, while the
            // convertitDonnees* methods write version 3.
            _intNumVersion = 2;

            // These counts are exact expectations checked by ControleNbColonnes: fewer fields
            // refuses the row, more only warns. ID_ENTITE_4_TACHE is used for its value, 25, which
            // is the last entity index, 24, plus one. Editing that task constant therefore also
            // changes the expected entity count.
            _NbChamps_Entite = ID_ENTITE_4_TACHE; // ajuste le nombre de champs pour être aligné avec la version 1 du format d'import
            _NbChamps_Element = 6;
            // 192 is the last task index, 191, plus one. The element and link counts of 6 likewise
            // cover indexes 0 to 5.
            _NbChamps_Tache = 192;
            _NbChamps_Lien = 6;
            _NbChamps_Memos = 9;
        }
        /// <summary>
        /// Calendar rows are refused at the format stage. False comes back for any input before a
        /// single field is read, and nothing is written to the journal here.
        /// </summary>
        public override bool validerFormatCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }
        /// <summary>
        /// Secondary resource rows get the same treatment: false for every row, with no journal
        /// entry from this method.
        /// </summary>
        public override bool validerFormatRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Checks that an entity row has the expected 25 fields, then upper-cases the entity code
        /// and its nine linked codes in place. The count check has to come first: with fewer than
        /// 25 fields, reading ID_ENTITE_9_LIEE at index 24 would throw instead of logging.
        /// </summary>
        public override bool validerFormatEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Entite, p_strFichier)) return false;

            // On met les codes en majuscules
            p_ligneImport[ID_ENTITE] = p_ligneImport[ID_ENTITE].ToUpper();
            // ToUpper() with no argument uses the current culture's casing rules, so the resulting
            // codes follow the culture the process runs under.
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
        /// Element rows only get the six-field check. No column is upper-cased, so an element's own
        /// code keeps its file case, while the element codes inside a task row are upper-cased by
        /// validerFormatTache.
        /// </summary>
        public override bool validerFormattechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Element, p_strFichier)) return false;
            return true;
        }

        /// <summary>
        /// Checks the six-field count, then upper-cases both external ids in place. They end up in
        /// the same case as task external ids, which validerFormatTache also upper-cases.
        /// </summary>
        public override bool validerFormatLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Lien, p_strFichier)) return false;

            // On met les codes en majuscules
            p_ligneImport[ID_ERP_DEST_LIEN] = p_ligneImport[ID_ERP_DEST_LIEN].ToUpper();
            p_ligneImport[ID_ERP_SOURCE_LIEN] = p_ligneImport[ID_ERP_SOURCE_LIEN].ToUpper();

            return true;
        }

        /// <summary>
        /// Checks the 192-field count, then upper-cases in place the operation and resource codes,
        /// the ten entity codes, the twenty technical element codes and the external id. The
        /// description, the configurable zones and the whole marker blocks keep the case they have
        /// in the file.
        /// </summary>
        public override bool validerFormatTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Tache, p_strFichier)) return false;

            // On met les codes en majuscules

            p_ligneImport[ID_OPERATION_TACHE] = p_ligneImport[ID_OPERATION_TACHE].ToUpper();
            p_ligneImport[ID_RESSOURCE_TACHE] = p_ligneImport[ID_RESSOURCE_TACHE].ToUpper();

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

            // The external id is upper-cased as well, so 'of-12' and 'OF-12' in the file become
            // the same value. The '#', '@' and '0' tests in controleDonneesTache do not depend on
            // case.
            p_ligneImport[ID_ERP_TACHE] = p_ligneImport[ID_ERP_TACHE].ToUpper();

            return true;
        }

        /// <summary>
        /// Memo rows are refused at the format stage: false for every row.
        /// </summary>
        public override bool validerFormatMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }
        /// <summary>
        /// Reference data rows: false for every row, with nothing logged here.
        /// </summary>
        public override bool validerFormatDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }
        /// <summary>
        /// Process info rows: false for every row, with nothing logged here.
        /// </summary>
        public override bool validerFormatInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// contrôle du format de la ligne d'import lu dans le fichier d'import
        /// </summary>
        /// <param name="p_ligneImport"></param>
        /// <param name="p_NumLigne"></param>
        /// <param name="p_NbChamps_Attendu"></param>
        /// <param name="p_strFichier"></param>
        /// <returns></returns>
        protected bool ControleNbColonnes(ref string[] p_ligneImport, int p_NumLigne, int p_NbChamps_Attendu, string p_strFichier)
        {
            // Rejet is set only for a short row. An over-long row is logged as a warning and still
            // returns true, and an exact match returns true with nothing logged. With 192
            // expected, for example: 190 fields logs an error naming 190 and 192 and returns
            // false, while 195 fields logs a warning, returns true and leaves the three extra
            // fields in the array.
            bool Rejet = false;

            if (p_ligneImport.Length < p_NbChamps_Attendu) // nombre de champs insuffisant => rejet
            {
                Rejet = true;
            }
            else if (p_ligneImport.Length > p_NbChamps_Attendu) // nombre de champs surnuméraires => warning
            {
                // The text comes from _oLocal.GetText under key _#0192, with the actual count as
                // %1 and the expected count as %2. The refusal path builds the same text; only the
                // journal method differs.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", new string[] { p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString() });
                // The warning goes to fm_Ecrire_Warning_Journal by ref, together with p_NumLigne
                // and the file name.
                fm_Ecrire_Warning_Journal(ref strErreur, p_NumLigne, p_strFichier);
            }

            if (Rejet)
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", new string[] { p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString() });
                fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                // Returning false here makes every validerFormat override in this class stop
                // before it indexes into the row.
                return false;
            }

            return true;
        }
        /// <summary>
        /// Accepts an entity row only when the code is not empty and the action is a creation code.
        /// On success it may fill the label from the code. The checks run in order and the first
        /// failure ends the method, so one row logs at most one error.
        /// </summary>
        public override bool controleDonneesEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // contrôles champ Code entité (obligatoire)
            if (p_ligneImport[ID_ENTITE].Length == 0)
            {
                // The test is on raw length, so a code made only of spaces passes.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
                fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // contrôles champ type action
            switch (p_ligneImport[TYPE_ACTION])
            {
                // Entity rows accept only C and CM, each bare or with -NOWARNING or -NOERROR; M
                // and S are refused here. The match is exact and case-sensitive, and TYPE_ACTION
                // is not upper-cased by validerFormatEntite, so 'c' is refused.
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                    break;
                default:
                    // The refused action text is passed as %1, so the journal shows the value
                    // found in the file.
                    string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", new string[] { p_ligneImport[TYPE_ACTION] });
                    fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                    return false;
            }

            // Si libelle vide, copie du champ code
            if (p_ligneImport[DESIGNATION_ENTITE].Length == 0)
            {
                // This runs only after both checks pass, so a refused row is never changed. For
                // example, code 'ATELIER1' with an empty label leaves 'ATELIER1' in both columns.
                p_ligneImport[DESIGNATION_ENTITE] = p_ligneImport[ID_ENTITE];
            }

            return true;
        }

        /// <summary>
        /// Checks a technical element row in three steps, each ending the method with false and one
        /// journal error: the line type must be TEC1 to TEC10, the code must be present, and the
        /// action must be C or CM, bare or suffixed. A row that passes may have its empty label
        /// filled from the code.
        /// </summary>
        public override bool controleDonneesTechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // The line type is tested first, so a row with an unknown type and an empty code
            // reports only the type error.
            switch (p_ligneImport[TYPE_LIGNE])
            {
                case "TEC1": // Technique type 1
                case "TEC2": // Technique type 2
                case "TEC3": // Technique type 3
                case "TEC4": // Technique type 4
                case "TEC5": // Technique type 5
                case "TEC6": // Technique type 6
                case "TEC7": // Technique type 7
                case "TEC8": // Technique type 8
                case "TEC9": // Technique type 9
                case "TEC10": // Technique type 10
                    break;
                default:
                    string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", new string[] { p_ligneImport[TYPE_LIGNE] });
                    fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                    return false;
            }

            // contrôles champ Code entité (obligatoire)
            if (p_ligneImport[COD_ELEMENT].Length == 0)
            {
                // A missing element code reuses the entity message key _#0194.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
                fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // contrôles champ type action
            switch (p_ligneImport[TYPE_ACTION])
            {
                // Same action list as for entities: creation codes only, bare or with one of the
                // two suffixes, matched case-sensitively.
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "CM":
                case "CM-NOWARNING":
                case "CM-NOERROR":
                    break;
                default:
                    string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", new string[] { p_ligneImport[TYPE_ACTION] });
                    fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                    return false;
            }

            // Si libelle vide, copie du champ code
            if (p_ligneImport[LIB_ELEMENT].Length == 0)
            {
                // Same label fallback as for entities: an empty label takes the code's value,
                // after all checks have passed.
                p_ligneImport[LIB_ELEMENT] = p_ligneImport[COD_ELEMENT];
            }

            return true;
        }

        /// <summary>
        /// Accepts a link row when both external ids are usable and the action is C, M or S, bare
        /// or suffixed. For every accepted action the duration is then converted in place by
        /// convertirDuree. Field errors go through fm_Ecrire_Error_Champ with the column index,
        /// while an unknown action goes through fm_Ecrire_Error_Journal without one.
        /// </summary>
        public override bool controleDonneesLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // Contrôles obligatoires : Opération source / Destination
            if (p_ligneImport[ID_ERP_SOURCE_LIEN].Length == 0
                || p_ligneImport[ID_ERP_SOURCE_LIEN] == "0"
                || p_ligneImport[ID_ERP_SOURCE_LIEN] == "#")
            {
                // The source id is refused when empty, exactly '0' or exactly '#', so values such
                // as '#12' or '00' pass. The length test is on the raw value, so a source made of
                // spaces passes.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", new string[] { p_ligneImport[ID_ERP_SOURCE_LIEN] });
                fm_Ecrire_Error_Champ(ID_ERP_SOURCE_LIEN, strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // The destination is trimmed before the length test, so '   ' is refused as empty. The
            // '0' and '#' comparisons still use the untrimmed value, so ' 0' passes.
            if (p_ligneImport[ID_ERP_DEST_LIEN].Trim().Length == 0
                || p_ligneImport[ID_ERP_DEST_LIEN] == "0"
                || p_ligneImport[ID_ERP_DEST_LIEN] == "#")
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0167", "Valeur d'ID Externe Destination incorrecte : %1", new string[] { p_ligneImport[ID_ERP_DEST_LIEN] });
                fm_Ecrire_Error_Champ(ID_ERP_DEST_LIEN, strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // The id checks run before the action check, so a row with a bad action and an empty
            // source reports only the source error.
            switch (p_ligneImport[TYPE_ACTION])
            {
                // Every accepted action, deletions included, has its duration converted.
                // convertirDuree takes the field by ref, so convertitDonneesLien hands on whatever
                // value it leaves there.
                case "C-NOWARNING":
                case "M-NOWARNING":
                case "S-NOWARNING":
                case "C-NOERROR":
                case "M-NOERROR":
                case "S-NOERROR":
                case "C":
                case "M":
                case "S":
                    // contrôle de la durée
                    if (convertirDuree(ref p_ligneImport[DUREE_LIEN]) == false)
                    {
                        string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0202", "Durée de lien incorrecte : %1", new string[] { p_ligneImport[DUREE_LIEN] });
                        fm_Ecrire_Error_Champ(DUREE_LIEN, strErreur, p_NumLigne, p_strFichier);
                        return false;
                    }
                    break;
                default:
                    // A name other than strErreur is needed here: strErreur is declared in a block
                    // nested inside this switch, and C# forbids reusing that local name in the
                    // enclosing switch block.
                    string strErreur1 = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", new string[] { p_ligneImport[TYPE_ACTION] });
                    fm_Ecrire_Error_Journal(ref strErreur1, p_NumLigne, p_strFichier);
                    return false;
            }

            return true;
        }
        /// <summary>
        /// Checks a task row in a fixed order and returns false at the first failure. The external
        /// id must be present and not '0' or '#', the action must be in the list, the id and
        /// resource rules depend on the action kind, and the six durations must convert. It also
        /// logs a non-blocking message when both start and end are set, and it normalises progress
        /// without ever failing on it.
        /// </summary>
        public override bool controleDonneesTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            // Contrôles champ external id
            if (p_ligneImport[ID_ERP_TACHE].Length == 0)
            {
                // The empty case is tested before '0' and '#', so each case gets its own message
                // key.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0198", "L'identifiant externe de la tâche ne doit pas être vide.");
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }
            else if (p_ligneImport[ID_ERP_TACHE] == "0" || p_ligneImport[ID_ERP_TACHE] == "#")
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0199", "L'identifiant externe de la tâche contient une valeur incorrecte : %1", new string[] { p_ligneImport[ID_ERP_TACHE] });
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // Controle champs type action
            switch (p_ligneImport[TYPE_ACTION])
            {
                // Tasks accept creation, modification and deletion codes plus the M-PLAN family,
                // each bare or with -NOWARNING or -NOERROR. The match is exact and case-sensitive.
                case "C":
                case "C-NOWARNING":
                case "C-NOERROR":
                case "M":
                case "M-NOWARNING":
                case "M-NOERROR":
                case "S":
                case "S-NOWARNING":
                case "S-NOERROR":
                case "M-PLAN":
                case "M-PLAN-NOWARNING":
                case "M-PLAN-NOERROR":
                    break;
                default:
                    string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", new string[] { p_ligneImport[TYPE_ACTION] });
                    fm_Ecrire_Error_Journal(ref strErreur, p_NumLigne, p_strFichier);
                    return false;
            }

            // contrôle de cohérence ID ERP / @
            if (p_ligneImport[TYPE_ACTION].StartsWith("C")) // action de création
            {
                // Creation is detected by the first letter, so C, C-NOWARNING and C-NOERROR all
                // take this branch. Here an id such as '#A1' is refused; a bare '#' was already
                // refused above.
                if (p_ligneImport[ID_ERP_TACHE].StartsWith("#")) // ID ERP commençant par #
                {
                    string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0591", "L'identifiant externe de la tâche ne doit pas commencer par un '#' en création.");
                    fm_Ecrire_Error_Champ(ID_ERP_TACHE, strErreur, p_NumLigne, p_strFichier);
                    return false;
                }
                // A creation also needs a resource code. An empty string is refused, but '@' has
                // length 1 and passes this test.
                if (p_ligneImport[ID_RESSOURCE_TACHE].Length == 0) // ID Ressource non renseigné
                {
                    string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0203", "L'identifiant de la ressource est obligatoire.");
                    fm_Ecrire_Error_Champ(ID_RESSOURCE_TACHE, strErreur, p_NumLigne, p_strFichier);
                    return false;
                }
            }
            else if (p_ligneImport[TYPE_ACTION].StartsWith ("M") && p_ligneImport[ID_ERP_TACHE].StartsWith("@")) // ID ERP non renseigné en modification
            {
                // The leading 'M' test also catches every M-PLAN action. Any id starting with '@'
                // is refused for a modification, while deletions (S and its suffixes) skip both
                // branches.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée.");
                fm_Ecrire_Error_Champ(ID_ERP_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // Controle cohérence heure début/fin
            if (p_ligneImport[DEBUT_TACHE].Length != 0 && p_ligneImport[FIN_TACHE].Length != 0
                && p_ligneImport[DEBUT_TACHE] != "@" && p_ligneImport[FIN_TACHE] != "@")
            {
                // Reached when both values are present and neither is '@'. The message is written
                // but the method does not return, so the row is still accepted, and
                // convertitDonneesTache copies both DEBUT_TACHE and FIN_TACHE unchanged.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0204", "Il n'est pas possible de renseigner une heure de début et une heure de fin. Seule la date de début sera prise en compte.");
                fm_Ecrire_Error_Champ(DEBUT_TACHE, strErreur, p_NumLigne, p_strFichier);
            }

            // contrôle de la valeur de la transition si il est renseigné
            if (!convertirDuree(ref p_ligneImport[DUREE_TRANSITION_IMPOSEE_TACHE]))
            {
                // Each duration is passed by ref to convertirDuree, which may rewrite it. The
                // first one that fails stops the method, so durations after it are left as they
                // came.
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0205", "Le format de la durée de transition imposée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_TRANSITION_IMPOSEE_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_REGLAGE_IMPOSEE_TACHE]))
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0206", "Le format de la durée de réglage imposée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_REGLAGE_IMPOSEE_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_REGLAGE_REALISEE_TACHE]))
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0207", "Le format de la durée de réglage réalisée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_REGLAGE_REALISEE_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }
            // REGLAGE_TERMINE_TACHE, between the setup and run durations, is skipped by these
            // checks and stays raw text.
            if (!convertirDuree(ref p_ligneImport[DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE]))
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0208", "Le format de la durée de passage prévue imposée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_PASSAGE_REALISEE]))
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0209", "Le format de la durée de passage réalisée n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_PASSAGE_REALISEE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }
            if (!convertirDuree(ref p_ligneImport[DUREE_ARRETS_REALISEE]))
            {
                string strErreur = _oLocal.GetText(Asy.Id_Res, "_#0210", "Le format de la durée des arrêts réalisés n'est pas reconnu.");
                fm_Ecrire_Error_Champ(DUREE_ARRETS_REALISEE, strErreur, p_NumLigne, p_strFichier);
                return false;
            }

            // Si avancement défini et quantité réalisée non renseignée, on contrôle la valeur de l'avancement
            if (p_ligneImport[AVANCEMENT_TACHE] != "@" && (p_ligneImport[QTE_REALISE_TACHE].Length == 0 || p_ligneImport[QTE_REALISE_TACHE] == "@"))
            {
                // on caste pour contrôler que c'est un nombre
                int value;
                // Progress is normalised only when it is not '@' and the realised quantity is
                // empty or '@'; with a realised quantity present, the progress text is left
                // untouched. An integer outside 0 to 100, such as 120 or -5, becomes '0', and 0 to
                // 100 stays as written.
                if (int.TryParse(p_ligneImport[AVANCEMENT_TACHE], out value))
                {
                    if (value > 100 || value < 0)
                    {
                        p_ligneImport[AVANCEMENT_TACHE] = 0.ToString(); // on réinitialise l'avancement au cas où il soit mal renseigné
                    }
                }
                else
                {
                    // A non-integer is read as a decimal with ',' turned into '.', using the
                    // invariant culture, so '12,6' and '12.6' both give 12.6, which is stored as
                    // 13. Math.Round on a decimal rounds halves to even, so '12,5' gives 12 and
                    // '13,5' gives 14.
                    p_ligneImport[AVANCEMENT_TACHE] = p_ligneImport[AVANCEMENT_TACHE].Replace(",", ".");
                    try
                    {
                        value = (int)Math.Round(Convert.ToDecimal(p_ligneImport[AVANCEMENT_TACHE], CultureInfo.InvariantCulture));
                        // The rounded value is written back as is, so '150,4' becomes '150'.
                        p_ligneImport[AVANCEMENT_TACHE] = value.ToString(); // on arrondit l'avancement au cas où le format soit nombre à virgule
                    }
                    catch
                    {
                        // Anything that cannot be read ends here, including a value too large for
                        // int and an empty field. For example, '' fails int.TryParse, then
                        // Convert.ToDecimal throws, and '0' is stored.
                        p_ligneImport[AVANCEMENT_TACHE] = 0.ToString(); // on réinitialise l'avancement au cas où il soit mal renseigné
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Memo rows fail the data check on every call, with nothing logged here.
        /// </summary>
        public override bool controleDonneesMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }
        /// <summary>
        /// Reference data rows: false on every call.
        /// </summary>
        public override bool controleDonneesDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }
        /// <summary>
        /// Process info rows: false on every call.
        /// </summary>
        public override bool controleDonneesInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }
        /// <summary>
        /// Calendar rows: false on every call.
        /// </summary>
        public override bool controleDonneesCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Secondary resource rows: false on every call.
        /// </summary>
        public override bool controleDonneesRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier)
        {
            return false;
        }

        /// <summary>
        /// Stamps the row as version 3 by overwriting the version column. Every other column and
        /// the field count stay as they are, extra fields included. The array is changed in place
        /// and the same array is returned, so the caller's array and the result are one object.
        /// </summary>
        public override string[] convertitDonneesEntite(ref string[] p_ligneImport)
        {
            // Champs de référence de la version 3
            p_ligneImport[NUM_VERSION] = 3.ToString();

            return p_ligneImport;
        }

        /// <summary>
        /// Same in-place version stamp as for entities; element rows keep their six columns and
        /// their case.
        /// </summary>
        public override string[] convertitDonneesTechnique(ref string[] p_ligneImport)
        {
            // Champs de référence de la version 3
            p_ligneImport[NUM_VERSION] = 3.ToString();

            return p_ligneImport;
        }

        /// <summary>
        /// Same in-place stamp for links; the duration column keeps whatever convertirDuree left in
        /// it during controleDonneesLien.
        /// </summary>
        public override string[] convertitDonneesLien(ref string[] p_ligneImport)
        {
            // Champs de référence de la version 3
            p_ligneImport[NUM_VERSION] = 3.ToString();
            return p_ligneImport;
        }

        /// <summary>
        /// Builds a new version-3 task row instead of editing the old one. The first 11 columns
        /// keep their positions, then '@' placeholders and two derived progress flags are inserted,
        /// and the entity, zone, element and marker blocks follow in their original order. The
        /// result has 199 fields, seven more than the 192 read: progress shifts right by one, and
        /// everything from the entity codes on shifts by seven. Input fields beyond index 191 are
        /// not copied.
        /// </summary>
        public override string[] convertitDonneesTache(ref string[] p_ligneImport)
        {
            List<string> Noouveau_p_ligneImport = new List<string>();

            Noouveau_p_ligneImport.Add(p_ligneImport[TYPE_LIGNE]);
            // The version column is written as the literal '3' whatever the input held there.
            Noouveau_p_ligneImport.Add("3"); // Numéro de version import
            Noouveau_p_ligneImport.Add(p_ligneImport[TYPE_ACTION]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ERP_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DESC_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_RESSOURCE_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_OPERATION_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DEBUT_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[FIN_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[QTE_PREVUE_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[QTE_REALISE_TACHE]);
            // New '@' placeholder at output 11, which pushes progress to output 12.
            Noouveau_p_ligneImport.Add("@");
            Noouveau_p_ligneImport.Add(p_ligneImport[AVANCEMENT_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DUREE_TRANSITION_IMPOSEE_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DUREE_REGLAGE_IMPOSEE_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DUREE_REGLAGE_REALISEE_TACHE]);
            // A second placeholder at output 16, between the realised setup duration at 15 and
            // REGLAGE_TERMINE_TACHE, now at 17.
            Noouveau_p_ligneImport.Add("@");
            Noouveau_p_ligneImport.Add(p_ligneImport[REGLAGE_TERMINE_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DUREE_PASSAGE_REALISEE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DUREE_ARRETS_REALISEE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DEBUT_AU_PLUS_TOT_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[FIN_AU_PLUS_TARD_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[MESSAGE_ALERTE_MANUELLE]);
            // Two more placeholders at outputs 24 and 25 follow the manual alert message, which
            // sits at output 23.
            Noouveau_p_ligneImport.Add("@");
            Noouveau_p_ligneImport.Add("@");

            // The derived flags land at outputs 26 and 27. Progress 75 gives '1' then '@'; 100 or
            // more gives '1' twice; 0, '@' or text int.TryParse rejects gives '@' twice. '12.6'
            // only arrives here as an integer if controleDonneesTache rounded it, which happens
            // only when the realised quantity was empty or '@'; otherwise it yields '@' twice.
            if (p_ligneImport[AVANCEMENT_TACHE] != "@")
            {
                // Champ à 1 si avancement commencé, second champ à 1 si avancement égal à 100
                int intAvancement = 0;
                // Negative values fail the > 0 test and fall into the '@', '@' branch, the same as
                // 0.
                if (int.TryParse(p_ligneImport[AVANCEMENT_TACHE], out intAvancement) && intAvancement > 0)
                {
                    Noouveau_p_ligneImport.Add("1");

                    // The test is >= 100, so a progress above 100, left in place when a realised
                    // quantity was given, also sets the second flag.
                    if (intAvancement >= 100)
                    {
                        Noouveau_p_ligneImport.Add("1");
                    }
                    else
                    {
                        Noouveau_p_ligneImport.Add("@");
                    }
                }
                else
                {
                    Noouveau_p_ligneImport.Add("@");
                    Noouveau_p_ligneImport.Add("@");
                }
            }
            else // avancement non renseigné
            {
                Noouveau_p_ligneImport.Add("@");
                Noouveau_p_ligneImport.Add("@");
            }
            // One more '@' at output 28, so the ten entity codes start at output 29.
            Noouveau_p_ligneImport.Add("@");

            // From here the blocks are copied in source order: entity codes to 29–38, zones to
            // 39–48, technical elements to 49–68 and the ten 13-column markers to 69–198.
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ID_ENTITE_10_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_11_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_12_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_13_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_14_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_15_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_16_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_17_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_18_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_19_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ELEMENT_TECH_20_TACHE]);

            // Marker n's block now starts at 69 + 13 × (n − 1), and its internal order of status,
            // two dates and ten zones is kept.
            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE]);

            Noouveau_p_ligneImport.Add(p_ligneImport[STATUT_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_1_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[DATE_2_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE]);
            Noouveau_p_ligneImport.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE]);

            // ToArray gives the caller a fresh array; the input row passed by ref is read but not
            // modified.
            return Noouveau_p_ligneImport.ToArray();
        }

        public override string[] convertitDonneesMemo(ref string[] p_ligneImport)
        {
            // Memo conversion returns an empty array for any row, so no input field is carried
            // over.
            List<string> Noouveau_p_ligneImport = new List<string>();

            return Noouveau_p_ligneImport.ToArray();
        }

        public override string[] convertitDonneesDonneeRef(ref string[] p_ligneImport)
        {
            // Reference data rows are returned as given, with the version column untouched.
            return p_ligneImport;
        }

        public override string[] convertitDonneesInfoProcess(ref string[] p_ligneImport)
        {
            // Process info rows are returned as given.
            return p_ligneImport;
        }

        public override string[] convertitDonneesCalendrier(ref string[] p_ligneImport)
        {
            // Calendar rows are returned as given.
            return p_ligneImport;
        }

        public override string[] convertitDonneesRessourcesSec(ref string[] p_ligneImport)
        {
            // Secondary resource rows are returned as given.
            return p_ligneImport;
        }


        /// <summary>
        /// Retourne "1" dès qu'un des champs de durée réalisée / réglage est renseigné, "@" sinon
        /// Suivant un ordre de priorité des champs
        /// </summary>
        /// <param name="p_ligneImport"></param>
        /// <returns></returns>
        private string f_getMethodsSaisieImport(ref string[] p_ligneImport)
        {
            // The five tests are chained with else if, but each branch sets the same '1', so the
            // order only decides which field is tested first, not the result. Each test compares
            // with '@' alone, so an empty string counts as filled and gives '1'. The imposed
            // transition and setup durations are not among the fields tested.
            string strMethodsDefaut = "@";

            if (p_ligneImport[DUREE_REGLAGE_REALISEE_TACHE] != "@")
            {
                strMethodsDefaut = "1";
            }
            else if (p_ligneImport[REGLAGE_TERMINE_TACHE] != "@")
            {
                strMethodsDefaut = "1";
            }
            else if (p_ligneImport[DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE] != "@")
            {
                strMethodsDefaut = "1";
            }
            else if (p_ligneImport[DUREE_PASSAGE_REALISEE] != "@")
            {
                strMethodsDefaut = "1";
            }
            else if (p_ligneImport[DUREE_ARRETS_REALISEE] != "@")
            {
                strMethodsDefaut = "1";
            }
            return strMethodsDefaut;
        }

        public override bool Exporte_Taches(ref string p_MotifErreur)
        {
            // Task export here does nothing: the error reason is cleared to string.Empty and true
            // comes back, so a caller sees success with no message.
            p_MotifErreur = string.Empty;

            return true;
        }
    }
}
