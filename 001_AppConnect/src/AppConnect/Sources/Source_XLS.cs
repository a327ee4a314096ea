/*
 * Reads one worksheet of an Excel file into a DataSet and keeps the source settings as an
 * XML-serialized Configuration_XLS. Setting Configuration deserializes the XML into _claConfig and
 * copies folder, file and sheet into fields. Nom_Feuille and the constructor go the other way:
 * they write to _claConfig, then serialize it back into Configuration. f_ChargerSourceBrut passes
 * the configured path, sheet, title row and first data row to Parse. Parse reads .xls files
 * through OLE DB and every other file through ClosedXML, where it names and types the columns and
 * honours optional stop and skip columns.
 */
using AppConnect.Classes;
using ClosedXML.Excel;
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Xml.Serialization;
using Calrevo.Controls;

namespace AppConnect.Sources
{
    /// <summary>
    /// Excel source: keeps _claConfig (a Configuration_XLS) in step with the Configuration XML
    /// string, and keeps the folder, file and sheet fields in step with both.
    /// </summary>
    [XmlType("Source_XLS"), VSScriptAttr(eVSScriptElement.Class)]
    public class Source_XLS : Source_Fichier
    {
        /// <summary>
        /// Sheet name, mirrored from Configuration_XLS.Feuille whenever Configuration is set with
        /// non-blank XML.
        /// </summary>
        private String _strNomFeuille;

        /// <summary>
        /// propriété nom de la feuille excel
        /// </summary>
        public String Nom_Feuille
        {
            // Writes the sheet into the current _claConfig before serializing it, so the new XML
            // carries the new sheet. Assigning Configuration then deserializes that XML into a
            // fresh _claConfig and refreshes all three fields. _claConfig must already be a
            // Configuration_XLS or the cast throws.
            set
            {
                _strNomFeuille = value;
                ((Configuration_XLS)_claConfig).Feuille = _strNomFeuille;
                Configuration = f_getConfiguration();
            }
            get { return _strNomFeuille; }
        }


        /// <summary>
        ///     constructeur
        /// </summary>
        public Source_XLS()
        {
            // Fixed identifier for this source type, passed to the base class through _Guid.
            _Guid = new Guid("b8c92419-5059-44b0-af47-b96241b4fdcc");
            _strNomFeuille = string.Empty;
            _dsSourceBrut = null;

            // The config object must exist before f_getConfiguration runs, since that method
            // returns an empty string when _claConfig is null.
            _claConfig = new Configuration_XLS();
            Configuration = f_getConfiguration();
        }


