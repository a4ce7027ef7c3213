/*
 * A single process-wide instance listens to SystemEvents.UserPreferenceChanged. It re-raises
 * Window changes as IconTitleFontChanged and VisualStyle or Color changes as ThemeChanged; other
 * categories raise nothing.
 */
using System;
using Microsoft.Win32;

namespace Talterex.WinForms.Common
{
    /// <summary>
    /// Turns the system's preference changes into IconTitleFontChanged (window metrics) and
    /// ThemeChanged (visual style or colours).
    /// </summary>
    public class GlobalEventManager
    {
        public static readonly GlobalEventManager Instance = new GlobalEventManager();

        public event EventHandler IconTitleFontChanged;
        public event EventHandler ThemeChanged;

        GlobalEventManager()
        {
            // SystemEvents is static, so the instance stays subscribed for the life of the
            // process.
            SystemEvents.UserPreferenceChanged += new UserPreferenceChangedEventHandler(OnUserPreferenceChanged);
        }

        void OnUserPreferenceChanged(object sender, UserPreferenceChangedEventArgs e)
        {
            // Copying the delegate first keeps an unsubscribe between the check and the call from
            // raising on null.
            EventHandler handler = null;

            if (e.Category == UserPreferenceCategory.Window)
                handler = IconTitleFontChanged;
            else if (e.Category == UserPreferenceCategory.VisualStyle || e.Category == UserPreferenceCategory.Color)
                handler = ThemeChanged;

            if (handler != null)
                handler(this, EventArgs.Empty);
        }
    }
}
