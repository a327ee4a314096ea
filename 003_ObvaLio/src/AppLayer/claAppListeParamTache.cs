/*
 * Builds, filters and fills a configurable list of planning tasks. Charger deserialises a saved
 * list definition, and Completer_Table_Categories describes every selectable field as a row of the
 * field catalogue: task columns, resource groups, resources, entities, technical elements,
 * markers, process information, needs and calculation methods. Liste_Charger_Dataset resets the
 * filters, computes the date window and the import restriction, and turns each saved filter text
 * into a DataSet expression through BuildFilter before calling the inherited Fill_Liste. The
 * Fill_DataTable_Primaire override copies the matching TACHE rows and drops rows by the alert
 * options. It then completes each row with computed, joined, week-number and module-specific
 * values. The filter parser keeps its working state in instance fields, so each BuildFilter call
 * reads and overwrites them.
 */
using System;
using System.Collections.Generic;
using System.Data; // DataSet
using System.Linq;
using System.Text; // Encoding
using System.Windows.Forms; //MessageBox
using CalreVo.Kernel; // claGlobalInfo
using CalreVo.Controls;
using System.Globalization;
using System.Threading; // , CultureInfo
using System.Text.RegularExpressions;
using System.Data.SqlTypes;

namespace ObvaLio.AppLayer
{
	/// <summary>
	/// Gestion d'une liste recapitulant des taches et avec des criteres de filtrage d'affichage.
	/// </summary>
	public class claAppListeParamTache : claAppListeParamRoot
	{

		/// <summary>
		/// Relays the progress steps raised by the exporter during Exporter. f_ProcessingEvent
		/// re-raises them with this list as sender and does nothing when no handler is attached.
		/// </summary>
		public event VSProcessingStepEventHandler ProcessingStep;

		#region attributs

		/// <summary>
		/// Deserialised list definition holding columns, sorts, filters, options, time restriction
		/// and print settings. Charger replaces it. Liste_Calculer_Periode,
		/// Liste_Calculer_Dernier_Import, the sort helpers and Liste_Charger_Dataset read it
		/// without a null test, so Charger (or the Origine setter) must run before a load.
		/// f_Completer_Filtre_Primaire and Fill_DataTable_Primaire do test it for null.
		/// </summary>
		private claXMLListeParamTache _oXML_Origine;
		private claXMLListeParamTacheOptions _oOptions;

		// Restriction : (intervalle fixe)
		private DateTime _Restriction_Date_Debut = DateTime.MinValue;
		/// <summary>
		/// Both bounds default to DateTime.MinValue and DateTime.MaxValue, which
		/// f_Completer_Filtre_Primaire reads as "no bound on this side". Liste_Calculer_Periode
		/// overwrites both at the start of every load, so values set from outside only last until
		/// the next Liste_Charger_Dataset.
		/// </summary>
		private DateTime _Restriction_Date_Fin = DateTime.MaxValue;

		// Restriction : Groupe ressources
		private List<string> _Liste_Groupes_Ressource = new List<string>();
		// Restriction : Ressources
		private List<string> _Liste_Ressources = new List<string>();
		// Restriction : Taches
		private List<long> _Liste_Taches = new List<long>();

		// Restriction : Options 
		private bool _Flag_Activer_Transition;
		/// <summary>
		/// True only when the planning type is Industrie (set in the constructor). When false,
		/// Completer_Table_Categories skips the technical element group entirely, so no technical
		/// element field can be chosen or filtered.
		/// </summary>
		protected bool _Flag_Activer_Elements_Techniques;
		/// <summary>
		/// Read once from the registry in the constructor. When true, ft_Completer_Table_Groupes
		/// does not create the REALISE and ACTUALISE sub-groups under NODE_QTE_DUREE.
		/// </summary>
		private bool _Flag_Masquer_Realise;
		/// <summary>
		/// When false, f_Completer_Filtre_Primaire adds FLAG_TACHE_A_PLANIFIER = False to the
		/// primary filter. Liste_Charger_Dataset copies the definition option Inclure_Non_Planifie
		/// into it before each load.
		/// </summary>
		private bool _Flag_Inclure_Non_Planifie;

		// Delegate for user fonction
		private Dictionary<string, Delegate> DelegateTag = new Dictionary<string, Delegate>();
		/// <summary>
		/// Signature of Calcul_Num_Semaine. f_CallFonction stores one delegate per function name in
		/// DelegateTag the first time that name is requested, then reuses it for every later row.
		/// </summary>
		private delegate short del_Calcul_Num_Semaine(System.DateTime pDate);

		/// <summary>
		/// Display positions of the top-level groups in the field tree. ft_Completer_Table_Groupes
		/// assigns them, and the entity, technical element, process information, need and marker
		/// builders read them afterwards, so the groups builder has to run first.
		/// </summary>
		protected int _Ordre_Node_Entite;
		protected int _Ordre_Node_IP;
		protected int _Ordre_Node_Element_Technique;
		protected int _Ordre_Node_Marqueur;
		protected int _Ordre_Node_Libelle_Conditionnel;
		/// <summary>
		/// Task ids of the last import, supplied by the caller through Liste_DenierImport.
		/// Liste_Calculer_Dernier_Import turns them into the task restriction when the definition's
		/// Uniq_Import option is set.
		/// </summary>
		private List<long> _lstTachesDernierImport;

		/// <summary>
		/// Definition row found by Charger. While it is set, Nom_Liste returns its
		/// LIB_LISTE_PARAMETRABLE rather than _strNomListe.
		/// </summary>
		private dsListeParametrable0.LISTE_PARAMETRABLERow _RowListe;
		private string _strNomListe;

		// Restriction : valeur entree par formulaire:
		//	Filtre sur la tache, ( format type requete SQL.)
		//	Filtre sur la ressource, ( format type requete SQL.)
		protected dsListeConfig.dtListeChampDataTable _dt_Champs;
		//	Tableau de champs tache, annexe, et calcule.
		private dsListeConfig.dtListeChampRow[] _Tab_champs_tache;
		/// <summary>
		/// Both arrays are built in Fill_DataTable_Primaire from the checked or required catalogue
		/// rows and sorted by PickerPosition. _Tab_champs_tache holds fields copied straight from
		/// the TACHE row, and _Tab_champs_annexes holds fields whose value is fetched through a
		/// join table. Refresh_Datarow_Liste walks them too, so it only works after a load has
		/// filled them.
		/// </summary>
		private dsListeConfig.dtListeChampRow[] _Tab_champs_annexes;

		// Attributs pour l'utilisation du ChartFilterTextBoxEngine
		private CalreVo.Controls.eFilterTextBoxEngine _Engine = CalreVo.Controls.eFilterTextBoxEngine.DataSet;
		/// <summary>
		/// Filter tokens for the current engine, set by f_Preparer_selon_moteur at the start of
		/// each BuildFilter. With the DataSet engine and no cast, the joker is "*" and booleans
		/// compare with True and False.
		/// </summary>
		private string _Engine_Joker = string.Empty;
		/// <summary>
		/// When non-empty, f_Construire_filtrage_1_colonne prefixes every column as alias.[name].
		/// </summary>
		private string _TableAlias = string.Empty;
		private string _Engine_True = string.Empty;
		private string _Engine_False = string.Empty;

		// Argument passé lors de la création du croquis du FilterTextbox.
		private bool _ColumnCast = false;
		/// <summary>
		/// Column type and name of the filter being parsed. BuildFilter sets both on every call,
		/// and all the builders below read them, including _ColumnName split on ";" for
		/// multi-column filters.
		/// </summary>
		private CalreVo.Controls.eFilterTextBoxColumnType _ColumnType;
		private string _ColumnName = "";

		/// <summary>
		/// Text being parsed. BuildFilter strips a previous error flag from it first and appends
		/// _FilterErrorFlag again when the text fails to parse.
		/// </summary>
		private string _Boxtext;
		/// <summary>
		/// Expression produced by the last BuildFilter call. It is empty when the text is blank or
		/// invalid, and Filtres_Construire_SQL reads it right after the call.
		/// </summary>
		private string _Filter = "";
		/// <summary>
		/// Marker appended to an invalid filter text and removed before the next parse, so a
		/// flagged text can be parsed again as typed.
		/// </summary>
		private string _FilterErrorFlag = " (?)";
		/// <summary>
		/// Relation and parent column used instead of the bracketed column name when
		/// _blnRelationActive is true, giving " Parent(relation).column".
		/// </summary>
		private string _strRelationName = null;
		private string _strColumnRelationName = null;
		/// <summary>
		/// Date format used for literals only with the SQLServer engine and column casting.
		/// </summary>
		private string _SQLDateFormat = "";
		/// <summary>
		/// Date-part letter of the expression being parsed: A or Y for year, Q or T for quarter, M
		/// for month. f_Construire_filtrage_simple_numeric_date resets it to '\0', and
		/// f_Analyser_Dates_SQL fixes it at the first letter it sees, so a second, different letter
		/// makes the expression fail.
		/// </summary>
		private char _DatePartCharacter;
		/// <summary>
		/// Value standing in for an empty date or number. A bare "=" or "&lt;&gt;" is completed
		/// with it, and operands shorter than two characters become this date.
		/// </summary>
		private DateTime _MinDate = new DateTime(1900, 1, 1);
		/// <summary>
		/// When true, f_Construire_filtrage_1_colonne reads the value through the parent relation
		/// rather than a column of the filtered table.
		/// </summary>
		private bool _blnRelationActive;
		private bool _blnCaseSensitive;
		/// <summary>
		/// When false, a plain text without jokers becomes a prefix LIKE ("abc" gives LIKE 'abc*');
		/// when true, it becomes an exact equality.
		/// </summary>
		private bool _DefaultOperatorIsEqual;

		#endregion

		public claXMLListeParamTache Origine
		{
			get { return _oXML_Origine; }
			set { _oXML_Origine = value; }
		}

		/// <summary> Restriction sur l'affichage (Borne deebut)
		///	Tache dont le date de fin soit après cette valeur.
		///	=> Date_Min = MinValue
		/// </summary>
		public DateTime Restriction_Date_Debut
		{
			get { return _Restriction_Date_Debut; }
			set { _Restriction_Date_Debut = value; }
		}

		/// <summary> Restriction sur l'affichage (borne fin)
		///	Tache dont la date de début soit avant cette valeur.
		///	=> Date_Max = MaxValue
		/// </summary>
		public DateTime Restriction_Date_Fin
		{
			get { return _Restriction_Date_Fin; }
			set { _Restriction_Date_Fin = value; }
		}

		/// <summary> Restriction sur les groupes de ressources
		/// Par défaut aucune restriction (Vide)
		/// </summary>
		public List<string> Liste_Groupes_Ressource
		{
			get { return _Liste_Groupes_Ressource; }
			set { _Liste_Groupes_Ressource = value; }
		}

		/// <summary> Restriction sur les ressources
		/// Par défaut aucune restriction (Vide)
		/// </summary>
		public List<string> Liste_Ressources
		{
			get { return _Liste_Ressources; }
			set { _Liste_Ressources = value; }
		}

		/// <summary> Restriction sur les numeros de taches
		/// Par défaut aucune restriction (Vide)
		/// </summary>
		public List<long> Liste_Taches
		{
			get { return _Liste_Taches; }
			set { _Liste_Taches = value; }
		}

		///<summary>Options de filtrage et d'affichage fournies par l'appelant par les champs de filtres booléens</summary>
		public claXMLListeParamTacheOptions Options
		{
			get { return _oOptions; }
			set { _oOptions = value; }
		}

		///<summary>Controle si les taches sans date de debut et de fin et/ou sans quantite sont considerees dans l'affichage.</summary>
		public bool Flag_Inclure_Non_Planifie
		{
			get { return _Flag_Inclure_Non_Planifie; }
			set { _Flag_Inclure_Non_Planifie = value; }
		}

		/// <summary>
		/// Task ids of the last import, set by the caller and read by
		/// Liste_Calculer_Dernier_Import. It starts as an empty list from the constructor.
		/// </summary>
		public List<long> Liste_DenierImport
		{
			get { return _lstTachesDernierImport; }
			set { _lstTachesDernierImport = value; }
		}

		/// <summary>
		/// After Charger, the getter returns the stored list label, and a value assigned through
		/// the setter only shows again when _RowListe is null.
		/// </summary>
		public string Nom_Liste
		{
			get
			{
				if (_RowListe != null)
				{
					return _RowListe.LIB_LISTE_PARAMETRABLE;
				}
				else
				{
					return _strNomListe;
				}
			}
			set { _strNomListe = value; }
		}

		#region Constructeur

		// Constructeur 
		public claAppListeParamTache(claBag p_oBag, ClaAppPlanning p_oPlanning)
			: base(p_oBag, p_oPlanning)
		{
			// File-name prefix handed to the base class for this kind of list.
			_Nom_Fichier = "listechamptache_";

			// The registry value is unboxed as bool, so the key must hold a boolean. Its value
			// fixes for this instance's lifetime whether the realised and updated quantity groups
			// exist.
			_Flag_Masquer_Realise = (bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Masquer_Saisie_Qte_Realisee);

			//	les elements techniques ne sont actives que dans le contexte industriel
			_Flag_Activer_Elements_Techniques = _oPlanning.Type_Planning == eTypePlanning.Industrie;

			// Starts empty so Liste_Calculer_Dernier_Import can read Count even when the caller
			// never supplies an import list.
			_lstTachesDernierImport = new List<long>();
			_strNomListe = string.Empty;
		}

		/// <summary>
		/// Charger une liste parametrable
		/// </summary>
		/// <param name="p_lngId"></param>
		/// <returns></returns>
		public bool Charger(int p_lngId)
		{
			claXmlStream oXmlStream;

			oXmlStream = new claXmlStream();
			_oXML_Origine = new claXMLListeParamTache();

			// An unknown id returns false. By then _oXML_Origine has already been replaced with an
			// empty definition, so a failed Charger leaves no previous definition in place.
			_RowListe = _oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.FindByID_LISTE_PARAMETRABLE(p_lngId);
			if (_RowListe == null)
				return false;

			// Deserialiser takes its target by ref as object, so the result is read back through
			// oDesserialise and cast. The stored SERIALIZE text must describe a
			// claXMLListeParamTache, or the cast throws.
			object oDesserialise = _oXML_Origine;
			oXmlStream.Deserialiser(_RowListe.SERIALIZE, ref oDesserialise);
			_oXML_Origine = (claXMLListeParamTache)oDesserialise;

			// Appends the definition's resource codes to _Liste_Ressources without clearing it.
			// Repeated codes only lengthen the IN list built later and select the same rows.
			f_Liste_Charger_Ressource();

			return true;
		}

		/// <summary>
		/// on construit une liste de ressources à partir du filtre des ressources défini dans le xml.
		/// </summary>
		private void f_Liste_Charger_Ressource()
		{
			// Ajouter les liste des ressources au parent.
			foreach (string strCodeRessource in _oXML_Origine.Liste_Ressources)
			{
				_Liste_Ressources.Add(strCodeRessource);
			} // foreach (string str_Ressource in _oXML_Origine.Liste_Ressources)
		}

		#endregion

		#region Export

		/// <summary>
		/// Attaches this instance's handlers to a new exporter for one automatic export, stamps the
		/// report with the current time, and detaches the handlers once the export returns. The
		/// exporter's own result is returned unchanged.
		/// </summary>
		public bool Exporter(eModeExportAutomatique p_eModeExport)
		{
			bool blnResultat;

			claAppExportDataListeParamTache oListeExporter = new claAppExportDataListeParamTache(this);
			oListeExporter.ProcessingStep += f_ProcessingEvent;
			oListeExporter.MessageErreur += f_MessageErreurEvent;

			oListeExporter.Date_Rapport = DateTime.Now;
			blnResultat = oListeExporter.ExportAutomatiqueListe(p_eModeExport);
			oListeExporter.ProcessingStep -= f_ProcessingEvent;
			oListeExporter.MessageErreur -= f_MessageErreurEvent;

			return blnResultat;
		}

		///<summary>Journaliser les erreurs survenues lors de l'export de la liste</summary>
		private void f_MessageErreurEvent(ref string p_Message, string p_strTitre)
		{
			// Writes the export error to the log with the list name and the message. The title
			// parameter and the ref message are left unused and unchanged.
			_oBag.AjouterJournal(_oBag.Local.GetText(Asy.Id_Res, "_#1808", "Erreur lors de l'export de la liste %1%/%2", Nom_Liste, p_Message), 0);
		}

		private void f_ProcessingEvent(object sender, VSProcessingStepEventArgs e)
		{
			// Re-raises only when someone subscribed, with this list as sender and the exporter's
			// arguments unchanged.
			if (ProcessingStep != null)
			{
				ProcessingStep(this, e);
			}
		}

		#endregion

		// Initialiser les contenants
		private void Creer_Dataset()
		{
			// Every load starts from a new DataSet holding one empty table named dt_liste, so rows
			// of a previous load are not reused.
			_ds_Liste = new DataSet();
			// Cree la tables
			_ds_Liste.Tables.Add(new DataTable("dt_liste"));
		}

		#region Dataset remplissage

		/// <summary>
		/// Order matters. ft_Completer_Table_Categories_Num_Semaine copies only the date fields
		/// present at that moment, so fields added later get their week-number twin from
		/// f_Completer_Zone_Parametrable or the marker builder. ft_Completer_Table_Groupes must
		/// precede the entity, technical element, marker, process and need builders because it
		/// assigns the _Ordre_Node_* positions they pass when creating their groups.
		/// </summary>
		protected override void Completer_Table_Categories()
		{
			ft_Completer_Table_Categories_Num_Semaine();
			ft_Completer_Table_Groupes();
			f_Desactiver_Categories_sans_groupe();
			ft_Completer_Table_Categories_ZP_Tache();
			ft_Completer_Table_Categories_Ressources();
			ft_Completer_Table_Categories_Entites();
			if (_Flag_Activer_Elements_Techniques)
				ft_Completer_Table_Categories_Elements_Techniques();
			ft_Completer_Table_Categories_Marqueurs();
			f_Completer_Table_Categories_Info_Process();
			ft_Completer_Table_Categories_Methodes_Calcul();
			f_Completer_Table_Categories_Besoin();
		}

		/// <summary>
		/// Adds an Integer twin named FIELD_NS for each Date or DateTime field, with Extension
		/// Calcul_Num_Semaine and Org_Field pointing at the source. Example: a date at picker
		/// position 12 gives a twin at 12.1 that requires the date plus whatever the date itself
		/// required, so the twin sorts right after its source.
		/// </summary>
		protected void ft_Completer_Table_Categories_Num_Semaine()
		{
			dsListeConfig.dtListeChampRow oRow;

			List<dsListeConfig.dtListeChampRow> lstRow = new List<dsListeConfig.dtListeChampRow>();
			// Copies are collected in lstRow and added after this loop, because adding rows to
			// dtListeChamp while enumerating its Rows would break the enumerator.
			foreach (dsListeConfig.dtListeChampRow row in _dsListeConfig.dtListeChamp.Rows)
			{
				if (row.id_Style == (int)eSchemaStyleChampListe.Date || row.id_Style == (int)eSchemaStyleChampListe.DateTime)
				{
					oRow = (dsListeConfig.dtListeChampRow)_dsListeConfig.dtListeChamp.NewRow();
					// Copying ItemArray carries over every setting of the source (join table,
					// widths, flags, parameter type) before the overrides below change style,
					// name, captions and function.
					oRow.ItemArray = row.ItemArray;

					oRow.id_Style = (int)eSchemaStyleChampListe.Integer;
					oRow.PickerPosition = oRow.PickerPosition + 0.1m;
					oRow.FieldName = oRow.FieldName + "_NS";
					oRow.LongName = oRow.LongName + _oBag.Local.GetText(Asy.Id_Res, "_#1170", " (Numéro de semaine)");
					oRow.HeaderText = _oBag.Local.GetText(Asy.Id_Res, "_#1171", "Semaine ") + oRow.HeaderText;
					oRow.Extension = "Calcul_Num_Semaine";
					oRow.Org_Field = row.FieldName;
					oRow.CalcExpression = string.Empty;
					oRow.RequiredFields = row.FieldName;
					// RequiredFields is a ";" separated list. The source field goes first so the
					// date is always loaded whenever its week number is.
					if (row.RequiredFields.Trim().Length > 0)
					{
						oRow.RequiredFields = oRow.RequiredFields + ";" + row.RequiredFields;
					}
					lstRow.Add(oRow);
				}
			}
			foreach (dsListeConfig.dtListeChampRow row in lstRow)
			{
				if (!_dsListeConfig.dtListeChamp.Columns.Contains(row.FieldName))
				{
					_dsListeConfig.dtListeChamp.AdddtListeChampRow(row);
				}
			}
			lstRow.Clear();
			lstRow = null;
		}

