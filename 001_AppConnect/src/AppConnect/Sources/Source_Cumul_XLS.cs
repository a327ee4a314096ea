/*
 * Loads a cumulative Excel source into a DataSet and keeps its XML-serialised settings (folder,
 * file, sheet, title row, first data row) in step with the cached fields. The Configuration setter
 * deserialises the XML into _claConfig and copies folder, file and sheet into _strRepertoire,
 * _strNomFichier and _strNomFeuille, so any change to those settings should go through it.
 * f_ChargerSourceBrut passes the settings to Parse, which reads a legacy .xls through OLE DB or a
 * workbook through ClosedXML. For workbooks, Parse reads each sheet with typed columns and then
 * merges them into one ListeFeuillesROC table tagged by sheet name.
 */
using ClosedXML.Excel;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Text.RegularExpressions;
using System.Xml.Serialization;
using System.Globalization;
using System.Linq;
using Calrevo.Controls;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using Microsoft.VisualBasic;
using AppConnect.Classes;

namespace AppConnect.Sources
{
    /// <summary>
    /// Source CUMUL d'un fichier XLSX (Excel)
    /// </summary>
    /// <seealso cref="AppConnect.Sources.Source_Fichier" />
    [XmlType("Source_Cumul_XLS")]
    [VSScriptAttr(Calrevo.Controls.eVSScriptElement.Class, 0, false)]
    public class Source_Cumul_XLS : Source_Fichier
    {

        /// <summary>
        /// Cached copy of the sheet name. The Configuration setter refreshes it from
        /// _claConfig.Feuille each time a non-blank configuration is parsed.
        /// </summary>
        private string _strNomFeuille;
        public string Nom_Feuille
        {
            // The order matters here. The new sheet is first written into _claConfig, which is
            // then re-serialised, and assigning Configuration deserialises that XML again. The
            // result is that _claConfig, the XML string and the cached folder, file and sheet
            // fields all agree.
            set
            {
                _strNomFeuille = value;
                ((Configuration_XLS_Cumul)_claConfig).Feuille = _strNomFeuille;
                Configuration = f_getConfiguration();
            }
            get
            {
                return _strNomFeuille;
            }
        }
        #region Constructeur

        /// <summary>
        /// Starts from an empty Configuration_XLS_Cumul, so _claConfig is never null after
        /// construction and f_getConfiguration always has something to serialise.
        /// </summary>
        public Source_Cumul_XLS()
        {
            // Fixed identifier shared by every instance of this source type. Source_ToString
            // returns it as text.
            _Guid = new Guid("{1F461C3F-BE80-430d-9F63-756B2FF32ADF}");
            _blnActive = true;
            _strNomFeuille = string.Empty;
            _dsSourceBrut = null;
            _claConfig = new Configuration_XLS_Cumul();
            // Serialising the empty settings runs them through the Configuration setter, so the
            // cached fields are aligned from the start.
            Configuration = f_getConfiguration();
        }
        #endregion
        #region Méthodes

        /// <summary>
        /// Serialises _claConfig as a Configuration_XLS_Cumul into an XML string. A null
        /// configuration gives an empty string instead of an exception.
        /// </summary>
        protected override string f_getConfiguration()
        {
            if (_claConfig != null)
            {
                XmlSerializer oXmlSerializer = new XmlSerializer(typeof(Configuration_XLS_Cumul));
                StringWriter oTextWriter = new StringWriter();
                oXmlSerializer.Serialize(oTextWriter, _claConfig);

                return oTextWriter.ToString();
            }
            else return string.Empty;
        }

