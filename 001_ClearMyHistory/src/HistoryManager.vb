' Clears browsing, cache, cookie and stored-password data plus several Windows histories, running
' one block for each checked option on the frmMain instance passed to the constructor. Blocks run
' in a fixed order and do not depend on each other. Each block first reports a status line through
' the form's UIdelegate, then may call procClose and wait, and then empties or deletes files,
' folders and registry entries, often through helpers on the form or on Util. The form supplies
' every input: checkbox states, userProfile, the delegates and the clearing helpers. Any exception
' that no inner handler catches ends the run and goes to the form's message box.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Friend Class HistoryManager
    ''' <summary>
    ''' Source of every option and helper used below; ClearAllHistory reads its checkbox states and
    ''' calls its members throughout.
    ''' </summary>
    Private UIForm As frmMain
    ''' <summary>
    ''' Window handle kept only to pass to Util.EmptyRecycleBin.
    ''' </summary>
    Private UIHandle As IntPtr

    ''' <summary>
    ''' Stores the form and handle as given; no work happens until ClearAllHistory is called.
    ''' </summary>
    Public Sub New(ByVal Form As frmMain, ByVal Handle As IntPtr)
        UIForm = Form
        UIHandle = Handle

    End Sub

    ''' <summary>
    ''' Walks the checkbox-gated blocks in order. A block whose Try/Catch catches an error can fail
    ''' alone, but any other exception stops every block after it, skips the final status and
    ''' Progressdelegate calls, and shows its stack trace through ClearHisMessageBox.
    ''' </summary>
    Public Sub ClearAllHistory()
        Try
            '***************************************************************'
            'Internet Explorer 7
            If (UIForm.chkIEClrBrowHist.Checked = True) Then

                ' Control.Invoke runs UIdelegate on the thread that owns the form and waits for it
                ' to return, so each status update is shown before the deletion work continues.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Checking Current IE Status...", True, 3, False})
                ' Only a True result from procClose adds the one-second pause. A False result goes
                ' straight on to deleting.
                If (UIForm.procClose("iexplore", UIForm.chkCloseIE) = True) Then
                    Thread.Sleep(1000)
                End If
                'Internet Files\History
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting IE History...", False, 0, False})

                ' Collects every file below the History folder, subfolders included. If the folder
                ' cannot be listed, GetFiles throws, and the outer handler ends the whole run.
                Dim fileEntries As String() = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.History), "*", SearchOption.AllDirectories)

                For Each filename As String In fileEntries
                    ' Each delete has its own Try, so a locked or protected file is skipped and
                    ' the remaining files are still attempted.
                    Try
                        File.Delete(filename)
                    Catch ex As Exception
                    End Try
                Next

                ' Both registry paths end in "\*" and go to the form's DeleteRegistryValues
                ' helper. The later calls in this block also use form helpers and run after the
                ' file loop, in the order shown.
                UIForm.DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\internet explorer\typedurls\*")
                UIForm.DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\internet explorer\SearchUrl\*")

                ' The folder path and a short label go to the form helper. The History folder is
                ' handled this way after its files have already been deleted one by one above.
                UIForm.DeleteSystemFilesFolders(Environment.GetFolderPath(Environment.SpecialFolder.History), "History")
                UIForm.DeleteSystemFilesFolders(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), "Temp")
                ' ClearIE7 is called twice with different numeric arguments. Other blocks call it
                ' with 8, 2 and 32.
                UIForm.ClearIE7(1)
                UIForm.ClearIE7(16)

            End If
            '***************************************************************'
            If (UIForm.chkIEDelTempIntFile.Checked = True) Then

                ' Same pattern as the history block: show status, conditionally pause after
                ' procClose, delete files one at a time, then call ClearIE7.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting IE Cache...", True, 3, True})
                If (UIForm.procClose("iexplore", UIForm.chkCloseIE) = True) Then
                    Thread.Sleep(1000)
                End If

                ' Lists the whole InternetCache tree recursively. The same listing and per-file
                ' delete appear again in the toolbar block.
                Dim fileEntries As String() = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), "*", SearchOption.AllDirectories)

                For Each filename As String In fileEntries
                    Try
                        File.Delete(filename)
                    Catch ex As Exception
                    End Try
                Next
                ' Runs after the file loop, even when some files could not be deleted.
                UIForm.ClearIE7(8)

            End If

            '***************************************************************'
            If (UIForm.chkIEDelCook.Checked = True) Then

                ' Cookies follow the same sequence over the Cookies special folder, finishing with
                ' ClearIE7(2).
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting IE Cookies...", True, 3, True})
                If (UIForm.procClose("iexplore", UIForm.chkCloseIE) = True) Then
                    Thread.Sleep(1000)
                End If
                Dim fileEntries As String() = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Cookies), "*", SearchOption.AllDirectories)

                For Each filename As String In fileEntries
                    Try
                        File.Delete(filename)
                    Catch ex As Exception
                    End Try
                Next

                UIForm.ClearIE7(2)


            End If
            '***************************************************************'
            If (UIForm.chkIEDelStorPass.Checked = True) Then

                ' This block has no file work of its own. It relies only on ClearIE7(32) after the
                ' optional pause.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting IE Stored Passwords...", True, 3, True})
                If (UIForm.procClose("iexplore", UIForm.chkCloseIE) = True) Then
                    Thread.Sleep(1000)
                End If
                UIForm.ClearIE7(32)


            End If
            '***************************************************************'
            'Firefox
            '***************************************************************'
            If (UIForm.chkFireClrBrowHist.Checked = True) Then

                ' The four blocks that use the "firefox" folder each rebuild mozdir and parse
                ' profiles.ini again on their own, so any one of them works when checked alone.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Checking Firefox Installation...", True, 3, True})
                Dim mozdir As String = ""
                Dim dirDatFolder As String = ""

                ' Built by string concatenation with forward slashes under userProfile. Windows
                ' accepts these mixed separators in file APIs.
                mozdir = UIForm.userProfile & "/Application Data/mozilla/firefox"
                dirDatFolder = String.Empty

                ' When profiles.ini is absent, the process step and the parsing are skipped, but
                ' the file checks below still run with an empty dirDatFolder, so they look
                ' directly under mozdir.
                If (File.Exists(mozdir & "/profiles.ini") = True) Then
                    If (UIForm.procClose("firefox", UIForm.chkCloseFire) = True) Then
                        Thread.Sleep(1000)
                    End If
                    UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Firefox History...", False, 0, False})
                    Dim prfFile As FileStream = Nothing
                    Dim prfPath As String = mozdir & "/profiles.ini"

                    ' The stream is opened before the inner Try, so a failure to open goes to the
                    ' outer handler rather than to the prfEx catch.
                    prfFile = New FileStream(prfPath, FileMode.Open, FileAccess.Read)
                    Try
                        Dim prfReader As New StreamReader(prfFile)
                        prfReader.BaseStream.Seek(0, 0)
                        Dim Buffer As String = String.Empty

                        ' Reads the whole file. Every line containing "Path=Profiles/" (any case)
                        ' overwrites dirDatFolder, so the last such line decides which profile is
                        ' used.
                        While (prfReader.Peek() > -1)
                            Buffer = prfReader.ReadLine()
                            If (Buffer.IndexOf("Path=Profiles/", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                ' Takes the text after the first '='. For example,
                                ' "Path=Profiles/ab12.default" splits into "Path" and
                                ' "Profiles/ab12.default", giving dirDatFolder
                                ' "/Profiles/ab12.default".
                                dirDatFolder = "/" & Buffer.Split(CChar("="))(1)
                            End If
                        End While

                        prfReader.Close()
                    Catch prfEx As Exception
                        'Firefox not Install
                    Finally
                        If (prfFile IsNot Nothing) Then
                            prfFile.Close()
                        End If
                    End Try
                End If
                ' Every target is checked with File.Exists first, so missing files are skipped
                ' without error. Existing ones are handed to Util.MakeEmptyFile.
                If (File.Exists(mozdir & dirDatFolder & "/history.dat") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/history.dat")
                End If
                If (File.Exists(mozdir & dirDatFolder & "/formhistory.dat") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/formhistory.dat")
                End If
                If (File.Exists(mozdir & dirDatFolder & "/formhistory.sqlite ") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/formhistory.sqlite ")
                End If
            End If


            If (UIForm.chkFireDelStorPass.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Firefox Stored Passwords...", True, 3, True})
                Dim mozdir As String = ""
                Dim dirDatFolder As String = ""

                mozdir = UIForm.userProfile & "/Application Data/mozilla/firefox"
                dirDatFolder = String.Empty

                If (File.Exists(mozdir & "/profiles.ini") = True) Then
                    ' Unlike the history and temp blocks, this one ignores chkCloseFire. It kills
                    ' every process named "firefox" and waits one second before touching the
                    ' profile.
                    If (Process.GetProcessesByName("firefox").Length > 0) Then
                        Dim FirefoxProcesses As Process() = Process.GetProcessesByName("firefox")
                        For Each firefoxProc As Process In FirefoxProcesses
                            firefoxProc.Kill()
                        Next
                        Thread.Sleep(1000)
                    End If

                    Dim prfFile As FileStream = Nothing
                    Dim prfPath As String = mozdir & "/profiles.ini"

                    prfFile = New FileStream(prfPath, FileMode.Open, FileAccess.Read)
                    Try
                        Dim prfReader As New StreamReader(prfFile)
                        prfReader.BaseStream.Seek(0, 0)
                        Dim Buffer As String = String.Empty

                        While (prfReader.Peek() > -1)
                            Buffer = prfReader.ReadLine()
                            If (Buffer.IndexOf("Path=Profiles/", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                dirDatFolder = "/" & Buffer.Split(CChar("="))(1)
                            End If
                        End While

                        prfReader.Close()
                    Catch prfEx As Exception
                        'Firefox not Install
                    Finally
                        If (prfFile IsNot Nothing) Then
                            prfFile.Close()
                        End If
                    End Try
                End If

                ' Checked names are built from mozdir plus the parsed profile folder, exactly as
                ' in the history block.
                If (File.Exists(mozdir & dirDatFolder & "/signons.txt") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/signons.txt")
                End If
                If (File.Exists(mozdir & dirDatFolder & "/signons2.txt ") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/signons2.txt ")
                End If
                If (File.Exists(mozdir & dirDatFolder & "/signons3.txt ") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/signons3.txt ")
                End If
                If (File.Exists(mozdir & dirDatFolder & "/signons.txt") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/signons.txt")
                End If

            End If


            If (UIForm.chkFireDelCook.Checked = True) Then

                ' The status call passes 0 as its third argument, where most blocks pass 3.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Firefox Cookies...", True, 0, True})

                Dim mozdir As String = ""
                Dim dirDatFolder As String = ""

                mozdir = UIForm.userProfile & "/Application Data/mozilla/firefox"
                dirDatFolder = String.Empty

                If (File.Exists(mozdir & "/profiles.ini") = True) Then
                    ' Same unconditional kill and one-second wait as the password block, then the
                    ' same profiles.ini parse.
                    If (Process.GetProcessesByName("firefox").Length > 0) Then
                        Dim FirefoxProcesses As Process() = Process.GetProcessesByName("firefox")
                        For Each firefoxProc As Process In FirefoxProcesses
                            firefoxProc.Kill()
                        Next
                        Thread.Sleep(1000)
                    End If

                    Dim prfFile As FileStream = Nothing
                    Dim prfPath As String = mozdir & "/profiles.ini"

                    prfFile = New FileStream(prfPath, FileMode.Open, FileAccess.Read)
                    Try
                        Dim prfReader As New StreamReader(prfFile)
                        prfReader.BaseStream.Seek(0, 0)
                        Dim Buffer As String = String.Empty

                        While (prfReader.Peek() > -1)
                            Buffer = prfReader.ReadLine()
                            If (Buffer.IndexOf("Path=Profiles/", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                dirDatFolder = "/" & Buffer.Split(CChar("="))(1)
                            End If
                        End While

                        prfReader.Close()
                    Catch prfEx As Exception
                        'Firefox not Install
                    Finally
                        If (prfFile IsNot Nothing) Then
                            prfFile.Close()
                        End If
                    End Try
                End If
                ' Both cookie files are looked for in the same profile folder.
                If (File.Exists(mozdir & dirDatFolder & "/cookies.txt") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/cookies.txt")
                End If
                If (File.Exists(mozdir & dirDatFolder & "/cookies.sqlite") = True) Then
                    Util.MakeEmptyFile(mozdir & dirDatFolder & "/cookies.sqlite")
                End If
            End If
            '***************************************************************'
            If (UIForm.chkFireDelTempIntFile.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Firefox Temporary Files...", True, 3, True})

                Dim mozdir As String = ""
                Dim dirDatFolder As String = ""

                mozdir = UIForm.userProfile & "/Application Data/mozilla/firefox"
                dirDatFolder = String.Empty

                If (File.Exists(mozdir & "/profiles.ini") = True) Then
                    ' This block goes back to procClose with chkCloseFire, like the history block.
                    If (UIForm.procClose("firefox", UIForm.chkCloseFire) = True) Then
                        Thread.Sleep(1000)
                    End If
                    Dim prfFile As FileStream = Nothing
                    Dim prfPath As String = mozdir & "/profiles.ini"

                    prfFile = New FileStream(prfPath, FileMode.Open, FileAccess.Read)
                    Try
                        Dim prfReader As New StreamReader(prfFile)
                        prfReader.BaseStream.Seek(0, 0)
                        Dim Buffer As String = String.Empty

                        While (prfReader.Peek() > -1)
                            Buffer = prfReader.ReadLine()
                            If (Buffer.IndexOf("Path=Profiles/", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                dirDatFolder = "/" & Buffer.Split(CChar("="))(1)
                            End If
                        End While

                        prfReader.Close()
                    Catch prfEx As Exception
                        'Firefox not Install
                    Finally
                        If (prfFile IsNot Nothing) Then
                            prfFile.Close()
                        End If
                    End Try
                End If
                ' The cache lives under "Local Settings" rather than "Application Data", but it
                ' reuses the profile subfolder read from the roaming profiles.ini.
                ' Directory.Delete with True removes the folder recursively.
                If (Directory.Exists(UIForm.userProfile & "/Local Settings/Application Data/mozilla/firefox" & dirDatFolder & "/CACHE") = True) Then
                    Directory.Delete(UIForm.userProfile & "/Local Settings/Application Data/mozilla/firefox" & dirDatFolder & "/CACHE", True)
                End If
            End If
            '***************************************************************'
            'Opera
            '***************************************************************'
            If (UIForm.chkOperaClrBrowHist.Checked = True) Then

                ' The Opera blocks use a fixed profile path with no ini parsing. opDirDatFolder is
                ' declared in each of them but no path is built from it.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Cheking Opera Installation...", True, 3, True})
                ' The first Opera block pauses one second after a True procClose. The later Opera
                ' blocks pause two seconds.
                If (UIForm.procClose("Opera", UIForm.chkCloseOpera) = True) Then
                    Thread.Sleep(1000)
                End If

                Dim operaDir As String = UIForm.userProfile & "/Application Data/Opera/Opera/profile"
                Dim opDirDatFolder As String = String.Empty

                ' Nothing is touched when the roaming profile folder is missing. Each of the three
                ' files is handled only if it exists.
                If (Directory.Exists(operaDir) = True) Then
                    If (File.Exists(operaDir & "/vlink4.dat") = True) Then
                        Util.MakeEmptyFile(operaDir & "/vlink4.dat")
                    End If

                    If (File.Exists(operaDir & "/global.dat") = True) Then
                        Util.MakeEmptyFile(operaDir & "/global.dat")
                    End If

                    If (File.Exists(operaDir & "/opera.dir") = True) Then
                        Util.MakeEmptyFile(operaDir & "/opera.dir")
                    End If

                End If

            End If

            If (UIForm.chkOperaDelTempIntFile.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Opera Temporary Files...", True, 3, True})
                ' procClose is called again for each checked Opera option, so several checked
                ' options mean several calls and possibly several waits.
                If (UIForm.procClose("Opera", UIForm.chkCloseOpera) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim operaDir As String = UIForm.userProfile & "/Application Data/Opera/Opera/profile"
                Dim opDirDatFolder As String = String.Empty

                ' The "Local Settings" cache folders are checked only inside this If, so they are
                ' left alone when the roaming profile folder does not exist.
                If (Directory.Exists(operaDir) = True) Then
                    If (Directory.Exists(operaDir & "/cache4") = True) Then
                        ' Recursive deletes. A failure here, such as a file held open, is not
                        ' caught locally and ends the whole run through the outer handler.
                        Directory.Delete(operaDir & "/cache4", True)
                    End If

                    If (Directory.Exists(operaDir & "/opcache") = True) Then
                        Directory.Delete(operaDir & "/opcache", True)
                    End If

                    If (Directory.Exists(UIForm.userProfile & "/Local Settings/Application Data/opera/opera/profile/cache4") = True) Then
                        Directory.Delete(UIForm.userProfile & "/Local Settings/Application Data/opera/opera/profile/cache4", True)
                    End If

                    If (Directory.Exists(UIForm.userProfile & "/Local Settings/Application Data/opera/opera/profile/opcache") = True) Then
                        Directory.Delete(UIForm.userProfile & "/Local Settings/Application Data/opera/opera/profile/opcache", True)
                    End If

                End If

            End If

            If (UIForm.chkOperaDelCook.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Opera Cookies...", True, 3, True})
                If (UIForm.procClose("Opera", UIForm.chkCloseOpera) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim operaDir As String = UIForm.userProfile & "/Application Data/Opera/Opera/profile"
                Dim opDirDatFolder As String = String.Empty

                ' Only the single cookie file in the roaming profile is handled.
                If (Directory.Exists(operaDir) = True) Then
                    If (File.Exists(operaDir & "/cookies4.dat") = True) Then
                        Util.MakeEmptyFile(operaDir & "/cookies4.dat")
                    End If
                End If
            End If


            If (UIForm.chkOperaDelStorPass.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Opera Stored Passwords...", True, 3, True})
                If (UIForm.procClose("Opera", UIForm.chkCloseOpera) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim operaDir As String = UIForm.userProfile & "/Application Data/Opera/Opera/profile"
                Dim opDirDatFolder As String = String.Empty

                If (Directory.Exists(operaDir) = True) Then
                    ' Stored passwords are handled through a single file, "wand.dat", in the same
                    ' profile folder.
                    If (File.Exists(operaDir & "/wand.dat") = True) Then
                        Util.MakeEmptyFile(operaDir & "/wand.dat")
                    End If
                End If
            End If

            '***************************************************************'
            'Netscape
            If (UIForm.chkNetClrBrowHist.Checked = True) Then

                ' The Netscape-style blocks look for a "*.slt" folder under "Profiles/default" and
                ' act only on the first folder returned.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Checking Netscape Installation...", True, 4, True})
                If (UIForm.procClose("netscp", UIForm.chkCloseNet) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim netDir As String = UIForm.userProfile & "/Application Data/mozilla/Profiles/default/*.slt"
                Dim dirInfo As DirectoryInfo = New DirectoryInfo(UIForm.userProfile & "/Application Data/mozilla/Profiles/default")
                Dim netFolders As DirectoryInfo() = Nothing

                Try
                    ' A missing or unreadable "default" folder makes GetDirectories throw. The
                    ' empty Catch leaves netFolders as Nothing, so the If below skips the block.
                    netFolders = dirInfo.GetDirectories("*.slt")
                Catch
                End Try

                If (netFolders IsNot Nothing) Then
                    If (netFolders.Length > 0) Then
                        ' netDir now holds the full path of the first matching folder. The initial
                        ' wildcard string assigned to it is replaced here in every block before
                        ' any use.
                        netDir = netFolders(0).FullName

                        ' history.dat is handled first, before prefs.js is read.
                        If (File.Exists(netDir & "/history.dat") = True) Then
                            Util.MakeEmptyFile(netDir & "/history.dat")
                        End If

                        Dim netFile As String = String.Empty
                        netDir = UIForm.userProfile & "/Application Data/mozilla/Profiles/default/*.slt"
                        dirInfo = New DirectoryInfo(UIForm.userProfile & "/Application Data/mozilla/Profiles/default")
                        netFolders = Nothing

                        Try
                            ' Enumerates the "*.slt" folders again and takes the first one, so
                            ' netDir points back at the profile folder before prefs.js is read.
                            netFolders = dirInfo.GetDirectories("*.slt")
                        Catch
                        End Try

                        If (netFolders IsNot Nothing) Then
                            If (netFolders.Length > 0) Then
                                netDir = netFolders(0).FullName

                                Dim prefsFile As FileStream = Nothing
                                Dim prefsFilePath As String = netDir & "/prefs.js"
                                If (File.Exists(prefsFilePath) = True) Then
                                    ' Read only when prefs.js exists. A read error is caught by
                                    ' prefsEx and leaves netFile as it was.
                                    prefsFile = New FileStream(prefsFilePath, FileMode.Open, FileAccess.Read)
                                    Try
                                        Dim prefsReader As New StreamReader(prefsFile)
                                        prefsReader.BaseStream.Seek(0, 0)
                                        Dim Buffer As String = String.Empty

                                        While (prefsReader.Peek() > -1)
                                            Buffer = prefsReader.ReadLine()
                                            If (Buffer.IndexOf("wallet.SchemaValueFileName", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                                ' Takes the part after the first comma, skips two
                                                ' characters and keeps the next ten. For example, '
                                                ' "12345678.w");' yields "12345678.w". A value
                                                ' shorter than that makes Substring throw, and the
                                                ' catch below swallows it.
                                                netFile = Buffer.Split(CChar(","))(1).Substring(2, 10)
                                            End If
                                        End While

                                        prefsReader.Close()
                                    Catch prefsEx As Exception
                                    Finally
                                        If (prefsFile IsNot Nothing) Then
                                            prefsFile.Close()
                                        End If
                                    End Try
                                End If

                                ' When no name was found, netFile is empty. The path then names
                                ' the folder itself, File.Exists returns False for a folder, and
                                ' nothing is emptied.
                                If (File.Exists(netDir & "/" & netFile) = True) Then
                                    Util.MakeEmptyFile(netDir & "/" & netFile)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            '***************************************************************'
            If (UIForm.chkNetDelTempIntFile.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Netscape Temporary Files...", True, 3, True})
                If (UIForm.procClose("netscp", UIForm.chkCloseNet) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim netDir As String = UIForm.userProfile & "/Application Data/mozilla/Profiles/default/*.slt"
                Dim dirInfo As DirectoryInfo = New DirectoryInfo(UIForm.userProfile & "/Application Data/mozilla/Profiles/default")
                Dim netFolders As DirectoryInfo() = Nothing

                Try
                    netFolders = dirInfo.GetDirectories("*.slt")
                Catch
                End Try

                If (netFolders IsNot Nothing) Then
                    If (netFolders.Length > 0) Then
                        ' Two cache locations are cleared: a "cache" folder found under the
                        ' profile folder, and the folder named in prefs.js.
                        netDir = netFolders(0).FullName

                        ' Searches every level below the profile folder and deletes only the first
                        ' "cache" folder returned, recursively.
                        Dim childdirs As DirectoryInfo() = netFolders(0).GetDirectories("cache", SearchOption.AllDirectories)
                        If (childdirs.Length > 0) Then
                            Directory.Delete(childdirs(0).FullName, True)
                        End If

                        Dim netFile As FileStream = Nothing
                        Dim netFilePath As String = netDir & "/prefs.js"
                        Dim netTempIntFile As String = String.Empty

                        If (File.Exists(netFilePath) = True) Then
                            netFile = New FileStream(netFilePath, FileMode.Open, FileAccess.Read)
                            Try
                                Dim netReader As New StreamReader(netFile)
                                netReader.BaseStream.Seek(0, 0)
                                Dim Buffer As String = String.Empty

                                While (netReader.Peek() > -1)
                                    Buffer = netReader.ReadLine()
                                    ' Extracts the first quoted string after the comma. For
                                    ' example, ' "D:\\nscache");' splits to that text, the first
                                    ' quote is at index 1, the rest is 'D:\\nscache");', and the
                                    ' text up to the next quote is 'D:\\nscache'.
                                    If (Buffer.IndexOf("browser.cache.disk.parent_directory", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                        Buffer = Buffer.Split(CChar(","))(1)
                                        Dim indexs As Integer = Buffer.IndexOf("""")
                                        Buffer = Buffer.Substring((indexs + 1))
                                        indexs = Buffer.IndexOf("""")
                                        ' If the value has no closing quote, IndexOf returns -1
                                        ' and Substring throws. The netEx catch absorbs it, and
                                        ' netTempIntFile keeps any value found on an earlier line.
                                        netTempIntFile = Buffer.Substring(0, indexs)
                                    End If
                                End While

                                netReader.Close()
                            Catch netEx As Exception
                            Finally
                                If (netFile IsNot Nothing) Then
                                    netFile.Close()
                                End If
                            End Try
                        End If

                        ' netTempIntFile is empty when prefs.js is missing or holds no cache
                        ' directory entry, and then no CACHE folder is deleted.
                        If (netTempIntFile <> "" AndAlso Directory.Exists(netTempIntFile & "\CACHE") = True) Then
                            Directory.Delete(netTempIntFile & "\CACHE", True)
                        End If
                    End If
                End If
            End If
            '***************************************************************'
            If (UIForm.chkNetDelCook.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Netscape Cookies...", True, 3, True})
                If (UIForm.procClose("netscp", UIForm.chkCloseNet) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim netDir As String = UIForm.userProfile & "/Application Data/mozilla/Profiles/default/*.slt"
                Dim dirInfo As DirectoryInfo = New DirectoryInfo(UIForm.userProfile & "/Application Data/mozilla/Profiles/default")
                Dim netFolders As DirectoryInfo() = Nothing

                Try
                    netFolders = dirInfo.GetDirectories("*.slt")
                Catch
                End Try

                If (netFolders IsNot Nothing) Then
                    If (netFolders.Length > 0) Then
                        netDir = netFolders(0).FullName

                        ' Only cookies.txt in the first "*.slt" folder is handled.
                        If (File.Exists(netDir & "/cookies.txt") = True) Then
                            Util.MakeEmptyFile(netDir & "/cookies.txt")
                        End If
                    End If
                End If
            End If

            If (UIForm.chkNetDelStorPass.Checked = True) Then

                ' Same prefs.js lookup as the history block, but keyed on "signon.SignonFileName".
                ' It takes the same ten characters starting two characters after the comma.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Netscape Stored Passwords...", True, 4, True})
                If (UIForm.procClose("netscp", UIForm.chkCloseNet) = True) Then
                    Thread.Sleep(2000)
                End If

                Dim netDir As String = UIForm.userProfile & "/Application Data/mozilla/Profiles/default/*.slt"
                Dim dirInfo As DirectoryInfo = New DirectoryInfo(UIForm.userProfile & "/Application Data/mozilla/Profiles/default")
                Dim netFolders As DirectoryInfo() = Nothing

                Try
                    netFolders = dirInfo.GetDirectories("*.slt")
                Catch
                End Try

                If (netFolders IsNot Nothing) Then
                    If (netFolders.Length > 0) Then
                        Dim netFile As String = String.Empty
                        netDir = netFolders(0).FullName

                        Dim prefsFile As FileStream = Nothing
                        Dim prefsFilePath As String = netDir & "/prefs.js"
                        If (File.Exists(prefsFilePath) = True) Then
                            prefsFile = New FileStream(prefsFilePath, FileMode.Open, FileAccess.Read)
                            Try
                                Dim prefsReader As New StreamReader(prefsFile)
                                prefsReader.BaseStream.Seek(0, 0)
                                Dim Buffer As String = String.Empty

                                While (prefsReader.Peek() > -1)
                                    Buffer = prefsReader.ReadLine()
                                    If (Buffer.IndexOf("signon.SignonFileName", StringComparison.InvariantCultureIgnoreCase) >= 0) Then
                                        netFile = Buffer.Split(CChar(","))(1).Substring(2, 10)
                                    End If
                                End While

                                prefsReader.Close()
                            Catch prefsEx As Exception
                            Finally
                                If (prefsFile IsNot Nothing) Then
                                    prefsFile.Close()
                                End If
                            End Try
                        End If

                        ' An empty netFile again yields a folder path, so File.Exists is False and
                        ' nothing is emptied.
                        If (File.Exists(netDir & "/" & netFile) = True) Then
                            Util.MakeEmptyFile(netDir & "/" & netFile)
                        End If
                    End If
                End If
            End If
            '***************************************************************'
            If (UIForm.chkWinRunHist.Checked = True) Then

                ' Each Windows block creates a fresh Util instance and calls one or more of its
                ' methods. No state is carried between these blocks.
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Windows Run History...", True, 3, True})
                Dim WinCommandHistory As New Util()
                WinCommandHistory.DeleteRunHistory()

            End If
            '***************************************************************'
            If (UIForm.chkRecentDocs.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Windows Recent Documents...", True, 3, True})
                Dim WinRecentDocs As New Util()
                WinRecentDocs.DeleteRecentDocs()

            End If
            '***************************************************************'
            If (UIForm.chkWinTempFolders.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Windows Temporary Files...", True, 3, True})
                Dim WinTempFolder As New Util()
                WinTempFolder.DeleteTempFiles()

            End If
            '***************************************************************'
            If (UIForm.chkEmptyRecyclebin.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Clearing Windows Recycle Bin...", True, 3, True})
                Dim WinRecyclebin As New Util()
                ' The only use of the handle stored by the constructor.
                WinRecyclebin.EmptyRecycleBin(UIHandle)

            End If
            '***************************************************************'
            If (UIForm.chkWinSearchFile.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Windows Find Search History...", True, 3, True})
                Dim WinSearchHistory As New Util()
                WinSearchHistory.DeleteFindSearchHistory()

            End If

            '***************************************************************'
            If (UIForm.chkClearClipboard.Checked = True) Then
                ' Clipboard access needs a single-threaded apartment thread. This local Try keeps
                ' any failure here from ending the remaining blocks.
                Try
                    UIForm.Invoke(UIForm.UIdelegate, New Object() {"Clearing Windows Clipboard...", True, 3, True})
                    Clipboard.Clear()
                Catch ex As Exception
                End Try
            End If
            '***************************************************************'
            If (UIForm.chkRecentOpenSave.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Open/Save Dialog History...", True, 3, True})
                Dim ClearHistory As New Util()
                ClearHistory.ClearOpenSaveFileList()

            End If
            '***************************************************************'
            If (UIForm.chlStartMenu.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Clearing Menu Open Programs History...", True, 3, True})
                Dim ClearPrograms As New Util()
                ClearPrograms.ClearStartMenuItems()

            End If

            '***************************************************************'
            If (UIForm.chkClearToolBar.Checked = True) Then

                'MSN ToolBar
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting MSN Toolbar History...", True, 3, True})
                ' Opened writable. OpenSubKey returns Nothing when the key does not exist, so the
                ' value is set only for an existing key.
                Dim ClearMsnToolBar As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\AppDataLow\Software\Microsoft\MSN\Toolbar\versionindependent\msntb\SearchHistory", True)
                If Not ClearMsnToolBar Is Nothing Then
                    ' Replaces the "History" value with an empty string instead of deleting the
                    ' value or the key.
                    ClearMsnToolBar.SetValue("History", "")
                    ClearMsnToolBar.Close()
                End If

                'Google Tool Bar
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Google Toolbar History...", False, 0, False})
                ' Only files directly in this folder are passed to Util.MakeEmptyFile; subfolders
                ' are not searched.
                If (Directory.Exists(UIForm.userProfile & "\Application Data\Google\Local Search History") = True) Then
                    Dim searchHistoryDir As New DirectoryInfo(UIForm.userProfile & "\Application Data\Google\Local Search History")
                    Dim searchHistoryFiles As FileInfo() = searchHistoryDir.GetFiles
                    Dim searchHistoryFile As FileInfo
                    For Each searchHistoryFile In searchHistoryFiles
                        Util.MakeEmptyFile(searchHistoryFile.FullName)
                    Next
                End If

                'Yahoo tool bar
                'Delete Cookies
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Yahoo Toolbar History...", False, 0, False})
                ' Same recursive InternetCache file deletion and ClearIE7(8) call as the cache
                ' block above, so checking both options runs this work twice.
                Dim fileEntries As String() = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), "*", SearchOption.AllDirectories)

                For Each filename As String In fileEntries
                    Try
                        File.Delete(filename)
                    Catch ex As Exception
                    End Try
                Next

                ' Next, DeleteSubKey with False does not throw when the key is missing. If the key
                ' has subkeys, it throws InvalidOperationException, which reaches the outer
                ' handler.
                UIForm.ClearIE7(8)

                'Delete Keywords
                Registry.CurrentUser.DeleteSubKey("Software\Yahoo\Companion\SearchHistory", False)

            End If

            '***************************************************************'
            If (UIForm.chkClearOffice.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Office Recent Files History...", True, 3, True})
                ' One Util instance serves all three calls, made in the order shown.
                Dim OfficeRecentFiles As New Util()
                OfficeRecentFiles.ClearWordRecentFiles()
                OfficeRecentFiles.ClearExcelRecentFiles()
                OfficeRecentFiles.ClearPowerRecentFiles()

            End If
            '***************************************************************'
            If (UIForm.chkClearMedia.Checked = True) Then

                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Media Player Recent Files History...", True, 3, True})
                ' Media player history is handled entirely inside Util.ClearMediaPlayerItems.
                Dim mPlayer As New Util()
                mPlayer.ClearMediaPlayerItems()

            End If
            '***************************************************************'
            If (UIForm.chkClearGoogle.Checked = True) Then
                UIForm.Invoke(UIForm.UIdelegate, New Object() {"Deleting Google Desktop History...", True, 3, True})
                Try
                    ' The Boolean returned by procClose is ignored here. The two-second wait
                    ' happens only when the folder exists, and always before the recursive delete.
                    UIForm.procClose("GoogleDesktop", UIForm.chkCloseGoogle)
                    ' Any error from the check or the delete is swallowed by this block's own Try,
                    ' so the final status is still reported.
                    If (Directory.Exists(UIForm.userProfile & "\\Local Settings\\Application Data\\Google\\Google Desktop\\")) Then
                        Thread.Sleep(2000)
                        Directory.Delete(UIForm.userProfile & "\\Local Settings\\Application Data\\Google\\Google Desktop\\", True)
                    End If
                Catch ex As Exception
                End Try

            End If

            'The clear buttons are all done
            UIForm.Invoke(UIForm.UIdelegate, New Object() {"All History Successfully Cleared...", True, 0, False})
            ' Reached only when no exception escaped the blocks above. Invokes Progressdelegate
            ' with no arguments, after the final status message.
            UIForm.Invoke(UIForm.Progressdelegate)

        Catch ex As Exception
            ' Only the stack trace is passed to ClearHisMessageBox, not the exception message,
            ' shown with the error icon.
            UIForm.ClearHisMessageBox(ex.StackTrace, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub
End Class
