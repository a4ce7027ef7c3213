Imports System.Reflection
Imports Microsoft.Win32
Imports ClearMyHistory

''' <summary>
''' The clearing buttons, clicked on the main window with userProfile pointed at a scratch profile.
''' </summary>
Public Class ClearingTests

    ''' <summary>
    ''' Start runs the program's startup in a new scratch working folder. Because this field is
    ''' declared first, that folder is already the current directory when the profile field below is
    ''' initialised.
    ''' </summary>
    Private ReadOnly main As frmMain = Start()
    ''' <summary>
    ''' The profile folder is created inside the scratch working folder that Start just switched to.
    ''' Each test therefore writes its browser files under a folder of its own.
    ''' </summary>
    Private ReadOnly profile As String = Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "profile")).FullName

    ''' <summary>
    ''' The constructor runs after both field initialisers. From here on, every path the clear
    ''' buttons build from userProfile points into the scratch profile.
    ''' </summary>
    Public Sub New()
        main.userProfile = profile
    End Sub

    ''' <summary>
    ''' The button is found by its field name, and its protected OnClick is invoked through
    ''' reflection, so the Click handler runs without a real mouse. Running it inside Answer
    ''' collects the text of each message box and answers it. An exception in the handler reaches
    ''' the test wrapped by reflection, which is why the tests use ThrowsAny.
    ''' </summary>
    Private Function Click(ByVal button As String) As List(Of String)
        Dim b As Button = Field(Of Button)(main, button)
        Return Answer(Sub() GetType(Button).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty}))
    End Function

    ''' <summary>
    ''' Each file gets non-empty content, so a later check that its text is "" shows the file was
    ''' emptied in place rather than left alone.
    ''' </summary>
    Private Function Make(ByVal relative As String) As String
        Dim file As String = Path.Combine(profile, relative)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "private data")
        Return file
    End Function

    ''' <summary>
    ''' Writes the values and returns the path. Mono marks a key object deleted once the program closes the same key, so tests reopen it.
    ''' </summary>
    Private Shared Function Key(ByVal path As String, ByVal ParamArray values() As String) As String
        ' CreateSubKey opens the key if it already exists, and Using closes it. Tests reopen the
        ' key by path before checking it.
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(path)
            For Each v As String In values
                k.SetValue(v, "entry " & v)
            Next
        End Using
        Return path
    End Function

    <Fact>
    Public Sub InternetExplorerNeedsVersion7AndItsFoldersEndInTheErrorPath()
        ' Deleting the key with throwOnMissing False leaves no version to read, so the
        ' stored-password button stops at the version message.
        Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\Internet Explorer", False)
        Assert.Equal({"Requires IE7 or higher."}, Click("btnIEDelStorPass"))

        ' With a Version value present, the same button now gets past the check and reports
        ' success.
        Registry.LocalMachine.CreateSubKey("Software\Microsoft\Internet Explorer").SetValue("Version", "8.0.6001")
        Assert.Equal({"Stored password successfully cleared."}, Click("btnIEDelStorPass"))
        Assert.ThrowsAny(Of Exception)(Sub() Click("btnIEDelCook"))

        Dim cache As String = Directory.CreateDirectory(Path.Combine(profile, "cache")).FullName
        IO.File.WriteAllText(Path.Combine(cache, "a.gif"), "x")
        IO.File.WriteAllText(Path.Combine(cache, "Cookie:user@site"), "x")
        ' The expected result is that a.gif is removed while the file whose name starts with
        ' "Cookie:" is kept. The assertion checks that exactly that one file remains.
        main.DeleteSystemFilesFolders(cache, "Temp")
        Assert.Equal({Path.Combine(cache, "Cookie:user@site")}, Directory.GetFiles(cache))
        main.Close()
    End Sub

    <Fact>
    Public Sub FirefoxProfileIsEmptiedAndTheBrowserClosed()
        ' No profiles.ini exists yet, so SetupFirefox shows the not-installed message and returns
        ' False before anything is closed or cleared.
        Assert.Equal({"Firefox browser not installed."}, Click("btnFireDelCook"))

        Make("Application Data/mozilla/firefox/profiles.ini")
        ' SetupFirefox takes the text after "=" and prefixes "/". So this line gives
        ' "/Profiles/ab12.default", and the files below must sit under that folder.
        IO.File.WriteAllText(Path.Combine(profile, "Application Data/mozilla/firefox/profiles.ini"), "[Profile0]" & vbLf & "Path=Profiles/ab12.default" & vbLf)
        Dim files As String() = {Make("Application Data/mozilla/firefox/Profiles/ab12.default/history.dat"),
                                 Make("Application Data/mozilla/firefox/Profiles/ab12.default/cookies.txt"),
                                 Make("Application Data/mozilla/firefox/Profiles/ab12.default/signons.txt")}
        ' CACHE is upper case and lives under Local Settings, matching the path
        ' btnFireDelTempIntFile deletes. The scratch profile is on a Unix file system, so the case
        ' has to match exactly.
        Dim cache As String = Path.GetDirectoryName(Make("Local Settings/Application Data/mozilla/firefox/Profiles/ab12.default/CACHE/entry"))
        ' A copy of the sleep command is saved under the name firefox and runs for 60 seconds.
        ' Closing it is then observable through WaitForExit.
        IO.File.Copy("/bin/sleep", Path.Combine(profile, "firefox"))
        Dim browser As Process = Process.Start(Path.Combine(profile, "firefox"), "60")
        ' With chkCloseFire ticked, SetupFirefox calls procClose for firefox on every Firefox
        ' button once the install check passes.
        main.chkCloseFire.Checked = True

        Assert.Equal({"Browser history successfully cleared."}, Click("btnFireClrBrowHist"))
        Assert.Equal({"Browser cookies successfully cleared."}, Click("btnFireDelCook"))
        Assert.Equal({"Stored password successfully cleared."}, Click("btnFireDelStorPass"))
        Assert.Equal({"Temporary internet files successfully cleared."}, Click("btnFireDelTempIntFile"))
        ' All three files still exist but are empty, so MakeEmptyFile truncates them instead of
        ' deleting them.
        Assert.All(files, Sub(f) Assert.Equal("", IO.File.ReadAllText(f)))
        Assert.False(Directory.Exists(cache))
        ' The five-second wait passes only if one of the button clicks ended the sleeping process.
        Assert.True(browser.WaitForExit(5000))
        main.Close()
    End Sub

    <Fact>
    Public Sub OperaProfileIsEmptied()
        ' The Opera profile folder is missing at this point, so each Opera handler stops at the
        ' not-installed message.
        Assert.Equal({"Opera browser not installed."}, Click("btnOperaDelCook"))

        Dim files As String() = {Make("Application Data/Opera/Opera/profile/vlink4.dat"),
                                 Make("Application Data/Opera/Opera/profile/global.dat"),
                                 Make("Application Data/Opera/Opera/profile/cookies4.dat"),
                                 Make("Application Data/Opera/Opera/profile/wand.dat")}
        ' cache4 is made in the Application Data profile folder, which btnOperaDelTempIntFile
        ' removes recursively.
        Dim cache As String = Path.GetDirectoryName(Make("Application Data/Opera/Opera/profile/cache4/entry"))

        Assert.Equal({"Browser history successfully cleared."}, Click("btnOperaClrBrowHist"))
        Assert.Equal({"Browser cookies successfully cleared."}, Click("btnOperaDelCook"))
        Assert.Equal({"Stored password successfully cleared."}, Click("btnOperaDelStorPass"))
        Assert.Equal({"Temporary internet files successfully cleared."}, Click("btnOperaDelTempIntFile"))
        ' The four files come from three handlers. vlink4.dat and global.dat are emptied by
        ' history, cookies4.dat by cookies, and wand.dat by stored password.
        Assert.All(files, Sub(f) Assert.Equal("", IO.File.ReadAllText(f)))
        Assert.False(Directory.Exists(cache))
        main.Close()
    End Sub

    <Fact>
    Public Sub NetscapeProfileIsEmptiedUsingTheFilesNamedInPrefs()
        Assert.Equal({"Netscape browser not installed."}, Click("btnNetDelCook"))

        ' The handlers take the first folder matching "*.slt" under default as the profile.
        Dim slt As String = "Application Data/mozilla/Profiles/default/ab12.slt/"
        Make(slt & "prefs.js")
        ' After the first comma each value reads space, quote, name. Substring(2, 10) then yields
        ' "12345678.w" and "87654321.s", both exactly 10 characters long.
        IO.File.WriteAllText(Path.Combine(profile, slt & "prefs.js"),
            "user_pref(""wallet.SchemaValueFileName"", ""12345678.w"");" & vbLf & "user_pref(""signon.SignonFileName"", ""87654321.s"");" & vbLf)
        ' history.dat is emptied directly. The two prefs-named files are emptied only because
        ' their names were read from prefs.js, the first by history and the second by stored
        ' password.
        Dim files As String() = {Make(slt & "history.dat"), Make(slt & "12345678.w"), Make(slt & "cookies.txt"), Make(slt & "87654321.s")}
        ' The lower-case cache folder is found by the AllDirectories search inside the profile and
        ' deleted.
        Dim cache As String = Path.GetDirectoryName(Make(slt & "cache/entry"))

        Assert.Equal({"Browser history successfully cleared."}, Click("btnNetClrBrowHist"))
        Assert.Equal({"Browser cookies successfully cleared."}, Click("btnNetDelCook"))
        Assert.Equal({"Stored password successfully cleared."}, Click("btnNetDelStorPass"))
        ' prefs.js has no cache parent_directory line, so histFolder stays empty and the
        ' `histFolder <> ""` guard leaves this root folder alone. Finally removes it even if an
        ' assertion fails.
        Directory.CreateDirectory("/CACHE")
        Try
            Assert.Equal({"Temporary internet files successfully cleared."}, Click("btnNetDelTempIntFile"))
            Assert.True(Directory.Exists("/CACHE"), "a CACHE folder outside the profile is kept")
        Finally
            Directory.Delete("/CACHE", True)
        End Try
        Assert.All(files, Sub(f) Assert.Equal("", IO.File.ReadAllText(f)))
        Assert.False(Directory.Exists(cache))
        main.Close()
    End Sub

    <Fact>
    Public Sub WindowsHistoryIsCleared()
        ' Key returns the path, so this array lists keys whose values must all be gone while the
        ' keys themselves remain.
        Dim keys As String() = {
            Key("Software\Microsoft\Windows\CurrentVersion\Explorer\RunMRU", "a", "MRUList"),
            Key("Software\Microsoft\Search Assistant\ACMRU", "5603"),
            Key("Software\Microsoft\Windows\CurrentVersion\Explorer\UserAssist", "count")}
        ' This key is left out of the array because the Open/Save button is expected to remove the
        ' whole OpenSaveMRU key, which is checked with Assert.Null.
        Key("Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU\txt", "a")
        ' XDG_DATA_HOME must be set in the test environment. Otherwise Path.Combine receives
        ' Nothing and throws.
        Dim recent As String = Path.Combine(Environment.GetEnvironmentVariable("XDG_DATA_HOME"), "recently-used.xbel")
        IO.File.WriteAllText(recent, "<xbel version=""1.0""><bookmark href=""file:///secret.txt""/></xbel>")

        Assert.Equal({"Windows 'Run' history will be cleared after system reboot."}, Click("btnClearRun"))
        Assert.Equal({"Find search history successfully cleared."}, Click("btnClearFindSearch"))
        Assert.Equal({"Start Menu open programs history successfully cleared."}, Click("btnClearStartItems"))
        Assert.Equal({"Open/Save file dialog history successfully cleared."}, Click("btnClearOpenSave"))
        Assert.Equal({"Recent document history successfully cleared."}, Click("btnRecentDoc"))

        ' Each key still opens, but it holds no values.
        Assert.All(keys, Sub(k) Assert.Empty(Registry.CurrentUser.OpenSubKey(k).GetValueNames()))
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU"))
        ' The recent-documents file survives, but the secret entry must no longer appear in it.
        Assert.DoesNotContain("secret", IO.File.ReadAllText(recent))
        main.Close()
    End Sub

    <Fact>
    Public Sub SystemFilesAreCleared()
        ' This guards against running DeleteTempFiles on the shared /tmp. The temp path must point
        ' to a scratch folder.
        Assert.NotEqual("/tmp/", Path.GetTempPath())
        ' The file is nested one level down, so the check confirms that the subfolder itself is
        ' removed, not just the files in it.
        Dim temp As String = Path.Combine(Path.GetTempPath(), "old/file.tmp")
        Directory.CreateDirectory(Path.GetDirectoryName(temp))
        IO.File.WriteAllText(temp, "x")
        Dim trash As String = Path.Combine(Environment.GetEnvironmentVariable("XDG_DATA_HOME"), "Trash/files/deleted.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(trash))
        IO.File.WriteAllText(trash, "x")
        Clipboard.SetText("secret")

        Assert.Equal({"Clipboard successfully cleared."}, Click("btnClearClip"))
        Assert.Equal({"Recycle bin successfully cleared."}, Click("btnClearRecycle"))
        ' The lower-case "windows" matches the handler's message text exactly.
        Assert.Equal({"windows temp files successfully cleared."}, Click("btnDelTemp"))

        Assert.False(Clipboard.ContainsText())
        Assert.False(IO.File.Exists(trash))
        Assert.False(Directory.Exists(Path.GetDirectoryName(temp)))
        main.Close()
    End Sub

    <Fact>
    Public Sub ApplicationHistoryIsCleared()
        Dim toolbar As String = Key("Software\AppDataLow\Software\Microsoft\MSN\Toolbar\versionindependent\msntb\SearchHistory", "History")
        ' The CurVer default names version 12, and the Word MRU key is created under Office\12.0,
        ' so the two agree.
        Registry.ClassesRoot.CreateSubKey("Word.Application\CurVer").SetValue("", "Word.Application.12")
        Dim word As String = Key("Software\Microsoft\Office\12.0\Word\File MRU", "Item 1")
        Dim media As String = Key("Software\Microsoft\MediaPlayer\Player\RecentFileList", "File0")
        Dim google As String = Path.GetDirectoryName(Make("Local Settings/Application Data/Google/Google Desktop/index"))

        ' The toolbar handler throws in a later step, but it blanks the History value first. The
        ' next assertion relies on that order.
        Assert.ThrowsAny(Of Exception)(Sub() Click("btnClearToolbar"))
        Assert.Equal("", Registry.CurrentUser.OpenSubKey(toolbar).GetValue("History"))
        Assert.Equal({"Microsoft office recent file list history successfully cleared."}, Click("btnClearOffice"))
        Assert.Empty(Registry.CurrentUser.OpenSubKey(word).GetValueNames())
        Assert.Equal({"Windows Media Player recent file list history successfully cleared."}, Click("btnMediaPlayer"))
        Assert.Empty(Registry.CurrentUser.OpenSubKey(media).GetValueNames())
        ' The Google Desktop folder exists, so the handler pauses for two seconds before deleting
        ' it.
        Assert.Equal({"Google Desktop history successfully cleared."}, Click("btnClearGoogle"))
        Assert.False(Directory.Exists(google))
        main.Close()
    End Sub
End Class
