/*
 * Gives a shortcut bar the Office 2000 look: a flat ControlDark background, 3D edges on selected,
 * hot and pressed items, a solid gripper, and item images nudged when pressed. Each drawing call
 * reads the item states from the bar's selected, hot and pressed items at that moment, so no state
 * is kept in the theme.
 */
using System;
using Talterex.WinForms.Common;

using System.Drawing;
using System.Drawing.Drawing2D;

namespace Talterex.WinForms.Controls.ShortcutBarBase.Themes
{
	/// <summary>
	/// ShortcutBarThemeOffice2000 implements an Office 2000 theme style for a ShortcutBar
	/// and ShortcutBarView object.
	/// </summary>
	public class ShortcutBarThemeOffice2000 : ShortcutBarThemeBase
	{
        public override Color BackColor 
        {
            get
            {
                return SystemColors.ControlDark;
            }
        }

		public ShortcutBarThemeOffice2000 () : base()
		{
			shortcutBarTheme = ShortcutBarTheme.Office2000;
		}

		public override void FillShortcutBar(Graphics g, ShortcutBar shortcutBar)
		{
			DrawHelpers.FillSolidRect(g, shortcutBar.GetClientRectangle(),SystemColors.ControlDark);
		}

		/// <summary>
		/// A selected item, or a hot item that is also pressed, gets an edge drawn in ControlText
		/// and ControlLightLight order. A hot item with nothing pressed, or a pressed item the
		/// mouse has left, gets the reversed order. Every other item gets no edge. Example:
		/// hovering an unselected item draws the reversed edge, and pressing it switches to the
		/// first order. The returned colour is ControlLightLight in every state.
		/// </summary>
		public override Color FillShortcutItemEntry(Graphics g, ShortcutBar shortcutBar, IShortcutBarItem item)
		{
			Rectangle rcItem = item.ItemRectangle;
			Rectangle rect = new Rectangle(rcItem.X, item.ItemRectangle.Y,
				item.ItemRectangle.Width,
				item.ItemRectangle.Height);

			Rectangle rcHot = rect;

			if (shortcutBar.GetSelectedItem() == item &&
                !(shortcutBar.GetHotItem() == item  &&
                (shortcutBar.GetPressedItem() == null || shortcutBar.GetPressedItem() == item)))
			{
				DrawHelpers.Draw3dRect(g, rcHot, SystemColors.ControlText,
					SystemColors.ControlLightLight);
			}
			else if (shortcutBar.GetSelectedItem() == item ||
				(shortcutBar.GetHotItem() == item && shortcutBar.GetPressedItem() == item))
			{
				DrawHelpers.Draw3dRect(g, rcHot, SystemColors.ControlText,
					SystemColors.ControlLightLight);
			}
			else if ((shortcutBar.GetHotItem() == item && shortcutBar.GetPressedItem() == null) || shortcutBar.GetPressedItem() == item)
			{
				DrawHelpers.Draw3dRect(g, rcHot, SystemColors.ControlLightLight,
					SystemColors.ControlText);
			}

			return SystemColors.ControlLightLight;
		}

		public override void DrawGripper(Graphics g, ShortcutBar shortcutBar)
		{
            Rectangle gripperRectangle = shortcutBar.GripperRectangle;
			// The gripper is filled only when no item is selected, when the active item is not
			// shown on top, or when the gripper lies below the selected item's bottom edge.
			if (shortcutBar.selectedItem == null || ! shortcutBar.ShowActiveItemOnTop ||
                gripperRectangle.Top > shortcutBar.selectedItem.ItemRectangle.Bottom)
			{
                DrawHelpers.FillSolidRect(g, gripperRectangle, SystemColors.Control);
			}
		}

		public override int GetGripperHeight(ShortcutBar shortcutBar)
		{
			// A fixed height of 4 pixels, whatever the bar.
			return 4;
		}

		public override void DrawItemImage(Graphics g,Image image,Point location,Size size, 
			ShortcutBarBase.ShortcutBar shortcutBar,ShortcutBarBase.IShortcutBarItem item)
		{
			// A pressed item that is not the selected one has its image shifted by one pixel right
			// and down before the base drawing runs.
			if (item.Equals(shortcutBar.GetPressedItem()) && !item.Equals(shortcutBar.selectedItem)) 
			{
				location.Offset (1, 1);
			}
			
			base.DrawItemImage(g,image,location,size,shortcutBar,item);
		}

	}
}
