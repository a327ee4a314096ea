/*
 * Holds one XmlDocument in memory: a settings root contains section elements identified by a name
 * attribute, and each section holds value elements identified by a key attribute and data elements
 * that group value elements. Init_UserFolderGlobal or Load_UserFolderGlobal sets the file path and
 * the document. The Get and Set methods change only the in-memory document, and Save writes it to
 * the file. Any accessor called before Init or Load starts an empty global document by itself.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Fichier XML de réglages de l'utilisateur, rangé par sections : des valeurs (clé, texte) et
    /// des listes d'enregistrements (chaque enregistrement est un ensemble clé, texte).
    /// Le fichier global de l'utilisateur est UserGlobalSettings.xml, dans le dossier de
    /// l'application sous les données d'application de l'utilisateur.
    /// </summary>
    public class claXmlIniManager
    {
        /// <summary>
        /// These names make up the file format: a different RACINE makes Load throw on existing
        /// files, and changing the others makes lookups find nothing.
        /// </summary>
        private const string RACINE = "settings";
        private const string SECTION = "section";
        private const string VALEUR = "value";
        private const string DONNEE = "data";
        private const string ATTR_NOM = "name";
        private const string ATTR_CLE = "key";

        /// <summary>
        /// Null until Init, Load or the first accessor call; _strFichier is set at the same time.
        /// </summary>
        private XmlDocument _oDocument;
        private string _strFichier;

        private static string FichierUserFolderGlobal
        {
            get
            {
                // CompanyName and ProductName come from the running application, so each
                // application gets its own folder.
                string strRepertoire = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                strRepertoire = Path.Combine(strRepertoire, Application.ProductName);
                return Path.Combine(strRepertoire, "UserGlobalSettings.xml");
            }
        }

        /// <summary>
        /// Repart d'un fichier global vide (écrit au prochain Save).
        /// </summary>
        public void Init_UserFolderGlobal()
        {
            _strFichier = FichierUserFolderGlobal;
            _oDocument = new XmlDocument();
            // The root is created here so that f_Section can always append sections to
            // DocumentElement.
            _oDocument.AppendChild(_oDocument.CreateElement(RACINE));
        }

        /// <summary>
        /// Charge le fichier global ; absent, il est pris vide. Un fichier illisible lève une
        /// exception.
        /// </summary>
        public void Load_UserFolderGlobal()
        {
            // Init runs first, so a missing file leaves an empty document, and a failed load still
            // leaves the path set and the empty document in place.
            Init_UserFolderGlobal();
            if (!File.Exists(_strFichier))
                return;
            XmlDocument oDocument = new XmlDocument();
            oDocument.Load(_strFichier);
            // The file is loaded into a separate document, which replaces the current one only
            // after the root check passes.
            if (oDocument.DocumentElement == null || oDocument.DocumentElement.Name != RACINE)
                throw new XmlException("Invalid settings file: " + _strFichier);
            _oDocument = oDocument;
        }

        public void Save()
        {
            if (_oDocument == null)
                Init_UserFolderGlobal();
            // The folder is created first because XmlDocument.Save needs it to exist; the whole
            // file is rewritten.
            Directory.CreateDirectory(Path.GetDirectoryName(_strFichier));
            _oDocument.Save(_strFichier);
        }

        /// <summary>
        /// Valeur de p_strCle dans la section, ou p_strDefaut si elle n'y est pas.
        /// </summary>
        public string GetValue(string p_strSection, string p_strCle, string p_strDefaut)
        {
            // Reading never creates a section; a missing section and a missing key both give
            // p_strDefaut. Only the first value with that key is found.
            XmlElement oValeur = f_Trouver(f_Section(p_strSection, false), VALEUR, p_strCle);
            return oValeur == null ? p_strDefaut : oValeur.InnerText;
        }

        public void SetValue(string p_strSection, string p_strCle, string p_strValeur)
        {
            XmlElement oSection = f_Section(p_strSection, true);
            XmlElement oValeur = f_Trouver(oSection, VALEUR, p_strCle);
            if (oValeur == null)
            {
                oValeur = _oDocument.CreateElement(VALEUR);
                oValeur.SetAttribute(ATTR_CLE, p_strCle);
                oSection.AppendChild(oValeur);
            }
            // Null is stored as empty text, so a later GetValue returns an empty string rather
            // than the default.
            oValeur.InnerText = p_strValeur ?? string.Empty;
        }

        /// <summary>
        /// Enregistrements de la section, dans leur ordre.
        /// </summary>
        public List<Dictionary<string, string>> GetDataInSection(string p_strSection)
        {
            List<Dictionary<string, string>> lstDonnees = new List<Dictionary<string, string>>();
            XmlElement oSection = f_Section(p_strSection, false);
            if (oSection == null)
                return lstDonnees;
            foreach (XmlNode oNoeud in oSection.ChildNodes)
            {
                // Only data elements count as records; value elements placed directly in the
                // section are skipped.
                if (oNoeud.Name != DONNEE)
                    continue;
                Dictionary<string, string> dicDonnee = new Dictionary<string, string>();
                foreach (XmlNode oChamp in oNoeud.ChildNodes)
                {
                    XmlElement oElement = oChamp as XmlElement;
                    if (oElement != null)
                        dicDonnee[oElement.GetAttribute(ATTR_CLE)] = oElement.InnerText;
                }
                lstDonnees.Add(dicDonnee);
            }
            return lstDonnees;
        }

        /// <summary>
        /// Remplace les enregistrements de la section par p_lstDonnees.
        /// </summary>
        public void SetDataInSection(string p_strSection, List<Dictionary<string, string>> p_lstDonnees)
        {
            XmlElement oSection = f_Section(p_strSection, true);
            // Old records are collected first and removed afterwards, because removing nodes while
            // looping over ChildNodes would disturb the loop; value elements in the section are
            // kept.
            List<XmlNode> lstAnciens = new List<XmlNode>();
            foreach (XmlNode oNoeud in oSection.ChildNodes)
            {
                if (oNoeud.Name == DONNEE)
                    lstAnciens.Add(oNoeud);
            }
            foreach (XmlNode oNoeud in lstAnciens)
                oSection.RemoveChild(oNoeud);
            // p_lstDonnees must not be null; an empty list leaves the section with no records.
            // Fields are written in the dictionary's enumeration order.
            foreach (Dictionary<string, string> dicDonnee in p_lstDonnees)
            {
                XmlElement oDonnee = _oDocument.CreateElement(DONNEE);
                foreach (KeyValuePair<string, string> oChamp in dicDonnee)
                {
                    XmlElement oElement = _oDocument.CreateElement(VALEUR);
                    oElement.SetAttribute(ATTR_CLE, oChamp.Key);
                    oElement.InnerText = oChamp.Value ?? string.Empty;
                    oDonnee.AppendChild(oElement);
                }
                oSection.AppendChild(oDonnee);
            }
        }

        private XmlElement f_Section(string p_strSection, bool p_blnCreer)
        {
            if (_oDocument == null)
                Init_UserFolderGlobal();
            // A section is matched on its name attribute with an exact, case-sensitive comparison,
            // and the first match wins.
            XmlElement oSection = f_Trouver(_oDocument.DocumentElement, SECTION, p_strSection, ATTR_NOM);
            if (oSection == null && p_blnCreer)
            {
                oSection = _oDocument.CreateElement(SECTION);
                oSection.SetAttribute(ATTR_NOM, p_strSection);
                _oDocument.DocumentElement.AppendChild(oSection);
            }
            return oSection;
        }

        /// <summary>
        /// Looks only at direct children, not deeper elements, and returns the first child whose
        /// name and attribute both match.
        /// </summary>
        private static XmlElement f_Trouver(XmlElement p_Parent, string p_strNom, string p_strCle, string p_strAttribut = ATTR_CLE)
        {
            if (p_Parent == null)
                return null;
            foreach (XmlNode oNoeud in p_Parent.ChildNodes)
            {
                XmlElement oElement = oNoeud as XmlElement;
                if (oElement != null && oElement.Name == p_strNom && oElement.GetAttribute(p_strAttribut) == p_strCle)
                    return oElement;
            }
            return null;
        }
    }
}
