// Example: a form with a ShortcutBar of three panes. The first argument names the theme
// (Inherit, Office2000, OfficeXP, Office2003, Office2007); the default is Office2003.
using System;
using System.Drawing;
using System.Windows.Forms;
using Talterex.WinForms.Controls.ShortcutBarBase;

static class Program
{
    /// <summary>
    /// WinForms needs a single-threaded apartment on the UI thread for the clipboard, drag and drop
    /// and common dialogs.
    /// </summary>
    [STAThread]
    static void Main(string[] args)
    {
        Form form = new Form();
        form.Text = "ShortcutBar example";
        form.ClientSize = new Size(240, 420);

        ShortcutBar bar = new ShortcutBar();
        bar.Dock = DockStyle.Fill;
        // Enum.Parse matches case-sensitively here and throws ArgumentException for a name that is
        // not a ShortcutBarTheme member.
        bar.Theme = (ShortcutBarTheme)Enum.Parse(typeof(ShortcutBarTheme), args.Length > 0 ? args[0] : "Office2003");

        foreach (string name in new string[] { "Mail", "Calendar", "Contacts" })
        {
            ShortcutBarPane pane = new ShortcutBarPane();
            pane.Text = name;
            ShortcutBarCaption caption = new ShortcutBarCaption();
            caption.Text = name + " folders";
            caption.Height = 24;
            pane.Controls.Add(caption);
            bar.Panes.Add(pane);
        }

        bar.BaseReferencedFontSize = 11;
        // Set before the handler is attached, so the title changes only on later selections.
        bar.SelectedPane = bar.Panes[0];
        // Two panes show as full-width rows, and the third goes on the bottom row.
        bar.ExpandedLines = 2;
        bar.SelectedPaneChanged += delegate { form.Text = "ShortcutBar example - " + bar.SelectedPane.Text; };
        form.Controls.Add(bar);
        Application.Run(form);
    }
}
