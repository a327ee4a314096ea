/*
 * Drives a calendar grid. It loads either one calendar (Calendrier_Unique) or one calendar per
 * resource with a calendar code, builds a DataSet whose "Calendriers" table holds one row per week
 * of a year, and reads or writes annual, weekly and exceptional week types and day types. Callers
 * set the mode properties, call Initialiser, then Charger for a year, then the set_, Efface_,
 * Copie_ and Coller_ methods; Dispose saves and unloads everything. Writes go through the
 * f_Ajoute_*_Modification helpers, which fill the change lists exposed to callers. A copy buffer
 * keeps the current selection between a Debute_ or Copie_Calendrier call and a paste.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using ObvaLio.Helpers;
using CalreVo.Controls;
using CalreVo.Kernel;

namespace ObvaLio;

public class claControleurCalendriers
{
	/// <summary>
	/// Shared context passed to every claAppGestion object this controller creates.
	/// </summary>
	private claBag _oBag;
	/// <summary>
	/// Planning whose dsCalendrier and dsRessource tables are queried directly, and whose Chrono
	/// stays unloaded while this controller lives.
	/// </summary>
	private ClaAppPlanning _oPlanning;
	private DataTable _oDtSource;
	/// <summary>
	/// Grid source built by f_Efface_DataTable: a copy of dsCalendrier plus the "Calendriers" table
	/// held in _oDtSource. Each Charger replaces both.
	/// </summary>
	private DataSet _oDsSource;
	/// <summary>
	/// Calendar used in single-calendar mode; get_Calendrier returns it whatever code is asked for.
	/// It stays null until Initialiser runs with Calendrier_Unique set.
	/// </summary>
	private claAppGestionCalendrier _oGestionCalendrier;
	/// <summary>
	/// Read-only day type "JT_NT", loaded once; its label is the fallback when no week type defines
	/// a day.
	/// </summary>
	private claAppGestionJour _oclaJourNT;

	/// <summary>
	/// Loaded calendars keyed by resource code, filled by f_Charger_Calendriers and used only in
	/// multi-calendar mode.
	/// </summary>
	private Dictionary<string, claAppGestionCalendrier> _olstClaCalendrier;
	/// <summary>
	/// Maps calendar code to resource code, so a lookup by calendar code goes through this map and
	/// then through _olstClaCalendrier. Example: calendar "C1" used by resource "R1" resolves C1 →
	/// R1 → calendar object.
	/// </summary>
	private Dictionary<string, string> _olstIndexCalendrier;
	private bool _blnLectureSeule;
	private bool _blnEchelleDeTemps;
	/// <summary>
	/// When true, methods work on _oGestionCalendrier, and the grid has one row per week with seven
	/// day columns instead of one column pair per resource.
	/// </summary>
	private bool _blnCalendrierUnique;
	private string _strCodeCalendrierUnique;
	/// <summary>
	/// Date filter set by SetfiltreDate. The flags say whether each bound applies; the fill loops
	/// skip weeks starting before the start bound or ending after the end bound.
	/// </summary>
	private bool _blnDebutFiltre;
	private bool _blnFinFiltre;
	/// <summary>
	/// When true, the fill loops add only weeks marked as differing from the annual week type
	/// (blnIsSem).
	/// </summary>
	private bool _blnSemainesDiff;
	private DateTime _dteDebutFiltre;
	private DateTime _dteFinFiltre;
	/// <summary>
	/// Resource filter set by SetfiltreMachines; the list holds the resource codes to keep.
	/// </summary>
	private bool _blnFiltreMachine;
	private List<string> _lstFiltreMachine;
	/// <summary>
	/// Copy buffer: the selection kind plus the weeks, days, dates or calendar code gathered since
	/// the last Debute_ or Copie_Calendrier call. The list instances are reused and only cleared.
	/// </summary>
	private eDataGridViewTypeSelection _CurrentCopieType;
	private List<sCopieSemaine> _CurrentCopieSemaines;
	private List<sCopieSemaine> _CurrentCopieJours;
	private List<DateTime> _CurrentCopieDates;
	private string _CurrentCopieCalendrier;

	/// <summary>
	/// Change tracking filled by the f_Ajoute_ helpers: dates per calendar code, calendar codes,
	/// and exceptional week codes. The lists grow for the controller's lifetime unless callers
	/// clear them through the properties.
	/// </summary>
	private Dictionary<string, List<DateTime>> _lstDateCalendriersModifies;
	private List<string> _lstCalendriersModifies;
	private List<string> _lstSemainesModifies;

	/// <summary>
	/// Starts with no filter, an empty copy buffer and empty change lists. Calendars are not loaded
	/// here; Initialiser does that once the mode properties are set.
	/// </summary>
	public claControleurCalendriers(claBag p_oBag, ClaAppPlanning p_oPlanning)
	{
		_oBag = p_oBag;
		_oPlanning = p_oPlanning;
		_olstClaCalendrier = new Dictionary<string, claAppGestionCalendrier>();
		_olstIndexCalendrier = new Dictionary<string, string>();
		_blnLectureSeule = false;
		_blnDebutFiltre = false;
		_blnFinFiltre = false;
		_dteDebutFiltre = DateTime.MinValue;
		_dteFinFiltre = DateTime.MaxValue;
		_strCodeCalendrierUnique = string.Empty;
		_CurrentCopieType = eDataGridViewTypeSelection.None;
		_CurrentCopieSemaines = new List<sCopieSemaine>();
		_CurrentCopieJours = new List<sCopieSemaine>();
		_CurrentCopieDates = new List<DateTime>();
		_CurrentCopieCalendrier = string.Empty;
		// The planning's Chrono stays unloaded while this controller lives; Dispose reloads it, so
		// each instance has to be disposed.
		_oPlanning.Chrono.Decharger();
		_oclaJourNT = new claAppGestionJour(_oBag, _oPlanning);
		// Read-only, so the shared "JT_NT" day type is only read through this object.
		_oclaJourNT.Lecture_Seule = true;
		_oclaJourNT.Charger("JT_NT");
		_lstDateCalendriersModifies = new Dictionary<string, List<DateTime>>();
		_lstCalendriersModifies = new List<string>();
		_lstSemainesModifies = new List<string>();
	}

	/// <summary>
	/// Validates, saves and unloads each loaded calendar, then empties the lists and copy buffer
	/// and drops the references. The instance cannot be used afterwards because _oBag and
	/// _oPlanning become null.
	/// </summary>
	public void Dispose()
	{
		if (_olstClaCalendrier is not null)
		{
			foreach (var oCal in _olstClaCalendrier.Values)
			{
				if (oCal is not null)
				{
					int intVal = -1;
					// -1 is the starting incoherence index passed by reference to every Valider
					// call in this class.
					oCal.Valider(ref intVal);
					oCal.Enregistrer();
					oCal.Decharger();
				}
			}
		}

		_olstClaCalendrier.Clear();
		if (_olstIndexCalendrier is not null)
		{
			_olstIndexCalendrier.Clear();
		}

		if (_oclaJourNT is not null)
		{
			_oclaJourNT.Decharger();
		}

		_oclaJourNT = null;
		_CurrentCopieSemaines.Clear();
		_CurrentCopieJours.Clear();
		_CurrentCopieDates.Clear();
		_lstDateCalendriersModifies.Clear();
		_lstDateCalendriersModifies = null;
		_lstCalendriersModifies.Clear();
		_lstDateCalendriersModifies = null;
		// Pairs with the Decharger call in the constructor.
		_oPlanning.Chrono.Charger();
		_oBag = null;
		_oPlanning = null;
		_oGestionCalendrier = null;
	}

	/// <summary>
	/// Returns the live list rather than a copy, so callers see later additions and can clear it.
	/// </summary>
	public List<string> ListeSemainesModifiees
	{
		get { return _lstSemainesModifies; }
	}

	public List<string> ListeCalendrierModifies
	{
		get { return _lstCalendriersModifies; }
	}

	public Dictionary<string, List<DateTime>> ListeDatesCalendrierModifies
	{
		get { return _lstDateCalendriersModifies; }
	}

	/// <summary>
	/// Null until the first Charger; each Charger replaces it with a new DataSet.
	/// </summary>
	public DataSet DataSource
	{
		get { return _oDsSource; }
	}

	/// <summary>
	/// Copied into each calendar when Initialiser loads it, so set it before Initialiser.
	/// </summary>
	public bool Lecture_Seule
	{
		set { _blnLectureSeule = value; }
		get { return _blnLectureSeule; }
	}

	/// <summary>
	/// Set before Initialiser, since it decides which loader runs, which DataTable layout Charger
	/// builds and which path many methods take.
	/// </summary>
	public bool Calendrier_Unique
	{
		set { _blnCalendrierUnique = value; }
		get { return _blnCalendrierUnique; }
	}

	/// <summary>
	/// Calendar code loaded by f_Charger_Calendrier in single mode and passed to get_Calendrier by
	/// Copie_Dates.
	/// </summary>
	public string Code_Calendrier_Unique
	{
		set { _strCodeCalendrierUnique = value; }
		get { return _strCodeCalendrierUnique; }
	}

	public bool EchelleDeTemps
	{
		set { _blnEchelleDeTemps = value; }
		get { return _blnEchelleDeTemps; }
	}

	/// <summary>
	/// Read-only views of the copy buffer; the lists are the live instances, not copies.
	/// </summary>
	public eDataGridViewTypeSelection CurrentCopyType
	{
		get { return _CurrentCopieType; }
	}

	public List<sCopieSemaine> CurrentCopyWeeks
	{
		get { return _CurrentCopieSemaines; }
	}

	public List<sCopieSemaine> CurrentCopyDays
	{
		get { return _CurrentCopieJours; }
	}

	public string CurrentCopyCalendar
	{
		get { return _CurrentCopieCalendrier; }
	}

	public List<DateTime> CurrentCopyDates
	{
		get { return _CurrentCopieDates; }
	}

	/// <summary>
	/// Loads the calendars for the current mode. A second call in multi mode skips resources
	/// already in the map, while in single mode it creates a new calendar object.
	/// </summary>
	public void Initialiser()
	{
		if (_blnCalendrierUnique)
		{
			f_Charger_Calendrier();
			return;
		}

		f_Charger_Calendriers();
	}

	/// <summary>
	/// Rebuilds the empty grid structure, then fills it for p_Annee. Returns false when either step
	/// caught an exception. Example: Charger(2024) in multi mode gives one row per week of that
	/// year with a code column and a label column per resource.
	/// </summary>
	public bool Charger(int p_Annee)
	{
		if (f_Efface_DataTable())
		{
			if (_blnCalendrierUnique)
			{
				if (!f_Remplit_DataTable_Unique(p_Annee))
					return false;
			}
			else
			{
				if (!f_Remplit_DataTable(p_Annee))
					return false;
			}
		}
		else
		{
			return false;
		}

		return true;
	}

	/// <summary>
	/// Returns true when a resource code is to be hidden, that is, the machine filter is on and the
	/// code is not listed. With the filter off every code passes (false). Example: a list holding
	/// only "R1" gives true for "R2".
	/// </summary>
	public bool RessourceFiltrer(string p_Code)
	{
		if (_blnFiltreMachine)
		{
			if (!_lstFiltreMachine.Contains(p_Code))
				return true;
			return false;
		}

		return false;
	}

	/// <summary>
	/// Annual week type code for a year, or empty when the year does not exist. Single mode ignores
	/// p_strCodeCal. In multi mode a blank code returns empty, and a code missing from
	/// _olstIndexCalendrier makes the dictionary indexer throw KeyNotFoundException.
	/// </summary>
	public string getCodeSemaineAnnuelle(string p_strCodeCal, short p_Annee)
	{
		string oRetValue = string.Empty;
		if (_blnCalendrierUnique)
		{
			// SetAnneeCourante positions Annees.Enregistrement on that year; the read below
			// depends on it.
			if (_oGestionCalendrier.Annees.SetAnneeCourante(p_Annee))
			{
				oRetValue = _oGestionCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
			}
		}
		else
		{
			if (p_strCodeCal.Trim().Length == 0)
			{
				return string.Empty;
			}

			string strIndex = _olstIndexCalendrier[p_strCodeCal];
			if (_olstClaCalendrier.ContainsKey(strIndex))
			{
				if (_olstClaCalendrier[strIndex].Annees.SetAnneeCourante(p_Annee))
				{
					oRetValue = _olstClaCalendrier[strIndex]
						.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
				}
			}
		}

		return oRetValue;
	}

	/// <summary>
	/// Same lookup as getCodeSemaineAnnuelle but returns the label. In single mode, a year whose
	/// annual week type row is missing is given "ST_24H" and saved before the label is read.
	/// </summary>
	public string getLibSemaineAnnuelle(string p_strCodeCal, short p_Annee)
	{
		string oRetValue = string.Empty;
		if (_blnCalendrierUnique)
		{
			if (_oGestionCalendrier.Annees.SetAnneeCourante(p_Annee))
			{
				if (_oGestionCalendrier.Annees.Enregistrement.SEMAINE_TYPERow == null)
				{
					_oGestionCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = "ST_24H";
					int intVal = -1;
					if (_oGestionCalendrier.Annees.Valider(ref intVal))
					{
						_oGestionCalendrier.Annees.Enregistrer();
					}
				}

				oRetValue = _oGestionCalendrier.Annees.Enregistrement.SEMAINE_TYPERow.LIB_SEMAINE_TYPE;
			}
		}
		else
		{
			// Multi mode reads the label through the same calendar-code to resource-code lookup.
			string strIndex = _olstIndexCalendrier[p_strCodeCal];
			if (_olstClaCalendrier.ContainsKey(strIndex))
			{
				if (_olstClaCalendrier[strIndex].Annees.SetAnneeCourante(p_Annee))
				{
					oRetValue = _olstClaCalendrier[strIndex]
						.Annees.Enregistrement.SEMAINE_TYPERow.LIB_SEMAINE_TYPE;
				}
			}
		}

		return oRetValue;
	}

	/// <summary>
	/// Fills the weekly and exceptional week type codes of the week starting at p_dteDebut, writing
	/// empty strings for inactive ones. Returns true on every path; when the calendar or the week
	/// record is missing, the ref outputs keep their incoming values.
	/// </summary>
	public bool getStatutSemaine(string p_strCal, DateTime p_dteDebut, ref string p_strCodeHedbo, ref string p_strCodeExcep)
	{
		bool oRetValue = true;
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCal);
		if (oClaCal is null)
			return true;

		if (oClaCal.Semaines.Find(p_dteDebut))
		{
			oRetValue = true;
			if (oClaCal.Semaines.SemaineHebdomadaireActive)
			{
				p_strCodeHedbo = oClaCal.Semaines.CodeSemaineHebdomadaire;
			}
			else
			{
				p_strCodeHedbo = string.Empty;
			}

			if (oClaCal.Semaines.SemaineExceptionnelleActive)
			{
				p_strCodeExcep = oClaCal.Semaines.CodeSemaineExceptionnelle;
			}
			else
			{
				p_strCodeExcep = string.Empty;
			}
		}

		return oRetValue;
	}

	/// <summary>
	/// Returns a read-only week type object loaded with the week's active weekly type. It returns
	/// null when the calendar, the week record, the weekly override or the load is missing. The
	/// caller owns the returned object.
	/// </summary>
	public claAppGestionSemaine getSemaineHebdo(string p_strCal, DateTime p_dteDebut)
	{
		claAppGestionSemaine oRetValue = null;
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCal);
		if (oClaCal is null)
			return null;

		if (oClaCal.Semaines.Find(p_dteDebut))
		{
			if (oClaCal.Semaines.SemaineHebdomadaireActive)
			{
				oRetValue = new claAppGestionSemaine(_oBag, _oPlanning);
				oRetValue.Lecture_Seule = true;
				if (!oRetValue.Charger(oClaCal.Semaines.CodeSemaineHebdomadaire))
					return null;
			}
		}

		return oRetValue;
	}

	/// <summary>
	/// Loads a read-only week type and returns it even when Charger fails; the caller owns it, and
	/// nothing here unloads it.
	/// </summary>
	public claAppGestionSemaine getSemaineType(string p_strCode)
	{
		claAppGestionSemaine oReturn =
			new claAppGestionSemaine(_oBag, _oPlanning) { Lecture_Seule = true };
		oReturn.Charger(p_strCode);
		return oReturn;
	}

	/// <summary>
	/// Same pattern for a day type: read-only, returned whatever Charger reports, owned by the
	/// caller.
	/// </summary>
	public claAppGestionJour getJourType(string p_strCode)
	{
		claAppGestionJour oReturn = new claAppGestionJour(_oBag, _oPlanning);
		oReturn.Lecture_Seule = true;
		oReturn.Charger(p_strCode);
		return oReturn;
	}

	/// <summary>
	/// Label of a resource read through the resource factory, or empty when the factory reports
	/// failure.
	/// </summary>
	public string getLibRessource(string p_strCode)
	{
		claAppGestionRessource oCla = null;
		string strReturn = string.Empty;
		if (claAppGestionRessource.Factory(_oPlanning, p_strCode, out oCla, false))
		{
			strReturn = oCla.Enregistrement.LIB_RESSOURCE;
		}

		oCla.Decharger();
		return strReturn;
	}

	/// <summary>
	/// Builds a 16x16 swatch filled with the colour of an ARGB integer. An alpha of 0 is forced to
	/// 255, so a plain RGB value such as 0x00FF00 gives opaque green instead of a transparent
	/// square. The caller owns the bitmap.
	/// </summary>
	public Image f_Create_Image(int p_intCouleur)
	{
		Bitmap oBitmapImage = new Bitmap(16, 16);
		Graphics oGraphics = Graphics.FromImage(oBitmapImage);
		Color oColor;
		oColor = Color.FromArgb(p_intCouleur);
		if (oColor.A == 0)
		{
			oColor = Color.FromArgb(255, oColor);
		}

		SolidBrush oBrush = new SolidBrush(oColor);
		oGraphics.FillRectangle(oBrush, new Rectangle(0, 0, oBitmapImage.Width, oBitmapImage.Height));
		oBrush.Dispose();
		oGraphics.Dispose();
		return oBitmapImage;
	}

	/// <summary>
	/// False when the calendar is not loaded; otherwise the calendar object decides.
	/// </summary>
	public bool Supprimer_Annee_Possible(string p_strCodeCalendrier, short p_intAnnee)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCalendrier);
		if (oClaCal is null)
			return false;

		return oClaCal.Supprime_Annee_Possible(p_intAnnee);
	}

	/// <summary>
	/// False when the calendar is not loaded; otherwise the calendar object decides.
	/// </summary>
	public bool Ajouter_Annee_Possible(string p_strCodeCalendrier, short p_intAnnee)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCalendrier);
		if (oClaCal is null)
			return false;

		return oClaCal.Ajoute_Annee_Possible(p_intAnnee);
	}

	/// <summary>
	/// Monday-based day number 1 to 7. DayOfWeek numbers Sunday 0, so a Sunday gives 7 here, not 0.
	/// </summary>
	public int get_Num_Jour(DateTime p_Date)
	{
		int oRetValue = 0;
		switch (p_Date.DayOfWeek)
		{
			case DayOfWeek.Monday:
				oRetValue = 1;
				break;
			case DayOfWeek.Tuesday:
				oRetValue = 2;
				break;
			case DayOfWeek.Wednesday:
				oRetValue = 3;
				break;
			case DayOfWeek.Thursday:
				oRetValue = 4;
				break;
			case DayOfWeek.Friday:
				oRetValue = 5;
				break;
			case DayOfWeek.Saturday:
				oRetValue = 6;
				break;
			case DayOfWeek.Sunday:
				oRetValue = 7;
				break;
		}

		return oRetValue;
	}

	/// <summary>
	/// Week types with CATEGORIE_SEMAINE_TYPE = 1, sorted by ORDRE, read straight from the planning
	/// dataset.
	/// </summary>
	public dsCalendrier.SEMAINE_TYPERow[] getListeSemaineType()
	{
		return (dsCalendrier.SEMAINE_TYPERow[])_oPlanning.dsCalendrier
			.SEMAINE_TYPE.Select(_oPlanning.dsCalendrier.SEMAINE_TYPE
				.CATEGORIE_SEMAINE_TYPEColumn.ColumnName + " = 1",
				_oPlanning.dsCalendrier.SEMAINE_TYPE.ORDREColumn
					.ColumnName);
	}

	/// <summary>
	/// Day types with CATEGORIE_JOUR_TYPE = 1, sorted by ORDRE.
	/// </summary>
	public dsCalendrier.JOUR_TYPERow[] getListeJourType()
	{
		return (dsCalendrier.JOUR_TYPERow[])_oPlanning.dsCalendrier
			.JOUR_TYPE.Select(_oPlanning.dsCalendrier.JOUR_TYPE
				.CATEGORIE_JOUR_TYPEColumn.ColumnName + " = 1",
				_oPlanning.dsCalendrier.JOUR_TYPE.ORDREColumn
					.ColumnName);
	}

	/// <summary>
	/// Effective week type code and label for a week: the weekly override when its flag is active,
	/// otherwise the year's annual type. With no week record the annual type applies. An unknown
	/// year empties both outputs; an unknown calendar leaves them untouched.
	/// </summary>
	public void get_Semaine_Calendrier(string p_strCodeCal, short p_intAnnee,
		DateTime p_DateSem, ref string p_CodeSem, ref string p_LibSem)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCal);
		if (oClaCal is null)
			return;

		if (!oClaCal.Annees.SetAnneeCourante(p_intAnnee))
		{
			p_CodeSem = string.Empty;
			p_LibSem = string.Empty;
			return;
		}

		if (oClaCal.Semaines.Find(p_DateSem))
		{
			if (oClaCal.Semaines.Enregistrement
				    .FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
			{
				p_CodeSem = oClaCal.Semaines.Enregistrement
					.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
					.COD_SEMAINE_TYPE;
				p_LibSem = oClaCal.Semaines.Enregistrement
					.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
					.LIB_SEMAINE_TYPE;
			}
			else
			{
				p_CodeSem = oClaCal.Annees.Enregistrement
					.SEMAINE_TYPERow.COD_SEMAINE_TYPE;
				p_LibSem = oClaCal.Annees.Enregistrement
					.SEMAINE_TYPERow.LIB_SEMAINE_TYPE;
			}

			// An active exceptional week replaces only the code; p_LibSem keeps the weekly or
			// annual label set above.
			if (oClaCal.Semaines.SemaineExceptionnelleActive)
			{
				p_CodeSem = oClaCal.Semaines.CodeSemaineExceptionnelle;
			}
		}
		else
		{
			p_CodeSem = oClaCal.Annees.Enregistrement.SEMAINE_TYPERow
				.COD_SEMAINE_TYPE;
			p_LibSem = oClaCal.Annees.Enregistrement.SEMAINE_TYPERow
				.LIB_SEMAINE_TYPE;
		}
	}

	/// <summary>
	/// Converts a plain date into the year, week start and day number the main overload needs.
	/// Example: a late December date that falls in the next year's first week gets that next year
	/// from get_YearOfDate, so the next year's annual week type is used.
	/// </summary>
	public void get_Jour_Calendrier(string p_strCodeCal, DateTime p_Date,
		ref string p_CodeJour, ref string p_LibJour, ref string p_TypeJour)
	{
		short oYear = get_YearOfDate(p_Date);
		DateTime oLunSem = DateTimeTools.GetFirstDayOfWeek(p_Date);
		int intNumJour = DateTimeTools.GetDayOfWeek(p_Date);
		get_Jour_Calendrier(p_strCodeCal, oYear, oLunSem, intNumJour, ref p_CodeJour,
			ref p_LibJour, ref p_TypeJour);
	}

	/// <summary>
	/// Resolves the effective day type in layers: the annual week type, then the weekly override,
	/// then the exceptional week, which replaces only the days it defines. p_TypeJour records the
	/// deciding layer: "S"/"SH" annual, "I"/"IH" weekly, "F"/"FH" exceptional, where the H variants
	/// come from the exceptional-hours flag. A day number of -1 or an unknown year empties all
	/// outputs.
	/// </summary>
	public void get_Jour_Calendrier(string p_strCodeCal, short p_intAnnee,
		DateTime p_DateSem, int p_intNumJour, ref string p_CodeJour,
		ref string p_LibJour, ref string p_TypeJour)
	{
		claAppGestionCalendrier oClaCal;
		// Single mode loads a fresh read-only calendar by code on each call and unloads it at the
		// end, so any calendar code can be read, not only the loaded one.
		if (!_blnCalendrierUnique)
		{
			oClaCal = get_Calendrier(p_strCodeCal);
		}
		else
		{
			oClaCal = new claAppGestionCalendrier(_oBag, _oPlanning);
			oClaCal.Lecture_Seule = true;
			if (!oClaCal.Charger(p_strCodeCal))
				return;
		}

		if (oClaCal is null)
			return;

		if (!oClaCal.Annees.SetAnneeCourante(p_intAnnee)
		    || p_intNumJour == -1)
		{
			p_CodeJour = string.Empty;
			p_LibJour = string.Empty;
			p_TypeJour = string.Empty;
			return;
		}

		// Column names are built from the day number. Day 3 reads FLAG_J3_JOUR_TYPE_ACTIF and
		// J3_COD_JOUR_TYPE, and its label comes through relation JOUR_TYPE_SEMAINE_TYPE_J3.
		if ((bool)oClaCal.Annees.Enregistrement.SEMAINE_TYPERow[
			    "FLAG_J" + p_intNumJour +
			    "_JOUR_TYPE_ACTIF"])
		{
			p_CodeJour = oClaCal.Annees.Enregistrement.SEMAINE_TYPERow[
				"J" + p_intNumJour +
				"_COD_JOUR_TYPE"].ToString();
			p_LibJour = oClaCal.Annees.Enregistrement.SEMAINE_TYPERow
				.GetParentRow("JOUR_TYPE_SEMAINE_TYPE_J" + p_intNumJour)
				["LIB_JOUR_TYPE"].ToString();
			p_TypeJour = "S";
		}
		else if ((bool)oClaCal.Annees.Enregistrement.SEMAINE_TYPERow[
			         "FLAG_J" + p_intNumJour +
			         "_HORAIRE_EXCEPTIONNEL_ACTIF"])
		{
			p_CodeJour = oClaCal.Annees.Enregistrement.SEMAINE_TYPERow[
				"J" + p_intNumJour +
				"_COD_JOUR_TYPE"].ToString();
			p_LibJour = oClaCal.Annees.Enregistrement.SEMAINE_TYPERow
				.GetParentRow("JOUR_TYPE_SEMAINE_TYPE_J" + p_intNumJour)
				["LIB_JOUR_TYPE"].ToString();
			p_TypeJour = "SH";
		}
		else
		{
			// Neither flag is set for this day in the annual week type, so the result falls back
			// to "JT_NT" with the label of the preloaded day type.
			p_CodeJour = "JT_NT";
			p_LibJour = _oclaJourNT.LIB_JOUR_TYPE;
			p_TypeJour = "S";
		}

		if (oClaCal.Semaines.Find(p_DateSem))
		{
			// Weekly override. A defined day gives "I" and an exceptional-hours day gives "IH". An
			// undefined day becomes "JT_NT" with type "I", unless the annual layer already gave
			// "JT_NT", in which case its type stays "S".
			if (oClaCal.Semaines.SemaineHebdomadaireActive)
			{
				if ((bool)oClaCal.Semaines.Enregistrement
					    .SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
						    "FLAG_J" + p_intNumJour +
						    "_JOUR_TYPE_ACTIF"])
				{
					p_CodeJour = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
							"J" + p_intNumJour +
							"_COD_JOUR_TYPE"].ToString();
					DataRow oJtr = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
						.GetParentRow(
							"JOUR_TYPE_SEMAINE_TYPE_J" +
							p_intNumJour);
					// A missing parent row yields the literal label "Internal error" instead of
					// throwing.
					p_LibJour = oJtr != null
						? oJtr["LIB_JOUR_TYPE"].ToString()
						: "Internal error";

					p_TypeJour = "I";
				}
				else if ((bool)oClaCal.Semaines.Enregistrement
					         .SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
						         "FLAG_J" + p_intNumJour +
						         "_HORAIRE_EXCEPTIONNEL_ACTIF"])
				{
					p_CodeJour = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
							"J" + p_intNumJour +
							"_COD_JOUR_TYPE"].ToString();
					DataRow oJtr = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
						.GetParentRow(
							"JOUR_TYPE_SEMAINE_TYPE_J" +
							p_intNumJour);
					p_LibJour = oJtr != null
						? oJtr["LIB_JOUR_TYPE"].ToString()
						: "Internal error";
					p_TypeJour = "IH";
				}
				else if (p_CodeJour != "JT_NT")
				{
					p_CodeJour = "JT_NT";
					p_LibJour = _oclaJourNT.LIB_JOUR_TYPE;
					p_TypeJour = "I";
				}
			}

			// The exceptional week is applied last, so it wins over both other layers; a day it
			// leaves undefined keeps what the earlier layers set.
			if (oClaCal.Semaines.SemaineExceptionnelleActive)
			{
				if ((bool)oClaCal.Semaines.Enregistrement
					    .SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
						    "FLAG_J" + p_intNumJour +
						    "_JOUR_TYPE_ACTIF"])
				{
					p_CodeJour = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
							"J" + p_intNumJour +
							"_COD_JOUR_TYPE"].ToString();
					DataRow oJtr = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE
						.GetParentRow(
							"JOUR_TYPE_SEMAINE_TYPE_J" +
							p_intNumJour);

					p_LibJour = oJtr != null
						? oJtr["LIB_JOUR_TYPE"].ToString()
						: "Internal error";

					p_TypeJour = "F";
				}
				else if ((bool)oClaCal.Semaines.Enregistrement
					         .SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
						         "FLAG_J" + p_intNumJour +
						         "_HORAIRE_EXCEPTIONNEL_ACTIF"])
				{
					p_CodeJour = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
							"J" + p_intNumJour +
							"_COD_JOUR_TYPE"].ToString();
					DataRow oJtr = oClaCal.Semaines.Enregistrement
						.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE
						.GetParentRow(
							"JOUR_TYPE_SEMAINE_TYPE_J" +
							p_intNumJour);

					p_LibJour = oJtr != null
						? oJtr["LIB_JOUR_TYPE"].ToString()
						: "Internal error";

					p_TypeJour = "FH";
				}
			}
		}

		// Unloads only the calendar created for this call in single mode; the shared multi-mode
		// calendars stay loaded.
		if (_blnCalendrierUnique)
		{
			oClaCal.Decharger();
		}
	}

	/// <summary>
	/// Resolves a calendar code to a loaded calendar. Single mode ignores the code and returns
	/// _oGestionCalendrier. Multi mode goes calendar code → resource code → calendar, returning
	/// null when either key is missing.
	/// </summary>
	private claAppGestionCalendrier get_Calendrier(string p_strCodeCal)
	{
		string strIndex = string.Empty;
		claAppGestionCalendrier oclaCal = null;
		if (_blnCalendrierUnique)
		{
			oclaCal = _oGestionCalendrier;
		}
		else
		{
			if (_olstIndexCalendrier.ContainsKey(p_strCodeCal))
				strIndex = _olstIndexCalendrier[p_strCodeCal];
			if ((strIndex?.Trim().Length ?? 0) > 0)
			{
				if (_olstClaCalendrier.ContainsKey(strIndex))
					oclaCal = _olstClaCalendrier[strIndex];
			}
		}

		return oclaCal;
	}

	/// <summary>
	/// Loads the week type read-only just to read its label, then unloads it; returns empty when
	/// the code does not load.
	/// </summary>
	public string get_Libelle_Semaine(string p_strCodeSemaine)
	{
		claAppGestionSemaine oCalSem = new claAppGestionSemaine(_oBag, _oPlanning);
		string strReturn = string.Empty;
		oCalSem.Lecture_Seule = true;
		if (oCalSem.Charger(p_strCodeSemaine))
		{
			strReturn = oCalSem.Enregistrement.LIB_SEMAINE_TYPE;
		}

		oCalSem.Decharger();
		return strReturn;
	}

	/// <summary>
	/// Loads the day type read-only just to read its label, then unloads it; returns empty when the
	/// code does not load.
	/// </summary>
	public string get_Libelle_Jour(string p_strCodeJour)
	{
		claAppGestionJour oCalJour = new claAppGestionJour(_oBag, _oPlanning);
		string strReturn = string.Empty;
		oCalJour.Lecture_Seule = true;
		if (oCalJour.Charger(p_strCodeJour))
		{
			strReturn = oCalJour.LIB_JOUR_TYPE;
		}

		oCalJour.Decharger();
		return strReturn;
	}

	/// <summary>
	/// Resource code that uses a calendar code. Single mode searches the planning's resource table,
	/// with the value quoted through SqlTools.PrepareString, and takes the first match. Multi mode
	/// answers from the calendar-to-resource map, which holds one resource per calendar code.
	/// </summary>
	public string get_Code_Ressource_Calendrier(string p_CodeCalendrier)
	{
		if (string.IsNullOrEmpty(p_CodeCalendrier))
			return string.Empty;

		if (_blnCalendrierUnique)
		{
			dsRessource0.RESSOURCERow[] oRows =
				(dsRessource0.RESSOURCERow[])_oPlanning.dsRessource.RESSOURCE.Select(_oPlanning.dsRessource.RESSOURCE.COD_CALENDRIERColumn.ColumnName + " = " + SqlTools.PrepareString(p_CodeCalendrier, true), "");
			if (oRows.Length != 0)
				return oRows[0].COD_RESSOURCE;
		}
		else
		{
			if (_olstIndexCalendrier.ContainsKey(p_CodeCalendrier))
				return _olstIndexCalendrier[p_CodeCalendrier];
		}

		return string.Empty;
	}

	/// <summary>
	/// Runs the same resource-table search as single mode above, whatever the mode, and returns the
	/// label of the first match.
	/// </summary>
	public string get_Lib_Ressource_Calendrier(string p_CodeCalendrier)
	{
		if (string.IsNullOrEmpty(p_CodeCalendrier))
			return string.Empty;

		dsRessource0.RESSOURCERow[] oRows =
			(dsRessource0.RESSOURCERow[])_oPlanning.dsRessource.RESSOURCE.Select(_oPlanning.dsRessource.RESSOURCE.COD_CALENDRIERColumn.ColumnName + " = " + SqlTools.PrepareString(p_CodeCalendrier, true), "");
		if (oRows.Length != 0)
			return oRows[0].LIB_RESSOURCE;
		return string.Empty;
	}

	/// <summary>
	/// Calendar code assigned to a resource, or empty when the factory reports failure.
	/// </summary>
	public string get_Calendrier_Ressource(string p_strCodeRessource)
	{
		string oRetValue = string.Empty;
		claAppGestionRessource oCla = null;
		if (claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource,
			out oCla, false))
		{
			oRetValue = oCla.Enregistrement.COD_CALENDRIER;
		}
		else
		{
			oRetValue = string.Empty;
		}

		oCla.Decharger();
		return oRetValue;
	}

	/// <summary>
	/// Year that a date's week belongs to. A January date before the first day of that year's first
	/// week counts in the previous year; a December date on or after the next year's first-week
	/// start counts in the next year. Example: if year Y's first week starts on 4 January, then 2
	/// January of Y gives Y-1. Other months return the calendar year.
	/// </summary>
	public static short get_YearOfDate(DateTime p_Date)
	{
		short intAnnee = (short)p_Date.Year;
		if (p_Date.Month == 1)
		{
			if (DateTimeTools.GetFirstDayOfFirstWeek(intAnnee) > p_Date)
				intAnnee -= 1;
		}
		else if (p_Date.Month == 12)
		{
			if (DateTimeTools.GetFirstDayOfFirstWeek((short)(intAnnee + 1)) <= p_Date)
				intAnnee += 1;
		}

		return intAnnee;
	}

	public static DateTime get_Date_Debut_Semaine(DateTime p_Date)
	{
		DateTime p_DateRetour = DateTime.MinValue;
		p_DateRetour = DateTimeTools.GetFirstDayOfWeek(p_Date);
		return p_DateRetour;
	}

	/// <summary>
	/// A blank calendar code is a no-op that reports success. An unknown code passes null on, which
	/// the overload also treats as success.
	/// </summary>
	public bool set_Semaine_Hebdomadaire(string p_Cal, DateTime p_Date,
		string p_CodeSem)
	{
		if (p_Cal.Trim().Length > 0)
		{
			claAppGestionCalendrier oClaCal = get_Calendrier(p_Cal);
			return set_Semaine_Hebdomadaire(oClaCal, p_Date, p_CodeSem);
		}

		return true;
	}

	/// <summary>
	/// Sets the weekly override of the week containing p_Date. A requested code equal to the year's
	/// annual code clears the override instead, deleting the week record if nothing else remains or
	/// not creating it at all. Otherwise the record is created when missing. The week, then the
	/// calendar, are validated and saved; a failed validation returns false. An unloaded calendar
	/// is a no-op returning true.
	/// </summary>
	public bool set_Semaine_Hebdomadaire(claAppGestionCalendrier p_claCal,
		DateTime p_Date, string p_CodeSem)
	{
		short intAnnee;
		bool blnSemType = false;
		if (p_claCal != null)
		{
			if (p_claCal.EstCharger)
			{
				if (p_claCal == null)
					return false;
				// The year comes from the calendar's own GetCalendarYear, not from get_YearOfDate.
				intAnnee = p_claCal.GetCalendarYear(p_Date);
				if (!p_claCal.Annees.SetAnneeCourante(intAnnee))
					return false;
				if ((p_claCal.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE ?? "") == (p_CodeSem ?? ""))
					blnSemType = true;
				if (!p_claCal.Semaines.Find(p_Date))
				{
					if (blnSemType)
						return true;
					if (!p_claCal.Semaines.Ajouter(p_claCal.CodeCalendrier, p_Date))
						return false;
					p_claCal.Semaines.CodeSemaineHebdomadaire = p_CodeSem;
					// -1 records the seven days starting at p_Date.
					f_Ajoute_Date_Modification(ref p_claCal, p_Date, -1);
				}
				else
				{
					if (blnSemType)
					{
						p_claCal.Semaines.CodeSemaineHebdomadaire =
							string.Empty;
						if (p_claCal.Semaines.Est_Vide())
						{
							p_claCal.Semaines.Supprimer();
						}

						f_Ajoute_Date_Modification(ref p_claCal, p_Date, -1);
					}
					else
					{
						p_claCal.Semaines.CodeSemaineHebdomadaire = p_CodeSem;
						f_Ajoute_Date_Modification(ref p_claCal, p_Date, -1);
					}
				}

				int intIncoh = -1;
				if (p_claCal.Semaines.Valider(ref intIncoh))
				{
					p_claCal.Semaines.Enregistrer();
				}
				else
				{
					return false;
				}

				intIncoh = -1;
				if (p_claCal.Valider(ref intIncoh))
				{
					p_claCal.Enregistrer();
				}
				else
				{
					return false;
				}
			}
		}

		return true;
	}

	/// <summary>
	/// Sets a year's annual week type, creating the year when missing, records every week of that
	/// year as modified (-2) and saves the calendar. Returns false for an unknown calendar, a blank
	/// code, a failed year creation or a failed validation.
	/// </summary>
	public bool set_Semaine_Annuelle(string p_strCodeCal, short p_intAnnee,
		string w_CodeSem)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCal);
		if (oClaCal is null)
			return false;

		if (w_CodeSem.Trim().Length == 0)
		{
			return false;
		}

		if (!oClaCal.Annees.SetAnneeCourante(p_intAnnee))
		{
			if (!oClaCal.Annees.Ajouter(p_strCodeCal, p_intAnnee))
				return false;
		}
		else if (w_CodeSem.Trim().Length == 0 && !oClaCal.Supprime_Annee_Possible(p_intAnnee))
		{
			return false;
		}

		oClaCal.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = w_CodeSem;
		f_Ajoute_Date_Modification(ref oClaCal, DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee), -2);
		int intVal = -1;
		if (oClaCal.Valider(ref intVal))
		{
			oClaCal.Enregistrer();
		}
		else
		{
			return false;
		}

		return true;
	}

	/// <summary>
	/// Puts a day type into a week's exceptional week, creating the week record and the exceptional
	/// week when needed. A day type that is not already this calendar's own copy for that exact
	/// date is copied into a new day type attached to the exceptional week, and the copy's code is
	/// used. Returns true for an unknown calendar, and false when a load, the copy's validation or
	/// the week's validation fails.
	/// </summary>
	public bool set_Horaire_Type(string p_strCodeCalendrier,
		DateTime p_dteDateSemaine, int p_IntNumJour, string p_strCodeJour)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCalendrier);
		if (oClaCal is null)
			return true;

		if (!oClaCal.Semaines.Find(p_dteDateSemaine))
		{
			if (!oClaCal.Semaines.Ajouter(p_strCodeCalendrier, p_dteDateSemaine))
				return false;
		}

		if (!oClaCal.Semaines.SemaineExceptionnelleActive)
		{
			if (!oClaCal.Semaines.Ajoute_Semaine_Exceptionnelle())
				return false;
		}

		string strCodeSemExc = oClaCal.Semaines.CodeSemaineExceptionnelle;
		// A day type counts as already dedicated when its code starts with the calendar code and
		// GetDateJour gives the target date, the week start plus (day number - 1). For day 3 that
		// is two days after the week start.
		if (!p_strCodeJour.StartsWith(p_strCodeCalendrier) || claAppGestionJour.GetDateJour(p_strCodeJour) != p_dteDateSemaine.AddDays(p_IntNumJour - 1))
		{
			claAppGestionJour oJourSource =
				new claAppGestionJour(_oBag, _oPlanning);
			oJourSource.Lecture_Seule = true;
			claAppGestionJour oJourDest =
				new claAppGestionJour(_oBag, _oPlanning);
			if (!oJourSource.Charger(p_strCodeJour))
				return false;
			// An empty code lets the new day type get its own code, read back below from
			// CODE_JOUR_TYPE.
			oJourDest.Ajouter(string.Empty, strCodeSemExc, p_IntNumJour,
				eJourType.Semaine);
			if (oJourDest.Copie(ref oJourSource, false, true))
			{
				oJourDest.EST_SUPPRIMABLE = oJourSource.Enregistrement
					.FLAG_SUPPRIMABLE;
			}

			int intVal = -1;
			if (!oJourDest.Valider(ref intVal))
				return false;
			oJourDest.Enregistrer();
			p_strCodeJour = oJourDest.CODE_JOUR_TYPE;
			oJourSource.Decharger();
			oJourDest.Decharger();
		}
		else
		{
			claAppGestionJour oJourSource =
				new claAppGestionJour(_oBag, _oPlanning);
			oJourSource.Lecture_Seule = true;
			if (!oJourSource.Charger(p_strCodeJour))
				return false;
			// This load only checks that the existing code resolves; a failed load returns false.
			oJourSource.Decharger();
		}

		oClaCal.Semaines.Definit_Jour(p_IntNumJour, false, p_strCodeJour);
		f_Ajoute_Semaine_Modification(strCodeSemExc);
		f_Ajoute_Calendrier_Modification(p_strCodeCalendrier);
		f_Ajoute_Date_Modification(ref oClaCal, oClaCal.Semaines.Enregistrement.DATE_DEBUT_SEMAINE, p_IntNumJour);
		int inIval = -1;
		if (!oClaCal.Semaines.Valider(ref inIval))
			return false;
		oClaCal.Semaines.Enregistrer();
		// An exceptional week left with no defined day is removed, so the week falls back to the
		// other layers.
		if (oClaCal.Semaines.Exceptionnelle_Est_Vide())
		{
			oClaCal.Semaines.Supprimer_Exceptionnelle();
			int intVal = -1;
			if (oClaCal.Semaines.Valider(ref intVal))
			{
				oClaCal.Semaines.Enregistrer();
			}
		}

		return true;
	}

	/// <summary>
	/// Resolves the calendar by code; an unknown code returns false.
	/// </summary>
	public bool set_Jour_Type(string p_strCodeCalendrier,
		DateTime p_dteDateSemaine, int p_IntNumJour, string p_strCodeJour,
		bool p_blnAffecteFerie = true, bool p_blnForce = false)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCalendrier);
		if (oClaCal is null)
			return false;

		return set_Jour_Type(oClaCal, p_dteDateSemaine, p_IntNumJour, p_strCodeJour,
			p_blnAffecteFerie, p_blnForce);
	}

	/// <summary>
	/// Makes one day resolve to p_strCodeJour, writing an exceptional entry only when needed. It
	/// returns early when the effective type already matches, when the weekly override already
	/// gives that code, or when clearing the exceptional entry lets the annual type supply it. With
	/// p_blnAffecteFerie false, a day holding "JT_FERIE" is left alone; p_blnForce writes even when
	/// the day is undefined in the exceptional week and the effective type differs. It ends by
	/// validating and saving the week and removing an emptied exceptional week.
	/// </summary>
	public bool set_Jour_Type(claAppGestionCalendrier p_Cal,
		DateTime p_dteDateSemaine, int p_IntNumJour, string p_strCodeJour,
		bool p_blnAffecteFerie = true, bool p_blnForce = false)
	{
		string strCodeJourExc = string.Empty;
		bool blnAffecteFerie = false;
		bool blnSemAffectable = true;
		if (p_Cal != null)
		{
			if (!p_Cal.Annees.SetAnneeCourante(get_YearOfDate(p_dteDateSemaine)))
				return false;
			// getJourType gets a new empty cache list each time; equal codes mean there is nothing
			// to change.
			if ((p_Cal.getJourType(
				    p_dteDateSemaine.AddDays(p_IntNumJour - 1), new SortedList<string, claAppGestionSemaine>()) ?? "") == (p_strCodeJour ?? ""))
				return true;
			// The week record has to exist, and be saved, before an exceptional week can be
			// attached to it.
			if (!p_Cal.Semaines.Find(p_dteDateSemaine))
			{
				if (!p_Cal.Semaines.Ajouter(p_Cal.CodeCalendrier, p_dteDateSemaine))
					return false;
				int intInc = -1;
				if (!p_Cal.Semaines.Valider(ref intInc))
					return false;
				p_Cal.Semaines.Enregistrer();
			}

			// With both an exceptional week and a weekly override, this checks whether the lower
			// layers already give the wanted code, so the exceptional entry can be dropped instead
			// of rewritten.
			if (p_Cal.Semaines.SemaineExceptionnelleActive)
			{
				string oCodeSemAnn = getCodeSemaineAnnuelle(
					p_Cal.CodeCalendrier, get_YearOfDate(p_dteDateSemaine));
				if (p_Cal.Semaines.SemaineHebdomadaireActive)
				{
					claAppGestionSemaine oSemEncours =
						new claAppGestionSemaine(_oBag, _oPlanning);
					bool blnSemHeb = false;
					oSemEncours.Lecture_Seule = true;
					if (oSemEncours.Charger(p_Cal.Semaines.CodeSemaineHebdomadaire))
					{
						string strCode = "";
						bool blnExcep = false;
						if (oSemEncours.Est_Jour_Definit(p_IntNumJour, ref strCode,
							    ref blnExcep))
						{
							if ((oSemEncours.getCodeJourType(p_IntNumJour) ?? "") == (p_strCodeJour ?? ""))
							{
								return true;
							}

							blnSemHeb = true;
						}
					}

					claAppGestionSemaine oSemSupprimable =
						new claAppGestionSemaine(_oBag, _oPlanning);
					oSemSupprimable.Lecture_Seule = true;
					if (!blnSemHeb)
					{
						// The weekly type does not define this day, so the annual type is what
						// shows through once the exceptional entry is cleared.
						if (oSemSupprimable.Charger(oCodeSemAnn))
						{
							if ((oSemSupprimable.getCodeJourType(p_IntNumJour) ?? "") == (p_strCodeJour ?? ""))
							{
								// Definit_Jour with an empty code clears this day's exceptional
								// entry.
								p_Cal.Semaines.Definit_Jour(p_IntNumJour, true, "");
								p_Cal.Semaines.Enregistrer();
								f_Ajoute_Semaine_Modification(p_Cal.Semaines.CodeSemaineExceptionnelle);
								f_Ajoute_Calendrier_Modification(p_Cal.CodeCalendrier);
								f_Ajoute_Date_Modification(ref p_Cal, p_dteDateSemaine, -1);
								if (p_Cal.Semaines.Exceptionnelle_Est_Vide())
								{
									p_Cal.Semaines.Supprimer_Exceptionnelle();
									int intValSum = -1;
									if (p_Cal.Semaines.Valider(ref intValSum))
									{
										p_Cal.Semaines.Enregistrer();
									}
								}

								return true;
							}
						}
					}
				}
			}

			if (!p_Cal.Semaines.SemaineExceptionnelleActive)
			{
				// No exceptional week and an empty code: the day is not overridden, so there is
				// nothing to clear.
				if (p_strCodeJour.Trim().Length == 0)
				{
					return true;
				}
				else if (!p_Cal.Semaines.Ajoute_Semaine_Exceptionnelle())
				{
					return false;
				}

				f_Ajoute_Semaine_Modification(p_Cal.Semaines.CodeSemaineExceptionnelle);
				f_Ajoute_Calendrier_Modification(p_Cal.CodeCalendrier);
				f_Ajoute_Date_Modification(ref p_Cal, p_Cal.Semaines.Enregistrement.DATE_DEBUT_SEMAINE, -1);
			}

			// blnSemAffectable is false only when p_blnAffecteFerie is false and the exceptional
			// week holds "JT_FERIE" for this day.
			if (!p_blnAffecteFerie)
			{
				if ((p_Cal.Semaines.Est_Jour_Definit(p_IntNumJour, ref strCodeJourExc,
					    ref blnAffecteFerie, false))
				    && (strCodeJourExc ?? "") == ("JT_FERIE" ?? ""))

					blnSemAffectable = false;
				else

					blnSemAffectable = true;
			}
			else

				blnSemAffectable = true;

			if (blnSemAffectable)
			{
				// For a day not yet in the exceptional week, the write happens only when forced or
				// when getJourType already gives the wanted code; an existing exceptional entry is
				// simply overwritten.
				if (!p_Cal.Semaines.Est_Jour_Definit(p_IntNumJour, ref strCodeJourExc, ref blnAffecteFerie, false))
				{
					string strCodeJourTypes = p_Cal.getJourType(p_Cal.Semaines.Enregistrement.DATE_DEBUT_SEMAINE.AddDays(p_IntNumJour - 1), new SortedList<string, claAppGestionSemaine>());
					if (p_blnForce || strCodeJourTypes == p_strCodeJour)
					{
						p_Cal.Semaines.Definit_Jour(p_IntNumJour, true, p_strCodeJour);
						f_Ajoute_Semaine_Modification(p_Cal.Semaines.CodeSemaineExceptionnelle);
						f_Ajoute_Date_Modification(ref p_Cal, p_Cal.Semaines.Enregistrement.DATE_DEBUT_SEMAINE, p_IntNumJour);
						f_Ajoute_Calendrier_Modification(p_Cal.CodeCalendrier);
					}
				}
				else
				{
					p_Cal.Semaines.Definit_Jour(p_IntNumJour, true, p_strCodeJour);
					f_Ajoute_Semaine_Modification(p_Cal.Semaines.CodeSemaineExceptionnelle);
					f_Ajoute_Date_Modification(ref p_Cal, p_Cal.Semaines.Enregistrement.DATE_DEBUT_SEMAINE, p_IntNumJour);
					f_Ajoute_Calendrier_Modification(p_Cal.CodeCalendrier);
				}
			}

			int intIncoher = -1;
			if (!p_Cal.Semaines.Valider(ref intIncoher))
				return false;
			p_Cal.Semaines.Enregistrer();
			if (p_Cal.Semaines.Exceptionnelle_Est_Vide())
			{
				p_Cal.Semaines.Supprimer_Exceptionnelle();
				int intVal = -1;
				if (p_Cal.Semaines.Valider(ref intVal))
				{
					p_Cal.Semaines.Enregistrer();
				}
			}
		}

		return true;
	}

	/// <summary>
	/// Sets or clears "JT_FERIE" for one date in its week's exceptional week. The day number counts
	/// from the week start, so a date two days after the start is day 3. Clearing changes the day
	/// only when it currently holds "JT_FERIE". An unknown calendar still records the calendar as
	/// modified and returns true.
	/// </summary>
	public bool set_Ferie(string p_strCodeCalendrier, DateTime p_dteDateJour,
		bool p_Active)
	{
		claAppGestionCalendrier oClaCal;
		string strCodeJourExc = string.Empty;
		bool blnAffecteFerie = false;
		DateTime dteLunSem =
			DateTimeTools.GetFirstDayOfWeek(p_dteDateJour);
		int intNumJour =
			(int)(p_dteDateJour.Subtract(dteLunSem).TotalDays + 1);
		oClaCal = get_Calendrier(p_strCodeCalendrier);
		// The year is taken from the week start, so an early January date whose week began in
		// December uses the year that get_YearOfDate gives for that week.
		if (oClaCal != null && !oClaCal.Annees.SetAnneeCourante(
			    get_YearOfDate(dteLunSem)))
			return false;
		f_Ajoute_Calendrier_Modification(p_strCodeCalendrier);
		if (oClaCal != null)
		{
			if (!oClaCal.Semaines.Find(dteLunSem))
			{
				if (!oClaCal.Semaines.Ajouter(p_strCodeCalendrier,
					    dteLunSem))
					return false;
				int intVal = -1;
				if (!oClaCal.Semaines.Valider(ref intVal))
					return false;
				oClaCal.Semaines.Enregistrer();
			}

			if (!oClaCal.Semaines.SemaineExceptionnelleActive)
			{
				if (!oClaCal.Semaines.Ajoute_Semaine_Exceptionnelle())
					return false;
				f_Ajoute_Semaine_Modification(oClaCal.Semaines
					.CodeSemaineExceptionnelle);
			}

			if (p_Active)
			{
				oClaCal.Semaines.Definit_Jour(intNumJour, true, "JT_FERIE");
				f_Ajoute_Semaine_Modification(oClaCal.Semaines
					.CodeSemaineExceptionnelle);
				f_Ajoute_Date_Modification(ref oClaCal, oClaCal.Semaines
						.Enregistrement.DATE_DEBUT_SEMAINE,
					intNumJour);
			}
			else
			{
				if (oClaCal.Semaines.Est_Jour_Definit(intNumJour,
					    ref strCodeJourExc, ref blnAffecteFerie, false))
				{
					if ((strCodeJourExc ?? "") == ("JT_FERIE" ?? ""))
					{
						oClaCal.Semaines.Definit_Jour(intNumJour, true, "");
						f_Ajoute_Semaine_Modification(oClaCal.Semaines
							.CodeSemaineExceptionnelle);
						f_Ajoute_Date_Modification(ref oClaCal, oClaCal.Semaines
								.Enregistrement.DATE_DEBUT_SEMAINE,
							intNumJour);
					}
				}
			}

			int intIncoher = -1;
			if (!oClaCal.Semaines.Valider(ref intIncoher))
				return false;
			oClaCal.Semaines.Enregistrer();
			if (oClaCal.Semaines.Exceptionnelle_Est_Vide())
			{
				oClaCal.Semaines.Supprimer_Exceptionnelle();
				int intVal = -1;
				if (oClaCal.Semaines.Valider(ref intVal))
				{
					oClaCal.Semaines.Enregistrer();
				}
			}
		}

		return true;
	}

	/// <summary>
	/// Clears the week's weekly override and deletes the week record when nothing else remains;
	/// unlike the setters, it neither validates nor saves.
	/// </summary>
	public void Efface_Semaine_Hebdomadaire(string p_Cal, DateTime p_Date)
	{
		if (p_Cal.Trim().Length > 0)
		{
			claAppGestionCalendrier oClaCal = get_Calendrier(p_Cal);
			if (oClaCal is null)
				return;
			if (oClaCal.Semaines.Find(p_Date))
			{
				oClaCal.Semaines.CodeSemaineHebdomadaire = string.Empty;
				f_Ajoute_Calendrier_Modification(p_Cal);
				f_Ajoute_Date_Modification(ref oClaCal, p_Date, -1);
				if (oClaCal.Semaines.Est_Vide())
				{
					oClaCal.Semaines.Supprimer();
				}
			}
		}
	}

	/// <summary>
	/// A blank code is ignored; an unknown code passes null, which the overload ignores.
	/// </summary>
	public void Efface_Semaine(string p_Cal, DateTime p_Date)
	{
		if (p_Cal.Trim().Length > 0)
		{
			claAppGestionCalendrier oClaCal = get_Calendrier(p_Cal);
			Efface_Semaine(ref oClaCal, p_Date);
		}
	}

	/// <summary>
	/// Deletes the whole week record, weekly override and exceptional week alike, then validates
	/// and saves the calendar. The ref parameter is what f_Ajoute_Date_Modification requires.
	/// </summary>
	public void Efface_Semaine(ref claAppGestionCalendrier p_claCal,
		DateTime p_Date)
	{
		if (p_claCal != null)
		{
			if (p_claCal.EstCharger)
			{
				if (p_claCal == null)
					return;
				if (p_claCal.Semaines.Find(p_Date))
				{
					f_Ajoute_Date_Modification(ref p_claCal, p_Date, -1);
					f_Ajoute_Calendrier_Modification(
						p_claCal.CodeCalendrier);
					p_claCal.Semaines.Supprimer();
				}

				int intIncoher = -1;
				if (p_claCal.Valider(ref intIncoher))
				{
					p_claCal.Enregistrer();
				}
			}
		}
	}

	/// <summary>
	/// Deletes every week record of the year, then the year itself, without saving. The loop walks
	/// week starts from the year's first week up to, but not including, the next year's first week,
	/// which is 52 or 53 steps. A missing year returns true; an unknown calendar returns false.
	/// </summary>
	public bool Efface_Semaine_Annuelle(string p_strCodeCal, short p_intAnnee)
	{
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCal);
		if (oClaCal is null)
			return false;

		if (!oClaCal.Annees.SetAnneeCourante(p_intAnnee))
		{
			return true;
		}

		DateTime oLunSem =
			DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee);
		DateTime oLunSemAnneeSuivante =
			DateTimeTools.GetFirstDayOfFirstWeek((short)(p_intAnnee + 1));
		do
		{
			if (oClaCal.Semaines.Find(oLunSem))
			{
				f_Ajoute_Date_Modification(ref oClaCal, oLunSem, -2);
				f_Ajoute_Calendrier_Modification(p_strCodeCal);
				oClaCal.Semaines.Supprimer();
			}

			oLunSem = oLunSem.AddDays(7);
		} while (oLunSem < oLunSemAnneeSuivante);

		oClaCal.Annees.Supprimer();
		return true;
	}

	/// <summary>
	/// Clears one week in every loaded calendar according to the options; only calendars with a
	/// record for that week are touched. When all three options are set, the week record is deleted
	/// outright; only the partial path saves afterwards.
	/// </summary>
	public void Efface_Contenu(DateTime w_dteDate, sOptionsCopie p_Options)
	{
		string strCodeJourTypeFer = string.Empty;
		bool blnExcep = false;
		// Iterates the map's values, which are resource codes, so each calendar is visited once.
		foreach (string strIndexCal in _olstIndexCalendrier.Values)
		{
			claAppGestionCalendrier oClaCal = _olstClaCalendrier[strIndexCal];
			if (_olstClaCalendrier[strIndexCal].Semaines.Find(w_dteDate))
			{
				// All three parts are cleared at once: the record is deleted, with no change
				// tracking and no save in this branch.
				if (p_Options.blnJoursExceptionnels
				    && p_Options.blnSemaineHebdo
				    && p_Options.blnJoursFeries)
				{
					_olstClaCalendrier[strIndexCal].Semaines.Supprimer();
				}
				else
				{
					if (p_Options.blnJoursExceptionnels)
					{
						// Exceptional days without holidays. If the week holds "JT_FERIE", every
						// defined day is cleared except flagged entries holding "JT_FERIE", and
						// the exceptional week goes only if that empties it. If there is no
						// holiday, the whole exceptional week is dropped.
						if (!p_Options.blnJoursFeries)
						{
							if (_olstClaCalendrier[strIndexCal].Semaines.ContientJour("JT_FERIE"))
							{
								for (int rdIndex = 1; rdIndex <= 7; rdIndex++)
								{
									strCodeJourTypeFer = string.Empty;
									if (_olstClaCalendrier[strIndexCal].Semaines.Est_Jour_Definit(rdIndex, ref strCodeJourTypeFer, ref blnExcep, false))
									{
										if (blnExcep)
										{
											if (strCodeJourTypeFer != "JT_FERIE")
											{
												_olstClaCalendrier[strIndexCal].Semaines.Definit_Jour(rdIndex, false, string.Empty);
												f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
												f_Ajoute_Semaine_Modification(_olstClaCalendrier[strIndexCal].Semaines.CodeSemaineExceptionnelle);
											}
										}
										else
										{
											_olstClaCalendrier[strIndexCal].Semaines.Definit_Jour(rdIndex, false, string.Empty);
											f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
											f_Ajoute_Semaine_Modification(_olstClaCalendrier[strIndexCal].Semaines.CodeSemaineExceptionnelle);
											f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, rdIndex);
										}
									}
								}

								if (_olstClaCalendrier[strIndexCal].Semaines.Exceptionnelle_Est_Vide())
								{
									f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
									f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, -1);
									_olstClaCalendrier[strIndexCal].Semaines.Supprimer_Exceptionnelle();
								}
							}
							else
							{
								f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
								f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, -1);
								_olstClaCalendrier[strIndexCal].Semaines.Supprimer_Exceptionnelle();
							}
						}
						else
						{
							f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
							f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, -1);
							_olstClaCalendrier[strIndexCal].Semaines.Supprimer_Exceptionnelle();
						}
					}

					// The weekly override is cleared by writing the record fields directly.
					if (p_Options.blnSemaineHebdo)
					{
						f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
						f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, -1);
						_olstClaCalendrier[strIndexCal].Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = false;
						_olstClaCalendrier[strIndexCal].Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO = string.Empty;
					}

					// Holidays option: clears flagged entries holding "JT_FERIE" and drops the
					// exceptional week if that empties it.
					if (p_Options.blnJoursFeries)
					{
						for (int rdIndex = 1; rdIndex <= 7; rdIndex++)
						{
							strCodeJourTypeFer = string.Empty;
							if (_olstClaCalendrier[strIndexCal].Semaines.Est_Jour_Definit(rdIndex, ref strCodeJourTypeFer, ref blnExcep, false))
							{
								if (blnExcep && (strCodeJourTypeFer ?? "") == ("JT_FERIE" ?? ""))
								{
									_olstClaCalendrier[strIndexCal].Semaines.Definit_Jour(rdIndex, false, string.Empty);
									f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
									f_Ajoute_Semaine_Modification(_olstClaCalendrier[strIndexCal].Semaines.CodeSemaineExceptionnelle);
									f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, rdIndex);
								}
							}
						}

						if (_olstClaCalendrier[strIndexCal].Semaines.Exceptionnelle_Est_Vide())
						{
							_olstClaCalendrier[strIndexCal].Semaines.Supprimer_Exceptionnelle();
							f_Ajoute_Calendrier_Modification(_olstClaCalendrier[strIndexCal].CodeCalendrier);
							f_Ajoute_Date_Modification(ref oClaCal, w_dteDate, -1);
						}
					}

					_olstClaCalendrier[strIndexCal].Semaines.Enregistrer();
					_olstClaCalendrier[strIndexCal].Enregistrer();
				}
			}
		}
	}

	/// <summary>
	/// Clears one calendar for a whole year. With blnSemaineAnnuelle set and year deletion allowed,
	/// the year and all its week records are deleted and the method returns. Otherwise each week of
	/// the year is cleared per option as in the single-week overload, then validated, saved, and
	/// deleted when empty.
	/// </summary>
	public void Efface_Contenu(string p_strCodeCal, short p_intAnnee,
		sOptionsCopie p_Options)
	{
		string strCodeJourTypeFer = string.Empty;
		bool blnExcep = false;
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCal);
		if (oClaCal is null)
			return;

		DateTime dteLunSem =
			DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee);
		DateTime dteLunSemAnneeSuivante =
			DateTimeTools.GetFirstDayOfFirstWeek((short)(p_intAnnee + 1));
		if (p_Options.blnSemaineAnnuelle)
		{
			if (oClaCal.Supprime_Annee_Possible(p_intAnnee))
			{
				// Positions Annees on the year so that Supprimer removes that year.
				oClaCal.Annees.SetAnneeCourante(p_intAnnee);
				oClaCal.Annees.Supprimer();
				do
				{
					if (oClaCal.Semaines.Find(dteLunSem))
					{
						oClaCal.Semaines.Supprimer();
					}

					dteLunSem = dteLunSem.AddDays(7);
				} while (dteLunSem < dteLunSemAnneeSuivante);

				f_Ajoute_Calendrier_Modification(p_strCodeCal);
				f_Ajoute_Date_Modification(ref oClaCal, DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee), -2);
				return;
			}
		}

		dteLunSem =
			DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee);
		do
		{
			if (oClaCal.Semaines.Find(dteLunSem))
			{
				if (p_Options.blnSemaineHebdo)
				{
					f_Ajoute_Calendrier_Modification(p_strCodeCal);
					f_Ajoute_Date_Modification(ref oClaCal, dteLunSem, -1);
					oClaCal.Semaines.CodeSemaineHebdomadaire = string.Empty;
				}

				if (p_Options.blnJoursExceptionnels)
				{
					if (oClaCal.Semaines.SemaineExceptionnelleActive)
					{
						for (int rdIndex = 1; rdIndex <= 7; rdIndex++)
						{
							strCodeJourTypeFer = string.Empty;
							if (oClaCal.Semaines.Est_Jour_Definit(rdIndex, ref strCodeJourTypeFer, ref blnExcep, false))
							{
								// Flagged entries holding "JT_FERIE" are kept here; the holidays
								// option below handles them.
								if (blnExcep)
								{
									if (strCodeJourTypeFer != "JT_FERIE")
									{
										oClaCal.Semaines.Definit_Jour(rdIndex, false, string.Empty);
										f_Ajoute_Date_Modification(ref oClaCal, dteLunSem, rdIndex);
										f_Ajoute_Calendrier_Modification(p_strCodeCal);
										f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
									}
								}
								else
								{
									oClaCal.Semaines.Definit_Jour(rdIndex, false, string.Empty);
									f_Ajoute_Date_Modification(ref oClaCal, dteLunSem, rdIndex);
									f_Ajoute_Calendrier_Modification(p_strCodeCal);
									f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
								}
							}
						}
					}
				}

				if (p_Options.blnJoursFeries)
				{
					if (oClaCal.Semaines.SemaineExceptionnelleActive)
					{
						for (int rdIndex = 1; rdIndex <= 7; rdIndex++)
						{
							strCodeJourTypeFer = string.Empty;
							if (oClaCal.Semaines.Est_Jour_Definit(rdIndex, ref strCodeJourTypeFer, ref blnExcep, false))
							{
								if (blnExcep
								    && (strCodeJourTypeFer ?? "") == ("JT_FERIE" ?? ""))
								{
									oClaCal.Semaines.Definit_Jour(rdIndex, false, string.Empty);
									f_Ajoute_Date_Modification(ref oClaCal, dteLunSem, rdIndex);
									f_Ajoute_Calendrier_Modification(p_strCodeCal);
									f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
								}
							}
						}
					}
				}

				int intVal = -1;
				if (oClaCal.Semaines.Valider(ref intVal))
				{
					oClaCal.Semaines.Enregistrer();
				}

				if (oClaCal.Semaines.Est_Vide())
				{
					oClaCal.Semaines.Supprimer();
				}
			}

			dteLunSem = dteLunSem.AddDays(7);
		} while (dteLunSem < dteLunSemAnneeSuivante);
	}

	/// <summary>
	/// Single-week version of the per-option clearing; nothing happens unless p_dteDate finds a
	/// week record.
	/// </summary>
	public void Efface_Contenu(string p_strCodeCal, DateTime p_dteDate,
		sOptionsCopie p_Options)
	{
		string strCodeJourTypeFer = string.Empty;
		bool blnExcep = false;
		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCal);
		if (oClaCal is null)
			return;

		if (oClaCal.Semaines.Find(p_dteDate))
		{
			if (p_Options.blnSemaineHebdo)
			{
				oClaCal.Semaines.CodeSemaineHebdomadaire = string.Empty;
				f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, -1);
				f_Ajoute_Calendrier_Modification(p_strCodeCal);
			}

			if (p_Options.blnJoursExceptionnels)
			{
				if (oClaCal.Semaines.SemaineExceptionnelleActive)
				{
					for (int rdIndex = 1; rdIndex <= 7; rdIndex++)
					{
						strCodeJourTypeFer = string.Empty;
						if (oClaCal.Semaines.Est_Jour_Definit(rdIndex, ref strCodeJourTypeFer, ref blnExcep, false))
						{
							if (blnExcep)
							{
								if (strCodeJourTypeFer != "JT_FERIE")
								{
									oClaCal.Semaines.Definit_Jour(rdIndex, false, string.Empty);
									f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, rdIndex);
									f_Ajoute_Calendrier_Modification(p_strCodeCal);
									f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
								}
							}
							else
							{
								oClaCal.Semaines.Definit_Jour(rdIndex, false, string.Empty);
								f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, rdIndex);
								f_Ajoute_Calendrier_Modification(p_strCodeCal);
								f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
							}
						}
					}
				}
			}

			if (p_Options.blnJoursFeries)
			{
				if (oClaCal.Semaines.SemaineExceptionnelleActive)
				{
					for (int rdIndex = 1; rdIndex <= 7; rdIndex++)
					{
						strCodeJourTypeFer = string.Empty;
						if (oClaCal.Semaines.Est_Jour_Definit(rdIndex, ref strCodeJourTypeFer, ref blnExcep, false))
						{
							if (blnExcep && (strCodeJourTypeFer ?? "") == ("JT_FERIE" ?? ""))
							{
								oClaCal.Semaines.Definit_Jour(rdIndex, false, string.Empty);
								f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, rdIndex);
								f_Ajoute_Calendrier_Modification(p_strCodeCal);
								f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
							}
						}
					}
				}
			}

			int intVal = -1;
			if (oClaCal.Semaines.Valider(ref intVal))
			{
				oClaCal.Semaines.Enregistrer();
			}

			if (oClaCal.Semaines.Est_Vide())
			{
				oClaCal.Semaines.Supprimer();
			}
		}
	}

	/// <summary>
	/// Single-day version; day numbers outside 1 to 7 are ignored. The weekly option still clears
	/// the override of the whole week.
	/// </summary>
	public void Efface_Contenu(string p_strCodeCal, DateTime p_dteDate,
		int p_intNumJour, sOptionsCopie p_Options)
	{
		string strCodeJourType = string.Empty;
		bool blnExcep = false;
		if (p_intNumJour < 1
		    || p_intNumJour > 7)
		{
			return;
		}

		claAppGestionCalendrier oClaCal = get_Calendrier(p_strCodeCal);
		if (oClaCal is null)
			return;

		if (oClaCal.Semaines.Find(p_dteDate))
		{
			if (p_Options.blnSemaineHebdo)
			{
				oClaCal.Semaines.CodeSemaineHebdomadaire = string.Empty;
				f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, -1);
				f_Ajoute_Calendrier_Modification(p_strCodeCal);
			}

			if (p_Options.blnJoursExceptionnels)
			{
				if (oClaCal.Semaines.SemaineExceptionnelleActive)
				{
					strCodeJourType = string.Empty;
					if (oClaCal.Semaines.Est_Jour_Definit(p_intNumJour, ref strCodeJourType, ref blnExcep, false))
					{
						if (blnExcep)
						{
							if (strCodeJourType != "JT_FERIE")
							{
								oClaCal.Semaines.Definit_Jour(p_intNumJour, false, string.Empty);
								f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, p_intNumJour);
								f_Ajoute_Calendrier_Modification(p_strCodeCal);
								f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
							}
						}
						else
						{
							oClaCal.Semaines.Definit_Jour(p_intNumJour, false, string.Empty);
							f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, p_intNumJour);
							f_Ajoute_Calendrier_Modification(p_strCodeCal);
							f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
						}
					}
				}
			}

			if (p_Options.blnJoursFeries)
			{
				if (oClaCal.Semaines.SemaineExceptionnelleActive)
				{
					strCodeJourType = string.Empty;
					if (oClaCal.Semaines.Est_Jour_Definit(p_intNumJour, ref strCodeJourType, ref blnExcep, false))
					{
						if (blnExcep && (strCodeJourType ?? "") == ("JT_FERIE" ?? ""))
						{
							oClaCal.Semaines.Definit_Jour(p_intNumJour, false, string.Empty);
							f_Ajoute_Date_Modification(ref oClaCal, p_dteDate, p_intNumJour);
							f_Ajoute_Calendrier_Modification(p_strCodeCal);
							f_Ajoute_Semaine_Modification(oClaCal.Semaines.CodeSemaineExceptionnelle);
						}
					}
				}
			}

			int intVal = -1;
			if (oClaCal.Semaines.Valider(ref intVal))
			{
				oClaCal.Semaines.Enregistrer();
			}

			if (oClaCal.Semaines.Est_Vide())
			{
				oClaCal.Semaines.Supprimer();
			}
		}
	}

	/// <summary>
	/// Starts a whole-calendar copy. The buffer holds only the calendar code, which
	/// Coller_Calendrier loads as the source.
	/// </summary>
	public bool Copie_Calendrier(string p_strCodeCalendrier)
	{
		_CurrentCopieType = eDataGridViewTypeSelection.ColumnsDifferentCalendar;
		_CurrentCopieSemaines.Clear();
		_CurrentCopieJours.Clear();
		_CurrentCopieDates.Clear();
		_CurrentCopieCalendrier = p_strCodeCalendrier;
		return true;
	}

	/// <summary>
	/// Starts a week selection: rows in single mode (RowsOnly) or columns of one calendar in multi
	/// mode (ColumnsSameCalendar). Add_Copie_Semaines accepts entries only in the matching mode.
	/// </summary>
	public bool Debute_Semaines()
	{
		if (!_blnCalendrierUnique)
		{
			_CurrentCopieType =
				eDataGridViewTypeSelection.ColumnsSameCalendar;
		}
		else
		{
			_CurrentCopieType =
				eDataGridViewTypeSelection.RowsOnly;
		}

		_CurrentCopieSemaines.Clear();
		_CurrentCopieJours.Clear();
		_CurrentCopieDates.Clear();
		_CurrentCopieCalendrier = string.Empty;
		return true;
	}

	public bool Add_Copie_Semaines(sCopieSemaine p_Semaine)
	{
		// && binds tighter than ||, so this reads (single and RowsOnly) or (multi and
		// ColumnsSameCalendar). In any other mode the week is dropped and true is still returned.
		if (_blnCalendrierUnique
		    && _CurrentCopieType == eDataGridViewTypeSelection
			    .RowsOnly
		    || !_blnCalendrierUnique
		    && _CurrentCopieType ==
		    eDataGridViewTypeSelection.ColumnsSameCalendar)
		{
			_CurrentCopieSemaines.Add(p_Semaine);
		}

		return true;
	}

	/// <summary>
	/// Accepts days only in ColumnsSameCalendar mode, set by Debute_Copie_Jours, and by
	/// Debute_Semaines in multi mode.
	/// </summary>
	public bool Add_Copie_Jour(sCopieSemaine p_Semaine)
	{
		if (_CurrentCopieType ==
		    eDataGridViewTypeSelection.ColumnsSameCalendar)
		{
			_CurrentCopieJours.Add(p_Semaine);
		}

		return true;
	}

	public bool Debute_Copie_Jours()
	{
		_CurrentCopieType = eDataGridViewTypeSelection.ColumnsSameCalendar;
		_CurrentCopieSemaines.Clear();
		_CurrentCopieJours.Clear();
		_CurrentCopieDates.Clear();
		_CurrentCopieCalendrier = string.Empty;
		return true;
	}

	public bool Debute_Copie_Dates()
	{
		_CurrentCopieType = eDataGridViewTypeSelection.RowsOnly;
		_CurrentCopieSemaines.Clear();
		_CurrentCopieJours.Clear();
		_CurrentCopieDates.Clear();
		_CurrentCopieCalendrier = string.Empty;
		return true;
	}

	/// <summary>
	/// Accepts dates only in RowsOnly mode, set by Debute_Copie_Dates, and by Debute_Semaines in
	/// single mode.
	/// </summary>
	public bool Add_Copie_Dates(DateTime p_Date)
	{
		if (_CurrentCopieType == eDataGridViewTypeSelection.RowsOnly)
		{
			_CurrentCopieDates.Add(p_Date);
		}

		return true;
	}

	public void Efface_Copie_EnCours()
	{
		_CurrentCopieType = eDataGridViewTypeSelection.None;
		_CurrentCopieSemaines.Clear();
		_CurrentCopieJours.Clear();
		_CurrentCopieDates.Clear();
		_CurrentCopieCalendrier = string.Empty;
	}

	/// <summary>
	/// Makes the destination week mirror the source week in each loaded calendar, or in the single
	/// calendar. A source week record is copied with the annual codes of both years; no source
	/// record deletes the destination record. Each calendar is validated and saved, and the method
	/// returns true in every case.
	/// </summary>
	public bool Copie_Dates(DateTime p_DateSource, DateTime p_DateDestination,
		sOptionsCopie p_Options)
	{
		claAppGestionCalendrier oClaCal;
		bool blnSemMod;
		string strSemType = string.Empty;
		string strSemTypeDest = string.Empty;
		if (!_blnCalendrierUnique)
		{
			foreach (string oStrIndex in _olstIndexCalendrier.Values)
			{
				oClaCal = _olstClaCalendrier[oStrIndex];
				if (oClaCal.Semaines.Find(p_DateSource))
				{
					blnSemMod = true;
				}
				else
				{
					blnSemMod = false;
				}

				int intIncoher;
				if (blnSemMod)
				{
					// Source and destination years can differ, for example when copying a December
					// week into January, so each side gets its own annual code.
					strSemType = getCodeSemaineAnnuelle(oClaCal.CodeCalendrier, get_YearOfDate(p_DateSource));
					strSemTypeDest = getCodeSemaineAnnuelle(oClaCal.CodeCalendrier, get_YearOfDate(p_DateDestination));
					dsCalendrier.CALENDRIER_SEMAINERow oRowSource = oClaCal.Semaines.Enregistrement;
					oClaCal.Semaines.Copie(ref oRowSource, p_DateDestination, p_Options, strSemType, strSemTypeDest);
					f_Ajoute_Calendrier_Modification(oClaCal.CodeCalendrier);
					f_Ajoute_Date_Modification(ref oClaCal, p_DateDestination, -1);
				}
				else
				{
					if (oClaCal.Semaines.Find(p_DateDestination))
					{
						oClaCal.Semaines.Supprimer();
						f_Ajoute_Calendrier_Modification(oClaCal.CodeCalendrier);
						f_Ajoute_Date_Modification(ref oClaCal, p_DateDestination, -1);
					}
				}

				intIncoher = -1;
				if (oClaCal.Valider(ref intIncoher))
				{
					oClaCal.Enregistrer();
				}

				oClaCal = null;
			}
		}
		else
		{
			// get_Calendrier returns _oGestionCalendrier in single mode, whatever the code.
			oClaCal = get_Calendrier(Code_Calendrier_Unique);
			if (oClaCal.Semaines.Find(p_DateSource))
			{
				blnSemMod = true;
			}
			else
			{
				blnSemMod = false;
			}

			int intIncoher;
			if (blnSemMod)
			{
				strSemType = getCodeSemaineAnnuelle(oClaCal.CodeCalendrier, get_YearOfDate(p_DateSource));
				strSemTypeDest = getCodeSemaineAnnuelle(oClaCal.CodeCalendrier, get_YearOfDate(p_DateDestination));
				dsCalendrier.CALENDRIER_SEMAINERow oFormerRow = oClaCal.Semaines.Enregistrement;
				oClaCal.Semaines.Copie(ref oFormerRow, p_DateDestination, p_Options, strSemType, strSemTypeDest);
				f_Ajoute_Calendrier_Modification(oClaCal.CodeCalendrier);
				f_Ajoute_Date_Modification(ref oClaCal, p_DateDestination, -1);
			}
			else
			{
				if (oClaCal.Semaines.Find(p_DateDestination))
				{
					oClaCal.Semaines.Supprimer();
					f_Ajoute_Calendrier_Modification(oClaCal.CodeCalendrier);
					f_Ajoute_Date_Modification(ref oClaCal, p_DateDestination, -1);
				}
			}

			intIncoher = -1;
			if (oClaCal.Valider(ref intIncoher))
			{
				oClaCal.Enregistrer();
			}

			oClaCal = null;
		}

		return true;
	}

	/// <summary>
	/// Copies one week from a source calendar to a destination calendar. In single mode, a
	/// different destination code is loaded for this call and unloaded at the end. Returns false
	/// when a year is missing in either calendar, when the copy fails, or when the source has no
	/// week record and the weekly option is off. A false result cancels pending destination changes
	/// with Annuler.
	/// </summary>
	public bool Copie_Semaines(string w_strCalSource, DateTime w_dteDateSource,
		string w_strCalDest, DateTime w_dteDateDest, sOptionsCopie p_Options)
	{
		claAppGestionCalendrier oCalSource;
		claAppGestionCalendrier oCalDest;
		string strSemTypeDest;
		string strSemTypeSource;
		bool blnRetour = false;
		oCalSource = get_Calendrier(w_strCalSource);
		if (!Calendrier_Unique)
		{
			oCalDest = get_Calendrier(w_strCalDest);
		}
		else
		{
			if ((w_strCalSource ?? "") != (w_strCalDest ?? ""))
			{
				oCalDest = new claAppGestionCalendrier(_oBag, _oPlanning);
				oCalDest.Charger(w_strCalDest);
			}
			else
				oCalDest = oCalSource;
		}

		if (!oCalSource.Annees.SetAnneeCourante(get_YearOfDate(w_dteDateSource)))
			return false;
		if (!oCalDest.Annees.SetAnneeCourante(get_YearOfDate(w_dteDateDest)))
			return false;
		strSemTypeSource = getCodeSemaineAnnuelle(oCalSource.CodeCalendrier, get_YearOfDate(w_dteDateSource));
		strSemTypeDest = oCalDest.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
		// No source record means the source week follows its annual type. With the weekly option,
		// the destination takes that annual code as its weekly override when its own annual code
		// differs; otherwise its week record is erased.
		if (!oCalSource.Semaines.Find(w_dteDateSource))
		{
			if (p_Options.blnSemaineHebdo)
			{
				if ((strSemTypeSource ?? "") != (strSemTypeDest ?? ""))
				{
					blnRetour = set_Semaine_Hebdomadaire(oCalDest, w_dteDateDest, strSemTypeSource);
					f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
					f_Ajoute_Date_Modification(ref oCalDest, w_dteDateDest, -1);
				}
				else
				{
					Efface_Semaine(ref oCalDest, w_dteDateDest);
					f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
					f_Ajoute_Date_Modification(ref oCalDest, w_dteDateDest, -1);
					blnRetour = true;
				}
			}
		}
		else
		{
			dsCalendrier.CALENDRIER_SEMAINERow oRowSource = oCalSource.Semaines.Enregistrement;
			blnRetour = oCalDest.Semaines.Copie(ref oRowSource, w_dteDateDest, p_Options, strSemTypeSource, strSemTypeDest);
			f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
			f_Ajoute_Date_Modification(ref oCalDest, w_dteDateDest, -1);
		}

		if (blnRetour)
		{
			int intIncoher = -1;
			if (oCalDest.Valider(ref intIncoher))
			{
				oCalDest.Enregistrer();
			}
		}
		else
		{
			oCalDest.Annuler();
		}

		if (Calendrier_Unique)
		{
			if ((w_strCalSource ?? "") != (w_strCalDest ?? ""))
			{
				oCalDest.Decharger();
			}
		}

		return blnRetour;
	}

	/// <summary>
	/// Copies the effective type of one day to another day, reading both sides through
	/// get_Jour_Calendrier and picking the writer from the source layer. Annual and weekly types
	/// ("S", "SH", "I", "IH") are written only when code or layer differ, "F" always, and "FH"
	/// through set_Horaire_Type. A "JT_FERIE" source without the holiday option copies nothing. In
	/// multi mode the result is the writer's, false when nothing was written; in single mode it is
	/// the final validation's outcome.
	/// </summary>
	public bool Copie_Jour(string p_strCalSource,
		DateTime p_dteDateSemaineSource, int p_intJourSource,
		string p_strCalDest, DateTime p_dteDateSemaineeDest,
		int p_intJourDest, sOptionsCopie p_Options)
	{
		claAppGestionCalendrier oCalSource;
		claAppGestionCalendrier oCalDest;
		string strCodeJourSource = string.Empty;
		string strCodeJourDest = string.Empty;
		string strTypeJourSource = string.Empty;
		string strTypeJourDest = string.Empty;
		bool blnRetour = false;
		if (p_intJourDest < 1
		    || p_intJourDest > 7)
		{
			return false;
		}

		if (p_intJourSource < 1
		    || p_intJourSource > 7)
		{
			return false;
		}

		oCalSource = get_Calendrier(p_strCalSource);
		if (!Calendrier_Unique)
		{
			oCalDest = get_Calendrier(p_strCalDest);
		}
		else
		{
			if ((p_strCalSource ?? "") != (p_strCalDest ?? ""))
			{
				oCalDest = new claAppGestionCalendrier(_oBag, _oPlanning);
				oCalDest.Charger(p_strCalDest);
			}
			else
				oCalDest = oCalSource;
		}

		strCodeJourSource = string.Empty;
		string strBlnExcep = "";
		// The label outputs are collected only because the overload requires them.
		get_Jour_Calendrier(p_strCalSource,
			get_YearOfDate(p_dteDateSemaineSource),
			p_dteDateSemaineSource, p_intJourSource, ref strCodeJourSource,
			ref strBlnExcep, ref strTypeJourSource);
		string strBlnExcepDest = "";
		get_Jour_Calendrier(p_strCalDest, get_YearOfDate(p_dteDateSemaineeDest),
			p_dteDateSemaineeDest, p_intJourDest, ref strCodeJourDest,
			ref strBlnExcepDest, ref strTypeJourDest);
		// Find is called for its effect on the destination's current week; its result is not used.
		oCalDest.Semaines.Find(p_dteDateSemaineeDest);

		if (strCodeJourSource == "JT_FERIE" && !p_Options.blnJoursFeries)
		{
			blnRetour = false;
		}
		else if (!string.IsNullOrEmpty(strCodeJourSource))
		{
			switch (strTypeJourSource ?? "")
			{
				case "S":
					if ((strCodeJourDest ?? "") != (strCodeJourSource ?? "") || (strTypeJourDest ?? "") != (strTypeJourSource ?? ""))
					{
						// blnJoursFeries is passed as p_blnAffecteFerie, so without it a
						// destination holiday is kept; p_blnForce is always true here.
						blnRetour = set_Jour_Type(oCalDest, p_dteDateSemaineeDest, p_intJourDest, strCodeJourSource, p_Options.blnJoursFeries, true);
						f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
						f_Ajoute_Date_Modification(ref oCalDest, p_dteDateSemaineeDest, p_intJourDest);
					}

					break;
				case "SH":
					if ((strCodeJourDest ?? "") != (strCodeJourSource ?? "") || (strTypeJourDest ?? "") != (strTypeJourSource ?? ""))
					{
						blnRetour = set_Jour_Type(oCalDest, p_dteDateSemaineeDest, p_intJourDest, strCodeJourSource, p_Options.blnJoursFeries, true);
						f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
						f_Ajoute_Date_Modification(ref oCalDest, p_dteDateSemaineeDest, p_intJourDest);
					}

					break;
				case "I":
					if ((strCodeJourDest ?? "") != (strCodeJourSource ?? "") || (strTypeJourDest ?? "") != (strTypeJourSource ?? ""))
					{
						blnRetour = set_Jour_Type(oCalDest, p_dteDateSemaineeDest, p_intJourDest, strCodeJourSource, p_Options.blnJoursFeries, true);
						f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
						f_Ajoute_Date_Modification(ref oCalDest, p_dteDateSemaineeDest, p_intJourDest);
					}

					break;
				case "IH":
					if ((strCodeJourDest ?? "") != (strCodeJourSource ?? "") || (strTypeJourDest ?? "") != (strTypeJourSource ?? ""))
					{
						blnRetour = set_Jour_Type(oCalDest, p_dteDateSemaineeDest, p_intJourDest, strCodeJourSource, p_Options.blnJoursFeries, true);
						f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
						f_Ajoute_Date_Modification(ref oCalDest, p_dteDateSemaineeDest, p_intJourDest);
					}

					break;
				case "F":
					blnRetour = set_Jour_Type(oCalDest, p_dteDateSemaineeDest, p_intJourDest, strCodeJourSource, p_Options.blnJoursFeries, true);
					f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
					f_Ajoute_Date_Modification(ref oCalDest, p_dteDateSemaineeDest, p_intJourDest);
					break;
				case "FH":
					blnRetour = set_Horaire_Type(oCalDest.CodeCalendrier, p_dteDateSemaineeDest, p_intJourDest, strCodeJourSource);
					f_Ajoute_Calendrier_Modification(oCalDest.CodeCalendrier);
					f_Ajoute_Date_Modification(ref oCalDest, p_dteDateSemaineeDest, p_intJourDest);
					break;
			}
		}

		if (Calendrier_Unique)
		{
			int intIncoher = -1;
			if (oCalDest.Valider(ref intIncoher))
			{
				oCalDest.Enregistrer();
				blnRetour = true;
			}
			else
			{
				oCalDest.Annuler();
				blnRetour = false;
			}

			if ((p_strCalSource ?? "") != (p_strCalDest ?? ""))
			{
				oCalDest.Decharger();
			}
		}

		return blnRetour;
	}

	/// <summary>
	/// Pastes using the default copy options.
	/// </summary>
	public bool Coller_Calendrier(string strCodeCal, short p_intAnnee)
	{
		sOptionsCopie oOptions = default(sOptionsCopie);
		oOptions.Defaut();
		return Coller_Calendrier(strCodeCal, p_intAnnee, oOptions);
	}

	/// <summary>
	/// Pastes the calendar chosen by Copie_Calendrier into year p_intAnnee of the destination. The
	/// source is loaded read-only for this call. The destination is loaded in single mode or taken
	/// from the shared map in multi mode. On a copy or validation failure the destination's changes
	/// are cancelled and false is returned; only calendars created here are unloaded.
	/// </summary>
	public bool Coller_Calendrier(string strCodeCal, short p_intAnnee,
		sOptionsCopie p_Options)
	{
		claAppGestionCalendrier oClaSource =
			new claAppGestionCalendrier(_oBag, _oPlanning);
		claAppGestionCalendrier oClaDest =
			new claAppGestionCalendrier(_oBag, _oPlanning);
		oClaSource.Lecture_Seule = true;
		if (!oClaSource.Charger(_CurrentCopieCalendrier))
			return false;
		if (Calendrier_Unique)
		{
			if (!oClaDest.Charger(strCodeCal))
				return false;
		}
		else
		{
			// Replaces the object created above with the shared calendar, which is null for an
			// unknown code.
			oClaDest = get_Calendrier(strCodeCal);
		}

		f_Ajoute_Calendrier_Modification(strCodeCal);
		if (!oClaDest.Copie(ref oClaSource, p_intAnnee, p_Options))
		{
			f_Ajoute_Date_Modification(ref oClaDest, DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee), -2);
			oClaDest.Annuler();
			if (Calendrier_Unique)
				oClaDest.Decharger();
			oClaSource.Decharger();
			return false;
		}

		int intValid = -1;
		if (!oClaDest.Valider(ref intValid))
		{
			oClaDest.Annuler();
			oClaSource.Decharger();
			if (Calendrier_Unique)
				oClaDest.Decharger();
			return false;
		}

		oClaDest.Enregistrer();
		oClaSource.Decharger();
		if (Calendrier_Unique)
		{
			oClaDest.Decharger();
		}

		oClaDest = null;

		return true;
	}

	/// <summary>
	/// Records a calendar code and its affected dates. p_intJour -1 adds the seven days from
	/// p_dteSemaine. -2 adds whole weeks from p_dteSemaine while get_YearOfDate still gives the
	/// starting week's year, which covers the rest of that year. 1 to 7 adds p_dteSemaine +
	/// (p_intJour - 1); day 3 adds the date two days after the week start. List.Contains skips
	/// duplicates.
	/// </summary>
	private void f_Ajoute_Date_Modification(
		ref claAppGestionCalendrier p_Calendrier, DateTime p_dteSemaine,
		int p_intJour)
	{
		List<DateTime> oLst = null;
		if (!_lstCalendriersModifies.Contains(p_Calendrier.CodeCalendrier))
		{
			_lstCalendriersModifies.Add(p_Calendrier.CodeCalendrier);
		}

		if (!_lstDateCalendriersModifies.TryGetValue(p_Calendrier.CodeCalendrier, out oLst))
		{
			oLst = new List<DateTime>();
			_lstDateCalendriersModifies.Add(p_Calendrier.CodeCalendrier, oLst);
		}

		if (p_intJour == -1)
		{
			for (int i = 0; i <= 6; i++)
			{
				if (!oLst.Contains(p_dteSemaine.AddDays(i)))
					oLst.Add(p_dteSemaine.AddDays(i));
			}
		}
		else if (p_intJour == -2)
		{
			int intAnnee = get_YearOfDate(p_dteSemaine);
			DateTime dteSemaine = p_dteSemaine;
			do
			{
				for (int i = 0; i <= 6; i++)
				{
					if (!oLst.Contains(dteSemaine.AddDays(i)))
						oLst.Add(dteSemaine.AddDays(i));
				}

				dteSemaine = dteSemaine.AddDays(7);
			} while (get_YearOfDate(dteSemaine) == intAnnee);
		}
		else
		{
			if (!oLst.Contains(p_dteSemaine.AddDays(p_intJour - 1)))
				oLst.Add(p_dteSemaine.AddDays(p_intJour - 1));
		}
	}

	/// <summary>
	/// Adds a week type code once.
	/// </summary>
	private void f_Ajoute_Semaine_Modification(string p_strCodeSemaine)
	{
		if (!_lstSemainesModifies.Contains(p_strCodeSemaine))
		{
			_lstSemainesModifies.Add(p_strCodeSemaine);
		}
	}

	/// <summary>
	/// Adds a calendar code once.
	/// </summary>
	private void f_Ajoute_Calendrier_Modification(string p_strCodeCalendrier)
	{
		if (!_lstCalendriersModifies.Contains(p_strCodeCalendrier))
		{
			_lstCalendriersModifies.Add(p_strCodeCalendrier);
		}
	}

	/// <summary>
	/// Single mode loads one calendar, read-only when Lecture_Seule is set.
	/// </summary>
	private void f_Charger_Calendrier()
	{
		_oGestionCalendrier =
			new claAppGestionCalendrier(_oBag, _oPlanning);
		_oGestionCalendrier.Lecture_Seule = _blnLectureSeule;
		_oGestionCalendrier.Charger(_strCodeCalendrierUnique);
	}

	/// <summary>
	/// Multi mode creates one calendar object per resource with a non-blank calendar code. It is
	/// added to both maps only when Charger succeeds; resources already in the map are skipped.
	/// </summary>
	private void f_Charger_Calendriers()
	{
		claAppGestionCalendrier claCal;
		foreach (dsRessource0.RESSOURCERow rdRow in 
			         (dsRessource0.RESSOURCERow[])
			         _oPlanning.dsRessource.RESSOURCE.Select("", ""))
		{
			if (rdRow.COD_CALENDRIER.Trim().Length > 0)
			{
				if (!_olstClaCalendrier.ContainsKey(rdRow.COD_RESSOURCE))
				{
					claCal = new claAppGestionCalendrier(_oBag, _oPlanning);
					claCal.Lecture_Seule = _blnLectureSeule;
					if (claCal.Charger(rdRow.COD_CALENDRIER))
					{
						_olstClaCalendrier.Add(rdRow.COD_RESSOURCE, claCal);
						// Dictionary.Add requires each calendar code to appear only once across
						// resources.
						_olstIndexCalendrier.Add(rdRow.COD_CALENDRIER,
							rdRow.COD_RESSOURCE);
					}
				}
			}
		}
	}

	/// <summary>
	/// Rebuilds the grid source: a copy of dsCalendrier, so the grid can relate its code columns to
	/// week and day type rows, plus a new "Calendriers" table. Returns false on any exception.
	/// </summary>
	private bool f_Efface_DataTable()
	{
		try
		{
			List<DataRelation> oLstRelat = new List<DataRelation>();
			_oDsSource = null;
			_oDsSource = new DataSet();
			// DataSet.Copy copies both schema and data, which gives the relations below parent
			// tables to point at.
			_oDsSource = _oPlanning.dsCalendrier.Copy();
			_oDtSource = new DataTable("Calendriers");
			_oDsSource.Tables.Add(_oDtSource);
			if (!_blnCalendrierUnique)
			{
				_oDtSource.Columns.Add("Date", typeof(DateTime));
				_oDtSource.Columns.Add("Num_Sem", typeof(int));
				_oDtSource.Columns.Add("Du", typeof(string));
				_oDtSource.Columns.Add("Au", typeof(string));
				// Multi mode adds one code column and one "_SEM" label column per resource, in
				// ORDRE order. Each code column gets a relation named after its "_SEM" column from
				// SEMAINE_TYPE's code, created without constraints so codes with no matching type
				// are still accepted.
				foreach (dsRessource0.RESSOURCERow rdRow in 
					         (dsRessource0.RESSOURCERow[])_oPlanning.dsRessource.RESSOURCE.Select("", _oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName))
				{
					_oDtSource.Columns.Add(rdRow.COD_RESSOURCE, typeof(string));
					_oDtSource.Columns.Add(rdRow.COD_RESSOURCE + "_SEM", typeof(string));
					_oDtSource.Columns[rdRow.COD_RESSOURCE + "_SEM"].MaxLength = 250;
					oLstRelat.Add(new DataRelation(rdRow.COD_RESSOURCE + "_SEM", _oDsSource.Tables[_oPlanning.dsCalendrier.SEMAINE_TYPE.TableName].Columns[_oPlanning.dsCalendrier.SEMAINE_TYPE.COD_SEMAINE_TYPEColumn.ColumnName], _oDtSource.Columns[rdRow.COD_RESSOURCE], false));
				}

				// Relations are added only once all columns exist.
				foreach (DataRelation oRelat in oLstRelat)
				{
					_oDsSource.Relations.Add(oRelat);
				}
			}
			else
			{
				_oDtSource.Columns.Add("Date", typeof(DateTime));
				_oDtSource.Columns.Add("Num_Sem", typeof(int));
				_oDtSource.Columns.Add("Du", typeof(string));
				_oDtSource.Columns.Add("Au", typeof(string));
				_oDtSource.Columns.Add("Sem_Hebdo", typeof(string));
				_oDtSource.Columns.Add("Lib_Sem_Hebdo", typeof(string));
				// Single mode adds J1 to J7 holding day type codes, Jn_LIB for labels and Jn_TYP
				// for the layer tag ("S", "SH", "I", "IH", "F", "FH"), hence MaxLength 2.
				for (int i = 1; i <= 7; i++)
				{
					_oDtSource.Columns.Add("J" + i, typeof(string));
					_oDtSource.Columns.Add("J" + i + "_LIB", typeof(string));
					_oDtSource.Columns.Add("J" + i + "_TYP", typeof(string));
					_oDtSource.Columns["J" + i + "_LIB"].MaxLength = 250;
					_oDtSource.Columns["J" + i + "_TYP"].MaxLength = 2;
					oLstRelat.Add(new DataRelation("J" + i + "_LIB", _oDsSource.Tables[_oPlanning.dsCalendrier.JOUR_TYPE.TableName].Columns[_oPlanning.dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName], _oDtSource.Columns["J" + i], false));
				}

				foreach (DataRelation oRelat in oLstRelat)
				{
					_oDsSource.Relations.Add(oRelat);
				}
			}
		}
		catch
		{
			return false;
		}

		return true;
	}

	/// <summary>
	/// Adds one row per week of p_Annee holding, for each loaded resource, the effective week type
	/// code and label. Week number and year come from GetWeekOfYear on the first week start. The
	/// loop stops when the week start leaves that year, or when a week ending in the next year
	/// counts as that year's week 1.
	/// </summary>
	private bool f_Remplit_DataTable(int p_Annee)
	{
		DateTime dteDebSem;
		short intNumSem;
		string strDeb, strFin;
		short intAnnee;
		DateTime dteFinSem;
		short intAnneeFinSem;
		bool blnIsSem;
		claAppGestionCalendrier oClaCal = new claAppGestionCalendrier(_oBag, _oPlanning);
		try
		{
			intAnnee = (short)p_Annee;
			intAnneeFinSem = (short)(p_Annee + 1);
			dteDebSem = oClaCal.Get1stDayOfYear(intAnnee);
			intNumSem = 1;
			// Overwrites intAnnee with the year GetWeekOfYear assigns to the first week; the
			// labels and the loop condition then use it.
			oClaCal.GetWeekOfYear(dteDebSem, out intNumSem, out intAnnee);
			do
			{
				// Labels are day/month, with the year appended for a day outside intAnnee, so a
				// week starting in the previous December shows that year.
				strDeb = _oBag.Local.Format(dteDebSem, "dd/MM");
				if (dteDebSem.Year != intAnnee)
					strDeb = strDeb + " " + dteDebSem.Year;
				dteFinSem = dteDebSem.AddDays(6);
				strFin = _oBag.Local.Format(dteFinSem,
					"dd/MM");
				if (dteFinSem.Year != intAnnee)
				{
					strFin = strFin + " " + dteFinSem.Year;
					oClaCal.GetWeekOfYear(dteFinSem, out intNumSem, out intAnneeFinSem);
					// A week ending in the next year that counts as its week 1 belongs to that
					// year and is not shown. This call also overwrites intNumSem.
					if (intNumSem == 1)
						break;
				}

				DataRow oRow;
				// Filtered weeks still advance the start date and week number, so the numbering
				// stays aligned.
				if (_blnDebutFiltre && dteDebSem < _dteDebutFiltre)
				{
					dteDebSem = dteFinSem.AddDays(1);
					intNumSem += System.Convert.ToInt16(1);
				}
				else if (_blnFinFiltre && dteFinSem > _dteFinFiltre)
				{
					dteDebSem = dteFinSem.AddDays(1);
					intNumSem += System.Convert.ToInt16(1);
				}
				else
				{
					oRow = _oDtSource.NewRow();
					oRow["Date"] = dteDebSem;
					oRow["Num_Sem"] = intNumSem;
					oRow["Du"] = strDeb;
					oRow["Au"] = strFin;
					blnIsSem = false;
					// Keys are resource codes, matching both the column names built in
					// f_Efface_DataTable and the machine filter list.
					foreach (string oClaCalChef in _olstClaCalendrier.Keys)
					{
						if (_blnFiltreMachine)
						{
							if (!_lstFiltreMachine.Contains(oClaCalChef))

								continue;
						}

						claAppGestionCalendrier oClaCalend = _olstClaCalendrier[oClaCalChef];
						if (oClaCalend.EstCharger)
						{
							if (oClaCalend.Annees.SetAnneeCourante(intAnnee))
							{
								if (oClaCalend.Semaines.Find(dteDebSem))
								{
									// An exceptional week counts unless OnlyHollyday reports that
									// it holds only holidays. It shows the exceptional code with
									// the weekly or annual label.
									if (oClaCalend.Semaines.Enregistrement
										    .FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE
									    && !oClaCalend.Semaines.OnlyHollyday())
									{
										oRow[oClaCalChef] =
											oClaCalend.Semaines
												.Enregistrement
												.COD_SEMAINE_EXCEPTIONNELLE;
										if (oClaCalend.Semaines
											    .Enregistrement
											    .FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
										{
											oRow[oClaCalChef +
											     "_SEM"] =
												oClaCalend
													.Semaines
													.Enregistrement
													.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
													.LIB_SEMAINE_TYPE;
										}
										else
										{
											oRow[oClaCalChef +
											     "_SEM"] =
												oClaCalend
													.Annees
													.Enregistrement
													.SEMAINE_TYPERow
													.LIB_SEMAINE_TYPE;
										}

										blnIsSem = true;
									}
									else
									{
										if (oClaCalend.Semaines
											    .Enregistrement
											    .FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
										{
											oRow[oClaCalChef] =
												oClaCalend
													.Semaines
													.Enregistrement
													.COD_SEMAINE_TYPE_HEBDO;
											oRow[oClaCalChef +
											     "_SEM"] =
												oClaCalend
													.Semaines
													.Enregistrement
													.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
													.LIB_SEMAINE_TYPE;
											blnIsSem = true;
										}
										else
										{
											oRow[oClaCalChef] =
												oClaCalend
													.Annees
													.Enregistrement
													.COD_SEMAINE_TYPE_ANNUELLE;
											oRow[oClaCalChef +
											     "_SEM"] =
												oClaCalend
													.Annees
													.Enregistrement
													.SEMAINE_TYPERow
													.LIB_SEMAINE_TYPE;
										}
									}
								}
								else
								{
									// With no week record the annual type is shown, and the week
									// is not marked as differing.
									oRow[oClaCalChef] =
										oClaCalend.Annees
											.Enregistrement
											.COD_SEMAINE_TYPE_ANNUELLE;
									oRow[oClaCalChef + "_SEM"] =
										oClaCalend.Annees
											.Enregistrement
											.SEMAINE_TYPERow
											.LIB_SEMAINE_TYPE;
								}
							}
							else
							{
								// The year is missing in this calendar, so the cells are empty.
								oRow[oClaCalChef] = "";
								oRow[oClaCalChef + "_SEM"] = "";
							}
						}
					}

					// The non-short-circuit | gives the same result as ||: the row is kept when
					// the difference filter is off or the week differs from the annual type.
					if (!_blnSemainesDiff | blnIsSem)
					{
						_oDtSource.Rows.Add(oRow);
					}

					dteDebSem = dteFinSem.AddDays(1);
					intNumSem += System.Convert.ToInt16(1);
				}
			} while (dteDebSem.Year == intAnnee);
		}
		catch
		{
			return false;
		}

		return true;
	}

	/// <summary>
	/// Single-mode fill: one row per week with the weekly override in Sem_Hebdo, and each day's
	/// code, label and layer tag resolved in the order annual, weekly, exceptional. Within the
	/// weekly and exceptional layers, the exceptional-hours flag is checked before the day-type
	/// flag.
	/// </summary>
	private bool f_Remplit_DataTable_Unique(int p_Annee)
	{
		DateTime dteDebSem;
		short intNumSem;
		string strDeb, strFin;
		short intAnnee;
		DateTime dteFinSem;
		short intAnneeFinSem;
		bool blnIsSem;
		claAppGestionCalendrier oClaCal = new claAppGestionCalendrier(_oBag, _oPlanning);
		DataRow oRow;
		claAppGestionJour oClaJour = new claAppGestionJour(_oBag, _oPlanning);
		oClaJour.Lecture_Seule = true;
		oClaJour.Charger("JT_NT");
		try
		{
			intAnnee = (short)p_Annee;
			intAnneeFinSem = (short)(p_Annee + 1);
			dteDebSem = DateTimeTools.GetFirstDayOfFirstWeek(intAnnee);
			bool tstNouvAn = false;
			// When the first week starts after 1 January, starting one week earlier shows the week
			// containing 1 January too.
			if (dteDebSem > new DateTime(intAnnee, 1, 1))
			{
				dteDebSem = dteDebSem.AddDays(-7);
				tstNouvAn = true;
			}

			intNumSem = 1;
			// For that earlier start, GetWeekOfYear sets intAnnee and intNumSem from that week;
			// tstNouvAn makes the code recompute both from the following week once the first row
			// is done.
			oClaCal.GetWeekOfYear(dteDebSem, out intNumSem, out intAnnee);
			do
			{
				strDeb = _oBag.Local.Format(dteDebSem, "dd/MM");
				if (dteDebSem.Year != intAnnee)
					strDeb = strDeb + " " + dteDebSem.Year;
				dteFinSem = dteDebSem.AddDays(6);
				strFin = _oBag.Local.Format(dteFinSem,
					"dd/MM");
				if (dteFinSem.Year != intAnnee)
				{
					strFin = strFin + " " + dteFinSem.Year;
					oClaCal.GetWeekOfYear(dteFinSem, out intNumSem,
						out intAnneeFinSem);
					if (intNumSem == 1)
						break;
				}

				if (_blnDebutFiltre
				    && dteDebSem < _dteDebutFiltre)
				{
					dteDebSem = dteFinSem.AddDays(1);
					intNumSem += System.Convert.ToInt16(1);
				}
				else if (_blnFinFiltre && dteFinSem > _dteFinFiltre)
				{
					dteDebSem = dteFinSem.AddDays(1);
					intNumSem += System.Convert.ToInt16(1);
				}
				else
				{
					oRow = _oDtSource.NewRow();
					oRow["Date"] = dteDebSem;
					oRow["Num_Sem"] = intNumSem;
					oRow["Du"] = strDeb;
					oRow["Au"] = strFin;
					oRow["Sem_Hebdo"] = string.Empty;
					oRow["Lib_Sem_Hebdo"] = string.Empty;
					blnIsSem = false;
					// Data comes from _oGestionCalendrier; oClaCal only serves week numbering.
					claAppGestionCalendrier oClaCalend = _oGestionCalendrier;
					if (oClaCalend.EstCharger)
					{
						if (oClaCalend.Annees.SetAnneeCourante(intAnnee))
						{
							for (int i = 1; i <= 7; i++)
							{
								oRow["J" + i + "_TYP"] = "S";
								// The name passed to the row indexer for day i is built from the
								// J1 column name and i.
								string strFlag = _oPlanning.dsCalendrier.SEMAINE_TYPE.FLAG_J1_JOUR_TYPE_ACTIFColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
								string strCode =
									_oPlanning.dsCalendrier.SEMAINE_TYPE
										.J1_COD_JOUR_TYPEColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
								string csCode =
									_oPlanning.dsCalendrier.SEMAINE_TYPE
										.J1_COD_JOUR_TYPEColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
								// Evaluates to "JOUR_TYPE_SEMAINE_TYPE_J"; appending i names the
								// relation to the day's type row.
								string strLibJour = ("JOUR_TYPE_SEMAINE_TYPE_J" + "").ToLowerInvariant().ToUpperInvariant();
								string strExcep = _oPlanning.dsCalendrier.SEMAINE_TYPE.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIFColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
								if ((bool)oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow[strFlag])
								{
									oRow["J" + i] = oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow[strCode];
									if (oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow.GetParentRow(strLibJour + i) != null)
									{
										oRow["J" + i + "_LIB"] = oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow.GetParentRow(strLibJour + i)[_oPlanning.dsCalendrier.JOUR_TYPE.LIB_JOUR_TYPEColumn.ColumnName];
									}
								}
								else if ((bool)oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow[strExcep])
								{
									oRow["J" + i] = oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow[csCode];
									if (oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow.GetParentRow(strLibJour + i) != null)
									{
										oRow["J" + i + "_LIB"] = oClaCalend.Annees.Enregistrement.SEMAINE_TYPERow.GetParentRow(strLibJour + i)[_oPlanning.dsCalendrier.JOUR_TYPE.LIB_JOUR_TYPEColumn.ColumnName];
									}

									oRow["J" + i + "_TYP"] = "SH";
								}
								else
								{
									oRow["J" + i] = "JT_NT";
									oRow["J" + i + "_LIB"] = oClaJour.LIB_JOUR_TYPE;
								}
							}

							// Overrides from the week record: weekly first, then exceptional, each
							// replacing the annual values for the days it covers.
							if (oClaCalend.Semaines.Find(dteDebSem))
							{
								for (int i = 1; i <= 7; i++)
								{
									string strFlag = _oPlanning.dsCalendrier.SEMAINE_TYPE.FLAG_J1_JOUR_TYPE_ACTIFColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
									string csCode =
										_oPlanning.dsCalendrier.SEMAINE_TYPE
											.J1_COD_JOUR_TYPEColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
									string strLibJour = ("JOUR_TYPE_SEMAINE_TYPE_J" + "").ToLowerInvariant().ToUpperInvariant();
									string strExcep = _oPlanning.dsCalendrier.SEMAINE_TYPE.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIFColumn.ColumnName.Replace_Format_MiddleInt(i.ToString());
									if (oClaCalend.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
									{
										if ((bool)oClaCalend.Semaines.Enregistrement
											    .SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[strExcep])
										{
											oRow["J" + i] =
												oClaCalend.Semaines.Enregistrement
													.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
														csCode];
											if (oClaCalend.Semaines.Enregistrement
												    .SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
												    .GetParentRow(strLibJour + i) != null)
											{
												oRow["J" + i + "_LIB"] =
													oClaCalend.Semaines.Enregistrement
														.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
														.GetParentRow(strLibJour +
														              i)[
															_oPlanning.dsCalendrier
																.JOUR_TYPE
																.LIB_JOUR_TYPEColumn
																.ColumnName];
												oRow["J" + i + "_TYP"] = "IH";
											}
										}
										else if ((bool)oClaCalend.Semaines.Enregistrement
											         .SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
												         strFlag])
										{
											oRow["J" + i] =
												oClaCalend.Semaines
													.Enregistrement
													.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO[
														csCode];
											if (oClaCalend.Semaines.Enregistrement
												    .SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
												    .GetParentRow(strLibJour + i) != null)
											{
												oRow["J" + i + "_LIB"] =
													oClaCalend.Semaines.Enregistrement
														.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
														.GetParentRow(strLibJour +
														              i)[
															_oPlanning.dsCalendrier
																.JOUR_TYPE
																.LIB_JOUR_TYPEColumn
																.ColumnName];
												oRow["J" + i + "_TYP"] = "I";
											}
										}
										else
											if (oRow["J" + i].ToString() !=
											    "JT_NT")
											{
												oRow["J" + i] = "JT_NT";
												oRow["J" + i + "_LIB"] =
													oClaJour.LIB_JOUR_TYPE;
												oRow["J" + i + "_TYP"] = "I";
											}
									}

									if (oClaCalend.Semaines.Enregistrement
										    .FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
									{
										if ((bool)oClaCalend.Semaines
											    .Enregistrement
											    .SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
												    strExcep])
										{
											oRow["J" + i] =
												oClaCalend.Semaines
													.Enregistrement
													.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
														csCode];
											if (oClaCalend.Semaines.Enregistrement
												    .SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE
												    .GetParentRow(strLibJour + i) != null)
											{
												oRow["J" + i + "_LIB"] =
													oClaCalend.Semaines.Enregistrement
														.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE
														.GetParentRow(strLibJour +
														              i)[
															_oPlanning.dsCalendrier
																.JOUR_TYPE
																.LIB_JOUR_TYPEColumn
																.ColumnName];
												oRow["J" + i + "_TYP"] = "FH";
											}

											blnIsSem = true;
										}
										else if ((bool)oClaCalend.Semaines.Enregistrement
											         .SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
												         strFlag])
										{
											oRow["J" + i] =
												oClaCalend.Semaines
													.Enregistrement
													.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE[
														csCode];
											if (oClaCalend.Semaines.Enregistrement
												    .SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE
												    .GetParentRow(strLibJour + i) != null)
											{
												oRow["J" + i + "_LIB"] =
													oClaCalend.Semaines.Enregistrement
														.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE
														.GetParentRow(strLibJour +
														              i)[
															_oPlanning.dsCalendrier
																.JOUR_TYPE
																.LIB_JOUR_TYPEColumn
																.ColumnName];
												oRow["J" + i + "_TYP"] = "F";
											}

											blnIsSem = true;
										}
									}
								}

								if (oClaCalend.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
								{
									oRow["Sem_Hebdo"] =
										oClaCalend.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO;
									oRow["Lib_Sem_Hebdo"] =
										oClaCalend.Semaines.Enregistrement
											.SEMAINE_TYPERowBySEMAINE_TYPE_HEBDO
											.LIB_SEMAINE_TYPE;
									blnIsSem = true;
								}
							}
						}
						else
						{
							// The year is missing, so every day cell is empty; Sem_Hebdo was
							// already set empty.
							for (int i = 1; i <= 7; i++)
							{
								oRow["J" + i] = string.Empty;
								oRow["J" + i + "_LIB"] = string.Empty;
								oRow["J" + i + "_TYP"] = string.Empty;
							}
						}
					}

					if (!_blnSemainesDiff | blnIsSem)
					{
						_oDtSource.Rows.Add(oRow);
					}

					dteDebSem = dteFinSem.AddDays(1);
					// Only after the first row, week number and year are recomputed from the next
					// week, so the backed-up week does not shift numbering; otherwise the number
					// is incremented.
					if (tstNouvAn)
					{
						oClaCal.GetWeekOfYear(dteDebSem, out intNumSem, out intAnnee);
						tstNouvAn = false;
					}
					else
						intNumSem += System.Convert.ToInt16(1);
				}
			} while (dteDebSem.Year <= intAnnee);
		}
		catch
		{
			return false;
		}

		return true;
	}

	/// <summary>
	/// Non-null arguments have to be boxed DateTime values, since the casts throw otherwise; null
	/// clears that bound. The filter takes effect at the next Charger.
	/// </summary>
	public void SetfiltreDate(object p_DateDebut, object p_DateFin,
		bool p_Semaines_Diff)
	{
		if (p_DateDebut == null && p_DateFin == null)
		{
			_blnDebutFiltre = false;
			_blnFinFiltre = false;
			_dteDebutFiltre = DateTime.MinValue;
			_dteFinFiltre = DateTime.MaxValue;
		}
		else
		{
			if (p_DateDebut != null)
			{
				_blnDebutFiltre = true;
				_dteDebutFiltre = (DateTime)p_DateDebut;
			}
			else
			{
				_blnDebutFiltre = false;
				_dteDebutFiltre = DateTime.MinValue;
			}

			if (p_DateFin != null)
			{
				_blnFinFiltre = true;
				_dteFinFiltre = (DateTime)p_DateFin;
			}
			else
			{
				_blnFinFiltre = false;
				_dteFinFiltre = DateTime.MaxValue;
			}
		}

		_blnSemainesDiff = p_Semaines_Diff;
	}

	/// <summary>
	/// Keeps the caller's list by reference, so later changes to it affect the next fill and
	/// RessourceFiltrer; null turns the filter off.
	/// </summary>
	public void SetfiltreMachines(List<string> p_List)
	{
		if (p_List == null)
		{
			_blnFiltreMachine = false;
			_lstFiltreMachine = null;
		}
		else
		{
			_blnFiltreMachine = true;
			_lstFiltreMachine = p_List;
		}
	}
}
