/*
 * Declares the shared state and the field-position numbering for the claImportExportFichier
 * import/export class. Because the class is partial, every field here is one per instance and is
 * visible to all other parts of the class, which share it for the length of an import. The
 * constants number the fields of a record: positions 0, 1 and 2 are common to every record kind,
 * and each kind (reference data, process information, entities, technical elements, tasks, memos,
 * links, calendars and the RS group) restarts its own fields at position 3. The same number
 * therefore means different things in different groups, so a record's kind has to be known before
 * any group-specific position is read.
 */
using System.Collections.Generic;
using System.Reflection;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        #region Attributs propres à la classe

        /// <summary>
        /// Held as a plain int, so it reads 0 until some part of the class assigns it. Nothing in
        /// this declaration ties it to the version position further down.
        /// </summary>
        private int _intNumVersion;

        /// <summary>
        /// Planning object that the other parts of the class work against. It is null until
        /// assigned, so members that use it depend on it being set first.
        /// </summary>
        private ClaAppPlanning _oPlanning;

        /// <summary>
        /// Each of these lists holds strListElementImport items for one kind of record. They are
        /// declared without initialisers, so each list is null until created, and callers must
        /// create it before calling Add or reading Count.
        /// </summary>
        private List<strListElementImport> _listDonneeRefTypes;
        private List<strListElementImport> _listInfoProcessTypes;
        /// <summary>
        /// Keyed by strGestFichier, with one string array per key. Dictionary.Add throws
        /// ArgumentException when the key already exists, so code that may see the same key twice
        /// must test with ContainsKey or TryGetValue, or assign through the indexer, which
        /// overwrites.
        /// </summary>
        private Dictionary<strGestFichier, string[]> _listElements;
        private List<strListElementImport> _listEntitesTypes;
        private List<strListElementImport> _listTechniqueTypes;
        /// <summary>
        /// These three dictionaries share a key type with _listElements but hold untyped
        /// List&lt;object&gt; values. Readers must cast each element back to its real type, and a
        /// wrong cast fails only at run time.
        /// </summary>
        private Dictionary<strGestFichier, List<object>> _listTachesTypes;
        private Dictionary<strGestFichier, List<object>> _listLiensTypes;
        private Dictionary<strGestFichier, List<object>> _listMemosTypes;
        /// <summary>
        /// Typed like the per-kind lists above and, like them, null until created.
        /// </summary>
        private List<strListElementImport> _listTraitements;

        /// <summary>
        /// Two run-wide indicators. A bool field starts false, so both read false until some step
        /// sets them.
        /// </summary>
        private bool _erreurRencontre;
        private bool _warningRencontre;
        /// <summary>
        /// Directory name kept as a string; no path check is made where it is declared.
        /// </summary>
        private string _nomRepertoire;
        /// <summary>
        /// A second task-management object, kept apart from _oPlanning.
        /// </summary>
        private claAppGestionTache _gestionTacheModif;
        /// <summary>
        /// DialogResult defaults to DialogResult.None (value 0), so this field reads None until a
        /// dialog result is stored in it.
        /// </summary>
        private System.Windows.Forms.DialogResult _dlgResultat;

        /// <summary>
        /// Journal object and the path string kept beside it; both are null until assigned.
        /// </summary>
        private claJournal _journal;
        private string _path_journal;
        /// <summary>
        /// A DateTime field starts at DateTime.MinValue, so it holds no usable timestamp until
        /// assigned.
        /// </summary>
        private System.DateTime _dateheure_import;
        /// <summary>
        /// Holds a directory name as a string, kept alongside the import timestamp.
        /// </summary>
        private string _repertoire_histo_date;

        /// <summary>
        /// A second pair of error and warning flags, separate from _erreurRencontre and
        /// _warningRencontre. Since bools start false, _noError and _noWarning do not claim "no
        /// error" or "no warning" until code sets them to true.
        /// </summary>
        private bool _noError;
        private bool _noWarning;
        /// <summary>
        /// List of file names, null until created; duplicates are allowed because List&lt;T&gt;
        /// does not reject them.
        /// </summary>
        private List<string> _listFichiersErreur;

        /// <summary>
        /// A single file name held as a string.
        /// </summary>
        private string _fichierSauvegarde;

        /// <summary>
        /// _fichierImportTrouve and _externalLock both start false, like every bool field here.
        /// </summary>
        private bool _fichierImportTrouve;
        private bool _externalLock;

        /// <summary>
        /// Six public per-kind status fields: tasks, links, comms, reference data, process
        /// information and calendars. Being public fields rather than properties, any code holding
        /// the instance can read or replace them directly without going through the class.
        /// </summary>
        public ImportStatusPerAction _NbTask;
        public ImportStatusPerAction _NbLink;
        public ImportStatusPerAction _NbComms;
        public ImportStatusPerAction _NbDonneeRef;
        public ImportStatusPerAction _NbInfoProcess;
        public ImportStatusPerAction _NbCalendrier;

        // une date de fichier est sensée avoir la forme AAAAMMJJHHMM (exemple "200507211230")
        private string _dateFichier;
        // nom du fichier déposé pour bloquer le systeme pendant l'import
        private string _Fichier_Lock_interne;
        // nom du fichier déposé pour bloquer le systeme de gestion externe
        private string _Fichier_Lock_externe;
        // fichier d'erreur pendant l'import de données
        private bool _blnErreurFichier;
        /// <summary>
        /// Error number held beside _blnErreurFichier. As an int it reads 0 until set, so 0 cannot
        /// be told apart from "never assigned".
        /// </summary>
        private int _intNumeroErreurFichier;
        // indicateur d'ouverture de la BDD
        private bool _dataBaseOpen;

        /// <summary>
        /// Maps an int key to a claImportConversions object. Each key can hold one object; Add with
        /// a key already present throws, while the indexer replaces the old entry.
        /// </summary>
        private Dictionary<int, claImportConversions> _lstClassesImport;

        /// <summary>
        /// Starts false like the other bool fields.
        /// </summary>
        private bool _blnInfoProvenanceAffichee;

        /// <summary>
        /// Calendar controller and two calendar state flags. The flags start false, so calendar
        /// code sees "not modified" and "not initialised" until it sets them.
        /// </summary>
        private claControleurCalendriers _oCtrlCalendriers;
        private bool _blnModificationCalendrier;
        private bool _blnCalendriersInitialises;

        #endregion Attributs propres à la classe

        #region Constantes

        /// <summary>
        /// Equals DONNEE_PARAM_10_10_TACHE, the highest task position, so a full task record covers
        /// positions 0 to 201, which is 202 values. Adding a task field after 201 requires raising
        /// this bound so that it still matches.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int MAX_INDICE_TASK = 201;
        /// <summary>
        /// Equals MEMO_DATE_ALERTE, the highest memo position, so a memo record covers positions 0
        /// to 9, which is ten values.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int MAX_INDICE_MEMO = 9;
        /// <summary>
        /// A one-character marker string. As a private const it is visible only inside this partial
        /// class, and any change to its text changes the exact string the class works with.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const string ZONE_A_NE_PAS_MODIFIER = "@";
        /// <summary>
        /// A four-character marker string, "#" followed by DEF; like the marker above, it is a
        /// literal and is private to this class.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const string VALEUR_PAR_DEFAUT = "#DEF";
        /// <summary>
        /// Position 0 is shared by every record kind. It is protected, so derived classes can read
        /// it as well as this class.
        /// </summary>
        [Obfuscation(Exclude = true)]
        protected const int TYPE_DONNEE = 0;
        /// <summary>
        /// Position 1 is private, unlike positions 0 and 2. A derived class can therefore use
        /// TYPE_DONNEE and ACTION but not this one.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int VERSION_FICHIER = 1;
        /// <summary>
        /// Position 2 is protected, like TYPE_DONNEE. Together, positions 0 to 2 form the common
        /// head that comes before every group's own fields at 3 and above.
        /// </summary>
        [Obfuscation(Exclude = true)]
        protected const int ACTION = 2;

        // données de référence
        [Obfuscation(Exclude = true)]
        private const int COD_DONNEE_REF = 3;
        /// <summary>
        /// Reference-data records use three own positions: code at 3, label at 4 and colour at 5.
        /// Together with the shared head, such a record spans positions 0 to 5.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int LIB_DONNEE_REF = 4;
        [Obfuscation(Exclude = true)]
        private const int COULEUR_DONNEE_REF = 5;

        // informations process
        [Obfuscation(Exclude = true)]
        private const int IP_ID_ERP_TACHE = 3;
        /// <summary>
        /// Process-information records put the task ERP id at 3, followed by ten configurable zones
        /// at 4 through 13. Zone n sits at position n + 3; for example, zone 7 is at 10, so the
        /// highest position is 13.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_1_IP = 4;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_2_IP = 5;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_3_IP = 6;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_4_IP = 7;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_5_IP = 8;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_6_IP = 9;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_7_IP = 10;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_8_IP = 11;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_9_IP = 12;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_10_IP = 13;

        // entités
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE = 3;
        /// <summary>
        /// Entity records put the id at 3 and the designation at 4. Their ten configurable zones
        /// run from 5 to 14, so zone n is at n + 4; for example, zone 10 is at 14.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int DESIGNATION_ENTITE = 4;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_1_ENTITE = 5;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_2_ENTITE = 6;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_3_ENTITE = 7;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_4_ENTITE = 8;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_5_ENTITE = 9;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_6_ENTITE = 10;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_7_ENTITE = 11;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_8_ENTITE = 12;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_9_ENTITE = 13;
        [Obfuscation(Exclude = true)]
        private const int ZONE_CONFIGURABLE_10_ENTITE = 14;
        /// <summary>
        /// Colour comes right after the last entity zone, at 15, so inserting a zone would shift
        /// the colour and every linked-entity position after it.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int COULEUR_ENTITE = 15;
        /// <summary>
        /// Nine linked-entity ids, not ten, fill 16 through 24. Linked id n is at n + 15; for
        /// example, the ninth is at 24, which is the highest entity position.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_1_LIEE = 16;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_2_LIEE = 17;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_3_LIEE = 18;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_4_LIEE = 19;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_5_LIEE = 20;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_6_LIEE = 21;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_7_LIEE = 22;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_8_LIEE = 23;
        [Obfuscation(Exclude = true)]
        private const int ID_ENTITE_9_LIEE = 24;

        // éléments techniques
        [Obfuscation(Exclude = true)]
        private const int COD_ELEMENT = 3;
        /// <summary>
        /// Technical-element records have the same layout as reference data: code at 3, label at 4
        /// and colour at 5.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int LIB_ELEMENT = 4;
        [Obfuscation(Exclude = true)]
        private const int COULEUR_ELEMENT = 5;

        // tâches
        [Obfuscation(Exclude = true)]
        private const int ID_TACHE_ERP = 3;
        /// <summary>
        /// Task records start with the ERP id at 3, then the label at 4, resource code at 5 and
        /// activity code at 6. Tasks are by far the widest record kind, running up to 201.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int LIB_TACHE = 4;
        [Obfuscation(Exclude = true)]
        private const int COD_RESSOURCE = 5;
        [Obfuscation(Exclude = true)]
        private const int COD_ACTIVITE = 6;
        /// <summary>
        /// The two date positions at 7 and 8 come directly before the quantities that start at 9.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int EXP_DATE_DEBUT_TACHE = 7;
        [Obfuscation(Exclude = true)]
        private const int EXP_DATE_FIN_TACHE = 8;
        [Obfuscation(Exclude = true)]
        private const int QTE_PREVUE = 9;
        /// <summary>
        /// Positions 9 to 15 hold quantity and progress values, and 16 to 23 hold durations and a
        /// flag. The order is fixed by number, so fields cannot be reordered without renumbering
        /// everything after them.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int POURC_GACHE_VARIABLE = 10;
        [Obfuscation(Exclude = true)]
        private const int NB_UAPR_PAR_UOPE = 11;
        [Obfuscation(Exclude = true)]
        private const int NB_UCAD_PAR_UOPE = 12;
        [Obfuscation(Exclude = true)]
        private const int QTE_REALISEE = 13;
        [Obfuscation(Exclude = true)]
        private const int QTE_NON_CONFORME = 14;
        [Obfuscation(Exclude = true)]
        private const int DEGRE_AVANCEMENT = 15;
        [Obfuscation(Exclude = true)]
        private const int DUREE_TRANSITION = 16;
        [Obfuscation(Exclude = true)]
        private const int DUREE_REGLAGE_PREVUE = 17;
        [Obfuscation(Exclude = true)]
        private const int DUREE_REGLAGE_REALISEE = 18;
        [Obfuscation(Exclude = true)]
        private const int DUREE_ARRETS_REGLAGE_REALISEE = 19;
        /// <summary>
        /// Sits between the setup durations (17 to 19) and the run durations (21 to 23), at 20.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int FLAG_REGLAGE_REALISE_TERMINE = 20;
        [Obfuscation(Exclude = true)]
        private const int DUREE_PASSAGE_PREVUE = 21;
        [Obfuscation(Exclude = true)]
        private const int DUREE_PASSAGE_REALISEE = 22;
        [Obfuscation(Exclude = true)]
        private const int DUREE_ARRETS_REALISEE = 23;
        /// <summary>
        /// Two entered date bounds at 24 and 25, a manual alert label at 26, declared dates at 27
        /// and 28, and two flags at 29 and 30.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int DATE_DEBUT_PLUS_TOT_SAISIE = 24;
        [Obfuscation(Exclude = true)]
        private const int DATE_FIN_PLUS_TARD_SAISIE = 25;
        [Obfuscation(Exclude = true)]
        private const int LIB_ALERTE_MANUELLE = 26;
        [Obfuscation(Exclude = true)]
        private const int DATE_DEBUT_TACHE_DECLAREE = 27;
        [Obfuscation(Exclude = true)]
        private const int DATE_FIN_TACHE_DECLAREE = 28;
        [Obfuscation(Exclude = true)]
        private const int FLAG_TACHE_COMMENCEE = 29;
        [Obfuscation(Exclude = true)]
        private const int FLAG_TACHE_TERMINEE = 30;
        /// <summary>
        /// Time-entry method at 31 is the last single task field before the repeated families of
        /// fields begin.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int METHODE_SAISIE_TEMPS = 31;
        /// <summary>
        /// Ten entity codes at 32 to 41. Code n is at n + 31; for example, COD_ENTITE_4 is at 35.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_1 = 32;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_2 = 33;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_3 = 34;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_4 = 35;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_5 = 36;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_6 = 37;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_7 = 38;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_8 = 39;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_9 = 40;
        [Obfuscation(Exclude = true)]
        private const int COD_ENTITE_10 = 41;
        /// <summary>
        /// Ten task-level parameter data at 42 to 51, with parameter n at n + 41; for example,
        /// DONNEE_PARAM_7 is at 48.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1 = 42;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2 = 43;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3 = 44;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4 = 45;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5 = 46;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6 = 47;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7 = 48;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8 = 49;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9 = 50;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10 = 51;
        /// <summary>
        /// Twenty technical-element slots at 52 to 71. Slot n is at n + 51; for example,
        /// ELEMENT_TECH_20_TACHE is at 71, right before the repeated blocks.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_1_TACHE = 52;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_2_TACHE = 53;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_3_TACHE = 54;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_4_TACHE = 55;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_5_TACHE = 56;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_6_TACHE = 57;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_7_TACHE = 58;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_8_TACHE = 59;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_9_TACHE = 60;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_10_TACHE = 61;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_11_TACHE = 62;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_12_TACHE = 63;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_13_TACHE = 64;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_14_TACHE = 65;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_15_TACHE = 66;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_16_TACHE = 67;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_17_TACHE = 68;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_18_TACHE = 69;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_19_TACHE = 70;
        [Obfuscation(Exclude = true)]
        private const int ELEMENT_TECH_20_TACHE = 71;
        /// <summary>
        /// From here, ten blocks of thirteen positions follow, each holding a state number, an
        /// expected reception date, an actual reception date and ten parameter data. Block k starts
        /// at 72 + 13 × (k − 1), and DONNEE_PARAM_j_k is at 72 + 13 × (k − 1) + 2 + j. For example,
        /// with k = 3 and j = 1, the block starts at 98 and the parameter is at 101.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_1_TACHE = 72;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_1_TACHE = 73;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_1_TACHE = 74;
        /// <summary>
        /// The first index in these names is the parameter (1 to 10) and the second is the block (1
        /// to 10). DONNEE_PARAM_1_1_TACHE is therefore parameter 1 of block 1, at 72 + 0 + 2 + 1 =
        /// 75.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_1_TACHE = 75;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_1_TACHE = 76;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_1_TACHE = 77;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_1_TACHE = 78;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_1_TACHE = 79;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_1_TACHE = 80;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_1_TACHE = 81;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_1_TACHE = 82;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_1_TACHE = 83;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_1_TACHE = 84;
        /// <summary>
        /// Block 2 starts at 72 + 13 = 85. Each block's first position is 13 above the previous
        /// one: 72, 85, 98 and so on up to 189.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_2_TACHE = 85;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_2_TACHE = 86;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_2_TACHE = 87;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_2_TACHE = 88;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_2_TACHE = 89;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_2_TACHE = 90;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_2_TACHE = 91;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_2_TACHE = 92;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_2_TACHE = 93;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_2_TACHE = 94;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_2_TACHE = 95;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_2_TACHE = 96;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_2_TACHE = 97;
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_3_TACHE = 98;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_3_TACHE = 99;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_3_TACHE = 100;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_3_TACHE = 101;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_3_TACHE = 102;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_3_TACHE = 103;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_3_TACHE = 104;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_3_TACHE = 105;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_3_TACHE = 106;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_3_TACHE = 107;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_3_TACHE = 108;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_3_TACHE = 109;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_3_TACHE = 110;
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_4_TACHE = 111;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_4_TACHE = 112;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_4_TACHE = 113;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_4_TACHE = 114;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_4_TACHE = 115;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_4_TACHE = 116;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_4_TACHE = 117;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_4_TACHE = 118;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_4_TACHE = 119;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_4_TACHE = 120;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_4_TACHE = 121;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_4_TACHE = 122;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_4_TACHE = 123;
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_5_TACHE = 124;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_5_TACHE = 125;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_5_TACHE = 126;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_5_TACHE = 127;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_5_TACHE = 128;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_5_TACHE = 129;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_5_TACHE = 130;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_5_TACHE = 131;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_5_TACHE = 132;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_5_TACHE = 133;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_5_TACHE = 134;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_5_TACHE = 135;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_5_TACHE = 136;
        /// <summary>
        /// Block 6 starts at 72 + 13 × 5 = 137, which matches the value below.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_6_TACHE = 137;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_6_TACHE = 138;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_6_TACHE = 139;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_6_TACHE = 140;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_6_TACHE = 141;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_6_TACHE = 142;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_6_TACHE = 143;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_6_TACHE = 144;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_6_TACHE = 145;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_6_TACHE = 146;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_6_TACHE = 147;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_6_TACHE = 148;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_6_TACHE = 149;
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_7_TACHE = 150;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_7_TACHE = 151;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_7_TACHE = 152;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_7_TACHE = 153;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_7_TACHE = 154;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_7_TACHE = 155;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_7_TACHE = 156;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_7_TACHE = 157;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_7_TACHE = 158;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_7_TACHE = 159;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_7_TACHE = 160;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_7_TACHE = 161;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_7_TACHE = 162;
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_8_TACHE = 163;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_8_TACHE = 164;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_8_TACHE = 165;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_8_TACHE = 166;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_8_TACHE = 167;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_8_TACHE = 168;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_8_TACHE = 169;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_8_TACHE = 170;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_8_TACHE = 171;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_8_TACHE = 172;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_8_TACHE = 173;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_8_TACHE = 174;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_8_TACHE = 175;
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_9_TACHE = 176;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_9_TACHE = 177;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_9_TACHE = 178;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_9_TACHE = 179;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_9_TACHE = 180;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_9_TACHE = 181;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_9_TACHE = 182;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_9_TACHE = 183;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_9_TACHE = 184;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_9_TACHE = 185;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_9_TACHE = 186;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_9_TACHE = 187;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_9_TACHE = 188;
        /// <summary>
        /// Block 10 starts at 72 + 13 × 9 = 189, the last block of the sequence.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int NUM_ETAT_10_TACHE = 189;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_PREVUE_10_TACHE = 190;
        [Obfuscation(Exclude = true)]
        private const int DATE_RECEPTION_EFFECTIVE_10_TACHE = 191;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_1_10_TACHE = 192;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_2_10_TACHE = 193;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_3_10_TACHE = 194;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_4_10_TACHE = 195;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_5_10_TACHE = 196;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_6_10_TACHE = 197;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_7_10_TACHE = 198;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_8_10_TACHE = 199;
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_9_10_TACHE = 200;
        /// <summary>
        /// The final parameter of block 10 is at 189 + 2 + 10 = 201, equal to MAX_INDICE_TASK. The
        /// two values must stay equal if the layout changes.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int DONNEE_PARAM_10_10_TACHE = 201;

        // mémos
        [Obfuscation(Exclude = true)]
        private const int MEMO_ID_ERP_TACHE = 3;
        /// <summary>
        /// Memo records put the task ERP id at 3 and then fill 4 through 9. MEMO_DATE_ALERTE at 9
        /// is the bound given by MAX_INDICE_MEMO.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int MEMO_ID_USER = 4;
        [Obfuscation(Exclude = true)]
        private const int MEMO_LOGIN_USER = 5;
        [Obfuscation(Exclude = true)]
        private const int MEMO_COMMENTAIRE = 6;
        [Obfuscation(Exclude = true)]
        private const int MEMO_ALERTER = 7;
        /// <summary>
        /// The two memo dates at 8 and 9 come after the alert field at 7.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int MEMO_DATE_MODIFICATION = 8;
        [Obfuscation(Exclude = true)]
        private const int MEMO_DATE_ALERTE = 9;

        // liens
        [Obfuscation(Exclude = true)]
        private const int ID_ERP_SOURCE_LIEN = 3;
        /// <summary>
        /// Link records use three positions: source ERP id at 3, destination ERP id at 4 and
        /// duration at 5.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int ID_ERP_DEST_LIEN = 4;
        [Obfuscation(Exclude = true)]
        private const int DUREE_LIEN = 5;

        // calendriers
        [Obfuscation(Exclude = true)]
        private const int CAL_ID_COD_MACHINE = 3;
        /// <summary>
        /// Calendar records use machine code or id at 3, day date at 4 and weekday label code at 5.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int CAL_DATE_JOUR = 4;
        [Obfuscation(Exclude = true)]
        private const int CAL_COD_LIBELLE_JOUR_SEM = 5;

        /// <summary>
        /// This group also starts at 3 and has four positions: code at 3, start date at 4, end date
        /// at 5 and quantity at 6, so such a record spans 0 to 6.
        /// </summary>
        [Obfuscation(Exclude = true)]
        private const int RS_CODE = 3;
        [Obfuscation(Exclude = true)]
        private const int RS_DATE_DEBUT = 4;
        [Obfuscation(Exclude = true)]
        private const int RS_DATE_FIN = 5;
        [Obfuscation(Exclude = true)]
        private const int RS_QUANTITE = 6;

        #endregion Constantes

    }
}
