/*
 * Tests the ShortcutBar and the colour helpers. Helpers build a 200 by 400 bar of captioned panes,
 * call protected mouse and paint handlers through reflection, and read private fields to reach the
 * menus. Each test checks one behaviour: selection and its event, the layout of expanded rows,
 * reordering, theme inheritance and its static event, menu commands, dragging, font scaling and
 * licence refusal. ThemeManager.Theme is static, so the theme test changes state that later tests
 * see.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Talterex.WinForms.Common;
using Talterex.WinForms.Controls.ShortcutBarBase;
using Xunit;

// Controls share static fonts and themes, and WinForms runs on one thread, so test classes run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class ShortcutBarTests
{
    /// <summary>
    /// Pane i gets Text "Pane" + i and one caption as Controls[0], which the caption test reads
    /// back.
    /// </summary>
    static ShortcutBar NewBar(int panes)
    {
        ShortcutBar bar = new ShortcutBar();
        bar.Size = new Size(200, 400);
        for (int i = 0; i < panes; i++)
        {
            ShortcutBarPane pane = new ShortcutBarPane();
            pane.Text = "Pane" + i;
            pane.Controls.Add(new ShortcutBarCaption());
            bar.Panes.Add(pane);
        }
        return bar;
    }

    /// <summary>
    /// Sends a single left click at (x, y) to a protected handler such as OnMouseDown, so input is
    /// simulated without a window.
    /// </summary>
    static void Mouse(ShortcutBar bar, string method, int x, int y)
    {
        typeof(ShortcutBar).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(bar, new object[] { new MouseEventArgs(MouseButtons.Left, 1, x, y, 0) });
    }

    /// <summary>
    /// Renders through OnPaint into a bitmap the size of the control; the caller disposes the
    /// bitmap.
    /// </summary>
    static Bitmap Paint(Control control)
    {
        Bitmap bitmap = new Bitmap(control.Width, control.Height);
        using (Graphics g = Graphics.FromImage(bitmap))
            typeof(Control).GetMethod("OnPaint", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(control, new object[] { new PaintEventArgs(g, control.ClientRectangle) });
        return bitmap;
    }

    [Fact]
    public void SelectingAPaneShowsItAndRaisesTheEvent()
    {
        // The form is shown because Control.Visible reads false while a parent is hidden, which
        // would fail the check that the selected pane is visible.
        using (Form form = new Form())
        {
            ShortcutBar bar = NewBar(3);
            Assert.Same(bar.Panes[0], bar.SelectedPane);
            form.Controls.Add(bar);
            form.Show();
            int raised = 0;
            // Subscribed after construction, so the initial selection of pane 0 is not counted.
            bar.SelectedPaneChanged += delegate { raised++; };

            bar.SelectedPane = bar.Panes[2];

            Assert.Equal(1, raised);
            Assert.Same(bar.Panes[2], bar.GetSelectedItem());
            Assert.True(((Control)bar.Panes[2]).Visible);
            Assert.False(((Control)bar.Panes[0]).Visible);
            Assert.Equal(ShortcutBar.CaptionHeight + 1, bar.Panes[2].Top);

            bar.SelectedPane = null;
            Assert.Equal(2, raised);
            Assert.False(((Control)bar.Panes[2]).Visible);
        }
    }

    [Fact]
    public void ExpandedLinesPutsTheRestOnTheBottomRow()
    {
        ShortcutBar bar = NewBar(4);
        bar.SelectedPane = bar.Panes[0];
        bar.ExpandedLines = 2;

        Assert.Equal(2, bar.GetExpandedLinesCount());
        Assert.True(bar.Panes[0].Expanded && bar.Panes[1].Expanded);
        Assert.False(bar.Panes[2].Expanded || bar.Panes[3].Expanded);
        // With 4 panes and 2 lines, panes 0 and 1 stack down from the gripper's bottom, and the
        // rest share one row at Height - 1 - BottomLineHeight, which is 399 - BottomLineHeight
        // here.
        int bottomRow = bar.Height - 1 - ShortcutBar.BottomLineHeight;
        Assert.Equal(bottomRow, bar.Panes[3].ItemRectangle.Top);
        Assert.Equal(bar.GripperRectangle.Bottom, bar.Panes[0].ItemRectangle.Top);

        bar.ShowExpandButton = false;
        // Asking for 9 lines with 4 panes gives 4, so every pane is expanded.
        bar.ExpandedLines = 9;
        Assert.Equal(4, bar.GetExpandedLinesCount());
    }

    [Fact]
    public void ReorderAndRemovePanes()
    {
        ShortcutBar bar = NewBar(3);
        ShortcutBarPane last = bar.Panes[2];
        bar.ExpandedLines = 3;

        bar.ReorderPane(last, 0);
        Assert.Same(last, bar.Panes[0]);
        Assert.True(last.ItemRectangle.Top < bar.Panes[1].ItemRectangle.Top);
        // Index 3 equals the count, and the order stays as it was; a pane that is not in the bar
        // throws.
        bar.ReorderPane(last, 3);
        Assert.ThrowsAny<ArgumentException>(() => bar.ReorderPane(new ShortcutBarPane(), 0));
        Assert.Same(last, bar.Panes[0]);
        Assert.Equal(3, bar.Panes.Count);

        bar.SelectedPane = last;
        bar.Panes.Remove(last);
        Assert.Null(bar.SelectedPane);
        Assert.Equal(2, bar.Panes.Count);

        bar.Panes.Clear();
        Assert.Empty(bar.Controls);
    }

    [Fact]
    public void WithoutClientPaneButtonsFillTheBar()
    {
        // Without the client pane there is no gripper, and all panes stack from y = 1 at 32 pixels
        // each, so pane 8 starts at 1 + 8 * 32 = 257.
        ShortcutBar bar = NewBar(9);
        bar.ShowExpandButton = false;
        bar.ClientPaneVisible = false;

        Assert.Equal(Rectangle.Empty, bar.GripperRectangle);
        Assert.True(bar.Panes[0].Expanded);
        Assert.Equal(1, bar.Panes[0].ItemRectangle.Top);
        Assert.Equal(1 + 8 * 32, bar.Panes[8].ItemRectangle.Top);
    }

    [Fact]
    public void EveryThemePaintsAndInheritFollowsThemeManager()
    {
        ShortcutBar bar = NewBar(3);
        bar.SelectedPane = bar.Panes[0];
        bar.ExpandedLines = 2;

        foreach (ShortcutBarTheme theme in Enum.GetValues(typeof(ShortcutBarTheme)))
        {
            bar.Theme = theme;
            // Gamma and a large image are set on each pass so image drawing runs for every theme.
            // The check only asserts that the top-left pixel differs from a pixel 16 pixels into
            // the first item's row.
            bar.ImageGamma = 2.0f;
            bar.Panes[1].LargeImage = new Bitmap(24, 24);
            using (Bitmap bitmap = Paint(bar))
                Assert.NotEqual(bitmap.GetPixel(0, 0), bitmap.GetPixel(100, bar.Panes[0].ItemRectangle.Top + 16));
        }

        // With Inherit the bar follows ThemeManager.Theme: the gripper height is 9 under
        // Office2007 and 4 under Office2000. An explicit OfficeXP theme ignores ThemeManager.
        bar.Theme = ShortcutBarTheme.Inherit;
        ThemeManager.Theme = PaintTheme.Office2007;
        Assert.Equal(9, bar.GetTheme().GetGripperHeight(bar));
        ThemeManager.Theme = PaintTheme.Office2000;
        Assert.Equal(4, bar.GetTheme().GetGripperHeight(bar));
        bar.Theme = ShortcutBarTheme.OfficeXP;
        ThemeManager.Theme = PaintTheme.Office2007;
        Assert.IsType<Talterex.WinForms.Controls.ShortcutBarBase.Themes.ShortcutBarThemeOfficeXP>(bar.GetTheme());

        bar.Dispose();
        // Reads the backing delegate of the static ThemeChanged event, null when nothing
        // subscribes, to check that Dispose unhooked the bar.
        Delegate handlers = (Delegate)typeof(ThemeManager).GetField("ThemeChanged", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        Assert.DoesNotContain(handlers == null ? new Delegate[0] : handlers.GetInvocationList(), h => h.Target == bar);
    }

    [Fact]
    public void ShowMoreAndFewerButtonsChangeExpandedLines()
    {
        ShortcutBar bar = NewBar(4);
        bar.SelectedPane = bar.Panes[0];
        bar.ExpandedLines = 1;
        BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance;
        ContextMenu menu = (ContextMenu)typeof(ShortcutBar).GetField("expandButtonPopupMenu", flags).GetValue(bar);
        MenuItem[] items = (MenuItem[])typeof(ShortcutBar).GetField("expandButtonPopupMenuDefaultItems", flags).GetValue(bar);

        // The first default item adds a line, 1 to 2, and the second removes one per click, 2 to
        // 0.
        items[0].PerformClick();
        Assert.Equal(2, bar.GetExpandedLinesCount());
        items[1].PerformClick();
        items[1].PerformClick();
        Assert.Equal(0, bar.GetExpandedLinesCount());

        bar.Width = 70;
        int shown = 0;
        bool fewerEnabled = true;
        // Showing the menu blocks until it closes. A second thread therefore waits 300 ms, then
        // uses BeginInvoke to run on the UI thread inside that blocking call, record the items and
        // close the menu.
        new System.Threading.Thread(delegate()
        {
            System.Threading.Thread.Sleep(300);
            bar.BeginInvoke((MethodInvoker)delegate
            {
                shown = menu.MenuItems.Count;
                fewerEnabled = menu.MenuItems[1].Enabled;
                ((Control)typeof(Menu).GetField("Wnd", flags).GetValue(menu)).Hide();
            });
        }).Start();
        typeof(ShortcutBar).GetMethod("OnExpandButtonDown", flags).Invoke(bar, new object[] { bar.HitTest(60, 380) });
        // With no lines expanded, the second item is disabled; the submenu at items[3] lists four
        // entries, and clicking entry 2 hides pane 2.
        Assert.False(fewerEnabled);
        Assert.Equal(4 + 1 + 2, shown);
        Assert.Equal(4, items[3].MenuItems.Count);
        items[3].MenuItems[2].PerformClick();
        Assert.False(bar.Panes[2].Visible);
    }

    [Fact]
    public void DraggingTheGripperResizesAndHoverSetsHotItem()
    {
        ShortcutBar bar = NewBar(4);
        bar.SelectedPane = bar.Panes[0];
        bar.ExpandedLines = 1;
        Rectangle gripper = bar.GripperRectangle;

        // Pressing inside the gripper and dragging it 70 pixels up raises the expanded lines from
        // 1 to 3.
        Mouse(bar, "OnMouseDown", 50, gripper.Top + 2);
        Mouse(bar, "OnMouseMove", 50, gripper.Top - 70);
        Mouse(bar, "OnMouseUp", 50, gripper.Top - 70);
        Assert.Equal(3, bar.GetExpandedLinesCount());

        Rectangle bottom = bar.Panes[3].ItemRectangle;
        // Hovering an item makes it the hot item; a press and release on it selects its pane.
        Mouse(bar, "OnMouseMove", bottom.Left + 2, bottom.Top + 2);
        Assert.Same(bar.Panes[3], bar.GetHotItem());

        Mouse(bar, "OnMouseDown", bottom.Left + 2, bottom.Top + 2);
        Mouse(bar, "OnMouseUp", bottom.Left + 2, bottom.Top + 2);
        Assert.Same(bar.Panes[3], bar.SelectedPane);
    }

    [Fact]
    public void CaptionPaintsInTheBarsTheme()
    {
        ShortcutBar bar = NewBar(1);
        bar.Theme = ShortcutBarTheme.Office2007;
        ShortcutBarCaption caption = (ShortcutBarCaption)bar.Panes[0].Controls[0];
        caption.Size = new Size(100, 24);
        caption.Text = "Caption";

        // The caption takes its theme from the bar it sits in, and the pixel checks compare fixed
        // points against fixed colours.
        Assert.Equal(ShortcutBarTheme.Office2007, caption.Theme);
        using (Bitmap bitmap = Paint(caption))
            Assert.Equal(Color.FromArgb(101, 147, 207).ToArgb(), bitmap.GetPixel(50, 0).ToArgb());
        caption.DrawAsPaneCaption = true;
        using (Bitmap bitmap = Paint(caption))
            Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(1, 5).ToArgb());
    }

    [Fact]
    public void PostedFontCheckScalesFonts()
    {
        // A negative lfHeight gives a character height, so negating it yields the system size.
        Win32API.LOGFONT lf = new Win32API.LOGFONT();
        Assert.True(Utils.GetItemIconTitleLogFont(ref lf));
        int systemSize = -lf.lfHeight;

        using (Form form = new Form())
        {
            ShortcutBar bar = NewBar(1);
            // The reference size is twice the system size, and the scaling runs only once DoEvents
            // processes pending messages. It resets the reference to the system size and halves
            // the font, compared to two decimals.
            bar.BaseReferencedFontSize = systemSize * 2;
            float before = bar.Font.Size;
            form.Controls.Add(bar);

            Application.DoEvents();

            Assert.Equal(systemSize, bar.BaseReferencedFontSize);
            Assert.Equal(before / 2, bar.Font.Size, 2);
        }
    }

    [Fact]
    public void LicenceIsRefusedAndTheBarStaysDisabled()
    {
        ShortcutBar bar = NewBar(1);
        // The licence is refused, the bar stays disabled, and turning Enabled on again is ignored.
        Assert.Throws<LicenseException>(() => LicenseManager.Validate(typeof(ShortcutBar), bar));
        Assert.False(bar.Enabled);
        bar.Enabled = true;
        Assert.False(bar.Enabled);
    }

    [Fact]
    public void ColorManagerRules()
    {
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), ColorManager.LightColor(Color.Red, Color.Blue, 255).ToArgb());
        // Weight 128 gives red (255*128)/255 = 128 and blue (255*127)/255 = 127.
        Assert.Equal(Color.FromArgb(128, 0, 127).ToArgb(), ColorManager.LightColor(Color.Red, Color.Blue, 128).ToArgb());

        Color mixed = Color.Empty;
        ColorManager.MixOfficeColor(ref mixed, Color.FromArgb(100, 100, 100), Color.FromArgb(200, 50, 100), 50);
        Assert.Equal(Color.FromArgb(150, 75, 100).ToArgb(), mixed.ToArgb());
        // At 180 percent, red goes to 100 + 100*180/100 = 280, clamped to 255, and green to 100 -
        // 50*180/100 = 10.
        ColorManager.MixOfficeColor(ref mixed, Color.FromArgb(100, 100, 100), Color.FromArgb(200, 50, 100), 180);
        Assert.Equal(Color.FromArgb(255, 10, 100).ToArgb(), mixed.ToArgb());

        // Brightness 200 against 210 differs by 10, which is below 35; black and white differ by
        // 255.
        Assert.True(ColorManager.LongColor(Color.FromArgb(200, 200, 200), Color.FromArgb(210, 210, 210), true, 35));
        Assert.False(ColorManager.LongColor(Color.Black, Color.White, true, 35));
        // Step is 35 - 10 = 25, so the lighter colour rises to 235. For two 250 greys the target
        // 285 exceeds 255, so the colour darkens by 35 to 215.
        Assert.Equal(Color.FromArgb(235, 235, 235).ToArgb(), ColorManager.AdjustColor(Color.FromArgb(200, 200, 200), Color.FromArgb(210, 210, 210), 35).ToArgb());
        Assert.Equal(Color.FromArgb(215, 215, 215).ToArgb(), ColorManager.AdjustColor(Color.FromArgb(250, 250, 250), Color.FromArgb(250, 250, 250), 35).ToArgb());
    }
}
