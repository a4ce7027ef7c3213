using System;
using System.Drawing;

namespace Talterex.WinForms.Common
{
    /// <summary>
    /// Colour arithmetic used to derive the Office colour schemes from the system colours.
    /// </summary>
    public static class ColorManager
    {
        /// <summary>
        /// Blends two colours: weight parts of first and 255 - weight parts of second.
        /// </summary>
        public static Color LightColor(Color first, Color second, int weight)
        {
            return Color.FromArgb(
                (first.R * weight + second.R * (255 - weight)) / 255,
                (first.G * weight + second.G * (255 - weight)) / 255,
                (first.B * weight + second.B * (255 - weight)) / 255);
        }

        static int Brightness(Color color)
        {
            return (color.R * 299 + color.G * 587 + color.B * 114) / 1000;
        }

        static int Distance(Color first, Color second, bool byBrightness)
        {
            if (byBrightness)
                return Math.Abs(Brightness(first) - Brightness(second));

            return Math.Max(Math.Abs(first.R - second.R), Math.Max(Math.Abs(first.G - second.G), Math.Abs(first.B - second.B)));
        }

        /// <summary>
        /// True when the two colours lie closer than threshold, measured by brightness or else by
        /// the largest channel difference.
        /// </summary>
        public static bool LongColor(Color first, Color second, bool byBrightness, int threshold)
        {
            return Distance(first, second, byBrightness) < threshold;
        }

        /// <summary>
        /// Moves color away from baseColor until their brightness differs by threshold: lighter
        /// when it is already the lighter one, darker otherwise, and the other way when the
        /// channel range runs out.
        /// </summary>
        public static Color AdjustColor(Color baseColor, Color color, int threshold)
        {
            int step = threshold - Distance(baseColor, color, true);
            if (step <= 0)
                return color;

            int sign = Brightness(color) >= Brightness(baseColor) ? 1 : -1;
            int target = Brightness(baseColor) + sign * threshold;

            if (target > 255 || target < 0)
            {
                sign = -sign;
                step = threshold + Distance(baseColor, color, true);
            }

            return Color.FromArgb(Clamp(color.R + sign * step), Clamp(color.G + sign * step), Clamp(color.B + sign * step));
        }

        /// <summary>
        /// Sets result to background moved toward foreground by percent; above 100 it goes past
        /// foreground, away from the background, within the channel range.
        /// </summary>
        public static void MixOfficeColor(ref Color result, Color background, Color foreground, int percent)
        {
            result = Color.FromArgb(
                Clamp(background.R + (foreground.R - background.R) * percent / 100),
                Clamp(background.G + (foreground.G - background.G) * percent / 100),
                Clamp(background.B + (foreground.B - background.B) * percent / 100));
        }

        static int Clamp(int value)
        {
            return Math.Max(0, Math.Min(255, value));
        }
    }
}
