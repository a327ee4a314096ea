using System;
using System.ComponentModel;

namespace ObvaLio {
	/// <summary>
	/// un tableau peut recevoir l'action d'un autre tableau en le deplacant
	/// </summary>
	#region public enum eDeplacementType

	public enum eDeplacementType {
		Gamme,
		Ressource
	}

	#endregion

	/// <summary>
	/// ou doit on diriger le deplacement
	/// </summary>
	#region public enum eDeplacementDestination

	public enum eDeplacementDestination {
		Aucun,
		Premier,
		Precedent,
		Suivant,
		Dernier
	}

	#endregion

	/// <summary>
	/// type de demande d'une requete SQL
	/// </summary>
	#region public enum eDemandeRequeteSQL

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eDemandeRequeteSQL : short {
		/// <summary>
		/// The underlying type is short, so converting to or from int goes through a short cast.
		/// </summary>
		Execution = 0,
		ComptageOuTest = 1,
		Construction = 2,
	}

	#endregion

	/// <summary>
	/// statut d'activation de plugin
	/// </summary>
	public enum eStatutActivationPlugin
	{
        /// <summary>
        /// Indisponible is 0, so a new field of this type starts as Indisponible. Its localisation
        /// keys _#1434 and _#1435 are shared with eStatutTraitementPlugin.
        /// </summary>
        [Attribut_Localisation("_#1434")]
		[Attribut_Source_Localisation("1")]
		[Description("Indisponible")]
		[Attribut_Visible(true)]
		[Attribut_Source("")]
		Indisponible,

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
    /// statut de plugin
    /// </summary>
    public enum eStatutTraitementPlugin
	{
        /// <summary>
        /// This enum uses the same localisation keys as eStatutActivationPlugin for Indisponible
        /// and Pret, so changing that text changes the labels in both.
        /// </summary>
        [Attribut_Localisation("_#1434")]
		[Attribut_Source_Localisation("1")]
		[Description("Indisponible")]
		[Attribut_Visible(true)]
		[Attribut_Source("")]
		Indisponible,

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
	/// Définition des déclencheurs de plugin
	/// </summary>
	public enum eDeclencheurPlugin
    {
        /// <summary>
        /// Aucun is 0 and therefore the default value. It has an empty Description and is the only
        /// trigger with Attribut_Visible(false).
        /// </summary>
        [Attribut_Localisation("_#1529")]
		[Attribut_Source_Localisation("1")]
		[Description("")]
		[Attribut_Visible(false)]
		[Attribut_Source("")]
		Aucun,

        [Attribut_Localisation("_#1428")]
		[Attribut_Source_Localisation("1")]
		[Description("Au clic sur un bouton")]
		[Attribut_Visible(true)]
		Bouton,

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
		Automatique,
	}
	
	/// <summary>
	/// status du planning, on change le status avant de lancer des sauvegardes
	/// </summary>
	public enum eStatutPlanning {
		/// <summary>
		/// Normal is 0, so an unassigned status reads as Normal.
		/// </summary>
		Normal,
		SauvegardeEnCours,
		OrdonnancementEnCours,
		ImportExportEnCours,
		FermetureEnCours,
		AutreTraitements
	}

	/// <summary>
	/// cles de lecture ds les ini
	/// </summary>
	#region public enum eDomaineCrypto

	public enum eDomaineCrypto {
		/// <summary>
		/// Numbering starts at 1, so default(eDomaineCrypto), which is 0, names no member.
		/// </summary>
		password_user = 1,
		password_registre = 2,
		fichier_ini = 3,
		client_serveur = 4,
	}

	#endregion
    
    #region public enum eFaction

