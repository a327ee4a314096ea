/*
 * Loads and saves the resource-related tables of a caller's DataSet through one generic adapter
 * per typed table: resource groups, resources with their RESSOURCE_INFO_PROCESS rows, activities,
 * and the ACTIVITE_FAMILLE_RESSOURCE, ACTIVITE_RESSOURCE, ACTIVITE_RESSOURCE_REGLAGE and
 * ACTIVITE_RESSOURCE_CADENCE tables. The constructor builds every adapter once, and each public
 * method then runs Fill or ForceUpdate of one or two of them on the DataSet it receives. A failure
 * is passed to the inherited f_Catch_Error with a label and the method returns false. Update
 * methods first call f_Raz_Result and, after a successful save, pass the adapter warnings to
 * f_Catch_Warning. Only the resource fill and update chain two adapters, and the update reverses
 * that chain when p_blnDelete is set.
 */
using System.Data;
using CalreVo.Data;

using GROUPE_RESSOURCEDataTable = ObvaLio.dsGroupeRessource0.GROUPE_RESSOURCEDataTable;

using RESSOURCEDataTable = ObvaLio.dsRessource0.RESSOURCEDataTable;
using RESSOURCE_INFO_PROCESSDataTable = ObvaLio.dsRessource0.RESSOURCE_INFO_PROCESSDataTable;

using ACTIVITEDataTable = ObvaLio.dsActivite0.ACTIVITEDataTable;

using ACTIVITE_FAMILLE_RESSOURCEDataTable = ObvaLio.dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCEDataTable;

using ACTIVITE_RESSOURCEDataTable = ObvaLio.dsActiviteRessource0.ACTIVITE_RESSOURCEDataTable;

using ACTIVITE_RESSOURCE_REGLAGEDataTable = ObvaLio.dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGEDataTable;

using ACTIVITE_RESSOURCE_CADENCEDataTable = ObvaLio.dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCEDataTable;

namespace ObvaLio.DataLayer
{
	/// <summary>
	/// Classe de la couche DAL des ressources.
	/// </summary>
	public class claDataRessource : claDataAccess
	{
		/// <summary>
		/// One adapter per table, created in the constructor and reused by every call. Each
		/// Fill_/Update_ method uses the adapter whose name matches its own suffix. These fields
		/// are protected, so derived classes can reach them.
		/// </summary>
		protected claDataAdapter _oDataAdapter_Liste_GroupeRessource = null;
		protected claDataAdapter _oDataAdapter_Liste_Ressource = null;
		protected claDataAdapter _oDataAdapter_Liste_Activite = null;
		protected claDataAdapter _oDataAdapter_Liste_Activite_Famille_Ressource = null;
		protected claDataAdapter _oDataAdapter_Liste_Activite_Ressource = null;
		protected claDataAdapter _oDataAdapter_Liste_Activite_Ressource_Reglage = null;
		protected claDataAdapter _oDataAdapter_Liste_Activite_Ressource_Cadence = null;
		/// <summary>
		/// Private, unlike the adapters above, so derived classes cannot reach it. It is only
		/// driven together with the resource adapter, inside Fill_Liste_Ressource and
		/// Update_Liste_Ressource.
		/// </summary>
		private CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Ressource_Info_Process = null;