        /// <summary>
        /// ouvre le source (fichier xxxxxxx.xls)
        /// </summary>
        public override bool Ouvrir()
        {
            string strFichier = string.Empty;
            if (_claConfig == null) return false;
            // Builds the full path from the configured folder and file, for example folder plus
            // "import.xlsx".
            strFichier = Path.Combine(((Configuration_XLS)_claConfig).Repertoire, ((Configuration_XLS)_claConfig).Fichier);

            if (!File.Exists(strFichier)) return false;
            try
            {
                // Hands the file to the shell so it opens in the application associated with its
                // extension; any failure to start it is reported as false.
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
            // Adds nothing to the base activation; _oEnvironnement, used by the error logging
            // below, is expected to be set by the base class.
            base.Activer(p_Environnement);
        }

        /// <summary>
        /// charge les elements du Source Excel
        /// </summary>
        protected override bool f_ChargerSourceBrut()
        {
            try
            {
                // Parse handles row-level errors itself by calling OnError and returning a partial
                // DataSet, so this method can still return true after an error was raised. Only
                // exceptions that escape Parse, such as an unreadable file or a missing worksheet,
                // land in the catch below.
                _dsSourceBrut =
                    Parse(
                    Path.Combine(((Configuration_XLS)_claConfig).Repertoire, ((Configuration_XLS)_claConfig).Fichier),
                    ((Configuration_XLS)_claConfig).Feuille,
                    ((Configuration_XLS)_claConfig).Index_Ligne_Titre,
                    ((Configuration_XLS)_claConfig).Index_1_Ligne
                    );
            }
            catch (System.Exception ee)
            {
                // Logs the source label and the exception message as two journal entries, then
                // records the message and raises OnError.
                _oEnvironnement.Application.AjouterJournalApplication("source " + Libelle + " deinit ", false);
                _oEnvironnement.Application.AjouterJournalApplication(ee.Message, false);
                _strLastError = ee.Message;
                OnError();
                return false;
            }
            return true;
        }

        /// <summary>
        /// valeur d'initialisation pour les tests
        /// </summary>
        public override void Test()
        {
            base.Test();
            // Fills the fields directly, not _claConfig, so the Configuration XML and
            // f_ChargerSourceBrut still use the earlier settings.
            _strRepertoire = @"C:\Users\Utilisateur\Desktop\Recette";
            _strNomFichier = "importProduit.xlsx";
            _strNomFeuille = "Feuille1";
        }

        public override Form_Configuration_Source getFormulaire()
        {
            frm_Configuration_XLS Fo = new frm_Configuration_XLS();
            // The form is loaded from the current XML string, not from the individual fields.
            Fo.Charger(Configuration);
            return Fo;
        }

        public override string Configuration_ToString()
        {
            string strRes = string.Empty;
            // Returns "XLS" only when both file and sheet are blank. Otherwise it returns
            // "file,sheet": for example "import.xlsx,Feuille1", or ",Feuille1" when only the file
            // is blank.
            if (string.IsNullOrWhiteSpace(_strNomFichier))
            {
                if (string.IsNullOrWhiteSpace(_strNomFeuille))
                {
                    return "XLS";
                }
            }

            return (_strNomFichier + "," + _strNomFeuille);
        }

        public override string Source_ToString()
        {
            return "Excel";
        }
        public override string Configuration
        {
            set
            {
                // The base stores the raw string first. Blank XML leaves _claConfig and the three
                // fields as they were, because f_ParseConfiguration returns false. Malformed XML
                // throws from the deserializer and is rethrown to the caller.
                base.Configuration = value;
                try
                {
                    if (f_ParseConfiguration(value))
                    {
                        _strRepertoire = ((Configuration_XLS)_claConfig).Repertoire;
                        _strNomFichier = ((Configuration_XLS)_claConfig).Fichier;
                        _strNomFeuille = ((Configuration_XLS)_claConfig).Feuille;
                    }
                }
                catch (System.Exception)
                {
                    throw;
                }
                return;
            }
            get => base.Configuration;
        }

        /// <summary>
        /// Converti une chaine de  caractéres en conf Excel
        /// </summary>
        /// <param name="p_strConf">chaine de  caractéres en conf Excel</param>
        private bool f_ParseConfiguration(string p_strConf)
        {
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                // Replaces _claConfig with a newly deserialized object, so references to the old
                // config object no longer reflect the current settings.
                XmlSerializer xS = new XmlSerializer(typeof(Configuration_XLS));
                StringReader _xmlT = new StringReader(p_strConf);

                Configuration_XLS oConf = (Configuration_XLS)xS.Deserialize(_xmlT);
                _claConfig = oConf;

                return true;
            }
            return false;
        }

        /// <summary>
        /// Retourne la chaine de caractére de la configuration du  fichier Excel
        /// </summary>
        /// <returns>chaine de  caractéres qui est la conf de la sortie</returns>
        protected override string f_getConfiguration()
        {
            // Serializes the whole Configuration_XLS, including title and first-row indices, to an
            // XML string, or returns an empty string when there is no config.
            if (_claConfig != null)
            {
                XmlSerializer xS = new XmlSerializer(typeof(Configuration_XLS));
                StringWriter _xmlT = new StringWriter();
                xS.Serialize(_xmlT, _claConfig);
                return _xmlT.ToString();
            }
            return string.Empty;
        }

        /// <summary>
        /// Parse la chaine de caracteres du systeme de configuration pour Excel
        /// </summary>
        /// <param name="p_strConf">chaine de cfg</param>
        protected override void f_setConfiguration(string p_strConf)
        {
            // Non-blank XML is deserialized into _claConfig and then assigned to Configuration,
            // whose setter parses it again and copies the fields. Blank XML resets to a new
            // default config; the fields keep their old values because blank XML is not parsed.
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                XmlSerializer xS = new XmlSerializer(typeof(Configuration_XLS));
                StringReader _xmlT = new StringReader(p_strConf);

                Configuration_XLS oConf = (Configuration_XLS)xS.Deserialize(_xmlT);
                _claConfig = oConf;
                Configuration = p_strConf;
                return;
            }
            _claConfig = new Configuration_XLS();
            Configuration = string.Empty;
        }

