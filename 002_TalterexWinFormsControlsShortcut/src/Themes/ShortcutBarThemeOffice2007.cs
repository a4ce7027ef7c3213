/*
 * Gives the shortcut bar a light-blue, two-band look while reusing the Office 2003 theme's caption
 * drawing and bar-fill extent. RefreshMetrics lets the base apply its system-theme colours and
 * then overwrites every colour that step sets with fixed values, so the Windows visual style no
 * longer changes them. Items and the empty bar area are painted with
 * DrawHelpers.DrawOffice2007Gradient from four button colour sets, chosen by whether an item is
 * hot and whether it is selected. Captions get the white top-left highlight, and the sub-caption
 * font is made bold.
 */
using System;
using System.Drawing;
using Talterex.WinForms.Common;
using Talterex.WinForms.Common.Themes;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Themes
{
    public class ShortcutBarThemeOffice2007 : ShortcutBarThemeOffice2003
    {
        /// <summary>
        /// One gradient and text-colour set per item state; officeColors indexes them as 0 regular,
        /// 1 hot, 2 selected, 3 hot and selected.
        /// </summary>
        protected ShortcutButtonColorsOffice2007 regularButton = new ShortcutButtonColorsOffice2007();
        protected ShortcutButtonColorsOffice2007 hotButton = new ShortcutButtonColorsOffice2007();
        protected ShortcutButtonColorsOffice2007 selectedButton = new ShortcutButtonColorsOffice2007();
        protected ShortcutButtonColorsOffice2007 hotSelectedButton = new ShortcutButtonColorsOffice2007();
        /// <summary>
        /// Filled in RefreshMetrics. Field initializers run before the base constructor, so these
        /// objects already exist when the base constructor calls the RefreshMetrics override.
        /// </summary>
        protected ShortcutButtonColorsOffice2007[] officeColors = new ShortcutButtonColorsOffice2007[4];

        public ShortcutBarThemeOffice2007()
        {
            shortcutBarTheme = ShortcutBarTheme.Office2007;
            // This flag only affects drawing, so setting it after the RefreshMetrics calls is
            // enough.
            ShowTopLeftCaptionShadow = true;
        }

        public override  void RefreshMetrics()
        {
            // The Office 2003 step runs first, so the fixed values below take precedence over it.
            base.RefreshMetrics();

            regularButton.TopGradientBegin = Color.FromArgb(227, 239, 255);
            regularButton.TopGradientEnd = Color.FromArgb(196, 221, 255);
            
            regularButton.BottomGradientBegin = Color.FromArgb(173, 209, 255);
            regularButton.BottomGradientEnd = Color.FromArgb(192, 219, 255);
            
            regularButton.marginPoint = .4f;

            hotButton.TopGradientBegin = Color.FromArgb(255, 254, 225);
            hotButton.TopGradientEnd = Color.FromArgb(255, 232, 167);
            
            hotButton.BottomGradientBegin = Color.FromArgb(255, 215, 103);
            hotButton.BottomGradientEnd = Color.FromArgb(254, 229, 155);
            hotButton.marginPoint = .4f;

            selectedButton.TopGradientBegin = Color.FromArgb(255, 217, 170);
            selectedButton.TopGradientEnd = Color.FromArgb(255, 187, 110);
            
            selectedButton.BottomGradientBegin = Color.FromArgb(255, 171, 63);
            selectedButton.BottomGradientEnd = Color.FromArgb(254, 225, 122);
            selectedButton.marginPoint = .4f;

            hotSelectedButton.TopGradientBegin = Color.FromArgb(255, 189, 105);
            hotSelectedButton.TopGradientEnd = Color.FromArgb(255, 172, 66);
            
            hotSelectedButton.BottomGradientBegin = Color.FromArgb(251, 140, 60);
            hotSelectedButton.BottomGradientEnd = Color.FromArgb(254, 183, 100);
            hotSelectedButton.marginPoint = .4f;

            // The array order must match the index that FillShortcutItemEntry computes.
            officeColors[0] = regularButton;
            officeColors[1] = hotButton;
            officeColors[2] = selectedButton;
            officeColors[3] = hotSelectedButton;

            ColorScheme.CheckedLight = Color.FromArgb(251, 230, 148);
            ColorScheme.CheckedDark = Color.FromArgb(238, 149, 21);

            ColorScheme.CheckedText = Color.Black;

            ColorScheme.PressedLight = Color.FromArgb(232, 127, 8);
            ColorScheme.PressedDark = Color.FromArgb(247, 218, 124);
            ColorScheme.PressedText =  Color.FromArgb(32, 77, 137);
            
            ColorScheme.ToolBarText = Color.FromArgb(32, 77, 137);

            ColorScheme.HighlightLight = Color.FromArgb(255, 255, 220);
            ColorScheme.HighlightDark = Color.FromArgb(247, 192, 91);
            ColorScheme.HighlightText = Color.FromArgb(32, 77, 137); ;

            ColorScheme.ItemLight = Color.FromArgb(227, 239, 255);
            ColorScheme.ItemDark = Color.FromArgb(192, 219, 255);

            ColorScheme.CaptionLight = Color.FromArgb(227, 239, 255);
            ColorScheme.CaptionDark = Color.FromArgb(175, 210, 255);
     
            ColorScheme.GripperLight = Color.FromArgb(227, 239, 255);
            ColorScheme.GripperDark = Color.FromArgb(175, 210, 255);

            ColorScheme.Frame = Color.FromArgb(101, 147, 207);
            
            ColorScheme.ShortcutBarItemShadow = Color.FromArgb(173, 209, 255);

            ColorScheme.PaneCaptionText = Color.FromArgb(8, 55, 114);
            ColorScheme.ControlLight = Color.FromArgb(214, 232, 255);
            ColorScheme.ControlDark = Color.FromArgb(214, 232, 255);

            ColorScheme.ItemCaptionTop = Color.FromArgb(101, 147, 207);
            ColorScheme.ItemCaptionLight = Color.FromArgb(214, 232, 255);
            ColorScheme.ItemCaptionDark = Color.FromArgb(214, 232, 255);
            ColorScheme.ItemCaptionText = Color.FromArgb(8, 55, 114);

            // Text colours are copied last, after ToolBarText and CheckedText have their final
            // values. Regular and hot items use the toolbar text colour; selected items use
            // CheckedText.
            regularButton.TextColor = ColorScheme.ToolBarText;
            hotButton.TextColor = ColorScheme.ToolBarText;
            selectedButton.TextColor = ColorScheme.CheckedText;
            hotSelectedButton.TextColor = ColorScheme.CheckedText;
            }

           
          public override Color FillShortcutItemEntry(Graphics g, ShortcutBar shortcutBar,  IShortcutBarItem item)
            {
                Color clrText = ColorScheme.PressedText;
                // Bit 0 is hot and bit 1 is selected. An item that is hot but not selected gives
                // 1, and one that is both gives 3.
                int nHot = Convert.ToInt32(item.Equals(shortcutBar.GetHotItem()));
                                              
                int nHotSelected = Convert.ToInt32(item.Equals(shortcutBar.GetSelectedItem()));
                int nPosition = nHot + (nHotSelected << 1);

                // Idle collapsed items (index 0) get no fill but still take the regular text
                // colour below.
                if (item.Expanded || nPosition != 0)
                { 
                    DrawHelpers.DrawOffice2007Gradient(g, item.ItemRectangle, officeColors[nPosition]);       
                }
                clrText = officeColors[nPosition].TextColor;

                if (item.Expanded)
                {
                 
                    Rectangle rcFill = item.ItemRectangle;
                    
                    // Uses the same separators as the Office 2003 theme, with ItemDark on the
                    // lower line when the row reaches the client bottom.
                    DrawHelpers.DrawHorizontalLine(g, rcFill.Left, rcFill.Top - 1, rcFill.Width + 1, ColorScheme.Frame);
                    Color clr = ColorScheme.Frame;
                    
                    if (rcFill.Bottom + 1 >= shortcutBar.GetClientRectangle().Bottom)
                        clr = ColorScheme.ItemDark;
                    DrawHelpers.DrawHorizontalLine(g, rcFill.Left, rcFill.Bottom, rcFill.Width + 1, clr);
                }
               
                return clrText;
            }
        

        public override void FillShortcutBar(Graphics g, ShortcutBar shortcutBar)
        {
                Rectangle rc = shortcutBar.GetClientRectangle();
                int height = shortcutBar.ItemSize.Height;

                // The fill has the same extent as in the Office 2003 theme, from just below the
                // last expanded item, or the gripper, down to the client bottom. Only the painting
                // differs: it uses the regular button colours.
                Rectangle rcFill = Rectangle.FromLTRB(rc.Left, rc.Bottom - height, rc.Right, 0);

                IShortcutBarItem item = shortcutBar.GetLastExpandedItem();
                if (item != null)
                {
                    Rectangle rcItem = item.ItemRectangle;
                    rcFill.Y = rcItem.Bottom + 1;
                }
                else
                {
                    rcFill.Y = shortcutBar.GripperRectangle.Bottom;
                }

                rcFill.Height = rc.Bottom - rcFill.Top;
                DrawHelpers.DrawOffice2007Gradient(g, rcFill, regularButton);
        }
      
        public override void DrawGripper(Graphics g, ShortcutBar shortcutBar)
        {
            Rectangle rc = shortcutBar.GripperRectangle;

            DrawHelpers.GradientFill(g, rc, ColorScheme.GripperLight, ColorScheme.GripperDark,false);
           

            SolidBrush coreBrush = new SolidBrush(ColorScheme.Frame);
            SolidBrush br;

            // A Frame-coloured line goes on the top row, white on the second row and Frame again
            // on the last row, all drawn over the gradient.
            using (br = new SolidBrush(ColorScheme.Frame))
            {
                g.FillRectangle(br, rc.Left, rc.Top, rc.Width, 1);
            }

            g.FillRectangle(Brushes.White, rc.Left, rc.Top + 1, rc.Width, 1);
            g.FillRectangle(coreBrush, rc.Left, rc.Bottom - 1, rc.Width, 1);

            
            // Five dots 4 pixels apart span 20 pixels: a width of 100 gives a first x of 40,
            // clamped to at least 2.
            int stepx = Math.Max(2, (rc.Width - 4 * 5) / 2); ;

            
            br = new SolidBrush(Color.FromArgb(101, 147, 207));
            SolidBrush br1 = new SolidBrush(Color.FromArgb(249, 249, 251));
            SolidBrush br2 = new SolidBrush(Color.FromArgb(173, 209, 255)); 
     
            for (int i = 0; i < 5; i++)
            {
                // Dots sit 3 rows down, below the two top lines. Each is drawn dark first, then
                // light offset by one pixel, then as a single mid-blue pixel.
                g.FillRectangle(br, stepx, rc.Top + 3, 2, 2);
                g.FillRectangle(br1, stepx + 1, rc.Top + 4, 2, 2);
                g.FillRectangle(br2, stepx + 1, rc.Top + 4, 1, 1);

                stepx += 4;
            }

            coreBrush.Dispose();
            br.Dispose();
            br1.Dispose();
            br2.Dispose();
        }

        public override int GetGripperHeight(ShortcutBar shortcutBar)
        {
            // Two pixels taller than the Office 2003 gripper; the edge lines take the first two
            // rows and the last row.
            return 9;
        }

        public override void RecreateFonts(ShortcutBar shortcutBar)
        {
            // The base disposes the bold font left over from the previous call before it creates
            // the regular one.
            base.RecreateFonts(shortcutBar);
            // Derives a bold copy of the font the base class just created, which is then let go.
            Font regularFont = subcaptionFont;
            subcaptionFont = new Font(regularFont, FontStyle.Bold);
            regularFont.Dispose();
        } 
        
    }
}
