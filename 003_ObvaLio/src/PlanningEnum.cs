/*
 * Declares enums that describe named settings, one enum per window or feature, such as alert
 * colours, histogram display and backups. The enums hold no logic. Each member carries its
 * metadata in attributes: a Description gives a text key, a TypeConverter names the value's type
 * and, for many members, a DefaultValue gives a starting value. Attributes are reachable only
 * through reflection on the enum fields, so editing an attribute changes data rather than compiled
 * behaviour. Members without explicit values are numbered from 0 in declaration order, so
 * inserting or moving one renumbers every member after it.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Collections;
using System.Windows.Forms;

namespace ObvaLio
{
   #region Enumeration des informations de l'affichage historique du panel des alertes

/// <summary>
/// Keys for the alert list panel window. Left and top default to 0, height to 600 and width to 270.
/// The docking flags default to docked and reduced, with Dock_Droite off.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Fenetre_Liste_Alerte
	{
		#region Paramètres de la fenêtre

		/// <summary>
		/// The Description text does not always match the member name: Fenetre_Mode_Affichage maps
		/// to Mode_Affichage_Fenetre, and the position members put Position before Fenetre. Neither
		/// can be derived from the other.
		/// </summary>
		[Description("Mode_Affichage_Fenetre")]
		[TypeConverter(typeof(int))]
		
		[DefaultValue(0)]
		Fenetre_Mode_Affichage,

		[Description("Position_Fenetre_Left")]
		[TypeConverter(typeof(int))]
		
		[DefaultValue(0)]
		Fenetre_Position_Left,

		[Description("Position_Fenetre_Top")]
		[TypeConverter(typeof(int))]

		[DefaultValue(0)]
		Fenetre_Position_Top,

		[Description("Position_Fenetre_Height")]
		[TypeConverter(typeof(int))]

		[DefaultValue(600)]
		Fenetre_Position_Height,

		[Description("Position_Fenetre_Width")]
		[TypeConverter(typeof(int))]

		[DefaultValue(270)]
		Fenetre_Position_Width,

		[Description("Position_Fenetre_Dock")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Fenetre_Position_Dock,

		[Description("Position_Fenetre_Dock_Droite")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Fenetre_Position_Dock_Droite,

		[Description("Position_Fenetre_Dock_Reduced")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Fenetre_Position_Dock_Reduced,

		[Description("Position_Fenetre_Visible")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Fenetre_Position_Visible,

		/// <summary>
		/// Unlike its neighbours, this member's name starts with Position_Fenetre, matching its
		/// Description. Its int default is 2.
		/// </summary>
		[Description("Position_Fenetre_Statut_Principal")]
		[TypeConverter(typeof(int))]

		[DefaultValue(2)]
		Position_Fenetre_Statut_Principal,

		[Description("Position_Fenetre_Premier_Lancement")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Position_Fenetre_Premier_Lancement,

		[Description("Position_Fenetre_Grip")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Fenetre_Position_Grip,

		[Description("Position_Fenetre_Poste")]
		[TypeConverter(typeof(string))]

		[DefaultValue("")]
		Fenetre_Position_Poste,

		#endregion

	}


#endregion

   #region Enumeration des informations  de l'affichage historique de la fenêtre d'ordonnancement par ressource

/// <summary>
/// Keys for the resource scheduling window. Left and top default to -1 rather than 0, height to 628
/// and width to 832, so a negative position is an ordinary default value here.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Fenetre_Ordonnancer_Ressource
	{
		#region Paramètres de la fenêtre
		
		[Description("Mode_Affichage_Fenetre")]
		[TypeConverter(typeof(int))]

		[DefaultValue(0)]
		Fenetre_Mode_Affichage,

		[Description("Position_Fenetre_Left")]
		[TypeConverter(typeof(int))]

		[DefaultValue(-1)]
		Fenetre_Position_Left,

		[Description("Position_Fenetre_Top")]
		[TypeConverter(typeof(int))]

		[DefaultValue(-1)]
		Fenetre_Position_Top,

		[Description("Position_Fenetre_Height")]
		[TypeConverter(typeof(int))]

		[DefaultValue(628)]
		Fenetre_Position_Height,

		[Description("Position_Fenetre_Width")]
		[TypeConverter(typeof(int))]

		[DefaultValue(832)]
		Fenetre_Position_Width,

		/// <summary>
		/// Affiche_Liste_A_Planifier is the only member here that is not a display mode or
		/// position, and it defaults to true.
		/// </summary>
		[Description("Affiche_Liste_A_Planifier")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Affiche_Liste_A_Planifier,

		#endregion
	}


#endregion

   #region Enumeration des informations  de l'affichage historique de la fenêtre principale

/// <summary>
/// Keys for the main window. Only Fenetre_Mode_Affichage has a DefaultValue, which is 2. The four
/// position members and Fenetre_Dernier_Poste have none, so looking up DefaultValueAttribute on
/// them finds nothing.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Fenetre_Principale
	{
		#region Paramètres de la fenêtre

		[Description("Mode_Affichage_Fenetre")]
		[TypeConverter(typeof(int))]

		[DefaultValue(2)]
		Fenetre_Mode_Affichage,

		[Description("Position_Fenetre_Left")]
		[TypeConverter(typeof(int))]

		Fenetre_Position_Left,

		[Description("Position_Fenetre_Top")]
		[TypeConverter(typeof(int))]

		Fenetre_Position_Top,

		[Description("Position_Fenetre_Height")]
		[TypeConverter(typeof(int))]

		Fenetre_Position_Height,

		[Description("Position_Fenetre_Width")]
		[TypeConverter(typeof(int))]

		Fenetre_Position_Width,

		/// <summary>
		/// Its Description, Dernier_Poste_Fenetre, reverses the word order of the member name.
		/// </summary>
		[Description("Dernier_Poste_Fenetre")]
		[TypeConverter(typeof(string))]

		Fenetre_Dernier_Poste,

		#endregion
	}


#endregion

   #region Enumeration des informations  de l'affichage historique de la fenêtre de recherche de tache

/// <summary>
/// Keys for the task search window. The five members and their defaults (0, -1, -1, 628, 832)
/// repeat the first five of the resource scheduling enum. The two enums are separate types, though,
/// and a change to one does not reach the other.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Fenetre_Recherche_Tache
	{
		#region Paramètres de la fenêtre

		[Description("Mode_Affichage_Fenetre")]
		[TypeConverter(typeof(int))]

		[DefaultValue(0)]
		Fenetre_Mode_Affichage,

		[Description("Position_Fenetre_Left")]
		[TypeConverter(typeof(int))]

		[DefaultValue(-1)]
		Fenetre_Position_Left,

		[Description("Position_Fenetre_Top")]
		[TypeConverter(typeof(int))]

		[DefaultValue(-1)]
		Fenetre_Position_Top,

		[Description("Position_Fenetre_Height")]
		[TypeConverter(typeof(int))]

		[DefaultValue(628)]
		Fenetre_Position_Height,

		[Description("Position_Fenetre_Width")]
		[TypeConverter(typeof(int))]

		[DefaultValue(832)]
		Fenetre_Position_Width,

		#endregion
	}


#endregion       

   #region Enumeration des informations  de l'affichage historique des fenêtres spéciales

/// <summary>
/// Keys for special windows, the only window enum here without a display mode member. Height
/// defaults to 550 and width to 152, while Max_Height and Max_Width default to 152 and 550.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Fenetre_Speciale
	{
		#region Paramètres de la fenêtre

		[Description("Position_Fenetre_Left")]
		[TypeConverter(typeof(int))]

		[DefaultValue(-1)]
		Fenetre_Position_Left,

		[Description("Position_Fenetre_Top")]
		[TypeConverter(typeof(int))]

		[DefaultValue(-1)]
		Fenetre_Position_Top,

		[Description("Position_Fenetre_Height")]
		[TypeConverter(typeof(int))]

		[DefaultValue(550)]
		Fenetre_Position_Height,

		[Description("Position_Fenetre_Width")]
		[TypeConverter(typeof(int))]

		[DefaultValue(152)]
		Fenetre_Position_Width,

		[Description("Position_Fenetre_Max_Height")]
		[TypeConverter(typeof(int))]

		[DefaultValue(152)]
		Fenetre_Position_Max_Height,

		[Description("Position_Fenetre_Max_Width")]
		[TypeConverter(typeof(int))]

		[DefaultValue(550)]
		Fenetre_Position_Max_Width,

		[Description("Position_Fenetre_Maximiser")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Fenetre_Position_Maximiser,

		/// <summary>
		/// The maximised position pair defaults to 0 and 0, unlike the normal left and top, which
		/// default to -1.
		/// </summary>
		[Description("Position_Fenetre_Top_Maximiser")]
		[TypeConverter(typeof(int))]

		[DefaultValue(0)]
		Fenetre_Position_Top_Maximiser,

		[Description("Position_Fenetre_Left_Maximiser")]
		[TypeConverter(typeof(int))]

		[DefaultValue(0)]
		Fenetre_Position_Left_Maximiser,

		/// <summary>
		/// Its Description is Configuration, with no Position_Fenetre prefix. It is the one
		/// string-typed member of this enum, with an empty default.
		/// </summary>
		[Description("Configuration")]
		[TypeConverter(typeof(string))]

		[DefaultValue("")]
		Fenetre_Configuration,

		[Description("Position_Fenetre_Basculer")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Fenetre_Position_Basculer,

		#endregion
	}


#endregion

   #region Enumeration des informations  de l'affichage historique des paramètres de calcul des besoins au moment du chargement

/// <summary>
/// Keys for the needs calculation parameters. Date_Debut and Date_Fin are DateTime with no
/// DefaultValue, so this metadata offers no date to fall back on. The six int members all default
/// to 0.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)]
public enum eCleSysRegistreUtilisateur_Calcul_Besoins
	{ 
		[Description("Date_Debut")]
		[TypeConverter(typeof(DateTime))]
		Date_Debut,

		[Description("Date_Fin")]
		[TypeConverter(typeof(DateTime))]
		Date_Fin,

		[Description("Radio_Date_Debut")]
		[TypeConverter(typeof(int))]
		[DefaultValue(0)]
		Radio_Date_Debut,

		[Description("Radio_Date_Fin")]
		[TypeConverter(typeof(int))]
		[DefaultValue(0)]
		Radio_Date_Fin,

		[Description("Valeur_Jour_Sem_Avant")]
		[TypeConverter(typeof(int))]
		[DefaultValue(0)]
		Valeur_Jour_Sem_Avant,

		[Description("Valeur_Jour_Sem_Apres")]
		[TypeConverter(typeof(int))]
		[DefaultValue(0)]
		Valeur_Jour_Sem_Apres,

		[Description("Combo_Jour_Sem_Avant")]
		[TypeConverter(typeof(int))]
		[DefaultValue(0)]
		Combo_Jour_Sem_Avant,

		[Description("Combo_Jour_Sem_Apres")]
		[TypeConverter(typeof(int))]
		[DefaultValue(0)]
		Combo_Jour_Sem_Apres,
	}


#endregion

   #region Enumeration des informations de l'affichage historique du paramètre de date au moment de la recherche de tache

	/// <summary>
	/// Keys for the task detail window. Members are numbered explicitly from 1 to 4, so their
	/// underlying values do not start at 0 and stay fixed if the members are reordered.
	/// </summary>
	[System.Reflection.Obfuscation(Exclude=true)]
	public enum eCleSysRegistreUtilisateur_Fenetre_Detail_Tache
	{
		/// <summary>
		/// Dernier_Onglet and Derniere_Entite have no DefaultValue, and their Description strings,
		/// IdOnglet and IdRadioEntite, share no wording with the member names.
		/// </summary>
		[Description("IdOnglet")]
		[TypeConverter(typeof(int))]

		Dernier_Onglet = 1,
		
		[Description("IdRadioEntite")]
		[TypeConverter(typeof(int))]

		Derniere_Entite = 2,

		[Description("IdRadioDureeFin")]
		[TypeConverter(typeof(int))]

		[DefaultValue(1)]
		Radio_Duree_Fin = 3,

		[Description("IdTypeEntite")]
		[TypeConverter(typeof(int))]

		[DefaultValue(1)]
		Dernier_Type_Entite = 4,
	}

#endregion

   #region Enumeration des informations  de l'affichage historique

/// <summary>
/// Keys for histogram display options. Eight bool switches choose which series and which values are
/// shown. The four series switches and AfficherValeurDisponibilite default to true, and the other
/// three value switches default to false.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Histogramme
	{
		#region Paramètres de la fenêtre

		[Description("AfficherCharge")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Histogramme_AfficherCharge,

		[Description("AfficherChargeAPlanifier")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Histogramme_AfficherChargeAPlanifier,

		[Description("AfficherDisponibilite")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Histogramme_AfficherDisponibilite,

		[Description("AfficherCapacite")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Histogramme_AfficherCapacite,

		[Description("AfficherValeurCharge")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Histogramme_AfficherValeurCharge,

		[Description("AfficherValeurChargeAPlanifier")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Histogramme_AfficherValeurChargeAPlanifier,

		[Description("AfficherValeurDisponibilite")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(true)]
		Histogramme_AfficherValeurDisponibilite,

		[Description("AfficherValeurCapacite")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Histogramme_AfficherValeurCapacite,

		/// <summary>
		/// The declared type is byte, but DefaultValue(0) calls the int overload of the attribute,
		/// so its Value is a boxed int 0. A reader must convert it before treating it as a byte.
		/// The same holds for Histogramme_TypeEchelleSelectionnee.
		/// </summary>
		[Description("TypeSelection")]
		[TypeConverter(typeof(byte))]

		[DefaultValue(0)]
		Histogramme_TypeSelection,

		[Description("AjouterHistogrammeParGroupe")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Histogramme_AjouterHistogrammeParGroupe,

		[Description("AjouterHistogrammeParRessource")]
		[TypeConverter(typeof(bool))]

		[DefaultValue(false)]
		Histogramme_AjouterHistogrammeParRessource,

		/// <summary>
		/// This is the only ArrayList-typed key, and it has no DefaultValue.
		/// </summary>
		[Description("ListeSelectionee")]
		[TypeConverter(typeof(ArrayList))]

		Histogramme_ListeSelectionee,

		[Description("TypeEchelleSelectionnee")]
		[TypeConverter(typeof(byte))]

		[DefaultValue(0)]
		Histogramme_TypeEchelleSelectionnee,

		#endregion

	}


#endregion

 #region Enumeration des preferences utilisateurs

/// <summary>
/// Keys for user preferences. Id_Groupe_Taches defaults to the string "1", not the number 1.
/// Planning_Derniere_Date_Planning, Serialize and the three bool members have no DefaultValue.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistreUtilisateur_Preferences
	{
		#region Paramètres de la fenêtre

		[Description("Derniere_Date_Planning")]
		[TypeConverter(typeof(DateTime))]

		Planning_Derniere_Date_Planning,

		[Description("Id_Groupe_Taches")]
		[TypeConverter(typeof(string))]

		[DefaultValue("1")]
		Id_Groupe_Taches,

		[Description("Serialize")]
		[TypeConverter(typeof(string))]

		Serialize,

		[Description("Position_Auto_Today")]
		[TypeConverter(typeof(bool))]

		Position_Auto_Today,

		[Description("Actualisation_Auto")]
		[TypeConverter(typeof(bool))]

		Actualisation_Auto,

		[Description("Actualisation_Auto_Today")]
		[TypeConverter(typeof(bool))]

		Actualisation_Auto_Today,

		#endregion
	}


#endregion   

 #region REGISTRE DES ALERTES 2012

/// <summary>
/// Keys for alert colours, enable switches and rebuild options. Colour members are typed int, and
/// their defaults are negative numbers such as -5374035, so stored colour values are signed.
/// Several members have no DefaultValue, including Couleur_Erreur_Cycle, Couleur_Alerte_Trop_Tot
/// and Duree_Delta_Trop_Tot.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistre_Alertes
	{
		#region Couleur des Alertes

		[Description("couleur_alerte_manuelle")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-5374035)]
		Couleur_Alerte_Manuelle,

		[Description("couleur_erreur_cycle")]
		[TypeConverter(typeof(int))]
		Couleur_Erreur_Cycle,

		#endregion

		#region Alerte en erreur

		[Description("activer_alerte_trop_tot")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Trop_Tot,

		[Description("couleur_alerte_trop_tot")]
		[TypeConverter(typeof(int))]
		Couleur_Alerte_Trop_Tot,

		[Description("activer_alerte_trop_tard")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Trop_Tard,

		[Description("couleur_alerte_trop_tard")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-17664)]
		Couleur_Alerte_Trop_Tard,

		[Description("duree_delta_trop_tot")]
		[TypeConverter(typeof(int))]
		Duree_Delta_Trop_Tot,

		#endregion

		#region Actuellement non utiliser

		[Description("activer_alerte_risque_trop_tard")]
		[TypeConverter(typeof(bool))]
		Activer_Alerte_Risque_Trop_Tard,

		[Description("couleur_alerte_risque_trop_tard")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-256)]
		Couleur_Alerte_Risque_Trop_Tard,

		[Description("duree_delta_trop_tard")]
		[TypeConverter(typeof(int))]
		Duree_Delta_Trop_Tard,

		/// <summary>
		/// This is the only duration member with a default, 120. Duree_Delta_Trop_Tot and
		/// Duree_Delta_Trop_Tard have none.
		/// </summary>
		[Description("duree_delta_risque_trop_tard")]
		[TypeConverter(typeof(int))]
		[DefaultValue(120)]
		Duree_Delta_Risque_Trop_Tard,

		#endregion

		#region Alerte en Notification

		/// <summary>
		/// Couleur_Alertes_Systeme and Couleur_Alerte_Marqueur share the default -16551, so an
		/// equal colour value does not identify a member.
		/// </summary>
		[Description("couleur_alerte_Systeme")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-16551)]
		Couleur_Alertes_Systeme,

		[Description("couleur_alerte_erreur")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-43776)]
		Couleur_Erreur_Erreur,

		[Description("couleur_alerte_notifications")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-26368)]
		Couleur_Alerte_Notification,

		[Description("couleur_alerte_utilisateur")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-16711681)]
		Couleur_Alerte_Utilisateur,

		[Description("activer_alerte_erreur_trop_tot")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Erreur_Trop_tot,

		[Description("activer_alerte_erreur_date_debut")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Erreur_Date_debut,

		[Description("activer_alerte_erreur_date_fin")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Erreur_Date_Fin,

		[Description("activer_alerte_erreur_tache_amont")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Erreur_Tache_Amont,

		[Description("activer_alerte_erreur_cycle")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Erreur_Cycle,

		[Description("activer_alerte_notif_trop_tot")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Notification_Trop_Tot,

		[Description("activer_alerte_notif_tache_amont")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Notification_Tache_Amont,

		[Description("activer_alerte_notif_verrou_Chevauchement")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Notification_Verrou_Chevauchement,

		/// <summary>
		/// The Description ends in tache_start while the member name ends in Tache_Commencee, so
		/// searching for one will not find the other.
		/// </summary>
		[Description("activer_alerte_notif_verrou_tache_start")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Notification_Verrou_Tache_Commencee,

		[Description("couleur_alerte_marqueur")]
		[TypeConverter(typeof(int))]
		[DefaultValue(-16551)]
		Couleur_Alerte_Marqueur,

		#endregion

		#region Reconstruire Alerte

		/// <summary>
		/// Of the three rebuild options, the date and definitives flags default to true and the
		/// terminer flag defaults to false.
		/// </summary>
		[Description("reconstruire_alerte_option_date")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Reconstruire_Alerte_Option_Date,

		[Description("reconstruire_alerte_option_definitives")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Reconstruire_Alerte_Option_Definitives,

		[Description("reconstruire_alerte_option_terminer")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(false)]
		Reconstruire_Alerte_Option_Terminer,

		#endregion

		/// <summary>
		/// Declared after the Reconstruire region, this member takes the last underlying value of
		/// the enum. Any member inserted before it shifts that value.
		/// </summary>
		[Description("activer_alerte_notif_tache_deplanifiee")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Activer_Alerte_Notification_Tache_Deplanifiee,

	}


#endregion

 #region REGISTRE DES ALERTES OPTIONS 2012 : ici pas de valeur par défaut pour date_tache_exclude

/// <summary>
/// Options that exclude items from alerts. The three bool flags all default to false, and
/// Date_Tache_Exclues is a DateTime.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistre_AlertesOptions
	{
		#region Options Alertes

		[Description("exclure_taches_supprimees")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(false)]
		Exclure_Taches_Supprimees,

		[Description("exclure_alertes_cycles")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(false)]
		Exclure_Alertes_Cycle,

		[Description("exclure_taches_avant")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(false)]
		Exclure_Tache_Avant,

		[Description("date_tache_exclues")]
		[TypeConverter(typeof(DateTime))]
		Date_Tache_Exclues,

		#endregion

		}


#endregion   

 #region REGISTRE ATTRIBUTION COULEUR 2012


/// <summary>
/// Keys for automatic colour assignment. Couleur_Auto_Entite and Couleur_Auto_Element_Technique are
/// typed bool[] and have no DefaultValue. The four plain bool members all have defaults, true
/// except for Couleur_Auto_Unite_Oeuvre.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistre_AttibutionCouleur
	{
		#region Auto

		[Description("couleur_auto_groupe_ressource")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Couleur_Auto_Groupe_Ressource,

		[Description("couleur_auto_ressource")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Couleur_Auto_Ressource,

		[Description("couleur_auto_entite")]
		[TypeConverter(typeof(bool[]))]
		Couleur_Auto_Entite,

		[Description("couleur_auto_element_technique")]
		[TypeConverter(typeof(bool[]))]
		Couleur_Auto_Element_Technique,

		[Description("couleur_auto_unite_oeuvre")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(false)]
		Couleur_Auto_Unite_Oeuvre,

		[Description("couleur_auto_activite")]
		[TypeConverter(typeof(bool))]
		[DefaultValue(true)]
		Couleur_Auto_Activite,

		#endregion

		}


#endregion   

 #region REGISTRE General 2012

	/// <summary>
	/// Its only member is Code_Pays_Format_Telephone, a string key defaulting to FR.
	/// </summary>
	public enum eCleSysRegistre_General
	{
		#region General

		[Description("Code_pays_format_telephone")]
		[TypeConverter(typeof(String))]
		[DefaultValue("FR")]
		Code_Pays_Format_Telephone,

		#endregion

		}


#endregion    

 #region REGISTRE Backup 2017

/// <summary>
/// Keys for backup settings. Only Nb_Jours_Min_Epuration_Backup has a default, 60; the two bool
/// switches and the folder string have none.
/// </summary>
[System.Reflection.Obfuscation(Exclude=true)] 
	public enum eCleSysRegistre_Backup
	{
		[Description("Activer_centralisation_backup")]
		[TypeConverter(typeof(bool))]
		Activer_Centralisation_Backup,

		[Description("Dossier_centralisation_backup")]
		[TypeConverter(typeof(string))]
		Dossier_Centralisation_Backup,

		[Description("Activer_epuration_backup")]
		[TypeConverter(typeof(bool))]
		Activer_Epuration_Backup,

		[Description("Nb_jours_min_epuration_backup")]
		[TypeConverter(typeof(int))]

		[DefaultValue(60)]
		Nb_Jours_Min_Epuration_Backup,
		}


#endregion    
}
