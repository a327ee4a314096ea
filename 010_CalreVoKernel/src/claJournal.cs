using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Journal texte. Le chemin donné est soit un dossier (le journal y prend un nom daté
    /// Journal.aaaa.MM.jj-HH.mm.ss.log), soit un fichier ; un simple nom de fichier est rangé dans
    /// le dossier Logs des données d'application. Chaque ligne est écrite aussitôt, précédée de
    /// l'heure tant que EcrireHeure est vrai.
    /// </summary>
    public class claJournal : IDisposable
    {
        private readonly object _oVerrou = new object();
        private readonly string _strCheminFichier;
        private readonly Stopwatch _oChrono;
        private bool _blnWarning;
        private bool _blnDisposed;

        /// <param name="p_strChemin">Dossier, fichier, ou nom de fichier du journal.</param>
        /// <param name="p_blnAjouter">True : les lignes s'ajoutent à un fichier existant ; False : le
        /// fichier est recommencé.</param>
        public claJournal(string p_strChemin, bool p_blnAjouter = true)
        {
            EcrireHeure = true;
            _strCheminFichier = f_Chemin_Fichier(p_strChemin);
            _oChrono = Stopwatch.StartNew();
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(_strCheminFichier));
                if (!p_blnAjouter || !File.Exists(_strCheminFichier))
                    File.WriteAllText(_strCheminFichier, string.Empty, Encoding.UTF8);
            }
            catch (Exception)
            {
                // A journal that cannot be written must not stop its caller.
            }
        }

        private static string f_Chemin_Fichier(string p_strChemin)
        {
            if (string.IsNullOrWhiteSpace(p_strChemin))
                p_strChemin = "Journal";
            bool blnDossier = Directory.Exists(p_strChemin)
                || p_strChemin.EndsWith(Path.DirectorySeparatorChar.ToString()) || p_strChemin.EndsWith("\\")
                || Path.GetExtension(p_strChemin).Length == 0;
            if (!Path.IsPathRooted(p_strChemin))
                p_strChemin = Path.Combine(RepertoireDefaut, p_strChemin);
            if (blnDossier)
                return Path.Combine(p_strChemin, "Journal." + DateTimeTools.NowToFileNameString() + ".log");
            return p_strChemin;
        }

        private static string RepertoireDefaut
        {
            get
            {
                string strRepertoire = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                strRepertoire = Path.Combine(strRepertoire, Application.ProductName);
                return Path.Combine(strRepertoire, "Logs");
            }
        }

        /// <summary>
        /// Chemin complet du fichier du journal.
        /// </summary>
        public string CheminFichier
        {
            get { return _strCheminFichier; }
        }

        /// <summary>
        /// Les lignes commencent par la date et l'heure.
        /// </summary>
        public bool EcrireHeure { get; set; }

        /// <summary>
        /// Vrai dès qu'un avertissement a été écrit.
        /// </summary>
        public bool Warning
        {
            get { return _blnWarning; }
        }

        public void AjouterInfo(string p_strMessage)
        {
            f_Ecrire(p_strMessage);
        }

        public void AjouterWarning(string p_strMessage)
        {
            _blnWarning = true;
            f_Ecrire(p_strMessage);
        }

        /// <summary>
        /// Message précédé du temps écoulé depuis l'ouverture du journal.
        /// </summary>
        public void AjouterChrono(string p_strMessage)
        {
            TimeSpan tsEcoule = _oChrono.Elapsed;
            f_Ecrire("[" + tsEcoule.ToString(@"hh\:mm\:ss\.fff") + "] " + p_strMessage);
        }

        private void f_Ecrire(string p_strMessage)
        {
            if (_blnDisposed)
                return;
            string strLigne = (EcrireHeure ? DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + " - " : string.Empty) + p_strMessage + Environment.NewLine;
            lock (_oVerrou)
            {
                try
                {
                    File.AppendAllText(_strCheminFichier, strLigne, Encoding.UTF8);
                }
                catch (Exception)
                {
                    // A journal that cannot be written must not stop its caller.
                }
            }
        }

        /// <summary>
        /// Ne garde que les p_intNbLignesMax dernières lignes du fichier.
        /// </summary>
        public void PurgerJournal(int p_intNbLignesMax)
        {
            lock (_oVerrou)
            {
                try
                {
                    if (!File.Exists(_strCheminFichier))
                        return;
                    string[] tabLignes = File.ReadAllLines(_strCheminFichier, Encoding.UTF8);
                    if (tabLignes.Length <= p_intNbLignesMax)
                        return;
                    string[] tabGardees = new string[Math.Max(p_intNbLignesMax, 0)];
                    Array.Copy(tabLignes, tabLignes.Length - tabGardees.Length, tabGardees, 0, tabGardees.Length);
                    File.WriteAllLines(_strCheminFichier, tabGardees, Encoding.UTF8);
                }
                catch (Exception)
                {
                    // The journal stays as it is.
                }
            }
        }

        /// <summary>
        /// Ferme le journal : les écritures suivantes sont ignorées. Peut être appelé plusieurs fois.
        /// </summary>
        public void Dispose()
        {
            _blnDisposed = true;
            _oChrono.Stop();
        }
    }
}