		/// <summary>
		/// Creer les groupes (noeuds) principaux de l'arborescence des champs.
		/// </summary>
		protected void ft_Completer_Table_Groupes()
		{
			string strRoot;
			string strLabelRessource, strLabelGroupeRessource;

			Schema_Ajouter_1_Groupe("", "TACHE", _oLocal.GetText(Asy.Id_Res, "_#0445", "Informations générales sur la tâche"), 1);

			// These slots are only recorded here. Their groups are created later by their own
			// builders, leaving positions 2 to 5 between TACHE (1) and ALERTE (6). Process
			// information and needs both use _Ordre_Node_IP, so they share slot 4.
			_Ordre_Node_Entite = 2;
			_Ordre_Node_Element_Technique = 3;
			_Ordre_Node_IP = 4;
			_Ordre_Node_Marqueur = 5;

			Schema_Ajouter_1_Groupe("", "ALERTE", _oLocal.GetText(Asy.Id_Res, "_#0454", "Alertes"), 6);

			// Ressources et operations
			strRoot = "NODE_RESSOURCE";
			// Industrial planning uses fixed captions for section, machine and operation. Other
			// planning types take the captions from the registry.
			if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
			{
				Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1456", "Machine et opération"), 7);
				Schema_Ajouter_1_Groupe(strRoot, "GROUPE_RESSOURCE", _oLocal.GetText(Asy.Id_Res, "_#0087", "Section"), 701);
				Schema_Ajouter_1_Groupe(strRoot, "RESSOURCE", _oLocal.GetText(Asy.Id_Res, "_#0090", "Machine"), 702);
				Schema_Ajouter_1_Groupe(strRoot, "ACTIVITE", _oLocal.GetText(Asy.Id_Res, "_#0451", "Opération"), 703);
			}
			else
			{
				// Outside industrial planning, the root node and the RESSOURCE group both take the
				// registry's resource label, and GROUPE_RESSOURCE takes the group label.
				strLabelRessource = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource);
				Schema_Ajouter_1_Groupe("", strRoot, strLabelRessource, 7);
				strLabelGroupeRessource = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource);
				Schema_Ajouter_1_Groupe(strRoot, "GROUPE_RESSOURCE", strLabelGroupeRessource, 701);
				strLabelRessource = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource);
				Schema_Ajouter_1_Groupe(strRoot, "RESSOURCE", strLabelRessource, 702);
				Schema_Ajouter_1_Groupe(strRoot, "ACTIVITE", _oLocal.GetText(Asy.Id_Res, "_#0451", "Opération"), 703);
			}

			// Quantites et durees
			strRoot = "NODE_QTE_DUREE";
			// Only industrial planning gets the OPERATOIRE sub-group (802). Both branches create
			// PREVU at 801.
			if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
			{
				Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1457", "Quantités, durées et cadences"), 8);
				Schema_Ajouter_1_Groupe(strRoot, "PREVU", _oLocal.GetText(Asy.Id_Res, "_#0446", "Prévu"), 801);
				Schema_Ajouter_1_Groupe(strRoot, "OPERATOIRE", _oLocal.GetText(Asy.Id_Res, "_#1455", "Opératoire"), 802);
			}
			else
			{
				Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1458", "Durées"), 8);
				Schema_Ajouter_1_Groupe(strRoot, "PREVU", _oLocal.GetText(Asy.Id_Res, "_#0446", "Prévu"), 801);
			}

			// REALISE (803) and ACTUALISE (804) are added under NODE_QTE_DUREE whatever the
			// planning type, unless the registry hides the realised quantity.
			if (!_Flag_Masquer_Realise)
			{
				Schema_Ajouter_1_Groupe(strRoot, "REALISE", _oLocal.GetText(Asy.Id_Res, "_#0447", "Réalisé"), 803);
				Schema_Ajouter_1_Groupe(strRoot, "ACTUALISE", _oLocal.GetText(Asy.Id_Res, "_#0448", "Actualisé"), 804);
			}

			// Contraintes
			strRoot = "NODE_CONTRAINTE";
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1459", "Contraintes"), 9);
			Schema_Ajouter_1_Groupe(strRoot, "CONTRAINTE_DEBUT", _oLocal.GetText(Asy.Id_Res, "_#0452", "Contraintes - début au plus tôt"), 901);
			Schema_Ajouter_1_Groupe(strRoot, "CONTRAINTE_FIN", _oLocal.GetText(Asy.Id_Res, "_#0453", "Contraintes - fin au plus tard"), 902);

			// Libelles conditionnels
			strRoot = "NODE_METHODE_CALCUL";
			// The fields of this node are created later by
			// ft_Completer_Table_Categories_Methodes_Calcul, which adds them under
			// NODE_METHODE_CALCUL.
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1551", "Libellés conditionnels"), 10);
		}

		/// <summary>
		/// Ajouter les zones parametrables de la tache (1 a 10).
		/// </summary>
		protected void ft_Completer_Table_Categories_ZP_Tache()
		{
			// Each call creates a field only when the registry label for that slot is not blank,
			// so a list offers from 0 to 10 task parameter fields. The empty code column is enough
			// because the TACHE join reads values by the row's ID_TACHE.
			f_Completer_Table_Categories_Param_Registre("", 1, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_1, eCleSysRegistre_Taches.Type_Parametrable_1);
			f_Completer_Table_Categories_Param_Registre("", 2, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_2, eCleSysRegistre_Taches.Type_Parametrable_2);
			f_Completer_Table_Categories_Param_Registre("", 3, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_3, eCleSysRegistre_Taches.Type_Parametrable_3);
			f_Completer_Table_Categories_Param_Registre("", 4, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_4, eCleSysRegistre_Taches.Type_Parametrable_4);
			f_Completer_Table_Categories_Param_Registre("", 5, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_5, eCleSysRegistre_Taches.Type_Parametrable_5);
			f_Completer_Table_Categories_Param_Registre("", 6, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_6, eCleSysRegistre_Taches.Type_Parametrable_6);
			f_Completer_Table_Categories_Param_Registre("", 7, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_7, eCleSysRegistre_Taches.Type_Parametrable_7);
			f_Completer_Table_Categories_Param_Registre("", 8, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_8, eCleSysRegistre_Taches.Type_Parametrable_8);
			f_Completer_Table_Categories_Param_Registre("", 9, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_9, eCleSysRegistre_Taches.Type_Parametrable_9);
			f_Completer_Table_Categories_Param_Registre("", 10, "TACHE", eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_10, eCleSysRegistre_Taches.Type_Parametrable_10);
		}

		/// <summary>
		/// Ajouter les champs des groupes de ressources et des ressources.
		/// </summary>
		protected void ft_Completer_Table_Categories_Ressources()
		{
			string strRoot, strZoneCode, strZoneLibelle, strLabel;
			dsListeConfig.dtListeChampRow oRow;
			// Resource fields get picker positions 301, 302 and 303 through this counter. Group
			// fields keep whatever position Schema_Ajouter_1_Champ gave them.
			int intPosition = 300;

			// Groupes de ressources
			strRoot = "GROUPE_RESSOURCE";
			strZoneCode = "COD_GROUPE_RESSOURCE";
			strZoneLibelle = "LIB_GROUPE_RESSOURCE";

			// In service mode the captions come from the registry resource labels. Otherwise fixed
			// section texts are used, with a separate header text for the code field.
			if (_oPlanning.Mode_Service)
			{
				strLabel = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource);
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneCode, strLabel);
			}
			else
			{
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneCode, _oLocal.GetText(Asy.Id_Res, "_#0087", "Section"), _oLocal.GetText(Asy.Id_Res, "_#0088", "Code section"));
			}
			// The code field names itself as join key and has JoinPickerOnly set. That keeps it in
			// _Tab_champs_tache, so its value is copied from the task row while the
			// GROUPE_RESSOURCE join still describes where codes come from.
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "GROUPE_RESSOURCE";
			oRow.JoinDataColumn = strZoneLibelle;
			oRow.JoinPickerOnly = true;

			if (_oPlanning.Mode_Service)
			{
				strLabel = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource);
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneLibelle, strLabel);
			}
			else
			{
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneLibelle, _oLocal.GetText(Asy.Id_Res, "_#0089", "Libellé section"));
			}
			// The label is looked up in GROUPE_RESSOURCE by the task's COD_GROUPE_RESSOURCE value,
			// through the GROUPE_RESSOURCE case of f_Completer_Row_data_Annexe. Tasks without a
			// group pass an empty key.
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "GROUPE_RESSOURCE";
			oRow.JoinDataColumn = strZoneLibelle;
			oRow.Width = 130;

			if (_oPlanning.Mode_Service)
			{
				strLabel = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource);
				oRow = Schema_Ajouter_1_Champ(strRoot, "NUM_ORDRE_GROUPE_RESSOURCE", _oLocal.GetText(Asy.Id_Res, "_#1111", "Numéro d'ordre des %1", strLabel));
				oRow.HeaderText = _oLocal.GetText(Asy.Id_Res, "_#1112", "Ordre %1", strLabel);
			}
			else
			{
				oRow = Schema_Ajouter_1_Champ(strRoot, "NUM_ORDRE_GROUPE_RESSOURCE", _oLocal.GetText(Asy.Id_Res, "_#1113", "Numéro d'ordre des sections"));
				oRow.HeaderText = _oLocal.GetText(Asy.Id_Res, "_#1114", "Ordre sections");
			}
			// Order number of the group read from its ORDRE column. It is typed Integer and cannot
			// be filtered.
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "GROUPE_RESSOURCE";
			oRow.JoinDataColumn = "ORDRE";
			oRow.id_Style = (int)eSchemaStyleChampListe.Integer;
			oRow.FilterEnabled = false;

			// Ressources
			strRoot = "RESSOURCE";
			strZoneCode = "COD_RESSOURCE";
			strZoneLibelle = "LIB_RESSOURCE";

			if (_oPlanning.Mode_Service)
			{
				strLabel = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Ressource);
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneCode, strLabel);
			}
			else
			{
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneCode, _oLocal.GetText(Asy.Id_Res, "_#0090", "Machine"), _oLocal.GetText(Asy.Id_Res, "_#0091", "Code machine"));
			}
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "RESSOURCE";
			oRow.JoinDataColumn = strZoneLibelle;
			oRow.JoinPickerOnly = true;
			// Incremented before each assignment, so the code field gets 301, the label 302 and
			// the order number 303.
			intPosition++;
			oRow.PickerPosition = (decimal)intPosition;

			if (_oPlanning.Mode_Service)
			{
				strLabel = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Ressource);
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneLibelle, strLabel);
			}
			else
			{
				oRow = Schema_Ajouter_1_Champ(strRoot, strZoneLibelle, _oLocal.GetText(Asy.Id_Res, "_#0092", "Libellé machine"));
			}
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "RESSOURCE";
			oRow.JoinDataColumn = strZoneLibelle;
			oRow.Width = 130;
			intPosition++;
			oRow.PickerPosition = (decimal)intPosition;

			if (_oPlanning.Mode_Service)
			{
				strLabel = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Ressource);
				oRow = Schema_Ajouter_1_Champ(strRoot, "NUM_ORDRE_RESSOURCE", _oLocal.GetText(Asy.Id_Res, "_#1111", "Numéro d'ordre des %1", strLabel));
				oRow.HeaderText = _oLocal.GetText(Asy.Id_Res, "_#1112", "Ordre %1", strLabel);
			}
			else
			{
				oRow = Schema_Ajouter_1_Champ(strRoot, "NUM_ORDRE_RESSOURCE", _oLocal.GetText(Asy.Id_Res, "_#1115", "Numéro d'ordre des machines"));
				oRow.HeaderText = _oLocal.GetText(Asy.Id_Res, "_#1116", "Ordre machines");
			}
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "RESSOURCE";
			oRow.JoinDataColumn = "ORDRE";
			oRow.id_Style = (int)eSchemaStyleChampListe.Integer;
			oRow.FilterEnabled = false;
			intPosition++;
			oRow.PickerPosition = (decimal)intPosition;

			// Zones parametrables de la ressource
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 1, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_1, eCleSysRegistre_Ressource.Type_Param_1);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 2, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_2, eCleSysRegistre_Ressource.Type_Param_2);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 3, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_3, eCleSysRegistre_Ressource.Type_Param_3);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 4, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_4, eCleSysRegistre_Ressource.Type_Param_4);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 5, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_5, eCleSysRegistre_Ressource.Type_Param_5);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 6, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_6, eCleSysRegistre_Ressource.Type_Param_6);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 7, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_7, eCleSysRegistre_Ressource.Type_Param_7);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 8, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_8, eCleSysRegistre_Ressource.Type_Param_8);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 9, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_9, eCleSysRegistre_Ressource.Type_Param_9);
			f_Completer_Table_Categories_Param_Registre(strZoneCode, 10, "RESSOURCE", eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Lib_Param_10, eCleSysRegistre_Ressource.Type_Param_10);
		}

		/// <summary>
		/// Ajouter un champ parametrable dont le libelle et le type sont lus dans le registre.
		/// </summary>
		private void f_Completer_Table_Categories_Param_Registre(string p_CodColumn, int p_NumParam, string p_TypeDonnee, Enum p_SousChapitre, Enum p_Cle_Registre_Libelle, Enum p_Cle_Registre_Type)
		{
			// Creates one parameter field when the registry label of the slot is not blank. The
			// field key comes from BuildUniqueKey("PARAM", type, 0, slot), and the value column is
			// DONNEE_PARAM_<slot>. Example: slot 3 of RESSOURCE joins on the task's resource code
			// and reads DONNEE_PARAM_3. The registry type becomes TypeZoneParam, which the style
			// conversion and the companion builder then decode.
			string strKey;
			string strLibelle = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, p_SousChapitre, p_Cle_Registre_Libelle);
			dsListeConfig.dtListeChampRow oRow;
			// The registry type value is unboxed as long before narrowing through int to
			// eNumTypeZone, so it must be stored as a long.
			eNumTypeZone eTypeZone = (eNumTypeZone)(int)(long)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, p_SousChapitre, p_Cle_Registre_Type);

			if (strLibelle.Trim().Length > 0)
			{
				strKey = claZoneDonnee.BuildUniqueKey("PARAM", p_TypeDonnee, 0, p_NumParam);
				oRow = Schema_Ajouter_1_Champ(p_TypeDonnee, strKey, strLibelle);
				oRow.CodColumn = p_CodColumn;
				oRow.JoinTable = p_TypeDonnee;
				oRow.JoinDataColumn = "DONNEE_PARAM_" + p_NumParam.ToString();
				oRow.TypeZoneParam = (int)eTypeZone;

				f_Convert_TypeZone_to_IdStyle(ref oRow);
				// The parameter field never gets a picker of its own.
				// f_Completer_Zone_Parametrable may add a separate _PICKER companion for reference
				// data.
				oRow.PickerEnabled = false;

				f_Completer_Zone_Parametrable(ref oRow);
			}
		}

		/// <summary>
		/// Creer un groupe par entite avec son code, son libelle et ses zones parametrables.
		/// </summary>
		protected void ft_Completer_Table_Categories_Entites()
		{
			// Creates one sub-group per non-deleted CONFIG_ENTITE row, keyed BuildKey("ENTITE",
			// n), holding the code, the label and up to ten parameter fields. Every field of
			// entity n carries NumDonnee n and joins on the entity code column, so the ENTITE case
			// of f_Completer_Row_data_Annexe reads values with (n, code, column).
			string strRoot, strKey, strZoneParam, strZoneCode, strZoneLibelle, strTypeEntite;
			int intNumEntite;
			dsListeConfig.dtListeChampRow oRow;

			// Créer le node proprement dit
			strRoot = "ENTITE";
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#0455", "Entités"), _Ordre_Node_Entite);

			foreach (dsConfigEntite0.CONFIG_ENTITERow row_entite in _oPlanning.dsConfigEntite.CONFIG_ENTITE.Rows)
			{
				if (row_entite.RowState != DataRowState.Deleted)
				{
					strTypeEntite = "ENTITE";
					intNumEntite = row_entite.NUM_ENTITE;
					strKey = claStrDonnee.BuildKey(strTypeEntite, intNumEntite);
					Schema_Ajouter_1_Groupe(strRoot, strKey, row_entite.LABEL_ENTITE);

					// Code de l'entite
					strZoneCode = claZoneDonnee.BuildUniqueKey("COD", strTypeEntite, intNumEntite, 0);
					oRow = Schema_Ajouter_1_Champ(strKey, strZoneCode, row_entite.LABEL_COD_ENTITE);
					oRow.CodColumn = strZoneCode;
					oRow.JoinTable = "ENTITE";
					oRow.NumDonnee = (short)intNumEntite;
					oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", strTypeEntite);
					oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", strTypeEntite);
					// JoinPickerOnly keeps the entity code among the direct fields, so it is
					// copied from the task row. The label and the parameters use that code as
					// their join key.
					oRow.JoinPickerOnly = true;

					// Libelle de l'entite
					strZoneLibelle = claZoneDonnee.BuildUniqueKey("LIB", strTypeEntite, intNumEntite, 0);
					oRow = Schema_Ajouter_1_Champ(strKey, strZoneLibelle, row_entite.LABEL_LIB_ENTITE);
					oRow.CodColumn = strZoneCode;
					oRow.JoinTable = "ENTITE";
					oRow.NumDonnee = (short)intNumEntite;
					oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", strTypeEntite);
					oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", strTypeEntite);
					oRow.Width = 130;
					// Labels cannot be filtered. Users filter on the code field instead.
					oRow.FilterEnabled = false;

					// Ajoute la liste des paramètres à suivre.
					for (int intNumZone = 1; intNumZone <= 10; intNumZone++)
					{
						// Only slots whose label is not empty produce a field. Each one reads
						// DONNEE_PARAM_<slot> for this entity and gets its style from its
						// TYPE_PARAM.
						if (row_entite.get_LABEL_PARAM(intNumZone).Length > 0)
						{
							strZoneParam = claZoneDonnee.BuildUniqueKey("PARAM", strTypeEntite, intNumEntite, intNumZone);
							oRow = Schema_Ajouter_1_Champ(strKey, strZoneParam, row_entite.get_LABEL_PARAM(intNumZone));
							oRow.CodColumn = strZoneCode;
							oRow.JoinTable = "ENTITE";
							oRow.NumDonnee = (short)intNumEntite;
							oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", strTypeEntite);
							oRow.JoinDataColumn = "DONNEE_PARAM_" + intNumZone.ToString();
							oRow.TypeZoneParam = row_entite.get_TYPE_PARAM(intNumZone);

							f_Convert_TypeZone_to_IdStyle(ref oRow);
							oRow.PickerEnabled = false;

							f_Completer_Zone_Parametrable(ref oRow);
						}
					}
				}
			}
		}

		/// <summary>
		/// Creates the technical element group at slot _Ordre_Node_Element_Technique and one
		/// sub-group per non-deleted CONFIG_ELEMENT_TECHNIQUE row. Completer_Table_Categories only
		/// calls this for industrial planning.
		/// </summary>
		private void ft_Completer_Table_Categories_Elements_Techniques()
		{
			string strRoot;

			// Créer le node proprement dit
			strRoot = "ELEMENT_TECHNIQUE";
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#0456", "Eléments techniques"), _Ordre_Node_Element_Technique);

			foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow row_element in _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Rows)
			{
				if (row_element.RowState != DataRowState.Deleted)
				{
					ft_Completer_Table_Categories_1_Element_Technique(strRoot, row_element);
				}
			}
		}

		/// <summary>
		/// Adds three fields per technical element n. The code is read through
		/// TACHE_ELEMENT_TECHNIQUE with the task id as key. A hidden _PICKER twin, not shown in the
		/// grid, filters on the code column. The label is read from ELEMENT_TECHNIQUE using the
		/// code value already placed in the row.
		/// </summary>
		protected void ft_Completer_Table_Categories_1_Element_Technique(string p_root, dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow p_row_element)
		{
			string strKey, strZoneCode, strZoneLibelle, strZonePicker;
			string strTypeElement = "ELEMENT_TECHNIQUE";
			int intNumElement = p_row_element.NUM_ELEMENT_TECHNIQUE;
			dsListeConfig.dtListeChampRow oRow;

			strKey = claStrDonnee.BuildKey(strTypeElement, intNumElement);
			Schema_Ajouter_1_Groupe(p_root, strKey, p_row_element.LABEL_ELEMENT_TECHNIQUE);

			// Code de l'element technique de la tache
			strZoneCode = claZoneDonnee.BuildUniqueKey("COD", strTypeElement, intNumElement, 0);
			oRow = Schema_Ajouter_1_Champ(strKey, strZoneCode, p_row_element.LABEL_COD_ELEMENT_TECHNIQUE);
			// The join key is the task id. The TACHE_ELEMENT_TECHNIQUE case parses it as long and
			// asks for the code of element n on that task.
			oRow.CodColumn = claZoneDonnee.BuildTableKey("ID", "TACHE");
			oRow.JoinTable = "TACHE_ELEMENT_TECHNIQUE";
			oRow.NumDonnee = (short)intNumElement;
			oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", strTypeElement);
			oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", strTypeElement);
			oRow.FilterEnabled = false;

			// Picker sur le code
			strZonePicker = claZoneDonnee.BuildUniqueKey("COD", strTypeElement, intNumElement, 0) + "_PICKER";
			oRow = Schema_Ajouter_1_Champ(strKey, strZonePicker, p_row_element.LABEL_COD_ELEMENT_TECHNIQUE);
			oRow.FilterColumn = strZoneCode;
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "ELEMENT_TECHNIQUE";
			oRow.NumDonnee = (short)intNumElement;
			oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", strTypeElement);
			oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", strTypeElement);
			oRow.GridEnabled = false;

			// Libelle de l'element technique
			strZoneLibelle = claZoneDonnee.BuildUniqueKey("LIB", strTypeElement, intNumElement, 0);
			// The label's join key is the code field, so its lookup depends on the code having
			// been written to the row earlier in f_Completer_Row_data_Annexe.
			oRow = Schema_Ajouter_1_Champ(strKey, strZoneLibelle, p_row_element.LABEL_LIB_ELEMENT_TECHNIQUE);
			oRow.CodColumn = strZoneCode;
			oRow.JoinTable = "ELEMENT_TECHNIQUE";
			oRow.NumDonnee = (short)intNumElement;
			oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", strTypeElement);
			oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", strTypeElement);
			oRow.Width = 130;
			oRow.FilterEnabled = false;
		}

		#region Besoins

		/// <summary>
		/// Creer un champ pour chacun des besoins.
		/// </summary>
		private void f_Completer_Table_Categories_Besoin()
		{
			// Needs are placed at slot _Ordre_Node_IP, the same slot as process information.
			// Deleted or detached rows are skipped, and an exception while adding one need is
			// swallowed so the remaining needs are still added.
			string strRoot;

			// Créer le node proprement dit
			strRoot = "BESOIN";
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1883", "Besoins"), _Ordre_Node_IP);

			// Creation d'un champ pour chacun des besoins du dsRessourceSecondaire
			foreach (dsRessourceSecondaire.BESOINRow row_besoin in this._oPlanning.dsRessourceSecondaire.BESOIN.Rows)
			{
				try
				{
					if (row_besoin.RowState == DataRowState.Deleted || row_besoin.RowState == DataRowState.Detached)
					{
						continue;
					}

					ft_Completer_Table_Categories_1_Besoins(strRoot, row_besoin);
				}
				catch
				{

				}
			}
		}

		/// <summary>
		/// Each need becomes one Decimal field named BESOIN_&lt;id&gt; with two digits, keyed by
		/// the task id and joined to TACHE_BESOIN. At fill time that case loads the task and writes
		/// its quantity for need &lt;id&gt;, floored at 0. A need id above the short range would
		/// not fit NumDonnee.
		/// </summary>
		protected void ft_Completer_Table_Categories_1_Besoins(string p_root, dsRessourceSecondaire.BESOINRow p_row_besoin)
		{
			string strKey, strZoneParam;
			dsListeConfig.dtListeChampRow oRow;
			const string const_TypeBesoin = "BESOIN";
			int intIdBesoin = p_row_besoin.ID_BESOIN;

			try
			{
				strKey = claStrDonnee.BuildKey(const_TypeBesoin, intIdBesoin);

				strZoneParam = claZoneDonnee.BuildTableKey("ID", "TACHE");
				string strIdTableBesoin = claZoneDonnee.BuildTableKey("ID", const_TypeBesoin);

				oRow = Schema_Ajouter_1_Champ(p_root, "BESOIN_" + intIdBesoin, p_row_besoin.LIB_BESOIN);
				oRow.CodColumn = strZoneParam;
				oRow.JoinTable = "TACHE_BESOIN";
				oRow.NumDonnee = (short)intIdBesoin;
				oRow.JoinDataColumn = "QTE_BESOIN";
				oRow.id_Style = (int)eSchemaStyleChampListe.Decimal;
				oRow.DecimalDigits = 2;
				oRow.PickerEnabled = false;
			}
			catch (Exception)
			{
			}
		}

		#endregion

		/// <summary>
		/// Builds the marker fields. Every kept marker gets a hidden NUM_ETAT state field and an
		/// Actif boolean. Non-simple markers add a state label and a state picker from
		/// CONFIG_MARQUEUR. MultiEtat_Attente_Reception markers add a received flag and planned and
		/// effective reception dates with week-number twins. Each marker then gets up to ten
		/// parameter fields.
		/// </summary>
		protected void ft_Completer_Table_Categories_Marqueurs()
		{
			string strRoot, strKey, strZoneLibelle, strZoneData, strZoneLibelleRef;
			int intNumMarqueur;
			dsListeConfig.dtListeChampRow oRow, oRowData;

			// Créer le node proprement dit
			strRoot = "MARQUEUR";
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#0457", "Marqueurs"), _Ordre_Node_Marqueur);

			// Ouvrir 1 category parent pour 1 marqueur
			foreach (dsConfigMarqueur0.CONFIG_MARQUEURRow row_marqueur in _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.Select("", _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.NUM_MARQUEURColumn.ColumnName))
			{
				// The rows come from DataTable.Select with an empty filter, sorted by
				// NUM_MARQUEUR, so markers appear in number order. Markers with a blank label are
				// left out of the tree.
				if (row_marqueur.RowState != DataRowState.Deleted && !string.IsNullOrEmpty(row_marqueur.LABEL_MARQUEUR.Trim()))
				{
					strZoneLibelleRef = "MARQUEUR";
					intNumMarqueur = row_marqueur.NUM_MARQUEUR;
					strKey = claStrDonnee.BuildKey(strZoneLibelleRef, intNumMarqueur);
					Schema_Ajouter_1_Groupe(strRoot, strKey, row_marqueur.LABEL_MARQUEUR);

					// Despite its name, strZoneLibelle holds the task-id key. The reception dates
					// and the parameter fields use it as their join key.
					strZoneLibelle = claZoneDonnee.BuildTableKey("ID", "TACHE");
					strZoneData = "NUM_ETAT_MARQUEUR_" + intNumMarqueur.ToString();
					oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, "");
					oRow.CodColumn = claZoneDonnee.BuildTableKey("ID", "TACHE");
					oRow.JoinTable = "TACHE_MARQUEUR";
					oRow.NumDonnee = (short)intNumMarqueur;
					oRow.JoinDataColumn = "NUM_ETAT";
					oRow.GridEnabled = false;
					oRow.FilterEnabled = false;
					oRow.id_Style = (int)eSchemaStyleChampListe.Integer;

					// A boolean read from FLAG_ACTIF of TACHE_MARQUEUR. For an inactive marker,
					// the TACHE_MARQUEUR case of f_Completer_Row_data_Annexe writes false.
					strZoneData = "MARQUEUR_ACTIF_" + intNumMarqueur.ToString();
					oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, _oLocal.GetText(Asy.Id_Res, "_#0458", "%1 : Actif", row_marqueur.LABEL_MARQUEUR));
					oRow.CodColumn = claZoneDonnee.BuildTableKey("ID", "TACHE");
					oRow.JoinTable = "TACHE_MARQUEUR";
					oRow.NumDonnee = (short)intNumMarqueur;
					oRow.JoinDataColumn = "FLAG_ACTIF";
					oRow.id_Style = (int)eSchemaStyleChampListe.Boolean;
					oRow.Width = 50;

					// Simple markers have no state, so only multi-state types get the state label
					// and its picker.
					if (row_marqueur.TYPE_MARQUEUR != (int)eTypeMarqueur.Simple)
					{
						strZoneData = "LIB_ETAT_MARQUEUR_" + intNumMarqueur.ToString();
						oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, _oLocal.GetText(Asy.Id_Res, "_#0459", "%1 : Etat", row_marqueur.LABEL_MARQUEUR));
						// The state label uses the hidden NUM_ETAT field as its key. The
						// CONFIG_MARQUEUR case only looks it up when the marker is active on the
						// task and that state value is not blank; otherwise it writes an empty
						// value of the field's style.
						oRow.CodColumn = "NUM_ETAT_MARQUEUR_" + intNumMarqueur.ToString();
						oRow.JoinTable = "CONFIG_MARQUEUR";
						oRow.NumDonnee = (short)intNumMarqueur;
						oRow.JoinDataColumn = "LABEL_ETAT";
						oRow.FilterEnabled = false;
						oRow.Width = 130;

						// item picker rangé sous le dataitem etat
						strZoneData = "NUM_ETAT_MARQUEUR_" + intNumMarqueur.ToString() + "_PICKER";
						oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, _oLocal.GetText(Asy.Id_Res, "_#0459", "%1 : Etat", row_marqueur.LABEL_MARQUEUR));
						oRow.CodColumn = "NUM_ETAT_MARQUEUR_" + intNumMarqueur.ToString();
						oRow.JoinTable = "CONFIG_MARQUEUR";
						oRow.NumDonnee = (short)intNumMarqueur;
						oRow.JoinDataColumn = "LABEL_ETAT_" + intNumMarqueur.ToString();
						oRow.GridEnabled = false;
					}

					// Only the reception-waiting type adds the received flag and the two reception
					// dates.
					if (row_marqueur.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception)
					{
						strZoneData = "RECEPTION_ETAT_MARQUEUR_" + intNumMarqueur.ToString();
						oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, _oLocal.GetText(Asy.Id_Res, "_#0460", "%1 : Reçu", row_marqueur.LABEL_MARQUEUR));
						oRow.CodColumn = "NUM_ETAT_MARQUEUR_" + intNumMarqueur.ToString();
						oRow.JoinTable = "CONFIG_MARQUEUR";
						oRow.NumDonnee = (short)intNumMarqueur;
						oRow.JoinDataColumn = "RECEPTION_ELEMENT_ETAT";
						oRow.id_Style = (int)eSchemaStyleChampListe.Boolean;
						oRow.Width = 50;

						// Ajout des champs "Date prévue" et "Date effective" avec leur numéro de semaine associé
						strZoneData = "DATE_RECEPTION_PREVUE_MARQUEUR_" + intNumMarqueur.ToString();
						oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, _oLocal.GetText(Asy.Id_Res, "_#0461", "Date réception prévue : %1", row_marqueur.LABEL_MARQUEUR));
						oRow.CodColumn = strZoneLibelle;
						oRow.JoinTable = "TACHE_MARQUEUR";
						oRow.NumDonnee = (short)intNumMarqueur;
						oRow.JoinDataColumn = "DATE_RECEPTION_PREVUE";
						oRow.id_Style = (int)eSchemaStyleChampListe.Date;
						oRow.Width = 95;

						//----------------
						// add number notation for each date task
						oRowData = (dsListeConfig.dtListeChampRow)_dsListeConfig.dtListeChamp.NewRow();
						oRowData.ItemArray = oRow.ItemArray;

						oRowData.id_Style = (int)eSchemaStyleChampListe.Integer;
						oRowData.PickerPosition = oRowData.PickerPosition + 0.1m;
						oRowData.FieldName = oRowData.FieldName + "_NS";
						oRowData.LongName = oRowData.LongName + _oBag.Local.GetText(Asy.Id_Res, "_#1170", " (Numéro de semaine)");
						oRowData.HeaderText = _oBag.Local.GetText(Asy.Id_Res, "_#1171", "Semaine ") + oRowData.HeaderText;
						oRowData.Extension = "Calcul_Num_Semaine";
						oRowData.Org_Field = oRow.FieldName;
						oRowData.CalcExpression = string.Empty;
						oRowData.RequiredFields = oRow.FieldName;
						if (oRow.RequiredFields.Trim().Length > 0)
						{
							oRowData.RequiredFields = oRowData.RequiredFields + ";" + oRow.RequiredFields;
						}
						// Adding the twin is wrapped so that an exception from AdddtListeChampRow
						// is ignored and the marker's other fields are still built.
						if (!_dsListeConfig.dtListeChamp.Columns.Contains(oRowData.FieldName))
						{
							try
							{
								_dsListeConfig.dtListeChamp.AdddtListeChampRow(oRowData);
							}
							catch
							{
							}
						}
						//-----------------------------------------
						strZoneData = "DATE_RECEPTION_EFFECTIVE_MARQUEUR_" + intNumMarqueur.ToString();
						oRow = Schema_Ajouter_1_Champ(strKey, strZoneData, _oLocal.GetText(Asy.Id_Res, "_#0462", "Date réception effective : %1", row_marqueur.LABEL_MARQUEUR));
						oRow.CodColumn = strZoneLibelle;
						oRow.JoinTable = "TACHE_MARQUEUR";
						oRow.NumDonnee = (short)intNumMarqueur;
						oRow.JoinDataColumn = "DATE_RECEPTION_EFFECTIVE";
						oRow.id_Style = (int)eSchemaStyleChampListe.Date;
						oRow.Width = 95;

						//-----------------
						oRowData = (dsListeConfig.dtListeChampRow)_dsListeConfig.dtListeChamp.NewRow();
						oRowData.ItemArray = oRow.ItemArray;

						oRowData.id_Style = (int)eSchemaStyleChampListe.Integer;
						oRowData.PickerPosition = oRowData.PickerPosition + 0.1m;
						oRowData.FieldName = oRowData.FieldName + "_NS";
						oRowData.LongName = oRowData.LongName + _oBag.Local.GetText(Asy.Id_Res, "_#1170", " (Numéro de semaine)");
						oRowData.HeaderText = _oBag.Local.GetText(Asy.Id_Res, "_#1171", "Semaine ") + oRowData.HeaderText;
						oRowData.Extension = "Calcul_Num_Semaine";
						oRowData.Org_Field = oRow.FieldName;
						oRowData.CalcExpression = string.Empty;
						oRowData.RequiredFields = oRow.FieldName;
						if (oRow.RequiredFields.Trim().Length > 0)
						{
							oRowData.RequiredFields = oRowData.RequiredFields + ";" + oRow.RequiredFields;
						}
						if (!_dsListeConfig.dtListeChamp.Columns.Contains(oRowData.FieldName))
						{
							try
							{
								_dsListeConfig.dtListeChamp.AdddtListeChampRow(oRowData);
							}
							catch
							{
							}
						}
					}

					// Ajoute la liste des paramètres à suivre.
					for (int intNumZone = 1; intNumZone <= 10; intNumZone++)
					{
						if (row_marqueur.get_LABEL_PARAM(intNumZone).Length > 0)
						{
							// Marker parameters are keyed by task id and read from TACHE_MARQUEUR
							// column DONNEE_PARAM_<slot>. When TYPE_PARAM encodes a function, the
							// fill step reads the value from the marker object instead.
							strZoneData = claZoneDonnee.BuildUniqueKey("PARAM", strZoneLibelleRef, intNumMarqueur, intNumZone);
							oRow = Schema_Ajouter_1_Champ(
								strKey, strZoneData, row_marqueur.get_LABEL_PARAM(intNumZone));
							oRow.CodColumn = strZoneLibelle;
							oRow.JoinTable = "TACHE_MARQUEUR";
							oRow.NumDonnee = (short)intNumMarqueur;
							oRow.JoinDataColumn = "DONNEE_PARAM_" + intNumZone.ToString();
							oRow.TypeZoneParam = row_marqueur.get_TYPE_PARAM(intNumZone);

							f_Convert_TypeZone_to_IdStyle(ref oRow);
							oRow.PickerEnabled = false;

							f_Completer_Zone_Parametrable(ref oRow);
						}
					}
				}
			}
		}

		/// <summary>
		/// Creates the process information group at slot _Ordre_Node_IP and one sub-group per
		/// remaining row. Deleted and detached rows are skipped, and an exception for one row is
		/// swallowed so the others are still built.
		/// </summary>
		private void f_Completer_Table_Categories_Info_Process()
		{
			string strRoot;

			// Créer le node proprement dit
			strRoot = "INFO_PROCESS";
			Schema_Ajouter_1_Groupe("", strRoot, _oLocal.GetText(Asy.Id_Res, "_#1460", "Informations process"), _Ordre_Node_IP);

			// Creation d'un groupe pour chaque information process
			foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow row_info_process in _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS.Rows)
			{
				try
				{
					if (row_info_process.RowState == DataRowState.Deleted || row_info_process.RowState == DataRowState.Detached)
					{
						continue;
					}
					ft_Completer_Table_Categories_1_Info_Process(strRoot, row_info_process);
				}
				catch
				{

				}
			}
		}

		/// <summary>
		/// Each non-empty parameter label (slots 1 to 10) becomes a field keyed by the task id. It
		/// reads TACHE_INFO_PROCESS column DONNEE_PARAM_&lt;slot&gt; with NumDonnee set to the
		/// process information number.
		/// </summary>
		protected void ft_Completer_Table_Categories_1_Info_Process(string p_root, dsConfigInfoProcess.CONFIG_INFO_PROCESSRow p_row_info_process)
		{
			string strKey, strZoneParam, strZoneParamPicker;
			int intNumInfoProcess, intNumZone;
			dsListeConfig.dtListeChampRow oRow;

			string strTypeInfoProcess = "INFO_PROCESS";
			intNumInfoProcess = p_row_info_process.NUM_INFO_PROCESS;
			strKey = claStrDonnee.BuildKey(strTypeInfoProcess, intNumInfoProcess);
			Schema_Ajouter_1_Groupe(p_root, strKey, p_row_info_process.LABEL_INFO_PROCESS);

			// Ajoute la liste des paramètres à suivre.
			strZoneParam = claZoneDonnee.BuildTableKey("ID", "TACHE");
			for (intNumZone = 1; intNumZone <= 10; intNumZone++)
			{
				if (p_row_info_process.get_LABEL_PARAM(intNumZone).Length > 0)
				{
					strZoneParamPicker = claZoneDonnee.BuildUniqueKey("PARAM", strTypeInfoProcess, intNumInfoProcess, intNumZone);
					oRow = Schema_Ajouter_1_Champ(
						strKey, strZoneParamPicker, p_row_info_process.get_LABEL_PARAM(intNumZone));

					oRow.CodColumn = strZoneParam;
					oRow.JoinTable = "TACHE_INFO_PROCESS";
					oRow.NumDonnee = (short)intNumInfoProcess;
					oRow.JoinDataColumn = "DONNEE_PARAM_" + intNumZone.ToString();
					oRow.TypeZoneParam = p_row_info_process.get_TYPE_PARAM(intNumZone);

					f_Convert_TypeZone_to_IdStyle(ref oRow);
					oRow.PickerEnabled = false;

					f_Completer_Zone_Parametrable(ref oRow);
				}
			}
		}

		/// <summary>
		/// Adds companion rows for one parameter field. Date and DateTime styles get a week-number
		/// twin FIELD_NS. Reference-data types get a hidden FIELD_PICKER filter row and a LIB_
		/// designation column read from DONNEE_REF, both keyed by the field's own value. Callers
		/// set id_Style first through f_Convert_TypeZone_to_IdStyle, because the date test reads
		/// it.
		/// </summary>
		private void f_Completer_Zone_Parametrable(ref dsListeConfig.dtListeChampRow p_row_Champ)
		{
			dsListeConfig.dtListeChampRow oRow;
			// Decodes TypeZoneParam into zone type, reference-data number and function number. The
			// companions below use TypeZone and NumDonneeRef.
			claTypeParamComplexe oTypeParamComplexe = new claTypeParamComplexe(p_row_Champ.TypeZoneParam);

			if (p_row_Champ.id_Style == (int)eSchemaStyleChampListe.Date || p_row_Champ.id_Style == (int)eSchemaStyleChampListe.DateTime)
			{
				if (!_dsListeConfig.dtListeChamp.Columns.Contains(p_row_Champ.FieldName + "_NS"))
				{
					oRow = (dsListeConfig.dtListeChampRow)_dsListeConfig.dtListeChamp.NewRow();
					oRow.ItemArray = p_row_Champ.ItemArray;
					oRow.id_Style = (int)eSchemaStyleChampListe.Integer;
					oRow.PickerPosition = oRow.PickerPosition + 0.1m;
					oRow.FieldName = oRow.FieldName + "_NS";
					oRow.LongName = oRow.LongName + _oBag.Local.GetText(Asy.Id_Res, "_#1170", " (Numéro de semaine)");
					oRow.HeaderText = _oBag.Local.GetText(Asy.Id_Res, "_#1171", "Semaine ") + oRow.HeaderText;
					oRow.Extension = "Calcul_Num_Semaine";
					oRow.Org_Field = p_row_Champ.FieldName;
					oRow.CalcExpression = string.Empty;
					oRow.RequiredFields = p_row_Champ.FieldName;
					if (p_row_Champ.RequiredFields.Trim().Length > 0)
					{
						oRow.RequiredFields = oRow.RequiredFields + ";" + p_row_Champ.RequiredFields;
					}

					try
					{
						_dsListeConfig.dtListeChamp.AdddtListeChampRow(oRow);
					}
					catch (Exception)
					{
					}
				}
			}

			// Reference data gets a picker at position +0.2 that filters on the field's code, and
			// a designation column looked up in DONNEE_REF table NumDonneeRef with the code as
			// key.
			if (oTypeParamComplexe.TypeZone == eNumTypeZone.Donnees_Reference)
			{
				if (!_dsListeConfig.dtListeChamp.Columns.Contains(p_row_Champ.FieldName + "_PICKER"))
				{
					oRow = (dsListeConfig.dtListeChampRow)_dsListeConfig.dtListeChamp.NewRow();
					oRow.ItemArray = p_row_Champ.ItemArray;
					// Offsets place companions right after their source in picker order: the week
					// twin at +0.1, the picker and the designation at +0.2.
					oRow.PickerPosition = oRow.PickerPosition + 0.2m;
					oRow.FieldName = oRow.FieldName + "_PICKER";
					oRow.FilterColumn = p_row_Champ.FieldName;
					oRow.CodColumn = p_row_Champ.FieldName;
					oRow.JoinTable = "DONNEE_REF";
					oRow.NumDonnee = (short)oTypeParamComplexe.NumDonneeRef;
					oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", "DONNEE_REF");
					oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", "DONNEE_REF");

					oRow.GridEnabled = false;
					oRow.FilterEnabled = true;
					oRow.PickerEnabled = true;

					try
					{
						_dsListeConfig.dtListeChamp.AdddtListeChampRow(oRow);
					}
					catch (Exception)
					{
					}
				}
				// The designation is a String column named with the LIB key of the source field.
				// It requires the source field, so the code is always loaded when its designation
				// is shown.
				if (!_dsListeConfig.dtListeChamp.Columns.Contains(claZoneDonnee.BuildTableKey("LIB", p_row_Champ.FieldName)))
				{
					oRow = (dsListeConfig.dtListeChampRow)_dsListeConfig.dtListeChamp.NewRow();
					oRow.ItemArray = p_row_Champ.ItemArray;
					oRow.id_Style = (int)eSchemaStyleChampListe.String;
					oRow.PickerPosition = oRow.PickerPosition + 0.2m;
					oRow.FieldName = claZoneDonnee.BuildTableKey("LIB", oRow.FieldName);
					oRow.LongName = _oBag.Local.GetText(Asy.Id_Res, "_#1461", "Désignation") + " " + oRow.LongName;
					oRow.HeaderText = oRow.LongName;
					oRow.CodColumn = p_row_Champ.FieldName;
					oRow.NumDonnee = (short)oTypeParamComplexe.NumDonneeRef;
					oRow.JoinTable = "DONNEE_REF";
					oRow.JoinCodColumn = claZoneDonnee.BuildTableKey("COD", "DONNEE_REF");
					oRow.JoinDataColumn = claZoneDonnee.BuildTableKey("LIB", "DONNEE_REF");
					oRow.Org_Field = p_row_Champ.FieldName;
					oRow.CalcExpression = string.Empty;
					oRow.RequiredFields = p_row_Champ.FieldName;
					oRow.FilterEnabled = false;

					try
					{
						_dsListeConfig.dtListeChamp.AdddtListeChampRow(oRow);
					}
					catch (Exception)
					{
					}
				}
				// The raw code field stops being filterable once the reference-data companions
				// exist, so filtering goes through the picker.
				p_row_Champ.FilterEnabled = false;
			}
		}

		#region Methodes calcul

		/// <summary>
		/// Creates a field for each calculation method that is active, runs in the task context and
		/// has TYPE 4, in ORDRE order, under NODE_METHODE_CALCUL. The METHODE_CALCUL join sends the
		/// value through f_GetValeur_MethodeCalcul with NumDonnee as method id. The field is
		/// enabled for all three planning types.
		/// </summary>
		protected void ft_Completer_Table_Categories_Methodes_Calcul()
		{
			string strRootGroupe = "NODE_METHODE_CALCUL", strTypeMethode = "METHODE_CALCUL", strKeyGroupe;
			int iCle;
			dsListeConfig.dtListeChampRow oRowChamp;

			// Creation d'un champs pour chaque méthode calcul saisissable
			foreach (dsMethodesCalcul.METHODES_CALCULRow rowMethode in _oPlanning.dsMethodesCalcul.METHODES_CALCUL.Select("", _oPlanning.dsMethodesCalcul.METHODES_CALCUL.ORDREColumn.ColumnName))
			{
				// Methods that fail any of the three tests get no field, so inactive or non-task
				// methods cannot appear in a task list.
				if (rowMethode.FLAG_ACTIF && rowMethode.CONTEXTE == (int)eContexteExecution.Tache && rowMethode.TYPE == 4)
				{
					iCle = (int)rowMethode.ID;
					strKeyGroupe = claZoneDonnee.BuildUniqueKey(string.Empty, strTypeMethode, iCle, 0);
					oRowChamp = Schema_Ajouter_1_Champ(strRootGroupe, strKeyGroupe, rowMethode.LIBELLE);
					oRowChamp.NumDonnee = (short)iCle;
					oRowChamp.JoinTable = "METHODE_CALCUL";
					oRowChamp.Width = 130;
					oRowChamp.FilterEnabled = true;
					oRowChamp.PickerEnabled = false;
					oRowChamp.Planning_Industrie = true;
					oRowChamp.Planning_Projet = true;
					oRowChamp.Planning_Service = true;

					// The display style follows the compiled method's return type, looked up by
					// the same id.
					f_Convert_TypeRetour_Methode_to_IdStyle(_oPlanning.MethodesCalculPlanning.FindByID(iCle), oRowChamp);
				}
			}
		}

		/// <summary>
		/// Maps a method's return type to a display style. Numeric types turn on column sums, with
		/// 3 digits for Decimal and 2 for Decimal2. DateTime gets width 95 and Boolean width 50. A
		/// type without a case keeps the style the row already had.
		/// </summary>
		private void f_Convert_TypeRetour_Methode_to_IdStyle(claAppGestionMethodeCalcul p_Meth, dsListeConfig.dtListeChampRow p_row_Champ)
		{
			switch (p_Meth.Type_Retour)
			{
				case DPTypeCode.Empty: // "?"
				case DPTypeCode.String: // "Texte"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.String;
					break;
				case DPTypeCode.Int64: // "Nombre (entier)"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Integer;
					p_row_Champ.SumVisible = true;
					break;
				case DPTypeCode.Decimal: // "Nombre (decimal)"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Decimal;
					p_row_Champ.DecimalDigits = 3;
					p_row_Champ.SumVisible = true;
					break;
				case DPTypeCode.Decimal2: // "Montant"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Decimal;
					p_row_Champ.DecimalDigits = 2;
					p_row_Champ.SumVisible = true;
					break;
				case DPTypeCode.Date: // "Date"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Date;
					break;
				case DPTypeCode.DateTime: // "Date & Heure"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.DateTime;
					p_row_Champ.Width = 95; // xml for list is not created so the default value is used...
					break;
				case DPTypeCode.Boolean: // "Oui/Non"
					p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Boolean;
					p_row_Champ.Width = 50; // xml for list is not created so the default value is used...
					break;
			}
		}

		/// <summary>
		/// Sets the display style of a parameter field from its encoded type, after resetting
		/// digits to 0 and width to 75. NumFonction 0 means a stored zone, mapped by TypeZone with
		/// unknown types shown as String. Any other value means a computed zone, styled by its
		/// function's return type. Example: a stored Decimale3 zone becomes Decimal with 3 digits,
		/// sums shown, width 75.
		/// </summary>
		public void f_Convert_TypeZone_to_IdStyle(ref dsListeConfig.dtListeChampRow p_row_Champ)
		{
			claTypeParamComplexe oTypeParamComplexe = new claTypeParamComplexe(p_row_Champ.TypeZoneParam);

			// default values

			p_row_Champ.DecimalDigits = 0;
			// Width and digits are reset here, so a row copied from another field does not keep
			// that field's settings.
			p_row_Champ.Width = 75;

			// -------------

			switch (oTypeParamComplexe.NumFonction)
			{
				// A stored zone maps CheckBox to Boolean at width 50, Date_Heure to DateTime at
				// width 95, Date_Simple to Date, and the numeric zones to summable number styles.
				case 0:
					// convert TypeZone to IdStyle
					switch (oTypeParamComplexe.TypeZone)
					{
						case eNumTypeZone.CheckBox: // "CheckBox"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Boolean;
							p_row_Champ.Width = 50;
							break;
						case eNumTypeZone.Date_Heure: // "Date_Heure"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.DateTime;
							p_row_Champ.Width = 95;
							break;
						case eNumTypeZone.Date_Simple: // "Date_Simple"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Date;
							break;
						case eNumTypeZone.Decimale2: // "Decimale2"
													//	valeur id par défaut en remplacement de UIDataGridObjectStyle.Numeric_2dec
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Decimal;
							p_row_Champ.DecimalDigits = 2;
							p_row_Champ.SumVisible = true;
							break;
						case eNumTypeZone.Decimale3: // "Decimale3"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Decimal;
							p_row_Champ.DecimalDigits = 3;
							p_row_Champ.SumVisible = true;
							break;
						case eNumTypeZone.Entier: // "Entier"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Integer;
							p_row_Champ.SumVisible = true;
							break;
						default: // "Texte"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.String;
							break;
					}
					break;

				// A computed zone converts its return-type number with NumTypeRetourVersDPTypeCode
				// and follows the same table as f_Convert_TypeRetour_Methode_to_IdStyle.
				default:
					// convert TypeRetourTypeCode to IdStyle
					switch (claTypeParamComplexe.NumTypeRetourVersDPTypeCode(oTypeParamComplexe.NumTypeRetour))
					{
						case DPTypeCode.Empty: // "?"
						case DPTypeCode.String: // "Texte"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.String;
							break;
						case DPTypeCode.Int64: // "Nombre (entier)"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Integer;
							p_row_Champ.SumVisible = true;
							break;
						case DPTypeCode.Decimal: // "Nombre (decimal)"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Decimal;
							p_row_Champ.DecimalDigits = 3;
							p_row_Champ.SumVisible = true;
							break;
						case DPTypeCode.Decimal2: // "Montant"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Decimal;
							p_row_Champ.DecimalDigits = 2;
							p_row_Champ.SumVisible = true;
							break;
						case DPTypeCode.Date: // "Date"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Date;
							break;
						case DPTypeCode.DateTime: // "Date & Heure"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.DateTime;
							p_row_Champ.Width = 95; // xml for list is not created so the default value is used...
							break;
						case DPTypeCode.Boolean: // "Oui/Non"
							p_row_Champ.id_Style = (int)eSchemaStyleChampListe.Boolean;
							p_row_Champ.Width = 50; // xml for list is not created so the default value is used...
							break;
					}
					break;
			}

		}

		#endregion

		#endregion

		/// <summary>
		/// Definition used for a new list: six columns with fixed widths and three ascending sorts,
		/// on group label, resource label and then start date. These names must exist in the
		/// catalogue, or Selection_Positionner_Champs skips them.
		/// </summary>
		public override claXMLListeParamRoot Get_New_ListeParam()
		{
			claXMLListeParamTache oNew_ListeParam = new claXMLListeParamTache();

			//ajouter des champs.
			f_Ajouter_Champ_New_ListeParam(oNew_ListeParam, "LIB_GROUPE_RESSOURCE", 130);
			f_Ajouter_Champ_New_ListeParam(oNew_ListeParam, "LIB_RESSOURCE", 130);
			f_Ajouter_Champ_New_ListeParam(oNew_ListeParam, "DATE_DEBUT_TACHE", 95);
			f_Ajouter_Champ_New_ListeParam(oNew_ListeParam, "DUREE_TACHE", 75);
			f_Ajouter_Champ_New_ListeParam(oNew_ListeParam, "LIB_TACHE", 130);
			f_Ajouter_Champ_New_ListeParam(oNew_ListeParam, "LIB_ALERTE_MANUELLE", 130);

			//ajouter les tris.
			f_Ajouter_Tri_New_ListeParam(oNew_ListeParam, "LIB_GROUPE_RESSOURCE", 0);
			f_Ajouter_Tri_New_ListeParam(oNew_ListeParam, "LIB_RESSOURCE", 1);
			f_Ajouter_Tri_New_ListeParam(oNew_ListeParam, "DATE_DEBUT_TACHE", 2);

			return oNew_ListeParam;
		}

		/// <summary>
		/// Indicateurs des champs calcules de gestion de tache a completer
		/// </summary>
		private struct Str_Flags_Gestion_Tache
		{
			/// <summary>
			/// Each flag is true when the matching column is checked in _dt_Champs. actif is their
			/// OR, and when it is false no task manager is built per row for computed values.
			/// </summary>
			public bool actif;

			public bool qte_ope_hg;
			public bool qte_ope_gvc;
			public bool qte_apr_ucad;
			public bool cadence_prevue_ucad;
			public bool cadence_prevue;
			public bool cadence_realisee;
			public bool duree_restante;
			public bool date_plus_tot_reelle;
			public bool date_plus_tard_reelle;
			public bool date_plus_tot_gamme;
			public bool date_plus_tard_gamme;
			public bool alerte_principale;
			public bool duree_alerte;
			public bool etat_avancement;
			public bool lib_avancement_tache;
		}


		private struct Str_Flags_Alertes
		{
			/// <summary>
			/// Alert label flags. f_Definir_Champs_Necessaires_Alertes sets each one only when the
			/// column is both checked and present in _dt_Primaire, and actif gates the loop over
			/// the task's alerts.
			/// </summary>
			public bool actif;
			public bool alerte_tache;
			public bool alerte_erreur;
			public bool alerte_marqueurs;
			public bool alerte_utilisateur;
			public bool alerte_manuelle;
			public bool alerte_retard;
			public bool alerte_notification;
		}


		/// <summary>
		/// Ajouter un champ a la liste.
		/// </summary>
		public void f_Ajouter_Champ_New_ListeParam(claXMLListeParamRoot p_ListeParam, string p_FieldName, Int16 p_Width)
		{
			// Columns are appended in call order, which becomes their display order in the new
			// list.
			claXMLListeParamChamp oChamp = new claXMLListeParamChamp();
			oChamp.FieldName = p_FieldName;
			oChamp.Width = p_Width;
			p_ListeParam.Tableau_Champs.Add(oChamp);
		}

		/// <summary>
		/// Ajouter un tri a la liste.
		/// </summary>
		public void f_Ajouter_Tri_New_ListeParam(claXMLListeParamRoot p_ListeParam, string p_FieldName, Int16 p_Index)
		{
			// Index is the sort rank (0 first). Every default sort is ascending.
			claXMLListeParamTri oChamp = new claXMLListeParamTri();
			oChamp.FieldName = p_FieldName;
			oChamp.Index = p_Index;
			oChamp.Ascending = true;
			p_ListeParam.Tableau_Tri.Add(oChamp);
		}

		/// <summary>
		/// Fonction calcul num de semaine
		/// </summary>
		/// <param name="p_Date"></param>
		/// <returns></returns>
		public short Calcul_Num_Semaine(DateTime p_Date)
		{
			// Called through the delegate in f_CallFonction for fields whose Extension is
			// Calcul_Num_Semaine. The week rules are those of DateTimeTools.GetWeekOfYear,
			// narrowed to short.
			return (short)DateTimeTools.GetWeekOfYear(p_Date);
		}

		/// <summary>
		/// Procedure de completer les champs semaines de chaque tache.
		///		- debut de tache
		///		- fin de tache
		/// </summary>
		private void f_Completer_Champs_Semaine(DataRow p_row_data)
		{
			// Fills function-based direct fields, in practice the week-number twins of task dates.
			// Each value comes from the Org_Field column of the same row, so that column must
			// exist in the row, which the twin's RequiredFields is meant to ensure. Joined twins
			// go through f_Completer_Row_data_Annexe instead.
			foreach (dsListeConfig.dtListeChampRow oConf in _Tab_champs_tache)
			{
				// Ajouter les champs semaines,
				if (oConf.Extension.Trim().Length > 0)
				{
					// f_CallFonction takes the source value and the function name by ref but does
					// not change them. The Extension written back is the same text.
					object oData = p_row_data[oConf.Org_Field];
					string strFonction = oConf.Extension;
					p_row_data[oConf.FieldName] = f_CallFonction(ref oData, ref strFonction);
					oConf.Extension = strFonction;
				}
			}
		}

		/// <summary>
		/// Procedure pour appeller la fonction de l'utilisateur.
		/// </summary>
		/// <returns></returns>
		private object f_CallFonction(ref object p_oData, ref string p_Function)
		{
			// Resolves the named function through DelegateTag and registers Calcul_Num_Semaine the
			// first time it is asked for. The function runs only on a DateTime later than
			// claGlobalInfo.XGANTT_DATE_NULLE; DBNull, other types and earlier dates give 0. Any
			// exception, such as an unregistered name or a null value, shows a warning over the
			// first open form and returns null, which callers take as "leave the cell alone".
			object oRet = null;

			try
			{
				if (!DelegateTag.ContainsKey(p_Function))
				{
					if (p_Function == "Calcul_Num_Semaine")
					{
						DelegateTag.Add(p_Function, new claAppListeParamTache.del_Calcul_Num_Semaine(Calcul_Num_Semaine));
					}
				}
				// The type test goes through GetType, so a null value throws here and ends in the
				// warning box rather than returning 0.
				if (!(p_oData is DBNull) && p_oData.GetType() == typeof(DateTime) && ((DateTime)p_oData) > claGlobalInfo.XGANTT_DATE_NULLE)
				{
					// The delegate's MethodInfo is invoked on this instance with the boxed date,
					// so the result is the short week number boxed as object.
					oRet = DelegateTag[p_Function].Method.Invoke(this, new object[] { p_oData });
				}
				else
				{
					oRet = 0;
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(Application.OpenForms[0], ex.Message, "DirectPlanning 4",
					MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}


			return oRet;
		}

		/// <summary>
		/// Loads the task manager for the row's ID_TACHE and writes each checked computed column.
		/// It then rebuilds the alert label columns from the task's loaded, active and
		/// unacknowledged alerts, and unloads the manager at the end. When Factory fails the row is
		/// left unchanged.
		/// </summary>
		private void f_Completer_Row_data_Calculs_Gestion_Tache(DataRow p_row_data, Str_Flags_Gestion_Tache p_Str_Flags, Str_Flags_Alertes p_flags_Alertes)
		{
			claAppGestionTache oTache = null;
			string strLibAlerte = "";
			int intNumAlerte = -1;

			// Factory is called with true here; the TACHE_MARQUEUR and TACHE_BESOIN cases of
			// f_Completer_Row_data_Annexe use the form without it.
			if (!claAppGestionTache.Factory(_oPlanning, (long)p_row_data["ID_TACHE"], out oTache, true))
			{
				return;
			}

			// Completer les champs calcules tache.
			if (p_Str_Flags.etat_avancement && oTache.Terminer)
			{
				// Progress is only forced to 100 for finished tasks. Other tasks keep the value
				// copied from TACHE.
				p_row_data["DEGRE_AVANCEMENT"] = 100;
			}

			if (p_Str_Flags.lib_avancement_tache)
			{
				p_row_data["LIB_AVANCEMENT_TACHE"] = oTache.Libelle_Etat_Avancement();
			}

			if (p_Str_Flags.qte_ope_hg)
			{
				p_row_data["QTE_OPE_HG"] = oTache.Quantite_Operatoire_HG;
			}

			if (p_Str_Flags.qte_ope_gvc)
			{
				p_row_data["QTE_OPE_GVC"] = oTache.Quantite_Operatoire_GVC;
			}

			if (p_Str_Flags.qte_apr_ucad)
			{
				p_row_data["QTE_APR_UCAD"] = oTache.Quantite_Produire_UO_Cadence;
			}

			if (p_Str_Flags.cadence_prevue_ucad)
			{
				p_row_data["CADENCE_PREVUE_UCAD"] = oTache.Cadence_Prevue;
			}

			if (p_Str_Flags.cadence_prevue)
			{
				p_row_data["CADENCE_PREVUE"] = oTache.Cadence_Prevue_UO_Produire;
			}

			if (p_Str_Flags.cadence_realisee)
			{
				p_row_data["CADENCE_REALISEE"] = oTache.Cadence_Realise_UO_Produire;
			}

			if (p_Str_Flags.duree_restante)
			{
				p_row_data["DUREE_PASSAGE_RESTANTE"] = oTache.Calcul_Temps_Restant();
			}

			if (p_Str_Flags.date_plus_tot_reelle)
			{
				p_row_data["DATE_DEBUT_PLUS_TOT_REELLE"] = oTache.GetDateContrainte(eTypeContrainte.Debut_Reelle, -1);
			}

			if (p_Str_Flags.date_plus_tard_reelle)
			{
				p_row_data["DATE_FIN_PLUS_TARD_REELLE"] = oTache.GetDateContrainte(eTypeContrainte.Fin_Reelle, -1);
			}

			if (p_Str_Flags.date_plus_tot_gamme)
			{
				p_row_data["DATE_DEBUT_PLUS_TOT_GAMME"] = oTache.GetDateContrainte(eTypeContrainte.Debut_Gamme, -1);
			}

			if (p_Str_Flags.date_plus_tard_gamme)
			{
				p_row_data["DATE_FIN_PLUS_TARD_GAMME"] = oTache.GetDateContrainte(eTypeContrainte.Fin_Gamme, -1);
			}

			if (p_Str_Flags.alerte_principale)
			{
				// With no priority alert the label stays empty. With several user alerts as
				// priority, the label becomes a count, such as "3 alertes utilisateur" for three.
				if (oTache.Alertes.Alerte_Prioritaire != eNumero_Alerte.Aucune)
				{
					strLibAlerte = oTache.Alertes.GetLibAlerte_Tache((int)oTache.Alertes.Alerte_Prioritaire, oTache.Alertes.Id_Reference_Prioritaire, ref intNumAlerte, false, (int)oTache.Identifiant, null);
					if (oTache.Alertes.Alerte_Prioritaire == eNumero_Alerte.MEMO_Notification_Alerte && oTache.Alertes.NbAlertesUtilisateur > 1)
						strLibAlerte = _oBag.Local.GetText(Asy.Id_Res, "_#1298", "%1 alertes utilisateur", oTache.Alertes.NbAlertesUtilisateur.ToString());
				}
				p_row_data["LIB_ALERTE_PRINCIPALE"] = strLibAlerte;
			}

			if (p_Str_Flags.duree_alerte)
			{
				p_row_data["DUREE_RETARD"] = oTache.Duree_Retard;
			}

			// Each enabled label column is cleared before the alert loop. On a refresh, an alert
			// that is no longer active disappears instead of keeping its old text.
			if (p_flags_Alertes.alerte_tache)
			{
				p_row_data["LIB_ALERTE_TACHE"] = string.Empty;
			}

			if (p_flags_Alertes.alerte_marqueurs)
			{
				p_row_data["LIB_ALERTE_MARQUEURS"] = string.Empty;
			}

			if (p_flags_Alertes.alerte_utilisateur)
			{
				p_row_data["LIB_ALERTE_UTILISATEUR"] = string.Empty;
			}

			if (p_flags_Alertes.alerte_manuelle)
			{
				p_row_data["LIB_ALERTE_MANUELLE"] = string.Empty;
			}

			if (p_flags_Alertes.alerte_notification)
			{
				p_row_data["LIB_ALERTE_INCO"] = string.Empty;
			}

			if (p_flags_Alertes.alerte_erreur)
			{
				p_row_data["LIB_ALERTE_CYCLE"] = string.Empty;
			}

			if (p_flags_Alertes.actif)
			{
				// numMaxTacheDecalee and numMaxCycle keep the highest alert number written so far.
				// Among incoherence notifications, and among errors, the alert with the largest
				// eNumero_Alerte value wins whatever the enumeration order. Late alerts also raise
				// numMaxTacheDecalee, which blocks lower-numbered notifications that come after
				// them.
				int numMaxTacheDecalee = 0;
				int numMaxCycle = 0;
				int intNbAlerteUtilisateur = 0;

				// Skipped alerts are those not loaded, not active, or acknowledged either once or
				// permanently. Only the remaining ones can produce a label.
				foreach (claAppGestionTacheAlerte oAlerteTache in oTache.Alertes)
				{
					if (!oAlerteTache.EstCharger)
						continue;
					if (!oAlerteTache.Active)
						continue;
					if (oAlerteTache.Alerte_Acquittee || oAlerteTache.Alerte_Acquittee_Permanent)
						continue;

					switch (oAlerteTache.Numero_Alerte)
					{
						case eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard:
						case eNumero_Alerte.FONCT_Notification_Trop_Tard:
							if (!p_flags_Alertes.alerte_tache)
								break;
							numMaxTacheDecalee = (int)oAlerteTache.Numero_Alerte;
							p_row_data["LIB_ALERTE_TACHE"] = oTache.Alertes.GetLibAlerte_Tache((int)oAlerteTache.Numero_Alerte, oAlerteTache.Id_Reference, ref intNumAlerte, false, (int)oTache.Identifiant, null);
							break;
						case eNumero_Alerte.MARQ_Notification_Date_Recep:
							if (!p_flags_Alertes.alerte_marqueurs)
								break;
							p_row_data["LIB_ALERTE_MARQUEURS"] = oTache.Alertes.GetLibAlerte_Tache((int)oAlerteTache.Numero_Alerte, oAlerteTache.Id_Reference, ref intNumAlerte, true, (int)oTache.Identifiant, null);
							break;
						case eNumero_Alerte.MEMO_Notification_Alerte:
							if (!p_flags_Alertes.alerte_utilisateur)
								break;
							// The first user alert shows its own label. From the second one on,
							// the label becomes the generic "Plusieurs alertes" text.
							intNbAlerteUtilisateur++; // (en fait on memorise le nb total des alertes, quelque-soit le critere numMaxTacheDecalee)
							if (intNbAlerteUtilisateur == 1)
							{
								p_row_data["LIB_ALERTE_UTILISATEUR"] = oTache.Alertes.GetLibAlerte_Tache((int)oAlerteTache.Numero_Alerte, oAlerteTache.Id_Reference, ref intNumAlerte, true, (int)oTache.Identifiant, null);
							}
							else
							{
								p_row_data["LIB_ALERTE_UTILISATEUR"] = _oBag.Local.GetText(Asy.Id_Res, "_#1299", "Plusieurs alertes");
							}
							break;
						case eNumero_Alerte.MAN_Notification_Alerte_Manuelle:
							if (!p_flags_Alertes.alerte_manuelle)
								break;
							p_row_data["LIB_ALERTE_MANUELLE"] = oTache.Alertes.GetLibAlerte_Tache((int)oAlerteTache.Numero_Alerte, oAlerteTache.Id_Reference, ref intNumAlerte, true, (int)oTache.Identifiant, null);
							break;
						case eNumero_Alerte.NCT_Notification_Unlock:
						case eNumero_Alerte.NCT_Notification_Unlock_Start:
						case eNumero_Alerte.NCT_Notification_UnPlanif:
						case eNumero_Alerte.FONCT_Notification_Trop_Tot:
						case eNumero_Alerte.AP_Notification_Inco_Tache_Amont:
							// A notification replaces the current label only when its number is
							// above every late or notification alert already written.
							if (!p_flags_Alertes.alerte_notification || numMaxTacheDecalee >= (int)oAlerteTache.Numero_Alerte)
								break;
							numMaxTacheDecalee = (int)oAlerteTache.Numero_Alerte;
							p_row_data["LIB_ALERTE_INCO"] = oTache.Alertes.GetLibAlerte_Tache((int)oAlerteTache.Numero_Alerte, oAlerteTache.Id_Reference, ref intNumAlerte, false, (int)oTache.Identifiant, null);
							break;
						case eNumero_Alerte.NCT_Erreur_Task_Start_Declare:
						case eNumero_Alerte.NCT_Erreur_Task_End_Declare:
						case eNumero_Alerte.FONCT_Erreur_Trop_Tot:
						case eNumero_Alerte.AP_Erreur_Inco_Tache_Amont:
						case eNumero_Alerte.CYCL_Erreur_Cycle:
						case eNumero_Alerte.CYCL_Erreur_Cycle_Detecter:
						case eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible:
							if (!p_flags_Alertes.alerte_erreur || numMaxCycle >= (int)oAlerteTache.Numero_Alerte)
								break;
							numMaxCycle = (int)oAlerteTache.Numero_Alerte;
							p_row_data["LIB_ALERTE_CYCLE"] = oTache.Alertes.GetLibAlerte_Tache((int)oAlerteTache.Numero_Alerte, oAlerteTache.Id_Reference, ref intNumAlerte, false, (int)oTache.Identifiant, null);
							break;
					}
				}
			}
			// Unloads the manager loaded at the start. The early return above happens before
			// anything is loaded.
			oTache.Decharger();
		}

		/// <summary>
		/// Procedure de completer les zones parametrables pour chaque data row.
		/// </summary>
		/// <param name="p_row_data"></param>
		private void f_Completer_Row_data_Annexe(DataRow p_row_data)
		{
			// Fills every joined field of one row. The join key comes from the row's CodColumn and
			// is empty when there is none or when the value is DBNull. A value is fetched
			// according to JoinTable and then either passed through the field's Extension function
			// or written directly. A null value leaves the cell untouched, and a failed write
			// shows a warning before the loop moves on.
			string strKey;
			bool blnMarqueurEstActif;
			object oTmp = null;

			// Completer les champs qui sont en les table JOIN
			foreach (dsListeConfig.dtListeChampRow row_Champ in _Tab_champs_annexes)
			{
				// recuperer la cle pour la jointure
				if (row_Champ.CodColumn.Length > 0)
				{
					// DBNull turns into an empty key, so lookups for a task without, say, a
					// resource get an empty code rather than an exception at this point.
					if (p_row_data[row_Champ.CodColumn] is DBNull)
					{
						strKey = "";
					}
					else
					{
						strKey = p_row_data[row_Champ.CodColumn].ToString();
					}
				}
				else
				{
					strKey = "";
				}

				// The cases fall into three kinds: plain lookups by (key, column), parameter zones
				// decoded from TypeZoneParam, and values computed through task, resource or entity
				// managers.
				switch (row_Champ.JoinTable.ToString())
				{
					case "TACHE":
						// A parameter zone is decoded before reading. NumFonction 0 returns the
						// stored value through GetDataDefaut. Donnee_Programmable runs the
						// compiled method with (manager, previous task, typed empty value). Any
						// other function runs it with five arguments and reads two of them back
						// afterwards.
						if (row_Champ.TypeZoneParam > 0)
						{
							claTypeParamComplexe oTypeParamComplexe = new claTypeParamComplexe(row_Champ.TypeZoneParam);
							if (oTypeParamComplexe.NumFonction == 0)
							{
								// GetDataDefaut receives the zone type and the raw column value
								// read from TACHE for this task id.
								oTmp = claDataZoneParametrable.GetDataDefaut(((eNumTypeZone)row_Champ.TypeZoneParam), _oPlanning.dsTache.TACHE.GetValue((long)p_row_data["ID_TACHE"], row_Champ.JoinDataColumn));
							}
							else if (oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
							{
								claAppGestionTache oGestionnaire = null;
								claAppGestionTache.Factory(_oPlanning, (long)p_row_data["ID_TACHE"], out oGestionnaire, false);

								// The third argument is the typed empty value of the zone,
								// obtained from GetData with an empty string.
								oTmp = _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, new object[] { oGestionnaire, oGestionnaire.GetTachePrecedente(), claDataZoneParametrable.GetData((eNumTypeZone)row_Champ.TypeZoneParam, string.Empty) });
							}
							else
							{
								claAppGestionTache oGestionnaire = null;
								claAppGestionTache.Factory(_oPlanning, (long)p_row_data["ID_TACHE"], out oGestionnaire, false);

								bool blnDataCloture = false;
								string strDataActive = string.Empty;
								string strDateOuvertureDansTableTache = string.Empty;
								string strDateOuvertureActive = string.Empty;
								object[] aoArgs = new object[] { oGestionnaire, blnDataCloture, strDataActive, strDateOuvertureDansTableTache, strDateOuvertureActive };
								oTmp = _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, aoArgs);

								// ExecuteMethode can write into the argument array. The result is
								// replaced by elements 3 and 4 joined with a space, so "X" and "Y"
								// give "X Y", and two untouched empty strings give a single space.
								oTmp = (string)aoArgs[3] + " " + (string)aoArgs[4];
							} // else default
						}
						else
						{
							// Without a parameter type, the value is the plain TACHE column named
							// by JoinDataColumn for this task.
							oTmp = _oPlanning.dsTache.TACHE.GetValue(((long)p_row_data["ID_TACHE"]), row_Champ.JoinDataColumn);
						}
						break;

					case "GROUPE_RESSOURCE":
						// Group values are read by the task's group code. An empty key is passed
						// as is to GetValue.
						oTmp = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.GetValue(strKey, row_Champ.JoinDataColumn);
						break;

					case "RESSOURCE":
						if (row_Champ.TypeZoneParam > 0)
						{
							claTypeParamComplexe oTypeParamComplexe = new claTypeParamComplexe(row_Champ.TypeZoneParam);
							if (oTypeParamComplexe.NumFonction == 0)
							{
								oTmp = claDataZoneParametrable.GetDataDefaut(((eNumTypeZone)row_Champ.TypeZoneParam), _oPlanning.dsRessource.RESSOURCE.GetValue(strKey, row_Champ.JoinDataColumn));
							}
							else if (oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
							{
								claAppGestionRessource oGestionnaire = null;
								// Resource managers are built from the resource code, so this
								// branch depends on COD_RESSOURCE being in the row.
								claAppGestionRessource.Factory(_oPlanning, strKey, out oGestionnaire, false);

								oTmp = _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, new object[] { oGestionnaire, claDataZoneParametrable.GetData((eNumTypeZone)row_Champ.TypeZoneParam, string.Empty) });
							}
							else
							{
								claAppGestionRessource oGestionnaire = null;
								claAppGestionRessource.Factory(_oPlanning, strKey, out oGestionnaire, false);

								bool blnDataCloture = false;
								string strDataActive = string.Empty;
								string strDateOuvertureDansTableTache = string.Empty;
								string strDateOuvertureActive = string.Empty;
								object[] aoArgs = new object[] { oGestionnaire, blnDataCloture, strDataActive, strDateOuvertureDansTableTache, strDateOuvertureActive };

								oTmp = _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, aoArgs);
								oTmp = (string)aoArgs[3] + " " + (string)aoArgs[4];
							} // else default
						}
						else
						{
							oTmp = _oPlanning.dsRessource.RESSOURCE.GetValue(strKey, row_Champ.JoinDataColumn);
						}
						break;

					case "ENTITE":
						if (row_Champ.TypeZoneParam > 0)
						{
							claTypeParamComplexe oTypeParamComplexe = new claTypeParamComplexe(row_Champ.TypeZoneParam);
							if (oTypeParamComplexe.NumFonction == 0)
							{
								// Entity lookups need both the entity number (NumDonnee) and the
								// code, because codes are only unique within one entity type.
								oTmp = claDataZoneParametrable.GetDataDefaut(((eNumTypeZone)row_Champ.TypeZoneParam), _oPlanning.dsEntite.ENTITE.GetValue(row_Champ.NumDonnee, strKey, row_Champ.JoinDataColumn));
							}
							else if (oTypeParamComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
							{
								claAppGestionEntite oGestionnaire = null;
								claAppGestionEntite.Factory(_oPlanning, row_Champ.NumDonnee, strKey, out oGestionnaire, false);

								oTmp = _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, new object[] { oGestionnaire, claDataZoneParametrable.GetData((eNumTypeZone)row_Champ.TypeZoneParam, string.Empty) });
							}
							else
							{
								claAppGestionEntite oGestionnaire = null;
								claAppGestionEntite.Factory(_oPlanning, row_Champ.NumDonnee, strKey, out oGestionnaire, false);

								bool blnDataCloture = false;
								string strDataActive = string.Empty;
								string strDateOuvertureDansTableTache = string.Empty;
								string strDateOuvertureActive = string.Empty;
								object[] aoArgs = new object[] { oGestionnaire, blnDataCloture, strDataActive, strDateOuvertureDansTableTache, strDateOuvertureActive };
								oTmp = _oPlanning.Compilateur.ExecuteMethode(oTypeParamComplexe.NumFonction, aoArgs);

								oTmp = (string)aoArgs[3] + " " + (string)aoArgs[4];
							} // else default
						}
						else
						{
							oTmp = _oPlanning.dsEntite.ENTITE.GetValue(row_Champ.NumDonnee, strKey, row_Champ.JoinDataColumn);
						}
						break;

					case "TACHE_ELEMENT_TECHNIQUE":
						// The key here is the task id, because the field's CodColumn is the
						// task-id key. long.Parse turns it back into the id before asking for
						// element NumDonnee's code.
						oTmp = _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.GetCode(row_Champ.NumDonnee, long.Parse(strKey));
						break;

					case "ELEMENT_TECHNIQUE":
						oTmp = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.GetValue(row_Champ.NumDonnee, strKey, row_Champ.JoinDataColumn);
						break;

					case "TACHE_MARQUEUR":
						// Marker fields follow three paths. Function parameters are read from the
						// loaded marker object. Typed parameters go through GetDataDefaut. Plain
						// fields are read from TACHE_MARQUEUR and replaced by an empty value of
						// the field's style when the marker is inactive.
						claTypeParamComplexe oTypeParamComplexeMarqueur = new claTypeParamComplexe(row_Champ.TypeZoneParam);

						if (oTypeParamComplexeMarqueur.NumFonction > 0)
						{
							claAppGestionTache oGestionnaire = null;
							if (!claAppGestionTache.Factory(_oPlanning, (long)p_row_data["ID_TACHE"], out oGestionnaire))
							{
								break;
							}

							claAppGestionTacheMarqueur oMarqueur = oGestionnaire.Marqueurs.GetMarqueur((short)row_Champ.NumDonnee);
							// The slot number is parsed from the column name, so DONNEE_PARAM_7
							// gives 7.
							short shtNumZone = (short.Parse(row_Champ.JoinDataColumn.Replace("DONNEE_PARAM_", "")));

							oTmp = oMarqueur.get_DONNEE_PARAM(shtNumZone);
						}
						else if (row_Champ.TypeZoneParam > 0)
						{
							// The key is the task id text, parsed as int for the TACHE_MARQUEUR
							// lookup.
							oTmp = claDataZoneParametrable.GetDataDefaut(((eNumTypeZone)row_Champ.TypeZoneParam), _oPlanning.dsTache.TACHE_MARQUEUR.GetValue(row_Champ.NumDonnee, int.Parse(strKey), row_Champ.JoinDataColumn));
						}
						else
						{
							// For an inactive marker the stored value is replaced: false for
							// booleans, an empty string for text, DBNull for dates and 0
							// otherwise. Stale data of a disabled marker therefore never shows.
							blnMarqueurEstActif = _oPlanning.dsTache.TACHE_MARQUEUR.IsActif((long)p_row_data["ID_TACHE"], row_Champ.NumDonnee);
							oTmp = _oPlanning.dsTache.TACHE_MARQUEUR.GetValue(row_Champ.NumDonnee, int.Parse(strKey), row_Champ.JoinDataColumn);
							if (!blnMarqueurEstActif)
							{
								switch (row_Champ.id_Style)
								{
									case (int)eSchemaStyleChampListe.Boolean:
										oTmp = false;
										break;
									case (int)eSchemaStyleChampListe.String:
									case (int)eSchemaStyleChampListe.Text:
										oTmp = string.Empty;
										break;
									case (int)eSchemaStyleChampListe.Date:
									case (int)eSchemaStyleChampListe.DateTime:
										oTmp = DBNull.Value;
										break;
									default:
										oTmp = 0;
										break;
								}
							}
						}
						break;

					case "TACHE_INFO_PROCESS":
						// Computed process parameters are read from the task's loaded process
						// information object, which is unloaded again after the read.
						claTypeParamComplexe oTypeParamComplexeIP = new claTypeParamComplexe(row_Champ.TypeZoneParam);

						if (oTypeParamComplexeIP.NumFonction > 0)
						{
							claAppGestionTache oGestionnaire = null;
							if (!claAppGestionTache.Factory(_oPlanning, (long)p_row_data["ID_TACHE"], out oGestionnaire))
							{
								break;
							}

							claAppGestionTacheInformationProcess oInfoProcess = oGestionnaire.InformationsProcess.get_Information(row_Champ.NumDonnee);
							if (oInfoProcess == null || !oInfoProcess.EstCharger)
							{
								break;
							}

							// The slot number comes from the DONNEE_PARAM_ suffix, as in the
							// marker case.
							short shtNumZone = (short.Parse(row_Champ.JoinDataColumn.Replace("DONNEE_PARAM_", "")));
							oTmp = oInfoProcess.get_Donnee_Param(shtNumZone);

							oInfoProcess.Decharger();
						}
						else if (row_Champ.TypeZoneParam > 0)
						{
							oTmp = claDataZoneParametrable.GetDataDefaut(((eNumTypeZone)row_Champ.TypeZoneParam), _oPlanning.dsTache.TACHE_INFO_PROCESS.GetValue(row_Champ.NumDonnee, int.Parse(strKey), row_Champ.JoinDataColumn));
						}
						else
						{
							oTmp = _oPlanning.dsTache.TACHE_INFO_PROCESS.GetValue(row_Champ.NumDonnee, int.Parse(strKey), row_Champ.JoinDataColumn);
						}
						break;

					case "TACHE_BESOIN":
						claAppGestionTache oGestionnaireBesoin = null;
						// The value starts at decimal 0, then becomes the need quantity for
						// NumDonnee. Math.Max floors it at 0 and leaves it as a double.
						oTmp = (decimal)0;

						if (!claAppGestionTache.Factory(_oPlanning, (long)p_row_data["ID_TACHE"], out oGestionnaireBesoin))
						{
							break;
						}
						oTmp = oGestionnaireBesoin.Besoins.get_Besoin_Ou_Vide(row_Champ.NumDonnee).Quantite_Besoin;
						oTmp = Math.Max(0d, (double)oTmp);
						break;

					case "DONNEE_REF":
						oTmp = _oPlanning.dsDonneesReference.DONNEE_REF.GetValue(row_Champ.NumDonnee, strKey, row_Champ.JoinDataColumn);
						break;

					case "CONFIG_MARQUEUR":
						try
						{
							// The state value in CodColumn is converted to int. Exceptions in this
							// block are caught, so a malformed state does not stop the row.
							blnMarqueurEstActif = _oPlanning.dsTache.TACHE_MARQUEUR.IsActif((long)p_row_data["ID_TACHE"], row_Champ.NumDonnee);
							if (blnMarqueurEstActif && !string.IsNullOrWhiteSpace(p_row_data[row_Champ.CodColumn].ToString()))
							{
								oTmp = _oPlanning.dsConfigMarqueur.CONFIG_MARQUEUR.GetValue(row_Champ.FieldName, row_Champ.NumDonnee, row_Champ.JoinDataColumn, (int)p_row_data[row_Champ.CodColumn], blnMarqueurEstActif);
							}
							else
							{
								switch (row_Champ.id_Style)
								{
									case (int)eSchemaStyleChampListe.Boolean:
										oTmp = false;
										break;
									case (int)eSchemaStyleChampListe.String:
									case (int)eSchemaStyleChampListe.Text:
										oTmp = string.Empty;
										break;
									case (int)eSchemaStyleChampListe.Date:
									case (int)eSchemaStyleChampListe.DateTime:
										oTmp = DBNull.Value;
										break;
									default:
										oTmp = 0;
										break;
								}
							}
						}
						catch
						{
						}

						break;

					case "UNITE_OEUVRE":
						oTmp = _oPlanning.dsRessource.RESSOURCE.GetLibUniteOeuvre(strKey, row_Champ.JoinDataColumn);
						break;

					case "ACTIVITE":
						oTmp = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(strKey);
						break;

					case "METHODE_CALCUL":
						// The method is run for this task by f_GetValeur_MethodeCalcul, which
						// returns its default value on error or null result.
						oTmp = f_GetValeur_MethodeCalcul(row_Champ.NumDonnee, (long)p_row_data["ID_TACHE"]);
						break;

					default:
						// Unknown join tables write an empty string.
						oTmp = "";
						break;
				}

				// S'il y a une fonction applique-le au champ
				if (row_Champ.Extension.Trim().Length > 0)
				{
					// Function fields keep their join, so the looked-up value is what gets
					// converted. A reception date, for example, is fetched from TACHE_MARQUEUR and
					// written as its week number. continue skips the direct write below.
					string strFonction = row_Champ.Extension;
					object oRet = f_CallFonction(ref oTmp, ref strFonction);
					row_Champ.Extension = strFonction;
					if (oRet != null)
					{
						p_row_data[row_Champ.FieldName] = oRet;
					}
					continue;
				} // if (row_Champ.Extension.Trim().Length > 0)
				// A null value leaves the cell as it was. A write that throws, for example on a
				// type mismatch, shows a warning and the loop continues with the next field.
				try
				{
					if (oTmp != null) p_row_data[row_Champ.FieldName] = oTmp;
				}
				catch (Exception ex)
				{
					MessageBox.Show(Application.OpenForms[0], ex.Message, "DirectPlanning 4",
						MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			} //foreach (dsListeParametrable.dtListeChampRow row_Champ In _Tab_champs_annexes)
		}

		/// <summary>
		/// Construire le filtre primaire (periode, ressources, taches et options de la liste).
		/// </summary>
		private void f_Completer_Filtre_Primaire()
		{
			// Builds a DataView row filter over TACHE from the date window, the resource group,
			// resource and task restrictions, and the list options, then ANDs it onto
			// _Filtre_Primaire. That filter may already hold " 1=2 " or the import guard. Dates
			// are written with SqlTools.PrepareDateTime and codes with SqlTools.PrepareString.
			string strFiltre = "";
			// Date rules: with Uniq_Tache_Commencant_Periode off, a task is kept when it overlaps
			// the window. With bounds at 10 and 20, a task from 8 to 12 matches the first clause,
			// 12 to 15 the second, 18 to 25 the third, and 5 to 9 none. With the option on, or
			// without a definition, only the start date must fall inside the window. A single
			// bound gives one comparison.
			string strIn = "";

			// Choisir la date du repere graduee
			if (_oXML_Origine != null && !_oXML_Origine.Options.Uniq_Tache_Commencant_Periode)
			{
				// Option : toutes les taches presentes pendant la periode.
				if (_Restriction_Date_Debut > DateTime.MinValue && _Restriction_Date_Fin == DateTime.MaxValue)
				{
					// Restreindre a la date du gantt restriction de date minimum 
					SqlTools.addAnd(ref strFiltre, "DATE_FIN_TACHE" + " > " + SqlTools.PrepareDateTime(_Restriction_Date_Debut));
				}
				else if (_Restriction_Date_Fin < DateTime.MaxValue && _Restriction_Date_Debut == DateTime.MinValue)
				{
					// Restreindre a la date du gantt restriction de date maximum
					SqlTools.addAnd(ref strFiltre, "DATE_DEBUT_TACHE" + " < " + SqlTools.PrepareDateTime(_Restriction_Date_Fin));
				}
				else if (_Restriction_Date_Debut != DateTime.MinValue && _Restriction_Date_Fin != DateTime.MaxValue)
				{
					// Restreindre a la date du gantt restriction de date minimum et maximum
					// la tache debute pendant la periode
					SqlTools.addAnd(ref strFiltre, "((DATE_DEBUT_TACHE" + " <= " + SqlTools.PrepareDateTime(_Restriction_Date_Debut) + " AND " +
						"DATE_FIN_TACHE" + " > " + SqlTools.PrepareDateTime(_Restriction_Date_Debut) + ")");

					// taches dont la date de debut est dans la periode et la date de fin aussi
					SqlTools.addOr(ref strFiltre, "(DATE_DEBUT_TACHE" + " >= " + SqlTools.PrepareDateTime(_Restriction_Date_Debut) + " AND " +
						"DATE_FIN_TACHE" + " <= " + SqlTools.PrepareDateTime(_Restriction_Date_Fin) + ")");

					// la tache prends fin pendant la periode
					SqlTools.addOr(ref strFiltre, "(DATE_DEBUT_TACHE < " + SqlTools.PrepareDateTime(_Restriction_Date_Fin) + " AND " +
						"DATE_FIN_TACHE >= " + SqlTools.PrepareDateTime(_Restriction_Date_Fin) + "))");
				}
				else if (_Restriction_Date_Debut != DateTime.MinValue)
				{
					// Restreindre a la date du gantt restriction de date minimum 
					SqlTools.addAnd(ref strFiltre, @"( DATE_FIN_TACHE > " + SqlTools.PrepareDateTime(_Restriction_Date_Debut) + ")");
				}
				else if (_Restriction_Date_Fin != DateTime.MaxValue)
				{
					// Restreindre a la date du gantt restriction de date maximum
					SqlTools.addAnd(ref strFiltre, @"( DATE_DEBUT_TACHE < " + SqlTools.PrepareDateTime(_Restriction_Date_Fin) + ")");
				}
			} // if (_oXML_Origine != null && !_oXML_Origine.Options.Uniq_Tache_Commencant_Periode)
			else
			{
				// Option :  la tache est commencé pendant la période.
				if (_Restriction_Date_Debut > DateTime.MinValue && _Restriction_Date_Fin == DateTime.MaxValue)
				{
					// Restreindre a la date du gantt restriction de date minimum 
					SqlTools.addAnd(ref strFiltre, "DATE_DEBUT_TACHE" + " >= " + SqlTools.PrepareDateTime(_Restriction_Date_Debut));
				}
				else if (_Restriction_Date_Fin < DateTime.MaxValue && _Restriction_Date_Debut == DateTime.MinValue)
				{
					// Restreindre a la date du gantt restriction de date maximum
					SqlTools.addAnd(ref strFiltre, "DATE_DEBUT_TACHE" + " < " + SqlTools.PrepareDateTime(_Restriction_Date_Fin));
				}
				else
				{
					// la tache debute pendant la periode
					SqlTools.addOr(ref strFiltre, "(DATE_DEBUT_TACHE" + " >= " + SqlTools.PrepareDateTime(_Restriction_Date_Debut) + " AND " +
						"DATE_DEBUT_TACHE" + " <= " + SqlTools.PrepareDateTime(_Restriction_Date_Fin) + ")");
				}
			} // else


			// Ajouter la relation si la liste de groupes de ressources est restreinte.
			if (_Liste_Groupes_Ressource.Count == 1)
			{
				// One group gives an equality and several give an IN list. strIn starts with a
				// comma that Substring(1) drops, so groups A and B become COD_GROUPE_RESSOURCE IN
				// (A,B), each code prepared by SqlTools.
				SqlTools.addAnd(ref strFiltre, "COD_GROUPE_RESSOURCE" +
					" = " + SqlTools.PrepareString(_Liste_Groupes_Ressource[0], true));
			}
			else if (_Liste_Groupes_Ressource.Count > 1)
			{
				strIn = "";
				foreach (string strCodeGroupe in _Liste_Groupes_Ressource)
				{
					strIn = strIn + "," + SqlTools.PrepareString(strCodeGroupe, true);
				}
				SqlTools.addAnd(ref strFiltre, "COD_GROUPE_RESSOURCE" +
					" IN (" + strIn.Substring(1) + @")");
			}

			// Ajouter la liste des ressources comme clause limitant l'affichage
			if (_Liste_Ressources.Count == 1)
			{
				// Resources follow the same single-or-IN pattern on COD_RESSOURCE.
				SqlTools.addAnd(ref strFiltre, "COD_RESSOURCE" +
					" = " + SqlTools.PrepareString(_Liste_Ressources[0], true));
			}
			else if (_Liste_Ressources.Count > 1)
			{
				strIn = "";
				foreach (string strCodeRessource in _Liste_Ressources)
				{
					strIn = strIn + "," + SqlTools.PrepareString(strCodeRessource, true);
				}
				SqlTools.addAnd(ref strFiltre, "COD_RESSOURCE" +
					" IN (" + strIn.Substring(1) + @")");
			}

			// Ajouter les taches restreintes.
			if (_Liste_Taches.Count == 1)
			{
				// Task ids are written as plain numbers, so ids 5 and 9 give ID_TACHE IN (5,9).
				SqlTools.addAnd(ref strFiltre, "ID_TACHE" +
					" = " + _Liste_Taches[0].ToString());
			}
			else if (_Liste_Taches.Count > 1)
			{
				strIn = "";
				foreach (long lngIdTache in _Liste_Taches)
				{
					strIn = strIn + "," + ((int)lngIdTache).ToString();
				}
				SqlTools.addAnd(ref strFiltre, "ID_TACHE" +
					" IN (" + strIn.Substring(1) + @")");
			}


			//  for 1 data task flag can be not active, so in the ux we are able to have none task to display (no problem with the filtering)
			if (!_Flag_Inclure_Non_Planifie)
			{
				// Tasks flagged as still to be planned are left out unless the list includes
				// unplanned tasks.
				SqlTools.addAnd(ref strFiltre, "FLAG_TACHE_A_PLANIFIER" + @" = False");
			}

			// Finished, locked and to-check options each add one condition, and only when a
			// definition is loaded.
			if (_oXML_Origine != null && !_oXML_Origine.Options.Inclure_Termine)
			{
				SqlTools.addAnd(ref strFiltre, "FLAG_TACHE_TERMINEE" + @" = False");
			}

			if (_oXML_Origine != null && _oXML_Origine.Options.Uniq_Verrouille)
			{
				SqlTools.addAnd(ref strFiltre, "FLAG_TACHE_VERROUILLEE" + " = True");
			}

			if (_oXML_Origine != null && _oXML_Origine.Options.Uniq_AControler)
			{
				SqlTools.addAnd(ref strFiltre, "SUP_A_CONTROLER" + " = 1");
			}

			// Nothing is appended when no restriction applies, so _Filtre_Primaire can stay empty
			// and DataView then returns every current task.
			if (strFiltre.Length > 0)
			{
				SqlTools.addAnd(ref _Filtre_Primaire, strFiltre);
			}
		}

		/// <summary>
		/// calculer la valeur de la methode.
		/// </summary>
		private object f_GetValeur_MethodeCalcul(int p_Id_Methode, long p_IdTache)
		{
			// Runs calculation method p_Id_Methode for one task with (manager, previous task,
			// default value). A task that cannot be loaded gives an empty string. A null result,
			// or any execution flagged LastExecutionInError, gives the method's default return
			// value.
			claAppGestionTache oGestionnaire = null;
			object oValeurDefaut = null;
			object oTmp;
			object[] aoArgs;

			if (!claAppGestionTache.Factory(_oPlanning, p_IdTache, out oGestionnaire, true))
			{
				return string.Empty;
			}

			// The default value is passed to the method as its third argument and also serves as
			// the fallback.
			oValeurDefaut = _oPlanning.Compilateur.GetValeurDefaultRetour(p_Id_Methode);
			aoArgs = new object[] { oGestionnaire, oGestionnaire.GetTachePrecedente(), oValeurDefaut };

			oTmp = _oPlanning.Compilateur.ExecuteMethode(p_Id_Methode, aoArgs);

			if (oTmp == null)
			{
				oTmp = oValeurDefaut;
			}

			if (_oPlanning.Compilateur.LastExecutionInError)
			{
				return oValeurDefaut;
			}

			return oTmp;
		}

		/// <summary>
		/// Suppression en base d'une liste
		/// </summary>
		/// <param name="p_Id"></param>
		/// <returns>Supprimé en base</returns>
		public bool SupprimerListe(int p_Id)
		{
			// Marks the list row deleted, closes the gap in ORDRE (orders 1, 2, 3, 4 with 2
			// deleted become 1, 2, 3), and deletes every permission row naming this list. Changes
			// stay in the DataSet, and the method returns true. An unknown id leaves rowListe null
			// and throws on ORDRE.
			dsListeParametrable0.LISTE_PARAMETRABLERow rowListe = _oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.FindByID_LISTE_PARAMETRABLE(p_Id);
			int intOrdre = rowListe.ORDRE;
			rowListe.Delete();
			// Mise a jour des ordres
			foreach (object oRowListe in _oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.Rows)
			{
				rowListe = (dsListeParametrable0.LISTE_PARAMETRABLERow)oRowListe;
				if (rowListe.RowState != DataRowState.Deleted && rowListe.ORDRE > intOrdre)
				{
					rowListe.ORDRE = (short)(rowListe.ORDRE - 1);
				}
			}

			// gestion des listes interdites à la suppression
			dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow rowInterditListe;
			// Walks backwards because Delete removes a row that was added and never accepted from
			// Rows at once, which would shift the indices of a forward loop.
			for (int intIndex = _oPlanning.dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDIT.Rows.Count - 1; intIndex >= 0; intIndex--)
			{
				rowInterditListe = (dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow)_oPlanning.dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDIT.Rows[intIndex];
				if (rowInterditListe.RowState != DataRowState.Deleted && rowInterditListe.ID_LISTE_PARAMETRABLE == p_Id)
				{
					rowInterditListe.Delete();
				}
			}

			return true;
		}

		/// <summary>
		/// Suppression d'un groupe + mise a jour des ordres des autres groupes
		/// </summary>
		/// <param name="p_Id"></param>
		/// <returns></returns>
		public bool SupprimerGroupe(int p_Id)
		{
			// Same gap-closing rule for list groups, with the id narrowed to short for the lookup.
			dsListeParametrable0.GROUPE_LISTE_PARAMETRABLERow rowGroupe = _oPlanning.dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.FindByID_GROUPE((short)p_Id);
			int intOrdre = rowGroupe.ORDRE;
			rowGroupe.Delete();
			// Mise a jour des ordres
			foreach (object oRowGroupe in _oPlanning.dsListeParametrable.GROUPE_LISTE_PARAMETRABLE.Rows)
			{
				rowGroupe = (dsListeParametrable0.GROUPE_LISTE_PARAMETRABLERow)oRowGroupe;
				if (rowGroupe.RowState != DataRowState.Deleted && rowGroupe.ORDRE > intOrdre)
				{
					rowGroupe.ORDRE = (short)(rowGroupe.ORDRE - 1);
				}
			}

			return true;
		}

		/// <summary>
		/// Controler si le refresh doit s'appliquer a la tache
		///		Dans la socket on recoit un numero de tache pour savoir si dois rafraichir la liste.
		///		Si la tache faut partie de la liste => true
		/// </summary>
		/// <param name="pIdTache"></param>
		/// <returns></returns>
		public bool ControleTacheDansListe(long pIdTache)
		{
			// Tells whether a task passes the current primary filter by opening a DataView on
			// TACHE limited to that id. With an empty primary filter, any current task row
			// matches. The secondary filter built from the user's criteria is not part of this
			// test.
			DataView dvTache;

			if (string.IsNullOrWhiteSpace(_Filtre_Primaire))
			{
				dvTache = new DataView(_oPlanning.dsTache.TACHE, string.Format("ID_TACHE = {0}", pIdTache), string.Empty, DataViewRowState.CurrentRows);
			}
			else
			{
				dvTache = new DataView(_oPlanning.dsTache.TACHE, string.Format("{0} AND ID_TACHE = {1}", _Filtre_Primaire, pIdTache), string.Empty, DataViewRowState.CurrentRows);
			}

			return dvTache.Count > 0;
		}

		/// <summary>
		/// Refreshes one displayed row after a task changed. The row is deleted when the task no
		/// longer passes the primary filter. Otherwise the direct columns that exist in TACHE are
		/// copied again and the computed, joined and module-specific values are rebuilt. It relies
		/// on _Tab_champs_tache from the last load.
		/// </summary>
		public void Refresh_Datarow_Liste(DataRow p_row_data)
		{
			if (!ControleTacheDansListe((long)p_row_data["ID_TACHE"]))
			{
				p_row_data.Delete();
				return;
			}

			// A task that passes the filter but has no row returns without changes.
			dsTache1.TACHERow tacheRow = _oPlanning.dsTache.TACHE.FindByID_TACHE((long)p_row_data["ID_TACHE"]);

			if (tacheRow == null) return;

			foreach (dsListeConfig.dtListeChampRow oConf in _Tab_champs_tache)
			{
				if (_oPlanning.dsTache.TACHE.Columns.Contains(oConf.FieldName))
				{
					p_row_data[(string)oConf.FieldName] = tacheRow[(string)oConf.FieldName];
				}
			} //En foreach
			f_Completer_Champs_DataRow(p_row_data);
		}

		/// <summary>
		/// Calculer la periode de restriction de la liste a partir du filtre temporel de la liste.
		/// </summary>
		public void Liste_Calculer_Periode(DateTime p_DateMinAffichage, DateTime p_DateMaxAffichage)
		{
			DateTime dteNow = _oPlanning.SysRegistre.GetDateNow(false);
			DateTime dteDebut = DateTime.MinValue;
			DateTime dteFin = DateTime.MinValue;
			int intNbPeriodes;

			// Borne de debut
			intNbPeriodes = _oXML_Origine.Restriction.Nb_Periode_Avant;
			// A fixed date takes precedence over a relative period and is used only when later
			// than claGlobalInfo.DATE_NULLE. When the filter is disabled, the start stays at
			// DateTime.MinValue, meaning no lower bound.
			if (_oXML_Origine.Restriction.Flag_Active_Filtre_Temporel_Avant)
			{
				if (_oXML_Origine.Restriction.Date_Filtre_Temporel_Avant != DateTime.MinValue)
				{
					if (_oXML_Origine.Restriction.Date_Filtre_Temporel_Avant > claGlobalInfo.DATE_NULLE)
					{
						dteDebut = _oXML_Origine.Restriction.Date_Filtre_Temporel_Avant;
					}
				}
				else
				{
					// Relative starts are counted from GetDateNow. Types 1 to 3 go back N days, N
					// weeks from the first day of the week, or N months from the first day of the
					// month. Types 4 to 6 go forward the same way. Example: type 2 with N 1 gives
					// the first day of the previous week.
					switch (_oXML_Origine.Restriction.Type_Periode_Avant)
					{
						case 1:
							dteDebut = dteNow.AddDays(-intNbPeriodes).Date;
							break;
						case 2:
							dteDebut = DateTimeTools.GetFirstDayOfWeek(dteNow).Date;
							dteDebut = dteDebut.AddDays(-intNbPeriodes * 7);
							break;
						case 3:
							dteDebut = DateTimeTools.GetFirstDayOfMonth(dteNow).Date;
							dteDebut = dteDebut.AddMonths(-intNbPeriodes);
							break;
						case 4:
							dteDebut = dteNow.AddDays(intNbPeriodes).Date;
							break;
						case 5:
							dteDebut = DateTimeTools.GetFirstDayOfWeek(dteNow).Date;
							dteDebut = dteDebut.AddDays(intNbPeriodes * 7);
							break;
						case 6:
							dteDebut = DateTimeTools.GetFirstDayOfMonth(dteNow).Date;
							dteDebut = dteDebut.AddMonths(intNbPeriodes);
							break;
					}
				}
			}
			else
			{
				dteDebut = DateTime.MinValue;
			}

			// Borne de fin
			intNbPeriodes = _oXML_Origine.Restriction.Nb_Periode_Apres + 1;
			// The end counts Nb_Periode_Apres + 1 periods forward, so the current period is
			// covered in full. Type 1 with 0 days ends at the next midnight, and type 3 with 0
			// months ends on the first day of next month.
			if (_oXML_Origine.Restriction.Flag_Active_Filtre_Temporel_Apres)
			{
				if (_oXML_Origine.Restriction.Date_Filtre_Temporel_Apres != DateTime.MinValue)
				{
					if (_oXML_Origine.Restriction.Date_Filtre_Temporel_Apres > claGlobalInfo.DATE_NULLE)
					{
						// A fixed end date gets one second added, so tasks starting exactly at
						// that instant are still inside the window. An end not after DATE_NULLE
						// means no upper bound.
						dteFin = _oXML_Origine.Restriction.Date_Filtre_Temporel_Apres.AddSeconds(1);
					}
					else
					{
						dteFin = DateTime.MaxValue;
					}
				}
				else
				{
					switch (_oXML_Origine.Restriction.Type_Periode_Apres)
					{
						case 1:
							dteFin = dteNow.AddDays(intNbPeriodes).Date;
							break;
						case 2:
							dteFin = DateTimeTools.GetFirstDayOfWeek(dteNow).Date;
							dteFin = dteFin.AddDays(intNbPeriodes * 7);
							break;
						case 3:
							dteFin = DateTimeTools.GetFirstDayOfMonth(dteNow).Date;
							dteFin = dteFin.AddMonths(intNbPeriodes);
							break;
					}
				}
			}
			else
			{
				dteFin = DateTime.MaxValue;
			}

			// Limiter a la periode d'affichage
			if (p_DateMinAffichage > DateTime.MinValue)
			{
				// A display window from the caller narrows the computed bounds.
				// Liste_Charger_Dataset passes MinValue and MaxValue, which leave them as
				// computed.
				dteDebut = DateTimeTools.GetMaxDate(dteDebut, p_DateMinAffichage);
			}
			if (p_DateMinAffichage < DateTime.MaxValue)
			{
				dteFin = DateTimeTools.GetMinDate(dteFin, p_DateMaxAffichage);
			}

			// Assigned through the properties so f_Completer_Filtre_Primaire reads the new window
			// on the next fill.
			Restriction_Date_Debut = dteDebut;
			Restriction_Date_Fin = dteFin;
		}

		/// <summary>
		/// Restreindre la liste aux taches du dernier import si l'option est active.
		/// </summary>
		public void Liste_Calculer_Dernier_Import()
		{
			// The task restriction is rebuilt on every load, so ids from an earlier call do not
			// carry over.
			Liste_Taches = new List<long>();

			if (!_oXML_Origine.Options.Uniq_Import)
			{
				return;
			}

			// With the option on and no imported task, " 1=2 " is ANDed onto the primary filter so
			// no row can match and the list opens empty.
			if (_lstTachesDernierImport.Count == 0)
			{
				// Aucune tache importee : liste vide
				string strFiltre = Filtre_Primaire;
				SqlTools.addAnd(ref strFiltre, " 1=2 ");
				Filtre_Primaire = strFiltre;
				return;
			}

			foreach (long lngIdTache in _lstTachesDernierImport)
			{
				Liste_Taches.Add((int)lngIdTache);
			}
		}

		/// <summary>
		/// Rendre obligatoires les champs de tri et de saut de page.
		/// </summary>
		public void Options_Require_SQL_Sort()
		{
			// Marks every sort field, and the page-break field when page breaks are on, as
			// required in _dt_ChampRef, so they are loaded even when they are not displayed.
			for (int intIndex = 0; intIndex < _oXML_Origine.Tableau_Tri.Count; intIndex++)
			{
				if (!string.IsNullOrWhiteSpace(_oXML_Origine.Tableau_Tri[intIndex].FieldName))
				{
					_dt_ChampRef.RequireField(_oXML_Origine.Tableau_Tri[intIndex].FieldName);
				}
			}

			if (_oXML_Origine.Impression.PageBreak)
			{
				_dt_ChampRef.RequireField(_oXML_Origine.Impression.BreakFieldName);
			}
		}

		/// <summary>
		/// Construire la clause de tri de la liste.
		/// </summary>
		public string Options_Construire_SQL_Sort()
		{
			// Builds the sort clause from the saved sorts in order, skipping blank field names.
			// Example: LIB_RESSOURCE ascending then DATE_DEBUT_TACHE descending gives
			// "LIB_RESSOURCE ASC , DATE_DEBUT_TACHE DESC". No sort gives an empty string.
			string strTri = string.Empty;

			for (int intIndex = 0; intIndex < _oXML_Origine.Tableau_Tri.Count; intIndex++)
			{
				if (!string.IsNullOrWhiteSpace(_oXML_Origine.Tableau_Tri[intIndex].FieldName))
				{
					if (!string.IsNullOrEmpty(strTri))
					{
						strTri += " , ";
					}
					strTri = strTri + _oXML_Origine.Tableau_Tri[intIndex].FieldName + (_oXML_Origine.Tableau_Tri[intIndex].Ascending ? " ASC" : " DESC");
				}
			}

			return strTri;
		}

		/// <summary>
		/// Construit l'integralité de la liste matricielle
		/// </summary>
		/// <param name="p_ChargerListeVide">Charger une liste vide</param>
		/// <returns></returns>
		public bool Liste_Charger_Dataset(bool p_ChargerListeVide, eDemandeRequeteSQL p_Demande_Requete)
		{
			// Runs one full load in a fixed order. Filter and sort fields are marked required
			// after ClearRequired, so moving that clear later would drop them. Filtre_Primaire is
			// reset before the period and import steps add to it. Any exception from Fill_Liste
			// turns the result false, and AcceptChanges still runs so every loaded row starts
			// unchanged.
			bool blnResultat = true;

			Creer_Dataset();

			// On construit la liste des champs present dans la liste (<Tableau_Champs>)
			Selection_Positionner_Champs();

			//On initialise les champs requis
			_dt_ChampRef.ClearRequired();

			// Vider les filtres
			Filtre_Primaire = "";
			// Both filters are emptied first, because the later steps only ever AND new conditions
			// onto them.
			Filtre_Secondaire = "";

			// Monter pour charger une liste vide
			if (p_ChargerListeVide)
			{
				// An empty list is forced with a condition that no row can satisfy. The fields and
				// columns are still prepared as usual.
				Filtre_Primaire = " 1=2 ";
			}

			// Calculer le filtre temporel
			Liste_Calculer_Periode(DateTime.MinValue, DateTime.MaxValue);

			// Flag Inclure les taches non differés
			if (_oXML_Origine.Options.Inclure_Non_Planifie)
			{
				// The definition option decides the flag on every load. A value set through the
				// property beforehand is overwritten.
				Flag_Inclure_Non_Planifie = true;
			}
			else
			{
				Flag_Inclure_Non_Planifie = false;
			}

			Liste_Calculer_Dernier_Import();

			// On construit la partie SQL du filtre utilisateur (Criteres)
			Filtres_Construire_SQL_Complet();

			// Rendre obligatoires les champs de tri
			Options_Require_SQL_Sort();

			// on procede au chargement.
			if (blnResultat)
			{
				try
				{
					// The fill always requests Execution, whatever was passed in
					// p_Demande_Requete.
					Fill_Liste(_ds_Liste, _dt_ChampRef, eDemandeRequeteSQL.Execution);
				}
				catch (Exception ex)
				{
					string strErreur = _oLocal.GetText(Asy.Id_Res, "_#1664", "Echec de la lecture des données : ") + Environment.NewLine + ex.Message;
					blnResultat = false;
				}

				// mettre l'état de tous les lignes (update...) à jour
				_ds_Liste.AcceptChanges();
			}

			return blnResultat;
		}

		/// <summary>
		/// on construit une liste de modificateur à partir du filtre défini dans la liste...
		/// L'organe en charge c'est la table des champs...
		/// </summary>
		private bool Filtres_Construire_SQL_Complet()
		{
			// Each saved filter whose field exists in the catalogue adds one clause to the
			// secondary filter. Filters on unknown fields are passed over, and a text that does
			// not parse adds nothing.
			dsListeConfig.dtListeChampRow oRow;

			foreach (claXMLListeParamFiltre str_Filtre in _oXML_Origine.Tableau_Filtres)
			{
				oRow = _dt_ChampRef.FindByFieldName(str_Filtre.FieldName);

				if (oRow != null)
				{
					Filtres_Construire_SQL(str_Filtre.FieldName, str_Filtre.FilterText, oRow);
				}
			}

			return true;
		}

		/// <summary>
		/// Procedure de remplissage les enreigstrements des champs
		///		Si le champ est present dans la liste => Checker as True + rajouter la position.
		///		Si pas present => Message (Log)
		///	Return : Nombre des champs.
		/// </summary>
		/// <returns>Succès</returns>
		private bool Selection_Positionner_Champs()
		{
			// Marks the saved columns as checked in the catalogue, numbered 0, 1, 2 in saved order
			// with their saved widths. Columns that are unknown or not grid-enabled are passed
			// over without changing the order numbers of the others. Returns true when at least
			// one column was placed.
			dsListeConfig.dtListeChampRow oRow;
			int intOrdre = 0;
			string strTitre = _oLocal.GetText(Asy.Id_Res, "_#1656", "Ouverture d'une liste");
			bool blnTrouveChamp;

			// Parcourir les colonnes de la liste
			foreach (claXMLListeParamChamp oXMLChamp in _oXML_Origine.Tableau_Champs)
			{
				blnTrouveChamp = false;

				// Controler si le champ existe
				if (_dt_ChampRef.Rows.Contains(oXMLChamp.FieldName) == true)
				{
					// Recuperer le row du champ
					oRow = _dt_ChampRef.FindByFieldName(oXMLChamp.FieldName);
					if (oRow.GridEnabled == true)
					{
						oRow.Checked = true;
						// Order only advances for placed columns, so one missing column between
						// two others leaves no gap.
						oRow.Order = (short)intOrdre;
						intOrdre += 1;
						oRow.Width = (short)oXMLChamp.Width;
						blnTrouveChamp = true;
					}
				}

				// controler si le champ a bien ete trouve
				// ce n'est pas grave si le champ n'a pas ete trouve.
				if (!blnTrouveChamp)
				{
					_oLocal.GetText(Asy.Id_Res, "_#1657", "La donnée '%1'%/n'est pas disponible, la colonne a été ignorée.", oXMLChamp.FieldName);
				}
			}

			return intOrdre > 0;
		}

		private bool Filtres_Construire_SQL(string p_FilterFieldName, string p_FilterFieldValue, dsListeConfig.dtListeChampRow p_ChampRef)
		{
			string strFilter;
			CalreVo.Controls.VSFilterTextBox oFiltre = new CalreVo.Controls.VSFilterTextBox();

			// The filtered field must be loaded even when it is not shown, so it is marked
			// required before anything else.
			p_ChampRef.Required = true;

			// Picker rows name the column they really filter through FilterColumn, such as a
			// technical element code. Other fields filter on themselves.
			if (p_ChampRef.FilterColumn.Length > 0)
			{
				oFiltre.ColumnName = p_ChampRef.FilterColumn;
			}
			else
			{
				oFiltre.ColumnName = p_ChampRef.FieldName;
			}
			// The catalogue style decides how the text is parsed, as a date, a number, a boolean,
			// a duration or a string.
			oFiltre.ColumnType = Convert_IdStyle_to_FilterColumnType((eSchemaStyleChampListe)p_ChampRef.id_Style);

			oFiltre.DefaultOperatorIsEqual = true;

			oFiltre.Engine = eFilterTextBoxEngine.DataSet;

			//Reinitialiser le filtre
			if (p_FilterFieldValue.ToLower() == "n_a")
			{
				// The text n_a, in any case, means "empty", and <>n_a, with spaces ignored, means
				// "not empty". Neither goes through the parser.
				strFilter = oFiltre.ColumnName + " IS NULL";
			}
			else if (p_FilterFieldValue.ToLower().Replace(" ", "") == "<>n_a")
			{
				strFilter = oFiltre.ColumnName + " != NULL";
			}
			else if (BuildFilter(p_FilterFieldValue, oFiltre.ColumnType, oFiltre.ColumnName) == false)
			{
				return false;
			}
			else
			{
				// Any other text goes through BuildFilter, and the clause it left in _Filter is
				// used.
				strFilter = _Filter;
			}

			if (!string.IsNullOrEmpty(p_ChampRef.CalcExpression))
			{
				// Calculated fields have no real column, so each occurrence of the column name in
				// the clause is replaced by the field's expression.
				strFilter = strFilter.Replace(oFiltre.ColumnName, p_ChampRef.CalcExpression);
			}
			// Clauses are combined with AND, so a row must satisfy every saved filter.
			string strFiltreSecondaire = Filtre_Secondaire;
			SqlTools.addAnd(ref strFiltreSecondaire, strFilter);
			Filtre_Secondaire = strFiltreSecondaire;

			return true;
		}

		/// <summary>
		/// Converti schema field type into filter textbox column type
		/// </summary>
		/// <param name="p_Id_Style"></param>
		/// <returns></returns>
		public eFilterTextBoxColumnType Convert_IdStyle_to_FilterColumnType(eSchemaStyleChampListe p_Id_Style)
		{
			// Maps a catalogue style to a filter column type. Amounts, weights, surfaces and
			// percentages filter as Decimal. DureeH filters as minutes and DureeJ as a plain
			// integer. Unlisted styles filter as String.
			switch (p_Id_Style)
			{
				case eSchemaStyleChampListe.Date:
				case eSchemaStyleChampListe.DateTime:
					return eFilterTextBoxColumnType.Date;

				case eSchemaStyleChampListe.Integer:
					return eFilterTextBoxColumnType.Integer;

				case eSchemaStyleChampListe.Decimal:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.Montant:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.Montant2d:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.PoidsT:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.PoidsKG:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.Surface:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.Boolean:
					return eFilterTextBoxColumnType.Boolean;

				case eSchemaStyleChampListe.Pourcent:
					return eFilterTextBoxColumnType.Decimal;

				case eSchemaStyleChampListe.Text:
					return eFilterTextBoxColumnType.Text;

				case eSchemaStyleChampListe.DureeH:
					return eFilterTextBoxColumnType.MinTimeSpan;

				case eSchemaStyleChampListe.DureeJ:
					return eFilterTextBoxColumnType.Integer;

				default:
					return eFilterTextBoxColumnType.String;
			}
		}

		/// <summary>
		/// Entry point of the filter parser. It stores type and column, sets the engine tokens,
		/// strips a previous error flag and lowercases the text unless case-sensitive, then calls
		/// the multi-column or single-column builder. Blank text gives an empty filter and true. A
		/// "?" result empties _Filter, flags BoxText and returns false. Example: "abc" on a String
		/// column gives [COL] LIKE 'abc*'.
		/// </summary>
		public bool BuildFilter(string p_Valeur, eFilterTextBoxColumnType p_ColumType, string p_ColumnName)
		{
			string strBoxText;
			string strFilter;
			bool blnValide = true;

			_Filter = "";
			strFilter = "";
			_ColumnType = p_ColumType;
			_ColumnName = p_ColumnName;
			BoxText = p_Valeur;
			f_Preparer_selon_moteur();

			BoxText = BoxText.Replace(_FilterErrorFlag, "");
			strBoxText = BoxText.Trim();
			if (_blnCaseSensitive == false)
			{
				strBoxText = strBoxText.ToLower();
			}

			if (strBoxText.Length == 0)
			{
				_Filter = "";
				return true;
			}

			// A ";" in the column name means several columns share one filter text, each tested
			// with the same value.
			if ((_ColumnName.IndexOf(";") > -1))
			{
				strFilter = f_Construire_filtrage_multicolonnes(strBoxText);
			}
			else
			{
				strFilter = f_Construire_filtrage_1_colonne(strBoxText, _ColumnName);
			}

			// "?" is the shared failure marker that every builder below returns for text it cannot
			// parse.
			if (strFilter == "?")
			{
				_Filter = "";
				blnValide = false;
				BoxText += _FilterErrorFlag;
			}
			else
			{
				_Filter = strFilter;
			}

			return blnValide;
		}


		public string BoxText
		{
			get
			{
				return _Boxtext;
			}
			set
			{
				_Boxtext = value;
			}
		}


		#region Fonction de controle de niveau haut

		/// <summary>
		/// determiner préalablement les expressions génériques de filtrage en fonction du moteur utilisé.
		/// </summary>
		private void f_Preparer_selon_moteur()
		{
			// The SQLServer engine uses "%" and 1 or 0. The DataSet engine uses "*" and True or
			// False. With column casting, both compare booleans with the quoted '1' and '0'.
			if (_Engine == eFilterTextBoxEngine.SQLServer)
			{
				_Engine_Joker = "%";
				if (_ColumnCast)
				{
					_Engine_True = "'1'";
					_Engine_False = "'0'";
				}
				else
				{
					_Engine_True = "1";
					_Engine_False = "0";
				}
			}
			else
			{
				_Engine_Joker = "*";
				if (_ColumnCast)
				{
					_Engine_True = "'1'";
					_Engine_False = "'0'";
				}
				else
				{
					_Engine_True = "True";
					_Engine_False = "False";
				}
			}
		}

		/// <summary>
		/// Construire le filtre sur plusieurs colonnes (separees par ';')
		/// </summary>
		/// <param name="p_Text"></param>
		private string f_Construire_filtrage_multicolonnes(string p_Text)
		{
			// Applies the same text to each ";" separated column and joins the results with OR
			// inside parentheses. For columns A and B, "x" gives ([A] LIKE 'x*' OR [B] LIKE 'x*').
			// Only the first column's result is checked for "?".
			string strFilter;
			string[] strColumnNames;
			int intIndex;

			strColumnNames = _ColumnName.Split(';');

			//Filtre de la liste
			strFilter = f_Construire_filtrage_1_colonne(p_Text, strColumnNames[0]);
			if (strFilter != "?")
			{
				//construire le filtre pour chaque colonne
				for (intIndex = 1; intIndex <= strColumnNames.Length - 1; intIndex++)
				{
					strFilter = strFilter + " OR " + f_Construire_filtrage_1_colonne(p_Text, strColumnNames[intIndex]);
				}
				strFilter = "(" + strFilter + ")";
			}
			return strFilter;
		}
		private string f_Construire_filtrage_1_colonne(string p_Text, string p_ColumnName)
		{
			string strColumnName;

			// The column is written as [name], alias.[name], or Parent(relation).column. Brackets
			// let names with spaces or reserved words pass through the expression parser.
			if (!_blnRelationActive)
			{
				if (!string.IsNullOrEmpty(_TableAlias))
				{
					strColumnName = _TableAlias + ".[" + p_ColumnName + "]";
				}
				else
				{
					strColumnName = "[" + p_ColumnName + "]";
				}
			}
			else
			{
				strColumnName = " Parent(" + _strRelationName + ")." + _strColumnRelationName;
			}

			if (_ColumnCast)
			{
				strColumnName = f_Preparer_Cast_Colonne(strColumnName);
			}

			// separe each sub filter even if we don't add separator sign
			if (p_Text.Contains("<>") && !p_Text.StartsWith("<>"))
			{
				// A "<>" that is not at the start gets a ";" before it, so "a<>b" is read as the
				// two items "a" and "<>b".
				p_Text = p_Text.Replace("<>", ";<>");
			}

			// An escaped "\;" is not a separator. Only a real ";" switches to the list builders.
			if (p_Text.Replace("\\;", "").IndexOf(";") > -1)
			{
				return f_Construire_filtrage_liste(p_Text, strColumnName);
			}
			else
			{
				return f_Construire_filtrage_simple(p_Text, strColumnName);
			}
		}

		private string f_Construire_filtrage_liste(string p_Text, string p_ColumnName)
		{
			string strFilter = "";

			// Lists are supported for text, numbers and dates. Booleans, durations and other types
			// return "?".
			switch (_ColumnType)
			{
				case eFilterTextBoxColumnType.String:
				case eFilterTextBoxColumnType.Text:
					strFilter = f_Construire_filtrage_liste_string(p_Text, p_ColumnName);
					break;
				case eFilterTextBoxColumnType.Integer:
				case eFilterTextBoxColumnType.Decimal:
				case eFilterTextBoxColumnType.IntTimeSpan:
					// Spaces are dropped and commas become points, so "1,5; 2" is read as "1.5;2".
					p_Text = p_Text.Replace(" ", "").Replace(",", ".");
					strFilter = f_Construire_filtrage_liste_numeric(p_Text, p_ColumnName);
					break;
				case eFilterTextBoxColumnType.Date:
					// Each date is normalised by f_Preparer_Dates_Filtre first. An unreadable date
					// fails the whole list.
					p_Text = f_Preparer_Dates_Filtre(p_Text);
					strFilter = p_Text == "?" ? "?" : f_Construire_filtrage_liste_date(p_Text, p_ColumnName);
					break;
				default:
					strFilter = "?";
					break;
			}

			return strFilter;
		}

		/// <summary>
		/// Sorts the ";" items into buckets: plain values (IN list), joker values (LIKE clauses
		/// joined by OR), and, after the first "&lt;&gt;", excluded plain values (NOT IN) and
		/// excluded joker values. A second "&lt;&gt;" returns "?". Example: "a;b*;&lt;&gt;c;d"
		/// gives ([COL] LIKE 'b*' OR [COL] IN ('a')) AND [COL] NOT IN ('c','d').
		/// </summary>
		private string f_Construire_filtrage_liste_string(string p_Text, string p_ColumnName)
		{
			string[] strArray;
			string strFilter1 = "";
			string strResultat = "";
			string strDiversPhrase1 = "";
			string strDiversPhrase2 = "";
			string strDiversPhrase3 = "";
			string strDiversValue1 = "";
			string strExcludeValue1 = "";
			string strExcludeValue2 = "";
			bool blnDiversValue1Ok = false;
			bool blnDiversValue2Ok = false;
			bool blnExcludeValue1Ok = false;
			bool blnExcludeValue2Ok = false;
			bool blnOperator3 = false;
			bool blnPresenceExcluant = false;
			int intNbJokers = 0;

			// Both "%" and "*" become the engine's joker, and single quotes are doubled so values
			// can sit inside quoted literals.
			p_Text = p_Text.Replace("%", _Engine_Joker).Replace("*", _Engine_Joker);
			p_Text = p_Text.Replace(@"\;", "[&#59]").Replace("'", "''");
			// Escaped semicolons are parked as "[&#59]" during the split and restored per item.
			strArray = p_Text.Split(';');

			for (int intIndex = 0; intIndex <= strArray.GetUpperBound(0); intIndex++)
			{
				strFilter1 = strArray[intIndex].Replace("[&#59]", ";").Trim();

				if (strFilter1.Length == 0)
				{
					continue;
				}

				// Once "<>" has appeared, every later item is an exclusion, whether it starts with
				// "<>" or not.
				if (strFilter1.StartsWith("<>"))
				{
					if (blnOperator3)
					{
						return "?";
					}
					blnOperator3 = true;
					strFilter1 = strFilter1.Substring(2).TrimStart();
				}

				// More than two jokers in an item, or two jokers not at both ends, make the whole
				// list invalid.
				intNbJokers = f_Compter_Joker(strFilter1);

				if (intNbJokers > 2)
				{
					return "?";
				}

				if (blnOperator3)
				{
					if (intNbJokers > 0)
					{
						strExcludeValue1 = f_Construire_Joker(strFilter1, intNbJokers, p_ColumnName);
						if (strExcludeValue1 == "?")
						{
							return "?";
						}
						if (blnExcludeValue1Ok == false)
						{
							strExcludeValue2 = strExcludeValue1;
							blnExcludeValue1Ok = true;
						}
						else
						{
							strExcludeValue2 = strExcludeValue2 + " OR " + strExcludeValue1;
							blnPresenceExcluant = true;
						}
					}
					else
					{
						if (!blnExcludeValue2Ok)
						{
							strDiversPhrase2 = p_ColumnName + " NOT IN ('" + strFilter1;
							blnExcludeValue2Ok = true;
						}
						else
						{
							strDiversPhrase2 = strDiversPhrase2 + "','" + strFilter1;
						}
					}
				}
				else
				{
					if (intNbJokers > 0)
					{
						strDiversValue1 = f_Construire_Joker(strFilter1, intNbJokers, p_ColumnName);
						if (strDiversValue1 == "?")
						{
							return "?";
						}
						if (blnDiversValue2Ok == false)
						{
							strDiversPhrase1 = strDiversValue1;
							blnDiversValue2Ok = true;
						}
						else
						{
							strDiversPhrase1 = strDiversPhrase1 + " OR " + strDiversValue1;
							blnPresenceExcluant = true;
						}
					}
					else
					{
						if (!blnDiversValue1Ok)
						{
							strDiversPhrase3 = p_ColumnName + " IN ('" + strFilter1;
							blnDiversValue1Ok = true;
						}
						else
						{
							strDiversPhrase3 = strDiversPhrase3 + "','" + strFilter1;
						}
					}
				}
			}

			// The IN and NOT IN lists are opened with their first value during the loop and closed
			// here, so "a;b" ends as [COL] IN ('a','b').
			if (blnDiversValue1Ok)
			{
				strDiversPhrase3 = strDiversPhrase3 + "')";
			}
			if (blnExcludeValue2Ok)
			{
				strDiversPhrase2 = strDiversPhrase2 + "')";
			}

			// When both joker and plain values are included, the two phrases are ORed. Parentheses
			// are added when exclusions follow, so the AND applies to the whole inclusion part.
			if (blnDiversValue2Ok & blnDiversValue1Ok)
			{
				strResultat = strDiversPhrase1 + " OR " + strDiversPhrase3;
				blnPresenceExcluant = true;
			}
			else if (blnDiversValue2Ok)
			{
				strResultat = strDiversPhrase1;
			}
			else if (blnDiversValue1Ok)
			{
				strResultat = strDiversPhrase3;
			}
			if (blnPresenceExcluant && (blnExcludeValue1Ok | blnExcludeValue2Ok))
			{
				strResultat = "(" + strResultat + ")";
			}
			if (blnExcludeValue1Ok)
			{
				if (strResultat.Length > 0)
				{
					strResultat = strResultat + " AND ";
				}
				strResultat = strResultat + strExcludeValue2;
			}
			if (blnExcludeValue2Ok)
			{
				if (strResultat.Length > 0)
				{
					strResultat = strResultat + " AND ";
				}
				strResultat = strResultat + strDiversPhrase2;
			}

			return strResultat;
		}

		/// <summary>
		/// A leading "&lt;&gt;" negates the whole list. Each item must pass
		/// f_Controler_valeur_numerique, so a trailing ";" leaves an empty item and returns "?".
		/// Example: "&lt;&gt;1;2.5" on a Decimal column gives [COL] NOT IN (1,2.5).
		/// </summary>
		private string f_Construire_filtrage_liste_numeric(string p_Text, string p_ColumnName)
		{
			string[] strNumericOnly;
			string strFilter = "";
			string strModeExclure = "";


			if (p_Text.StartsWith("<>"))
			{
				strModeExclure = " NOT";
				p_Text = p_Text.Substring(2).TrimStart();
			}

			strNumericOnly = p_Text.Split(';');

			// vérifier la première valeur
			if (f_Controler_valeur_numerique(strNumericOnly[0]) == false)
			{
				return "?";
			}
			strFilter = p_ColumnName + strModeExclure + " IN (" + strNumericOnly[0];

			for (int intIndex = 1; intIndex <= strNumericOnly.GetUpperBound(0); intIndex++)
			{
				//Verifier la valeur
				if (f_Controler_valeur_numerique(strNumericOnly[intIndex]) == false)
				{
					return "?";
				}
				strFilter = strFilter + "," + strNumericOnly[intIndex];
			}
			strFilter = strFilter + ")";

			return strFilter;
		}

		/// <summary>
		/// Each non-empty date item becomes one simple comparison, and all of them are joined by
		/// AND. After the first "&lt;&gt;", every item is built as an exclusion, and a second
		/// "&lt;&gt;" returns "?".
		/// </summary>
		private string f_Construire_filtrage_liste_date(string p_Text, string p_ColumnName)
		{
			string[] strArray;
			string strFilter;
			string strFilterItem;
			bool blnOperator3 = false;
			bool blnTrouveOperator = false;

			strFilter = "";

			strArray = p_Text.Split(';');
			for (int intIndex = 0; intIndex <= strArray.GetUpperBound(0); intIndex++)
			{
				// Blank items, such as the one produced by a trailing ";", are skipped.
				strFilterItem = strArray[intIndex].Trim();
				if (strFilterItem.Length == 0)
				{
					continue;
				}

				if (strFilterItem.StartsWith("<>"))
				{
					if (blnOperator3)
					{
						return "?";
					}
					// The "<>" prefix is stored and added back later to each item, so the
					// exclusion applies to all the items that follow.
					blnOperator3 = true;
					strFilterItem = strFilterItem.Substring(2).TrimStart();
				}

				if (blnTrouveOperator)
				{
					strFilter = strFilter + " AND ";
				}
				else
				{
					blnTrouveOperator = true;
				}

				if (blnOperator3)
				{
					strFilter = strFilter + f_Construire_filtrage_simple_numeric_date("<>" + strFilterItem, p_ColumnName);
				}
				else
				{
					strFilter = strFilter + f_Construire_filtrage_simple_numeric_date(strFilterItem, p_ColumnName);
				}
			}

			return strFilter;
		}

		private int f_Compter_Joker(string p_chaine)
		{
			// Counts occurrences of the current engine joker only, so after normalisation "*ab*"
			// counts 2.
			int intCountJoker = 0;

			for (int intIndex = 0; intIndex <= p_chaine.Length - 1; intIndex++)
			{
				if (p_chaine.Substring(intIndex, 1) == _Engine_Joker)
				{
					intCountJoker += 1;
				}
			}

			return intCountJoker;
		}

		/// <summary>
		/// Two jokers are accepted only at both ends, so "*ab*" gives LIKE '*ab*'. One joker at
		/// either end gives a single LIKE. One joker in the middle splits the pattern: "ab*cd"
		/// gives ([COL] LIKE 'ab*' AND [COL] LIKE '*cd'). Any other count returns an empty string.
		/// </summary>
		private string f_Construire_Joker(string p_Text, int p_Nb_Jokers, string p_ColumnName)
		{
			string strFilter = "";

			if (p_Nb_Jokers == 2)
			{
				if (!(p_Text.StartsWith(_Engine_Joker) && p_Text.EndsWith(_Engine_Joker)))
				{
					strFilter = "?";
				}
				else
				{
					strFilter = p_ColumnName + " LIKE '" + p_Text + "'";
				}
			}
			else if (p_Nb_Jokers == 1)
			{
				if (p_Text.StartsWith(_Engine_Joker) || p_Text.EndsWith(_Engine_Joker))
				{
					strFilter = p_ColumnName + " LIKE '" + p_Text + "'";
				}
				else
				{
					strFilter = " (" + p_ColumnName + " LIKE '" + p_Text.Substring(0, p_Text.IndexOf(_Engine_Joker) + 1) + "' AND " +
						p_ColumnName + " LIKE '" + p_Text.Substring(p_Text.IndexOf(_Engine_Joker)) + "')";
				}
			}

			return strFilter;
		}

		/// <summary>
		/// The DataSet engine writes #month/day/year# literals. The SQLServer engine writes CONVERT
		/// style 112 with yyyyMMdd, or the configured format when casting.
		/// </summary>
		private string f_Date_ToLitteral(DateTime p_Date)
		{
			string f_Date_ToLitteral;

			if (_Engine == eFilterTextBoxEngine.SQLServer)
			{
				if (_ColumnCast)
				{
					if (!string.IsNullOrEmpty(_SQLDateFormat))
					{
						f_Date_ToLitteral = "'" + p_Date.ToString(_SQLDateFormat) + "'";
					}
					else
					{
						f_Date_ToLitteral = "'yyyy-dd-MM'";
					}
				}
				else
				{
					f_Date_ToLitteral = "CONVERT(datetime,'" + p_Date.ToString("yyyyMMdd") + "',112)";
				}
			}
			else
			{
				f_Date_ToLitteral = "#" + p_Date.ToString("MM/dd/yyyy") + "#";
			}

			return f_Date_ToLitteral;
		}

		private string f_DateTime_ToLitteral(DateTime p_Date)
		{
			// DataSet literals use quoted separators in the format, so slashes and colons stay
			// literal whatever the culture. The SQLServer engine uses CONVERT style 121 with
			// milliseconds.
			string f_DateTime_ToLitteral;
			f_DateTime_ToLitteral = "";

			if (_Engine == eFilterTextBoxEngine.SQLServer)
			{
				if (_ColumnCast)
				{
					if (!string.IsNullOrEmpty(_SQLDateFormat))
					{
						f_DateTime_ToLitteral = "'" + p_Date.ToString(_SQLDateFormat) + "'";
					}
					else
					{
						f_DateTime_ToLitteral = "'" + p_Date.ToString("yyyy'-'dd'-'MM HH':'mm':'ss") + "'";
					}
				}
				else
				{
					f_DateTime_ToLitteral = "CONVERT(datetime,'" + p_Date.ToString("yyyy'-'MM'-'dd HH':'mm':'ss'.'fff") + "',121)";
				}
			}
			else
			{
				f_DateTime_ToLitteral = "#" + p_Date.ToString("MM'/'dd'/'yyyy HH':'mm':'ss") + "#";
			}

			return f_DateTime_ToLitteral;
		}

		private string f_Preparer_Dates_Filtre(string p_Text)
		{
			// Splits the text with a regex into a leading run of operator characters (: < > = - +
			// and spaces), a date of digits and slashes, and a time. The date is parsed with the
			// current culture and the time is added to it. The operator run is put back in front
			// of the prepared date. An unreadable date returns "?", and only the first match is
			// used.
			string strResult = string.Empty;
			Regex myRegex = new Regex("([\\:\\<\\>=\\-+\\s]*)([0-9\\/]*)?(\\s*[0-9:]*)");
			Match m = myRegex.Match(p_Text);
			DateTime myDate = DateTime.MinValue;

			if (m.Success)
			{
				if (!string.IsNullOrWhiteSpace(m.Groups[2].Value) && !DateTime.TryParse(m.Groups[2].Value, out myDate))
					return "?";
				if (!string.IsNullOrWhiteSpace(m.Groups[3].Value))
					myDate = myDate.Add(TimeSpan.Parse(m.Groups[3].Value));
				// Without a date part, the value starts from DateTime.MinValue plus any time
				// found.
				strResult = SqlTools.PrepareDateTime(myDate);
				strResult = m.Groups[1].Value + " " + strResult;
			}

			return strResult.Trim();
		}

		#endregion

		#region Fonction de controle de niveau bas

		/// <summary>
		/// Completes one date operand for the comparison builder. Values shorter than two
		/// characters, or "0", become _MinDate. With the SQLServer engine, a leading letter selects
		/// a date part for the whole expression, and a different second letter fails. Digits of
		/// fewer than five characters after a part letter count as part numbers. Other engines
		/// always parse a full date.
		/// </summary>
		private bool f_Analyser_Dates_SQL(ref string p_ColumnName, ref string p_Operateur, ref string p_Valeur)
		{
			char chrCharZero;

			if (p_Valeur.Length < 2 || p_Valeur == "0")
			{
				p_Valeur = f_DateTime_ToLitteral(_MinDate);
				return true;
			}

			chrCharZero = char.ToUpper(p_Valeur[0]);

			if (_Engine == eFilterTextBoxEngine.SQLServer)
			{
				// With the SQLServer engine, a numeric operand is a full date unless a part letter
				// came earlier and the value is short, like "2" after "Q".
				if (Char.IsDigit(chrCharZero))
				{
					if (_DatePartCharacter == '\0')
					{
						return f_Preparer_Dates_SQL(ref p_Operateur, ref p_Valeur);
					}
					else if (p_Valeur.Length < 5)
					{
						return f_Preparer_Element_Dates_SQL(ref p_ColumnName, ref p_Operateur, ref p_Valeur);
					}
					return f_Preparer_Dates_SQL(ref p_Operateur, ref p_Valeur);
				}
				else
				{
					if (_DatePartCharacter == '\0')
					{
						_DatePartCharacter = chrCharZero;
					}
					else if (_DatePartCharacter != chrCharZero)
					{
						return false;
					}
					p_Valeur = p_Valeur.Substring(1);
					return f_Preparer_Element_Dates_SQL(ref p_ColumnName, ref p_Operateur, ref p_Valeur);
				}
			}
			else
			{
				return f_Preparer_Dates_SQL(ref p_Operateur, ref p_Valeur);
			}
		}

		private bool f_Preparer_Element_Dates_SQL(ref string p_ColumnName, ref string p_Operateur, ref string p_Valeur)
		{
			// Wraps the column in year() or month(). A quarter becomes a month range: quarter 2 is
			// months 4 to 6, so ">2" gives month > 6, ">=2" gives >= 4, "<2" gives < 4, "<=2"
			// gives <= 6, "=2" gives IN (4,5,6) and "<>2" gives NOT IN (4,5,6). Unknown letters
			// fail.
			switch (_DatePartCharacter)
			{
				case 'A':
				case 'Y':
					p_ColumnName = "year(" + p_ColumnName + ")";
					break;
				case 'Q':
				case 'T':
					p_ColumnName = "month(" + p_ColumnName + ")";

					int intValeurMin = (int)Math.Round((Convert.ToDouble(p_Valeur) - 1) * 3 + 1);
					int intValeurMax = (int)Math.Round(Convert.ToDouble(p_Valeur) * 3);
					switch (p_Operateur)
					{
						case ">":
							p_Valeur = intValeurMax.ToString();
							break;
						case ">=":
							p_Valeur = intValeurMin.ToString();
							break;
						case "<":
							p_Valeur = intValeurMin.ToString();
							break;
						case "<=":
							p_Valeur = intValeurMax.ToString();
							break;
						case "<>":
							p_Operateur = " NOT IN ";
							p_Valeur = "(" + intValeurMin.ToString() + "," + (intValeurMin + 1).ToString() + "," + intValeurMax.ToString() + ")";
							break;
						default:
							// Any operator not handled above, including "=", is turned into an IN
							// over the three months of the quarter.
							p_Operateur = " IN ";
							p_Valeur = "(" + intValeurMin.ToString() + "," + (intValeurMin + 1).ToString() + "," + intValeurMax.ToString() + ")";
							break;
					}

					break;
				case 'M':
					p_ColumnName = "month(" + p_ColumnName + ")";
					break;
				default:
					return false;
			}

			return true;
		}

		private bool f_Preparer_Dates_SQL(ref string p_Operateur, ref string p_Valeur)
		{
			// Parses one date operand and turns it into a literal. A value that DateTime.TryParse
			// rejects returns false, which makes the whole filter fail.
			DateTime dteTmp;
			bool blnClotureHeure = false;

			// Traiter les heures fournies, si on voit fournit une heure (min ou max) a une date
			// sans '<' ou '>' alors on veut cette heure comprise
			if ((p_Operateur == ">") && (p_Valeur.IndexOf("H") == -1))
			{
				// Without an "H" hour marker, "> d" becomes ">= d+1", so all of day d is left out.
				blnClotureHeure = true;
				p_Operateur = ">=";
			}

			// on veut la tache de la journee mais au plus tard a 23h59m59s...
			if ((p_Operateur == "<=") && (p_Valeur.IndexOf("H") == -1))
			{
				// Likewise "<= d" becomes "< d+1", so all of day d is included up to its last
				// second.
				blnClotureHeure = true;
				p_Operateur = "<";
			}

			// In the typed value, "H" separates the date from the hour, and "N" and "Z" stand for
			// the ":" separators.
			p_Valeur = p_Valeur.Replace("H", " ").Replace("N", ":").Replace("Z", ":");

			if (DateTime.TryParse(p_Valeur, out dteTmp))
			{
				if (blnClotureHeure == true)
				{
					dteTmp = dteTmp.AddDays(1);
				}
				// A value at midnight is written as a date literal, and anything else as a
				// date-time literal.
				if (dteTmp.Date == dteTmp)
				{
					p_Valeur = f_Date_ToLitteral(dteTmp);
				}
				else
				{
					p_Valeur = f_DateTime_ToLitteral(dteTmp);
				}

				return true;
			}

			return false;
		}

		private string f_Preparer_Cast_Colonne(string p_ColumnName)
		{
			// With casting on, integer and decimal columns are converted before comparison: CAST
			// for the SQLServer engine and CONVERT to System.Int32 or System.Decimal for DataSet
			// expressions. Other types keep the bracketed name.
			string strColumnName;

			switch (_Engine)
			{
				case eFilterTextBoxEngine.SQLServer:

					switch (_ColumnType)
					{
						case eFilterTextBoxColumnType.Integer:
							strColumnName = "CAST([" + p_ColumnName + "] AS integer)";
							break;
						case eFilterTextBoxColumnType.Decimal:
						case eFilterTextBoxColumnType.IntTimeSpan:
							strColumnName = "CAST([" + p_ColumnName + "] AS decimal(15,2))";
							break;
						default:
							strColumnName = "[" + p_ColumnName + "]";
							break;
					}
					break;
				case eFilterTextBoxEngine.DataSet:
					switch (_ColumnType)
					{
						case eFilterTextBoxColumnType.Integer:
							strColumnName = "CONVERT([" + p_ColumnName + "],'System.Int32')";
							break;
						case eFilterTextBoxColumnType.Decimal:
						case eFilterTextBoxColumnType.IntTimeSpan:
							strColumnName = "CONVERT([" + p_ColumnName + "],'System.Decimal')";
							break;
						default:
							strColumnName = "[" + p_ColumnName + "]";
							break;
					}
					break;
				default:
					strColumnName = "[" + p_ColumnName + "]";
					break;
			}

			return strColumnName;
		}

		private bool f_Preparer_MinTimeSpan_SQL(ref string p_Valeur)
		{
			int intJour, intHeure, intMin;
			// Converts "days d or j, hours h or :, minutes m" into total minutes. "1j2h30" gives
			// 1*1440 + 2*60 + 30 = 1590. Every part is optional, text that does not match yields
			// "0", and the method always returns true.
			Regex myRegex = new
				 Regex("^((?<day>\\d+)[dj])?" +
					   "((?<hour>\\d+)[h:])?" +
					   "((?<min>\\d+)m?)?$", RegexOptions.IgnoreCase);


			Match m = myRegex.Match(p_Valeur);
			intJour = m.Groups["day"].Value.Length > 0 ? (int)Math.Round(double.Parse(m.Groups["day"].Value)) : 0;
			intHeure = m.Groups["hour"].Value.Length > 0 ? (int)Math.Round(double.Parse(m.Groups["hour"].Value)) : 0;
			intMin = m.Groups["min"].Value.Length > 0 ? (int)Math.Round(double.Parse(m.Groups["min"].Value)) : 0;

			p_Valeur = ((intJour * 24 * 60) + intHeure * 60 + intMin).ToString();

			return true;
		}

		private bool f_Controler_valeur_numerique(string p_Text)
		{
			// Accepts non-empty strings of digits, with one "." allowed for Decimal and
			// IntTimeSpan only. "12.5" passes for Decimal but fails for Integer. Signs, spaces, a
			// second point and the empty string fail.
			char chrNum;
			bool f_Controler_valeur_numerique = true;
			bool blnFoundDelimiter = false;

			if (p_Text.Length > 0)
			{
				for (int intIndex = 0; intIndex <= p_Text.Length - 1; intIndex++)
				{
					chrNum = p_Text[intIndex];
					if (chrNum == '.')
					{
						if (_ColumnType == eFilterTextBoxColumnType.Decimal || _ColumnType == eFilterTextBoxColumnType.IntTimeSpan)
						{
							if (blnFoundDelimiter == false)
							{
								blnFoundDelimiter = true;
								continue;
							}
						}
						f_Controler_valeur_numerique = false;
						break;
					}
					else
					{
						if (Char.IsDigit(chrNum) == false)
						{
							f_Controler_valeur_numerique = false;
							break;
						}
					}
				}
			}
			else
			{
				f_Controler_valeur_numerique = false;
			}

			return f_Controler_valeur_numerique;
		}

		private string f_Construire_filtrage_simple(string p_Text, string p_ColumnName)
		{
			// Chooses the single-value builder by column type. Unknown types return "?".
			string strFilter = "";
			switch (_ColumnType)
			{
				case eFilterTextBoxColumnType.String:
				case eFilterTextBoxColumnType.Text:
					// Text accepts both "%" and "*" as jokers, mapped to the engine's joker before
					// parsing.
					p_Text = p_Text.Replace("%", _Engine_Joker).Replace("*", _Engine_Joker);
					strFilter = f_Construire_filtrage_simple_string(p_Text, p_ColumnName);
					break;
				case eFilterTextBoxColumnType.Integer:
				case eFilterTextBoxColumnType.Decimal:
				case eFilterTextBoxColumnType.IntTimeSpan:
					// Numbers get the same cleanup as lists: spaces dropped and commas turned into
					// points.
					p_Text = p_Text.Replace(" ", "").Replace(",", ".");
					strFilter = f_Construire_filtrage_simple_numeric_date(p_Text, p_ColumnName);
					break;
				case eFilterTextBoxColumnType.Date:
				case eFilterTextBoxColumnType.DateTime:
					// Simple date filters bypass the parser below: the operator text and the
					// prepared date are appended to the column name, with '=' when no operator
					// was typed.
					p_Text = f_Preparer_Dates_Filtre(p_Text);
					if (p_Text == "?")
						strFilter = "?";
					else if (p_Text.Length > 0 && "<>=".IndexOf(p_Text[0]) == -1)
						strFilter = p_ColumnName + " = " + p_Text;
					else
						strFilter = p_ColumnName + " " + p_Text;
					break;
				case eFilterTextBoxColumnType.MinTimeSpan:
				case eFilterTextBoxColumnType.Time:
					// Duration words are shortened before parsing, so "2 jours 30 min" becomes
					// "2j30m", matching the minute regex.
					p_Text = p_Text.ToLower().Replace("min", "m").Replace("day", "d").Replace("jour", "j").Replace(" ", "");
					strFilter = f_Construire_filtrage_simple_numeric_date(p_Text, p_ColumnName);
					break;
				case eFilterTextBoxColumnType.Boolean:
					strFilter = f_Construire_filtrage_simple_boolean(p_Text, p_ColumnName);
					break;
				default:
					strFilter = "?";
					break;
			}

			return strFilter;
		}

		private string f_Construire_filtrage_simple_numeric_date(string p_Text, string p_ColumnName)
		{
			// Parses a comparison into at most two bounds with a small state machine. Phase 1
			// reads the operand after "<", phase 2 the operand after ">", and phase 3 a single
			// value after "=", after "<>" or typed bare. Names are crossed: strOneValeur holds the
			// "<" operand, strSecondValue the ">" operand, and strThirdValue the single value.
			string strFilter = "";

			string strOneColumnName = "";
			string strOneValeur = "";

			string strSecondColumnName = "";
			string strSecondValue = "";

			string strThirdColumn = "";
			string strThirdValue = "";

			string strCommandOperator = "";
			string strOneValueOperator = "";
			string strSecondValueOperator = "";

			// Two bounds are joined by AND. A single date excluded with "<>" switches this to OR,
			// keeping what lies before or after that day.
			string strDiversPhrase = " AND ";
			char chrCaracter;

			bool blnStillMatch = true;
			bool blnDejaUnPoint = false;

			short shtPhaseConstruction = 0;

			_DatePartCharacter = '\0';
			// Range shorthands, skipped for durations where ":" separates hours: "10:20" becomes
			// ">=10<=20" and "10::20" becomes ">10<20".
			if (_ColumnType != eFilterTextBoxColumnType.MinTimeSpan && _ColumnType != eFilterTextBoxColumnType.Time)
			{
				if (p_Text.IndexOf("::") > -1)
				{
					p_Text = ">" + p_Text.Replace("::", "<");
				}
				if (p_Text.IndexOf(":") > -1)
				{
					p_Text = ">=" + p_Text.Replace(":", "<=");
				}
			}

			if (p_Text == "=" || p_Text == "<>")
			{
				// A bare "=" or "<>" tests emptiness. The operand becomes _MinDate or 0, and the
				// column is wrapped in ISNULL with the _MinDate literal.
				if (_ColumnType == eFilterTextBoxColumnType.Date || _ColumnType == eFilterTextBoxColumnType.DateTime)
				{
					p_Text += _MinDate.ToString("yyyy'-'MM'-'dd");
				}
				else
				{
					p_Text += 0.ToString();
				}
				p_ColumnName = "ISNULL(" + p_ColumnName + "," + f_Date_ToLitteral(_MinDate) + ")";
			}

			strOneColumnName = p_ColumnName;
			strSecondColumnName = p_ColumnName;
			strThirdColumn = p_ColumnName;

			// Trace for ">=10<=20" on an Integer column: ">" enters phase 2, "=" makes it ">=",
			// "10" fills strSecondValue, "<" enters phase 1, "=" makes it "<=", and "20" fills
			// strOneValeur. The result is [COL]>=10 AND [COL]<=20.
			for (int intCount = 0; intCount <= p_Text.Length - 1; intCount++)
			{
				chrCaracter = p_Text[intCount];

				if (Char.IsDigit(chrCaracter))
				{
					switch (shtPhaseConstruction)
					{
						case 1:
							strOneValeur = strOneValeur + chrCaracter;
							continue;
						case 2:
							strSecondValue = strSecondValue + chrCaracter;
							continue;
						case 3:
							strThirdValue = strThirdValue + chrCaracter;
							continue;
						default:
							// A digit at the very start means no operator was typed, so it counts
							// as "=". "5" gives [COL]=5.
							strOneValueOperator = "=";
							strThirdValue = chrCaracter.ToString();
							shtPhaseConstruction = 3;
							continue;
					}
				}
				else
				{
					// Decimal and IntTimeSpan values may hold one point per operand. A value
					// starting with a point gets "0." in front, so ".5" reads as 0.5.
					if (chrCaracter == '.')
					{
						if (_ColumnType == eFilterTextBoxColumnType.Decimal || _ColumnType == eFilterTextBoxColumnType.IntTimeSpan)
						{
							if (blnDejaUnPoint == false)
							{
								bool blnErreur = false;
								switch (shtPhaseConstruction)
								{
									case 1:
										if (strOneValeur.Length == 0)
										{
											strOneValeur = "0.";
										}
										else if (Char.IsDigit(strOneValeur[strOneValeur.Length - 1]))
										{
											strOneValeur = strOneValeur + ".";
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									case 2:
										if (strSecondValue.Length == 0)
										{
											strSecondValue = "0.";
										}
										else if (Char.IsDigit(strSecondValue[strSecondValue.Length - 1]))
										{
											strSecondValue = strSecondValue + ".";
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									case 3:
										if (strThirdValue.Length == 0)
										{
											strThirdValue = "0.";
										}
										else if (Char.IsDigit(strThirdValue[strThirdValue.Length - 1]))
										{
											strThirdValue = strThirdValue + ".";
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									default:
										shtPhaseConstruction = 3;
										strOneValueOperator = "=";
										strThirdValue = "0.";
										break;
								}
								if (blnErreur)
								{
									break;
								}

								blnDejaUnPoint = true;

								continue;
							}
						}
						blnStillMatch = false;
						break;
					}
					else
					{
						if (chrCaracter == '-')
						{
							// For Decimal and Integer columns, "-" is only accepted as the first
							// character of an operand, as a sign.
							if (_ColumnType == eFilterTextBoxColumnType.Decimal | _ColumnType == eFilterTextBoxColumnType.Integer)
							{
								bool blnErreur = false;
								switch (shtPhaseConstruction)
								{
									case 1:
										if (strOneValeur.Length == 0)
										{
											strOneValeur = chrCaracter.ToString();
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									case 2:
										if (strSecondValue.Length == 0)
										{
											strSecondValue = chrCaracter.ToString();
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									case 3:
										if (strThirdValue.Length == 0)
										{
											strThirdValue = chrCaracter.ToString();
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									default:
										shtPhaseConstruction = 3;
										strOneValueOperator = "=";
										strThirdValue = chrCaracter.ToString();
										break;
								}
								if (blnErreur)
								{
									break;
								}

								continue;
							}
							else
							{
								// In dates and durations, "-" is part of the value, as in a dashed
								// date, and is copied into the operand being read.
								if (_ColumnType == eFilterTextBoxColumnType.Date || _ColumnType == eFilterTextBoxColumnType.DateTime || _ColumnType == eFilterTextBoxColumnType.Time || _ColumnType == eFilterTextBoxColumnType.MinTimeSpan)
								{
									switch (shtPhaseConstruction)
									{
										case 1:
											strOneValeur = strOneValeur + chrCaracter;
											continue;
										case 2:
											strSecondValue = strSecondValue + chrCaracter;
											continue;
										case 3:
											strThirdValue = strThirdValue + chrCaracter;
											continue;
										default:
											shtPhaseConstruction = 3;
											strOneValueOperator = "=";
											strThirdValue = chrCaracter.ToString();
											continue;
									}
								}
								else
								{
									blnStillMatch = false;
									break;
								}
							}
						}
						else
						{
							// "<" may only start the expression or follow a complete ">" operand.
							// "<" inside a single-value phase fails.
							if (chrCaracter == '<')
							{
								bool blnErreur = false;
								switch (shtPhaseConstruction)
								{
									case 1:
									case 3:
										blnStillMatch = false;
										blnErreur = true;
										break;
									case 2:
										if (strSecondValueOperator.Length > 0 | strSecondValue.Length == 0)
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										else
										{
											shtPhaseConstruction = 1;
											strSecondValueOperator = "<";
										}
										break;
									default:
										shtPhaseConstruction = 1;
										strSecondValueOperator = "<";
										break;
								}
								if (blnErreur)
								{
									break;
								}
								blnDejaUnPoint = false;
							}
							else if (chrCaracter == '>')
							{
								bool blnErreur = false;
								switch (shtPhaseConstruction)
								{
									case 1:
										// "<>" is read as "<" followed by ">" with no operand
										// between them. It becomes the single-value operator "<>",
										// and "<>5" gives [COL]<>5.
										if (strCommandOperator.Length > 0)
										{
											blnStillMatch = false;
											blnErreur = true;
											break;
										}
										else if (strOneValeur.Length == 0)
										{
											shtPhaseConstruction = 3;
											strOneValueOperator = "<>";
											strSecondValueOperator = "";
										}
										else
										{
											shtPhaseConstruction = 2;
											strCommandOperator = ">";
										}
										break;
									case 2:
									case 3:
										blnStillMatch = false;
										blnErreur = true;
										break;
									default:
										shtPhaseConstruction = 2;
										strCommandOperator = ">";
										break;
								}
								if (blnErreur)
								{
									break;
								}
								blnDejaUnPoint = false;
							}
							else if (chrCaracter == '=')
							{
								bool blnErreur = false;
								switch (shtPhaseConstruction)
								{
									case 1:
										// "=" right after "<" or ">" extends them to "<=" or ">=".
										// An "=" anywhere else after an operand fails.
										if (strSecondValueOperator == "<" & strOneValeur.Length == 0)
										{
											strSecondValueOperator += "=";
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									case 2:
										if (strCommandOperator == ">" & strSecondValue.Length == 0)
										{
											strCommandOperator += "=";
										}
										else
										{
											blnStillMatch = false;
											blnErreur = true;
										}
										break;
									case 3:
										blnStillMatch = false;
										blnErreur = true;
										break;
									default:
										shtPhaseConstruction = 3;
										strOneValueOperator = "=";
										break;
								}
								if (blnErreur)
								{
									break;
								}
								blnDejaUnPoint = false;
							}
							else
							{
								// Any other character, such as a slash, a letter or a space,
								// belongs to date and duration operands and is rejected for plain
								// numbers.
								if (_ColumnType == eFilterTextBoxColumnType.Date || _ColumnType == eFilterTextBoxColumnType.DateTime || _ColumnType == eFilterTextBoxColumnType.Time || _ColumnType == eFilterTextBoxColumnType.MinTimeSpan)
								{
									switch (shtPhaseConstruction)
									{
										case 1:
											strOneValeur = strOneValeur + chrCaracter;
											continue;
										case 2:
											strSecondValue = strSecondValue + chrCaracter;
											continue;
										case 3:
											strThirdValue = strThirdValue + chrCaracter;
											continue;
										default:
											shtPhaseConstruction = 3;
											strOneValueOperator = "=";
											strThirdValue = chrCaracter.ToString();
											continue;
									}
								}
								else
								{
									blnStillMatch = false;
									break;
								}
							}
						}
					}
				}
			}

			// Dates are checked and rewritten after the scan, then each operand goes through
			// f_Analyser_Dates_SQL.
			switch (_ColumnType)
			{
				case eFilterTextBoxColumnType.Date:
				case eFilterTextBoxColumnType.DateTime:

					// Controler que le filtrage est correctement encadre
					// et construire l'expression en temps qu'expression SQL.
					// une valeur unique (ou exclue) est transformee en encadrement
					if (strOneValueOperator.Length > 0)
					{
						if (strThirdValue.Length == 0)
						{
							blnStillMatch = false;
						}
						else if (Char.IsDigit(strThirdValue[0]) == true)
						{
							// A single date is turned into a range. "= d" becomes ">= d AND <= d",
							// which f_Preparer_Dates_SQL makes ">= d AND < d+1", the whole day.
							// "<> d" becomes "> d OR < d", everything outside that day.
							if (strOneValueOperator == "<>")
							{
								strDiversPhrase = " OR ";
								strSecondValueOperator = "<";
								strOneValeur = strThirdValue;
								strCommandOperator = ">";
								strSecondValue = strThirdValue;
							}
							else
							{
								strSecondValueOperator = "<=";
								strOneValeur = strThirdValue;
								strCommandOperator = ">=";
								strSecondValue = strThirdValue;
							}
							strOneValueOperator = "";
							strThirdValue = "";
						}
						else
						{
							// A single operand that starts with a letter is a date part, such as
							// "Y2024", and is handled by the date-part path.
							blnStillMatch = f_Analyser_Dates_SQL(ref strOneColumnName, ref strOneValueOperator, ref strThirdValue);
						}
					}

					// >
					if (blnStillMatch == true)
					{
						blnStillMatch = f_Analyser_Dates_SQL(ref strSecondColumnName, ref strCommandOperator, ref strSecondValue);
					}

					// <
					if (blnStillMatch == true)
					{
						blnStillMatch = f_Analyser_Dates_SQL(ref strThirdColumn, ref strSecondValueOperator, ref strOneValeur);
					}
					break;
				case eFilterTextBoxColumnType.Time:
				case eFilterTextBoxColumnType.MinTimeSpan:
					// Every duration operand is converted to minutes, including the empty ones,
					// which become "0".
					f_Preparer_MinTimeSpan_SQL(ref strOneValeur);
					f_Preparer_MinTimeSpan_SQL(ref strSecondValue);
					f_Preparer_MinTimeSpan_SQL(ref strThirdValue);
					break;
				default:
					// Controler si l'operateur a valeur
					if (strOneValueOperator.Length > 0 && strThirdValue.Length == 0)
					{
						// An operator without an operand fails, so ">" or "<=" alone gives "?".
						blnStillMatch = false;
					}

					if (strSecondValueOperator.Length > 0 && strOneValeur.Length == 0)
					{
						blnStillMatch = false;
					}

					if (strCommandOperator.Length > 0 && strSecondValue.Length == 0)
					{
						blnStillMatch = false;
					}

					break;

			}

			// A single value gives one comparison. A ">" bound gives one comparison, or two joined
			// by strDiversPhrase when a "<" bound follows. A "<" bound alone gives its own
			// comparison.
			if (blnStillMatch == true)
			{
				if (strOneValueOperator.Length > 0)
				{
					strFilter = strOneColumnName + strOneValueOperator + strThirdValue;

				}
				else
				{
					if (strCommandOperator.Length > 0)
					{
						strFilter = strSecondColumnName + strCommandOperator + strSecondValue;

						if (strSecondValueOperator.Length > 0)
						{
							strFilter = strFilter + strDiversPhrase + strThirdColumn + strSecondValueOperator + strOneValeur;
						}
					}
					else
					{
						strFilter = strThirdColumn + strSecondValueOperator + strOneValeur;
					}
				}
			}
			else
			{
				strFilter = "?";
			}

			return strFilter;
		}

		/// <summary>
		/// Builds a filter for one text value. Range shorthands are expanded and "&lt;&gt;"
		/// switches to negation. Surrounding quotes are stripped and inner quotes doubled. Then
		/// "=x" gives an exact match, a leading "&lt;" or "&gt;" gives bounds, a lone joker tests
		/// for non-empty text, jokers give LIKE, and plain text gives equality or a prefix LIKE.
		/// </summary>
		private string f_Construire_filtrage_simple_string(string p_Text, string p_ColumnName)
		{
			// xxxText est la valeur que l'on cherche
			string strFilter = "?";
			string strOperator = "";
			string strEgal = "=";
			int intNbJokers = 0;

			if (p_Text.IndexOf("::") > -1)
			{ // symbole reperant un test d'inversion
				// "a::b" becomes ">a<b" and "a:b" becomes ">=a<=b", so text ranges reuse the
				// bounds builder.
				p_Text = ">" + p_Text.Replace("::", "<"); // p_Valeur  "<" ou  ">"
			}
			if (p_Text.IndexOf(":") > -1)
			{// symbole reperant un test d'inversion
				p_Text = ">=" + p_Text.Replace(":", "<=");
			}

			// Jokers are counted before "<>" and quotes are removed.
			intNbJokers = f_Compter_Joker(p_Text);

			// traiter les cas problematiques commencant par un operateur.
			// inexistant en texte...
			if (p_Text == "<>")
			{
				// "<>" alone means "not empty". With no jokers it reaches the equality branch and
				// compares with an empty string.
				strOperator = " NOT ";
				strEgal = "<>";
				p_Text = "";
			}
			else if (p_Text.StartsWith("<>"))
			{
				strOperator = " NOT ";
				strEgal = "<>";
				p_Text = p_Text.Substring(2).TrimStart();
			}

			// Quotes around the value are removed, so "'abc'" and "abc" filter the same way, and
			// inner quotes are escaped for the literal.
			p_Text = p_Text.Trim().Trim(new char[] { '\'', '"' });
			p_Text = p_Text.Replace("'", "''");

			// Construire le filtre

			if (p_Text.StartsWith("="))
			{
				//  xxxText = xxx----  ' Unique
				if (_ColumnType == eFilterTextBoxColumnType.String)
				{
					// The exact form "=abc" is only accepted on String columns. Text columns
					// return "?".
					strFilter = p_ColumnName + strEgal + "'" + p_Text.Substring(1).TrimStart() + "'";
				}
				else
				{
					strFilter = "?";
				}
			}
			else if (p_Text.StartsWith(">") || p_Text.StartsWith("<"))
			{
				//  xxxText = xxx--<xxx--  ' Borne
				if (_ColumnType == eFilterTextBoxColumnType.String)
				{
					strFilter = f_Construire_filtrage_simple_string_bornes(p_Text, p_ColumnName);
				}
				else
				{
					strFilter = "?";
				}
			}
			else if (p_Text == _Engine_Joker)
			{
				// xxxText = * ' ne controle que sil a du texte dans la zone
				if (_Engine == eFilterTextBoxEngine.SQLServer)
				{
					// A lone joker keeps rows whose text is not blank after trimming.
					strFilter = "LEN(RTRIM(" + p_ColumnName + "))>0";
				}
				else
				{
					strFilter = "LEN(TRIM(" + p_ColumnName + "))>0";
				}
			}
			else if (intNbJokers > 2)
			{
				// trop de jokers
				strFilter = "?";
			}
			else if (intNbJokers > 0)
			{
				//  Avec des jokers
				strFilter = f_Construire_Joker(p_Text, intNbJokers, p_ColumnName);
				// The negation is put in front of the whole LIKE, so "<>ab*" gives NOT [COL] LIKE
				// 'ab*'.
				if (strFilter != "?")
				{
					strFilter = strOperator + strFilter;
				}

			} // Utiliser l'operateur Like au lieu de '=' lorsque filtrage par colonne est actif
			else if (_ColumnType == eFilterTextBoxColumnType.String)
			{
				// Equality is used when _DefaultOperatorIsEqual is set or when the text became
				// empty after "<>"; otherwise the text is matched as a prefix.
				if (_DefaultOperatorIsEqual | p_Text.Length == 0)
				{
					strFilter = p_ColumnName + strEgal + "'" + p_Text + "'";
				}
				else
				{
					strFilter = strOperator + p_ColumnName + " LIKE '" + p_Text + _Engine_Joker + "'";
				}
			}
			else
			{
				// xxxText = ----- ' Valeur unique sans operateur
				strFilter = strOperator + p_ColumnName + " LIKE '" + p_Text + _Engine_Joker + "'";
			}

			return strFilter;
		}

		/// <summary>
		/// Builds one or two string comparisons from a leading operator. "&gt;=a&lt;m" gives
		/// [COL]&gt;= 'a' AND [COL]&lt; 'm', and "&lt;=m" gives [COL]&lt;= 'm'. The closing
		/// operator is the opposite sign, extended with "=" when one follows it. An operator with
		/// no value, or a bound with an empty side, returns "?".
		/// </summary>
		private string f_Construire_filtrage_simple_string_bornes(string p_Text, string p_ColumnName)
		{
			string strFilter = "?";
			int intSign = -1;
			string strValeurMin;
			string strValeurMax;
			string strOperateurMin;
			string strOperateurMax;

			if (p_Text.StartsWith(">="))
			{
				strOperateurMin = ">=";
				strOperateurMax = "<";
			}
			else if (p_Text.StartsWith(">"))
			{
				strOperateurMin = ">";
				strOperateurMax = "<";
			}
			else if (p_Text.StartsWith("<="))
			{
				strOperateurMin = "<=";
				strOperateurMax = ">";
			}
			else if (p_Text.StartsWith("<"))
			{
				strOperateurMin = "<";
				strOperateurMax = ">";
			}
			else
			{
				return "?";
			}

			if (p_Text.Length == strOperateurMin.Length)
			{
				return "?";
			}

			// The opposite sign marks where the second bound starts. If it is missing, the text is
			// a single bound.
			intSign = p_Text.IndexOf(strOperateurMax);
			if (intSign == -1)
			{
				// valeur seulement as 1 borne maximale
				strFilter = p_ColumnName + strOperateurMin + " '" + p_Text.Substring(strOperateurMin.Length).Trim() + "'";
			}
			else
			{
				if (intSign < p_Text.Length - 1)
				{
					if (p_Text.Substring(intSign + 1, 1) == "=")
					{
						strOperateurMax += "=";
					}
				}

				// The second sign must sit strictly between the first operator and the end of the
				// text, so ">=<m" or ">=a<" are rejected.
				if (intSign > strOperateurMin.Length && intSign < p_Text.Length - strOperateurMax.Length)
				{
					strValeurMin = p_Text.Substring(strOperateurMin.Length, intSign - strOperateurMin.Length).Trim();
					strValeurMax = p_Text.Substring(intSign + strOperateurMax.Length).Trim();
					if (strValeurMin.Length > 0 && strValeurMax.Length > 0)
					{
						strFilter = p_ColumnName + strOperateurMin + " '" + strValeurMin + "'";
						strFilter = strFilter + " AND " + p_ColumnName + strOperateurMax + " '" + strValeurMax + "'";
					}
					else
					{
						strFilter = "?";
					}
				}
				else
				{
					strFilter = "?";
				}
			}

			return strFilter;
		}

		/// <summary>
		/// Accepts French and English words and single letters for true and false; anything else
		/// returns "?". A leading "&lt;&gt;" swaps the result, so "&lt;&gt;oui" with the DataSet
		/// engine gives [COL]=False.
		/// </summary>
		private string f_Construire_filtrage_simple_boolean(string p_Text, string p_ColumnName)
		{
			string strResult = "";
			bool blnExclude = false;

			if (p_Text.StartsWith("<>"))
			{
				p_Text = p_Text.Substring(2).TrimStart();
				blnExclude = true;
			}

			switch (p_Text.Trim().ToLower())
			{
				case "true":
				case "vrai":
				case "oui":
				case "yes":
				case "1":
				case "o":
				case "t":
				case "v":
				case "y":
					strResult = p_ColumnName + "=" + (blnExclude ? _Engine_False : _Engine_True);
					break;
				case "faux":
				case "non":
				case "false":
				case "no":
				case "0":
				case "f":
				case "n":
					strResult = p_ColumnName + "=" + (blnExclude ? _Engine_True : _Engine_False);
					break;
				default:
					strResult = "?";
					break;
			}

			return strResult;
		}

		#endregion

		/// <summary>
		/// Fills the primary table. It forces the id and start-date columns, creates the list
		/// columns, builds the primary filter, and copies the matching TACHE rows. Tasks are then
		/// dropped by the alert options, the direct and joined field arrays are built, and each row
		/// is completed. _dt_Champs is kept for the flag helpers and Refresh_Datarow_Liste.
		/// </summary>
		protected override void Fill_DataTable_Primaire(dsListeConfig.dtListeChampDataTable p_dt_Champs, eDemandeRequeteSQL p_Demande_Requete)
		{
			_dt_Champs = p_dt_Champs;
			// ID_TACHE is required because every row completion, alert lookup and refresh finds
			// its task by it.
			_dt_Champs.RequireField("ID_TACHE");
			_dt_Champs.RequireField("DATE_DEBUT_TACHE");

			_dt_Primaire = new DataTable(); // récupère les données (champs ET filtre) des taches.

			// The columns are created from the checked and required catalogue rows before any data
			// is merged.
			Creer_Colonnes_Dataset_Liste(ref _dt_Primaire, ref _dt_Champs);

			// Remplir les infos du filtre primaire
			f_Completer_Filtre_Primaire();

			DataView dvSource = new DataView(_oPlanning.dsTache.TACHE,
													   _Filtre_Primaire,
													   "",
													   DataViewRowState.CurrentRows);
			// Merge with MissingSchemaAction.Ignore keeps only the columns created above. TACHE
			// columns that are not needed are dropped rather than added.
			_dt_Primaire.Merge(dvSource.ToTable(), false, MissingSchemaAction.Ignore);

			if (_oXML_Origine != null)
			{
				// Selection des tâches "en retard, en alerte, en erreur"

				if (_oXML_Origine.Options.Uniq_Alerte)
				{
					// strIN collects the alert numbers chosen in the options as text. When it
					// stays empty, any active and unacknowledged alert keeps a task. Otherwise at
					// least one such alert must be among the chosen numbers.
					List<string> strIN = new List<string>();
					if (_oXML_Origine.Options.Uniq_Alertes_Erreurs_Incoherence)
					{
						strIN.AddRange(new string[]{
							((int)eNumero_Alerte.AP_Erreur_Inco_Tache_Amont).ToString(),
							((int)eNumero_Alerte.NCT_Erreur_Task_Start_Declare).ToString(),
							((int)eNumero_Alerte.NCT_Erreur_Task_End_Declare).ToString(),
							((int)eNumero_Alerte.CYCL_Erreur_Cycle_Detecter).ToString(),
							((int)eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible).ToString(),
							((int)eNumero_Alerte.CYCL_Erreur_Cycle).ToString(),
							((int)eNumero_Alerte.FONCT_Erreur_Trop_Tot).ToString(),
							((int)eNumero_Alerte.FONCT_Erreur_Disponibilite).ToString()});
					}

					if (_oXML_Origine.Options.Uniq_Alertes_Notification_Incoherence)
					{
						strIN.AddRange(new string[]{
							((int)eNumero_Alerte.AP_Notification_Inco_Tache_Amont).ToString(),
							((int)eNumero_Alerte.NCT_Notification_UnPlanif).ToString(),
							((int)eNumero_Alerte.NCT_Notification_Unlock).ToString(),
							((int)eNumero_Alerte.NCT_Notification_Unlock_Start).ToString(),
							((int)eNumero_Alerte.FONCT_Notification_Trop_Tot).ToString() });
					}

					if (_oXML_Origine.Options.Uniq_Alerte_Marqueur)
					{
						strIN.Add(((int)eNumero_Alerte.MARQ_Notification_Date_Recep).ToString());
					}

					if (_oXML_Origine.Options.Uniq_Alerte_Manuelle)
					{
						strIN.Add(((int)eNumero_Alerte.MAN_Notification_Alerte_Manuelle).ToString());
					}

					if (_oXML_Origine.Options.Uniq_Alerte_Retard)
					{
						strIN.Add(((int)eNumero_Alerte.FONCT_Notification_Trop_Tard).ToString());
					}

					if (_oXML_Origine.Options.Uniq_Alerte_Risque_Retard)
					{
						strIN.Add(((int)eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard).ToString());
					}

					if (_oXML_Origine.Options.Uniq_Alerte_Trop_Tot)
					{
						strIN.Add(((int)eNumero_Alerte.FONCT_Notification_Trop_Tot).ToString());
					}

					if (_oXML_Origine.Options.Uniq_Alerte_Utilisateur)
					{
						strIN.Add(((int)eNumero_Alerte.MEMO_Notification_Alerte).ToString());
					}

					// Walks backwards because RemoveAt shifts the indices of later rows at once.
					for (int intTache = _dt_Primaire.Rows.Count - 1; intTache >= 0; intTache--)
					{
						dsTache1.TACHE_ALERTESRow[] rowAlertes = _oPlanning.dsTache.TACHE_ALERTES.FindByID_TACHE((Int64)_dt_Primaire.Rows[intTache]["ID_TACHE"]);
						if (strIN.Count == 0)
						{
							if (rowAlertes.Length == 0)
							{
								_dt_Primaire.Rows.RemoveAt(intTache);
								continue;
							}

							// uniquement les alertes actives et non acquittees
							if (!rowAlertes.Any(p => p.FLAG_ACTIVE && !p.FLAG_ALERTE_ACQUITTEE && !p.FLAG_ALERTE_ACQUITTEE_PERMANENT))
							{
								_dt_Primaire.Rows.RemoveAt(intTache);
								continue;
							}
							continue;
						}

						// uniquement les alertes selectionnees, actives et non acquittees
						if (!rowAlertes.Any(p => strIN.Contains(p.NUM_ALERTE.ToString()) && p.FLAG_ACTIVE && !p.FLAG_ALERTE_ACQUITTEE && !p.FLAG_ALERTE_ACQUITTEE_PERMANENT))
						{
							_dt_Primaire.Rows.RemoveAt(intTache);
						}
					}
				}
			}

			// Direct fields are those that are checked or required, have no CalcExpression, and
			// have no join table or a join used only for picking. They are sorted by
			// PickerPosition, so a _NS twin at +0.1 follows its date.
			_Tab_champs_tache = (dsListeConfig.dtListeChampRow[])_dt_Champs.Select(
				"(checked=True OR required=True) AND LEN(ISNULL(CalcExpression,''))=0 AND (LEN(ISNULL(jointable,''))=0 OR JoinPickerOnly=True)".ToUpperInvariant(),
				"PickerPosition".ToUpperInvariant(),
				DataViewRowState.CurrentRows);

			// Joined fields are those that are checked or required and have a real join. The same
			// ordering puts a code before its label and its +0.2 companions.
			_Tab_champs_annexes = (dsListeConfig.dtListeChampRow[])_dt_Champs.Select(
				"(checked=True OR required=True) AND LEN(ISNULL(jointable,''))>0 AND JoinPickerOnly=False".ToUpperInvariant(),
				"PickerPosition".ToUpperInvariant(),
				DataViewRowState.CurrentRows);

			// Completer les champs semaines ...
			f_Completer_Champs_Primaire();
		}

		/// <summary>
		/// Computes the column flags once, then completes each row in turn: computed and alert
		/// values, joined values, week numbers, and finally the module hook
		/// f_Completer_Champs_Divers, which therefore sees a complete row.
		/// </summary>
		private void f_Completer_Champs_Primaire()
		{
			Str_Flags_Gestion_Tache strFlags;
			Str_Flags_Alertes strFlags_Alerte;

			strFlags = new Str_Flags_Gestion_Tache();
			strFlags_Alerte = new Str_Flags_Alertes();

			strFlags = f_Definir_Champs_Necessaires_Gestion_Tache();
			strFlags_Alerte = f_Definir_Champs_Necessaires_Alertes();

			// The joined pass is skipped for every row when no joined field is selected.
			bool blnCompleterChampsAnnexe = _Tab_champs_annexes.Length > 0;


			foreach (DataRow row_data in _dt_Primaire.Rows)
			{
				// Remplir les infos sur des valeur recuperees
				if (strFlags.actif || strFlags_Alerte.actif)
				{
					f_Completer_Row_data_Calculs_Gestion_Tache(row_data, strFlags, strFlags_Alerte);
				}

				// Completer les zone params.
				if (blnCompleterChampsAnnexe)
				{
					f_Completer_Row_data_Annexe(row_data);
				}

				// Completer les champs semaines ...
				f_Completer_Champs_Semaine(row_data);

				// Completer les champs divers ...
				f_Completer_Champs_Divers(row_data);

			} // foreach (DataRow row_data In _dt_Primaire.Rows)
		}

		/// <summary>
		/// Single-row counterpart used by Refresh_Datarow_Liste. It recomputes the computed, joined
		/// and module-specific values of one row using the field arrays from the last load.
		/// </summary>
		private void f_Completer_Champs_DataRow(DataRow p_row_data)
		{
			Str_Flags_Gestion_Tache strFlags;
			Str_Flags_Alertes strFlags_Alerte;

			strFlags = new Str_Flags_Gestion_Tache();
			strFlags_Alerte = new Str_Flags_Alertes();

			strFlags = this.f_Definir_Champs_Necessaires_Gestion_Tache();
			strFlags_Alerte = this.f_Definir_Champs_Necessaires_Alertes();

			bool blnCompleterChampsAnnexe = _Tab_champs_annexes.Length > 0;

			// Remplir les infos sur des valeur recuperees
			if (strFlags.actif)
			{
				this.f_Completer_Row_data_Calculs_Gestion_Tache(p_row_data, strFlags, strFlags_Alerte);
			}

			// Completer les zone params.
			if (blnCompleterChampsAnnexe)
			{
				this.f_Completer_Row_data_Annexe(p_row_data);
			}

			// Completer les champs divers ...
			f_Completer_Champs_Divers(p_row_data);
		}

		/// <summary>
		/// Each flag mirrors FieldChecked for one computed column. actif is their OR and decides
		/// whether a task manager is built per row.
		/// </summary>
		private Str_Flags_Gestion_Tache f_Definir_Champs_Necessaires_Gestion_Tache()
		{
			Str_Flags_Gestion_Tache strFlags;

			strFlags = new Str_Flags_Gestion_Tache();

			// Trouver les champs pour determiner quand fonctions il faut fire.
			strFlags.qte_ope_hg = _dt_Champs.FieldChecked("QTE_OPE_HG");
			strFlags.qte_ope_gvc = _dt_Champs.FieldChecked("QTE_OPE_GVC");
			strFlags.qte_apr_ucad = _dt_Champs.FieldChecked("QTE_APR_UCAD");
			strFlags.cadence_prevue_ucad = _dt_Champs.FieldChecked("CADENCE_PREVUE_UCAD");
			strFlags.cadence_prevue = _dt_Champs.FieldChecked("CADENCE_PREVUE");
			strFlags.cadence_realisee = _dt_Champs.FieldChecked("CADENCE_REALISEE");
			strFlags.duree_restante = _dt_Champs.FieldChecked("DUREE_PASSAGE_RESTANTE");
			strFlags.date_plus_tot_reelle = _dt_Champs.FieldChecked("DATE_DEBUT_PLUS_TOT_REELLE");
			strFlags.date_plus_tard_reelle = _dt_Champs.FieldChecked("DATE_FIN_PLUS_TARD_REELLE");
			strFlags.date_plus_tot_gamme = _dt_Champs.FieldChecked("DATE_DEBUT_PLUS_TOT_GAMME");
			strFlags.date_plus_tard_gamme = _dt_Champs.FieldChecked("DATE_FIN_PLUS_TARD_GAMME");
			strFlags.alerte_principale = _dt_Champs.FieldChecked("LIB_ALERTE_PRINCIPALE");
			strFlags.duree_alerte = _dt_Champs.FieldChecked("DUREE_RETARD");
			strFlags.etat_avancement = _dt_Champs.FieldChecked("DEGRE_AVANCEMENT");
			strFlags.lib_avancement_tache = _dt_Champs.FieldChecked("LIB_AVANCEMENT_TACHE");

			strFlags.actif = strFlags.qte_ope_hg ||
				strFlags.qte_ope_gvc ||
				strFlags.qte_apr_ucad ||
				strFlags.cadence_prevue_ucad ||
				strFlags.cadence_prevue ||
				strFlags.cadence_realisee ||
				strFlags.duree_restante ||
				strFlags.date_plus_tot_reelle ||
				strFlags.date_plus_tard_reelle ||
				strFlags.date_plus_tot_gamme ||
				strFlags.date_plus_tard_gamme ||
				strFlags.alerte_principale ||
				strFlags.duree_alerte ||
				strFlags.etat_avancement ||
				strFlags.lib_avancement_tache;

			return strFlags;
		}

		private Str_Flags_Alertes f_Definir_Champs_Necessaires_Alertes()
		{
			Str_Flags_Alertes strFlags;

			strFlags = new Str_Flags_Alertes();

			// Trouver les champs pour determiner quand fonctions il faut fire.
			strFlags.alerte_tache = _dt_Champs.FieldChecked("LIB_ALERTE_TACHE");
			strFlags.alerte_erreur = _dt_Champs.FieldChecked("LIB_ALERTE_CYCLE");
			strFlags.alerte_marqueurs = _dt_Champs.FieldChecked("LIB_ALERTE_MARQUEURS");
			strFlags.alerte_notification = _dt_Champs.FieldChecked("LIB_ALERTE_INCO");
			strFlags.alerte_manuelle = _dt_Champs.FieldChecked("LIB_ALERTE_MANUELLE");
			strFlags.alerte_utilisateur = _dt_Champs.FieldChecked("LIB_ALERTE_UTILISATEUR");

			// An alert flag stays on only when its column also exists in _dt_Primaire, because the
			// label writes would otherwise fail on a missing column. It must therefore run after
			// the columns are created.
			if (strFlags.alerte_tache && !_dt_Primaire.Columns.Contains("LIB_ALERTE_TACHE"))
				strFlags.alerte_tache = false;
			if (strFlags.alerte_erreur && !_dt_Primaire.Columns.Contains("LIB_ALERTE_CYCLE"))
				strFlags.alerte_erreur = false;
			if (strFlags.alerte_marqueurs && !_dt_Primaire.Columns.Contains("LIB_ALERTE_MARQUEURS"))
				strFlags.alerte_marqueurs = false;
			if (strFlags.alerte_utilisateur && !_dt_Primaire.Columns.Contains("LIB_ALERTE_UTILISATEUR"))
				strFlags.alerte_utilisateur = false;

			if (strFlags.alerte_notification && !_dt_Primaire.Columns.Contains("LIB_ALERTE_INCO"))
				strFlags.alerte_notification = false;

			strFlags.actif = strFlags.alerte_tache ||
				strFlags.alerte_erreur ||
				strFlags.alerte_marqueurs ||
				strFlags.alerte_utilisateur ||
				strFlags.alerte_notification ||
				strFlags.alerte_manuelle;

			return strFlags;
		}

		/// <summary>
		/// Procedure de completer les zones parametrables pour chaque data row.
		/// Methode vide à surcharger dans les modules pour des traitements specialises.
		/// </summary>
		/// <param name="p_row_data"></param>
		protected virtual void f_Completer_Champs_Divers(DataRow p_row_data)
		{
		}
	}
}
