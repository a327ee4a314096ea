using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Xml.Serialization;
using CalreVo.Kernel;
namespace ObvaLio.AppLayer
{
	public partial class ClaAppPlanning : claAppRoot
	  {

      #region ********************************** N: FONCTIONS PRIVEES *******************************
		
	
		#region Gestion des Alertes
	/// <summary>
	/// Sets or clears the upstream-inconsistency alerts of a task; returns true when an alert was
	/// added or its state changed.
	/// </summary>
	private bool f_IndusTache_SetAlerte_Tache(claAppGestionTache p_Tache, bool p_ForceEnregistrement = true)
		{
		DateTime olddtDate = default(DateTime);
		DateTime dtDppt;
		DateTime dtDdpt;
		bool blnAjoute;
		bool blnIdentique;
		bool blnRebuilder;
		
		   blnAjoute = false;
			blnIdentique = false;
		
			blnRebuilder = false;
			if ( (_oSysRegistre.Active_Alerte_Erreur_Tache_Amont)
			|| (_oSysRegistre.Active_Alerte_Notification_Tache_Amont))
			{
			// olddtDate is the default DateTime, so both upstream dates are looked up from that
			// value.
			dtDppt = p_Tache.getDateFinTachePrecedente(olddtDate);
			dtDdpt = p_Tache.getDateDebutTachePrecedente(olddtDate);
				if (  _oSysRegistre.Active_Alerte_Erreur_Tache_Amont
				&& p_Tache.Date_Debut_Tache < dtDdpt )
				{
					// blnIdentique comes back true when the same alert already exists; that still
					// counts as an active error and blocks the notification below.
					if ( Ajoute_AlerteTache(p_Tache.Enregistrement,
					eFamille_Alerte.Erreur_Incoherence,
					eClasse_Alerte.Erreur,
					eNumero_Alerte.AP_Erreur_Inco_Tache_Amont,
					0, p_ForceEnregistrement, ref blnIdentique))
					{
						blnAjoute = true;
						blnRebuilder = true;
					}
					else if(blnIdentique)
					{
						blnRebuilder = true;
					}
				}
				else if (Activer_AlerteTache(p_Tache.Enregistrement,
				eFamille_Alerte.Erreur_Incoherence,
				eClasse_Alerte.Erreur,
				eNumero_Alerte.AP_Erreur_Inco_Tache_Amont,
				0,false, p_ForceEnregistrement))
				{
					blnAjoute = true;
				}
				
				// The notification is only considered when no blocking error was added or already
				// present this pass, so an error supersedes the notification.
				if (!blnRebuilder && _oSysRegistre.Active_Alerte_Notification_Tache_Amont
				&& dtDppt > p_Tache.Date_Debut_Tache)
				{
				bool blnnouveauduree=false;
					if ( Ajoute_AlerteTache(p_Tache.Enregistrement,
					eFamille_Alerte.Notifications_Incoherence,
					eClasse_Alerte.Notification,
					eNumero_Alerte.AP_Notification_Inco_Tache_Amont,
					0, p_ForceEnregistrement, ref blnnouveauduree))
					{
						blnAjoute = true;
					}
				}
				else if (Activer_AlerteTache(p_Tache.Enregistrement,
				eFamille_Alerte.Notifications_Incoherence,
				eClasse_Alerte.Notification,
				eNumero_Alerte.AP_Notification_Inco_Tache_Amont,
				0,false, p_ForceEnregistrement))
				{
					blnAjoute = true;
				}
			}
			return blnAjoute;
		}
		
	
		/// <summary>
		/// Active ou désactive les alertes pour une tache x
		/// </summary>
		/// <param name="p_rowTache">row de la tache</param>
		/// <param name="p_Date_PlusTot">Date au plus tot</param>
		/// <param name="p_Date_PlusTard">Date au plus tard</param>
		/// <param name="p_Date_Debut">Date de debut</param>
		/// <param name="p_Date_Fin">Date de fin</param>
		/// <returns>true en cas de succes</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20080428 - AM - Expression de demande DD_DP_2008_001
		/// </history>
		private bool f_IndusTache_SetAlerte_Tache(dsTache1.TACHERow p_rowTache, DateTime p_Date_PlusTot, DateTime p_Date_PlusTard, DateTime p_Date_Debut, DateTime p_Date_Fin, bool p_ForceEnregistrement = true)
		{
		// Evaluates the too-late, risk-of-late and too-early alerts in this order, since later
		// checks depend on the severities found earlier; returns true when the row or its alerts
		// changed.
		DateTime dtRef;
		short nNumAlerte = 0;
		Boolean blnRetourBDD = false;
		Int32 nSeverite120 = 0;
		Int32 nSeverite110 = 0;
		Int32 nSeverite140 = 0;
		dsRessource0.RESSOURCERow rowRessource;
		int nDureeTache;
		claAppHistorique oHistorique;
		
			if (SysRegistre.Alerte_Trop_Tard && p_Date_PlusTard > claGlobalInfo.XGANTT_DATE_NULLE)
			{
				// The delta pushes the threshold past the latest date: with a latest date of 16:00
				// and a delta of 30, only an end after 16:30 counts as too late.
				dtRef = p_Date_PlusTard.AddMinutes(SysRegistre.Delta_Alerte_Trop_Tard);
				if (p_Date_Fin > dtRef)
				{
				nSeverite120 = 120;
				bool nouveauDuree=false;
					if (Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Trop_Tard, 0, p_ForceEnregistrement, ref nouveauDuree))
					{
						blnRetourBDD = true;
						oHistorique = new claAppHistorique();
						// Each added alert is logged in the history; if the history rejects it,
						// the entry is disposed here because nothing else owns it.
						oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
						if (!Historique.Ajouter_Element(oHistorique))
						{
							oHistorique.Dispose();
							oHistorique = null;
						}
					}
				}
			}
			// When the "too late" alert was not raised this pass, a prior one is deactivated (the
			// false argument), and a change still reports true.
			if (nSeverite120 == 0 && Activer_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Trop_Tard, 0, false, p_ForceEnregistrement))
			{
				blnRetourBDD = true;
			}
			
