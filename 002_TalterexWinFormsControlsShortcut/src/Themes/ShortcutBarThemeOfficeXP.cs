/*
 * Paints a shortcut bar in a flat system-colour style, reading blended colours from ColorScheme.
 * FillShortcutBar clears the client area with ColorScheme.ToolBar; FillShortcutItemEntry paints
 * one item's background by its selected, hot and pressed state and returns the text colour to draw
 * with. DrawGripper paints a strip matching the 7-pixel height from GetGripperHeight, and
 * DrawItemImage adds a shadow under hot, unselected images before the base class draws them.
 */
using System.Drawing;
using System.Windows.Forms;
using Talterex.WinForms.Common;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Themes
{

    public class ShortcutBarThemeOfficeXP : ShortcutBarThemeBase
    {
        public override Color BackColor
        {
            get { return ColorScheme.ToolBar; }
        }

        public ShortcutBarThemeOfficeXP()
        {
            shortcutBarTheme = ShortcutBarTheme.OfficeXP;
        }

        public override void FillShortcutBar(Graphics g, ShortcutBar shortcutBar)
        {
            DrawHelpers.FillSolidRect(g, shortcutBar.GetClientRectangle(), BackColor);
        }

        public override Color FillShortcutItemEntry(Graphics g, ShortcutBar shortcutBar, IShortcutBarItem item)
        {
            Rectangle rc = item.ItemRectangle;

            Rectangle rcItem = new Rectangle(rc.X, item.ItemRectangle.Y, item.ItemRectangle.Width, item.ItemRectangle.Height);

            // Checked: the selected item when not hot, or while a different item is held down.
            // Tests run in order and the first match decides.
            if ((shortcutBar.GetSelectedItem() == item) &&
               ((shortcutBar.GetHotItem() != item) || ((shortcutBar.GetPressedItem() != null) && (shortcutBar.GetPressedItem() != item))))
            {
                // Checked
                DrawHelpers.Rectangle(g, rcItem, ColorScheme.Checked, ColorScheme.CheckedFrame);
                return ColorScheme.CheckedText;
            }

            // A selected item lands here only when hot with nothing else pressed; any other item
            // only when both hot and pressed.
            if (((shortcutBar.GetSelectedItem() == item)) ||
                ((shortcutBar.GetHotItem() == item) && (shortcutBar.GetPressedItem() == item)))
            {
                // pressed
                DrawHelpers.Rectangle(g, rcItem, ColorScheme.Pressed, ColorScheme.PressedFrame);
                return ColorScheme.PressedText;
            }

            // Highlight: hovered with no button down, or pressed after the pointer has left it.
            if (((shortcutBar.GetHotItem() == item) && (shortcutBar.GetPressedItem() == null)) || (shortcutBar.GetPressedItem() == item))
            {
                // highlight
                DrawHelpers.Rectangle(g, rcItem, ColorScheme.Highlight, ColorScheme.HighlightFrame);
                return ColorScheme.HighlightText;
            }

            // Idle items get no background.
            return SystemColors.ControlText;
        }

        public override void DrawGripper(Graphics g, ShortcutBar shortcutBar)
        {
            Rectangle rc = shortcutBar.GripperRectangle;

            // Skipped only when a selected item is shown on top and its bottom reaches the
            // gripper's bottom edge or lower.
            if ((shortcutBar.selectedItem == null) || (!shortcutBar.ShowActiveItemOnTop) || 
                rc.Bottom > (shortcutBar.selectedItem.ItemRectangle.Bottom))
            {
                DrawHelpers.FillSolidRect(g, rc, SystemColors.Control);

                DrawHelpers.DrawHorizontalLine(g, rc.Left, rc.Top, rc.Width, SystemColors.ControlLightLight);
                DrawHelpers.DrawHorizontalLine(g, rc.Left, rc.Bottom, rc.Width, SystemColors.ControlDark);

                // Two 32-pixel lines centred on the strip at 3 and 5 pixels below its top; Left 0
                // and Width 100 put them at x 34 to 66.
                int center = rc.Left + rc.Width / 2;

                DrawHelpers.DrawHorizontalLine(g, center - 16, rc.Top + 3, 32, ColorScheme.ToolBarGripper);
                DrawHelpers.DrawHorizontalLine(g, center - 16, rc.Top + 5, 32, ColorScheme.ToolBarGripper);
            }
        }

        public override int GetGripperHeight(ShortcutBar shortcutBar)
        {
            return 7;
        }

        public override void DrawItemImage(Graphics g, Image image, Point location, Size size, ShortcutBar shortcutBar, IShortcutBarItem item)
        {
            // A disabled-style copy drawn one pixel down-right acts as a shadow; the -2,-2 offset
            // then places the image one pixel up-left of its given spot. location is a struct
            // parameter, so the caller's point is untouched.
            if (item.Equals(shortcutBar.GetHotItem()) && !item.Equals(shortcutBar.GetSelectedItem()))
            {
                location.Offset(1, 1);
                ControlPaint.DrawImageDisabled(g, image, location.X, location.Y, Color.Red);
                location.Offset(-2, -2);
            }

            base.DrawItemImage(g, image, location, size, shortcutBar, item);
        }
    }
}
