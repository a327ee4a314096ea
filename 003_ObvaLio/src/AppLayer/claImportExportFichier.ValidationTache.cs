/*
 * Validates task rows read from an import file and sends each one to creation, to modification of
 * a single task, or to modification of every subdivision of a task, keyed by the ERP identifier in
 * column 3 or by a '#'-prefixed number. Before validation, Traitement_Arobase normalises cells
 * that start with '@'. On the creation path the marker is stripped and the text is converted to
 * the column's type; on the modification paths the cell is collapsed to a bare '@'. The routines
 * share the _gestionTacheModif field, which each lookup overwrites and which the unique-task
 * validation works on, and they report failures through the error journal,
 * _NbTask.Modify.ErrorCounter and _listFichiersErreur, with a '-NOERROR' or '-NOWARNING' suffix in
 * column 2 suppressing some of that counting.
 */
using ObvaLio.DataLayer;
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Linq;

namespace ObvaLio.AppLayer
{
	public partial class claImportExportFichier : claAppRoot
	{
		/// <summary>
		/// Returns true only when the configuration for entity number numEntite loads and
		/// claAppGestionEntite.Factory succeeds for code_entite under that number; the entity it
		/// builds is discarded, so the result is only an existence check.
		/// </summary>
		private bool f_controleCodeEntite(string code_entite, int numEntite)
		{
			claAppGestionEntite _EntiteRef = null;

			// The configuration must load first; when it does not, the code is never looked up.
			claAppGestionConfigEntite pConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
			if (!pConfigEntite.Charger(numEntite))
			{
				return false;
			}

			if (claAppGestionEntite.Factory(_oPlanning, numEntite, code_entite, out _EntiteRef))
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Decides between modification, creation and subdivision update for one imported row. A
		/// hit on the identifier goes to f_validerModification_Tache, which repeats the lookup
		/// itself. A miss with no subdivisions under that ERP identifier is a creation. A miss with
		/// subdivisions updates each loaded subdivision in list order and stops at the first one
		/// that fails.
		/// </summary>
		private bool f_validerCreationModification_Tache(strListElementImport p_tache)
		{
			string s_Identifiant_ERP = string.Empty;
			bool blnTacheSub = false;
			bool blnNoError = p_tache.listObjets[2].ToString().EndsWith("-NOERROR");
			bool blnNoWarning = p_tache.listObjets[2].ToString().EndsWith("-NOWARNING");
			string s_Msg = string.Empty;
			// A bare '@' in column 3 means the ERP identifier was left empty; the row is
			// journalled and rejected, and the modify error counter is not incremented for
			// '-NOERROR' rows.
			if (p_tache.listObjets[3].ToString() == "@")
			{
				s_Msg = _oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée.");
				fm_Ecrire_Error_Journal(s_Msg, p_tache.numLigne, p_tache.NomFichier, blnNoError);
				if (!blnNoError)
					_NbTask.Modify.ErrorCounter++;
				return false;
			}
			// Only the part before '|' is used as the lookup key here; an 'old|new' pair is
			// resolved in f_validerModification_Tache.
			string[] _values = (p_tache.listObjets[3] as string).Split('|');
			s_Identifiant_ERP = _values[0];
			if (s_Identifiant_ERP.StartsWith("#"))
				blnTacheSub = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(s_Identifiant_ERP)), out _gestionTacheModif, true);
			else
				blnTacheSub = claAppGestionTache.FactoryIDERP(_oPlanning, s_Identifiant_ERP, out _gestionTacheModif);

