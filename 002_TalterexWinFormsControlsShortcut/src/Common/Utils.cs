using System;
using System.Drawing;

namespace Talterex.WinForms.Common
{
    public static class Utils
    {
        /// <summary>
        /// Fills lf with the system icon-title font; false when it cannot be read.
        /// </summary>
        public static bool GetItemIconTitleLogFont(ref Win32API.LOGFONT lf)
        {
            try
            {
                SystemFonts.IconTitleFont.ToLogFont(lf);
                return lf.lfHeight != 0;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static Font GetItemIconTitleFont()
        {
            return SystemFonts.IconTitleFont;
        }
    }
}
