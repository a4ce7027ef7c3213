Imports System.Reflection
Imports ClearMyHistory
Imports xcore

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensInDemoModeWithInternetExplorerPanel()
        Dim main As frmMain = Start()
        ' StartIn disposes earlier windows, so exactly one visible main window is expected.
        Assert.Single(Application.OpenForms.OfType(Of frmMain)().Where(Function(f) f.Visible))
        Assert.True(core.myAPI.DemoMode)
        Assert.True(Field(Of ToolStripButton)(main, "tsbtnUnlock").Visible)
        Assert.True(main.sideBarMenu.Visible)
        Assert.Same(main.sbpIE, main.sideBarMenu.SelectedPane)
        Assert.True(main.panIE.Visible)
        Assert.Equal("Clear My History", main.myTitleBar.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub UnexpectedErrorsAreShown()
        ' Once the handler is registered, an exception raised through OnThreadException is shown
        ' as its type name, a colon, and its message.
        UnhandledExceptionManager.AddHandler()
        Assert.Equal({"InvalidOperationException: boom"}, Answer(Sub() Application.OnThreadException(New InvalidOperationException("boom"))))
    End Sub

    <Fact>
    Public Sub SelectingAPaneShowsOnlyItsPanel()
        Dim main As frmMain = Start()
        ' Setting SelectedPane switches which panel is visible, and the previous panel is hidden.
        main.sideBarMenu.SelectedPane = main.sbpFirefox
        Assert.True(main.panFirefox.Visible)
        Assert.False(main.panIE.Visible)
        main.sideBarMenu.SelectedPane = main.sbpScheduler
        Assert.True(main.panSchedule.Visible)
        Assert.False(main.panFirefox.Visible)
        main.Close()
    End Sub

    <Fact>
    Public Sub SavedStateAndSettingsAreReadBackAtStart()
        ' A fixed "state" folder is used instead of a GUID one, so the files can be written before
        ' the program starts. Each run overwrites them.
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "work", "state")
        Directory.CreateDirectory(folder)
        ' Each SaveState entry pairs a control name with its Checked value, restoring one box
        ' ticked and one unticked.
        File.WriteAllText(Path.Combine(folder, "CurrentState.xml"), "<CurrentState><SaveState><ControlName>chkFireDelCook</ControlName><Checked>True</Checked></SaveState>" &
                          "<SaveState><ControlName>chkIEDelCook</ControlName><Checked>False</Checked></SaveState></CurrentState>")
        ' "02~30" is hours~minutes, giving (2 × 60 + 30) × 60,000 = 9,000,000 ms. "Monday~09:15
        ' PM" is day~time, giving 21 × 60 + 15 = 1275 minutes.
        File.WriteAllText(Path.Combine(folder, "ConfigSettings.xml"), "<ConfigSettings><Settings><Item>chkEveryHour</Item><Settings>02~30</Settings></Settings>" &
                          "<Settings><Item>chkClearEveryDay</Item><Settings>Monday~09:15 PM</Settings></Settings>" &
                          "<Settings><Item>HotKeySettings</Item><Settings>CtrlF5</Settings></Settings></ConfigSettings>")
        Dim main As frmMain = StartIn(folder)

        Assert.True(main.chkFireDelCook.Checked)
        Assert.False(main.chkIEDelCook.Checked)
        Assert.Equal(2, Field(Of DateTimePicker)(main, "dtEveryHour").Value.Hour)
        Assert.Equal(30, Field(Of DateTimePicker)(main, "dtEveryMinute").Value.Minute)
        Assert.Equal((2 * 60 + 30) * 60000, main.tmScheduler.Interval)
        Assert.Equal("Monday", Field(Of ComboBox)(main, "cbDaysOfWeek").SelectedItem)
        Assert.Equal(21 * 60 + 15, CInt(Field(Of DateTimePicker)(main, "dtHour").Value.TimeOfDay.TotalMinutes))
        Assert.Equal(Shortcut.CtrlF5, Field(Of ClearHistoryLib.SystemHotkey)(main, "objClearAll").Shortcut)
        main.Close()
    End Sub

    <Fact>
    Public Sub CheckAllTicksEveryBoxAndGivesTheIndexDatNotice()
        Dim main As frmMain = Start()
        ' Check All ticks chkDelHisDat, and the index.dat notice must be the only message shown.
        Dim messages As List(Of String) = Answer(Sub() Field(Of ToolStripButton)(main, "tsbtnCheckAll").PerformClick())
        Assert.Equal({"Index.dat file will be removed after system reboot."}, messages)
        Dim boxes As New List(Of CheckBox)
        ' walk is declared first so the lambda can call itself. It descends through nested panels,
        ' because most checkboxes are not direct children of the form.
        Dim walk As Action(Of Control) = Nothing
        walk = Sub(c)
                   For Each child As Control In c.Controls
                       If TypeOf child Is CheckBox Then boxes.Add(CType(child, CheckBox))
                       walk(child)
                   Next
               End Sub
        walk(main)
        Assert.True(boxes.Count > 30)
        Assert.All(boxes, Sub(b) Assert.True(b.Checked, b.Name))
        main.Close()
    End Sub

    <Fact>
    Public Sub TrayMenuOpensAboutAndRestores()
        Dim main As frmMain = Start()
        Assert.Same(main.mnuTray, core.AppContext.appIcon.ContextMenu)

        ' A mouse-up just inside the title bar's close box hides the window instead of closing it.
        main.myTitleBar.GetType().GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main.myTitleBar,
            {New MouseEventArgs(MouseButtons.Left, 1, main.myTitleBar.CloseBox.X + 2, 5, 0)})
        Assert.False(main.Visible)
        main.mnuOpen.PerformClick()
        Assert.True(main.Visible)

        main.Hide()
        ' The tray icon's OnDoubleClick is invoked through reflection. Like mnuOpen, it must bring
        ' the hidden window back.
        core.AppContext.appIcon.GetType().GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(core.AppContext.appIcon, {EventArgs.Empty})
        Assert.True(main.Visible)

        Dim about As List(Of String) = Answer(Sub() main.mnuAbout.PerformClick())
        ' The About text starts with the title, a CRLF, and then the version line.
        Assert.StartsWith("Clear My History" & vbCrLf & "Version 1.0.0", about.Single())

        main.Close()
    End Sub

    <Fact>
    Public Sub UnlockFormRefusesKeysAndBringsTheMainWindowBack()
        Dim main As frmMain = Start()
        ' Unlock opens the key form and hides the main window.
        main.mnuUnlock.PerformClick()
        Dim keyForm As key = Application.OpenForms.OfType(Of key)().Single()
        Assert.False(main.Visible)

        ' An empty key and a badly formed key are each refused with their own message, and demo
        ' mode stays on.
        Assert.Equal({"Please enter your unlock key."}, Answer(Sub() keyForm.btnOK.PerformClick()))
        keyForm.txtKey.Text = "ABCD-1234-EFGH"
        Assert.Equal({"The key you entered is not valid."}, Answer(Sub() keyForm.btnOK.PerformClick()))
        Assert.True(core.myAPI.DemoMode)

        ' Cancel brings the main window back, and the Unlock button remains visible.
        keyForm.btnCancel.PerformClick()
        Assert.True(main.Visible)
        Assert.True(Field(Of ToolStripButton)(main, "tsbtnUnlock").Visible)
        main.Close()
    End Sub
End Class
