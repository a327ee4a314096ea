/*
 * Declares the setting keys, settings chapter codes and list and zone field kinds. Setting members
 * carry a Description string and, on the key enums, a TypeConverter that names the CLR type of the
 * value (String, Int16, Int32, Int64, Boolean, DateTime or Double). Some of them also carry a
 * DefaultValue. These attributes are metadata that can only be read back through reflection. Most
 * time-of-day defaults are written as an hour times 60, for example 8 * 60 = 480, so they hold
 * minutes.
 */
using System;
using System.ComponentModel;


namespace ObvaLio
{
	/// <summary>
	/// cle possible pour les chapitre et sous chapiter des taches de textsystem
	/// XTaches
	/// </summary>
	#region public enum eCleSysRegistre_Taches


	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eCleSysRegistre_Taches
	{		
		/// <summary>
		/// Every member of this enum takes its number from its position, so the ten label keys are
		/// 0 to 9, and inserting a member shifts the number of every member after it.
		/// </summary>
		[Description("label_param_1")]
		[TypeConverter(typeof(System.String))]
		Label_Parametrable_1,	
		
		[Description("label_param_2")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_2,	
		
		[Description("label_param_3")]
		[TypeConverter(typeof(System.String))]
		Label_Parametrable_3,	
		
		[Description("label_param_4")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_4,	
		
		[Description("label_param_5")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_5,	
		
		[Description("label_param_6")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_6,	
		
		[Description("label_param_7")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_7,	
		
		[Description("label_param_8")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_8,	
		
		[Description("label_param_9")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_9,	
		
		[Description("label_param_10")]
		[TypeConverter(typeof(System.String))]		
		Label_Parametrable_10,	
		
		/// <summary>
		/// Largeur_Marqueurs is value 10. Unlike the later Int32 keys, it has no DefaultValue.
		/// </summary>
		[Description("largeur_marqueurs")]
		[TypeConverter(typeof(System.Int32))]		
		Largeur_Marqueurs,	
		
		[Description("Masquer_saisie_qte_realisee")]
		[TypeConverter(typeof(System.Boolean))]		
		Masquer_Saisie_Qte_Realisee,
		
		[Description("mode_temps_transition")]
		[TypeConverter(typeof(System.Boolean))]		
		Mode_Temps_Transition,
	
		/// <summary>
		/// The ten type keys take values 13 to 22 and declare Int64, while the matching label keys
		/// declare String.
		/// </summary>
		[Description("type_param_1")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_1,	
		
		[Description("type_param_2")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_2,	
		
		[Description("type_param_3")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_3,	
		
		[Description("type_param_4")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_4,	
		
		[Description("type_param_5")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_5,	
		
		[Description("type_param_6")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_6,	
		
		[Description("type_param_7")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_7,	
		
		[Description("type_param_8")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_8,	
		
		[Description("type_param_9")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_9,	
		
		[Description("type_param_10")]
		[TypeConverter(typeof(System.Int64))]		
		Type_Parametrable_10,	
		
		/// <summary>
		/// Methode_Calcul_Temps_Restant is value 23. The (short) cast makes the DefaultValue an
		/// Int16, matching its TypeConverter type; an uncast 1 would be held as an Int32.
		/// </summary>
		[Description("methode_calcul_duree_restante")]
		[TypeConverter(typeof(System.Int16))]		
		[DefaultValue((short)1)]
		Methode_Calcul_Temps_Restant,
		
		/// <summary>
		/// 8 * 60 is evaluated at compile time to 480. The end key below gives 17 * 60 = 1020, so
		/// the default window spans 540 minutes.
		/// </summary>
		[Description("Heure_defaut_debut_au_plus_tot")]
		[TypeConverter(typeof(System.Int32))]		
		[DefaultValue(8 * 60)]
		Heure_defaut_debut_au_plus_tot,
		
		[Description("Heure_defaut_fin_au_plus_tard")]
		[TypeConverter(typeof(System.Int32))]				
		[DefaultValue(17 * 60)]
		Heure_defaut_fin_au_plus_tard,

		/// <summary>
		/// The Description text here omits the "defaut" that the member name contains. The default
		/// 600 equals 10 * 60 on the same minute scale as its neighbours.
		/// </summary>
		[Description("Heure_reception_prevue")]
		[TypeConverter(typeof(System.Int32))]				
		[DefaultValue(600)]
		Heure_defaut_reception_prevue,
		
		
		/// <summary>
		/// The default step of 30 and the default duration of 60 on the next key are plain Int32
		/// values; the duration equals two steps.
		/// </summary>
		[Description("Pas_elementaire_taches")]
		[TypeConverter(typeof(System.Int32))]				
		[DefaultValue(30)]
		Pas_Elementaire_Taches,

		
		[Description("Duree_Defaut_taches")]
		[TypeConverter(typeof(System.Int32))]				
		[DefaultValue(60)]
		Duree_Defaut_Taches,
		
		/// <summary>
		/// This recalculation method defaults to 1 as an Int32, whereas
		/// Methode_Calcul_Temps_Restant declares Int16.
		/// </summary>
		[Description("Methode_Recalcul_Changement_Machine")]
		[TypeConverter(typeof(System.Int32))]				
		[DefaultValue(1)]
		Methode_Recalcul_Changement_Machine,
		
		/// <summary>
		/// These three keys, values 30 to 32, share a name stem: an activation flag (default
		/// false), a method number (default 0) and a force flag (default false).
		/// </summary>
		[Description("Activer_Methode_Saisie_Temps_Defaut")]
		[TypeConverter(typeof(System.Boolean))]				
		[DefaultValue(false)]
		Activer_Methode_Saisie_Temps_Defaut,
		
		[Description("Methode_Saisie_Temps_Defaut")]
		[TypeConverter(typeof(System.Int32))]				
		[DefaultValue(0)]
		Methode_Saisie_Temps_Defaut,

		[Description("Forcer_Methode_Saisie_Temps_Defaut")]
		[TypeConverter(typeof(System.Boolean))]				
		[DefaultValue(false)]
		Forcer_Methode_Saisie_Temps_Defaut,

        /// <summary>
        /// Desactive_Mode_Temps_Transition, value 33, is a Boolean key separate from
        /// Mode_Temps_Transition (value 12), with its own Description and no DefaultValue.
        /// </summary>
        [Description("mode_temps_transition_desactive")]
        [TypeConverter(typeof(System.Boolean))]
        Desactive_Mode_Temps_Transition,

        /// <summary>
        /// The last two keys, values 34 and 35, are the only members of this enum whose default is
        /// true.
        /// </summary>
        [Description("active_horizon_recalcul_taches")]
        [TypeConverter(typeof(System.Boolean))]
        [DefaultValue(true)]
        Active_Horizon_Recalcul_Tache,

        [Description("affiche_avertissement_transition")]
        [TypeConverter(typeof(System.Boolean))]
        [DefaultValue(true)]
        Affiche_Avertissement_Transition




    }

	#endregion

    #region public enum eCleSysRegistre_Ressources_Secondaires

    /// <summary>
    /// Holds a start and end hour for each of four factions, then one colour per faction; every
    /// member declares Int32.
    /// </summary>
    [global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eCleSysRegistre_Ressources_Secondaires
    {

        /// <summary>
        /// The day span defaults to 7 * 60 = 420 through 18 * 60 = 1080.
        /// </summary>
        [Description("Heure_Debut_Faction_Jour")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(7 * 60)]
        Heure_Debut_Faction_Jour,

        [Description("Heure_Fin_Faction_Jour")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(18 * 60)]
        Heure_Fin_Faction_Jour,

        [Description("Heure_Debut_Faction_Matin")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(5 * 60)]
        Heure_Debut_Faction_Matin,

        /// <summary>
        /// The morning ends at 13 * 60 = 780, the value where the afternoon starts, and the
        /// afternoon ends at 1260, where the night starts, so consecutive defaults leave no gap.
        /// </summary>
        [Description("Heure_Fin_Faction_Matin")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(13 * 60)]
        Heure_Fin_Faction_Matin,

        [Description("Heure_Debut_Faction_Apres_Midi")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(13 * 60)]
        Heure_Debut_Faction_Apres_Midi,

        [Description("Heure_Fin_Faction_Apres_Midi")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(21 * 60)]
        Heure_Fin_Faction_Apres_Midi,

        [Description("Heure_Debut_Faction_Nuit")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(21 * 60)]
        Heure_Debut_Faction_Nuit,

        /// <summary>
        /// The night end, 5 * 60 = 300, is below its start of 1260, the only such pair here. Read
        /// as times of day, the span crosses midnight and ends at the morning start of 300.
        /// </summary>
        [Description("Heure_Fin_Faction_Nuit")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(5 * 60)]
        Heure_Fin_Faction_Nuit,

        /// <summary>
        /// Colour defaults are signed Int32 numbers rather than colour objects.
        /// </summary>
        [Description("Couleur_Faction_Jour")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(-1)] // null
        Couleur_Faction_Jour,

        [Description("Couleur_Faction_Matin")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(-3342337)] // lightcyan
        Couleur_Faction_Matin,

        [Description("Couleur_Faction_Apres_Midi")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(-2818131)] // lightgreen
        Couleur_Faction_Apres_Midi,

        [Description("Couleur_Faction_Nuit")]
        [TypeConverter(typeof(System.Int32))]
        [DefaultValue(-13108)]
        Couleur_Faction_Nuit,


    }

    #endregion

    /// <summary>
    /// style des champs utilisable dans les listes
    /// </summary>
	#region public enum eStyleChampListe

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eStyleChampListe
    {
        /// <summary>
        /// Group is 0 and the values follow declaration order up to Long at 9. This enum carries no
        /// attributes, unlike eSchemaStyleChampListe below.
        /// </summary>
        Group,              // libelle groupe (ROW)
        String,             // text sur 1 ligne avec ...
        Text,               // options d'affichage en fonctions de l'alignement etc
        Date,
        DateTime,
        Boolean,
        Integer,            // nombre
        Decimal,            // nombre
        Pourcent,           // nombre
        Long,
    }

    /// <summary>
    /// types des champs de schema des listes (xlistview)
    /// </summary>
    [global::System.Reflection.Obfuscation(Exclude = true)]
    public enum eSchemaStyleChampListe
    {
        /// <summary>
        /// Each schema style names, through TypeConverter, the CLR type that holds the column
        /// value. String is 0 and the values follow declaration order up to Long at 15.
        /// </summary>
        [TypeConverter(typeof(System.String))]
        String,
        /// <summary>
        /// Date and DateTime both declare System.DateTime; only the member differs.
        /// </summary>
        [TypeConverter(typeof(System.DateTime))]
        Date,
        [TypeConverter(typeof(System.DateTime))]
        DateTime,
        [TypeConverter(typeof(System.Boolean))]
        Boolean,
        [TypeConverter(typeof(System.Int32))]
        Integer,
        [TypeConverter(typeof(System.Double))]
        Pourcent,
        /// <summary>
        /// Montant declares Int32 whereas Montant2d declares Double, so only Montant2d can hold a
        /// fractional amount.
        /// </summary>
        [TypeConverter(typeof(System.Int32))]
        Montant,
        [TypeConverter(typeof(System.Double))]
        PoidsT,
        [TypeConverter(typeof(System.Double))]
        Surface,
        [TypeConverter(typeof(System.Double))]
        PoidsKG,
        [TypeConverter(typeof(System.Double))]
        Decimal,
        [TypeConverter(typeof(System.String))]
        Text,
        [TypeConverter(typeof(System.Double))]
        Montant2d,

        /// <summary>
        /// stockage en minutes !!!!
        /// </summary>
        [TypeConverter(typeof(System.Int32))]
        DureeH,

        /// <summary>
        /// stockage en minutes !!!!
        /// </summary>
        [TypeConverter(typeof(System.Int32))]
        DureeJ,
        /// <summary>
        /// Long, value 15, is the only Int64 schema style.
        /// </summary>
        [TypeConverter(typeof(System.Int64))]
        Long

    }

	#endregion

	/// <summary>
	/// types des zones possible pour l affichage et gestion
	/// </summary>
	#region public enum eNumTypeZone

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eNumTypeZone
    {
        /// <summary>
        /// For values 0 to 11, Attribut_Ordre is the numeric value plus one. Here, Texte = 0 has
        /// order 1.
        /// </summary>
        [Attribut_Localisation("_#0854")]
        [Attribut_Ordre(1)]
        [Description("Texte (par défaut)")]
        Texte = 0,

        [Attribut_Localisation("_#0962")]
        [Attribut_Ordre(2)]
        [Description("Nombre entier")]
        Entier = 1,

        [Attribut_Localisation("_#0963")]
        [Attribut_Ordre(3)]
        [Description("Nombre 2 décimales")]
        Decimale2 = 2,

        [Attribut_Localisation("_#0964")]
        [Attribut_Ordre(4)]
        [Description("Nombre 3 décimales")]
        Decimale3 = 3,

        [Attribut_Localisation("_#0965")]
        [Attribut_Ordre(5)]
        [Description("Date")]
        Date_Simple = 4,

        [Attribut_Localisation("_#0966")]
        [Attribut_Ordre(6)]
        [Description("Date et heure")]
        Date_Heure = 5,

        [Attribut_Localisation("_#0967")]
        [Attribut_Ordre(7)]
        [Description("Case à cocher")]
        CheckBox = 6,

        [Attribut_Localisation("_#0968")]
        [Attribut_Ordre(8)]
        [Description("Adresse de messagerie")]
        Email = 7,

        [Attribut_Localisation("_#0969")]
        [Attribut_Ordre(9)]
        [Description("Numéro de téléphone")]
        Telephone = 8,

        [Attribut_Localisation("_#1117")]
        [Attribut_Ordre(10)]
        [Description("Répertoire de données")]
        Repertoire = 9,

        [Attribut_Localisation("_#1118")]
        [Attribut_Ordre(11)]
        [Description("Fichier de données")]
        Fichier = 10,

        [Attribut_Localisation("_#1119")]
        [Attribut_Ordre(12)]
        [Description("Adresse internet")]
        Url = 11,

        /// <summary>
        /// Lancement_Application is value 12 but order 14, because order 13 belongs to
        /// Donnees_Reference. Donnee_Programmable follows with value 13 and order 15.
        /// </summary>
        [Attribut_Localisation("_#1665")]
        [Attribut_Ordre(14)]
        [Description("Lancement d'application")]
        Lancement_Application = 12,

        [Attribut_Localisation("_#1666")]
        [Attribut_Ordre(15)]
        [Description("Donnée programmable")]
        Donnee_Programmable = 13,

        /// <summary>
        /// Donnees_Reference jumps to value 40, leaving 14 to 39 unused, yet its order of 13 places
        /// it between Url and Lancement_Application. It is the only member marked with
        /// Attribut_Separateur(true).
        /// </summary>
        [Attribut_Localisation("_#1356")]
        [Attribut_Ordre(13)]
        [Attribut_Separateur(true)]
        [Description("Donnée de référence")]
        Donnees_Reference = 40,

    }

	#endregion

	/// <summary>
	/// modes d'export automatique
	/// </summary>
	#region public enum eModeExportAutomatique

	public enum eModeExportAutomatique
	{
		/// <summary>
		/// Values 0 to 2 are set explicitly, and all three members share
		/// Attribut_Source_Localisation("1").
		/// </summary>
		[Attribut_Localisation("_#0007")]
		[Attribut_Source_Localisation("1")]
		[Description("Aucun")]
		Aucun = 0,

		[Attribut_Localisation("_#1809")]
		[Attribut_Source_Localisation("1")]
		[Description("Automatique")]
		Automatique = 1,

		[Attribut_Localisation("_#1810")]
		[Attribut_Source_Localisation("1")]
		[Description("Manuel")]
		Manuel = 2,
   }
	#endregion


	/// <summary>
	/// code des chapitres dans SysRegistreUtilisateur
	/// </summary>
	#region public enum eSousChapitreSysRegistreUtilisateur
	
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistreUtilisateur
	{
		/// <summary>
		/// Planning is fixed at 0 and the rest follow by position, so
		/// Fenetre_Gamme_Courante_Mode_Gamme is 12.
		/// </summary>
		[Description("Planning")]
		Planning = 0,
		
		[Description("Echelle_de_Temps")]
		Echelles_Des_Temps,
		
		[Description("Fenetre_Principale")]
		Fenetre_Principale,		

		[Description("Fenetre_Detail_Tache ")]
		Fenetre_Detail_Tache,
		
		[Description("Fenetre_Recherche_Tache")]
		Fenetre_Recherche_Tache,
		
		[Description("Recherche_Tache_Option")]
		Recherche_Tache_Option,

		[Description("Histogramme_Charge")]
		Histogramme_Charge,

		[Description("Menu_Ribbon")]
		Menu_Ribbon,

        [Description("Fenetre_Liste_Tache")]
        Fenetre_Liste_Alertes,

		[Description("Fenetre_Odonnancer_Ressource")]
		Fenetre_Ordonnancer_Ressource,

		[Description("Fenetre_Gamme_Courante")]
		Fenetre_Gamme_Courante,

		[Description("Fenetre_Localisateur")]
		Fenetre_Localisateur,		
        
        [Description("Fenetre_Gamme_Courante_Mode_Gamme")]
        Fenetre_Gamme_Courante_Mode_Gamme
    }

	#endregion

	/// <summary>
	/// code des chapitres dans SysRegistre
	/// </summary>
	#region public enum eSousChapitreSysRegistre_General
	
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_General
	{
		/// <summary>
		/// Defaut, Alertes and Taches take 0, 1 and 2. Ressource restarts the numbering at 10, so
		/// the later members run from 11 (Affichage) to 23 (Ressources_Secondaires), and 3 to 9 are
		/// unused.
		/// </summary>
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

	#endregion

	/// <summary>
	/// code des chapitres dans SysRegistre
	/// </summary>
	#region public enum eSousChapitreSysRegistre_Alertes

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Alertes
	{
		[Description("options")]
		Options = 0,
    }

	#endregion

	/// <summary>
	/// code des chapitres dans SysRegistre
	/// </summary>
	#region public enum eSousChapitreSysRegistre_Ordonnancement

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Ordonnancement
	{
		/// <summary>
		/// Numbering starts at 3, so no member equals 0, which is the default value of an
		/// uninitialised variable of this enum type; the values run up to 10.
		/// </summary>
		[Description("ordo_V2")]
		Ordonnancement_V2 = 3,

		[Description("ordo_V3")]
		Ordonnancement_V3 = 4,

		/// <summary>
		/// The five search-level chapters occupy 5 to 9 in order, with level n taking value n + 4.
		/// </summary>
		[Description("ordo_v3_nic_rech_1")]
		Ordonnancement_V3_Niveau_Recherche_1 = 5,

		[Description("ordo_v3_nic_rech_2")]
		Ordonnancement_V3_Niveau_Recherche_2 = 6,

		[Description("ordo_v3_nic_rech_3")]
		Ordonnancement_V3_Niveau_Recherche_3 = 7,

		[Description("ordo_v3_nic_rech_4")]
		Ordonnancement_V3_Niveau_Recherche_4 = 8,

		[Description("ordo_v3_nic_rech_5")]
		Ordonnancement_V3_Niveau_Recherche_5 = 9,

		[Description("liste_ordonnancer_ressource")]
		Ordonnancement_liste_ordonnancer_ressource = 10,
	}

	#endregion

	/// <summary>
	/// code des chapitres dans SysRegistre / Informations
	/// </summary>
	#region public enum eSousChapitreSysRegistre_Information

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Information
	{
		/// <summary>
		/// Information_Base is 0 and Patch follows at 1.
		/// </summary>
		[Description("info_database")]
		Information_Base = 0,

		[Description("patch")]
		Patch,
	}

	#endregion

	/// <summary>
	/// code des chapitres dans SysRegistre / Jours feries
	/// </summary>
	#region public enum eSousChapitreSysRegistre_Jours_Feries

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Jours_Feries
	{
		/// <summary>
		/// Preference is 0 and Stockage_Personnalisation is 1.
		/// </summary>
		[Description("preference")]
		Preference = 0,

		[Description("stockage_personnalisation")]
		Stockage_Personnalisation,
	}
	#endregion

	/// <summary>
	/// code des chapitres dans SysRegistre
	/// </summary>
	#region public enum eSousChapitreSysRegistre_Master_General

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eSousChapitreSysRegistre_Master_General
    {
		/// <summary>
		/// securite, at 0, is the only chapter in this enum, and its member name is lower case like
		/// its Description.
		/// </summary>
		[Description("securite")]
		securite = 0,
    }

    #endregion
}
