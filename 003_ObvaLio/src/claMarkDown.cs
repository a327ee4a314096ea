/*
 * Shows the French update readme: the Markdown file beside the entry assembly is converted to HTML
 * with Markdig, written to a fixed file in the temp folder, then read back into a modal HTML
 * viewer. The temp file is deleted before each rewrite.
 */
using System;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Markdig;

namespace ObvaLio
{
    public class claMarkDown
    {
        public claMarkDown()
        {
        }

        public static bool ShowHTMLFichierReadme(claBag p_oBag)
        {
            f_getHTMLFilePath(true);
            // The dialog opens only when conversion succeeded; the method returns true either way,
            // and the dialog's owner is the first open form.
            if (getHTMLFichierReadme())
            {
                frmHtmlViewer l_Form = new frmHtmlViewer();
                l_Form.Formulaire_Configurer(p_oBag);
                l_Form.Titre = p_oBag.Local.GetText(Asy.Id_Res, "_#1695", "Visualisation du fichier 'lisez moi' de ObvaLio");
                l_Form.Contenu = File.ReadAllText(f_getHTMLFilePath(false), Encoding.UTF8);
                l_Form.ShowDialog(Application.OpenForms[0]);
            }
            return true;
        }

        public static bool getHTMLFichierReadme()
        {
            // Opened before the try, so a failure creating the file is not caught here; once it is
            // open, the finally closes it even when reading or conversion fails, which shows the
            // error and returns false.
            StreamWriter l_StreamWriter = f_getFileStream();
            string l_strMarkDownFichier = "ReadMe_Update_fr.md";
            string l_strLecture = string.Empty;
            try
            {
                l_strLecture = File.ReadAllText(Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), l_strMarkDownFichier), Encoding.UTF8);
                l_StreamWriter.Write(Markdig.Markdown.ToHtml(l_strLecture));
                l_StreamWriter.Flush();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return false;
            }
            finally
            {
                l_StreamWriter.Close();
            }
            return true;
        }

        /// <summary>
        /// Deletes an existing file only when asked; reading back passes false to keep it.
        /// </summary>
        private static string f_getHTMLFilePath(bool p_blnSuppression = true)
        {
            string l_strHTMLFichierPath;
            string l_strHTMLFichier = "ObvaLio_ReadmeHTML.html";
            l_strHTMLFichierPath = Path.Combine(Path.GetTempPath(), l_strHTMLFichier);
            if (p_blnSuppression && File.Exists(l_strHTMLFichierPath))
            {
                File.Delete(l_strHTMLFichierPath);
            }
            return l_strHTMLFichierPath;
        }

        private static StreamWriter f_getFileStream()
        {
            return new StreamWriter(f_getHTMLFilePath(true));
        }
    }
}
