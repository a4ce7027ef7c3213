/*
 * Builds the palette a shortcut bar theme paints with, keeping each colour in a public field that
 * RefreshColors fills. RefreshColors resets fields to plain system colours, blends them with
 * ColorManager.LightColor, may replace ToolBar and GrayText with ColorManager.AdjustColor results,
 * mixes dependent colours in place, and computes Checked as a weighted channel average. It then
 * runs RefreshGradientColors and RefreshShortcutBarMetrics in that order, so the latter's Frame,
 * CaptionLight and CaptionDark replace the former's.
 */
using System.Drawing;
using Talterex.WinForms.Common;
using Talterex.WinForms.Common.Themes;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Themes
{
    /// <summary>
    /// Colours are public fields rather than properties, so themes read them directly and
    /// MixOfficeColor can take them by ref.
    /// </summary>
    public class ShortcutBarColorScheme :        IColorSchema
    {
        ///////////////////////////////////////////////////////////////////////////////
        // ShortcutBar colors

        public Color ItemLight;
        public Color ItemDark;
        public Color Frame;
        public Color GripperDark;
        public Color GripperLight;
        public Color CaptionLight;
        public Color CaptionDark;
        public Color ShortcutBarItemShadow;
        public Color ItemCaptionLight;
        public Color ItemCaptionDark;
        public Color ItemCaptionTop;
        public Color ItemCaptionText;
        public Color PaneCaptionText;

        public Color Highlight;
        public Color HighlightFrame;
        public Color HighlightText;
        public Color Pressed;
        public Color PressedFrame;
        public Color PressedText;
        public Color Checked;
        public Color CheckedFrame;
        public Color CheckedText;
        public Color ToolBar;
        public Color ToolBarFrame;
        public Color ToolBarText;
        public Color ToolBarGripper;
        public Color DisabledIcon;
        public Color PopupBar;
        public Color PopupBarFrame;
        public Color PopupBarText;
        public Color GrayText;
        public Color Separator;

        public Color HighlightLight;
        public Color HighlightDark;
        public Color PressedLight;
        public Color PressedDark;
        public Color CheckedLight;
        public Color CheckedDark;
        public Color ControlLight;
        public Color ControlDark;
        public Color DockBarLight;
        public Color DockBarDark;

        ///////////////////////////////////////////////////////////////////////////////
        // Methods

        public void RefreshColors()
        {
            // Resetting first means mix inputs such as HighlightText, PressedText and CheckedFrame
            // start from system colours, not from a previous refresh's result.
            RefreshOfficeColors();

            ToolBar = ColorManager.LightColor(SystemColors.Window, SystemColors.Control, 165);
            Highlight = ColorManager.LightColor(SystemColors.Highlight, SystemColors.Window, 30);
            Pressed = ColorManager.LightColor(SystemColors.Highlight, SystemColors.Window, 50);
            PopupBar = ColorManager.LightColor(SystemColors.Control, SystemColors.Window, 143);
            GrayText = ColorManager.LightColor(SystemColors.GrayText, SystemColors.Window, 70);
            ToolBarGripper = ColorManager.LightColor(SystemColors.ControlDark, SystemColors.Window, 75);
            Separator = ColorManager.LightColor(SystemColors.ControlDark, SystemColors.Window, 70);
            PopupBarFrame = ColorManager.LightColor(SystemColors.ControlText, SystemColors.ControlDark, 20);
            DisabledIcon = ColorManager.LightColor(SystemColors.ControlDark, SystemColors.Window, 90);


            // When ColorManager.LongColor returns true for SystemColors.Control against the new
            // ToolBar with 35, ToolBar becomes AdjustColor's result for that pair; every mix below
            // then reads this final ToolBar.
            if (ColorManager.LongColor(SystemColors.Control, ToolBar, true, 35) == true)
            {
                ToolBar = ColorManager.AdjustColor(
                    SystemColors.Control, ToolBar, 35);
            }

            // Each call rewrites its first argument, so order matters: Highlight and Pressed are
            // mixed before HighlightText, CheckedFrame and PressedText read them, while the
            // PopupBarFrame mix reads PressedText before PressedText is mixed and so sees the
            // system HighlightText colour.
            ColorManager.MixOfficeColor(ref Highlight, ToolBar, Highlight, 50);
            ColorManager.MixOfficeColor(ref HighlightFrame, ToolBar, SystemColors.Highlight, 100);
            ColorManager.MixOfficeColor(ref Pressed, ToolBar, Pressed, 30);
            ColorManager.MixOfficeColor(ref GrayText, PopupBar, GrayText, 80);
            ColorManager.MixOfficeColor(ref CheckedFrame, Pressed, CheckedFrame, 100);
            ColorManager.MixOfficeColor(ref ToolBarGripper, ToolBar, ToolBarGripper, 85);
            ColorManager.MixOfficeColor(ref Separator, ToolBar, Separator, 50);
            ColorManager.MixOfficeColor(ref PopupBarFrame, PressedText, PopupBarFrame, 100);
            ColorManager.MixOfficeColor(ref DisabledIcon, ToolBar, DisabledIcon, 80);
            ColorManager.MixOfficeColor(ref PopupBarText, PopupBar, PopupBarText, 180);
            ColorManager.MixOfficeColor(ref HighlightText, Highlight, HighlightText, 180);
            ColorManager.MixOfficeColor(ref ToolBarText, ToolBar, ToolBarText, 180);
            ColorManager.MixOfficeColor(ref PressedText, Pressed, PressedText, 180);

            // Same LongColor and AdjustColor check as for ToolBar, here for the already mixed
            // GrayText against PopupBar with 145.
            if (ColorManager.LongColor(PopupBar, GrayText, true, 145) == true)
            {
                GrayText = ColorManager.AdjustColor(
                    PopupBar, GrayText, 145);
            }

            // Per channel 40% window, 10% highlight and 50% ToolBar, each term truncated; e.g. R
            // values 255, 0 and 200 give 102 + 0 + 100 = 202. The largest possible sum is 102 + 25
            // + 127 = 254, so FromArgb never gets a value above 255, and alpha is opaque.
            Checked = Color.FromArgb(
                SystemColors.Window.R * 40 / 100
                + SystemColors.Highlight.R * 10 / 100
                + ToolBar.R * 50 / 100,
                SystemColors.Window.G * 40 / 100
                + SystemColors.Highlight.G * 10 / 100
                + ToolBar.G * 50 / 100,
                SystemColors.Window.B * 40 / 100
                + SystemColors.Highlight.B * 10 / 100
                + ToolBar.B * 50 / 100);

            // Light and dark variants get one shared colour.
            CheckedDark = CheckedLight = Checked;
            PressedDark = PressedLight = Pressed;
            HighlightDark = HighlightLight = Highlight;
            ControlDark = SystemColors.Control;
            ControlLight = ColorManager.LightColor(SystemColors.Control, SystemColors.Window, 205);

            // RefreshShortcutBarMetrics runs last, so its Frame, CaptionLight and CaptionDark
            // values are the ones kept.
            RefreshGradientColors();
            RefreshShortcutBarMetrics();
        }

        /// <summary>
        /// After RefreshColors only ToolBarFrame, PressedFrame and CheckedText keep these values;
        /// the rest are overwritten or used as mix inputs.
        /// </summary>
        protected void RefreshOfficeColors()
        {
            ToolBar = SystemColors.Control;
            ToolBarFrame = SystemColors.ControlDark;
            Highlight = SystemColors.Window;
            HighlightFrame = SystemColors.Highlight;
            HighlightText = SystemColors.MenuText;
            Pressed = SystemColors.Highlight;
            PopupBar = SystemColors.Window;
            GrayText = SystemColors.GrayText;
            ToolBarGripper = SystemColors.ControlDark;
            Separator = SystemColors.ControlDark;
            PopupBarFrame = SystemColors.ControlDark;
            DisabledIcon = SystemColors.ControlDark;
            Checked = SystemColors.Window;
            CheckedFrame = SystemColors.Highlight;
            PopupBarText = SystemColors.WindowText;
            ToolBarText = SystemColors.ControlText;
            PressedText = SystemColors.HighlightText;
            PressedFrame = SystemColors.Highlight;
            CheckedText = SystemColors.MenuText;
            Frame = SystemColors.ControlDark;

        }

        protected void RefreshGradientColors()
        {
            // Within RefreshColors only DockBarLight and DockBarDark survive from here.
            Frame = Office2003ThemeColors.MenuBorder;
            CaptionLight = Office2003ThemeColors.OverflowButtonGradientMiddle;
            CaptionDark = Office2003ThemeColors.MenuBorder;
            DockBarLight = Office2003ThemeColors.ToolStripPanelGradientBegin;
            DockBarDark = Office2003ThemeColors.ToolStripPanelGradientEnd;
        }

        protected void RefreshShortcutBarMetrics()
        {
            // Taken straight from SystemColors with no blending.
            ItemLight = SystemColors.Window;
            ItemDark = SystemColors.Control;

            GripperLight = SystemColors.Control;
            GripperDark = SystemColors.ControlDark;
            Frame = SystemColors.ControlDark;

            CaptionLight = CaptionDark = SystemColors.ControlDark;
            ShortcutBarItemShadow = SystemColors.GrayText;
            PaneCaptionText = SystemColors.Window;
            ItemCaptionText = SystemColors.WindowText;
        }
    }
}
