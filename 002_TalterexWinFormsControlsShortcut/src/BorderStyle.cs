namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Specifies the border style for a control.
	/// </summary>
	public enum BorderStyle
	{
		/// <summary>
		/// No border is drawn.
		/// </summary>
		None,
		Fixed,
	}
}
