/*
 * Defines an abstract base for documents kept in memory and stored on disk encrypted, plus the
 * event argument it uses to report progress. Loading opens the file, decrypts it through
 * ClaCryptographie into a pooled RecyclableMemoryStream (_stmFinal), then calls the
 * f_Chargement_Fichier hook so a subclass can parse that buffer. Saving runs the reverse path: a
 * fresh buffer is created, the f_Sauvegarde_Fichier hook fills it, and the buffer is encrypted
 * into a new file. Key and vector come from the overridable f_Construit_Cle, which the
 * constructors call before building the crypto object. Zlib helpers, text extraction and progress
 * events give subclasses shared tools.
 */
using System;
using System.Text;
using System.IO;

namespace ObvaLio
{
    /// <summary>
    /// Event payload carrying one untyped value; the base class sends 0 on reset, a step number (1
    /// load, 2 save), a maximum, or 1 per increment.
    /// </summary>
    public class FichierEventArg : EventArgs
    {
        private object _oValeur;

        public object Valeur
        {
            get { return _oValeur; }
            set { _oValeur = value; }
        }

        public FichierEventArg()
        {
            _oValeur = null;
        }

        /// <summary>
        /// Chains to the parameterless constructor, which sets null, then stores the given value.
        /// </summary>
        public FichierEventArg(object p_oValeur)
            : this()
        {
            _oValeur = p_oValeur;
        }
    }

    /// <summary>
    /// Subclasses supply the format through the three virtual hooks, which read or fill _stmFinal;
    /// the base class owns the file, encryption and buffer steps around them.
    /// </summary>
    public abstract class claFichier : IDisposable
    {
        /// <summary>
        /// Created once per instance in the constructor, after the key fields are set, and used for
        /// every load and save.
        /// </summary>
        private ClaCryptographie _oCrypto;
        private MemoryStream _stmCrypter;
        /// <summary>
        /// Plaintext buffer shared with subclasses: filled by decryption on load, filled by
        /// f_Sauvegarde_Fichier on save, then encrypted to disk.
        /// </summary>
        protected Microsoft.IO.RecyclableMemoryStream _stmFinal;

        /// <summary>
        /// Pool from which each load and save allocates a new _stmFinal.
        /// </summary>
        private Microsoft.IO.RecyclableMemoryStreamManager _stmManager;

        /// <summary>
        /// Set by f_Construit_Cle and read only once, when the constructor builds _oCrypto;
        /// changing them afterwards has no effect on encryption.
        /// </summary>
        protected string CONST_CLE;
        protected string CONST_VECTEUR;

        private const int WORKING_BUFFER_SIZE_KO = 8192;
        private const long MAX_LENGTH_FILE_KO = 2048;

        /// <summary>
        /// Last error text; Sauvegarde(string) clears it, while the save and zip paths set it on
        /// failure, and loading leaves it untouched.
        /// </summary>
        protected string _strMessage_Erreur;

        #region Evènements

        /// <summary>
        /// Sent with 0 at the start of each Chargement and Sauvegarde(FileInfo) call.
        /// </summary>
        public delegate void Raz_ProgressionEventHandler(FichierEventArg e);
        public event Raz_ProgressionEventHandler Raz_Progression;

        /// <summary>
        /// Raised only through f_Raise_Event_Max_Progression, for subclasses to announce a total.
        /// </summary>
        public delegate void Set_Max_ProgressionEventHandler(FichierEventArg e);
        public event Set_Max_ProgressionEventHandler Set_Max_Progression;

        /// <summary>
        /// Raised with 1 each time a subclass calls f_Raise_Event_Progression.
        /// </summary>
        public delegate void Increment_ProgressionEventHandler(FichierEventArg e);
        public event Increment_ProgressionEventHandler Increment_Progression;

        /// <summary>
        /// Carries the current step: 1 when loading, 2 when saving, or any number a subclass passes
        /// to f_Raise_Event_Etape.
        /// </summary>
        public delegate void Etape_ProgressionEventHandler(FichierEventArg e);
        public event Etape_ProgressionEventHandler Etape_Progression;

