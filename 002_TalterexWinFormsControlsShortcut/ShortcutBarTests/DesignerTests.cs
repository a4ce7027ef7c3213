/*
 * Drives a ShortcutBar through the design-time services of a DesignSurface whose root is a Form.
 * Bar verbs add panes, a pane verb moves one, and the selection service and the bar's selected
 * pane stay in step. Destroying a pane removes it, and a pane created outside any bar gets
 * disabled verbs.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Talterex.WinForms.Controls.ShortcutBarBase;
using Talterex.WinForms.Controls.ShortcutBarBase.Design;
using Xunit;

public class DesignerTests
{
    [Fact]
    public void VerbsAddAndMovePanesAndSyncTheSelection()
    {
        DesignSurface surface = new DesignSurface();
        surface.BeginLoad(typeof(Form));
        IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
        ShortcutBar bar = (ShortcutBar)host.CreateComponent(typeof(ShortcutBar));
        ((Form)host.RootComponent).Controls.Add(bar);

        DesignerVerbCollection verbs = host.GetDesigner(bar).Verbs;
        // Each call of the bar's first verb adds a pane and selects it, and the new pane's Text
        // copies its site name.
        verbs[0].Invoke();
        verbs[0].Invoke();
        Assert.Equal(2, bar.Panes.Count);
        ShortcutBarPane second = bar.Panes[1];
        Assert.Same(second, bar.SelectedPane);
        Assert.Equal(second.Name, second.Text);

        // The second pane's first verb moves it up one place, to index 0.
        host.GetDesigner(second).Verbs[0].Invoke();
        Assert.Same(second, bar.Panes[0]);

        ISelectionService selection = (ISelectionService)surface.GetService(typeof(ISelectionService));
        selection.SetSelectedComponents(new object[] { bar.Panes[1] });
        Assert.Same(bar.Panes[1], bar.SelectedPane);

        host.DestroyComponent(bar.Panes[1]);
        Assert.Single(bar.Panes);

        BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance;
        bar.Size = new Size(200, 400);
        // The size is set first so the expand button has a rectangle to hit; this right-click
        // passes as long as it throws nothing.
        Rectangle expand = ((IShortcutBarItem)typeof(ShortcutBar).GetField("expandButton", flags).GetValue(bar)).ItemRectangle;
        typeof(Control).GetMethod("OnMouseUp", flags).Invoke(bar, new object[] { new MouseEventArgs(MouseButtons.Right, 1, expand.X + 2, expand.Y + 2, 0) });

        ComponentDesigner loose = (ComponentDesigner)host.GetDesigner(host.CreateComponent(typeof(ShortcutBarPane)));
        typeof(ShortcutBarPaneDesigner).GetMethod("OnContextMenu", flags).Invoke(loose, new object[] { 0, 0 });
        Assert.False(loose.Verbs[0].Enabled || loose.Verbs[1].Enabled);
    }
}
