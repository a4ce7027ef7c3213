using System.Drawing;
using System.Windows.Forms;

namespace Talterex.WinForms.Common.Themes
{
    /// <summary>
    /// A set of colours that a theme paints with.
    /// </summary>
    public interface IColorSchema
    {
    }

    /// <summary>
    /// The Office 2003 colours of the system's professional colour table.
    /// </summary>
    public static class Office2003ThemeColors
    {
        public static Color MenuBorder { get { return ProfessionalColors.MenuBorder; } }
        public static Color OverflowButtonGradientMiddle { get { return ProfessionalColors.OverflowButtonGradientMiddle; } }
        public static Color ToolStripPanelGradientBegin { get { return ProfessionalColors.ToolStripPanelGradientBegin; } }
        public static Color ToolStripPanelGradientEnd { get { return ProfessionalColors.ToolStripPanelGradientEnd; } }
    }

    /// <summary>
    /// One button state of the Office 2007 look: two stacked gradients split at marginPoint of
    /// the height, and the text colour.
    /// </summary>
    public class ShortcutButtonColorsOffice2007
    {
        public Color TopGradientBegin;
        public Color TopGradientEnd;
        public Color BottomGradientBegin;
        public Color BottomGradientEnd;
        public float marginPoint;
        public Color TextColor;
    }
}