			// A successful Factory call does not by itself mean the task is loaded; the
			// modification path rechecks EstCharger and falls back to subdivisions.
			if (blnTacheSub) //Si la tâche existe modification
			{
				// The lookup result is dropped here; the modification paths fill
				// _gestionTacheModif again themselves.
				_gestionTacheModif = default;
				Traitement_Arobase(p_tache);
				return f_validerModification_Tache(p_tache, false, true);
			}
			else //Sinon si la tache n'existe pas creation
			{
				List<claAppGestionTache> list_TaskSub = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, s_Identifiant_ERP);
				if (list_TaskSub.Count == 0)
				{
					_gestionTacheModif = default;
					// Only the creation path strips the '@' marker and converts the remaining
					// text; the other two paths keep the cell as a bare '@'.
					Traitement_Arobase(p_tache, true);
					return f_validerCreationTache(p_tache);
				}
				else
				{
					_gestionTacheModif = default;
					//si la tâche existe pas on l'importe directement en avancement global / pourcentage planifié
					bool premiereSubdivision = true;

					Traitement_Arobase(p_tache);
					int qteRealisee = -1;
					int quteNonConforme = -1;
					// Columns 13 and 14 hold the realised and non-conforming quantities, and -1
					// means not supplied, as does a cell that is empty or begins with '@'. The
					// cast unboxes, so the cell must already hold a boxed int.
					if (!(p_tache.listObjets[13].ToString().StartsWith("@")) & !string.IsNullOrEmpty(p_tache.listObjets[13].ToString()))
						qteRealisee = (int)p_tache.listObjets[13];
					if (!(p_tache.listObjets[14].ToString().StartsWith("@")) & !string.IsNullOrEmpty(p_tache.listObjets[14].ToString()))
						quteNonConforme = (int)p_tache.listObjets[14];
					// The imported quantity is spread over the subdivisions in order: after a
					// completed subdivision, its own realised quantity is subtracted before the
					// next one sees it, clamped at 0. Example: with 100 imported and a first
					// subdivision completed with 60, the second receives 40. Once a subdivision is
					// not completed, or a remainder of 0 reaches the test, every following
					// subdivision receives -1.
					foreach (claAppGestionTache task in list_TaskSub)
					{
						if ((task != null) && (task.EstCharger))
						{
							// premiereSubdivision is true only for the first loaded subdivision,
							// because it is cleared after each processed item; null or unloaded
							// entries are skipped without affecting it.
							if (!f_validerModification_TacheSubdivisee(p_tache, task, false, true, premiereSubdivision, qteRealisee, quteNonConforme))
							{
								return false;
							}
							else
							{
								if (task.Terminer && qteRealisee > 0)
									qteRealisee = (int)Math.Max(qteRealisee - task.QTE_REALISEE, 0);
								else
									qteRealisee = -1;
								// The non-conforming quantity is spread the same way, using the
								// subdivision's QTE_NON_CONFORME.
								if (task.Terminer && quteNonConforme > 0)
									quteNonConforme = Math.Max(quteNonConforme - task.QTE_NON_CONFORME, 0);
								else
									quteNonConforme = -1;
							}

							premiereSubdivision = false;
						}
					}
					// Reached when every loaded subdivision validated, which includes the case
					// where none of the found subdivisions was loaded.
					return true;
				}
			}
		}

		/// <summary>
		/// Normalises the '@' prefix in the cells of a row held as a KeyValuePair whose key carries
		/// the file line and name. p_byType chooses the column range and type map: 1 is task
		/// columns 4 to MAX_INDICE_TASK, 2 is column 5 alone with no map, 3 is entity columns 4 to
		/// 24, 4 is information-process columns 4 to 13, and 5 is columns 4 to 5.
		/// </summary>
		void Traitement_Arobase(KeyValuePair<strGestFichier, List<object>> p_tache, bool p_blnSupprime = false, short p_byType = 1)
		{
			int intdebut = -1;
			int intFin = -1;

			Dictionary<int, TypeCode> lstTypeZone = null;
			TypeCode typCode;

			string strErreur = string.Empty;
			switch (p_byType)
			{
				case 1:
					intdebut = 4;
					intFin = MAX_INDICE_TASK;
					lstTypeZone = lstTypeZoneTACHE;
					break;
				case 2:
					intdebut = 5;
					intFin = 5;
					break;
				case 3:
					intdebut = 4;
					intFin = 24;
					lstTypeZone = lstTypeZoneENTITE;
					break;
				case 4:
					intdebut = 4;
					intFin = 13;
					lstTypeZone = lstTypeZoneIP;
					break;
				case 5:
					intdebut = 4;
					intFin = 5;
					lstTypeZone = lstTypeZoneDREF;
					break;
			}
			// Cells are replaced inside the shared value list, so the caller sees the normalised
			// values after return.
			while (intdebut <= intFin)
			{
				if (p_blnSupprime)
				{
					// Null cells and cells without the marker are left exactly as read.
					if ((p_tache.Value[intdebut] != null) && p_tache.Value[intdebut].ToString().StartsWith("@"))
					{
						p_tache.Value[intdebut] = p_tache.Value[intdebut].ToString().Substring(1);
						// A column listed in the type map with non-blank text is converted by its
						// TypeCode; for example, '@42' under a TypeCode.Int32 entry is stripped to
						// '42' and passed to the integer import. Unlisted or blank columns fall
						// through to the per-type rules below.
						if (lstTypeZone != null && lstTypeZone.TryGetValue(intdebut, out typCode) && !string.IsNullOrWhiteSpace(p_tache.Value[intdebut].ToString()))
							p_tache.Value[intdebut] = fm_Convert_From_TypeCode(typCode, p_tache.Value[intdebut].ToString(), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, ref strErreur);
						else
						{
							switch (p_byType)
							{
								case 1:
									// The task configuration is built and loaded again for each
									// column that reaches this point; if it does not load, the
									// cell keeps the stripped text.
									claAppGestionConfigTache pConfigTache = new claAppGestionConfigTache(_oBag, _oPlanning);
									if (!pConfigTache.Charger(""))
										break;
									// For free parameter columns, the parameter number is the
									// column minus COD_ENTITE_10, and only active parameters are
									// converted to their configured type.
									if ((intdebut >= DONNEE_PARAM_1) && (intdebut <= DONNEE_PARAM_10))
									{
										if (pConfigTache.Parametre_Actif(intdebut - COD_ENTITE_10))
											p_tache.Value[intdebut] = fm_ConvertImportObject(pConfigTache.Type_Parametre(intdebut - COD_ENTITE_10), p_tache.Value[intdebut].ToString(), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, ref strErreur);
										else
										{
											// A blank cell of an inactive parameter goes back to
											// the bare '@', the same form the modification paths
											// produce.
											if (string.IsNullOrWhiteSpace(p_tache.Value[intdebut].ToString()))
												p_tache.Value[intdebut] = "@";
										}
									}
									else
									{
										// Listed date columns without a type-map entry go through
										// the special date import; every other column keeps the
										// stripped text.
										switch (intdebut)
										{
											case 74:
											case 87:
											case 100:
											case 113:
											case 139:
											case 152:
											case 165:
											case 178:
											case DATE_RECEPTION_EFFECTIVE_10_TACHE:
												p_tache.Value[intdebut] = fm_Convert_Date_Special_Import(p_tache.Value[intdebut].ToString());
												break;
											case 73:
											case 86:
											case 99:
											case 112:
											case 138:
											case 151:
											case 164:
											case 177:
											case DATE_RECEPTION_PREVUE_10_TACHE:
												p_tache.Value[intdebut] = fm_Convert_Date_Special_Import(p_tache.Value[intdebut].ToString());
												break;
											case DATE_FIN_PLUS_TARD_SAISIE:
												p_tache.Value[intdebut] = fm_Convert_Date_Special_Import(p_tache.Value[intdebut].ToString());
												break;
											case 24:
												p_tache.Value[intdebut] = fm_Convert_Date_Special_Import(p_tache.Value[intdebut].ToString());
												break;
											default:
												break;
										}
									}
									break;
								case 3:
									claAppGestionConfigEntite pConfigEntite = default;
									pConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
									// The configuration number is column 0 with 'ENT' removed, so
									// 'ENT3' loads configuration 3; a value that is still not
									// numeric makes int.Parse throw.
									if (!pConfigEntite.Charger(int.Parse(p_tache.Value[0].ToString().Replace("ENT", ""))))
									{
										break;
									}
									// Columns 5 to 14 are entity parameters 1 to 10 (column minus
									// 4).
									if ((intdebut >= 5) && (intdebut <= 14))
									{
										if (pConfigEntite.get_Param_Actif(intdebut - 4))
											p_tache.Value[intdebut] = fm_ConvertImportObject(pConfigEntite.get_Type_Parametre(intdebut - 4), p_tache.Value[intdebut].ToString(), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, ref strErreur);
										else
										{
											if (string.IsNullOrWhiteSpace(p_tache.Value[intdebut].ToString()))
												p_tache.Value[intdebut] = "@";
										}
									}
									break;
								case 4:
									// Any exception in this branch is swallowed, including a
									// failed parse of column 0 after removing 'TASK-IP', and the
									// cell then keeps the stripped text. Columns 4 to 13 map to
									// parameters 1 to 10 (column minus 3).
									try
									{
										claAppGestionConfigInformationProcess pConfigIP = default;
										pConfigIP = new claAppGestionConfigInformationProcess(_oBag, _oPlanning);
										if (!pConfigIP.Charger(int.Parse(p_tache.Value[0].ToString().Replace("TASK-IP", ""))))
										{
											break;
										}
										if ((intdebut >= 4) && (intdebut <= 13))
										{
											if (pConfigIP.get_Param_Actif(intdebut - 3))
												p_tache.Value[intdebut] = fm_ConvertImportObject(pConfigIP.get_Type_Parametre(intdebut - 3), p_tache.Value[intdebut].ToString(), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, ref strErreur);
											else
											{
												if (string.IsNullOrWhiteSpace(p_tache.Value[intdebut].ToString()))
													p_tache.Value[intdebut] = "@";
											}
										}
									}
									catch
									{
									}
									break;
							}
						}
					}
				}
				else
				{
					// Outside stripping mode, any '@'-prefixed cell is reduced to the marker
					// alone, so '@old value' becomes '@'.
					if (p_tache.Value[intdebut] != null && p_tache.Value[intdebut].ToString().StartsWith("@"))
					{
						p_tache.Value[intdebut] = "@";
					}
				}
				intdebut++;
			}
		}

		/// <summary>
		/// Performs the same normalisation for a strListElementImport, using numLigne and
		/// NomFichier for diagnostics. Unlike the KeyValuePair overload, a blank inactive parameter
		/// stays an empty string instead of returning to '@'. The information-process branch also
		/// has no exception handler, so a failed parse or load propagates to the caller.
		/// </summary>
		private void Traitement_Arobase(strListElementImport p_Element, bool p_blnSupprime = false, short p_byType = 1)
		{
			int intdebut = -1;
			int intFin = -1;

			Dictionary<int, TypeCode> lstTypeZone = null;
			TypeCode typCode;

			string strErreur = string.Empty;
			switch (p_byType)
			{
				case 1:
					intdebut = 4;
					intFin = MAX_INDICE_TASK;
					lstTypeZone = lstTypeZoneTACHE;
					break;
				case 2:
					intdebut = 5;
					intFin = 5;
					break;
				case 3:
					intdebut = 4;
					intFin = 24;
					lstTypeZone = lstTypeZoneENTITE;
					break;
				case 4:
					intdebut = 4;
					intFin = 13;
					lstTypeZone = lstTypeZoneIP;
					break;
				case 5:
					intdebut = 4;
					intFin = 5;
					lstTypeZone = lstTypeZoneDREF;
					break;
			}

			while (intdebut <= intFin)
			{
				if (p_blnSupprime)
				{
					if ((p_Element.listObjets[intdebut] != null) && p_Element.listObjets[intdebut].ToString().StartsWith("@"))
					{
						p_Element.listObjets[intdebut] = p_Element.listObjets[intdebut].ToString().Substring(1);
						if (lstTypeZone != null && lstTypeZone.TryGetValue(intdebut, out typCode) && !string.IsNullOrWhiteSpace(p_Element.listObjets[intdebut].ToString()))
							p_Element.listObjets[intdebut] = fm_Convert_From_TypeCode(typCode, p_Element.listObjets[intdebut].ToString(), p_Element.numLigne, p_Element.NomFichier, ref strErreur);
						else
						{
							switch (p_byType)
							{
								case 1:
									claAppGestionConfigTache pConfigTache = default;
									pConfigTache = new claAppGestionConfigTache(_oBag, _oPlanning);
									if (!pConfigTache.Charger(""))
										break;
									if ((intdebut >= DONNEE_PARAM_1) && (intdebut <= DONNEE_PARAM_10))
									{
										if (pConfigTache.Parametre_Actif(intdebut - COD_ENTITE_10))
											p_Element.listObjets[intdebut] = fm_ConvertImportObject(pConfigTache.Type_Parametre(intdebut - COD_ENTITE_10), p_Element.listObjets[intdebut].ToString(), p_Element.numLigne, p_Element.NomFichier, ref strErreur);
									}
									else
									{
										switch (intdebut)
										{
											case 74:
											case 87:
											case 100:
											case 113:
											case 139:
											case 152:
											case 165:
											case 178:
											case DATE_RECEPTION_EFFECTIVE_10_TACHE:
												p_Element.listObjets[intdebut] = fm_Convert_Date_Special_Import(p_Element.listObjets[intdebut].ToString());
												break;
											case 73:
											case 86:
											case 99:
											case 112:
											case 138:
											case 151:
											case 164:
											case 177:
											case DATE_RECEPTION_PREVUE_10_TACHE:
												p_Element.listObjets[intdebut] = fm_Convert_Date_Special_Import(p_Element.listObjets[intdebut].ToString());
												break;
											case DATE_FIN_PLUS_TARD_SAISIE:
												p_Element.listObjets[intdebut] = fm_Convert_Date_Special_Import(p_Element.listObjets[intdebut].ToString());
												break;
											case 24:
												p_Element.listObjets[intdebut] = fm_Convert_Date_Special_Import(p_Element.listObjets[intdebut].ToString());
												break;
											default:
												break;
										}
									}
									break;
								case 3:
									claAppGestionConfigEntite pConfigEntite = default;
									pConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
									if (!pConfigEntite.Charger(int.Parse(p_Element.listObjets[0].ToString().Replace("ENT", ""))))
									{
										break;
									}
									if ((intdebut >= 5) && (intdebut <= 14))
									{
										if (pConfigEntite.get_Param_Actif(intdebut - 4))
											p_Element.listObjets[intdebut] = fm_ConvertImportObject(pConfigEntite.get_Type_Parametre(intdebut - 4), p_Element.listObjets[intdebut].ToString(), p_Element.numLigne, p_Element.NomFichier, ref strErreur);
									}
									break;
								case 4:
									claAppGestionConfigInformationProcess pConfigIP = default;
									pConfigIP = new claAppGestionConfigInformationProcess(_oBag, _oPlanning);
									if (!pConfigIP.Charger(int.Parse(p_Element.listObjets[0].ToString().Replace("TASK-IP", ""))))
									{
										break;
									}
									if ((intdebut >= 4) && (intdebut <= 13))
									{
										if (pConfigIP.get_Param_Actif(intdebut - 3))
											p_Element.listObjets[intdebut] = fm_ConvertImportObject(pConfigIP.get_Type_Parametre(intdebut - 3), p_Element.listObjets[intdebut].ToString(), p_Element.numLigne, p_Element.NomFichier, ref strErreur);
									}
									break;
							}
						}
					}
				}
				else
				{
					if (p_Element.listObjets[intdebut] != null && p_Element.listObjets[intdebut].ToString().StartsWith("@"))
					{
						p_Element.listObjets[intdebut] = "@";
					}
				}
				intdebut++;
			}
		}

		/// <summary>
		/// Converts stripped import text by TypeCode through type-specific helpers. Boolean and
		/// DateTime report problems through a local error string; Char and Byte share the integer
		/// import with the other integer codes; Single, Double and Decimal use the decimal import.
		/// Any code not listed, String included, returns an empty string.
		/// </summary>
		private object fm_Convert_From_TypeCode(TypeCode p_typCode, string p_Valeur, int p_intLigne, string p_NomFichier, ref string p_strErreur, string p_strEntete = "")
		{
			object fm_Convert_From_TypeCode = string.Empty;
			string strErreur = string.Empty;
			try
			{
				switch (p_typCode)
				{
					case TypeCode.Boolean:
						fm_Convert_From_TypeCode = fm_Convert_Boolean_Import(p_Valeur, ref strErreur);
						break;
					case TypeCode.Char:
					case TypeCode.Byte:
						fm_Convert_From_TypeCode = fm_Convert_Integer_Import(p_Valeur, p_intLigne, p_NomFichier, p_strEntete);
						break;
					case TypeCode.DateTime:
						fm_Convert_From_TypeCode = fm_Convert_Date_Import(p_Valeur, ref strErreur);
						break;
					case TypeCode.Single:
					case TypeCode.Double:
					case TypeCode.Decimal:
						fm_Convert_From_TypeCode = fm_Convert_Decimal_Import(p_Valeur, p_intLigne, p_strEntete);
						break;
					case TypeCode.SByte:
					case TypeCode.Int16:
					case TypeCode.UInt16:
					case TypeCode.Int32:
					case TypeCode.UInt32:
					case TypeCode.Int64:
					case TypeCode.UInt64:
						fm_Convert_From_TypeCode = fm_Convert_Integer_Import(p_Valeur, p_intLigne, p_NomFichier, p_strEntete);
						break;
				}
			}
			catch (Exception ex)
			{
				// An exception from a helper becomes the error message, and the result stays the
				// empty string.
				strErreur = ex.Message;
			}

			// p_strErreur is overwritten only when this call produced a message, so an error the
			// caller already holds survives a successful conversion.
			if (!string.IsNullOrWhiteSpace(strErreur))
				p_strErreur = strErreur;

			return fm_Convert_From_TypeCode;
		}

		/// <summary>
		/// Validates modification of one task. Column 3 may hold 'old|new': the old identifier is
		/// used for the lookup, and the new one is passed on as the ERP identifier to assign. If
		/// the old identifier yields no loaded task but a new one is given, the new identifier is
		/// tried instead. After a successful lookup, f_RemoveHandlers is called on
		/// _gestionTacheModif before every later return.
		/// </summary>
		private bool f_validerModification_Tache(strListElementImport p_tache, bool p_deplacer_en_a_planifier = false, bool p_blnActionCM = false)
		{
			bool blnNoError = p_tache.listObjets[2].ToString().EndsWith("-NOERROR");
			bool blnNoWarning = p_tache.listObjets[2].ToString().EndsWith("-NOWARNING");
			if (p_tache.listObjets[3].ToString() == "@")
			{
				fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0154", "La zone ID ERP doit être renseignée."), p_tache.numLigne, p_tache.NomFichier, blnNoError);
				if (!blnNoError)
					_NbTask.Modify.ErrorCounter++;
				return false;
			}

			string[] _values = (p_tache.listObjets[3] as string).Split('|');
			string _Nouveau_Id_ERP;
			// GetUpperBound(0) >= 1 means at least two parts, and parts after the second are
			// ignored. Example: 'A12|B34' leaves 'A12' in column 3 and 'B34' as the new
			// identifier.
			if(_values.GetUpperBound(0)>=1)
			{
				p_tache.listObjets[3] = _values[0];
				_Nouveau_Id_ERP = _values[1];
			}
			else
				_Nouveau_Id_ERP = string.Empty;
			string strRech = _values[0];
			bool blnTacheSub = false;
			if (strRech.StartsWith("#"))
				blnTacheSub = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(strRech)), out _gestionTacheModif, true);
			else
				blnTacheSub = claAppGestionTache.FactoryIDERP(_oPlanning, strRech, out _gestionTacheModif);
			// A failed lookup returns false without journalling or counting, and a successful one
			// can still give a task whose EstCharger is false.
			if (blnTacheSub)
				f_AddHandlers(_gestionTacheModif); // ajouter les evenements pour la tâche unique
			else
				return false;

			if (!_gestionTacheModif.EstCharger && !string.IsNullOrEmpty(_Nouveau_Id_ERP))
			{
				fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1348", "La tâche %1 n'a pas été trouvée, la modification de l'identifiant n'est pas possible. Recherche par le nouvel identifiant ERP %2.", strRech, _Nouveau_Id_ERP), p_tache.numLigne);
				claAppGestionTache.FactoryIDERP(_oPlanning, _Nouveau_Id_ERP, out _gestionTacheModif);
				// When the new identifier finds the task, it becomes both the search key and
				// column 3, and _Nouveau_Id_ERP is cleared so no rename is requested. Otherwise an
				// error is journalled without touching the counter, and control continues to the
				// subdivision search.
				if (_gestionTacheModif.EstCharger)
				{
					strRech = _Nouveau_Id_ERP;
					p_tache.listObjets[3] = _Nouveau_Id_ERP;
					_Nouveau_Id_ERP = string.Empty;
				}
				else
				{
					fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1349", "La tâche %1 (Nouvel identifiant ERP) n'a pas été trouvée", _Nouveau_Id_ERP.Replace("#", "")), p_tache.numLigne, p_tache.NomFichier, blnNoError);
				}
			}

			if (_gestionTacheModif.EstCharger)
			{

				// false here marks a non-subdivided task, where the subdivision path passes true,
				// and the final true fills the position that path uses for its first-subdivision
				// flag.
				if (!f_validerModificationTacheUnique(p_deplacer_en_a_planifier, false, _Nouveau_Id_ERP, p_tache, p_blnActionCM, true))
				{
					f_RemoveHandlers(_gestionTacheModif);
					return false;
				}

				f_RemoveHandlers(_gestionTacheModif);
			}
			else
			{
				// A '#' key that found nothing is counted, journalled and rejected unless the row
				// carries '-NOERROR' or '-NOWARNING'; a flagged row falls through to the
				// subdivision search.
				if ((strRech.Contains("#")) & (!blnNoError) & (!blnNoWarning))
				{
					_NbTask.Modify.ErrorCounter++;
					fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0155", "La tâche %1 n'a pas été trouvée", strRech.Replace("#", "")), p_tache.numLigne, p_tache.NomFichier, blnNoError);
					_listFichiersErreur.Add(p_tache.NomFichier);
					f_RemoveHandlers(_gestionTacheModif);
					return false;
				}

				// Subdivisions are searched by column 3, which holds the part before '|' or, after
				// a successful fallback, the new identifier.
				List<claAppGestionTache> list_TaskSub = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_tache.listObjets[3].ToString());
			
				bool premiereSubdivision = true;
				if (list_TaskSub.Count > 0)
				{
					int qteRealisee = -1;
					int quteNonConforme = -1;
					if (!(p_tache.listObjets[13].ToString().StartsWith("@")) & !string.IsNullOrEmpty(p_tache.listObjets[13].ToString()))
						qteRealisee = (int)p_tache.listObjets[13];
					if (!(p_tache.listObjets[14].ToString().StartsWith("@")) & !string.IsNullOrEmpty(p_tache.listObjets[14].ToString()))
						quteNonConforme = (int)p_tache.listObjets[14];
					// Unlike the creation path, a failing subdivision does not stop the loop, and
					// each call's result is ignored; once any subdivisions exist, the method
					// returns true.
					foreach (claAppGestionTache task in list_TaskSub)
					{
						f_validerModification_TacheSubdivisee(p_tache, task, p_deplacer_en_a_planifier, false, premiereSubdivision, qteRealisee, quteNonConforme);
						// As in the creation path, the remainder is clamped at zero, so 30
						// imported against a completed subdivision holding 50 gives 0, not -20;
						// the next test then sees 0 and switches to -1.
						if (task.Terminer && qteRealisee > 0)
							qteRealisee = (int)Math.Round((decimal)Math.Max(qteRealisee - task.QTE_REALISEE, 0));
						else
							qteRealisee = -1;
						// The non-conforming remainder is computed the same way, from the
						// subdivision's Quantite_Non_Conforme.
						if (task.Terminer && quteNonConforme > 0)
							quteNonConforme = Math.Max(quteNonConforme - task.Quantite_Non_Conforme, 0);
						else
							quteNonConforme = -1;


						premiereSubdivision = false;
					}
					f_RemoveHandlers(_gestionTacheModif);
					return true;
				}
				else if (!blnNoError & !blnNoWarning)
				{
					// When there is neither a task nor a subdivision, the row is counted and
					// journalled unless flagged, and false is returned in both cases.
					_NbTask.Modify.ErrorCounter++;
					string strMsg = _oLocal.GetText(Asy.Id_Res, "_#0155", "La tâche %1 n'a pas été trouvée", strRech);
					fm_Ecrire_Error_Journal(strMsg, p_tache.numLigne, p_tache.NomFichier, blnNoError);
					_listFichiersErreur.Add(p_tache.NomFichier);
				}
				f_RemoveHandlers(_gestionTacheModif);
				return false;
			}
			// Reached only after the unique validation of a loaded task has succeeded.
			return true;
		}

		/// <summary>
		/// Validates one subdivision. It makes the subdivision the shared _gestionTacheModif, turns
		/// on its message events, and runs the unique validation in subdivision mode with no new
		/// ERP identifier, passing the first-subdivision flag and the remaining quantities (-1
		/// meaning none). Handlers are removed from both p_oTache and the field before returning.
		/// </summary>
		private bool f_validerModification_TacheSubdivisee(strListElementImport p_tache, claAppGestionTache p_oTache, bool p_deplacer_en_a_planifier = false, bool p_blnActionCM = false, bool p_blnPremiereSubdivision = false, int p_intQteRealisee = -1, int p_intQteNonConforme = -1)
		{
			string s_Identifiant_ERP = string.Empty;
			bool blnNoError = p_tache.listObjets[2].ToString().EndsWith("-NOERROR");
			bool blnNoWarning = p_tache.listObjets[2].ToString().EndsWith("-NOWARNING");

			// A null or unloaded subdivision is rejected before the shared field is changed.
			if ((p_oTache == default) || (!p_oTache.EstCharger))
			{
				f_RemoveHandlers(p_oTache);
				return false;
			}
			else
			{
				_gestionTacheModif = p_oTache;
				_gestionTacheModif.Active_Evenement_Message = true;
				if (!f_validerModificationTacheUnique(p_deplacer_en_a_planifier, true, string.Empty, p_tache, p_blnActionCM, p_blnPremiereSubdivision, p_intQteRealisee, p_intQteNonConforme))
				{
					f_RemoveHandlers(p_oTache);
					f_RemoveHandlers(_gestionTacheModif);
					return false;
				}
			}

			f_RemoveHandlers(p_oTache);
			f_RemoveHandlers(_gestionTacheModif);
			return true;
		}
	}
}
