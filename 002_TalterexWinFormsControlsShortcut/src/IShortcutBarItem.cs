using System.Drawing;

namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Implements an action object for a shortcut bar control.
	/// </summary>
	public interface IShortcutBarItem
	{
		/// <summary>
		/// Gets a value that indicates whether this item is visible.
		/// </summary>
		bool Visible { get; set; }

        /// <summary>
        /// Gets a value that indicates whether this item is hidden.
        /// </summary>
        bool Hidden { get; set; }

		/// <summary>
		/// Gets a value that indicates whether this item is expanded.
		/// </summary>
		bool Expanded { get; set; }

		/// <summary>
		/// Gets or sets the item rectangle.
		/// </summary>
		Rectangle ItemRectangle { get; set; }

		/// <summary>
		/// Gets or sets the item caption.
		/// </summary>
		string Text { get; set; }

        /// <summary>
        /// Indicates whether this item is a 'more buttons' button.
        /// </summary>
        /// <returns></returns>
        bool IsItemExpandButton();
	}
}
