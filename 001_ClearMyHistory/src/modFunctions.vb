' Detects which Office version is registered for Excel, Word or PowerPoint, and declares the
' WinINet and kernel32 entry points and the cache-entry layout used to enumerate and delete cache
' entries and groups. CheckVersion reads the CurVer value under HKEY_CLASSES_ROOT and reduces its
' trailing number to a version string, where "0" means the key was not found or reading failed.
' API holds only declarations, and the buffers they fill are read through the
' INTERNET_CACHE_ENTRY_INFOA layout.
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

Public Class CheckVersion
    Const stTitle As String = "Tool"
    ''' <summary>
    ''' Only the lowercase names "excel", "word" and "powerpoint" select a key. The result is a
    ''' version string such as "12.0", or "0" when the key is missing or reading fails.
    ''' </summary>
    Public Shared Function iCheck_Office_Version_Installed(ByVal appName As String) As String
        Dim appCurVer As String = ""
        If appName = "excel" Then
            appCurVer = "Excel.Application\CurVer"
        ElseIf appName = "word" Then
            appCurVer = "Word.Application\CurVer"
        ElseIf appName = "powerpoint" Then
            appCurVer = "PowerPoint.Application\CurVer"
        End If
        Dim key As RegistryKey = Nothing
        Dim appId As String = String.Empty
        Dim appVersionNumber As String = "0"
        Try
            ' The key is opened read-only. A missing key means the application is not registered,
            ' so "0" is returned instead of an error.
            key = Registry.ClassesRoot.OpenSubKey(appCurVer, False)
            If key Is Nothing Then
                appVersionNumber = "0"
                Return appVersionNumber
            End If
            ' The unnamed default value holds the versioned ProgID, for example
            ' "Excel.Application.12".
            appId = key.GetValue("")

            ' The checks run in order on the trailing digits: an ending of "8" or "9" gives "9.0",
            ' and "12" gives "12.0". Any other ending, such as "14", falls to the last branch and
            ' yields "13.0".
            If System.Text.RegularExpressions.Regex.IsMatch(appId, "[8-9]$") Then
                appVersionNumber = "9.0"
                Return appVersionNumber
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(appId, "10$") Then
                appVersionNumber = "10.0"
                Return appVersionNumber
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(appId, "11$") Then
                appVersionNumber = "11.0"
                Return appVersionNumber
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(appId, "12$") Then
                appVersionNumber = "12.0"
                Return appVersionNumber
            Else
                appVersionNumber = "13.0" 'Trong truong hop len non
                Return appVersionNumber
            End If
        Catch er As Exception
            ' Failures are shown to the user and reported as "0", the same result as not
            ' installed.
            MessageBox.Show(er.Message)
            Return "0"
        Finally
            ' The Finally block closes the key on every path, including the early returns.
            If Not key Is Nothing Then
                key.Close()
            End If
        End Try
    End Function

End Class

Public Class API
    ''' <summary>
    ''' The A-suffixed aliases bind the ANSI exports, so strings in the cache buffers are
    ''' single-byte.
    ''' </summary>
    Public Declare Auto Function DeleteUrlCacheEntry Lib "wininet.dll" Alias "DeleteUrlCacheEntryA" _
         (ByVal lpszUrlName As IntPtr) As Boolean

    Public Declare Auto Function DeleteUrlCacheGroup Lib "wininet.dll" Alias "DeleteUrlCacheGroup" _
         (ByVal GroupId As Long, ByVal dwFlags As Integer, ByVal lpReserved As IntPtr) As Boolean

    ''' <summary>
    ''' The size argument is passed by reference. The call reads it as the buffer size and writes
    ''' back the size it needs when the buffer is too small.
    ''' </summary>
    Public Declare Auto Function FindFirstUrlCacheEntry Lib "wininet.dll" Alias "FindFirstUrlCacheEntryA" _
         (<MarshalAs(UnmanagedType.LPStr)> ByVal lpszUrlSearchPattern As String, ByVal lpFirstCacheEntryInfo As IntPtr, ByRef lpdwFirstCacheEntryInfoBufferSize As Integer) As IntPtr

    Public Declare Auto Function FindFirstUrlCacheGroup Lib "wininet.dll" Alias "FindFirstUrlCacheGroup" _
         (ByVal dwFlags As Integer, ByVal dwFilter As Integer, ByVal lpSearchCondition As IntPtr, ByVal dwSearchCondition As Integer, ByRef lpGroupId As Long, ByVal lpReserved As IntPtr) As IntPtr

    Public Declare Auto Function FindNextUrlCacheEntry Lib "wininet.dll" Alias "FindNextUrlCacheEntryA" _
         (ByVal hFind As IntPtr, ByVal lpNextCacheEntryInfo As IntPtr, ByRef lpdwNextCacheEntryInfoBufferSize As Integer) As Boolean

    Public Declare Auto Function FindNextUrlCacheGroup Lib "wininet.dll" Alias "FindNextUrlCacheGroup" _
         (ByVal hFind As IntPtr, ByRef lpGroupId As Long, ByVal lpReserved As IntPtr) As Boolean

    Public Declare Auto Function DeleteFile Lib "kernel32" _
         (ByVal lpFileName As String) As Boolean

    ''' <summary>
    ''' The explicit offsets place each pointer and DWORD at 4-byte steps, which matches the
    ''' structure only when IntPtr is 4 bytes. The 80-byte size fixes the marshalled length.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit, Size:=80)> _
    Public Structure INTERNET_CACHE_ENTRY_INFOA
        <FieldOffset(12)> Public CacheEntryType As UInteger
        ''' <summary>
        ''' dwExemptDelta and dwReserved both sit at offset 76, so they share the same storage.
        ''' </summary>
        <FieldOffset(76)> Public dwExemptDelta As UInteger
        <FieldOffset(68)> Public dwHeaderInfoSize As UInteger
        <FieldOffset(20)> Public dwHitRate As UInteger
        <FieldOffset(76)> Public dwReserved As UInteger
        <FieldOffset(28)> Public dwSizeHigh As UInteger
        <FieldOffset(24)> Public dwSizeLow As UInteger
        <FieldOffset(0)> Public dwStructSize As UInteger
        <FieldOffset(16)> Public dwUseCount As UInteger
        <FieldOffset(40)> Public ExpireTime As System.Runtime.InteropServices.ComTypes.FILETIME
        <FieldOffset(48)> Public LastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME
        <FieldOffset(32)> Public LastModifiedTime As System.Runtime.InteropServices.ComTypes.FILETIME
        <FieldOffset(56)> Public LastSyncTime As System.Runtime.InteropServices.ComTypes.FILETIME
        <FieldOffset(64)> Public lpHeaderInfo As IntPtr
        <FieldOffset(72)> Public lpszFileExtension As IntPtr
        <FieldOffset(8)> Public lpszLocalFileName As IntPtr
        <FieldOffset(4)> Public lpszSourceUrlName As IntPtr
    End Structure

End Class
