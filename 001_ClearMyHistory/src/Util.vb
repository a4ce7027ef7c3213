Option Strict On 

#Region "Imports Statements"
Imports System.Security.Permissions
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports Microsoft.Win32
#End Region

Public Delegate Sub DelegateFinishProgress()
Public Delegate Sub DelegateUpdateFormUI(ByVal Msg As String, ByVal UpdateProgress As Boolean, ByVal Value As Integer, ByVal Addvalue As Boolean)

''' <summary>
''' Helpers that clear history by deleting registry values, files and the recycle bin contents.
''' Most failures on single items are swallowed, so a run continues past locked or missing
''' entries.
''' </summary>
Public Class Util
    'defined to empty recycle bin
    Public Const SHERB_NOCONFIRMATION As Integer = &H1
    Public Const SHERB_NOPROGRESSUI As Integer = &H2
    Public Const SHERB_NOSOUND As Integer = &H4

    ''' <summary>
    ''' Holds two 32-bit halves of a 64-bit count, as the structure layout requires. The full
    ''' value is HighPart * 2^32 plus LowPart read as unsigned: HighPart 1 and LowPart 0 mean
    ''' 4,294,967,296.
    ''' </summary>
    Structure myLong64
        Dim LowPart As Integer
        Dim HighPart As Integer
    End Structure

    Structure SHQUERYRBINFO
        Public cbSize As Integer
        Public i64NumItems As myLong64
        Public i64Size As myLong64
    End Structure

    Delegate Sub DisplayDetailsEventHandler(ByVal strFileName As String)

