/*
 * Checks and reshapes the split columns of one line of a version 3 planning import file, writing
 * errors and warnings to the journal through inherited helpers. For entity, technical element,
 * link, task and memo lines, a validerFormat method checks the column count and upper-cases key
 * columns, a controleDonnees method checks identifiers, action codes and durations, and a
 * convertitDonnees method returns the line. Only task lines are rebuilt, into a wider layout.
 * Every method takes the column array by ref and may rewrite cells in place, so later steps see
 * the edited values. Reference data, process info, calendar and secondary resource lines are
 * refused.
 */
using System;
using System.Collections.Generic;



namespace ObvaLio.AppLayer
{
   //*-------------------------------------------------------*
   //*  Importation de données dans le planning V3           *
   //*-------------------------------------------------------*
   //*  Version 2005.05.04                                   *
   //*-------------------------------------------------------*

   public class claImportV3 : claImportConversions
   {
      /// <summary>
      /// Column positions inside a V3 line, one block per line type. Every block starts at index 3;
      /// lower indices are read through inherited constants such as TYPE_DONNEE and ACTION. The
      /// same number names different fields on different line types, e.g. 5 is
      /// ZONE_CONFIGURABLE_1_ENTITE on an entity line and ID_RESSOURCE_TACHE on a task line.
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
      /// Nine linked entity identifier columns, 16 to 24. validerFormatEntite upper-cases all of
      /// them, and the last one, index 24, sets the entity column count of 25.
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
      /// Task line columns. Fields 3 to 28 hold single values, 29 to 38 ten entity identifiers, 39
      /// to 48 ten configurable zones and 49 to 68 twenty technical element codes. The last index
      /// of the whole block, 198, gives the expected task column count of 199.
      /// </summary>
      private const int ID_ERP_TACHE = 3;
      private const int DESC_TACHE = 4;
      private const int ID_RESSOURCE_TACHE = 5;
      private const int ID_OPERATION_TACHE = 6;
      /// <summary>
      /// Start and end columns. controleDonneesTache logs an error on the start column when both
      /// are filled and neither equals ZONE_A_NE_PAS_MODIFIER, but it does not refuse the line for
      /// that.
      /// </summary>
      private const int DEBUT_TACHE = 7;
      private const int FIN_TACHE = 8;
      private const int QTE_PREVUE_TACHE = 9;
      private const int QTE_REALISE_TACHE = 10;
      private const int QTE_NON_CONFORME = 11;
      /// <summary>
      /// controleDonneesTache normalises the progress column only when the realised quantity,
      /// column 10, is empty or equals ZONE_A_NE_PAS_MODIFIER.
      /// </summary>
      private const int AVANCEMENT_TACHE = 12;
      /// <summary>
      /// Columns 13 to 20 are durations, except REGLAGE_TERMINE_TACHE at 17. controleDonneesTache
      /// passes each of the seven duration cells by ref to convertirDuree, which may rewrite it.
      /// </summary>
      private const int DUREE_TRANSITION_IMPOSEE_TACHE = 13;
      private const int DUREE_REGLAGE_IMPOSEE_TACHE = 14;
      private const int DUREE_REGLAGE_REALISEE_TACHE = 15;
      private const int DUREE_ARRETS_REGLAGE_REALISE_TACHE = 16;
      private const int REGLAGE_TERMINE_TACHE = 17;
      private const int DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE = 18;
      private const int DUREE_PASSAGE_REALISEE = 19;
      private const int DUREE_ARRETS_REALISEE = 20;
      private const int DEBUT_AU_PLUS_TOT_TACHE = 21;
      private const int FIN_AU_PLUS_TARD_TACHE = 22;
      private const int MESSAGE_ALERTE_MANUELLE = 23;
      private const int DATE_DEBUT_REALISEE = 24;
      private const int DATE_FIN_REALISEE = 25;
      /// <summary>
      /// Ten marker blocks follow, each 13 columns wide: a status, two dates and ten configurable
      /// zones. Marker n starts at 69 + 13 × (n − 1), so marker 10 starts at 69 + 117 = 186 and
      /// ends at 198.
      /// </summary>
      private const int TACHE_COMMENCEE = 26;
      private const int TACHE_TERMINEE = 27;
      private const int METHODE_SAISIE_TEMPS = 28;
      private const int ID_ENTITE_1_TACHE = 29;
      private const int ID_ENTITE_2_TACHE = 30;
      private const int ID_ENTITE_3_TACHE = 31;
      private const int ID_ENTITE_4_TACHE = 32;
      private const int ID_ENTITE_5_TACHE = 33;
      private const int ID_ENTITE_6_TACHE = 34;
      private const int ID_ENTITE_7_TACHE = 35;
      private const int ID_ENTITE_8_TACHE = 36;
      private const int ID_ENTITE_9_TACHE = 37;
      private const int ID_ENTITE_10_TACHE = 38;
      private const int ZONE_CONFIGURABLE_1_TACHE = 39;
      private const int ZONE_CONFIGURABLE_2_TACHE = 40;
      private const int ZONE_CONFIGURABLE_3_TACHE = 41;
      private const int ZONE_CONFIGURABLE_4_TACHE = 42;
      private const int ZONE_CONFIGURABLE_5_TACHE = 43;
      private const int ZONE_CONFIGURABLE_6_TACHE = 44;
      private const int ZONE_CONFIGURABLE_7_TACHE = 45;
      private const int ZONE_CONFIGURABLE_8_TACHE = 46;
      private const int ZONE_CONFIGURABLE_9_TACHE = 47;
      private const int ZONE_CONFIGURABLE_10_TACHE = 48;
      private const int ELEMENT_TECH_1_TACHE = 49;
      private const int ELEMENT_TECH_2_TACHE = 50;
      private const int ELEMENT_TECH_3_TACHE = 51;
      private const int ELEMENT_TECH_4_TACHE = 52;
      private const int ELEMENT_TECH_5_TACHE = 53;
      private const int ELEMENT_TECH_6_TACHE = 54;
      private const int ELEMENT_TECH_7_TACHE = 55;
      private const int ELEMENT_TECH_8_TACHE = 56;
      private const int ELEMENT_TECH_9_TACHE = 57;
      private const int ELEMENT_TECH_10_TACHE = 58;
      private const int ELEMENT_TECH_11_TACHE = 59;
      private const int ELEMENT_TECH_12_TACHE = 60;
      private const int ELEMENT_TECH_13_TACHE = 61;
      private const int ELEMENT_TECH_14_TACHE = 62;
      private const int ELEMENT_TECH_15_TACHE = 63;
      private const int ELEMENT_TECH_16_TACHE = 64;
      private const int ELEMENT_TECH_17_TACHE = 65;
      private const int ELEMENT_TECH_18_TACHE = 66;
      private const int ELEMENT_TECH_19_TACHE = 67;
      private const int ELEMENT_TECH_20_TACHE = 68;
      private const int STATUT_MARQUEUR_1_TACHE = 69;
      private const int DATE_1_MARQUEUR_1_TACHE = 70;
      private const int DATE_2_MARQUEUR_1_TACHE = 71;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE = 72;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE = 73;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE = 74;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE = 75;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE = 76;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE = 77;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE = 78;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE = 79;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE = 80;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE = 81;
      private const int STATUT_MARQUEUR_2_TACHE = 82;
      private const int DATE_1_MARQUEUR_2_TACHE = 83;
      private const int DATE_2_MARQUEUR_2_TACHE = 84;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE = 85;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE = 86;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE = 87;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE = 88;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE = 89;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE = 90;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE = 91;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE = 92;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE = 93;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE = 94;
      private const int STATUT_MARQUEUR_3_TACHE = 95;
      private const int DATE_1_MARQUEUR_3_TACHE = 96;
      private const int DATE_2_MARQUEUR_3_TACHE = 97;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE = 98;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE = 99;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE = 100;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE = 101;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE = 102;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE = 103;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE = 104;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE = 105;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE = 106;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE = 107;
      private const int STATUT_MARQUEUR_4_TACHE = 108;
      private const int DATE_1_MARQUEUR_4_TACHE = 109;
      private const int DATE_2_MARQUEUR_4_TACHE = 110;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE = 111;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE = 112;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE = 113;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE = 114;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE = 115;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE = 116;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE = 117;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE = 118;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE = 119;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE = 120;
      private const int STATUT_MARQUEUR_5_TACHE = 121;
      private const int DATE_1_MARQUEUR_5_TACHE = 122;
      private const int DATE_2_MARQUEUR_5_TACHE = 123;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE = 124;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE = 125;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE = 126;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE = 127;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE = 128;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE = 129;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE = 130;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE = 131;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE = 132;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE = 133;
      private const int STATUT_MARQUEUR_6_TACHE = 134;
      private const int DATE_1_MARQUEUR_6_TACHE = 135;
      private const int DATE_2_MARQUEUR_6_TACHE = 136;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE = 137;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE = 138;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE = 139;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE = 140;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE = 141;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE = 142;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE = 143;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE = 144;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE = 145;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE = 146;
      private const int STATUT_MARQUEUR_7_TACHE = 147;
      private const int DATE_1_MARQUEUR_7_TACHE = 148;
      private const int DATE_2_MARQUEUR_7_TACHE = 149;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE = 150;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE = 151;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE = 152;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE = 153;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE = 154;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE = 155;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE = 156;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE = 157;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE = 158;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE = 159;
      private const int STATUT_MARQUEUR_8_TACHE = 160;
      private const int DATE_1_MARQUEUR_8_TACHE = 161;
      private const int DATE_2_MARQUEUR_8_TACHE = 162;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE = 163;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE = 164;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE = 165;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE = 166;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE = 167;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE = 168;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE = 169;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE = 170;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE = 171;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE = 172;
      private const int STATUT_MARQUEUR_9_TACHE = 173;
      private const int DATE_1_MARQUEUR_9_TACHE = 174;
      private const int DATE_2_MARQUEUR_9_TACHE = 175;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE = 176;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE = 177;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE = 178;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE = 179;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE = 180;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE = 181;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE = 182;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE = 183;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE = 184;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE = 185;
      private const int STATUT_MARQUEUR_10_TACHE = 186;
      private const int DATE_1_MARQUEUR_10_TACHE = 187;
      private const int DATE_2_MARQUEUR_10_TACHE = 188;
      private const int ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE = 189;
      private const int ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE = 190;
      private const int ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE = 191;
      private const int ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE = 192;
      private const int ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE = 193;
      private const int ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE = 194;
      private const int ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE = 195;
      private const int ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE = 196;
      private const int ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE = 197;
      private const int ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE = 198;

