using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Talterex.WinForms.Common.Themes;

namespace Talterex.WinForms.Common
{
    /// <summary>
    /// Drawing primitives shared by the themes: solid and gradient fills, lines and frames.
    /// </summary>
    public static class DrawHelpers
    {
        public static void FillSolidRect(Graphics g, Rectangle rc, Color color)
        {
            using (Brush br = new SolidBrush(color))
                g.FillRectangle(br, rc);
        }

        public static void FillSolidRect(Graphics g, int x, int y, int width, int height, Color color)
        {
            FillSolidRect(g, new Rectangle(x, y, width, height), color);
        }

        public static void DrawHorizontalLine(Graphics g, int x, int y, int width, Color color)
        {
            FillSolidRect(g, x, y, width, 1, color);
        }

        public static void DrawVerticalLine(Graphics g, int x, int y, int height, Color color)
        {
            FillSolidRect(g, x, y, 1, height, color);
        }

        /// <summary>
        /// Draws the one-pixel edge of rc: top and left in topLeft, bottom and right in bottomRight.
        /// </summary>
        public static void Draw3dRect(Graphics g, Rectangle rc, Color topLeft, Color bottomRight)
        {
            DrawHorizontalLine(g, rc.Left, rc.Top, rc.Width - 1, topLeft);
            DrawVerticalLine(g, rc.Left, rc.Top, rc.Height - 1, topLeft);
            DrawHorizontalLine(g, rc.Left, rc.Bottom - 1, rc.Width, bottomRight);
            DrawVerticalLine(g, rc.Right - 1, rc.Top, rc.Height, bottomRight);
        }

        public static void DrawFrame(Graphics g, Rectangle rc, Color color)
        {
            Draw3dRect(g, rc, color, color);
        }

        /// <summary>
        /// Fills rc and draws its frame on top.
        /// </summary>
        public static void Rectangle(Graphics g, Rectangle rc, Color fill, Color frame)
        {
            FillSolidRect(g, rc, fill);
            DrawFrame(g, rc, frame);
        }

        /// <summary>
        /// Fills rc from light to dark, left to right when horizontal, else top to bottom. An empty
        /// rectangle paints nothing.
        /// </summary>
        public static void GradientFill(Graphics g, Rectangle rc, Color light, Color dark, bool horizontal)
        {
            if (rc.Width <= 0 || rc.Height <= 0)
                return;

            using (Brush br = new LinearGradientBrush(rc, light, dark,
                horizontal ? LinearGradientMode.Horizontal : LinearGradientMode.Vertical))
            {
                g.FillRectangle(br, rc);
            }
        }

        /// <summary>
        /// Two stacked vertical gradients; the top one takes marginPoint of the height.
        /// </summary>
        public static void DrawOffice2007Gradient(Graphics g, Rectangle rc, ShortcutButtonColorsOffice2007 colors)
        {
            int topHeight = (int)(rc.Height * colors.marginPoint);
            GradientFill(g, new Rectangle(rc.Left, rc.Top, rc.Width, topHeight), colors.TopGradientBegin, colors.TopGradientEnd, false);
            GradientFill(g, System.Drawing.Rectangle.FromLTRB(rc.Left, rc.Top + topHeight, rc.Right, rc.Bottom), colors.BottomGradientBegin, colors.BottomGradientEnd, false);
        }

        /// <summary>
        /// Loads a bitmap embedded in this assembly under its full manifest name.
        /// </summary>
        public static Bitmap LoadBitmap(string resourceName)
        {
            using (System.IO.Stream stream = typeof(DrawHelpers).Assembly.GetManifestResourceStream(resourceName))
                return new Bitmap(new Bitmap(stream));
        }

        public static Win32API.LOGFONT CreateDefaultLogFont(string faceName, int height)
        {
            Win32API.LOGFONT lf = new Win32API.LOGFONT();
            lf.lfFaceName = faceName;
            lf.lfHeight = height;
            lf.lfWeight = 400;
            lf.lfCharSet = 1;
            return lf;
        }
    }
}
