/*
 * Declares the column layout of export format version 1 for tasks and links, as two enums whose
 * members are each annotated with the data behind one column. The constructor passes the bag to
 * claVersionExport and then sets fields it inherits: the two enum types, a column count of 130,
 * flags turning on both the task and the link export, and the eCleSysRegistre_Export value for
 * version 1. Each enum member stands for one column, in declaration order, and carries attributes
 * of four kinds: Description and Attribut_Localisation for its label, DefaultValue for a fixed
 * value, Attribut_Procedure for a member read on a source object, and Attribut_Vide for a column
 * with no data. Only the enum types are handed over, so any code that builds rows reads the
 * members and their attributes through these Type values.
 */
using System;
using System.ComponentModel;
using ClosedXML.Excel;
using CalreVo.Kernel;
using obvalio.vsordo3;
using CalreVo.Tools;

namespace ObvaLio
{
    /// <summary>
    /// Adds no behaviour of its own: everything specific to version 1 is the constructor's field
    /// settings and the two nested enums they point to. A further format version would follow the
    /// same pattern, with its own enums and its own eCleSysRegistre_Export value.
    /// </summary>
    public class claExportV1 : claVersionExport
    {
        /// <summary>
        /// Constructeur de la classe 
        /// </summary>
        /// <param name="p_obag">Conteneur de valeurs diverses (cf claBag) l'existence de conteneur permet de faire évoluer le code sans modifier les signatures de fonctions</param>
        public claExportV1(claBag p_obag)
            : base(p_obag)
        {
            // The base constructor runs before this body, so these assignments replace any value
            // claVersionExport may have put in the same fields. Storing a Type rather than a value
            // lets the members of eTacheExportV1, and the attributes on each one, be listed by
            // reflection.
            _oEnumExportTache = typeof(eTacheExportV1);
            // Same treatment for links: eLienExportV1 is a private nested enum, yet its Type can
            // still be passed out here and read through reflection.
            _oEnumExportLien = typeof(eLienExportV1);
            // Equals the member count of eTacheExportV1: 16 general columns, 15 for entities 1 to
            // 5, 10 for resources, 5 free zones, 10 for technical elements, 70 for markers 1 to 5
            // (14 each) and 4 closing dates, which makes 130. Adding, removing or moving a task
            // column without changing this number leaves the two out of step.
            _intNbColonnes = 130;
            // Turns on the link part of the export, whose columns are described by eLienExportV1.
            _blnExportLien = true;
            // Turns on the task part of the export, whose columns are described by eTacheExportV1.
            // Both flags are set to true for version 1.
            _blnExportTache = true;
            // Ties this exporter to the Activer_Export_V1 member of eCleSysRegistre_Export, the
            // same name as the version carried by the class and its enums.
            _eVersion = eCleSysRegistre_Export.Activer_Export_V1;
        }