        /// <summary>
        /// l'icone raccourci est active
        /// </summary>
        public override bool Enable_ShortCut()
        {
            return true;
        }

        /// <summary>
        /// la configuration du source est elle bonne
        /// </summary>
        public override bool Configuration_Valide()
        {
            // Valid only when the config exists and folder, file and sheet are all non-blank; the
            // indices are not checked.
            if (_claConfig == null) return false;
            if (string.IsNullOrWhiteSpace(_strRepertoire)) return false;
            if (string.IsNullOrWhiteSpace(_strNomFichier)) return false;
            if (string.IsNullOrWhiteSpace(_strNomFeuille)) return false;

            return true;
        }

        public override string Converti_OrdreToString(int p_intOrdre)
        {
            string strRes = string.Empty;
            int _Quotient = 0;
            int _Reste = 0;

            // Turns a 1-based column number into an Excel-style letter label prefixed with
            // "Champ". For example, 28 gives quotient 1 and remainder 2, so "AB". 26 gives
            // remainder 0, so the quotient drops to 0 and the result is "Z". 52 gives "AZ". 0
            // gives an empty string.
            _Quotient = Convert.ToInt32(Math.Floor((double)p_intOrdre / 26));
            _Reste = p_intOrdre % 26;

            if ((_Quotient == 0) && (_Reste == 0)) return strRes;

            if (_Quotient == 0)
            {
                strRes = Strings.Chr(64 + _Reste).ToString();
            }
            else
            if (_Reste == 0)
            {
                // A remainder of 0 means the last letter is Z, so the quotient is reduced by one
                // to make up for it.
                _Quotient = _Quotient - 1;
                if (_Quotient == 0)
                {
                    strRes = Strings.Chr(90).ToString();
                }
                else
                {
                    strRes = Strings.Chr(64 + _Quotient).ToString() + Strings.Chr(90).ToString();
                }
            }
            else
            {
                strRes = Strings.Chr(64 + _Quotient).ToString() + Strings.Chr(64 + _Reste).ToString();
            }
            strRes = "Champ " + strRes;

            return strRes;
        }