        /// <summary>
        /// Blank or whitespace input resets to fresh default settings and an empty Configuration.
        /// Otherwise the XML is deserialised and then assigned to Configuration, whose setter
        /// parses it a second time and refreshes the cached folder, file and sheet fields.
        /// Malformed XML throws from Deserialize.
        /// </summary>
        protected override void f_setConfiguration(string p_strConf)
        {
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                XmlSerializer deserializer = new XmlSerializer(typeof(Configuration_XLS_Cumul));
                StringReader reader = new StringReader(p_strConf);                
                Configuration_XLS_Cumul xls_Conf = (Configuration_XLS_Cumul)deserializer.Deserialize(reader);
                _claConfig = xls_Conf;
                Configuration = p_strConf;
            }
            else
            {
                _claConfig = new Configuration_XLS_Cumul();
                Configuration = string.Empty;
            }
        }

        /// <summary>
        /// Builds the path from folder plus file name and hands it to the operating system shell,
        /// which opens it with the associated program. It returns false when there are no settings,
        /// when the file does not exist, or when the launch throws.
        /// </summary>
        public override bool Ouvrir()
        {
            string strFichier = string.Empty;

            if (_claConfig == null) { return false; }
            strFichier = Path.Combine(((Configuration_XLS_Cumul)_claConfig).Repertoire, ((Configuration_XLS_Cumul)_claConfig).Fichier);
            if (!File.Exists(strFichier)) { return false; }
            try
            {
                System.Diagnostics.Process.Start(strFichier);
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
        /// Reads the configured file into _dsSourceBrut. On any exception it logs a context line
        /// and the message, stores the message in _strLastError, raises OnError and returns false.
        /// In that case _dsSourceBrut keeps its previous value.
        /// </summary>
        protected override bool f_ChargerSourceBrut()
        {
            try
            {
                _dsSourceBrut = Parse(Path.Combine(((Configuration_XLS_Cumul)_claConfig).Repertoire, ((Configuration_XLS_Cumul)_claConfig).Fichier),
                                      ((Configuration_XLS_Cumul)_claConfig).Feuille,
                                      ((Configuration_XLS_Cumul)_claConfig).Index_Ligne_Titre,
                                      ((Configuration_XLS_Cumul)_claConfig).Index_1_Ligne
                                     );
            }
            catch (Exception e)
            {
                _oEnvironnement.Application.AjouterJournalApplication("Erreur à l'import de la source " + Libelle, false);
                _oEnvironnement.Application.AjouterJournalApplication(e.Message, false);
                _strLastError = e.Message;
                OnError();
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fills only the cached fields with sample values. _claConfig and the Configuration string
        /// are not updated, so Configuration_Valide sees the sample folder and file while Parse
        /// still uses _claConfig.
        /// </summary>
        public override void Test()
        {
            base.Test();
            _strRepertoire = @"X:\000 MAQUETTE\01 XLS";
            _strNomFichier = @"Exemple_Consolide_Engagement_Semaine_2020_Semaine32.xlsx";
            _strNomFeuille = "2020.32";
        }

        /// <summary>
        /// The form is preloaded with the current XML settings. The caller receives it as the base
        /// configuration form type.
        /// </summary>
        public override Form_Configuration_Source getFormulaire()
        {
            frm_Configuration_XLS_Cumule fxls = new frm_Configuration_XLS_Cumule();
            fxls.Charger(this.Configuration);
            return fxls;
        }

        /// <summary>
        ///  Génère la chaine a afficher dans l'entete.
        /// </summary>
        public override string Configuration_ToString()
        {
            // Libelle is returned only when both the file name and the sheet name are blank.
            // Otherwise the result is "file / sheet", which may have an empty part on either side.
            string strRetour = string.Empty;

            if (string.IsNullOrWhiteSpace(_strNomFichier))
            {
                if (string.IsNullOrWhiteSpace(_strNomFeuille))
                {

                    return Libelle;
                }
            }
            return _strNomFichier + " / " + _strNomFeuille;
        }

        public override string Source_ToString()
        {
            return _Guid.ToString();
        }

        /// <summary>
        /// Setting this stores the raw string in the base class, then tries to parse it. Only when
        /// parsing succeeds are folder, file and sheet copied from the new _claConfig. A blank
        /// value keeps both the previous _claConfig and the cached fields. Deserialisation errors
        /// are printed and then rethrown to the caller.
        /// </summary>
        public override string Configuration
        {
            get
            {
                return base.Configuration;
            }
            set
            {
                base.Configuration = value;
                try
                {
                    if (f_ParseConfiguration(value))
                    {
                        _strRepertoire = ((Configuration_XLS_Cumul)_claConfig).Repertoire;
                        _strNomFichier = ((Configuration_XLS_Cumul)_claConfig).Fichier;
                        _strNomFeuille = ((Configuration_XLS_Cumul)_claConfig).Feuille;
                    }
                }
                catch (Exception e)
                {
                    Console.WriteLine(e.Message);
                    throw;
                }

            }
        }

        /// <summary>
        /// Replaces _claConfig with the deserialised settings and reports true. It reports false
        /// for blank input and leaves _claConfig untouched in that case.
        /// </summary>
        private bool f_ParseConfiguration(string p_strConf)
        {
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                XmlSerializer deserializer = new XmlSerializer(typeof(Configuration_XLS_Cumul));
                StringReader reader = new StringReader(p_strConf);
                Configuration_XLS_Cumul xls_Conf = (Configuration_XLS_Cumul)deserializer.Deserialize(reader);
            

                _claConfig = xls_Conf;
                return true;
            }
            else
            {
                return false;
            }
        }

        public override bool Enable_ShortCut()
        {
            return true;
        }

        /// <summary>
        /// Requires settings, a folder and a file name. An empty sheet name still counts as valid.
        /// </summary>
        public override bool Configuration_Valide()
        {
            if (_claConfig == null) { return false; }
            if (string.IsNullOrWhiteSpace(_strRepertoire)) { return false; }
            if (string.IsNullOrWhiteSpace(_strNomFichier)) { return false; }
            return true;
        }

        /// <summary>
        /// Maps a 1-based column order to an Excel-style column letter prefixed with "External."
        /// and supports up to two letters. The order is split into a quotient and a remainder by
        /// 26.
        /// </summary>
        public override string Converti_OrdreToString(int p_intOrdre)
        {
            string strRetour = string.Empty;
            int intCol = 0;
            int intBoul = 0;

            intBoul = Convert.ToInt32(Math.Floor((double)p_intOrdre / 26));
            intCol = p_intOrdre % 26;
            // An order of 0 gives a quotient and remainder of 0 and returns an empty string, with
            // no prefix.
            if (intBoul == 0 && intCol == 0)
            {
                return strRetour;
            }
            // For orders 1 to 25 this gives a single letter, for example 3 becomes "C" because
            // code 64 + 3 is 'C'.
            if (intBoul == 0)
            {
                strRetour = Strings.Chr(64 + intCol).ToString();
            }
            else
            {
                // A remainder of 0 means the last letter is Z, so one is borrowed from the
                // quotient. For example, 26 has a quotient of 1 that drops to 0 and gives "Z", and
                // 52 has a quotient of 2 that drops to 1 and gives "AZ".
                if (intCol == 0)
                {
                    intBoul -= 1;
                    if (intBoul == 0)
                    {
                        strRetour = Strings.Chr(90).ToString();
                    }
                    else
                        strRetour = Strings.Chr(64 + intBoul).ToString() + Strings.Chr(90).ToString();
                }
                else
                    strRetour = Strings.Chr(64 + intBoul).ToString() + Strings.Chr(64 + intCol).ToString();
            }
            // Two-letter results come from the quotient and remainder, for example 27 is 1 and 1
            // and gives "AA". The prefix is added to every non-empty result.
            strRetour = @"External." + strRetour;
            return strRetour;
        }

        /// <summary>
        /// Checks a sheet name against the Format_NomFichier pattern taken from the settings. When
        /// Type_Format is true the pattern is already a regular expression.
        /// </summary>
        private bool f_TestNomFeuille(string p_strNomFeuille)
        {
            string strTemp = ((Configuration_XLS_Cumul)_claConfig).Format_NomFichier;
            if (_claConfig == null) { return false; }

            if (((Configuration_XLS_Cumul)_claConfig).Type_Format)
            {
                Regex oRegex = new Regex(strTemp);
                return oRegex.Match(p_strNomFeuille).Success;
            }
            else
            {
                // Otherwise the placeholders AAAA and mm become four-digit and two-digit groups.
                // For example, "AAAA.mm" becomes \d{4}.\d{2}, where the dot matches any character,
                // so "1234.56" matches. Regex.Match finds the pattern anywhere in the name, not
                // just on the whole name.
                strTemp = strTemp.Replace("AAAA", @"\d{4}");
                strTemp = strTemp.Replace("mm", @"\d{2}");
                Regex oRegex = new Regex(strTemp);
                return oRegex.Match(p_strNomFeuille).Success;
            }
        }

        /// <summary>
        /// Lecture du fichier XLS / XLSX.
        /// <para>LIMITATION: Ne supporte pas les formules sauf si le résultat est une valeur et non un renvoi de référence</para>
        /// </summary>
        public DataSet Parse(string p_strFichier, string p_NomFeuille, int p_intLinge_Titre, int p_int1Ligne)
        {
            // dsTemp collects one table per sheet that was read. dsSortie is the result: dsTemp
            // itself for .xls, or a single merged table for other files.
            DataSet dsTemp = new DataSet();
            DataSet dsSortie = new DataSet();
            DataTable Dt_Sortie = null;
            DataColumn oCol = null;

            // The extension test is case-sensitive, so only a lowercase ".xls" ending takes the
            // OLE DB route. Every other file is opened with ClosedXML.
            if (p_strFichier.EndsWith(".xls"))
            {
                string strConnexion = string.Format(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties='Excel 8.0;HDR=YES'", p_strFichier);

                foreach (var item in GetExcelSheetNames(strConnexion))
                {
                    // OLE DB returns sheet names such as Sheet1$ or 'My Sheet$'. They are compared
                    // with the requested sheet after removing $ and quotes, ignoring case. Each
                    // match is loaded with SELECT *, and HDR=YES makes the first row the column
                    // names.
                    if (p_NomFeuille.ToUpperInvariant() == item.ToUpperInvariant().Replace("$", "").Replace("'", ""))
                    {
                        using (OleDbConnection connexion = new OleDbConnection(strConnexion))
                        {
                            DataTable dt = new DataTable();
                            string strSQL = string.Format(@"SELECT * FROM [{0}]", item);
                            connexion.Open();
                            using (OleDbDataAdapter adapter = new OleDbDataAdapter(strSQL, connexion))
                            {
                                adapter.Fill(dt);
                                dsTemp.Tables.Add(dt);
                            }
                        }
                    }
                }
                dsSortie = dsTemp;
            }
            else
            {
                // In this branch every sheet listed by Source_XLS.Liste_Feuille is read, so
                // p_NomFeuille plays no part here. The file is opened read-only and shares
                // ReadWrite access, which lets it be read while Excel or another process has it
                // open.
                List<string> strFeuilles = Source_XLS.Liste_Feuille(p_strFichier);
                using (FileStream stream = new FileStream(p_strFichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    IXLWorksheet feuille;
                    IXLColumn colonne = null;
                    IXLRange plage_considerer = null;
                    foreach (string item_Feuille in strFeuilles)
                    {
                        try
                        {
                            // The workbook is rebuilt from the same stream for each sheet. If a
                            // sheet cannot be opened, the error is written to the application log
                            // with the source number and label and then rethrown, which stops the
                            // whole parse.
                            feuille = new XLWorkbook(stream).Worksheet(item_Feuille);
                        }
                        catch (Exception e)
                        {
                            claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Erreur lorsque vous tentez d'accéder à la feuille N° {0} de la source {1}. Le message d'erreur initial est suivant {2}", "", new string[] { this.Numero.ToString(), Libelle, e.Message }), false);
                            throw;
                        }

                        int intCol_Arret = -1;
                        int intCol_Ignorer = -1;

                        // RangeUsed is null for an empty sheet. Such sheets are skipped and
                        // produce no table.
                        plage_considerer = feuille.RangeUsed();
                        if (plage_considerer != null)
                        {//on vérifie que la feuille n'est pas vide
                            // The last used row and column are counted from A1, so leading empty
                            // rows and columns still count toward the width and height.
                            int nbColonne = plage_considerer.RangeAddress.LastAddress.ColumnNumber;
                            int nbLigne = plage_considerer.RangeAddress.LastAddress.RowNumber;

                            // Each sheet's table is named after the sheet, and that name later
                            // fills Nom_Feuille in the merged table.
                            Dt_Sortie = dsTemp.Tables.Add(item_Feuille);

                            #region Créer le header de colonne

                            //Entete de colonne
                            try
                            {
                                for (int iCol = 1; iCol <= nbColonne; iCol++)
                                {
                                    object oEntete = null;
                                    string strEntete = string.Empty;
                                    colonne = feuille.Column(iCol);
                                    // Headers come from row p_intLinge_Titre, and merged title
                                    // cells are resolved through f_GetTitre.
                                    oEntete = f_GetTitre(feuille, feuille.Cell(p_intLinge_Titre, iCol));
                                    strEntete = oEntete.ToString();
                                    int intCpt = 1;
                                    // Duplicate header names get a counter suffix. For example,
                                    // three "Montant" headers become Montant, Montant_1 and
                                    // Montant_2.
                                    while (Dt_Sortie.Columns.Contains(strEntete))
                                    {
                                        strEntete = oEntete.ToString() + "_" + intCpt.ToString();
                                        intCpt +=1;
                                    }

                                    oCol = Dt_Sortie.Columns.Add(strEntete);
                                    // Stop and ignore columns are found by comparing the possibly
                                    // suffixed column name with the inherited Colonne_Arret and
                                    // Colonne_A_Ignorer labels. The 1-based sheet column number is
                                    // kept, and -1 means there is no such column.
                                    if (Colonne_Arret != null && oCol.ColumnName == Colonne_Arret.Libelle)
                                    {
                                        intCol_Arret = iCol;
                                    }
                                    if (Colonne_A_Ignorer != null && oCol.ColumnName == Colonne_A_Ignorer.Libelle)
                                    {
                                        intCol_Ignorer = iCol;
                                    }
                                }
                            }
                            catch (Exception e)
                            {
                                // If a header error occurs, the header loop stops at that column,
                                // and the table may end up with fewer columns than nbColonne.
                                _ = e.Message;
                            }
                            #endregion

                            #region Déterminer le type des colonnes
                            try
                            {
                                // A column's type is taken from its first data row. The later rows
                                // from p_int1Ligne up to row 149 are then checked, and the first
                                // non-blank value of a different kind makes the whole column
                                // String.
                                for (int iCol = 1; iCol <= nbColonne; iCol++) { System.Type oType = null;

                                    string strEntete = string.Empty;
                                    strEntete = f_GetTitre(feuille, feuille.Cell(p_intLinge_Titre, iCol)).ToString(); ;
                                    // Columns with an empty header keep the default DataType of
                                    // String.
                                    if (!string.IsNullOrEmpty(strEntete))
                                    {
                                        try
                                        {
                                            // A blank first data cell is read as an empty string,
                                            // so the column starts out typed as String.
                                            oType = f_GetValeur(feuille.Cell(p_int1Ligne, iCol).Value).GetType();
                                            for (int iLigne = p_int1Ligne; iLigne < 150; iLigne++)
                                            {
                                                object objValeur = f_GetValeur(feuille.Cell(iLigne, iCol).Value);
                                                if (!string.IsNullOrWhiteSpace(objValeur.ToString()))
                                                {
                                                    if (objValeur.GetType() != oType)
                                                    {

                                                        oType = Type.GetType("System.String");
                                                        break;
                                                    }
                                                }
                                            }
                                        }
                                        catch (Exception e)
                                        {
                                            _ = e.Message;
                                            // Any read error during type detection falls back to
                                            // String. The same applies when setting DataType
                                            // throws, in which case the outer catch silently ends
                                            // the type loop for the remaining columns.
                                            oType = Type.GetType("System.String");
                                        }
                                        Dt_Sortie.Columns[iCol - 1].DataType = oType;
                                    }
                                }
                            }
                            catch (Exception e)
                            {
                                _ = e.Message;
                            }
                            #endregion

                            #region Peupler le jeu de données

                            //Ligne
                            try
                            {
                                // Rows are read from p_int1Ligne to the last used row. Each new
                                // row is added only after all its cells have been filled.
                                for (int iLigne = p_int1Ligne; iLigne <= nbLigne; iLigne++)
                                {
                                    DataRow dr = Dt_Sortie.NewRow();

                                    #region Mono Tableau

                                    #region Cas d'une ignoration des lignes
                                    IXLCell oObjet_Temp = null;
                                    object oValeur_Temp = null;
                                    // The row is skipped when the ignore column's value, or its
                                    // cached formula result, reads as the text "0". If reading the
                                    // value throws, the cached value is checked instead.
                                    if (intCol_Ignorer > -1)
                                    {
                                        oObjet_Temp = feuille.Cell(iLigne, intCol_Ignorer);

                                        try
                                        {
                                            if (!oObjet_Temp.HasFormula)
                                            {
                                                oValeur_Temp = oObjet_Temp.Value;
                                            }
                                            else
                                            {
                                                oValeur_Temp = oObjet_Temp.CachedValue;
                                            }

                                            if (oValeur_Temp.ToString() == "0")
                                            {
                                                continue;
                                            }
                                        }
                                        catch (Exception)
                                        {
                                           if (feuille.Cell(iLigne, intCol_Ignorer).CachedValue.ToString() == "0")
                                            {
                                                continue;
                                            }
                                        }
                                    }
                                    #endregion
                                    #region Cas d'une arret

                                    // Reading stops at the first row whose stop column is blank.
                                    // The rows after it on that sheet are never read.
                                    if (intCol_Arret > -1)
                                    {
                                     oObjet_Temp = feuille.Cell(iLigne, intCol_Arret);


                                        try
                                        {
                                            if (!oObjet_Temp.HasFormula)
                                            {
                                                oValeur_Temp = oObjet_Temp.Value;
                                            }
                                            else
                                            {
                                                oValeur_Temp = oObjet_Temp.CachedValue;
                                            }

                                            if (string.IsNullOrWhiteSpace(oValeur_Temp.ToString()))
                                            
                                            {
                                                break;
                                            }
                                        }
                                        catch (Exception)
                                        {
                                            if (string.IsNullOrWhiteSpace(feuille.Cell(iLigne, intCol_Arret).CachedValue.ToString()))
                                            {
                                                break;
                                            }
                                        }
                                    }
                                    #endregion

                                    for (int iCol = 1; iCol <= nbColonne; iCol++)
                                    {
                                        colonne = feuille.Column(iCol);

                                        try
                                        {
                                            oObjet_Temp = feuille.Cell(iLigne, iCol);

                                            // A non-blank formula result is converted to the
                                            // column's detected type using the invariant culture.
                                            // If that conversion fails, the catch below repeats it
                                            // with the cached value.
                                            if (oObjet_Temp.HasFormula)
                                            {
                                                if (!oObjet_Temp.CachedValue.IsBlank)
                                                {
                                                    object o2 = Convert.ChangeType(f_GetValeur(oObjet_Temp.CachedValue), Dt_Sortie.Columns[iCol - 1].DataType, CultureInfo.InvariantCulture);
                                                    dr[iCol - 1] = o2;
                                                }
                                                else
                                                {
                                                    dr[iCol - 1] = DBNull.Value;
                                                }
                                            }
                                            else
                                            {
                                                // For a plain value, a blank cell or whitespace-only
                                                // text stores DBNull. Any other value is assigned as
                                                // is, and the DataRow converts it to the column
                                                // type.
                                                if (!oObjet_Temp.Value.IsBlank)
                                                {
                                                    oValeur_Temp = f_GetValeur(oObjet_Temp.Value);
                                                    if (!string.IsNullOrWhiteSpace(oValeur_Temp.ToString()))
                                                    {
                                                        dr[iCol - 1] = oValeur_Temp;
                                                    }
                                                    else
                                                    {
                                                        dr[iCol - 1] = DBNull.Value;
                                                    }
                                                }
                                                else
                                                {
                                                    dr[iCol - 1] = DBNull.Value;
                                                }
                                            }
                                        }
                                        catch (Exception)
                                        {
                                            // The fallback stores the cached value converted to
                                            // the column type, or DBNull when it is blank or
                                            // whitespace. An exception raised here escapes to the
                                            // catch that guards the row loop.
                                            if (!oObjet_Temp.CachedValue.IsBlank)
                                            {
                                                if (!string.IsNullOrWhiteSpace(oObjet_Temp.CachedValue.ToString()))
                                                {
                                                    object o2 = Convert.ChangeType(f_GetValeur(oObjet_Temp.CachedValue), Dt_Sortie.Columns[iCol - 1].DataType, CultureInfo.InvariantCulture);
                                                    dr[iCol - 1] = o2;
                                                }
                                                else
                                                {
                                                    dr[iCol - 1] = DBNull.Value;
                                                }
                                            }
                                            else
                                            {
                                                dr[iCol - 1] = DBNull.Value;
                                            }
                                        }
                                    }
                                    Dt_Sortie.Rows.Add(dr);
                                    #endregion
                                }

                            }
                            catch (Exception e)
                            {
                                // A failure while filling rows is recorded in _strLastError and
                                // raises OnError. Rows already added remain in the table, and
                                // parsing continues with the next sheet.
                                _strLastError = e.Message;
                                OnError();
                            }
                        }
                        #endregion
                    }
                }
                // The merged table always gets a Nom_Feuille column. When no sheet produced a
                // table, it is returned with only that column and no rows.
                dsSortie.Tables.Add("ListeFeuillesROC");
                Dt_Sortie = dsSortie.Tables["ListeFeuillesROC"];
                Dt_Sortie.Columns.Add("Nom_Feuille", Type.GetType("System.String"));

                if (dsTemp.Tables.Count > 0)
                {
                    // The merged columns and their types come only from the first sheet's table.
                    // Columns that exist only on later sheets are dropped.
                    foreach (DataColumn item in dsTemp.Tables[0].Columns)
                    {
                        Dt_Sortie.Columns.Add(item.ColumnName, item.DataType);

                    }

                    foreach (DataTable item_Temp in dsTemp.Tables)
                    {
                        string strNomFeuille = item_Temp.TableName;
                        foreach (DataRow item_Tempo in item_Temp.Rows)
                        {
                            DataRow drTempo = Dt_Sortie.NewRow();

                            drTempo["Nom_Feuille"] = strNomFeuille;

                            // Values are copied only where the merged column also exists in the
                            // source sheet. Columns missing from a sheet stay DBNull in the merged
                            // row.
                            foreach (DataColumn item_Col in Dt_Sortie.Columns)
                            {
                                if (item_Temp.Columns.Contains(item_Col.ColumnName))
                                {
                                    drTempo[item_Col.ColumnName] = item_Tempo[item_Col.ColumnName];
                                }
                            }
                            Dt_Sortie.Rows.Add(drTempo);
                        }
                    }
                }
            }
            return dsSortie;
        }
   
        /// <summary>
        /// For a merged cell, every merged range that contains it is scanned, and the last
        /// non-blank cell value in that range wins. This way any cell under a merged title gets the
        /// title text.
        /// </summary>
        private object f_GetTitre(IXLWorksheet p_Sheet, IXLCell p_Cell)
        {
            object oRetour = null;
            

            if (p_Cell.IsMerged())
            {
                foreach (IXLRange plage in p_Sheet.MergedRanges)
                {
                    if (plage.AsRange().Contains(p_Cell))
                    {
                        foreach (IXLCell objCellule in plage.AsRange().Cells())
                        {
                            if (!string.IsNullOrWhiteSpace(objCellule.Value.ToString()))
                            {
                                oRetour = objCellule.Value;
                            }
                        }
                    }
                }
            }
            else
            {
                // A non-merged title is read from its value, or from its cached result when it has
                // a formula. If that read throws, the cached value is used as a fallback.
                try
                {
                    if (!p_Cell.HasFormula)
                    {
                        oRetour = p_Cell.Value;
                    }
                    else
                    {
                        oRetour = p_Cell.CachedValue;
                    }
                }
                catch
                {
                    oRetour = p_Cell.CachedValue;
                }
            }


            // A missing title becomes an empty string, which callers can safely call ToString on.
            if (oRetour == null) { return string.Empty; }
            return oRetour;
        }

        /// <summary>
        /// Converts a ClosedXML value into a plain .NET object. Booleans become bool, numbers
        /// become double, dates become DateTime and durations become TimeSpan. Every other kind,
        /// including blank, is returned as its text, so blank cells come back as strings.
        /// </summary>
        private object f_GetValeur(XLCellValue p_Valeur)
        {
            switch (p_Valeur.Type)
            {
                case XLDataType.Boolean:
                    return p_Valeur.GetBoolean();
                case XLDataType.Number:
                    return p_Valeur.GetNumber();
                case XLDataType.DateTime:
                    return p_Valeur.GetDateTime();
                case XLDataType.TimeSpan:
                    return p_Valeur.GetTimeSpan();
                default:
                    return p_Valeur.ToString();
            }
        }

        /// <summary>
        /// Lists sheet names in upper case, with quotes and the trailing $ removed. Names from the
        /// OLE DB schema that do not end in $, such as named ranges, are left out. Files without a
        /// lowercase ".xls" ending are handled by Source_XLS.Liste_Feuille. When an exception
        /// occurs, its message is added to the returned list as an entry instead of being thrown.
        /// </summary>
        public static List<string> Liste_Feuille(string p_strFichier)
        {
            List<string> oRetour = new List<string>();

            try
            {
                if (!p_strFichier.EndsWith(".xls"))
                {
                    return Source_XLS.Liste_Feuille(p_strFichier);
                }
                foreach (var tabName in GetExcelSheetNames(string.Format(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties='Excel 8.0;HDR=YES'", p_strFichier)))
                {
                    if (tabName.ToUpperInvariant().Replace("'", "").EndsWith("$"))
                    {
                        oRetour.Add(tabName.ToUpperInvariant().Replace("'", "").Replace("$", ""));
                    }
                }
            }
            catch (Exception e)
            {
                oRetour.Add(e.Message);
            }

            return oRetour;
        }
        /// <summary>
        /// Opens an OLE DB connection only to read the Tables schema and closes it before building
        /// the array. Each entry is the raw TABLE_NAME, which may still carry quotes and a trailing
        /// $. It returns null when the provider supplies no schema table.
        /// </summary>
        static string[] GetExcelSheetNames(string connectionString)
        {
            OleDbConnection con = null;
            DataTable dt = null;
            string[] excelSheets = null;

            using (con = new OleDbConnection(connectionString))
            {
                con.Open();
                dt = con.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                if (dt == null)
                {
                    return null;
                }
            }
            excelSheets = new string[dt.Rows.Count];
            int i = 0;
            foreach (DataRow row in dt.Rows)
            {
                excelSheets[i] = row["TABLE_NAME"].ToString();
                i++;
            }

            return excelSheets;
        }
        #endregion
    }
}
