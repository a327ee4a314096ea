/*
 * Reads a whole template file into one string and closes the reader afterwards; a null or blank
 * path returns null.
 */
using System;
using System.IO;

namespace ObvaLio.AppLayer
{
    public class claAppReadTemplate
    {
        public claAppReadTemplate()
        {
        }
        public string ReadTemplateFile(string p_FilePath)
        {
            if ((p_FilePath == null) || (string.IsNullOrEmpty(p_FilePath.Trim()))) return null;

            string strRead;
            StreamReader TemplateRead = new StreamReader(p_FilePath);

            strRead = TemplateRead.ReadToEnd();
            TemplateRead.Close();


            return strRead;
        }
    }

}