        /// <summary>
        /// Returns a DataSet holding at most one table for the requested sheet, or no table when
        /// the sheet is not found or is empty. The extension test is case-sensitive: only names
        /// ending in lower-case "xls" take the OLE DB branch.
        /// </summary>
        public DataSet Parse(
            string p_strFichier,
            string p_NomFeuille,
            int p_intLinge_Titre,
            int p_int1Ligne
            )
        {
            DataSet dsResultat = new DataSet();
            DataTable tblRes = null;
            DataColumn dcRes = null;

            if (p_strFichier.EndsWith("xls"))
            {
                // On this branch the title and first-row indices are not used: HDR=YES makes the
                // provider take the sheet's first row as column names. Sheet names are compared
                // without case, "$" and quotes.
                string connectionString = string.Format(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties=""Excel 8.0;HDR=YES;IMEX=1""", p_strFichier);
                foreach (string sheet in GetExcelSheetNames(connectionString))
                {
                    if (p_NomFeuille.ToUpperInvariant() == sheet.ToUpperInvariant().Replace("$", "").Replace("'", ""))
                    {
                        using (OleDbConnection cnn = new OleDbConnection(connectionString))
                        {
                            var dataTable = new DataTable();
                            var queryString = string.Format(@"SELECT * FROM [{0}]", sheet);
                            cnn.Open();

                            using (OleDbDataAdapter dataAdapter = new OleDbDataAdapter(queryString, cnn))
                            {
                                dataAdapter.Fill(dataTable);
                                dsResultat.Tables.Add(dataTable);
                                continue;
                            }
                        }
                    }
                }
            }
            else
            {

                // FileShare.ReadWrite lets the file be read while another process has it open for
                // writing.
                using (var fileStream = new FileStream(p_strFichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    IXLWorksheet workSheet;
                    IXLColumn closedXMLColonne = null;
                    IXLRange usedRange = null;
                    int intA_Arreter = -1;
                    int intA_Ignorer = -1;
                    try
                    {

                        var loadOptions = new LoadOptions();
                        // Formulas are not recalculated, so formula cells are read through their
                        // cached values.
                        loadOptions.RecalculateAllFormulas = false;
                        workSheet = new XLWorkbook(fileStream, loadOptions).Worksheet(p_NomFeuille);
                    }
                    catch (System.Exception exce)
                    {
                        // A workbook that cannot be opened, or a sheet name not in it, is logged
                        // with the source number, label and message, then rethrown to
                        // f_ChargerSourceBrut.
                        claAppConnect.Instance().AjouterJournalApplication(
                            claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "Message_15", "f9354f80", new string[] {
                            Numero.ToString(), Libelle, exce.Message }) , false);
                        throw;
                    }

                    intA_Arreter = -1;
                    intA_Ignorer = -1;
                    // RangeUsed is null for an empty sheet, in which case no table is added.
                    usedRange = workSheet.RangeUsed();
                    if (usedRange != null)
                    {
                        // These are absolute sheet positions, so columns and rows before the used
                        // range are still read: a range starting at C3 and ending at F10 gives 6
                        // columns and rows up to 10.
                        int intColCount = usedRange.RangeAddress.LastAddress.ColumnNumber;
                        int intRowCount = usedRange.RangeAddress.LastAddress.RowNumber;
                        tblRes = dsResultat.Tables.Add("Table1");
                        try
                        {
                            for (int j = 1; j <= intColCount; j++)
                            {
                                //Get Column Names
                                Object CurValue = null;
                                String Nom_Col = string.Empty;
                                closedXMLColonne = workSheet.Column(j);
                                // Column names come from the title row. A repeated title gets a
                                // numeric suffix: three "Prix" titles become "Prix", "Prix_1" and
                                // "Prix_2". The stop and skip columns are matched against these
                                // final names and remembered as 1-based sheet column numbers.
                                CurValue = f_GetTitre(workSheet, workSheet.Cell(p_intLinge_Titre, j));
                                Nom_Col = CurValue.ToString();
                                int intNum = 1;
                                while (tblRes.Columns.Contains(Nom_Col))
                                {
                                    Nom_Col = CurValue.ToString() + "_" + intNum.ToString();
                                    intNum++;
                                }
                                dcRes = tblRes.Columns.Add(Nom_Col);
                                if (Colonne_Arret != null)
                                {

                                    if (dcRes.ColumnName == Colonne_Arret.Libelle)
                                    {
                                        intA_Arreter = j;
                                    }
                                }
                                if (Colonne_A_Ignorer != null)
                                {
                                    if (dcRes.ColumnName == Colonne_A_Ignorer.Libelle)
                                    {
                                        intA_Ignorer = j;
                                    }
                                }
                            }
                        }
                        catch (System.Exception eee)
                        {
                            string s = eee.Message;
                        }
                        //determine datatype
                        try
                        {
                            for (int j = 1; j <= intColCount; j++)
                            {
                                Type Typ_Col = null;
                                string strNomColonne = string.Empty;
                                // Only columns with a non-empty title get a detected type; the
                                // others keep the DataColumn default. The title is read again
                                // here, not taken from the column names built above.
                                strNomColonne = f_GetTitre(workSheet, workSheet.Cell(p_intLinge_Titre, j)).ToString();
                                if (!string.IsNullOrEmpty(strNomColonne))
                                {
                                    try
                                    {
                                        // The type starts as the type of the first data cell.
                                        // Non-blank cells below it, up to row 149, are then
                                        // compared with it, and any mismatch or read error makes
                                        // the column a string. Because cells formatted with ids 0
                                        // or 49 are returned as strings, such columns end up typed
                                        // as string.
                                        Object objValCelluleTest = GetClosedXMlValue(workSheet.Cell(p_int1Ligne, j));
                                        Typ_Col = objValCelluleTest.GetType();

                                        for (int dl = p_int1Ligne + 1; dl < 150; dl++)
                                        {
                                            objValCelluleTest = GetClosedXMlValue(workSheet.Cell(dl, j));

                                            string valData = objValCelluleTest.ToString();
                                            if (!string.IsNullOrWhiteSpace(valData))
                                            {
                                                if (objValCelluleTest.GetType() != Typ_Col)
                                                {
                                                    Typ_Col = Type.GetType("System.String");
                                                    break;
                                                }
                                            }

                                        }
                                    }
                                    catch (System.Exception ff)
                                    {
                                        string strdata = ff.Message;
                                        Typ_Col = Type.GetType("System.String");
                                    }


                                    // A type of Object is left unset so the column keeps its
                                    // default type.
                                    if (Typ_Col != null)
                                        if (Typ_Col != Type.GetType("System.Object"))
                                            tblRes.Columns[j - 1].DataType = Typ_Col;
                                }
                            }
                        }
                        catch (System.Exception fff)
                        {
                            string strdata = fff.Message;
                        }
                        //loop all rows
                        try
                        {
                            // Rows are read from the first data row through the last used row. The
                            // skip check runs before the stop check, so a row marked "A IGNORER"
                            // is skipped even when its stop cell is blank.
                            for (int i = p_int1Ligne; i <= intRowCount; i++)
                            {
                                DataRow drow = tblRes.NewRow();
                                IXLCell CloXmlcell = null;

                                Object CurValue = null;
                                if (intA_Ignorer > -1)
                                {
                                    CloXmlcell = workSheet.Cell(i, intA_Ignorer);
                                    try
                                    {
                                        CurValue = GetClosedXMlValue(CloXmlcell);

                                        // The match is exact and case-sensitive; if reading the
                                        // value fails, the cached value is compared instead.
                                        if (CurValue.ToString() == "A IGNORER")
                                            continue;
                                    }
                                    catch (Exception excpt)
                                    {

                                        if (workSheet.Cell(i, intA_Ignorer).CachedValue.ToString() == "A IGNORER")
                                            continue;
                                    }

                                }
                                if (intA_Arreter > -1)
                                {
                                    CloXmlcell = workSheet.Cell(i, intA_Arreter);
                                    try
                                    {
                                        CurValue = GetClosedXMlValue(CloXmlcell);

                                        // The first row whose stop cell is blank ends the import;
                                        // rows below it are not read.
                                        if (System.String.IsNullOrWhiteSpace(CurValue.ToString()))
                                            break;
                                    }
                                    catch (Exception exept)
                                    {
                                        if (System.String.IsNullOrWhiteSpace(workSheet.Cell(i, intA_Arreter).CachedValue.ToString()))
                                            break;
                                    }
                                }

                                for (int j = 1; j <= intColCount; j++)
                                {
                                    closedXMLColonne = workSheet.Column(j);
                                    try
                                    {
                                        CloXmlcell = workSheet.Cell(i, j);
                                        CurValue = GetClosedXMlValue(CloXmlcell);
                                        // When a value cannot be stored, for example text in a
                                        // column typed as double, the catch converts the cached
                                        // value to the column type with the invariant culture, or
                                        // stores DBNull when the cell is blank.
                                        drow[j - 1] = CurValue;
                                    }
                                    catch (System.Exception)
                                    {
                                        {
                                            if (!CloXmlcell.CachedValue.IsBlank
                                                && !System.String.IsNullOrWhiteSpace(CloXmlcell.CachedValue.ToString()))
                                            {
                                                Object jjj = Convert.ChangeType(CloXmlcell.CachedValue, tblRes.Columns[j - 1].DataType,
                                                CultureInfo.InvariantCulture);
                                                drow[j - 1] = jjj;
                                            }
                                            else
                                                drow[j - 1] = DBNull.Value;
                                        }
                                    }
                                }
                                tblRes.Rows.Add(drow);
                            }
                        }
                        catch (System.Exception ex)
                        {
                            // An error while reading rows stops the loop but keeps the rows
                            // already added; the message is stored and OnError raised, and the
                            // partial DataSet is still returned.
                            _strLastError = ex.Message;
                            OnError();
                        }

                    }
                }
            }

            return dsResultat;
        }

        private Object GetClosedXMlValue(IXLCell p_cell)
        {
            // Formula cells are read through their cached values. Blank cells and error values
            // become DBNull.
            XLCellValue valL1 = (p_cell.HasFormula) ? p_cell.CachedValue : p_cell.Value;

            if (!valL1.IsBlank)
            {
                // Cells whose number format id is 0 or 49 are returned as their text, whatever
                // their stored type; only other formats keep the Boolean, TimeSpan, DateTime,
                // double or string type.
                if (p_cell.Style.NumberFormat.NumberFormatId == 49
                    || p_cell.Style.NumberFormat.NumberFormatId == 0)
                    return valL1.ToString();
                try
                {
                    switch (valL1.Type)
                    {
                        case XLDataType.Boolean:
                            return (bool)valL1;
                        case XLDataType.TimeSpan:
                            return (TimeSpan)valL1;
                        case XLDataType.DateTime:
                            return (DateTime)valL1;
                        case XLDataType.Number:
                            return (double)valL1;
                        case XLDataType.Text:
                            return (string)valL1;

                        case XLDataType.Error:
                        case XLDataType.Blank:
                        default:
                            return DBNull.Value;
                    }
                }   catch (System.Exception eee)
                {
                    // If the typed conversion throws, the raw XLCellValue is returned as it is.
                    return valL1;
                }

            }
            return DBNull.Value;
        }



        /// <summary>
        /// Reads a header cell. For a merged cell, it scans every merged range containing it, and
        /// the last non-blank cell visited in that range supplies the title. A null result becomes
        /// an empty string.
        /// </summary>
        private object f_GetTitre(IXLWorksheet p_Sheet, IXLCell p_Cell)
        {
            object valL1 = null;
            if (p_Cell.IsMerged())
            {
                foreach (IXLRange range in p_Sheet.MergedRanges)
                {
                    if (range.AsRange().Contains(p_Cell))
                    {
                        foreach (IXLCell cell in range.AsRange().Cells())
                        {
                             if (!string.IsNullOrWhiteSpace(cell.Value.ToString()))
                                valL1 = cell.Value;
                        }
                    }
                }
            }else
            {
                try
                {
                    // Formula cells use the cached value; if reading Value throws, the cached
                    // value is used as well.
                    if (!p_Cell.HasFormula)
                    {
                        valL1 = p_Cell.Value;
                    }
                    else
                    {
                        valL1 = p_Cell.CachedValue;
                    }
                }                catch 
                {
                    valL1 = p_Cell.CachedValue;
                }

            }
            if (valL1 == null)
                return string.Empty;
            return valL1;
        }

        /// <summary>
        /// Lists the workbook's sheet names in upper case, for example "FEUILLE1". Any exception is
        /// caught and its message is added to the list as if it were a name, so callers get a list
        /// in every case.
        /// </summary>
        public static List<string> Liste_Feuille(string p_strFichier)
        {
            List<string> lstFeuille = new List<string>();
            try
            {
                if (!p_strFichier.EndsWith("xls"))
                {
                    using (var fileStream = new FileStream(p_strFichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    {
                        // Non-.xls files are opened through ClosedXML with the same shared read
                        // access as Parse.
                        foreach (IXLWorksheet sheet in new XLWorkbook(fileStream).Worksheets)
                            lstFeuille.Add(sheet.Name.ToUpperInvariant());
                    }
                    return lstFeuille;
                }
                string connectionString = string.Format(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties=""Excel 8.0;HDR=YES;IMEX=1""", p_strFichier);
                foreach (string sheet in GetExcelSheetNames(connectionString))
                {
                    // After quotes are removed, only schema names ending in "$" are kept, with the
                    // "$" stripped: "'Feuille 1$'" becomes "FEUILLE 1".
                    if (sheet.ToUpperInvariant().Replace("'", "").EndsWith("$"))
                    {
                        lstFeuille.Add(sheet.ToUpperInvariant().Replace("'", "").Replace("$", ""));
                    }
                }
            }
            catch (System.Exception ee)
            {
                lstFeuille.Add(ee.Message);
            }

            return lstFeuille;
        }

        /// <summary>
        /// Opens an OLE DB connection, reads the Tables schema and returns each TABLE_NAME in
        /// schema order, or null when the schema table is null.
        /// </summary>
        private static string[] GetExcelSheetNames(string connectionString)
        {
            OleDbConnection objConn = null;
            DataTable dt = null;
            string[] excelSheets = null;
            // Create connection object by using the preceding connection string.  
            using (objConn = new OleDbConnection(connectionString))
            {
                // Open connection with the database.  
                objConn.Open();
                // Get the data table containg the schema.  
                dt = objConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                if (dt == null)
                    return null;
            }

            // Add the sheet name to the string array. 
            excelSheets = new string[dt.Rows.Count];
            // The connection is already closed here; the rows are read from the detached schema
            // DataTable.
            int i = 0;
            foreach (DataRow row in dt.Rows)
            {
                excelSheets[i] = row["TABLE_NAME"].ToString();
                i++;
            }

            return excelSheets;
        }
    }
}
