/*
 * Loads a delimited text file into a one-table DataSet for a source. The settings live in two
 * forms: XML text in Configuration and a deserialized Configuration_XLS in _claConfig. Setting
 * Configuration stores the text in the base, deserializes it again, and copies Repertoire and
 * Fichier into _strRepertoire and _strNomFichier. f_ChargerSourceBrut and Configuration_Valide
 * read those two fields, while f_getConfiguration serializes _claConfig back to XML. When loading,
 * the first record supplies the column names and each later record becomes a row, and loading
 * stops with logged messages when a record has more fields than the header.
 */
using AppConnect.Classes;
using Microsoft.VisualBasic.FileIO;
using System;
using System.Data;
using System.IO;
using System.Xml.Serialization;
using Calrevo.Controls;

namespace AppConnect.Sources
{
    /// <summary>
    /// Classe de gestion d'une source de type CSV
    /// </summary>
    [XmlType("Source_CSV")]
    [VSScriptAttr(eVSScriptElement.VSClass, 0, false)]
    public class Source_CSV : Source_Fichier
    {
        // - Gestion raccourcis activé
        public override bool Enable_ShortCut()
        {
            return true;
        }

        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public Source_CSV()
            : base()
        {
            _Guid = new System.Guid("{03D3894C-F900-4D5C-A95F-3DFC3A27337C}");
            _dsSourceBrut = null;
            // The default settings use ';' as separator and header and data indexes 1 and 2. They
            // are serialized and pushed through the overridden Configuration setter, so the base
            // text, _claConfig and the path fields start out consistent.
            _claConfig = new Configuration_XLS();
            this.Configuration = this.f_getConfiguration();
        }

        protected override string f_getConfiguration()
        {
            if (_claConfig != null)
            {
                Configuration_XLS w_claConfigBase;
                string w_strResultat = string.Empty;

                // The cast below throws InvalidCastException if _claConfig holds any type other
                // than Configuration_XLS.
                XmlSerializer w_ser = new XmlSerializer(typeof(Configuration_XLS));
                StringWriter stw = new StringWriter();
                w_claConfigBase = (Configuration_XLS)_claConfig;
                w_ser.Serialize(stw, w_claConfigBase);
                w_strResultat = stw.ToString();
                return w_strResultat;
            }
            else
                return string.Empty;
        }

        /// <summary>
        /// Deserializes into _claConfig, then assigns Configuration, whose setter deserializes the
        /// same text again and refreshes the path fields. On empty or whitespace input the defaults
        /// are restored and Configuration becomes empty, but the setter's parse then returns false,
        /// so _strRepertoire and _strNomFichier keep their previous values.
        /// </summary>
        protected override void f_setConfiguration(string p_strConf)
        {
            if (string.IsNullOrWhiteSpace(p_strConf) == false)
            {
                Configuration_XLS w_claConfigBase;
                XmlSerializer w_ser = new XmlSerializer(typeof(Configuration_XLS));
                StringReader w_StrRead = new StringReader(p_strConf);
                w_claConfigBase = (Configuration_XLS)w_ser.Deserialize(w_StrRead);
                _claConfig = w_claConfigBase;
                this.Configuration = p_strConf;
            }
            else
            {
                _claConfig = new Configuration_XLS();
                this.Configuration = string.Empty;
            }
        }

