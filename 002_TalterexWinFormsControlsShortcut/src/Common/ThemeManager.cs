/*
 * Holds one static PaintTheme, Default at start, and raises ThemeChanged with a null sender
 * whenever it changes.
 */
using System;

namespace Talterex.WinForms.Common
{
    public enum PaintTheme
    {
        Default,
        Natural,
        Custom,
        Office2000,
        OfficeXP,
        Office2003,
        Office2007,
    }

    /// <summary>
    /// The application-wide theme that controls with an inherited theme follow.
    /// </summary>
    public static class ThemeManager
    {
        static PaintTheme theme = PaintTheme.Default;

        /// <summary>
        /// The event is static, so a subscriber stays reachable until it unsubscribes; the bar
        /// unhooks on Dispose.
        /// </summary>
        public static event EventHandler ThemeChanged;

        public static PaintTheme Theme
        {
            get { return theme; }
            set
            {
                // Assigning the current value raises nothing.
                if (theme == value)
                    return;

                theme = value;
                if (ThemeChanged != null)
                    ThemeChanged(null, EventArgs.Empty);
            }
        }
    }
}
