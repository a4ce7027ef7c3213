/*
 * Paints the shortcut bar in blue, olive or silver gradients chosen from the active Windows visual
 * style, while keeping the base layout in DrawShortcutItem. RefreshMetrics fills the shared
 * ColorScheme that every drawing override here reads, so it must have run before painting.
 * FillShortcutItemEntry picks one of four backgrounds from the bar's selected, hot and pressed
 * items, and FillShortcutBar paints the empty area below the last expanded item. The caption
 * methods add a white top-left highlight only when ShowTopLeftCaptionShadow is set, which this
 * class never does itself.
 */
using System;
using System.Drawing;
using Talterex.WinForms.Common;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Themes
{
    public class ShortcutBarThemeOffice2003 : ShortcutBarThemeBase
    {
        /// <summary>
        /// Set by subclasses. When true, the caption methods draw a one-pixel white line along the
        /// top and left edges inside the caption.
        /// </summary>
        protected bool ShowTopLeftCaptionShadow;

        public override Color BackColor
        {
            get { return SystemColors.Window; }
        }

        public ShortcutBarThemeOffice2003()
        {
            shortcutBarTheme = ShortcutBarTheme.Office2003;
            // The base constructor has already run this override once through virtual dispatch;
            // this second call repeats it after the theme value is set.
            RefreshMetrics();
        }

        public override void RefreshMetrics()
        { 
            // Starts from the scheme's own defaults, so any value a theme branch does not set
            // keeps its default. With an unknown system theme, only these defaults and the lines
            // after the switch apply.
            ColorScheme.RefreshColors();
            SystemTheme osTheme = SystemThemeSupport.ThemeCoreAPI.GetSystemTheme();

            switch (osTheme)
            {
                case SystemTheme.Normal:
                    ColorScheme.ItemLight = Color.FromArgb(203, 225, 252);
                    ColorScheme.ItemDark = Color.FromArgb(125, 165, 224);

                    ColorScheme.Frame = Color.FromArgb(0, 45, 150);
                    ColorScheme.CaptionLight = Color.FromArgb(89, 135, 214);
                    ColorScheme.CaptionDark = Color.FromArgb(0, 45, 150);
                    ColorScheme.GripperLight = Color.FromArgb(89, 135, 214);
                    ColorScheme.GripperDark = Color.FromArgb(0, 45, 150);
                    ColorScheme.ControlLight = Color.FromArgb(196, 218, 250);
                    ColorScheme.ControlDark = Color.FromArgb(158, 190, 245);
   
                    break;

                case SystemTheme.HomeStead:

                    ColorScheme.ItemLight = Color.FromArgb(234, 240, 207);
                    ColorScheme.ItemDark = Color.FromArgb(177, 192, 140);

                    ColorScheme.Frame = Color.FromArgb(96, 128, 88);
                    ColorScheme.CaptionLight = Color.FromArgb(175, 192, 130);
                    ColorScheme.CaptionDark = Color.FromArgb(99, 122, 68);
                    ColorScheme.GripperLight = Color.FromArgb(120, 142, 111);
                    ColorScheme.GripperDark = Color.FromArgb(73, 91, 67);
                    ColorScheme.ControlLight = Color.FromArgb(242, 241, 228);
                    ColorScheme.ControlDark = Color.FromArgb(217, 217, 167);
                    break;     
   
                case SystemTheme.Metallic:  
                    
                    ColorScheme.ItemLight = Color.FromArgb(225, 226, 236);
                    ColorScheme.ItemDark = Color.FromArgb(149, 147, 177);
                    
                    ColorScheme.Frame = Color.FromArgb(124, 124, 148);
                    ColorScheme.CaptionLight = Color.FromArgb(168, 167, 191);
                    ColorScheme.CaptionDark = Color.FromArgb(112, 111, 145);
                    ColorScheme.GripperLight = Color.FromArgb(168, 167, 191);
                    ColorScheme.GripperDark = Color.FromArgb(119, 118, 151);
                    ColorScheme.ControlLight = Color.FromArgb(243, 243, 247);
                    ColorScheme.ControlDark = Color.FromArgb(215, 215, 229);
                    break;
            }
           
            // Checked, pressed and highlight colours are the same for every recognised system
            // theme, so they are set once outside the switch.
            if (osTheme != SystemTheme.Unknown)
            {
                ColorScheme.CheckedLight = Color.FromArgb(251, 230, 148);
                ColorScheme.CheckedDark = Color.FromArgb(238, 149, 21);
               
                ColorScheme.PressedLight = Color.FromArgb(232, 127, 8);
                ColorScheme.PressedDark = Color.FromArgb(247, 218, 124);

                ColorScheme.HighlightLight = Color.FromArgb(255, 255, 220);
                ColorScheme.HighlightDark = Color.FromArgb(247, 192, 91);

                ColorScheme.PressedText = Color.Black;
            }

            ColorScheme.ToolBarText = SystemColors.WindowText;
            // These run after the switch, so the item captions and the item shadow follow
            // whichever theme colours were just chosen; ItemCaptionTop takes DockBarLight as
            // RefreshColors left it.
            ColorScheme.ItemCaptionLight = ColorScheme.ControlLight;
            ColorScheme.ItemCaptionDark = ColorScheme.ControlDark;
            ColorScheme.ItemCaptionTop = ColorScheme.DockBarLight;
            ColorScheme.ShortcutBarItemShadow = ColorScheme.Frame;
        }

        public override void FillShortcutBar(Graphics g, ShortcutBar shortcutBar)
        {
            Rectangle rc = shortcutBar.GetClientRectangle();
            int height = shortcutBar.ItemSize.Height;

            // Only the left and right edges of this rectangle survive, because Y and Height are
            // replaced below.
            Rectangle rcFill = Rectangle.FromLTRB(rc.Left, rc.Bottom - height, rc.Right, 0);

            IShortcutBarItem item = shortcutBar.GetLastExpandedItem();
            if (item != null)
            {
                Rectangle rcItem = item.ItemRectangle;
                // The fill starts one pixel under the last expanded item, or under the gripper
                // when none is expanded. With a client bottom of 300 and an item bottom of 150, it
                // covers y 151 to 300, a height of 149.
                rcFill.Y = rcItem.Bottom + 1;
            }
            else
            {
                rcFill.Y = shortcutBar.GripperRectangle.Bottom;
            }

            rcFill.Height = rc.Bottom - rcFill.Top;
            DrawHelpers.GradientFill(g, rcFill, ColorScheme.ItemLight, ColorScheme.ItemDark, false);
        }


        public override Color FillShortcutItemEntry(Graphics g, ShortcutBar shortcutBar, IShortcutBarItem item)
        {
            Rectangle rcItem = item.ItemRectangle;
            Rectangle rcFill = new Rectangle(rcItem.X, item.ItemRectangle.Y, item.ItemRectangle.Width, item.ItemRectangle.Height);

            // Text colour for idle items, both expanded and collapsed.
            Color clrText = ColorScheme.ToolBarText;

            // An item that is selected but not under the mouse, or selected while another item is
            // held down, gets the checked gradient.
            if (shortcutBar.GetSelectedItem() == item && (shortcutBar.GetHotItem() != item || shortcutBar.GetPressedItem() != null && shortcutBar.GetPressedItem() != item))
            {
                DrawHelpers.GradientFill(g, rcFill, ColorScheme.CheckedLight, ColorScheme.CheckedDark, false);
                clrText = ColorScheme.CheckedText;
            }
            else if (shortcutBar.GetSelectedItem() == item || (shortcutBar.GetHotItem() == item && shortcutBar.GetPressedItem() == item))
            {
                DrawHelpers.GradientFill(g, rcFill, ColorScheme.PressedLight, ColorScheme.PressedDark, false);
                clrText = ColorScheme.PressedText;
            }
            else if ((shortcutBar.GetHotItem() == item && shortcutBar.GetPressedItem() == null) || shortcutBar.GetPressedItem() == item)
            {
                DrawHelpers.GradientFill(g, rcFill, ColorScheme.HighlightLight, ColorScheme.HighlightDark, false);
                clrText = ColorScheme.HighlightText;
            }
            else if (item.Expanded)
            {
                DrawHelpers.GradientFill(g, rcFill, ColorScheme.ItemLight, ColorScheme.ItemDark, false);
            }

            if (item.Expanded)
            {
                // Separators go one pixel above the row and on its bottom edge. When the row
                // reaches the client bottom, the lower line takes ItemDark so it merges with the
                // fill.
                DrawHelpers.DrawHorizontalLine(g, rcFill.Left, rcFill.Top - 1, rcFill.Width + 1, ColorScheme.Frame);
                Color clr = ColorScheme.Frame;
                if (rcFill.Bottom + 1 >= shortcutBar.GetClientRectangle().Bottom)
                    clr = ColorScheme.ItemDark;
                DrawHelpers.DrawHorizontalLine(g, rcFill.Left, rcFill.Bottom, rcFill.Width + 1, clr);
            }

            return clrText;
        }

        public override void DrawGripper(Graphics g, ShortcutBar shortcutBar)
        {
            Rectangle rc = shortcutBar.GripperRectangle;

            DrawHelpers.GradientFill(g, rc, ColorScheme.GripperLight, ColorScheme.GripperDark, false);
            // Nine dots 4 pixels apart span 36 pixels, so this centres them: a width of 100 gives
            // a first x of 32, and narrow grippers clamp to 2.
            int stepx = Math.Max(2, (rc.Width - 4 * 9) / 2); ;

            for (int i = 0; i < 9; i++)
            {
                // Each dot is a dark 2x2 square, then a light 2x2 square one pixel right and down,
                // then one mid-tone pixel on the light square's corner. The drawing order decides
                // which colour wins where they overlap.
                DrawHelpers.FillSolidRect(g, stepx, rc.Top + 1, 2, 2, Color.FromArgb(40, 50, 71));
                DrawHelpers.FillSolidRect(g, stepx + 1, rc.Top + 2, 2, 2, Color.FromArgb(249, 249, 251));
                DrawHelpers.FillSolidRect(g, stepx + 1, rc.Top + 2, 1, 1, Color.FromArgb(97, 116, 152));

                stepx += 4;
            }
        }

        public override int GetGripperHeight(ShortcutBar shortcutBar)
        {
            return 7;
        }

        public override void DrawPaneCaption(Graphics g, string text, Rectangle rect, Font font)
        {
            // Caption text is inset 4 pixels and uses PaneCaptionText over the caption gradient.
            DrawHelpers.GradientFill(g, rect, ColorScheme.CaptionLight, ColorScheme.CaptionDark, false);

            if (ShowTopLeftCaptionShadow)
            {
                DrawHelpers.DrawHorizontalLine(g, rect.Left + 1, rect.Top + 1, rect.Width - 1, Color.White);
                DrawHelpers.DrawVerticalLine(g, rect.Left + 1, rect.Top + 2, rect.Height - 2, Color.White);
            }

            Rectangle rc = Rectangle.FromLTRB(rect.Left + 4, rect.Top, rect.Right, rect.Bottom);
            DrawCaptionText(g, text, rc, font, ColorScheme.PaneCaptionText);
        }

        public override void DrawPaneItemCaption(Graphics g, string text, Rectangle rect, Font font)
        {
            // Item captions get a gradient, a top line and a bottom shadow line, with the text
            // inset 7 pixels.
            DrawHelpers.GradientFill(g, rect, ColorScheme.ItemCaptionLight, ColorScheme.ItemCaptionDark, false);
            DrawHelpers.DrawHorizontalLine(g, rect.Left, rect.Top, rect.Width, ColorScheme.ItemCaptionTop);
            DrawHelpers.DrawHorizontalLine(g, rect.Left, rect.Bottom - 1, rect.Width, ColorScheme.ShortcutBarItemShadow);

            if (ShowTopLeftCaptionShadow)
            {
                DrawHelpers.DrawHorizontalLine(g, rect.Left + 1, rect.Top + 1, rect.Width - 1, Color.White);
                // This vertical line is one pixel shorter than the one in DrawPaneCaption, so the
                // highlight stops above the bottom shadow row.
                DrawHelpers.DrawVerticalLine(g, rect.Left + 1, rect.Top + 2, rect.Height - 3, Color.White);
            }

            Rectangle rc = Rectangle.FromLTRB(rect.Left + 7, rect.Top, rect.Right, rect.Bottom);
            DrawCaptionText(g, text, rc, font, ColorScheme.ItemCaptionText);
        }

        public override void DrawShortcutBarFrame(Graphics g, ShortcutBar shortcutBar)
        {
            // A single-colour outline in the theme's Frame colour replaces the base 3-D edge.
            DrawHelpers.DrawFrame(g, shortcutBar.ClientRectangle, ColorScheme.Frame);
        }

    }
}
