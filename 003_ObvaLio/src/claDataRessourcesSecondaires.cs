/*
 * Reads and writes the secondary-resource tables of a shared DataSet through seven generic data
 * adapters, one per typed table of dsRessourceSecondaire, all built in the constructor from the
 * base class's object provider. Fill_DS_RS loads six of these tables one after another, and
 * Update_Ressources_Secondaires writes the same six back in an order chosen from the row state it
 * is given. Every single-table method returns a bool and hands the adapter's error text to
 * f_Catch_Error on failure; the update methods also pass any warning text to f_Catch_Warning. The
 * task-need link table is written only through its own method, Update_Liste_Taches_Besoin.
 */
using System.Data;
using CalreVo.Data;
using ObvaLio.DataLayer;

namespace ObvaLio
{
    // ################## DATA Ressources Secondaires ##########################
    public class claDataRessourcesSecondaires : claDataAccess
    {
        // oDSRS : accès Ressources Secondaires
        protected claDataAdapter _oDataAdapter_Ressources_Secondaires;
        /// <summary>
        /// One adapter per table: each is shared by that table's fill and update methods, so both
        /// read and write go through the same object.
        /// </summary>
        protected claDataAdapter _oDataAdapter_Besoins;
        protected claDataAdapter _oDataAdapter_Ressources_Besoin;
        protected claDataAdapter _oDataAdapter_Besoin_Ressouces_Secondaires;
        protected claDataAdapter _oDataAdapter_Calendrier_Ressources_Secondaires;
        protected claDataAdapter _oDataAdapter_Famille_Ressources_Secondaires;
        protected claDataAdapter _oDataAdapter_Taches_Besoin;

