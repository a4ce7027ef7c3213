namespace Talterex.WinForms.Controls.ShortcutBarBase
{
	/// <summary>
	/// Specifies how large system fonts are supported.
	/// </summary>
	public enum LargeFontSupportPolicy
	{
		/// <summary>
		/// Fonts are not adjusted for large system font settings.
		/// </summary>
		NoSupport,
		StickToSystemFont,
	}
}
