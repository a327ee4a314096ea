/*
 * Defines, inside the partial class claImportExportFichier, one enum whose members set the
 * numbered position of each field in a task record. The positions run in this order: a leading
 * type, version and action; single task figures and dates; ten entities; ten free zones; twenty
 * technical elements; and ten marker blocks. A member's place in the list alone gives its value,
 * so declaration order is the layout. Every member carries constant metadata attributes: a
 * description text, a localisation key and, from ID_ERP_TACHE on, an Attribut_Procedure holding a
 * name string, the source eObjetSource.claAppTache and, for repeated fields, one or two index
 * numbers. None of these attributes changes a member's value.
 */
using Ionic.Zlib;
using Markdig;
using Microsoft.IO;
using Microsoft.VisualBasic;
using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Xml.XPath;

namespace ObvaLio.AppLayer
{
	public partial class claImportExportFichier : claAppRoot
	{
		/// <summary>
		/// Column layout for one task row. Only TYPE, VERSION and ACTION have explicit values (0,
		/// 1, 2). Every later member takes the previous value plus one, so ID_ERP_TACHE is 3,
		/// ID_ENTITE_1_TACHE is 32, and the last member, ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE, is
		/// 201, which makes 202 members in all. Inserting, removing or reordering a member
		/// renumbers every member after it, so any code or stored data that relies on the numbers
		/// sees different values. Appending at the end keeps the existing numbers.
		/// </summary>
		public enum eExportInterne_Tache
		{
			/// <summary>
			/// TYPE, VERSION, ACTION and ID_ERP_TACHE are the only members that carry a
			/// DefaultValue. DefaultValueAttribute is only metadata that has to be read through
			/// reflection, and it assigns nothing by itself.
			/// </summary>
			[DefaultValue("TASK"), Description("TITLE"), Attribut_Localisation("_#0612")]
			TYPE = 0,

			/// <summary>
			/// The version default is given as the string "4", so the attribute's Value is a
			/// string, not an int.
			/// </summary>
			[DefaultValue("4"), Description("Version Format Export"), Attribut_Localisation("_#0741")]
			VERSION = 1,

			/// <summary>
			/// ACTION is the last member with an explicit number, 2, and the last of the three
			/// leading members that have no Attribut_Procedure. Its default is the one-letter
			/// string "M", which is kept only as attribute metadata like the other defaults.
			/// </summary>
			[DefaultValue("M"), Description("Action"), Attribut_Localisation("_#1523")]
			ACTION = 2,

			/// <summary>
			/// ID_ERP_TACHE is the first member mapped through Attribut_Procedure, and the only
			/// member that also carries Attribut_Source. It has no explicit value, so it gets 3 by
			/// counting up from ACTION.
			/// </summary>
			[DefaultValue("#"), Attribut_Procedure("Identifiant", eObjetSource.claAppTache, false), Description("Identifiant unique Direct Planning pour cette tâche "), Attribut_Localisation("_#0615"), Attribut_Source("")]
			ID_ERP_TACHE,

			/// <summary>
			/// The first Attribut_Procedure argument names a member as a plain string. If that
			/// member is renamed, the compiler does not report this attribute, so the string has to
			/// be changed by hand.
			/// </summary>
			[Attribut_Procedure("Libelle", eObjetSource.claAppTache, false), Description("Nom de la tâche"), Attribut_Localisation("_#0616")]
			DESC_TACHE,

			/// <summary>
			/// Value 5. This Attribut_Procedure, like every other one in the enum, passes
			/// eObjetSource.claAppTache and false. Rows therefore differ only in the name string
			/// and in the optional index numbers that follow the flag.
			/// </summary>
			[Attribut_Procedure("Code_Ressource", eObjetSource.claAppTache, false), Description("Identifiant de la ressource"), Attribut_Localisation("_#0747")]
			ID_RESSOURCE_TACHE,

			/// <summary>
			/// Value 6. A member inserted between ID_RESSOURCE_TACHE and this one would take 6 and
			/// push this member to 7, along with the 195 members after it.
			/// </summary>
			[Attribut_Procedure("Code_Activite", eObjetSource.claAppTache, false), Description("Identifiant de l'opération"), Attribut_Localisation("_#0749")]
			ID_OPERATION_TACHE,

			/// <summary>
			/// Value 7. The scheduled start and end sit next to each other at 7 and 8. They map to
			/// "Date_Debut_Tache" and "Date_Fin_Tache", which are different names from the entered
			/// limits at 24 and 25 and the declared dates at 27 and 28.
			/// </summary>
			[Attribut_Procedure("Date_Debut_Tache", eObjetSource.claAppTache, false), Description("Date et heure de début"), Attribut_Localisation("_#0617")]
			DEBUT_TACHE,

			/// <summary>
			/// Value 8, one more than DEBUT_TACHE, because neither member has an explicit number.
			/// </summary>
			[Attribut_Procedure("Date_Fin_Tache", eObjetSource.claAppTache, false), Description("Date et heure de fin"), Attribut_Localisation("_#0618")]
			FIN_TACHE,

			/// <summary>
			/// Value 9, the planned quantity. Three ratio columns follow at 10, 11 and 12 before
			/// the realised quantity, QTE_REALISE_TACHE, at 13, so planned and realised quantities
			/// are not adjacent.
			/// </summary>
			[Attribut_Procedure("Quantite_Prevue", eObjetSource.claAppTache, false), Description("Quantité prévue"), Attribut_Localisation("_#0762")]
			QTE_PREVUE_TACHE,

			/// <summary>
			/// Value 10. The Description names a percentage, but no attribute here sets a range or
			/// a unit for the value.
			/// </summary>
			[Attribut_Procedure("Pourcentage_Gache_Variable", eObjetSource.claAppTache, false), Description("% gâche variable"), Attribut_Localisation("_#1470")]
			POURC_GACHE_VARIABLE,

			/// <summary>
			/// Value 11. The Description uses typographic guillemets and a curly apostrophe, so any
			/// comparison against this text has to match those exact characters, not straight
			/// quotes.
			/// </summary>
			[Attribut_Procedure("Nombre_UO_Produire_UO_Operatoire", eObjetSource.claAppTache, false), Description("Nombre « d’UO à produire » par « UO opératoire »"), Attribut_Localisation("_#1471")]
			NB_UAPR_PAR_UOPE,

