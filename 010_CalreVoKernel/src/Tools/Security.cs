using System;
using System.IO;

namespace CalreVo.Tools
{
    /// <summary>
    /// Contrôle des droits de l'utilisateur connecté sur un dossier.
    /// </summary>
    public class Security
    {
        /// <summary>
        /// Erreur survenue pendant le dernier contrôle (vide si le contrôle a pu se faire).
        /// </summary>
        public string Error { get; private set; } = string.Empty;

        /// <summary>
        /// Vrai si l'utilisateur peut créer et supprimer un fichier dans le dossier. Un refus d'accès
        /// rend faux avec Error vide ; toute autre erreur rend faux et la décrit dans Error.
        /// </summary>
        public bool CheckAccesModification(DirectoryInfo p_Repertoire)
        {
            Error = string.Empty;
            string strFichier = Path.Combine(p_Repertoire.FullName, "~acces_" + Guid.NewGuid().ToString("N") + ".tmp");
            try
            {
                using (new FileStream(strFichier, FileMode.CreateNew, FileAccess.Write))
                {
                }
                File.Delete(strFichier);
                return true;
            }
            catch (UnauthorizedAccessException)
            {
                return false;
            }
            catch (Exception ex)
            {
                Error = ex.Message;
                return false;
            }
        }
    }
}
