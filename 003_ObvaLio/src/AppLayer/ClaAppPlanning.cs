using ObvaLio;
using System;
using System.Collections.Generic;

using System.Data;
using System.Drawing;
using System.Windows.Forms;

using CalreVo.Kernel;

#region aliases
#endregion

namespace ObvaLio.AppLayer
{
	public partial class ClaAppPlanning : claAppRoot
	{
		#region claAppPlanning_Methodes_Patches

		/// <summary>
		/// FORCAGE BATARD à eviter!!!!
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Ordre_Jour_Type()
		{
			// No registry flag guards this patch, so it runs on every opening and shows the
			// message only when a number changed.
			try
			{
				List<int> oLstOrdreControle = new List<int>();

				int nOrdre = 1;
				bool bldChange = false;

				// Only category 1 day types take part. The first pass zeroes every repeated order
				// and keeps the first row met; the second gives each zero the smallest unused
				// positive number. Example: orders 2, 2, 0, 5 become 2, 1, 3, 5.
				dsCalendrier.JOUR_TYPERow[] lstJourType = (dsCalendrier.JOUR_TYPERow[])dsCalendrier.JOUR_TYPE.Select(dsCalendrier.JOUR_TYPE.CATEGORIE_JOUR_TYPEColumn.ColumnName + " = 1", "", DataViewRowState.CurrentRows);

				foreach (dsCalendrier.JOUR_TYPERow oJourTypeInit in lstJourType)
				{
					if (oJourTypeInit.ORDRE != 0)
					{
						if (!oLstOrdreControle.Contains(oJourTypeInit.ORDRE))
						{
							oLstOrdreControle.Add(oJourTypeInit.ORDRE);
						}
						else
						{
							oJourTypeInit.ORDRE = 0;
							bldChange = true;
						}
					}
				}

				foreach (dsCalendrier.JOUR_TYPERow oJourType in lstJourType)
				{
					while (oLstOrdreControle.Contains(nOrdre))
					{
						nOrdre += 1;
					}

					if (oJourType.ORDRE == 0)
					{
						oJourType.ORDRE = nOrdre;
						oLstOrdreControle.Add(nOrdre);
						bldChange = true;
					}
				}

				if (bldChange)
				{
					// A partir du moment ou un patch s'applique on veut l'affichage
					_oBag.Progression.Stop();
					f_Afficher_Message(
										 _oBag.Local.GetText(Asy.Id_Res, "_#1284", "Suite à un problème technique, les numéros d'ordre de certains jours types étaient à 0.%/Le planning a mis à jour ces numéros d'ordre.%/Ce problème n'est pas bloquant, mais l'affichage des jours types n'était plus correct.%/Veuillez vous rendre dans la liste des jours types pour la contrôler.")
										 , "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Information);

					_oBag.Progression.Start();
				}
				return true;
			}
			catch (Exception e)
			{
				return false;
			}
		}

		/// <summary>
		///  Si une date déclarée aurait son jour inférieur à 12 on intervertit le jour et le mois
		/// </summary>
		/// <param name="p_date">la date sur laquelle on veut patcher</param>
		/// <remarks></remarks>
		private void f_Patch_Intervertir_Jour_Mois(ref DateTime p_date)
		{
			// Only days 1 to 12 can be months, so the swap cannot give an invalid date. Example: 5
			// March becomes 3 May. The rebuilt value drops milliseconds and the DateTimeKind.
			if (p_date.Day < 13)
			{
				try
				{
					p_date = new DateTime(p_date.Year, p_date.Day, p_date.Month, p_date.Hour, p_date.Minute, p_date.Second);
				}
				catch (Exception ex)
				{

				}
			}
		}

		/// <summary>
		///  Met à jour les indicateurs d'état des tâches (commencée, terminée) selon l'avancement et les temps réalisés
		/// </summary>
		/// <remarks></remarks>
		private bool f_Patch_EtatTache()
		{
			// Every flagged patch sets its flag only after its work succeeds, so a thrown
			// exception returns false, leaves the flag unset, and the patch runs again on the next
			// opening. Row edits made before the failure stay in the dataset.
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_0))) {
				return true;
			}