			/// <summary>
			/// Value 12. It pairs with NB_UAPR_PAR_UOPE at 11: both map to names of the form
			/// Nombre_UO_..._UO_Operatoire and differ only in the middle word, Cadence here and
			/// Produire there.
			/// </summary>
			[Attribut_Procedure("Nombre_UO_Cadence_UO_Operatoire", eObjetSource.claAppTache, false), Description("Nombre « d’UO Cadence » par « UO opératoire »"), Attribut_Localisation("_#1472")]
			NB_UCAD_PAR_UOPE,

			/// <summary>
			/// Value 13, the realised quantity. The non-conforming quantity follows directly at 14.
			/// </summary>
			[Attribut_Procedure("Quantite_Realisee", eObjetSource.claAppTache, false), Description("Quantité réalisée"), Attribut_Localisation("_#0763")]
			QTE_REALISE_TACHE,

			/// <summary>
			/// Value 14. The localisation key is just a string and does not follow member order, so
			/// a new member needs its own key chosen by hand.
			/// </summary>
			[Attribut_Procedure("Quantite_Non_Conforme", eObjetSource.claAppTache, false), Description("Quantité non conforme"), Attribut_Localisation("_#1258")]
			QTE_NON_CONFORME,

			/// <summary>
			/// Value 15. The Description speaks of a percentage of progress, while the mapped name
			/// string is "Etat_Avancement". Only the attribute string, not the member name or
			/// Description, is the name that Attribut_Procedure holds.
			/// </summary>
			[Attribut_Procedure("Etat_Avancement", eObjetSource.claAppTache, false), Description("Pourcentage d'avancement"), Attribut_Localisation("_#0620")]
			AVANCEMENT_TACHE,

			/// <summary>
			/// Value 16, the first of eight consecutive columns running to DUREE_ARRETS_REALISEE at
			/// 23. REGLAGE_TERMINE_TACHE at 20 sits among them, and its Description is a yes/no
			/// question, not a duration.
			/// </summary>
			[Attribut_Procedure("Duree_Transition", eObjetSource.claAppTache, false), Description("Durée de transition"), Attribut_Localisation("_#0764")]
			DUREE_TRANSITION_IMPOSEE_TACHE,

			/// <summary>
			/// Value 17. The member name says "imposee", but the mapped name is
			/// "Duree_Reglage_Prevue". Match on the attribute string, not the member name, when
			/// pairing this column with its mapped member.
			/// </summary>
			[Attribut_Procedure("Duree_Reglage_Prevue", eObjetSource.claAppTache, false), Description("Durée de réglage prévue"), Attribut_Localisation("_#0765")]
			DUREE_REGLAGE_IMPOSEE_TACHE,

			/// <summary>
			/// Value 18, the realised setup duration, one place after the planned one at 17.
			/// </summary>
			[Attribut_Procedure("Duree_Reglage_Realise", eObjetSource.claAppTache, false), Description("Durée de réglage réalisée"), Attribut_Localisation("_#0766")]
			DUREE_REGLAGE_REALISEE_TACHE,

			/// <summary>
			/// Value 19. The setup stop time sits between the realised setup duration at 18 and the
			/// setup-finished column at 20.
			/// </summary>
			[Attribut_Procedure("Duree_Arrets_Reglage_Realise", eObjetSource.claAppTache, false), Description("Durée des arrêts de réglage réalisée"), Attribut_Localisation("_#1261")]
			DUREE_ARRETS_REGLAGE_REALISE_TACHE,

			/// <summary>
			/// Value 20. The mapped name "Reglage_Realiser_Terminer" does not follow the Duree_
			/// pattern of its neighbours, so selecting members by that prefix would leave this one
			/// out.
			/// </summary>
			[Attribut_Procedure("Reglage_Realiser_Terminer", eObjetSource.claAppTache, false), Description("Réglage terminé ?"), Attribut_Localisation("_#0767")]
			REGLAGE_TERMINE_TACHE,

			/// <summary>
			/// Value 21, the planned pass duration. The realised pass duration and the realised
			/// stop duration follow at 22 and 23.
			/// </summary>
			[Attribut_Procedure("Duree_Passage_Prevue", eObjetSource.claAppTache, false), Description("Durée de passage prévue"), Attribut_Localisation("_#0769")]
			DUREE_PASSAGE_PREVUE_IMPOSEE_TACHE,

			/// <summary>
			/// Value 22. Its member name ends in REALISEE without the _TACHE suffix most neighbours
			/// carry, so code that builds member names by pattern would miss it.
			/// </summary>
			[Attribut_Procedure("Duree_Passage_Realise", eObjetSource.claAppTache, false), Description("Durée de passage réalisée"), Attribut_Localisation("_#0770")]
			DUREE_PASSAGE_REALISEE,

			/// <summary>
			/// Value 23, the last of the duration columns. The entered earliest start follows at
			/// 24.
			/// </summary>
			[Attribut_Procedure("Duree_Arrets_Realise", eObjetSource.claAppTache, false), Description("Durée des arrêts réalisés"), Attribut_Localisation("_#0771")]
			DUREE_ARRETS_REALISEE,

			/// <summary>
			/// Value 24. This member and FIN_AU_PLUS_TARD_TACHE at 25 map to names ending in
			/// "_Saisie". They are separate columns from the scheduled dates at 7 and 8.
			/// </summary>
			[Attribut_Procedure("Date_Debut_Plus_Tot_Saisie", eObjetSource.claAppTache, false), Description("Date et heure de début au plus tôt saisies"), Attribut_Localisation("_#0753")]
			DEBUT_AU_PLUS_TOT_TACHE,

			/// <summary>
			/// Value 25. The earliest-start and latest-end pair is adjacent, so moving one without
			/// the other splits the pair and renumbers whatever lies between.
			/// </summary>
			[Attribut_Procedure("Date_Fin_Plus_Tard_Saisie", eObjetSource.claAppTache, false), Description("Date et heure de fin au plus tard saisies"), Attribut_Localisation("_#0758")]
			FIN_AU_PLUS_TARD_TACHE,

			/// <summary>
			/// Value 26. By its Description this is a text message, placed between the entered date
			/// limits and the declared dates.
			/// </summary>
			[Attribut_Procedure("Lib_Alerte_Manuelle", eObjetSource.claAppTache, false), Description("Message d'alerte manuelle"), Attribut_Localisation("_#0780")]
			MESSAGE_ALERTE_MANUELLE,

