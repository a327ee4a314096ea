/*
 * Keeps a run's history in a SQL Server session database through an Entity Framework context: it
 * opens or creates that database, records a Session row for the current run, and lets callers add
 * environments, treatments, tasks, links, OF-task pairs, DREFs, entities, IPs, calendars, actions
 * and requests under it. When the database can't be reached, _blnEntityActif stays false and the
 * methods fall back to building objects in memory and returning empty lists, zero counts or
 * default values. Ajouter_Traitement has to run before the per-treatment Ajouter_* methods,
 * because they copy its ID_Traitement. Between BeginTransaction and ValideTransaction or
 * CancelTransaction, per-type dictionaries stop duplicates, and they are cleared when the
 * transaction ends. Filtered reads compile Filter lists through ExpressionBuilder and apply the
 * predicate in memory, and the purge methods remove whole session trees, children first.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Xml.Serialization;
using AppConnect;
using AppConnect.Generique;
using ObvaLio;
using WelvoMex.Entity;
using Action = WelvoMex.Entity.Action;

namespace WelvoMex.Sessions
{
    /// <summary>
    /// The XmlType attribute and the public parameterless constructor let XmlSerializer handle this
    /// class under the name "Sessions". initInstance stores the instance it builds in a static
    /// field, and getInstance hands that instance back.
    /// </summary>
    [XmlType("Sessions")]
    public class claSessionsManagment
    {
        #region SingleTon

        /// <summary>
        /// Holds the instance built by the latest initInstance call; it is null before the first
        /// call and after a call whose constructor threw.
        /// </summary>
        private static claSessionsManagment _staSession;
        /// <summary>
        /// Supplies the SQL server and database names, the progress display, localized texts and
        /// the application log; the constructor taking a claAppConnect dereferences it right away,
        /// so that constructor needs a non-null argument.
        /// </summary>
        private claAppConnect _oAppConnect;
        /// <summary>
        /// The Session row recorded for this run; Ajouter_SessionEnvironnement and Ajouter_Demande
        /// copy its ID_Session, and f_getSessionEnvironnement searches its Session_Environnement
        /// collection.
        /// </summary>
        private Session _oLastSession;

        /// <summary>
        /// Entity Framework context on the session database; it is only touched when
        /// _blnEntityActif is true, and Supprimer_Base sets it to null after deleting the database.
        /// </summary>
        private DPCSessions _DPCSession;
        #endregion

        #region Varriables

        /// <summary>
        /// At most one open database transaction; BeginTransaction creates it only when this is
        /// null, and commit or rollback set it back to null.
        /// </summary>
        private DbContextTransaction _oTransaction;
        /// <summary>
        /// Set only in the constructor: true once the context was built; every database access in
        /// this class is gated on it.
        /// </summary>
        private bool _blnEntityActif;
        /// <summary>
        /// Tasks created in the current transaction, keyed by task code alone, so the same code
        /// under another Traitement returns the cached Tache.
        /// </summary>
        private Dictionary<string, Tache> _dicTaches;
        /// <summary>
        /// OF-task pairs of the current transaction keyed by (OF code, task code); the Traitement
        /// is not part of the key.
        /// </summary>
        private Dictionary<Tuple<String, String>, OF_Tache> _dicOFTaches;
        /// <summary>
        /// Entities of the current transaction keyed by (entity number, entity code).
        /// </summary>
        private Dictionary<Tuple<Int32, String>, Entite> _dicEntites;
        /// <summary>
        /// DREF rows of the current transaction keyed by (DREF number, DREF code).
        /// </summary>
        private Dictionary<Tuple<Int32, String>, DREF> _dicDREF;
        /// <summary>
        /// IP rows of the current transaction keyed by (IP number cast to int, task code).
        /// </summary>
        private Dictionary<Tuple<Int32, String>, IP> _dicIP;
        /// <summary>
        /// Links of the current transaction keyed by (source task code, destination task code); the
        /// duration is not part of the key.
        /// </summary>
        private Dictionary<Tuple<String, String>, Lien> _dicLien;
        /// <summary>
        /// Calendar rows of the current transaction keyed by (machine, calendar type, reference
        /// date); Code and Traitement are not part of the key.
        /// </summary>
        private Dictionary<Tuple<String, String, DateTime>, Calendrier> _dicCalendrier;

        #endregion

        #region Constructeur

        /// <summary>
        /// Replaces the stored instance on every call. If the constructor throws, the stored
        /// instance is cleared and null is returned, so getInstance also yields null afterwards.
        /// The constructor catches most database errors itself and still completes with Actif
        /// false, so a non-null result does not by itself mean the database is reachable.
        /// </summary>
        public static claSessionsManagment initInstance(claAppConnect p_oConnect)
        {
            try
            {
                _staSession = new claSessionsManagment(p_oConnect);
            }
            catch (Exception)
            {
                _staSession = null;
                return null;
            }

            return _staSession;
        }

        /// <summary>
        /// Creates nothing; returns null until initInstance has succeeded.
        /// </summary>
        public static claSessionsManagment getInstance()
        {
            return _staSession;
        }

        /// <summary>
        /// True only when the constructor managed to build the session context; when false, the
        /// Ajouter_* methods return objects that are never stored.
        /// </summary>
        public bool Actif
        {
            get { return _blnEntityActif; }
        }

        #endregion

        #region Properties

        #region AppConnect
        /// <summary>
        /// Swapping AppConnect later does not reopen the database; _DPCSession keeps the connection
        /// opened in the constructor.
        /// </summary>
        public AppConnect.claAppConnect AppConnect
        {
            get { return _oAppConnect; }
            set
            {
                if (_oAppConnect != value)
                    _oAppConnect = value;
            }
        }
        #endregion AppConnect

        #region Derniere Session

        /// <summary>
        /// Excluded from XML serialization and read-only; it changes only through Ajouter_Session.
        /// </summary>
        [XmlIgnore]
        public Session LastSession
        {
            get { return _oLastSession; }
        }

        #endregion

        #region Constructeurs

        /// <summary>
        /// Leaves AppConnect null and the database inactive, so an object built this way works
        /// purely in memory; XmlSerializer needs this public parameterless constructor. The first
        /// five caches start with room for 1000 entries.
        /// </summary>
        public claSessionsManagment()
        {
            _oAppConnect = null;
            _oLastSession = null;

            _dicTaches = new Dictionary<string, Tache>(1000);
            _dicEntites = new Dictionary<Tuple<int, string>, Entite>(1000);
            _dicIP = new Dictionary<Tuple<int, string>, IP>(1000);
            _dicLien = new Dictionary<Tuple<string, string>, Lien>(1000);
            _dicDREF = new Dictionary<Tuple<int, string>, DREF>(1000);
            _dicOFTaches = new Dictionary<Tuple<string, string>, OF_Tache>();
            _dicCalendrier = new Dictionary<Tuple<string, string, DateTime>, Calendrier>();
            _blnEntityActif = false;
        }

        /// <summary>
        /// Runs the parameterless constructor first so the caches exist, then shows progress, makes
        /// the session folder, opens or creates the database, and finally records this run's
        /// Session.
        /// </summary>
        public claSessionsManagment(claAppConnect p_AppConnect)
            : this()
        {
            _oAppConnect = p_AppConnect;

            //Ajouter  une progression pour la creation de la session.
            _oAppConnect.Bag.Progression.ModifierProgression1(0,
                _oAppConnect.Bag.Local.GetText(Asy.IdRes, "txtClaSession.005" /*Début session*/,
                    "txtStrClaSession.384" /* Création de la session*/));

            // The folder path comes from getRepertoireSessions and is created before any database
            // work.
            f_Creer_Dossier_Session();

            #region Creation de la base de session

            //Creation de la base et de ses structures si elle n'existe pas.
            if (!String.IsNullOrWhiteSpace(_oAppConnect.Serveur_SQL))
            {
                try
                {
                    // First attempt to open the session database, with the last GetSqlConnection
                    // argument set to false.
                    _DPCSession =
                        new DPCSessions(
                            DPCSessions.GetSqlConnection(_oAppConnect.Serveur_SQL + @"\", _oAppConnect.NomBase_Session, false));

                    // The flag becomes true only on this path or its retry in the general catch
                    // below.
                    if (_DPCSession == null)
                    {
                        _oAppConnect.AjouterJournalApplication(_oAppConnect.Bag.Local.GetText(Asy.IdRes,
                                "txtStrClaSession.385" /* Erreur de lecture dans la base de session*/,
                                "txtClaSession.006" /* Retour du contexte EF null, Création de la session impossible*/), false);
                        _blnEntityActif = false;
                    }
                    else
                    {
                        _blnEntityActif = true;
                    }
                }
                catch (System.Data.SqlClient.SqlException sqlE)
                {
                    // A SqlException is logged twice, as localized text and then as the raw
                    // message, and is not retried.
                    _oAppConnect.AjouterJournalApplication(_oAppConnect.Bag.Local.GetText(Asy.IdRes,
                            "txtStrClaSession.386",
                            "txtClaSession.007" /*Erreur d'accès à la base de session, Création de la session impossible*/),
                        false);
                    _oAppConnect.AjouterJournalApplication(sqlE.Message, false);
                    _blnEntityActif = false;
                }
                catch (Exception e)
                {
                    /*Verifier si la base de donnee existe ou non */
                    try
                    {
                        // Any other exception leads to one second attempt with the last argument
                        // set to true; if that also throws, only the localized text is logged and
                        // ex.Message is dropped.
                        _DPCSession =
                            new DPCSessions(DPCSessions.GetSqlConnection(
                                _oAppConnect.Serveur_SQL + @"\", _oAppConnect.NomBase_Session, true));
                        if (_DPCSession == null)
                        {
                            _oAppConnect.AjouterJournalApplication(_oAppConnect.Bag.Local.GetText(Asy.IdRes,
                                    "txtStrClaSession.385",
                                    "txtClaSession.006" /* Retour du contexte EF null, Création de la session impossible*/),
                                false);
                            _blnEntityActif = false;
                        }
                        else
                        {
                            _blnEntityActif = true;
                        }
                    }
                    catch (Exception ex)
                    {
                        _oAppConnect.AjouterJournalApplication(_oAppConnect.Bag.Local.GetText(Asy.IdRes,
                                "txtStrClaSession.386",
                                "txtClaSession.007" /*Erreur d'accès à la base de session, Création de la session impossible*/),
                            false);
                        _blnEntityActif = false;
                    }

                }

            }
            else
            {
                // With a blank server name no connection is tried, and the object carries on in
                // memory only.
                _oAppConnect.AjouterJournalApplication(_oAppConnect.Bag.Local.GetText(Asy.IdRes,
                        "txtStrClaSession.387",
                        "txtClaSession.008" /* Le serveur SQL n'est pas renseigné pour la base de session*/), false);
                _blnEntityActif = false;
            }

            #endregion Creation de la base de session

            #region Creation de la session en cours

            if (_blnEntityActif)
            {
                // Runs only on an active context; if it throws, the exception leaves the
                // constructor, so initInstance returns null.
                _DPCSession.SaveChanges();
            }

            // Runs in both modes, and Ajouter_Session returns its Session even when saving fails,
            // so LastSession is set whenever the constructor returns normally.
            _oLastSession = Ajouter_Session();

            #endregion Creation de la session en cours
        }

        #endregion  Constructeurs

        #endregion Properties

        #region BaseSession

        /// <summary>
        /// Returns true when the database was dropped or when there was nothing to drop because the
        /// context is inactive; any exception gives false and the context stays as it was.
        /// </summary>
        public Boolean Supprimer_Base()
        {
            _oAppConnect.Bag.Progression.ModifierProgression1(0,
                _oAppConnect.Bag.Local.GetText(Asy.IdRes,
                    "txtClaSession.009" /*Suppression de la base de session*/,
                    "txtStrClaSession.388" /*Suppression de la base de session*/));

            try
            {
                if (_blnEntityActif)
                {
                    // Switching to single-user first closes other connections, because SQL Server
                    // refuses to drop a database that is still in use.
                    SetUpToDelete();
                    _DPCSession.Database.Delete();
                    // The context is disposed and cleared after the drop; _blnEntityActif is not
                    // changed here.
                    _DPCSession.Dispose();
                    _DPCSession = null;
                }
            }
            catch (Exception e)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// SQL Server cannot run ALTER DATABASE inside a user transaction, hence
        /// DoNotEnsureTransaction. ROLLBACK IMMEDIATE rolls back and disconnects other sessions at
        /// once. The name is bracket-quoted, with each "]" doubled, so a name such as ab]c becomes
        /// [ab]]c].
        /// </summary>
        public void SetUpToDelete()
        {
            if (_blnEntityActif)
                _DPCSession.Database.ExecuteSqlCommand(TransactionalBehavior.DoNotEnsureTransaction,
                    String.Format(@"ALTER DATABASE [{0}] SET SINGLE_USER WITH ROLLBACK IMMEDIATE",
                        _DPCSession.Database.Connection.Database.Replace("]", "]]")));
        }

        #endregion BaseSession

        #region Session

        /// <summary>
        /// Removes sessions whose Date_Fin is strictly earlier than p_dteEpuration; an inactive
        /// context counts as success.
        /// </summary>
        public Boolean Supprimer_Session(DateTime p_dteEpuration)
        {
            if (!_blnEntityActif)
                return true;

            try
            {
                // The query is materialized with ToList first, so removing items does not change a
                // query that is still being read.
                var actualEntities = _DPCSession.Sessions.Where(x => x.Date_Fin < p_dteEpuration)
                        .ToList();
                foreach (Session item in actualEntities)
                {
                    _DPCSession.Sessions.Remove(item);
                }

                // Sauvegarde is called without p_blnThrowError, so a failing save is swallowed and
                // the method still returns true; only errors from the query or Remove give false.
                Sauvegarde();
            }
            catch (Exception e)
            {
                return false;
            }

            return true;
        }

        #endregion session

        #region Transactions

        /// <summary>
        /// Calling it again while a transaction is open does nothing and returns true. With an
        /// inactive context it also returns true, and no transaction exists.
        /// </summary>
        public bool BeginTransaction()
        {
            if (_blnEntityActif)
            {
                try
                {
                    if (_oTransaction == null)
                    {
                        // The transaction is bound to the context's connection, so every
                        // SaveChanges on this context, including those inside the Ajouter_*
                        // methods, runs in it until ValideTransaction or CancelTransaction.
                        _oTransaction = _DPCSession.Database.BeginTransaction();
                    }
                }
                catch (Exception e)
                {
                    return false;
                }
            }
            
            return true;
        }

        /// <summary>
        /// Saves pending changes, commits the open transaction if there is one, and empties all
        /// caches.
        /// </summary>
        public bool ValideTransaction()
        {
            if (_blnEntityActif)
            {
                try
                {
                    // A failing save is rethrown before the commit, so the transaction stays open
                    // and the caches keep their entries, and the caller can still call
                    // CancelTransaction.
                    _DPCSession.SaveChanges();
                }
                catch (Exception)
                {
                    throw;
                }
                try
                {
                    // The loop body sets _oTransaction to null, so it runs at most once; with no
                    // open transaction the save above is the only write.
                    while (_oTransaction != null)
                    {
                        _oTransaction.Commit();
                        _oTransaction.Dispose();
                        _oTransaction = null;
                    }

                    // Clearing the caches here means the next transaction starts empty, and
                    // Ajouter_* calls check the database or create new objects again.
                    _dicDREF.Clear();
                    _dicEntites.Clear();
                    _dicIP.Clear();
                    _dicLien.Clear();
                    _dicTaches.Clear();
                    _dicOFTaches.Clear();
                    _dicCalendrier.Clear();
                }
                catch (Exception e)
                {
                    // If Commit throws, false is returned, and _oTransaction and the caches keep
                    // their state.
                    return false;
                }

                return true;
            }

            // With an inactive context, committing simply means forgetting the cached objects.
            _dicDREF.Clear();
            _dicEntites.Clear();
            _dicIP.Clear();
            _dicLien.Clear();
            _dicTaches.Clear();
            _dicOFTaches.Clear();
            _dicCalendrier.Clear();

            return true;
        }

        /// <summary>
        /// Rolls back the open transaction, if any, and empties all caches; returns false only when
        /// rollback or dispose throws.
        /// </summary>
        public bool CancelTransaction()
        {
            if (_blnEntityActif)
            {
                try
                {
                    if (_oTransaction != null)
                    {
                        // Rollback undoes every database write since BeginTransaction, including
                        // the immediate saves made by Ajouter_Traitement and Ajouter_Demande.
                        _oTransaction.Rollback();
                        _oTransaction.Dispose();
                        _oTransaction = null;
                    }

                    _dicDREF.Clear();
                    _dicEntites.Clear();
                    _dicIP.Clear();
                    _dicLien.Clear();
                    _dicTaches.Clear();
                    _dicOFTaches.Clear();
                    _dicCalendrier.Clear();
                }
                catch (Exception e)
                {
                    return false;
                }
            }
            
            // This clear is the only one that runs when the context is inactive; after a
            // successful active path it repeats the clear above.
            _dicDREF.Clear();
            _dicEntites.Clear();
            _dicIP.Clear();
            _dicLien.Clear();
            _dicTaches.Clear();
            _dicOFTaches.Clear();
            _dicCalendrier.Clear();

            return true;
        }

        /// <summary>
        /// By default a failing save is swallowed silently; pass true to get the exception. With an
        /// inactive context the method does nothing.
        /// </summary>
        public void Sauvegarde(bool p_blnThrowError = false)
        {
            if(_blnEntityActif)
            {
                try
                {
                    // DetectChanges runs first so that edits to tracked entities are picked up
                    // even if automatic change detection is turned off on the context.
                    _DPCSession.ChangeTracker.DetectChanges();
                    _DPCSession.SaveChanges();
                }
                catch (Exception e)
                {
                    if (p_blnThrowError)
                        throw;
                }
            }
        }

        /// <summary>
        /// Reload overwrites the entity's in-memory values with the database values, so unsaved
        /// edits to that entity are lost; with an inactive context nothing changes.
        /// </summary>
        public void Refresh(Object entity)
        {
            if (_blnEntityActif)
                _DPCSession.Entry(entity).Reload();
        }

        #endregion Transactions

        #region Ajout des elements

        /// <summary>
        /// Builds the Session for the current user and machine and, when active, saves it at once
        /// so the row exists before Ajouter_SessionEnvironnement and Ajouter_Demande read its
        /// ID_Session.
        /// </summary>
        public Session Ajouter_Session()
        {
            Session sess = new Session();
            try
            {
                sess.Date_Debut = DateTime.Now;
                // Within this class Date_Fin is set only here, to the same moment as Date_Debut;
                // Supprimer_Session and the purge compare against this value.
                sess.Date_Fin = DateTime.Now;
                sess.Login = Environment.UserName;
                sess.Machine = Environment.MachineName;
                sess.Parametres = String.Empty;
                sess.Type_Session = 0;

                if (_blnEntityActif)
                {
                    _DPCSession.Sessions.Add(sess);
                    _DPCSession.SaveChanges();
                }
                // Only a Session that reached this line becomes LastSession.
                _oLastSession = sess;

                return _oLastSession;
            }
            catch (Exception e)
            {
                // On failure the error is logged and the unsaved Session is returned, but
                // _oLastSession keeps its previous value.
                _oAppConnect.AjouterJournalApplication(e.Message, false);
                
                return sess;
            }
        }

        /// <summary>
        /// Looks up the Session_Environnement of LastSession for this environment and creates it
        /// only when none exists; when active, the new row is saved at once.
        /// </summary>
        public Session_Environnement Ajouter_SessionEnvironnement(long p_IdEnvironnement)
        {
            Session_Environnement Sess_Env = f_getSessionEnvironnement(p_IdEnvironnement);

            // An ID of 0 counts as missing. With an inactive context nothing is saved and the ID
            // is never set, so each call builds a new object.
            if (Sess_Env == null || Sess_Env.ID_Session_Environnement == 0)
            {
                Sess_Env = new Session_Environnement();
                Sess_Env.ID_Environnement = p_IdEnvironnement;
                // Requires LastSession to be set, which the connecting constructor provides.
                Sess_Env.ID_Session = _oLastSession.ID_Session;

                if (_blnEntityActif)
                {
                    _DPCSession.Session_Environnement.Add(Sess_Env);
                    _DPCSession.SaveChanges();
                }

                return Sess_Env;
            }

            return Sess_Env;
        }

        /// <summary>
        /// Creates a Traitement under this run's Session_Environnement for the environment,
        /// creating that environment link first when needed.
        /// </summary>
        public Traitement Ajouter_Traitement(long p_IdEnvironnement, long p_IdConfiguration)
        {
            var sessEnvironnement =
                _oLastSession.Session_Environnement.Where(x => x.ID_Environnement == p_IdEnvironnement).FirstOrDefault();
            if (sessEnvironnement == null)
                sessEnvironnement = Ajouter_SessionEnvironnement(p_IdEnvironnement);

            Traitement trait = new Traitement();
            // With an inactive context the environment link was never saved, so this ID keeps its
            // default value.
            trait.ID_Session_Environnement = sessEnvironnement.ID_Session_Environnement;
            trait.ID_Configuration = p_IdConfiguration;
            trait.Debut_Traitement = DateTime.Now;

            if (_blnEntityActif)
            {
                _DPCSession.Traitements.Add(trait);
                // Saved at once so the row and its ID_Traitement exist before Ajouter_Tache,
                // Ajouter_Lien and the other child methods copy that ID.
                _DPCSession.SaveChanges();
            }
            return trait;
        }

        /// <summary>
        /// Returns the cached Tache when this task code was already added in the current
        /// transaction. Otherwise it caches the new Tache and adds it to the context without
        /// saving; it reaches the database on Sauvegarde or ValideTransaction.
        /// </summary>
        public Tache Ajouter_Tache(Traitement p_Traitement, String p_IdTache)
        {
            Tache tache = new Tache();
            tache.COD_Tache = p_IdTache;
            tache.ID_Traitement = p_Traitement.ID_Traitement;
            // The check uses the code alone, so the cached Tache keeps the ID_Traitement of the
            // first call.
            if (_dicTaches.ContainsKey(p_IdTache))
                return _dicTaches[p_IdTache];
            _dicTaches.Add(p_IdTache, tache);
            if (_blnEntityActif)
            {
                _DPCSession.Taches.Add(tache);
            }
            return tache;
        }

        /// <summary>
        /// Returns the cached Lien for an already seen (source, destination) pair, so a later
        /// call's duration is ignored; a new Lien is added to the context without saving.
        /// </summary>
        public Lien Ajouter_Lien(Traitement p_Traitement, String p_IdSource, String p_IdDestination, int p_intDuree)
        {
            Lien lien = new Lien();
            lien.COD_Tache_Source = p_IdSource;
            lien.COD_Tache_Destination = p_IdDestination;
            lien.ID_Traitement = p_Traitement.ID_Traitement;
            lien.Duree = p_intDuree;
            Tuple<string, string> cle = new Tuple<string, string>(p_IdSource, p_IdDestination);
            if (_dicLien.ContainsKey(cle))
                return _dicLien[cle];
            _dicLien.Add(cle, lien);
            if (_blnEntityActif)
            {
                _DPCSession.Liens.Add(lien);
            }

            return lien;
        }

        /// <summary>
        /// When active, an already saved row with the same Traitement, task code and OF code is
        /// returned first; unsaved rows from this transaction are caught by the cache instead.
        /// </summary>
        public OF_Tache Ajouter_OfTache(Traitement p_Traitement, String p_IdTache, String p_strCodeOF)
        {
            #region Les variables

            Traitement m_Traitement = p_Traitement;
            String m_IdTache = p_IdTache;
            String m_strCodeOF = p_strCodeOF;

            #endregion Les variables

            #region Les ajoutes

            OF_Tache ofTache = new OF_Tache();
            ofTache.COD_TACHE = m_IdTache;
            ofTache.COD_OF = m_strCodeOF;
            ofTache.ID_Traitement = m_Traitement.ID_Traitement;
            if (_blnEntityActif)
            {
                // The lambda runs on the DbSet as a queryable, so Entity Framework turns it into
                // SQL and only matching rows are loaded.
                List<OF_Tache> lstOfTache =
                    _DPCSession.OF_Taches.Where(
                        x =>
                            x.ID_Traitement == m_Traitement.ID_Traitement && x.COD_TACHE == m_IdTache &&
                            x.COD_OF == m_strCodeOF).ToList();

                if (lstOfTache != null && lstOfTache.Count > 0)
                    return lstOfTache[0];
            }

            // The cache ignores the Traitement: within one transaction the same OF and task under
            // another Traitement returns the first object.
            Tuple<string, string> cle = new Tuple<string, string>(m_strCodeOF, m_IdTache);
            if (_dicOFTaches.ContainsKey(cle))
                return _dicOFTaches[cle];
            _dicOFTaches.Add(cle, ofTache);

            if (_blnEntityActif)
            {
                _DPCSession.OF_Taches.Add(ofTache);
            }

            #endregion Les ajoutes

            return ofTache;
        }

        /// <summary>
        /// Same lookup order as Ajouter_OfTache: a saved row with this Traitement, number and code,
        /// then the transaction cache, then a new DREF added without saving.
        /// </summary>
        public DREF Ajouter_DREF(Traitement p_Traitement, int p_intNumDREF, String p_strCodeDREF)
        {
            #region Les variables

            Traitement m_Traitement = p_Traitement;
            int m_intNumDREF = p_intNumDREF;
            String m_strCodeDREF = p_strCodeDREF;

            #endregion Les variables

            #region Les ajoutes

            DREF dref = new DREF();
            dref.ID_Traitement = m_Traitement.ID_Traitement;
            dref.NUM_DREF = m_intNumDREF;
            dref.COD_DREF = m_strCodeDREF;

            if (_blnEntityActif)
            {
                List<DREF> lstDREF = _DPCSession.DREFs.Where(x => x.ID_Traitement == m_Traitement.ID_Traitement
                                                                  && x.NUM_DREF == m_intNumDREF
                                                                  && x.COD_DREF == m_strCodeDREF).ToList();

                if (lstDREF != null && lstDREF.Count > 0)
                    return lstDREF[0];
            }

            // The cache ignores the Traitement, so within one transaction the same number and code
            // under another Traitement return the first DREF.
            Tuple<int, string> cle = new Tuple<int, string>(m_intNumDREF, m_strCodeDREF);
            if (_dicDREF.ContainsKey(cle))
                return _dicDREF[cle];
            _dicDREF.Add(cle, dref);

            if (_blnEntityActif)
            {
                _DPCSession.DREFs.Add(dref);
            }

            #endregion Les ajoutes

            return dref;
        }

        /// <summary>
        /// Checks the database for an exact match on all five values, then the transaction cache,
        /// then adds a new Calendrier without saving.
        /// </summary>
        public Calendrier Ajouter_CAL(Traitement p_Traitement, String p_strIDMachine, String p_strTypeCAL,
                                      DateTime p_dteDateReference, String p_strCode)
        {
            #region Les variables

            Traitement m_Traitement = p_Traitement;
            String m_strIDMachine = p_strIDMachine;
            String m_strTypeCAL = p_strTypeCAL;
            DateTime m_dteDateReference = p_dteDateReference;
            String m_strCode = p_strCode;

            #endregion Les variables

            #region Les ajoutes

            Calendrier cal = new Calendrier();
            cal.ID_Traitement = m_Traitement.ID_Traitement;
            cal.ID_Machine = m_strIDMachine;
            cal.ID_Type = m_strTypeCAL;
            cal.Date_Reference = m_dteDateReference;
            cal.Code = m_strCode;
            if (_blnEntityActif)
            {
                List<Calendrier> lstCal =
                    _DPCSession.Calendriers.Where(
                        x => x.ID_Traitement == m_Traitement.ID_Traitement
                             && x.ID_Machine == m_strIDMachine
                             && x.ID_Type == m_strTypeCAL
                             && x.Date_Reference == m_dteDateReference
                             && x.Code == m_strCode).ToList();

                if (lstCal != null && lstCal.Count > 0)
                    return lstCal[0];
            }

            // Code is not in the key. Example: adding machine M, type T, date D with code "A" and
            // then with code "B" in one transaction finds no saved row for "B" and returns the
            // cached "A" calendar.
            Tuple<string, string, DateTime> cle = new Tuple<string, string, DateTime>(m_strIDMachine, m_strTypeCAL,
                                                                                       m_dteDateReference);
            if (_dicCalendrier.ContainsKey(cle))
                return _dicCalendrier[cle];
            _dicCalendrier.Add(cle, cal);

            #endregion Les ajoutes

            if (_blnEntityActif)
                _DPCSession.Calendriers.Add(cal);

            return cal;
        }


        /// <summary>
        /// Same lookup order as Ajouter_DREF, keyed by entity number and code.
        /// </summary>
        public Entite Ajouter_Entite(Traitement p_Traitement, int p_intNumEntite, String p_strCodeEntite)
        {
            #region Les variables

            Traitement m_Traitement = p_Traitement;
            int m_intNumEntite = p_intNumEntite;
            String m_strCodeEntite = p_strCodeEntite;

            #endregion Les variables

            #region Les ajoutes

            Entite entite = new Entite();
            entite.ID_Traitement = m_Traitement.ID_Traitement;
            entite.Num_Entite = m_intNumEntite;
            entite.COD_Entite = m_strCodeEntite;
            if (_blnEntityActif)
            {
                // Only an active context rejects a blank code, with null; in memory a blank code
                // still yields an Entite.
                if (String.IsNullOrWhiteSpace(m_strCodeEntite))
                    return null;

                List<Entite> lstEntite = _DPCSession.Entites.Where(x => x.ID_Traitement == m_Traitement.ID_Traitement
                                                                        && x.Num_Entite == m_intNumEntite
                                                                        && x.COD_Entite == m_strCodeEntite).ToList();

                if (lstEntite != null && lstEntite.Count > 0)
                    return lstEntite[0];
            }

            // The cache ignores the Traitement, so within one transaction the same number and code
            // under another Traitement return the first Entite.
            Tuple<int, string> cle = new Tuple<int, string>(m_intNumEntite, m_strCodeEntite);
            if (_dicEntites.ContainsKey(cle))
                return _dicEntites[cle];
            _dicEntites.Add(cle, entite);

            if (_blnEntityActif)
            {
                _DPCSession.Entites.Add(entite);
            }

            #endregion Les ajoutes

            return entite;
        }

        /// <summary>
        /// Unlike the other child methods, IP has no database lookup: only the transaction cache
        /// stops duplicates.
        /// </summary>
        public IP Ajouter_IP(Traitement p_Traitement, Int64 p_lngNumIP, String p_strIDTache)
        {
            IP ip = new IP();
            ip.ID_Traitement = p_Traitement.ID_Traitement;
            ip.COD_Tache = p_strIDTache;
            ip.ID_IP = p_lngNumIP;

            // The key holds the number cast to int, which in the default unchecked context keeps
            // only its low 32 bits, so numbers outside the Int32 range share keys with those bits.
            Tuple<Int32, String> cle = new Tuple<int, string>((int)p_lngNumIP, p_strIDTache);
            if (_dicIP.ContainsKey(cle))
                return _dicIP[cle];
            _dicIP.Add(cle, ip);

            if (_blnEntityActif)
            {
                _DPCSession.IPs.Add(ip);
            }

            return ip;
        }

        #endregion
        
        #region Action

        /// <summary>
        /// Records an action of the given element and action types for this run's environment link
        /// and adds it without saving.
        /// </summary>
        public Action Ajouter_Action(long p_lngIdEnvironnement, eTypeElement p_Element, eTypeAction p_Action)
        {
            // Ajouter_SessionEnvironnement either finds or creates the environment link, so an
            // action never lacks one.
            var sessEnvironnement = Ajouter_SessionEnvironnement(p_lngIdEnvironnement);

            Action act = new Action();
            act.Date_Action = DateTime.Now;
            act.ID_Session_Environnement = sessEnvironnement.ID_Session_Environnement;
            act.Num_Element = (long)p_Element;
            act.Num_Action = (long)p_Action;

            if (_blnEntityActif)
            {
                _DPCSession.Actions.Add(act);

                // Find resolves the lookup rows whose keys are the enum values, checking tracked
                // entities before querying; it gives null when no such row exists.
                act.Type_Element = _DPCSession.Type_Element.Find((long)p_Element);
                act.Type_Action = _DPCSession.Type_Action.Find((long)p_Action);
            }

            return act;
        }

        #endregion

        #region Demande

        /// <summary>
        /// Returns null without storing anything when the code is blank, or when an active database
        /// already has a pending request that covers this one. Otherwise it removes pending task
        /// requests that an OF request replaces and saves the new request. With an inactive context
        /// the request is built but not stored.
        /// </summary>
        public Demande Ajouter_Demande(long p_lngIdEnvironnement, eTypeDemande p_eDemande, eTypeEtendu p_eEtendue,
                                       String p_strCode)
        {
            #region Les variables

            long m_lngIdEnvironnement = p_lngIdEnvironnement;
            eTypeDemande m_eDemande = p_eDemande;
            eTypeEtendu m_eEtendue = p_eEtendue;
            String m_strCode = p_strCode;

            #endregion Les variables

            List<Filter> lstFiltres = new List<Filter>();
            Filter filVar = new Filter();

            #region Modif

            //test de valeur de code vide.
            if (String.IsNullOrWhiteSpace(m_strCode))
                return null;

            #endregion

            #region Les ajoutes

            Demande dem = new Demande();

            // The request belongs to this run's Session through LastSession.
            dem.ID_Session = _oLastSession.ID_Session;
            dem.ID_Environnement = m_lngIdEnvironnement;
            dem.TypeDemande = m_eDemande;
            dem.TypeEtendue = m_eEtendue;
            dem.Code = m_strCode;
            dem.EstTraiter = false;
            dem.Date_Demande = DateTime.Now;

            if (_blnEntityActif)
            {
                // With eTypeDemande.Aucune the type filter is left out, so any pending request of
                // any type with the same environment, scope and code blocks a new one.
                if (getListeDemandes(m_lngIdEnvironnement, eTypeDemande.Aucune, m_eEtendue, m_strCode).Count > 0)
                    return null;

                //Traitement Si nous avons un OF supprimer les taches dans les Regeneration
                if (m_eEtendue == eTypeEtendu.OF)
                {
                    // Finds the tasks of this OF; the environment id is matched against
                    // ID_Session_Environnement.
                    lstFiltres.Clear();
                    filVar = new Filter();
                    filVar.Operation = Op.Equals;
                    filVar.PropertyName = "COD_OF";
                    filVar.Value = m_strCode;
                    lstFiltres.Add(filVar);

                    filVar = new Filter();
                    filVar.Operation = Op.Equals;
                    filVar.PropertyName = "ID_Session_Environnement";
                    filVar.Value = m_lngIdEnvironnement;
                    lstFiltres.Add(filVar);

                    var lstTaches = getListeTachesParOF(lstFiltres);
                    foreach (OF_Tache taches in lstTaches)
                    {
                        // A regeneration request on the OF removes every pending request on its
                        // tasks; any other OF request removes only their pending regeneration
                        // requests. Example: OF "A" with tasks T1 and T2 and pending requests on
                        // T1 of both types; a regeneration on "A" removes both, another type
                        // removes only the regeneration one.
                        if (m_eDemande == eTypeDemande.Regeneration)
                        {
                            var lstDemandesOF = getListeDemandes(m_lngIdEnvironnement, eTypeDemande.Aucune,
                                                                 eTypeEtendu.Tache, taches.COD_TACHE);
                            foreach (Demande demande in lstDemandesOF)
                            {
                                _DPCSession.Demandes.Remove(demande);
                            }
                        }
                        else
                        {
                            var lstDemandesTache = getListeDemandes(m_lngIdEnvironnement, eTypeDemande.Regeneration,
                                                                    eTypeEtendu.Tache, taches.COD_TACHE);
                            foreach (Demande demande in lstDemandesTache)
                            {
                                _DPCSession.Demandes.Remove(demande);
                            }
                        }
                    }
                }
                else
                {
                    // For a task request, a pending request on the task's OF already covers it, so
                    // null is returned.
                    var strCodeOF = getCodeOF_parTache(m_lngIdEnvironnement, m_strCode);
                    if (getListeDemandes(m_lngIdEnvironnement, eTypeDemande.Aucune, eTypeEtendu.OF, strCodeOF).Count > 0)
                        return null;
                }

                // This one save writes the new request together with the removals made above.
                _DPCSession.Demandes.Add(dem);
                _DPCSession.SaveChanges();
            }

            #endregion Les ajoutes

            return dem;
        }

        /// <summary>
        /// Deletes and saves at once; returns false on any exception and true with an inactive
        /// context.
        /// </summary>
        public Boolean SupprimerAction(Action p_Action)
        {
            try
            {
                if (_blnEntityActif)
                {
                    _DPCSession.Actions.Remove(p_Action);
                    _DPCSession.SaveChanges();
                }
            }
            catch (Exception e)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Deletes and saves at once; returns false on any exception and true with an inactive
        /// context.
        /// </summary>
        public Boolean Supprime_Demande(Demande p_Demande)
        {
            try
            {
                if (_blnEntityActif)
                {
                    _DPCSession.Demandes.Remove(p_Demande);
                    _DPCSession.SaveChanges();
                }
            }
            catch (Exception e)
            {
                return false;
            }

            return true;
        }

        #endregion Demande

        #region Epurer_Historique Environnement

        /// <summary>
        /// Purges sessions older than the configured day count, with everything below them, and
        /// saves once at the end; errors are swallowed without logging.
        /// </summary>
        public void Epuration_Historique_Environnement()
        {
            List<Session> lstSessions = null;

            try
            {
                if (_blnEntityActif)
                {
                    DateTime dateRef = DateTime.Now.Date;
                    // Example: with getNbJoursSession returning 30, the cutoff is midnight 30 days
                    // before today, and only sessions whose Date_Fin is earlier than that are
                    // purged.
                    var dteRef = dateRef.AddDays(-global::AppConnect.claAppConnect.Instance().getNbJoursSession());
                    lstSessions = f_getSessions(dteRef);

                    var nbJours = lstSessions.Count;
                    double i = 0;

                    // Walking from the last index down keeps the remaining indexes valid even if
                    // removals shrink the collections being walked.
                    for (int s = lstSessions.Count - 1; s >= 0; s--)
                    {
                        Session session = lstSessions[s];
                        if (!claGlobalInfo.ModeBatch)
                        {
                            i++;
                            // Percentage of sessions handled so far: with 4 sessions the bar shows
                            // 25, 50, 75 and 100.
                            short val = (short)((i / nbJours) * 100);
                            global::AppConnect.claAppConnect.Instance()
                                .Bag.Progression.ModifierProgression1(val,
                                                                      global::AppConnect.claAppConnect.Instance()
                                                                          .Bag.Local.GetText(Asy.IdRes,
                                                                                             "txtClaSessionsDataLayer.229" /* Suppression de l'historique de l'environnement*/,
                                                                                             "txtStrClaSessionsDataLayer.112" /*Preparation de la suppression*/));
                        }
                        // Children go first: each treatment's tasks, OF-task pairs, entities, IPs,
                        // DREFs, links and requests, then the treatment, then the environment
                        // link's actions.
                        foreach (Session_Environnement Se in session.Session_Environnement)
                        {
                            for (int t = Se.Traitements.Count - 1; t >= 0; t--)
                            {
                                // Each index reads from a fresh ToList copy of the navigation
                                // collection rather than from the live collection.
                                Traitement traitement = Se.Traitements.ToList()[t];

                                for (int i1 = traitement.Taches.Count - 1; i1 >= 0; i1--)
                                {
                                    Tache itemInd = traitement.Taches.ToList()[i1];
                                    _DPCSession.Taches.Remove(itemInd);
                                }
                                for (int i2 = traitement.OF_Taches.Count - 1; i2 >= 0; i2--)
                                {
                                    OF_Tache itemInd = traitement.OF_Taches.ToList()[i2];
                                    _DPCSession.OF_Taches.Remove(itemInd);
                                }
                                for (int i3 = traitement.Entites.Count - 1; i3 >= 0; i3--)
                                {
                                    Entite itemInd = traitement.Entites.ToList()[i3];
                                    _DPCSession.Entites.Remove(itemInd);
                                }
                                for (int i4 = traitement.IPs.Count - 1; i4 >= 0; i4--)
                                {
                                    IP itemInd = traitement.IPs.ToList()[i4];
                                    _DPCSession.IPs.Remove(itemInd);
                                }
                                for (int i5 = traitement.DREFs.Count - 1; i5 >= 0; i5--)
                                {
                                    DREF itemInd = traitement.DREFs.ToList()[i5];
                                    _DPCSession.DREFs.Remove(itemInd);
                                }
                                for (int i6 = traitement.Liens.Count - 1; i6 >= 0; i6--)
                                {
                                    Lien itemInd = traitement.Liens.ToList()[i6];
                                    _DPCSession.Liens.Remove(itemInd);
                                }
                                for (int i7 = traitement.Demandes.Count - 1; i7 >= 0; i7--)
                                {
                                    Demande itemInd = traitement.Demandes.ToList()[i7];
                                    _DPCSession.Demandes.Remove(itemInd);
                                }

                                _DPCSession.Traitements.Remove(traitement);
                            }

                            for (int i8 = Se.Actions.Count - 1; i8 >= 0; i8--)
                            {
                                Action itemInd = Se.Actions.ToList()[i8];
                                _DPCSession.Actions.Remove(itemInd);
                            }
                        }

                        //Il faut supprimer la session elle meme.
                        _DPCSession.Session_Environnement.RemoveRange(session.Session_Environnement);
                        // The environment links are removed just before their session, after all
                        // their children.
                        _DPCSession.Sessions.Remove(session);
                    }
                }
                // The final 100% is shown whether or not anything was purged, as long as no
                // exception came first.
                if (!claGlobalInfo.ModeBatch)
                {
                    global::AppConnect.claAppConnect.Instance()
                        .Bag.Progression.ModifierProgression1(100,
                                                              global::AppConnect.claAppConnect.Instance()
                                                                  .Bag.Local.GetText(Asy.IdRes,
                                                                                     "txtClaSessionsDataLayer.229" /* Suppression de l'historique de l'environnement*/,
                                                                                     "txtStrClaSessionsDataLayer.117" /*Suppression fin*/));
                }

                // All queued deletes are written by this one save, inside Entity Framework's own
                // transaction unless one from BeginTransaction is open.
                _DPCSession.SaveChanges();
            }
            catch (Exception e)
            {
                // The exception is caught and dropped, and the caller gets no sign of failure.
                var rr = e.Message;
                return;
            }
            
            return;
        }
        
        /// <summary>
        /// Deletes every Session_Environnement of the environment across all sessions, with its
        /// children, and returns false on any exception.
        /// </summary>
        public bool Supprimer_Historique_Environnement(long p_lngIdEnvironnement)
        {
            List<Session_Environnement> lstSessionEnv = null;

            try
            {
                if (_blnEntityActif)
                {
                    lstSessionEnv = f_getListSessionEnvironnement(p_lngIdEnvironnement);
                    for (int a = lstSessionEnv.Count - 1; a >= 0; a--)
                    {
                        Session_Environnement Se = lstSessionEnv[a];

                        for (int t = Se.Traitements.Count - 1; t >= 0; t--)
                        {
                            Traitement traitement = Se.Traitements.ToList()[t];

                            for (int i1 = traitement.Taches.Count - 1; i1 >= 0; i1--)
                            {
                                Tache itemInd = traitement.Taches.ToList()[i1];
                                _DPCSession.Taches.Remove(itemInd);
                            }
                            for (int i2 = traitement.OF_Taches.Count - 1; i2 >= 0; i2--)
                            {
                                OF_Tache itemInd = traitement.OF_Taches.ToList()[i2];
                                _DPCSession.OF_Taches.Remove(itemInd);
                            }
                            for (int i3 = traitement.Entites.Count - 1; i3 >= 0; i3--)
                            {
                                Entite itemInd = traitement.Entites.ToList()[i3];
                                _DPCSession.Entites.Remove(itemInd);
                            }
                            for (int i4 = traitement.IPs.Count - 1; i4 >= 0; i4--)
                            {
                                IP itemInd = traitement.IPs.ToList()[i4];
                                _DPCSession.IPs.Remove(itemInd);
                            }
                            for (int i5 = traitement.DREFs.Count - 1; i5 >= 0; i5--)
                            {
                                DREF itemInd = traitement.DREFs.ToList()[i5];
                                _DPCSession.DREFs.Remove(itemInd);
                            }
                            for (int i6 = traitement.Liens.Count - 1; i6 >= 0; i6--)
                            {
                                Lien itemInd = traitement.Liens.ToList()[i6];
                                _DPCSession.Liens.Remove(itemInd);
                            }
                            for (int i7 = traitement.Demandes.Count - 1; i7 >= 0; i7--)
                            {
                                Demande itemInd = traitement.Demandes.ToList()[i7];
                                _DPCSession.Demandes.Remove(itemInd);
                            }

                            _DPCSession.Traitements.Remove(traitement);
                        }

                        for (int i = Se.Actions.Count - 1; i >= 0; i--)
                        {
                            Action itemInd = Se.Actions.ToList()[i];
                            _DPCSession.Actions.Remove(itemInd);
                        }

                        // The children are saved before their environment link is removed, so they
                        // leave the database before the parent row; the link removals are written
                        // by the final save.
                        _DPCSession.SaveChanges();
                        _DPCSession.Session_Environnement.Remove(Se);
                    }
                }

                // Writes the removals of the environment links queued in the loop.
                _DPCSession.SaveChanges();
            }
            catch (Exception e)
            {
                var rr = e.Message;

                return false;
            }
            
            return true;
        }

        #endregion Epurer_Historique Environnement

        #region Méthodes de récuperation des informations.

        #region 1 Objet

        /// <summary>
        /// With an inactive context the id is ignored and this run's Session is returned.
        /// </summary>
        public Session getSession(Int64 p_lngIdSession)
        {
            if (_blnEntityActif)
                return _DPCSession.Sessions.Find(p_lngIdSession);

            return _oLastSession;
        }

        /// <summary>
        /// Returns the OF code of the first OF-task pair for this task in this treatment, or an
        /// empty string when there is none or the context is inactive.
        /// </summary>
        public String getOFTache(String p_strCodTacheSource, Int64 p_idTraitement)
        {
            String strOF = String.Empty;

            if (_blnEntityActif)
            {
                var of_Tache = _DPCSession.OF_Taches
                                          .Where(x => x.ID_Traitement == p_idTraitement &&
                                                      x.COD_TACHE == p_strCodTacheSource)
                                          .FirstOrDefault();
                if (of_Tache != null)
                    strOF = of_Tache.COD_OF;
            }

            return strOF;
        }

        /// <summary>
        /// Translated to SQL, so only the links leaving this task in this treatment are loaded; an
        /// empty list when inactive.
        /// </summary>
        public List<Lien> getListeLiensSortants(String p_strCodTacheSource, Int64 p_lngIdTraitement)
        {
            List<Lien> lstLiens = null;

            if (_blnEntityActif)
                lstLiens =
                    _DPCSession.Liens.Where(
                        x => x.ID_Traitement == p_lngIdTraitement && x.COD_Tache_Source == p_strCodTacheSource).ToList();
            else
                lstLiens = new List<Lien>();

            return lstLiens;
        }

        #endregion

        #region Collections

        /// <summary>
        /// The Filter list is compiled into a delegate, so Where runs in memory after every Session
        /// row has been loaded; an empty filter list returns all rows.
        /// </summary>
        public List<Session> getListeSessions(List<Filter> p_lstFiltres)
        {
            List<Session> lstSessionsCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Session>(p_lstFiltres);
                    var func = expr.Compile();
                    lstSessionsCol = _DPCSession.Sessions.Where(func).ToList();
                }
                else
                {
                    lstSessionsCol = _DPCSession.Sessions.AsEnumerable().ToList();
                }
            }
            else
            {
                return new List<Session>();
            }
            
            return lstSessionsCol;

        }

        /// <summary>
        /// Same pattern as getListeSessions for Session_Environnement rows: compiled filters
        /// applied in memory, all rows when none are given.
        /// </summary>
        public List<Session_Environnement> getListeSessionEnvironnements(List<Filter> p_lstFiltres)
        {
            List<Session_Environnement> lstSessionEnvCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Session_Environnement>(p_lstFiltres);
                    var func = expr.Compile();
                    lstSessionEnvCol = _DPCSession.Session_Environnement.Where(func).ToList();
                }
                else
                {
                    lstSessionEnvCol = _DPCSession.Session_Environnement.AsEnumerable().ToList();
                }
            }
            else
            {
                return new List<Session_Environnement>();
            }

            return lstSessionEnvCol;
        }

        /// <summary>
        /// Same pattern for Action rows, with an empty list when inactive.
        /// </summary>
        public List<Action> getListeActions(List<Filter> p_lstFiltres)
        {
            List<Action> lstActionCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Action>(p_lstFiltres);
                    var func = expr.Compile();
                    lstActionCol = _DPCSession.Actions.Where(func).ToList();
                }
                else
                {
                    lstActionCol = _DPCSession.Actions.AsEnumerable().ToList();
                }
            }
            else
            {
                return new List<Action>();
            }

            return lstActionCol;
        }

        /// <summary>
        /// A null expression from ExpressionBuilder means no filtering; any exception is written to
        /// the application log and an empty list is returned.
        /// </summary>
        public List<Traitement> getListeTraitements(List<Filter> p_lstFiltres)
        {
            List<Traitement> lstTraitementCol = null;

            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        var expr = ExpressionBuilder.GetExpression<Traitement>(p_lstFiltres);
                        if (expr != null)
                        {
                            var func = expr.Compile();
                            lstTraitementCol = _DPCSession.Traitements.Where(func).ToList();
                        }
                        else
                        {
                            lstTraitementCol = _DPCSession.Traitements.AsEnumerable().ToList();
                        }
                    }
                    else
                    {
                        lstTraitementCol = _DPCSession.Traitements.AsEnumerable().ToList();
                    }
                }
                else
                {
                    return new List<Traitement>();
                }
            }
            catch (Exception ex)
            {
                this.AppConnect.AjouterJournalApplication("getListeConfigurations : " + ex.Message, false);
                return new List<Traitement>();
            }

            return lstTraitementCol;
        }

        /// <summary>
        /// Returns the highest ID_Traitement whose ID_Session_Environnement equals the given id, or
        /// -1 when there is none or the context is inactive. Example: IDs 12, 40 and 7 give 40.
        /// </summary>
        public long getDernierTraitementEnvironement(long p_lngIdEnvironnement)
        {
            #region Variables

            List<Filter> lstFiltres = new List<Filter>();
            Filter filVar = new Filter();

            filVar = new Filter();
            filVar.Operation = Op.Equals;
            filVar.PropertyName = "ID_Session_Environnement";
            filVar.Value = p_lngIdEnvironnement;
            lstFiltres.Add(filVar);

            List<Traitement> lstTraitements = null;
            long ID_Traitement = -1;

            #endregion Variables

            if (_blnEntityActif)
            {
                var expr = ExpressionBuilder.GetExpression<Traitement>(lstFiltres);
                if (expr != null)
                {
                    var func = expr.Compile();

                    lstTraitements = _DPCSession.Traitements
                                                .Where(func)
                                                .OrderByDescending(t => t.ID_Traitement)
                                                .ToList();

                    if (lstTraitements.Count > 0)
                        ID_Traitement = lstTraitements[0].ID_Traitement;
                }
            }

            return ID_Traitement;
        }

        /// <summary>
        /// Paging applies only when filters produce an expression: p_intFrom rows are skipped and
        /// p_intTo is the number of rows taken, not an end index. Example: 500 and 500 give rows
        /// 501 to 1000 in enumeration order, since nothing sorts them. A negative p_intFrom or a
        /// p_intTo of 0 or less returns every match.
        /// </summary>
        public List<Tache> getListeTaches(List<Filter> p_lstFiltres, int p_intFrom = 0, int p_intTo = 500)
        {
            List<Tache> lstTacheCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Tache>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();

                        //Cela permet un pagiantion des informations dans le flux.
                        if (p_intFrom >= 0 && p_intTo > 0)
                        {
                            lstTacheCol = _DPCSession.Taches.Where(func).Skip(p_intFrom).Take(p_intTo).ToList();
                        }
                        else
                        {
                            lstTacheCol = _DPCSession.Taches.Where(func).ToList();
                        }
                    }
                    else
                    {
                        #region Pas d'expression

                        // Without an expression the whole table is returned and paging is ignored.
                        lstTacheCol = _DPCSession.Taches.AsEnumerable().ToList();

                        #endregion Pas d'expression
                    }
                }
                else
                {
                    #region Pas de filtre

                    // With no filters the whole table is returned and paging is ignored.
                    lstTacheCol = _DPCSession.Taches.AsEnumerable().ToList();

                    #endregion Pas de filtre
                }
            }
            else
            {
                return new List<Tache>();
            }
            
            return lstTacheCol;
        }

        /// <summary>
        /// With filters the rows are loaded and counted in memory; with no filters or no expression
        /// Count runs in the database over the whole table.
        /// </summary>
        public long getNbTaches(List<Filter> p_lstFiltres)
        {
            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Tache>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();
                        return _DPCSession.Taches.Where(func).Count();
                    }

                    return _DPCSession.Taches.Count();
                }

                return _DPCSession.Taches.Count();
            }

            return 0;
        }

        /// <summary>
        /// Same paging and fallback rules as getListeTaches, applied to IP rows.
        /// </summary>
        public List<IP> getListeIps(List<Filter> p_lstFiltres, int p_intFrom = 0, int p_intTo = 500)
        {
            List<IP> lstIPsCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<IP>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();

                        //Cela permet un pagiantion des informations dans le flux.
                        if (p_intFrom >= 0 && p_intTo > 0)
                        {
                            lstIPsCol = _DPCSession.IPs.Where(func).Skip(p_intFrom).Take(p_intTo).ToList();
                        }
                        else
                        {
                            lstIPsCol = _DPCSession.IPs.Where(func).ToList();
                        }
                    }
                    else
                    {
                        #region Pas d'expression

                        lstIPsCol = _DPCSession.IPs.AsEnumerable().ToList();

                        #endregion Pas d'expression
                    }
                }
                else
                {
                    #region Pas de filtre

                    lstIPsCol = _DPCSession.IPs.AsEnumerable().ToList();

                    #endregion Pas de filtre
                }
            }
            else
            {
                return new List<IP>();
            }

            return lstIPsCol;
        }

        /// <summary>
        /// Same counting rules as getNbTaches, applied to IP rows.
        /// </summary>
        public long getNbIPs(List<Filter> p_lstFiltres)
        {
            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<IP>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();
                        return _DPCSession.IPs.Where(func).Count();
                    }

                    return _DPCSession.IPs.Count();
                }

                return _DPCSession.IPs.Count();
            }

            return 0;
        }

        /// <summary>
        /// Same paging and fallback rules as getListeTaches, applied to DREF rows.
        /// </summary>
        public List<DREF> getListeDREFs(List<Filter> p_lstFiltres, int p_intFrom = 0, int p_intTo = 500)
        {
            List<DREF> lstDREFCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<DREF>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();

                        //Cela permet un pagiantion des informations dans le flux.
                        if (p_intFrom >= 0 && p_intTo > 0)
                        {
                            lstDREFCol = _DPCSession.DREFs.Where(func).Skip(p_intFrom).Take(p_intTo).ToList();
                        }
                        else
                        {
                            lstDREFCol = _DPCSession.DREFs.Where(func).ToList();
                        }
                    }
                    else
                    {
                        #region Pas d'expression

                        lstDREFCol = _DPCSession.DREFs.AsEnumerable().ToList();

                        #endregion Pas d'expression
                    }
                }
                else
                {
                    #region Pas de filtre

                    lstDREFCol = _DPCSession.DREFs.AsEnumerable().ToList();

                    #endregion Pas de filtre
                }
            }
            else
            {
                return new List<DREF>();
            }

            return lstDREFCol;
        }

        /// <summary>
        /// Same counting rules as getNbTaches, applied to DREF rows.
        /// </summary>
        public long getNbDREFs(List<Filter> p_lstFiltres)
        {
            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<DREF>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();
                        return _DPCSession.DREFs.Where(func).Count();
                    }

                    return _DPCSession.DREFs.Count();
                }

                return _DPCSession.DREFs.Count();
            }

            return 0;
        }

        /// <summary>
        /// Same paging and fallback rules as getListeTaches, applied to Entite rows.
        /// </summary>
        public List<Entite> getListeEntites(List<Filter> p_lstFiltres, int p_intFrom = 0, int p_intTo = 500)
        {
            List<Entite> lstEntitesCol = null;

            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Entite>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();

                        //Cela permet un pagiantion des informations dans le flux.
                        if (p_intFrom >= 0 && p_intTo > 0)
                        {
                            lstEntitesCol = _DPCSession.Entites.Where(func).Skip(p_intFrom).Take(p_intTo).ToList();
                        }
                        else
                        {
                            lstEntitesCol = _DPCSession.Entites.Where(func).ToList();
                        }
                    }
                    else
                    {
                        #region Pas d'expression

                        lstEntitesCol = _DPCSession.Entites.AsEnumerable().ToList();

                        #endregion Pas d'expression
                    }
                }
                else
                {
                    #region Pas de filtre

                    lstEntitesCol = _DPCSession.Entites.AsEnumerable().ToList();

                    #endregion Pas de filtre
                }
            }
            else
            {
                return new List<Entite>();
            }

            return lstEntitesCol;
        }

        /// <summary>
        /// Same counting rules as getNbTaches, applied to Entite rows.
        /// </summary>
        public long getNbEntites(List<Filter> p_lstFiltres)
        {
            if (_blnEntityActif)
            {
                if (p_lstFiltres.Count > 0)
                {
                    var expr = ExpressionBuilder.GetExpression<Entite>(p_lstFiltres);
                    if (expr != null)
                    {
                        var func = expr.Compile();
                        return _DPCSession.Entites.Where(func).Count();
                    }

                    return _DPCSession.Entites.Count();
                }

                return _DPCSession.Entites.Count();
            }

            return 0;
        }

        /// <summary>
        /// Same paging rules as getListeTaches; any exception also yields an empty list.
        /// </summary>
        public List<Lien> getListeLiens(List<Filter> p_lstFiltres, int p_intFrom = 0, int p_intTo = 500)
        {
            List<Lien> lstLiensCol = null;

            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        var expr = ExpressionBuilder.GetExpression<Lien>(p_lstFiltres);
                        if (expr != null)
                        {
                            var func = expr.Compile();

                            //Cela permet un pagiantion des informations dans le flux.
                            if (p_intFrom >= 0 && p_intTo > 0)
                            {
                                lstLiensCol = _DPCSession.Liens.Where(func).Skip(p_intFrom).Take(p_intTo).ToList();
                            }
                            else
                            {
                                lstLiensCol = _DPCSession.Liens.Where(func).ToList();
                            }
                        }
                        else
                        {
                            #region Pas d'expression

                            lstLiensCol = _DPCSession.Liens.AsEnumerable().ToList();

                            #endregion Pas d'expression
                        }
                    }
                    else
                    {
                        #region Pas de filtre

                        lstLiensCol = _DPCSession.Liens.AsEnumerable().ToList();

                        #endregion Pas de filtre
                    }
                }
                else
                {
                    return new List<Lien>();
                }
                return lstLiensCol;
            }
            catch (Exception)
            {
                return new List<Lien>();
            }
        }

        /// <summary>
        /// Same counting rules as getNbTaches; any exception also yields 0.
        /// </summary>
        public long getNbLiens(List<Filter> p_lstFiltres)
        {
            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        var expr = ExpressionBuilder.GetExpression<Lien>(p_lstFiltres);
                        if (expr != null)
                        {
                            var func = expr.Compile();
                            return _DPCSession.Liens.Where(func).Count();
                        }

                        return _DPCSession.Liens.Count();
                    }

                    return _DPCSession.Liens.Count();
                }

                return 0;
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Same paging rules as getListeTaches for Calendrier rows; any exception yields an empty
        /// list.
        /// </summary>
        public List<Calendrier> getListeLCalendriers(List<Filter> p_lstFiltres, int p_intFrom = 0, int p_intTo = 500)
        {
            List<Calendrier> lstCalendriersCol = null;

            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        var expr = ExpressionBuilder.GetExpression<Calendrier>(p_lstFiltres);
                        if (expr != null)
                        {
                            var func = expr.Compile();

                            //Cela permet un pagiantion des informations dans le flux.
                            if (p_intFrom >= 0 && p_intTo > 0)
                            {
                                lstCalendriersCol = _DPCSession.Calendriers.Where(func).Skip(p_intFrom).Take(p_intTo).ToList();
                            }
                            else
                            {
                                lstCalendriersCol = _DPCSession.Calendriers.Where(func).ToList();
                            }
                        }
                        else
                        {
                            #region Pas d'expression

                            lstCalendriersCol = _DPCSession.Calendriers.AsEnumerable().ToList();

                            #endregion Pas d'expression
                        }
                    }
                    else
                    {
                        #region Pas de filtre

                        lstCalendriersCol = _DPCSession.Calendriers.AsEnumerable().ToList();

                        #endregion Pas de filtre
                    }
                }
                else
                {
                    return new List<Calendrier>();
                }
                return lstCalendriersCol;
            }
            catch (Exception)
            {
                return new List<Calendrier>();
            }
        }

        /// <summary>
        /// Same counting rules as getNbTaches for Calendrier rows; any exception yields 0.
        /// </summary>
        public long getNbCalendriers(List<Filter> p_lstFiltres)
        {

            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        var expr = ExpressionBuilder.GetExpression<Calendrier>(p_lstFiltres);
                        if (expr != null)
                        {
                            var func = expr.Compile();
                            return _DPCSession.Calendriers.Where(func).Count();
                        }

                        return _DPCSession.Calendriers.Count();
                    }

                    return _DPCSession.Calendriers.Count();
                }

                return 0;
            }
            catch (Exception)
            {
                return 0;
            }

        }

        /// <summary>
        /// True when a pending task request exists on the source code or on the destination code,
        /// or, when p_blnSurTache is false, a pending OF request on the source task's OF. The first
        /// two checks have no environment filter, so a request in any environment counts.
        /// </summary>
        public bool DemandeEnCoursSurTache(long p_lngEnvironnement, String p_strID_Source, String p_strID_Dest, bool p_blnSurTache = true)
        {
            List<Filter> LstFiltre = new List<Filter>();
            Filter filter = new Filter();

            //DEMANDE EN COURS SUR LA SOURCE QQELLE QUELLE SOIT
            filter.Operation = Op.Equals;
            filter.PropertyName = "EstTraiter";
            filter.Value = false;
            LstFiltre.Add(filter);
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "TypeEtendue";
            filter.Value = eTypeEtendu.Tache;
            LstFiltre.Add(filter);
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "Code";
            filter.Value = p_strID_Source;
            LstFiltre.Add(filter);

            // Stops at the first check that finds a match, so the later queries run only when
            // needed.
            var LstDemande = getListeDemandes(LstFiltre);
            if (LstDemande.Count > 0)
                return true;

            LstFiltre.Clear();

            //DEMANDE EN COURS SUR LA DESTINATION QQELLE QUELLE SOIT
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "EstTraiter";
            filter.Value = false;
            LstFiltre.Add(filter);
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "TypeEtendue";
            filter.Value = eTypeEtendu.Tache;
            LstFiltre.Add(filter);
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "Code";
            filter.Value = p_strID_Dest;
            LstFiltre.Add(filter);

            LstDemande = getListeDemandes(LstFiltre);
            if (LstDemande.Count > 0)
                return true;

            /*SI ON EST AU NIVEAU D'UN TRAITEMENT DE REGLAGE ON VERIFIE AVEC LE CODEOF NON FAIT AVANT*/
            if (!p_blnSurTache)
            {
                // The environment is used only here, to find the OF code of the source task.
                var strCodeOF = getCodeOF_parTache(p_lngEnvironnement, p_strID_Source);
                LstFiltre.Clear();

                //DEMANDE EN COURS SUR LA SOURCE QQELLE QUELLE SOIT
                filter = new Filter();
                filter.Operation = Op.Equals;
                filter.PropertyName = "EstTraiter";
                filter.Value = false;
                LstFiltre.Add(filter);
                filter = new Filter();
                filter.Operation = Op.Equals;
                filter.PropertyName = "TypeEtendue";
                filter.Value = eTypeEtendu.OF;
                LstFiltre.Add(filter);
                filter = new Filter();
                filter.Operation = Op.Equals;
                filter.PropertyName = "Code";
                filter.Value = strCodeOF;
                LstFiltre.Add(filter);

                LstDemande = getListeDemandes(LstFiltre);
                if (LstDemande.Count > 0)
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Builds the Filter list for environment, scope, processed flag and code, plus the type
        /// unless it is Aucune. By default it looks for requests not yet processed.
        /// </summary>
        public List<Demande> getListeDemandes(long p_lngIdEnvironnement, eTypeDemande p_eDemande, eTypeEtendu p_eEtendue,
                                              String p_strCode, bool p_blnTraiter = false)
        {
            List<Filter> LstFiltre = new List<Filter>();
            Filter filter = null;

            //DEMANDE EN COURS SUR LA SOURCE QQELLE QUELLE SOIT
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "ID_Environnement";
            filter.Value = p_lngIdEnvironnement;
            LstFiltre.Add(filter);
            /* Suppression du filtre sur le type de demande */
            if (p_eDemande != eTypeDemande.Aucune)
            {
                // Passing eTypeDemande.Aucune leaves out this filter, so every request type
                // matches.
                filter = new Filter();
                filter.Operation = Op.Equals;
                filter.PropertyName = "TypeDemande";
                filter.Value = p_eDemande;
                LstFiltre.Add(filter);
            }
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "TypeEtendue";
            filter.Value = p_eEtendue;
            LstFiltre.Add(filter);
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "EstTraiter";
            filter.Value = p_blnTraiter;
            LstFiltre.Add(filter);
            filter = new Filter();
            filter.Operation = Op.Equals;
            filter.PropertyName = "Code";
            filter.Value = p_strCode;
            LstFiltre.Add(filter);

            return getListeDemandes(LstFiltre);
        }

        /// <summary>
        /// Compiled filters are applied in memory; a null expression or an empty filter list
        /// returns all requests, and any exception yields an empty list.
        /// </summary>
        public List<Demande> getListeDemandes(List<Filter> p_lstFiltres)
        {
            List<Demande> lstDemandesCol = null;

            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        var expr = ExpressionBuilder.GetExpression<Demande>(p_lstFiltres);
                        if (expr != null)
                        {
                            var func = expr.Compile();
                            lstDemandesCol = _DPCSession.Demandes.Where(func).ToList();
                        }
                        else
                        {
                            lstDemandesCol = _DPCSession.Demandes.AsEnumerable().ToList();
                        }
                    }
                    else
                    {
                        lstDemandesCol = _DPCSession.Demandes.AsEnumerable().ToList();
                    }
                }
                else
                {
                    return new List<Demande>();
                }
                return lstDemandesCol;
            }
            catch (Exception)
            {
                return new List<Demande>();
            }
        }

        /// <summary>
        /// Returns the OF code of the first OF-task pair for this task, matching the given id
        /// against ID_Session_Environnement; any failure, including a null expression, gives an
        /// empty string.
        /// </summary>
        public String getCodeOF_parTache(long p_lngIdEnvironnement, String p_strCodeTache)
        {
            try
            {
                List<Filter> LstFiltre = new List<Filter>();

                if (_blnEntityActif)
                {
                    Filter filter = new Filter();
                    filter.Operation = Op.Equals;
                    filter.PropertyName = "COD_TACHE";
                    filter.Value = p_strCodeTache;
                    LstFiltre.Add(filter);
                    filter = new Filter();
                    filter.Operation = Op.Equals;
                    filter.PropertyName = "ID_Session_Environnement";
                    filter.Value = p_lngIdEnvironnement;
                    LstFiltre.Add(filter);
                    var expr = ExpressionBuilder.GetExpression<OF_Tache>(LstFiltre);
                    var func = expr.Compile();
                    var OfTache = _DPCSession.OF_Taches.Where(func).FirstOrDefault();
                    if (OfTache != null)
                        return OfTache.COD_OF;
                    return String.Empty;
                }

                return String.Empty;
            }
            catch (Exception)
            {
                return String.Empty;
            }
        }

        /// <summary>
        /// Returns the OF-task rows matching the filters, every row when the list is empty, and an
        /// empty list when inactive or when an exception reaches the outer catch.
        /// </summary>
        public List<OF_Tache> getListeTachesParOF(List<Filter> p_lstFiltres)
        {
            List<OF_Tache> lstTacheParOf = null;

            try
            {
                if (_blnEntityActif)
                {
                    if (p_lstFiltres.Count > 0)
                    {
                        // Receives the rows that pass the compiled filter, evaluated in memory
                        // after loading the table.
                        IEnumerable<OF_Tache> enu = null;
                        try
                        {
                            var expr = ExpressionBuilder.GetExpression<OF_Tache>(p_lstFiltres);
                            var func = expr.Compile();
                            enu = _DPCSession.OF_Taches.Where(func).ToList();
                        }
                        catch (Exception ex)
                        {
                            List<String> lstCode = new List<string>();
                            List<OF_Tache> lst = new List<OF_Tache>();
                            foreach (OF_Tache oOFTache in enu)
                            {
                                if (!lstCode.Contains(oOFTache.COD_TACHE))
                                    lst.Add(oOFTache);
                            }
                            return lst;
                        }

                        //OF dans plusieurs sessions ...
                        try
                        {
                            enu.GroupBy(x => x.COD_TACHE)
                                .ToList()
                                .Select(y => y.First())
                                .ToList();

                            lstTacheParOf = enu.ToList();
                        }
                        catch (Exception ex)
                        {
                             List<String> lstCode = new List<string>();
                            List<OF_Tache> lst = new List<OF_Tache>();
                            foreach (OF_Tache oOFTache in enu)
                            {
                                if (!lstCode.Contains(oOFTache.COD_TACHE))
                                    lst.Add(oOFTache);
                            }
                            return lst;
                        }
                    }
                    else
                    {
                        lstTacheParOf = _DPCSession.OF_Taches.AsEnumerable().ToList();
                    }
                }
                else
                {
                    return new List<OF_Tache>();
                }
                return lstTacheParOf;
            }
            catch (Exception ex)
            {
                return new List<OF_Tache>();
            }
        }

        /// <summary>
        /// Retourne la list des taches par recherche de chaine.
        /// </summary>
        /// <param name="p_strIDChaine">Chaine à Rechercher</param>
        /// <returns></returns>
        public List<OF_Tache> findTaches(String p_strIDChaine)
        {
            // StartsWith on the queryable becomes a SQL prefix match, so a row is returned when
            // either its OF code or its task code begins with the string; an empty list when
            // inactive.
            if (_blnEntityActif)
            {
                return (from of_Tache in _DPCSession.OF_Taches
                        where of_Tache.COD_OF.StartsWith(p_strIDChaine) || of_Tache.COD_TACHE.StartsWith(p_strIDChaine)
                        select of_Tache).ToList();
            }

            return new List<OF_Tache>();
        }

        #endregion

        #endregion Méthodes de récuperation des informations

        #region Fonction privées

        /// <summary>
        /// Sessions whose Date_Fin is strictly before the given moment, loaded at once; callers
        /// check that the context is active.
        /// </summary>
        private List<Session> f_getSessions(DateTime p_DateRecherche)
        {
            return _DPCSession.Sessions
                                .Where(x => x.Date_Fin < p_DateRecherche)
                                .ToList();
        }

        /// <summary>
        /// Searches only the navigation collection of LastSession, so environment links of other
        /// sessions are never returned.
        /// </summary>
        private Session_Environnement f_getSessionEnvironnement(long p_lngIdEnvironnement)
        {
            return this._oLastSession.Session_Environnement.Where(x => x.ID_Environnement == p_lngIdEnvironnement).FirstOrDefault();
        }

        /// <summary>
        /// Every environment link for this environment across all sessions, loaded at once.
        /// </summary>
        private List<Session_Environnement> f_getListSessionEnvironnement(long p_lngIdEnvironnement)
        {
            return _DPCSession.Session_Environnement
                                .Where(x => x.ID_Environnement == p_lngIdEnvironnement)
                                .ToList();
        }

        /// <summary>
        /// Like the overload above, but only links whose session started strictly before
        /// p_DateDebut.
        /// </summary>
        private List<Session_Environnement> f_getListSessionEnvironnement(long p_lngIdEnvironnement, DateTime p_DateDebut)
        {
            return _DPCSession.Session_Environnement
                                .Where(x => x.ID_Environnement == p_lngIdEnvironnement && x.Session.Date_Debut < p_DateDebut)
                                .ToList();
        }

        private void f_Ajoute_Valeurs_Fixes()
        {
        }

        #region Gestion des dossiers Session

        /// <summary>
        /// Does nothing without AppConnect; otherwise creates the session folder when it is
        /// missing, including any missing parent folders.
        /// </summary>
        private void f_Creer_Dossier_Session()
        {
            if (_oAppConnect == null)
                return;

            if (!Directory.Exists(_oAppConnect.getRepertoireSessions()))
                Directory.CreateDirectory(_oAppConnect.getRepertoireSessions());
        }

        #endregion Gestion des dossiers Session

        #endregion Fonctions privées

        #region Fonctions non standards
        /// <summary>
        /// Trouve la valeur la plus grande d'une liste d'objets définie par la projection en paramètre (lambda expression en C#).
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="list"></param>
        /// <param name="projection"></param>
        /// <returns></returns>
        /// <example>
        ///// We suppose a class Stock that has an integer Size Property. 
        ///List<Stock> list;
        ///int maxSize = list.FindMaxValue<Stock>(x => x.Size);
        /// </example>
        public ulong FindMaxValue<T>(List<T> list, Converter<T, ulong> projection)
        {
            // An empty list throws instead of returning a value.
            if (list.Count == 0)
            {
                throw new InvalidOperationException("Found empty list");
            }
            // Starts at 0, the smallest ulong, and keeps the largest projection. Example:
            // projections 3, 9 and 4 give 9.
            ulong result = 0;
            foreach (T item in list)
            {
                ulong temp = projection(item);
                if (temp > result)
                {
                    result = temp;
                }
            }
            return result;
        }

        #endregion Fonctions non standards
    }
}