		/// <summary>
		/// Constructeur
		/// </summary>
		public claDataRessource(claDataBase p_oDataBase)
			: base(p_oDataBase)
		{
			// _oDataObjectProvider comes from claDataAccess, whose constructor has already run
			// with p_oDataBase. Each adapter is created from a new, empty instance of its typed
			// table, and no field of this class keeps a reference to that table.
			_oDataAdapter_Liste_GroupeRessource = _oDataObjectProvider.NewGenericDataAdapter(new GROUPE_RESSOURCEDataTable());
			_oDataAdapter_Liste_Ressource = _oDataObjectProvider.NewGenericDataAdapter(new RESSOURCEDataTable());
			_oDataAdapter_Liste_Activite = _oDataObjectProvider.NewGenericDataAdapter(new ACTIVITEDataTable());
			_oDataAdapter_Liste_Activite_Famille_Ressource = _oDataObjectProvider.NewGenericDataAdapter(new ACTIVITE_FAMILLE_RESSOURCEDataTable());
			_oDataAdapter_Liste_Activite_Ressource = _oDataObjectProvider.NewGenericDataAdapter(new ACTIVITE_RESSOURCEDataTable());
			_oDataAdapter_Liste_Activite_Ressource_Reglage = _oDataObjectProvider.NewGenericDataAdapter(new ACTIVITE_RESSOURCE_REGLAGEDataTable());
			_oDataAdapter_Liste_Activite_Ressource_Cadence = _oDataObjectProvider.NewGenericDataAdapter(new ACTIVITE_RESSOURCE_CADENCEDataTable());

			// This table belongs to dsRessource0, the same set as RESSOURCEDataTable, and the
			// resource methods drive the two adapters on one DataSet.
			_oDataAdapter_Liste_Ressource_Info_Process = _oDataObjectProvider.NewGenericDataAdapter(new RESSOURCE_INFO_PROCESSDataTable());
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~claDataRessource()
		{
			// Finalizer: it only clears the adapter references and calls nothing on the adapters
			// themselves.
			_oDataAdapter_Liste_GroupeRessource = null;
			_oDataAdapter_Liste_Ressource = null;
			_oDataAdapter_Liste_Activite = null;
			_oDataAdapter_Liste_Activite_Famille_Ressource = null;
			_oDataAdapter_Liste_Activite_Ressource = null;
			_oDataAdapter_Liste_Activite_Ressource_Reglage = null;
			_oDataAdapter_Liste_Activite_Ressource_Cadence = null;
			_oDataAdapter_Liste_Ressource_Info_Process = null;
		}

		#region SELECT / LISTE DE RESSOURCES

		/// <summary>
		/// Chargement des groupes de ressources
		/// </summary>
		public bool Fill_Liste_GroupeRessource(DataSet ds)
		{
			// Unlike the update methods, the fill methods neither call f_Raz_Result nor check ds
			// for null; ds goes straight to the adapter.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_GroupeRessource;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				// The label names the method, so the base class can tell which load failed; ds is
				// passed along with an empty last argument.
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_GroupeRessource", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Mise à jour des groupes de ressources
		/// </summary>
		public bool Update_Liste_GroupeRessource(DataSet ds)
		{
			// This call comes before the null check, so even a null DataSet has f_Raz_Result
			// called before the method returns true.
			f_Raz_Result();

			// A null DataSet is treated as nothing to save and reported as success.
			if (ds == null) return true;

			claDataAdapter oDataAdapter = _oDataAdapter_Liste_GroupeRessource;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_GroupeRessource", ds, "");
				return false;
			}

			// Warnings are forwarded only after a successful ForceUpdate; on failure only the
			// error is reported.
			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		/// <summary>
		/// Chargement des ressources
		/// </summary>
		public bool Fill_Liste_Ressource(DataSet ds)
		{
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Ressource;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Ressource", ds, "");
				return false;
			}

			// This is the second fill into the same DataSet, and it runs only if the resource fill
			// succeeded. If it fails, the resource rows already loaded stay in ds while the method
			// returns false.
			oDataAdapter = _oDataAdapter_Liste_Ressource_Info_Process;
			blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Ressource_InfoProcess", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Mise à jour des ressources
		/// </summary>
		public bool Update_Liste_Ressource(DataSet ds, bool p_blnDelete = false)
		{
			f_Raz_Result();

			if (ds == null) return true;

			// With p_blnDelete the info-process adapter is written before the resource adapter;
			// otherwise the resource adapter goes first. Example: with p_blnDelete true and a
			// failing info-process update, f_Catch_Error gets "Update_Liste_Ressource_InfoProcess"
			// and the resource adapter never runs.
			if (p_blnDelete)
			{
				claDataAdapter oDataAdapter1 = _oDataAdapter_Liste_Ressource_Info_Process;
				bool blnValid = oDataAdapter1.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter1.ErrorMsg, "Update_Liste_Ressource_InfoProcess", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter1.WarningMsg);

				// This method does nothing to undo the info-process write made just above if this
				// resource update then fails.
				claDataAdapter oDataAdapter = _oDataAdapter_Liste_Ressource;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Ressource", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);
			}
			else
			{
				// Default order: resource rows first, then info-process rows. When adding an
				// adapter to this pair, keep the two branches in mirrored order.
				claDataAdapter oDataAdapter = _oDataAdapter_Liste_Ressource;
				bool blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Ressource", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_Ressource_Info_Process;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Ressource_InfoProcess", ds, "");
					return false;
				}

				// Each adapter's warnings reach f_Catch_Warning separately, right after that
				// adapter succeeds.
				f_Catch_Warning(oDataAdapter.WarningMsg);
			}

