/*
 * Manages a lock file in a synchronisation directory so that only one storage directory,
 * configuration and machine works there at a time. Taking the lock writes three lines: the storage
 * directory from the claAppConnect singleton, the configuration number and the machine name. The
 * check and removal methods compare the file's lines with those same three values. Separately, the
 * constructors set up the environment, the processing history and the application singleton used
 * by the rest of the class.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using WelvoMex.Entity;
using CalreVo.Tools;
using AppConnect.Historiques;
using static AppConnect.claAppConnect;

namespace AppConnect.Classes
{
    public partial class claTraitement
    {
        private claEnvironnement _oEnvironnement;
        private claHistoriques _colHistoTraitement;
        private claAppConnect _oApplication;
        private string _strSortie;
        private bool _blnMode_Interactif;
        private Traitement _oSessionTraitement;
        private bool _blnAvertissement;
        private readonly List<string> _lstTacheLienRecreation = new List<string>();

        public string Chaine_Traitement => _strSortie;

        /// <summary>
        /// Interactive mode is on by default. The environment, history and application stay null
        /// until the environment constructor runs.
        /// </summary>
        public claTraitement()
        {
            _strSortie = string.Empty;
            _blnMode_Interactif = true;
            _oSessionTraitement = null;
        }

        /// <summary>
        /// Chains to the default constructor first, so the output string and mode defaults are set
        /// before the environment-dependent members are bound.
        /// </summary>
        public claTraitement(claEnvironnement p_Env) : this()
        {
            _oEnvironnement = p_Env;
            _colHistoTraitement = new claHistoriques(p_Env);
            _oApplication = claAppConnect.Instance();
        }

        ~claTraitement()
        {
        }
       
        #region Evenements Trace Vers l'aval
        public event Incremente_Avancement Incremente_Avancement_Event;
        public event RAZ_Avancement RAZ_Avancement_Event;
        public event Debut_Traitement Debut_Traitement_Event;
        public event Fin_Traitement Fin_Traitement_Event;
        public event Initialise_Maximum Initialise_Maximum_Event;
        public event Message_Avancement Message_Avancement_Event;
        #endregion

        #region Proprietes
        public bool Mode_Interactif
        {
            get { return _blnMode_Interactif; }
            set { _blnMode_Interactif = value; }
        }
        #endregion

        #region Lock Synchro
        private bool f_VerifieLock_Synchro(int w_intConf, string p_strRepertoire)
        {
            var l_appSettings = claAppConnect.Instance();
           
            // Only whether the file exists decides the result. Its contents are never read.
            if (File.Exists(Path.Combine(p_strRepertoire, cc.oj("", 63537))))
                return true;

            return false;
        }

        private bool f_VerifieExternal_Lock(int w_intConf, string p_strRepertoire)
        {
            var l_appSettings = claAppConnect.Instance();
            var w_strFichier = Path.Combine(p_strRepertoire, cc.oj("", 58941));
            IList<string> w_lstLecture;

            if (File.Exists(w_strFichier))
            {
                w_lstLecture = File.ReadLines(w_strFichier).ToList();
                // With fewer than three lines no owner can be identified, so the lock counts as
                // held by someone else.
                if (w_lstLecture.Count < 3)
                    return false;
                // For example, lines "D:\Stock", "2", "PC01" match configuration 2 on machine PC01
                // when the storage setting is "D:\Stock". Configuration 3 fails on the second
                // line.
                if (w_lstLecture[0] != l_appSettings.Repertoire_Stockage)
                    return false;
                if (w_lstLecture[1] != w_intConf.ToString())
                    return false;
                if (w_lstLecture[2] != Environment.MachineName)
                    return false;
                return true;
            }
            else
            {
                // When there is no lock file, nothing blocks this process.
                return true;
            }
        }

        private bool f_FichierExternalLock_Existe(string p_strRepertoire)
        {
            return File.Exists(Path.Combine(p_strRepertoire, cc.oj("", 62677)));
        }

        private bool f_PoseLock_Synchro(int w_intConf, string p_strRepertoire)
        {
            var l_appSettings = claAppConnect.Instance();
            var w_strFichier = string.Empty;
            var w_strContenuFichier = string.Empty;

            try
            {
                // An existing lock is accepted only when this storage directory, configuration and
                // machine own it. Repeated calls with the same values then succeed without
                // rewriting the file.
                if (f_FichierExternalLock_Existe(p_strRepertoire))
                {
                    if (f_VerifieExternal_Lock(w_intConf, p_strRepertoire) == false)
                        return false;

                    return true;
                }

                w_strFichier = Path.Combine(p_strRepertoire, cc.oj("", 61962));
                // The line order must match the indexes 0, 1 and 2 read in f_VerifieExternal_Lock.
                w_strContenuFichier += (l_appSettings.Repertoire_Stockage + Environment.NewLine);
                w_strContenuFichier += (w_intConf.ToString() + Environment.NewLine);
                w_strContenuFichier += (Environment.MachineName + Environment.NewLine);

                File.WriteAllText(w_strFichier, w_strContenuFichier);
            }
            catch (Exception)
            {
                // Any exception, such as an unwritable directory, is returned as failure instead
                // of being thrown.
                return false;
            }

            return true;
        }

        private bool f_RetireLock_Synchro(int w_intConf, string p_strRepertoire)
        {
            var l_appSettings = claAppConnect.Instance();
            var w_strFichier = string.Empty;
            w_strFichier = Path.Combine(p_strRepertoire, cc.oj("", 63044));

            try
            {
                // The file is deleted only when the ownership check passes. If no lock file
                // exists, nothing is deleted and the method returns true.
                if (f_FichierExternalLock_Existe(p_strRepertoire))
                {
                    if (f_VerifieExternal_Lock(w_intConf, p_strRepertoire) == false)
                        return false;

                    File.Delete(w_strFichier);
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }
        #endregion
    }
}
