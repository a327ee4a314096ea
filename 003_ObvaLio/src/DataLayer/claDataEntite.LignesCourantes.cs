/*
 * Loads and saves the ENTITE table through a single generic data adapter created from a typed
 * ENTITE table. Both methods return false on adapter failure after passing its message to the base
 * error handling; saving also passes on adapter warnings.
 */
using System.Data;
using CalreVo.Data;

namespace ObvaLio.DataLayer
{
    public class claDataEntite : claDataAccess
    {
        protected claDataAdapter _oDataAdapter_Liste_Entite;

        public claDataEntite(claDataBase p_oDataBase) : base(p_oDataBase)
        {
            _oDataAdapter_Liste_Entite = _oDataObjectProvider.NewGenericDataAdapter(new dsEntite0.ENTITEDataTable());
        }

		~claDataEntite()
		{
			_oDataAdapter_Liste_Entite = null;
		}

		public bool Fill_Liste_Entite(DataSet ds)
		{
			claDataAdapter currAdap = _oDataAdapter_Liste_Entite;
			if (currAdap.Fill(ds) == false)
			{
				f_Catch_Error(currAdap.ErrorMsg, "Fill_Liste", ds, "");
				return false;
			}
			return true;
		}


		public bool Update_Liste_Entite(dsEntite0 ds_in)
		{
			DataView dvDecoupageRegate = new DataView();
			dsEntite0 ds_inupdate = new dsEntite0();

			f_Raz_Result();

			// Objet déjà supprimé ?
			if (ds_in == null)
			{
				return true;
			}

			// Objet à supprimer ?
			if (ds_in.Tables[0].Rows.Count > 0 && ds_in.Tables[0].Rows[0].RowState != DataRowState.Deleted)
			{
				// When the first row is not deleted, rows are imported in NUM_ENTITE order into a
				// fresh dataset; an empty table or a deleted first row is saved as given.
				dvDecoupageRegate.Table = ds_in.Tables[0];
				dvDecoupageRegate.Sort = "NUM_ENTITE";
				foreach (DataRowView drv in dvDecoupageRegate)
				{
					ds_inupdate.ENTITE.ImportRow(drv.Row);
				}
			}
			else
			{
				ds_inupdate = ds_in;
			}

			claDataAdapter currAdap = _oDataAdapter_Liste_Entite;
			if (currAdap.ForceUpdate(ds_inupdate) == false)
			{
				// The error is reported against the caller's dataset, not the sorted copy.
				f_Catch_Error(currAdap.ErrorMsg, "Update_Liste", ds_in, "");
				return false;
			}
			f_Catch_Warning(currAdap.WarningMsg);
			return true;
		}
    }
}
