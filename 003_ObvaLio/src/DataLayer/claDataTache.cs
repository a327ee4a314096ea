/*
 * Loads and saves task data in a caller's DataSet: the TACHE table, seven dependent tables
 * (TACHE_ELEMENT_TECHNIQUE, TACHE_ALERTES, TACHE_INFO_PROCESS, TACHE_MARQUEUR, TACHE_MEMO,
 * TACHE_BESOIN, TACHE_ACTION), and the LIEN table. The constructor builds one adapter per table
 * through the inherited provider. Fill_Liste_Tache and Update_Liste_Tache run all eight task
 * adapters in a fixed sequence and stop at the first failure. Update_Liste_Tache takes its
 * sequence from p_rowState, writing TACHE first unless the state is Deleted, in which case TACHE
 * comes last. Links are handled only by Fill_Liste_Lien and Update_Liste_Lien, which the task
 * methods never call.
 */
using System;
using System.Data;
using CalreVo.Data;

using TACHEDataTable = ObvaLio.dsTache1.TACHEDataTable;
using TACHE_INFO_PROCESSDataTable = ObvaLio.dsTache1.TACHE_INFO_PROCESSDataTable;
using TACHE_MARQUEURDataTable = ObvaLio.dsTache1.TACHE_MARQUEURDataTable;
using TACHE_ALERTESDataTable = ObvaLio.dsTache1.TACHE_ALERTESDataTable;
using TACHE_ELEMENT_TECHNIQUEDataTable = ObvaLio.dsTache1.TACHE_ELEMENT_TECHNIQUEDataTable;

using LIENDataTable = ObvaLio.dsLien0.LIENDataTable;

using TACHE_BESOINDataTable = ObvaLio.dsRessourceSecondaire.TACHE_BESOINDataTable;
using TACHE_ACTIONDataTable = ObvaLio.dsTache1.TACHE_ACTIONDataTable;

namespace ObvaLio.DataLayer
{
	/// <summary>
	/// Classe de la couche DAL d'une tache.
	/// </summary>
	public class claDataTache : claDataAccess
	{
		/// <summary>
		/// The adapters assigned in the constructor are reused by every call; each one is bound to
		/// a single typed table.
		/// </summary>
		protected claDataAdapter _oDataAdapter_Liste_Tache = null;
		protected claDataAdapter _oDataAdapter_Liste_TacheMarqueur = null;
		protected claDataAdapter _oDataAdapter_Liste_Lien = null;
		protected claDataAdapter _oDataAdapter_Liste_TacheElementTechnique = null;
		/// <summary>
		/// This adapter is bound to dsTache1.TACHE_MEMODataTable, although its field name and error
		/// labels say TacheCommentaires.
		/// </summary>
		protected claDataAdapter _oDataAdapter_Liste_TacheCommentaires = null;
		protected claDataAdapter _oDataAdapter_Liste_TacheAlertes = null;
		/// <summary>
		/// These two are private, so derived classes cannot reach them; the task fill and update
		/// drive them.
		/// </summary>
		private CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Tache_Info_Process;
		private CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Tache_Marqueurs;

		/// <summary>
		/// TACHE_BESOIN comes from dsRessourceSecondaire, not dsTache1, yet it is filled and saved
		/// with the task tables on the same DataSet.
		/// </summary>
		protected claDataAdapter _oDataAdapter_Taches_Besoin = null;
		protected claDataAdapter _oDataAdapter_Taches_Actions = null;

		/// <summary>
		/// Constructeur
		/// </summary>
		public claDataTache(claDataBase p_oDataBase)
			: base(p_oDataBase)
		{
			// _oDataObjectProvider comes from claDataAccess, which has already been constructed
			// with p_oDataBase. Each adapter gets a new, empty typed table.
			_oDataAdapter_Liste_Tache = _oDataObjectProvider.NewGenericDataAdapter(new TACHEDataTable());
			_oDataAdapter_Liste_Lien = _oDataObjectProvider.NewGenericDataAdapter(new LIENDataTable());
			_oDataAdapter_Liste_TacheElementTechnique = _oDataObjectProvider.NewGenericDataAdapter(new TACHE_ELEMENT_TECHNIQUEDataTable());
			_oDataAdapter_Liste_TacheCommentaires = _oDataObjectProvider.NewGenericDataAdapter(new dsTache1.TACHE_MEMODataTable());
			_oDataAdapter_Liste_TacheAlertes = _oDataObjectProvider.NewGenericDataAdapter(new TACHE_ALERTESDataTable());
			_oDataAdapter_Liste_Tache_Info_Process = _oDataObjectProvider.NewGenericDataAdapter(new TACHE_INFO_PROCESSDataTable());
			_oDataAdapter_Liste_Tache_Marqueurs = _oDataObjectProvider.NewGenericDataAdapter(new TACHE_MARQUEURDataTable());
			_oDataAdapter_Taches_Besoin = _oDataObjectProvider.NewGenericDataAdapter(new TACHE_BESOINDataTable());
			_oDataAdapter_Taches_Actions = _oDataObjectProvider.NewGenericDataAdapter(new TACHE_ACTIONDataTable());
		}
		/// <summary>
		/// Destructeur
		/// </summary>
		~claDataTache()
		{
			// Finalizer: it only clears the adapter references and disposes nothing.
			_oDataAdapter_Liste_Tache = null;
			_oDataAdapter_Liste_Lien = null;
			_oDataAdapter_Liste_TacheElementTechnique = null;
			_oDataAdapter_Liste_TacheCommentaires = null;
			_oDataAdapter_Liste_TacheAlertes = null;
			_oDataAdapter_Liste_Tache_Info_Process = null;
			_oDataAdapter_Liste_Tache_Marqueurs = null;
			_oDataAdapter_Taches_Besoin = null;
			_oDataAdapter_Taches_Actions = null;
		}

