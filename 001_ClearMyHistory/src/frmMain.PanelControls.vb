Imports System.IO
Imports Microsoft.Win32


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ' Button that calls function to delete Internet Explorer cookies
    Public WithEvents btnIEDelCook As fsButton.fsButton


    ' Sets whether to delete Internet Explorer temporary internet files
    Public WithEvents chkIEDelTempIntFile As CheckBox


    ' Sets whether to delete Internet Explorer cookies
    Public WithEvents chkIEDelCook As CheckBox


    ' Sets whether to delete Internet Explorer stored passwords
    Public WithEvents chkIEDelStorPass As CheckBox


    'Settings Tab
    'Settings Panel
    Private WithEvents btnClearStartItems As fsButton.fsButton


    ' Button that calls the functions that hnadles clearing Find/Search
    Private WithEvents btnClearFindSearch As fsButton.fsButton


    ' Sets whether to delete Windows Run dialog history
    Public WithEvents chkWinRunHist As CheckBox


    ' Button that handles the functions that clears Open/Save history
    Private WithEvents btnClearOpenSave As fsButton.fsButton


    ' Sets whether to delete recent open/save history
    Public WithEvents chkRecentOpenSave As CheckBox


    ' Sets whether to delete windows start menu
    Public WithEvents chlStartMenu As CheckBox


    ' Sets whether delete windows file search
    Public WithEvents chkWinSearchFile As CheckBox


    ' Sets whether to delete the recently open document history
    Public WithEvents chkRecentDocs As CheckBox


    ' Button that calls functions that clears recent documents
    Private WithEvents btnRecentDoc As fsButton.fsButton


    ' Button that calls functions to clear run dialog
    Private WithEvents btnClearRun As fsButton.fsButton


    'Files

    Private WithEvents btnDelTemp As fsButton.fsButton
    
    ' Button that clears the clipboard


    Private WithEvents btnClearClip As fsButton.fsButton
    
    ' Sets whether to exmpty user temp folders


    Public WithEvents chkWinTempFolders As CheckBox


    ' Sets whether to delete page file
    Public WithEvents chkPageFile As CheckBox


    ' Sets whether to empty the recycle bin
    Public WithEvents chkEmptyRecyclebin As CheckBox


    ' Sets whether to clear the clip board
    Public WithEvents chkClearClipboard As CheckBox

    Private WithEvents btnClearRecycle As fsButton.fsButton


    'Schedule
    'Schedule Panel

    ''' <summary>
    ''' The schedule controls are declared WithEvents, so any method with a Handles clause on them
    ''' follows the field. Assigning a new control here moves those handlers to it and unhooks them
    ''' from the old one.
    ''' </summary>
    Private WithEvents groupBox2 As GroupBox
    Private WithEvents cbDaysOfWeek As ComboBox
    Private WithEvents dtHour As DateTimePicker
    Private WithEvents chkClearEveryDay As CheckBox
    Private WithEvents groupBox3 As GroupBox
    Private WithEvents label5 As Label
    Private WithEvents label6 As Label
    Private WithEvents dtEveryMinute As DateTimePicker
    Private WithEvents dtEveryHour As DateTimePicker
    Private WithEvents chkEveryHour As CheckBox

    'Internet Explorer Panel
    ''' <summary>
    ''' Private WithEvents means only this class can bind a Handles clause to the exit button.
    ''' </summary>
    Private WithEvents tsbExit As ToolStripButton

    'Firefox Panel

    Private WithEvents btnFireClrBrowHist As fsButton.fsButton
    Private WithEvents btnFireDelTempIntFile As fsButton.fsButton
    Private WithEvents btnFireDelStorPass As fsButton.fsButton
    ''' <summary>
    ''' The Firefox check boxes are Public, like the Internet Explorer ones, so code outside the
    ''' form can read which items are selected.
    ''' </summary>
    Public WithEvents chkFireClrBrowHist As CheckBox
    Public WithEvents btnFireDelCook As fsButton.fsButton
    Public WithEvents chkFireDelTempIntFile As CheckBox
    Public WithEvents chkFireDelCook As CheckBox
    Public WithEvents chkFireDelStorPass As CheckBox
    'Opera Panel

    Private WithEvents btnOperaClrBrowHist As fsButton.fsButton
    Private WithEvents btnOperaDelTempIntFile As fsButton.fsButton
    Private WithEvents btnOperaDelStorPass As fsButton.fsButton
    ''' <summary>
    ''' The Opera check boxes are Public, so their state can be read from outside the form.
    ''' </summary>
    Public WithEvents chkOperaClrBrowHist As CheckBox
    Private WithEvents btnOperaDelCook As fsButton.fsButton
    Public WithEvents chkOperaDelTempIntFile As CheckBox
    Public WithEvents chkOperaDelCook As CheckBox
    Public WithEvents chkOperaDelStorPass As CheckBox
    'Netscape Panel

    Private WithEvents btnNetClrBrowHist As fsButton.fsButton
    Private WithEvents btnNetDelTempIntFile As fsButton.fsButton
    Private WithEvents btnNetDelStorPass As fsButton.fsButton
    ''' <summary>
    ''' The Netscape check boxes are Public, so their state can be read from outside the form.
    ''' </summary>
    Public WithEvents chkNetClrBrowHist As CheckBox
    Private WithEvents btnNetDelCook As fsButton.fsButton
    Public WithEvents chkNetDelTempIntFile As CheckBox
    Public WithEvents chkNetDelCook As CheckBox
End Class
