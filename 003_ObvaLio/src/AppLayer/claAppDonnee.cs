/*
 * Turns a display key for a planning task into text, a color or a caption, by reading the task row
 * and the related rows held in the main planning application's datasets. Each public lookup parses
 * the key with claZoneDonnee. It then switches on the key's table or type name to choose the
 * dataset, the columns and the formatting. Parameterized fields are then reformatted from their
 * configured zone type, and reference data can be replaced by its label. Resource, group, entity,
 * work-unit and zone-type lookups are memoized in per-instance dictionaries that keep DataRow
 * references until ResetListes drops them. Computed fields are handed to the planning
 * application's compiler and run against the task and its preceding task.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CalreVo.Kernel;
using System.Windows.Forms;
using System.Drawing;

namespace ObvaLio.AppLayer
{
	/// <summary>
	/// Every lookup reads through the planning application passed at construction: its datasets,
	/// its system registry and its compiler. The instance itself only owns the caches below, which
	/// are built on first use and released by ResetListes or Dispose.
	/// </summary>
	public class claAppDonnee : claAppRoot
	{
		#region Declarations

		/// <summary>
		/// Sentinel returned by the color lookups when no color applies: a missing or deleted row,
		/// a parameter that is not reference data, or a computed color that failed or came back
		/// black. Callers compare against this value instead of painting it.
		/// </summary>
		private const int NO_COLOR = -99999999;

		/// <summary>
		/// Main planning application and source of all datasets, the registry and the compiler. It
		/// is set to null on Dispose, so any lookup made afterwards fails on the first access
		/// through it.
		/// </summary>
		private ClaAppPlanning _oPlanning;
		/// <summary>
		/// Work-unit cache mapping a resource code to a two-element array {unit code, unit label},
		/// taken from the resource's primary work-unit relation. It is rebuilt by
		/// f_Get_Unite_Oeuvre.
		/// </summary>
		private Dictionary<string, string[]> _listUniteOeuvre;
		/// <summary>
		/// Same shape as the primary work-unit cache, but filled from the resource's OPE work-unit
		/// relation by f_Get_Unite_Oeuvre_OPE.
		/// </summary>
		private Dictionary<string, string[]> _listUniteOeuvre_OPE;
		/// <summary>
		/// Same shape again, filled from the resource's CAD work-unit relation by
		/// f_Get_Unite_Oeuvre_CAD.
		/// </summary>
		private Dictionary<string, string[]> _listUniteOeuvre_CAD;
		/// <summary>
		/// Entity cache. The outer key is the entity number taken from the key (NumDonnee), and
		/// each inner dictionary maps COD_ENTITE to a live row of that entity number. An entity
		/// number is filled the first time a key using it is resolved.
		/// </summary>
		private Dictionary<int, Dictionary<string, DataRow>> _lstEntite;
		/// <summary>
		/// Resource cache mapping COD_RESSOURCE to a live resource row. It is loaded in one pass
		/// over all current rows on the first RESSOURCE text lookup.
		/// </summary>
		private Dictionary<string, DataRow> _lstRessource;
		/// <summary>
		/// Resource-group cache mapping COD_GROUPE_RESSOURCE to a live group row. It is loaded in
		/// one pass on the first GROUPE_RESSOURCE text lookup.
		/// </summary>
		private Dictionary<string, DataRow> _lstGrpRessource;

		/// <summary>
		/// Palette used to snap colors returned by computed methods to the nearest palette entry
		/// before they are returned as ARGB.
		/// </summary>
		private claPaletteDP _oPalette = new claPaletteDP();
		private string _MessageRefus = "";

		/// <summary>
		/// Zone type of each parameterized field, keyed as CleDonnee + "-" + NumParam; a key "K"
		/// with parameter 2 is stored under "K-2". The text lookups fill it on demand through
		/// GetTypeZoneParametrable. Unlike the other caches it is created once and only ever
		/// cleared.
		/// </summary>
		private Dictionary<string, long> _lstTypeParam = new Dictionary<string, long>();

		#endregion

		#region Constructeur

		/// <summary>
		/// Instanciation de l'application Donnée
		/// </summary>
		/// <param name="p_oPlanning">Référence de l'application principale</param>
		public claAppDonnee(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag)
		{
			// Lookups read the planning datasets as they are at call time, except where a cache
			// already holds rows.
			_oPlanning = p_oPlanning;
		}

		protected override void Dispose(bool disposing)
		{
			// The caches are dropped before the planning reference is cleared and before the base
			// class disposes, so the dictionaries release the DataRow references they held.
			ResetListes();
			_oPlanning = null;
			base.Dispose(disposing);
		}

		#endregion

		#region Accesseurs

		public string MessageRefus => _MessageRefus;

		#endregion

		#region Methodes statiques

		/// <summary>
		/// A row counts as usable when it exists and is neither Deleted nor Detached; Added,
		/// Modified and Unchanged rows give true. It is called before reading columns because
		/// reading current values of a deleted row throws in ADO.NET.
		/// </summary>
		public static bool TestRowState(DataRow p_row)
		{
			if (p_row == null)
			{
				return false;
			}

			if (p_row.RowState == DataRowState.Deleted || p_row.RowState == DataRowState.Detached)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Contrôle les codes pour caractères interdits
		/// </summary>
		/// <param name="p_Code">Code à controler</param>
		public static bool Controler_Code(ref string p_Code)
		{
			// The forbidden characters are the semicolon, the double quote and the comma. Because
			// the parameter is passed by ref, the caller's variable is left trimmed even when the
			// check fails. For example, "  AB;C " becomes "AB;C" and is rejected for its
			// semicolon, while "  ABC " becomes "ABC" and passes. A code that is empty or longer
			// than 50 characters after trimming is rejected.
			char[] charros = new char[] { ';', '"', ',' };

			p_Code = p_Code.Trim();

			if (p_Code.Length == 0 || p_Code.Length > 50) { return false; }

			if (p_Code.IndexOfAny(charros) != -1)
			{
				return false;
			}

			return true;
		}

		#endregion

		#region procédures

		/// <summary>
		/// Empties and forgets every lazily built cache so the next lookup rebuilds it from the
		/// planning datasets. Without this call after those datasets change, cached rows, work
		/// units and zone types keep answering from the earlier state.
		/// </summary>
		public void ResetListes()
		{
			if (_listUniteOeuvre != null) _listUniteOeuvre.Clear();
			if (_listUniteOeuvre_OPE != null) _listUniteOeuvre_OPE.Clear();
			if (_listUniteOeuvre_CAD != null) _listUniteOeuvre_CAD.Clear();
			if (_lstEntite != null) _lstEntite.Clear();
			if (_lstRessource != null) _lstRessource.Clear();
			if (_lstGrpRessource != null) _lstGrpRessource.Clear();

			// The builders test for null (and, for work units and entities, for a missing key) to
			// start a reload, so nulling the fields is what forces a full rebuild.
			_listUniteOeuvre = null;
			_listUniteOeuvre_OPE = null;
			_listUniteOeuvre_CAD = null;
			_lstEntite = null;
			_lstRessource = null;
			_lstGrpRessource = null;
			// The zone-type cache is created with the instance and has no null check anywhere, so
			// it is cleared rather than set to null.
			_lstTypeParam.Clear();
		}

		/// <summary>
		/// Retourne la donnée demandée
		/// </summary>
		/// <param name="p_CleDonnee">Clé de la donnée</param>
		/// <returns>Return obligatoirement une donnée sous forme de string </returns>
		public string GetDonnee_ByCleDonnee(claAppGestionTache p_oTache, string p_CleDonnee)
		{
			// Resolves a display key against a loaded task object. The key's TableDonnee picks the
			// source: task, entity, resource group, resource, technical element, activity, marker,
			// process information or computed method. Columns are read through ColonneTache on the
			// task and ColonneDonnee on the related row. When no related row exists, most branches
			// fall back to the task's raw column value. Any exception is rethrown, wrapped with
			// the internal error message.
			claZoneDonnee w_zone = new claZoneDonnee(p_CleDonnee);
			DataRow l_row = null;
			string l_strDonnee = string.Empty;

			if (p_oTache == null || !p_oTache.EstCharger) { return "";}

			dsTache.TACHERow row = p_oTache.Enregistrement;
			// A task that is null, not loaded, or whose row is deleted or detached yields empty
			// text instead of an exception from reading its columns.
			if (!TestRowState(p_oTache.Enregistrement)) { return ""; }
			try
			{
				// A null table name becomes the empty string, so the switch reaches default, which
				// reads ColonneTache straight from the task row.
				switch (w_zone.TableDonnee ?? "")
				{
					case "TACHE":
					case "UNITE":
						if ((w_zone.TypeDonnee ?? "") == "ELEMENT_TECHNIQUE")
						{
							// Task-side technical element: the child row for element number
							// NumDonnee is read directly, and a missing or deleted child gives
							// empty text.
							var elementTech = row.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee);
							if (!TestRowState(elementTech))
							{
								l_strDonnee = string.Empty;
							}
							else
							{
								l_strDonnee = elementTech[w_zone.ColonneTache].ToString();
							}
							elementTech = null;
							break;
						}
						else if (w_zone.Key == "COD_UNITE_OEUVRE") { l_strDonnee = f_Get_Unite_Oeuvre(row["COD_RESSOURCE"].ToString())[0]; break; }
						else if (w_zone.Key == "LIB_UNITE_OEUVRE") { l_strDonnee = f_Get_Unite_Oeuvre(row["COD_RESSOURCE"].ToString())[1]; break; }
						else if ((w_zone.Prefixe ?? "") == "EXT")
						{
							string sColumn = string.Empty;
							// EXT keys map NumDonnee 1 to 4 onto four date columns of the task
							// row. Any other number leaves the column name empty, and the branch
							// ends with empty text.
							switch (w_zone.NumDonnee)
							{
								case 1:
									sColumn = "DATE_DEBUT_PLUS_TOT_REELLE";
									break;
								case 2:
									sColumn = "DATE_FIN_AU_PLUS_TARD_REELLE";
									break;
								case 3:
									sColumn = "DATE_DEBUT_PLUS_TOT_SAISIE";
									break;
								case 4:
									sColumn = "DATE_FIN_PLUS_TARD_SAISIE";
									break;
								default:
									l_strDonnee = string.Empty;
									break;
							}

							if (string.IsNullOrEmpty(sColumn)) { break; }

							if (row[sColumn] is DBNull)
							{
								l_strDonnee = string.Empty;
								break;
							}
							object value = row[sColumn];

							if (value.GetType() == typeof(DateTime))
							{
								// A date is shown as its week number on two digits (week 7 becomes
								// "07"). That number is the single argument of the localized text
								// identified by "_#1278", whose default is "S%1". A value that is
								// not a DateTime gives empty text.
								l_strDonnee = _oBag.Local.GetText(Asy.Id_Res, "_#1278", "S%1", new string[] { DateTimeTools.GetWeekOfYear((DateTime)value).ToString("D2") });
							}
							else
							{
								l_strDonnee = string.Empty;
							}

							if ((w_zone.Prefixe ?? "") == "ID")
							{
								l_strDonnee = "#" + l_strDonnee;
							}
							break;
						}
						else if (w_zone.Key == "QTE_PREVUE_TACHE")
						{
							// Gives the quantity, a space and the code of the resource's primary
							// work unit, so 12 with unit "H" becomes "12 H". For a resource
							// missing from the cache the unit entry is null, and the concatenation
							// leaves the quantity followed by a space.
							l_strDonnee = row.QTE_PREVUE + " " + f_Get_Unite_Oeuvre(row["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_REALISEE_TACHE")
						{
							l_strDonnee = row.QTE_REALISEE + " " + f_Get_Unite_Oeuvre(row["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_OPE_HG_TACHE")
						{
							// Operating quantities use the OPE work-unit cache. An unknown
							// resource gets a one-element array holding null, so the unit part is
							// empty.
							l_strDonnee = row.SUP_Quantite_Operatoire_HG + " " + f_Get_Unite_Oeuvre_OPE(row["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_OPE_GVC_TACHE")
						{
							l_strDonnee = row.SUP_Quantite_Operatoire_GVC + " " + f_Get_Unite_Oeuvre_OPE(row["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_APR_UCAD_TACHE")
						{
							// Quantity to produce uses the CAD work-unit cache, with the same
							// empty unit for unknown resources.
							l_strDonnee = row.SUP_Quantite_Produire_UO_Cadence + " " + f_Get_Unite_Oeuvre_CAD(row["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else
						{
							/// Condition pour tester si la colonne est vide
							if (row[w_zone.ColonneTache] is DBNull) { l_strDonnee = string.Empty; break; }

							//contrôle conversion date
							object valeur = row[w_zone.ColonneTache];
							// Dates are shown with the current culture's short date pattern and
							// short time pattern joined by a space; other values use ToString.
							if (valeur.GetType() == typeof(DateTime))
							{
								DateTime dtDonneAfficheeLocale = (DateTime)valeur;
								l_strDonnee = dtDonneAfficheeLocale.ToString(Application.CurrentCulture.DateTimeFormat.ShortDatePattern + " " + Application.CurrentCulture.DateTimeFormat.ShortTimePattern);
							}
							else
							{
								l_strDonnee = row[w_zone.ColonneTache].ToString();
							}

							//ajustement contenu infobulle (liste des tâches par exemple)
							if ((w_zone.Prefixe ?? "") == "ID")
							{
								// The ID prefix adds a leading "#", so 42 is shown as "#42".
								l_strDonnee = "#" + l_strDonnee;
							}
						}
						break;
					case "ENTITE":
						l_row = null;
						// Entity rows are cached per entity number. The first key with a given
						// NumDonnee selects the current rows of that number, keeps the live ones
						// and stores them by COD_ENTITE; later keys with the same number reuse
						// that dictionary. The two branches build the same inner dictionary and
						// differ only in whether the outer one exists yet.
						if (_lstEntite == null)
						{
							_lstEntite = new Dictionary<int, Dictionary<string, DataRow>>();
							var dicEntite = new Dictionary<string, DataRow>();

							string sFiltreEntite = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + SqlTools.Prepare(w_zone.NumDonnee);
							// The filter compares the entity number column with NumDonnee rendered
							// by SqlTools.Prepare. DataViewRowState.CurrentRows already leaves out
							// deleted rows.
							DataRow[] rows = _oPlanning.dsEntite.ENTITE.Select(sFiltreEntite, "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsEntite.ENTITERow enti = (dsEntite.ENTITERow)rows[i];
								if (TestRowState(enti))
								{
									// Dictionary.Add throws on a repeated COD_ENTITE, and the
									// outer catch turns that into the internal error exception.
									dicEntite.Add(enti.COD_ENTITE, enti);
								}
							}
							_lstEntite.Add(w_zone.NumDonnee, dicEntite);
						}
						else if (!_lstEntite.ContainsKey(w_zone.NumDonnee))
						{
							var dicEntite = new Dictionary<string, DataRow>();

							string sFiltreEntite = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + SqlTools.Prepare(w_zone.NumDonnee);
							DataRow[] rows = _oPlanning.dsEntite.ENTITE.Select(sFiltreEntite, "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsEntite.ENTITERow enti = (dsEntite.ENTITERow)rows[i];
								if (TestRowState(enti))
								{
									dicEntite.Add(enti.COD_ENTITE, enti);
								}
							}
							_lstEntite.Add(w_zone.NumDonnee, dicEntite);
						}

						// The task's ColonneTache value is the entity code to look up. When no
						// live row matches, the raw code is shown, so an unknown entity displays
						// its code instead of empty text.
						_lstEntite[w_zone.NumDonnee].TryGetValue(row[w_zone.ColonneTache].ToString(), out l_row);

						if (!TestRowState(l_row))
						{
							l_strDonnee = row[w_zone.ColonneTache].ToString();
						}
						else
						{
							l_strDonnee = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "GROUPE_RESSOURCE":
						// Groups are loaded in one pass over all current rows and kept until
						// ResetListes. Groups added to the dataset while this cache exists are
						// therefore not found, and their raw code is shown.
						if (_lstGrpRessource == null)
						{
							_lstGrpRessource = new Dictionary<string, DataRow>();
							DataRow[] rows = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.Select("", "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsGroupeRessource.GROUPE_RESSOURCERow grp = (dsGroupeRessource.GROUPE_RESSOURCERow)rows[i];
								if (TestRowState(grp))
								{
									_lstGrpRessource.Add(grp.COD_GROUPE_RESSOURCE, grp);
								}
							}
						}

						// Rows were filtered by TestRowState when cached, so here only a null
						// result means the code is unknown; the raw code is then shown.
						_lstGrpRessource.TryGetValue(row[w_zone.ColonneTache].ToString(),out l_row);

						if (l_row == null)
						{
							l_strDonnee = row[w_zone.ColonneTache].ToString();
						}
						else
						{
							if ((w_zone.Prefixe ?? "") == "ORDRE")
							{
								// ORDRE zero-pads the integer to six digits, so 42 becomes
								// "000042" and text order matches numeric order up to six digits.
								// The cast requires the column to hold an Int32.
								int iValue = (int)l_row[w_zone.ColonneDonnee];
								l_strDonnee = iValue.ToString("000000");
								break;
							}
							else
							{
								object o = l_row[w_zone.ColonneDonnee];
								if (o.GetType() == typeof(DateTime))
								{
									DateTime dtDonneAfficheeLocale = (DateTime)l_row[w_zone.ColonneDonnee];
									// Group dates use the short date pattern only, without the
									// time that task dates include.
									l_strDonnee = dtDonneAfficheeLocale.ToString(Application.CurrentCulture.DateTimeFormat.ShortDatePattern);
								}
								else
								{
									l_strDonnee = o.ToString();
								}
							}
						}
						break;
					case "RESSOURCE":
						if (_lstRessource == null)
						{
							_lstRessource = new Dictionary<string, DataRow>();
							// Same one-pass cache as for groups, keyed by COD_RESSOURCE and kept
							// until ResetListes.
							DataRow[] rows = _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsRessource.RESSOURCERow rs = (dsRessource.RESSOURCERow)rows[i];
								if (TestRowState(rs))
								{
									_lstRessource.Add(rs.COD_RESSOURCE, rs);
								}
							}
						}

						_lstRessource.TryGetValue(row[w_zone.ColonneTache].ToString(), out l_row);
						
						if (l_row == null)
						{
							l_strDonnee = row[w_zone.ColonneTache].ToString();
						}
						else
						{
							if ((w_zone.Prefixe ?? "") == "ORDRE")
							{
								int iValue = (int)l_row[w_zone.ColonneDonnee];
								l_strDonnee = iValue.ToString("000000");
								break;
							}
							else
							{
								// Resource values other than ORDRE are shown with ToString, with
								// no date formatting.
								l_strDonnee = l_row[w_zone.ColonneDonnee].ToString();
							}
						}
						break;
					case "ELEMENT_TECHNIQUE":
						{
							// The task's technical element for number NumDonnee must also be
							// active for the task's resource, which is checked through a resource
							// manager built by the factory from COD_RESSOURCE. When the element is
							// absent or inactive, the method returns empty text at once and skips
							// the PARAM and DREF reformatting below. The manager is unloaded with
							// Decharger before leaving.
							var tacheElementTech = row.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee);
							claAppGestionRessource oRessource = null;

							if (claAppGestionRessource.Factory(_oPlanning, row.COD_RESSOURCE, out oRessource, false))
							{
								if (tacheElementTech == null || !oRessource.Test_Element_Technique_Actif(Convert.ToInt32(tacheElementTech.NUM_ELEMENT_TECHNIQUE)))
								{
									l_strDonnee = "";
									oRessource.Decharger();
									return l_strDonnee;
								}
								if (tacheElementTech != null && tacheElementTech.RowState != DataRowState.Deleted)
								{
									string l_strElement = tacheElementTech["COD_ELEMENT_TECHNIQUE"].ToString();

									// The label data comes from the technical element dictionary,
									// found by the pair (element number, element code). NumDonnee
									// is narrowed to short to fit that key.
									l_row = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE(
											 (short)w_zone.NumDonnee, l_strElement);

									if (!TestRowState(l_row))
									{
										l_strDonnee = "";
									}
									else
									{
										l_strDonnee = l_row[w_zone.ColonneDonnee].ToString();
									}
								}
								else
								{
									l_strDonnee = "";
								}
							}
							oRessource.Decharger();
						}
						break;
					case "OPERATION":
					case "ACTIVITE":
						// Operations and activities both treat the task column value as an
						// activity code; an unknown or deleted activity shows the raw code.
						l_row = _oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(row[w_zone.ColonneTache].ToString());
						if (!TestRowState(l_row))
						{
							l_strDonnee = row[w_zone.ColonneTache].ToString();
						}
						else
						{
							l_strDonnee = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "MARQUEUR":
						// Markers are child rows keyed by task id and marker number; a missing
						// marker or a null column gives empty text.
						l_row = _oPlanning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(row.ID_TACHE, (short)w_zone.NumDonnee);
						if (!TestRowState(l_row))
						{
							l_strDonnee = "";
							break;
						}
						if (l_row[w_zone.ColonneDonnee] is DBNull)
						{
							l_strDonnee = "";
						}
						else
						{
							l_strDonnee = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "INFO_PROCESS":
						// Process information is read from the loaded task object's own
						// information collection rather than from the dataset, and only when an
						// entry for NumDonnee exists.
						if (p_oTache.InformationsProcess.InformationExiste(w_zone.NumDonnee))
						{
							l_row = p_oTache.InformationsProcess.get_Information(w_zone.NumDonnee).Enregistrement;
							if (!TestRowState(l_row))
							{
								l_strDonnee = "";
								break;
							}
							if (l_row[w_zone.ColonneDonnee] is DBNull)
							{
								l_strDonnee = "";
							}
							else
							{
								l_strDonnee = l_row[w_zone.ColonneDonnee].ToString();
							}
						}
						else
						{
							l_strDonnee = "";
						}
						break;
					case "METHODES_CALCUL":
						// Computed fields return directly, so the parameter reformatting below
						// never applies to them.
						return f_GetLibelle_MethodeCalcul(w_zone, p_oTache);
					default:
						// Unknown table names read ColonneTache from the task row as plain text.
						l_strDonnee = row[w_zone.ColonneTache].ToString();
						break;
				}
				// DREF ou PARAM
				if ((w_zone.Prefixe ?? "") == "PARAM" || (w_zone.Prefixe ?? "") == "DREF")
				{
					if (w_zone.NumParam > 0 && l_strDonnee.Trim().Length > 0)
					{
						if (!_lstTypeParam.TryGetValue(w_zone.CleDonnee + "-" + w_zone.NumParam, out long w_intTypeZone))
						{
							w_intTypeZone = GetTypeZoneParametrable(w_zone);
							_lstTypeParam.Add(w_zone.CleDonnee + "-" + w_zone.NumParam, w_intTypeZone);
						}

						//reformatage des données
						object valeur = claDataZoneParametrable.GetData((eNumTypeZone)w_intTypeZone, l_strDonnee, false);
						if (valeur != null)
						{
							l_strDonnee = string.Format("{0:" + claDataZoneParametrable.GetFormat(w_intTypeZone) + "}", valeur.ToString());
						}

						//cherche libellé pour donnee référence
						if ((w_zone.Prefixe ?? "") == "DREF" && claDataZoneParametrable.GetTypeZone(w_intTypeZone) == eNumTypeZone.Donnees_Reference)
						{
							l_strDonnee = _oPlanning.dsDonneesReference.DONNEE_REF.GetLibelle(claDataZoneParametrable.GetNumDonnee(w_intTypeZone), l_strDonnee);
						}
					}
				}

				return l_strDonnee;
			}
			catch (Exception ex)
			{
				// Any failure, such as a missing column, a failed cast or a duplicate cache key,
				// surfaces as one exception with the original kept as its inner exception.
				throw new Exception("internal error in claAppDonne::GetDonnee_ByCleDonnee", ex);
			}
		}		


		public string GetDonnee_ByCleDonnee(dsTache.TACHERow p_RowTache, string p_CleDonnee)
		{
			// Resolves a display key against a bare task row, following the same branches as the
			// task-object overload with these differences. A blank key, or a null, deleted or
			// detached row, gives empty text. Process information is read from the
			// TACHE_INFO_PROCESS table by task id and number. Computed fields load a task object
			// by id before running the method.
			claZoneDonnee w_zone = new claZoneDonnee(p_CleDonnee);
			DataRow l_row = null;
			string w_strResult = string.Empty;

			if (p_CleDonnee.TrimEnd().Length == 0 || p_RowTache == null ||
				p_RowTache.RowState == DataRowState.Deleted || p_RowTache.RowState == DataRowState.Detached)
			{
				return "";
			}

			try
			{
				switch (w_zone.TableDonnee ?? "")
				{
					case "TACHE":
					case "UNITE":
						if ((w_zone.TypeDonnee ?? "") == "ELEMENT_TECHNIQUE")
						{
							var elementTech = p_RowTache.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee);
							if (!TestRowState(elementTech))
							{
								w_strResult = string.Empty;
							}
							else
							{
								w_strResult = elementTech[w_zone.ColonneTache].ToString();
							}
							elementTech = null;
							break;
						}
						else if (w_zone.Key == "COD_UNITE_OEUVRE") { w_strResult = f_Get_Unite_Oeuvre(p_RowTache["COD_RESSOURCE"].ToString())[0]; break; }
						else if (w_zone.Key == "LIB_UNITE_OEUVRE") { w_strResult = f_Get_Unite_Oeuvre(p_RowTache["COD_RESSOURCE"].ToString())[1]; break; }
						else if ((w_zone.Prefixe ?? "") == "EXT")
						{
							string l_strColumn = string.Empty;
							switch (w_zone.NumDonnee)
							{
								case 1:
									l_strColumn = "DATE_DEBUT_PLUS_TOT_REELLE";
									break;
								case 2:
									l_strColumn = "DATE_FIN_AU_PLUS_TARD_REELLE";
									break;
								case 3:
									l_strColumn = "DATE_DEBUT_PLUS_TOT_SAISIE";
									break;
								case 4:
									l_strColumn = "DATE_FIN_PLUS_TARD_SAISIE";
									break;
								default:
									w_strResult = string.Empty;
									break;
							}
							// An EXT number outside 1 to 4 leaves the column name empty, and the
							// result stays empty.
							if (string.IsNullOrEmpty(l_strColumn)) { break; }

							if (p_RowTache[l_strColumn] is DBNull)
							{
								w_strResult = string.Empty;
								break;
							}
							object value = p_RowTache[l_strColumn];
							if (value.GetType() == typeof(DateTime))
							{
								w_strResult = _oBag.Local.GetText(Asy.Id_Res, "_#1278", "S%1", new string[] { DateTimeTools.GetWeekOfYear((DateTime)value).ToString("D2") });
							}
							else
							{
								w_strResult = string.Empty;
							}
							if ((w_zone.Prefixe ?? "") == "ID")
							{
								w_strResult = "#" + w_strResult;
							}
							break;
						}
						else if (w_zone.Key == "QTE_PREVUE_TACHE")
						{
							w_strResult = p_RowTache.QTE_PREVUE + " " + f_Get_Unite_Oeuvre(p_RowTache["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_REALISEE_TACHE")
						{
							w_strResult = p_RowTache.QTE_REALISEE + " " + f_Get_Unite_Oeuvre(p_RowTache["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_OPE_HG_TACHE")
						{
							w_strResult = p_RowTache.SUP_Quantite_Operatoire_HG + " " + f_Get_Unite_Oeuvre_OPE(p_RowTache["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_OPE_GVC_TACHE")
						{
							w_strResult = p_RowTache.SUP_Quantite_Operatoire_GVC + " " + f_Get_Unite_Oeuvre_OPE(p_RowTache["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else if (w_zone.Key == "QTE_APR_UCAD_TACHE")
						{
							w_strResult = p_RowTache.SUP_Quantite_Produire_UO_Cadence + " " + f_Get_Unite_Oeuvre_CAD(p_RowTache["COD_RESSOURCE"].ToString())[0];
							break;
						}
						else
						{
							/// Condition pour tester si la colonne est vide
							if (p_RowTache[w_zone.ColonneTache] is DBNull) { w_strResult = string.Empty; break; }

							//contrôle conversion date
							object valeur = p_RowTache[w_zone.ColonneTache];
							if (valeur.GetType() == typeof(DateTime))
							{
								DateTime dtDonneAfficheeLocale = (DateTime)valeur;
								w_strResult = dtDonneAfficheeLocale.ToString(Application.CurrentCulture.DateTimeFormat.ShortDatePattern + " " + Application.CurrentCulture.DateTimeFormat.ShortTimePattern);
							}
							else
							{
								w_strResult = p_RowTache[w_zone.ColonneTache].ToString();
							}

							//ajustement contenu infobulle (liste des tâches par exemple)
							if ((w_zone.Prefixe ?? "") == "ID")
							{
								w_strResult = "#" + w_strResult;
							}
						}
						break;
					case "ENTITE":
						l_row = null;
						if (_lstEntite == null)
						{
							_lstEntite = new Dictionary<int, Dictionary<string, DataRow>>();
							var dicEntite = new Dictionary<string, DataRow>();

							string sFiltreEntite = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + SqlTools.Prepare(w_zone.NumDonnee);
							DataRow[] rows = _oPlanning.dsEntite.ENTITE.Select(sFiltreEntite, "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsEntite.ENTITERow enti = (dsEntite.ENTITERow)rows[i];
								if (TestRowState(enti))
								{
									dicEntite.Add(enti.COD_ENTITE, enti);
								}
							}
							_lstEntite.Add(w_zone.NumDonnee, dicEntite);
						}
						else if (!_lstEntite.ContainsKey(w_zone.NumDonnee))
						{
							var dicEntite = new Dictionary<string, DataRow>();

							string sFiltreEntite = _oPlanning.dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + " = " + SqlTools.Prepare(w_zone.NumDonnee);
							DataRow[] rows = _oPlanning.dsEntite.ENTITE.Select(sFiltreEntite, "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsEntite.ENTITERow enti = (dsEntite.ENTITERow)rows[i];
								if (TestRowState(enti))
								{
									dicEntite.Add(enti.COD_ENTITE, enti);
								}
							}
							_lstEntite.Add(w_zone.NumDonnee, dicEntite);
						}

						// Cached entity rows are already filtered to live ones, so only a null
						// result falls back to the raw task value.
						_lstEntite[w_zone.NumDonnee].TryGetValue(p_RowTache[w_zone.ColonneTache].ToString(), out l_row);

						if (l_row == null)
						{
							w_strResult = p_RowTache[w_zone.ColonneTache].ToString();
						}
						else
						{
							w_strResult = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "GROUPE_RESSOURCE":
						if (_lstGrpRessource == null)
						{
							_lstGrpRessource = new Dictionary<string, DataRow>();
							DataRow[] rows = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.Select("", "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsGroupeRessource.GROUPE_RESSOURCERow grp = (dsGroupeRessource.GROUPE_RESSOURCERow)rows[i];
								if (TestRowState(grp))
								{
									_lstGrpRessource.Add(grp.COD_GROUPE_RESSOURCE, grp);
								}
							}
						}

						_lstGrpRessource.TryGetValue(p_RowTache[w_zone.ColonneTache].ToString(), out l_row);

						if (l_row == null)
						{
							w_strResult = p_RowTache[w_zone.ColonneTache].ToString();
						}
						else
						{
							if ((w_zone.Prefixe ?? "") == "ORDRE")
							{
								// Six-digit zero padding, as in the task-object overload: 7
								// becomes "000007".
								int iValue = (int)l_row[w_zone.ColonneDonnee];
								w_strResult = iValue.ToString("000000");
							}
							else
							{
								object o = l_row[w_zone.ColonneDonnee];
								if (o.GetType() == typeof(DateTime))
								{
									DateTime dtDonneAfficheeLocale = (DateTime)l_row[w_zone.ColonneDonnee];
									w_strResult = dtDonneAfficheeLocale.ToString(Application.CurrentCulture.DateTimeFormat.ShortDatePattern);
								}
								else
								{
									w_strResult = o.ToString();
								}
							}
						}
						break;
					case "RESSOURCE":
						if (_lstRessource == null)
						{
							_lstRessource = new Dictionary<string, DataRow>();
							DataRow[] rows = _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows);
							for (int i = 0; i < rows.Length; i++)
							{
								dsRessource.RESSOURCERow rs = (dsRessource.RESSOURCERow)rows[i];
								if (TestRowState(rs))
								{
									_lstRessource.Add(rs.COD_RESSOURCE, rs);
								}
							}
						}

						_lstRessource.TryGetValue(p_RowTache[w_zone.ColonneTache].ToString(), out l_row);
						
						if (l_row == null)
						{
							w_strResult = p_RowTache[w_zone.ColonneTache].ToString();
						}
						else
						{
							if ((w_zone.Prefixe ?? "") == "ORDRE")
							{
								int iValue = (int)l_row[w_zone.ColonneDonnee];
								w_strResult = iValue.ToString("000000");
							}
							else
							{
								w_strResult = l_row[w_zone.ColonneDonnee].ToString();
							}
						}
						break;
					case "ELEMENT_TECHNIQUE":
						{
							var tacheElementTech = p_RowTache.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee);
							claAppGestionRessource oRessource = null;

							if (claAppGestionRessource.Factory(_oPlanning, p_RowTache.COD_RESSOURCE, out oRessource, false))
							{
								if (tacheElementTech == null || !oRessource.Test_Element_Technique_Actif(Convert.ToInt32(tacheElementTech.NUM_ELEMENT_TECHNIQUE)))
								{
									w_strResult = "";
									oRessource.Decharger();
									return w_strResult;
								}
								if (tacheElementTech != null && tacheElementTech.RowState != DataRowState.Deleted)
								{
									string w_strElement = tacheElementTech["COD_ELEMENT_TECHNIQUE"].ToString();

									l_row = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE(
											(short)w_zone.NumDonnee, w_strElement);

									// The element dictionary row must exist and not be deleted
									// before its ColonneDonnee column is read.
									if (l_row == null || l_row.RowState == DataRowState.Deleted)
									{
										w_strResult = "";
									}
									else
									{
										w_strResult = l_row[w_zone.ColonneDonnee].ToString();
									}
								}
								else
								{
									w_strResult = "";
								}
							}
							oRessource.Decharger();
						}
						break;
					case "OPERATION":
					case "ACTIVITE":
						l_row = _oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(p_RowTache[w_zone.ColonneTache].ToString());
						if (!TestRowState(l_row))
						{
							w_strResult = p_RowTache[w_zone.ColonneTache].ToString();
						}
						else
						{
							w_strResult = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "MARQUEUR":
						l_row = _oPlanning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(p_RowTache.ID_TACHE, (short)w_zone.NumDonnee);
						if (!TestRowState(l_row))
						{
							w_strResult = "";
							break;
						}
						if (l_row[w_zone.ColonneDonnee] is DBNull)
						{
							w_strResult = "";
						}
						else
						{
							w_strResult = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "INFO_PROCESS":
						// Looked up by (ID_TACHE, NumDonnee) in the planning task dataset, so no
						// task object has to be loaded.
						l_row = _oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_RowTache.ID_TACHE, (short)w_zone.NumDonnee);
						if (!TestRowState(l_row))
						{
							w_strResult = "";
							break;
						}
						if (l_row[w_zone.ColonneDonnee] is DBNull)
						{
							w_strResult = "";
						}
						else
						{
							w_strResult = l_row[w_zone.ColonneDonnee].ToString();
						}
						break;
					case "METHODES_CALCUL":
						// Computed fields return directly and load the task by its id inside
						// f_GetLibelle_MethodeCalcul.
						return f_GetLibelle_MethodeCalcul(w_zone, p_RowTache.ID_TACHE);
					default:
						w_strResult = p_RowTache[w_zone.ColonneTache].ToString();
						break;
				}
				// DREF ou PARAM
				if ((w_zone.Prefixe ?? "") == "PARAM" || (w_zone.Prefixe ?? "") == "DREF")
				{
					if (w_zone.NumParam > 0 && w_strResult.Trim().Length > 0)
					{
						long w_intTypeZone = 0;
						// The local function copies the cached zone type into the outer variable
						// and reports whether it was found. On a miss, the type is computed and
						// added under the same "CleDonnee-NumParam" key.
						bool localTryGetValue()
						{
							bool trouve = _lstTypeParam.TryGetValue(w_zone.CleDonnee + "-" + w_zone.NumParam, out long typeZone);
							w_intTypeZone = (int)typeZone;
							return trouve;
						}

						if (!localTryGetValue())
						{
							w_intTypeZone = GetTypeZoneParametrable(w_zone);
							_lstTypeParam.Add(w_zone.CleDonnee + "-" + w_zone.NumParam, w_intTypeZone);
						}

						//reformatage des données
						object valeur = claDataZoneParametrable.GetData((eNumTypeZone)w_intTypeZone, w_strResult, false);
						if (valeur != null)
						{
							// The converted value itself is passed to string.Format, so the type's
							// format string is applied to it.
							w_strResult = string.Format("{0:" + claDataZoneParametrable.GetFormat(w_intTypeZone) + "}", valeur);
						}

						//cherche libellé pour donnee référence
						if ((w_zone.Prefixe ?? "") == "DREF" && claDataZoneParametrable.GetTypeZone(w_intTypeZone) == eNumTypeZone.Donnees_Reference)
						{
							w_strResult = _oPlanning.dsDonneesReference.DONNEE_REF.GetLibelle(claDataZoneParametrable.GetNumDonnee(w_intTypeZone), w_strResult);
						}
					}
				}

				return w_strResult;
			}
			catch (Exception ex)
			{
				throw new Exception("internal error in claAppDonne::GetDonnee_ByCleDonnee", ex);
			}
		}

		public long GetTypeZoneParametrable(claZoneDonnee p_CleDonnee)
		{
			long retour = 0;
			switch (p_CleDonnee.TableDonnee ?? "")
			{
				case "ENTITE":
					claAppGestionConfigEntite gce = null;
					if (claAppGestionConfigEntite.Factory(_oPlanning, p_CleDonnee.NumDonnee, out gce, false))
					{
						retour = (int)gce.Enregistrement.get_TYPE_PARAM(p_CleDonnee.NumParam);
					}
					gce.Decharger();
					break;
				case "RESSOURCE":
					// Resource parameter types sit in consecutive registry keys starting at 16 for
					// parameter 1, so parameter 3 reads key 16 + 3 - 1 = 18.
					int NumRegistreRessource = 16;// base index zero du premier champ PARAM x appliqué au registre
					NumRegistreRessource += p_CleDonnee.NumParam - 1;
					retour = (long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
																				 eSousChapitreSysRegistre_General.Ressource,
																				 (eCleSysRegistre_Ressource)NumRegistreRessource);
					break;
				case "TACHE":
					// Task parameter types start at registry key 13: parameter 1 is key 13 and
					// parameter 4 is key 16.
					int NumRegistreTache = 13;// base index zero du premier champ PARAM x appliqué au registre
					NumRegistreTache += p_CleDonnee.NumParam - 1;
					retour = (long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
																				 eSousChapitreSysRegistre_General.Taches,
																				 (eCleSysRegistre_Taches)NumRegistreTache);
					break;
				case "MARQUEUR":
					claAppgestionConfigMarqueur WappMarqueur = new claAppgestionConfigMarqueur(_oBag, _oPlanning);
					// The marker configuration is opened read-only, and Decharger runs whether or
					// not Charger succeeded.
					WappMarqueur.Lecture_Seule = true;
					if (WappMarqueur.Charger(p_CleDonnee.NumDonnee))
					{
						retour = (int)WappMarqueur.Enregistrement.get_TYPE_PARAM(p_CleDonnee.NumParam);
					}
					WappMarqueur.Decharger();
					break;
				case "INFO_PROCESS":
					claAppGestionConfigInformationProcess WappInfoProcess = null;
					if (claAppGestionConfigInformationProcess.Factory(_oPlanning, p_CleDonnee.NumDonnee, out WappInfoProcess, false))
					{
						retour = WappInfoProcess.Enregistrement.get_TYPE_PARAM( p_CleDonnee.NumParam);
					}
					WappInfoProcess.Decharger();
					break;
				default:
					break;
			}
			return retour;
		}

		/// <summary>
		/// Returns the ARGB color to paint for a key on a task row, or NO_COLOR. Unlike the text
		/// lookups, it switches on TypeDonnee and uses none of the caches; each branch finds the
		/// related row directly by key. Plain fields return the related row's COULEUR column. PARAM
		/// fields return the color of the referenced entry through f_GetCouleur_DonneeRef when
		/// their type is reference data.
		/// </summary>
		public int GetCouleur_ByCleDonnee(dsTache.TACHERow p_RowTache, string p_CleDonnee)
		{
			claZoneDonnee w_zone = new claZoneDonnee(p_CleDonnee);

			// A blank key or an unusable row gives NO_COLOR before any lookup.
			if (p_CleDonnee.TrimEnd().Length == 0 || p_RowTache == null ||
				p_RowTache.RowState == DataRowState.Deleted || p_RowTache.RowState == DataRowState.Detached)
			{
				return NO_COLOR;
			}

			switch (w_zone.TypeDonnee ?? "")
			{
				case "ENTITE":
					// Entity parameters need both the entity row, for the stored value, and the
					// entity configuration, for the parameter's type; if either is missing the
					// result is NO_COLOR.
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						dsEntite.ENTITERow rowEntite = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)w_zone.NumDonnee, p_RowTache[w_zone.ColonneTache].ToString());
						if (rowEntite == null || rowEntite.RowState == DataRowState.Deleted || rowEntite.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}

						dsConfigEntite.CONFIG_ENTITERow rowConfigEntite = _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE((short)w_zone.NumDonnee);
						if (rowConfigEntite == null || rowConfigEntite.RowState == DataRowState.Deleted || rowConfigEntite.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						rowConfigEntite.get_TYPE_PARAM(w_zone.NumParam);

						return f_GetCouleur_DonneeRef(w_zone, (int)rowConfigEntite.get_TYPE_PARAM(w_zone.NumParam), rowEntite.get_DONNEE_PARAM(w_zone.NumParam));
					}
					else
					{
						var row = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)w_zone.NumDonnee, p_RowTache[w_zone.ColonneTache].ToString());
						if (row == null || row.RowState == DataRowState.Deleted || row.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						// COULEUR is unboxed as int, so the column must hold an Int32 value; a
						// DBNull there would throw InvalidCastException.
						return (int)row["COULEUR"];
					}
				case "GROUPE_RESSOURCE":
					{
						var rowGroup = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_RowTache[w_zone.ColonneTache].ToString());
						if (rowGroup == null || rowGroup.RowState == DataRowState.Deleted || rowGroup.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)rowGroup["COULEUR"];
					}
				case "RESSOURCE":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						dsRessource.RESSOURCERow rowRessource = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RowTache[w_zone.ColonneTache].ToString());
						if (rowRessource == null || rowRessource.RowState == DataRowState.Deleted || rowRessource.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}

						// Same registry layout as GetTypeZoneParametrable: parameter n of a
						// resource is key 16 + n - 1.
						eCleSysRegistre_Ressource eRegistre = (eCleSysRegistre_Ressource)(16 + w_zone.NumParam - 1);
						long valeurRegistre = (long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eRegistre);
						return f_GetCouleur_DonneeRef(w_zone, valeurRegistre, rowRessource.get_DONNEE_PARAM( w_zone.NumParam));
					}
					else
					{
						var rowRessource = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RowTache[w_zone.ColonneTache].ToString());
						if (rowRessource == null || rowRessource.RowState == DataRowState.Deleted || rowRessource.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)rowRessource["COULEUR"];
					}
				case "ELEMENT_TECHNIQUE":
                    {
						// The task must carry a technical element for number NumDonnee, and its
						// ColonneTache value is the code looked up in the element dictionary. The
						// color is withheld when the task's resource reports the element as
						// inactive. If the resource manager cannot be built, that check is skipped
						// and the color is returned.
						if (p_RowTache.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee) != null)
						{
							// retourne la couleur de la ligne du dico element technique
							var rowElementT = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)w_zone.NumDonnee, p_RowTache.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee)[w_zone.ColonneTache].ToString());
							claAppGestionRessource oRessource = null;
							if (rowElementT == null || rowElementT.RowState == DataRowState.Deleted || rowElementT.RowState == DataRowState.Detached)
							{
								return NO_COLOR;
							}

							if (claAppGestionRessource.Factory(_oPlanning, p_RowTache.COD_RESSOURCE, out oRessource, false))
							{
								if (!oRessource.Test_Element_Technique_Actif(Convert.ToInt32(rowElementT["NUM_ELEMENT_TECHNIQUE"])))
								{
									oRessource.Decharger();
									return NO_COLOR;
								}
								oRessource.Decharger();
							}
							// retourne la couleur de la ligne du dico element technique
							return (int)rowElementT["COULEUR"];
						}
						else
                        {
							return NO_COLOR;
						}
					}
				case "OPERATION":
				case "ACTIVITE":
					{
						// Reads COD_ACTIVITE from the task in this branch, whatever ColonneTache
						// names.
						var rowActi = _oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(p_RowTache["COD_ACTIVITE"].ToString());
						if (rowActi == null || rowActi.RowState == DataRowState.Deleted || rowActi.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)rowActi["COULEUR"];
					}
				case "TACHE":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						// Task parameter n uses registry key 13 + n - 1; a task key without the
						// PARAM prefix has no color.
						eCleSysRegistre_Taches eRegistre = (eCleSysRegistre_Taches)(13 + w_zone.NumParam - 1);
						long valeurRegistre = (long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eRegistre);

						// The task's own DONNEE_PARAM value n is converted to text and used as the
						// reference-data code.
						return f_GetCouleur_DonneeRef(w_zone, valeurRegistre, p_RowTache.get_DONNEE_PARAM( w_zone.NumParam).ToString());
					}
					return  NO_COLOR;
				case "INFO_PROCESS":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						// Process-information parameters take the value from the task's process
						// row and the type from the process configuration, both keyed by
						// NumDonnee.
						dsTache.TACHE_INFO_PROCESSRow rowTacheInfoProcess = _oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_RowTache.ID_TACHE, (short)w_zone.NumDonnee);
						if (rowTacheInfoProcess == null || rowTacheInfoProcess.RowState == DataRowState.Deleted || rowTacheInfoProcess.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						dsConfigInfoProcess.CONFIG_INFO_PROCESSRow rowConfigInfoProcess = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.FindByNUM_INFO_PROCESS((short)w_zone.NumDonnee);
						if (rowConfigInfoProcess == null || rowConfigInfoProcess.RowState == DataRowState.Deleted || rowConfigInfoProcess.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						long intTypeParam = rowConfigInfoProcess.get_TYPE_PARAM( w_zone.NumParam);
						return f_GetCouleur_DonneeRef(w_zone, intTypeParam, rowTacheInfoProcess.get_DONNEE_PARAM( w_zone.NumParam));
					}
					return NO_COLOR;
				case "METHODE_CALCUL":
					// Computed colors load the task by id and run the method through
					// f_GetCouleur_MethodeCalcul.
					return f_GetCouleur_MethodeCalcul(w_zone, p_RowTache.ID_TACHE);
				default:
					return NO_COLOR;
			}
		}
		/// <summary>
		/// Applies the same color rules as the row overload, starting from a task object. A null or
		/// unloaded task, or a deleted or detached task row, gives NO_COLOR. Computed colors run
		/// against the given task object instead of one loaded by id.
		/// </summary>
		public int GetCouleur_ByCleDonnee(claAppGestionTache p_oTache, string p_CleDonnee)
		{
			claZoneDonnee w_zone = new claZoneDonnee(p_CleDonnee);

			if (p_oTache == null || !p_oTache.EstCharger) { return NO_COLOR; }

			dsTache.TACHERow p_RowTache = p_oTache.Enregistrement;
			if (!TestRowState(p_RowTache)) { return NO_COLOR; }

			switch (w_zone.TypeDonnee ?? "")
			{
				case "ENTITE":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						dsEntite.ENTITERow rowEntite = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)w_zone.NumDonnee, p_RowTache[w_zone.ColonneTache].ToString());
						if (rowEntite == null || rowEntite.RowState == DataRowState.Deleted || rowEntite.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}

						dsConfigEntite.CONFIG_ENTITERow rowConfigEntite = _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE((short)w_zone.NumDonnee);
						if (rowConfigEntite == null || rowConfigEntite.RowState == DataRowState.Deleted || rowConfigEntite.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						rowConfigEntite.get_TYPE_PARAM(w_zone.NumParam);

						return f_GetCouleur_DonneeRef(w_zone, (int)rowConfigEntite.get_TYPE_PARAM(w_zone.NumParam), rowEntite.get_DONNEE_PARAM(w_zone.NumParam));
					}
					else
					{
						var row = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)w_zone.NumDonnee, p_RowTache[w_zone.ColonneTache].ToString());
						if (row == null || row.RowState == DataRowState.Deleted || row.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)row["COULEUR"];
					}
				case "GROUPE_RESSOURCE":
					{
						var rowGroup = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_RowTache[w_zone.ColonneTache].ToString());
						if (rowGroup == null || rowGroup.RowState == DataRowState.Deleted || rowGroup.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)rowGroup["COULEUR"];
					}
				case "RESSOURCE":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						dsRessource.RESSOURCERow rowRessource = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RowTache[w_zone.ColonneTache].ToString());
						if (rowRessource == null || rowRessource.RowState == DataRowState.Deleted || rowRessource.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}

						eCleSysRegistre_Ressource eRegistre = (eCleSysRegistre_Ressource)(16 + w_zone.NumParam - 1);
						long valeurRegistre = (long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eRegistre);
						return f_GetCouleur_DonneeRef(w_zone, valeurRegistre, rowRessource.get_DONNEE_PARAM(w_zone.NumParam));
					}
					else
					{
						var rowRessource = _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RowTache[w_zone.ColonneTache].ToString());
						if (rowRessource == null || rowRessource.RowState == DataRowState.Deleted || rowRessource.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)rowRessource["COULEUR"];
					}
				case "ELEMENT_TECHNIQUE":
					{
						if (p_RowTache.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee) != null)
						{
							// retourne la couleur de la ligne du dico element technique
							DataRow rowElementT = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)w_zone.NumDonnee, p_RowTache.TACHE_ELEMENT_TECHNIQUE(w_zone.NumDonnee)[w_zone.ColonneTache].ToString());
							claAppGestionRessource oRessource = null;
							if (rowElementT == null || rowElementT.RowState == DataRowState.Deleted || rowElementT.RowState == DataRowState.Detached)
							{
								return NO_COLOR;
							}

							if (claAppGestionRessource.Factory(_oPlanning, p_RowTache.COD_RESSOURCE, out oRessource, false))
							{
								if (!oRessource.Test_Element_Technique_Actif(Convert.ToInt32(rowElementT["NUM_ELEMENT_TECHNIQUE"])))
								{
									oRessource.Decharger();
									return NO_COLOR;
								}
								oRessource.Decharger();
							}
							// retourne la couleur de la ligne du dico element technique
							return (int)rowElementT["COULEUR"];
						}
						else
						{
							return NO_COLOR;
						}
					}
				case "OPERATION":
				case "ACTIVITE":
					{
						var rowActi = _oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(p_RowTache["COD_ACTIVITE"].ToString());
						if (rowActi == null || rowActi.RowState == DataRowState.Deleted || rowActi.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						return (int)rowActi["COULEUR"];
					}
				case "TACHE":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						eCleSysRegistre_Taches eRegistre = (eCleSysRegistre_Taches)(13 + w_zone.NumParam - 1);
						long valeurRegistre = (long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eRegistre);

						return f_GetCouleur_DonneeRef(w_zone, valeurRegistre, p_RowTache.get_DONNEE_PARAM( w_zone.NumParam).ToString());
					}
					return NO_COLOR;
				case "INFO_PROCESS":
					if (w_zone.Prefixe == "PARAM")//champ paramétrable
					{
						dsTache.TACHE_INFO_PROCESSRow rowTacheInfoProcess = _oPlanning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS(p_RowTache.ID_TACHE, (short)w_zone.NumDonnee);
						if (rowTacheInfoProcess == null || rowTacheInfoProcess.RowState == DataRowState.Deleted || rowTacheInfoProcess.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						dsConfigInfoProcess.CONFIG_INFO_PROCESSRow rowConfigInfoProcess = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.FindByNUM_INFO_PROCESS((short)w_zone.NumDonnee);
						if (rowConfigInfoProcess == null || rowConfigInfoProcess.RowState == DataRowState.Deleted || rowConfigInfoProcess.RowState == DataRowState.Detached)
						{
							return NO_COLOR;
						}
						long intTypeParam = rowConfigInfoProcess.get_TYPE_PARAM(w_zone.NumParam);
						return f_GetCouleur_DonneeRef(w_zone, intTypeParam, rowTacheInfoProcess.get_DONNEE_PARAM( w_zone.NumParam));
					}
					return NO_COLOR;
				case "METHODE_CALCUL":
					return f_GetCouleur_MethodeCalcul(w_zone, p_oTache);
				default:
					return NO_COLOR;
			}
		}


		/// <summary>
		/// Runs compiled method number NumDonnee with three arguments: the task, its preceding task
		/// and the method's default return value. It returns the method's text. A run flagged as
		/// failed by the compiler, or a null result, gives empty text. The result is cast to
		/// string, so a method returning another type throws InvalidCastException.
		/// </summary>
		private string f_GetLibelle_MethodeCalcul(claZoneDonnee p_Zone, claAppGestionTache p_oTache)
		{
			if (p_oTache == null || !p_oTache.EstCharger) { return string.Empty; }

			claAppGestionTache oTachPrec = p_oTache.GetTachePrecedente();
			object[] param = new object[] { p_oTache, oTachPrec,_oPlanning.Compilateur.GetValeurDefaultRetour(p_Zone.NumDonnee) };
			string retour = (string)_oPlanning.Compilateur.ExecuteMethode(p_Zone.NumDonnee, param);

			if (_oPlanning.Compilateur.LastExecutionInError)
			{
				return string.Empty;
			}
			if (retour == null)
			{
				return string.Empty;
			}
			else
			{
				return retour;
			}
		}
		/// <summary>
		/// Id-based variant that builds a task object through the factory and returns empty text
		/// when that fails. It passes the default return value as text and converts any non-null
		/// result with ToString.
		/// </summary>
		private string f_GetLibelle_MethodeCalcul(claZoneDonnee p_Zone, long p_IdTache)
		{
			claAppGestionTache oTache = null;
			if (!claAppGestionTache.Factory(_oPlanning, p_IdTache, out oTache, true))
			{
				return string.Empty;
			}
			claAppGestionTache oTachPrec = oTache.GetTachePrecedente();
			object[] param = new object[] { oTache, oTachPrec,_oPlanning.Compilateur.GetValeurDefaultRetour(p_Zone.NumDonnee).ToString() };
			object retour = _oPlanning.Compilateur.ExecuteMethode(p_Zone.NumDonnee, param);

			string retourValue = string.Empty;
			if (retour != null)
			{
				retourValue = retour.ToString();
			}
			return retourValue;
		}
		/// <summary>
		/// Runs compiled method number NumDonnee with the task, its preceding task and a null third
		/// argument, and reads the result as a nullable Color. A failed run, a null color, a color
		/// whose ARGB is 0, or Color.Black all give NO_COLOR. Any other color is replaced by the
		/// closest palette color and returned as ARGB.
		/// </summary>
		private int f_GetCouleur_MethodeCalcul(claZoneDonnee p_Zone, claAppGestionTache p_oTache)
		{
			if (p_oTache == null || !p_oTache.EstCharger) { return NO_COLOR; }

			claAppGestionTache oTachPrec = p_oTache.GetTachePrecedente();
			object[] param = new object[] { p_oTache, oTachPrec, null };
			// The cast accepts only a Color or null from the method; any other return type throws
			// InvalidCastException.
			Color? retour = (Color?)_oPlanning.Compilateur.ExecuteMethode(p_Zone.NumDonnee, param);
			if (_oPlanning.Compilateur.LastExecutionInError)
			{
				return NO_COLOR;
			}
			if (retour != null && retour.Value.ToArgb() != 0 && retour != Color.Black)
			{
				return _oPalette.GetCouleurApprochante(retour.Value).Couleur.ToArgb();
			}
			return NO_COLOR;
		}
		/// <summary>
		/// Same as the task-object variant, after loading the task by id through the factory; the
		/// result is NO_COLOR when loading fails.
		/// </summary>
		private int f_GetCouleur_MethodeCalcul(claZoneDonnee p_Zone, long p_IdTache)
		{
			claAppGestionTache oTache = null;
			if (!claAppGestionTache.Factory(_oPlanning, p_IdTache, out oTache, true))
			{
				return NO_COLOR;
			}

			claAppGestionTache oTachPrec = oTache.GetTachePrecedente();
			object[] param = new object[] { oTache, oTachPrec, null };
			Color? retour = (Color?)_oPlanning.Compilateur.ExecuteMethode(p_Zone.NumDonnee, param);
			if (_oPlanning.Compilateur.LastExecutionInError)
			{
				return NO_COLOR;
			}
			if (retour != null && retour.Value.ToArgb() != 0 && retour != Color.Black)
			{
				return _oPalette.GetCouleurApprochante(retour.Value).Couleur.ToArgb();
			}
			return NO_COLOR;
		}

		/// <summary>
		/// Applies only when the parameter's zone type is reference data and a code is present. The
		/// reference table number comes from the type value, the entry is found by (table number,
		/// code), and its COULEUR is returned. Any other type, a blank code, or a missing or
		/// deleted entry gives NO_COLOR.
		/// </summary>
		private int f_GetCouleur_DonneeRef(claZoneDonnee p_Zone, long p_intTypeParam, string p_strCodeDonneeRef)
		{
			if (claDataZoneParametrable.GetTypeZone(p_intTypeParam) == eNumTypeZone.Donnees_Reference && !string.IsNullOrWhiteSpace(p_strCodeDonneeRef))
			{
				int numdonnee = claDataZoneParametrable.GetNumDonnee(p_intTypeParam);

				dsDonneesReference.DONNEE_REFRow row;
				
				row = _oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((short)numdonnee, p_strCodeDonneeRef);
				
				if (row == null || row.RowState == DataRowState.Deleted || row.RowState == DataRowState.Detached)
				{
					return NO_COLOR;
				}
				else
				{
					return row.COULEUR;
				}
			}
			return NO_COLOR;
		}


		/// <summary>
		/// Returns {unit code, unit label} for a resource from the cache. On a miss, including the
		/// first call, the whole cache is replaced by a fresh pass over the current resource rows,
		/// and resources without a work unit get {"", ""}. A code still absent after the rebuild
		/// gets a new two-element array of nulls, so reading [0] or [1] does not throw but yields
		/// null.
		/// </summary>
		private string[] f_Get_Unite_Oeuvre(string p_Code_Ressource)
		{
			if (_listUniteOeuvre == null || !_listUniteOeuvre.ContainsKey(p_Code_Ressource))
			{
				_listUniteOeuvre = new Dictionary<string, string[]>();
				foreach (dsRessource.RESSOURCERow row in _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
				{
					if (TestRowState(row))
					{
						if (row.UNITE_OEUVRERow != null)
						{
							_listUniteOeuvre.Add(row.COD_RESSOURCE, new string[] { row.UNITE_OEUVRERow.COD_UNITE_OEUVRE, row.UNITE_OEUVRERow.LIB_UNITE_OEUVRE });
						}
						else
						{
							_listUniteOeuvre.Add(row.COD_RESSOURCE, new string[] { "", "" });
						}
					}
				}
			}

			if (_listUniteOeuvre.ContainsKey(p_Code_Ressource))
			{
				return _listUniteOeuvre[p_Code_Ressource];
			}
			else
			{
				return (string[])Array.CreateInstance(typeof(string), 2);
			}
		}

		/// <summary>
		/// Same rebuild-on-miss scheme, over the resources' OPE work-unit relation. An unknown code
		/// returns a one-element array holding null; the callers only read index 0.
		/// </summary>
		private string[] f_Get_Unite_Oeuvre_OPE(string p_Code_Ressource)
		{
			if (_listUniteOeuvre_OPE == null || !_listUniteOeuvre_OPE.ContainsKey(p_Code_Ressource))
			{
				_listUniteOeuvre_OPE = new Dictionary<string, string[]>();
				foreach (dsRessource.RESSOURCERow row in _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
				{
					if (TestRowState(row))
					{
						if (row.UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE != null)
						{
							_listUniteOeuvre_OPE.Add(row.COD_RESSOURCE, new string[] { row.UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE.COD_UNITE_OEUVRE, row.UNITE_OEUVRERowByUNITE_OEUVRE_OPE_RESSOURCE.LIB_UNITE_OEUVRE });
						}
						else
						{
							_listUniteOeuvre_OPE.Add(row.COD_RESSOURCE, new string[] { "", "" });
						}
					}
				}
			}

			if (_listUniteOeuvre_OPE.ContainsKey(p_Code_Ressource))
			{
				return _listUniteOeuvre_OPE[p_Code_Ressource];
			}
			else
			{
				return (string[])Array.CreateInstance(typeof(string), 1);
			}
		}

		/// <summary>
		/// Same rebuild-on-miss scheme, over the resources' CAD work-unit relation, with a
		/// one-element null array for unknown codes.
		/// </summary>
		private string[] f_Get_Unite_Oeuvre_CAD(string p_Code_Ressource)
		{
			if (_listUniteOeuvre_CAD == null || !_listUniteOeuvre_CAD.ContainsKey(p_Code_Ressource))
			{
				_listUniteOeuvre_CAD = new Dictionary<string, string[]>();
				foreach (dsRessource.RESSOURCERow row in _oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
				{
					if (TestRowState(row))
					{
						if (row.UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE != null)
						{
							_listUniteOeuvre_CAD.Add(row.COD_RESSOURCE, new string[] { row.UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE.COD_UNITE_OEUVRE, row.UNITE_OEUVRERowByUNITE_OEUVRE_CAD_RESSOURCE.LIB_UNITE_OEUVRE });
						}
						else
						{
							_listUniteOeuvre_CAD.Add(row.COD_RESSOURCE, new string[] { "", "" });
						}
					}
				}
			}

			if (_listUniteOeuvre_CAD.ContainsKey(p_Code_Ressource))
			{
				return _listUniteOeuvre_CAD[p_Code_Ressource];
			}
			else
			{
				return (string[])Array.CreateInstance(typeof(string), 1);
			}
		}


		/// <summary>
		/// Retourne le libellé de la donnée demandé
		/// </summary>
		/// <param name="p_CleDonnee">Clé de la donnée</param>
		/// <returns>Return sous forme string</returns>
		public string GetLabel_ByCleDonnee(string p_CleDonnee)
		{
			// Returns the caption of a field type. Entities use LABEL_ENTITE from their
			// configuration, groups and resources use captions from the general registry, and
			// technical elements use their configured label. Any other type, a blank key or a
			// missing configuration gives empty text.
			claZoneDonnee w_zone = new claZoneDonnee(p_CleDonnee);
			if (p_CleDonnee.TrimEnd().Length == 0) { return ""; }

			switch (w_zone.TypeDonnee ?? "")
			{
				case "ENTITE":
					dsConfigEntite.CONFIG_ENTITERow configEntite = _oPlanning.dsConfigEntite.CONFIG_ENTITE.FindByNUM_ENTITE((short)w_zone.NumDonnee);

					if (configEntite == null)
					{
						return "";
					}
					else
					{
						return configEntite.LABEL_ENTITE;
					}
				case "GROUPE_RESSOURCE":
					// Group and resource captions are read from fixed keys of the general registry
					// and converted with ToString.
					return _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource).ToString();
				case "RESSOURCE":
					return _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource).ToString();
				case "ELEMENT_TECHNIQUE":
					dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow configElementTechnique = _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUE((short)w_zone.NumDonnee);
					if (configElementTechnique == null)
					{
						return "";
					}
					else
					{
						return configElementTechnique.LABEL_ELEMENT_TECHNIQUE;
					}
				default:
					return "";
			}
		}

		/// <summary>
		/// Retourne le code correspondant à la zone demandée
		/// </summary>
		public string GetCode_ByZone(claZoneDonnee p_ZoneDonnee, string p_ValeurDonnee)
		{
			//prefixe cod
			if (p_ZoneDonnee.Prefixe == "COD")
			{
				// COD values are already codes, so only the " [*]" marker is removed: "R12 [*]"
				// gives "R12". Other prefixes go through the row finder for the key's type, which
				// returns the row's code, or empty text when no row matches. An unhandled type
				// throws claException.
				return p_ValeurDonnee.Replace(" [*]", "");
			}

			//prefixe lib
			//prefixe ordre
			switch (p_ZoneDonnee.TypeDonnee)
			{
				case "ENTITE":
					dsEntite.ENTITERow rowEntite = GetEntite_ByZone(p_ZoneDonnee, p_ValeurDonnee);
					if (rowEntite == null) { return ""; } else { return rowEntite.COD_ENTITE; }
				case "GROUPE_RESSOURCE":
					dsGroupeRessource.GROUPE_RESSOURCERow rowGroupeRessource = GetGroupeRessource_ByZone(p_ZoneDonnee, p_ValeurDonnee);
					if (rowGroupeRessource == null) { return ""; } else { return rowGroupeRessource.COD_GROUPE_RESSOURCE; }
				case "RESSOURCE":
					dsRessource.RESSOURCERow rowRessource = GetRessource_ByZone(p_ZoneDonnee, p_ValeurDonnee);
					if (rowRessource == null) { return ""; } else { return rowRessource.COD_RESSOURCE; }
				case "ELEMENT_TECHNIQUE":
					dsElementTechnique.ELEMENT_TECHNIQUERow rowElementTechnique = GetElementTechnique_ByZone(p_ZoneDonnee, p_ValeurDonnee);
					if (rowElementTechnique == null) { return ""; } else { return rowElementTechnique.COD_ELEMENT_TECHNIQUE; }
				default:
					throw new claException("Internal Error - type donné non géré : " + p_ZoneDonnee.TypeDonnee, " GetCode_ByZone");
			}
		}
		/// <summary>
		/// Both COD and LIB look the value up as an entity code together with the entity number.
		/// Any other prefix throws, and a type other than ENTITE returns null.
		/// </summary>
		public dsEntite.ENTITERow GetEntite_ByZone(claZoneDonnee p_ZoneDonnee, string p_ValeurDonnee)
		{
			if ((p_ZoneDonnee.TypeDonnee ?? "") != "ENTITE") { return null; }

			switch (p_ZoneDonnee.Prefixe ?? "")
			{
				case "COD": return _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)p_ZoneDonnee.NumDonnee, p_ValeurDonnee);
				case "LIB": return _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)p_ZoneDonnee.NumDonnee, p_ValeurDonnee);
				default: throw new claException("Internal Error - prefixe non géré : " + p_ZoneDonnee.Prefixe, " GetEntite_ByZone"); ;
			}
		}
		/// <summary>
		/// Removes the " [*]" marker, then looks the value up as a resource code for COD, LIB and
		/// ORDRE alike. A null zone or another type returns null, and any other prefix throws.
		/// </summary>
		public dsRessource.RESSOURCERow GetRessource_ByZone(claZoneDonnee p_ZoneDonnee, string p_ValeurDonnee)
		{
			if (p_ZoneDonnee == null || (p_ZoneDonnee.TypeDonnee ?? "") != "RESSOURCE") { return null; }

			p_ValeurDonnee = p_ValeurDonnee.Replace(" [*]", "");
			switch (p_ZoneDonnee.Prefixe ?? "")
			{
				case "COD": return _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_ValeurDonnee);
				case "LIB": return _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_ValeurDonnee);
				case "ORDRE": return _oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_ValeurDonnee);
				default: throw new claException("Internal Error - prefixe non géré : " + p_ZoneDonnee.Prefixe, " GetRessource_ByZone"); ;
			}
		}
		/// <summary>
		/// Removes the " [*]" marker, then looks the value up as a group code for COD, LIB and
		/// ORDRE alike. Another type returns null, and any other prefix throws.
		/// </summary>
		public dsGroupeRessource.GROUPE_RESSOURCERow GetGroupeRessource_ByZone(claZoneDonnee p_ZoneDonnee, string p_ValeurDonnee)
		{
			if ((p_ZoneDonnee.TypeDonnee ?? "") != "GROUPE_RESSOURCE") { return null; }

			p_ValeurDonnee = p_ValeurDonnee.Replace(" [*]", "");
			switch (p_ZoneDonnee.Prefixe ?? "")
			{
				case "COD": return _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_ValeurDonnee);
				case "LIB": return _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_ValeurDonnee);
				case "ORDRE": return _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_ValeurDonnee);
				default: throw new claException("Internal Error - prefixe non géré : " + p_ZoneDonnee.Prefixe, " GetGroupeRessource_ByZone"); ;
			}
		}
		/// <summary>
		/// Empty values and other types give null. COD finds the element by (element number, code),
		/// LIB by label, and ORDRE by order number. ORDRE parses the value with int.Parse, so
		/// non-numeric text throws FormatException.
		/// </summary>
		public dsElementTechnique.ELEMENT_TECHNIQUERow GetElementTechnique_ByZone(claZoneDonnee p_ZoneDonnee, string p_ValeurDonnee)
		{
			if ((p_ZoneDonnee.TypeDonnee ?? "") != "ELEMENT_TECHNIQUE") { return null; }
			if (string.IsNullOrEmpty(p_ValeurDonnee)) { return null; }

			//recherche
			switch (p_ZoneDonnee.Prefixe ?? "")
			{
				case "COD": return _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)p_ZoneDonnee.NumDonnee, p_ValeurDonnee);
				case "LIB": return _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByLibelle((short)p_ZoneDonnee.NumDonnee, p_ValeurDonnee);
				case "ORDRE": return _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByOrdre((short)p_ZoneDonnee.NumDonnee, int.Parse(p_ValeurDonnee));
				default: throw new claException("Internal Error - prefixe non géré : " + p_ZoneDonnee.Prefixe, " GetElementTechnique_ByZone"); ;
			}
		}
		#endregion
	}
}
