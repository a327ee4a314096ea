/*
 * Declares the state and the fixed integer positions used by claImportExportFichier; no methods
 * appear here, so what can be read is the layout of those values. Positions 0, 1 and 2 are
 * declared once with no record kind in their names, and each per-kind group then restarts its
 * numbering at 3, so the same number names a different field depending on the kind. The task
 * layout is the widest, reaching 201, and the memo layout ends at 9; the two MAX_INDICE constants
 * equal exactly those last positions. The fields hold import counters, error and warning flags,
 * lock-file paths, journal state and typed collections keyed by strGestFichier.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CalreVo.Kernel;
using CalreVo.Data;
using System.Reflection;
using ClosedXML.Excel;
namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        #region variables
        /// <summary>
        /// Has no initializer, so it holds 0 until something assigns it.
        /// </summary>
        private int _intNumVersion;
        /// <summary>
        /// ClaAppPlanning reference, null until assigned, so any member access before assignment
        /// throws NullReferenceException.
        /// </summary>
        private ClaAppPlanning _oPlanning;

        /// <summary>
        /// The reference-data, process-info, entity, technical and treatment kinds each get their
        /// own List&lt;strListElementImport&gt; field. None has an initializer, so each stays null
        /// until created, and Add, Count or foreach on it before then throws
        /// NullReferenceException.
        /// </summary>
        private List<strListElementImport> _listDonneeRefTypes;
        private List<strListElementImport> _listInfoProcessTypes;
        /// <summary>
        /// Maps each strGestFichier key to a string array. Dictionary.Add with a key already
        /// present throws ArgumentException, while assigning through the indexer replaces the
        /// existing array without error.
        /// </summary>
        private Dictionary<strGestFichier, string[]> _listElements;
        private List<strListElementImport> _listEntitesTypes;
        private List<strListElementImport> _listTechniqueTypes;
        /// <summary>
        /// The task, link and memo collections store List&lt;object&gt; values, so items come back
        /// typed as object and need a cast or type test when read. A wrong cast fails with
        /// InvalidCastException at read time, not when the item was added.
        /// </summary>
        private Dictionary<strGestFichier, List<object>> _listTachesTypes;
        private Dictionary<strGestFichier, List<object>> _listLiensTypes;
        private Dictionary<strGestFichier, List<object>> _listMemosTypes;
        /// <summary>
        /// Same element type as the four lists above; also null until created.
        /// </summary>
        private List<strListElementImport> _listTraitements;

        /// <summary>
        /// Starts false. Being a single flag, it records that an error occurred but not which one
        /// or how many.
        /// </summary>
        private bool _erreurRencontre; // booleen interne
        /// <summary>
        /// Warning counterpart of the flag above, also false until set.
        /// </summary>
        private bool _warningRencontre;
        /// <summary>
        /// Directory name, null until assigned.
        /// </summary>
        private string _nomRepertoire;
        /// <summary>
        /// claAppGestionTache reference, null until assigned.
        /// </summary>
        private claAppGestionTache _gestionTacheModif;

        /// <summary>
        /// As an enum field it starts at its zero value, DialogResult.None, not at any button
        /// result such as OK or Cancel.
        /// </summary>
        private DialogResult _dlgResultat;

        //Les variables pour le journal
        private CalreVo.Kernel.claJournal _journal;
        /// <summary>
        /// Journal path, null until assigned; it sits next to the claJournal reference declared
        /// just above, which is also null at start.
        /// </summary>
        private String _path_journal;
        /// <summary>
        /// Starts as default(DateTime), which is DateTime.MinValue, until assigned, so an unset
        /// timestamp is distinguishable from a real one by comparing against that value.
        /// </summary>
        private DateTime _dateheure_import;
        /// <summary>
        /// Directory string, null until assigned.
        /// </summary>
        private String _repertoire_histo_date;
        /// <summary>
        /// Starts false, so until something sets it true it reads as though an error had occurred;
        /// its default is the opposite sense to _erreurRencontre, which starts false meaning no
        /// error yet.
        /// </summary>
        private bool _noError;
        /// <summary>
        /// Starts false in the same way, so it reads as "a warning occurred" until set true.
        /// </summary>
        private bool _noWarning;
        /// <summary>
        /// List of file names, null until created.
        /// </summary>
        private List<String> _listFichiersErreur;

        /// <summary>
        /// No access modifier, so it is private like the marked fields above; the same holds for
        /// the other unmarked fields further down.
        /// </summary>
        string _fichierSauvegarde;

        /// <summary>
        /// Defaults to false until set.
        /// </summary>
        bool _fichierImportTrouve;  // pour détecter qu'un fichier a bien été importé.
        /// <summary>
        /// False at start; a plain bool, separate from the two lock-file path strings declared
        /// below.
        /// </summary>
        bool _externalLock;

        /// <summary>
        /// These six counters are public fields rather than properties, so any code holding the
        /// object can read or overwrite them directly; their contents are defined by
        /// ImportStatusPerAction.
        /// </summary>
        public ImportStatusPerAction _NbTask;
        public ImportStatusPerAction _NbLink;
        public ImportStatusPerAction _NbComms;
        public ImportStatusPerAction _NbDonneeRef;
        public ImportStatusPerAction _NbInfoProcess;
        public ImportStatusPerAction _NbCalendrier;

        /// <summary>
        /// Given an empty-string initializer, unlike the other string fields here, so it is
        /// non-null from construction and calls such as Length or Trim on it do not throw before
        /// assignment.
        /// </summary>
        String _dateFichier ="";

        #region 
        //Gestion du <Fichier>.LOCK dans le répertoire de travail de l'ordon.
        private String _Fichier_Lock_interne;
        /// <summary>
        /// External lock-file path, null until assigned; together with the internal path just above
        /// it, distinct from the _externalLock bool.
        /// </summary>
        private String _Fichier_Lock_externe;

        /// <summary>
        /// Starts false; declared alongside _intNumeroErreurFichier below, which starts at 0.
        /// </summary>
        private bool _blnErreurFichier;

        /// <summary>
        /// Holds 0 until assigned.
        /// </summary>
        private int _intNumeroErreurFichier;

        /// <summary>
        /// False at start.
        /// </summary>
        bool _dataBaseOpen;


        /// <summary>
        /// Keyed by int with claImportConversions values and null until created. Reading a missing
        /// key through the indexer throws KeyNotFoundException, while TryGetValue returns false and
        /// leaves the out value null.
        /// </summary>
        private Dictionary<int, claImportConversions> _lstClassesImport;
        /// <summary>
        /// False at start.
        /// </summary>
        private bool _blnInfoProvenanceAffichee;

        /// <summary>
        /// Calendar controller reference, null until assigned; the two flags below both start
        /// false.
        /// </summary>
        private claControleurCalendriers _oCtrlCalendriers;
        private bool _blnModificationCalendrier;
        private bool _blnCalendriersInitialises;

        #endregion
        #endregion variables

        #region ENUM et Constantes
        /// <summary>
        /// Equals DONNEE_PARAM_10_10_TACHE, the highest task position. With positions counted from
        /// 0, holding every task field up to this index needs MAX_INDICE_TASK + 1 = 202 slots.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MAX_INDICE_TASK = 201;
        /// <summary>
        /// Equals MEMO_DATE_ALERTE, the last memo position; counting from 0, a full memo record
        /// spans 10 slots, 0 to 9.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MAX_INDICE_MEMO = 9;
        /// <summary>
        /// Unlike the int constants around it, this is a one-character string value rather than a
        /// position, so it is something to compare text against, not an index into a record.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const string ZONE_A_NE_PAS_MODIFIER = "@";
        /// <summary>
        /// Another string value, four characters long; like the one above it is not a record
        /// position.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const string VALEUR_PAR_DEFAUT = "#DEF";
        // Enumération du type de données
        [System.Reflection.Obfuscation(Exclude = true)]
        protected const int TYPE_DONNEE = 0;
        // Enumération des données de l'entête du fichier importé
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int VERSION_FICHIER = 1;
        /* Enumération des types possibles 
         * pour la transaction (Création, Modification, Délétion)
         */
        [System.Reflection.Obfuscation(Exclude = true)]
        protected const int ACTION = 2;

        // Enumération des données représentant les données de référence
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_DONNEE_REF = 3;
        /// <summary>
        /// Three positions follow the common header here: code at 3, label at 4 and colour at 5.
        /// The technical element group further down uses the same 3-4-5 layout.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int LIB_DONNEE_REF = 4;
        /// <summary>
        /// Last position of this group, so a record carrying the colour has at least 6 fields, 0 to
        /// 5.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COULEUR_DONNEE_REF = 5;

        // Enumération des données représentant les données de référence
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int IP_ID_ERP_TACHE = 3;
        /// <summary>
        /// Position 3 holds the ERP task identifier, and the ten configurable zones follow with no
        /// gap, zone n at n + 3: zone 1 at 4 up to zone 10 at 13.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_1_IP = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_2_IP = 5;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_3_IP = 6;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_4_IP = 7;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_5_IP = 8;
        /// <summary>
        /// Zone 6 sits at 6 + 3 = 9, consistent with the n + 3 rule that runs through zone 10.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_6_IP = 9;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_7_IP = 10;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_8_IP = 11;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_9_IP = 12;
        /// <summary>
        /// Highest position of this group, so a record with all ten zones has 14 fields counting
        /// from 0.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_10_IP = 13;

        // Enumération des données représentant les utilisateurs
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE = 3;
        /// <summary>
        /// Entity records place the designation at 4 and then the ten configurable zones at n + 4,
        /// so zone 1 is at 5 and zone 10 at 14; the offset is one more than in the group above,
        /// where zone n is at n + 3.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DESIGNATION_ENTITE = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_1_ENTITE = 5;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_2_ENTITE = 6;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_3_ENTITE = 7;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_4_ENTITE = 8;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_5_ENTITE = 9;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_6_ENTITE = 10;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_7_ENTITE = 11;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_8_ENTITE = 12;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_9_ENTITE = 13;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_10_ENTITE = 14;
        /// <summary>
        /// Colour comes directly after zone 10, at 15, ahead of the linked identifiers.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COULEUR_ENTITE = 15;
        /// <summary>
        /// Nine linked entity identifiers occupy 16 to 24, linked n at n + 15; linked 4, for
        /// example, is at 19. There is no tenth, so an entity record ends at 24, 25 fields in all.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_1_LIEE = 16;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_2_LIEE = 17;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_3_LIEE = 18;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_4_LIEE = 19;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_5_LIEE = 20;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_6_LIEE = 21;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_7_LIEE = 22;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_8_LIEE = 23;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ENTITE_9_LIEE = 24;

        // Enumération des données représentant les élements techniques
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ELEMENT = 3;
        /// <summary>
        /// Same layout as reference data: code 3, label 4, colour 5.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int LIB_ELEMENT = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COULEUR_ELEMENT = 5;

        // Enumération des données représentant les tâches
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_TACHE_ERP = 3;
        /// <summary>
        /// After the ERP task identifier at 3, the label, resource code and activity code take 4, 5
        /// and 6, then the expected start and end dates take 7 and 8.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int LIB_TACHE = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_RESSOURCE = 5;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ACTIVITE = 6;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int EXP_DATE_DEBUT_TACHE = 7;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int EXP_DATE_FIN_TACHE = 8;
        /// <summary>
        /// Quantity-related values run from 9 to 14: planned quantity, variable waste percentage,
        /// the two unit ratios, realised quantity and non-conforming quantity.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int QTE_PREVUE = 9;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int POURC_GACHE_VARIABLE = 10;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NB_UAPR_PAR_UOPE = 11;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NB_UCAD_PAR_UOPE = 12;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int QTE_REALISEE = 13;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int QTE_NON_CONFORME = 14;
        /// <summary>
        /// Progress degree sits at 15, immediately before the block of durations that starts at 16.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DEGRE_AVANCEMENT = 15;
        /// <summary>
        /// Durations and the setup flag fill 16 to 23: transition, planned and realised setup,
        /// setup stops, the setup-finished flag, planned and realised run time, and stops.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_TRANSITION = 16;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_REGLAGE_PREVUE = 17;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_REGLAGE_REALISEE = 18;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_ARRETS_REGLAGE_REALISEE = 19;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int FLAG_REGLAGE_REALISE_TERMINE = 20;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_PASSAGE_PREVUE = 21;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_PASSAGE_REALISEE = 22;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_ARRETS_REALISEE = 23;
        /// <summary>
        /// The earliest-start and latest-end entry dates take 24 and 25, with the manual alert
        /// label at 26.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_DEBUT_PLUS_TOT_SAISIE = 24;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_FIN_PLUS_TARD_SAISIE = 25;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int LIB_ALERTE_MANUELLE = 26;
        /// <summary>
        /// Declared start and end dates take 27 and 28, followed by the started and finished flags
        /// at 29 and 30 and the time-entry method at 31.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_DEBUT_TACHE_DECLAREE = 27;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_FIN_TACHE_DECLAREE = 28;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int FLAG_TACHE_COMMENCEE = 29;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int FLAG_TACHE_TERMINEE = 30;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int METHODE_SAISIE_TEMPS = 31;
        /// <summary>
        /// Ten entity codes take 32 to 41, entity n at n + 31; COD_ENTITE_7 is 7 + 31 = 38.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_1 = 32;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_2 = 33;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_3 = 34;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_4 = 35;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_5 = 36;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_6 = 37;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_7 = 38;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_8 = 39;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_9 = 40;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int COD_ENTITE_10 = 41;
        /// <summary>
        /// Ten parameter fields follow at 42 to 51, parameter n at n + 41. These are distinct from
        /// the DONNEE_PARAM_p_k_TACHE positions inside the repeated blocks further down.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1 = 42;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2 = 43;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3 = 44;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4 = 45;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5 = 46;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6 = 47;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7 = 48;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8 = 49;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9 = 50;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10 = 51;

        /// <summary>
        /// Twenty technical element slots fill 52 to 71, element n at n + 51, so element 20 lands
        /// on 71, just before the first repeated block.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_1_TACHE = 52;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_2_TACHE = 53;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_3_TACHE = 54;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_4_TACHE = 55;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_5_TACHE = 56;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_6_TACHE = 57;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_7_TACHE = 58;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_8_TACHE = 59;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_9_TACHE = 60;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_10_TACHE = 61;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_11_TACHE = 62;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_12_TACHE = 63;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_13_TACHE = 64;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_14_TACHE = 65;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_15_TACHE = 66;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_16_TACHE = 67;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_17_TACHE = 68;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_18_TACHE = 69;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_19_TACHE = 70;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_20_TACHE = 71;

        /// <summary>
        /// From here ten blocks of 13 positions repeat: state number, planned reception date,
        /// effective reception date, then parameters 1 to 10. Block k starts at 72 + 13 × (k − 1),
        /// and parameter p of block k is at 72 + 13 × (k − 1) + 2 + p. For p = 5, k = 3: 72 + 26 +
        /// 7 = 105, which is DONNEE_PARAM_5_3_TACHE.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_1_TACHE = 72;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_1_TACHE = 73;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_1_TACHE = 74;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_1_TACHE = 75;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_1_TACHE = 76;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_1_TACHE = 77;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_1_TACHE = 78;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_1_TACHE = 79;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_1_TACHE = 80;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_1_TACHE = 81;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_1_TACHE = 82;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_1_TACHE = 83;
        /// <summary>
        /// Block 1 ends here at 84, so block 2 opens at 85.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_1_TACHE = 84;

        /// <summary>
        /// Block 2 starts at 85 = 72 + 13 × 1; its parameter 1 is at 85 + 3 = 88.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_2_TACHE = 85;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_2_TACHE = 86;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_2_TACHE = 87;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_2_TACHE = 88;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_2_TACHE = 89;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_2_TACHE = 90;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_2_TACHE = 91;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_2_TACHE = 92;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_2_TACHE = 93;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_2_TACHE = 94;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_2_TACHE = 95;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_2_TACHE = 96;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_2_TACHE = 97;

        /// <summary>
        /// Block 3 starts at 98 = 72 + 26 and runs to 110.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_3_TACHE = 98;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_3_TACHE = 99;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_3_TACHE = 100;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_3_TACHE = 101;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_3_TACHE = 102;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_3_TACHE = 103;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_3_TACHE = 104;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_3_TACHE = 105;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_3_TACHE = 106;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_3_TACHE = 107;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_3_TACHE = 108;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_3_TACHE = 109;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_3_TACHE = 110;

        /// <summary>
        /// Block 4 covers 111 to 123.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_4_TACHE = 111;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_4_TACHE = 112;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_4_TACHE = 113;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_4_TACHE = 114;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_4_TACHE = 115;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_4_TACHE = 116;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_4_TACHE = 117;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_4_TACHE = 118;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_4_TACHE = 119;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_4_TACHE = 120;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_4_TACHE = 121;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_4_TACHE = 122;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_4_TACHE = 123;

        /// <summary>
        /// Block 5 covers 124 to 136; its parameter 10 is at 124 + 12 = 136.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_5_TACHE = 124;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_5_TACHE = 125;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_5_TACHE = 126;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_5_TACHE = 127;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_5_TACHE = 128;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_5_TACHE = 129;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_5_TACHE = 130;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_5_TACHE = 131;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_5_TACHE = 132;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_5_TACHE = 133;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_5_TACHE = 134;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_5_TACHE = 135;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_5_TACHE = 136;

        /// <summary>
        /// Block 6 covers 137 to 149.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_6_TACHE = 137;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_6_TACHE = 138;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_6_TACHE = 139;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_6_TACHE = 140;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_6_TACHE = 141;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_6_TACHE = 142;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_6_TACHE = 143;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_6_TACHE = 144;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_6_TACHE = 145;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_6_TACHE = 146;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_6_TACHE = 147;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_6_TACHE = 148;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_6_TACHE = 149;

        /// <summary>
        /// Block 7 covers 150 to 162.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_7_TACHE = 150;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_7_TACHE = 151;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_7_TACHE = 152;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_7_TACHE = 153;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_7_TACHE = 154;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_7_TACHE = 155;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_7_TACHE = 156;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_7_TACHE = 157;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_7_TACHE = 158;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_7_TACHE = 159;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_7_TACHE = 160;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_7_TACHE = 161;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_7_TACHE = 162;

        /// <summary>
        /// Block 8 covers 163 to 175.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_8_TACHE = 163;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_8_TACHE = 164;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_8_TACHE = 165;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_8_TACHE = 166;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_8_TACHE = 167;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_8_TACHE = 168;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_8_TACHE = 169;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_8_TACHE = 170;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_8_TACHE = 171;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_8_TACHE = 172;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_8_TACHE = 173;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_8_TACHE = 174;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_8_TACHE = 175;

        /// <summary>
        /// Block 9 covers 176 to 188.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_9_TACHE = 176;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_9_TACHE = 177;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_9_TACHE = 178;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_9_TACHE = 179;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_9_TACHE = 180;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_9_TACHE = 181;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_9_TACHE = 182;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_9_TACHE = 183;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_9_TACHE = 184;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_9_TACHE = 185;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_9_TACHE = 186;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_9_TACHE = 187;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_9_TACHE = 188;

        /// <summary>
        /// Block 10 starts at 189 = 72 + 13 × 9 and ends at 201, the value of MAX_INDICE_TASK;
        /// adding a block, or a field to every block, would move that end and MAX_INDICE_TASK would
        /// no longer match the last position.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int NUM_ETAT_10_TACHE = 189;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_10_TACHE = 190;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_10_TACHE = 191;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_10_TACHE = 192;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_10_TACHE = 193;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_10_TACHE = 194;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_10_TACHE = 195;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_10_TACHE = 196;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_10_TACHE = 197;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_10_TACHE = 198;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_10_TACHE = 199;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_10_TACHE = 200;
        /// <summary>
        /// Last task position; with positions counted from 0, a full task record has 202 fields.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_10_TACHE = 201;

        // Enumération des données représentant les memos
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_ID_ERP_TACHE = 3;
        /// <summary>
        /// Memo records put the ERP task identifier at 3, then user id at 4, login at 5, comment at
        /// 6, alert at 7, modification date at 8 and alert date at 9, which equals MAX_INDICE_MEMO.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_ID_USER = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_LOGIN_USER = 5;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_COMMENTAIRE = 6;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_ALERTER = 7;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_DATE_MODIFICATION = 8;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int MEMO_DATE_ALERTE = 9;

        // Enumération des données représentant les liens
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ERP_SOURCE_LIEN = 3;
        /// <summary>
        /// Links use three positions: source at 3, destination at 4 and duration at 5.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int ID_ERP_DEST_LIEN = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int DUREE_LIEN = 5;

        // Enumération des données représentant les données de calendrier machine
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int CAL_ID_COD_MACHINE = 3;
        /// <summary>
        /// Calendar records use machine code at 3, day date at 4 and weekday label code at 5.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int CAL_DATE_JOUR = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int CAL_COD_LIBELLE_JOUR_SEM = 5;

        // Enumération des données représentant les données de Raz d'indicateur de synchro
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int RS_CODE = 3;
        /// <summary>
        /// This group spans 3 to 6, so a record that includes the quantity has 7 fields counting
        /// from 0.
        /// </summary>
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int RS_DATE_DEBUT = 4;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int RS_DATE_FIN = 5;
        [System.Reflection.Obfuscation(Exclude = true)]
        private const int RS_QUANTITE = 6;
        #endregion
    }
}
