/*
 * Declares the shared enumerations of the planning application. Many members carry attributes that
 * pair them with data: a key string in Description, a CLR type in TypeConverterAttribute, a
 * default in DefaultValue, and localisation, visibility, source or colour data in the Attribut_*
 * attributes. Attributes on enum fields can only be read by reflection, and nothing in this file
 * reads them. The numbers behind the members also matter: several enums start at 1 or 3, skip
 * ranges or mix signs, so declaration order and numeric value often differ.
 */
using System;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Drawing.Text;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Forms = System.Windows.Forms; 
namespace ObvaLio
{
	/// <summary>
	/// Each key pairs a Description string with the int type and a default. The default start and
	/// end pairs chain together: Matin ends at 780 where Apres_Midi starts, Apres_Midi ends at 1260
	/// where Nuit starts, and Nuit ends at 300 where Matin starts.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eCleSysRegistre_Ressources_Secondaires
	{
		/// <summary>
		/// The Jour defaults, 420 to 1080, overlap both the Matin range (300 to 780) and the
		/// Apres_Midi range (780 to 1260). The Jour range is not part of the chain the other three
		/// form.
		/// </summary>
		[Description("Heure_Debut_Faction_Jour")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(420)]
		Heure_Debut_Faction_Jour,
		[Description("Heure_Fin_Faction_Jour")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(1080)]
		Heure_Fin_Faction_Jour,
		[Description("Heure_Debut_Faction_Matin")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(300)]
		Heure_Debut_Faction_Matin,
		[Description("Heure_Fin_Faction_Matin")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(780)]
		Heure_Fin_Faction_Matin,
		[Description("Heure_Debut_Faction_Apres_Midi")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(780)]
		Heure_Debut_Faction_Apres_Midi,
		[Description("Heure_Fin_Faction_Apres_Midi")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(1260)]
		Heure_Fin_Faction_Apres_Midi,
		[Description("Heure_Debut_Faction_Nuit")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(1260)]
		Heure_Debut_Faction_Nuit,
		/// <summary>
		/// This is the only pair whose default end (300) is lower than its default start (1260). A
		/// check that start comes before end would reject this default pair.
		/// </summary>
		[Description("Heure_Fin_Faction_Nuit")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(300)]
		Heure_Fin_Faction_Nuit,
		[Description("Couleur_Faction_Jour")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(-1)]
		Couleur_Faction_Jour,
		[Description("Couleur_Faction_Matin")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(-3342337)]
		Couleur_Faction_Matin,
		[Description("Couleur_Faction_Apres_Midi")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(-2818131)]
		Couleur_Faction_Apres_Midi,
		[Description("Couleur_Faction_Nuit")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(-13108)]
		Couleur_Faction_Nuit
	}
	/// <summary>
	/// Keys with no DefaultValue carry only a key string and a type. These are the ten labels, the
	/// ten types, Largeur_Marqueurs, Masquer_Saisie_Qte_Realisee and the two transition flags.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eCleSysRegistre_Taches
	{
		/// <summary>
		/// The ten label keys and the ten type keys follow one pattern. label_param_N is a string
		/// and type_param_N is a long, for N from 1 to 10. Adding an eleventh means adding both
		/// members.
		/// </summary>
		[Description("label_param_1")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_1,
		[Description("label_param_2")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_2,
		[Description("label_param_3")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_3,
		[Description("label_param_4")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_4,
		[Description("label_param_5")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_5,
		[Description("label_param_6")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_6,
		[Description("label_param_7")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_7,
		[Description("label_param_8")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_8,
		[Description("label_param_9")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_9,
		[Description("label_param_10")]
		[TypeConverterAttribute(typeof(string))]
		Label_Parametrable_10,
		[Description("largeur_marqueurs")]
		[TypeConverterAttribute(typeof(int))]
		Largeur_Marqueurs,
		[Description("Masquer_saisie_qte_realisee")]
		[TypeConverterAttribute(typeof(bool))]
		Masquer_Saisie_Qte_Realisee,
		[Description("mode_temps_transition")]
		[TypeConverterAttribute(typeof(bool))]
		Mode_Temps_Transition,
		[Description("type_param_1")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_1,
		[Description("type_param_2")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_2,
		[Description("type_param_3")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_3,
		[Description("type_param_4")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_4,
		[Description("type_param_5")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_5,
		[Description("type_param_6")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_6,
		[Description("type_param_7")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_7,
		[Description("type_param_8")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_8,
		[Description("type_param_9")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_9,
		[Description("type_param_10")]
		[TypeConverterAttribute(typeof(long))]
		Type_Parametrable_10,
		/// <summary>
		/// The (short) cast selects the short constructor of DefaultValueAttribute, so the boxed
		/// default is a short and matches the declared short type. Without the cast, the literal 1
		/// would be stored as an int.
		/// </summary>
		[Description("methode_calcul_duree_restante")]
		[TypeConverterAttribute(typeof(short))]
		[DefaultValue((short)1)]
		Methode_Calcul_Temps_Restant,
		/// <summary>
		/// These defaults are written as hour times 60: 8 * 60 gives 480, 17 * 60 gives 1020 and 10
		/// * 60 gives 600. That is the same scale as the 420 and 1080 defaults of
		/// eCleSysRegistre_Ressources_Secondaires, since 420 = 7 * 60.
		/// </summary>
		[Description("Heure_defaut_debut_au_plus_tot")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(8 * 60)]
		Heure_defaut_debut_au_plus_tot,
		[Description("Heure_defaut_fin_au_plus_tard")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(17 * 60)]
		Heure_defaut_fin_au_plus_tard,
		/// <summary>
		/// The Description string drops the "defaut" that appears in the member name. The attribute
		/// carries the Description text, not the member name.
		/// </summary>
		[Description("Heure_reception_prevue")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(10 * 60)]
		Heure_defaut_reception_prevue,
		[Description("Pas_elementaire_taches")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(30)]
		Pas_Elementaire_Taches,
		[Description("Duree_Defaut_taches")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(60)]
		Duree_Defaut_Taches,
		[Description("Methode_Recalcul_Changement_Machine")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(1)]
		Methode_Recalcul_Changement_Machine,
		[Description("Activer_Methode_Saisie_Temps_Defaut")]
		[TypeConverterAttribute(typeof(bool))]
		[DefaultValue(false)]
		Activer_Methode_Saisie_Temps_Defaut,
		[Description("Methode_Saisie_Temps_Defaut")]
		[TypeConverterAttribute(typeof(int))]
		[DefaultValue(0)]
		Methode_Saisie_Temps_Defaut,
		[Description("Forcer_Methode_Saisie_Temps_Defaut")]
		[TypeConverterAttribute(typeof(bool))]
		[DefaultValue(false)]
		Forcer_Methode_Saisie_Temps_Defaut,
		/// <summary>
		/// This key and Mode_Temps_Transition are separate bool keys, each with no default. Nothing
		/// in the enum links their values.
		/// </summary>
		[Description("mode_temps_transition_desactive")]
		[TypeConverterAttribute(typeof(bool))]
		Desactive_Mode_Temps_Transition,
		/// <summary>
		/// The last two flags default to true. Every other bool key here either defaults to false
		/// or has no default.
		/// </summary>
		[Description("active_horizon_recalcul_taches")]
		[TypeConverterAttribute(typeof(bool))]
		[DefaultValue(true)]
		Active_Horizon_Recalcul_Tache,
		[Description("affiche_avertissement_transition")]
		[TypeConverterAttribute(typeof(bool))]
		[DefaultValue(true)]
		Affiche_Avertissement_Transition
	}
	/// <summary>
	/// C# accepts two enum members with the same value without warning. COULEUR_TOUTES_TACHES
	/// (-254), COULEUR_MEME_GAMME (-256) and COULEUR_RECHERCHE (-257) sit one or two apart, so
	/// check any new member in that range against them by hand.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eCouleurs
	{
		XGANTT_COULEUR_NULLE = -99999999,
		COULEUR_ARGB_GROUPE_RESSOURCE = -5383962,
		COULEUR_ARGB_ZONE_INACTIVITE = -3223858,
		COULEUR_ARGB_ZONE_INACTIVITE_BACKGROUND = -421996328,
		COULEUR_ARGB_TITRE_BLEU = -10185235,
		COULEUR_MEME_GAMME = -256,
		COULEUR_RECHERCHE = -257,
		COULEUR_TOUTES_TACHES = -254
	}
	/// <summary>
	/// Aucun is the only member with Attribut_Visible(false) and the only one with
	/// Attribut_Source(""). Bouton is pinned to 1 and the rest count on from it: BoutonSiSauve 2,
	/// Ouverture 3, Fermeture 4, Sauvegarde 5, Automatique 6. Reordering these members changes
	/// those numbers.
	/// </summary>
	public enum eDeclencheurPlugin
	{
		[Attribut_Localisation("_#1529")]
		[Attribut_Source_Localisation("1")]
		[Description("")]
		[Attribut_Visible(false)]
		[Attribut_Source("")]
		Aucun = 0,
		[Attribut_Localisation("_#1428")]
		[Attribut_Source_Localisation("1")]
		[Description("Au clic sur un bouton")]
		[Attribut_Visible(true)]
		Bouton = 1,
		[Attribut_Localisation("_#1429")]
		[Attribut_Source_Localisation("1")]
		[Description("Au clic sur un bouton et planning sauvegardé")]
		[Attribut_Visible(true)]
		BoutonSiSauve,
		[Attribut_Localisation("_#1430")]
		[Attribut_Source_Localisation("1")]
		[Description("A l'ouverture du planning")]
		[Attribut_Visible(true)]
		Ouverture,
		[Attribut_Localisation("_#1431")]
		[Attribut_Source_Localisation("1")]
		[Description("A la fermeture du planning")]
		[Attribut_Visible(true)]
		Fermeture,
		[Attribut_Localisation("_#1432")]
		[Attribut_Source_Localisation("1")]
		[Description("A chaque sauvegarde du planning")]
		[Attribut_Visible(true)]
		Sauvegarde,
		[Attribut_Localisation("_#1433")]
		[Attribut_Source_Localisation("1")]
		[Description("Automatiquement")]
		[Attribut_Visible(true)]
		Automatique
	}
	/// <summary>
	/// The enum is backed by short rather than int. Its members number Execution 0, ComptageOuTest
	/// 1 and Construction 2.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eDemandeRequeteSQL : short
	{
		Execution,
		ComptageOuTest,
		Construction
	}
	public enum eDeplacementDestination
	{
		Aucun,
		Premier,
		Precedent,
		Suivant,
		Dernier
	}
	public enum eDeplacementType
	{
		Gamme,
		Ressource
	}
	/// <summary>
	/// Numbering starts at 1, running from password_user 1 to client_serveur 4.
	/// default(eDomaineCrypto) is therefore 0, which names no member.
	/// </summary>
	public enum eDomaineCrypto
	{
		password_user = 1,
		password_registre,
		fichier_ini,
		client_serveur
	}
	/// <summary>
	/// Aucun is -1, so default(eEtatTache) is Non_Commencee (0), not Aucun.
	/// </summary>
	public enum eEtatTache
	{
		Aucun = -1,
		Non_Commencee = 0,
		Commencee = 1,
		Terminee = 2
	}
	public enum eEtat_Alerte
	{
		Non_Acquittee = 0,
		Acquittee,
		Acquittee_Permanent
	}
	/// <summary>
	/// Values start at 1, so a zero-initialised field of this type matches no named member.
	/// </summary>
	public enum eFamille_Alerte
	{
		Erreur_Lies_Process = 1,
		Erreur_Incoherence = 2,
		Notifications_Incoherence = 3
	}
	/// <summary>
	/// Positive values 0 to 3 and negative values -1 to -5 are declared out of numeric order. For
	/// example, Alertes_manuelle (-3) is declared before Alertes_en_erreur_incoherence (-1). A cast
	/// from int picks by value, not by position.
	/// </summary>
	public enum eFiltre_Special_ALerte
	{
		Toutes_les_alertes = 0,
		Alertes_en_retard = 1,
		Alertes_avec_risque_de_retard = 2,
		Alertes_en_reception_element = 3,
		Alertes_manuelle = -3,
		Alertes_utilisateur = -4,
		Alertes_en_erreur_incoherence = -1,
		Alertes_en_notification_incoherence = -2,
		Alertes_en_cycle = -5
	}
	/// <summary>
	/// Standard is pinned to 1, so Semaine is 2 and Calendrier is 3. As in eSemaineType, 0 names no
	/// member.
	/// </summary>
	public enum eJourType
	{
		Standard = 1,
		Semaine,
		Calendrier
	}
	/// <summary>
	/// Each mode carries a localisation key, a source and a Description text. Aucun is 0,
	/// Automatique 1 and Manuel 2.
	/// </summary>
	public enum eModeExportAutomatique
	{
		[Attribut_Localisation("_#0007")]
		[Attribut_Source_Localisation("1")]
		[Description("Aucun")]
		Aucun = 0,
		[Attribut_Localisation("_#1809")]
		[Attribut_Source_Localisation("1")]
		[Description("Automatique")]
		Automatique,
		[Attribut_Localisation("_#1810")]
		[Attribut_Source_Localisation("1")]
		[Description("Manuel")]
		Manuel
	}
	/// <summary>
	/// Inactive is 0, so default(eModeSaisie) and any field not yet set read as Inactive.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eModeSaisie
	{
		Inactive = 0,
		Consultation = 1,
		Creation = 2,
		Modification = 3,
		Duplication = 4
	}
	/// <summary>
	/// Values are implicit, from DebutCalendrier 0 through Selection 7 to ScrollSuivantEcran 13.
	/// Inserting a member shifts every member after it.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eNavigationXgantt
	{
		DebutCalendrier,
		DebutPlanning,
		EcranPrecedent,
		Aujourdhui,
		EcranSuivant,
		FinPlanning,
		FinCalendrier,
		Selection,
		DateDebutAidePlanification,
		DateFinAidePlanification,
		ScrollPrecedent,
		ScrollSuivant,
		ScrollPrecedentEcran,
		ScrollSuivantEcran
	}
	/// <summary>
	/// Levels are declared highest first, from SuperUtilisateur 4 down to Consultation 1. No member
	/// has 0, which is the default of the type.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eNiveauAccesUtilisateur
	{
		NiveauAcces_SuperUtilisateur = 4,
		NiveauAcces_Modification = 3,
		NiveauAcces_ModificationRestreinte = 2,
		NiveauAcces_Consultation = 1
	}
	/// <summary>
	/// Codes come in blocks of ten, and members without a value count on from the previous one.
	/// That gives 101 and 102 after 100, 111 and 112 after 110, 121 and 122 after 120, 151 after
	/// 150, 161 after 160, and 171 after 170. Inserting a member before an implicit one changes
	/// that member's code.
	/// </summary>
	public enum eNumero_Alerte
	{
		NCT_Notification_Unlock = 100,
		NCT_Notification_Unlock_Start,
		NCT_Notification_UnPlanif,
		FONCT_Notification_Risk_Trop_Tard = 110,
		FONCT_Notification_Trop_Tot,
		AP_Notification_Inco_Tache_Amont,
		FONCT_Notification_Trop_Tard = 120,
		AP_Notification_Inco_Tache_Prec,
		AP_Notification_Inco_Tache_Suiv,
		MARQ_Notification_Date_Recep = 130,
		FONCT_Erreur_Trop_Tot = 140,
		MAN_Notification_Alerte_Manuelle = 150,
		MEMO_Notification_Alerte,
		AP_Erreur_Inco_Tache_Aval = 160,
		AP_Erreur_Inco_Tache_Amont,
		NCT_Erreur_Task_Start_Declare = 170,
		NCT_Erreur_Task_End_Declare,
		/// <summary>
		/// 179 is set just below FONCT_Tache_Incompatible (180). An implicit member added after it
		/// would take 180 and collide.
		/// </summary>
		FONCT_Tache_Operation_Incompatible = 179,
		FONCT_Tache_Incompatible = 180,
		CYCL_Erreur_Cycle = 200,
		CYCL_Erreur_Cycle_Detecter = 201,
		CYCL_Erreur_Deplacement_Impossible = 202
	}
	public enum eObjetSource
	{
		claAppTache = 0,
		Lien = 1,
		Tache_Commentaire = 2,
		Tache_Information_Process = 3
	}
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum ePorteeRessource
	{
		Global,
		Groupe,
		Ressource
	}
	/// <summary>
	/// Each value is a distinct power of two: 1, 2, 4, 8 and 16. A set of privileges combined with
	/// | can therefore be split again with &amp;. Configuration_Donnees_Technique (4) is declared
	/// last, out of numeric order. The enum has no [Flags], so ToString on a combined value prints
	/// a number.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum ePrivilegesUtilisateur
	{
		Configuration_Planning = 1,
		Configuration_Ordonnancement = 2,
		Configuration_Calendriers = 8,
		Configuration_Entites = 16,
		Configuration_Donnees_Technique = 4
	}
	/// <summary>
	/// TypeConverterAttribute pairs each style with a CLR type. Date and DateTime both map to
	/// DateTime. Montant maps to int while Montant2d maps to double. DureeH and DureeJ both map to
	/// int.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSchemaStyleChampListe
	{
		[TypeConverterAttribute(typeof(string))]
		String = 0,
		[TypeConverterAttribute(typeof(DateTime))]
		Date = 1,
		[TypeConverterAttribute(typeof(DateTime))]
		DateTime = 2,
		[TypeConverterAttribute(typeof(bool))]
		Boolean = 3,
		[TypeConverterAttribute(typeof(int))]
		Integer = 4,
		[TypeConverterAttribute(typeof(double))]
		Pourcent = 5,
		[TypeConverterAttribute(typeof(int))]
		Montant = 6,
		[TypeConverterAttribute(typeof(double))]
		PoidsT = 7,
		[TypeConverterAttribute(typeof(double))]
		Surface = 8,
		[TypeConverterAttribute(typeof(double))]
		PoidsKG = 9,
		[TypeConverterAttribute(typeof(double))]
		Decimal = 10,
		[TypeConverterAttribute(typeof(string))]
		Text = 11,
		[TypeConverterAttribute(typeof(double))]
		Montant2d = 12,
		[TypeConverterAttribute(typeof(int))]
		DureeH = 13,
		[TypeConverterAttribute(typeof(int))]
		DureeJ = 14,
		[TypeConverterAttribute(typeof(long))]
		Long = 15
	}
	public enum eSemaineType
	{
		Standard = 1,
		Exceptionnelle
	}
	public enum eSourceDonneReference
	{
		Tache = 0,
		Entite = 1,
		Ressource = 2,
		InformationProcess = 3
	}
	/// <summary>
	/// The Description string, not the member name, is the text each member carries, and the two
	/// differ in several places. For example, Echelles_Des_Temps carries "Echelle_de_Temps".
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistreUtilisateur
	{
		[Description("Planning")]
		Planning = 0,
		[Description("Echelle_de_Temps")]
		Echelles_Des_Temps = 1,
		[Description("Fenetre_Principale")]
		Fenetre_Principale = 2,
		[Description("Fenetre_Detail_Tache ")]
		Fenetre_Detail_Tache = 3,
		[Description("Fenetre_Recherche_Tache")]
		Fenetre_Recherche_Tache = 4,
		[Description("Recherche_Tache_Option")]
		Recherche_Tache_Option = 5,
		[Description("Histogramme_Charge")]
		Histogramme_Charge = 6,
		[Description("Menu_Ribbon")]
		Menu_Ribbon = 7,
		[Description("Fenetre_Liste_Tache")]
		Fenetre_Liste_Alertes = 8,
		[Description("Fenetre_Odonnancer_Ressource")]
		Fenetre_Ordonnancer_Ressource = 9,
		[Description("Fenetre_Gamme_Courante")]
		Fenetre_Gamme_Courante = 10,
		[Description("Fenetre_Localisateur")]
		Fenetre_Localisateur = 11,
		[Description("Fenetre_Gamme_Courante_Mode_Gamme")]
		Fenetre_Gamme_Courante_Mode_Gamme = 12
	}
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Alertes
	{
		[Description("options")]
		Options = 0
	}
	/// <summary>
	/// Defaut, Alertes and Taches are 0 to 2. Ressource then jumps to 10, and the members after it
	/// count on to Ressources_Secondaires at 23, leaving 3 to 9 unused.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_General
	{
		[Description("defaut")]
		Defaut = 0,
		[Description("alertes")]
		Alertes,
		[Description("taches")]
		Taches,
		[Description("ressource")]
		Ressource = 10,
		[Description("affichage")]
		Affichage,
		[Description("attribution_couleur")]
		Attribution_Couleur,
		[Description("fenetre_principale")]
		Fenetre_Principale,
		[Description("histogramme")]
		Histogramme,
		[Description("planification")]
		Planification,
		[Description("backup")]
		Backup,
		[Description("import")]
		Import,
		[Description("export")]
		Export,
		[Description("avance")]
		Avance,
		[Description("fenetre_detail_tache")]
		Fenetre_Detail_Tache,
		[Description("fenetre_liste")]
		Fenetre_Liste,
		[Description("calendrier")]
		Calendrier,
		[Description("ressources_secondaires")]
		Ressources_Secondaires
	}
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Information
	{
		[Description("info_database")]
		Information_Base = 0,
		[Description("patch")]
		Patch
	}
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Jours_Feries
	{
		[Description("preference")]
		Preference = 0,
		[Description("stockage_personnalisation")]
		Stockage_Personnalisation
	}
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Master_General
	{
		[Description("securite")]
		securite = 0
	}
	/// <summary>
	/// Numbering starts at 3: Ordonnancement_V2 3, Ordonnancement_V3 4, the five search levels 5 to
	/// 9, and the ressource list 10. 0 names no member.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Ordonnancement
	{
		[Description("ordo_V2")]
		Ordonnancement_V2 = 3,
		[Description("ordo_V3")]
		Ordonnancement_V3,
		[Description("ordo_v3_nic_rech_1")]
		Ordonnancement_V3_Niveau_Recherche_1,
		[Description("ordo_v3_nic_rech_2")]
		Ordonnancement_V3_Niveau_Recherche_2,
		[Description("ordo_v3_nic_rech_3")]
		Ordonnancement_V3_Niveau_Recherche_3,
		[Description("ordo_v3_nic_rech_4")]
		Ordonnancement_V3_Niveau_Recherche_4,
		[Description("ordo_v3_nic_rech_5")]
		Ordonnancement_V3_Niveau_Recherche_5,
		[Description("liste_ordonnancer_ressource")]
		Ordonnancement_liste_ordonnancer_ressource
	}
	/// <summary>
	/// Indisponible (0) and Pret (1) share their localisation keys _#1434 and _#1435 and their
	/// descriptions with eStatutTraitementPlugin. The value 2 differs between the two enums:
	/// Inactif here, EnCours there.
	/// </summary>
	public enum eStatutActivationPlugin
	{
		[Attribut_Localisation("_#1434")]
		[Attribut_Source_Localisation("1")]
		[Description("Indisponible")]
		[Attribut_Visible(true)]
		[Attribut_Source("")]
		Indisponible = 0,
		[Attribut_Localisation("_#1435")]
		[Attribut_Source_Localisation("1")]
		[Description("Prêt")]
		[Attribut_Visible(true)]
		Pret,
		[Attribut_Localisation("_#1518")]
		[Attribut_Source_Localisation("1")]
		[Description("Désactivé")]
		[Attribut_Visible(true)]
		Inactif,
		[Attribut_Localisation("_#1519")]
		[Attribut_Source_Localisation("1")]
		[Description("Erreur initialisation")]
		[Attribut_Visible(true)]
		EnErreurInit
	}
	/// <summary>
	/// Values are explicit from 0 to 5, so Normal is also the default of the type.
	/// </summary>
	public enum eStatutPlanning
	{
		Normal = 0,
		SauvegardeEnCours = 1,
		OrdonnancementEnCours = 2,
		ImportExportEnCours = 3,
		FermetureEnCours = 4,
		AutreTraitements = 5
	}
	/// <summary>
	/// Under [Flags] each non-zero member is its own bit, so Commencer | Verrouiller gives 5 and
	/// Commencer | Terminer gives 3. NonCommencer is 0, so Enum.HasFlag(NonCommencer) returns true
	/// for every value; test for it with == 0 instead.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	[Flags]
	public enum eStatutTache
	{
		[Attribut_Localisation("_#1820")]
		[Attribut_Source_Localisation("1")]
		[Description("Non commencer")]
		[Attribut_Couleur(-1)]
		NonCommencer = 0,
		[Attribut_Localisation("_#1821")]
		[Attribut_Source_Localisation("1")]
		[Description("Commencer")]
		[Attribut_Couleur(0)]
		Commencer = 1,
		[Attribut_Localisation("_#1822")]
		[Attribut_Source_Localisation("1")]
		[Description("Terminer")]
		[Attribut_Couleur(0)]
		Terminer = 2,
		[Attribut_Localisation("_#1823")]
		[Attribut_Source_Localisation("1")]
		[Description("Verrouiller")]
		[Attribut_Couleur(-1)]
		Verrouiller = 4
	}
	/// <summary>
	/// This enum shares values 0 and 1 and their localisation keys with eStatutActivationPlugin.
	/// EnCours (2) and Suspendu (3) are specific to processing.
	/// </summary>
	public enum eStatutTraitementPlugin
	{
		[Attribut_Localisation("_#1434")]
		[Attribut_Source_Localisation("1")]
		[Description("Indisponible")]
		[Attribut_Visible(true)]
		[Attribut_Source("")]
		Indisponible = 0,
		[Attribut_Localisation("_#1435")]
		[Attribut_Source_Localisation("1")]
		[Description("Prêt")]
		[Attribut_Visible(true)]
		Pret,
		[Attribut_Localisation("_#0084")]
		[Attribut_Source_Localisation("1")]
		[Description("Traitement en cours")]
		[Attribut_Visible(true)]
		EnCours,
		[Attribut_Localisation("_#1436")]
		[Attribut_Source_Localisation("1")]
		[Description("Traitement suspendu")]
		[Attribut_Visible(true)]
		Suspendu
	}
	/// <summary>
	/// These numbers do not match eSchemaStyleChampListe: String is 1 here and 0 there, and Long is
	/// 9 here and 15 there. A direct cast between the two enums picks the wrong member; for
	/// example, eSchemaStyleChampListe.String (0) cast to this type gives Group.
	/// </summary>
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eStyleChampListe
	{
		Group = 0,
		String = 1,
		Text = 2,
		Date = 3,
		DateTime = 4,
		Boolean = 5,
		Integer = 6,
		Decimal = 7,
		Pourcent = 8,
		Long = 9
	}
	public enum eStyleProgression
	{
		Full,
		Light
	}
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eTableLibelles
	{
		UniteOeuvre = 0
	}
} 
