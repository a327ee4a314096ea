/*
 * Writes one HTML string to a file: CreerFichier replaces any existing file and opens a writer,
 * then WriteHtmlFichier writes the content and closes it, so each file takes a single write.
 */
using System;
using System.IO;


namespace ObvaLio.AppLayer
{
    public class claAppCreateHtml
    {
        StreamWriter _HtmlWrite;

        public claAppCreateHtml()
        {
        }

        public void CreerFichier(string p_FilePath)
        {
            if ((p_FilePath == null) || (string.IsNullOrEmpty(p_FilePath.Trim()))) return;

            if (File.Exists(p_FilePath)) File.Delete(p_FilePath);


            _HtmlWrite = File.CreateText(p_FilePath);
        }

        public void WriteHtmlFichier(string p_content)
        {

            _HtmlWrite.Write(p_content);
            _HtmlWrite.Close();
        }
    }
}
