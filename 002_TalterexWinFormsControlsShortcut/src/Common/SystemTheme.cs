using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Talterex.WinForms.Common
{
    public enum SystemTheme
    {
        Unknown,
        Normal,
        HomeStead,
        Metallic,
    }

    public static class SystemThemeSupport
    {
        public static class ThemeCoreAPI
        {
            /// <summary>
            /// The colour scheme of the active visual style; Unknown when styles are off or the
            /// scheme is none of the three.
            /// </summary>
            public static SystemTheme GetSystemTheme()
            {
                try
                {
                    if (!VisualStyleRenderer.IsSupported)
                        return SystemTheme.Unknown;

                    switch (VisualStyleInformation.ColorScheme)
                    {
                        case "NormalColor": return SystemTheme.Normal;
                        case "HomeStead": return SystemTheme.HomeStead;
                        case "Metallic": return SystemTheme.Metallic;
                    }
                }
                catch (Exception) { }

                return SystemTheme.Unknown;
            }
        }
    }

    public static class StringFormatManager
    {
        /// <summary>
        /// A new format, left-aligned and vertically centred; the caller disposes it.
        /// </summary>
        public static StringFormat GetDefaultStringFormat()
        {
            StringFormat format = new StringFormat(StringFormat.GenericDefault);
            format.LineAlignment = StringAlignment.Center;
            format.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.None;
            return format;
        }
    }
}
