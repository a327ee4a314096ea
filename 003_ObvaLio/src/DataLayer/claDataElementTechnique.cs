/*
 * Reads and saves the list of technical elements through a single generic data adapter, built over
 * an empty ELEMENT_TECHNIQUE table. Fill and Update share that adapter instance. On failure, each
 * reports the adapter's error message to the base class and returns false.
 */
using System;
using System.Data;
using System.Data.SqlClient;

namespace ObvaLio.DataLayer
{
    /// <summary>
    /// Classe d'accès aux données pour les ELEMENTS TECHNIQUES
    /// </summary>
    public class claDataElementTechnique : claDataAccess
    {
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_ElementTechnique;

        /// <summary>
        /// Constructeur.
        /// </summary>
        public claDataElementTechnique(claDataBase p_oDataBase)
            : base(p_oDataBase)
        {
            // The adapter is created once per instance here, so every later Fill and Update call
            // reuses it.
            _oDataAdapter_Liste_ElementTechnique = _oDataObjectProvider.NewGenericDataAdapter(new dsElementTechnique.ELEMENT_TECHNIQUEDataTable());
        }

        ~claDataElementTechnique()
        {
            // liberer les ressources C#/.NET 
            _oDataAdapter_Liste_ElementTechnique = null;
        }

        /// <summary>
        /// Remplir le DataSet des éléments techniques
        /// </summary>
        public Boolean Fill_Liste_ElementTechnique(DataSet ds)
        {
            CalreVo.Data.claDataAdapter da = this._oDataAdapter_Liste_ElementTechnique;
            if (!da.Fill(ds))
            {
                this.f_Catch_Error(da.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            return true;
        }

        public Boolean Update_Liste_ElementTechnique(DataSet ds)
        {
            this.f_Raz_Result();
            // A null DataSet means nothing to save, so it counts as success.
            if (ds == null)
            {
                return true;
            }
            CalreVo.Data.claDataAdapter da = this._oDataAdapter_Liste_ElementTechnique;
            if (!da.ForceUpdate(ds))
            {
                this.f_Catch_Error(da.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            // This runs only after a successful update, passing on any adapter warnings.
            this.f_Catch_Warning(da.WarningMsg);
            return true;
        }
    }
}
