using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Palette of the planning colours: the named web colours of the framework (white and the
    /// system colours left out). It gives the palette colour nearest to a colour, and the one
    /// farthest from the colours already selected, so that new items get a colour that differs
    /// from those in use.
    /// </summary>
    public class claPaletteDP
    {
        private List<Color> _lstCouleurs;
        private readonly List<Color> _lstSelection = new List<Color>();

        public claPaletteDP()
        {
            _lstCouleurs = Enum.GetValues(typeof(KnownColor)).Cast<KnownColor>()
                .Select(Color.FromKnownColor)
                .Where(c => !c.IsSystemColor && c.A == 255 && c.ToArgb() != Color.White.ToArgb())
                .GroupBy(c => c.ToArgb()).Select(g => g.First())
                .ToList();
        }

        /// <summary>
        /// Lightens every colour of the palette halfway to white (the light tones that the days
        /// and weeks of the calendars take).
        /// </summary>
        public void Transforme()
        {
            _lstCouleurs = _lstCouleurs
                .Select(c => Color.FromArgb(255, (c.R + 255) / 2, (c.G + 255) / 2, (c.B + 255) / 2))
                .GroupBy(c => c.ToArgb()).Select(g => g.First())
                .ToList();
        }

        /// <summary>Colour of the items that have none of their own: white.</summary>
        public claCouleur CouleurDefaut => new claCouleur(Color.White.ToArgb());

        public void ResetSelection()
        {
            _lstSelection.Clear();
        }

        /// <summary>Marks a colour as in use.</summary>
        public void SelectColor(int p_intARGB)
        {
            _lstSelection.Add(Color.FromArgb(p_intARGB));
        }

        /// <summary>
        /// The palette colour whose nearest selected colour is the farthest; the first colour of
        /// the palette when nothing is selected.
        /// </summary>
        public claCouleur GetCouleurEloignee()
        {
            if (_lstSelection.Count == 0)
                return new claCouleur(_lstCouleurs[0].ToArgb());
            Color oMeilleure = _lstCouleurs.OrderByDescending(c => _lstSelection.Min(s => f_Distance(c, s))).First();
            return new claCouleur(oMeilleure.ToArgb());
        }

        /// <summary>The palette colour nearest to the colour.</summary>
        public claCouleur GetCouleurApprochante(Color p_Couleur)
        {
            return new claCouleur(_lstCouleurs.OrderBy(c => f_Distance(c, p_Couleur)).First().ToArgb());
        }

        /// <summary>Squared distance of two colours in RGB.</summary>
        private static int f_Distance(Color p_A, Color p_B)
        {
            int r = p_A.R - p_B.R, g = p_A.G - p_B.G, b = p_A.B - p_B.B;
            return r * r + g * g + b * b;
        }
    }
}