		#region SELECT / LISTE DE TACHES

		/// <summary>
		/// Chargement des tâches
		/// </summary>
		public bool Fill_Liste_Tache(DataSet ds)
		{
			// The try covers all eight fills. Any exception returns false without a call to
			// f_Catch_Error, so no label is recorded for it. Update_Liste_Tache has no such guard.
			try
			{
				claDataAdapter oDataAdapter = _oDataAdapter_Liste_Tache;
				bool blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Tache", ds, "");
					return false;
				}
				// The fills run in order TACHE, ELEMENT_TECHNIQUE, ALERTES, INFO_PROCESS,
				// MARQUEUR, MEMO, BESOIN, ACTION. Example: if the ALERTES fill fails, TACHE and
				// ELEMENT_TECHNIQUE are already in ds, the label is "Fill_Liste_Alertes", and the
				// five remaining adapters never run.
				oDataAdapter = _oDataAdapter_Liste_TacheElementTechnique;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_ElementTechnique", ds, "");
					return false;
				}
				oDataAdapter = _oDataAdapter_Liste_TacheAlertes;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Alertes", ds, "");
					return false;
				}
				oDataAdapter = _oDataAdapter_Liste_Tache_Info_Process;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Taches_InfoProcess", ds, "");
					return false;
				}
				oDataAdapter = _oDataAdapter_Liste_Tache_Marqueurs;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Taches_Marqueurs", ds, "");
					return false;
				}
				// The comment table loaded here is TACHE_MEMO.
				oDataAdapter = _oDataAdapter_Liste_TacheCommentaires;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_TacheCommentaires", ds, "");
					return false;
				}
				oDataAdapter = _oDataAdapter_Taches_Besoin;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_TacheBesoins", ds, "");
					return false;
				}
				oDataAdapter = _oDataAdapter_Taches_Actions;
				blnValid = oDataAdapter.Fill(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_TacheActions", ds, "");
					return false;
				}

				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}
		/// <summary>
		/// Updtate des tâches
		/// </summary>
		public bool Update_Liste_Tache(DataSet ds, DataRowState p_rowState)
		{
			// f_Raz_Result is called even when ds is null, and only here, not in Fill_Liste_Tache.
			f_Raz_Result();

			if (ds == null) return true;

			// Only DataRowState.Deleted selects the second sequence; Added, Modified, Unchanged
			// and Detached take this one. p_rowState only picks the order: each adapter still
			// receives the whole ds.
			if (p_rowState != DataRowState.Deleted)
			{
				// TACHE is written first here, before its dependent tables. If a later adapter
				// fails, this method does nothing to undo the tables already written.
				claDataAdapter oDataAdapter = _oDataAdapter_Liste_Tache;
				bool blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_tache", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_TacheElementTechnique;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_ElementTechnique", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_TacheAlertes;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Alertes", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_Tache_Info_Process;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_InfoProcess", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_Tache_Marqueurs;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_Marqueurs", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_TacheCommentaires;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_TacheCommentaires", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				// TACHE_BESOIN and then TACHE_ACTION are the last two writes of this branch; the
				// Deleted branch starts with them in reverse.
				oDataAdapter = _oDataAdapter_Taches_Besoin;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_Besoin", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Taches_Actions;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_Actions", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);
			}
			else
			{
				// In the Deleted branch, TACHE_ACTION and TACHE_BESOIN are written first and TACHE
				// last, so the dependent tables are handled before the task table.
				claDataAdapter oDataAdapter = _oDataAdapter_Taches_Actions;
				bool blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_Action", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Taches_Besoin;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_Besoin", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_Tache_Marqueurs;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_Marqueurs", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_Tache_Info_Process;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Taches_InfoProcess", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_TacheAlertes;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Alertes", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				// Here TACHE_MEMO follows ALERTES, whereas the other branch writes it after
				// MARQUEUR. The two sequences are therefore not exact reverses of each other; only
				// the ends are mirrored.
				oDataAdapter = _oDataAdapter_Liste_TacheCommentaires;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_TacheCommentaires", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				oDataAdapter = _oDataAdapter_Liste_TacheElementTechnique;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_ElementTechnique", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);

				// TACHE is written last on deletion. An earlier failure returns false before this
				// point, so the TACHE adapter is never run.
				oDataAdapter = _oDataAdapter_Liste_Tache;
				blnValid = oDataAdapter.ForceUpdate(ds);

				if (!blnValid)
				{
					f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_tache", ds, "");
					return false;
				}

				f_Catch_Warning(oDataAdapter.WarningMsg);
			}

			return true;
		}

		#endregion

		#region SELECT / LISTE DE LIENS

		/// <summary>
		/// Chargement des liens
		/// </summary>
		public bool Fill_Liste_Lien(DataSet ds)
		{
			// LIEN is loaded only here, separately from Fill_Liste_Tache, and without a try guard.
			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Lien;
			bool blnValid = oDataAdapter.Fill(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Fill_Liste_Lien", ds, "");
				return false;
			}

			return true;
		}
		/// <summary>
		/// Updtate des liens
		/// </summary>
		public bool Update_Liste_Lien(DataSet ds)
		{
			// The null, reset, error and warning steps match those of the other single-table
			// updates; LIEN is saved independently of Update_Liste_Tache.
			f_Raz_Result();

			if (ds == null) return true;

			claDataAdapter oDataAdapter = _oDataAdapter_Liste_Lien;
			bool blnValid = oDataAdapter.ForceUpdate(ds);

			if (!blnValid)
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Update_Liste_Lien", ds, "");
				return false;
			}

			f_Catch_Warning(oDataAdapter.WarningMsg);

			return true;
		}
		#endregion
	}
}
