/*
 * Holds four strings, Avant, Apres, Modif and Nom, as plain read-write properties with no
 * validation or change notification, so callers can set them in any order.
 */
using System.Diagnostics;

namespace WelvoMex
{
    public class ModificationItemDisplay
    {
        /// <summary>
        /// Never hides each backing field from debugger variable windows, so each value shows once,
        /// under its property.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string avant;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string apres;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string modif;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string nom;

        /// <summary>
        /// Fields start null until set, and the setters store null or empty strings unchanged.
        /// </summary>
        public string Avant
        {
            get
            {
                return avant;
            }
            set
            {
                avant = value;
            }
        }

        public string Apres
        {
            get
            {
                return apres;
            }
            set
            {
                apres = value;
            }
        }

        public string Modif
        {
            get
            {
                return modif;
            }
            set
            {
                modif = value;
            }
        }

        public string Nom
        {
            get
            {
                return nom;
            }
            set
            {
                nom = value;
            }
        }
    }
}
