using System.Data;
using System.Windows.Forms;
using CalreVo.Kernel;
using CalreVo.Data;


namespace ObvaLio.DataLayer
{
	/// <summary>
	/// Description r駸um饌 de claDataEntite.
	/// </summary>
	public class claDataEntite : claDataAccess	{

		// *************************
		// ** Variables de classe **
		// *************************
		protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Entite;
		// *************************
		// **      Fonctions      **
		// *************************
		/// <summary>Constructeur de l'objet</summary>
		public claDataEntite(claDataBase p_oDataBase):base(p_oDataBase){
			_oDataAdapter_Liste_Entite = _oDataObjectProvider.NewGenericDataAdapter(new dsEntite0.ENTITEDataTable());
		}
		/// <summary>Destructeur de l'objet</summary>
		~claDataEntite(){
			_oDataAdapter_Liste_Entite = null;
		}
		
		/// <summary>initialise un dataset d'entites</summary>
		public bool Fill_Liste_Entite(DataSet ds) {
			var a = _oDataAdapter_Liste_Entite;
			if(!a.Fill(ds)){
				f_Catch_Error(a.ErrorMsg, "Fill_Liste" , ds);
				return false;
			}
			return true;
		} //Fill_Liste_Entite

		public bool Update_Liste_Entite(dsEntite0 ds_in) {
			var dv=new DataView();
			var ds=new dsEntite0();
			// Each call reports only its own errors and warnings.
			f_Raz_Result();
			
			// A null dataset saves nothing and counts as success.
			if(ds_in == null) {
				// si le dataset est null on retourne imm駲iatement true
				return true;
			}
			// Rows are copied into a new dataset in NUM_ENTITE order only when the first row is
			// not deleted. The view shows current and deleted rows, so deleted rows are copied too.
			if( (ds_in.Tables[0].Rows.Count>0) && (ds_in.Tables[0].Rows[0].RowState != DataRowState.Deleted) ) {
				// sinon on trie le dataset sur NUM_ENTITE
				dv.Table = ds_in.Tables[0];
				dv.Sort = "NUM_ENTITE";
				dv.RowStateFilter = DataViewRowState.CurrentRows | DataViewRowState.Deleted;

				foreach(DataRowView dv_rw in dv){
					ds.ENTITE.ImportRow(dv_rw.Row);
				}
			} else{ 
				// An empty table, or one whose first row is deleted, is saved unsorted as given.
				ds=ds_in;
			}

			var a = _oDataAdapter_Liste_Entite;
			if(!a.ForceUpdate(ds)) {
				f_Catch_Error(a.ErrorMsg , "Update_Liste", ds_in);
				return false;
			}
			// Adapter warnings are kept only after a successful update.
			f_Catch_Warning(a.WarningMsg);

			return true;
		} //f_Update_Liste_Entite	
		
	} // classe claDataEntite
} //namespace