        #endregion

        #region "Tableau de clé"

        byte[] _bytArr = new byte[256];

        #endregion

        /// <summary>
        /// Order matters: the key must exist before ClaCryptographie is built, and
        /// f_Nouveau_Fichier runs last. These are virtual calls from the base constructor, so an
        /// override runs before the subclass constructor body has set its own fields.
        /// </summary>
        public claFichier()
        {
            _stmManager = new Microsoft.IO.RecyclableMemoryStreamManager();
            f_Construit_Cle();
            _oCrypto = new ClaCryptographie(CONST_CLE, CONST_VECTEUR);
            f_Nouveau_Fichier();


        }
        /// <summary>
        /// Builds the object straight from a file instead of an empty document: f_Nouveau_Fichier
        /// is not called, and any load failure becomes an exception rather than a false result.
        /// </summary>
        public claFichier(ref FileInfo p_fiSource)
        {
            _stmManager = new Microsoft.IO.RecyclableMemoryStreamManager();
            f_Construit_Cle();
            _oCrypto = new ClaCryptographie(CONST_CLE, CONST_VECTEUR);

            if (!Chargement(p_fiSource))
            {
                throw new System.Exception("Internal error : Fail to load file");
            }
        }

        /// <summary>
        /// Runs only when Dispose was not called, because Dispose suppresses finalization; it
        /// closes the pooled buffer.
        /// </summary>
        ~claFichier()
        {
            _oCrypto = null;
            if (_stmFinal != null)
            {
                _stmFinal.Close();
                _stmFinal.Dispose();
            }
            _stmFinal = null;
            Dispose(false);
        }

        #region "Accesseurs"
        /// <summary>
        /// Exposes the plaintext buffer to subclasses as a plain Stream; Browsable(false) hides it
        /// from designer property grids.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        protected System.IO.Stream Flux_Final
        {
            get { return _stmFinal; }
        }

        /// <summary>
        /// Read after a false return from a save or zip helper to learn why.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string Message_Erreur
        {
            get { return _strMessage_Erreur; }
        }

        #endregion

        #region "Chargement/Sauvegarde"

        /// <summary>
        /// A blank or whitespace-only path returns false, and so does a path to a missing file; a
        /// null path throws from Trim.
        /// </summary>
        public bool Chargement(string p_strCheminFichier)
        {
            if (p_strCheminFichier.Trim().Length == 0)
                return false;

            FileInfo fi = new FileInfo(p_strCheminFichier);
            return fi.Exists && Chargement(fi);
        }