      /// <summary>
      /// Technical element line columns: code, label and colour. COULEUR_ELEMENT + 1 = 6 gives the
      /// expected column count.
      /// </summary>
      private const int COD_ELEMENT = 3;
      private const int LIB_ELEMENT = 4;
      private const int COULEUR_ELEMENT = 5;

      /// <summary>
      /// Link line columns: the source and destination external identifiers and a duration.
      /// DUREE_LIEN + 1 = 6 gives the expected column count.
      /// </summary>
      private const int ID_ERP_SOURCE_LIEN = 3;
      private const int ID_ERP_DEST_LIEN = 4;
      private const int DUREE_LIEN = 5;

      /// <summary>
      /// Memo line columns, from the task identifier to the alert date. MEMO_DATE_ALERTE + 1 = 10
      /// gives the expected column count.
      /// </summary>
      private const int MEMO_ID_ERP_TACHE = 3;
      private const int MEMO_ID_USER = 4;
      private const int MEMO_LOGIN_USER = 5;
      private const int MEMO_COMMENTAIRE = 6;
      private const int MEMO_ALERTER = 7;
      private const int MEMO_DATE_MODIFICAION = 8;
      private const int MEMO_DATE_ALERTE = 9;

      /// <summary>
      /// Passes the bag and journal to the base class. It then fills fields declared outside this
      /// class that the rest of the class reads: the planning reference, the format number and one
      /// expected column count per line type, which ControleNbColonnes compares against.
      /// </summary>
      public claImportV3(claBag p_oBag, ref ClaAppPlanning p_oPlanning
                                                , ref CalreVo.Kernel.claJournal p_Journal) : base(p_oBag, ref p_Journal) {
         _oPlanning  = p_oPlanning;
         // The format number recorded here is 3, while convertitDonneesTache writes the literal 4
         // into column 1 of the task lines it rebuilds.
         _intNumVersion = 3;
         // The entity count is DATE_FIN_REALISEE, whose value is 25. An entity line's highest
         // index is ID_ENTITE_9_LIEE = 24, so 25 columns cover indices 0 to 24 exactly.
         _NbChamps_Entite   = DATE_FIN_REALISEE;
         _NbChamps_Element  = COULEUR_ELEMENT + 1;
         // A task line needs 199 columns, indices 0 to 198. The last one is the tenth configurable
         // zone of the tenth marker.
         _NbChamps_Tache    = ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE + 1;
         _NbChamps_Lien     = DUREE_LIEN + 1;
         _NbChamps_Memos    = MEMO_DATE_ALERTE + 1;
      }
      #region Déclaration des méthodes public de la class claImportV3 : validerFormatEntite(): bool
      //*-------------------------------------------------------*
      //*  Validation du format de l'entité, vérifier           *
      //*  que le nombre de champs est correct                  *
      //*-------------------------------------------------------*
      //*  Version 2005.06.02                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // The count check must pass before any indexing. On a line with fewer than 25 columns the
         // ToUpper calls below would throw IndexOutOfRangeException. A line with more columns is
         // accepted, with a warning.
         if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Entite, p_strFichier)) return false;
         // The entity key and its nine linked entity keys are upper-cased in place using the
         // current culture. The designation, configurable zones and colour keep their case.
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

         // Reached once the count is at least the expected one. Content is checked later by
         // controleDonneesEntite, which indexes these same columns.
         return true;
      }

      //*-------------------------------------------------------*
      //*  Validation du format de l'élément technique :        *
      //*  vérifier que le nombre de champs est correct         *
      //*-------------------------------------------------------*
      //*  Version 2018.02.07                                   *
      //*-------------------------------------------------------*
      public override bool validerFormattechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // A technical element line gets only the column count check. Its code and label keep
         // their case here, unlike entity, link and task identifiers.
         if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Element, p_strFichier)) return false;

         return true;
      }

      //*-------------------------------------------------------*
      //*  Validation du format du lien entre tâches            *
      //*  vérifier que le nombre de champs est correct         *
      //*-------------------------------------------------------*
      //*  Version 2005.05.04                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // After the count check, both link endpoints are upper-cased in place. The duration
         // column is left as given for controleDonneesLien to convert.
         if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Lien, p_strFichier)) return false;
         p_ligneImport[ID_ERP_DEST_LIEN] = p_ligneImport[ID_ERP_DEST_LIEN].ToUpper();
         p_ligneImport[ID_ERP_SOURCE_LIEN] = p_ligneImport[ID_ERP_SOURCE_LIEN].ToUpper();
         return true;
      }

      //*-------------------------------------------------------*
      //*  Validation du format de la tâche                     *
      //*  vérifier que le nombre de champs est correct         *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // A task line needs at least 199 columns before the upper-casing below. That upper-casing
         // reaches up to index ELEMENT_TECH_20_TACHE = 68, and the later steps index up to 198.
         if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Tache, p_strFichier)) return false;

         // Upper-cased here: the resource and operation identifiers, the ten entity identifiers,
         // the twenty technical element codes and the external task identifier. Descriptions,
         // dates, quantities, durations and marker columns keep their case.
         p_ligneImport[ID_RESSOURCE_TACHE] = p_ligneImport[ID_RESSOURCE_TACHE].ToUpper();
         p_ligneImport[ID_OPERATION_TACHE] = p_ligneImport[ID_OPERATION_TACHE].ToUpper();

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

      //*-------------------------------------------------------*
      //*  Validation du format des messages d'alertes          *
      //*  vérifier que le nombre de champs est correct         *
      //*-------------------------------------------------------*
      //*  Version 2005.06.02                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Only the task identifier of a memo is upper-cased. The user identifier, login and
         // comment stay as given.
         if (!ControleNbColonnes(ref p_ligneImport, p_NumLigne, _NbChamps_Memos, p_strFichier)) return false;
         p_ligneImport[MEMO_ID_ERP_TACHE] = p_ligneImport[MEMO_ID_ERP_TACHE].ToUpper();

         return true;
      }

      //*-------------------------------------------------------*
      //*  Validation du format du lien entre données ref       *
      //*-------------------------------------------------------*
      //*  Version 2005.09.30                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Reference data lines are not handled in this format. The method returns false whatever
         // the line holds and writes no journal entry itself.
         return false;
      }

      //*-------------------------------------------------------*
      //*  Validation du format des infos complémentaires       *
      //*-------------------------------------------------------*
      //*  Version 2005.10.08                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Process info lines are refused the same way: this method always returns false and
         // writes nothing to the journal.
         return false;
      }

      //*-------------------------------------------------------*
      //*  Validation du format des calendriers                 *
      //*-------------------------------------------------------*
      //*  Version 2005.10.08                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Calendar lines always fail the format check in this class, with no message from this
         // method.
         return false;
      }

      //*-------------------------------------------------------*
      //*  Validation du format des ressources secondaires      *
      //*-------------------------------------------------------*
      //*  Version 2005.10.08                                   *
      //*-------------------------------------------------------*
      public override bool validerFormatRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Secondary resource lines always fail the format check in this class, with no message
         // from this method.
         return false;
      }
      #endregion

      #region Déclaration des méthodes protected de la class claImportV3 : ControleNbColonnes(ref string[] string int int string): bool
      //*-----------------------------------------------------*
      //*  Contrôle du nombre de colonnes                     *
      //*-----------------------------------------------------*
      //*  Version 2005.05.04                                 *
      //*-----------------------------------------------------*
      protected bool ControleNbColonnes(ref string[] p_ligneImport, int p_NumLigne, int p_NbChamps_Attendu, string p_strFichier) {
         // Contrôle du nbre de champs : si le nbre de champs est inférieur au minimum autorisé :
         //    on considère que le format de fichier est incorrect on arrête tout

         bool bFichierEnErreur = false;
         // Fewer columns than expected is fatal for the line. Example: a task line split into 198
         // fields against 199 expected sets the error flag. A line with 200 fields takes the
         // warning branch instead, and exactly 199 passes silently.
         if (p_ligneImport.Length < p_NbChamps_Attendu)  bFichierEnErreur = true;
         else if (p_ligneImport.Length > p_NbChamps_Attendu){

            // Trop de champs : simple avertissement, le fichier reste accepté
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString());
            // Too many columns only writes a warning, with the actual and expected counts as %1
            // and %2, and then falls through to return true. The indexed reads in this class never
            // go past the expected count, so trailing extra columns are not read.
            fm_Ecrire_Warning_Journal(ref strMessage, p_NumLigne, p_strFichier);
         }

         // The same message resource, _#0192, serves both cases. Only the journal method, error or
         // warning, tells them apart.
         if (bFichierEnErreur) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0192", "Format de fichier d'import incorrect : Le nombre de champs (%1) devrait être égal à %2", p_ligneImport.Length.ToString(), p_NbChamps_Attendu.ToString());
            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
            // This false return is what makes each validerFormat method stop before it reads any
            // fixed column index.
            return false;
         }

         // Reached when the count is equal to or larger than the expected one.
         return true;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesEntite(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données dans l'entité :                 *
      //*  - Le code d'identification                           *
      //*  - Le type d'action (CRUD)                            *
      //*-------------------------------------------------------*
      //*  Version 2005.06.07                                   *
      //*-------------------------------------------------------*
      public override bool controleDonneesEntite(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // iTmp only receives the entity number parsed from the type column for the range test;
         // its value is not kept. The checks run in order (type, key, action, designation), and
         // the first failure returns false, so a line with several problems logs only one error.
         int iTmp = 0;

         // Contrôle du code de l'entité :
         if (p_ligneImport[TYPE_DONNEE].StartsWith("ENT")) {
            // The text after the ENT prefix must parse as an int from 0 to 10. For example, ENT3
            // gives 3 and passes, ENT11 gives 11 and fails the range test, and ENT alone leaves an
            // empty string that TryParse rejects.
            if (!int.TryParse(p_ligneImport[TYPE_DONNEE].Substring(3), out iTmp)               // Extraire le numéro d'entité
                 || (iTmp < 0) || (iTmp > 10) ) {                                             // et voir s'il correspond à un entité supportée
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[TYPE_DONNEE]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
            }
         }
         else {
            // A type that does not start with ENT is refused with the same unknown-type message as
            // an out-of-range number.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[TYPE_DONNEE]);
            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
            return false;
         }


         // Ctrl Clé unique
         if (p_ligneImport[ID_ENTITE].Length == 0) {
            // An empty identifier is refused. Only Length is tested, so an identifier made of
            // spaces passes this check.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Vérifier le type d'action :
         switch (p_ligneImport[ACTION]) {
            // Entity lines accept only C and CM, each bare or with -NOWARNING or -NOERROR. Any
            // other code, such as M or S, falls to the default branch and refuses the line. The
            // match is exact and case-sensitive.
            case "C":
            case "C-NOWARNING":
            case "C-NOERROR":
            case "CM":
            case "CM-NOWARNING":
            case "CM-NOERROR":
               break;
            default:
               // The unknown action text is passed to the message as its %1 argument.
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[ACTION]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
         }

         // Ctrl 2ème clé unique
         if (p_ligneImport[DESIGNATION_ENTITE].Length == 0)
            p_ligneImport[DESIGNATION_ENTITE] = p_ligneImport[ID_ENTITE];

         // An empty designation has already been replaced by the identifier, which
         // validerFormatEntite upper-cased. So a line whose identifier is A1 and whose designation
         // is empty ends with A1 in both columns.
         return true;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesTechnique(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données dans l'élément technique (EntV2):*
      //*  - Le code d'identification                           *
      //*  - Le type d'action (CRUD)                            *
      //*-------------------------------------------------------*
      //*  Version 2014.12.24                                   *
      //*-------------------------------------------------------*
      public override bool controleDonneesTechnique(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // iTmp holds the number after the TEC prefix only for its range test. As for entities,
         // the first failing check ends the method.
         int iTmp = 0;

         // Contrôle du code de l'élément technique :
         if (p_ligneImport[0].StartsWith("TEC")) {
            // The type is read from column 0 here. The number after TEC must be an int from 0 to
            // 20: TEC20 passes, while TEC21 and a bare TEC are refused. The message argument is
            // taken from the TYPE_DONNEE column.
            if (!int.TryParse(p_ligneImport[0].Substring(3), out iTmp)              // Extraire le numéro d'entité
                 || (iTmp < 0) || (iTmp > 20)) {                                    // et voir s'il correspond à un entité supportée
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[TYPE_DONNEE]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
            }
         }
         else {
            // A line whose column 0 does not start with TEC gets the same unknown-type error.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0201", "Type entité non connu", p_ligneImport[TYPE_DONNEE]);
            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
            return false;
         }


         // Ctrl Clé unique
         if (p_ligneImport[COD_ELEMENT].Length == 0) {
            // An empty code is refused with the entity message resource. A code made of spaces
            // passes, because only Length is tested.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0194", "Code entité obligatoire");
            fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Vérifier le type d'action :
         switch (p_ligneImport[ACTION]) {
            // Technical elements accept the same six action codes as entities: C and CM with their
            // suffixed forms. Any other code refuses the line.
            case "C":
            case "C-NOWARNING":
            case "C-NOERROR":
            case "CM":
            case "CM-NOWARNING":
            case "CM-NOERROR":
               break;
            default:
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0195", "Type d'action inconnu : %1", p_ligneImport[ACTION]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
         }

         // Ctrl 2ème clé unique
         if (p_ligneImport[LIB_ELEMENT].Length == 0)
            p_ligneImport[LIB_ELEMENT] = p_ligneImport[COD_ELEMENT];

         // An empty label has been filled with the code before this point, so both columns are
         // non-empty on a successful return.
         return true;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesLien(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de liens entre les tâches       *
      //*-------------------------------------------------------*
      //*  Version 2007.03.19                                   *
      //*-------------------------------------------------------*
      public override bool controleDonneesLien(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Ctrl Id Source
         if (p_ligneImport[ID_ERP_SOURCE_LIEN].Length == 0
               || (p_ligneImport[ID_ERP_SOURCE_LIEN] == "0")
               || (p_ligneImport[ID_ERP_SOURCE_LIEN] == "#")) {
            // The source identifier is refused when it is empty, exactly "0" or exactly "#". The
            // emptiness test uses Length without trimming.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0166",
                                          "Valeur d'ID Externe Source incorrecte : %1", p_ligneImport[ID_ERP_SOURCE_LIEN]);
            // fm_Ecrire_Error_Champ takes the column index along with the message. The action-code
            // error further down uses fm_Ecrire_Error_Journal, which has no column argument.
            fm_Ecrire_Error_Champ(ID_ERP_SOURCE_LIEN, strMessage, p_NumLigne, p_strFichier);
            return false;
         }  

         // Ctrl Id Dest
         if (p_ligneImport[ID_ERP_DEST_LIEN].Trim().Length == 0
               || (p_ligneImport[ID_ERP_DEST_LIEN] == "0")
               || (p_ligneImport[ID_ERP_DEST_LIEN] == "#") ) {
            // The destination is trimmed only for the emptiness test, so a value of spaces is
            // refused. The "0" and "#" comparisons use the untrimmed value, so " 0" is not caught
            // here.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0167",
                                          "Valeur d'ID Externe Destination incorrecte : %1", p_ligneImport[ID_ERP_DEST_LIEN]);
            fm_Ecrire_Error_Champ(ID_ERP_DEST_LIEN, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Vérifier le type d'action :
         switch (p_ligneImport[ACTION]) {
            // Links accept C, M and S, each bare or with -NOWARNING or -NOERROR: nine codes. CM,
            // which entities and memos accept, is refused for links.
            case "C-NOWARNING":
            case "M-NOWARNING":
            case "S-NOWARNING":
            case "C-NOERROR":
            case "M-NOERROR":
            case "S-NOERROR":
            case "C":
            case "M":
            case "S":
               // The single | evaluates both comparisons, with no short-circuit. When the combined
               // test is true, && calls convertirDuree on the duration cell by ref, which can
               // rewrite the value in place. A false return then refuses the line with message
               // _#0202, logged against the duration column.
               if (((p_ligneImport[ACTION] == CST_DP_CREATION)
                     | (p_ligneImport[ACTION] != ZONE_A_NE_PAS_MODIFIER))
                    && !convertirDuree(ref p_ligneImport[DUREE_LIEN])) {    // La durée n'est pas donnée au format HH:MM
                  string strMessageDuree = _oLocal.GetText(Asy.Id_Res, "_#0202", "Durée de lien incorrecte : %1", p_ligneImport[DUREE_LIEN]);
                  fm_Ecrire_Error_Champ(DUREE_LIEN, strMessageDuree, p_NumLigne, p_strFichier);
                  return false;
               }
               break;
            default:
               // An action outside the nine accepted codes is logged against the line, not a
               // field, and the line is refused.
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[ACTION]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
         }

         // A link passes when both endpoints are usable, the action is known and the duration,
         // when checked, converts.
         return true;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesTache(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de `tâches                      *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override bool controleDonneesTache(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Vérifier le type d'action :
         switch (p_ligneImport[ACTION]) {
            // Tasks accept the widest set of actions: C, M, S and M-PLAN, each bare or with
            // -NOWARNING or -NOERROR, twelve codes in all. CM is not among them. The action is
            // checked first, so an unknown code refuses the line before the identifier is even
            // trimmed.
            case "C-NOWARNING":
            case "M-NOWARNING":
            case "S-NOWARNING":
            case "C-NOERROR":
            case "M-NOERROR":
            case "S-NOERROR":
            case "M-PLAN-NOWARNING":
            case "M-PLAN-NOERROR":
            case "C":
            case "M":
            case "M-PLAN":
            case "S":
               break;
            default:
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[ACTION]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
         }
         // Vérifier l'identifiant externe :
         p_ligneImport[ID_ERP_TACHE] = p_ligneImport[ID_ERP_TACHE].Trim();
         // The external identifier is trimmed and written back before this test. A value made only
         // of spaces therefore becomes empty and is refused, and later steps receive the trimmed
         // value.
         if (p_ligneImport[ID_ERP_TACHE].Length == 0) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0198", "L'identifiant externe de la tâche ne doit pas être vide.");
            fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }
         // This is a prefix test, so every action code that begins with CST_DP_CREATION takes this
         // branch, including its suffixed forms.
         if (p_ligneImport[ACTION].StartsWith(CST_DP_CREATION)) {  // A l'initialisation du planning et en ajout
            // In this branch the identifier may not be exactly "0" and may not contain a
            // semicolon, comma, double quote or hash. For example, AB-12 passes, while AB;12 and
            // #5 are refused.
            char[] strCaracteresInterdits = { ';', ',', '"', '#'};
            if ((p_ligneImport[ID_ERP_TACHE] == "0")
               || (p_ligneImport[ID_ERP_TACHE].IndexOfAny(strCaracteresInterdits) > -1)) {
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0199",
                                 "L'identifiant externe de la tâche contient une valeur incorrecte : %1", p_ligneImport[ID_ERP_TACHE]);
               fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
               return false;
            }
            // A task in this branch must also name a resource; an empty resource column refuses
            // the line. The other branches do not require a resource.
            if (p_ligneImport[ID_RESSOURCE_TACHE].Length == 0) {
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0203", "L'identifiant de la ressource est obligatoire.");
               fm_Ecrire_Error_Champ(ID_RESSOURCE_TACHE, strMessage, p_NumLigne, p_strFichier);
               return false;
            }
         }
         else if((p_ligneImport[ACTION].StartsWith(CST_DP_MODIFICATION))
                  && (p_ligneImport[ID_ERP_TACHE].StartsWith(ZONE_A_NE_PAS_MODIFIER))) {
                                                   // idERP obligatoire en modification
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée.");
            // Modification codes (prefix test on CST_DP_MODIFICATION) are refused when the
            // identifier starts with ZONE_A_NE_PAS_MODIFIER.
            fm_Ecrire_Error_Champ(ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Cohérence des dates de début et de fin, seule la date de début sera prise en compte si les deux dates sont données :
         if ((p_ligneImport[DEBUT_TACHE].Length > 0)
               && (p_ligneImport[FIN_TACHE].Length > 0)
               && (p_ligneImport[DEBUT_TACHE] != ZONE_A_NE_PAS_MODIFIER)
               && (p_ligneImport[FIN_TACHE] != ZONE_A_NE_PAS_MODIFIER)) {

            // This branch only logs. The error is written against the start column, but the method
            // does not return, so the line goes on to the duration checks and can still be
            // accepted.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0204",
                              "Il n'est pas possible de renseigner une heure de début et une heure de fin. Seule la date de début sera prise en compte.");
            fm_Ecrire_Error_Champ(DEBUT_TACHE, strMessage, p_NumLigne, p_strFichier);
         }

         // Format de la durée de transition imposée :
         if (!convertirDuree(ref p_ligneImport[DUREE_TRANSITION_IMPOSEE_TACHE])) {
            // Seven duration cells are checked in the order written below. Each is passed by ref
            // to convertirDuree, which may rewrite it. The first failure refuses the line, so
            // cells after it stay unconverted while cells before it may already be rewritten.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0205",
                              "Le format de la durée de transition imposée n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_TRANSITION_IMPOSEE_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Format de la durée de réglage imposée :
         if (!convertirDuree(ref p_ligneImport[DUREE_REGLAGE_IMPOSEE_TACHE])) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0206",
                              "Le format de la durée de réglage imposée n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_REGLAGE_IMPOSEE_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Format de la durée de réglage réalisée :
         if (!convertirDuree(ref p_ligneImport[DUREE_REGLAGE_REALISEE_TACHE])) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0207",
                              "Le format de la durée de réglage réalisée n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_REGLAGE_REALISEE_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Format de la durée de la passage prévue imposée :
         if (!convertirDuree(ref p_ligneImport[DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE])) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0208",
                              "Le format de la durée de passage prévue imposée n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }


         // Format de la durée de la passage réalisée :
         if (!convertirDuree(ref p_ligneImport[DUREE_PASSAGE_REALISEE])) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0209",
                              "Le format de la durée de passage réalisée n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_PASSAGE_REALISEE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }


         // Format de la durée des arrêts réalisés :
         if (!convertirDuree(ref p_ligneImport[DUREE_ARRETS_REALISEE])) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0210",
                                          "Le format de la durée des arrêts réalisés n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_ARRETS_REALISEE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Format de la durée des arrêts de réglage réalisés :
         if (!convertirDuree(ref p_ligneImport[DUREE_ARRETS_REGLAGE_REALISE_TACHE])) {
            // The setup stops duration, column 16, is checked last even though it sits before
            // columns 18 to 20 in the layout. An error in it is reported only when columns 13, 14,
            // 15, 18, 19 and 20 all convert.
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#1275",
                              "Le format de la durée des arrêts de réglage réalisés n'est pas reconnu.");
            fm_Ecrire_Error_Champ(DUREE_ARRETS_REGLAGE_REALISE_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }
         
         // Conversion de l'avancement en entier
         if ((p_ligneImport[AVANCEMENT_TACHE] != ZONE_A_NE_PAS_MODIFIER)                      // Le champ n'est pas vide
                  && (p_ligneImport[QTE_REALISE_TACHE].Length == 0                     // Il est déjà géré par la qté réalisée
                        || p_ligneImport[QTE_REALISE_TACHE] == ZONE_A_NE_PAS_MODIFIER)) {
            // Progress is normalised only when it is present and the realised quantity is empty or
            // ZONE_A_NE_PAS_MODIFIER. When a realised quantity is given, the progress column is left
            // untouched. The parsed value is written back as plain integer text.
            int iAvc = Convertir_Integer(p_ligneImport[AVANCEMENT_TACHE]);

            p_ligneImport[AVANCEMENT_TACHE] = iAvc.ToString();

            // ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE has the value 100, and that value is the upper
            // bound here. A progress of 100 stays 100, while 150 or -5 is replaced by the text "0"
            // after the write-back above.
            if ((iAvc > ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE) || (iAvc < 0))
               p_ligneImport[AVANCEMENT_TACHE] = "0";
         }
         // True means the line passed every refusing check. The start-and-end error logged above
         // does not change this result.
         return true;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesMemo(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de mémos                        *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override bool controleDonneesMemo(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // iTmp receives the parsed user identifier only to prove that it is an integer. As
         // elsewhere, the first failed check returns false.
         int iTmp;

         // Vérifier l'identifiant externe :
         if (p_ligneImport[MEMO_ID_ERP_TACHE].Length == 0) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0198", "L'identifiant externe de la tâche ne doit pas être vide.");
            fm_Ecrire_Error_Champ(MEMO_ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }
         // Exactly "0" or "#" is refused. The character rules applied to task identifiers by
         // controleDonneesTache are not applied to memos.
         if ((p_ligneImport[MEMO_ID_ERP_TACHE] == "0")
               || (p_ligneImport[MEMO_ID_ERP_TACHE] == "#")) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0199",
                              "L'identifiant externe de la tâche contient une valeur incorrecte : %1", p_ligneImport[MEMO_ID_ERP_TACHE]);
            fm_Ecrire_Error_Champ(MEMO_ID_ERP_TACHE, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Vérifier l'identifiant de l'utilisateur :
         if (p_ligneImport[MEMO_ID_USER].Trim().Length == 0
                  && p_ligneImport[MEMO_LOGIN_USER].Trim().Length == 0) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#1276",
                              "L'identifiant de l'utilisateur doit être renseigné", p_ligneImport[MEMO_ID_USER]);
            fm_Ecrire_Error_Champ(MEMO_ID_USER, strMessage, p_NumLigne, p_strFichier);
            return false;
         }
         // A non-blank user identifier must parse as an int. TryParse with its default style
         // accepts surrounding spaces and a sign, so " 42 " passes and 4a2 is refused. A blank
         // identifier skips this test, because a login is then present.
         if (p_ligneImport[MEMO_ID_USER].Trim().Length > 0
                  && !int.TryParse(p_ligneImport[MEMO_ID_USER], out iTmp)) {
            string strMessage = _oLocal.GetText(Asy.Id_Res, "_#1277",
                              "L'identifiant de l'utilisateur contient une valeur incorrecte : %1", p_ligneImport[MEMO_ID_USER]);
            fm_Ecrire_Error_Champ(MEMO_ID_USER, strMessage, p_NumLigne, p_strFichier);
            return false;
         }

         // Vérifier le type d'action :
         switch (p_ligneImport[ACTION]) {
            // Memos accept CM plus C, M and S, each bare or with -NOWARNING or -NOERROR: ten codes
            // in all.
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
               // The check for an identifier starting with ZONE_A_NE_PAS_MODIFIER applies only to codes
               // beginning with "M": M, M-NOWARNING and M-NOERROR. "CM" begins with "C" and is not
               // subject to it.
               if (p_ligneImport[ACTION].StartsWith("M")
                     && p_ligneImport[MEMO_ID_ERP_TACHE].StartsWith(ZONE_A_NE_PAS_MODIFIER)) {       // idERP obligatoire en modification
                  string strMessageIdErp = _oLocal.GetText(Asy.Id_Res, "_#0154",
                                                "La zone ID ERP doit être renseignée.");
                  fm_Ecrire_Error_Champ(MEMO_ID_ERP_TACHE, strMessageIdErp, p_NumLigne, p_strFichier);
                  return false;
               }
               break;
            default:
               // Any other action code is logged against the line and refuses the memo.
               string strMessage = _oLocal.GetText(Asy.Id_Res, "_#0197", "Code action incorrect : %1", p_ligneImport[ACTION]);
               fm_Ecrire_Error_Journal(ref strMessage, p_NumLigne, p_strFichier);
               return false;
         }

         // Reached only after the identifier, user and action checks have all passed. This method
         // writes no memo column.
         return true;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesDonneeRef(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de dones de référenec           *
      //*-------------------------------------------------------*
      //*  Version 05.10.07                                     *
      //*-------------------------------------------------------*
      public override bool controleDonneesDonneeRef(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Reference data lines always fail the content check in this class. No journal entry is
         // written here.
         return false;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesInfoProcess(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des infos complémentaires      *
      //*-------------------------------------------------------*
      //*  Version 05.10.08                                     *
      //*-------------------------------------------------------*
      public override bool controleDonneesInfoProcess(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Process info lines always fail the content check in this format, without a message from
         // this method.
         return false;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesCalendrier(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des calendriers                 *
      //*-------------------------------------------------------*
      //*  Version 05.10.08                                     *
      //*-------------------------------------------------------*
      public override bool controleDonneesCalendrier(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Calendar lines always fail the content check in this format, without a message from
         // this method.
         return false;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : controleDonneesRessourcesSec(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des ressources secondaires      *
      //*-------------------------------------------------------*
      //*  Version 05.10.08                                     *
      //*-------------------------------------------------------*
      public override bool controleDonneesRessourcesSec(ref string[] p_ligneImport, int p_NumLigne, string p_strFichier) {
         // Secondary resource lines always fail the content check in this format, without a
         // message from this method.
         return false;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesEntite(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données dans l'entité                   *
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesEntite(ref string[] p_ligneImport) {
         // Returns the same array reference unchanged; no entity column is moved or rewritten.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesTechnique(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données dans l'élément technique        *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesTechnique(ref string[] p_ligneImport) {
         // Returns the same array reference unchanged; technical element lines keep their three
         // data columns where they are.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesLien(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de liens entre les tâches       *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesLien(ref string[] p_ligneImport) {
         // Rien à faire : L'import au format V3 correspond à celui des frais V4
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesTache(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de `tâches                      *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesTache(ref string[] p_ligneImport) {
         // Convertir en format V4
         List<string> liste = new List<string>();
         // Builds a new list in V4 order from the V3 columns, which the array still holds at this
         // point. Column 0 is copied as is.
         liste.Add(p_ligneImport[0]);
         // Column 1 is written as the literal "4" rather than copied, so the rebuilt line carries
         // 4 there whatever the V3 line held.
         liste.Add("4");
         // Columns 2 to 9 are copied to the same positions, from the action through the planned
         // quantity.
         liste.Add(p_ligneImport[2]);
         liste.Add(p_ligneImport[3]);
         liste.Add(p_ligneImport[4]);
         liste.Add(p_ligneImport[5]);
         liste.Add(p_ligneImport[6]);
         liste.Add(p_ligneImport[7]);
         liste.Add(p_ligneImport[8]);
         liste.Add(p_ligneImport[9]);

         // Three ZONE_A_NE_PAS_MODIFIER cells are inserted at new positions 10, 11 and 12. Every
         // V3 column from 10 onward therefore lands three places later: V3 10 goes to 13, V3 25 to
         // 28 and V3 198 to 201.
         liste.Add(ZONE_A_NE_PAS_MODIFIER);                                   //  NBRE_UNITE_OCCUPEE_TACHE = 10;
         liste.Add(ZONE_A_NE_PAS_MODIFIER);                                   //  NBRE_UNITE_SALAIRE_TACHE = 11;
         liste.Add(ZONE_A_NE_PAS_MODIFIER);                                   //  NBRE_UNITE_FACTURE_TACHE = 12;
         // V3 columns 10 to 24, from the realised quantity to the realised start date, are copied
         // by literal index.
         liste.Add(p_ligneImport[10]);
         liste.Add(p_ligneImport[11]);
         liste.Add(p_ligneImport[12]);
         liste.Add(p_ligneImport[13]);
         liste.Add(p_ligneImport[14]);
         liste.Add(p_ligneImport[15]);
         liste.Add(p_ligneImport[16]);
         liste.Add(p_ligneImport[17]);
         liste.Add(p_ligneImport[18]);
         liste.Add(p_ligneImport[19]);
         liste.Add(p_ligneImport[20]);

         liste.Add(p_ligneImport[21]);
         liste.Add(p_ligneImport[22]);
         liste.Add(p_ligneImport[23]);
         liste.Add(p_ligneImport[24]);
         // From here on the copies use the named V3 constants, continuing in the same order from
         // DATE_FIN_REALISEE at index 25.
         liste.Add(p_ligneImport[DATE_FIN_REALISEE]);
         liste.Add(p_ligneImport[TACHE_COMMENCEE]);
         liste.Add(p_ligneImport[TACHE_TERMINEE]);
         liste.Add(p_ligneImport[METHODE_SAISIE_TEMPS]);

         // The entity identifiers, configurable zones, technical codes and marker blocks are
         // appended in their V3 order. No column is dropped, so the result has 10 + 3 + 189 = 202
         // cells.
         liste.Add(p_ligneImport[ID_ENTITE_1_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_2_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_3_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_4_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_5_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_6_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_7_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_8_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_9_TACHE]);
         liste.Add(p_ligneImport[ID_ENTITE_10_TACHE]);

         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_TACHE]);

         liste.Add(p_ligneImport[ELEMENT_TECH_1_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_2_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_3_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_4_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_5_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_6_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_7_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_8_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_9_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_10_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_11_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_12_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_13_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_14_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_15_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_16_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_17_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_18_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_19_TACHE]);
         liste.Add(p_ligneImport[ELEMENT_TECH_20_TACHE]);

         // Each of the ten marker blocks is appended as its 13 columns. Marker 1 starts at new
         // position 72 and marker 10 at 189.
         liste.Add(p_ligneImport[STATUT_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE]);

         liste.Add(p_ligneImport[STATUT_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[DATE_1_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[DATE_2_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE]);
         liste.Add(p_ligneImport[ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE]);

         // Recopier la liste dans le tableau :
         p_ligneImport = liste.ToArray();

         // Contrôles de base
         if (!(p_ligneImport[AVANCEMENT_TACHE] == ZONE_A_NE_PAS_MODIFIER)
                  && ((p_ligneImport[QTE_REALISE_TACHE].Length == 0 
                        || p_ligneImport[QTE_REALISE_TACHE] == ZONE_A_NE_PAS_MODIFIER))) {
            int iTmp;
            if (int.TryParse(p_ligneImport[AVANCEMENT_TACHE], out iTmp)) {      // Ctrl que c'est un entier
               if (iTmp > ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE || iTmp < 0)
                  p_ligneImport[AVANCEMENT_TACHE] = 0.ToString();
            }
            else {
               p_ligneImport[AVANCEMENT_TACHE] = p_ligneImport[AVANCEMENT_TACHE].Replace(",", ".");
               try {
                  iTmp = System.Convert.ToInt32(System.Math.Round(System.Convert.ToDecimal(p_ligneImport[AVANCEMENT_TACHE])));
                  p_ligneImport[AVANCEMENT_TACHE] = iTmp.ToString();
               }
               catch {
                  p_ligneImport[AVANCEMENT_TACHE] = 0.ToString();
               }
            }
         }
         // The parameter is by ref, so the caller's variable already points at the rebuilt
         // 202-cell array. The return value is that same array.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesMemos(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données de mémos                        *
      //*-------------------------------------------------------*
      //*  Version 2008.03.07                                   *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesMemo(ref string[] p_ligneImport) {
         // Memo lines are returned as the same array, with no column moved or rewritten.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesDonneeRef(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des ressources                  *
      //*-------------------------------------------------------*
      //*  Version 05.10.07                                     *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesDonneeRef(ref string[] p_ligneImport) {
         // Reference data lines are returned unchanged; no conversion is applied.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesInfoProcess(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des infos complémentaires      *
      //*-------------------------------------------------------*
      //*  Version 05.10.08                                     *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesInfoProcess(ref string[] p_ligneImport) {
         // Process info lines are returned unchanged.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesCalendrier(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des calendriers                 *
      //*-------------------------------------------------------*
      //*  Version 05.10.08                                     *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesCalendrier(ref string[] p_ligneImport) {
         // Calendar lines are returned unchanged.
         return p_ligneImport;
      }
      #endregion

      #region Déclaration des méthodes public de la class claImportV3 : convertitDonneesRessourcesSec(ref string[] int): bool
      //*-------------------------------------------------------*
      //*  Controle des données des ressources secondaires      *
      //*-------------------------------------------------------*
      //*  Version 05.10.08                                     *
      //*-------------------------------------------------------*
      public override string[] convertitDonneesRessourcesSec(ref string[] p_ligneImport) {
         // Secondary resource lines are returned unchanged.
         return p_ligneImport;
      }
      #endregion
      #region Déclaration des méthodes public de la class claImportV3 : Exporte_Taches

      /// <summary>
      /// Task export does nothing for this format. The method writes nothing and reports success.
      /// </summary>
      public override bool Exporte_Taches(ref string p_MotifErreur) {
         // The reason is set to String.Empty, so it is empty whenever the method returns true.
         p_MotifErreur = String.Empty;
         return true;
      }
      #endregion
   }
}
