namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Specifies the visual theme of a shortcut bar.
	/// </summary>
	public enum ShortcutBarTheme
	{
		/// <summary>
		/// Inherit takes the theme from the containing control.
		/// </summary>
		Inherit,
		Office2000,
		OfficeXP,
		Office2003,
		Office2007,
		Custom,
	}
}