        /// <summary>
        /// Because TypeZone is set to 1 and the other members take no explicit value, each member's
        /// numeric value is its one-based column position. For example, Identifiant_ERP is 3,
        /// Libelle is 5 and Date_Plus_Tard_Gamme is 130. Inserting or reordering members therefore
        /// shifts the value of every later column. The enum is internal, so it is visible across
        /// the assembly, whereas the link enum is private to this class.
        /// </summary>
        internal enum eTacheExportV1
        {
            /// <summary>
            /// L'objet source de chaque colonne est de type claAppTache
            /// </summary>
            [Description("TITLE"), Attribut_Localisation("_#0612")]
            [DefaultValue("TASK")]
            TypeZone = 1,
            /// <summary>
            /// Version and TypeZone have no Attribut_Procedure. Their content is given only by
            /// DefaultValue: "1" for Version and "TASK" for TypeZone, the latter with the header
            /// Description "TITLE".
            /// </summary>
            [Attribut_Localisation("_#0613"), Description("Version du format d'export")]
            [DefaultValue("1")]
            Version,
            /// <summary>
            /// Attribut_Procedure takes the member name to read, here "Identifiant_ERP", and the
            /// kind of source object, eObjetSource.claAppTache. Every procedure-backed column in
            /// this enum uses that source kind.
            /// </summary>
            [Attribut_Procedure("Identifiant_ERP", eObjetSource.claAppTache), Description("Identifiant unique ERP pour cette tâche "), Attribut_Localisation("_#0614")]
            Identifiant_ERP,
            [Attribut_Procedure("Identifiant", eObjetSource.claAppTache), Description("Identifiant unique Direct Planning pour cette tâche "), Attribut_Localisation("_#0615")]
            Identifiant,
            [Attribut_Procedure("Libelle", eObjetSource.claAppTache), Description("Nom de la tâche"), Attribut_Localisation("_#0616")]
            Libelle,
            /// <summary>
            /// The start and end columns read Date_Debut_Tache and Date_Fin_Tache, which the
            /// descriptions call date and time values.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Tache", eObjetSource.claAppTache), Description("Date et heure de début"), Attribut_Localisation("_#0617")]
            Date_Debut_Tache,
            [Attribut_Procedure("Date_Fin_Tache", eObjetSource.claAppTache), Description("Date et heure de fin"), Attribut_Localisation("_#0618")]
            Date_Fin_Tache,
            /// <summary>
            /// The enum member name and the procedure name differ here: the Duree column reads
            /// Duree_Total_Prevue. The procedure string, not the member name, is what names the
            /// value read.
            /// </summary>
            [Attribut_Procedure("Duree_Total_Prevue", eObjetSource.claAppTache), Description("Durée"), Attribut_Localisation("_#0619")]
            Duree,
            [Attribut_Procedure("Etat_Avancement", eObjetSource.claAppTache), Description("Pourcentage d'avancement"), Attribut_Localisation("_#0620")]
            Avancement,
            /// <summary>
            /// The next four columns come in pairs for the earliest start and the latest end. Each
            /// pair has one value as entered (Saisie) and one as computed (Calculee), and each
            /// reads its own procedure.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Plus_Tot_Saisie", eObjetSource.claAppTache), Description("Date et heure de début au plus tôt saisies"), Attribut_Localisation("_#0621")]
            Date_Heure_Plus_Tot_Saisie,
            [Attribut_Procedure("Date_Debut_Plus_Tot_Calculee", eObjetSource.claAppTache), Description("Date et heure de début au plus tôt calculées"), Attribut_Localisation("_#0622")]
            Date_Heure_Plus_Tot_Calculee,
            [Attribut_Procedure("Date_Fin_Plus_Tard_Saisie", eObjetSource.claAppTache), Description("Date et heure de fin au plus tard saisies"), Attribut_Localisation("_#0623")]
            Date_Heure_Plus_Tard_Saisie,
            [Attribut_Procedure("Date_Fin_Plus_Tard_Calculee", eObjetSource.claAppTache), Description("Date et heure de fin au plus tard calculées"), Attribut_Localisation("_#0624")]
            Date_Heure_Plus_Tard_Calculee,
            /// <summary>
            /// Tache_Verrouillee reads Verrouiller and Tache_Planifiee reads A_Planifier. As for
            /// Duree, the column name and the member read are not the same word.
            /// </summary>
            [Attribut_Procedure("Verrouiller", eObjetSource.claAppTache), Description("Tâche verrouillée"), Attribut_Localisation("_#0625")]
            Tache_Verrouillee,
            [Attribut_Procedure("A_Planifier", eObjetSource.claAppTache), Description("Tâche à planifier"), Attribut_Localisation("_#0626")]
            Tache_Planifiee,
            [Attribut_Procedure("Libelle_Alerte_Tache", eObjetSource.claAppTache), Description("Message d'alerte"), Attribut_Localisation("_#0627")]
            Message_Alerte,
            /// <summary>
            /// Entities 1 to 5 each take three columns: code, label and configurable zone. The
            /// three procedure names stay the same and only p_IndiceGlobal changes from 1 to 5, so
            /// the 15 columns run from value 17 to 31.
            /// </summary>
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Entité 1 */), Description("Identifiant de l'entité 1"), Attribut_Localisation("_#0628")]
            Identifiant_Entite_1,
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Entité 1 */), Description("Désignation de l'entité 1"), Attribut_Localisation("_#0629")]
            Désignation_Entite_1,
            [Attribut_Procedure("Zone_Configurable_1_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Entité 1 */), Description("Zone libre de l'entité 1"), Attribut_Localisation("_#0630")]
            Zone_Libre_Entite_1,
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Entité 2 */), Description("Identifiant de l'entité 2"), Attribut_Localisation("_#0631")]
            Identifiant_Entite_2,
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Entité 2 */), Description("Désignation de l'entité 2"), Attribut_Localisation("_#0632")]
            Désignation_Entite_2,
            [Attribut_Procedure("Zone_Configurable_1_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Entité 2 */), Description("Zone libre de l'entité 2"), Attribut_Localisation("_#0633")]
            Zone_Libre_Entite_2,
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Entité 3 */), Description("Identifiant de l'entité 3"), Attribut_Localisation("_#0634")]
            Identifiant_Entite_3,
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Entité 3 */), Description("Désignation de l'entité 3"), Attribut_Localisation("_#0635")]
            Désignation_Entite_3,
            [Attribut_Procedure("Zone_Configurable_1_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Entité 3 */), Description("Zone libre de l'entité 3"), Attribut_Localisation("_#0636")]
            Zone_Libre_Entite_3,
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Entité 4 */), Description("Identifiant de l'entité 4"), Attribut_Localisation("_#0637")]
            Identifiant_Entite_4,
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Entité 4 */), Description("Désignation de l'entité 4"), Attribut_Localisation("_#0638")]
            Désignation_Entite_4,
            [Attribut_Procedure("Zone_Configurable_1_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Entité 4 */), Description("Zone libre de l'entité 4"), Attribut_Localisation("_#0639")]
            Zone_Libre_Entite_4,
            [Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Entité 5 */), Description("Identifiant de l'entité 5"), Attribut_Localisation("_#0640")]
            Identifiant_Entite_5,
            [Attribut_Procedure("get_Libelle_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Entité 5 */), Description("Désignation de l'entité 5"), Attribut_Localisation("_#0641")]
            Désignation_Entite_5,
            [Attribut_Procedure("Zone_Configurable_1_Entite", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Entité 5 */), Description("Zone libre de l'entité 5"), Attribut_Localisation("_#0642")]
            Zone_Libre_Entite_5,
            /// <summary>
            /// Only resource 1 reads data, through Code_Ressource and Libelle_Ressource with no
            /// index. Both of its columns carry the same Description text and the same localisation
            /// key, "_#0643".
            /// </summary>
            [Attribut_Procedure("Code_Ressource", eObjetSource.claAppTache), Description("Identifiant de la ressource 1"), Attribut_Localisation("_#0643")]
            Identifiant_Ressource_1,
            [Attribut_Procedure("Libelle_Ressource", eObjetSource.claAppTache), Description("Identifiant de la ressource 1"), Attribut_Localisation("_#0643")]
            Designation_Ressource_1,
            /// <summary>
            /// Resources 2 to 5 are eight columns marked Attribut_Vide with no procedure. They hold
            /// places 34 to 41 so that every column after them keeps its position.
            /// </summary>
            [Attribut_Vide()]
            [Description("Identifiant de la ressource 2"), Attribut_Localisation("_#0644")]
            Identifiant_Ressource_2,
            [Attribut_Vide()]
            [Description("Désignation de la ressource 2"), Attribut_Localisation("_#0645")]
            Designation_Ressource_2,
            [Attribut_Vide()]
            [Description("Identifiant de la ressource 3"), Attribut_Localisation("_#0646")]
            Identifiant_Ressource_3,
            [Attribut_Vide()]
            [Description("Désignation de la ressource 3"), Attribut_Localisation("_#0647")]
            Designation_Ressource_3,
            [Attribut_Vide()]
            [Description("Identifiant de la ressource 4"), Attribut_Localisation("_#0648")]
            Identifiant_Ressource_4,
            [Attribut_Vide()]
            [Description("Désignation de la ressource 4"), Attribut_Localisation("_#0649")]
            Designation_Ressource_4,
            [Attribut_Vide()]
            [Description("Identifiant de la ressource 5"), Attribut_Localisation("_#0650")]
            Identifiant_Ressource_5,
            [Attribut_Vide()]
            [Description("Désignation de la ressource 5"), Attribut_Localisation("_#0651")]
            Designation_Ressource_5,
            /// <summary>
            /// Free zones 1 to 5 all read Valeur_Parametrable and differ only by p_IndiceGlobal,
            /// giving columns 42 to 46.
            /// </summary>
            [Attribut_Procedure("Valeur_Parametrable", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Zone Configurable 1 */), Description("Zone libre 1"), Attribut_Localisation("_#0652")]
            Zone_Libre_1,
            [Attribut_Procedure("Valeur_Parametrable", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Zone Configurable 2 */), Description("Zone libre 2"), Attribut_Localisation("_#0653")]
            Zone_Libre_2,
            [Attribut_Procedure("Valeur_Parametrable", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Zone Configurable 3 */), Description("Zone libre 3"), Attribut_Localisation("_#0654")]
            Zone_Libre_3,
            [Attribut_Procedure("Valeur_Parametrable", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Zone Configurable 4 */), Description("Zone libre 4"), Attribut_Localisation("_#0655")]
            Zone_Libre_4,
            [Attribut_Procedure("Valeur_Parametrable", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Zone Configurable 5 */), Description("Zone libre 5"), Attribut_Localisation("_#0656")]
            Zone_Libre_5,
            /// <summary>
            /// Technical elements 1 to 5 alternate between Code_Element_Technique and
            /// Libelle_Element_Technique, both with the element's index, giving columns 47 to 56.
            /// </summary>
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Element technique 1 */), Description("Identifiant de l'élément technique 1"), Attribut_Localisation("_#0657")]
            Identifiant_Elem_Tech_1,
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Element technique 1 */), Description("Désignation de l'élément technique 1"), Attribut_Localisation("_#0658")]
            Designation_Elem_Tech_1,
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Element technique 2 */), Description("Identifiant de l'élément technique 2"), Attribut_Localisation("_#0659")]
            Identifiant_Elem_Tech_2,
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Element technique 2 */), Description("Désignation de l'élément technique 2"), Attribut_Localisation("_#0660")]
            Designation_Elem_Tech_2,
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Element technique 3 */), Description("Identifiant de l'élément technique 3"), Attribut_Localisation("_#0661")]
            Identifiant_Elem_Tech_3,
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Element technique 3 */), Description("Désignation de l'élément technique 3"), Attribut_Localisation("_#0662")]
            Designation_Elem_Tech_3,
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Element technique 4 */), Description("Identifiant de l'élément technique 4"), Attribut_Localisation("_#0663")]
            Identifiant_Elem_Tech_4,
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Element technique 4 */), Description("Désignation de l'élément technique 4"), Attribut_Localisation("_#0664")]
            Designation_Elem_Tech_4,
            [Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Element technique 5 */), Description("Identifiant de l'élément technique 5"), Attribut_Localisation("_#0665")]
            Identifiant_Elem_Tech_5,
            [Attribut_Procedure("Libelle_Element_Technique", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Element technique 5 */), Description("Désignation de l'élément technique 5"), Attribut_Localisation("_#0666")]
            Designation_Elem_Tech_5,
            /// <summary>
            /// Each marker block is 14 columns: a status, two dates, a text and ten controls. Only
            /// the status reads data, through Marqueur_Etat with the marker number as
            /// p_IndiceGlobal. Marker 1 therefore covers columns 57 to 70.
            /// </summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, p_IndiceGlobal: 1 /* Marqueur n°1 */), Description("Statut du marqueur 1 "), Attribut_Localisation("_#0667")]
            Statut_Marqueur_1,
            /// <summary>
            /// The 13 columns after each status are Attribut_Vide. Across the five markers this
            /// makes 65 columns with no procedure, and with resources 2 to 5 the enum holds 73
            /// empty columns in all.
            /// </summary>
            [Attribut_Vide()]
            [Description("Date 1 du marqueur 1"), Attribut_Localisation("_#0668")]
            Date_1_Marqueur_1,
            [Attribut_Vide()]
            [Description("Date 2 du marqueur 1"), Attribut_Localisation("_#0669")]
            Date_2_Marqueur_1,
            [Attribut_Vide()]
            [Description("Texte du marqueur 1"), Attribut_Localisation("_#0670")]
            Texte_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 1 du marqueur 1"), Attribut_Localisation("_#0671")]
            Controle_1_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 2 du marqueur 1"), Attribut_Localisation("_#0672")]
            Controle_2_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 3 du marqueur 1"), Attribut_Localisation("_#0673")]
            Controle_3_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 4 du marqueur 1"), Attribut_Localisation("_#0674")]
            Controle_4_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 5 du marqueur 1"), Attribut_Localisation("_#0675")]
            Controle_5_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 6 du marqueur 1"), Attribut_Localisation("_#0676")]
            Controle_6_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 7 du marqueur 1"), Attribut_Localisation("_#0677")]
            Controle_7_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 8 du marqueur 1"), Attribut_Localisation("_#0678")]
            Controle_8_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 9 du marqueur 1"), Attribut_Localisation("_#0679")]
            Controle_9_Marqueur_1,
            [Attribut_Vide()]
            [Description("Contrôle 10 du marqueur 1"), Attribut_Localisation("_#0680")]
            Controle_10_Marqueur_1,
            /// <summary>
            /// Marker 2 repeats the block layout with p_IndiceGlobal 2 and covers columns 71 to 84.
            /// Its thirteen empty columns sit just as in marker 1.
            /// </summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, p_IndiceGlobal: 2 /* Marqueur n°2 */), Description("Statut du marqueur 2"), Attribut_Localisation("_#0681")]
            Statut_Marqueur_2,
            [Attribut_Vide()]
            [Description("Date 1 du marqueur 2"), Attribut_Localisation("_#0682")]
            Date_1_Marqueur_2,
            [Attribut_Vide()]
            [Description("Date 2 du marqueur 2"), Attribut_Localisation("_#0683")]
            Date_2_Marqueur_2,
            [Attribut_Vide()]
            [Description("Texte du marqueur 2"), Attribut_Localisation("_#0684")]
            Texte_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 1 du marqueur 2"), Attribut_Localisation("_#0685")]
            Controle_1_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 2 du marqueur 2"), Attribut_Localisation("_#0686")]
            Controle_2_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 3 du marqueur 2"), Attribut_Localisation("_#0687")]
            Controle_3_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 4 du marqueur 2"), Attribut_Localisation("_#0688")]
            Controle_4_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 5 du marqueur 2"), Attribut_Localisation("_#0689")]
            Controle_5_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 6 du marqueur 2"), Attribut_Localisation("_#0690")]
            Controle_6_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 7 du marqueur 2"), Attribut_Localisation("_#0691")]
            Controle_7_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 8 du marqueur 2"), Attribut_Localisation("_#0692")]
            Controle_8_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 9 du marqueur 2"), Attribut_Localisation("_#0693")]
            Controle_9_Marqueur_2,
            [Attribut_Vide()]
            [Description("Contrôle 10 du marqueur 2"), Attribut_Localisation("_#0694")]
            Controle_10_Marqueur_2,
            /// <summary>
            /// Marker 3, columns 85 to 98. Only its status column reads data.
            /// </summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, p_IndiceGlobal: 3 /* Marqueur n°3 */), Description("Statut du marqueur 3"), Attribut_Localisation("_#0695")]
            Statut_Marqueur_3,
            [Attribut_Vide()]
            [Description("Date 1 du marqueur 3"), Attribut_Localisation("_#0696")]
            Date_1_Marqueur_3,
            [Attribut_Vide()]
            [Description("Date 2 du marqueur 3"), Attribut_Localisation("_#0697")]
            Date_2_Marqueur_3,
            [Attribut_Vide()]
            [Description("Texte du marqueur 3"), Attribut_Localisation("_#0698")]
            Texte_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 1 du marqueur 3"), Attribut_Localisation("_#0699")]
            Controle_1_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 2 du marqueur 3"), Attribut_Localisation("_#0700")]
            Controle_2_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 3 du marqueur 3"), Attribut_Localisation("_#0701")]
            Controle_3_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 4 du marqueur 3"), Attribut_Localisation("_#0702")]
            Controle_4_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 5 du marqueur 3"), Attribut_Localisation("_#0703")]
            Controle_5_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 6 du marqueur 3"), Attribut_Localisation("_#0704")]
            Controle_6_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 7 du marqueur 3"), Attribut_Localisation("_#0705")]
            Controle_7_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 8 du marqueur 3"), Attribut_Localisation("_#0706")]
            Controle_8_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 9 du marqueur 3"), Attribut_Localisation("_#0707")]
            Controle_9_Marqueur_3,
            [Attribut_Vide()]
            [Description("Contrôle 10 du marqueur 3"), Attribut_Localisation("_#0708")]
            Controle_10_Marqueur_3,
            /// <summary>
            /// Marker 4, columns 99 to 112, with the same layout.
            /// </summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, p_IndiceGlobal: 4 /* Marqueur n°4 */), Description("Statut du marqueur 4"), Attribut_Localisation("_#0709")]
            Statut_Marqueur_4,
            [Attribut_Vide()]
            [Description("Date 1 du marqueur 4"), Attribut_Localisation("_#0710")]
            Date_1_Marqueur_4,
            [Attribut_Vide()]
            [Description("Date 2 du marqueur 4"), Attribut_Localisation("_#0711")]
            Date_2_Marqueur_4,
            [Attribut_Vide()]
            [Description("Texte du marqueur 4"), Attribut_Localisation("_#0712")]
            Texte_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 1 du marqueur 4"), Attribut_Localisation("_#0713")]
            Controle_1_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 2 du marqueur 4"), Attribut_Localisation("_#0714")]
            Controle_2_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 3 du marqueur 4"), Attribut_Localisation("_#0715")]
            Controle_3_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 4 du marqueur 4"), Attribut_Localisation("_#0716")]
            Controle_4_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 5 du marqueur 4"), Attribut_Localisation("_#0717")]
            Controle_5_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 6 du marqueur 4"), Attribut_Localisation("_#0718")]
            Controle_6_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 7 du marqueur 4"), Attribut_Localisation("_#0719")]
            Controle_7_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 8 du marqueur 4"), Attribut_Localisation("_#0720")]
            Controle_8_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 9 du marqueur 4"), Attribut_Localisation("_#0721")]
            Controle_9_Marqueur_4,
            [Attribut_Vide()]
            [Description("Contrôle 10 du marqueur 4"), Attribut_Localisation("_#0722")]
            Controle_10_Marqueur_4,
            /// <summary>
            /// Marker 5, columns 113 to 126. It is the last marker block before the four closing
            /// date columns.
            /// </summary>
            [Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, p_IndiceGlobal: 5 /* Marqueur n°5 */), Description("Statut du marqueur 5"), Attribut_Localisation("_#0723")]
            Statut_Marqueur_5,
            [Attribut_Vide()]
            [Description("Date 1 du marqueur 5"), Attribut_Localisation("_#0724")]
            Date_1_Marqueur_5,
            [Attribut_Vide()]
            [Description("Date 2 du marqueur 5"), Attribut_Localisation("_#0725")]
            Date_2_Marqueur_5,
            [Attribut_Vide()]
            [Description("Texte du marqueur 5"), Attribut_Localisation("_#0726")]
            Texte_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 1 du marqueur 5"), Attribut_Localisation("_#0727")]
            Controle_1_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 2 du marqueur 5"), Attribut_Localisation("_#0728")]
            Controle_2_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 3 du marqueur 5"), Attribut_Localisation("_#0729")]
            Controle_3_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 4 du marqueur 5"), Attribut_Localisation("_#0730")]
            Controle_4_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 5 du marqueur 5"), Attribut_Localisation("_#0731")]
            Controle_5_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 6 du marqueur 5"), Attribut_Localisation("_#0732")]
            Controle_6_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 7 du marqueur 5"), Attribut_Localisation("_#0733")]
            Controle_7_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 8 du marqueur 5"), Attribut_Localisation("_#0734")]
            Controle_8_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 9 du marqueur 5"), Attribut_Localisation("_#0735")]
            Controle_9_Marqueur_5,
            [Attribut_Vide()]
            [Description("Contrôle 10 du marqueur 5"), Attribut_Localisation("_#0736")]
            Controle_10_Marqueur_5,
            /// <summary>
            /// The last four columns, 127 to 130, read actual earliest and latest dates and the
            /// routing dates, with no index.
            /// </summary>
            [Attribut_Procedure("Date_Debut_Au_plus_Tot_Reelle", eObjetSource.claAppTache), Description("Date réelle de début au plus tôt"), Attribut_Localisation("_#0737")]
            Date_Plus_Tot_Reelle,
            [Attribut_Procedure("Date_Fin_Au_Plus_Tard_Reelle", eObjetSource.claAppTache), Description("Date réelle de fin au plus tard"), Attribut_Localisation("_#0738")]
            Date_Plus_Tard_Relle,
            [Attribut_Procedure("Date_Debut_Plus_Tot_Gamme", eObjetSource.claAppTache), Description("Date de début au plus tôt de la gamme"), Attribut_Localisation("_#0739")]
            Date_Plus_Tot_Gamme,
            /// <summary>
            /// Last task column, value 130, which matches the column count set in the constructor.
            /// </summary>
            [Attribut_Procedure("Date_Fin_Plus_Tard_Gamme", eObjetSource.claAppTache), Description("Date de fin au plus tard de la gamme"), Attribut_Localisation("_#0740")]
            Date_Plus_Tard_Gamme,
        }

        /// <summary>
        /// Link columns use the same attribute scheme as the task enum. TypeZone is again 1, so the
        /// seven members have the values 1 to 7. Its DefaultValue "LINK" takes the place of "TASK",
        /// and it shares the localisation key "_#0612" with the task enum's TypeZone.
        /// </summary>
        private enum eLienExportV1
        {
            /// <summary>
            /// L'objet source de chaque colonne est de type claAppLien
            /// </summary>
            [Description("TITLE"), Attribut_Localisation("_#0612")]
            [DefaultValue("LINK")]
            TypeZone = 1,
            /// <summary>
            /// Like the task enum, the version column is fixed by DefaultValue to "1", but it uses
            /// its own localisation key, "_#0741".
            /// </summary>
            [Attribut_Localisation("_#0741"), Description("Version Format Export")]
            [DefaultValue("1")]
            Version,
            /// <summary>
            /// Link columns read from eObjetSource.Lien rather than eObjetSource.claAppTache. The
            /// first two read the source and destination identifiers, which the descriptions tie to
            /// the task identifiers of the task export.
            /// </summary>
            [Attribut_Procedure("Identifiant_Source", eObjetSource.Lien), Description("ID DirectPlanning Tâche Source"), Attribut_Localisation("_#0742")]
            Identifiant_Source,
            [Attribut_Procedure("Identifiant_Destination", eObjetSource.Lien), Description("ID DirectPlanning Tâche Destination"), Attribut_Localisation("_#0743")]
            Identifiant_Destination,
            /// <summary>
            /// These two columns read the external (ERP) identifiers of the source and destination
            /// tasks, matching the Identifiant_ERP column of the task export.
            /// </summary>
            [Attribut_Procedure("Identifiant_ERP_Source", eObjetSource.Lien), Description("ID Externe Tâche Source"), Attribut_Localisation("_#0744")]
            Identifiant_ERP_Source,
            [Attribut_Procedure("Identifiant_ERP_Destination", eObjetSource.Lien), Description("ID Externe Tâche Destination"), Attribut_Localisation("_#0745")]
            Identifiant_ERP_Destination,
            /// <summary>
            /// Duree_Lien reads the Duree member of the link and is the seventh and last link
            /// column.
            /// </summary>
            [Attribut_Procedure("Duree", eObjetSource.Lien), Description("Durée du lien"), Attribut_Localisation("_#0746")]
            Duree_Lien,
        }
    }
}
