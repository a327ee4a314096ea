/*
 * Plain data holder: four independently settable string properties, with no behaviour of its own.
 */
using System.Windows.Forms;

using VSDataKernelDLL;
using VSDataKernelDLLTypes;
using VSAppKernelDLL;
using CMGLPARS;
using DPAppData;

namespace WelvoMex
{
    public class ModificationItemDisplay
    {
        /// <summary>
        /// Each auto-property stays null until assigned, and nothing checks or links the four
        /// values.
        /// </summary>
        public string Avant { get; set; }
        public string Apres { get; set; }
        public string Modif { get; set; }
        public string Nom { get; set; }

    }
}
