using System.Drawing;

namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Implements an extender button object which used as last button when
	/// calculates button layout.
	/// </summary>
    internal class ShortcutBarItemExpandButton : IShortcutBarItem
	{
		private Rectangle itemRectangle = Rectangle.Empty;

		#region IShortcutBarItem Members

		/// <summary>
		/// Gets a value that indicates whether this item is visible.
		/// </summary>
		public bool Visible 
		{
			// The expand button is always shown and never expanded, so setters on these state
			// properties are ignored.
			get { return true; }
			set {}
		}

        public bool Hidden
        {
            get { return false; }
            set { }
        }

		/// <summary>
		/// Gets a value that indicates whether this item is expanded.
		/// </summary>
		public bool Expanded 
		{
			get { return false; }
			set {}
		}

		/// <summary>
		/// Gets or sets the item rectangle.
		/// </summary>
		public Rectangle ItemRectangle 
		{
			get { return itemRectangle; }
			set { itemRectangle = value; }
		}

		/// <summary>
		/// Gets or sets the item caption.
		/// </summary>
		public string Text 
		{
			// The caption is fixed; assigning Text has no effect.
			get { return "Configure Buttons"; }
			set	{}
		}

        /// <summary>
        /// Indicates whether this item is a 'more buttons' button.
        /// </summary>
        /// <returns></returns>
        public bool IsItemExpandButton()
        {
            // Returning true marks this item as the 'more buttons' entry for layout and drawing
            // code.
            return true;
        } 
		#endregion
	}
}
