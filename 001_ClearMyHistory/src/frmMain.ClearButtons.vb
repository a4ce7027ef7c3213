' Holds the form's history-clearing handlers, plus the progress display, the scheduling timers and
' the message-box helpers. Each browser handler first calls procClose with the process name and
' that browser's checkbox. It then locates the profile folder under userProfile, either from a
' fixed path or by reading a config file, and passes each known data file to Util.MakeEmptyFile or
' removes cache folders recursively. Windows-level handlers create a Util instance, call one or
' more of its clearing methods and report any exception in an error box. Full clean-ups start
' HistoryManager.ClearAllHistory on a new thread after setting doAlerts to False, which silences
' ClearHisMessageBox.
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32
Partial Public Class frmMain
    Inherits Form

#Region "Clear History"

    ''' <summary>
    ''' Returns False without touching the ByRef outputs beyond their initial values when
    ''' profiles.ini is missing, and returns False when reading it throws. Otherwise it returns True
    ''' even if no profile line matched, in which case ProfilePath stays empty and callers build
    ''' paths directly under FFInstaPath. The browser process is closed only after the install check
    ''' passes.
    ''' </summary>
    Private Function SetupFirefox(ByRef FFInstaPath As String, ByRef ProfilePath As String) As Boolean
        ' Forward slashes are accepted by the Windows file APIs, so this mixes safely with
        ' userProfile.
        FFInstaPath = userProfile + "/Application Data/mozilla/firefox"

        ProfilePath = String.Empty

        If Not File.Exists(FFInstaPath + "/profiles.ini") Then
            ClearHisMessageBox("Firefox browser not installed.", MessageBoxIcon.Exclamation)

            Return False
        End If

        procClose("firefox", chkCloseFire)


        ' The stream is opened outside the Try, so only failures while reading are turned into a
        ' False result.
        Dim objProFile As FileStream = Nothing
        Dim JustPath As String = FFInstaPath + "/profiles.ini"

        objProFile = New FileStream(JustPath, FileMode.Open, FileAccess.Read)

        Try

            Dim objProcessFile As New StreamReader(objProFile)

            objProcessFile.BaseStream.Seek(0, SeekOrigin.Begin)

            Dim line As String = String.Empty

            While objProcessFile.Peek() > -1

                line = objProcessFile.ReadLine()

                ' Every matching line overwrites ProfilePath, so with several profiles the last
                ' one listed in the file wins.
                If line.IndexOf("Path=Profiles/", StringComparison.InvariantCultureIgnoreCase) >= 0 Then

                    ' Example: "Path=Profiles/abc.default" splits on '=' into "Path" and
                    ' "Profiles/abc.default", giving "/Profiles/abc.default". The leading slash
                    ' lets callers concatenate it straight after FFInstaPath.
                    ProfilePath = "/" + line.Split("="c)(1)

                End If

            End While

            objProcessFile.Close()

        Catch ex As Exception
            Return False
        Finally
            If objProFile IsNot Nothing Then
                ' Closing the underlying stream in Finally releases the file handle even when
                ' reading throws or the Catch returns early.
                objProFile.Close()
            End If
        End Try

        Return True

    End Function

    ' Delete firefox browser stored passwords.
    Private Sub btnFireDelStorPass_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFireDelStorPass.Click
        Dim FFInstaPath As String = ""
        Dim ProfilePath As String = ""

        ' SetupFirefox has already shown the not-installed message when it returns False, so the
        ' handler just leaves.
        If SetupFirefox(FFInstaPath, ProfilePath) = False Then
            Exit Sub
        End If

        ' Each file is only passed to MakeEmptyFile when it exists, so a profile that lacks some
        ' of these files is not an error.
        If File.Exists(FFInstaPath + ProfilePath + "/signons.txt") Then
            Util.MakeEmptyFile(FFInstaPath + ProfilePath + "/signons.txt")
        End If

        If File.Exists(FFInstaPath + ProfilePath + "/signons2.txt ") Then
            Util.MakeEmptyFile(FFInstaPath + ProfilePath + "/signons2.txt ")
        End If

        If File.Exists(FFInstaPath + ProfilePath + "/signons3.txt ") Then
            Util.MakeEmptyFile(FFInstaPath + ProfilePath + "/signons3.txt ")
        End If

        If File.Exists(FFInstaPath + ProfilePath + "/signons.txt") Then
            Util.MakeEmptyFile(FFInstaPath + ProfilePath + "/signons.txt")
        End If

        ' The success message is shown whether or not any file was found.
        ClearHisMessageBox("Stored password successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete firefox cookies.
    Private Sub btnFireDelCook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFireDelCook.Click
        Dim FFInstaPath As String = ""
        Dim ProfilePath As String = ""

        If SetupFirefox(FFInstaPath, ProfilePath) = False Then
            Exit Sub
        End If

        ' Both the plain-text and the SQLite cookie stores are handled, because a profile may hold
        ' either one.
        If File.Exists(FFInstaPath + ProfilePath + "/cookies.txt") Then
            Util.MakeEmptyFile(FFInstaPath + ProfilePath + "/cookies.txt")
        End If

        If File.Exists(FFInstaPath + ProfilePath + "/cookies.sqlite") Then
            Util.MakeEmptyFile(FFInstaPath + ProfilePath + "/cookies.sqlite")
        End If

        ClearHisMessageBox("Browser cookies successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete firefox temprorary files.
    Private Sub btnFireDelTempIntFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFireDelTempIntFile.Click
        Dim FFInstaPath As String = ""
        Dim ProfilePath As String = ""

        If SetupFirefox(FFInstaPath, ProfilePath) = False Then
            Exit Sub
        End If

        ' The cache lives under Local Settings rather than Application Data, but it reuses the
        ' profile sub-path read from profiles.ini. If ProfilePath is empty, this points at a CACHE
        ' folder directly under the browser's local folder.
        If Directory.Exists(userProfile + "/Local Settings/Application Data/mozilla/firefox" + ProfilePath + "/CACHE") Then

            ' The True argument deletes the folder with all its contents; a locked file inside
            ' makes Directory.Delete throw out of this handler.
            Directory.Delete(userProfile + "/Local Settings/Application Data/mozilla/firefox" + ProfilePath + "/CACHE", True)

        End If
        ClearHisMessageBox("Temporary internet files successfully cleared.", MessageBoxIcon.Information)
    End Sub

#Region "Opera"

    ' Delete opera browser history.
    Private Sub btnOperaClrBrowHist_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOperaClrBrowHist.Click

        ' The process is closed before the install check, so the close request is made even when
        ' the profile folder does not exist.
        procClose("Opera", chkCloseOpera)
        Dim profilePath As String = userProfile + "/Application Data/Opera/Opera/profile"
        ' profile_dir is declared in each handler of this group but never read.
        Dim profile_dir As String = String.Empty

        ' A missing profile folder is the only test used to decide that the browser is not
        ' installed.
        If Not Directory.Exists(profilePath) Then
            ClearHisMessageBox("Opera browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '' Delete the vlink file.
        If File.Exists(profilePath + "/vlink4.dat") Then
            Util.MakeEmptyFile(profilePath + "/vlink4.dat")
        End If

        ' Delete the global file.
        If File.Exists(profilePath + "/global.dat") Then
            Util.MakeEmptyFile(profilePath + "/global.dat")
        End If

        ' Delete the opera dir
        If File.Exists(profilePath + "/opera.dir") Then
            Util.MakeEmptyFile(profilePath + "/opera.dir")
        End If

        ClearHisMessageBox("Browser history successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete opera temp files within the cache folder.
    Private Sub btnOperaDelTempIntFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOperaDelTempIntFile.Click

        procClose("Opera", chkCloseOpera)


        Dim profilePath As String = userProfile + "/Application Data/Opera/Opera/profile"
        Dim profile_dir As String = String.Empty

        If Not Directory.Exists(profilePath) Then
            ClearHisMessageBox("Opera browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Both cache folder names are tried, and each is removed only if present.
        If Directory.Exists(profilePath + "/cache4") Then
            Directory.Delete(profilePath + "/cache4", True)
        End If

        If Directory.Exists(profilePath + "/opcache") Then
            Directory.Delete(profilePath + "/opcache", True)
        End If

        ' The same two cache folders are also looked for under the Local Settings copy of the
        ' profile, because they can exist in either place.
        If Directory.Exists(userProfile + "/Local Settings/Application Data/opera/opera/profile/cache4") Then
            Directory.Delete(userProfile + "/Local Settings/Application Data/opera/opera/profile/cache4", True)
        End If

        If Directory.Exists(userProfile + "/Local Settings/Application Data/opera/opera/profile/opcache") Then
            Directory.Delete(userProfile + "/Local Settings/Application Data/opera/opera/profile/opcache", True)
        End If

        ClearHisMessageBox("Temporary internet files successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete opera cookies.
    Private Sub btnOperaDelCook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOperaDelCook.Click

        procClose("Opera", chkCloseOpera)

        Dim profilePath As String = userProfile + "/Application Data/Opera/Opera/profile"
        Dim profile_dir As String = String.Empty


        If Not Directory.Exists(profilePath) Then
            ClearHisMessageBox("Opera browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        ' Delete the operacookies file.
        If File.Exists(profilePath + "/cookies4.dat") Then
            Util.MakeEmptyFile(profilePath + "/cookies4.dat")
        End If

        ClearHisMessageBox("Browser cookies successfully cleared.", MessageBoxIcon.Information)

    End Sub

#End Region

    ' Delete opera stored password.
    Private Sub btnOperaDelStorPass_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOperaDelStorPass.Click

        procClose("Opera", chkCloseOpera)


        Dim profilePath As String = userProfile + "/Application Data/Opera/Opera/profile"
        Dim profile_dir As String = String.Empty

        If Not Directory.Exists(profilePath) Then
            ClearHisMessageBox("Opera browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        ' Delete the stored password file
        If File.Exists(profilePath + "/wand.dat") Then
            Util.MakeEmptyFile(profilePath + "/wand.dat")
        End If

        ClearHisMessageBox("Stored password successfully cleared.", MessageBoxIcon.Information)

    End Sub

#Region "Netscape"
    ' Delete netscape browser history.
    Private Sub btnNetClrBrowHist_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNetClrBrowHist.Click

        ' Call the close netscape programm method

        procClose("netscp", chkCloseNet)

        ' Netscape 
        Dim DEFAULT_PROFILE_FOLDER As String = userProfile + "/Application Data/mozilla/Profiles/default/*.slt"
        ' Profiles are found by looking in the default folder for sub-folders whose names end in
        ' .slt.
        Dim defaultDir As New DirectoryInfo(userProfile + "/Application Data/mozilla/Profiles/default")
        Dim profile As DirectoryInfo() = Nothing

        Try

            ' GetDirectories throws when the default folder does not exist; the Catch treats that
            ' as not installed.
            profile = defaultDir.GetDirectories("*.slt")

        Catch
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        ' An existing default folder with no .slt sub-folder is also reported as not installed.
        If profile.Length < 1 Then
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Only the first .slt folder returned is cleared; any other profiles are left as they are.
        DEFAULT_PROFILE_FOLDER = profile(0).FullName

        ' Delete the history file.
        If File.Exists(DEFAULT_PROFILE_FOLDER + "/history.dat") Then
            Util.MakeEmptyFile(DEFAULT_PROFILE_FOLDER + "/history.dat")
        End If

        If File.Exists(DEFAULT_PROFILE_FOLDER + "/localstore.rdf") Then
            Util.MakeEmptyFile(DEFAULT_PROFILE_FOLDER + "/localstore.rdf")
        End If

        'Open stream of prefs.js file
        Dim objProFile As FileStream
        Dim JustPath As String
        Dim proFileName As String = String.Empty

        ' Netscape 
        DEFAULT_PROFILE_FOLDER = userProfile + "/Application Data/mozilla/Profiles/default/*.slt"
        ' The same lookup is run a second time, so DEFAULT_PROFILE_FOLDER ends up with the same
        ' first .slt folder as before.
        defaultDir = New DirectoryInfo(userProfile + "/Application Data/mozilla/Profiles/default")
        profile = Nothing

        Try

            profile = defaultDir.GetDirectories("*.slt")

        Catch
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        If profile.Length < 1 Then
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        DEFAULT_PROFILE_FOLDER = profile(0).FullName

        objProFile = Nothing
        JustPath = DEFAULT_PROFILE_FOLDER + "/prefs.js"

        ' Without prefs.js, proFileName stays empty, and the final existence check tests the
        ' profile folder path with a trailing slash.
        If File.Exists(JustPath) Then

            objProFile = New FileStream(JustPath, FileMode.Open, FileAccess.Read)


            Try

                'Read through the opened stream from the open statment up to endfile to find the history folder path
                Dim objProcessFile As New StreamReader(objProFile)

                objProcessFile.BaseStream.Seek(0, SeekOrigin.Begin)

                Dim line As String = String.Empty

                While objProcessFile.Peek() > -1


                    line = objProcessFile.ReadLine()

                    ' prefs.js names the file that holds saved form values; every matching line
                    ' overwrites proFileName, so the last one wins.
                    If line.IndexOf("wallet.SchemaValueFileName", StringComparison.InvariantCultureIgnoreCase) >= 0 Then

                        ' Example: for user_pref("wallet.SchemaValueFileName", "12345678.w"); the
                        ' text after the comma is ' "12345678.w");', and Substring(2, 10) skips
                        ' the space and quote to take "12345678.w". A value shorter than 12
                        ' characters makes Substring throw, which the empty Catch swallows.
                        proFileName = line.Split(","c)(1).Substring(2, 10)

                    End If

                End While

                objProcessFile.Close()

            Catch

            Finally
                If objProFile IsNot Nothing Then
                    objProFile.Close()
                End If
            End Try


        End If

        ' The file is only emptied when the name read from prefs.js points at an existing file in
        ' the profile folder.
        If File.Exists(DEFAULT_PROFILE_FOLDER + "/" + proFileName) Then
            Util.MakeEmptyFile(DEFAULT_PROFILE_FOLDER + "/" + proFileName)
        End If

        ClearHisMessageBox("Browser history successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete netscape temp files within the cache folder.
    Private Sub btnNetDelTempIntFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNetDelTempIntFile.Click

        ' Call the close netscape programm method

        procClose("netscp", chkCloseNet)

        ' Netscape 
        Dim DEFAULT_PROFILE_FOLDER As String = userProfile + "/Application Data/mozilla/Profiles/default/*.slt"
        Dim defaultDir As New DirectoryInfo(userProfile + "/Application Data/mozilla/Profiles/default")
        Dim profile As DirectoryInfo() = Nothing

        Try
            profile = defaultDir.GetDirectories("*.slt")
        Catch
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        If profile.Length < 1 Then
            ' This branch uses the Error icon, while the other not-installed branches use
            ' Exclamation.
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Error)
            Exit Sub
        End If

        DEFAULT_PROFILE_FOLDER = profile(0).FullName

        ' Delete the CACHE folder.
        Dim cacheFolder As DirectoryInfo() = profile(0).GetDirectories("cache", System.IO.SearchOption.AllDirectories)

        If cacheFolder.Length > 0 Then
            Directory.Delete(cacheFolder(0).FullName, True)
        End If

        'Open stream of prefs.js file
        Dim objProFile As FileStream = Nothing
        Dim JustPath As String = DEFAULT_PROFILE_FOLDER + "/prefs.js"
        ' histFolder receives the cache parent directory configured in prefs.js, if there is one.
        Dim histFolder As String = String.Empty

        If File.Exists(JustPath) Then

            objProFile = New FileStream(JustPath, FileMode.Open, FileAccess.Read)

            Try

                'Read through the opened stream from the open statment up to endfile to find the history folder path
                Dim objProcessFile As New StreamReader(objProFile)

                objProcessFile.BaseStream.Seek(0, SeekOrigin.Begin)

                Dim line As String = String.Empty

                While objProcessFile.Peek() > -1

                    line = objProcessFile.ReadLine()

                    ' A custom cache location is read from this preference so that a cache kept
                    ' outside the profile is cleared too.
                    If line.IndexOf("browser.cache.disk.parent_directory", StringComparison.InvariantCultureIgnoreCase) >= 0 Then

                        ' Example: for user_pref("browser.cache.disk.parent_directory",
                        ' "D:\\Temp"); the text after the comma is ' "D:\\Temp");'. Cutting after
                        ' the first quote gives 'D:\\Temp");', and cutting at the next quote gives
                        ' D:\\Temp exactly as written in the file. A line with no quote makes
                        ' Substring throw, which the empty Catch swallows.
                        line = line.Split(","c)(1)
                        Dim index As Integer = line.IndexOf("""")
                        line = line.Substring(index + 1)
                        index = line.IndexOf("""")
                        histFolder = line.Substring(0, index)

                    End If

                End While

                objProcessFile.Close()

            Catch

            Finally
                If objProFile IsNot Nothing Then
                    objProFile.Close()
                End If
            End Try


        End If

        ' The empty-string guard stops a bare "\CACHE" path from being tested when no preference
        ' line was found.
        If histFolder <> "" AndAlso Directory.Exists(histFolder + "\CACHE") Then
            Directory.Delete(histFolder + "\CACHE", True)
        End If

        ClearHisMessageBox("Temporary internet files successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete netscape cookies.
    Private Sub btnNetDelCook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNetDelCook.Click
        ' Call the close netscape programm method

        procClose("netscp", chkCloseNet)

        ' Netscape 
        Dim DEFAULT_PROFILE_FOLDER As String = userProfile + "/Application Data/mozilla/Profiles/default/*.slt"
        Dim defaultDir As New DirectoryInfo(userProfile + "/Application Data/mozilla/Profiles/default")
        Dim profile As DirectoryInfo() = Nothing

        Try
            profile = defaultDir.GetDirectories("*.slt")
        Catch
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        If profile.Length < 1 Then
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        DEFAULT_PROFILE_FOLDER = profile(0).FullName

        ' Only the text cookie file is handled for this browser.
        If File.Exists(DEFAULT_PROFILE_FOLDER + "/cookies.txt") Then
            Util.MakeEmptyFile(DEFAULT_PROFILE_FOLDER + "/cookies.txt")
        End If

        ClearHisMessageBox("Browser cookies successfully cleared.", MessageBoxIcon.Information)

    End Sub

    ' Delete netscape stored password.
    Private Sub btnNetDelStorPass_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNetDelStorPass.Click

        procClose("netscp", chkCloseNet)

        ' Netscape 
        Dim DEFAULT_PROFILE_FOLDER As String = userProfile + "/Application Data/mozilla/Profiles/default/*.slt"
        Dim defaultDir As New DirectoryInfo(userProfile + "/Application Data/mozilla/Profiles/default")
        Dim profile As DirectoryInfo() = Nothing

        Try

            profile = defaultDir.GetDirectories("*.slt")

        Catch
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        'Open stream of prefs.js file
        Dim objProFile As FileStream = Nothing
        Dim JustPath As String = String.Empty
        Dim proFileName As String = String.Empty

        ' The empty-folder check happens after the variable declarations but before any file
        ' access, just as in the other handlers.
        If profile.Length < 1 Then
            ClearHisMessageBox("Netscape browser not installed.", MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        DEFAULT_PROFILE_FOLDER = profile(0).FullName

        JustPath = DEFAULT_PROFILE_FOLDER + "/prefs.js"

        If File.Exists(JustPath) Then

            objProFile = New FileStream(JustPath, FileMode.Open, FileAccess.Read)


            Try

                'Read through the opened stream from the open statment up to endfile to find the password file name
                Dim objProcessFile As New StreamReader(objProFile)

                objProcessFile.BaseStream.Seek(0, SeekOrigin.Begin)

                Dim line As String = String.Empty

                While objProcessFile.Peek() > -1


                    line = objProcessFile.ReadLine()

                    ' This works like the history handler, but it reads the preference that names
                    ' the password file; the same 10-character Substring rule applies.
                    If line.IndexOf("signon.SignonFileName", StringComparison.InvariantCultureIgnoreCase) >= 0 Then

                        proFileName = line.Split(","c)(1).Substring(2, 10)

                    End If

                End While

                objProcessFile.Close()

            Catch

            Finally
                If objProFile IsNot Nothing Then
                    objProFile.Close()
                End If
            End Try


        End If

        If File.Exists(DEFAULT_PROFILE_FOLDER + "/" + proFileName) Then
            Util.MakeEmptyFile(DEFAULT_PROFILE_FOLDER + "/" + proFileName)
        End If

        ClearHisMessageBox("Stored password successfully cleared.", MessageBoxIcon.Information)

    End Sub

#End Region

#Region "Windows"
    ' Delete index.dat file for internet explorer history.
    Private Sub chkDelHisDat_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDelHisDat.CheckedChanged


        ' The notice only appears when the box becomes checked and blnCheckchange is False;
        ' unchecking, or any change made while blnCheckchange is True, shows nothing.
        If chkDelHisDat.Checked = True AndAlso blnCheckchange = False Then

            ClearHisMessageBox("Index.dat file will be removed after system reboot.", MessageBoxIcon.Information)

        End If

    End Sub

    ' Clear History of "Run" dialog
    Private Sub btnClearRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearRun.Click
        Try

            ' Each Windows handler creates its own Util instance; any exception from the clearing
            ' call goes to the Catch and is shown with the Error icon instead of the success text.
            Dim Utility As New Util

            Utility.DeleteRunHistory()

            ' The message says the Run history takes effect after a reboot, so the success text is
            ' shown right after DeleteRunHistory returns.
            ClearHisMessageBox("Windows 'Run' history will be cleared after system reboot.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)

        End Try
    End Sub

    ' Clear recent document history.
    Private Sub btnRecentDoc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecentDoc.Click

        Try

            Dim Utility As New Util

            Utility.DeleteRecentDocs()

            ClearHisMessageBox("Recent document history successfully cleared.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try

    End Sub

    ' Clear temporary files within the Windows\Temp.
    Private Sub btnDelTemp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelTemp.Click

        Try

            Dim Utility As New Util

            Utility.DeleteTempFiles()

            ClearHisMessageBox("windows temp files successfully cleared.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try

    End Sub

    ' Clear recycle bin.
    Private Sub btnClearRecycle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearRecycle.Click

        Try

            Dim Utility As New Util

            ' The form's window handle is passed so that the recycle-bin call has an owner window.
            Utility.EmptyRecycleBin(Me.Handle)

            ClearHisMessageBox("Recycle bin successfully cleared.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try

    End Sub

    ' Clear find search history.
    Private Sub btnClearFindSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearFindSearch.Click

        Try

            Dim Utility As New Util

            Utility.DeleteFindSearchHistory()

            ClearHisMessageBox("Find search history successfully cleared.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try

    End Sub

    ' Clear the clipboard.
    Private Sub btnClearClip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearClip.Click
        ' Clipboard.Clear needs the UI thread, which is where click handlers run.
        Clipboard.Clear()
        ClearHisMessageBox("Clipboard successfully cleared.", MessageBoxIcon.Information)


    End Sub

    ''' <summary>
    ''' This follows the same Util-and-Catch pattern as the handlers above, here for the Open/Save
    ''' dialog file list.
    ''' </summary>
    Private Sub btnClearOpenSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearOpenSave.Click
        Try

            Dim Utility As New Util

            Utility.ClearOpenSaveFileList()

            ClearHisMessageBox("Open/Save file dialog history successfully cleared.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the Start Menu list of recently opened programs through Util, reporting any exception
    ''' as an error.
    ''' </summary>
    Private Sub btnClearStartItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearStartItems.Click
        Try
            Dim utility As New Util()
            utility.ClearStartMenuItems()
            ClearHisMessageBox("Start Menu open programs history successfully cleared.", MessageBoxIcon.Information)
        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the media player's recent-file list through Util, reporting any exception as an
    ''' error.
    ''' </summary>
    Private Sub btnMediaPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMediaPlayer.Click
        Try
            Dim utility As New Util()
            utility.ClearMediaPlayerItems()
            ClearHisMessageBox("Windows Media Player recent file list history successfully cleared.", MessageBoxIcon.Information)
        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The three Office lists are cleared in order inside one Try, so an exception in an earlier
    ''' call skips the later ones and the success message.
    ''' </summary>
    Private Sub btnClearOffice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearOffice.Click
        Try
            Dim utility As New Util()
            utility.ClearWordRecentFiles()
            utility.ClearExcelRecentFiles()
            utility.ClearPowerRecentFiles()

            ClearHisMessageBox("Microsoft office recent file list history successfully cleared.", MessageBoxIcon.Information)

        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other Windows handlers, this one has no Try, so an exception from the registry,
    ''' the search-history folder or ClearIE7 escapes the handler.
    ''' </summary>
    Private Sub btnClearToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearToolbar.Click

        ' The key is opened writable (True); OpenSubKey returns Nothing when it is missing, and
        ' the guard below skips it in that case.
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\AppDataLow\Software\Microsoft\MSN\Toolbar\versionindependent\msntb\SearchHistory", True)
        If Not rk Is Nothing Then
            ' The History value is overwritten with an empty string rather than removed.
            rk.SetValue("History", "")
            rk.Close()
        End If

        Dim lCacheEntries As IO.FileInfo()
        If IO.Directory.Exists(userProfile + "\Application Data\Google\Local Search History") Then
            Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(userProfile + "\Application Data\Google\Local Search History")
            lCacheEntries = di.GetFiles()
            For Each lCacheFile As IO.FileInfo In lCacheEntries
                ' Every file in the local search history folder is passed to MakeEmptyFile;
                ' sub-folders are not visited.
                Util.MakeEmptyFile(lCacheFile.FullName)
            Next
        End If

        ' only pick the files under internet cache
        Dim sCachedFiles As String()
        ' AllDirectories makes this list every file in every sub-folder of the system internet
        ' cache folder.
        sCachedFiles = IO.Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), "*", IO.SearchOption.AllDirectories)

        For Each sLocation As String In sCachedFiles
            ' Each delete has its own Try, so a locked or vanishing file is skipped and the loop
            ' goes on to the next one.
            Try
                ' delete all the files
                IO.File.Delete(sLocation)
            Catch
                '' Continue even if the file is locked.
            End Try
        Next

        ' ClearIE7 is called with this fixed argument as the handler's last clearing step.
        ClearIE7(8)

        ' This is Yahoo toolbar
        Registry.CurrentUser.DeleteSubKey("Software\Yahoo\Companion\SearchHistory", False)

        ClearHisMessageBox("Toolbar history successfully cleared.", MessageBoxIcon.Information)

    End Sub

    Private Sub btnClearGoogle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearGoogle.Click
        Try
            ' The Try also covers procClose, so a failure to close the process is reported with
            ' the Error icon.
            procClose("GoogleDesktop", chkCloseGoogle)

            If Directory.Exists(userProfile & "\\Local Settings\\Application Data\\Google\\Google Desktop\\") Then
                ' The two-second pause comes between closing the process and deleting its folder,
                ' which gives the exiting process time to release its files before the recursive
                ' delete.
                Thread.Sleep(2000)
                Directory.Delete(userProfile & "\\Local Settings\\Application Data\\Google\\Google Desktop\\", True)
            End If
            ClearHisMessageBox("Google Desktop history successfully cleared.", MessageBoxIcon.Information)
        Catch ex As Exception
            ClearHisMessageBox(ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' When a clean-up is running, the progress label, bar, message and separator are shown and
    ''' Exit is hidden; passing False reverses this. The unlock button is always hidden while busy
    ''' and, when idle, follows the DemoMode flag.
    ''' </summary>
    Public Sub showProgress(ByVal show As Boolean)
        Me.tslblProgress.Visible = show
        Me.pbCleanUp.Visible = show
        Me.tslblMessage.Visible = show
        Me.ToolStripSeparator4.Visible = show
        Me.tsbExit.Visible = Not show
        If show = True Then
            Me.tsbtnUnlock.Visible = False
        Else
            Me.tsbtnUnlock.Visible = xcore.core.myAPI.DemoMode
        End If

    End Sub
