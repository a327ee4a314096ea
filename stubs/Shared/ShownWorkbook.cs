// Part of the stand-ins in stubs/ for Excel and OpenOffice (neither is to be had here): how both
// write their ClosedXML workbook, and what they do with one they are asked to show.
using System;
using System.IO;
using ClosedXML.Excel;

namespace StubsOffice
{
    internal static class ShownWorkbook
    {
        /// <summary>
        /// There is no window to show a workbook in: it is written to a new file in the folder that
        /// STUBS_OFFICE_FOLDER names (the temp folder when unset), for the user to open.
        /// </summary>
        public static void Show(XLWorkbook book)
        {
            string folder = Environment.GetEnvironmentVariable("STUBS_OFFICE_FOLDER");
            if (string.IsNullOrEmpty(folder)) folder = Path.GetTempPath();
            Save(book, Path.Combine(folder, "Export-" + DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + ".xlsx"));
        }

        /// <summary>Writes the workbook as .xlsx, whatever the file name ends with.</summary>
        public static void Save(XLWorkbook book, string fileName)
        {
            using (FileStream file = File.Create(fileName))
            {
                book.SaveAs(file);
            }
        }
    }
}
