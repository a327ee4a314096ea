/*
 * Wraps one MODE_AFFICHAGE row of the planning's display-mode dataset as a business object and
 * uses it to render task tickets. Charger finds the row by number, opens an edit on it, and copies
 * the per-line layer settings into private arrays. Enregistrer commits the edit and reopens it,
 * while Decharger cancels pending changes, asking the user first if the data changed. Typed
 * properties and numbered get_/set_ pairs read and write the row's columns, writing only when the
 * value differs. The rendering helpers combine the cached arrays with claAppDonnee to build ticket
 * lines, tooltip texts and colours, and keep built lines per task id. fa_Tache_GetCouleur and its
 * helpers resolve a colour for a task row from resources, entities, reference data or a compiled
 * method, and fall back to opaque yellow.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Collections;

using ObvaLio.AppLayer;

namespace ObvaLio
{
	/// <summary>
	/// Definit une classe objet metier de l'application DP: (implenté les regles metiers, les validation)
	/// </summary>
	public class claAppGestionModeAffichage : claAppGestionRoot 
	{
		/// <summary>
		/// Label captured by Chargement_Memoriser_Mode_Affichage while Charger runs. Enregistrer
		/// compares the current Libelle against it to decide whether the users' stored copy of the
		/// label must be refreshed.
		/// </summary>
		private string _strLibelleOrg;
		/// <summary>
		/// Resolves task data values and colour keys. It is built in the constructor from the same
		/// bag and planning, and every text and colour lookup below goes through it.
		/// </summary>
		protected ObvaLio.AppLayer.claAppDonnee _oAppDonnee;
		#region Accesseurs (PROPERTY)

		/// <summary>
		/// Accesseur de l'enregistrement du mode d'affichage
		/// </summary>
		public dsModeAffichage.MODE_AFFICHAGERow Enregistrement
		{
			get
			{
				// Casts the base class's current row. It stays null until Charger finds a row and
				// again after Decharger, so the properties and accessors below that read through
				// it need a loaded row.
				return (dsModeAffichage.MODE_AFFICHAGERow) _rowDetail;
			}
		}

		#endregion

		#region Public (Property)
		/// <summary>
		/// Numero du mode d'affichage
		/// </summary>
		public int Identifiant
		{
			get
			{
				return Enregistrement.ID_MODE_AFFICHAGE;
			}
			set
			{
				// The setter writes only on a real change. Every setter and set_ method in this
				// class follows the same compare-then-assign rule, so assigning an unchanged value
				// leaves the row untouched.
				if(Enregistrement.ID_MODE_AFFICHAGE != value)
				{
					Enregistrement.ID_MODE_AFFICHAGE = value;
				}
			}
		}




		/// <summary> 
		/// Accesseur libelle du mode d'affichage
		/// </summary> 
		public string Libelle
		{
			get
			{
				return Enregistrement.LIB_MODE_AFFICHAGE;
			}
			set
			{
				// Null and empty compare equal here, so replacing null with "" (or the reverse)
				// does not touch the row. The other string properties use the same null-tolerant
				// test.
				if((Enregistrement.LIB_MODE_AFFICHAGE??"") != (value??""))
				{
					Enregistrement.LIB_MODE_AFFICHAGE = value;
				}		
			}
		}

		/// <summary> 
		/// Ordre de tri pour le mode d'affichage.
		/// </summary> 
		public int Ordre
		{
			get
			{
				return Enregistrement.ORDRE;
			}
			set
			{
				if(Enregistrement.ORDRE != value)
				{
					Enregistrement.ORDRE = value;
				}		
			}
		}

		/// <summary>
		/// Backed by FLAG_TRI_ASC_GROUPEMENT. It is read together with Zone_Groupement,
		/// Zone_Groupement_Tri and Zone_Groupement_Affichage, each bound to the column of the same
		/// name.
		/// </summary>
		public bool Tri_ASC_Groupement
		{
			get
			{
				return Enregistrement.FLAG_TRI_ASC_GROUPEMENT;
			}
			set
			{
				if(Enregistrement.FLAG_TRI_ASC_GROUPEMENT != value)
				{
					Enregistrement.FLAG_TRI_ASC_GROUPEMENT = value;
				}		
			}
		}
		
		/// <summary>
		/// Bound to ZONE_GROUPEMENT. Setting it to null when the column already holds "" is treated
		/// as no change.
		/// </summary>
		public string Zone_Groupement
		{
			get
			{
				return Enregistrement.ZONE_GROUPEMENT;
			}
			set
			{
				if((Enregistrement.ZONE_GROUPEMENT??"") != (value??""))
				{
					Enregistrement.ZONE_GROUPEMENT = value;
				}		
            }
        }

        /// <summary>
        /// Bound to ZONE_GROUPEMENT_TRI with the same null-equals-empty comparison as the other
        /// string properties.
        /// </summary>
        public string Zone_Groupement_Tri
        {
            get
            {
                return Enregistrement.ZONE_GROUPEMENT_TRI;
            }
            set
            {
                if ((Enregistrement.ZONE_GROUPEMENT_TRI ?? "") != (value ?? ""))
                {
                    Enregistrement.ZONE_GROUPEMENT_TRI = value;
                }
            }
        }

        /// <summary>
        /// Bound to ZONE_GROUPEMENT_AFFICHAGE. Null and "" count as the same value, so switching
        /// between them causes no write.
        /// </summary>
        public string Zone_Groupement_Affichage
        {
            get
            {
                return Enregistrement.ZONE_GROUPEMENT_AFFICHAGE;
            }
            set
            {
                if ((Enregistrement.ZONE_GROUPEMENT_AFFICHAGE ?? "") != (value ?? ""))
                {
                    Enregistrement.ZONE_GROUPEMENT_AFFICHAGE = value;
                }
            }
        }

        /// <summary>
        /// Projection counterpart of the grouping settings: FLAG_TRI_ASC_PROJECTION, paired with
        /// the three ZONE_PROJECTION columns below under the same write-on-change rule.
        /// </summary>
        public bool Tri_ASC_Projection
		{
			get
			{
				return Enregistrement.FLAG_TRI_ASC_PROJECTION;
			}
			set
			{
				if(Enregistrement.FLAG_TRI_ASC_PROJECTION != value)
				{
					Enregistrement.FLAG_TRI_ASC_PROJECTION = value;
				}		
			}
		}
		
		/// <summary>
		/// Bound to ZONE_PROJECTION. Null and "" count as equal.
		/// </summary>
		public string Zone_Projection
		{
			get
			{
				return Enregistrement.ZONE_PROJECTION;
			}
			set
			{
				if((Enregistrement.ZONE_PROJECTION??"") != (value??""))
				{
					Enregistrement.ZONE_PROJECTION = value;
				}		
			}
		}

        public string Zone_Projection_Tri
        {
            get
            {
                return Enregistrement.ZONE_PROJECTION_TRI;
            }
            set
            {
                if ((Enregistrement.ZONE_PROJECTION_TRI ?? "") != (value ?? ""))
                {
                    Enregistrement.ZONE_PROJECTION_TRI = value;
                }
            }
        }

        public string Zone_Projection_Affichage
        {
            get
            {
                return Enregistrement.ZONE_PROJECTION_AFFICHAGE;
            }
            set
            {
                if ((Enregistrement.ZONE_PROJECTION_AFFICHAGE ?? "") != (value ?? ""))
                {
                    Enregistrement.ZONE_PROJECTION_AFFICHAGE = value;
                }
            }
        }


        /// <summary>
        /// Holds the colour key that GetCouleurTicket passes to claAppDonnee.
        /// GetCouleurTacheNavigation reuses it when FLAG_NAVIGATION_COULEUR_DIFFERENTE is off.
        /// </summary>
        public string Zone_Couleur_Tache
		{
			get
			{
				return Enregistrement.ZONE_COULEUR_TACHE;
			}
			set
			{
				if((Enregistrement.ZONE_COULEUR_TACHE??"") != (value??""))
				{
					Enregistrement.ZONE_COULEUR_TACHE = value;
				}		
			}
        }

        /// <summary>
        /// Bound to NUM_ECHELLE_TEMPS as an Int16, stored as given with no range check.
        /// </summary>
        public Int16 Numero_Echelle_Temps
        {
            get
            {
                return Enregistrement.NUM_ECHELLE_TEMPS;
            }
            set
            {
                if (Enregistrement.NUM_ECHELLE_TEMPS != value)
                {
                    Enregistrement.NUM_ECHELLE_TEMPS = value;
                }
            }
        }

        /// <summary>
        /// Builds the column name from the scale number: 3 reads COEFF_ECHELLE_3. Only 1 to 5 reach
        /// the row; 0, 6 or a negative number return 1. The unbox to Int16 needs the column to hold
        /// an Int16, so a DBNull value throws InvalidCastException.
        /// </summary>
        public Int16 get_Coefficient_Echelle(Int16 p_shrNumEchelle)
        {
            if (p_shrNumEchelle >= 1 && p_shrNumEchelle <= 5)
            {
                return (Int16)Enregistrement["COEFF_ECHELLE_" + p_shrNumEchelle.ToString()];
            }
            return 1;
        }

        /// <summary>
        /// Out-of-range scale numbers are ignored silently. For 1 to 5 the column COEFF_ECHELLE_n
        /// is compared and written only on a change.
        /// </summary>
        public void set_Coefficient_Echelle(Int16 p_shrNumEchelle, Int16 value)
        {
            if (p_shrNumEchelle >= 1 && p_shrNumEchelle <= 5)
            {
                if ((Int16)Enregistrement["COEFF_ECHELLE_" + p_shrNumEchelle.ToString()] != value)
                {
                    Enregistrement["COEFF_ECHELLE_" + p_shrNumEchelle.ToString()] = value;
                }
            }
        }

        /// <summary>
        /// Zoom ratios exist only for scales 2 to 5; for example, 4 reads RAPPORT_ZOOM_ECHELLE_4.
        /// Scale 1 and any out-of-range number return 1 without touching the row.
        /// </summary>
        public Int16 get_Rapport_Zoom_Echelle(Int16 p_shrNumEchelle)
        {
            if (p_shrNumEchelle >= 2 && p_shrNumEchelle <= 5)
            {
                return (Int16)Enregistrement["RAPPORT_ZOOM_ECHELLE_" + p_shrNumEchelle.ToString()];
            }
            return 1;
        }

        /// <summary>
        /// Scale 1 and numbers outside 2..5 are ignored, matching the getter's range.
        /// </summary>
        public void set_Rapport_Zoom_Echelle(Int16 p_shrNumEchelle, Int16 value)
        {
            if (p_shrNumEchelle >= 2 && p_shrNumEchelle <= 5)
            {
                if ((Int16)Enregistrement["RAPPORT_ZOOM_ECHELLE_"+ p_shrNumEchelle.ToString()] != value)
                {
                    Enregistrement["RAPPORT_ZOOM_ECHELLE_" + p_shrNumEchelle.ToString()] = value;
                }
            }
        }


        /// <summary>
        /// Backed by COULEUR_ZONES_INACTIVITE. The int is stored as is; no conversion to Color
        /// happens here.
        /// </summary>
        public int Couleur_Zones_Inactive
        {
            get
            {
                return Enregistrement.COULEUR_ZONES_INACTIVITE;
            }
            set
            {
                if (Enregistrement.COULEUR_ZONES_INACTIVITE != value)
                {
                    Enregistrement.COULEUR_ZONES_INACTIVITE = value;
                }
            }
        }

        /// <summary>
        /// Backed by FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE, a separate flag from
        /// Active_Couleur_Degradee.
        /// </summary>
        public bool Couleur_Zones_Inactive_Degradee
        {
            get
            {
                return Enregistrement.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE;
            }
            set
            {
                if (Enregistrement.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE != value)
                {
                    Enregistrement.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE = value;
                }
            }
        }

        public bool Active_Echelle_Temps_Condensee
        {
            get
            {
                return Enregistrement.FLAG_ECHELLE_TEMPS_CONDENSEE;
            }
            set
            {
                if (Enregistrement.FLAG_ECHELLE_TEMPS_CONDENSEE != value)
                {
                    Enregistrement.FLAG_ECHELLE_TEMPS_CONDENSEE = value;
                }
            }
        }

        public bool Affiche_Grille
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_GRILLE;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_GRILLE != value)
                {
                    Enregistrement.FLAG_AFFICHE_GRILLE = value;
                }
            }
        }

        /// <summary>
        /// Maps to FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT even though the property name is shorter.
        /// </summary>
        public bool Affiche_Liens_Directes
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT != value)
                {
                    Enregistrement.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT = value;
                }
            }
        }

        /// <summary>
        /// Marker numbers 1 to 10 map to FLAG_AFFICHE_MARQUEUR_n; any other number returns false.
        /// Affiche_Marqueurs_Horizontaux checks markers 1 to 5, and Affiche_Marqueur_Verticaux
        /// checks markers 6 to 10.
        /// </summary>
        public bool get_Affiche_Marqueur(Int16 p_shrNumMarqueur)
        {
            if (p_shrNumMarqueur >= 1 && p_shrNumMarqueur <= 10)
            {
                return (bool)Enregistrement["FLAG_AFFICHE_MARQUEUR_" + p_shrNumMarqueur.ToString()];
            }
            return false;
        }

        /// <summary>
        /// Writes FLAG_AFFICHE_MARQUEUR_n only for 1 to 10 and only on a change. The unboxing cast
        /// means the stored value must be a bool.
        /// </summary>
        public void set_Affiche_Marqueur(Int16 p_shrNumMarqueur, bool value)
        {
            if (p_shrNumMarqueur >= 1 && p_shrNumMarqueur <= 10)
            {
                if ((bool)Enregistrement["FLAG_AFFICHE_MARQUEUR_" + p_shrNumMarqueur.ToString()] != value)
                {
                    Enregistrement["FLAG_AFFICHE_MARQUEUR_" + p_shrNumMarqueur.ToString()] = value;
                }
            }
        }


        public bool Affiche_Verrou
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_VERROU;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_VERROU != value)
                {
                    Enregistrement.FLAG_AFFICHE_VERROU = value;
                }
            }
        }

        public bool Affiche_Jauge
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_JAUGE;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_JAUGE != value)
                {
                    Enregistrement.FLAG_AFFICHE_JAUGE = value;
                }
            }
        }

        public bool Affiche_Alertes
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_ALERTE;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_ALERTE != value)
                {
                    Enregistrement.FLAG_AFFICHE_ALERTE = value;
                }
            }
        }

        /// <summary>
        /// Bound to NUM_LIGNE_ALERTE. The class does not read it elsewhere.
        /// </summary>
        public Int16 Numero_Ligne_Alerte
        {
            get
            {
                return Enregistrement.NUM_LIGNE_ALERTE;
            }
            set
            {
                if (Enregistrement.NUM_LIGNE_ALERTE != value)
                {
                    Enregistrement.NUM_LIGNE_ALERTE = value;
                }
            }
        }

        public bool Active_Couleur_Degradee
        {
            get
            {
                return Enregistrement.FLAG_ACTIVE_COULEUR_DEGRADEE;
            }
            set
            {
                if (Enregistrement.FLAG_ACTIVE_COULEUR_DEGRADEE != value)
                {
                    Enregistrement.FLAG_ACTIVE_COULEUR_DEGRADEE = value;
                }
            }
        }

        /// <summary>
        /// Bound to NB_LIGNE_PAR_TACHE. It sets how many lines GetTextesToolTip asks for and how
        /// many entries the line builders fill; those loops index five-element arrays, so values
        /// above 5 would go out of range.
        /// </summary>
        public Int16 Nombre_Ligne_Tache
        {
            get
            {
                return Enregistrement.NB_LIGNE_PAR_TACHE;
            }
            set
            {
                if (Enregistrement.NB_LIGNE_PAR_TACHE != value)
                {
                    Enregistrement.NB_LIGNE_PAR_TACHE = value;
                }
            }
        }

        public Int16 Taille_Texte
        {
            get
            {
                return Enregistrement.TAILLE_TEXTE;
            }
            set
            {
                if (Enregistrement.TAILLE_TEXTE != value)
                {
                    Enregistrement.TAILLE_TEXTE = value;
                }
            }
        }

        public string get_Zone_Layer(Int16 p_shtNumLigne, Int16 p_shtNumZone)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if (p_shtNumZone >= 1 && p_shtNumZone <= 3)
                {
                    switch (p_shtNumZone)
                    {
                        case 1:
                            return Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_A"].ToString();

                        case 2:
                            return Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_B"].ToString();

                        case 3:
                            return Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_C"].ToString();
                    }
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Writes only the row. The _tab_Zone_Layer copy used when building ticket lines is
        /// refilled only by Chargement_Memoriser_Mode_Affichage during Charger, so new layer keys
        /// affect rendering after the next load.
        /// </summary>
        public void set_Zone_Layer(Int16 p_shtNumLigne, Int16 p_shtNumZone, string value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if (p_shtNumZone >= 1 && p_shtNumZone <= 3)
                {
                    switch (p_shtNumZone)
                    {
                        case 1:
                            // The existing value is compared through ToString, so a DBNull column
                            // compares as "" against the new value.
                            if (Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_A"].ToString() != value)
                            {
                                Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_A"] = value;
                            }
                            break;

                        case 2:
                            if (Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_B"].ToString() != value)
                            {
                                Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_B"] = value;
                            }
                            break;

                        case 3:
                            if (Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_C"].ToString() != value)
                            {
                                Enregistrement["ZONE_LAYER_" + p_shtNumLigne.ToString() + "_C"] = value;
                            }
                            break;
                    }
                }
            }
        }

        public bool get_Impose_Couleur_Layer(Int16 p_shtNumLigne)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                return (bool)Enregistrement["FLAG_IMPOSE_COULEUR_LAYER_" + p_shtNumLigne.ToString()];
            }
            return false;
        }

        public void set_Impose_Couleur_Layer(Int16 p_shtNumLigne, bool value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if ((bool)Enregistrement["FLAG_IMPOSE_COULEUR_LAYER_" + p_shtNumLigne.ToString()] != value)
                {
                    Enregistrement["FLAG_IMPOSE_COULEUR_LAYER_" + p_shtNumLigne.ToString()] = value;
                }
            }
        }

        public string get_Zone_Couleur_Layer(Int16 p_shtNumLigne)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                return Enregistrement["ZONE_COULEUR_LAYER_" + p_shtNumLigne.ToString()].ToString();
            }
            return "";
        }

        /// <summary>
        /// Like set_Zone_Layer, this changes only the row and not the _tab_Couleur_Layer cache used
        /// for rendering.
        /// </summary>
        public void set_Zone_Couleur_Layer(Int16 p_shtNumLigne, string value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if (Enregistrement["ZONE_COULEUR_LAYER_" + p_shtNumLigne.ToString()].ToString() != value)
                {
                    Enregistrement["ZONE_COULEUR_LAYER_" + p_shtNumLigne.ToString()] = value;
                }
            }
        }

        public bool Active_Filtre_Temporel_Avant
        {
            get
            {
                return Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT;
            }
            set
            {
                if (Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT != value)
                {
                    Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_AVANT = value;
                }
            }
        }

        /// <summary>
        /// DateTime values are compared with !=, which compares ticks, so any difference down to a
        /// tick triggers a write.
        /// </summary>
        public DateTime Date_Filtre_Temporel_Avant
        {
            get
            {
                return Enregistrement.DATE_FILTRE_TEMPOREL_AVANT;
            }
            set
            {
                if (Enregistrement.DATE_FILTRE_TEMPOREL_AVANT != value)
                {
                    Enregistrement.DATE_FILTRE_TEMPOREL_AVANT = value;
                }
            }
        }



        public bool Active_Filtre_Temporel_Apres
        {
            get
            {
                return Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_APRES;
            }
            set
            {
                if (Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_APRES != value)
                {
                    Enregistrement.FLAG_ACTIVE_FILTRE_TEMPOREL_APRES = value;
                }
            }
        }

        public DateTime Date_Filtre_Temporel_Apres
        {
            get
            {
                return Enregistrement.DATE_FILTRE_TEMPOREL_APRES;
            }
            set
            {
                if (Enregistrement.DATE_FILTRE_TEMPOREL_APRES != value)
                {
                    Enregistrement.DATE_FILTRE_TEMPOREL_APRES = value;
                }
            }
        }




        /// <summary>
        /// Bound to NB_PERIODE_AVANT. It is paired with Type_Periode_Avant; neither value is
        /// checked or interpreted in this class.
        /// </summary>
        public Int16 NB_Periode_Avant
        {
            get
            {
                return Enregistrement.NB_PERIODE_AVANT;
            }
            set
            {
                if (Enregistrement.NB_PERIODE_AVANT != value)
                {
                    Enregistrement.NB_PERIODE_AVANT = value;
                }
            }
        }

        public Int16 Type_Periode_Avant
        {
            get
            {
                return Enregistrement.TYPE_PERIODE_AVANT;
            }
            set
            {
                if (Enregistrement.TYPE_PERIODE_AVANT != value)
                {
                    Enregistrement.TYPE_PERIODE_AVANT = value;
                }
            }
        }



        /// <summary>
        /// Bound to NB_PERIODE_APRES, the counterpart of NB_Periode_Avant, and paired with
        /// Type_Periode_Apres.
        /// </summary>
        public Int16 NB_Periode_Apres
        {
            get
            {
                return Enregistrement.NB_PERIODE_APRES;
            }
            set
            {
                if (Enregistrement.NB_PERIODE_APRES != value)
                {
                    Enregistrement.NB_PERIODE_APRES = value;
                }
            }
        }

        public Int16 Type_Periode_Apres
        {
            get
            {
                return Enregistrement.TYPE_PERIODE_APRES;
            }
            set
            {
                if (Enregistrement.TYPE_PERIODE_APRES != value)
                {
                    Enregistrement.TYPE_PERIODE_APRES = value;
                }
            }
        }



        public bool Active_Exclusion_A_Planifier
        {
            get
            {
                return Enregistrement.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER;
            }
            set
            {
                if (Enregistrement.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER != value)
                {
                    Enregistrement.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER = value;
                }
            }
        }

        public bool Active_Coloration_lien
		{
			get
			{
				return Enregistrement.FLAG_ACTIVE_COLORATION_LIEN;
			}
			set
			{
				if(Enregistrement.FLAG_ACTIVE_COLORATION_LIEN != value)
				{
					Enregistrement.FLAG_ACTIVE_COLORATION_LIEN = value;
				}		
			}
		}
        
        public bool Affiche_A_Planifier
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_A_PLANIFIER;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_A_PLANIFIER != value)
                {
                    Enregistrement.FLAG_AFFICHE_A_PLANIFIER = value;
                }
            }
        }

        /// <summary>
        /// Bound to ZOOM_AFFICHAGE as an Int16 with no range check.
        /// </summary>
        public Int16 Zoom
		{
			get
			{
				return Enregistrement.ZOOM_AFFICHAGE;
			}
			set
			{
				if(Enregistrement.ZOOM_AFFICHAGE != value)
				{
					Enregistrement.ZOOM_AFFICHAGE = value;
				}		
			}
		}

        public Int16 Num_Ligne_Principale
        {
            get
            {
                return Enregistrement.NUM_LIGNE_PRINCIPALE;
            }
            set
            {
                if(Enregistrement.NUM_LIGNE_PRINCIPALE != value)
                {
                    Enregistrement.NUM_LIGNE_PRINCIPALE = value;
                }
            }
        }

        /// <summary>
        /// Maps to FLAG_AFFICHE_LAYER_REGLAGE, a column name that differs from the property name.
        /// </summary>
        public bool Affiche_Temps_Reglage
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_LAYER_REGLAGE;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_LAYER_REGLAGE != value)
                {
                    Enregistrement.FLAG_AFFICHE_LAYER_REGLAGE = value;
                }
            }
        }

        public bool Affiche_Ticket_Detail_Tache
        {
            get
            {
                return Enregistrement.FLAG_AFFICHE_TICKET_DETAIL_TACHE;
            }
            set
            {
                if (Enregistrement.FLAG_AFFICHE_TICKET_DETAIL_TACHE != value)
                {
                    Enregistrement.FLAG_AFFICHE_TICKET_DETAIL_TACHE = value;
                }
            }
        }

        /// <summary>
        /// Maps to FLAG_COULEUR_TICKET_DETAIL_TACHE.
        /// </summary>
        public bool Change_Couleur_Fond_Ticket
        {
            get
            {
                return Enregistrement.FLAG_COULEUR_TICKET_DETAIL_TACHE;
            }
            set
            {
                if (Enregistrement.FLAG_COULEUR_TICKET_DETAIL_TACHE != value)
                {
                    Enregistrement.FLAG_COULEUR_TICKET_DETAIL_TACHE = value;
                }
            }
        }

        public bool  get_Change_Couleur_Ligne_Ticket(Int16 p_shtNumLigne)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                return (bool)Enregistrement["FLAG_IMPOSE_COULEUR_" + p_shtNumLigne.ToString() + "_DETAIL_TACHE"];
            }
            return false;
        }

        public void  set_Change_Couleur_Ligne_Ticket(Int16 p_shtNumLigne, bool value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if ((bool)Enregistrement["FLAG_IMPOSE_COULEUR_" + p_shtNumLigne.ToString() + "_DETAIL_TACHE"] != value)
                {
                    Enregistrement["FLAG_IMPOSE_COULEUR_" + p_shtNumLigne.ToString() + "_DETAIL_TACHE"] = value;
                }
            }
        }

        /// <summary>
        /// Bound to ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE, with the null-equals-empty comparison
        /// used by the other string properties.
        /// </summary>
        public string ZONE_COULEUR_FOND_TICKET
        {
            get
            {
                return Enregistrement.ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE;
            }
            set
            {
                if ((Enregistrement.ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE ?? "") != (value ?? ""))
                {
                    Enregistrement.ZONE_COULEUR_FOND_TICKET_DETAIL_TACHE = value;
                }
            }
        }

        public bool get_Ligne_Identique(Int16 p_shtNumLigne)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                return (bool)Enregistrement["FLAG_LIGNE_" + p_shtNumLigne.ToString() + "_IDENTIQUE"];
            }
            return false;
        }

        public void  set_Ligne_Identique(Int16 p_shtNumLigne, bool value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if ((bool)Enregistrement["FLAG_LIGNE_"+ p_shtNumLigne.ToString() + "_IDENTIQUE"] != value)
                {
                    Enregistrement["FLAG_LIGNE_" + p_shtNumLigne.ToString() + "_IDENTIQUE"] = value;
                }
            }
        }

        public string get_Zone_Libelle_Ligne(Int16 p_shtNumLigne)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                return Enregistrement["ZONE_LIBELLE_" + p_shtNumLigne.ToString() + "_TICKET_DETAIL_TACHE"].ToString();
                    
            }
            return "";
        }

        public void set_Zone_Libelle_Ligne(Int16 p_shtNumLigne, string value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if (Enregistrement["ZONE_LIBELLE_" + p_shtNumLigne.ToString() + "_TICKET_DETAIL_TACHE"].ToString() != value)
                {
                    Enregistrement["ZONE_LIBELLE_" + p_shtNumLigne.ToString() + "_TICKET_DETAIL_TACHE"] = value;
                }
            }
        }

        public string get_Zone_Couleur_Ligne(Int16 p_shtNumLigne)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                return Enregistrement["ZONE_COULEUR_" + p_shtNumLigne.ToString()+ "_TICKET_DETAIL_TACHE"].ToString();
            }
            return "";
        }

        public void set_Zone_Couleur_Ligne(Int16 p_shtNumLigne, string value)
        {
            if (p_shtNumLigne >= 1 && p_shtNumLigne <= 5)
            {
                if (Enregistrement["ZONE_COULEUR_" + p_shtNumLigne.ToString() + "_TICKET_DETAIL_TACHE"].ToString() != value)
                {
                    Enregistrement["ZONE_COULEUR_" + p_shtNumLigne.ToString() + "_TICKET_DETAIL_TACHE"] = value;
                }
            }
        }

        #endregion
        #region Variables privees
        /// <summary>
        /// Supplies CouleurDefaut.Couleur for ticket lines that must impose a colour but have no
        /// colour key configured.
        /// </summary>
        private claPaletteDP _oPaletteDP = new claPaletteDP();

        /// <summary>
        /// Cached copy of the layer keys: entry [j, i] holds line j+1, zone i+1 (A to C). It is
        /// filled by Chargement_Memoriser_Mode_Affichage; until then every entry is null, and the
        /// line builders would throw on .Length.
        /// </summary>
        protected string[,] _tab_Zone_Layer = new string[5, 3];
        protected bool[] _tab_Impose_Couleur = new bool[5];
        protected string[] _tab_Couleur_Layer = new string[5];
        #endregion

        #region Chargement 

        /// <summary>
        /// Cache of built ticket lines keyed by the task's Identifiant, five entries per task.
        /// GetCouleurLigne fills it and overwrites an entry when asked to rebuild.
        /// </summary>
        private Dictionary<long, sLigne_Affichage[]> _dicAffichageTacheTache = new Dictionary<long, sLigne_Affichage[]>();

        #endregion

        #region Constructeur
        /// <summary>
        /// Constructeur par defaut de la classe
        /// </summary>
        /// <param name="p_oBag">Connexion a l'application</param>
        public claAppGestionModeAffichage(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) :
            base(p_oBag, p_oPlanning)
        {
            // Creates the data resolver for the same bag and planning, and starts the stored label
            // as empty until a row is loaded.
            _oAppDonnee = new ObvaLio.AppLayer.claAppDonnee(p_oBag, p_oPlanning);
			this._strLibelleOrg = string.Empty;
        }
        #endregion

        #region Chargement

		/// <summary>
		/// Charge le mode d'affichage via le code si il est trouvé
		/// </summary>
		/// <param name="p_Code">Code du mode d'affichage</param>
		/// <returns>Retourne TRUE si le chargement s'est bien deroule. False dans le cas contraire</returns>
		public override bool Charger(object p_Code)
		{

			int l_Numero=-1;

			// An Int32 is unboxed directly. Any other type goes through ToString and int.TryParse,
			// so "42" or a boxed long 42 load number 42, while "4.2" or "abc" return false without
			// a message. A null code throws NullReferenceException on GetType.
			if(p_Code.GetType()!=typeof(Int32))
			{
				if(!int.TryParse(p_Code.ToString(),out l_Numero))
				{
					return false;
				}
			}
			else
			{
				l_Numero = (int)p_Code;
			}

            // Because l_Numero is statically an int, overload resolution picks Charger(Int32)
            // rather than calling this override again.
            return this.Charger(l_Numero);
		}


		/// <summary>
		/// Chargement des proprietes dans l'objet metier a partir du numero d'un mode affichage
		/// </summary>
		/// <param name="p_Numero">Numero du mode affichage</param>
		/// <returns>True si chargement Ok</returns>
		public bool Charger(Int32 p_Numero)
		{
			try
			{

				// FindByID_MODE_AFFICHAGE returns null when no row has that primary key. That case
				// is handled just below without throwing.
				_rowDetail = _oPlanning.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_Numero);
				
				if(_rowDetail ==  null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#1660","Le mode d'affichage n'existe pas.");
					_strTitre = _oBag.Local.GetText(Asy.Id_Res,"_#1661","Contrôle de gestion des modes d'affichage");
					f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);
                    // With no row found, the error box is shown and the object is marked not
                    // loaded, while _rowDetail stays null.
                    _blnCharger = false;
					return false;
				}
			    				
				_blnCharger = true;

				// An edit is opened only when the object is writable and the row has no Proposed
				// version. A Proposed version means an edit is already open on that row, so
				// _blnEdition stays false; Decharger then skips CancelEdit and Enregistrer returns
				// true without EndEdit.
				if(!Lecture_Seule && !_rowDetail.HasVersion(DataRowVersion.Proposed))
				{
					_blnEdition = true;
					Enregistrement.BeginEdit();
				}
				else
				{
					_blnEdition = false;
				}

                // The layer arrays and the stored label are filled before f_SauvegardeData runs,
                // and both steps come after the edit opens, so they see the row as loaded.
                Chargement_Memoriser_Mode_Affichage();
                f_SauvegardeData();

			}
			catch
			{
                // Any exception in the lookup, the edit or the memorising step lands here. By then
                // _blnCharger may already be true and an edit may be open, since those are set
                // before the last two calls.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1662", "Erreur lors du chargement du mode d'affichage");
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1661", "Contrôle de gestion des modes d'affichage");
				f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Decharge le mode d'affichage sur lequel on travaille
		/// </summary>
		/// <returns>TRUE si le dechargement s'est deroule correctement. FALSE dans le cas contraire</returns>
		public override bool Decharger()
		{


			// Only an object holding a row it put into edit has anything to cancel. Otherwise the
			// flags are simply reset.
			if(Enregistrement != null && this._blnEdition)
			{
				if(this.f_ControleDataModifiees())
				{
					this._strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#1663","Le mode d'affichage a été modifié, désirez-vous annuler les modifications en cours ?");
					this._strTitre = _oBag.Local.GetText(Asy.Id_Res,"_#1661","Contrôle de gestion des modes d'affichage");

					// Yes discards the proposed values. No returns false with the row still loaded
					// and in edit, so the caller can stop the unload.
					if(this.f_Message_Court(MessageBoxButtons.YesNo,MessageBoxIcon.Question)==DialogResult.Yes)
					{
						Enregistrement.CancelEdit();
					}
					else
					{
						return false;
					}
				}
				else
				{
					// With no detected change, the edit is cancelled without asking.
					Enregistrement.CancelEdit();
				}
			}
			// Resets the state shared with the base class so the next Charger starts clean. The
			// layer arrays and the per-task line cache are left as they are.
			this._rowDetail = null;
			this._blnCharger = false;
			this._blnValide = false;
			this._blnNouveau = false;
			return true;
		}


		#endregion

        #region Verification
        /// <summary>
        /// Vérification des donnees saisie. 
        /// </summary>
        /// <param name="p_intCodeRetour">code info bulle retour</param>
        /// <returns>si la validation est ok.</returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Accepts every input and leaves p_intCodeRetour unchanged.
            return true;
        }
        #endregion

        #region Ajout/Suppresion/Enregistrer/Dupliquer du mode affichage
        /// <summary>
        /// Returns false without creating anything.
        /// </summary>
        public override bool Ajouter(string p_Code)
        {
            return false;
		}

		/// <summary>
		/// Returns false for any identifier.
		/// </summary>
		public bool Ajouter(int p_IDModeAffichage)
		{
			return false;
		}


        /// <summary>
        /// Returns false and leaves the row in place.
        /// </summary>
        public override bool Supprimer()
        {
            return false;
        }

        public override bool Enregistrer()
        {
            // _blnValide must be true before anything is committed. Otherwise the standard "not
            // validated" message is shown and nothing changes.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // Without an open edit there are no proposed values to commit, so this counts as a
            // successful save.
            if (!_blnEdition)
                return true;
            
            // EndEdit turns the proposed values into the row's current values. Running it before
            // the add and the label check ensures both see the committed data.
            Enregistrement.EndEdit();

            if (_blnNouveau)
            {
                // A new row is attached to the MODE_AFFICHAGE table only at its first save, after
                // which it is treated as existing.
                _oPlanning.dsModeAffichage.MODE_AFFICHAGE.AddMODE_AFFICHAGERow(Enregistrement);

                this._blnNouveau = false;

            }
            else
            {
                // Users keep a copy of the mode's label. When the committed label differs from the
                // one captured at load, f_Actualise_Mode_Affichage_Utiisateur rewrites it on every
                // user that defaults to this mode.
                if ((this._strLibelleOrg??"") != (this.Libelle??""))
                {

                    this.f_Actualise_Mode_Affichage_Utiisateur();

                }
            }
            this._blnModifier = false;


            f_SauvegardeData();

            // Reopens an edit so later property writes stay proposed, which lets Decharger still
            // cancel them.
            Enregistrement.BeginEdit();

            return true;
        }


        public override bool Dupliquer(object p_Code)
        {
            return false;
        }
        #endregion

        #region Gestion des unicite du code

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
		}


        #endregion

        private void f_Actualise_Mode_Affichage_Utiisateur()
        {
            // The filter takes the form "ID_MODE_AFFICHAGE_DEFAUT = 7" for mode 7. When no user
            // matches, the array is empty and the loop does nothing.
            dsSysUser.SYS_USERRow[] rows = (dsSysUser.SYS_USERRow[])_oPlanning.dsSysUser.SYS_USER.Select(this._oPlanning.dsSysUser.SYS_USER.ID_MODE_AFFICHAGE_DEFAUTColumn.ColumnName + " = " + this.Identifiant.ToString());
            
            for(int i =0;i< rows.Length; i++)
            {
                rows[i].SUP_LIB_MOD_AFFICHAGE_DEFAUT = this.Libelle;
            }

        }

        public List<string> GetTextesToolTip(claAppGestionTache p_Tache)
        {
			List<string> l_oLst = new List<string>();
			string l_strLib;

			// One entry per configured ticket line, from 1 to Nombre_Ligne_Tache, each built by
			// GetTexteLigne from the cached layer keys.
			for (int l_intBoucle = 1; l_intBoucle <= this.Nombre_Ligne_Tache; l_intBoucle++)
            {
                l_oLst.Add(this.GetTexteLigne((Int16)l_intBoucle, p_Tache));
            }

			// The "g" format gives the short date plus short time of the current culture.
			l_oLst.Add(this._oBag.Local.GetText(Asy.Id_Res,"_#0694","Début : ") + p_Tache.Date_Debut_Tache.ToString("g"));
			l_oLst.Add(this._oBag.Local.GetText(Asy.Id_Res,"_#0695","Fin      : ") + p_Tache.Date_Fin_Tache.ToString("g"));
			// The planned duration is in minutes and is shown as total hours and minutes. For 1530
			// minutes, Days = 1 and Hours = 1 give 25, and Minutes = 30 gives "25:30 h". Minutes
			// are padded to two digits, but hours are not.
			l_strLib = this._oBag.Local.GetText(Asy.Id_Res,"_#0696","Durée : ") + ((TimeSpan.FromMinutes((double)p_Tache.DUREE_TACHE_PLANIFIEE).Days * 24) + TimeSpan.FromMinutes((double)p_Tache.DUREE_TACHE_PLANIFIEE).Hours).ToString() + ":" + TimeSpan.FromMinutes((double)p_Tache.DUREE_TACHE_PLANIFIEE).Minutes.ToString("00") + " h";

			// The setup part is added only for industry plannings with a positive setup duration;
			// for example, 90 minutes appends " 1:30 h" after the label text.
			if (this._oPlanning.Type_Planning == eTypePlanning.Industrie && p_Tache.DUREE_REGLAGE_PLANIFIEE > 0)
			{
				l_strLib += this._oBag.Local.GetText(Asy.Id_Res,"_#2790"," dont réglage : ") + ((TimeSpan.FromMinutes((double)p_Tache.DUREE_REGLAGE_PLANIFIEE).Days * 24) + TimeSpan.FromMinutes((double)p_Tache.DUREE_REGLAGE_PLANIFIEE).Hours).ToString() + ":" + TimeSpan.FromMinutes((double)p_Tache.DUREE_REGLAGE_PLANIFIEE).Minutes.ToString("00") + " h";
			}

			l_oLst.Add(l_strLib);

			// Alerts are loaded for this task's id and appended after the duration line, each as
			// its own entry.
			claAppGestionTacheAlertesCollection l_oColAlerte = claAppGestionTacheAlertesCollection.Factory(this._oBag,this._oPlanning,p_Tache.ID_TACHE);
			ArrayList l_oListeAlerte=new ArrayList();
			
			l_oColAlerte.GetListeAlertes(l_oListeAlerte,null);

			for (int jj = 0; jj <= l_oListeAlerte.Count - 1; jj++)
			{
				// "\n" is removed and "\r" becomes a space, so an alert "a\r\nb" shows as "(!) a
				// b" on one tooltip line.
				l_oLst.Add("(!) " + l_oListeAlerte[jj].ToString().Replace("\n","").Replace("\r"," "));
			}

			return l_oLst;
        }

        

        public bool Affiche_Marqueur_Verticaux()
        {
            bool l_blnRetour = false;
            // True as soon as any of markers 6 to 10 is on. It reads the typed columns directly
            // rather than going through get_Affiche_Marqueur.
            if (this.Enregistrement.FLAG_AFFICHE_MARQUEUR_6 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_7 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_8 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_9 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_10)
            {
                l_blnRetour =true ;
            }

            return l_blnRetour;
            
        }

        public bool Affiche_Marqueurs_Horizontaux()
        {
            bool l_blnRetour = false;
            // True as soon as any of markers 1 to 5 is on.
            if (this.Enregistrement.FLAG_AFFICHE_MARQUEUR_1 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_2 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_3 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_4 || this.Enregistrement.FLAG_AFFICHE_MARQUEUR_5)
            {
                l_blnRetour = true;
            }

            return l_blnRetour;
        }

        public Color GetCouleurTicket(claAppGestionTache p_oTache)
        {
            // Uses the ticket colour key from ZONE_COULEUR_TACHE. A result of -99999999 gives an
            // empty Color instead of a converted ARGB value.
            Int32 l_intCouleur  = this._oAppDonnee.GetCouleur_ByCleDonnee(p_oTache, this.Enregistrement.ZONE_COULEUR_TACHE);

            if (l_intCouleur == -99999999)
            {
                return new Color();
            }
            else
            {
                return Color.FromArgb(l_intCouleur);
            }
        }

        public object GetCouleur(claAppGestionTache p_oTache, string p_strCodeCleCouleur)
        {
            // Same lookup as GetCouleurTicket for any colour key, but it returns null, not an
            // empty Color, when the resolver yields -99999999. Callers must test for null before
            // unboxing.
            Int32 l_intCouleur  = this._oAppDonnee.GetCouleur_ByCleDonnee(p_oTache, p_strCodeCleCouleur);

            if (l_intCouleur == -99999999)
            {
                return null;
            }
            else
            {
                return Color.FromArgb(l_intCouleur);
            }

        }

        public string getTexte(claAppGestionTache p_oTache, string p_strCodeCleTexte)
        {
            // Passes the task and key straight to the resolver and adds no formatting.
            return this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, p_strCodeCleTexte);

        }

        public string GetTexteTacheNavigation(Int64 p_idTache)
        {
            claAppGestionTache l_oTache = null;

            // Factory builds the task object from its id. When it fails, an empty string is
            // returned rather than throwing.
            if (claAppGestionTache.Factory(this._oPlanning, p_idTache, out l_oTache, true))
            {
                return GetTexteTacheNavigation(l_oTache);
            }

            return string.Empty;
        }

        public string GetTexteTacheNavigation(claAppGestionTache p_oTache)
        {
            string l_strRetour = string.Empty;

            if (!this.Enregistrement.FLAG_NAVIGATION_TEXTE_DIFFERENT)
            {
                l_strRetour = this.Get_Libelle_Ligne_Node(p_oTache, 1);
            }
            else
            {
                l_strRetour = this.getTexte(p_oTache, this.Enregistrement.ZONE_TEXTE_NAVIGATION);
            }

            return l_strRetour;
        }

        public Color GetCouleurTacheNavigation(Int64 p_idTache)
        {
            claAppGestionTache l_oTache = null;

            if (claAppGestionTache.Factory(this._oPlanning, p_idTache, out l_oTache, true))
            {
                return GetCouleurTacheNavigation(l_oTache);
            }

            // When the task cannot be built, the ARGB value -99999999 is converted into a Color
            // and returned.
            return Color.FromArgb(-99999999);
        }

        public Color GetCouleurTacheNavigation(claAppGestionTache p_oTache)
        {
            Color l_couleur = Color.Empty;

            // Reuses the ticket colour unless a separate navigation colour key is configured. In
            // that case a null from GetCouleur becomes an empty Color.
            if (!this.Enregistrement.FLAG_NAVIGATION_COULEUR_DIFFERENTE)
            {
                l_couleur = GetCouleurTicket(p_oTache);
            }
            else
            {
                object l_objCouleur = this.GetCouleur(p_oTache, this.Enregistrement.ZONE_COULEUR_NAVIGATION);
                l_couleur = l_objCouleur == null ? new Color() : (Color)l_objCouleur;
            }

            return l_couleur;
        }

        public string GetTexteLigne(Int16 p_shtNumLigne, claAppGestionTache p_oTache, bool p_blnRecharger=false)
        {
            string l_strRetour = string.Empty;
            
            // Builds the text directly from the cached layer keys on every call. The per-task line
            // cache is not used here.
            return this.Get_Libelle_Ligne_Node(p_oTache, p_shtNumLigne);
        }

        public Color GetCouleurLigne(Int16 p_shtNumLigne, claAppGestionTache p_oTache, bool p_blnRecharger = false)
        {
            Color l_clrRetour = Color.FromArgb(255, 255, 0);
 
            sLigne_Affichage[] l_tabLigne;

            // Lines are rebuilt when the caller forces it or the task has no cached entry. A
            // forced rebuild replaces the old array, and a first build adds one.
            if (p_blnRecharger || !_dicAffichageTacheTache.ContainsKey(p_oTache.Identifiant))
            {
                l_tabLigne = this.Chargement_Construire_Lignes_Node(p_oTache);
                if (!_dicAffichageTacheTache.ContainsKey(p_oTache.Identifiant))
                {
                    _dicAffichageTacheTache.Add(p_oTache.Identifiant, l_tabLigne);
                }
                else
                {
                    _dicAffichageTacheTache[p_oTache.Identifiant] = l_tabLigne;
                }
            }
            else
            {
                l_tabLigne = _dicAffichageTacheTache[p_oTache.Identifiant];
            }

            p_shtNumLigne = (Int16)(p_shtNumLigne - 1);
            return l_tabLigne[p_shtNumLigne].Couleur;

        }

        private sLigne_Affichage[] Chargement_Construire_Lignes_Node(claAppGestionTache p_oTache)
        {
            string l_strLib;
            Color l_cleCouleur;

            sLigne_Affichage[] l_tabLigne = new sLigne_Affichage[5];

            // Builds one entry per displayed line, index 0 to NB_LIGNE_PAR_TACHE - 1, using the
            // arrays cached at load time.
            for (int i = 0; i <= this.Enregistrement.NB_LIGNE_PAR_TACHE - 1; i++)
            {
                // Zone B is read only when zone A has a key, and zone C only when B does. An empty
                // A key blanks the whole line even if B or C are set.
                if (this._tab_Zone_Layer[i,0].Length > 0)
                {
                    l_strLib = this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, this._tab_Zone_Layer[i, 0]);
                    if (this._tab_Zone_Layer[i, 1].Length > 0)
                    {
                        // " - " is inserted only when text has already been collected. If A
                        // resolves to "" and B to "X", the line is "X"; A "R1", B "Op" and an
                        // empty C key give "R1 - Op".
                        l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, this._tab_Zone_Layer[i, 1]);
                        if (this._tab_Zone_Layer[i, 2].Length > 0)
                        {
                            l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, this._tab_Zone_Layer[i, 2]);

                        }
                    }
                }
                else
                {
                    l_strLib = "";
                }
                // A colour is set only when the line imposes one and the task is not finished.
                // With a key, the resolver decides, and -99999999 gives an empty Color; without a
                // key, the palette default is used.
                if (this._tab_Impose_Couleur[i] && (!p_oTache.Terminer))
                {
                    if (this._tab_Couleur_Layer[i].Length > 0)
                    {
                        Int32 l_intCouleur = this._oAppDonnee.GetCouleur_ByCleDonnee(p_oTache, this._tab_Couleur_Layer[i]);
                        if (l_intCouleur == -99999999)
                        {
                            l_cleCouleur = new Color();
                        }
                        else
                        {
                            l_cleCouleur = Color.FromArgb(l_intCouleur);
                        }
                    }
                    else
                    {
                        l_cleCouleur = this._oPaletteDP.CouleurDefaut.Couleur;
                    }
                }
                else
                {
                    l_cleCouleur = new Color();
                }

                l_tabLigne[i] = new sLigne_Affichage();
                l_tabLigne[i].Libelle = l_strLib;
                l_tabLigne[i].Couleur = l_cleCouleur;
            }

            // Fills the unused slots up to index 4 with empty text so the array always has five
            // entries. With NB_LIGNE_PAR_TACHE at 0, all five are blank.
            for (int v = this.Enregistrement.NB_LIGNE_PAR_TACHE; v <= 4; v++)
            {
                l_tabLigne[v] = new sLigne_Affichage();
                l_tabLigne[v].Libelle = string.Empty;
            }

            return l_tabLigne;
        }



        /// <summary>
        /// Construit les lignes du ticket de la Tâche avec toutes les informations (pour la visualisation uniquement d'une Tâche)
        /// </summary>
        /// <param name="p_rowTache"></param>
        private sLigne_Affichage[] Chargement_Construire_Lignes_Node(dsTache1.TACHERow p_rowTache)
        {
            string l_strLib;
            Color l_cleCouleur;

            sLigne_Affichage[] l_tabLigne = new sLigne_Affichage[5];
            
            for (int i = 0; i <= this.Enregistrement.NB_LIGNE_PAR_TACHE - 1; i++)
            {
                if (this._tab_Zone_Layer[i, 0].Length > 0)
                {
                    l_strLib = this._oAppDonnee.GetDonnee_ByCleDonnee(p_rowTache, this._tab_Zone_Layer[i, 0]);
                    if (this._tab_Zone_Layer[i, 1].Length > 0)
                    {
                        l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_rowTache, this._tab_Zone_Layer[i, 1]);
                        if (this._tab_Zone_Layer[i, 2].Length > 0)
                        {
                            l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_rowTache, this._tab_Zone_Layer[i, 2]);

                        }
                    }
                }
                else
                {
                    l_strLib = "";
                }
                // Same colour rule as the task-object version, but the finished test reads
                // FLAG_TACHE_TERMINEE on the row itself.
                if (this._tab_Impose_Couleur[i] && (!p_rowTache.FLAG_TACHE_TERMINEE))
                {
                    if (this._tab_Couleur_Layer[i].Length > 0)
                    {
                        Int32 l_intCouleur = this._oAppDonnee.GetCouleur_ByCleDonnee(p_rowTache, this._tab_Couleur_Layer[i]);
                        if (l_intCouleur == -99999999)
                        {
                            l_cleCouleur = new Color();
                        }
                        else
                        {
                            l_cleCouleur = Color.FromArgb(l_intCouleur);
                        }
                    }
                    else
                    {
                        l_cleCouleur = this._oPaletteDP.CouleurDefaut.Couleur;
                    }
                }
                else
                {
                    l_cleCouleur = new Color();
                }

                l_tabLigne[i] = new sLigne_Affichage();
                l_tabLigne[i].Libelle = l_strLib;
                l_tabLigne[i].Couleur = l_cleCouleur;
            }

            for (int v = this.Enregistrement.NB_LIGNE_PAR_TACHE; v <= 4; v++)
            {
                l_tabLigne[v] = new sLigne_Affichage();
                l_tabLigne[v].Libelle = string.Empty;
            }
            
            return l_tabLigne;
        }


        /// <summary>
        /// Builds the text of one line for a raw task row. p_intNumLigne is 1-based and must be
        /// between 1 and 5, or the array index is out of range.
        /// </summary>
        private string Get_Libelle_Ligne_Node(dsTache1.TACHERow p_rowTache, int p_intNumLigne)
        {

            string l_strLib = string.Empty;

            // Same A/B/C chaining and separator rule as in Chargement_Construire_Lignes_Node,
            // applied to a single line.
            if (this._tab_Zone_Layer[p_intNumLigne - 1, 0].Length > 0)
            {
                l_strLib = this._oAppDonnee.GetDonnee_ByCleDonnee(p_rowTache,this._tab_Zone_Layer[p_intNumLigne - 1, 0]);
                if (this._tab_Zone_Layer[p_intNumLigne - 1, 1].Length > 0)
                {
                    l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_rowTache, this._tab_Zone_Layer[p_intNumLigne - 1, 1]);
                    if (this._tab_Zone_Layer[p_intNumLigne - 1, 2].Length > 0)
                    {
                        l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_rowTache, this._tab_Zone_Layer[p_intNumLigne - 1, 2]);

                    }
                }
            }
            else
            {
                l_strLib = "";
            }

            return l_strLib;
        }

        private string Get_Libelle_Ligne_Node(claAppGestionTache p_oTache, int p_intNumLigne)
        {

            string l_strLib = string.Empty;

            if (this._tab_Zone_Layer[p_intNumLigne - 1, 0].Length > 0)
            {
                l_strLib = this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, this._tab_Zone_Layer[p_intNumLigne - 1, 0]);
                if (this._tab_Zone_Layer[p_intNumLigne - 1, 1].Length > 0)
                {
                    l_strLib = l_strLib + (l_strLib.Length>0?" - ":"") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, this._tab_Zone_Layer[p_intNumLigne - 1, 1]);
                    if (this._tab_Zone_Layer[p_intNumLigne - 1, 2].Length>0)
                    {
                        l_strLib = l_strLib + (l_strLib.Length > 0 ? " - " : "") + this._oAppDonnee.GetDonnee_ByCleDonnee(p_oTache, this._tab_Zone_Layer[p_intNumLigne - 1, 2]);

                    }
                }
            }
            else
            {
                l_strLib = "";
            }

            return l_strLib;
        }

        #region Construction des ditionarrys par taches

        private void Chargement_Memoriser_Mode_Affichage()
        {
            claAppgestionConfigMarqueur l_configMarqueur = new claAppgestionConfigMarqueur(this._oBag,this._oPlanning);
            
            for (int j = 0; j <= 4; j++)
            {
                for (int i = 0; i <= 2; i++)
                {
                    this._tab_Zone_Layer[j, i] = Enregistrement.get_ZONE_LAYER(((j + 1)), ((i + 1)));
                }
                this._tab_Impose_Couleur[j] = Enregistrement.get_IMPOSE_COULEUR_LAYER((j + 1));
                this._tab_Couleur_Layer[j] = Enregistrement.get_ZONE_COULEUR_LAYER((j + 1));
            }
            
            // Captured at the same time as the arrays. Enregistrer compares against this value.
            this._strLibelleOrg = Enregistrement.LIB_MODE_AFFICHAGE;
        }
        #endregion

    
        /// <summary>
        /// Retourne la couleur d'une zone de donnee pour une ligne de tache
        /// </summary>
        /// <param name="p_rowTache"></param>
        /// <param name="p_Cle"></param>
        /// <returns></returns>
        public Color fa_Tache_GetCouleur(dsTache1.TACHERow p_rowTache, claZoneDonnee p_Cle)
        {
            Color l_Retour = Color.FromArgb(255, 255, 0);
            string l_strValeurCode = string.Empty;

            // Finished tasks are always white, whatever key is configured.
            if (p_rowTache.FLAG_TACHE_TERMINEE)
            {
                return Color.White;
            }

            string l_strChampCouleur = "COULEUR";

            DataRow l_rowValeur = null;
            // The code comes from the task row according to the key's TypeDonnee. A blank code
            // stops here with the yellow default before any table lookup.
            l_strValeurCode = f_Get_Donnee_Layer(p_rowTache, p_Cle);
            
            if (l_strValeurCode.Trim().Length == 0)
            {
                return l_Retour;
            }
            // Each case either returns a colour right away or picks a row whose COULEUR column is
            // read after the switch. Unknown types leave that row null and end in yellow.
            switch (p_Cle.TypeDonnee ?? "")
            {
                case "RESSOURCE":

                    if (p_Cle.Prefixe == "PARAM")
                    {
                        dsRessource.RESSOURCERow l_rowParam = this._oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(l_strValeurCode);
                        if (l_rowParam == null)
                        {
                            return l_Retour;
                        }

                        // The registry keys for resource parameters are consecutive enum values,
                        // so parameter n maps to Type_Param_1 + (n - 1); NumParam 3
                        // gives the third key. The value read decides whether the parameter is a
                        // reference-data zone.
                        eCleSysRegistre_Ressource l_eCleParam = (eCleSysRegistre_Ressource)(eCleSysRegistre_Ressource.Type_Param_1 + p_Cle.NumParam - 1);
                        Int64 l_lngTypeParam = (Int64)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, l_eCleParam);

                        return this.f_GetCouleur_DonneeRef(p_Cle, l_lngTypeParam, l_rowParam.get_DONNEE_PARAM(p_Cle.NumParam));


                    }

                    // A resource that is not a parameter takes its colour from the resource row
                    // found by code.
                    l_strChampCouleur = "COULEUR";
                    l_rowValeur = this._oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(l_strValeurCode);
                    break;
                case "GROUPE_RESSOURCE":
                    l_strChampCouleur = "COULEUR";
                    l_rowValeur = this._oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(l_strValeurCode);
                    break;
                case "ENTITE":

                    if (p_Cle.Prefixe == "PARAM")
                    {
                        // Entity rows are keyed by entity number (NumDonnee) and code. The
                        // entity's configuration row gives the type of parameter NumParam.
                        dsEntite.ENTITERow l_rowParam = this._oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((Int16)p_Cle.NumDonnee, l_strValeurCode);
                        if (l_rowParam == null)
                        {
                            return l_Retour;
                        }

                        dsConfigEntite.CONFIG_ENTITERow l_rowConfigParam = this._oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE((Int16)p_Cle.NumDonnee);
                        if (l_rowConfigParam == null)
                        {
                            return l_Retour;
                        }

                        // The parameter type is unboxed as Int32 and then widened to Int64 before
                        // deciding whether the value is reference data.
                        Int64 l_lngTypeParam = (Int32)l_rowConfigParam.get_TYPE_PARAM(p_Cle.NumParam);

                        return this.f_GetCouleur_DonneeRef(p_Cle, l_lngTypeParam, l_rowParam.get_DONNEE_PARAM(p_Cle.NumParam));


                    }
                    l_strChampCouleur = "COULEUR";
                    l_rowValeur = this._oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((Int16)p_Cle.NumDonnee, l_strValeurCode);
                  
                    break;
                case "ELEMENT_TECHNIQUE":
                    l_strChampCouleur = "COULEUR";
                    l_rowValeur = this._oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((Int16)p_Cle.NumDonnee, l_strValeurCode);
                    break;
                case "UNITE_OEUVRE":
                    l_strChampCouleur = "COULEUR";
                    l_rowValeur = this._oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByCOD_UNITE_OEUVRE(l_strValeurCode);
                    break;
                case "OPERATION":
                case "ACTIVITE":
                    l_strChampCouleur = "COULEUR";
                    l_rowValeur = this._oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(l_strValeurCode);
                    break;
                case "TACHE":
                    if (p_Cle.Prefixe == "PARAM")
                    {
                        // Uses the same consecutive-enum mapping as resource parameters: NumParam
                        // 2 selects Type_Parametrable_1 + 1. The parameter value is read from the
                        // task row itself.
                        eCleSysRegistre_Taches l_eCleParam = (eCleSysRegistre_Taches)(eCleSysRegistre_Taches.Type_Parametrable_1 + p_Cle.NumParam - 1);
                        Int64 l_lngTypeParam = (Int64)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, l_eCleParam);

                        return this.f_GetCouleur_DonneeRef(p_Cle, l_lngTypeParam, p_rowTache.get_DONNEE_PARAM(p_Cle.NumParam).ToString());
                    }

                    // A task key that is not a parameter sets no row, so the method ends with the
                    // yellow default.
                    break;

                case "INFO_PROCESS":

                    if (p_Cle.Prefixe == "PARAM")
                    {
                        // Info-process values are stored per task and per info number (NumDonnee).
                        // When either the value row or its configuration row is missing, the
                        // result is yellow.
                        dsTache1.TACHE_INFO_PROCESSRow l_rowParam = this._oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_rowTache.ID_TACHE, (Int16)p_Cle.NumDonnee);
                        if (l_rowParam == null)
                        {
                            return l_Retour;
                        }

                        dsConfigInfoProcess.CONFIG_INFO_PROCESSRow l_rowConfigParam = this._oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.FindByNUM_INFO_PROCESS((Int16)p_Cle.NumDonnee);
                        if (l_rowConfigParam == null)
                        {
                            return l_Retour;
                        }

                        Int64 l_lngTypeParam = (Int64)l_rowConfigParam.get_TYPE_PARAM(p_Cle.NumParam);

                        return this.f_GetCouleur_DonneeRef(p_Cle, l_lngTypeParam, l_rowParam.get_DONNEE_PARAM(p_Cle.NumParam));


                    }

                    break;
                case "METHODE_CALCUL":

                    // A computed colour comes from the compiled method identified by NumDonnee.
                    // The task id is passed so the method can load the task and its predecessor.
                    return this.f_GetCouleur_MethodeCalcul(p_Cle, p_rowTache.ID_TACHE);

            }

            if (l_rowValeur != null)
            {
                // COULEUR is unboxed as an Int32 ARGB value, so a DBNull column throws
                // InvalidCastException.
                l_Retour = Color.FromArgb((Int32)l_rowValeur[l_strChampCouleur]);
            }
            else
            {
                l_Retour = Color.FromArgb(255, 255, 0);
            }


            return l_Retour;
         

        }

        private Color f_GetCouleur_DonneeRef(claZoneDonnee p_Zone,Int64 p_lngTypeParam, string p_strCodeDonneeRef)
        {
            Color l_Retour = Color.FromArgb(255, 255, 0);
            string l_strCle = string.Empty;

            // Only parameters whose type is reference data and whose value is not blank can carry
            // a colour. All others get opaque yellow.
            if (claDataZoneParametrable.GetTypeZone(p_lngTypeParam) != eNumTypeZone.Donnees_Reference || string.IsNullOrWhiteSpace(p_strCodeDonneeRef))
            {
                return Color.FromArgb(255, 255, 0);
            }

            dsDonneesReference.DONNEE_REFRow l_rowDonneeRef;
            
            // The reference-data table number is taken from the parameter type and used with the
            // code as the composite key.
            int l_intNumDonneRef = claDataZoneParametrable.GetNumDonnee(p_lngTypeParam);

            string l_strCleDonneeRef = "DREF" + l_intNumDonneRef.ToString() + "_" + p_strCodeDonneeRef;
            l_rowDonneeRef = _oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((Int16)l_intNumDonneRef, p_strCodeDonneeRef);
            // A row that is missing, deleted or detached falls back to yellow. Otherwise the
            // colour comes from its COULEUR value.
            if (l_rowDonneeRef == null || ((l_rowDonneeRef.RowState==DataRowState.Deleted || l_rowDonneeRef.RowState==DataRowState.Detached)))
            {
                l_Retour = Color.FromArgb(255, 255, 0);
            }
            else
            {
                l_Retour = Color.FromArgb(l_rowDonneeRef.COULEUR);
            }

            return l_Retour;
        }


        public string f_Get_Donnee_Layer(dsTache1.TACHERow p_rowTache, claZoneDonnee p_Element)
        {

            string l_strRetour = string.Empty;

            // A null row returns an empty string, which makes fa_Tache_GetCouleur return yellow.
            if (p_rowTache != null)
            {
                switch (p_Element.TypeDonnee ?? "")
                {
                    case "RESSOURCE":
                        l_strRetour = p_rowTache.COD_RESSOURCE;
                        break;
                    case "GROUPE_RESSOURCE":
                        l_strRetour = p_rowTache.COD_GROUPE_RESSOURCE;
                        break;
                    case "ENTITE":
                        l_strRetour = p_rowTache.get_COD_ENTITE(p_Element.NumDonnee);
                        break;
                    case "ELEMENT_TECHNIQUE":
                        l_strRetour = p_rowTache.get_COD_ELEMENT_TECHNIQUE(p_Element.NumDonnee);
                        break;
                    case "UNITE_OEUVRE":
                        // The work-unit code is taken through the task's resource. When the
                        // resource is not found, the result stays empty.
                        if (_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_rowTache.COD_RESSOURCE) == null)
                        {
                            break;
                        }
                        l_strRetour = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_rowTache.COD_RESSOURCE).COD_UNITE_OEUVRE;

                        break;
                    case "OPERATION":
                    case "ACTIVITE":
                        l_strRetour = p_rowTache.COD_ACTIVITE;
                        break;
                    case "TACHE":
                        // For TACHE the code is the task id. For INFO_PROCESS and METHODE_CALCUL
                        // it is the key's NumDonnee, so these types never produce a blank code.
                        l_strRetour = p_rowTache.ID_TACHE.ToString();
                        break;
                    case "INFO_PROCESS":
                        l_strRetour = p_Element.NumDonnee.ToString();
                        break;
                    case "METHODE_CALCUL":
                        l_strRetour = p_Element.NumDonnee.ToString();
                        break;
                }
            
            }
            return l_strRetour;
        }

        /// <summary>
        /// Runs the compiled method NumDonnee on the task and its predecessor and returns its text.
        /// A missing task, an execution error or a null result all give an empty string.
        /// </summary>
        private string f_GetLibelle_MethodeCalcul(claZoneDonnee p_Zone, int p_IdTache)
        {
            claAppGestionTache l_oTache = null;

            if (!claAppGestionTache.Factory(this._oPlanning, p_IdTache, out l_oTache, true))
            {
                return string.Empty;
            }

            claAppGestionTache l_oTachePrecedente = l_oTache.GetTachePrecedente();

            // The third argument is an empty string here, but null in the colour version. The
            // method receives both tasks first.
            object[] tabParam = { l_oTache, l_oTachePrecedente, string.Empty };

            string l_strRetour = (string)this._oPlanning.Compilateur.ExecuteMethode(p_Zone.NumDonnee,tabParam);

            // The compiler's LastExecutionInError flag, set by the call just made, is checked
            // before the result is trusted.
            if (this._oPlanning.Compilateur.LastExecutionInError)
            {
                return string.Empty;
            }
            else
            {
                if (l_strRetour == null)
                { 
                    return string.Empty;
                }
                else
                {
                    return l_strRetour;
                }
            }
        }

        private Color f_GetCouleur_MethodeCalcul(claZoneDonnee p_Zone, Int64 p_IdTache)
        {
            claAppGestionTache l_oTache = null;

            // When the task cannot be built, the result is the yellow default.
            if (!claAppGestionTache.Factory(this._oPlanning, p_IdTache, out l_oTache, true))
            {
                return Color.FromArgb(255, 255, 0); 
            }

            claAppGestionTache l_oTachePrecedente = l_oTache.GetTachePrecedente(); 

            object[] tabParam = { l_oTache, l_oTachePrecedente, null };

            // The method's result is cast to Color?, so the compiled method must return a Color or
            // null.
            System.Nullable<Color> l_couleur = (System.Nullable<Color>)this._oPlanning.Compilateur.ExecuteMethode(p_Zone.NumDonnee, tabParam);


            if (this._oPlanning.Compilateur.LastExecutionInError)
            {
                return Color.FromArgb(255, 255, 0);
            }
            else
            {
                // No value, an ARGB of 0 or Color.Black all count as no colour and give yellow.
                if (!l_couleur.HasValue || l_couleur.Value.ToArgb()==0 || l_couleur.Value== Color.Black)
                {
                    return Color.FromArgb(255, 255, 0); 
                }
                else
                {
                    claPaletteDP l_palette = new claPaletteDP();
                    // A usable colour is replaced by the nearest palette colour, so results always
                    // come from claPaletteDP.
                    return l_palette.GetCouleurApprochante(l_couleur.Value).Couleur;
                }
            }
        }



    }

}