        /// <summary>
        /// Progress events fire before the argument checks, so listeners see a reset and step 1
        /// even when the call then returns false.
        /// </summary>
        public bool Chargement(System.IO.FileInfo p_fiInfoFichier)
        {
            if (Raz_Progression != null)
                Raz_Progression(new FichierEventArg(0));

            if (Etape_Progression != null)
                Etape_Progression(new FichierEventArg(1));

            if (p_fiInfoFichier == null)
                return false;
            if (!p_fiInfoFichier.Exists)
                return false;

            try
            {
                // Any exception from opening or decrypting is caught below and reported only as
                // false, with no message stored.
                FileStream fs = new FileStream(p_fiInfoFichier.FullName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                if (fs.CanRead)
                {
                    _stmFinal = new Microsoft.IO.RecyclableMemoryStream(_stmManager);
                    Stream sIn = fs;
                    Stream sOut = _stmFinal;
                    // Locals are needed because ref arguments must be variables of exactly type
                    // Stream; the results are cast back to their concrete types.
                    _oCrypto.DecrypteFlux(ref sIn, ref sOut);
                    fs = (FileStream)sIn;
                    _stmFinal = (Microsoft.IO.RecyclableMemoryStream)sOut;
                }

                if (fs != null)
                    fs.Close();
            }
            catch
            {
                return false;
            }

            // The subclass parses the decrypted _stmFinal here; a false result fails the whole
            // load.
            if (!f_Chargement_Fichier())
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Resolves the target, creates its folder if needed, and works around
        /// Sauvegarde(FileInfo)'s refusal to write over an existing file.
        /// </summary>
        public bool Sauvegarde(string p_strCheminFichier)
        {
            _strMessage_Erreur = "";

            if (p_strCheminFichier.Trim().Length == 0)
                return false;

            string strRepertoire = Path.GetDirectoryName(p_strCheminFichier);
            if (!string.IsNullOrEmpty(strRepertoire) && !Directory.Exists(strRepertoire))
            {
                try
                {
                    Directory.CreateDirectory(strRepertoire);
                }
                catch (Exception ex)
                {
                    _strMessage_Erreur = "CreateDirectory : " + ex.Message;
                    return false;
                }
            }
            FileInfo fi;
            try
            {
                fi = new FileInfo(p_strCheminFichier);
            }
            catch (Exception ex)
            {
                _strMessage_Erreur = ex.Message;
                return false;
            }

            // An existing file is replaced in two steps: save to a random name in the same folder,
            // then swap. If the save fails, the temporary file is deleted and the original stays
            // untouched.
            if (fi.Exists)
            {
                FileInfo fiTemp = new FileInfo(Path.Combine(fi.DirectoryName, Path.GetRandomFileName()));
                if (!Sauvegarde(fiTemp))
                {
                    try
                    {
                        File.Delete(fiTemp.FullName);
                    }
                    catch
                    {
                    }
                    return false;
                }
                try
                {
                    // A null backup name means File.Replace keeps no copy of the replaced file.
                    File.Replace(fiTemp.FullName, fi.FullName, null);
                }
                catch (Exception ex)
                {
                    _strMessage_Erreur = ex.Message;
                    return false;
                }
                return true;
            }

            // No file yet at that path, so write it directly.
            return Sauvegarde(fi);
        }

        /// <summary>
        /// Builds a new plaintext buffer, lets the subclass fill it, then encrypts it into a file
        /// that must not exist yet.
        /// </summary>
        public bool Sauvegarde(System.IO.FileInfo p_fiInfoFichier)
        {
            // On prépare le flux RAM qui va aller sur le disque
            _stmFinal = new Microsoft.IO.RecyclableMemoryStream(_stmManager);

            if (Raz_Progression != null)
                Raz_Progression(new FichierEventArg(0));

            if (Etape_Progression != null)
                Etape_Progression(new FichierEventArg(2));

            if (p_fiInfoFichier == null)
            {
                return false;
            }

            // An existing target returns false with no message set; Sauvegarde(string) handles
            // replacement.
            if (System.IO.File.Exists(p_fiInfoFichier.FullName))
            {
                return false; // Protected from accidental overwrite.
            }

            // The subclass serialises into the fresh _stmFinal before the file is opened, so a
            // false here leaves the disk untouched.
            if (!f_Sauvegarde_Fichier())
            {
                return false;
            }

            try
            {
                if (!p_fiInfoFichier.Directory.Exists)
                {
                    p_fiInfoFichier.Directory.Create();
                }
                // FileMode.Create creates the file or truncates it.
                FileStream Fs = new FileStream(p_fiInfoFichier.FullName, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
                if (Fs.CanWrite)
                {
                    Stream sIn = _stmFinal;
                    Stream sOut = Fs;
                    // Encrypts the whole plaintext buffer into the file through ref parameters, as
                    // in loading.
                    _oCrypto.EncrypteFlux(ref sIn, ref sOut);
                    _stmFinal = (Microsoft.IO.RecyclableMemoryStream)sIn;
                    Fs = (FileStream)sOut;
                    Fs.Flush();
                }

                if (Fs != null)
                    Fs.Close();
            }
            catch (Exception ex)
            {
                // On stocke le message
                _strMessage_Erreur = ex.Message;
                return false; // Pass back the message to the calling function.
            }

            return true;
        }
        #endregion

        #region "Fonctions internes"
        /// <summary>
        /// Constructeur de la clé
        /// Permet de changer le contenu de la clé
        /// </summary>
        protected virtual void f_Construit_Cle()
        {
            // Overrides must set both fields; the constructor passes them to ClaCryptographie
            // right after this call.
            CONST_CLE = "KEY_PLACEHOLDER_24_CHARS";
            CONST_VECTEUR = "IV_PLHDR";
        }

        private void f_Genere_Tableau()
        {
            for (int i = 0; i <= 254; i++)
            {
                f_Calcul_Cle(ref i, ref _bytArr[i]);
            }
        }

        private byte f_Calcul_Cle(ref int p_intCle, ref byte p_byte)
        {
            int i;
            string[] strTableau = {"A", "B", "C",  "D", "E", "F" , "G", "H", "J", "K", "L",
                                                  "M", "N", "P", "Q", "R", "S", "T", "U", "V",
                                                  "W", "X", "Y", "Z", "0", "1", "2", "3", "4",
                                                  "5", "6", "7", "9", "8" };

            i = (int)System.Math.Round(((float)(strTableau.Length - p_intCle) / 2 + 3));
            if (i > strTableau.Length)
                i = strTableau.Length;
            else if (i < 0)
                i = 0;

            return byte.Parse(strTableau[i]);
        }

        /// <summary>
        /// Rewinds the stream and reads its whole length in one call. It returns the bytes decoded
        /// as UTF-8, or their Base64 text when p_blnBase64 is true. Any exception returns an empty
        /// string, and the stream is left past the bytes it read.
        /// </summary>
        protected string f_GetChaine(ref System.IO.Stream p_stmSource, bool p_blnBase64 = false)
        {
            string strTexte = string.Empty;
            byte[] bytArray = new byte[] { };
            p_stmSource.Position = 0;

            try
            {
                System.Array.Resize(ref bytArray, (int)p_stmSource.Length);
                p_stmSource.Read(bytArray, 0, bytArray.Length);
                strTexte = System.Text.Encoding.UTF8.GetString(bytArray);
                if (p_blnBase64)
                    strTexte = Convert.ToBase64String(bytArray);
            }
            catch
            {
                return string.Empty;
            }

            return strTexte;
        }


        /// <summary>
        /// Copies the field to a Stream local because it cannot be passed by ref as Stream
        /// directly.
        /// </summary>
        protected string GetChaineFinale()
        {
            System.IO.Stream stream = _stmFinal;
            return f_GetChaine(ref stream);
        }


        /// <summary>
        /// Deflates the whole source from position 0 into a new MemoryStream with a zlib header.
        /// Returns null and sets Message_Erreur on failure. The result is left positioned at its
        /// end.
        /// </summary>
        protected System.IO.MemoryStream f_CompresserZIP(ref System.IO.MemoryStream p_stmSource)
        {
            Int32 intValeurLue;

            System.IO.MemoryStream stmRetour = new System.IO.MemoryStream();
            System.IO.Stream zipStream = null;

            try
            {
                p_stmSource.Position = 0;
                // leaveOpen true lets disposing the zlib stream finish the compressed data without
                // closing stmRetour.
                zipStream =new Ionic.Zlib.ZlibStream(stmRetour, Ionic.Zlib.CompressionMode.Compress, true);

                byte[] bytArr = new byte[8193];
                // Starting at -1 makes the first pass only read. For a 20,000-byte source the
                // reads return 8193, 8193, 3614 and then 0, which ends the loop.
                intValeurLue = -1;

                //On réalise la compression par paquets pour ne pas surcharger la RAM
                while (intValeurLue != 0)
                {
                    if (intValeurLue > 0)
                    {
                        zipStream.Write(bytArr, 0, intValeurLue);
                    }
                    intValeurLue = p_stmSource.Read(bytArr, 0, bytArr.Length);
                }
            }
            catch (System.Exception ex)
            {
                // On stocke le message
                _strMessage_Erreur = ex.Message;
                return null;// Pass back the message to the calling function.
            }
            finally
            {
                // Disposing flushes the final zlib block into stmRetour; the result would be
                // incomplete without this step.
                if (zipStream != null)
                {
                    zipStream.Dispose();
                }

            }

            return stmRetour;
        }

        /// <summary>
        /// Inflates zlib data from position 0 of the source into a new MemoryStream, left
        /// positioned at its end. Returns null with Message_Erreur set on failure.
        /// </summary>
        protected System.IO.Stream f_DecompresserZIP(ref System.IO.Stream p_stmSource)
        {
            byte[] bytArr = new byte[8193];

            // Any value other than 0 or -1 lets the loop start; a read of 0 ends it.
            Int32 intValeurLue = -7;
            Ionic.Zlib.ZlibStream zipOutStream = null;
            MemoryStream stmRetour = new MemoryStream();

            try
            {
                p_stmSource.Position = 0;
                // leaveOpen true keeps the caller's source stream open after decompression.
                zipOutStream = new Ionic.Zlib.ZlibStream(p_stmSource, Ionic.Zlib.CompressionMode.Decompress, true);

                while (intValeurLue != 0 && intValeurLue != -1)
                {
                    //On dézippe les flux en mémoire
                    intValeurLue = zipOutStream.Read(bytArr, 0, bytArr.Length);
                    if (intValeurLue > 0)
                    {
                        stmRetour.Write(bytArr, 0, intValeurLue);
                    }

                    //On agrandit la capacité du flux mémoire avant qu'elle ne soit atteinte
                    if (stmRetour.Capacity < (zipOutStream.TotalOut + 10000))
                    {
                        // Grows capacity well ahead of need to limit reallocations: with 500,000
                        // bytes out and a capacity of 505,000, the test 505,000 < 510,000 holds
                        // and capacity becomes 1,500,000.
                        stmRetour.Capacity = ((int)zipOutStream.TotalOut) + 1000000;

                    }
                }

                return stmRetour;
            }
            catch (System.Exception ex)
            {
                // On stocke le message
                _strMessage_Erreur = ex.Message;
                return null;
                // Pass back the message to the calling function.
            }
            finally
            {
                if (zipOutStream != null)
                {
                    zipOutStream.Dispose();
                }
            }
        }

        /// <summary>
        /// These wrappers let subclasses raise the events, which only the declaring class can
        /// invoke directly.
        /// </summary>
        protected void f_Raise_Event_Etape(int p_intEtape)
        {
            if (Etape_Progression != null)
                Etape_Progression(new FichierEventArg(p_intEtape));
        }

        protected void f_Raise_Event_Progression()
        {
            if (Increment_Progression != null)
                Increment_Progression(new FichierEventArg(1));
        }

        protected void f_Raise_Event_Max_Progression(int p_intMax)
        {
            if (Set_Max_Progression != null)

                Set_Max_Progression(new FichierEventArg(p_intMax));
        }
        #endregion

        #region Fonctions à surcharger

        /// <summary>
        /// Called by the parameterless constructor to set up an empty document.
        /// </summary>
        protected virtual bool f_Nouveau_Fichier()
        {
            return true;
        }
        /// <summary>
        /// Parses the decrypted _stmFinal; returning false makes Chargement fail.
        /// </summary>
        protected virtual bool f_Chargement_Fichier()
        {
            return true;
        }
        /// <summary>
        /// Writes the document into the empty _stmFinal before encryption; returning false cancels
        /// the save.
        /// </summary>
        protected virtual bool f_Sauvegarde_Fichier()
        {
            return true;
        }

        #endregion

        #region "Destructeur/IDisposable" 

        // Detecter les appels redondants

        private bool disposedValue = false;

        /// <summary>
        /// Only records that disposal happened; releasing resources is left to overrides.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            this.disposedValue = true;
        }

        /// <summary>
        /// Suppressing finalization means the finalizer's buffer cleanup will not run after this
        /// call.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }
}
