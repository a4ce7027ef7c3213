/*
 * Declares an internal class whose only member is an empty constructor.
 */
namespace Talterex.WinForms.Controls.ShortcutBarBase
{
    internal class ToolboxBitmapResolver
    {
        public ToolboxBitmapResolver()
        {
            
        }

    }
}