			// Runs only when no "too late" alert was raised, so one task never carries both the
			// late and the risk-of-late alert.
			if (SysRegistre.Alerte_Risque_Trop_Tard && nSeverite120 == 0 &&  p_Date_PlusTard > claGlobalInfo.XGANTT_DATE_NULLE)
			{
				// The risk window opens before the latest date: with a latest date of 16:00 and a
				// delta of 60, any end after 15:00 raises the risk alert.
				dtRef = p_Date_PlusTard.AddMinutes(-SysRegistre.Delta_Alerte_Risque_Trop_Tard);
				if (p_Date_Fin > dtRef)
				{
					nSeverite110 = 110;
					bool nouveauDuree=false;
					if (Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard, 0, p_ForceEnregistrement, ref nouveauDuree))
					{
						blnRetourBDD = true;
						oHistorique = new claAppHistorique();
						oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
						if (!Historique.Ajouter_Element(oHistorique))
						{
							oHistorique.Dispose();
							oHistorique = null;
						}
					}
				}
			}		
			if (nSeverite110 == 0 && Activer_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard, 0, false, p_ForceEnregistrement))
			{
				blnRetourBDD = true;
			}

			if (SysRegistre.Active_Alerte_Erreur_Trop_Tot && p_Date_PlusTot > claGlobalInfo.XGANTT_DATE_NULLE)
			{
				dtRef = p_Date_PlusTot.AddMinutes(-SysRegistre.Delta_Alerte_Trop_Tot);
				// FindByCOD_RESSOURCE is expected to find the task's resource; the calendar code
				// is read from it without a null check.
				rowRessource = _dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_rowTache.COD_RESSOURCE);
				nDureeTache = p_rowTache.DUREE_TACHE_PLANIFIEE;
				// The end date is normalised for summer time before the calendar arithmetic, and
				// the adjusted value is also what the caller's local copy now holds.
				claAppChronoDP.HeureEte_ValideDateByRef(ref p_Date_Fin);
				// The start is derived back from the end on the resource calendar, so non-working
				// periods are skipped: a 120-minute task ending Monday at 09:00 after a weekend
				// break starts on the previous working day, not at 07:00 Monday.
				if (Chrono.Calendrier_AddDuration(p_Date_Fin, -nDureeTache, rowRessource.COD_CALENDRIER) < dtRef)
				{
					nSeverite140 = 140;
					bool nouveauDuree=false;
					if (Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Erreur_Trop_Tot, 0, p_ForceEnregistrement, ref nouveauDuree))
					{
						blnRetourBDD = true;
						oHistorique = new claAppHistorique();
						oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement);
						if (!Historique.Ajouter_Element(oHistorique))
						{
							oHistorique.Dispose();
							oHistorique = null;
						}
					}
				}
			}
			
			if (nSeverite140 == 0 && Activer_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Erreur_Trop_Tot, 0, false, p_ForceEnregistrement))
			{
				blnRetourBDD = true;
			}

			if (nSeverite120 != 0)
			{
				nNumAlerte = (short)nSeverite120;
			}
			else if (nSeverite110 != 0)
			{
				nNumAlerte = (short)nSeverite110;
			}
			else if (nSeverite140 != 0)
			{
				nNumAlerte = (short)nSeverite140;
			}
			else
			{
				nNumAlerte = 0;
			}
			// The row's alert number is compared with the priority alert of _oAlertes, but the
			// value written is the local ranking nNumAlerte, and the return value is then set to
			// report a change.
			if (p_rowTache.NUM_ALERTE_TACHE != _oAlertes.getAlertePrioritaire())
			{
				p_rowTache.NUM_ALERTE_TACHE = nNumAlerte;
				blnRetourBDD = true;
			}
			return blnRetourBDD;
		}
		
		#endregion Gestion des Alertes
		#region Affectation de tache
	
		/// <summary>
		/// Retourne la date de debut plus tot de la tache et ses marqueurs si les dates existent sinon retourne la Date Null
		/// </summary>
		/// <param name="p_rowTache">Ligne tache sur laquelle on recupere la date</param>
		/// <returns></returns>
		/// <remarks>
		/// Fonction appelée par la methode f_IndusTache_GetDateReelle
		/// </remarks>
		/// <history>
		/// 20080513 - Depot initial 
		/// </history>
		private DateTime f_IndusTache_GetDateDebutPlusTotReelle(dsTache1.TACHERow p_rowTache)
		{
		// MinValue is the neutral start for a max over the entered, calculated and marker dates;
		// if it survives, no date was set and the Gantt null date is returned.
		DateTime dtReturn = DateTime.MinValue;
			if(!p_rowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
			{
				dtReturn = p_rowTache.DATE_DEBUT_PLUS_TOT_SAISIE;
			}
			if( !p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
			{
				dtReturn = DateTimeTools.GetMaxDate(dtReturn, p_rowTache.DATE_DEBUT_PLUS_TOT_CALCULEE);
			}
			if(!p_rowTache.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
			{
				dtReturn = DateTimeTools.GetMaxDate(dtReturn, p_rowTache.DATE_DEBUT_PLUS_TOT_MARQUEURS);
			}
			if(dtReturn == DateTime.MinValue)
			{
				return claGlobalInfo.XGANTT_DATE_NULLE;
			}
			return dtReturn;
		}
		
		/// <summary>
		/// Retourne la date de fin plus tard de la tache et ses marqueurs si les dates existent sinon retourne la Date Null
		/// </summary>
		/// <param name="p_rowTache">Ligne tache sur laquelle on recupere la date</param>
		/// <returns></returns>
		/// <remarks>
		/// Fonction appelée par la methode f_IndusTache_GetDateReelle
		/// </remarks>
		/// <history>
		/// 20080513 - Depot initial 
		/// </history>
		private DateTime f_IndusTache_GetDateFinPlusTardReelle(dsTache1.TACHERow p_rowTache)
		{
		// MaxValue is the neutral start for a min over the entered and calculated dates; if none
		// is set, the Gantt null date is returned.
		DateTime dtReturn = DateTime.MaxValue;
			if(!p_rowTache.IsDATE_FIN_PLUS_TARD_SAISIENull())
			{
				dtReturn = p_rowTache.DATE_FIN_PLUS_TARD_SAISIE;
			}
			if( !p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull())
			{
				dtReturn = DateTimeTools.GetMinDate(dtReturn, p_rowTache.DATE_FIN_PLUS_TARD_CALCULEE);
			}
			if(dtReturn == DateTime.MaxValue)
			{
				return claGlobalInfo.XGANTT_DATE_NULLE;
			}
			return dtReturn;
		}
		
		#endregion Affectation de tache
		
		/// <summary>
		/// Walks the successor graph depth first. The earliest limit found over all branches is
		/// kept; a locked successor that starts before the origin's release
		/// limit ends the walk on that branch.
		/// </summary>
		private DateTime f_get_Date_Limite_Successeurs(short p_Type_Aide_Planification,ref TYPE_SURTACHE[] p_STache,int p_NumTacheOrg,int p_NumTacheCur)
		{
		DateTime dtDateLimite = DateTime.MaxValue;
		int nNumTacheSucc = 0;
		int nStep = 0;
			// With no successors the loop does not run and MaxValue comes back, meaning no limit.
			for (nStep = 0; nStep <= p_STache[p_NumTacheCur].NbSuccesseurs - 1; nStep++)
			{
			nNumTacheSucc = p_STache[p_NumTacheCur].Successeur[nStep];
				if (p_STache[nNumTacheSucc].Verrouillee && p_STache[nNumTacheSucc].DateDebutInit < p_STache[p_NumTacheOrg].ReleaseTime_Limite)
				{
					dtDateLimite = DateTimeTools.GetMinDate(dtDateLimite, p_STache[nNumTacheSucc].DateDebutInit);
				}
				else
				{
					dtDateLimite = DateTimeTools.GetMinDate(dtDateLimite, f_get_Date_Limite_Successeurs(p_Type_Aide_Planification,ref p_STache, p_NumTacheOrg, nNumTacheSucc));
				}
			}
		return dtDateLimite;
		}
		
    #endregion ********************************** F: FONCTIONS PRIVEES ******************************
		
      #region ********************************** N: NVOFONCTIONS PUBLIQUES ****************************


		#region Calcul de temps de passage

		/// <summary>
		/// Retourne la durée de la tâche par rapport aux nouvelles ressources.
		/// </summary>
		/// <param name="p_rowTache">Ligne de la tache</param>
		/// <param name="p_rowResOrigine">Ligne de la ressource d'origine</param>
		/// <param name="p_rowResDestination">Ligne de la ressource destination</param>
		/// <param name="p_DureePassage">Variable de récupération de la durée de passage pour la tache</param>
		/// <param name="p_DureeReglage">Variable de récupération de la durée de reglage pour la tache</param>
		/// <returns>Retourne la durée de la tâche par rapport aux nouvelles ressources.</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20090325 - AM - Expression de demande DD_DP_2009_008
		/// </history>
		public Int32 IndusTache_CalculerDuree(dsTache1.TACHERow p_rowTache, dsRessource0.RESSOURCERow p_rowResOrigine, dsRessource0.RESSOURCERow p_rowResDestination, ref Int32 p_DureePassage, ref Int32 p_DureeReglage)
		{
			p_DureePassage = IndusTache_getDureeVariable(p_rowTache, p_rowResOrigine, p_rowResDestination);
			p_DureeReglage = IndusTache_getDureeReglage(p_rowTache, p_rowResOrigine, p_rowResDestination);
			
			return p_DureePassage + p_DureeReglage;
		}

		/// <summary>
		/// Retourne la durée de la tâche par rapport aux nouvelles ressources.
		/// </summary>
		/// <param name="p_rowTache">Ligne de la tache</param>
		/// <param name="p_rowResOrigine">Ligne de la ressource d'origine</param>
		/// <param name="p_rowResDestination">Ligne de la ressource destination</param>
		/// <returns>Retourne la durée de la tâche par rapport aux nouvelles ressources.</returns>
		/// <remarks>
		/// Contient l'appel à la nouvelle fonction
		/// </remarks>
		public Int32 IndusTache_CalculerDuree(dsTache1.TACHERow p_rowTache, dsRessource0.RESSOURCERow p_rowResOrigine, dsRessource0.RESSOURCERow p_rowResDestination)
		{
		Int32 nDureePasageDestination = 0;
		Int32 nDureeReglageDestination = 0;
		
			nDureePasageDestination = IndusTache_getDureeVariable(p_rowTache, p_rowResOrigine, p_rowResDestination);
			nDureeReglageDestination = IndusTache_getDureeReglage(p_rowTache, p_rowResOrigine, p_rowResDestination);
			
			return nDureePasageDestination + nDureeReglageDestination;
		}

		/// <summary>
		/// Retourne la duree de passage au plus tot de la tache
		/// </summary>
		/// <param name="p_rowTache">Le dataRow de la tache </param>
		/// <param name="p_rowResOrigine">Le dataRow de la ressource d'origine </param>
		/// <param name="p_rowResDestination">Le dataRow de la ressource de destination </param>
		/// <returns>Retourne la duree de passage au plus tot de la tache</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20090217 - AM - Expression de demande DD_DP_2009_008
		/// </history>
		public Int32 IndusTache_getDureeVariable(dsTache1.TACHERow p_rowTache, dsRessource0.RESSOURCERow p_rowResOrigine, dsRessource0.RESSOURCERow p_rowResDestination)
		{
		claAppGestionTache oTache = new claAppGestionTache(_oBag, this);
		Int32 nDureePlusTot = 0;
		
			// The task is loaded into a working copy and moved to the destination resource only to
			// compute the time; Annuler then discards the change so the stored task is unaffected.
			if (claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out oTache, true))
			{
				//Si j'ai une durée saisie j'ignore le calcul
				if (oTache.Imposer_Duree_Passage_Prevue)
				{
					nDureePlusTot = oTache.Duree_Passage_Prevue;
				}
				else
				{
					// The current planned time is kept as a fallback when the resource change is
					// refused.
					nDureePlusTot = oTache.Duree_Passage_Prevue;
					if (oTache.ChangeCodeRessource(p_rowResDestination.COD_RESSOURCE,false,DialogResult.No, true))
					{
						nDureePlusTot = oTache.Calcul_Temps_Passage_Automatique();
					}
				}
			}
			oTache.Annuler();
			oTache.Decharger();
			return nDureePlusTot;
		}

		/// <summary>
		/// Retourne la durée de reglage plus tot de la tache
		/// </summary>
		/// <param name="p_rowTache">Le dataRow de la tache </param>
		/// <param name="p_rowResOrigine">Le dataRow de la ressource d'origine </param>
		/// <param name="p_rowResDestination">Le dataRow de la ressource de destination </param>
		/// <returns>Retourne la duree de reglage au plus tot de la tache</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20090217 - AM - Expression de demande DD_DP_2009_008
		/// </history>
		public Int32 IndusTache_getDureeReglage(dsTache1.TACHERow p_rowTache, dsRessource0.RESSOURCERow p_rowResOrigine, dsRessource0.RESSOURCERow p_rowResDestination)
		{
		claAppGestionTache oTache;
		Int32 nDureeReglagePlusTot = 0;
			if (claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out oTache, true))
			{
				//Si j'ai une durée saisie j'ignore le calcul
				if (oTache.Imposer_Duree_Reglage_Prevue)
				{
					nDureeReglagePlusTot = oTache.Duree_Reglage_Prevue;
				}
				else
				{
					//On nétoye pour calculer par rapport à la nouvelle ressource
					nDureeReglagePlusTot = oTache.Duree_Reglage_Prevue;
					if (oTache.ChangeCodeRessource(p_rowResDestination.COD_RESSOURCE,false,DialogResult.No, true))
					{
						nDureeReglagePlusTot = oTache.Calcul_Temps_Reglage_Automatique();
					}
				}
			}
			oTache.Annuler();
			oTache.Decharger();
			return nDureeReglagePlusTot;
		}

		#endregion
		
		#region Généralité Tache
		
		/// <summary>
		/// Calcule la cadence d'une tâche.
		/// </summary>
		/// <param name="p_rowTache">Ligne de la tache</param>
		/// <returns>Retourne la cadence au plus tot de la tache</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20080430 - AM - Expression de demande DD_2008_001
		/// </history>
		public double IndusTache_getCadence(dsTache1.TACHERow p_rowTache)
		{
			// Pieces per hour from production minutes, excluding setup: 300 pieces over 120
			// planned minutes with 20 setup minutes gives 300/100*60 = 180. Equal total and setup
			// durations divide by zero and give infinity or NaN, not an exception.
			return ((double)p_rowTache.QTE_PREVUE / (double)(p_rowTache.DUREE_TACHE_PLANIFIEE - p_rowTache.DUREE_REGLAGE_PLANIFIEE)) * 60;
		}
		
		/// <summary>
		/// Vérifie si la ressource en paramètre est compatible avec la tache.
		/// </summary>
		/// <param name="p_rowTache">Ligne de la tache</param>
		/// <param name="p_rowRessource">Ligne de la ressource</param>
		/// <returns>Vrai : Si la ressource est compatible / Faux : Si la ressource n'est pas compatible</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20090424 - AM - Expression de demande DD_DP_2009_008
		/// </history>
		public Boolean IndusTache_isRessourceCompatible(dsTache1.TACHERow p_rowTache, dsRessource0.RESSOURCERow p_rowRessource)
		{
			// A blank activity code always counts as incompatible, whatever the resource.
			if (p_rowTache.COD_ACTIVITE.Trim().Length > 0 && dsActiviteRessource.ACTIVITE_RESSOURCE.FindByCOD_ACTIVITECOD_RESSOURCE(p_rowTache.COD_ACTIVITE, p_rowRessource.COD_RESSOURCE) != null)
			{
				return true;
			}
			return false;
		}
		
		/// <summary>
		/// Teste s'il existe une tâche commencée, autre que la tâche indiquée, en cours à la date indiquée.
		/// </summary>
		/// <param name="p_rowTache">Tâche à contrôler.</param>
		/// <param name="p_Date">La date à laquelle on veut connaître l'état de la tâche</param>
		/// <returns>Retourne vrai si une autre tâche commencée occupe la ressource à cette date.</returns>
		/// <remarks>
		/// 
		/// </remarks>
		public Boolean Est_Tache_Commencee_A_Date(dsTache1.TACHERow p_rowTache, DateTime p_Date)
		{
		Boolean blnRetour = false;
			
			foreach (dsTache1.TACHERow rowTache in Recherche_Liste_Taches(p_Date, p_rowTache.COD_RESSOURCE, p_rowTache.FLAG_TACHE_A_PLANIFIER))
			{
				// A task ending exactly at the date does not block it. Setting p_Date changes only
				// the local copy, since the parameter is not by reference.
				if (p_rowTache.ID_TACHE != rowTache.ID_TACHE && rowTache.FLAG_TACHE_COMMENCEE && rowTache.DATE_FIN_TACHE != p_Date)
				{
					blnRetour = true;
					p_Date = rowTache.DATE_FIN_TACHE;
					break;
				}
			}
			
			return blnRetour;
		} 
		
		#endregion
		
		#region RECHERCHE
		
		/// <summary>
		/// Renvoie les taches dont la date de debut de tache se trouve dans la plage démandée
		/// </summary>
		/// <param name="p_Date"></param>
		/// <param name="p_Code_Ressource"></param>
		/// <param name="p_blnAplanifier"></param>
		/// <returns>List de taches</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20120125 - Rendu public : Depot initial
		/// </history>
		public List<dsTache1.TACHERow> Recherche_Liste_Taches(DateTime p_Date, string p_Code_Ressource, bool p_blnAplanifier)
		{
		List<dsTache1.TACHERow> arlRetour = new List<dsTache1.TACHERow>();
		string strFiltre = string.Empty;
		dsTache1.TACHERow[] arlTaches;
			strFiltre = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code_Ressource, true);
			strFiltre += " AND ";
			strFiltre += dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = " + p_blnAplanifier.ToString();
			strFiltre += " AND ";
			// Both bounds are inclusive, so a task that starts or ends exactly at the date is
			// returned; results are sorted by start.
			strFiltre += dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " <= " + SqlTools.PrepareDateTime(p_Date);
			strFiltre += " AND ";
			strFiltre += dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + " >= " + SqlTools.PrepareDateTime(p_Date);
			
			arlTaches = (dsTache1.TACHERow[]) _dsTache.TACHE.Select(strFiltre, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
			arlRetour.AddRange(arlTaches);
		return arlRetour;
		
		} //Fin Fonction : Recherche_Liste_Taches

		/// <summary>
		/// Renvoie les taches en cours au début de la journée démandée.
		/// </summary>
		/// <param name="p_Date"></param>
		/// <param name="p_Code_Ressource"></param>
		/// <param name="p_blnAplanifier"></param>
		/// <returns>List de taches</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20120125 - Rendu public : Depot initial
		/// </history>
		public List<dsTache1.TACHERow> Recherche_Liste_Taches_SurJour(DateTime p_Date, string p_Code_Ressource, bool p_blnAplanifier, int p_Etendue = 1)
		{
        List<dsTache1.TACHERow> arlRetour = new List<dsTache1.TACHERow>();
        string strFiltre = string.Empty;
        dsTache1.TACHERow[] arlTaches;

            strFiltre = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code_Ressource, true);
            strFiltre += " AND ";
            strFiltre += dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = " + p_blnAplanifier.ToString();
            strFiltre += " AND ";
            strFiltre += " (( ";
            // Only midnight of the day is tested, so a task starting later that day is not
            // returned; p_Etendue does not take part in the filter.
            strFiltre += dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " <= " + SqlTools.PrepareDateTime(p_Date.Date);
            strFiltre += " AND  ";
            strFiltre += dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + " >= " + SqlTools.PrepareDateTime(p_Date.Date);
            strFiltre += " ) ";
            strFiltre += " ) ";

            arlTaches = (dsTache1.TACHERow[])_dsTache.TACHE.Select(strFiltre, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
            arlRetour.AddRange(arlTaches);
            return arlRetour;
			
		} //Fin Fonction : Recherche_Liste_Taches
		
		/// <summary>
		/// Renvoie les taches dont la date de fin de tache est postérieure ou égale à la date indiquée
		/// </summary>
		/// <param name="p_Date"></param>
		/// <param name="p_Code_Ressource"></param>
		/// <param name="p_blnAplanifier"></param>
		/// <returns>List de taches</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 20120125 - Rendu public : Depot initial
		/// </history>
		public List<dsTache1.TACHERow> Recherche_Liste_Taches_Suivante(DateTime p_Date, string p_Code_Ressource, bool p_blnAplanifier)
		{
		List<dsTache1.TACHERow> arlRetour = new List<dsTache1.TACHERow>();
		string strFiltre = string.Empty;
		dsTache1.TACHERow[] arlTaches;
			strFiltre = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code_Ressource, true);
			strFiltre += " AND ";
			strFiltre += dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = " + p_blnAplanifier.ToString();
			strFiltre += " AND ";
			// No start bound: every task still running at or after the date is returned, including
			// ones begun earlier.
			strFiltre += dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + " >= " + SqlTools.PrepareDateTime(p_Date); ;
			
			arlTaches = (dsTache1.TACHERow[]) _dsTache.TACHE.Select(strFiltre, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);
			arlRetour.AddRange(arlTaches);
		return arlRetour;
		
		} //Fin Fonction : Recherche_Liste_Taches_Suivante
		
		#endregion RECHERCHE 
		
		#region Gère la mise à jour des tâches si changement CALENDRIER
		
		/// <summary>
		/// Met à jour les taches des ressources associées aux calendriers modifiés, pour chaque date de changement.
		/// </summary>
		/// <param name="p_Liste"> Les dates de changement par code calendrier.</param>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 2010 - AM - Expression de demande DD_DP_2010_004
		/// </history>
		public void Actualise_Tache_Changement_Calendrier(Dictionary<string, List<DateTime>> p_Liste)
		{
		string strCodeRessource;
		
		DateTime dtDernier = DateTime.MaxValue;
		List<Int64> arlAlreadyDone = new List<Int64>();
		bool blnClose = false;
		int nNbTrait = 0;
		int nNbTache = 0;
		int nPosTrait = 0;
		int nPosCalendrier = 0;
		
			if (!_oBag.Progression.Visible)
			{
				blnClose = true;
				_oBag.Progression.Start(_oBag.Local.GetText(Asy.Id_Res, "_#1525", "Actualisation des calendriers"));
				_oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(Asy.Id_Res, "_#1798", "Actualisation des tâches"));
			}	
			nNbTrait = p_Liste.Count;
			foreach (string strCodeCalendrier in p_Liste.Keys)
			{
				strCodeRessource = f_getCodeRessourceByCalendrier(strCodeCalendrier);
				if (!string.IsNullOrEmpty(strCodeRessource))
				{
					// Dates are sorted so each calendar's events are handled chronologically, and
					// dtDernier carries the result from one call to the next.
					p_Liste[strCodeCalendrier].Sort();
					nNbTache = p_Liste[strCodeCalendrier].Count;
					nPosTrait = 0;
					foreach (DateTime dteEvent in p_Liste[strCodeCalendrier])
					{
						dtDernier = f_Actualise_Tache_Ressource_Calendrier(strCodeRessource, dteEvent, true, dtDernier, arlAlreadyDone);
						if (nNbTache > 0)
						{
							_oBag.Progression.ModifierProgression2((short)Math.Min(Math.Round(((double)nPosTrait / (double)nNbTache) * 100), 100), _oBag.Local.GetText(Asy.Id_Res, "_#1799", "Actualisation des tâches dates"));
						}
						nPosTrait++;
					}
					nPosCalendrier++;
				}
				else if (strCodeCalendrier == "BaseCalendar") //Si le calendrier est un calendrier de base on recalcul toutes les ressources
				{
					foreach (claAppGestionRessource ressour in claAppGestionRessource.GetListe(_oBag, this))
					{
						nNbTache = p_Liste[strCodeCalendrier].Count;
						nPosTrait = 0;
						foreach (DateTime dteEvent in p_Liste[strCodeCalendrier])
						{
							dtDernier = f_Actualise_Tache_Ressource_Calendrier(ressour.Code_Ressource, dteEvent, false, dtDernier, arlAlreadyDone);
							if (nNbTache > 0)
							{
								_oBag.Progression.ModifierProgression2((short)Math.Min(Math.Round(((double)nPosTrait / (double)nNbTache) * 100), 100), _oBag.Local.GetText(Asy.Id_Res, "_#1799", "Actualisation des tâches dates"));
							}
							nPosTrait++;
						}
					}
				}
				if (nNbTrait > 0)
				{
					_oBag.Progression.ModifierProgression1((short)Math.Min(Math.Round(((double)nPosCalendrier / (double)nNbTrait) * 100), 100), _oBag.Local.GetText(Asy.Id_Res, "_#1798", "Actualisation des tâches"));
				}
				// Lets the progress window repaint between calendars on the UI thread.
				Application.DoEvents();
			}
			if (blnClose)
			{
				_oBag.Progression.Stop();
			}
			
			return;
		}
		/// <summary>
		/// Retourne le code ressource associé à un calendrier.
		/// </summary>
		/// <param name="p_CodeCalendrier">Le code du calendrier</param>
		/// <returns>Retourne le code ressource associé à un calendrier.</returns>
		/// <remarks>
		/// </remarks>
		private string f_getCodeRessourceByCalendrier(string p_CodeCalendrier)
		{
		// Only a calendar used by exactly one resource is resolved; shared or unused calendars
		// return empty.
		dsRessource0.RESSOURCERow[] arlRessource = _dsRessource.RESSOURCE.FindByCodCalendrier(p_CodeCalendrier);
			if (arlRessource != null && arlRessource.Length == 1)
			{
				return arlRessource[0].COD_RESSOURCE;
			}
			return string.Empty;
		}
		/// <summary>
		/// Retourne le code calendrier associé à une ressource.
		/// </summary>
		/// <param name="p_CodeRessource">Le code de la ressource</param>
		/// <returns>Retourne le code calendrier associé à une ressource.</returns>
		/// <remarks>
		/// </remarks>
		private string f_getCalendrierByCodeRessource(string p_CodeRessource)
		{
		dsRessource0.RESSOURCERow rowRessource = _dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_CodeRessource);
			if (rowRessource != null)
			{
				return rowRessource.COD_CALENDRIER;
			}
			return string.Empty;
		}
		/// <summary>
		/// Met à jour toutes les tache depuis la date indiquée sur la ressource indiquée.
		/// Les taches traitées sont ajoutées à la liste p_ListDejaTraiter.
		/// </summary>
		/// <param name="p_CodeRessource"> le code de la ressource à remettre à jour.</param>
		/// <param name="p_dteActualisee"> La date de déplacement des tâches</param>
		/// <param name="p_Planifier"> Vrai pour traiter les tâches planifiées</param>
		/// <param name="p_dteBase"> La date de base</param>
		/// <param name="p_ListDejaTraiter"> Liste des tâches déjà traitées depuis le dernier changement de calendrier</param>
		/// <returns>La date de base.</returns>
		/// <remarks>
		/// </remarks>
		/// <history>
		/// 2010 - AM - Expression de demande DD_DP_2010_004
		/// </history>
		private DateTime f_Actualise_Tache_Ressource_Calendrier(string p_CodeRessource, DateTime p_dteActualisee, bool p_Planifier, DateTime p_dteBase, List<long> p_ListDejaTraiter)
		{
		List<dsTache1.TACHERow> arlTaches;
		claAppGestionTache oTache = new claAppGestionTache(_oBag, this);
		claAppGestionTache oTacheSuivante = null;
		claModifTache oModif = null;
		DateTime dtBase = DateTime.MinValue;
		DateTime dtLimite = DateTime.MaxValue;
		int nPos = 0;
		DateTime dtDernierTravail = DateTime.MinValue;
		Boolean blnDejaAfter = false;
		
			// !p_Planifier is passed as the "to plan" flag, so true selects tasks already placed.
			arlTaches = Recherche_Liste_Taches_SurJour(p_dteActualisee, p_CodeRessource, !p_Planifier, -1);
			if (arlTaches.Count == 0)
			{
				return p_dteBase;
			}
			
			if (p_dteBase != DateTime.MinValue)
			{
				dtBase = p_dteBase;
			}
			if(!claAppGestionTache.Factory(this, arlTaches[0].ID_TACHE, out oTache, true))
			{
				return p_dteBase;
			}
			claAppGestionTache oTacheDerniere = null; 
			// Tasks are processed in start order; dtDernierTravail is the earliest start allowed
			// for the next unlocked task, and dtLimite stops the pass once a task begins after it.
			while (oTache != null && oTache.EstCharger)
			{
				nPos++;
				blnDejaAfter = false;
				oModif = new claModifTache((int)oTache.Identifiant);
				oModif.ModifierTout();
				if (nPos <= arlTaches.Count -1)
				{
					// The next task is loaded before the current one is changed; if loading fails,
					// the pass stops and returns the incoming base date.
					if(!claAppGestionTache.Factory(this, arlTaches[nPos].ID_TACHE, out oTacheSuivante, true))
					{
						return p_dteBase;
					}
				}
				else
				{
					oTacheSuivante = null;
				}
				if (oTache.Date_Debut_Tache > dtLimite)
				{
					break;
				}
				
				//S'il est commencé Recalcul() pour les tache non verrouillées.
				if (oTache.Commencer)
				{
					oTache.Recalcul_Tache();
					if (dtDernierTravail == DateTime.MinValue)
					{
						dtDernierTravail = oTache.Date_Debut_Tache;
					}
				}
				else if (dtDernierTravail == DateTime.MinValue)
				{
					// The first task fixes the chain origin: a started one at its own start, a
					// non-started one moved to the next working period when it falls on a closed one.
					if (!Chrono.Calendrier_IsWorktime(oTache.Date_Debut_Tache, oTache.GetCodeCalendrier()))
					{
						//Pour la premiere proposer du début de la prochaine plage active du calendrier.
						dtDernierTravail = Chrono.Calendrier_GetStartOfNextWorktime(oTache.Date_Debut_Tache, oTache.GetCodeCalendrier());
					}
					else
					{
						dtDernierTravail = oTache.Date_Debut_Tache;
					}
				}
				
				if (oTache.Verrouiller)
				{	
				//Si la tache est verrouillée que l'on doit traiter uniquement les messages d'erreur.
				DateTime dtDptmprec;
				
					dtDptmprec = oTache.Date_Debut_Tache;
					//Si la date de debut est sur une plage non active la tache n'est pas planifiable.
					if (!Chrono.Calendrier_IsWorktime(dtDptmprec, oTache.GetCodeCalendrier()))
					{
						// A locked task now on a closed period is unlocked and either moved to the
						// chain position or unplanned, depending on the registry setting, with a
						// notification alert either way.
						if (SysRegistre.Planification_Gestion_Sans_Deplanification)
						{
							oTache.Verrouiller = false;
							oTache.Assigne_Date_Debut_Tache(dtDernierTravail, false);
							oTache.Recalcul_Tache();
							bool blnDateChanger = false;
							oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_Unlock, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref blnDateChanger);
						}
						else
						{
							oTache.Verrouiller = false;
							oTache.Non_Planifier();
							oTache.Recalcul_Tache();
							bool blnDateChanger = false;
							oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref blnDateChanger);
							blnDejaAfter = true;
						}
					}
					else //La date est sur une plage active du calendrier
					{
						
						int nIdInterne = nPos - 1;
						int nDebut = 0;
						DateTime dtFin = oTache.Date_Fin_Tache;
						
						if(nIdInterne >= 0)
						{
							// Walks back over earlier tasks whose end overlaps this locked task's
							// start, to find the first one that must move after it.
							while(claAppGestionTache.Factory(this, arlTaches[nIdInterne].ID_TACHE, out oTacheDerniere, true))
							{
								if((nIdInterne >= 0) && (oTacheDerniere.Date_Fin_Tache > oTache.Date_Debut_Tache))
								{
									nDebut = nIdInterne;
									nIdInterne--;
									if( nIdInterne < 0)
									{
										break;
									}
								}
								else
								{
									break;
								}
								
							}
							
							while (nDebut < nPos - 1)
							{
								//Toutes les taches déjà placées qui sont POSTERIEURE doivent etre Recalcul de leur début à la fin de la tache précédente.
								if (claAppGestionTache.Factory(this, arlTaches[nDebut].ID_TACHE, out oTacheDerniere, true))
								{
									// Each overlapping earlier task is restarted at the end of the
									// one before it, beginning with the locked task's end, so they
									// chain after the lock.
									oTacheDerniere.Assigne_Date_Debut_Tache(dtFin, false);
									oTacheDerniere.Recalcul_Tache();
									if (SysRegistre.Planification_Gestion_Sans_Deplanification)
									{
										blnDejaAfter = true;
										dtLimite = dtFin;
										dtDernierTravail = dtLimite;
									}
									else
									{
										oTacheDerniere.Non_Planifier();
										bool blnDateChanger = false;
										oTacheDerniere.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0, oTacheDerniere.Date_Debut_Tache, oTacheDerniere.Date_Fin_Tache, ref blnDateChanger);
									}
									dtFin = oTacheDerniere.Date_Fin_Tache;
									int nNbDep = -1;
									if (oTacheDerniere.Valider(ref nNbDep))
									{
										oTacheDerniere.EnregistrerFull(true, false);
									}
								}
								nDebut++;
							}
							if (SysRegistre.Planification_Gestion_Sans_Deplanification)
							{
								blnDejaAfter = true;
								dtLimite = dtFin;
								dtDernierTravail = dtLimite;
							}
							
						}
					}
				}
				else
				{
					// An unlocked task is moved only when its end differs from the one the
					// calendar gives from the chain position, which avoids needless recalculation.
					if (oTache.Date_Fin_Tache != Chrono.Calendrier_CalculerDateFin(dtDernierTravail, oTache.Duree_Tache, oTache.GetCodeCalendrier()))
					{
						oTache.Assigne_Date_Debut_Tache(dtDernierTravail, false);
						oTache.Recalcul_Tache();
					}
				}
				// When the chain was already advanced past pushed tasks, the locked task's own end
				// must not pull it back.
				if (!blnDejaAfter)
				{
					dtLimite = oTache.Date_Fin_Tache;
					dtDernierTravail = dtLimite;
				}
				_colModifTache.Add(oModif);
				int nb = -1;
				if (oTache.Valider(ref nb))
				{
					oTache.EnregistrerFull(true, false);
				}
				// The ids of processed tasks are collected for the caller.
				p_ListDejaTraiter.Add(oTache.Identifiant);
				oTache = oTacheSuivante;
			}
			return dtBase;
		}
		
		#endregion Actualise les taches.
		
		#region procedure pour la partie AQT
		
		
		#region Gestion de _oTacheCourante 
		
		/// <summary>
		/// Sauvegarde la tache en cours dont on recherche les dates de plus tot (et + tard)
		/// </summary>
		/// <param name="p_Tache">La tache</param>
		/// <history>
		/// 20070627 - AM - Expression de demande DD_2007_010
		/// 20070702 - AM - Expression de demande DD_2007_011
		/// </history>
		public bool Nouvelle_Tache(claAppGestionTache p_Tache)
		{
			_oTacheCourante = p_Tache.Enregistrement;
			return true;
		}
		/// <summary>
		/// Sauvegarde la tâche en cours dont on recherche les dates de plus tot (et + tard)
		/// </summary>
		/// <param name="p_Id">Identifiant de la tâche</param>
		/// <history>
		/// 20070627 - AM - Expression de demande DD_2007_010
		/// 20070702 - AM - Expression de demande DD_2007_011
		/// </history>
		public bool Selectionner_Tache(int p_Id)
		{
			_oTacheCourante = dsTache.TACHE.FindByID_TACHE(p_Id);
			if (_oTacheCourante == null)
			{
				return false;
			}
			return true;
		}
		
		/// <summary>
		/// Sauvegarde la tâche en cours dont on recherche les dates de plus tot (et + tard)
		/// </summary>
		/// <param name="p_tache">la tâche à sélectionner</param>
		/// <history>
		/// 20070627 - AM - Expression de demande DD_2007_010
		/// 20070702 - AM - Expression de demande DD_2007_011
		/// </history>
		public bool Selectionner_Tache(dsTache1.TACHERow p_tache)
		{
		// A detached row is refused and the current task is left unchanged; null clears the
		// current task and still returns true.
		if(p_tache != null)
		{
				if(p_tache.RowState != DataRowState.Detached)
				{
					_oTacheCourante = p_tache;
					return true;
				}
				return false;
		}
		else
		{
			_oTacheCourante = null;
		}
		
		return true;
		}
		
		private int f_IndusTaches_NonChevauchement(string p_RessourceID, dsTache1.TACHERow p_TacheRef, bool p_Alertes, bool p_Histo, bool p_ActivationManuelle, bool p_verifLock = false)
		{
		return f_IndusTaches_NonChevauchement_ALL(p_RessourceID, p_TacheRef, p_Alertes, p_Histo, p_ActivationManuelle ,p_verifLock);
		}
		
		#endregion
		
		#endregion AQT gestion des dates de debut de taches

    #endregion ********************************** F: NVOFONCTIONS PUBLIQUES ******************************
    
  }
}
