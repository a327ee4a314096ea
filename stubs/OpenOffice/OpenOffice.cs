// Stand-in for OpenOffice's automation server (ProgId "com.sun.star.ServiceManager"), which is not
// to be had here; Visual Basic's CreateObject finds it by its ProgId among the assemblies beside
// the program. It has only the members that 006's VSDataGrid.ExportOpenOffice and
// VSDataGridView.ExportOpenOffice call late-bound (the latter's Sheets, Cell, Range and Column
// stand for the bridge's getSheets, getCellByPosition, getCellRangeByName and getByIndex),
// over a ClosedXML workbook: the sheet name and the cells' texts and values are written for real;
// number formats, borders, alignment, weights and column widths are taken and left aside.
// storeToURL writes the document (as .xlsx); a document whose window is made visible is shown
// (ShownWorkbook).
using System.Collections.Generic;
using System.Runtime.InteropServices;
using ClosedXML.Excel;
using StubsOffice;

namespace StubsOpenOffice
{
    [ProgId("com.sun.star.ServiceManager")]
    public class ServiceManager
    {
        /// <summary>The desktop, or a border struct to fill (VSDataGridView asks for one by "").</summary>
        public object createInstance(string serviceName)
        {
            return serviceName == "com.sun.star.frame.Desktop" ? (object)new Desktop() : new TableBorder();
        }

        public object Bridge_GetStruct(string typeName)
        {
            switch (typeName)
            {
                case "com.sun.star.beans.PropertyValue": return new PropertyValue();
                case "com.sun.star.table.BorderLine": return new BorderLine();
                default: return new TableBorder();
            }
        }
    }

    public class PropertyValue
    {
        public object Name { get; set; }
        public object Value { get; set; }
    }

    public class BorderLine
    {
        public object Color { get; set; }
        public object InnerLineWidth { get; set; }
        public object OuterLineWidth { get; set; }
        public object LineDistance { get; set; }
    }

    /// <summary>A table border; VSDataGridView fills the same struct as a border line too.</summary>
    public class TableBorder : BorderLine
    {
        public object TopLine { get; set; }
        public object IsTopLineValid { get; set; }
        public object BottomLine { get; set; }
        public object IsBottomLineValid { get; set; }
        public object LeftLine { get; set; }
        public object IsLeftLineValid { get; set; }
        public object RightLine { get; set; }
        public object IsRightLineValid { get; set; }
        public object HorizontalLine { get; set; }
        public object IsHorizontalLineValid { get; set; }
        public object VerticalLine { get; set; }
        public object IsVerticalLineValid { get; set; }
    }

    public class Desktop
    {
        /// <summary>Every URL opens a new spreadsheet of one sheet.</summary>
        public Document loadComponentFromURL(string url, string targetFrameName, int searchFlags, object[] arguments)
        {
            return new Document();
        }

        public void terminate() { }
    }

    public class Document
    {
        internal readonly XLWorkbook Book = new XLWorkbook();

        internal Document() { Book.Worksheets.Add("Feuille1"); }

        public NumberFormats NumberFormats { get; } = new NumberFormats();
        public object CharLocale { get; set; }

        public Sheets getSheets() { return new Sheets(Book); }
        public Sheets Sheets { get { return getSheets(); } }
        public Window getCurrentController() { return new Window(this); }
        public void lockControllers() { }
        public void unlockControllers() { }
        public void storeToURL(string url) { ShownWorkbook.Save(Book, url); }
        public void dispose() { Book.Dispose(); }
    }

    /// <summary>The document's controller, frame and window in one.</summary>
    public class Window
    {
        private readonly Document document;

        internal Window(Document document) { this.document = document; }

        public Window getFrame() { return this; }
        public Window getContainerWindow() { return this; }

        public void setVisible(bool visible)
        {
            if (visible) ShownWorkbook.Show(document.Book);
        }
    }

    /// <summary>Keys of the number formats, in the order they were added.</summary>
    public class NumberFormats
    {
        private readonly List<string> formats = new List<string>();

        public int queryKey(string format, object locale, bool scan) { return formats.IndexOf(format); }

        public int addNew(string format, object locale)
        {
            formats.Add(format);
            return formats.Count - 1;
        }
    }

    public class Sheets
    {
        private readonly XLWorkbook book;

        internal Sheets(XLWorkbook book) { this.book = book; }

        /// <summary>index counts from 0.</summary>
        public Sheet getByIndex(int index) { return new Sheet(book.Worksheet(index + 1)); }
    }

    public class Sheet
    {
        private readonly IXLWorksheet sheet;

        internal Sheet(IXLWorksheet sheet) { this.sheet = sheet; }

        public string Name
        {
            get { return sheet.Name; }
            set { sheet.Name = value; }
        }

        public Columns Columns { get; } = new Columns();

        /// <summary>column and row count from 0.</summary>
        public Cells getCellByPosition(int column, int row)
        {
            return new Cells(sheet.Range(row + 1, column + 1, row + 1, column + 1));
        }

        /// <summary>An A1 name ("A3:E3").</summary>
        public Cells getCellRangeByName(string name) { return new Cells(sheet.Range(name)); }

        public Cells Cell(int column, int row) { return getCellByPosition(column, row); }
        public Cells Range(string name) { return getCellRangeByName(name); }
    }

    /// <summary>A cell or a range of cells.</summary>
    public class Cells
    {
        private readonly IXLRange range;

        internal Cells(IXLRange range) { this.range = range; }

        public string String { set { range.Value = value; } }
        public object Value { set { range.Value = XLCellValue.FromObject(value); } }

        public object NumberFormat { get; set; }
        public object CharWeight { get; set; }
        public object HoriJustify { get; set; }
        public object IsTextWrapped { get; set; }
        public object CellBackColor { get; set; }
        public object TableBorder { get; set; }
        public object FontWeight { get; set; }
        public object HorizontalAlignment { get; set; }
        public object WrapText { get; set; }
        public object BackgroundColor { get; set; }
    }

    public class Columns
    {
        public Column getByIndex(int index) { return new Column(); }
        public Column Column(int index) { return getByIndex(index); }
    }

    public class Column
    {
        public object OptimalWidth { get; set; }
        public object Bold { get; set; }
    }
}