			int nAvancement;
			int nDureeTacheRealisee;
			int nDureeReglageRealisee;

			try
			{
				foreach (dsTache1.TACHERow oTacheRow in dsTache.TACHE)
				{
					oTacheRow.BeginEdit();

					if (oTacheRow.DEGRE_AVANCEMENT == 0 && oTacheRow.QTE_REALISEE > 0 && oTacheRow.QTE_PREVUE > 0)
					{
						// Runs only when both quantities are positive, so there is no division by
						// zero. Example: 30 done out of 40 gives 75; 50 out of 40 is capped at
						// 100.
						oTacheRow.DEGRE_AVANCEMENT = (short)Math.Round(Math.Min(100, (((double)oTacheRow.QTE_REALISEE) / ((double)oTacheRow.QTE_PREVUE)) * 100));
					}

					nAvancement = oTacheRow.DEGRE_AVANCEMENT;
					nDureeTacheRealisee = oTacheRow.DUREE_TACHE_REALISEE;
					nDureeReglageRealisee = oTacheRow.DUREE_REGLAGE_REALISEE;

					// Any sign of progress marks the task as started, freezes its current dates as
					// declared and initial dates, and unlocks it.
					if (nAvancement > 0 || nDureeTacheRealisee > 0 || nDureeReglageRealisee > 0 || oTacheRow.FLAG_REGLAGE_REALISE_TERMINE)
					{
						oTacheRow.FLAG_TACHE_COMMENCEE = true;
						oTacheRow.DATE_DEBUT_TACHE_DECLAREE = oTacheRow.DATE_DEBUT_TACHE;
						oTacheRow.DATE_DEBUT_TACHE_INITIALE = oTacheRow.DATE_DEBUT_TACHE;
						oTacheRow.DATE_FIN_TACHE_INITIALE = oTacheRow.DATE_FIN_TACHE;
						oTacheRow.FLAG_TACHE_VERROUILLEE = false;
					}

					// 19.06.2013 Si en récupère des temps sur une tâche on véifie qu'elle a bien défini méthode
					// de saisi des temps
					if (nDureeTacheRealisee > 0 || nDureeReglageRealisee > 0 || oTacheRow.FLAG_REGLAGE_REALISE_TERMINE && (nDureeTacheRealisee > 0 || nDureeReglageRealisee > 0))
					{
						oTacheRow.METHODE_SAISIE_TEMPS = 1;
					}

					// Indicateurs de tâche terminée
					if (nAvancement >= 100)
					{
						oTacheRow.FLAG_TACHE_TERMINEE = true;
						oTacheRow.DATE_FIN_TACHE_DECLAREE = oTacheRow.DATE_FIN_TACHE;

						if (oTacheRow.METHODE_SAISIE_TEMPS == 0)
						{
							// Saisie en pourcentage > les temps réalisés sont = aux temps prévus
							oTacheRow.DUREE_REGLAGE_REALISEE = oTacheRow.DUREE_REGLAGE_PREVUE;
							oTacheRow.FLAG_REGLAGE_REALISE_TERMINE = true;
							oTacheRow.DUREE_PASSAGE_REALISEE = oTacheRow.DUREE_PASSAGE_PREVUE;
						}
						else if (oTacheRow.DUREE_PASSAGE_REALISEE == 0)
						{
							// Saisie en temps et le temps total réalisé n'est pas rempli > on le rempli avec les temps prévus
							oTacheRow.DUREE_PASSAGE_REALISEE = oTacheRow.DUREE_PASSAGE_PREVUE;
						}
					}

					oTacheRow.EndEdit();
				} // Next

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_0, true);
			}
			catch (Exception ex)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Suite à l'ajout du flag dans les modes d'affichage, on vient patcher : 
		///		La valeur du flag FLAG_AFFICHE_A_PLANIFIER = 
		///		Inverse de l'ancien flag FLAG_ACTIVE_EXCLUSION_A_PLANIFIER
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Exculsion_Mode_Affichage()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_1))) {
				return true;
			}

			try
			{
				foreach (dsModeAffichage0.MODE_AFFICHAGERow oModeAffichageRow in dsModeAffichage.MODE_AFFICHAGE)
				{
					oModeAffichageRow.BeginEdit();
					// An active exclusion now means the to-plan items are not shown.
					oModeAffichageRow.FLAG_AFFICHE_A_PLANIFIER = !oModeAffichageRow.FLAG_ACTIVE_EXCLUSION_A_PLANIFIER;
					oModeAffichageRow.EndEdit();
				}

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v2_2_0_1, true);
			}
			catch (Exception ex)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Ajoute une alerte de notification sur les tâches qui portent une alerte manuelle
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Alerte_Manuelle()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alerte_Manuelle))) {
				return true;
			}

			try
			{
				// Only tasks carrying a non-zero manual alert number get the notification.
				foreach (dsTache1.TACHERow oTacheRow in dsTache.TACHE.Select($"{dsTache.TACHE.NUM_ALERTE_MANUELLEColumn.ColumnName} <> 0", "", DataViewRowState.CurrentRows))
				{
					bool blnActualiser = false;
					Ajoute_AlerteTache(oTacheRow, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0, true, ref blnActualiser);
				}

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alerte_Manuelle, true);
			}
			catch (Exception ex)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Mise a jour des couleurs alertes pour la version 2.2.0 libre
		/// PATCH 2.2.0
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Mise_Ajour_Couleur_2_2_0()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mise_Ajour_Couleur_2_2_0))) {
				return true;
			}

			try
			{
				// FromArgb with three components is opaque, so each stored value has alpha 255.
				// Any colours the user had chosen are overwritten.
				_oSysRegistre.Couleur_Alerte_Trop_Tard = Color.FromArgb(255, 187, 0).ToArgb();
				_oSysRegistre.Couleur_Alerte_Risque_Trop_Tard = Color.FromArgb(255, 255, 0).ToArgb();
				_oSysRegistre.Couleur_Alerte_Erreurs = Color.FromArgb(255, 85, 0).ToArgb();
				_oSysRegistre.Couleur_Alerte_Manuelle = Color.FromArgb(173, 255, 173).ToArgb();
				_oSysRegistre.Couleur_Alerte_Notifications = Color.FromArgb(255, 153, 0).ToArgb();
				_oSysRegistre.Couleur_Alerte_Utilisateur = Color.FromArgb(0, 255, 255).ToArgb();

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mise_Ajour_Couleur_2_2_0, true);
			}
			catch (Exception)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		///		PATCH 2.2.0 : Correction suite à la correction de l'intersection des tâches parallèle 
		///		avec les alertes
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Alertes_2_2_0()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_2_2_0))) {
				return true;
			}

			try
			{
				// Calendars are loaded before any alert is rebuilt.
				Calendriers.Initialise();

				// If deletion does not succeed, the flag is not set and the method still returns
				// true, so the rebuild is retried next time.
				if (Supprimer_Toutes_Alertes())
				{
					Actualise_Toutes_Alertes(DateTime.MinValue, false, false);

					_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_2_2_0, true);
				}
			}
			catch (Exception)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Ajoute la famille de ressources secondaires par défaut
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Ressource_3_10_0()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Familles_3_10_0))) { 
				return true;
			}

			try
			{
				// On ajoute la famille par défaut
				if (!Collection_Familles_Ressources_Secondaires.ContainsKey(0))
				{
					claAppGestionFamilleRessourceSecondaire oGestionFamilleRessourceSecondaire = new claAppGestionFamilleRessourceSecondaire(Bag, this);
					oGestionFamilleRessourceSecondaire.Ajouter(_oBag.Local.GetText(Asy.Id_Res, "_#1899", "Défaut"));
					oGestionFamilleRessourceSecondaire.Identifiant = 0;
					// Enregistrement de la création
					int argnId_Tache = -1;
					oGestionFamilleRessourceSecondaire.Valider(ref argnId_Tache);
					oGestionFamilleRessourceSecondaire.Enregistrer();
				} // If

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Familles_3_10_0, true);
			}
			catch (Exception e)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// S'assure que si un ID_Tache_ERP est saisi et correspond à un autre ID_Tache_ERP, le planning
		/// le changera pour le rendre unique en concaténant le ID_Tache_ERP avec un numéro libre
		/// exemple de patch : de "MonId" à "MonId#1"
		/// </summary>
		/// <returns>Boolean indiquant si le patch s'est appliqué</returns>
		/// <remarks></remarks>
		private bool f_Patch_Subdivision_Id_ERP()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v3_0_0))) {
				return true;
			}

			// The first part must hold no '#', so only ids built as base#number#... are cut back
			// to base#number.
			const string sRegexVirgule = "^([^#]+#\\d+)#.+$";
			const string sRegexNumero = @"^(.+)#(\d+)$";
			var oRegexVirgule = new System.Text.RegularExpressions.Regex(sRegexVirgule);
			var oRegexNumero = new System.Text.RegularExpressions.Regex(sRegexNumero);
			try
			{
				//On corrige les identifiants pour remonter aux identifiants precedents
				//ex "MonId#873#2#2#2" -> "MonId#873"
				foreach (dsTache1.TACHERow oTacheRow in dsTache.TACHE)
				{
					var oRegexResult = oRegexVirgule.Match(oTacheRow.ID_TACHE_ERP);
					if (oRegexResult.Success && oRegexResult.Groups.Count > 1)
					{
						oTacheRow.BeginEdit();
						oTacheRow.ID_TACHE_ERP = oRegexResult.Groups[1].Value;
						oTacheRow.EndEdit();
					}
				}

				//On corrige les identifiants entrés en double dans la base
				foreach (dsTache1.TACHERow oTacheRow in dsTache.TACHE)
				{
					//Evaluation de l'identifiant
					if (oTacheRow.ID_TACHE_ERP.Trim().Length > 0 && oTacheRow.ID_TACHE_ERP.Trim() != "0")
					{
						//Recherche des taches avec le meme id
						string filtre = dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(oTacheRow.ID_TACHE_ERP, true)
																						 + " AND " + dsTache.TACHE.ID_TACHEColumn.ColumnName + " <> " + SqlTools.PrepareString(oTacheRow.ID_TACHE.ToString(), true);
						// The row itself is excluded by ID_TACHE, so of two rows sharing "A" the
						// first becomes "A#1" and the second then has no twin and keeps "A".
						if (dsTache.TACHE.Select(filtre, "", DataViewRowState.CurrentRows).Length > 0)
						{
							//Evaluation du numero d'identifiant
							string sIdTacheERP;
							int nIdTacheERP;
							var oRegexResult = oRegexNumero.Match(oTacheRow.ID_TACHE_ERP);
							// The greedy first group keeps everything before the last '#': with a
							// duplicate, "Cmd#4" restarts from base "Cmd" and number 4, so the
							// search begins at "Cmd#5". An id without a numeric suffix starts at
							// "#1".
							if (oRegexResult.Success && oRegexResult.Groups.Count > 2)
							{
								sIdTacheERP = oRegexResult.Groups[1].Value;
								// A digit run too long for an int throws here; the catch then
								// returns false and the flag stays unset.
								nIdTacheERP = int.Parse(oRegexResult.Groups[2].Value);
							}
							else
							{
								sIdTacheERP = oTacheRow.ID_TACHE_ERP;
								nIdTacheERP = 0;
							}

							//Incrémentation du numero d'identifiant jusqu'a avoir un identifiant libre
							string sNouvelIdTacheERP;
							// The candidate is checked against the whole table, so the new id is
							// unique among current rows when it is written.
							do
							{
								nIdTacheERP++;
								sNouvelIdTacheERP = sIdTacheERP + "#" + nIdTacheERP.ToString();
							} while (dsTache.TACHE.Select(dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(sNouvelIdTacheERP, true), "", DataViewRowState.CurrentRows).Length > 0);

							oTacheRow.BeginEdit();
							oTacheRow.ID_TACHE_ERP = sNouvelIdTacheERP;
							oTacheRow.EndEdit();
						}
					}
				}


				//Fin du patch
				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_v3_0_0, true);
			}
			catch (Exception ex)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Active le calcul automatique des ressources et initialise leurs unités d'oeuvre de cadence et d'opération
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Ressource_3_1_0()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Ressources_3_1_0))) { 
				return true;
			}

			try
			{
				// PATCH = j'active le calcul automatique sur les ressources qui me parraissent utilisée
				foreach (dsRessource0.RESSOURCERow oRessourceRow in _dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
				{
					// A resource with neither setting duration nor average rate cannot be
					// calculated automatically, so its flag is cleared; any other resource gets it
					// set.
					if (oRessourceRow.DUREE_REGLAGE == 0 && oRessourceRow.CADENCE_MOYENNE == 0)
					{
						oRessourceRow.FLAG_CALCUL_AUTOMATIQUE = false; // 24.4.0 ceux qui n'ont plus reglage ni cadence ne peuvent plus faire de calcul auto
					}
					else
					{
						oRessourceRow.FLAG_CALCUL_AUTOMATIQUE = true;
					}

					// PATCH des nouvelles colonnes COD_UNITE_OEUVRE_CAD & COD_UNITE_OEUVRE_OPE avec les valeurs de l'ancien champs
					oRessourceRow.COD_UNITE_OEUVRE_CAD = oRessourceRow.COD_UNITE_OEUVRE;
					oRessourceRow.COD_UNITE_OEUVRE_OPE = oRessourceRow.COD_UNITE_OEUVRE;
				} // Next

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Ressources_3_1_0, true);
			}
			catch (Exception e)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		///		PATCH 2.3.0 > 2.3.1 : FERIE & JT_FERIE
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Jours_Feries()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Jour_Type_Ferie))) {
				return true;
			}

			try
			{
				claAppGestionJour oGestionJour = new claAppGestionJour(_oBag, this);
				// The day type is created only when it cannot be loaded and adding it succeeds. If
				// another category 1 day type already has order 1, f_Patch_Ordre_Jour_Type keeps
				// the first one it meets and renumbers the other.
				if (!(oGestionJour.Charger("JT_FERIE")) && oGestionJour.Ajouter("JT_FERIE"))
				{
					oGestionJour.LIB_JOUR_TYPE = "Férié";
					oGestionJour.Enregistrement.ORDRE = 1;
					oGestionJour.EST_SUPPRIMABLE = false;
					oGestionJour.Enregistrement.CATEGORIE_JOUR_TYPE = 1;
					oGestionJour.Enregistrement.COULEUR = Color.White.ToArgb();

					// Only the language code "EN" switches the label to English; every other
					// language keeps the French label.
					if (_oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Langue).ToString().ToUpper() == "EN")
					{
						oGestionJour.LIB_JOUR_TYPE = "Public holiday";

					} // End If

					int argnId_Tache = -1;
					if (oGestionJour.Valider(ref argnId_Tache))
					{
						oGestionJour.Enregistrer();
					}
				}
				// Decharger runs whether or not the day type was created, but not after an
				// exception.
				oGestionJour.Decharger();

				// Fin du patch 2.3 > 2.3.1
				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Jour_Type_Ferie, true);

			}
			catch (Exception e)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Active les méthodes de calculs lors de la migration d'une 3.1.0
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Active_Methodes_Calucul()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Active_Methodes_Calcul))) {
				return true;
			}

			try
			{
				_oSysRegistre.Active_Methodes_Calcul = true;

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Active_Methodes_Calcul, true);

			}
			catch (Exception e)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		///		Patch 3.3.0 : Totre calendrier moens restrictif pour la génération de l'alertes de trop tard
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Alertes_3_3_0()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_3_3_0))) {
				return true;
			}

			_oBag.Progression.ModifierProgression1(80, "Application du patch Alertes 3.3.0");

			try
			{
				Calendriers.Initialise();

				// Existing alerts are deleted and every task's alerts reset before the full
				// regeneration, so no old alert survives the rebuild.
				foreach (DataRow oAlerte in dsTache.TACHE_ALERTES.Select("", "", DataViewRowState.CurrentRows))
				{
					// 2019-10-16 TIC#30711 null checkpoint
					if (oAlerte != null && oAlerte.RowState != DataRowState.Deleted)
					{
						oAlerte.Delete();
					}
				}

				foreach (claAppGestionTache oTache in Collection_Taches.Values)
				{
					oTache.ReinitialiseAlertes();
				} // Next

				_oBag.Progression.ModifierProgression2(_NBMAXELEMENT, "Application du patch Alertes 3.3.0");

				if (!_oFileInfo.Est_Fichier)
				{
					// base mysql : on enregistre tout
					Enregistrer(false);
				}
				else
				{
					// base fichier tout en memoire
					// Fermeture et réouverture pour libérer la mémoire pour les gros fichiers ne fonctionne pas super bien
					// Il est préférable de tout garder en mémoire mais de ne pas enregistrer
					f_Datasets_AcceptChanges();
				}

				_oBag.Progression.ModifierProgression2(50, "Application du patch Alertes 3.3.0");

				//'Generation de toutes les tâches
				Actualise_Toutes_Alertes(DateTime.MinValue, false, false);

				long lngNum;
				long lngAncienNum;
				lngAncienNum = -1;

				// bug 2489 : il y avait une alerte maximum en double
				dsTache1.TACHE_ALERTESRow oRow;
				// Only consecutive rows are compared: a row is deleted when its ID_ALERTE equals
				// that of the last row kept, so duplicates that are not next to each other all
				// remain. Any exception raised outside the inner try ends the whole loop through
				// break.
				for (long i = 0L, loopTo = dsTache.TACHE_ALERTES.Rows.Count - 1; i <= loopTo; i++)
				{
					oRow = null;
					try
					{
						{
							oRow = (dsTache1.TACHE_ALERTESRow)dsTache.TACHE_ALERTES.Rows[(int)i];
							if (oRow.RowState != DataRowState.Deleted && oRow.RowState != DataRowState.Detached)
							{
								try
								{
									lngNum = oRow.ID_ALERTE;
									if (lngNum == lngAncienNum)
									{
										oRow.Delete();
									}
									else
									{
										lngAncienNum = lngNum;
									}
								}
								catch
								{
									// A row whose ID_ALERTE cannot be read is deleted rather than
									// kept.
									oRow.Delete();
								}
							}
						}
					}
					catch
					{
						break;
					}
				}

				// In file mode the deletions from the duplicate sweep are accepted in memory, as
				// above.
				if (_oFileInfo.Est_Fichier)
				{
					f_Datasets_AcceptChanges();
				}

				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Alertes_3_3_0, true);


			}
			catch (Exception e)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Integration des taches dans les calculs
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_Patch_Mode_Calcul_Taches_3_8_0()
		{
			if (((bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mode_Calcul_Taches_3_8_0))) {
				return true;
			}

			try
			{
				//Integration des taches dans les calculs : 2 - vieillissement immédiat si activé
				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Methode_Calcul_Temps_Restant, 2);

				//On ne retouche plus à la base maintenant
				_oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.Patch_Mode_Calcul_Taches_3_8_0, true);


			}
			catch (Exception e)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// TIC 20106 suite à l'introduction de l'antislash en format date. Il faut reporter ce format
		/// sur tous les titres d'onglet.
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_patch_Format_export_3_9_2()
		{
			// No registry flag guards this patch, so it runs on every call and writes only when
			// the text changed. Only upper-case letters are mapped: "JJ/MM/AAAA" becomes
			// "DD/MM/YYYY".
			string strFormat = (string)_oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Excel_Format_DateDefaut);
			string strNewFormat = string.Empty;

			// Patch Excel
			strNewFormat = strFormat.Replace("J", "D").Replace("A", "Y");
			if (strFormat != strNewFormat)
			{
				_oBag.UserGlobalSettings.Set_Valeur(eUserGlobalSettings.Excel_Format_DateDefaut, strNewFormat);
			}

			// Patch Open Office
			strFormat = (string)_oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Openoffice_Format_DateDefaut);

			strNewFormat = strFormat.Replace("J", "D").Replace("A", "Y");
			if (strFormat != strNewFormat)
			{
				_oBag.UserGlobalSettings.Set_Valeur(eUserGlobalSettings.Openoffice_Format_DateDefaut, strNewFormat);
			}

			return true;
		}

		private void f_Patch_Ajout_Enregistrements_Obligatoires()
		{
			// A base with no stored version is treated as 1.2.0.0. Version.Parse throws on a
			// malformed value and nothing here catches it.
			Version oVersion = new Version(1, 2, 0, 0);
			if (!String.IsNullOrWhiteSpace((string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base)))
				oVersion = Version.Parse((string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base));

			if (oVersion < new Version(3, 6, 0, 0))
			{
				// Group 0 is added only once, and every parameterised list is then given its
				// label.
				if (dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.FindByID_GROUPE(0) == null)
				{
					var oNewRow = dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.InitNewRow();
					oNewRow.ID_GROUPE = 0;
					oNewRow.LIB_GROUPE = _oBag.Local.GetText(Asy.Id_Res, "_#0007", "Aucun");
					oNewRow.ORDRE = 0;
					dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.AddGROUPE_LISTE_PARAMETRABLERow(oNewRow);
					foreach (dsListeParametrable0.LISTE_PARAMETRABLERow row in dsListeParametrable.LISTE_PARAMETRABLE.Rows)
					{
						row.SUP_LIBELLE_GROUPE = oNewRow.LIB_GROUPE;
					}
				}
			}
		}
		#endregion claAppPlanning_Methodes_Patches

		#region claAppPlanning_Public_Properties
		public List<long> ListeTacheDeplanifiees
		{
			// The internal list itself is returned, so a caller's changes affect it.
			get { return _lstTachesDeplanifieesFull; }
		} // Public ReadOnly Property ListeTacheDeplanifiees

		public bool TachesAControler
		{
			get { return _blnAControler; }
			set { _blnAControler = value; }
		} // Public Property TachesAControler


		public dsTache1.TACHERow Tache_Courante
		{
			get { return _oTacheCourante; }
		} // Public ReadOnly Property Tache_Courante
		#endregion claAppPlanning_Public_Properties

		/// <summary>
		/// Walks the alerts for a start before the predecessor's end and for a market constraint,
		/// and pushes each unstarted task to start when its predecessor ends. A task carrying
		/// several such alerts is handled once per alert. Always returns true.
		/// </summary>
		public bool IndusTache_Activation_AidePlanification()
		{
			long lngID_TACHE = 0L;
			claAppGestionTache oGestionTache = null;
			DateTime dtmDateFinTachePrecedente = default;
			List<claAppGestionTache> colTacheLiee = null;
			bool bldAnnulationIntegration = false;
			claAppHistorique oHisto = new claAppHistorique();
			claModifTache oModifTache = null;


			dsTache1.TACHE_ALERTESRow[] oSelectedAlerte = (dsTache1.TACHE_ALERTESRow[])dsTache.TACHE_ALERTES.Select(dsTache.TACHE_ALERTES.NUM_ALERTEColumn.ColumnName + " = " + (int)eNumero_Alerte.OUV_Contrainte_Debut_Anterieure_Fin_Precedent + " OR " + dsTache.TACHE_ALERTES.NUM_ALERTEColumn.ColumnName + " = " + (int)eNumero_Alerte.MAN_Notification_Contrainte_De_Marche);
			foreach (dsTache1.TACHE_ALERTESRow stRow in oSelectedAlerte)
			{
				if (stRow.RowState != DataRowState.Deleted && stRow.RowState != DataRowState.Detached)
				{
					lngID_TACHE = stRow.ID_TACHE;

					if (claAppGestionTache.Factory(this, lngID_TACHE, out oGestionTache, true))
					{
						if (oGestionTache.Commencer)
						{
							// Tache deja commencée > le process ne permet plus de passer cette tache sous la tâche précédente.
							// on laisse pour sortir des contraintes de marché sur les prestations
							continue;
						}

						// Ajout d'une entrée d'historique
						oHisto = new claAppHistorique();

						dtmDateFinTachePrecedente = oGestionTache.getDateFinTachePrecedente(dtmDateFinTachePrecedente);

						// The report is made only when the predecessor ends after this task
						// starts; otherwise only the alerts are recomputed and the task saved.
						if (dtmDateFinTachePrecedente > oGestionTache.Date_Debut_Tache)
						{
							// Il faut changer la date de cette tâche grace à un report
							oHisto.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oGestionTache.Enregistrement);

							// Ajout du report
							colTacheLiee = oGestionTache.Reporter(true, (int)claAppGestionTache.eActionReport.Reporter, eTypeReport.Date, dtmDateFinTachePrecedente, true, false, true, false, null, DateTime.MinValue, DateTime.MinValue, true);
						}

						// Alerts are recomputed even when no report was made.
						oGestionTache.Calcul_Alertes(false);
						oGestionTache.Calcul_Alertes_Position(false);

						int nIdTache = -1;
						// When the task fails validation, it and all its linked tasks are
						// cancelled and nothing is saved or recorded.
						if (oGestionTache.Valider(ref nIdTache))
						{
							// Sauvegarde des tâches liées

							// Il peut y avoir des problèmes lors du report des tâches liées : si une tâche liée n'est pas reportable
							// il faut tout annuler
							// La collection des tâches liées vient de la méthode reporter
							if (colTacheLiee != null)
							{
								foreach (claAppGestionTache oTacheLiee in colTacheLiee)
								{
									int nIdTacheLiee = -1;
									if (!oTacheLiee.Valider(ref nIdTacheLiee))
									{
										bldAnnulationIntegration = true;
										break;
									}
								}
							}

							if (bldAnnulationIntegration)
							{
								oGestionTache.Annuler();

								if (colTacheLiee != null)
								{
									foreach (claAppGestionTache oTacheLiee in colTacheLiee)
										oTacheLiee.Annuler();
								}
							}

							if (colTacheLiee != null)
							{
								// Enregistrement de la tâche et des tâches liées
								foreach (claAppGestionTache oTacheLiee in colTacheLiee)
								{
									oTacheLiee.EnregistrerFull(true, true);

									// BUG 1950 tâche modifiée
									oModifTache = new claModifTache((int)oTacheLiee.Identifiant);
									oModifTache.ModifierTout();
									ColModifTache.Add(oModifTache);
								}
							}

							oGestionTache.EnregistrerFull(true, true);

							// BUG 1950 tâche modifiée
							oModifTache = new claModifTache((int)oGestionTache.Identifiant);
							oModifTache.ModifierTout();
							ColModifTache.Add(oModifTache);
							// FIN BUG 1950 tâche modifiée

							if (!Historique.Ajouter_Element(oHisto))
							{
								oHisto.Dispose();
								oHisto = null;
							}
						}
						else
						{
							oGestionTache.Annuler();
							if (colTacheLiee != null)
							{
								foreach (claAppGestionTache oTacheLiee in colTacheLiee)
									oTacheLiee.Annuler();
							}
						}
					}
					// Cleared after each alert so that a task with no report does not reuse the
					// previous task's linked list.
					colTacheLiee = null;
					bldAnnulationIntegration = false;
				}
			}

			return true;
		}
	}
}
