/*
 * GDI+ drawing helpers for rounded shapes. RoundRectangle turns a rectangle, a radius and a set of
 * corner flags into a closed path, and DrawPressedShadow uses it to paint a short dark strip that
 * fades downward along a control's top edge. The Corners flags choose which corners get arcs and
 * which stay square.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using ObvaLio;

namespace ObvaLio
{
    /// <summary>
    /// Holds only static members and keeps no state, so its methods can be called from any paint
    /// handler.
    /// </summary>
    public class claDessin
    {
        #region  Coins doubles

        /// <summary>
        /// Shortcut that rounds all four corners; the caller owns the returned path and must
        /// dispose it.
        /// </summary>
        public static GraphicsPath RoundRectangle(Rectangle p_Rect, int p_Radius)
        {
            return RoundRectangle(p_Rect, p_Radius, Corners.All);
        }

        /// <summary>
        /// The outline runs clockwise: top edge, top-right arc, right edge, bottom-right, bottom,
        /// bottom-left, left, top-left. Each selected corner uses a diameter of twice the radius
        /// and each square corner uses 0, so edges meet at the bare corner. Example: a rectangle at
        /// (0,0) that is 100 wide and 50 high, radius 5, all corners: the top line runs from x=10
        /// to x=90, then an arc in the box (90,0)-(100,10) sweeps from -90° by 90°.
        /// </summary>
        public static GraphicsPath RoundRectangle(Rectangle p_Rect, int p_Radius, Corners p_Corners)
        {
            var Path = new GraphicsPath();
            var Diametre = p_Radius * 2;

            var l_TopLeft = (p_Corners & Corners.NorthWest) == Corners.NorthWest ? Diametre : 0;
            var l_TopRight = (p_Corners & Corners.NorthEast) == Corners.NorthEast ? Diametre : 0;
            var l_BottomRight = (p_Corners & Corners.SouthEast) == Corners.SouthEast ? Diametre : 0;
            var l_BottomLeft = (p_Corners & Corners.SouthWest) == Corners.SouthWest ? Diametre : 0;

            Path.AddLine(p_Rect.Left + l_TopLeft, p_Rect.Top, p_Rect.Right - l_TopRight, p_Rect.Top);

            // The arc is skipped for a square corner, because an arc in a zero-size box is of no
            // use; the lines then meet at the corner.
            if (l_TopRight > 0)
                Path.AddArc(Rectangle.FromLTRB(p_Rect.Right - l_TopRight, p_Rect.Top, p_Rect.Right, p_Rect.Top + l_TopRight), -90, 90);

            Path.AddLine(p_Rect.Right, p_Rect.Top + l_TopRight, p_Rect.Right, p_Rect.Bottom - l_BottomRight);

            if (l_BottomRight > 0)
                Path.AddArc(Rectangle.FromLTRB(p_Rect.Right - l_BottomRight, p_Rect.Bottom - l_BottomRight, p_Rect.Right, p_Rect.Bottom), 0, 90);

            Path.AddLine(p_Rect.Right - l_BottomRight, p_Rect.Bottom, p_Rect.Left + l_BottomLeft, p_Rect.Bottom);

            if (l_BottomLeft > 0)
                Path.AddArc(Rectangle.FromLTRB(p_Rect.Left, p_Rect.Bottom - l_BottomLeft, p_Rect.Left + l_BottomLeft, p_Rect.Bottom), 90, 90);

            Path.AddLine(p_Rect.Left, p_Rect.Bottom - l_BottomLeft, p_Rect.Left, p_Rect.Top + l_TopLeft);

            if (l_TopLeft > 0)
                Path.AddArc(Rectangle.FromLTRB(p_Rect.Left, p_Rect.Top, p_Rect.Left + l_TopLeft, p_Rect.Top + l_TopLeft), 180, 90);

            // Closing the figure joins the last point back to the start of the top edge, so the
            // path can be filled.
            Path.CloseFigure();

            return Path;
        }

        private static void GradientRect(Graphics p_Graph, Rectangle p_Rect, Color p_NorthColor, Color p_SouthColor)
        {
            // The gradient starts one pixel above the top, so at the rectangle's first row the
            // colour is already slightly toward the south colour.
            Brush GradBrush = new System.Drawing.Drawing2D.LinearGradientBrush(new Point(p_Rect.X, p_Rect.Y - 1), new Point(p_Rect.Left, p_Rect.Bottom), p_NorthColor, p_SouthColor);
            p_Graph.FillRectangle(GradBrush, p_Rect);
        }

        public static void DrawPressedShadow(Graphics p_Graph, Rectangle p_Rect)
        {
            // Only the top 4 pixels of the rectangle are shaded.
            var l_Rect = Rectangle.FromLTRB(p_Rect.Left, p_Rect.Top, p_Rect.Right, p_Rect.Top + 4);
            var l_Path = claDessin.RoundRectangle(l_Rect, 3, Corners.North);
            // An angle of 90 degrees runs the gradient downward, from black at alpha 50 to fully
            // transparent.
            var l_Brush = new LinearGradientBrush(l_Rect, Color.FromArgb(50, Color.Black), Color.FromArgb(0, Color.Black), 90);
            // TileFlipXY mirrors the gradient outside the brush rectangle instead of repeating it
            // with a hard seam.
            l_Brush.WrapMode = WrapMode.TileFlipXY;
            p_Graph.FillPath(l_Brush, l_Path);
            // Brush and path wrap GDI+ handles, so they are released right after the fill.
            l_Brush.Dispose();
            l_Path.Dispose();
        }

        /// <summary>
        /// Corners enumeration used to specify which corners of the RoundRectangle should be rounded.
        /// </summary>
        public enum Corners
        {
            /// <summary>
            /// With None every diameter is 0 and RoundRectangle yields a plain rectangle.
            /// </summary>
            None = 0,
            /// <summary>
            /// Each corner uses its own bit, so corners combine with | and are tested with &amp;;
            /// All works out to 30.
            /// </summary>
            NorthWest = 2,
            NorthEast = 4,
            SouthEast = 8,
            SouthWest = 16,
            All = NorthWest | NorthEast | SouthEast | SouthWest,
            /// <summary>
            /// Both North corners.
            /// </summary>
            North = NorthWest | NorthEast,
            /// <summary>
            /// Both South corners.
            /// </summary>
            South = SouthWest | SouthEast,
            /// <summary>
            /// Both East corners.
            /// </summary>
            East = NorthEast | SouthEast,
            /// <summary>
            /// Both West corners.
            /// </summary>
            West = SouthWest | NorthWest
        }


        #endregion
    }
}
