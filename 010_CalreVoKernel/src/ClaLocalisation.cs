using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using System.Xml;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Textes de l'interface dans la langue de l'utilisateur. Chaque ressource est enregistrée sous
    /// un identifiant (AddRessource) ; GetText y cherche la clé dans la langue courante et, à défaut,
    /// rend le texte par défaut fourni par l'appelant. Dans les deux cas les paramètres sont
    /// substitués : %1, %2... (et {0}, {1}...) par les arguments, %/ par un saut de ligne.
    /// </summary>
    public class ClaLocalisation
    {
        private const string LANGUE_DEFAUT = "fr";
        private const string FICHIER_LANGUE = "Language.xml";

        private readonly Dictionary<int, ResourceManager> _dicRessources = new Dictionary<int, ResourceManager>();
        private string _strLanguage = LANGUE_DEFAUT;
        private CultureInfo _oCulture;

        /// <summary>
        /// Code de la langue de l'interface (fr, en...).
        /// </summary>
        public string Language
        {
            get { return _strLanguage; }
            set
            {
                _strLanguage = string.IsNullOrWhiteSpace(value) ? LANGUE_DEFAUT : value;
                _oCulture = null;
            }
        }

        private CultureInfo Culture
        {
            get
            {
                if (_oCulture == null)
                {
                    try
                    {
                        _oCulture = new CultureInfo(_strLanguage);
                    }
                    catch (ArgumentException)
                    {
                        _oCulture = CultureInfo.CurrentUICulture;
                    }
                }
                return _oCulture;
            }
        }

        /// <summary>
        /// Enregistre sous p_intId la ressource p_strBaseName de l'assembly p_strAssembly (nom avec ou
        /// sans ".dll") choisie parmi p_Assemblies. Une assembly ou une ressource absente n'enregistre
        /// rien : ses textes viendront des textes par défaut.
        /// </summary>
        public void AddRessource(int p_intId, string p_strBaseName, string p_strAssembly, Assembly[] p_Assemblies)
        {
            Assembly oAssembly = f_Trouver_Assembly(p_strAssembly, p_Assemblies);
            if (oAssembly == null || Array.IndexOf(oAssembly.GetManifestResourceNames(), p_strBaseName + ".resources") < 0)
                return;
            _dicRessources[p_intId] = new ResourceManager(p_strBaseName, oAssembly);
        }

        private static Assembly f_Trouver_Assembly(string p_strAssembly, Assembly[] p_Assemblies)
        {
            if (string.IsNullOrEmpty(p_strAssembly) || p_Assemblies == null)
                return null;
            string strNom = p_strAssembly;
            if (strNom.EndsWith(".dll", StringComparison.OrdinalIgnoreCase) || strNom.EndsWith(".exe", StringComparison.OrdinalIgnoreCase))
                strNom = strNom.Substring(0, strNom.Length - 4);
            foreach (Assembly oAssembly in p_Assemblies)
            {
                if (oAssembly != null && string.Equals(oAssembly.GetName().Name, strNom, StringComparison.OrdinalIgnoreCase))
                    return oAssembly;
            }
            return null;
        }

        /// <summary>
        /// Texte de la clé p_strCle dans la ressource p_intIdRes pour la langue courante, sinon
        /// p_strTexteDefaut ; les paramètres sont ensuite substitués.
        /// </summary>
        public string GetText(int p_intIdRes, string p_strCle, string p_strTexteDefaut, params object[] p_Parametres)
        {
            string strTexte = null;
            ResourceManager oRessource;
            if (p_strCle != null && _dicRessources.TryGetValue(p_intIdRes, out oRessource))
            {
                try
                {
                    strTexte = oRessource.GetString(p_strCle, Culture);
                }
                catch (MissingManifestResourceException)
                {
                    strTexte = null;
                }
            }
            if (string.IsNullOrEmpty(strTexte))
                strTexte = p_strTexteDefaut;
            return Formater(strTexte, p_Parametres);
        }

        /// <summary>
        /// Texte de la clé p_strCle, ou la clé elle-même si aucune ressource ne la contient.
        /// </summary>
        public string GetText(int p_intIdRes, string p_strCle)
        {
            return GetText(p_intIdRes, p_strCle, p_strCle);
        }

        /// <summary>
        /// %/ devient un saut de ligne ; %1..%n et {0}..{n-1} reçoivent les paramètres.
        /// </summary>
        private static string Formater(string p_strTexte, object[] p_Parametres)
        {
            if (string.IsNullOrEmpty(p_strTexte))
                return p_strTexte ?? string.Empty;
            string strTexte = p_strTexte.Replace("%/", Environment.NewLine);
            if (p_Parametres == null || p_Parametres.Length == 0)
                return strTexte;
            // From the highest number down, so that %1 does not eat the start of %10.
            for (int i = p_Parametres.Length; i >= 1; i--)
                strTexte = strTexte.Replace("%" + i.ToString(), Convert.ToString(p_Parametres[i - 1]));
            if (strTexte.Contains("{"))
            {
                try
                {
                    strTexte = string.Format(strTexte, p_Parametres);
                }
                catch (FormatException)
                {
                    // Braces that are not placeholders: the text stays as it is.
                }
            }
            return strTexte;
        }

        /// <summary>
        /// Date mise en forme selon la langue courante.
        /// </summary>
        public string Format(DateTime p_Date, string p_strFormat)
        {
            return p_Date.ToString(p_strFormat, Culture);
        }

        /// <summary>
        /// Lit la langue enregistrée. Un fichier absent est créé avec la langue courante ; un fichier
        /// illisible est remplacé par un nouveau et la lecture rend False.
        /// </summary>
        public bool ReadLanguage()
        {
            string strFichier = CheminFichierLangue;
            if (!File.Exists(strFichier))
            {
                f_Ecrire_Langue(strFichier);
                return true;
            }
            try
            {
                XmlDocument oDoc = new XmlDocument();
                oDoc.Load(strFichier);
                XmlNode oNoeud = oDoc.SelectSingleNode("/Language");
                if (oNoeud == null || string.IsNullOrWhiteSpace(oNoeud.InnerText))
                    throw new XmlException("Language");
                Language = oNoeud.InnerText.Trim();
                return true;
            }
            catch (XmlException)
            {
                f_Ecrire_Langue(strFichier);
                return false;
            }
        }

        private static string CheminFichierLangue
        {
            get
            {
                string strRepertoire = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                return Path.Combine(strRepertoire, FICHIER_LANGUE);
            }
        }

        private void f_Ecrire_Langue(string p_strFichier)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(p_strFichier));
            XmlDocument oDoc = new XmlDocument();
            XmlElement oRacine = oDoc.CreateElement("Language");
            oRacine.InnerText = _strLanguage;
            oDoc.AppendChild(oRacine);
            oDoc.Save(p_strFichier);
        }
    }
}
