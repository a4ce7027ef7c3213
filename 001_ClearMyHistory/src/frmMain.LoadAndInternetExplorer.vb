' Loads the main window and handles its side-bar navigation, tray and menu actions, along with the
' buttons that clear browser history, cache, cookies and stored passwords. On load the form
' restores saved state and settings from XML files in the working directory, arms a repeat timer
' from two time pickers, and registers the content panels that the side bar switches between. Each
' clearing button first kills running iexplore processes through procClose when the matching
' checkbox is ticked. It then deletes files under a special folder and hands a numeric target to
' ClearIE7, which runs ClearMyTracksByProcess through RunDll32 only when the installed major
' version is 7 or higher. DeleteRegistryValues and DeleteSystemFilesFolders are shared helpers
' that remove registry values and whole folder trees, skipping any single item that fails.
Imports System.IO
Imports Microsoft.Win32
Imports xcore
Imports Talterex.WinForms.Controls.ShortcutBarBase
Imports fsButton
Imports ClearHistoryLib

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere in the partial class can bind to their
    ''' events.
    ''' </summary>
    Public WithEvents chkNetDelStorPass As System.Windows.Forms.CheckBox
    Private WithEvents btnClearGoogle As fsButton.fsButton
    Private WithEvents btnClearToolbar As fsButton.fsButton
    Private WithEvents btnMediaPlayer As fsButton.fsButton
    Private WithEvents btnClearOffice As fsButton.fsButton
    Public WithEvents chkClearGoogle As System.Windows.Forms.CheckBox
    Public WithEvents chkClearMedia As System.Windows.Forms.CheckBox
    Public WithEvents chkClearOffice As System.Windows.Forms.CheckBox
    Public WithEvents chkClearToolBar As System.Windows.Forms.CheckBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents cbShortCut As System.Windows.Forms.ComboBox
    Private WithEvents chkStartUp As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Restores the saved UI state and then decides how the window first appears. Failures in the
    ''' restore block are shown in a message box and do not stop the panel registration and
    ''' window-state steps that follow it.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            PrepareFormUI()

            ' Held True while state is being restored; the Finally block resets it even when a
            ' step throws.
            blnCheckchange = True
            Dim sysDir As String

            sysDir = Environment.SystemDirectory
            ''
            Dim drivech As String = Strings.Left(sysDir, 1)
            ' Only the first character of the system directory is checked, so userProfile is set
            ' only for C or D. For any other drive letter it keeps its previous value.
            If drivech.Equals("C") Then ''its c Drive
                userProfile = "C:/Documents and Settings/" & Environment.UserName

            ElseIf drivech.Equals("D") Then
                userProfile = "D:/Documents and Settings/" & Environment.UserName
            End If
            ''**Populating the short cut key function
            cbShortCut.DataSource = System.Enum.GetValues(GetType(System.Windows.Forms.Shortcut))
            ' Starts the weekday list on its first entry, so it has a selection even if no
            ' settings file is read.
            cbDaysOfWeek.SelectedIndex = 0

            ' Both XML files below are also resolved against the current directory, so they are
            ' found only when the process starts in the folder that holds them.
            appPath = System.Environment.CurrentDirectory

            ''''Reading from current state
            BuildDataTables()
            ' CurrentState.xml is optional: when it is absent the controls keep their designer
            ' defaults and ClrHisReadXML is not called.
            If File.Exists(System.Environment.CurrentDirectory & "\CurrentState.xml") Then
                dsXmlReadWrite.ReadXml(System.Environment.CurrentDirectory & "\CurrentState.xml")
                ClrHisReadXML(Me)
            End If

            ''''Reading from configuration settings

            If File.Exists(System.Environment.CurrentDirectory & "\ConfigSettings.xml") Then
                dsSettings.ReadXml(System.Environment.CurrentDirectory & "\ConfigSettings.xml")
                ReadSettings()
            End If

            ' The interval is computed after both files are read, so it uses whatever values
            ' loading left in the pickers. Example: 2 h and 30 min give 2*3,600,000 + 30*60,000 =
            ' 9,000,000 ms.
            EveryHour = dtEveryHour.Value.Hour * 60 * 60 * 1000
            EveryMinute = dtEveryMinute.Value.Minute * 60 * 1000

            totalMilliSeconds = EveryHour + EveryMinute
            ' Both pickers at zero gives an interval of zero, which disables the timer.
            If totalMilliSeconds <> 0 Then
                tmScheduler.Interval = totalMilliSeconds
                tmScheduler.Enabled = True
            Else
                tmScheduler.Enabled = False
            End If
            FormDesigner.ApplyColorAndFont(Me)
        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        Finally
            blnCheckchange = False
        End Try

        ' Every panel is added at the same position and recorded in hideList. That lets the
        ' side-bar handler hide them all and then show just one.
        addPanel(panIE)
        addPanel(panFirefox)
        addPanel(panNetscape)
        addPanel(panOpera)
        addPanel(panAppHistory)
        addPanel(panSchedule)
        addPanel(panSettings)
        addPanel(panWinFiles)
        addPanel(panWinSettings)
        ' Mono's date pickers have no Text until their handle exists, and Save and the weekly timer read it.
        Dim pickerHandles() As IntPtr = {dtEveryHour.Handle, dtEveryMinute.Handle, dtHour.Handle}

        ' The first pane and its panel are selected directly, so the window opens on the IE panel.
        sideBarMenu.SelectedPane = sbpIE
        panIE.Visible = True
        ' The unlock button appears only while the API reports demo mode. doUnlock re-applies this
        ' after a key is entered.
        tsbtnUnlock.Visible = core.myAPI.DemoMode

        ' A first command-line argument of exactly "Auto" starts the window minimized. No
        ' arguments, or any other first argument, opens it normally.
        Dim shown As Boolean = True
        If globals.startup_args.Length > 0 Then
            If globals.startup_args(0) = "Auto" Then
                shown = False
            End If
        End If
        If shown = True Then
            Me.WindowState = Windows.Forms.FormWindowState.Normal
        Else
            Me.WindowState = Windows.Forms.FormWindowState.Minimized
        End If


    End Sub 'frmMain_Load
    Public Sub doUnlock()
        tsbtnUnlock.Visible = core.myAPI.DemoMode
    End Sub
    ''' <summary>
    ''' Adding the control to the form and to hideList together keeps hideAllPanels in step with
    ''' every registered panel.
    ''' </summary>
    Private Sub addPanel(ByVal obj As Control)
        Me.Controls.Add(obj)
        hideList.Add(obj)
        obj.Location = New Point(200, 103)
    End Sub
    Private Sub hideAllPanels()
        For Each obj As Control In hideList
            obj.Visible = False
        Next
    End Sub
    ''' <summary>
    ''' Hides every registered panel, then shows the one whose name exactly matches the selected
    ''' item's text. Text that matches no branch leaves all panels hidden.
    ''' </summary>
    Private Sub sideBarMenu_IndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sideBarMenu.SelectedPaneChanged
        Dim strGroupName As String
        hideAllPanels()
        strGroupName = sideBarMenu.GetSelectedItem().Text
        If strGroupName = "Internet Explorer" Then
            panIE.Visible = True
        ElseIf strGroupName = "FireFox" Then
            panFirefox.Visible = True
        ElseIf strGroupName = "Netscape" Then
            panNetscape.Visible = True
        ElseIf strGroupName = "Opera" Then
            panOpera.Visible = True
        ElseIf strGroupName = "Settings" Then
            panSettings.Visible = True
        ElseIf strGroupName = "Windows History" Then
            panWinSettings.Visible = True
        ElseIf strGroupName = "System Files" Then
            panWinFiles.Visible = True
        ElseIf strGroupName = "Application History" Then
            panAppHistory.Visible = True
        ElseIf strGroupName = "Scheduler" Then
            panSchedule.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' With a tray icon present, the close box only hides the form, so it stays reachable through
    ''' the tray menus. Without an icon, the form closes.
    ''' </summary>
    Private Sub CloseBoxClicked() Handles myTitleBar.OnCloseBoxClicked
        If core.hasIcon Then
            Me.Visible = False
        Else
            Me.Close()
        End If
    End Sub
    Private Sub frmMain_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
    End Sub

    ''' <summary>
    ''' The background image is regenerated at the new size on every resize.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.BackgroundImage = core.frmBackground(Me.Width, Me.Height)
    End Sub
    Private Sub frmMain_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias
    End Sub
    Private Sub cmdHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If appState = ApplicationState.DOING_SOMETHING Then
            'Window Temporarily disabled

            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Hides the main form and shows the key form modelessly. mnuUnlock_Click below does the same.
    ''' </summary>
    Private Sub lnkKey_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim keyF As New key
        Me.Hide()
        keyF.Show()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The weekday list and time picker are usable only while the daily option is ticked.
    ''' </summary>
    Private Sub chkClearEveryDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClearEveryDay.CheckedChanged
        cbDaysOfWeek.Enabled = chkClearEveryDay.Checked
        dtHour.Enabled = chkClearEveryDay.Checked
    End Sub

    ''' <summary>
    ''' The hour and minute pickers that set the timer interval are usable only while the repeat
    ''' option is ticked.
    ''' </summary>
    Private Sub chkEveryHour_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEveryHour.CheckedChanged
        dtEveryHour.Enabled = chkEveryHour.Checked
        dtEveryMinute.Enabled = chkEveryHour.Checked
    End Sub
    ''' <summary>
    ''' Ignored while the application is still starting up. Switching TopMost on and then off brings
    ''' the window to the front without leaving it always on top.
    ''' </summary>
    Private Sub iconDblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If appState = ApplicationState.STARTING_UP Then Return
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.Visible = True
        Me.TopMost = True
        Me.TopMost = False
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.Visible = True
        Me.TopMost = True
        Me.TopMost = False
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim f As New frmAbout
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens the order page through the shell; any failure to start it is silently ignored.
    ''' </summary>
    Private Sub mnuBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuy.Click

        Dim strURL As String
        strURL = "http://www.shop.example/order.shtml"
        Try

            Process.Start(strURL)
        Catch
        End Try

    End Sub
    Private Sub mnuUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnlock.Click
        Dim keyF As New key
        Me.Hide()
        keyF.Show()
    End Sub

    ''' <summary>
    ''' If ExitThread throws, End terminates the process outright.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Try
            Application.ExitThread()
        Catch
            End
        End Try
    End Sub

    Private Sub niCoverMyTracks_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles niCoverMyTracks.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Shows the form and moves focus to the settings tab page.
    ''' </summary>
    Private Sub Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Settings.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        tpSettings.Select()
    End Sub
    Private Sub Restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Restore.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsExit.Click
        Me.Close()
    End Sub

    Protected Overloads Overrides Sub OnResize(ByVal e As EventArgs)

        MyBase.OnResize(e)

    End Sub
    ''' <summary>
    ''' procClose runs first, so browser processes that hold cache files can be killed before
    ''' deletion. Files that cannot be deleted are skipped. The message then depends only on
    ''' ClearIE7's result, not on how many files were removed.
    ''' </summary>
    Private Sub btnIEDelTempIntFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIEDelTempIntFile.Click

        Dim FileList() As String
        Dim fileitem As String
        procClose("iexplore", chkCloseIE)

        ' AllDirectories gathers files from every nested folder, but the folders themselves are
        ' left in place.
        FileList = Directory.GetFiles(System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache), "*", System.IO.SearchOption.AllDirectories)

        For Each fileitem In FileList
            Try
                File.Delete(fileitem)
            Catch
            End Try
        Next fileitem
        ' A False result, shown as a version error, also covers a missing registry key or any
        ' exception inside ClearIE7.
        If ClearIE7(8) Then
            ClearHisMessageBox("Temporary internet files successfully cleared.", MessageBoxIcon.Information)
        Else
            ClearHisMessageBox("Requires IE7 or higher.", MessageBoxIcon.Error)
        End If
        Return


    End Sub
    ''' <summary>
    ''' Follows the same kill, delete and ClearIE7 sequence as the temporary-files button, but over
    ''' the Cookies folder and with a different target number.
    ''' </summary>
    Private Sub btnIEDelCook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIEDelCook.Click

        Dim FileList() As String
        Dim fileitem As String
        procClose("iexplore", chkCloseIE)


        FileList = Directory.GetFiles(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Cookies), "*", System.IO.SearchOption.AllDirectories)

        For Each fileitem In FileList
            Try
                File.Delete(fileitem)
            Catch
            End Try
        Next fileitem

        If ClearIE7(2) Then
            ClearHisMessageBox("Browser cookies successfully cleared.", MessageBoxIcon.Information)
        Else
            ClearHisMessageBox("Requires IE7 or higher.", MessageBoxIcon.Error)
        End If

        Return


    End Sub
    ''' <summary>
    ''' This method used to kill the running process
    ''' </summary>
    ''' <param name="name"></param> the process name, For example iexplore
    ''' <param name="chkObj"></param> the controll(checkboox)
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function procClose(ByVal name As String, ByVal chkObj As System.Windows.Forms.CheckBox) As Boolean

        ' An unticked checkbox means no process is touched, and the method returns False.
        If chkObj.Checked = False Then
            Return False
        End If
        ' Returns True only when at least one process with that name existed and each one was sent
        ' Kill. Every caller in this file ignores the result.
        If (Process.GetProcessesByName(name).Length > 0) Then
            Dim p() As Process = Process.GetProcessesByName(name)
            Dim TP As Process
            For Each TP In p
                TP.Kill()
            Next
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' Expects a path of the form ROOT\subkey\item. Example:
    ''' "HKEY_CURRENT_USER\software\x\typedurls\*" splits into strMainKey "HKEY_CURRENT_USER",
    ''' strSubKey "software\x\typedurls" and strSubItem "*". An item of "*" empties the key, while
    ''' any other item deletes one value, lowercased.
    ''' </summary>
    Public Sub DeleteRegistryValues(ByVal strValue As String)
        Dim iSubKeyPos As Integer
        Dim objMainKey As RegistryKey = Nothing
        Dim strSubKey As String
        Dim strMainKey As String
        Dim strSubItem As String
        '***Get the mainkey
        strMainKey = strValue.Substring(0, (InStr(strValue, "\")) - 1)
        '***Get the subkey
        strSubKey = strValue.Substring((Trim(strMainKey).Length) + 1)
        ' InStrRev is 1-based, so subtracting one keeps everything before the last backslash. That
        ' drops the trailing item and leaves only the key path.
        strSubKey = strSubKey.Substring(0, InStrRev(strSubKey, "\") - 1)
        '
        strSubItem = strValue.Substring(InStrRev(strValue, "\"))
        ' Root names match case-insensitively through ToUpper. An unrecognised root, or a subkey
        ' that does not exist, leaves objMainKey Nothing, and nothing is deleted.
        Select Case strMainKey.ToUpper
            Case "HKEY_CLASSES_ROOT"
                objMainKey = Registry.ClassesRoot.OpenSubKey(strSubKey, True)
            Case "HKEY_CURRENT_USER"
                objMainKey = Registry.CurrentUser.OpenSubKey(strSubKey, True)
            Case "HKEY_LOCAL_MACHINE"
                objMainKey = Registry.LocalMachine.OpenSubKey(strSubKey, True)
            Case "HKEY_USERS"
                objMainKey = Registry.Users.OpenSubKey(strSubKey, True)
            Case "HKEY_CURRENT_CONFIG"
                objMainKey = Registry.CurrentConfig.OpenSubKey(strSubKey, True)
        End Select
        '*****Check whether the objMainKey is nothing or not
        If Not (objMainKey Is Nothing) Then
            ' In wildcard mode every value is deleted, then every direct subkey. DeleteSubKey
            ' fails on subkeys that have children of their own, and those failures are swallowed.
            If Trim(strSubItem) = "*" Then
                Dim strSubKeyList() As String = objMainKey.GetValueNames()
                For iSubKeyPos = 0 To UBound(strSubKeyList) ' To delete all values
                    Try
                        objMainKey.DeleteValue(strSubKeyList(iSubKeyPos))
                    Catch ex As Exception
                    End Try
                Next
                '***Below lines of code will delete all subkeys
                Dim strItemList() As String = objMainKey.GetSubKeyNames
                For iSubKeyPos = 0 To UBound(strItemList) ' To delete all subkeys
                    Try
                        objMainKey.DeleteSubKey(strItemList(iSubKeyPos))
                    Catch ex As Exception
                    End Try
                Next
            Else
                Try
                    objMainKey.DeleteValue(strSubItem.ToLower)
                Catch ex As Exception
                End Try
            End If
            ' The key was opened writable, so it is closed here once the deletions are done.
            objMainKey.Close()
        End If

    End Sub
    ''' <summary>
    ''' Recursively empties strSourcePath: child folders are cleared and removed first, then the
    ''' loose files. Attributes are reset to Normal so read-only or hidden items can be deleted.
    ''' When strType is "Temp", files whose names start with "Cookie:" are kept.
    ''' </summary>
    Public Sub DeleteSystemFilesFolders(ByVal strSourcePath As String, ByVal strType As String)
        Dim objDirectories As IO.DirectoryInfo
        Dim arrDirectories() As IO.DirectoryInfo
        Dim objFiles() As IO.FileInfo
        Dim objFile As IO.FileInfo
        Dim iAttributes As IO.FileAttributes
        Dim iFileAttributes As IO.FileAttributes = Nothing
        Dim iDirAttributes As IO.FileAttributes = Nothing
        objDirectories = New IO.DirectoryInfo(strSourcePath)
        Dim objDirectory As IO.DirectoryInfo
        ' The root folder's attributes are saved here and restored at the end, so only its
        ' contents are removed and the root itself keeps its flags.
        iAttributes = objDirectories.Attributes
        objDirectories.Attributes = IO.FileAttributes.Normal
        '''''***Taking the all sub directories from the directory list
        arrDirectories = objDirectories.GetDirectories
        '****We are taking the all directories into the objdirectory
        For Each objDirectory In arrDirectories
            Try
                iDirAttributes = objDirectory.Attributes
                objDirectory.Attributes = IO.FileAttributes.Normal
                ' Recursing before Delete(True) means each subfolder has already been emptied as
                ' far as possible when the removal is attempted.
                DeleteSystemFilesFolders((strSourcePath & "\" & objDirectory.ToString), strType)
                Try
                    '******again delete the sub directories inside the directory
                    objDirectory.Delete(True)
                Catch
                    ' When the managed delete fails, API.DeleteFile is called with a *.* pattern
                    ' inside the folder as a fallback.
                    API.DeleteFile(strSourcePath & "\" & objDirectory.ToString & "\" & "*.*")
                End Try
            Catch ex As Exception
                ' If anything in this folder's handling throws, its original attributes are put
                ' back and the loop moves on.
                objDirectory.Attributes = iDirAttributes
            End Try
        Next
        '******we are taking all files into the either temp or  history folder 
        objFiles = objDirectories.GetFiles
        For Each objFile In objFiles
            Try
                '*******Check the Files starts from cooki because we dont want to delete cookies from temp
                If strType = "Temp" Then
                    ' Continue For skips the attribute change and the delete, so matching entries
                    ' stay untouched.
                    If objFile.Name.StartsWith("Cookie:") Then
                        Continue For
                    End If
                End If
                iFileAttributes = objFile.Attributes
                objFile.Attributes = IO.FileAttributes.Normal
                Try
                    objFile.Delete()   ' **** Here we delete the filess from the path
                Catch
                    API.DeleteFile(objFile.ToString) '*****Other wise we force to delete the files
                End Try
            Catch ex As Exception
                objFile.Attributes = iFileAttributes
            End Try
        Next
        ' Restoring the root's attributes last keeps it writable for the whole run.
        objDirectories.Attributes = iAttributes
    End Sub

    ''' <summary>
    ''' Kills the browser if asked, deletes history files, empties the typed-URL and search-URL
    ''' registry keys, then sweeps the History and InternetCache trees. Cookie-prefixed cache
    ''' entries survive the sweep. The success message is shown whatever ClearIE7 returns.
    ''' </summary>
    Private Sub btnIEClrBrowHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIEClrBrowHist.Click
        'REMOVE ADDRESS BAR DROPDOWN ENTRIES
        'DELETE ALL IE HISTORY 
        Dim FileList() As String
        Dim fileitem As String
        procClose("iexplore", chkCloseIE)

        ' This first pass removes the files. DeleteSystemFilesFolders below then removes the
        ' now-empty folders as well.
        FileList = Directory.GetFiles(System.Environment.GetFolderPath(System.Environment.SpecialFolder.History), "*", System.IO.SearchOption.AllDirectories)

        For Each fileitem In FileList
            Try
                File.Delete(fileitem)
            Catch ex As Exception
            End Try
        Next fileitem
        ' The trailing "*" selects wildcard mode in DeleteRegistryValues, so all values and direct
        ' subkeys under each key are removed.
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\internet explorer\typedurls\*")
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\internet explorer\SearchUrl\*")
        DeleteSystemFilesFolders(System.Environment.GetFolderPath(System.Environment.SpecialFolder.History), "History")
        DeleteSystemFilesFolders(System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache), "Temp")

        ' Two separate RunDll32 runs, one per target. ClearIE7 waits for each to exit, so they run
        ' one after the other.
        ClearIE7(1)
        ClearIE7(16)
        ClearHisMessageBox("Internet Explorer history successfully cleared.", MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Reads the installed browser version and runs RunDll32 with target as the
    ''' ClearMyTracksByProcess argument. It returns True only after that process has exited.
    ''' Example: Version "8.0.6001" splits to major 8, which is 7 or more, so it runs. Major 6
    ''' returns False without running anything.
    ''' </summary>
    Public Function ClearIE7(ByVal target As Integer) As Boolean

        Try

            Dim objRegistryKey As Microsoft.Win32.RegistryKey = Nothing
            ' Opened read-only under HKLM; a missing key returns False.
            objRegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer", False)
            If Not objRegistryKey Is Nothing Then
                Dim Ver As String = CStr(objRegistryKey.GetValue("Version"))
                objRegistryKey.Close()
                Dim aryVer() As String
                aryVer = Ver.Split(".")
                ' A missing Version value or a non-numeric first part throws here, and the Catch
                ' turns that into False.
                If CInt(aryVer(0)) >= 7 Then
                    Dim si As New ProcessStartInfo
                    si.CreateNoWindow = False
                    si.UseShellExecute = False
                    si.FileName = "RunDll32.exe"
                    si.WindowStyle = ProcessWindowStyle.Hidden
                    ' target is passed unchanged as a decimal string, so each caller's number
                    ' selects what is cleared.
                    si.Arguments = ("InetCpl.cpl,ClearMyTracksByProcess " & target.ToString())

                    'Start RunDll32
                    Dim pid As Process = Process.Start(si)

                    'Wait until the process passes back an exit code 
                    pid.WaitForExit()

                    'Free resources associated with this process
                    pid.Close()
                    ' WaitForExit has blocked the calling thread until RunDll32 finished, so the
                    ' caller's message appears only after clearing is done.
                    Return True

                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Only ClearIE7 does the work here; no files are deleted directly.
    ''' </summary>
    Private Sub btnIEDelStorPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIEDelStorPass.Click
        ' CLEAR IE PASSWORDS
        procClose("iexplore", chkCloseIE)

        If ClearIE7(32) Then
            ClearHisMessageBox("Stored password successfully cleared.", MessageBoxIcon.Information)
        Else
            ClearHisMessageBox("Requires IE7 or higher.", MessageBoxIcon.Error)
        End If
    End Sub

#Region "FireFox Functions"
    ''' <summary>
    ''' Clears the profile's history and form-history files by emptying them rather than deleting
    ''' them. A file is touched only if it exists.
    ''' </summary>
    Private Sub btnFireClrBrowHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFireClrBrowHist.Click

        Dim strFireFoxAppDataPath As String = ""
        Dim strProfilesFolder As String = ""
        ' The two strings are filled in by SetupFirefox. When it returns False, nothing is cleared
        ' and no message is shown.
        If (SetupFirefox(strFireFoxAppDataPath, strProfilesFolder)) Then

            ' Each path is the app data path, the profile folder and a file name, joined with no
            ' separator of their own.
            If File.Exists(strFireFoxAppDataPath & strProfilesFolder & "/history.dat") Then
                Util.MakeEmptyFile(strFireFoxAppDataPath & strProfilesFolder & "/history.dat")

            End If
            If File.Exists(strFireFoxAppDataPath & strProfilesFolder & "/formhistory.dat") Then
                Util.MakeEmptyFile(strFireFoxAppDataPath & strProfilesFolder & "/formhistory.dat")
            End If

            If File.Exists(strFireFoxAppDataPath & strProfilesFolder & "/formhistory.sqlite ") Then
                Util.MakeEmptyFile(strFireFoxAppDataPath & strProfilesFolder & "/formhistory.sqlite ")
            End If

            ' Shown once setup succeeds, whether or not any of the checked files existed.
            ClearHisMessageBox("Browser history successfully cleared.", MessageBoxIcon.Information)
        End If

    End Sub
#End Region
End Class
