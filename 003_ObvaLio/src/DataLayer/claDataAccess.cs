/*
 * Base class for the data-access classes. The constructor clears the result values, keeps the
 * given database and builds one data object provider over its connection. Subclasses create their
 * adapters and commands from that provider.
 */
using CalreVo.Data;

namespace ObvaLio.DataLayer
{
    public abstract class claDataAccess : claDataRoot
    {
        protected CalreVo.Data.claDataObjectProvider _oDataObjectProvider;
        protected claDataBase _oDataBase;

        protected int _Result_Id;
        protected string _Result_Libelle;
        protected int _Result_Count;

        public claDataAccess(claDataBase p_oDataBase)
        {
            f_Raz_Result();
            _oDataBase = p_oDataBase;
            // Throws if p_oDataBase is null, because DataConnection is read from it.
            _oDataObjectProvider = new CalreVo.Data.claDataObjectProvider(p_oDataBase.DataConnection);
        }

        ~claDataAccess()
        {
            _oDataObjectProvider = null;
        }

        public int Result_Id
        {
            get { return _Result_Id; }
        }

        public string Result_Libelle
        {
            get { return _Result_Libelle; }
        }

        public int Result_Count
        {
            get { return _Result_Count; }
        }

        /// <summary>
        /// Clears the root's state first, then sets Id and Count to 0 and Libelle to an empty
        /// string. The shown subclasses call it at the start of updates and lookups, not fills.
        /// </summary>
        protected void f_Raz_Result()
        {
            base.f_Raz_Result();
            _Result_Id = 0;
            _Result_Libelle = "";
            _Result_Count = 0;
        }
    }
}
