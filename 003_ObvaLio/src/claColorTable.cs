/*
 * Gives fixed opaque colours for drawing menu buttons in three looks (normal, hovered, pressed),
 * each getter returning a new Color built from RGB on every read, with no state kept.
 */
using System.Drawing;

namespace ObvaLio
{
    /// <summary>
    /// Colours of the glossy menu buttons (MenuItem): border, inner and outer borders, glow centre
    /// and the two ends of the gloss band, for the normal, hovered (Selected) and active (Pressed)
    /// looks.
    /// </summary>
    public class claColorTable
    {
        /// <summary>
        /// In each look the gloss band runs from a lighter North to a darker South; here from
        /// (222,235,254) down to (203,221,246).
        /// </summary>
        public Color ButtonBgOut { get { return Color.FromArgb(193, 213, 241); } }
        public Color ButtonBgCenter { get { return Color.FromArgb(215, 230, 249); } }
        public Color ButtonBorderOut { get { return Color.FromArgb(154, 179, 213); } }
        public Color ButtonBorderIn { get { return Color.FromArgb(235, 243, 254); } }
        public Color ButtonGlossyNorth { get { return Color.FromArgb(222, 235, 254); } }
        public Color ButtonGlossySouth { get { return Color.FromArgb(203, 221, 246); } }

        /// <summary>
        /// The hovered set has five colours and no centre background property, where the normal and
        /// pressed sets have six each.
        /// </summary>
        public Color ButtonSelectedBgOut { get { return Color.FromArgb(255, 214, 78); } }
        public Color ButtonSelectedBorderOut { get { return Color.FromArgb(219, 206, 153); } }
        public Color ButtonSelectedBorderIn { get { return Color.FromArgb(255, 251, 230); } }
        public Color ButtonSelectedGlossyNorth { get { return Color.FromArgb(255, 253, 219); } }
        public Color ButtonSelectedGlossySouth { get { return Color.FromArgb(255, 231, 144); } }

        /// <summary>
        /// Pressed borders are the darkest of the three looks; the gloss drops from (255,216,159)
        /// to (251,178,79), so green falls by 38 and blue by 80.
        /// </summary>
        public Color ButtonPressedBgOut { get { return Color.FromArgb(248, 181, 106); } }
        public Color ButtonPressedBgCenter { get { return Color.FromArgb(253, 241, 176); } }
        public Color ButtonPressedBorderOut { get { return Color.FromArgb(142, 129, 101); } }
        public Color ButtonPressedBorderIn { get { return Color.FromArgb(254, 228, 175); } }
        public Color ButtonPressedGlossyNorth { get { return Color.FromArgb(255, 216, 159); } }
        public Color ButtonPressedGlossySouth { get { return Color.FromArgb(251, 178, 79); } }
    }
}