        /// <summary>
        /// Ouvrir la source
        /// </summary>
        /// <returns></returns>
        public override bool Ouvrir()
        {
            string w_strFichierXLS = string.Empty;
            if (_claConfig == null)
                return false;

            // The path is built from _claConfig directly rather than from the cached
            // _strRepertoire and _strNomFichier used by loading.
            w_strFichierXLS = Path.Combine(((Configuration_XLS)this._claConfig).Repertoire, ((Configuration_XLS)this._claConfig).Fichier);
            if (File.Exists(w_strFichierXLS) == false)
                return false;

            try
            {
                // Any failure while starting the process is reported only as a false result.
                System.Diagnostics.Process.Start(w_strFichierXLS);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override void Activer(claEnvironnement p_Environnement)
        {
            base.Activer(p_Environnement);
        }

        /// <summary>
        /// Retourne le libellé décrivant le type de source
        /// </summary>
        /// <returns></returns>
        public override string Source_ToString()
        {
            return "Fichier CSV";
        }

        #region Gestion de la configuration d'accès à la source

        /// <summary>
        /// Affichage de la configuration d'accès à la source
        /// </summary>
        public override Form_Configuration_Source getFormulaire()
        {
            // The form receives the current XML text, not the deserialized object.
            frm_Configuration_CSV w_frmConfig = new frm_Configuration_CSV();
            w_frmConfig.Charger(this.Configuration);
            return w_frmConfig;
        }

        /// <summary>
        /// Retourne la configuration de la source sous forme de chaine de caractère ce qui permet de 
        /// mettre à jour l'onglet associé et visualiser le nom du fichier à accéder
        /// </summary>
        /// <returns></returns>
        public override string Configuration_ToString()
        {
            String w_strResultat = string.Empty;
            // Only the file name is shown, without its directory, and "Non défini" stands in when
            // no name is set.
            if (string.IsNullOrWhiteSpace(_strNomFichier) == true)
            {
                return "Non défini";
            }
            else
                return _strNomFichier;
        }

        #endregion Gestion de la configuration d'accès à la source

        #region Accès aux données

        protected override bool f_ChargerSourceBrut()
        {
            Microsoft.VisualBasic.FileIO.TextFieldParser w_ParserCSV = null;
            string w_strLigne = string.Empty;
            string w_strErreur = string.Empty;
            int w_intCpt = 0;
            DataTable w_tabData = null;
            DataRow w_rowData = null;
            int w_intLigne = 1;
            string[] w_tabLigne;

            try
            {
                // A fresh DataSet replaces any earlier load before parsing begins, so after a
                // failed load it holds only what was read before the failure.
                _dsSourceBrut = new DataSet("Fichier_CSV");
                w_tabData = _dsSourceBrut.Tables.Add("Fichier_CSV");
                System.Text.Encoding w_Enc = f_getEncodage(((Configuration_XLS)this._claConfig).Encodage);
                // Reads from the cached _strRepertoire and _strNomFichier, which are set only when
                // a non-empty configuration has been parsed.
                using (w_ParserCSV = new Microsoft.VisualBasic.FileIO.TextFieldParser(Path.Combine(_strRepertoire, _strNomFichier), w_Enc))
                {
                    Boolean w_blnPremierEnr = true;
                    w_ParserCSV.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited;
                    // The configured character is the only delimiter. Quoted fields are handled by
                    // TextFieldParser, whose HasFieldsEnclosedInQuotes defaults to true.
                    w_ParserCSV.SetDelimiters(((Configuration_XLS)this._claConfig).Separateur.ToString());
                    w_tabData.Columns.Clear();
                    w_intCpt = 0;

                    while (w_ParserCSV.EndOfData == false)
                    {
                        try
                        {
                            w_tabLigne = w_ParserCSV.ReadFields();
                        }
                        catch (Exception)
                        {
                            // For a line ReadFields rejects, the raw ErrorLine is split on the
                            // separator with no quote handling. For example, a;"b;c becomes three
                            // values: a, "b and c.
                            w_tabLigne = w_ParserCSV.ErrorLine.Replace("Malformed line: ", "").Split(((Configuration_XLS)this._claConfig).Separateur);
                        }

                        // The first record read becomes the header, one column per value, and
                        // w_intCpt counts those columns. Duplicate header names make Columns.Add
                        // throw, and the outer catch handles that.
                        if (w_blnPremierEnr == true)
                        {
                            foreach (string w_strValeur in w_tabLigne)
                            {
                                String w_strNomColonne = f_Nom_Colonne(w_strValeur);
                                w_tabData.Columns.Add(w_strNomColonne);
                                w_intCpt++;
                            }
                        }
                        else
                        {
                            w_rowData = w_tabData.NewRow();
                            int w_intCol = 0;
                            foreach (string w_strValeur in w_tabLigne)
                            {
                                // Compares the whole record's length with the column count, so
                                // every field of a record gets the same result. With 3 columns, a
                                // 2-field record fills columns 0 and 1 and leaves column 2 null,
                                // while a 4-field record fails on its first field before any value
                                // is stored.
                                if (w_tabLigne.Length <= w_intCpt)
                                    w_rowData[w_intCol] = w_strValeur;
                                else
                                {
                                    String w_strErrLigne = String.Empty;
                                    // Three journal entries are written and concatenated into
                                    // _strLastError: the source identity, the field counts, then a
                                    // generic message. OnError is raised and false is returned,
                                    // and rows already added stay in the table.
                                    w_strErrLigne = String.Format("Sélection {0} - Source '{1}'", this.Numero, this.Libelle);
                                    _strLastError = w_strErrLigne + Environment.NewLine;
                                    this._oEnvironnement.Application.AjouterJournalApplication(w_strErrLigne, false);
                                    // w_intLigne counts records read including the header, so the
                                    // first data record is reported as 2.
                                    w_strErrLigne = String.Format("Ligne {0} => {1} élément(s)  chargée(s) sur {2} attendus", w_intLigne, w_tabLigne.Length, w_intCpt);
                                    _strLastError = _strLastError + w_strErrLigne + Environment.NewLine;
                                    this._oEnvironnement.Application.AjouterJournalApplication(w_strErrLigne, true);
                                    w_strErrLigne = String.Format("Mauvais nombre de colonne dans la ligne");
                                    _strLastError = _strLastError + w_strErrLigne;
                                    this._oEnvironnement.Application.AjouterJournalApplication(w_strErrLigne, true);
                                    this.OnError();
                                    return false;
                                }
                                w_intCol++;
                            }
                            w_tabData.Rows.Add(w_rowData);
                        }

                        // Cleared after every record so only the first record is treated as the
                        // header.
                        w_blnPremierEnr = false;
                        w_intLigne++;
                    }
                    w_ParserCSV.Close();
                }
            }
            catch (Exception oEx)
            {
                // Catches errors from opening the file, reading, or adding header columns. The
                // message is kept in _strLastError, and it is written to the journal only when an
                // Application is available.
                if (this._oEnvironnement.Application != null)
                {
                    this._oEnvironnement.Application.AjouterJournalApplication("La source '" + this.Libelle + "' a rencontrée une erreur lors du chargement", false);
                    this._oEnvironnement.Application.AjouterJournalApplication(oEx.Message, false);
                }

                this._strLastError = oEx.Message;
                this.OnError();
                return false;
            }
            finally
            {
                if (w_ParserCSV != null)
                {
                    w_ParserCSV.Close();
                    w_ParserCSV.Dispose();
                }
            }

            return true;
        }

        /// <summary>
        /// Only checks that a configuration object, a directory and a file name are present; it
        /// does not check that the file exists.
        /// </summary>
        public override bool Configuration_Valide()
        {
            if (this._claConfig == null)
                return false;

            if (string.IsNullOrWhiteSpace(this._strRepertoire))
                return false;

            if (string.IsNullOrWhiteSpace(this._strNomFichier))
                return false;
            return true;
        }

        private string f_Nom_Colonne(string p_strNomColonne)
        {
            // Column names are the header values exactly as read.
            return p_strNomColonne;
        }
        #endregion Accès aux données

        #region Fonctions spécifiques

        /// <summary>
        /// Méthode qui découpe en colonnes une ligne lue en CSV avec gestion du séparateur dans le commentaire
        /// </summary>
        /// <param name="p_strLigne">Ligne à découper</param>
        /// <returns></returns>
        private System.Collections.Specialized.StringCollection Parse(string p_strLigne)
        {
            System.Collections.Specialized.StringCollection w_strCol = new System.Collections.Specialized.StringCollection();
            try
            {
                // The pattern hard-codes ';' rather than the configured separator. Quoted values
                // keep their surrounding quotes, and doubled quotes stay as they are. For example,
                // a;"b;c";d yields a, "b;c" and d, and an empty line yields one empty string.
                System.Text.RegularExpressions.Regex w_rgxCSVParser = new System.Text.RegularExpressions.Regex("(?:^|;)(\"(?:[^\"]+|\"\")*\"|[^;]*)", System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnorePatternWhitespace);
                for (System.Text.RegularExpressions.Match w_rgxMatch = w_rgxCSVParser.Match(p_strLigne); w_rgxMatch.Success; w_rgxMatch = w_rgxMatch.NextMatch())
                {
                    w_strCol.Add(w_rgxMatch.Groups[1].Value);
                }
            }
            catch (ArgumentException oEx)
            {
                string w_strErr = oEx.Message;
            }
            return w_strCol;
        }

        public override string Configuration
        {
            get => base.Configuration;
            set
            {
                // The base value is stored before parsing, so if deserialization throws, the
                // exception propagates while Configuration already holds the new text and
                // _claConfig and the path fields keep their old values.
                base.Configuration = value;
                try
                {
                    if (this.f_ParseConfiguration(value) == true)
                    {
                        // These two cached fields are the only place f_ChargerSourceBrut and
                        // Configuration_Valide get the file location.
                        this._strRepertoire = ((Configuration_XLS)this._claConfig).Repertoire;
                        this._strNomFichier = ((Configuration_XLS)this._claConfig).Fichier;
                    }
                }
                catch (Exception)
                {
                    throw;
                }
            }
        }

        /// <summary>
        /// Lecture de la configuration pour extraction des paramètres
        /// </summary>
        /// <param name="p_strConf">configuration de la source</param>
        private bool f_ParseConfiguration(string p_strConf)
        {
            // Deserializes without assigning Configuration, which lets the setter call it without
            // re-entering itself. Returns false for empty or whitespace text and leaves _claConfig
            // unchanged in that case.
            if (string.IsNullOrWhiteSpace(p_strConf) == false)
            {
                Configuration_XLS w_claConfigBase;
                XmlSerializer w_ser = new XmlSerializer(typeof(Configuration_XLS));
                StringReader w_StrRead = new StringReader(p_strConf);
                w_claConfigBase = (Configuration_XLS)w_ser.Deserialize(w_StrRead);
                this._claConfig = w_claConfigBase;
                return true;
            }
            else
                return false;
        }
        #endregion Fonctions spécifiques
    }
}