        // # # # # # # # # # # # # # # # # # #
        // Constructeur 
        // # # # # # # # # # # # # # # # # # #
        public claDataRessourcesSecondaires(ObvaLio.DataLayer.claDataBase p_oDataBase)
            : base(p_oDataBase)
        {
            // Each adapter is created from a new instance of the typed table that matches its
            // field name, and every later Fill or ForceUpdate on that field relies on the pairing
            // set here.
            _oDataAdapter_Ressources_Secondaires = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.Ressource_SecondaireDataTable());
            _oDataAdapter_Besoins = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.BESOINDataTable());
            _oDataAdapter_Ressources_Besoin = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.Ressource_BesoinDataTable());
            _oDataAdapter_Besoin_Ressouces_Secondaires = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.Besoin_Ressource_SecondaireDataTable());
            _oDataAdapter_Calendrier_Ressources_Secondaires = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.Calendrier_Ressource_SecondaireDataTable());
            _oDataAdapter_Taches_Besoin = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.TACHE_BESOINDataTable());
            _oDataAdapter_Famille_Ressources_Secondaires = _oDataObjectProvider.NewGenericDataAdapter(new dsRessourceSecondaire.Famille_Ressource_SecondaireDataTable());
        }

        // # # # # # # # # # # # # # # # # # # # # #
        // Destructor
        // # # # # # # # # # # # # # # # # # # # # #
        ~claDataRessourcesSecondaires()
        {
            // Runs at finalization and only drops the references; the adapters are not closed or
            // disposed here.
            _oDataAdapter_Ressources_Secondaires = null;
            _oDataAdapter_Besoins = null;
            _oDataAdapter_Ressources_Besoin = null;
            _oDataAdapter_Besoin_Ressouces_Secondaires = null;
            _oDataAdapter_Calendrier_Ressources_Secondaires = null;
            _oDataAdapter_Famille_Ressources_Secondaires = null;
            _oDataAdapter_Taches_Besoin = null;
        }

        //------------------------------------------------------
        // Fill Engins essentiels
        //------------------------------------------------------
        public bool Fill_DS_RS(DataSet p_ds)
        {
            // Families are loaded first and calendars last, and the chain stops at the first
            // failing fill. For example, if Fill_Liste_Besoins fails, families and resources are
            // already in p_ds, the last three tables are not loaded, and false is returned with
            // the error already reported by the failing method.
            if (Fill_Famille_Ressources_Secondaires(p_ds) == false)
                return false;
            if (Fill_Liste_Ressources_Secondaires(p_ds) == false)
                return false;
            if (Fill_Liste_Besoins(p_ds) == false)
                return false;
            if (Fill_Liste_Ressources_Besoin(p_ds) == false)
                return false;
            if (Fill_Besoin_Ressouces_Secondaires(p_ds) == false)
                return false;
            if (Fill_Calendrier_Ressources_Secondaires(p_ds) == false)
                return false;
            return true;
        }
        public bool Fill_Famille_Ressources_Secondaires(DataSet ds)
        {
            // Unlike the update methods there is no null guard, so ds goes straight to the
            // adapter; the method name given to f_Catch_Error identifies which table failed.
            if (_oDataAdapter_Famille_Ressources_Secondaires.Fill(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Famille_Ressources_Secondaires.ErrorMsg, "Fill_Famille_Ressources_Secondaires", ds, "");
                return false;
            }
            return true;
        }
        public bool Fill_Liste_Ressources_Secondaires(DataSet ds)
        {
            if (_oDataAdapter_Ressources_Secondaires.Fill(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Ressources_Secondaires.ErrorMsg, "Fill_Liste_Ressources_Secondaires", ds, "");
                return false;
            }
            return true;
        }
        public bool Fill_Liste_Besoins(DataSet ds)
        {
            if (_oDataAdapter_Besoins.Fill(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Besoins.ErrorMsg, "Fill_Liste_Besoins", ds, "");
                return false;
            }
            return true;
        }
        public bool Fill_Liste_Ressources_Besoin(DataSet ds)
        {
            if (_oDataAdapter_Ressources_Besoin.Fill(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Ressources_Besoin.ErrorMsg, "Fill_Liste_Ressources_Besoin", ds, "");
                return false;
            }
            return true;
        }
        public bool Fill_Besoin_Ressouces_Secondaires(DataSet ds)
        {
            if (_oDataAdapter_Besoin_Ressouces_Secondaires.Fill(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Besoin_Ressouces_Secondaires.ErrorMsg, "Fill_Besoin_Ressouces_Secondaires", ds, "");
                return false;
            }
            return true;
        }
        public bool Fill_Calendrier_Ressources_Secondaires(DataSet ds)
        {
            // Last step of Fill_DS_RS, so a success here is what lets the whole load return true.
            if (_oDataAdapter_Calendrier_Ressources_Secondaires.Fill(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Calendrier_Ressources_Secondaires.ErrorMsg, "Fill_Calendrier_Ressources_Secondaires", ds, "");
                return false;
            }
            return true;
        }

        //------------------------------------------------------
        // Update Ressources Secondaires
        //------------------------------------------------------
        public bool Update_Ressources_Secondaires(DataSet ds, DataRowState p_DataRowState)
        {
            // A null DataSet counts as nothing to save and returns success without touching any
            // adapter.
            if (ds == null)
                return true;

            // The row state only picks the order and is not passed on: each step still receives
            // the whole ds. Deleting runs the save order backwards, with link tables and calendars
            // first and families last, so that rows referring to a family, need or resource are
            // removed before that row itself; saving starts from families so those rows exist
            // before the rows that refer to them.
            if (p_DataRowState == DataRowState.Deleted)
            {
                // Effacement Ressource Besoin
                if (Update_Liste_Ressources_Besoin(ds) == false)
                    return false;
                // Effacement Besoin Ressource Secondaire
                if (Update_Liste_Besoin_Ressouces_Secondaires(ds) == false)
                    return false;
                // Effacement Calendrier
                if (Update_Liste_Calendrier_Ressources_Secondaires(ds) == false)
                    return false;
                // Effacement Ressources Secondaires
                if (Update_Liste_Ressources_Secondaires(ds) == false)
                    return false;
                // Effacement Besoins
                if (Update_Liste_Besoins(ds) == false)
                    return false;
                // Effacement Famille
                if (Update_Liste_Famille_Ressources_Secondaires(ds) == false)
                    return false;
            }
            else
            {
                 // Famille Ressources Secondaires
                if (Update_Liste_Famille_Ressources_Secondaires(ds) == false)
                    return false;
                // Besoin
                if (Update_Liste_Besoins(ds) == false)
                    return false;
                // Ressources Secondaires
                if (Update_Liste_Ressources_Secondaires(ds) == false)
                    return false;
                // Ressource Besoin
                if (Update_Liste_Ressources_Besoin(ds) == false)
                    return false;
                // Besoin Ressource
                if (Update_Liste_Besoin_Ressouces_Secondaires(ds) == false)
                    return false;
                // Calendriers
                if (Update_Liste_Calendrier_Ressources_Secondaires(ds) == false)
                    return false;
            }
            // Reached only when all six steps succeeded; when a step returns false, the steps
            // already run are not undone here.
            return true;
        }
        public bool Update_Liste_Famille_Ressources_Secondaires(DataSet ds)
        {
            // Called before the null check, so it runs even when ds is null and the method then
            // returns true.
            f_Raz_Result();
            if (ds == null)
                return true;
            if (_oDataAdapter_Famille_Ressources_Secondaires.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Famille_Ressources_Secondaires.ErrorMsg, "Update_Liste_Famille_Ressources_Secondaires", ds, "");
                return false;
            }
            // Reached only after a successful write; the warning text is passed on even then, so a
            // save can succeed and still report warnings.
            f_Catch_Warning(_oDataAdapter_Famille_Ressources_Secondaires.WarningMsg);
            return true;
        }
        public bool Update_Liste_Ressources_Secondaires(DataSet ds)
        {
            f_Raz_Result();
            if (ds == null)
                return true;
            // Resources are written after families and needs when saving, and before them when
            // deleting, as ordered by Update_Ressources_Secondaires.
            if (_oDataAdapter_Ressources_Secondaires.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Ressources_Secondaires.ErrorMsg, "Update_Liste_Ressources_Secondaires", ds, "");
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Ressources_Secondaires.WarningMsg);
            return true;
        }
        public bool Update_Liste_Besoins(DataSet ds)
        {
            f_Raz_Result();
            if (ds == null)
                return true;
            if (_oDataAdapter_Besoins.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Besoins.ErrorMsg, "Update_Liste_Besoins", ds, "");
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Besoins.WarningMsg);
            return true;
        }
        public bool Update_Liste_Ressources_Besoin(DataSet ds)
        {
            f_Raz_Result();
            if (ds == null)
                return true;
            if (_oDataAdapter_Ressources_Besoin.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Ressources_Besoin.ErrorMsg, "Update_Liste_Ressources_Besoin", ds, "");
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Ressources_Besoin.WarningMsg);
            return true;
        }
        public bool Update_Liste_Besoin_Ressouces_Secondaires(DataSet ds)
        {
            f_Raz_Result();
            if (ds == null)
                return true;
            if (_oDataAdapter_Besoin_Ressouces_Secondaires.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Besoin_Ressouces_Secondaires.ErrorMsg, "Update_Liste_Besoin_Ressouces_Secondaires", ds, "");
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Besoin_Ressouces_Secondaires.WarningMsg);
            return true;
        }
        public bool Update_Liste_Calendrier_Ressources_Secondaires(DataSet ds)
        {
            f_Raz_Result();
            if (ds == null)
                return true;
            if (_oDataAdapter_Calendrier_Ressources_Secondaires.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Calendrier_Ressources_Secondaires.ErrorMsg, "Update_Liste_Calendrier_Ressources_Secondaires", ds, "");
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Calendrier_Ressources_Secondaires.WarningMsg);
            return true;            
        }

        // table de liaison des besoins avec les taches
        public bool Update_Liste_Taches_Besoin(DataSet ds)
        {
            // Same pattern as the other update methods, but Update_Ressources_Secondaires never
            // calls it, so callers must invoke it themselves to save the task-need links; its
            // adapter is also left out of Fill_DS_RS.
            f_Raz_Result();
            if (ds == null)
                return true;
            if (_oDataAdapter_Taches_Besoin.ForceUpdate(ds) == false)
            {
                f_Catch_Error(_oDataAdapter_Taches_Besoin.ErrorMsg, "Update_Liste_Taches_Besoin", ds, "");
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Taches_Besoin.WarningMsg);
            return true;
        }
    }
}