#Region "Scheduler"
    ''' <summary>
    ''' Both Validating handlers compute the same value, so editing either picker recomputes the
    ''' total from both. Example: 2 hours and 30 minutes give 2*3600000 + 30*60000 = 9,000,000 ms.
    ''' The largest value, 23:59, is 86,340,000 ms, which fits in an Integer.
    ''' </summary>
    Private Sub dtEveryHour_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtEveryHour.Validating
        EveryHour = Me.dtEveryHour.Value.Hour * 60 * 60 * 1000
        EveryMinute = (Me.dtEveryMinute.Value.Minute * 60) * 1000
        totalMilliSeconds = EveryHour + EveryMinute

        ' A zero interval is refused by cancelling validation, which keeps focus on the picker;
        ' the timer interval is then left unchanged.
        If totalMilliSeconds = 0 Then
            ClearHisMessageBox("Both Hours and minutes cannot be zero!", MessageBoxIcon.Exclamation)
            e.Cancel = True
        Else
            Me.tmScheduler.Interval = totalMilliSeconds
        End If
    End Sub

    ''' <summary>
    ''' Mirrors dtEveryHour_Validating so that the interval is updated whichever picker loses focus
    ''' last.
    ''' </summary>
    Private Sub dtEveryMinute_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtEveryMinute.Validating
        EveryHour = Me.dtEveryHour.Value.Hour * 60 * 60 * 1000
        EveryMinute = (Me.dtEveryMinute.Value.Minute * 60) * 1000
        totalMilliSeconds = EveryHour + EveryMinute

        If totalMilliSeconds = 0 Then
            ClearHisMessageBox("Both Hours and minutes cannot be zero!", MessageBoxIcon.Exclamation)
            e.Cancel = True
        Else
            Me.tmScheduler.Interval = totalMilliSeconds
        End If
    End Sub
    ''' <summary>
    ''' Each tick at the chosen interval starts a full clean-up on a new thread, using the same
    ''' steps as objClearAll_Pressed.
    ''' </summary>
    Private Sub tmScheduler_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmScheduler.Tick

        ' When chkEveryHour is unchecked, ticks still arrive but do nothing.
        If Me.chkEveryHour.Checked Then
            Me.Cursor = Cursors.WaitCursor
            Me.pbCleanUp.Visible = True
            ' Disabling tmClearAll and then calling Start stops and restarts it, so its own
            ' countdown begins again from zero.
            Me.tmClearAll.Enabled = False
            Me.tmClearAll.Start()
            ' doAlerts is cleared before the thread starts, so ClearHisMessageBox stays silent
            ' while the clean-up runs without anyone watching.
            doAlerts = False
            showProgress(True)

            ' The manager gets the form and its handle, and ClearAllHistory runs on a separate
            ' thread so the UI keeps responding.
            Dim hisManager As New HistoryManager(Me, Me.Handle)
            Dim AllThread As New Thread(AddressOf hisManager.ClearAllHistory)
            AllThread.Start()

        End If

    End Sub

    ''' <summary>
    ''' Checks whether the selected weekday, or EVERYDAY, matches today and whether the picker's
    ''' text equals the current time. If both match, it starts the same clean-up as the other
    ''' triggers.
    ''' </summary>
    Private Sub tmClearAll_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmClearAll.Tick
        Try
            ' The day name comes from the current culture's "dddd" format, for example "Monday",
            ' so the list items must use the same spelling to match.
            If (Me.cbDaysOfWeek.SelectedItem.ToString() = DateTime.Now.ToString("dddd")) Or Me.cbDaysOfWeek.SelectedItem.ToString() = "EVERYDAY" Then
                ' The match is exact text, for example "09:05 PM", so it only succeeds when dtHour
                ' displays its time in the same hh:mm tt form.
                If Me.dtHour.Text = DateTime.Now.ToString("hh:mm tt") Then
                    Me.Cursor = Cursors.WaitCursor
                    Me.pbCleanUp.Visible = True
                    Me.tmClearAll.Enabled = False
                    Me.tmClearAll.Start()
                    doAlerts = False
                    showProgress(True)

                    Dim hisManager As New HistoryManager(Me, Me.Handle)
                    Dim AllThread As New Thread(AddressOf hisManager.ClearAllHistory)
                    AllThread.Start()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Every handler reports through this method, so setting doAlerts to False silences both
    ''' success and error messages.
    ''' </summary>
    Public Sub ClearHisMessageBox(ByVal message As String, ByVal whatIcon As MessageBoxIcon)
        If doAlerts Then
            MessageBox.Show(message, "Clear My History", MessageBoxButtons.OK, whatIcon)
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the user clicks Yes; closing the box any other way gives False.
    ''' </summary>
    Private Function ClearHisDialogResult(ByVal message As String, ByVal whatIcon As MessageBoxIcon) As Boolean
        Dim results As DialogResult = MessageBox.Show(message, "Clear My History", MessageBoxButtons.YesNo, whatIcon)
        If results = System.Windows.Forms.DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Starts the full clean-up in the same way as the scheduler ticks: wait cursor, timer restart,
    ''' alerts off, progress shown and ClearAllHistory on a new thread. Unlike the other handlers in
    ''' this file it has no Handles clause.
    ''' </summary>
    Public Sub objClearAll_Pressed(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Me.pbCleanUp.Visible = True
        Me.tmClearAll.Enabled = False
        Me.tmClearAll.Start()
        doAlerts = False
        showProgress(True)

        Dim hisManager As New HistoryManager(Me, Me.Handle)
        Dim AllThread As New Thread(AddressOf hisManager.ClearAllHistory)
        AllThread.Start()
    End Sub


End Class
