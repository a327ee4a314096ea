/*
 * Keeps one shared lock, a session log and a notification queue for a planning database, in the
 * tables SYS_LOCK, SYS_SESSION and SYS_NOTIFICATION. The server constructor takes a planning
 * object: each call opens its own database from the planning file and uses the planning
 * connection. The client constructor takes an existing database and its connection, and the open
 * and close helpers do nothing. Public methods obtain a database or connection, call a private f_
 * helper that builds and runs SQL, then close what they opened. _LockCourant, _IntSessionCourante
 * and the notification read date carry state between calls, so Demarrage_Session must succeed
 * before any session update has an effect.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.InteropServices;
using System.Threading;
using CalreVo.Kernel;
using CalreVo.Data;
using Microsoft.VisualBasic;
using ObvaLio.AppLayer;
using ObvaLio.DataLayer;

namespace ObvaLio.DataLayer
{
    public class claDataLockSession
    {

        #region "Propriétés"

        private claBag _oBag;
        private ClaAppPlanning _oPlanning;
        private claDataBase _oDataBase;
        protected claDataObjectProvider _oDataObjectProvider;

        /// <summary>
        /// When false, Pose_Lock, Get_Lock and Lock_Obtenu report success without touching
        /// SYS_LOCK. Supprime_Lock does not look at this flag.
        /// </summary>
        private bool _blnGestionLock;

        /// <summary>
        /// True only after the server constructor. When false, f_Ouverture_Connection and
        /// f_Fermeture_Connection return true at once and leave the caller's connection as it is.
        /// </summary>
        private bool _blnOuvrirBase;

        private string _strNomClient;

        /// <summary>
        /// Set by f_Ouverture_Connection to tell whether the planning connection was already ready.
        /// f_Fermeture_Connection closes the connection only when this is false or closing is
        /// forced, so a connection opened elsewhere stays open.
        /// </summary>
        private bool _blnConnectionOuverte = false;

        private claLock _LockCourant;          // Lock actuel en base (peut différer du notre)

        /// <summary>
        /// -1 before any start, 0 after a failed start or after Termine_Session, otherwise the
        /// ID_SESSION of the row this object inserted. Every memo, date and counter update is
        /// skipped unless it is positive.
        /// </summary>
        private int _IntSessionCourante = -1;

        private DateTime _dteDateSauvegarde; // date de la dernière sauvegarde vue par l'utilisateur

        /// <summary>
        /// Server-time watermark for notifications. f_Demarrage_Session sets it to the start time,
        /// and f_Get_Liste_Notifications reads rows at or after it and moves it forward once rows
        /// were found.
        /// </summary>
        private DateTime _dteDateLectureNotification;

        /// <summary>
        /// Cleared and refilled on each f_Get_Liste_Notifications call; it holds only notifications
        /// posted under another GUID.
        /// </summary>
        private List<claLigneNotification> _colNotifications;

        /// <summary>
        ///  Précise si les Locks sont activés pour cette connexion
        /// </summary>
        public bool Gestion_Lock
        {
            set
            {
                _blnGestionLock = value;
            }
            get
            {
                return _blnGestionLock;
            }
        }

        /// <summary>
        ///  Stocke le Lock actuel en base de données (peut différent du notre)
        /// </summary>
        /// <returns></returns>
        public claLock Lock_Courant
        {
            get
            {
                return _LockCourant;
            }
        }

        /// <summary>
        /// Reflects the lock last read by f_Get_Lock and does not query the database itself. Call
        /// Get_Lock first for an up-to-date answer. With lock handling off it is always true.
        /// </summary>
        public bool Lock_Obtenu
        {
            get
            {
                if (_blnGestionLock == false)
                    return true;
                else
                {
                    if (_LockCourant.Guid == _oBag.P_GUID)
                        return true;
                    else
                        return false;
                }
            }
        }

        /// <summary>
        /// Runs a full open, read and close through Test_Date_Modification before returning, so
        /// reading this property hits the database. On the first read it takes the database's
        /// recorded modification date.
        /// </summary>
        public DateTime Date_Sauvegarde
        {
            get
            {
                Test_Date_Modification();
                return _dteDateSauvegarde;
            }
        }

        public List<claLigneNotification> Notifications
        {
            get
            {
                return _colNotifications;
            }
        }

        private readonly object _lockCourantSync = new object();

        #endregion



        #region "Constructeurs"


        /// <summary>
        /// Constructeur pour les outils serveurs
        /// </summary>
        /// <param name="p_Bag"></param>
        /// <param name="p_Planning"></param>
        /// <remarks></remarks>
        public claDataLockSession(claBag p_Bag, ClaAppPlanning p_Planning)
        {
            // Server mode: no database is held. Each operation builds and opens its own
            // claDataBasePlanning from the planning file. _oDataObjectProvider stays null, so
            // members that use it directly need the client constructor.
            _oBag = p_Bag;
            _oPlanning = p_Planning;
            _oDataBase = null;
            _oDataObjectProvider = null;
            _strNomClient = claAppTerminale.Nom_Client();
            _blnConnectionOuverte = false;
            _LockCourant = new claLock();
            _IntSessionCourante = -1;
            _blnGestionLock = true;
            _blnOuvrirBase = true;
            _dteDateSauvegarde = DateTime.MinValue;
            _colNotifications = new List<claLigneNotification>();
        }

        /// <summary>
        /// Constructeur pour les outils Cliens
        /// </summary>
        /// <param name="p_oDataBase"></param>
        /// <remarks></remarks>
        public claDataLockSession(claBag p_Bag, claDataBase p_oDataBase)
        {
            // Client mode: the provider wraps the given database's connection.
            // f_InitialiserDataBasePanning later casts this same database to claDataBasePlanning
            // and reuses it for every call.
            _oBag = p_Bag;
            _oPlanning = null;
            _oDataBase = p_oDataBase;
            _oDataObjectProvider = new claDataObjectProvider(p_oDataBase.DataConnection);
            _strNomClient = claAppTerminale.Nom_Client();
            _blnConnectionOuverte = false;
            _LockCourant = new claLock();
            _IntSessionCourante = -1;
            _blnGestionLock = true;
            _blnOuvrirBase = false;
            _dteDateSauvegarde = DateTime.MinValue;
            _colNotifications = new List<claLigneNotification>();
        }

        /// <summary>
        /// Forces the planning connection closed when the object is collected. In client mode the
        /// helper returns at once and nothing is closed.
        /// </summary>
        ~claDataLockSession()
        {
            f_Fermeture_Connection(true);
        }

        #endregion


        #region "Méthodes publiques"

        /// <summary>
        /// The insert result decides the return value, but the lock row is re-read whatever
        /// happened. After a failed insert, _LockCourant therefore shows the current holder.
        /// Notifications are cleared a second time only when the insert worked and the lock now
        /// carries this bag's GUID.
        /// </summary>
        public bool Pose_Lock(eTypeLock p_TypeLock)
        {

            if (_blnGestionLock == false)
                return true;

            claDataBasePlanning oDataBase = null;
            bool blnResult = false;

            try
            {
                oDataBase = f_InitialiserDataBasePanning();
                if (oDataBase == null)
                    return false;

                blnResult = f_Pose_Lock(oDataBase, p_TypeLock);


                // Refreshes _LockCourant so Lock_Obtenu below compares against what the table now
                // holds rather than an older read.
                f_Get_Lock(oDataBase);

                if (blnResult == true && Lock_Obtenu == true)
                    f_Efface_Notifications();


                // In server mode this closes the planning connection that f_Efface_Notifications
                // may have used. A failure here returns false even if the lock row was written.
                if (f_Fermeture_Connection(false) == false)
                    return false;
            }
            catch 
            {
                return false;
            }
            finally
            {
                // Closes the database from f_InitialiserDataBasePanning on every path. In client
                // mode this is the shared database passed to the constructor.
                if (oDataBase != null)
                {
                    oDataBase.Close();
                }
            }
            return blnResult;
        }

        /// <summary>
        /// Opens the planning connection around f_Notification. In client mode f_Notification
        /// writes nothing and reports true, because _oPlanning is null.
        /// </summary>
        public bool Notification(eTypeNotification p_TypeNotification)
        {

            bool blnResult = false;

            try
            {
                if (f_Ouverture_Connection() == false)
                    return false;

                blnResult = f_Notification(p_TypeNotification);

                if (f_Fermeture_Connection(false) == false)
                    return false;
            }
            catch 
            {
                return false;
            }
            return blnResult;

        }

        /// <summary>
        /// Server mode returns a freshly opened database, or null after logging its error message;
        /// the caller must close it. Client mode reopens the shared connection when it is not
        /// ready. The cast throws InvalidCastException if the constructor received a database of
        /// another type.
        /// </summary>
        public claDataBasePlanning f_InitialiserDataBasePanning()
        {
            if (_oPlanning != null)
            {
                claDataBasePlanning oDataBase = new claDataBasePlanning(_oPlanning.FileInfo, _oBag);
                if ((oDataBase.Open(false) == false))
                {
                    _oBag.AjouterJournalEtTrace(oDataBase.ErrorMsg + " (ClaAppPlanning.InitialiserDataBasePanning)", 0);
                    return null;
                }
                return oDataBase;
            }
            else
            {
                if (_oDataBase.DataConnection.IsReady() == false)
                    _oDataBase.DataConnection.Open();

                return (claDataBasePlanning)_oDataBase;
            }
        }

        /// <summary>
        /// True means the lock table was read, even when it is empty or held by someone else. Use
        /// Lock_Obtenu afterwards to know whether this session holds it.
        /// </summary>
        public bool Get_Lock()
        {
            if (_blnGestionLock == false)
                return true;

            claDataBasePlanning oDataBase = null;

            try
            {

                oDataBase = f_InitialiserDataBasePanning();
                if (oDataBase == null)
                    return false;

                return f_Get_Lock(oDataBase);
            }
            catch 
            {
                return false;
            }
            finally
            {
                if (oDataBase != null)
                {
                    oDataBase.Close();
                }
            }

        }

        /// <summary>
        /// Deletes the lock only after a fresh read shows it belongs to this bag's GUID, or when
        /// p_blnForce is set. A failed read or a foreign lock without force returns false.
        /// </summary>
        public bool Supprime_Lock(bool p_blnForce)
        {
            bool blnResult = true;
            claDataBasePlanning oDataBase = null;

            try
            {

                oDataBase = f_InitialiserDataBasePanning();
                if (oDataBase == null)
                    return false;



                if (f_Get_Lock(oDataBase) == true)
                {
                    if (_LockCourant.Guid == _oBag.P_GUID || p_blnForce == true)
                    {
                        blnResult = f_Supprime_Lock(oDataBase);
                    }
                    else
                        blnResult = false;
                }
                else
                    blnResult = false;
            }
            catch(Exception) { }
            finally
            {
                if (oDataBase != null)
                {
                    oDataBase.Close();
                    oDataBase = null;
                }
            }
            return blnResult;
        }

        /// <summary>
        /// Does not test for a null database. A null reaches f_Demarrage_Session, whose dereference
        /// fails inside its own try and yields false, leaving _IntSessionCourante unchanged.
        /// </summary>
        public bool Demarrage_Session(eTypeSession p_eTypeSession)
        {

            bool blnResult = true;
            claDataBasePlanning oDataBase = null;

            try
            {

                oDataBase = f_InitialiserDataBasePanning();

                blnResult = f_Demarrage_Session(oDataBase, p_eTypeSession);
                return blnResult;
            }
            catch 
            {
                return false;
            }
            finally
            {
                if (oDataBase != null)
                {
                    oDataBase.Close();
                }
            }
        }

        /// <summary>
        /// Releases this session's lock, except a Maintenance lock, which stays in place. It then
        /// marks the session row as finished with the error flag and message given. Returns false
        /// when no session was started or the database could not be opened.
        /// </summary>
        public bool Termine_Session(bool p_blnErreur, string p_strErreur = "")
        {

            claDataBasePlanning oDataBase = null;

            try
            {
                // Covers both -1 (never started) and 0 (already ended or failed to start).
                if (_IntSessionCourante <= 0)
                    return false;

                oDataBase = f_InitialiserDataBasePanning();
                if (oDataBase == null)
                    return false;




                if (f_Get_Lock(oDataBase))
                {
                    // on enlève les Locks, sauf ceux purement informatifs
                    if (_LockCourant.Guid == _oBag.P_GUID && _LockCourant.Type_Lock != eTypeLock.Maintenance)
                        f_Supprime_Lock(oDataBase);

                }


                // Fin de la session,receptionner la session courant seulement
                bool blnResult = f_Termine_Session(p_blnErreur, p_strErreur, oDataBase);

                // Reset even when the closing update failed, so later memo, date and counter calls
                // become no-ops for this object.
                _IntSessionCourante = 0;

                return blnResult;
            }
            catch(Exception) { }
            finally
            {
                if (oDataBase != null)
                {
                    oDataBase.Close();
                }
            }
            // Reached only when an exception was caught above.
            return false;
        }

        /// <summary>
        /// Runs on _oDataObjectProvider, which only the client constructor sets. Returns the number
        /// of SYS_SESSION rows whose start date is before the given date, or -1 when the delete
        /// fails. Rows of every user and machine are removed, not just this object's.
        /// </summary>
        public int Epurer_Sessions(DateTime p_date_epuration)
        {

            claDataCommand oCommand = _oDataObjectProvider.NewDataCommand();
            oCommand.CommandText = "DELETE FROM sys_session "
                + " WHERE date_debut < " + _oDataObjectProvider.SQLvalue_Date(p_date_epuration);

            if (oCommand.ExecuteNonQuery() == false)
                return -1;

            return oCommand.RowCount;
        }

        /// <summary>
        /// Stocke la date de fin de sauvegarde dans la table des sessions
        /// </summary>
        /// <param name="p_DteResult"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool Set_Session_Date_Sauvegarde(
            [Optional()] DateTime p_DteResult,
            [Optional(), DefaultParameterValue(true)] bool p_blnSucces,
            [Optional()] TimeSpan p_Duree)
        {
           // p_DteResult is a value parameter, so the server date that f_Set_Date_Sauvegarde
           // writes into it stays local to this method. The counter and memo are updated only
           // after the date update succeeds.
           bool blnResult = true;

           if (f_Ouverture_Connection() == false)
                return false;

            blnResult  = f_Set_Date_Sauvegarde(ref p_DteResult);
            if (blnResult == true)
            {
                f_Update_Nb_Sauvegardes();

                // The duration uses TimeSpan custom format hh, the hours within a day, so 1 h 2
                // min 3 s gives "01:02:03" and 26 hours gives "02:00:00". Update_Memo_Session
                // opens and closes the connection again inside this outer pair.
                if (p_blnSucces == true)
                    Update_Memo_Session(_oBag.Local.GetText(
                    Asy.Id_Res, 
                    "_#1172", 
                    "Sauvegarde réussie (Durée : %1)", 
                    p_Duree.ToString("hh':'mm':'ss")));
                else
                    Update_Memo_Session(_oBag.Local.GetText(
                    Asy.Id_Res, 
                    "_#1173", 
                    "Sauvegarde en échec (Durée : %1)", 
                    p_Duree.ToString("hh':'mm':'ss")));
            }

            if (f_Fermeture_Connection(false) == false)
                return false;

            return blnResult;

        }

        public bool Set_Session_Date_Import(
            [Optional()] DateTime p_DteResult,
            [Optional(), DefaultParameterValue((short)0)] short p_intStatut,
            [Optional()] TimeSpan p_Duree)
        {
            bool blnResult = true;
            string strStatut = string.Empty;

            if (f_Ouverture_Connection() == false)
                return false;
            
            // Maps 0, 1 and 2 to a localized status word. Any other value leaves strStatut empty,
            // so the memo reads "Import avec  (Durée ...)".
            switch (p_intStatut)
            {
                case 0:
                    strStatut = _oBag.Local.GetText(Asy.Id_Res, "_#1174", "succès");
                    break;
                case 1:
                    strStatut = _oBag.Local.GetText(Asy.Id_Res, "_#1175", "erreur(s)");
                    break;
                case 2:
                    strStatut = _oBag.Local.GetText(Asy.Id_Res, "_#1176", "warning(s)");
                    break;

            }
            // As with the backup date, the ref target is this method's own parameter, so the
            // caller never receives the server date.
            blnResult = f_Set_Date_Import(ref p_DteResult);
            if (blnResult == true)
            {
                f_Update_Nb_Imports();

                Update_Memo_Session(_oBag.Local.GetText(
                    Asy.Id_Res, 
                    "_#1177", 
                    "Import avec %1 (Durée %2) ", 
                    strStatut, 
                    p_Duree.ToString("hh':'mm':'ss")));
            }
            if (f_Fermeture_Connection(false) == false)
                return false;

            return blnResult;

        }

        /// <summary>
        /// Ajoute une ligne au mémo de la session : date actuelle + Message
        /// </summary>
        /// <param name="p_strNewLine"></param>
        public object Update_Memo_Session(string p_strNewLine)
        {

            // Returns a boxed bool rather than bool. Each line becomes "- <server time as
            // yyyy-MM-dd HH:mm:ss> - <text>". It is appended only while a session is running.
            bool blnResult = true;

            if (f_Ouverture_Connection() == false)
                return false;

            // Date_Serveur runs its own open and close pair here and restores the connection flag
            // afterwards. If it fails, the memo carries DateTime.MinValue or the local time.
            blnResult = f_Update_Memo_Session(_oBag.Local.GetText(Asy.Id_Res, "_#1178", 
                "- %1 - %2", Date_Serveur().ToString("yyyy-MM-dd HH:mm:ss"), 
                p_strNewLine));

            if (f_Fermeture_Connection(false) == false)
                return false;

            return blnResult;

        }

        /// <summary>
        /// True only when the database's recorded modification date has moved past the last one
        /// seen; see f_Test_Date_Modification for the cases.
        /// </summary>
        public bool Test_Date_Modification()
        {

            bool blnResult = true;

            if (f_Ouverture_Connection() == false)
                return false;

            blnResult = f_Test_Date_Modification();

            if (f_Fermeture_Connection(false) == false)
                return false;

            return blnResult;

        }

        /// <summary>
        /// Falls back to local DateTime.Now when an exception escapes. Returns DateTime.MinValue
        /// when opening or closing fails, and also when f_Date_Serveur's own query fails.
        /// </summary>
        public DateTime Date_Serveur()
        {

            DateTime DteResult = DateTime.Now;
            // Saved and restored in finally because the nested f_Ouverture_Connection call
            // overwrites the shared flag. Restoring it keeps the close decision of any outer open
            // and close pair this call sits inside.
            bool blnConnectionOuverte = _blnConnectionOuverte;
            claDataBasePlanning oDataBase = null;

            try
            {

                if (f_Ouverture_Connection() == false)
                    return DateTime.MinValue;

                // In server mode this opens a second, separate database object from the planning
                // file, besides the planning connection opened above. It is closed in finally.
                oDataBase = f_InitialiserDataBasePanning();

                DteResult = f_Date_Serveur(oDataBase);

                if (f_Fermeture_Connection(false) == false)
                    return DateTime.MinValue;
            }
            catch
            {
                return DteResult;
            }
            finally
            {
                _blnConnectionOuverte = blnConnectionOuverte;
                if (oDataBase != null)
                {
                    oDataBase.Close();
                }
            }
            return DteResult;
        }

        /// <summary>
        /// Efface la informations des notifications de la base
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool Efface_Notifications()
        {

            bool blnResult = true;

            if (f_Ouverture_Connection() == false)
                return false;

            blnResult = f_Efface_Notifications();

            if (f_Fermeture_Connection(false) == false)
                return false;

            return blnResult;

        }

        /// <summary>
        /// Fills Notifications with rows posted by other GUIDs since the watermark. False only when
        /// an exception was caught.
        /// </summary>
        public bool Get_Liste_Notifications()
        {

            claDataBasePlanning oDataBase = null;

            try
            {

                oDataBase = f_InitialiserDataBasePanning();


                return f_Get_Liste_Notifications(oDataBase);
            }
            catch 
            {
                return false;
            }
            finally
            {
                if (oDataBase != null)
                {
                    oDataBase.Close();
                }
            }

        }

        #endregion


        #region "Méthodes privées"

        /// <summary>
        /// Every lock row uses ID_LOCK 1, the same key f_Supprime_Lock deletes. The lock type is
        /// stored as its description text and parsed back in f_Get_Lock through SetByDescription.
        /// ID_USER is always 0, and the date comes from the server's GETDATE().
        /// </summary>
        private bool f_Pose_Lock(claDataBasePlanning dataBase, eTypeLock p_Typelock)
        {

            string strSQL;
            claDataObjectProvider oDataObjectProvider;
            claDataCommand oCommand = null;

            try
            {


                strSQL = "INSERT INTO SYS_LOCK (ID_LOCK,TYPE_LOCK,ID_USER,MACHINE_NAME,GUID,DATE_LOCK) VALUES ({0},{1},{2},{3},{4},GETDATE())";

                oDataObjectProvider = new claDataObjectProvider(dataBase.DataConnection);
                oCommand = oDataObjectProvider.NewDataCommand();
                // The GUID is wrapped in braces. The Guid string constructor used in f_Get_Lock
                // accepts that form.
                strSQL = string.Format(strSQL, 1, oDataObjectProvider.SQLvalue(claEnumAcces.GetDescription(p_Typelock)), 0, oDataObjectProvider.SQLvalue(_strNomClient), oDataObjectProvider.SQLvalue("{" + _oBag.P_GUID.ToString() + "}"));

                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteNonQuery() == false)
                    return false;

                // Clears every queued notification once the lock is placed. In client mode this
                // does nothing.
                f_Efface_Notifications(); 

            }
            catch
            {
                return false;
            }
            finally
            {
                oCommand = null;
            }

            return true;
        }

        /// <summary>
        /// Skipped with a true result when there is no planning or provider, which covers every
        /// client-mode instance. The type is stored as its integer value and the user is the
        /// planning's current user.
        /// </summary>
        private bool f_Notification(eTypeNotification p_TypeNotification)
        {

            string strSQL;
            claDataCommand oCommand = null;

            if (_oPlanning == null || _oPlanning.DataProvider == null)
                return true;

            try
            {


                // The batch takes the next ID as MAX + 1, so an empty table gives ID 1 and a table
                // whose highest ID is 7 gives 8.
                strSQL = @"DECLARE @ID INT;  SELECT @ID = ISNULL(MAX([ID_NOTIFICATION]),0) FROM [SYS_NOTIFICATION] ;  SET @ID = @ID +1;  INSERT INTO SYS_NOTIFICATION  (ID_NOTIFICATION,TYPE_NOTIFICATION,DATE_NOTIFICATION,ID_USER,GUID)  VALUES (@ID,{0},GETDATE(),{1},{2});";

                oCommand = _oPlanning.DataProvider.NewDataCommand();
                strSQL = string.Format(strSQL, Convert.ToInt32(p_TypeNotification), _oPlanning.Utilisateur_Courant.Identifiant, _oPlanning.DataProvider.SQLvalue("{" + _oBag.P_GUID.ToString() + "}"));

                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteNonQuery() == false)
                    return false;


            }
            catch 
            {
                return false;
            }
            finally
            {
                oCommand = null;
            }

            return true;
        }

        /// <summary>
        /// Reads only the first row of SYS_LOCK. No row resets _LockCourant to a new claLock.
        /// Returns true in both cases and false only on an exception, which leaves the previous
        /// _LockCourant untouched.
        /// </summary>
        private bool f_Get_Lock(claDataBasePlanning p_dataBase)
        {
            string strSQL;

            claDataReader oReader = null;
            claLock oLock;

            try
            {

                strSQL = "SELECT ID_LOCK,TYPE_LOCK,ID_USER,MACHINE_NAME,GUID,DATE_LOCK FROM SYS_LOCK ";

                oLock = new claLock();

                oReader = new claDataObjectProvider(p_dataBase.DataConnection).NewDataReader();
                oReader.CommandText = strSQL;

 
                if (oReader.ExecuteReader() == true && oReader.HasRows == true)
                {
                   oReader.Read();
                   oLock.Id_Lock = oReader.GetInt32(0);
                   // SetByDescription takes a System.Enum by ref, so the value is boxed, possibly
                   // replaced, then cast back. A description matching no member keeps the new
                   // claLock's existing type.
                   System.Enum enuTypeLock = oLock.Type_Lock;
                   this.SetByDescription(ref enuTypeLock, oReader.GetString(1));oLock.Type_Lock = (eTypeLock)enuTypeLock;
                   oLock.Id_User = oReader.GetInt32(2);
                   oLock.Nom_Machine = oReader.GetString(3);
                   oLock.Guid = new Guid(oReader.GetString(4));
                   oLock.Date_Lock = oReader.GetDateTime(5);
                   _LockCourant = oLock;
                   oReader.Close();

                }
                else
                   _LockCourant = new claLock();

                return true;

            }
            catch 
            {
                return false;
            }
            finally
            {
                oReader = null;
            }
          
        }

        /// <summary>
        /// Stamps DATE_LOCK_KEEPALIVE on the row whose ID was last read into _LockCourant. It
        /// prefers the client provider and otherwise uses the planning provider.
        /// </summary>
        private bool f_Update_KeepALive_Lock()
        {
            string strSQL;
            claDataCommand oCommand = null;

            try
            {

                strSQL = "UPDATE SYS_LOCK SET DATE_LOCK_KEEPALIVE = GETDATE() WHERE ID_LOCK=" + _LockCourant.Id_Lock.ToString();

                if (_oDataObjectProvider == null)
                    oCommand = _oPlanning.DataProvider.NewDataCommand();
                else
                    oCommand = _oDataObjectProvider.NewDataCommand();

                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteNonQuery() == false)
                    return false;


            }
            catch 
            {
                return false;
            }
            finally
            {
                oCommand = null;
            }
            return true;
        }

        /// <summary>
        /// Deletes the single lock row with ID 1, whoever owns it. Ownership is checked by the
        /// callers. Notifications are cleared before the release notice is posted, so the
        /// Liberation_Lock row survives and other sessions can see it.
        /// </summary>
        private bool f_Supprime_Lock(claDataBasePlanning p_dataBase)
        {
            string strSQL;
            claDataObjectProvider oDataObjectProvider;
            claDataCommand oCommand;

            try
            {

                strSQL = "DELETE FROM SYS_LOCK WHERE ID_LOCK = 1";

                oDataObjectProvider = new claDataObjectProvider(p_dataBase.DataConnection);
                oCommand = oDataObjectProvider.NewDataCommand();
                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteNonQuery() == false)
                    return false;

                f_Efface_Notifications();
                f_Notification(eTypeNotification.Liberation_Lock);

            }
            catch 
            {
                return false;
            }
            finally
            {

            }
            return true;
            }

        /// <summary>
        /// One batch computes the next ID as MAX + 1, inserts the session row, and returns the ID
        /// through ExecuteScalar. A failed scalar leaves intSession at 0 and marks the start as
        /// failed. In client mode the user is 0. Both flags start at 0 and the error message is
        /// empty.
        /// </summary>
        private bool f_Demarrage_Session(claDataBasePlanning p_dataBase, eTypeSession p_eTypeSession)
        {
            string strSQL;
            int intSession = 0;
            claDataCommand oCommand = null;
            claDataObjectProvider oDataProvider = null;

            try
            {

                strSQL = @"DECLARE @ID INT;  SELECT @ID = ISNULL(MAX([ID_SESSION]),0) FROM [SYS_SESSION] ;  SET @ID = @ID +1;  INSERT INTO [SYS_SESSION]  ([ID_SESSION] ,[TYPE_SESSION] ,[ID_USER] ,[MACHINE_NAME] ,[FLAG_SESSION_TERMINEE] ,[FLAG_SESSION_TERMINEE_EN_ERREUR] ,[MESSAGE_ERREUR] ,[DATE_DEBUT] ,[DATE_DERNIERE_SAUVEGARDE] ,[DATE_DERNIER_IMPORT] ,[DATE_FIN])  VALUES ( @ID,{0},{1},{2},{3},{4},{5},GETDATE(),NULL,NULL,NULL); SELECT @ID ;";
                oDataProvider = new claDataObjectProvider(p_dataBase.DataConnection);

                oCommand = oDataProvider.NewDataCommand();
                strSQL = string.Format(strSQL, (int)p_eTypeSession, (_oPlanning != null ? _oPlanning.Utilisateur_Courant.Identifiant : 0), oDataProvider.SQLvalue(_strNomClient), 0, 0, oDataProvider.SQLvalue(""));

                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteScalar() == true)
                    intSession = Convert.ToInt32(oCommand.Result);

                if (intSession == 0)
                {
                    _IntSessionCourante = 0;
                    return false;
                }
                else
                {
                    _IntSessionCourante = intSession;
                    // Starting the watermark at the server's start time makes
                    // f_Get_Liste_Notifications ignore notifications posted before this session
                    // began.
                    _dteDateLectureNotification = f_Date_Serveur(p_dataBase);
                }

            }
            catch 
            {
                return false;
            }
            finally
            {
                oCommand = null;
            }

            return true;
        }

        /// <summary>
        /// Sets the end time, the finished flag and the error flag, with true stored as 1 and false
        /// as 0, together with the message. With no positive session it does nothing and returns
        /// true.
        /// </summary>
        private bool f_Termine_Session(bool p_blnErreur, string p_strErreur, claDataBasePlanning p_dataBase)
        {

            try
            {

                if (_IntSessionCourante > 0)
                {
                    string p_strSQL;
                    claDataObjectProvider oDataObjectProvider;

                    oDataObjectProvider = new claDataObjectProvider(p_dataBase.DataConnection);

                    p_strSQL = string.Format("UPDATE SYS_SESSION SET DATE_FIN = GETDATE() ,FLAG_SESSION_TERMINEE = 1 " + "  ,FLAG_SESSION_TERMINEE_EN_ERREUR = {1} ,MESSAGE_ERREUR = {2} WHERE ID_SESSION = {0}", _IntSessionCourante, Convert.ToInt32(p_blnErreur), oDataObjectProvider.SQLvalue(p_strErreur));

                    claDataCommand oCommand = oDataObjectProvider.NewDataCommand();
                    oCommand.CommandText = p_strSQL;
                    if (oCommand.ExecuteNonQuery() == false)
                        return false;
                }

            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Walks every value of the enum's type and keeps the last one whose description equals
        /// p_Description, with null treated as an empty string. The foreach casts each value to
        /// int, which throws InvalidCastException for an enum with another underlying type.
        /// </summary>
        public void SetByDescription(ref System.Enum p_Enum, string p_Description)
        {
            System.Enum oEnum = null;
            oEnum = (System.Enum)Activator.CreateInstance(p_Enum.GetType());

            foreach (int item in Enum.GetValues(p_Enum.GetType()))
            {
                oEnum = (System.Enum)Enum.ToObject(p_Enum.GetType(), item);
                if ((claEnumAcces.GetDescription(oEnum) ?? "") == (p_Description ?? ""))
                    p_Enum = oEnum;
            }
        }


        /// <summary>
        /// In server mode it needs a planning object with a file. If the planning has no connection
        /// yet, its own initialisation runs and the flag is set false, so the matching close will
        /// close it. A ready connection is marked as already open, and any other is opened and
        /// marked as ours.
        /// </summary>
        private bool f_Ouverture_Connection()
        {
            if (_blnOuvrirBase == false)
                return true;

            try
            {
                if (_oPlanning == null)
                    return false;
                if (_oPlanning.FileInfo == null)
                    return false;

                if (_oPlanning.DataConnection == null)
                {
                    _oPlanning.InitialiserDataBasePanning();

                    _blnConnectionOuverte = false;
                }
                else
                {
                    if (_oPlanning.DataConnection.IsReady() == true)
                    {
                        _blnConnectionOuverte = true;
                    }
                    else
                    {
                        _blnConnectionOuverte = false;

                        if ((_oPlanning.DataConnection.Open() == false))
                            return false;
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
        /// Closes the planning connection only when f_Ouverture_Connection opened it or when
        /// p_blnForcer is set. Returns false in server mode when planning or file are missing.
        /// </summary>
        private bool f_Fermeture_Connection(bool p_blnForcer = false)
        {
            if (_blnOuvrirBase == false)
                return true;

            try
            {
                if (_oPlanning == null)
                    return false;
                if (_oPlanning.FileInfo == null)
                    return false;
                if ((_blnConnectionOuverte == false || p_blnForcer == true) && _oPlanning.DataConnection != null)
                    _oPlanning.DataConnection.Close();
            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Appends a newline plus the text to MEMO_SESSION of the current session. It uses the
        /// planning provider when present, otherwise the client provider.
        /// </summary>
        private bool f_Update_Memo_Session(string p_strNewLine)
        {
            try
            {
                if (_IntSessionCourante > 0)
                {
                    string strSQL;
                    claDataCommand oCommand;

                    strSQL = string.Format(" UPDATE SYS_SESSION SET MEMO_SESSION = MEMO_SESSION + {1} WHERE ID_SESSION = {0};", _IntSessionCourante, SqlTools.PrepareString(System.Environment.NewLine + p_strNewLine, true));

                    if (_oPlanning != null)
                        oCommand = _oPlanning.DataProvider.NewDataCommand();
                    else
                        oCommand = _oDataObjectProvider.NewDataCommand();

                    oCommand.CommandText = strSQL;
                    if (oCommand.ExecuteNonQuery() == false)
                        return false;
                }
            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// The caller's date is first set to local Now. With a running session it becomes the
        /// server time captured in a SMALLDATETIME, which SQL Server rounds to the minute. In
        /// client mode, _oPlanning being null makes the catch return false.
        /// </summary>
        private bool f_Set_Date_Import([Optional()] ref DateTime p_DteResult)
        {
            p_DteResult = DateTime.Now;
            try
            {

                if (_IntSessionCourante > 0)
                {
                    string strSQL;
                    claDataCommand oCommand;

                    strSQL = string.Format("DECLARE @DTE SMALLDATETIME;" + " SET @DTE = GETDATE();" + " UPDATE SYS_SESSION SET DATE_DERNIER_IMPORT = @DTE WHERE ID_SESSION = {0};" + " SELECT @DTE", _IntSessionCourante);
                    oCommand = _oPlanning.DataProvider.NewDataCommand();
                    oCommand.CommandText = strSQL;
                    if (oCommand.ExecuteScalar() == false)
                        return false;

                    p_DteResult = Convert.ToDateTime(oCommand.Result);
                }
            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Adds one to NB_IMPORTS of the current session. It needs the planning provider, so in
        /// client mode it returns false through the catch.
        /// </summary>
        private bool f_Update_Nb_Imports()
        {
            try
            {

                if (_IntSessionCourante > 0)
                {
                    string strSQL;
                    claDataCommand oCommand;

                    strSQL = string.Format(" UPDATE SYS_SESSION SET NB_IMPORTS = NB_IMPORTS + 1 WHERE ID_SESSION = {0};", _IntSessionCourante);
                    oCommand = _oPlanning.DataProvider.NewDataCommand();
                    oCommand.CommandText = strSQL;
                    if (oCommand.ExecuteNonQuery() == false)
                        return false;


                }
            }
            catch 
            {
                return false;
            }
            return true;
        }

        private bool f_Set_Date_Sauvegarde([Optional()] ref DateTime p_DteResult)
        {
            p_DteResult = DateTime.Now;
            try
            {

                if (_IntSessionCourante > 0)
                {
                    string strSQL;
                    claDataCommand oCommand;

                    strSQL = string.Format(
                        "DECLARE @DTE SMALLDATETIME;" 
                        + " SET @DTE = GETDATE();" 
                        + " UPDATE SYS_SESSION SET DATE_DERNIERE_SAUVEGARDE = GETDATE() WHERE ID_SESSION = {0}; SELECT @DTE;", 
                        _IntSessionCourante);
                    oCommand = _oPlanning.DataProvider.NewDataCommand();
                    oCommand.CommandText = strSQL;
                    if (oCommand.ExecuteScalar() == false)
                        return false;

                    p_DteResult = Convert.ToDateTime(oCommand.Result);

                }
            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Adds one to NB_SAUVEGARDES of the current session through the planning provider; without
        /// a session it returns true and does nothing.
        /// </summary>
        private bool f_Update_Nb_Sauvegardes()
        {
            try
            {
                if (_IntSessionCourante > 0)
                {
                    string strSQL;
                    claDataCommand oCommand;

                    strSQL = string.Format(" UPDATE SYS_SESSION SET NB_SAUVEGARDES = NB_SAUVEGARDES + 1 WHERE ID_SESSION = {0};", _IntSessionCourante);
                    oCommand = _oPlanning.DataProvider.NewDataCommand();
                    oCommand.CommandText = strSQL;
                    if (oCommand.ExecuteNonQuery() == false)
                        return false;


                }
            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Compare la date de modification de la base avec la dernière date de sauvegarde connue
        /// </summary>
        private bool f_Test_Date_Modification()
        {

            // Reads the Date_Modification key from SYS_REGISTRE. The first call only records that
            // date and returns false. An equal date returns false, and a newer date is recorded
            // and returns true. A recorded date later than the database's throws, and the catch
            // turns that into false.
            string strSQL;
            claDataCommand oCommand;
            DateTime dteDateModification = DateTime.MinValue;

            try
            {


                strSQL = string.Format(" SELECT VALEUR FROM  SYS_REGISTRE " + " WHERE CHAPITRE = {0} AND SOUS_CHAPITRE = {1} " + " AND CLE = {2} ", _oPlanning.DataProvider.SQLvalue(claEnumAcces.GetDescription(eChapitreSysRegistre.Information_Base)), _oPlanning.DataProvider.SQLvalue(claEnumAcces.GetDescription(eSousChapitreSysRegistre_Information.Information_Base)), _oPlanning.DataProvider.SQLvalue(claEnumAcces.GetDescription(eCleSysRegistre_Information_Base.Date_Modification)));
                oCommand = _oPlanning.DataProvider.NewDataCommand();
                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteScalar() == false)
                    return false;

                dteDateModification = Convert.ToDateTime(oCommand.Result);

                if (_dteDateSauvegarde == DateTime.MinValue)
                {
                    _dteDateSauvegarde = dteDateModification;
                    return false;
                }

                if (_dteDateSauvegarde == dteDateModification)
                    return false;

                if (_dteDateSauvegarde < dteDateModification)
                {
                    _dteDateSauvegarde = dteDateModification;
                    return true;
                }

                if (_dteDateSauvegarde > dteDateModification)
                    throw new Exception("Internal error : The current backup date is greater than the once stored in the database");

            }
            catch 
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Asks the server for GETDATE() so session dates, memos and notification watermarks share
        /// the server clock. Returns DateTime.MinValue on any failure.
        /// </summary>
        private DateTime f_Date_Serveur(claDataBasePlanning p_dataBase)
        {

            string strSQL;
            claDataObjectProvider oDataObjectProvider;
            claDataCommand oCommand;
            DateTime dteResult = DateTime.MinValue;

            try
            {

                oDataObjectProvider = new claDataObjectProvider(p_dataBase.DataConnection);

                strSQL = " SELECT GETDATE()";

                oCommand = oDataObjectProvider.NewDataCommand();
                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteScalar() == false)
                    return dteResult;

                dteResult = Convert.ToDateTime(oCommand.Result);
            }
            catch 
            {
                return dteResult;
            }

            return dteResult;

        }

        /// <summary>
        /// Deletes every notification row, including those posted by other sessions. Returns true
        /// without a query when there is no planning provider.
        /// </summary>
        private bool f_Efface_Notifications()
        {

            string strSQL;
            claDataCommand oCommand = null;

            if (_oPlanning == null || _oPlanning.DataProvider == null)
                return true;

            try
            {


                strSQL = "DELETE FROM SYS_NOTIFICATION";

                oCommand = _oPlanning.DataProvider.NewDataCommand();

                oCommand.CommandText = strSQL;
                if (oCommand.ExecuteNonQuery() == false)
                    return false;


            }
            catch 
            {
                return false;
            }
            finally
            {
                oCommand = null;
            }

            return true;
        }

        private bool f_Get_Liste_Notifications(claDataBasePlanning p_dataBase)
        {

            string strSQL;

            claDataReader oReader = null;

            try
            {

                // The query uses >=, so a row stamped exactly at the watermark time is returned
                // again on the next read. Rows carrying this bag's GUID are excluded.
                strSQL = "SELECT TYPE_NOTIFICATION,ID_USER,DATE_NOTIFICATION " + " FROM SYS_NOTIFICATION WHERE DATE_NOTIFICATION >= {0} AND GUID <> {1}";

                // DateTime.MinValue lies below the range of SQL datetime, so an unset watermark is
                // replaced by SqlDateTime.MinValue to query the whole table.
                if (_dteDateLectureNotification == DateTime.MinValue)
                    _dteDateLectureNotification = System.Data.SqlTypes.SqlDateTime.MinValue.Value;

                claDataObjectProvider oDataObjectProvider = new claDataObjectProvider(p_dataBase.DataConnection);
                oReader = oDataObjectProvider.NewDataReader();
                strSQL = string.Format(
                    strSQL,
                    oDataObjectProvider.SQLvalue(_dteDateLectureNotification),
                    oDataObjectProvider.SQLvalue(("{" + _oBag.P_GUID.ToString()) + "}"));
                // Cleared before the query, so after a failure the list is empty or holds only the
                // rows read before the error.
                _colNotifications.Clear();
                oReader.CommandText = strSQL;
                if (oReader.ExecuteReader() == true && oReader.HasRows == true)
                {
                    while (oReader.Read() == true)
                    {
                        claLigneNotification notif = new claLigneNotification();
                        notif.Type_Notification = oReader.GetInt16(0);
                        notif.Id_User = oReader.GetInt32(1);
                        notif.Date_Notification = oReader.GetDateTime(2);
                        _colNotifications.Add(notif);
                    }

                    // The watermark moves only when rows were read. The new value is the server
                    // time after reading, which skips any row posted between the query and this
                    // call.
                    _dteDateLectureNotification = f_Date_Serveur(p_dataBase);

                }

            }
            catch
            {
                return false;
            }
            finally
            {
                if (oReader != null)
                {
                    oReader.Close();
                }
                oReader = null;
            }

            return true;
        }

        #endregion

    }
}
