/*
 * Converts one split row of an import file into typed values, column by column, for tasks, links,
 * calendars, secondary resource availability and memos. Each method trims every field in the
 * caller's array, copies the strings into a List<object> and requires column 1 to parse as an
 * integer version. It then overwrites chosen columns with converted dates, numbers, durations,
 * booleans or configurable-zone values, mostly skipping fields that start with "@". Problems go to
 * the warning or error journal with the row's line number and file name. Methods returning
 * strListElementImport wrap the list with those two values.
 */
using System;
using System.Collections.Generic;
using System.Security.Policy;
using System.Windows.Forms;
namespace ObvaLio.AppLayer
{
	public partial class claImportExportFichier : claAppRoot
	{
		#region Metes Taches

		// '--------------NOUVEAU
		private strListElementImport f_FormatTachesNew(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// Turns one task row into typed values: the version, dates, integer and decimal
			// quantities, durations and flags, then the configurable task zones and the 13-column
			// marker blocks. Any exception from a short row or a helper is caught at the end and
			// yields an empty result instead of a partly converted one.
			List<object> arrayList;
			// ligneCours is the caller's array itself, so the trimming below also changes the
			// strings the caller holds.
			string[] ligneCours = p_LignesFichier.Value;
			string primChampRef = string.Empty;
			// zoneRef receives the conversion error text from fm_ConvertImportObject and is shared
			// by every configurable-zone call in this method.
			string zoneRef = string.Empty;
			strListElementImport returnListeObjet = new strListElementImport();

			try
			{
				// ---------------------------
				// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
				for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
					ligneCours[iTrim] = ligneCours[iTrim].Trim();

				// The trimmed strings are copied first, so any column that is skipped below, such
				// as one starting with "@", keeps its text form in the result.
				returnListeObjet.listObjets = new List<object>();
				// arrayList is an alias of the list stored in the result, so every assignment to
				// arrayList lands in what the method returns.
				arrayList = returnListeObjet.listObjets;
				arrayList.AddRange(ligneCours);
				returnListeObjet.numLigne = p_LignesFichier.Key.LigneFichier;
				returnListeObjet.NomFichier = p_LignesFichier.Key.NomFichier;

				#region "Num Version de l'off line"
				var id_Version = 0;
				// Column 1 must be an integer version number. For example, "3" becomes the int 3,
				// while an empty or non-numeric value logs an error and abandons the row with a
				// default result before any other column is touched.
				if (!int.TryParse(ligneCours[1], out id_Version))
				{
					// Message d'erreur

					string message = _oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null);
					fm_Ecrire_Error_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
					return default(strListElementImport);
				}
				arrayList[1] = id_Version;
				#endregion

				#region "Date Tache"
				{
					// Columns 7 and 8 go to f_Convert_Champ_Date without an empty or "@" test
					// here, together with the column index and a localized label.
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1745", "Date début prévue", null);
					f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 7, primChampRef);
				}
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1746", "Date fin prévue", null);
					f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 8, primChampRef);
				}
				// Each optional column is converted only when it is non-empty and does not start
				// with "@"; otherwise the trimmed text stays. The non-short-circuit & cannot meet
				// a null, because the trimming above already required every entry to be non-null.
				if (!string.IsNullOrEmpty(ligneCours[9]) & !ligneCours[9].StartsWith("@"))
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#0762", "Quantité prévue", null);
					// Columns 9, 13, 14 and 15 use the integer converter with a label, while
					// columns 10 to 12 use the decimal converter, which takes no label.
					arrayList[9] = fm_Convert_Integer_Import(ligneCours[9], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, primChampRef);
				}
				if (!string.IsNullOrEmpty(ligneCours[10]) & !ligneCours[10].StartsWith("@"))
				{
					arrayList[10] = fm_Convert_Decimal_Import(ligneCours[10], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}

				if (!string.IsNullOrEmpty(ligneCours[11]) & !ligneCours[11].StartsWith("@"))
				{
					arrayList[11] = fm_Convert_Decimal_Import(ligneCours[11], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}

				if (!string.IsNullOrEmpty(ligneCours[12]) & !ligneCours[12].StartsWith("@"))
				{
					arrayList[12] = fm_Convert_Decimal_Import(ligneCours[12], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}

				if (!string.IsNullOrEmpty(ligneCours[13]) & !ligneCours[13].StartsWith("@"))
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#0763", "Quantité réalisée", null);
					arrayList[13] = fm_Convert_Integer_Import(ligneCours[13], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, primChampRef);
				}
				#region "Quantité non conforme"
				if (!string.IsNullOrEmpty(ligneCours[14]) & !ligneCours[14].StartsWith("@"))
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1258", "Quantité non conforme", null);
					arrayList[14] = fm_Convert_Integer_Import(ligneCours[14], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, primChampRef);
				}
				#endregion

				if (!string.IsNullOrEmpty(ligneCours[15]) & !ligneCours[15].StartsWith("@"))
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1747", "% d'avancement", null);
					arrayList[15] = fm_Convert_Integer_Import(ligneCours[15], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, primChampRef);
				}
				if (!string.IsNullOrEmpty(ligneCours[16]) & !ligneCours[16].StartsWith("@"))
				{
					// Columns 16 to 19 and 21 to 23 are converted as durations.
					arrayList[16] = fm_Convert_Durees_Import(ligneCours[16], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}

				if (!string.IsNullOrEmpty(ligneCours[17]) & !ligneCours[17].StartsWith("@"))
				{
					arrayList[17] = fm_Convert_Durees_Import(ligneCours[17], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}

				if (!string.IsNullOrEmpty(ligneCours[18]) & !ligneCours[18].StartsWith("@"))
				{
					arrayList[18] = fm_Convert_Durees_Import(ligneCours[18], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
				if (!string.IsNullOrEmpty(ligneCours[19]) & !ligneCours[19].StartsWith("@"))
				{
					arrayList[19] = fm_Convert_Durees_Import(ligneCours[19], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
				if (!string.IsNullOrEmpty(ligneCours[20]) & !ligneCours[20].StartsWith("@"))
				{
					try
					{
						string primChampRefTempo = _oBag.Local.GetText(Asy.Id_Res, "_#1748", "Réglage terminé", null);
						// The boolean converter signals failure by throwing. The catch only logs a
						// warning, so one bad flag does not reject the row.
						arrayList[20] = fm_Convert_Boolean_Import(ligneCours[20], ref primChampRefTempo);
					}
					catch (Exception exBool)
					{
						primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1748", "Réglage terminé", null);
						// arrayList[20] was not reassigned when the conversion threw, so the
						// message ends with the original text from the file.
						string message = primChampRef + " " + exBool.Message + " : " + arrayList[20].ToString();
						fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
					}
				}
				if (!string.IsNullOrEmpty(ligneCours[21]) & !ligneCours[21].StartsWith("@"))
				{
					arrayList[21] = fm_Convert_Durees_Import(ligneCours[21], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
				if (!string.IsNullOrEmpty(ligneCours[22]) & !ligneCours[22].StartsWith("@"))
				{
					arrayList[22] = fm_Convert_Durees_Import(ligneCours[22], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
				if (!string.IsNullOrEmpty(ligneCours[23]) & !ligneCours[23].StartsWith("@"))
				{
					arrayList[23] = fm_Convert_Durees_Import(ligneCours[23], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
				if (!string.IsNullOrEmpty(ligneCours[METHODE_SAISIE_TEMPS]) & !ligneCours[METHODE_SAISIE_TEMPS].StartsWith("@"))
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1749", "Méthode saisie des temps", null);
					// Unlike the other converters, the short conversion receives the line number
					// but no file name.
					arrayList[METHODE_SAISIE_TEMPS] = fm_Convert_Short_Import(ligneCours[METHODE_SAISIE_TEMPS], p_LignesFichier.Key.LigneFichier, primChampRef);
				}
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1750", "Date début déclarée", null);
					f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, DATE_DEBUT_TACHE_DECLAREE, primChampRef);
				}
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1751", "Date fin déclarée", null);
					f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, DATE_FIN_TACHE_DECLAREE, primChampRef);
				}
				if (!string.IsNullOrEmpty(ligneCours[FLAG_TACHE_COMMENCEE]) & !ligneCours[FLAG_TACHE_COMMENCEE].StartsWith("@"))
				{
					try
					{
						string strTempo = "";
						// strTempo is an empty string passed by reference; the localized label is
						// looked up only if the conversion fails.
						arrayList[FLAG_TACHE_COMMENCEE] = fm_Convert_Boolean_Import(ligneCours[FLAG_TACHE_COMMENCEE], ref strTempo);
					}
					catch (Exception exBool)
					{
						primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1752", "Etat commencé", null);
						string message = primChampRef + " " + exBool.Message + " : " + arrayList[FLAG_TACHE_COMMENCEE].ToString();
						fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
					}
				}
				if (!string.IsNullOrEmpty(ligneCours[FLAG_TACHE_TERMINEE]) & !ligneCours[FLAG_TACHE_TERMINEE].StartsWith("@"))
				{
					try
					{
						string strTempo = "";
						arrayList[FLAG_TACHE_TERMINEE] = fm_Convert_Boolean_Import(ligneCours[FLAG_TACHE_TERMINEE], ref strTempo);
					}
					catch (Exception exBool)
					{
						primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1753", "Etat terminé", null);
						string message = primChampRef + " " + exBool.Message + " : " + arrayList[FLAG_TACHE_TERMINEE].ToString();
						fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
					}
				}
				// Column 24 is tested only for "@", so an empty value still reaches
				// fm_Convert_Date_Special_Import. If that call throws, the column falls back to
				// XGANTT_DATE_NULLE.
				if (!ligneCours[24].StartsWith("@"))
				{
					try
					{
						arrayList[24] = fm_Convert_Date_Special_Import(ligneCours[24]);
					}
					catch (Exception exDate)
					{
						// The fallback is stored before the message is built, so the warning shows
						// XGANTT_DATE_NULLE rather than the rejected text.
						arrayList[24] = claGlobalInfo.XGANTT_DATE_NULLE;
						primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1754", "Date début au plus tôt", null);
						string message = primChampRef + " " + exDate.Message + " : " + arrayList[24].ToString();
						fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
					}
				}

				// Same handling as column 24, including the fallback stored before the message,
				// for the column at DATE_FIN_PLUS_TARD_SAISIE.
				if (!ligneCours[DATE_FIN_PLUS_TARD_SAISIE].StartsWith("@"))
				{
					try
					{
						arrayList[DATE_FIN_PLUS_TARD_SAISIE] = fm_Convert_Date_Special_Import(ligneCours[DATE_FIN_PLUS_TARD_SAISIE]);
					}
					catch (Exception exDate)
					{
						arrayList[DATE_FIN_PLUS_TARD_SAISIE] = claGlobalInfo.XGANTT_DATE_NULLE;
						primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1755", "Date fin plus tard", null);
						string message = primChampRef + " " + exDate.Message + " : " + arrayList[DATE_FIN_PLUS_TARD_SAISIE].ToString();
						fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
					}
				}
				#endregion

				// Les paramétrables
				for (int numParam = DONNEE_PARAM_1, loopTo2 = DONNEE_PARAM_10; numParam <= loopTo2; numParam++)
				{
					// Task zones run from DONNEE_PARAM_1 through DONNEE_PARAM_10, and the zone
					// number is numParam - DONNEE_PARAM_1 + 1, so DONNEE_PARAM_1 is zone 1. Empty
					// values are not excluded here; they still go to the converter with the zone's
					// configured format.
					if (!ligneCours[numParam].StartsWith("@"))
					{
						// Trouver le format

						eNumTypeZone formatZone = f_GetFormatZoneConfigurableTache(numParam - DONNEE_PARAM_1 + 1);
						// Convertir le format

						arrayList[numParam] = fm_ConvertImportObject(formatZone, ligneCours[numParam], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, ref zoneRef);
						// A non-empty zoneRef after the call means the conversion failed. With
						// warnings enabled, the column is reset to "@", the same marker the tests
						// above treat as "leave unchanged", and a warning names the zone. When
						// _noWarning is set, the converter's return value is kept and nothing is
						// logged.
						if (!string.IsNullOrEmpty(zoneRef) && (!_noWarning))
						{
							arrayList[numParam] = "@";
							// _gestionTacheModif is created on first need and kept in the field,
							// so later rows reuse it. Here it only supplies the zone's display
							// name for the message.
							if (_gestionTacheModif == null)
							{
								_gestionTacheModif = new claAppGestionTache(_oBag, _oPlanning);
							}
							string message = _oBag.Local.GetText(Asy.Id_Res, "_#1162", "Impossible de convertir la zone configurable %1 ( %2 ) de la tâche ", new string[] { (numParam - DONNEE_PARAM_1 + 1).ToString(), _gestionTacheModif.Parametre_Nom(numParam - DONNEE_PARAM_1 + 1) }) + "( " + zoneRef + " )";
							fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
						}
					}
				}

				// Les etats
				Int32 indiceMarqueur;
				claAppgestionConfigMarqueur confMarqueur;
				// Markers are 13-column blocks starting at NUM_ETAT_1_TACHE. Offset 0 holds the
				// state number, 1 the planned reception date, 2 the actual reception date, and 3
				// to 12 the marker's configurable zones. The loop stops once a block start passes
				// MAX_INDICE_TASK.
				for (var numEtat1BorneInfMarqueur = NUM_ETAT_1_TACHE; numEtat1BorneInfMarqueur <= MAX_INDICE_TASK; numEtat1BorneInfMarqueur += 13)
				{
					// Marker numbers are 1-based: the block at NUM_ETAT_1_TACHE + 26 gives 26 / 13
					// + 1 = 3. The difference is always a multiple of 13, so Math.Round only turns
					// an exact double back into an int.
					indiceMarqueur = (int)Math.Round((double)(numEtat1BorneInfMarqueur - NUM_ETAT_1_TACHE) / 13 + 1);
					// Each marker's configuration is loaded fresh for its labels and zone types,
					// and it is released by Decharger at the end of the iteration.
					confMarqueur = new claAppgestionConfigMarqueur(_oBag, _oPlanning);
					confMarqueur.Charger(indiceMarqueur);
					// Etat Si la valeur est  @ ( SPATIALES ), on ne fait rien
					// Il faut verifier si c'est un nombre entier si .LENGTH = 0, alros on met  0

					if (!ligneCours[numEtat1BorneInfMarqueur].StartsWith("@"))
					{
						// An empty state becomes 0. A non-numeric one also becomes 0, because
						// Int32.TryParse leaves its out value at 0 on failure. For example, "4"
						// gives 4 and "x" gives 0, with no warning in either case.
						if (ligneCours[numEtat1BorneInfMarqueur].Length == 0)
						{
							// Ligne à vide, on met 0 comme valeur
							arrayList[numEtat1BorneInfMarqueur] = 0;
						}
						else
						{
							// Vérifier le format
							int testFormat = 0;
							// Ne teste pas s'il marche bien, si ce n'est pas un nombre, on met 0
							Int32.TryParse(ligneCours[numEtat1BorneInfMarqueur], out testFormat);

							arrayList[numEtat1BorneInfMarqueur] = testFormat;
						}
					}

					// Verif de la Date
					if (!ligneCours[numEtat1BorneInfMarqueur + 1].StartsWith("@"))
					{
						try
						{
							// The planned date uses the special date converter, and the actual
							// date below uses fm_Convert_Date_Import. In both, a failure is logged
							// with the raw text before the column is set to XGANTT_DATE_NULLE,
							// which is the reverse of the order used for column 24.
							arrayList[numEtat1BorneInfMarqueur + 1] = fm_Convert_Date_Special_Import(ligneCours[numEtat1BorneInfMarqueur + 1]);
						}
						catch (Exception exDate)
						{
							primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1756", "Date réception prévue du marqueur %1 ( %2 ) ", new string[] { indiceMarqueur.ToString(), confMarqueur.Libelle });
							string message = primChampRef + exDate.Message + " : " + arrayList[numEtat1BorneInfMarqueur + 1].ToString();
							fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
							arrayList[numEtat1BorneInfMarqueur + 1] = claGlobalInfo.XGANTT_DATE_NULLE;
						}
					}

					// Verif de la Date

					if (!ligneCours[numEtat1BorneInfMarqueur + 2].StartsWith("@"))
					{
						try
						{
							string strTempo = "";
							arrayList[numEtat1BorneInfMarqueur + 2] = fm_Convert_Date_Import(ligneCours[numEtat1BorneInfMarqueur + 2], ref strTempo);
						}
						catch (Exception exDate)
						{
							primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1757", "Date réception effective du marqueur %1 ( %2 ) ", new string[] { indiceMarqueur.ToString(), confMarqueur.Libelle });
							string message = primChampRef + exDate.Message + " : " + arrayList[numEtat1BorneInfMarqueur + 2].ToString();
							fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
							arrayList[numEtat1BorneInfMarqueur + 2] = claGlobalInfo.XGANTT_DATE_NULLE;
						}
					}
					// Colonnes Paramétrées

					for (int numParamMarqueur = 3, loopTo3 = 12; numParamMarqueur <= loopTo3; numParamMarqueur++)
					{
						// Zone offsets 3 to 12 map to zone numbers 1 to 10 by subtracting 2; for
						// example, offset 3 reads get_TYPE_PARAM(1). Empty and "@" values are both
						// skipped here, unlike the task zones above.
						if (!(ligneCours[numEtat1BorneInfMarqueur + numParamMarqueur].StartsWith("@") | ligneCours[numEtat1BorneInfMarqueur + numParamMarqueur].Length == 0))
						{
							// Vérifier les types données
							if (confMarqueur.EstCharger)
							{
								// The zone's declared type decides the conversion. The same
								// zoneRef failure test applies, but here a failed zone keeps
								// whatever the converter returned instead of being reset to "@".
								arrayList[numEtat1BorneInfMarqueur + numParamMarqueur] = fm_ConvertImportObject((eNumTypeZone)confMarqueur.Enregistrement.get_TYPE_PARAM(numParamMarqueur - 2), ligneCours[numEtat1BorneInfMarqueur + numParamMarqueur], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, ref zoneRef);

								if (!string.IsNullOrEmpty(zoneRef) && (!_noWarning))
								{
									string message = _oBag.Local.GetText(Asy.Id_Res, "_#1163", "Impossible de convertir la zone configurable %1 ( %2 ) du marqueur %3 ( %4 ) ", new string[] { (numParamMarqueur - 2).ToString(), confMarqueur.get_Libelle_Zone_Parametrable((short)(numParamMarqueur - 2)), indiceMarqueur.ToString(), confMarqueur.Libelle }) + "( " + zoneRef + " )";
									fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
								}
							}
							else
							{
								// When the marker did not load, the raw text is left in place and
								// a warning is written whatever the value of _noWarning.
								string message = _oBag.Local.GetText(Asy.Id_Res, "_#1270", "Impossible de modifier la zone configurable  %1 du marqueur %2, car le marqueur n'est pas configuré", new string[] { (numParamMarqueur - 2).ToString(), indiceMarqueur.ToString() });
								fm_Ecrire_Warning_Journal(message, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
							}
						}

					}
					confMarqueur.Decharger();
				}
			}
			catch (Exception ex)
			{
				// Any exception not handled above ends up here, such as a row with fewer columns
				// than the indices used. It is logged as a warning, not an error, and the row
				// yields a new empty result rather than the partly converted one.
				primChampRef = ex.Message;
				fm_Ecrire_Warning_Journal(primChampRef, p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				return new strListElementImport();
			}

			return returnListeObjet;
		}
		#endregion



		#region ****************************************************************************Mete Liens****************************************************************************
		private List<object> f_FormatLiens(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// Link rows get only two conversions: the version in column 1 and a duration in column
			// 5. This variant returns the bare list, or null on a bad version. It has no
			// try/catch, so exceptions from short rows or converters reach the caller.
			List<object> arrayList = new List<object>();
			string[] ligneCours = p_LignesFichier.Value;

			// ---------------------------
			// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
			for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
				ligneCours[iTrim] = ligneCours[iTrim].Trim();

			arrayList.AddRange(ligneCours);

			#region "Num Version de l'off line"
			var id_Version = 0;
			if (!Int32.TryParse(ligneCours[1], out id_Version))
			{
				// Message d'erreur

				fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
				return null;
			}
			arrayList[1] = id_Version;
			#endregion
			#region "Durée Lien"
			if (!string.IsNullOrEmpty(ligneCours[5]) & !ligneCours[5].StartsWith("@"))
			{
				arrayList[5] = fm_Convert_Durees_Import(ligneCours[5], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
			}
			#endregion
			return arrayList;

		}

		// '--------------NOUVEAU
		private strListElementImport f_FormatLiensNew(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// This list is replaced at once by the result's own list. The column work matches
			// f_FormatLiens, but the values are wrapped with line number and file name, and a bad
			// version returns default(strListElementImport).
			List<object> arrayList = new List<object>();
			string[] ligneCours = p_LignesFichier.Value;
			strListElementImport returnListeObjet = new strListElementImport();
			// ---------------------------
			// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
			for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
				ligneCours[iTrim] = ligneCours[iTrim].Trim();

			returnListeObjet.listObjets = new List<object>();
			returnListeObjet.listObjets.AddRange(ligneCours);
			arrayList = returnListeObjet.listObjets;
			returnListeObjet.numLigne = p_LignesFichier.Key.LigneFichier;
			returnListeObjet.NomFichier = p_LignesFichier.Key.NomFichier;
			#region "Num Version de l'off line"
			var id_Version = 0;
			if (!Int32.TryParse(ligneCours[1], out id_Version))
			{
				// Message d'erreur

				fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
				return default(strListElementImport);
			}
			arrayList[1] = id_Version;
			#endregion
			#region "Durée Lien"
			if (!string.IsNullOrEmpty(ligneCours[5]) & !ligneCours[5].StartsWith("@"))
			{
				arrayList[5] = fm_Convert_Durees_Import(ligneCours[5], p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
			}
			#endregion
			return returnListeObjet;

		}
		#endregion

		#region "FORMAT CALENDRIER"

		// '--------------NOUVEAU
		private strListElementImport f_FormatCalendrier(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// Calendar rows convert the version in column 1 and a date in column 4. Errors from
			// the helpers are not caught here.
			List<object> arrayList = new List<object>();
			string[] ligneCours = p_LignesFichier.Value;
			strListElementImport returnListeObjet = new strListElementImport();
			string primChampRef = string.Empty;

			// ---------------------------
			// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
			for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
				ligneCours[iTrim] = ligneCours[iTrim].Trim();

			returnListeObjet.listObjets = new List<object>();
			returnListeObjet.listObjets.AddRange(ligneCours);
			arrayList = returnListeObjet.listObjets;
			returnListeObjet.numLigne = p_LignesFichier.Key.LigneFichier;
			returnListeObjet.NomFichier = p_LignesFichier.Key.NomFichier;

			#region "Num Version de l'off line"
			var id_Version = 0;
			if (!Int32.TryParse(ligneCours[1], out id_Version))
			{
				// Message d'erreur

				fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
				return default(strListElementImport);
			}
			arrayList[1] = id_Version;
			#endregion

			#region "Date"
			if (!string.IsNullOrEmpty(ligneCours[4]) & !ligneCours[4].StartsWith("@"))
			{
				// Column 2 picks the label passed along with column 4: a value starting with
				// "CAL-ST" gets the week-start label, and any other value gets the day label. The
				// date conversion itself is the same either way.
				if (ligneCours[2].StartsWith("CAL-ST"))
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1774", "Date début de la semaine", null);
				}
				else
				{
					primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1775", "Date du jour", null);
				}
				f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 4, primChampRef);
			}
			#endregion
			return returnListeObjet;

		}
		#endregion


		#region "FORMAT DISPONIBILITE RESSOURCE SECONDAIRE"

		// '--------------NOUVEAU
		private strListElementImport f_FormatDispoRessourcesSec(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// Secondary-resource availability rows convert the version, a start date in column 4
			// and an end date in column 5. Each date is converted only when it is non-empty and
			// does not start with "@".
			List<object> arrayList = new List<object>();
			string[] ligneCours = p_LignesFichier.Value;
			strListElementImport returnListeObjet = new strListElementImport();
			string primChampRef = string.Empty;

			// ---------------------------
			// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
			for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
				ligneCours[iTrim] = ligneCours[iTrim].Trim();

			returnListeObjet.listObjets = new List<object>();
			returnListeObjet.listObjets.AddRange(ligneCours);
			arrayList = returnListeObjet.listObjets;
			returnListeObjet.numLigne = p_LignesFichier.Key.LigneFichier;
			returnListeObjet.NomFichier = p_LignesFichier.Key.NomFichier;

			#region "Num Version de l'off line"
			var id_Version = 0;
			if (!Int32.TryParse(ligneCours[1], out id_Version))
			{
				// Message d'erreur

				fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
				return default(strListElementImport);
			}
			arrayList[1] = id_Version;
			#endregion

			#region "Dates"
			if (!string.IsNullOrEmpty(ligneCours[4]) & !ligneCours[4].StartsWith("@"))
			{
				primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1911", "Date de début", null);
				f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 4, primChampRef);
			}
			if (!string.IsNullOrEmpty(ligneCours[5]) & !ligneCours[5].StartsWith("@"))
			{
				primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1912", "Date de fin", null);
				f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 5, primChampRef);
			}
			#endregion
			return returnListeObjet;

		}
		#endregion


		#region ****************************************************************************Mete Commentaires (MEMO)****************************************************************************
		private List<object> f_FormatMemos(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// Memo rows convert the version in column 1, dates in columns 8 and 9 and a flag in
			// column 7. The method returns the bare list, or null when the version is not an
			// integer.
			List<object> arrayList = new List<object>();
			string[] ligneCours = p_LignesFichier.Value;
			string primChampRef = string.Empty;


			// ---------------------------
			// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
			for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
				ligneCours[iTrim] = ligneCours[iTrim].Trim();


			arrayList.AddRange(ligneCours);

			#region "Num Version de l'off line"
			var id_Version = 0;
			if (!Int32.TryParse(ligneCours[1], out id_Version))
			{
				// Message d'erreur

				fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
				return null;
			}
			arrayList[1] = id_Version;

			#endregion
			#region "Date Memo"

			// Both memo dates go to f_Convert_Champ_Date without any empty or "@" test in this
			// method.
			primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1758", "Date modification commentaire", null);
			f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 8, primChampRef);

			primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1759", "Date alerte commentaire", null);
			f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 9, primChampRef);

			#region "Vérif Date alerte"
			// Column 7 is converted as a boolean unless it starts with "@"; an empty value is not
			// skipped.
			if (!ligneCours[7].StartsWith("@"))
			{
				try
				{
					string strTempo = "";
					arrayList[7] = fm_Convert_Boolean_Import(ligneCours[7], ref strTempo);
				}
				catch (Exception exBool)
				{
					// On a failed conversion the column receives XGANTT_DATE_NULLE. Because that
					// happens before the warning is written, the message shows that constant
					// rather than the rejected text.
					arrayList[7] = claGlobalInfo.XGANTT_DATE_NULLE;

					fm_Ecrire_Warning_Journal(exBool.Message + " : " + arrayList[7].ToString(), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
			}
			#endregion

			#endregion
			return arrayList;
		}


		// '--------------NOUVEAU
		private strListElementImport f_FormatMemosNew(KeyValuePair<claImportExportFichier.strGestFichier, string[]> p_LignesFichier)
		{
			// Same steps as f_FormatMemos, but the list is wrapped with line number and file name,
			// and a bad version returns default(strListElementImport) instead of null.
			List<object> arrayList = new List<object>();
			string[] ligneCours = p_LignesFichier.Value;
			strListElementImport returnListeObjet = new strListElementImport();
			string primChampRef = string.Empty;

			// ---------------------------
			// Corrections des valeurs de trim, car les SPATIALES viennent parfois avec les +
			for (int iTrim = 0, loopTo = ligneCours.Length - 1; iTrim <= loopTo; iTrim++)
				ligneCours[iTrim] = ligneCours[iTrim].Trim();

			returnListeObjet.listObjets = new List<object>();
			returnListeObjet.listObjets.AddRange(ligneCours);
			arrayList = returnListeObjet.listObjets;
			returnListeObjet.numLigne = p_LignesFichier.Key.LigneFichier;
			returnListeObjet.NomFichier = p_LignesFichier.Key.NomFichier;

			#region "Num Version de l'off line"
			var id_Version = 0;
			if (!Int32.TryParse(ligneCours[1], out id_Version))
			{
				// Message d'erreur

				fm_Ecrire_Error_Journal(_oBag.Local.GetText(Asy.Id_Res, "_#1187", "Impossible de convertir le numéro version d'import", null), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier, false);
				return default(strListElementImport);
			}
			arrayList[1] = id_Version;

			#endregion
			#region "Date Memo"

			primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1758", "Date modification commentaire", null);
			f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 8, primChampRef);

			primChampRef = _oBag.Local.GetText(Asy.Id_Res, "_#1759", "Date alerte commentaire", null);
			f_Convert_Champ_Date(ref ligneCours, arrayList, p_LignesFichier, 9, primChampRef);

			#region "Vérif Date alerte"
			if (!ligneCours[7].StartsWith("@"))
			{
				try
				{
					string strTempo = "";
					arrayList[7] = fm_Convert_Boolean_Import(ligneCours[7], ref strTempo);
				}
				catch (Exception exBool)
				{
					arrayList[7] = claGlobalInfo.XGANTT_DATE_NULLE;

					fm_Ecrire_Warning_Journal(exBool.Message + " : " + arrayList[7].ToString(), p_LignesFichier.Key.LigneFichier, p_LignesFichier.Key.NomFichier);
				}
			}
			#endregion

			#endregion
			return returnListeObjet;
		}
		#endregion
	}


}
