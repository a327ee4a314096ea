using System;
using System.IO;

namespace CalreVo.Kernel
{
    public static class FileTools
    {
        /// <summary>
        /// Vrai si le fichier peut être ouvert en écriture (créé s'il n'existe pas ; un fichier créé
        /// pour l'essai est supprimé).
        /// </summary>
        public static bool CanWrite(string p_strFichier)
        {
            if (string.IsNullOrWhiteSpace(p_strFichier))
                return false;
            bool blnExistait = File.Exists(p_strFichier);
            try
            {
                using (new FileStream(p_strFichier, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite))
                {
                }
                if (!blnExistait)
                    File.Delete(p_strFichier);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
