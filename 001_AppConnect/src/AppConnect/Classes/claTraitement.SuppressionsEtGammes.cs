/*
 * Turns differences between source data and stored histories into history actions for tasks and
 * gamme phases. f_Traiter_Suppression_Taches marks as deleted each task history row that is still
 * live but absent from the source table, records a session task for it and clears its IP and, when
 * links are active, link histories. f_Traiter_Annulation_Cloture sets one task's last action from
 * the cancel and close columns or a zero quantity, re-adding IP, entity and Dref data when a
 * deleted task returns. f_Traiter_Gamme compares each OF key's current phases with the gamme
 * history.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.ServiceProcess;
using System.Text.RegularExpressions;
using AppConnect;
using AppConnect.Historiques;
using AppConnect.Sources;
using WelvoMex;
using WelvoMex.Classes;
using WelvoMex.Entity;
using CalreVo.Kernel;
using static AppConnect.claAppConnect;
using System.Xml.Serialization;
using System.Runtime.ConstrainedExecution;

namespace AppConnect.Classes
{
	public partial class claTraitement
	{



		/// <summary>
		/// Returns false after logging the message of any exception, otherwise true.
		/// </summary>
		private bool f_Traiter_Suppression_Taches(claConfiguration p_Config, DataTable p_dtSrc, string p_strColonneERPSRC, List<claHistoriqueElement_Lien> p_ColHist_Lien, claHisto_Tache p_Histo_Env_Tache, claHisto_Liens p_Histo_Env_Liens, Dictionary<Int16, claHistoriqueElement_IP> p_ColHist_IP, claHisto_IP p_Histo_Env_IP)
		{
			Regex rgx = new Regex(cc.oj("", 57665));

			try
			{
				foreach (DataRow item in p_Histo_Env_Tache.DataSource.Tables[p_Histo_Env_Tache.NomTable].Rows)
				{

					// A row qualifies when it is not deleted and its last action includes neither
					// Suppression nor Cloture. Its key must also neither start with a fixed prefix
					// nor match rgx, and the source table must hold no row whose
					// p_strColonneERPSRC column equals that key.
					if (item.RowState != DataRowState.Deleted && ((eTypeDerniereAction)Enum.ToObject(typeof(eTypeDerniereAction), item[cc.oj("", 58859)]) & (eTypeDerniereAction.Suppression | eTypeDerniereAction.Cloture)) == 0 && !item[cc.oj("", 61748)].ToString().StartsWith(cc.oj("", 63560)) && !rgx.Match(item[cc.oj("", 61748)].ToString()).Success && p_dtSrc.Select(cc.oj("", 57807) + p_strColonneERPSRC + cc.oj("", 61556) + SqlTools.PrepareString(item[cc.oj("", 61748)].ToString(), true)).Length == 0)
					{
						claHistoriqueElement_Tache l_oHistoElement = (claHistoriqueElement_Tache)_colHistoTraitement[eTypeHistorique.Tache].getNewElement();

						l_oHistoElement.ItemRow[cc.oj("", 61748)] = item[cc.oj("", 61748)];
						l_oHistoElement.Derniere_Action = eTypeDerniereAction.Suppression;
						_colHistoTraitement[eTypeHistorique.Tache].Ajouter(l_oHistoElement);

						// The environment row is marked too, so the Suppression test above skips
						// it on later passes.
						item[cc.oj("", 58859)] = eTypeDerniereAction.Suppression;
						item.EndEdit();

						// The session task keeps CSV snapshots. The before state comes from the
						// matching environment history after its Options take the new element's,
						// and the after state and modifications are both the new element's CSV.
						Tache l_oTache = GetAppConnect().Session_Management.Ajouter_Tache(_oSessionTraitement, l_oHistoElement.ItemRow[cc.oj("", 61748)].ToString());
						claHistoriqueElement_Tache l_oHist_Env = (claHistoriqueElement_Tache)p_Histo_Env_Tache.Rechercher(l_oHistoElement);
						if (l_oHist_Env != null)
						{
							l_oHist_Env.Options = l_oHistoElement.Options;
							l_oTache.Etat_Avant = l_oHist_Env.ToFullCSV();
						}
						l_oTache.Etat_Apres = l_oHistoElement.ToFullCSV();
						l_oTache.Modifications = l_oHistoElement.ToFullCSV();

						// Effacer les historiques des IP
						f_Traiter_Ligne_IP_Tache_Supprimer(p_ColHist_IP, p_Histo_Env_Tache, p_Histo_Env_IP, item[cc.oj("", 61748)].ToString());

						// Suppression des liens de la ligne assciée à la tache suppprimée
						if (p_Config.Liens.Actif)
						{
							f_Traiter_Ligne_Lien_Tache_Supprimer(p_ColHist_Lien, p_Histo_Env_Tache, p_Histo_Env_Liens, item[cc.oj("", 61748)].ToString());
						}

					}
				}
			}
			catch (Exception e)
			{
				_oEnvironnement.Application.AjouterJournalApplication(e.Message, false);
				return false;
			}
			return true;


		}
		/// <summary>
		/// p_blnCloturer and p_blnAnnuler are value parameters, so their updates only steer this
		/// call. In Colonne_annulee mode, a flag equal to one fixed value sets Suppression. A null,
		/// blank or second fixed value revives as Ajout a task whose history is absent or deleted.
		/// In Quantite_0 mode, unless the task is already cancelled, a zero quantity sets
		/// Suppression and a non-zero quantity revives a deleted task. Cloture is ORed in last.
		/// </summary>
		private bool f_Traiter_Annulation_Cloture(claConfiguration p_Config, claSource p_srcPrinc, DataRow item, bool p_blnCloturer, bool p_blnAnnuler, long p_lngNumLigne, string p_strColonneERPSRC, string p_strColonneQuantite_0, List<claMappageLien> p_lstTache, claHistoriqueElement_Tache p_Hist_Tache, claHisto_Tache p_Histo_Env_Tache)
		{

			bool l_blnErreur = false;
			bool l_blnTrouve_erp_qtt_0 = !string.IsNullOrEmpty(p_strColonneQuantite_0);

			if (p_srcPrinc.Colonne_Cloturer != null)
			{
				p_blnCloturer = f_Traiter_Cloture(p_Histo_Env_Tache, p_Hist_Tache, item[p_strColonneERPSRC].ToString(), item[p_srcPrinc.Colonne_Cloturer.Libelle].ToString(), p_lngNumLigne);
			}

			// Fonctionner en colonne annulée
			if (p_Config.Test_Methode_Annulation(eMethode_Annulation.Colonne_annulee))
			{

				// Traitement si flag d'annulation dans l'ERP
				if (p_srcPrinc.Colonne_Annuler != null && item[p_srcPrinc.Colonne_Annuler.Libelle] != DBNull.Value && item[p_srcPrinc.Colonne_Annuler.Libelle].ToString() == cc.oj("", 60199))
				{
					p_Hist_Tache.ItemRow[cc.oj("", 60245)] = eTypeDerniereAction.Suppression;
					p_blnAnnuler = true;
					if (_oEnvironnement.Application.Mode_Verbeux)
					{
						_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("", 60721), cc.oj("", 61736), p_lngNumLigne.ToString()));
					}
				}
				else if (p_srcPrinc.Colonne_Annuler != null)
				{

					// Traitement si le flag disparait de l'ERP pour une tache annulé précedement
					if (item[p_srcPrinc.Colonne_Annuler.Libelle] == DBNull.Value || item[p_srcPrinc.Colonne_Annuler.Libelle].ToString() == cc.oj("", 59335) || string.IsNullOrWhiteSpace(item[p_srcPrinc.Colonne_Annuler.Libelle].ToString()))
					{

						claHistoriqueElement_Tache l_Hist_Tache = (claHistoriqueElement_Tache)p_Histo_Env_Tache.get_Historique(item[p_strColonneERPSRC].ToString());
						{

							if (l_Hist_Tache == null || ((l_Hist_Tache.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression))
							{

								// Reviving clears the task's link history, then re-adds its IP,
								// entity and Dref data.
								p_Hist_Tache.ItemRow[cc.oj("", 60245)] = eTypeDerniereAction.Ajout;

								// Pour les liens on efface les moins mais les plus ne sont pas réinvités. Il faut pas les rejouer
								Efface_Historique_Liens_Ajout_Tache_Supprimer(item[p_strColonneERPSRC].ToString());

								f_Ajoute_IP_Tache(item[p_strColonneERPSRC].ToString());
								f_Ajoute_Entites_Tache(p_Hist_Tache.ItemRow);
								f_Ajoute_Dref_Tache(p_Hist_Tache.ItemRow);

								if (_oEnvironnement.Application.Mode_Verbeux)
								{
									_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("", 57475), cc.oj("", 60592), p_lngNumLigne.ToString()));
								}
							}
						}
					}
				}
			}

			// Fonctionner en Quantite égal 0
			if (!p_blnAnnuler && p_Config.Test_Methode_Annulation(eMethode_Annulation.Quantite_0))
			{

				// With no quantity column given, the source column mapped to a fixed destination
				// field in p_lstTache is used; if none is found, this mode does nothing.
				if (string.IsNullOrEmpty(p_strColonneQuantite_0))
				{
					foreach (claMappageLien item1 in p_lstTache)
					{
						if (item1.Destination.Libelle_Champs == cc.oj("", 57390))
						{
							p_strColonneQuantite_0 = item1.Source.Libelle;
							l_blnTrouve_erp_qtt_0 = true;
							break;
						}
					}
				}

				int l_intQuantite = 0;
				if (l_blnTrouve_erp_qtt_0 && item[p_strColonneQuantite_0] != DBNull.Value)
				{
					// A value that fails to parse leaves 0 and counts as a zero quantity. For a
					// task without history, the null-conditional lookup below yields null, so the
					// comparison is false and nothing is revived.
					int.TryParse(item[p_strColonneQuantite_0].ToString(), out l_intQuantite);
					// Traitement si la quantité vaut 0
					if (l_intQuantite == 0)
					{
						p_Hist_Tache.ItemRow[cc.oj("", 60245)] = eTypeDerniereAction.Suppression;
						if (_oEnvironnement.Application.Mode_Verbeux)
						{
							_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("", 61653), cc.oj("", 63419), p_lngNumLigne.ToString()));
						}
					}
					// Traitement si le quantité passe de 0 à autre chose
					else if ((p_Histo_Env_Tache.get_Historique(item[p_strColonneERPSRC].ToString())?.Derniere_Action & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression)
					{
						p_Hist_Tache.ItemRow[cc.oj("", 60245)] = eTypeDerniereAction.Ajout;

						// Pour les liens on efface les moins mais les plus ne sont pas réinvités. Il faut pas les rejouer
						Efface_Historique_Liens_Ajout_Tache_Supprimer(item[p_strColonneERPSRC].ToString());

						f_Ajoute_IP_Tache(item[p_strColonneERPSRC].ToString());
						f_Ajoute_Entites_Tache(p_Hist_Tache.ItemRow);
						f_Ajoute_Dref_Tache(p_Hist_Tache.ItemRow);
						if (_oEnvironnement.Application.Mode_Verbeux)
						{
							_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("", 62808), cc.oj("", 59232), p_lngNumLigne.ToString()));
						}
					}
				}
			}

			if (p_blnCloturer)
			{
				p_Hist_Tache.ItemRow[cc.oj("", 60245)] = p_Hist_Tache.Derniere_Action | eTypeDerniereAction.Cloture;
			}

			return !l_blnErreur;
		}

		private void Efface_Historique_Liens_Ajout_Tache_Supprimer(string p_strERPSRC)
		{
			// The link history rows chosen by a filter that tests the task key against two columns
			// are marked Deleted. This works because Select returns a separate array.
			foreach (DataRow dr in _oEnvironnement.Historiques[eTypeHistorique.Lien].DataSource.Tables[_oEnvironnement.Historiques[eTypeHistorique.Lien].NomTable].Select(cc.oj("", 60867) + SqlTools.PrepareString(p_strERPSRC, true) + cc.oj("", 58590) + SqlTools.PrepareString(p_strERPSRC, true)))
			{
				dr.Delete();
			}
		}
		/// <summary>
		/// Returns false after logging a localized message and the exception message, otherwise
		/// true.
		/// </summary>
		private bool f_Traiter_Gamme(Dictionary<string, claGammeStructure> p_GammesCourante, claHisto_Gammes p_Histo_Env_Gammes)
		{
			bool l_blnErreur = false;

			try
			{
				claGammeStructure l_oGammeCourante = null;
				IHistorique_Element[] l_EnrHistoGammes = null;
				claHistoriqueElement_Gamme l_gam = null;

				foreach (string strOF in p_GammesCourante.Keys)
				{
					l_oGammeCourante = p_GammesCourante[strOF];

					l_EnrHistoGammes = p_Histo_Env_Gammes.Rechercher_OF(strOF);
					foreach (claHistoriqueElement_Gamme w_Histo in l_EnrHistoGammes)
					{
						// A history phase absent from the current gamme is marked Suppression
						// once. A task history element keyed on the OF, a separator and the phase
						// is then queued as deleted.
						if (l_oGammeCourante.FirstOrDefault(x => x.Code_Phase == w_Histo.ItemRow[cc.oj("", 61024)].ToString()) == null)
						{
							l_gam = (claHistoriqueElement_Gamme)p_Histo_Env_Gammes.Rechercher(strOF, w_Histo.ItemRow[cc.oj("", 57587)].ToString());
							if ((l_gam.Derniere_Action & eTypeDerniereAction.Suppression) != eTypeDerniereAction.Suppression)
							{
								l_gam.Derniere_Action = eTypeDerniereAction.Suppression;
								l_gam.ItemRow.EndEdit();

								claHistoriqueElement_Tache l_His_tac = (claHistoriqueElement_Tache)_colHistoTraitement[eTypeHistorique.Tache].getNewElement();
								l_His_tac.ItemRow[cc.oj("", 58508)] = strOF + cc.oj("", 58169) + w_Histo.ItemRow[cc.oj("", 57587)].ToString();
								l_His_tac.Derniere_Action = eTypeDerniereAction.Suppression;
								_colHistoTraitement[eTypeHistorique.Tache].Ajouter(l_His_tac);

							}
						}
					}

					foreach (claGammeElement item in l_oGammeCourante)
					{
						// Vérification si l'élément de la gamme est présent dans l'historique
						if (l_EnrHistoGammes.Length == 0 || (l_EnrHistoGammes.FirstOrDefault(x => x.ItemRow[cc.oj("", 57668)].ToString() == item.Code_Phase)) == null)
						{

							l_gam = (claHistoriqueElement_Gamme)p_Histo_Env_Gammes.getNewElement();

							l_gam.Derniere_Action = eTypeDerniereAction.Ajout;
							l_gam.Date_Action = DateTime.Now;
							l_gam.ItemRow[cc.oj("", 57911)] = (object)strOF;
							l_gam.ItemRow[cc.oj("", 57587)] = (object)item.Code_Phase;

							p_Histo_Env_Gammes.Ajouter(l_gam);
						}
					}
				}
			}
			catch (Exception e)
			{
				_oEnvironnement.Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, cc.oj("", 59802), cc.oj("", 59577)), false);
				_oEnvironnement.Application.AjouterJournalApplication(e.Message, false);

				l_blnErreur = true;
			}

			return !l_blnErreur;
		}
	}
}