			/// <summary>
			/// Value 27. The declared start and end at 27 and 28 map to "Date_Debut_Declaree" and
			/// "Date_Fin_Declaree", which are distinct from DEBUT_TACHE and FIN_TACHE at 7 and 8.
			/// </summary>
			[Attribut_Procedure("Date_Debut_Declaree", eObjetSource.claAppTache, false), Description("Date et heure de début déclarée de la tâche"), Attribut_Localisation("_#1254")]
			DATE_DEBUT_REALISEE,

			/// <summary>
			/// Value 28. The started and finished columns follow at 29 and 30.
			/// </summary>
			[Attribut_Procedure("Date_Fin_Declaree", eObjetSource.claAppTache, false), Description("Date et heure de fin déclarée de la tâche"), Attribut_Localisation("_#1255")]
			DATE_FIN_REALISEE,

			/// <summary>
			/// Value 29. The mapped name is the single word "Commencer", and TACHE_TERMINEE at 30
			/// uses "Terminer" in the same way.
			/// </summary>
			[Attribut_Procedure("Commencer", eObjetSource.claAppTache, false), Description("Tâche commencée"), Attribut_Localisation("_#1259")]
			TACHE_COMMENCEE,

			/// <summary>
			/// Value 30. Enum.ToString on a member returns its name, TACHE_TERMINEE here, so
			/// renaming a member changes any text produced that way even though the number stays
			/// 30.
			/// </summary>
			[Attribut_Procedure("Terminer", eObjetSource.claAppTache, false), Description("Tâche terminée"), Attribut_Localisation("_#1260")]
			TACHE_TERMINEE,

			/// <summary>
			/// Value 31, the last member mapped with only a name, source and flag. From the next
			/// member on, every Attribut_Procedure adds one or two index numbers after the flag.
			/// </summary>
			[Attribut_Procedure("Methode_Saisie_Temps", eObjetSource.claAppTache, false), Description("Méthode de saisie des temps"), Attribut_Localisation("_#1320")]
			METHODE_SAISIE_TEMPS,

			/// <summary>
			/// The ten entity columns use the same name, "get_Code_Entite", and differ only in the
			/// trailing argument, which matches the number in the member name. Their values run
			/// from 32 to 41. Adding an eleventh entity here shifts every free-zone,
			/// technical-element and marker column by one.
			/// </summary>
			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 1), Description("Identifiant de l'entité 1"), Attribut_Localisation("_#0628")]
			ID_ENTITE_1_TACHE,