			return true;
		}

		#endregion

		#region SELECT / LISTE D'ACTIVITES

		/// <summary>
		/// Chargement des activites
		/// </summary>
		public bool Fill_Liste_Activite(DataSet ds)
		{
			// Same single-adapter pattern as Fill_Liste_GroupeRessource: one Fill, and the method
			// name as the error label on failure.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Activite", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Mise à jour des activites
		/// </summary>
		public bool Update_Liste_Activite(DataSet ds)
		{
			f_Raz_Result();

			if (ds == null) return true;

			// Single-adapter update, following the same null, reset, error and warning steps as
			// Update_Liste_GroupeRessource.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Activite", ds, "");
				return false;
			}

			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		/// <summary>
		/// Chargement des activites/famille ressource
		/// </summary>
		public bool Fill_Liste_Activite_Famille_Ressource(DataSet ds)
		{
			// The ACTIVITE_FAMILLE_RESSOURCE table comes from dsActivite_Famille_Ressource1 and is
			// loaded independently of Fill_Liste_Activite; callers needing both must call both.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Famille_Ressource;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Activite_Famille_Ressource", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Mise à jour des activites/famille ressource
		/// </summary>
		public bool Update_Liste_Activite_Famille_Ressource(DataSet ds)
		{
			f_Raz_Result();

			if (ds == null) return true;

			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Famille_Ressource;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Activite_Famille_Ressource", ds, "");
				return false;
			}

			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		/// <summary>
		/// Chargement des activites/ressource
		/// </summary>
		public bool Fill_Liste_Activite_Ressource(DataSet ds)
		{
			// ACTIVITE_RESSOURCE is loaded on its own. The REGLAGE and CADENCE tables below each
			// need their own call.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Ressource;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Activite_Ressource", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Mise à jour des activites/ressource
		/// </summary>
		public bool Update_Liste_Activite_Ressource(DataSet ds)
		{
			f_Raz_Result();

			if (ds == null) return true;

			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Ressource;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Activite_Ressource", ds, "");
				return false;
			}

			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		/// <summary>
		/// Chargement des activites/ressource/réglage
		/// </summary>
		public bool Fill_Liste_Activite_Ressource_Reglage(DataSet ds)
		{
			// Loads only ACTIVITE_RESSOURCE_REGLAGE, and nothing here ties it to a prior
			// Fill_Liste_Activite_Ressource call.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Ressource_Reglage;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Activite_Ressource_Reglage", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Chargement des activites/ressource/cadence
		/// </summary>
		public bool Fill_Liste_Activite_Ressource_Cadence(DataSet ds)
		{
			// Loads only ACTIVITE_RESSOURCE_CADENCE, using the same single-adapter steps.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Ressource_Cadence;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Activite_Ressource_Cadence", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Mise à jour des activites/ressource/réglage
		/// </summary>
		public bool Update_Liste_Activite_Ressource_Reglage(DataSet ds)
		{
			f_Raz_Result();

			if (ds == null) return true;

			// Saves the REGLAGE table alone. Its order relative to the other activity updates is
			// left to the caller.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Ressource_Reglage;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Activite_Ressource_Reglage", ds, "");
				return false;
			}

			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		/// <summary>
		/// Mise à jour des activites/ressource/cadence
		/// </summary>
		public bool Update_Liste_Activite_Ressource_Cadence(DataSet ds)
		{
			f_Raz_Result();

			if (ds == null) return true;

			// Saves the CADENCE table alone, returning false with this method's label if
			// ForceUpdate fails.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Activite_Ressource_Cadence;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Activite_Ressource_Cadence", ds, "");
				return false;
			}

			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		#endregion
	}
}
