using System.Drawing;
using System.Drawing.Drawing2D;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Couleur de l'application, gardée en valeur ARGB.
    /// </summary>
    public class claCouleur
    {
        private readonly int _intARGB;

        public claCouleur(int p_intARGB)
        {
            _intARGB = p_intARGB;
        }

        public int ARGB
        {
            get { return _intARGB; }
        }

        public Color Couleur
        {
            get { return Color.FromArgb(_intARGB); }
        }

        /// <summary>
        /// Pinceau de la couleur : plein pour un motif négatif (-1, sans motif), sinon hachuré du
        /// motif p_shtMotif (valeur de HatchStyle) sur fond blanc.
        /// </summary>
        public Brush GetBrush(short p_shtMotif)
        {
            if (p_shtMotif < (short)HatchStyle.Min || p_shtMotif > (short)HatchStyle.SolidDiamond)
                return new SolidBrush(Couleur);
            return new HatchBrush((HatchStyle)p_shtMotif, Couleur, Color.White);
        }
    }
}