			/// <summary>
			/// Value 33, that is 31 plus its index 2. For any entity n from 1 to 10 the value is 31
			/// + n, and the index argument equals n.
			/// </summary>
			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 2), Description("Identifiant de l'entité 2"), Attribut_Localisation("_#0631")]
			ID_ENTITE_2_TACHE,

			/// <summary>
			/// Value 34 = 31 + 3.
			/// </summary>
			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 3), Description("Identifiant de l'entité 3"), Attribut_Localisation("_#0634")]
			ID_ENTITE_3_TACHE,

			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 4), Description("Identifiant de l'entité 4"), Attribut_Localisation("_#0638")]
			ID_ENTITE_4_TACHE,

			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 5), Description("Identifiant de l'entité 5"), Attribut_Localisation("_#0640")]
			ID_ENTITE_5_TACHE,

			/// <summary>
			/// Value 37 = 31 + 6. The localisation keys are independent strings and cannot be
			/// worked out from the value or the index.
			/// </summary>
			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 6), Description("Identifiant de l'entité 6"), Attribut_Localisation("_#0781")]
			ID_ENTITE_6_TACHE,

			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 7), Description("Identifiant de l'entité 7"), Attribut_Localisation("_#0783")]
			ID_ENTITE_7_TACHE,

			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 8), Description("Identifiant de l'entité 8"), Attribut_Localisation("_#0785")]
			ID_ENTITE_8_TACHE,

			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 9), Description("Identifiant de l'entité 9"), Attribut_Localisation("_#0787")]
			ID_ENTITE_9_TACHE,

			/// <summary>
			/// Value 41, the last entity. The next member, ZONE_CONFIGURABLE_1_TACHE, starts the
			/// free zones at 42.
			/// </summary>
			[Attribut_Procedure("get_Code_Entite", eObjetSource.claAppTache, false, 10), Description("Identifiant de l'entité 10"), Attribut_Localisation("_#0789")]
			ID_ENTITE_10_TACHE,

			/// <summary>
			/// The ten free zones use the same name, "Objet_Parametre", and their trailing argument
			/// goes from 1 to 10. Their values run from 42 to 51.
			/// </summary>
			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 1), Description("Zone libre 1"), Attribut_Localisation("_#0654")]
			ZONE_CONFIGURABLE_1_TACHE,

			/// <summary>
			/// Value 43, which is 41 plus its index 2. Free zone n from 1 to 10 sits at 41 + n.
			/// </summary>
			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 2), Description("Zone libre 2"), Attribut_Localisation("_#0653")]
			ZONE_CONFIGURABLE_2_TACHE,

			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 3), Description("Zone libre 3"), Attribut_Localisation("_#0654")]
			ZONE_CONFIGURABLE_3_TACHE,

			/// <summary>
			/// Value 45 = 41 + 4.
			/// </summary>
			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 4), Description("Zone libre 4"), Attribut_Localisation("_#0655")]
			ZONE_CONFIGURABLE_4_TACHE,

			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 5), Description("Zone libre 5"), Attribut_Localisation("_#0656")]
			ZONE_CONFIGURABLE_5_TACHE,

			/// <summary>
			/// Value 47 = 41 + 6.
			/// </summary>
			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 6), Description("Zone libre 6"), Attribut_Localisation("_#0791")]
			ZONE_CONFIGURABLE_6_TACHE,

			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 7), Description("Zone libre 7"), Attribut_Localisation("_#0792")]
			ZONE_CONFIGURABLE_7_TACHE,

			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 8), Description("Zone libre 8"), Attribut_Localisation("_#0793")]
			ZONE_CONFIGURABLE_8_TACHE,

			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 9), Description("Zone libre 9"), Attribut_Localisation("_#0794")]
			ZONE_CONFIGURABLE_9_TACHE,

			/// <summary>
			/// Value 51, the last free zone. The trailing argument 10 and the digit in the member
			/// name must be kept equal by hand, because the compiler does not relate them.
			/// </summary>
			[Attribut_Procedure("Objet_Parametre", eObjetSource.claAppTache, false, 10), Description("Zone libre 10"), Attribut_Localisation("_#0795")]
			ZONE_CONFIGURABLE_10_TACHE,

			/// <summary>
			/// The twenty technical-element columns use the same name, "Code_Element_Technique",
			/// and their trailing argument goes from 1 to 20. Their values run from 52 to 71. A
			/// 21st element added here moves every marker column up by one.
			/// </summary>
			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 1), Description("Identifiant de l'élément technique 1"), Attribut_Localisation("_#0657")]
			ELEMENT_TECH_1_TACHE,

			/// <summary>
			/// Value 53, which is 51 plus its index 2. Technical element n from 1 to 20 sits at 51
			/// + n, so element 11 is at 62.
			/// </summary>
			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 2), Description("Identifiant de l'élément technique 2"), Attribut_Localisation("_#0659")]
			ELEMENT_TECH_2_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 3), Description("Identifiant de l'élément technique 3"), Attribut_Localisation("_#0661")]
			ELEMENT_TECH_3_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 4), Description("Identifiant de l'élément technique 4"), Attribut_Localisation("_#0663")]
			ELEMENT_TECH_4_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 5), Description("Identifiant de l'élément technique 5"), Attribut_Localisation("_#0665")]
			ELEMENT_TECH_5_TACHE,

			/// <summary>
			/// Value 57 = 51 + 6.
			/// </summary>
			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 6), Description("Identifiant de l'élément technique 6"), Attribut_Localisation("_#0796")]
			ELEMENT_TECH_6_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 7), Description("Identifiant de l'élément technique 7"), Attribut_Localisation("_#0798")]
			ELEMENT_TECH_7_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 8), Description("Identifiant de l'élément technique 8"), Attribut_Localisation("_#0800")]
			ELEMENT_TECH_8_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 9), Description("Identifiant de l'élément technique 9"), Attribut_Localisation("_#0802")]
			ELEMENT_TECH_9_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 10), Description("Identifiant de l'élément technique 10"), Attribut_Localisation("_#0804")]
			ELEMENT_TECH_10_TACHE,

			/// <summary>
			/// Value 62 = 51 + 11, the first two-digit index in this block.
			/// </summary>
			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 11), Description("Identifiant de l'élément technique 11"), Attribut_Localisation("_#0806")]
			ELEMENT_TECH_11_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 12), Description("Identifiant de l'élément technique 12"), Attribut_Localisation("_#0808")]
			ELEMENT_TECH_12_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 13), Description("Identifiant de l'élément technique 13"), Attribut_Localisation("_#0810")]
			ELEMENT_TECH_13_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 14), Description("Identifiant de l'élément technique 14"), Attribut_Localisation("_#0812")]
			ELEMENT_TECH_14_TACHE,

			/// <summary>
			/// Value 66 = 51 + 15.
			/// </summary>
			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 15), Description("Identifiant de l'élément technique 15"), Attribut_Localisation("_#0814")]
			ELEMENT_TECH_15_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 16), Description("Identifiant de l'élément technique 16"), Attribut_Localisation("_#0816")]
			ELEMENT_TECH_16_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 17), Description("Identifiant de l'élément technique 17"), Attribut_Localisation("_#0818")]
			ELEMENT_TECH_17_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 18), Description("Identifiant de l'élément technique 18"), Attribut_Localisation("_#0820")]
			ELEMENT_TECH_18_TACHE,

			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 19), Description("Identifiant de l'élément technique 19"), Attribut_Localisation("_#0822")]
			ELEMENT_TECH_19_TACHE,

			/// <summary>
			/// Value 71, the last technical element. The marker section starts at 72 right after
			/// it, so a new element appended here would still shift every marker member.
			/// </summary>
			[Attribut_Procedure("Code_Element_Technique", eObjetSource.claAppTache, false, 20), Description("Identifiant de l'élément technique 20"), Attribut_Localisation("_#0824")]
			ELEMENT_TECH_20_TACHE,

			/// <summary>
			/// The marker section has ten blocks of 13 members each: a STATUT member, DATE_1,
			/// DATE_2 and ten ZONE_CONFIGURABLE members. Marker n's status therefore sits at 72 +
			/// 13 × (n − 1), for example marker 1 at 72, marker 4 at 111 and marker 10 at 189.
			/// Changing the size of one block moves every later block.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 1), Description("Statut du marqueur 1"), Attribut_Localisation("_#0667")]
			STATUT_MARQUEUR_1_TACHE,

			/// <summary>
			/// Value 73. DATE_1 maps to "Marqueur_Date_Reception_Prevue", the planned reception
			/// date, and DATE_2 below maps to "Marqueur_Date_Reception_Effective", the actual one.
			/// In every block DATE_1 of marker m is at 73 + 13 × (m − 1).
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 1), Description("Date de réception prévue (marqueur 1)"), Attribut_Localisation("_#0852")]
			DATE_1_MARQUEUR_1_TACHE,

			/// <summary>
			/// Value 74, one more than DATE_1. For marker m, DATE_2 is at 74 + 13 × (m − 1), and
			/// zone k of that marker is DATE_2 plus k.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 1), Description("Date de réception effective (marqueur 1)"), Attribut_Localisation("_#0853")]
			DATE_2_MARQUEUR_1_TACHE,

			/// <summary>
			/// Marker zone columns pass two numbers, the marker index first and then the zone index
			/// within that marker, here 1 and 1. Marker 1's zones run from 75 to 84.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 1), Description("Zone configurable 1 (marqueur 1)"), Attribut_Localisation("_#0984")]
			ZONE_CONFIGURABLE_1_MARQUEUR_1_TACHE,

			/// <summary>
			/// Value 76, marker 1 zone 2, that is 74 + 2. The general form for marker m, zone k is
			/// 74 + 13 × (m − 1) + k.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 2), Description("Zone configurable 2 (marqueur 1)"), Attribut_Localisation("_#0985")]
			ZONE_CONFIGURABLE_2_MARQUEUR_1_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 3), Description("Zone configurable 3 (marqueur 1)"), Attribut_Localisation("_#0986")]
			ZONE_CONFIGURABLE_3_MARQUEUR_1_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 4), Description("Zone configurable 4 (marqueur 1)"), Attribut_Localisation("_#0987")]
			ZONE_CONFIGURABLE_4_MARQUEUR_1_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 5), Description("Zone configurable 5 (marqueur 1)"), Attribut_Localisation("_#0988")]
			ZONE_CONFIGURABLE_5_MARQUEUR_1_TACHE,

			/// <summary>
			/// Value 80 = 74 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 6), Description("Zone configurable 6 (marqueur 1)"), Attribut_Localisation("_#0989")]
			ZONE_CONFIGURABLE_6_MARQUEUR_1_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 7), Description("Zone configurable 7 (marqueur 1)"), Attribut_Localisation("_#0990")]
			ZONE_CONFIGURABLE_7_MARQUEUR_1_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 8), Description("Zone configurable 8 (marqueur 1)"), Attribut_Localisation("_#0991")]
			ZONE_CONFIGURABLE_8_MARQUEUR_1_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 9), Description("Zone configurable 9 (marqueur 1)"), Attribut_Localisation("_#0992")]
			ZONE_CONFIGURABLE_9_MARQUEUR_1_TACHE,

			/// <summary>
			/// Value 84, the last member of marker 1. Marker 2's status follows at 85 with no gap.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 1, 10), Description("Zone configurable 10 (marqueur 1)"), Attribut_Localisation("_#0993")]
			ZONE_CONFIGURABLE_10_MARQUEUR_1_TACHE,

			/// <summary>
			/// Marker 2 block starts at 85, which is 72 + 13.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 2), Description("Statut du marqueur 2"), Attribut_Localisation("_#0681")]
			STATUT_MARQUEUR_2_TACHE,

			/// <summary>
			/// Value 86 = 73 + 13. Date members pass only the marker index, 2 here, while zone
			/// members pass the marker index and then the zone index.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 2), Description("Date de réception prévue (marqueur 2)"), Attribut_Localisation("_#0855")]
			DATE_1_MARQUEUR_2_TACHE,

			/// <summary>
			/// Value 87 = 74 + 13.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 2), Description("Date de réception effective (marqueur 2)"), Attribut_Localisation("_#0856")]
			DATE_2_MARQUEUR_2_TACHE,

			/// <summary>
			/// Value 88, the first zone of marker 2. The attribute passes 2, 1, with the marker
			/// first, and swapping the two numbers would point at marker 1 zone 2 instead.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 1), Description("Zone configurable 1 (marqueur 2)"), Attribut_Localisation("_#0857")]
			ZONE_CONFIGURABLE_1_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 2), Description("Zone configurable 2 (marqueur 2)"), Attribut_Localisation("_#0858")]
			ZONE_CONFIGURABLE_2_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 3), Description("Zone configurable 3 (marqueur 2)"), Attribut_Localisation("_#0859")]
			ZONE_CONFIGURABLE_3_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 4), Description("Zone configurable 4 (marqueur 2)"), Attribut_Localisation("_#0860")]
			ZONE_CONFIGURABLE_4_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 5), Description("Zone configurable 5 (marqueur 2)"), Attribut_Localisation("_#0861")]
			ZONE_CONFIGURABLE_5_MARQUEUR_2_TACHE,

			/// <summary>
			/// Value 93 = 74 + 13 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 6), Description("Zone configurable 6 (marqueur 2)"), Attribut_Localisation("_#0862")]
			ZONE_CONFIGURABLE_6_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 7), Description("Zone configurable 7 (marqueur 2)"), Attribut_Localisation("_#0863")]
			ZONE_CONFIGURABLE_7_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 8), Description("Zone configurable 8 (marqueur 2)"), Attribut_Localisation("_#0864")]
			ZONE_CONFIGURABLE_8_MARQUEUR_2_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 9), Description("Zone configurable 9 (marqueur 2)"), Attribut_Localisation("_#0865")]
			ZONE_CONFIGURABLE_9_MARQUEUR_2_TACHE,

			/// <summary>
			/// Value 97, marker 2 zone 10 and the last member of that block.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 2, 10), Description("Zone configurable 10 (marqueur 2)"), Attribut_Localisation("_#0866")]
			ZONE_CONFIGURABLE_10_MARQUEUR_2_TACHE,

			/// <summary>
			/// Marker 3 block starts at 98, which is 72 + 26.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 3), Description("Statut du marqueur 3"), Attribut_Localisation("_#0695")]
			STATUT_MARQUEUR_3_TACHE,

			/// <summary>
			/// Value 99 = 73 + 26.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 3), Description("Date de réception prévue (marqueur 3)"), Attribut_Localisation("_#0867")]
			DATE_1_MARQUEUR_3_TACHE,

			/// <summary>
			/// Value 100 = 74 + 26.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 3), Description("Date de réception effective (marqueur 3)"), Attribut_Localisation("_#0868")]
			DATE_2_MARQUEUR_3_TACHE,

			/// <summary>
			/// Value 101 = 74 + 26 + 1. Marker 3's zones run to 110.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 1), Description("Zone configurable 1 (marqueur 3)"), Attribut_Localisation("_#0869")]
			ZONE_CONFIGURABLE_1_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 2), Description("Zone configurable 2 (marqueur 3)"), Attribut_Localisation("_#0870")]
			ZONE_CONFIGURABLE_2_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 3), Description("Zone configurable 3 (marqueur 3)"), Attribut_Localisation("_#0871")]
			ZONE_CONFIGURABLE_3_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 4), Description("Zone configurable 4 (marqueur 3)"), Attribut_Localisation("_#0872")]
			ZONE_CONFIGURABLE_4_MARQUEUR_3_TACHE,

			/// <summary>
			/// Value 105 = 74 + 26 + 5.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 5), Description("Zone configurable 5 (marqueur 3)"), Attribut_Localisation("_#0873")]
			ZONE_CONFIGURABLE_5_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 6), Description("Zone configurable 6 (marqueur 3)"), Attribut_Localisation("_#0874")]
			ZONE_CONFIGURABLE_6_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 7), Description("Zone configurable 7 (marqueur 3)"), Attribut_Localisation("_#0875")]
			ZONE_CONFIGURABLE_7_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 8), Description("Zone configurable 8 (marqueur 3)"), Attribut_Localisation("_#0876")]
			ZONE_CONFIGURABLE_8_MARQUEUR_3_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 9), Description("Zone configurable 9 (marqueur 3)"), Attribut_Localisation("_#0877")]
			ZONE_CONFIGURABLE_9_MARQUEUR_3_TACHE,

			/// <summary>
			/// Value 110, marker 3 zone 10. Marker 4's status follows at 111.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 3, 10), Description("Zone configurable 10 (marqueur 3)"), Attribut_Localisation("_#0878")]
			ZONE_CONFIGURABLE_10_MARQUEUR_3_TACHE,

			/// <summary>
			/// Marker 4 block starts at 111, which is 72 + 39.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 4), Description("Statut du marqueur 4"), Attribut_Localisation("_#0709")]
			STATUT_MARQUEUR_4_TACHE,

			/// <summary>
			/// Value 112 = 73 + 39.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 4), Description("Date de réception prévue (marqueur 4)"), Attribut_Localisation("_#0879")]
			DATE_1_MARQUEUR_4_TACHE,

			/// <summary>
			/// Value 113 = 74 + 39.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 4), Description("Date de réception effective (marqueur 4)"), Attribut_Localisation("_#0880")]
			DATE_2_MARQUEUR_4_TACHE,

			/// <summary>
			/// Value 114 = 74 + 39 + 1. Marker 4's zones run to 123.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 1), Description("Zone configurable 1 (marqueur 4)"), Attribut_Localisation("_#0881")]
			ZONE_CONFIGURABLE_1_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 2), Description("Zone configurable 2 (marqueur 4)"), Attribut_Localisation("_#0882")]
			ZONE_CONFIGURABLE_2_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 3), Description("Zone configurable 3 (marqueur 4)"), Attribut_Localisation("_#0883")]
			ZONE_CONFIGURABLE_3_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 4), Description("Zone configurable 4 (marqueur 4)"), Attribut_Localisation("_#0884")]
			ZONE_CONFIGURABLE_4_MARQUEUR_4_TACHE,

			/// <summary>
			/// Value 118 = 74 + 39 + 5.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 5), Description("Zone configurable 5 (marqueur 4)"), Attribut_Localisation("_#0885")]
			ZONE_CONFIGURABLE_5_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 6), Description("Zone configurable 6 (marqueur 4)"), Attribut_Localisation("_#0886")]
			ZONE_CONFIGURABLE_6_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 7), Description("Zone configurable 7 (marqueur 4)"), Attribut_Localisation("_#0887")]
			ZONE_CONFIGURABLE_7_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 8), Description("Zone configurable 8 (marqueur 4)"), Attribut_Localisation("_#0888")]
			ZONE_CONFIGURABLE_8_MARQUEUR_4_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 9), Description("Zone configurable 9 (marqueur 4)"), Attribut_Localisation("_#0889")]
			ZONE_CONFIGURABLE_9_MARQUEUR_4_TACHE,

			/// <summary>
			/// Value 123, the last member of marker 4.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 4, 10), Description("Zone configurable 10 (marqueur 4)"), Attribut_Localisation("_#0890")]
			ZONE_CONFIGURABLE_10_MARQUEUR_4_TACHE,

			/// <summary>
			/// Marker 5 block starts at 124, which is 72 + 52.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 5), Description("Statut du marqueur 5"), Attribut_Localisation("_#0723")]
			STATUT_MARQUEUR_5_TACHE,

			/// <summary>
			/// Value 125 = 73 + 52.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 5), Description("Date de réception prévue (marqueur 5)"), Attribut_Localisation("_#0891")]
			DATE_1_MARQUEUR_5_TACHE,

			/// <summary>
			/// Value 126 = 74 + 52.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 5), Description("Date de réception effective (marqueur 5)"), Attribut_Localisation("_#0880")]
			DATE_2_MARQUEUR_5_TACHE,

			/// <summary>
			/// Value 127 = 74 + 52 + 1. Marker 5's zones run to 136.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 1), Description("Zone configurable 1 (marqueur 5)"), Attribut_Localisation("_#0892")]
			ZONE_CONFIGURABLE_1_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 2), Description("Zone configurable 2 (marqueur 5)"), Attribut_Localisation("_#0893")]
			ZONE_CONFIGURABLE_2_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 3), Description("Zone configurable 3 (marqueur 5)"), Attribut_Localisation("_#0894")]
			ZONE_CONFIGURABLE_3_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 4), Description("Zone configurable 4 (marqueur 5)"), Attribut_Localisation("_#0895")]
			ZONE_CONFIGURABLE_4_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 5), Description("Zone configurable 5 (marqueur 5)"), Attribut_Localisation("_#0896")]
			ZONE_CONFIGURABLE_5_MARQUEUR_5_TACHE,

			/// <summary>
			/// Value 132 = 74 + 52 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 6), Description("Zone configurable 6 (marqueur 5)"), Attribut_Localisation("_#0897")]
			ZONE_CONFIGURABLE_6_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 7), Description("Zone configurable 7 (marqueur 5)"), Attribut_Localisation("_#0898")]
			ZONE_CONFIGURABLE_7_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 8), Description("Zone configurable 8 (marqueur 5)"), Attribut_Localisation("_#0899")]
			ZONE_CONFIGURABLE_8_MARQUEUR_5_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 9), Description("Zone configurable 9 (marqueur 5)"), Attribut_Localisation("_#0900")]
			ZONE_CONFIGURABLE_9_MARQUEUR_5_TACHE,

			/// <summary>
			/// Value 136, marker 5 zone 10. Marker 6's status follows at 137.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 5, 10), Description("Zone configurable 10 (marqueur 5)"), Attribut_Localisation("_#0901")]
			ZONE_CONFIGURABLE_10_MARQUEUR_5_TACHE,

			/// <summary>
			/// Marker 6 block starts at 137, which is 72 + 65.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 6), Description("Statut du marqueur 6"), Attribut_Localisation("_#0837")]
			STATUT_MARQUEUR_6_TACHE,

			/// <summary>
			/// Value 138 = 73 + 65.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 6), Description("Date de réception prévue (marqueur 6)"), Attribut_Localisation("_#0902")]
			DATE_1_MARQUEUR_6_TACHE,

			/// <summary>
			/// Value 139 = 74 + 65.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 6), Description("Date de réception effective (marqueur 6)"), Attribut_Localisation("_#0903")]
			DATE_2_MARQUEUR_6_TACHE,

			/// <summary>
			/// Value 140 = 74 + 65 + 1. Marker 6's zones run to 149.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 1), Description("Zone configurable 1 (marqueur 6)"), Attribut_Localisation("_#0904")]
			ZONE_CONFIGURABLE_1_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 2), Description("Zone configurable 2 (marqueur 6)"), Attribut_Localisation("_#0905")]
			ZONE_CONFIGURABLE_2_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 3), Description("Zone configurable 3 (marqueur 6)"), Attribut_Localisation("_#0906")]
			ZONE_CONFIGURABLE_3_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 4), Description("Zone configurable 4 (marqueur 6)"), Attribut_Localisation("_#0907")]
			ZONE_CONFIGURABLE_4_MARQUEUR_6_TACHE,

			/// <summary>
			/// Value 144 = 74 + 65 + 5.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 5), Description("Zone configurable 5 (marqueur 6)"), Attribut_Localisation("_#0908")]
			ZONE_CONFIGURABLE_5_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 6), Description("Zone configurable 6 (marqueur 6)"), Attribut_Localisation("_#0909")]
			ZONE_CONFIGURABLE_6_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 7), Description("Zone configurable 7 (marqueur 6)"), Attribut_Localisation("_#0910")]
			ZONE_CONFIGURABLE_7_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 8), Description("Zone configurable 8 (marqueur 6)"), Attribut_Localisation("_#0911")]
			ZONE_CONFIGURABLE_8_MARQUEUR_6_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 9), Description("Zone configurable 9 (marqueur 6)"), Attribut_Localisation("_#0912")]
			ZONE_CONFIGURABLE_9_MARQUEUR_6_TACHE,

			/// <summary>
			/// Value 149, the last member of marker 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 6, 10), Description("Zone configurable 10 (marqueur 6)"), Attribut_Localisation("_#0913")]
			ZONE_CONFIGURABLE_10_MARQUEUR_6_TACHE,

			/// <summary>
			/// Marker 7 block starts at 150, which is 72 + 78.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 7), Description("Statut du marqueur 7"), Attribut_Localisation("_#0840")]
			STATUT_MARQUEUR_7_TACHE,

			/// <summary>
			/// Value 151 = 73 + 78.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 7), Description("Date de réception prévue (marqueur 7)"), Attribut_Localisation("_#0914")]
			DATE_1_MARQUEUR_7_TACHE,

			/// <summary>
			/// Value 152 = 74 + 78.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 7), Description("Date de réception effective (marqueur 7)"), Attribut_Localisation("_#0915")]
			DATE_2_MARQUEUR_7_TACHE,

			/// <summary>
			/// Value 153 = 74 + 78 + 1. Marker 7's zones run to 162.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 1), Description("Zone configurable 1 (marqueur 7)"), Attribut_Localisation("_#0916")]
			ZONE_CONFIGURABLE_1_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 2), Description("Zone configurable 2 (marqueur 7)"), Attribut_Localisation("_#0917")]
			ZONE_CONFIGURABLE_2_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 3), Description("Zone configurable 3 (marqueur 7)"), Attribut_Localisation("_#0918")]
			ZONE_CONFIGURABLE_3_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 4), Description("Zone configurable 4 (marqueur 7)"), Attribut_Localisation("_#0919")]
			ZONE_CONFIGURABLE_4_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 5), Description("Zone configurable 5 (marqueur 7)"), Attribut_Localisation("_#0920")]
			ZONE_CONFIGURABLE_5_MARQUEUR_7_TACHE,

			/// <summary>
			/// Value 158 = 74 + 78 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 6), Description("Zone configurable 6 (marqueur 7)"), Attribut_Localisation("_#0921")]
			ZONE_CONFIGURABLE_6_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 7), Description("Zone configurable 7 (marqueur 7)"), Attribut_Localisation("_#0922")]
			ZONE_CONFIGURABLE_7_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 8), Description("Zone configurable 8 (marqueur 7)"), Attribut_Localisation("_#0923")]
			ZONE_CONFIGURABLE_8_MARQUEUR_7_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 9), Description("Zone configurable 9 (marqueur 7)"), Attribut_Localisation("_#0924")]
			ZONE_CONFIGURABLE_9_MARQUEUR_7_TACHE,

			/// <summary>
			/// Value 162, marker 7 zone 10. Marker 8's status follows at 163.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 7, 10), Description("Zone configurable 10 (marqueur 7)"), Attribut_Localisation("_#0925")]
			ZONE_CONFIGURABLE_10_MARQUEUR_7_TACHE,

			/// <summary>
			/// Marker 8 block starts at 163, which is 72 + 91.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 8), Description("Statut du marqueur 8"), Attribut_Localisation("_#0843")]
			STATUT_MARQUEUR_8_TACHE,

			/// <summary>
			/// Value 164 = 73 + 91.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 8), Description("Date de réception prévue (marqueur 8)"), Attribut_Localisation("_#0926")]
			DATE_1_MARQUEUR_8_TACHE,

			/// <summary>
			/// Value 165 = 74 + 91.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 8), Description("Date de réception effective (marqueur 8)"), Attribut_Localisation("_#0927")]
			DATE_2_MARQUEUR_8_TACHE,

			/// <summary>
			/// Value 166 = 74 + 91 + 1. Marker 8's zones run to 175.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 1), Description("Zone configurable 1 (marqueur 8)"), Attribut_Localisation("_#0928")]
			ZONE_CONFIGURABLE_1_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 2), Description("Zone configurable 2 (marqueur 8)"), Attribut_Localisation("_#0929")]
			ZONE_CONFIGURABLE_2_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 3), Description("Zone configurable 3 (marqueur 8)"), Attribut_Localisation("_#0930")]
			ZONE_CONFIGURABLE_3_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 4), Description("Zone configurable 4 (marqueur 8)"), Attribut_Localisation("_#0931")]
			ZONE_CONFIGURABLE_4_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 5), Description("Zone configurable 5 (marqueur 8)"), Attribut_Localisation("_#0932")]
			ZONE_CONFIGURABLE_5_MARQUEUR_8_TACHE,

			/// <summary>
			/// Value 171 = 74 + 91 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 6), Description("Zone configurable 6 (marqueur 8)"), Attribut_Localisation("_#0933")]
			ZONE_CONFIGURABLE_6_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 7), Description("Zone configurable 7 (marqueur 8)"), Attribut_Localisation("_#0934")]
			ZONE_CONFIGURABLE_7_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 8), Description("Zone configurable 8 (marqueur 8)"), Attribut_Localisation("_#0935")]
			ZONE_CONFIGURABLE_8_MARQUEUR_8_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 9), Description("Zone configurable 9 (marqueur 8)"), Attribut_Localisation("_#0936")]
			ZONE_CONFIGURABLE_9_MARQUEUR_8_TACHE,

			/// <summary>
			/// Value 175, the last member of marker 8.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 8, 10), Description("Zone configurable 10 (marqueur 8)"), Attribut_Localisation("_#0937")]
			ZONE_CONFIGURABLE_10_MARQUEUR_8_TACHE,

			/// <summary>
			/// Marker 9 block starts at 176, which is 72 + 104.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 9), Description("Statut du marqueur 9"), Attribut_Localisation("_#0846")]
			STATUT_MARQUEUR_9_TACHE,

			/// <summary>
			/// Value 177 = 73 + 104.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 9), Description("Date de réception prévue (marqueur 9)"), Attribut_Localisation("_#0938")]
			DATE_1_MARQUEUR_9_TACHE,

			/// <summary>
			/// Value 178 = 74 + 104.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 9), Description("Date de réception effective (marqueur 9)"), Attribut_Localisation("_#0939")]
			DATE_2_MARQUEUR_9_TACHE,

			/// <summary>
			/// Value 179 = 74 + 104 + 1. Marker 9's zones run to 188.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 1), Description("Zone configurable 1 (marqueur 9)"), Attribut_Localisation("_#0940")]
			ZONE_CONFIGURABLE_1_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 2), Description("Zone configurable 2 (marqueur 9)"), Attribut_Localisation("_#0941")]
			ZONE_CONFIGURABLE_2_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 3), Description("Zone configurable 3 (marqueur 9)"), Attribut_Localisation("_#0942")]
			ZONE_CONFIGURABLE_3_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 4), Description("Zone configurable 4 (marqueur 9)"), Attribut_Localisation("_#0943")]
			ZONE_CONFIGURABLE_4_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 5), Description("Zone configurable 5 (marqueur 9)"), Attribut_Localisation("_#0944")]
			ZONE_CONFIGURABLE_5_MARQUEUR_9_TACHE,

			/// <summary>
			/// Value 184 = 74 + 104 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 6), Description("Zone configurable 6 (marqueur 9)"), Attribut_Localisation("_#0945")]
			ZONE_CONFIGURABLE_6_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 7), Description("Zone configurable 7 (marqueur 9)"), Attribut_Localisation("_#0946")]
			ZONE_CONFIGURABLE_7_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 8), Description("Zone configurable 8 (marqueur 9)"), Attribut_Localisation("_#0947")]
			ZONE_CONFIGURABLE_8_MARQUEUR_9_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 9), Description("Zone configurable 9 (marqueur 9)"), Attribut_Localisation("_#0948")]
			ZONE_CONFIGURABLE_9_MARQUEUR_9_TACHE,

			/// <summary>
			/// Value 188, marker 9 zone 10. Marker 10's status follows at 189.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 9, 10), Description("Zone configurable 10 (marqueur 9)"), Attribut_Localisation("_#0949")]
			ZONE_CONFIGURABLE_10_MARQUEUR_9_TACHE,

			/// <summary>
			/// Marker 10 block starts at 189, which is 72 + 117. Its ten zones run from 192 to 201.
			/// </summary>
			[Attribut_Procedure("Marqueur_Etat", eObjetSource.claAppTache, false, 10), Description("Statut du marqueur 10"), Attribut_Localisation("_#0849")]
			STATUT_MARQUEUR_10_TACHE,

			/// <summary>
			/// Value 190 = 73 + 117, the highest DATE_1 in the enum.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Prevue", eObjetSource.claAppTache, false, 10), Description("Date de réception prévue (marqueur 10)"), Attribut_Localisation("_#0950")]
			DATE_1_MARQUEUR_10_TACHE,

			/// <summary>
			/// Value 191 = 74 + 117.
			/// </summary>
			[Attribut_Procedure("Marqueur_Date_Reception_Effective", eObjetSource.claAppTache, false, 10), Description("Date de réception effective (marqueur 10)"), Attribut_Localisation("_#0951")]
			DATE_2_MARQUEUR_10_TACHE,

			/// <summary>
			/// Value 192 = 74 + 117 + 1, the first zone of the last block. Its attribute passes 10,
			/// 1.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 1), Description("Zone configurable 1 (marqueur 10)"), Attribut_Localisation("_#0952")]
			ZONE_CONFIGURABLE_1_MARQUEUR_10_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 2), Description("Zone configurable 2 (marqueur 10)"), Attribut_Localisation("_#0953")]
			ZONE_CONFIGURABLE_2_MARQUEUR_10_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 3), Description("Zone configurable 3 (marqueur 10)"), Attribut_Localisation("_#0954")]
			ZONE_CONFIGURABLE_3_MARQUEUR_10_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 4), Description("Zone configurable 4 (marqueur 10)"), Attribut_Localisation("_#0955")]
			ZONE_CONFIGURABLE_4_MARQUEUR_10_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 5), Description("Zone configurable 5 (marqueur 10)"), Attribut_Localisation("_#0956")]
			ZONE_CONFIGURABLE_5_MARQUEUR_10_TACHE,

			/// <summary>
			/// Value 197 = 74 + 117 + 6.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 6), Description("Zone configurable 6 (marqueur 10)"), Attribut_Localisation("_#0957")]
			ZONE_CONFIGURABLE_6_MARQUEUR_10_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 7), Description("Zone configurable 7 (marqueur 10)"), Attribut_Localisation("_#0958")]
			ZONE_CONFIGURABLE_7_MARQUEUR_10_TACHE,

			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 8), Description("Zone configurable 8 (marqueur 10)"), Attribut_Localisation("_#0959")]
			ZONE_CONFIGURABLE_8_MARQUEUR_10_TACHE,

			/// <summary>
			/// Value 200 = 74 + 117 + 9, the next-to-last member. Casting an int above 201 to this
			/// enum compiles and runs but gives a value with no member name, so Enum.IsDefined is
			/// needed to tell the two apart.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 9), Description("Zone configurable 9 (marqueur 10)"), Attribut_Localisation("_#0960")]
			ZONE_CONFIGURABLE_9_MARQUEUR_10_TACHE,

			/// <summary>
			/// Last member, with value 201. A member appended after it needs a comma added to this
			/// line, and it leaves all existing numbers unchanged, unlike an insertion anywhere
			/// above.
			/// </summary>
			[Attribut_Procedure("Marqueur_Zone_Configurable", eObjetSource.claAppTache, false, 10, 10), Description("Zone configurable 10 (marqueur 10)"), Attribut_Localisation("_#0961")]
			ZONE_CONFIGURABLE_10_MARQUEUR_10_TACHE
		}
	}
}
