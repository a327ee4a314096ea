// Stand-in for Excel's automation server (ProgId "Excel.Application"), which is not to be had
// here; Visual Basic's CreateObject finds it by its ProgId among the assemblies beside the program.
// It has only the members that 006's VSDataGrid.ExportExcel and ExportExcelData call late-bound,
// over a ClosedXML workbook: sheet names and cell values are written for real; fonts, fills,
// number formats, borders, merges and column widths are taken and left aside. SaveAs writes the
// workbook; made visible, the application shows its open workbooks (ShownWorkbook).
using System.Collections.Generic;
using System.Runtime.InteropServices;
using ClosedXML.Excel;
using StubsOffice;

namespace StubsExcel
{
    [ProgId("Excel.Application")]
    public class Application
    {
        private bool visible;

        public Workbooks Workbooks { get; } = new Workbooks();
        public bool UserControl { get; set; }
        public int WindowState { get; set; }

        public bool Visible
        {
            get { return visible; }
            set
            {
                if (value && !visible)
                    foreach (Workbook book in Workbooks.Open) ShownWorkbook.Show(book.Book);
                visible = value;
            }
        }

        public void Quit() { }
    }

    public class Workbooks
    {
        internal readonly List<Workbook> Open = new List<Workbook>();

        /// <summary>A new workbook has one sheet, as in Excel.</summary>
        public Workbook Add()
        {
            var book = new Workbook(this);
            Open.Add(book);
            return book;
        }
    }

    public class Workbook
    {
        private readonly Workbooks owner;
        internal readonly XLWorkbook Book = new XLWorkbook();

        internal Workbook(Workbooks owner)
        {
            this.owner = owner;
            Book.Worksheets.Add("Feuil1");
        }

        /// <summary>index counts from 1.</summary>
        public Worksheet Worksheets(int index) { return new Worksheet(Book.Worksheet(index)); }

        public void SaveAs(string fileName) { ShownWorkbook.Save(Book, fileName); }

        public void Close(bool saveChanges)
        {
            owner.Open.Remove(this);
            Book.Dispose();
        }
    }

    public class Worksheet
    {
        private readonly IXLWorksheet sheet;

        internal Worksheet(IXLWorksheet sheet) { this.sheet = sheet; }

        public string Name
        {
            get { return sheet.Name; }
            set { sheet.Name = value; }
        }

        /// <summary>row and column count from 1.</summary>
        public Range Cells(int row, int column) { return new Range(sheet.Range(row, column, row, column)); }

        /// <summary>An A1 address ("A3:E3").</summary>
        public Range Range(string address) { return new Range(sheet.Range(address)); }
    }

    public class Range
    {
        private readonly IXLRange range;

        internal Range(IXLRange range) { this.range = range; }

        /// <summary>Sets every cell of the range.</summary>
        public object Value { set { range.Value = XLCellValue.FromObject(value); } }
        public object Value2 { set { Value = value; } }

        public Font Font { get; } = new Font();
        public Interior Interior { get; } = new Interior();
        public object WrapText { get; set; }
        public object HorizontalAlignment { get; set; }
        public object NumberFormat { get; set; }
        public object NumberFormatLocal { get; set; }
        public Border Borders(int index) { return new Border(); }
        public Range Columns { get { return this; } }
        public Range EntireColumn { get { return this; } }
        public void AutoFit() { }
        public void Merge() { }
    }

    public class Font
    {
        public object Bold { get; set; }
    }

    public class Interior
    {
        public object Color { get; set; }
    }

    public class Border
    {
        public object LineStyle { get; set; }
        public object Weight { get; set; }
    }
}
