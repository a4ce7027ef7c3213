Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.Win32
Imports ClearMyHistory
Imports ClearHistoryLib

''' <summary>
''' Save, Clear All, the scheduler and the hotkey, on a fresh main window whose Scheduler panel was never shown.
''' </summary>
Public Class ScheduleTests

    ''' <summary>
    ''' This field is not ReadOnly, because one test restarts the program and replaces the window.
    ''' </summary>
    Private main As frmMain = Start()

    Private Function Picker(ByVal name As String) As DateTimePicker
        Return Field(Of DateTimePicker)(main, name)
    End Function

    ''' <summary>
    ''' The protected On… method is invoked directly, so Validating or Tick fires at once, without
    ''' focus changes or waiting for the timer.
    ''' </summary>
    Private Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Pumps messages while a clear runs (the wait cursor is up), then returns.
    ''' </summary>
    Private Sub WaitForClear()
        ' The loop pumps messages at least once. It keeps going while the wait cursor is up, up to
        ' 60 seconds, so the clear on its background thread can finish.
        Dim until As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While main.Cursor Is Cursors.WaitCursor AndAlso Now < until
        Assert.Equal("All History Successfully Cleared...", Field(Of ToolStripLabel)(main, "tslblMessage").Text)
    End Sub

    <Fact>
    Public Sub SaveWritesSettingsThatComeBackAtTheNextStart()
        ' Before saving, the keys that Save writes under are created. The memory-management key is
        ' closed at once, and the later check reopens it.
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Dim memory As String = "SYSTEM\CurrentControlSet\Control\Session Manager\Memory Management"
        Registry.LocalMachine.CreateSubKey(memory).Close()
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Group Policy\State\Machine\Scripts")
        Dim services As String = Path.Combine(Environment.CurrentDirectory, "services.log")
        ' SERVICES_LOG points to a log file in the scratch folder. The assertions below look for
        ' the service's created and started lines in it.
        Environment.SetEnvironmentVariable("SERVICES_LOG", services)
        main.chkPageFile.Checked = True
        main.chkFireDelCook.Checked = True
        Field(Of CheckBox)(main, "chkStartUp").Checked = True
        ' 3 hours and 15 minutes later give an interval of (3 × 60 + 15) × 60,000 = 11,700,000 ms
        ' after the restart.
        Picker("dtEveryHour").Value = New Date(2008, 8, 22, 3, 0, 0)
        Picker("dtEveryMinute").Value = New Date(2008, 8, 22, 0, 15, 0)
        Field(Of ComboBox)(main, "cbDaysOfWeek").SelectedItem = "Friday"
        Picker("dtHour").Value = New Date(2008, 8, 22, 22, 30, 0)

        ' chkDelHisDat is ticked inside Answer because ticking it raises the index.dat notice. The
        ' save message therefore comes last.
        Dim said As List(Of String) = Answer(Sub()
                                                 main.chkDelHisDat.Checked = True
                                                 Field(Of ComboBox)(main, "cbShortCut").SelectedItem = Shortcut.CtrlF5
                                                 Field(Of ToolStripButton)(main, "tsbtnSave").PerformClick()
                                             End Sub)
        Assert.Equal("Settings Saved Successfully.", said.Last().Trim())
        Assert.Equal(1, Registry.LocalMachine.OpenSubKey(memory).GetValue("ClearPageFileAtShutdown"))
        Dim run As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        ' Some Run entry must have a command line ending in " Auto".
        Assert.Contains(run.GetValueNames(), Function(n) CStr(run.GetValue(n)).EndsWith(" Auto"))
        Assert.Equal("1", Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Group Policy\State\Machine\Scripts\DeleteIndex").GetValue("DeleteIndex"))
        Assert.Contains("created MyNewService", File.ReadAllText(services))
        Assert.Contains("started MyNewService", File.ReadAllText(services))
        main.Close()

        ' The restart uses the same working folder, so the files just saved are read back.
        main = StartIn(Environment.CurrentDirectory)
        Assert.True(main.chkFireDelCook.Checked)
        Assert.True(main.chkDelHisDat.Checked)
        Assert.Equal((3 * 60 + 15) * 60000, main.tmScheduler.Interval)
        Assert.Equal("Friday", Field(Of ComboBox)(main, "cbDaysOfWeek").SelectedItem)
        Assert.Equal(New TimeSpan(22, 30, 0), Picker("dtHour").Value.TimeOfDay)
        Assert.Equal(Shortcut.CtrlF5, Field(Of SystemHotkey)(main, "objClearAll").Shortcut)

        ' Once the Scripts key is removed, Save fails and reports the error as its first message.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\Group Policy\State\Machine\Scripts")
        said = Answer(Sub() Field(Of ToolStripButton)(main, "tsbtnSave").PerformClick())
        Assert.Equal("Error Saving Settings.", said.First().Trim())
        main.Close()
    End Sub

    <Fact>
    Public Sub ClearAllAsksThenRunsTheTickedStepsAndReports()
        main.chkClearClipboard.Checked = True
        Clipboard.SetText("secret")
        ' Answering No stops Clear All before anything runs, so the clipboard text survives.
        Assert.Equal({"Are you sure you want to clear all history?"}, Answer(Sub() Field(Of ToolStripButton)(main, "tsbtnClearAll").PerformClick(), DialogResult.No))
        Assert.True(Clipboard.ContainsText())

        ' The relative "profile" resolves inside the scratch working folder.
        main.userProfile = Directory.CreateDirectory("profile").FullName
        ' An empty "*.slt" folder gives the Netscape temp-file step a profile with no prefs.js.
        ' histFolder stays empty, and /CACHE must survive.
        Directory.CreateDirectory("profile/Application Data/mozilla/Profiles/default/ab12.slt")
        main.chkNetDelTempIntFile.Checked = True
        Directory.CreateDirectory("/CACHE")
        Try
            Dim said As List(Of String) = Answer(Sub()
                                                     Field(Of ToolStripButton)(main, "tsbtnClearAll").PerformClick()
                                                     WaitForClear()
                                                 End Sub, DialogResult.Yes)
            Assert.Equal({"Are you sure you want to clear all history?", "All History Successfully Cleared"}, said)
            Assert.True(Directory.Exists("/CACHE"), "a CACHE folder outside the profile is kept")
        Finally
            Directory.Delete("/CACHE", True)
        End Try
        Assert.False(Clipboard.ContainsText())
        main.Close()
    End Sub

    <Fact>
    Public Sub ClearEveryRejectsZeroAndRunsOnItsOwnBox()
        ' 0 hours and 0 minutes total 0 ms. Validation shows the message, sets Cancel, and leaves
        ' Interval unchanged.
        Picker("dtEveryHour").Value = New Date(2008, 8, 22, 0, 0, 0)
        Picker("dtEveryMinute").Value = New Date(2008, 8, 22, 0, 0, 0)
        Dim e As New CancelEventArgs()
        Assert.Equal({"Both Hours and minutes cannot be zero!"}, Answer(Sub() Raise(Picker("dtEveryMinute"), "OnValidating", e)))
        Assert.True(e.Cancel)
        ' 1 hour and 30 minutes give 3,600,000 + 1,800,000 = 5,400,000 ms, which is 90 × 60,000.
        Picker("dtEveryHour").Value = New Date(2008, 8, 22, 1, 0, 0)
        Picker("dtEveryMinute").Value = New Date(2008, 8, 22, 0, 30, 0)
        Raise(Picker("dtEveryHour"), "OnValidating", New CancelEventArgs())
        Assert.Equal(90 * 60000, main.tmScheduler.Interval)

        main.chkClearClipboard.Checked = True
        Clipboard.SetText("secret")
        ' Only chkClearEveryDay is ticked here. tmScheduler_Tick checks chkEveryHour alone, so
        ' this tick must do nothing.
        Field(Of CheckBox)(main, "chkClearEveryDay").Checked = True
        Raise(main.tmScheduler, "OnTick", EventArgs.Empty)
        Assert.Same(Cursors.Default, main.Cursor)
        Assert.True(Clipboard.ContainsText())

        ' With chkEveryHour ticked, the tick starts ClearAllHistory on a new thread, and
        ' WaitForClear waits for it to finish.
        Field(Of CheckBox)(main, "chkEveryHour").Checked = True
        Raise(main.tmScheduler, "OnTick", EventArgs.Empty)
        WaitForClear()
        Assert.False(Clipboard.ContainsText())
        main.Close()
    End Sub

    <Fact>
    Public Sub WeeklyClearRunsOnItsDayAndTime()
        main.chkClearClipboard.Checked = True
        Clipboard.SetText("secret")
        ' Tomorrow's weekday name, in the same "dddd" format the tick compares against, makes the
        ' day fail to match while the time does match.
        Field(Of ComboBox)(main, "cbDaysOfWeek").SelectedItem = Now.AddDays(1).ToString("dddd")
        Picker("dtHour").Value = Now
        Raise(main.tmClearAll, "OnTick", EventArgs.Empty)
        Assert.True(Clipboard.ContainsText())

        ' Today's name and the current minute both match. This only holds if the tick runs within
        ' the same minute as this line.
        Field(Of ComboBox)(main, "cbDaysOfWeek").SelectedItem = Now.ToString("dddd")
        Picker("dtHour").Value = Now
        Raise(main.tmClearAll, "OnTick", EventArgs.Empty)
        WaitForClear()
        Assert.False(Clipboard.ContainsText())
        main.Close()
    End Sub

    <Fact>
    Public Sub HotkeyRunsClearAllWhileAnotherWindowHasFocus()
        main.chkClearClipboard.Checked = True
        Clipboard.SetText("secret")
        Answer(Sub()
                   ' Saving with this shortcut sets objClearAll, the hotkey that the key press
                   ' below triggers.
                   Field(Of ComboBox)(main, "cbShortCut").SelectedItem = Shortcut.CtrlShiftF9
                   Field(Of ToolStripButton)(main, "tsbtnSave").PerformClick()
               End Sub)
        ' Another window is shown and activated, so the hotkey has to work while the main window
        ' does not have focus.
        Using other As New Form With {.Text = "Another program"}
            other.Show()
            other.Activate()
            Application.DoEvents()
            ' WaitForExit makes sure the key press has been sent before waiting starts.
            Process.Start("xdotool", "key ctrl+shift+F9").WaitForExit()
            ' The wait lasts up to 10 seconds for the clear to begin, shown by the wait cursor,
            ' before WaitForClear waits for it to end.
            Dim until As Date = Now.AddSeconds(10)
            Do While main.Cursor IsNot Cursors.WaitCursor AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            WaitForClear()
        End Using
        Assert.False(Clipboard.ContainsText())

        ' After the shortcut is set to None, the same key press must leave the cursor at its
        ' default.
        Field(Of SystemHotkey)(main, "objClearAll").Shortcut = Shortcut.None
        Clipboard.SetText("secret")
        Process.Start("xdotool", "key ctrl+shift+F9").WaitForExit()
        ' Twenty passes of 20 ms give the key press about 400 ms to have any effect.
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Assert.Same(Cursors.Default, main.Cursor)
        main.Close()
    End Sub
End Class
