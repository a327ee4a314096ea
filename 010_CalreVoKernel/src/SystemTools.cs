using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    public static class SystemTools
    {
        /// <summary>
        /// Mémoire privée du processus de l'application, en texte (par exemple "152 Mo").
        /// </summary>
        public static string Get_ApplicationProcess_MemoryUsed()
        {
            using (Process oProcess = Process.GetCurrentProcess())
            {
                oProcess.Refresh();
                return (oProcess.PrivateMemorySize64 / (1024 * 1024)).ToString() + " Mo";
            }
        }

        /// <summary>
        /// Facteurs d'échelle de l'affichage du formulaire par rapport à 96 ppp (1 à 100 %).
        /// </summary>
        public static void SetScaleFactor(ref Form p_Form, ref float p_ScaleX, ref float p_ScaleY)
        {
            p_ScaleX = 1;
            p_ScaleY = 1;
            if (p_Form == null)
                return;
            using (Graphics oGraphics = p_Form.CreateGraphics())
            {
                p_ScaleX = oGraphics.DpiX / 96f;
                p_ScaleY = oGraphics.DpiY / 96f;
            }
        }

        /// <summary>
        /// Ramène le formulaire dans la zone de travail de son écran, en le réduisant s'il est plus
        /// grand qu'elle.
        /// </summary>
        public static void FitFormInScreen(ref Form p_Form)
        {
            if (p_Form == null)
                return;
            Rectangle rctZone = Screen.FromControl(p_Form).WorkingArea;
            int intLargeur = Math.Min(p_Form.Width, rctZone.Width);
            int intHauteur = Math.Min(p_Form.Height, rctZone.Height);
            int intGauche = Math.Max(rctZone.Left, Math.Min(p_Form.Left, rctZone.Right - intLargeur));
            int intHaut = Math.Max(rctZone.Top, Math.Min(p_Form.Top, rctZone.Bottom - intHauteur));
            p_Form.SetBounds(intGauche, intHaut, intLargeur, intHauteur);
        }
    }
}
