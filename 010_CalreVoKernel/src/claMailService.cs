using System;
using System.Diagnostics;

namespace CalreVo.Kernel
{
    public static class claMailService
    {
        /// <summary>
        /// Ouvre un nouveau message adressé à p_strAdresse dans la messagerie du poste.
        /// </summary>
        public static void Nouveau_Message(string p_strAdresse)
        {
            try
            {
                Process.Start(new ProcessStartInfo("mailto:" + p_strAdresse) { UseShellExecute = true });
            }
            catch (Exception)
            {
                // No mail program on this computer: nothing opens.
            }
        }
    }
}
