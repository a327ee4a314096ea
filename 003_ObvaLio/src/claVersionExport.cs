using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace ObvaLio
{
	public class claVersionExport
	{

		/// <summary>
		/// Supplies the trace log and the localisation lookup used for header text.
		/// </summary>
		protected claBag _oBag;
		/// <summary>
		/// Open only between CreerFichier and FermerFichier; every write path checks it for null or
		/// a closed stream first.
		/// </summary>
		protected StreamWriter _stmFichier;
		/// <summary>
		/// Enum values of the current object kind, each stored at the slot equal to its integer
		/// value; RemplitLigne builds it once and keeps it until Initialise.
		/// </summary>
		private object[] _tab;
		protected List<claLigneImportExport> _oColLignes;
		/// <summary>
		/// Cached delegates keyed by column index, one per column that reads a property or method.
		/// </summary>
		protected Dictionary<int, Delegate> _oColDelegate;
		protected Type _oEnumExportTache;
		protected Type _oEnumExportLien;
		protected Type _oEnumExportMemo;
		protected Type _oEnumExportInfoProcess;
		/// <summary>
		/// Passed to each new claLigneImportExport; the constructor leaves it at 0.
		/// </summary>
		protected int _intNbColonnes;
		protected string _strRepertoireDefaut;
		protected bool _blnExportTache;
		protected bool _blnExportLien;
		protected bool _blnExportMemos;
		protected bool _blnExportInfoProcess;
		/// <summary>
		/// Part of every file name built here; the constructor sets it empty.
		/// </summary>
		protected string _strSuffixe;
		protected eCleSysRegistre_Export _eVersion;
		/// <summary>
		/// Caches of the enum's fields and of their Attribut_Procedure and DefaultValueAttribute,
		/// all keyed by field name and filled together in RemplitLigne.
		/// </summary>
		private Dictionary<string, System.Reflection.FieldInfo> _tabfi;
		private Dictionary<string, Attribute> _tabAtt;
		private Dictionary<string, Attribute> _tabdf;
		private bool w_curTache;
		/// <summary>
		/// Counts exported lines for the trace message written by FermerFichier; it is only updated
		/// in trace mode.
		/// </summary>
		private int _intCptLignesExportees;
		/// <summary>
		/// Holds the whole file text until FermerFichier writes it to _stmFichier in one call.
		/// </summary>
		protected StringBuilder _strBuildFichier = new StringBuilder();
		/// <summary>
		/// Rows read from the existing file by Lit_Fichier_Principal; it is null until that method
		/// runs.
		/// </summary>
		private List<claLigneImportExport> _ListePrincipale;
		/// <summary>
		/// True only after Lit_Fichier_Principal has read an existing file without error.
		/// </summary>
		private bool _blnFichierCharger;
		public bool Peut_Exporter_Taches
		{
			get
			{
				return _blnExportTache;
			}
			set
			{
				_blnExportTache = value;
			}
		}
		public bool Peut_Exporter_Liens
		{
			get
			{
				return _blnExportLien;
			}
			set
			{
				_blnExportLien = value;
			}
		}
		public bool Peut_Exporter_Commentaires
		{
			get
			{
				return _blnExportMemos;
			}
			set
			{
				_blnExportMemos = value;
			}
		}
		public bool Peut_Exporter_Information_Process
		{
			get
			{
				return _blnExportInfoProcess;
			}
			set
			{
				_blnExportInfoProcess = value;
			}
		}
		public string Repertoire_Defaut
		{
			get
			{
				return _strRepertoireDefaut;
			}
			set
			{
				_strRepertoireDefaut = value;
			}
		}
		/// <summary>
		/// Read-only; the constructor sets it to Activer_Export_Auto and nothing in this class
		/// changes it.
		/// </summary>
		public eCleSysRegistre_Export e_Version
		{
			get
			{
				return _eVersion;
			}
		}
		public bool FichierPrincipalCharger
		{
			get
			{
				return _blnFichierCharger;
			}
		}
		public List<claLigneImportExport> ListePrincipale
		{
			get
			{
				return _ListePrincipale;
			}
		}


		/// <summary>
		/// Sets up empty caches and an empty suffix and directory. The four enum types and
		/// _intNbColonnes are not set here and must be assigned before exporting, since the row
		/// builders read them.
		/// </summary>
		public claVersionExport(claBag p_obag)
		{
			this._oBag = p_obag;
			this._strRepertoireDefaut = string.Empty;
			this._strSuffixe = string.Empty;
			this._oColLignes = new List<claLigneImportExport>();
			this._oColDelegate = new Dictionary<int, Delegate>();
			this._eVersion = eCleSysRegistre_Export.Activer_Export_Auto;
			this._tabfi = new Dictionary<string, System.Reflection.FieldInfo>();
			this._tabAtt = new Dictionary<string, Attribute>();
			this._tabdf = new Dictionary<string, Attribute>();
			this.w_curTache = false;
		}

		/// <summary>
		/// Methode qui re-initialise l'export pour etre relancé 
		/// </summary>
		public void Initialise()
		{
			// Resets the column caches and the trace counter so the next export can use another
			// object kind; the write buffer, the writer and ListePrincipale are left as they are.
			_oColLignes.Clear();
			_oColDelegate.Clear();
			_tab = null;
			_tabfi = new Dictionary<string, System.Reflection.FieldInfo>();
			_tabAtt = new Dictionary<string, Attribute>();
			this._tabdf = new Dictionary<string, Attribute>();
			_intCptLignesExportees = 0;
		}

		/// <summary>
		/// Methode qui export les entetes
		/// </summary>
		/// <param name="p_oclaGestion"></param>
		public void Export_Entete(ref claAppGestionRoot p_oclaGestion)
		{

			object[] o = null;
			Enum w_Cle;
			// The header row is a claLigneImportExport like the data rows, so it is sized by
			// _intNbColonnes.
			claLigneImportExport w_Ligne = new claLigneImportExport(this._intNbColonnes);
			//Modif ici l'enum utilisé changera suivant le fichier
			eTypeAction actiontype = eTypeAction.Tache;
			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Debut Export des entetes");

			Type gt = p_oclaGestion.GetType();
			if (gt == typeof(claAppGestionTache))
			{
				// Builds an array one longer than the enum's value count and puts each value at
				// the index equal to its integer value; for values 0 to 4 the array has six slots
				// and slot 5 stays null. The cast to int only succeeds when the enum's underlying
				// type is int.
				int i = _oEnumExportTache.GetEnumValues().Length;
				o = (object[])Array.CreateInstance(typeof(object), i + 1);
				foreach (object tt in _oEnumExportTache.GetEnumValues())
				{
					o[(int)tt] = tt;
				}
				actiontype = eTypeAction.Tache;

			}
			else if (gt == typeof(claAppGestionLien))
			{
				int i = _oEnumExportLien.GetEnumValues().Length;
				o = (object[])Array.CreateInstance(typeof(object), i + 1);
				foreach (object tt in _oEnumExportLien.GetEnumValues())
				{
					o[(int)tt] = tt;
				}
				actiontype = eTypeAction.Lien;
			}
			else if (gt == typeof(claAppGestionTacheCommentaire))
			{
				int i = _oEnumExportMemo.GetEnumValues().Length;
				o = (object[])Array.CreateInstance(typeof(object), i + 1);
				foreach (object tt in _oEnumExportMemo.GetEnumValues())
				{
					o[(int)tt] = tt;
				}
				actiontype = eTypeAction.Memos;
			}
			else if (gt == typeof(claAppGestionTacheInformationProcess))
			{
				int i = _oEnumExportInfoProcess.GetEnumValues().Length;
				o = (object[])Array.CreateInstance(typeof(object), i + 1);
				foreach (object tt in _oEnumExportInfoProcess.GetEnumValues())
				{
					o[(int)tt] = tt;
				}
				actiontype = eTypeAction.InformationProcess;
			}


			// An object of any other type leaves o null, so no header row is appended.
			if (o != null)
			{
				for (int i = 0, loopTo = o.Count() - 1; i <= loopTo; i++)
				{
					// Empty slots are skipped, so a value's cell index always equals its integer
					// value.
					if (o[i] != null)
					{
						switch (actiontype)
						{
							case eTypeAction.Tache:
								{
									w_Cle = (Enum)Convert.ChangeType(o[i], _oEnumExportTache);
									break;
								}
							case eTypeAction.Lien:
								{
									w_Cle = (Enum)Convert.ChangeType(o[i], _oEnumExportLien);
									break;
								}
							case eTypeAction.Memos:
								{
									w_Cle = (Enum)Convert.ChangeType(o[i], _oEnumExportMemo);
									break;
								}
							case eTypeAction.InformationProcess:
								{
									w_Cle = (Enum)Convert.ChangeType(o[i], _oEnumExportInfoProcess);
									break;
								}

							default:
								{
									return;
								}
						}

						// The header cell gets the localised text for the field's localisation
						// code, with its Description passed along; a field that lacks either
						// attribute gets no header cell.
						var w_FI = w_Cle.GetType().GetField(w_Cle.ToString());
						var w_attribute = (DescriptionAttribute)Attribute.GetCustomAttribute(w_FI, typeof(DescriptionAttribute));
						var attLoc = (Attribut_Localisation)Attribute.GetCustomAttribute(w_FI, typeof(Attribut_Localisation));

						if (w_attribute != null && attLoc != null)
						{
							w_Ligne.Add(i, _oBag.Local.GetText(Asy.Id_Res, attLoc.CodeLocalisation, w_attribute.Description));
						}


					}
				}

				//Ajoute la ligne au fichier
				AjouteLigneFichier(ref w_Ligne);



			}

			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Fin Export des entetes");


		}


		/// <summary>
		/// Methode qui permet d'ajouter une ligne d'import
		/// </summary>
		/// <param name="p_oclaGestion"></param>
		/// <returns></returns>
		public bool AjouteLigne(ref claAppGestionRoot p_oclaGestion)
		{
			// A null or not-yet-loaded object counts as success and writes nothing.
			if (p_oclaGestion == null || p_oclaGestion.EstCharger == false) return true;


			claLigneImportExport w_oLigne = new claLigneImportExport(this._intNbColonnes);

			//Remplit la ligne a lexporter
			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Remplissage de la ligne d'export");
			// The bool from RemplitLigne is not checked, so if it stops partway the cells filled
			// so far are still appended.
			this.RemplitLigne(ref w_oLigne, ref p_oclaGestion);


			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Ajout de la ligne d'export");
			// Only appends to the in-memory buffer; nothing reaches disk until FermerFichier.
			AjouteLigneFichier(ref w_oLigne);

			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Fin d'ajout d'une ligne d'export");
			return true;
		}

		/// <summary>
		/// Methode qui permet d'ajouter une ligne d'import
		/// </summary>
		/// <param name="p_oclaGestion"></param>
		/// <returns></returns>
		public bool AjouteLigneTableau(ref claAppGestionRoot p_oclaGestion)
		{
			// Like AjouteLigne, a null or unloaded object returns true without touching the list.
			if (p_oclaGestion == null || p_oclaGestion.EstCharger == false) return true;


			claLigneImportExport w_oLigne = new claLigneImportExport(this._intNbColonnes);

			//Remplit la ligne a lexporter
			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Remplissage de la ligne d'export");
			this.RemplitLigne(ref w_oLigne, ref p_oclaGestion);


			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Ajout de la ligne d'export");
			// Needs ListePrincipale from Lit_Fichier_Principal; the row goes to the end of the
			// list and reaches the file only through ConstituFichier.
			_ListePrincipale.Add(w_oLigne);

			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Fin d'ajout d'une ligne d'export");
			return true;
		}

		/// <summary>
		/// Methode pour modifier une ligne de tableau d'export
		/// </summary>
		/// <param name="p_intNumLigne"></param>
		/// <param name="p_oclaGestion"></param>
		/// <returns></returns>
		public bool ModifieLigneTableau(int p_intNumLigne, ref claAppGestionRoot p_oclaGestion)
		{
			if (p_oclaGestion == null || p_oclaGestion.EstCharger == false) return true;


			claLigneImportExport w_oLigne = new claLigneImportExport(this._intNbColonnes);

			//Remplit la ligne a lexporter
			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Remplissage de la ligne d'export");
			this.RemplitLigne(ref w_oLigne, ref p_oclaGestion);


			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Modification de la ligne d'export");
			// p_intNumLigne is a list index such as RechercheLigneTableau returns; -1 or an index
			// past the end makes the List indexer throw ArgumentOutOfRangeException.
			_ListePrincipale[p_intNumLigne] = w_oLigne;

			if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Fin de modification d'une ligne d'export");
			return true;
		}

		/// <summary>
		/// Methode qui permet de supprimer une ligne d'export
		/// </summary>
		/// <param name="p_intNumLigne"></param>
		/// <returns></returns>
		public bool SupprimeLigneTableau(int p_intNumLigne)
		{


			// Later rows move down by one, so indexes found earlier for them no longer match.
			_ListePrincipale.RemoveAt(p_intNumLigne);

			return true;
		}

		/// <summary>
		/// Methode pour recuperer la ligne ou se situe une tache 
		/// </summary>
		/// <param name="p_idTache"></param>
		/// <returns></returns>
		public int RechercheLigneTacheTableau(long p_idTache)
		{
			// Returns -1 when task export is disabled or no row matches; ListePrincipale must
			// already be loaded.
			if (this.Peut_Exporter_Taches == true)
			{
				for (int i = 0, loopTo = _ListePrincipale.Count - 1; i <= loopTo; i++)
				{
					// Column 3 holds the task id and is compared as a number. A row whose cell in
					// that column is not numeric is skipped.
					long w_lngIdLigne;
					if (Int64.TryParse(_ListePrincipale[i].get_Item(3), out w_lngIdLigne) && w_lngIdLigne == p_idTache) return i;
				}
			}

			return -1;
		}

		/// <summary>
		/// Methode qui recupere le numero de ligne du tableau d'import
		/// </summary>
		/// <param name="p_oclaGestion"></param>
		/// <returns></returns>
		public int RechercheLigneTableau(ref claAppGestionRoot p_oclaGestion)
		{
			// Any exception, including one raised by a null p_oclaGestion, is swallowed and yields
			// -1.
			try
			{
				if (_blnFichierCharger == true)
				{
					string w_strCompareAv, w_strCompareAp;
					Type gt = p_oclaGestion.GetType();
					// Keys for each kind, compared as text: tasks by Identifiant in column 3;
					// links by source in column 2 and destination in column 3; comments by
					// ID_TACHE and ID_USER, and process info by Id_Tache and Numero_Info_Process,
					// also in columns 2 and 3. The first matching row wins, and a cell "007" does
					// not match Identifiant 7, unlike in RechercheLigneTacheTableau.
					if (gt == typeof(claAppGestionTache))
					{
						if (this.Peut_Exporter_Taches == true)
						{
							w_strCompareAv = ((claAppGestionTache)p_oclaGestion).Identifiant.ToString();
							for (int i = 0, loopTo = _ListePrincipale.Count - 1; i <= loopTo; i++)
							{
								// Sécurité pour gerer les valeurs missing ou les vides
								if ((_ListePrincipale[i].get_Item(3) ?? "") == (w_strCompareAv ?? "")) return i;
							}
						}
					}
					else if (gt == typeof(claAppGestionLien))
					{
						if (this.Peut_Exporter_Liens == true)
						{
							w_strCompareAv = ((claAppGestionLien)p_oclaGestion).Identifiant_Source.ToString();
							w_strCompareAp = ((claAppGestionLien)p_oclaGestion).Identifiant_Destination.ToString();
							// Sécurité pour gerer les valeurs missing ou les vides
							for (int i = 0, loopTo1 = _ListePrincipale.Count - 1; i <= loopTo1; i++)
							{
								if ((_ListePrincipale[i].get_Item(2) ?? "") == (w_strCompareAv ?? "")) // premiere condition
								{
									if ((_ListePrincipale[i].get_Item(3) ?? "") == (w_strCompareAp ?? ""))  // seconde condition
									{
										return i;
									}
								}
							}
						}
					}
					else if (gt == typeof(claAppGestionTacheCommentaire))
					{
						if (this.Peut_Exporter_Commentaires == true)
						{
							w_strCompareAv = ((claAppGestionTacheCommentaire)p_oclaGestion).ID_TACHE.ToString();
							w_strCompareAp = ((claAppGestionTacheCommentaire)p_oclaGestion).ID_USER.ToString();
							// Sécurité pour gerer les valeurs missing ou les vides
							for (int i = 0, loopTo2 = _ListePrincipale.Count - 1; i <= loopTo2; i++)
							{
								if ((_ListePrincipale[i].get_Item(2) ?? "") == (w_strCompareAv ?? "")) // premiere condition d'egalité
								{
									if ((_ListePrincipale[i].get_Item(3) ?? "") == (w_strCompareAp ?? ""))  // seconde condition d'egalité
									{
										return i;
									}
								}
							}
						}
					}
					else if (gt == typeof(claAppGestionTacheInformationProcess))
					{
						if (this.Peut_Exporter_Information_Process == true)
						{
							w_strCompareAv = ((claAppGestionTacheInformationProcess)p_oclaGestion).Id_Tache.ToString();
							w_strCompareAp = ((claAppGestionTacheInformationProcess)p_oclaGestion).Numero_Info_Process.ToString();
							// Sécurité pour gerer les valeurs missing ou les vides
							for (int i = 0, loopTo3 = _ListePrincipale.Count - 1; i <= loopTo3; i++)
							{
								if ((_ListePrincipale[i].get_Item(2) ?? "") == (w_strCompareAv ?? "")) 
								{
									if ((_ListePrincipale[i].get_Item(3) ?? "") == (w_strCompareAp ?? ""))  
									{
										return i;
									}
								}
							}
						}
					}


				}
			}
			catch
			{
			}

			return -1;
		}

		/// <summary>
		/// Methode qui remplit la ligne
		/// </summary>
		/// <param name="p_Ligne"></param>
		/// <param name="p_oclaGestion"></param>
		/// <returns></returns>
		public bool RemplitLigne(ref claLigneImportExport p_Ligne, ref claAppGestionRoot p_oclaGestion)
		{
			// Fills p_Ligne with one cell for each non-null slot of _tab, using the enum value as
			// the cell index. Returns false for an unknown object type or on any exception, which
			// is logged in trace mode.
			Enum w_Cle;
			bool w_ass = false;
			eTypeAction actiontype;
			Delegate delPropriete;
			PropertyInfo PIPropriete;
			System.Reflection.MethodInfo MIPropriete;
			string newValue;
			DefaultValueAttribute attr;
			Attribut_Procedure attribut;
			int w_Cpttest = 0;


			// Detection du type pour chercher le bon tableau d'enum de référence
			Type gt = p_oclaGestion.GetType();
			if (gt == typeof(claAppGestionTache))
			{
				// _tab is built only when empty, so it keeps the enum of the first kind seen until
				// Initialise.
				if (_tab == null || _tab.Length == 0)
				{
					int i = _oEnumExportTache.GetEnumValues().Length;
					this._tab = (object[])Array.CreateInstance(typeof(object), i + 1);
					foreach (object tt in _oEnumExportTache.GetEnumValues())
					{
						_tab[(int)tt] = tt;
					}
				}
				actiontype = eTypeAction.Tache;
			}
			else if (gt == typeof(claAppGestionLien))
			{
				if (_tab == null || _tab.Length == 0)
				{
					int i = _oEnumExportLien.GetEnumValues().Length;
					this._tab = (object[])Array.CreateInstance(typeof(object), i + 1);
					foreach (object tt in _oEnumExportLien.GetEnumValues())
					{
						_tab[(int)tt] = tt;
					}
				}
				actiontype = eTypeAction.Lien;
			}
			else if (gt == typeof(claAppGestionTacheCommentaire))
			{
				if (_tab == null || _tab.Length == 0)
				{
					int i = _oEnumExportMemo.GetEnumValues().Length;
					this._tab = (object[])Array.CreateInstance(typeof(object), i + 1);
					foreach (object tt in _oEnumExportMemo.GetEnumValues())
					{
						_tab[(int)tt] = tt;
					}
				}
				actiontype = eTypeAction.Memos;
			}
			else if (gt == typeof(claAppGestionTacheInformationProcess))
			{
				if (_tab == null || _tab.Length == 0)
				{
					int i = _oEnumExportInfoProcess.GetEnumValues().Length;
					this._tab = (object[])Array.CreateInstance(typeof(object), i + 1);
					foreach (object tt in _oEnumExportInfoProcess.GetEnumValues())
					{
						_tab[(int)tt] = tt;
					}
				}
				actiontype = eTypeAction.InformationProcess;
			}
			else
			{
				return false;
			}

			try
			{
				// s'il n'y a pas de tableau chargé alors retourne faux
				if (_tab == null || _tab.Length == 0) return false;

				//Parcoure du tableau 
				for (int i = 0, loopTo = _tab.Count() - 1; i <= loopTo; i++)
				{
					// MIPropriete is cleared on each pass because it is only assigned when the
					// property lookup fails.
					MIPropriete = null;
					if (_tab[i] != null)
					{
						//Convertion automatique de l'eénum en fonction du type de tableau
						switch (actiontype)
						{
							case eTypeAction.Tache:
								{
									w_Cle = (Enum)Convert.ChangeType(_tab[i], _oEnumExportTache);
									break;
								}
							case eTypeAction.Lien:
								{
									w_Cle = (Enum)Convert.ChangeType(_tab[i], _oEnumExportLien);
									break;
								}
							case eTypeAction.Memos:
								{
									w_Cle = (Enum)Convert.ChangeType(_tab[i], _oEnumExportMemo);
									break;
								}
							case eTypeAction.InformationProcess:
								{
									w_Cle = (Enum)Convert.ChangeType(_tab[i], _oEnumExportInfoProcess);
									break;
								}
							default:
								{
									return false;
								}
						}

						// mise en cache des elements pour une tache
						if (w_curTache != w_ass)
						{
							_tabfi = new Dictionary<string, FieldInfo>();
							_tabAtt = new Dictionary<string, Attribute>();
							this._tabdf = new Dictionary<string, Attribute>();
						}
						// On first use every field of the enum type is cached with its two
						// attributes under its name, which is what w_Cle.ToString() returns for a
						// defined value; later passes only do the dictionary lookup.
						if (_tabfi.Count == 0)
						{
							//Remplir la liste des enums
							foreach (System.Reflection.FieldInfo w_att in (w_Cle.GetType().GetFields()))
							{
								_tabfi.Add(w_att.Name, w_att);
								_tabAtt.Add(w_att.Name, (Attribut_Procedure)Attribute.GetCustomAttribute(w_att, typeof(Attribut_Procedure)));
								_tabdf.Add(w_att.Name, (DefaultValueAttribute)Attribute.GetCustomAttribute(w_att, typeof(DefaultValueAttribute)));
							}
							attribut = (Attribut_Procedure)_tabAtt[w_Cle.ToString()];
							w_curTache = w_ass;

						}
						else
						{
							attribut = (Attribut_Procedure)_tabAtt[w_Cle.ToString()];
						}



						// On remplit les tableaux

						newValue = string.Empty;
						// A column reads a member only when its enum field carries
						// Attribut_Procedure; otherwise the default-value branch below is used.
						var w_bouAttr = default(bool);
						//Verification de l'attribut
						if (attribut != null)
						{
							w_bouAttr = true;
						}
						if (w_bouAttr)
						{
							// Arguments come from the attribute: Indice alone gives [Indice],
							// Indice with Variable gives [Indice, Variable], and an Indice of -1
							// gives no argument even when Variable is set. For Indice 2 and
							// Variable 5 the member is called with (2, 5).
							object[] param = (object[])Array.CreateInstance(typeof(object), 0);
							if (attribut.Indice != -1)
							{
								param = (object[])Array.CreateInstance(typeof(object), 1);
								if (attribut.Variable != -1)
								{
									param = (object[])Array.CreateInstance(typeof(object), 2);
									param[1] = attribut.Variable;
								}
								param[0] = attribut.Indice;
							}


							delPropriete = null;
							// The delegate cache is keyed by column index i, so a column keeps the
							// member found for it the first time until Initialise.
							if (_oColDelegate.TryGetValue(i, out delPropriete) == false)
							{
								switch (actiontype)
								{
									case eTypeAction.Tache:
										{
											// The property is tried first, and a public method of
											// the same name only when no such property exists.
											PIPropriete = typeof(claAppGestionTache).GetProperty(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod | BindingFlags.GetProperty);
											if (PIPropriete == null)
												MIPropriete = typeof(claAppGestionTache).GetMethod(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod);
											break;
										}
									case eTypeAction.Lien:
										{
											PIPropriete = typeof(claAppGestionLien).GetProperty(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod | BindingFlags.GetProperty);
											if (PIPropriete == null)
												MIPropriete = typeof(claAppGestionLien).GetMethod(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod);
											break;
										}
									case eTypeAction.Memos:
										{
											PIPropriete = typeof(claAppGestionTacheCommentaire).GetProperty(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod | BindingFlags.GetProperty);
											if (PIPropriete == null)
												MIPropriete = typeof(claAppGestionTacheCommentaire).GetMethod(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod);
											break;
										}
									case eTypeAction.InformationProcess:
										{
											PIPropriete = typeof(claAppGestionTacheInformationProcess).GetProperty(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod | BindingFlags.GetProperty);
											if (PIPropriete == null)
												MIPropriete = typeof(claAppGestionTacheInformationProcess).GetMethod(attribut.Propriete, BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod);
											break;
										}
									default:
										{
											return false;
										}
								}
								// When neither member exists the column is skipped without adding
								// a cell, not even an empty one.
								if (PIPropriete == null && MIPropriete == null) continue;
								delPropriete = null;
								delPropriete = GetDelegate(ref p_oclaGestion, param, PIPropriete, MIPropriete, i, w_Cpttest);
							}
							if (delPropriete != null)
							{
								// Only the delegate's MethodInfo is used, invoked on the current
								// p_oclaGestion, so the instance bound when the delegate was
								// created does not matter; this is what lets one cached delegate
								// serve every later object of the same kind.
								object tmpValue = delPropriete.Method.Invoke(p_oclaGestion, param);
								newValue = f_Convertit_Vers_Chaine(ref tmpValue);
							}
						}
						else
						{
							// Columns without Attribut_Procedure take the DefaultValueAttribute
							// value as text, or an empty string when there is none.
							attr = (DefaultValueAttribute)_tabdf[w_Cle.ToString()];
							if (attr != null)
								newValue = attr.Value.ToString();
							else
								newValue = string.Empty;
						}

						//Ajout la valeur à la ligne
						p_Ligne.Add(i, newValue);
					}
				}
			}
			catch (Exception ex)
			{
				// Cells added before the failure stay in p_Ligne.
				if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Erreur dans 'RemplitLigne' : " + ex.Message);
				return false;
			}
			return true;
		}


		/// <summary>
		/// Delegate shapes used only as target types in GetDelegate: suffix 3 takes no argument, 2
		/// takes one int and 1 takes two ints, matching the zero, one or two entries RemplitLigne
		/// puts in param; the prefix names the return type.
		/// </summary>
		private delegate long i64D3();
		private delegate short i16D3();

		private delegate int i32D3();

		private delegate bool blnD3();

		private delegate decimal decD3();

		private delegate DateTime dteD3();
		private delegate DateTime dteTD3();

		private delegate string D3();

		private delegate long i64D2(int param0);
		private delegate short i16D2(int param0);

		private delegate int i32D2(int param0);

		private delegate bool blnD2(int param0);

		private delegate DateTime dteD2(int param0);
		private delegate DateTime dteTD2(int param0);

		private delegate string D2(int param0);

		private delegate decimal decD2(int param0);

		private delegate long i64D1(int param0, int param1);
		private delegate short i16D1(int param0, int param1);

		private delegate int i32D1(int param0, int param1);

		private delegate bool blnD1(int param0, int param1);

		private delegate decimal decD1(int param0, int param1);

		private delegate DateTime dteD1(int param0, int param1);

		private delegate DateTime dteTD1(int param0, int param1);

		private delegate string D1(int param0, int param1);

		/// <summary>
		///  Methode permettant de charger les delegates
		/// </summary>
		/// <param name="p_oclaGestion"></param>
		/// <param name="param"></param>
		/// <param name="w_mi"></param>
		/// <param name="w_pi"></param>
		/// <param name="w_intValeur"></param>
		/// <param name="w_intCpttest"></param>
		/// <returns></returns>
		private Delegate GetDelegate(ref claAppGestionRoot p_oclaGestion, object[] param, System.Reflection.PropertyInfo w_mi, System.Reflection.MethodInfo w_pi, int w_intValeur, int w_intCpttest)
		{
			// w_mi is the PropertyInfo and w_pi the MethodInfo. For a property its getter is taken
			// even when not public, and its type, like a method's return type, picks the delegate
			// type.
			System.Reflection.MethodInfo w_mi2 = null;
			Type w_typ = null;

			if (w_mi != null)
			{
				w_mi2 = w_mi.GetGetMethod(true);
				w_typ = w_mi.PropertyType;
			}
			else if (w_pi != null)
			{
				w_mi2 = w_pi;
				w_typ = w_pi.ReturnType;
			}
			else
			{
				return null;
			}
			Delegate w_delegate;

			// param.Length chooses the parameter list and the member's type chooses the return
			// type: long, int, short, bool, DateTime and decimal have their own delegate, and any
			// other type uses the string-returning one. A member whose signature does not match
			// the chosen delegate makes CreateDelegate throw, which RemplitLigne catches and turns
			// into false.
			switch (param.Length)
			{
				case 0:
					{
						var w_Type = w_typ;
						if (w_Type == typeof(long))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i64D3), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(Int32))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i32D3), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(Int16))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i16D3), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(bool))
						{
							w_delegate = Delegate.CreateDelegate(typeof(blnD3), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(DateTime))
						{
							w_delegate = Delegate.CreateDelegate(typeof(dteTD3), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(DateTime))
						{
							w_delegate = Delegate.CreateDelegate(typeof(dteD3), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(decimal))
						{
							w_delegate = Delegate.CreateDelegate(typeof(decD3), p_oclaGestion, w_mi2);
						}
						else
						{
							w_delegate = Delegate.CreateDelegate(typeof(D3), p_oclaGestion, w_mi2);
						}

						break;
					}
				case 1:
					{
						var w_Type = w_typ;
						if (w_Type == typeof(long))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i64D2), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(Int32))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i32D2), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(Int16))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i16D2), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(bool))
						{
							w_delegate = Delegate.CreateDelegate(typeof(blnD2), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(DateTime))
						{
							w_delegate = Delegate.CreateDelegate(typeof(dteTD2), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(DateTime))
						{
							w_delegate = Delegate.CreateDelegate(typeof(dteD2), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(decimal))
						{
							w_delegate = Delegate.CreateDelegate(typeof(decD2), p_oclaGestion, w_mi2);
						}
						else
						{
							w_delegate = Delegate.CreateDelegate(typeof(D2), p_oclaGestion, w_mi2);
						}

						break;
					}
				case 2:
					{
						var w_Type = w_typ;
						if (w_Type == typeof(long))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i64D1), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(Int32))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i32D1), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(Int16))
						{
							w_delegate = Delegate.CreateDelegate(typeof(i16D1), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(bool))
						{
							w_delegate = Delegate.CreateDelegate(typeof(blnD1), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(DateTime))
						{
							w_delegate = Delegate.CreateDelegate(typeof(dteTD1), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(DateTime))
						{
							w_delegate = Delegate.CreateDelegate(typeof(dteD1), p_oclaGestion, w_mi2);
						}
						else if (w_Type == typeof(decimal))
						{
							w_delegate = Delegate.CreateDelegate(typeof(decD1), p_oclaGestion, w_mi2);
						}
						else
						{
							w_delegate = Delegate.CreateDelegate(typeof(D1), p_oclaGestion, w_mi2);
						}

						break;
					}
				default:
					{
						w_delegate = Delegate.CreateDelegate(typeof(D1), p_oclaGestion, w_mi2);
						break;
					}

			}
			// Registers the delegate under the column index; RemplitLigne only calls here after a
			// failed TryGetValue, so the key is new.
			_oColDelegate.Add(w_intValeur, w_delegate);
			w_intCpttest = w_intCpttest + 1;
			return w_delegate;
		}

		/// <summary>
		/// Methode permettant de créer le fichier
		/// </summary>
		/// <param name="p_strType"></param>
		/// <returns></returns>
		public virtual bool CreerFichier(string p_strType)
		{

			// For p_strType "Tache" and an empty suffix the name is export_Tache.csv; every file
			// method builds the name the same way, so they all refer to the same file.
			string w_strNomFichier = "export_" + p_strType + _strSuffixe + ".csv";


			// Closing first writes out and discards any buffer from a previous file; if that fails
			// no new file is opened.
			if (FermerFichier() == true)
			{
				try
				{
					if (File.Exists(Path.GetTempPath() + "\\\\" + w_strNomFichier)) File.Delete(Path.GetTempPath() + "\\\\" + w_strNomFichier);
					// Passing false for append truncates any file still there, and Encoding.UTF8
					// writes a byte order mark at the start.
					_stmFichier = new System.IO.StreamWriter(Path.GetTempPath() + "\\" + w_strNomFichier, false, Encoding.UTF8);
				}
				catch
				{
					// Leaving the writer null makes AjouteLigneFichier and ConstituFichier refuse
					// lines until a later CreerFichier succeeds.
					this._stmFichier = null;
					return false;
				}
				return true;
			}
			return false;
		}

		public bool Fichier_Principal_Existe(string p_strType)
		{
			// Checks Repertoire_Defaut, not the temp folder used while writing.
			string w_strNomFichier = "export_" + p_strType + _strSuffixe + ".csv";

			return File.Exists(_strRepertoireDefaut + "\\" + w_strNomFichier);
		}

		public List<claLigneImportExport> Lit_Fichier_Principal(string p_strType)
		{
			string w_strNomFichier = "export_" + p_strType + _strSuffixe + ".csv";
			System.IO.StreamReader w_oTextReader = null;

			// The list and flag are reset first, so a missing file leaves an empty list with
			// FichierPrincipalCharger false.
			_ListePrincipale = new List<claLigneImportExport>();
			_blnFichierCharger = false;
			try
			{
				if (Fichier_Principal_Existe(p_strType) == true)
				{
					// The flag is set before reading and cleared again by the catch, so it stays
					// true only when the whole file was read.
					_blnFichierCharger = true;
					w_oTextReader = System.IO.File.OpenText(_strRepertoireDefaut + "\\" + w_strNomFichier);
					do
					{
						var w_strLigne = w_oTextReader.ReadLine();
						var w_oLigne = new claLigneImportExport(_intNbColonnes);
						// Lines that Parse rejects are dropped, so list indexes count parsed rows,
						// not file lines.
						if (w_oLigne.Parse(w_strLigne) == true)
						{
							_ListePrincipale.Add(w_oLigne);
						}
					} while (!w_oTextReader.EndOfStream);
				}

			}
			catch
			{

				_ListePrincipale.Clear();
				_blnFichierCharger = false;
			}
			finally
			{
				if (w_oTextReader != null)
					w_oTextReader.Close();
			}

			// Returns the same list instance that ListePrincipale exposes.
			return _ListePrincipale;
		}

		/// <summary>
		/// Methode permettant de copier le fichier
		/// </summary>
		/// <returns></returns>
		public virtual bool CopieFichier(string p_strType)
		{
			string w_strNomFichier = "export_" + p_strType + _strSuffixe + ".csv";
			// Closing writes the buffer to the temp file before it is copied; the result of
			// closing is not checked.
			FermerFichier();
			try
			{
				// Overwrites the file in Repertoire_Defaut, then removes the temp file; any
				// failure returns false, and a failed delete leaves the copy already made in
				// place.
				File.Copy(Path.GetTempPath() + "\\" + w_strNomFichier, _strRepertoireDefaut + "\\" + w_strNomFichier, true);
				File.Delete(Path.GetTempPath() + "\\\\" + w_strNomFichier);
			}
			catch
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Methode permettant de supprimer le fichier
		/// </summary>
		/// <returns></returns>
		public virtual bool EffaceFichier(string p_strType)
		{
			string w_strNomFichier = "export_" + p_strType + _strSuffixe + ".csv";
			// The buffer is written and the writer closed before the temp file is deleted, so the
			// appended lines go with the file.
			FermerFichier();
			try
			{
				if (File.Exists(Path.GetTempPath() + "\\\\" + w_strNomFichier)) File.Delete(Path.GetTempPath() + "\\\\" + w_strNomFichier);
			}
			catch
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Methode pour ajouter une ligne au fichier
		/// </summary>
		/// <param name="p_oLigne"></param>
		/// <returns></returns>
		public bool AjouteLigneFichier(ref claLigneImportExport p_oLigne)
		{
			// The trace counter goes up even when the writer is not open and the line is refused.
			if (claGlobalInfo.ModeTrace) _intCptLignesExportees += 1;

			if (_stmFichier == null || _stmFichier.BaseStream.CanWrite == false) return false;
			// Lines accumulate in _strBuildFichier; the stream only receives them in
			// FermerFichier.
			_strBuildFichier.Append(p_oLigne.ToString());
			return true;
		}

		/// <summary>
		/// Methode qui rempli le fichier avec les element de la liste
		/// </summary>
		/// <returns></returns>
		public bool ConstituFichier(ref claAppGestionRoot p_oclaGestion)
		{
			try
			{
				// The trace count starts at the list size and Export_Entete adds one through
				// AjouteLigneFichier, so 10 rows report 11 lines.
				if (claGlobalInfo.ModeTrace) _intCptLignesExportees = _ListePrincipale.Count;
				if (_stmFichier == null || _stmFichier.BaseStream.CanWrite == false) return false;

				// Clearing first drops anything appended with AjouteLigne, so the output is
				// exactly one header plus the list rows.
				_strBuildFichier.Clear();
				Export_Entete(ref p_oclaGestion);

				for (int i = 0, loopTo = _ListePrincipale.Count - 1; i <= loopTo; i++)
				{
					_strBuildFichier.Append(_ListePrincipale[i].ToString());
				}
			}
			catch
			{

			}
			// Returns true even when an exception was swallowed; only a missing or closed writer
			// returns false.
			return true;
		}

		/// <summary>
		/// Methode pour fermer le fichier
		/// </summary>
		/// <returns></returns>
		public virtual bool FermerFichier()
		{

			try
			{
				// The whole buffer is written in one call, then the writer is closed and set to
				// null so CreerFichier can open a new one.
				if (!(_stmFichier == null) && !(_stmFichier.BaseStream == null))
				{
					_stmFichier.Write(_strBuildFichier.ToString());
					_stmFichier.Flush();
					_stmFichier.Close();
					_stmFichier = null;
				}
				// The buffer is cleared even when no writer is open, which discards lines appended
				// without a file.
				_strBuildFichier.Clear();
				if (claGlobalInfo.ModeTrace) _oBag.Trace.AjouterChrono("Nombre de lignes exportées : " + _intCptLignesExportees);
			}
			catch
			{
				// An exception while writing or closing leaves _stmFichier set, and CreerFichier
				// then refuses to open a new file.
				return false;
			}
			return true;
		}

		/// <summary>
		/// Convertit un objet en chaine
		/// </summary>
		/// <param name="p_o">Objet à convertir</param>
		/// <returns>Chaine de l'objet</returns>
		private string f_Convertit_Vers_Chaine(ref object p_o)
		{
			string w_r = string.Empty;
			// A null value becomes an empty cell.
			if (p_o == null)
			{
				return w_r;
			}
			var gt = p_o.GetType();
			if (gt == typeof(DateTime))
			{
				// The XGANTT_DATE_NULLE value becomes an empty cell.
				if (System.Convert.ToDateTime(p_o) != claGlobalInfo.XGANTT_DATE_NULLE)
				{
					// Seconds are shown only when non-zero: 14:07:30 gives dd/MM/yyyy 14:07:30 and
					// 14:07:00 gives dd/MM/yyyy 14:07. The quoted separators keep / and : whatever
					// the current culture.
					if (System.Convert.ToDateTime(p_o).Second > 0)
					{
						w_r = System.Convert.ToDateTime(p_o).ToString("dd'/'MM'/'yyyy HH':'mm':'ss");
					}
					else
					{
						w_r = System.Convert.ToDateTime(p_o).ToString("dd'/'MM'/'yyyy HH':'mm");
					}
				}
			}
			else if (gt == typeof(DateTime))
			{
				if (System.Convert.ToDateTime(p_o) != claGlobalInfo.XGANTT_DATE_NULLE)
				{
					w_r = System.Convert.ToDateTime(p_o).ToString("dd'/'MM'/'yyyy HH':'mm");
				}
			}
			else if (gt == typeof(bool))
			{
				// Booleans are written as the single letters O and N.
				if (System.Convert.ToBoolean(p_o) == true)
				{
					w_r = "O";
				}
				else
				{
					w_r = "N";
				}
			}
			else
			{
				// Every other type, including numbers, uses its own ToString, so their format
				// follows the current culture.
				w_r = p_o.ToString();
			}

			// Text that starts as RTF is turned into plain text through a RichTextBox control
			// before the replacements below.
			if (w_r.StartsWith("{\\rtf"))
			{
				RichTextBox w_ctl = new RichTextBox();
				w_ctl.Rtf = w_r;
				w_r = w_ctl.Text;
			}

			// Semicolons become colons and line feeds become %/% so a value stays within one cell
			// and one line; "a;b" followed by a line feed and "c" becomes "a:b%/%c". Carriage
			// returns are left as they are.
			return w_r.Replace(";", ":").Replace(System.Convert.ToChar(10).ToString(), "%/%");
		}

		/// <summary>
		/// The finalizer does nothing; the writer is only flushed and closed through FermerFichier.
		/// </summary>
		~claVersionExport()
		{
		}
	}
}
