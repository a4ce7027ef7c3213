Imports ClearMyHistory
Imports xcore
Imports Talterex.WinForms.Controls.ShortcutBarBase

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensInDemoModeWithInternetExplorerPanel()
        Dim main As frmMain = Start()
        Assert.Single(Application.OpenForms.OfType(Of frmMain)().Where(Function(f) f.Visible))
        Assert.True(core.myAPI.DemoMode)
        Assert.True(Field(Of ToolStripButton)(main, "tsbtnUnlock").Visible)
        Assert.True(main.sideBarMenu.Visible)
        Assert.Same(main.sbpIE, main.sideBarMenu.SelectedPane)
        Assert.True(main.panIE.Visible)
        Assert.Equal("Clear My History", main.myTitleBar.Text)
        main.Close()
    End Sub
End Class