#Region "PInvokes"

    <DllImport("KERNEL32.DLL", EntryPoint:="DeleteFile", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function DeleteFile(ByVal FileName As String) As Boolean
    End Function

    <DllImport("KERNEL32.DLL", EntryPoint:="CloseHandle", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function CloseHandle( _
       ByVal FileName As String) As Boolean
    End Function

    Private Declare Auto Sub SHAddToRecentDocs Lib "shell32.dll" (ByVal uFlags As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal pv As String)

    Private Declare Auto Function SHEmptyRecycleBin Lib "shell32.dll" Alias "SHEmptyRecycleBinA" (ByVal hwnd As IntPtr, <MarshalAs(UnmanagedType.LPTStr)> ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer

    Private Declare Auto Function SHQueryRecycleBin Lib "shell32" Alias "SHQueryRecycleBinA" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO) As Integer

    Private Declare Auto Function SHUpdateRecycleBinIcon Lib "shell32.dll" () As Integer

#End Region

#Region "Clearing History Methods"
    ''' <summary>
    ''' Sets if the application will run on startup.
    ''' </summary>
    ''' <param name="blnSet">True: Run on startup
    ''' False: Does not run on startup</param>
    Public Shared Sub RunOnStartup(ByVal blnSet As Boolean)
        Dim rkeyRun As RegistryKey
        Dim strSubkey As String
        Dim strAppName As String
        Dim strAppPath As String
        Dim i As Integer
        Dim exists As Boolean = False

        strSubkey = "Software\Microsoft\Windows\CurrentVersion\Run"
        rkeyRun = Registry.CurrentUser.OpenSubKey(strSubkey, True)
        strAppName = Application.ProductName
        strAppPath = Application.ExecutablePath
        ' The logon command line passes "Auto" as an argument to the executable.
        strAppPath = strAppPath & " Auto"

        ' Without the per-user Run key nothing is written or removed.
        If Not rkeyRun Is Nothing Then
            Dim strValues() As String = rkeyRun.GetValueNames
            For i = 0 To UBound(strValues)
                If strValues(i) = strAppName Then
                    exists = True
                    Exit For
                End If
            Next

            ' The old entry is always removed first. False therefore only removes it, and True
            ' writes it fresh with the current executable path.
            If exists Then rkeyRun.DeleteValue(strAppName)
            If blnSet Then rkeyRun.SetValue(strAppName, strAppPath)
            rkeyRun.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets a file to blank.
    ''' </summary>
    ''' <param name="path">Path of file.</param>
    Public Shared Sub MakeEmptyFile(ByVal path As String)
        ' Opening a StreamWriter on the path creates the file or truncates an existing one, so
        ' the file is zero length once closed.
        Dim sw As New StreamWriter(path)
        Try
            sw.Write("")
        Catch ex As Exception
            sw.Close()
        Finally
            sw.Close()
        End Try
    End Sub

    Public Sub DeleteOpenSaveMRU()
        ' Clears the Explorer Open/Save history kept under OpenSaveMRU
        Try
            ' Removes the whole OpenSaveMRU key with its subkeys. DeleteSubKeyTree throws when
            ' the key is absent, and that case is ignored.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Delete run history
    ''' </summary>
    Public Sub DeleteRunHistory()
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\windows\currentversion\explorer\runMRU\*")
    End Sub

    ''' <summary>
    ''' Clears the MSN Toolbar search history
    ''' </summary>
    Public Sub ClearMSNToolBar()
        DeleteRegistryValues("HKEY_CURRENT_USER\Software\AppDataLow\Software\Microsoft\MSN\Toolbar\versionindependent\msntb\SearchHistory\*")
    End Sub

    ''' <summary>
    ''' Delete registry values.
    ''' </summary>
    ''' <param name="strValue">Key's path to delete.</param>
    Private Sub DeleteRegistryValues(ByVal strValue As String)
        Dim rkey As RegistryKey = Nothing
        Dim i As Integer
        Dim strHive As String
        Dim strSubkey As String
        Dim strKey As String
        ' Splits a path of the form hive\subkey\value. For
        ' "HKEY_CURRENT_USER\software\microsoft\search assistant\acmru\*", strHive is
        ' "HKEY_CURRENT_USER", strSubkey is "software\microsoft\search assistant\acmru" and
        ' strKey is "*". InStr and InStrRev are 1-based, so subtracting 1 gives the 0-based
        ' index of the backslash.
        strHive = strValue.Substring(0, InStr(strValue, "\") - 1)
        strSubkey = strValue.Substring(Trim(strHive).Length + 1)
        ' The path needs at least two backslashes. With fewer, InStrRev returns 0, Substring
        ' gets a length of -1 and throws.
        strSubkey = strSubkey.Substring(0, InStrRev(strSubkey, "\") - 1)
        ' Substring at the 1-based position of the last backslash starts just after that
        ' backslash in 0-based terms.
        strKey = strValue.Substring(InStrRev(strValue, "\"))

        ' The hive match is case-insensitive. An unknown hive or a missing subkey leaves rkey
        ' Nothing, and nothing is deleted.
        Select Case strHive.ToUpper
            Case "HKEY_CLASSES_ROOT"
                rkey = Registry.ClassesRoot.OpenSubKey(strSubkey, True)
            Case "HKEY_CURRENT_USER"
                rkey = Registry.CurrentUser.OpenSubKey(strSubkey, True)
            Case "HKEY_LOCAL_MACHINE"
                rkey = Registry.LocalMachine.OpenSubKey(strSubkey, True)
            Case "HKEY_USERS"
                rkey = Registry.Users.OpenSubKey(strSubkey, True)
            Case "HKEY_CURRENT_CONFIG"
                rkey = Registry.CurrentConfig.OpenSubKey(strSubkey, True)
        End Select


        If Not rkey Is Nothing Then
            ' "*" empties the key: first all its values, then all its subkeys with their
            ' trees. The key itself is kept. Any other name deletes only that one value.
            If Trim(strKey) = "*" Then
                Dim strValues() As String
                Dim strSubKeys() As String
                ' Blocks the calling thread for 2 seconds on every wildcard call, so
                ' ClearStreamMRU takes at least 4 seconds.
                Thread.Sleep(2000)
                strValues = rkey.GetValueNames
                ' An empty key gives an empty array, UBound returns -1 and the loop body never
                ' runs.
                For i = 0 To UBound(strValues)
                    ' A failure on one value is swallowed so the remaining values are still
                    ' tried.
                    Try
                        rkey.DeleteValue(strValues(i))
                    Catch ex As Exception
                    End Try
                Next

                strSubKeys = rkey.GetSubKeyNames
                For i = 0 To UBound(strSubKeys)
                    Try
                        rkey.DeleteSubKeyTree(strSubKeys(i))
                    Catch ex As Exception
                    End Try
                Next
            Else
                Try
                    ' Registry value names are case-insensitive, so lowercasing does not
                    ' change which value is matched.
                    rkey.DeleteValue(strKey.ToLower)
                Catch ex As Exception
                End Try
            End If
            rkey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Update registy values.
    ''' </summary>
    ''' <param name="strValue">Key's path to update</param>
    ''' <param name="value">Value</param>
    Private Sub UpdateRegistryValues(ByVal strValue As String, ByVal value As Object)
        Dim rkey As RegistryKey = Nothing
        Dim strHive As String
        Dim strSubkey As String
        Dim strKey As String
        strHive = strValue.Substring(0, InStr(strValue, "\") - 1)
        strSubkey = strValue.Substring(Trim(strHive).Length + 1)
        ' ClearPageFile passes a path ending in a backslash, so this keeps the whole
        ' "SYSTEM\...\Memory Management" key and strKey is empty.
        strSubkey = strSubkey.Substring(0, InStrRev(strSubkey, "\") - 1)
        strKey = strValue.Substring(InStrRev(strValue, "\"))

        Select Case strHive.ToUpper
            Case "HKEY_CLASSES_ROOT"
                rkey = Registry.ClassesRoot.OpenSubKey(strSubkey, True)
            Case "HKEY_CURRENT_USER"
                rkey = Registry.CurrentUser.OpenSubKey(strSubkey, True)
            Case "HKEY_LOCAL_MACHINE"
                rkey = Registry.LocalMachine.OpenSubKey(strSubkey, True)
            Case "HKEY_USERS"
                rkey = Registry.Users.OpenSubKey(strSubkey, True)
            Case "HKEY_CURRENT_CONFIG"
                rkey = Registry.CurrentConfig.OpenSubKey(strSubkey, True)
        End Select

        If Not rkey Is Nothing Then
            Try
                ' The value name is fixed here. SetValue picks the registry type from the
                ' runtime type of value: an Integer is stored as a DWORD and a String as a
                ' string.
                rkey.SetValue("ClearPageFileAtShutdown", value)
            Catch ex As Exception
            End Try
            rkey.Close()
        End If
    End Sub


    ''' <summary>
    ''' Removes recently used files from Start Menu
    ''' </summary>
    Public Sub DeleteRecentDocs()
        Dim strPath As String = Nothing
        ' Flag 2 means the second argument is a path. Passing Nothing as that path clears the
        ' whole recent documents list instead of adding an entry.
        SHAddToRecentDocs(2, strPath)
    End Sub


    ''' <summary>
    ''' Delete the temporal files.
    ''' </summary>
    Public Sub DeleteTempFiles()
        ' The per-user temp folder is cleared first, then the Windows Temp folder.
        DeleteFilesFolders(System.IO.Path.GetTempPath())
        'GetTempPath returns ...\Documents and Settings\<username>\Local Settings\Temp\
        'Windows Explorer directs you to ...\WINNT\Temp
        Dim strTemp As String
        strTemp = Environment.GetFolderPath(Environment.SpecialFolder.System)
        ' Takes the parent of the system folder and appends Temp. For example,
        ' "C:\Windows\system32" keeps "C:\Windows\" and becomes "C:\Windows\Temp".
        strTemp = strTemp.Substring(0, InStrRev(strTemp, "\")) & "Temp"
        DeleteFilesFolders(strTemp)
    End Sub

    ''' <summary>
    ''' Deletes files and folders recursively.
    ''' </summary>
    ''' <param name="strSourcePath">Path that will be deleted.</param>
    Private Sub DeleteFilesFolders(ByVal strSourcePath As String)
        Dim di As DirectoryInfo
        Dim dirs() As DirectoryInfo
        Dim files() As FileInfo
        Dim atts As FileAttributes = Nothing
        Dim attsfile As FileAttributes = Nothing
        Dim f As FileInfo = Nothing
        ' Only the contents of a folder are removed; the folder passed in stays. A path that
        ' is not a folder is treated as a single file.
        di = New DirectoryInfo(strSourcePath)
        If Not di.Exists Then
            Try
                f = New FileInfo(strSourcePath)
                If f.Exists Then
                    atts = f.Attributes
                    ' Read-only, hidden or system attributes can make Delete fail, so they are
                    ' cleared first and put back if the delete throws.
                    f.Attributes = FileAttributes.Normal
                    f.Delete()
                End If
            Catch ex As Exception
                f.Attributes = atts
            End Try
        Else
            dirs = di.GetDirectories
            For Each fi As DirectoryInfo In dirs
                Try
                    attsfile = fi.Attributes
                    fi.Attributes = FileAttributes.Normal
                    ' Empties the subfolder depth first, then deletes it with whatever is
                    ' left. If a file is in use, the delete throws, the subfolder is kept and
                    ' the loop moves on.
                    DeleteFilesFolders(strSourcePath & "\" & fi.ToString)
                    fi.Delete(True)
                Catch ex As Exception
                    fi.Attributes = attsfile
                End Try
            Next
            files = di.GetFiles
            For Each f In files
                Try
                    atts = f.Attributes
                    f.Attributes = FileAttributes.Normal
                    f.Delete()
                Catch ex As Exception
                    f.Attributes = atts
                End Try
            Next
        End If
    End Sub


    ''' <summary>
    ''' Clear the autocomplete history
    ''' </summary>
    Public Sub DeleteAutoComplete()
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\internet explorer\typedurls\*")
    End Sub


    ''' <summary>
    ''' Clears the Find Files/Folders list
    ''' </summary>
    Public Sub DeleteFindSearchHistory()
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\search assistant\acmru\*")
    End Sub

    ''' <summary>
    ''' Clears the Open/Save File List
    ''' </summary>
    Public Sub ClearOpenSaveFileList()
        DeleteOpenSaveMRU()
    End Sub

    ''' <summary>
    ''' Clears MRU List in Windows
    ''' </summary>
    Public Sub ClearStreamMRU()
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\windows\currentversion\explorer\StreamMRU\*")
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\windows\currentversion\explorer\Streams\*")
    End Sub

    ''' <summary>
    ''' Clear Find computer history
    ''' </summary>
    Public Sub ClearFindComputer()
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\windows\currentversion\explorer\FindComputerMRU\*")
    End Sub


    ''' <summary>
    ''' Clear start menu
    ''' </summary>
    Public Sub ClearStartMenuItems()
        DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\windows\currentversion\explorer\UserAssist\*")
    End Sub

    ''' <summary>
    ''' Clears the Media Player Recent File List
    ''' </summary>
    Public Sub ClearMediaPlayerItems()
        DeleteRegistryValues("HKEY_CURRENT_USER\Software\Microsoft\MediaPlayer\Player\RecentFileList\*")
    End Sub

    ''' <summary>
    ''' Clear excel recent files
    ''' </summary>
    Public Sub ClearExcelRecentFiles()
        ' Only Office 9.0 to 12.0 are handled; any other result clears nothing. From 12.0 the
        ' list sits under "File MRU" instead of "recent files".
        Select Case CheckVersion.iCheck_Office_Version_Installed("excel")
            Case "9.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\9.0\excel\recent files\*")
            Case "10.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\10.0\excel\recent files\*")
            Case "11.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\11.0\excel\recent files\*")
            Case "12.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\12.0\excel\File MRU\*")
        End Select
    End Sub

    ''' <summary>
    ''' Clear word recent files
    ''' </summary>
    Public Sub ClearWordRecentFiles()
        Select Case CheckVersion.iCheck_Office_Version_Installed("word")
            Case "9.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\Software\Microsoft\Office\9.0\Word\Data\*")
            Case "10.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\Software\Microsoft\Office\10.0\Word\Data\*")
            Case "11.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\Software\Microsoft\Office\11.0\Word\Data\*")
            Case "12.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Word\File MRU\*")
        End Select
    End Sub

    ''' <summary>
    ''' Clear recent files
    ''' </summary>
    Public Sub ClearPowerRecentFiles()
        Select Case CheckVersion.iCheck_Office_Version_Installed("powerpoint")
            Case "9.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\9.0\PowerPoint\recent files\*")
            Case "10.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\10.0\PowerPoint\recent files\*")
            Case "11.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\11.0\PowerPoint\recent files\*")
            Case "12.0"
                DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\office\12.0\PowerPoint\File MRU\*")
        End Select
    End Sub

    ''' <summary>
    ''' Clears the Paint Recents Files
    ''' </summary>
    Public Sub ClearPaintFiles()
        DeleteRegistryValues("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Applets\Paint\Recent File List\*")
    End Sub

    ''' <summary>
    ''' Clears the Page File at Shutdown
    ''' </summary>
    ''' <param name="value">Value to update.</param>
    Public Sub ClearPageFile(ByVal value As Object)
        UpdateRegistryValues("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\Session Manager\Memory Management\", value)
    End Sub

    ''' <summary>
    ''' Empty the recycle bin.
    ''' </summary>
    ''' <param name="intHandle">Handle</param>
    Public Sub EmptyRecycleBin(ByVal intHandle As IntPtr)
        Dim strPath As String
        Dim RBI As SHQUERYRBINFO = Nothing

        RBI.cbSize = Len(RBI)
        strPath = Nothing
        ' A Nothing root path empties the recycle bins of all drives. Only
        ' SHERB_NOCONFIRMATION is passed, so the progress UI and sound stay on. The flags
        ' combine with Or.
        SHEmptyRecycleBin(intHandle, strPath, SHERB_NOCONFIRMATION)
        ' Refreshes the recycle bin icon so the desktop shows it as empty.
        SHUpdateRecycleBinIcon()
    End Sub

#End Region

#Region "Service API"
    '*************************************************************
    'API service calls
    '**************************************************************

    ' controlManager = OpenSCManager
    <DllImport("advapi32.dll", EntryPoint:="OpenSCManager")> _
    Public Shared Function OpenSCManager( _
    ByVal lpMachineName As String, _
    ByVal lpSCDB As String, _
    ByVal scParameter As Integer) As IntPtr
    End Function

    ' svcHandle = CreateService
    <DllImport("Advapi32.dll", EntryPoint:="CreateService")> _
    Public Shared Function CreateService( _
    ByVal SC_HANDLE As IntPtr, _
    ByVal lpSvcName As String, _
    ByVal lpDisplayName As String, _
    ByVal dwDesiredAccess As Integer, _
    ByVal dwServiceType As Integer, _
    ByVal dwStartType As Integer, _
    ByVal dwErrorControl As Integer, _
    ByVal lpPathName As String, _
    ByVal lpLoadOrderGroup As String, _
    ByVal lpdwTagId As Integer, _
    ByVal lpDependencies As String, _
    ByVal lpServiceStartName As String, _
    ByVal lpPassword As String) As IntPtr
    End Function

    ' CloseServiceHandle
    <DllImport("advapi32.dll", EntryPoint:="CloseServiceHandle")> _
    Public Shared Sub CloseServiceHandle(ByVal SCHANDLE As IntPtr)
    End Sub

    ' StartService
    <DllImport("advapi32.dll", EntryPoint:="StartService")> _
    Public Shared Function StartService _
    (ByVal SVHANDLE As IntPtr, ByVal dwNumServiceArgs As Integer, _
    ByVal lpServiceArgVectors As String) As Integer
    End Function

    <DllImport("advapi32.dll", EntryPoint:="OpenService", SetLastError:=True)> _
    Public Shared Function OpenService( _
                 ByVal SCHANDLE As IntPtr, _
                 ByVal lpSvcName As String, _
                ByVal dwNumServiceArgs As Int32) As IntPtr
    End Function

    <DllImport("advapi32.dll", EntryPoint:="DeleteService")> _
    Public Shared Function DeleteService(ByVal SVHANDLE As IntPtr) As Int32
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetLastError")> _
    Public Shared Function GetLastError() As Integer
    End Function

#End Region

    ''' <summary>
    ''' Creates an auto-start service in its own process, then starts it. With no start name
    ''' given, it runs as LocalSystem.
    ''' </summary>
    Public Function InstallService(ByVal svcPath As String, ByVal svcName As String, ByVal svcDispName As String) As Boolean

        ' svcControlManager constant
        Dim SC_MANAGER_CREATE_SERVICE As Integer = &H2
        ' service type and error control
        Dim SERVICE_WIN32_OWN_PROCESS As Integer = &H10
        Dim SERVICE_ERROR_NORMAL As Integer = &H1
        ' svcControl constants
        Dim STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
        Dim SERVICE_QUERY_CONFIG As Integer = &H1
        Dim SERVICE_CHANGE_CONFIG As Integer = &H2
        Dim SERVICE_QUERY_STATUS As Integer = &H4
        Dim SERVICE_ENUMERATE_DEPENDENTS As Integer = &H8
        Dim SERVICE_START As Integer = &H10
        Dim SERVICE_STOP As Integer = &H20
        Dim SERVICE_PAUSE_CONTINUE As Integer = &H40
        Dim SERVICE_INTERROGATE As Integer = &H80
        Dim SERVICE_USER_DEFINED_CONTROL As Integer = &H100

        Dim intControlRights As Integer
        Dim intStartType As Integer
        Dim intErrorOccured As Integer

        Dim scmHandle As IntPtr  ' API service controlManager object
        Dim svcHandle As IntPtr  ' API Service object to be created

        ' Setting the access (control) rights for the service being created to "read-only" will not prevent
        ' an installation of service. It should be set to full access to adjust each control parameter of the service.

        intControlRights = STANDARD_RIGHTS_REQUIRED Or SERVICE_QUERY_CONFIG Or SERVICE_CHANGE_CONFIG _
                        Or SERVICE_QUERY_STATUS Or SERVICE_ENUMERATE_DEPENDENTS Or SERVICE_START _
                        Or SERVICE_STOP Or SERVICE_PAUSE_CONTINUE Or SERVICE_INTERROGATE Or SERVICE_USER_DEFINED_CONTROL

        intStartType = 2 ' auto start

        Try

            ' The control manager must be opened initially to allow any access to system services.
            scmHandle = OpenSCManager(Nothing, Nothing, SC_MANAGER_CREATE_SERVICE)

            ' A zero handle means the call failed.
            If scmHandle.ToInt32 <> 0 Then

                svcHandle = CreateService(scmHandle, svcName, svcDispName, intControlRights, _
                                          SERVICE_WIN32_OWN_PROCESS, intStartType, SERVICE_ERROR_NORMAL, _
                                          svcPath, Nothing, 0, Nothing, Nothing, Nothing)

                If svcHandle.ToInt32 = 0 Then
                    ' service has not been successfully created
                    CloseServiceHandle(scmHandle)
                    Return False
                End If

                ' starting the service
                intErrorOccured = StartService(svcHandle, 0, Nothing)
                CloseServiceHandle(svcHandle)
                CloseServiceHandle(scmHandle)

                ' intErrorOccured should be greater than zero.
                If intErrorOccured = 0 Then
                    Return False
                End If

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the control manager or the service cannot be opened, or when
    ''' DeleteService fails.
    ''' </summary>
    Public Function UnInstallService(ByVal svcName As String) As Boolean

        Dim GENERIC_WRITE As Integer = &H40000000

        Dim scmHandle As IntPtr  ' API service controlManager object

        scmHandle = OpenSCManager(Nothing, Nothing, GENERIC_WRITE)

        If scmHandle.ToInt32 = 0 Then
            Return False
        End If

        Dim svcRights As Int32
        ' DELETE access is what DeleteService needs on the service handle.
        svcRights = &H10000 ' delete access

        Dim svcHandle As IntPtr  ' API Service object 
        svcHandle = OpenService(scmHandle, svcName, svcRights)
        If Not svcHandle.ToInt32 = 0 Then

            ' DeleteService only marks the service for deletion. A running service is removed
            ' after it stops and its handles are closed.
            Dim retval As Integer = DeleteService(svcHandle)
            CloseServiceHandle(svcHandle)
            If Not retval = 0 Then
                'everything has worked as expected...
                CloseServiceHandle(scmHandle)
                Return True
            Else
                CloseServiceHandle(scmHandle)
                Return False
            End If

        Else
            CloseServiceHandle(scmHandle)
            Return False
        End If
    End Function

End Class
