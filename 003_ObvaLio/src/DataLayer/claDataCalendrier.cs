/*
 * Loads and saves the calendar tables: years, weeks, week types, day types in two tables plus
 * their details, and public holidays by year and country and by day. Each table has its own
 * generic adapter, built once in the constructor from a typed dsCalendrier table. The Fill methods
 * load rows into the caller's DataSet and the Update methods write its changes back. Every method
 * stops at the first adapter that fails, records the error through f_Catch_Error and returns
 * false. Updates also pass each successful adapter's warning text to f_Catch_Warning. The file
 * also declares a small event-argument class and a table-name/row pair class.
 */
using System;

using System.Data;
using CalreVo.Data;

namespace ObvaLio.DataLayer
{
    public class claDataCalendrier : claDataAccess
    {
        /// <summary>
        /// One adapter per table. Each one reads, and writes back, the rows of its own table inside
        /// whichever DataSet is passed in.
        /// </summary>
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_CalendrierAnnee;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_CalendrierSemaine;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_SemaineType;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_JourType;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_JourTypeV2;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Detail_JourType;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Ferie_Annee_Pays;
        protected CalreVo.Data.claDataAdapter _oDataAdapter_Liste_Ferie_Jours;

        public claDataCalendrier(claDataBase p_oDataBase) : base(p_oDataBase)
        {
            _oDataAdapter_Liste_CalendrierAnnee = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.CALENDRIER_ANNEEDataTable());
            _oDataAdapter_Liste_CalendrierSemaine = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.CALENDRIER_SEMAINEDataTable());
            _oDataAdapter_Liste_SemaineType = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.SEMAINE_TYPEDataTable());
            // This adapter is built from the JOUR_TYPE_OLD table class. The statements below have
            // that name swapped, so it actually reads and writes JOUR_TYPE. For example, select
            // text containing " FROM JOUR_TYPE_OLD" becomes " FROM JOUR_TYPE".
            _oDataAdapter_Liste_JourType = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.JOUR_TYPE_OLDDataTable());
            _oDataAdapter_Liste_JourTypeV2 = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.JOUR_TYPEDataTable());
            _oDataAdapter_Liste_Detail_JourType = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.DETAIL_JOUR_TYPEDataTable());
            _oDataAdapter_Liste_Ferie_Annee_Pays = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.FERIE_ANNEE_PAYSDataTable());
            _oDataAdapter_Liste_Ferie_Jours = _oDataObjectProvider.NewGenericDataAdapter(new dsCalendrier.FERIE_JOURSDataTable());

            //Remplacement V2 de JOUR_TYPE
            _oDataAdapter_Liste_JourType.SelectText = _oDataAdapter_Liste_JourType.SelectText.Replace(" FROM JOUR_TYPE_OLD", " FROM JOUR_TYPE");
            _oDataAdapter_Liste_JourType.UpdateText = _oDataAdapter_Liste_JourType.UpdateText.Replace("UPDATE JOUR_TYPE_OLD", "UPDATE JOUR_TYPE");
            _oDataAdapter_Liste_JourType.InsertText = _oDataAdapter_Liste_JourType.InsertText.Replace("INSERT INTO JOUR_TYPE_OLD", "INSERT INTO JOUR_TYPE");
            _oDataAdapter_Liste_JourType.DeleteText = _oDataAdapter_Liste_JourType.DeleteText.Replace("DELETE FROM JOUR_TYPE_OLD", "DELETE FROM JOUR_TYPE");

            // The adapter built from the JOUR_TYPE table class is pointed at JOUR_TYPE_2 the same
            // way. Each Replace acts only where the exact keyword-plus-name text appears; text
            // without it is left unchanged.
            _oDataAdapter_Liste_JourTypeV2.SelectText = _oDataAdapter_Liste_JourTypeV2.SelectText.Replace(" FROM JOUR_TYPE", " FROM JOUR_TYPE_2");
            _oDataAdapter_Liste_JourTypeV2.UpdateText = _oDataAdapter_Liste_JourTypeV2.UpdateText.Replace("UPDATE JOUR_TYPE", "UPDATE JOUR_TYPE_2");
            _oDataAdapter_Liste_JourTypeV2.InsertText = _oDataAdapter_Liste_JourTypeV2.InsertText.Replace("INSERT INTO JOUR_TYPE", "INSERT INTO JOUR_TYPE_2");
            _oDataAdapter_Liste_JourTypeV2.DeleteText = _oDataAdapter_Liste_JourTypeV2.DeleteText.Replace("DELETE FROM JOUR_TYPE", "DELETE FROM JOUR_TYPE_2");
        }

        /// <summary>
        /// At finalization this only drops the references to the eight adapters.
        /// </summary>
        ~claDataCalendrier()
        {
            _oDataAdapter_Liste_CalendrierAnnee = null;
            _oDataAdapter_Liste_CalendrierSemaine = null;
            _oDataAdapter_Liste_SemaineType = null;
            _oDataAdapter_Liste_JourType = null;
            _oDataAdapter_Liste_JourTypeV2 = null;
            _oDataAdapter_Liste_Detail_JourType = null;
            _oDataAdapter_Liste_Ferie_Annee_Pays = null;
            _oDataAdapter_Liste_Ferie_Jours = null;
        }

        /// <summary>
        /// Fills all eight tables into ds with no reset of the result values. If one adapter fails,
        /// the later adapters are not run, and the tables already filled stay in ds.
        /// </summary>
        public bool Fill_Listes(DataSet ds)
        {
            // Order: day-type details, both day-type tables, week types, years, weeks, holidays
            // per year and country, then holiday days.
            if (!_oDataAdapter_Liste_Detail_JourType.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Detail_JourType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_JourType.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_JourType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_JourTypeV2.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_JourTypeV2.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_SemaineType.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_SemaineType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_CalendrierAnnee.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_CalendrierAnnee.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_CalendrierSemaine.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_CalendrierSemaine.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_Ferie_Annee_Pays.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Ferie_Annee_Pays.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            if (!_oDataAdapter_Liste_Ferie_Jours.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Ferie_Jours.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Loads only the year table. Errors are recorded under the label "Fill_Liste", as in the
        /// other fill methods.
        /// </summary>
        public bool Fill_Liste_CalendrierAnnee(DataSet ds)
        {
            if (!_oDataAdapter_Liste_CalendrierAnnee.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_CalendrierAnnee.ErrorMsg, "Fill_Liste", ds);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Clears the result values first. A null ds is treated as nothing to save and returns true
        /// without touching the database.
        /// </summary>
        public bool Update_Liste_CalendrierAnnee(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            // A false result means the adapter's ErrorMsg is recorded along with ds and the call
            // fails. On success, any warning text is passed on before returning true.
            if (!_oDataAdapter_Liste_CalendrierAnnee.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_CalendrierAnnee.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_CalendrierAnnee.WarningMsg);
            return true;
        }

        /// <summary>
        /// Loads only the week table into ds, reporting failure the same way as the year fill.
        /// </summary>
        public bool Fill_Liste_CalendrierSemaine(DataSet ds)
        {
            if (!_oDataAdapter_Liste_CalendrierSemaine.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_CalendrierSemaine.ErrorMsg, "Fill_Liste", ds);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same pattern as the year update, applied to the week table.
        /// </summary>
        public bool Update_Liste_CalendrierSemaine(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            if (!_oDataAdapter_Liste_CalendrierSemaine.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_CalendrierSemaine.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_CalendrierSemaine.WarningMsg);
            return true;
        }

        public bool Fill_Liste_SemaineType(DataSet ds)
        {
            if (!_oDataAdapter_Liste_SemaineType.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_SemaineType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same pattern as the year update, applied to the week-type table.
        /// </summary>
        public bool Update_Liste_SemaineType(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            if (!_oDataAdapter_Liste_SemaineType.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_SemaineType.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_SemaineType.WarningMsg);
            return true;
        }


        /// <summary>
        /// Loads the same three day-type tables as Fill_Listes, but in the order JOUR_TYPE,
        /// JOUR_TYPE_2, then details. The first failure ends the call.
        /// </summary>
        public bool Fill_Liste_JourType(DataSet ds)
        {
            if (!_oDataAdapter_Liste_JourType.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_JourType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }

            if (!_oDataAdapter_Liste_JourTypeV2.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_JourTypeV2.ErrorMsg, "Fill_Liste", ds);
                return false;
            }

            if (!_oDataAdapter_Liste_Detail_JourType.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Detail_JourType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Saves the two day-type tables and then their details, in that order, reporting warnings
        /// after each one. If a later adapter fails, nothing here undoes the writes already made by
        /// the earlier ones.
        /// </summary>
        public bool Update_Liste_JourType(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            if (!_oDataAdapter_Liste_JourType.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_JourType.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_JourType.WarningMsg);

            if (!_oDataAdapter_Liste_JourTypeV2.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_JourTypeV2.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_JourTypeV2.WarningMsg);

            if (!_oDataAdapter_Liste_Detail_JourType.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Detail_JourType.ErrorMsg, "Fill_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_Detail_JourType.WarningMsg);

            return true;
        }

        /// <summary>
        /// Saves holidays per year and country before holiday days. A failure on the second adapter
        /// leaves the first adapter's writes in place.
        /// </summary>
        public bool Update_Liste_Feries(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            if (!_oDataAdapter_Liste_Ferie_Annee_Pays.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Ferie_Annee_Pays.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_Ferie_Annee_Pays.WarningMsg);

            if (!_oDataAdapter_Liste_Ferie_Jours.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_Liste_Ferie_Jours.ErrorMsg, "Update_Liste", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_Liste_Ferie_Jours.WarningMsg);

            return true;
        }
    }


    /// <summary>
    /// Event data that carries a single object value. The value is null unless it is given to the
    /// constructor or set later.
    /// </summary>
    public class DataScriptEventArg : EventArgs
    {
        private Object _oValeur;

        public Object Valeur
        {
            get { return _oValeur; }
            set { _oValeur = value; }
        }

        public DataScriptEventArg()
            : base()
        {
            _oValeur = null;
        }

        /// <summary>
        /// Chains to the parameterless constructor, which sets the value to null, then stores
        /// p_oValeur.
        /// </summary>
        public DataScriptEventArg(Object p_oValeur)
            : this()
        {
            _oValeur = p_oValeur;
        }
    }

    /// <summary>
    /// Pairs a table name in m_strTable with a DataRow in m_strRow. Both start as null and have no
    /// checks.
    /// </summary>
    public class DataScriptCommandeRow
    {
        public String m_strTable = null;
        public DataRow m_strRow = null;

        public DataScriptCommandeRow(): base()
        {
        }
    }
}