    [global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eFaction {
        /// <summary>
        /// The numeric order here is Jour, Nuit, Matin, Apres_Midi (0 to 3), which differs from the
        /// order of the shift keys in eCleSysRegistre_Ressources_Secondaires. Map between them by
        /// name, not by position.
        /// </summary>
        [Attribut_Localisation("_#1126")]
		[Description("Jour")]
		Jour,
        [Attribut_Localisation("_#1127")]
		[Description("Nuit")]
		Nuit,
        [Attribut_Localisation("_#1128")]
		[Description("Matin")]
		Matin,
		[Attribut_Localisation("_#1904")]
		[Description("Après Midi")]
		Apres_Midi

	}

    #endregion

    #region public enum eJourType

    /// <summary>
    /// types des donnees de reference des calendriers
    /// </summary>
    public enum eJourType {
		/// <summary>
		/// Values start at 1, so 0 is not a member. eSemaineType follows the same rule.
		/// </summary>
		Standard = 1,
		Semaine = 2,
		Calendrier = 3,
	}

	#endregion

	/// <summary>
	/// niveaux d'acces utilisateur
	/// </summary>
	#region public enum eNiveauAccesUtilisateur

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eNiveauAccesUtilisateur {
		/// <summary>
		/// A higher value means more access, from Consultation at 1 to SuperUtilisateur at 4. No
		/// level is 0, so an unset field holds no valid level.
		/// </summary>
		NiveauAcces_SuperUtilisateur = 4,
		NiveauAcces_Modification = 3,
		NiveauAcces_ModificationRestreinte = 2,
		NiveauAcces_Consultation = 1
	}

	#endregion

	/// <summary>
	/// status des alertes
	/// </summary>
	#region public enum eEtat_Alerte

	public enum eEtat_Alerte {
		Non_Acquittee = 0,
		Acquittee = 1,
		Acquittee_Permanent = 2
	}
	#endregion

	#region public enum eTableLibelles

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eTableLibelles {
		UniteOeuvre = 0
	}

	#endregion

	/// <summary>
	/// numeros des alertes
	/// </summary>
	#region public enum eNumero_Alerte

	public enum eNumero_Alerte {
		/// <summary>
		/// Values are explicit and grouped in bands of ten, with 200 upward used for cycles. A new
		/// alert needs an unused number, because Enum.ToString picks arbitrarily among members that
		/// share a value.
		/// </summary>
		NCT_Notification_Unlock = 100, // unlock task
		NCT_Notification_Unlock_Start = 101, // unlock task start
		NCT_Notification_UnPlanif = 102, // unlock task end

		FONCT_Notification_Risk_Trop_Tard = 110, // task on limit
		FONCT_Notification_Trop_Tot = 111, // task too soon
		AP_Notification_Inco_Tache_Amont = 112, // incoherence task before

		FONCT_Notification_Trop_Tard = 120, // task late
		AP_Notification_Inco_Tache_Prec = 121, // incoherence task before
		AP_Notification_Inco_Tache_Suiv = 122, // incoherence task next

		MARQ_Notification_Date_Recep = 130, // marker

		FONCT_Erreur_Trop_Tot = 140, // task must be moved

		MAN_Notification_Alerte_Manuelle = 150, // manual

		MEMO_Notification_Alerte = 151, // memo

		AP_Erreur_Inco_Tache_Aval = 160, // incoherence task after
		AP_Erreur_Inco_Tache_Amont = 161, // incoherence task before
		NCT_Erreur_Task_Start_Declare = 170, // task process progress
		NCT_Erreur_Task_End_Declare = 171, // task process progress
		FONCT_Tache_Operation_Incompatible = 179, // Operation incompatible
		FONCT_Tache_Incompatible = 180, // task incompatible

		CYCL_Erreur_Cycle = 200, // task cycle
		CYCL_Erreur_Cycle_Detecter = 201,// task cycle
		CYCL_Erreur_Deplacement_Impossible = 202,// task cycle

		// Named by claAppGestionTacheAlerte, ClaAppPlanning and claAppListeParamTache; each takes an
		// unused number of its band.
		Aucune = 0, // no alert
		FONCT_Erreur_Disponibilite = 141, // resource not available
		MAN_Notification_Contrainte_De_Marche = 152, // running constraint
		IHM_Notification_Composition_Intervention = 153, // intervention composition
		OUV_Contrainte_Debut_Anterieure_Fin_Precedent = 162, // start before the previous end
		INI_ChargementInitial = 190, // initial load
		MAIL_SHOPMVT_Alerte_Generique = 191, // shop movement mail
		MAIL_SHOPMVT_Alerte_Massif = 192, // shop movement mail, bulk
	}

	#endregion


	#region public enum eSourceDonneReference
	public enum eSourceDonneReference
	{
		Tache,
		Entite,
		Ressource,
		InformationProcess
	}
	#endregion

	#region public enum eObjetSource
	public enum eObjetSource
	{
		claAppTache,
		Lien,
		Tache_Commentaire,
		Tache_Information_Process
	}
	#endregion


	/// <summary>
	/// etat des taches
	/// </summary>
	#region public enum eEtatTache

	public enum eEtatTache {
		/// <summary>
		/// Aucun is -1, so default(eEtatTache) is Non_Commencee (0), not Aucun.
		/// </summary>
		Aucun = -1,
		Non_Commencee = 0,
		Commencee = 1,
		Terminee = 2
	}
	#endregion

	/// <summary>
	/// statut des taches
	/// </summary>
	#region public enum eStatutTache

	[Flags]
	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eStatutTache
	{
		/// <summary>
		/// Because this is a [Flags] enum and NonCommencer is 0, HasFlag(NonCommencer) is true for
		/// every value. Test for it with == instead.
		/// </summary>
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

		/// <summary>
		/// Verrouiller is bit 4 and combines with the others. For example, Commencer | Verrouiller
		/// = 5, which ToString shows as "Commencer, Verrouiller".
		/// </summary>
		[Attribut_Localisation("_#1823")]
		[Attribut_Source_Localisation("1")]
		[Description("Verrouiller")]
		[Attribut_Couleur(-1)]
		Verrouiller = 4,
    }
	#endregion

	/// <summary>
	/// statuts des composants clients
	/// </summary>
	#region public enum eModeSaisie

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eModeSaisie {
		Inactive,
		Consultation,
		Creation,
		Modification,
		Duplication
	}

	#endregion

	#region public enum ePorteeRessource

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum ePorteeRessource {
		Global,
		Groupe,
		Ressource
	}

	#endregion

	/// <summary>
	/// privileges utilisateur
	/// </summary>
	#region public enum ePrivilegesUtilisateur

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum ePrivilegesUtilisateur {
		/// <summary>
		/// Each value is its own bit (1, 2, 4, 8, 16, listed out of order), so values can be ORed:
		/// 1 | 8 = 9. Without [Flags], ToString of 9 gives "9".
		/// </summary>
		Configuration_Planning = 1,
		Configuration_Ordonnancement = 2,
		Configuration_Calendriers = 8,
		Configuration_Entites = 16,
		Configuration_Donnees_Technique = 4
	}

	#endregion

	/// <summary>
	/// types de semaine
	/// </summary>
	#region public enum eSemaineType

	public enum eSemaineType {
		Standard = 1,
		Exceptionnelle = 2,
	}

	#endregion

	/// <summary>
	/// filtres speciaux des alertes
	/// </summary>
	#region public enum eFiltre_Special_ALerte

	public enum eFiltre_Special_ALerte {
		/// <summary>
		/// Both the non-negative values 0 to 3 and the negative values -1 to -5 are taken. A new
		/// filter must avoid every number already listed.
		/// </summary>
		Toutes_les_alertes = 0,
		Alertes_en_retard = 1,
		Alertes_avec_risque_de_retard = 2,
		Alertes_en_reception_element = 3,

		Alertes_manuelle = -3,
		Alertes_utilisateur = -4,

		Alertes_en_erreur_incoherence = -1,
		Alertes_en_notification_incoherence = -2,

		Alertes_en_cycle = -5,
	}

	#endregion

	#region public enum eFamille_Alerte

	/// <summary>
	/// Famille des alertes
	/// </summary>
	public enum eFamille_Alerte {
		/// <summary>
		/// Erreur sur les processes associes
		/// </summary>
		Erreur_Lies_Process = 1,
		/// <summary>
		/// Erreur d'incoherence (Exclue l'attribution de ressource)
		/// </summary>
		Erreur_Incoherence = 2,
		/// <summary>
		/// Notification d'incoherence (Exclue l'attribution de ressource)
		/// </summary>
		Notifications_Incoherence = 3
	}

	#endregion

	#region public enum eNavigationXgantt

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eNavigationXgantt {
		/// <summary>
		/// debut du calendrier
		/// </summary>
		DebutCalendrier = 0,
		/// <summary>
		/// debut du planning
		/// </summary>
		DebutPlanning = 1,
		/// <summary>
		/// Aller à l'ecran precedent
		/// </summary>
		EcranPrecedent = 2,
		/// <summary>
		/// Aller à aujourd'hui
		/// </summary>
		Aujourdhui = 3,
		/// <summary>
		/// Aller à l'ecran suivant
		/// </summary>
		EcranSuivant = 4,
		/// <summary>
		/// fin du planning
		/// </summary>
		FinPlanning = 5,
		/// <summary>
		/// fin du calendrier
		/// </summary>
		FinCalendrier = 6,
		/// <summary>
		/// Selection is 7 and has no summary. The values run without a gap from 0 to 13.
		/// </summary>
		Selection = 7,
		/// <summary>
		/// date debut de l'horizon d'aide à la planification
		/// </summary>
		DateDebutAidePlanification = 8,
		/// <summary>
		/// date fin de l'horizon d'aide à la planification
		/// </summary>
		DateFinAidePlanification = 9,

		/// <summary>
		/// Recule l'ecran de 10%
		/// </summary>
		ScrollPrecedent = 10,
		/// <summary>
		/// Avance l'ecran de 10%
		/// </summary>
		ScrollSuivant = 11,
		/// <summary>
		/// Recule l'ecran de la taille d'un ecran
		/// </summary>
		ScrollPrecedentEcran = 12,
		/// <summary>
		/// Avance l'ecran de la taille d'un ecran
		/// </summary>
		ScrollSuivantEcran = 13,
	}

	#endregion

	/// <summary>
	/// style pour supprimervaleurs exorbitantes de duree etc
	/// </summary>
	#region public enum eStyleProgression

	public enum eStyleProgression {
		Full = 0,
		Light = 1,
	}

	#endregion

	/// <summary>
	/// 
	/// rappel des couleurs arbg
	///  aaaaaaaa // hexa portion
	///  -16777216 // numero couleur decimal
	/// </summary>
	#region public enum eCouleurs

	[global::System.Reflection.Obfuscation(Exclude = true)]
	public enum eCouleurs
	{
		XGANTT_COULEUR_NULLE = -99999999,
		COULEUR_ARGB_GROUPE_RESSOURCE = -5383962,
        COULEUR_ARGB_ZONE_INACTIVITE = -3223858,
        COULEUR_ARGB_ZONE_INACTIVITE_BACKGROUND = -421996328,
		
        /// <summary>
        /// Attention modifier dans dp_titre.xaml
        /// </summary>
		COULEUR_ARGB_TITRE_BLEU = -10185235,

        /// <summary>
        /// Couleurs pour les processes
        /// </summary>
        #region
        COULEUR_MEME_GAMME = -256,
        COULEUR_RECHERCHE = -257,
        COULEUR_TOUTES_TACHES = -254

        #endregion
    }



	#endregion
}
