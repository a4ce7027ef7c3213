' Declares the state of the main form: shared datasets, a path string, a tray notification icon, a
' shortcut bar with one pane per browser or area, a tab control with its pages and panels, option
' check boxes, status-strip items, a tray context menu and a system hotkey object. The class is
' Partial, so every part of frmMain shares these fields. Fields marked WithEvents let methods in
' any part handle their events through Handles clauses.
#Region " Imports "

Imports System
Imports System.Collections
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Data
Imports System.Data.SqlTypes
Imports Microsoft.Win32

Imports ClearHistoryLib
Imports xcore

Imports Microsoft  ' Microsoft Namespace functions
Imports Talterex.WinForms.Controls.ShortcutBarBase

Imports ClearMyHistory.CustomTabControl

#End Region

#Region " Main Form Class "

'****** Main Form ******
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Data "

    ' For later And Future Release

    ' Delay of ... for clearing task
    Private EveryHour As Integer

    ' Delay of ... for clearing task
    Private EveryMinute As Integer

    ''' <summary>
    ''' Shared, so one DataSet is common to every frmMain instance; it stays Nothing until some code
    ''' assigns it.
    ''' </summary>
    Public Shared dsXmlReadWrite As DataSet
    ''' <summary>
    ''' Also shared across instances; code reading it must expect Nothing until it has been set.
    ''' </summary>
    Public Shared dsSettings As DataSet

    Private appPath As String

    ''' <summary>
    ''' WithEvents lets the tray icon's click and mouse events be handled with Handles clauses in
    ''' this class.
    ''' </summary>
    Private WithEvents niCoverMyTracks As System.Windows.Forms.NotifyIcon

#End Region

#Region " The Rest Of Listing as to How and What You Can Add On To It When You Update This code! "

    ''' <summary>
    ''' Public delegate field, so code outside the form can assign or invoke it; it is Nothing until
    ''' assigned.
    ''' </summary>
    Public UIdelegate As DelegateUpdateFormUI

    ''' <summary>
    ''' WithEvents lets the bar's events be handled in this class.
    ''' </summary>
    Friend WithEvents sideBarMenu As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBar

    ''' <summary>
    ''' Each pane is its own WithEvents field, so each one's events can be handled separately.
    ''' </summary>
    Friend WithEvents sbpIE As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents sbpFirefox As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents sbpOpera As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents sbpNetscape As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents sbpWindows As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbMaxthon As System.Windows.Forms.RadioButton
    Friend WithEvents rbMSNExplorer As System.Windows.Forms.RadioButton
    Friend WithEvents rbIE As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' These buttons use the fsButton type rather than the standard Button and are Private, unlike
    ''' the Public check boxes.
    ''' </summary>
    Private WithEvents btnIEClrBrowHist As fsButton.fsButton
    Private WithEvents btnIEDelTempIntFile As fsButton.fsButton
    ''' <summary>
    ''' Public, so other classes can read or change this check box's state directly.
    ''' </summary>
    Public WithEvents chkDelHisDat As System.Windows.Forms.CheckBox
    Friend WithEvents lblIEDescription As System.Windows.Forms.Label
    Private WithEvents btnIEDelStorPass As fsButton.fsButton
    Public WithEvents chkIEClrBrowHist As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents panWinSettings As System.Windows.Forms.Panel
    Friend WithEvents panWinFiles As System.Windows.Forms.Panel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents panSchedule As System.Windows.Forms.Panel
    Friend WithEvents sbpWindowsFiles As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents panIE As System.Windows.Forms.Panel
    Friend WithEvents sbpSettings As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents sbpScheduler As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    ''' <summary>
    ''' ToolStrip items are not controls themselves, so updates from a worker thread must go through
    ''' the owning strip's Invoke.
    ''' </summary>
    Friend WithEvents pbCleanUp As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tslblMessage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslblProgress As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sbpAppHistory As Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents panFirefox As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents panOpera As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents panNetscape As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents panAppHistory As System.Windows.Forms.Panel
    Friend WithEvents panSettings As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Friend, so code anywhere in the same assembly can read or set their Checked state.
    ''' </summary>
    Friend WithEvents chkCloseNet As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseOpera As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseIE As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseGoogle As System.Windows.Forms.CheckBox
    Friend WithEvents chkCloseFire As System.Windows.Forms.CheckBox

    ' Delegate for Progress
    Public Progressdelegate As DelegateFinishProgress

    ' Track the Windows list

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Nothing here creates this SystemHotkey, so it is Nothing until constructed.
    ''' </summary>
    Private objClearAll As SystemHotkey

    ''' <summary>
    ''' Components added to this IContainer can be disposed together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Classic ContextMenu built from MenuItem entries; WithEvents allows each item's Click event
    ''' to be handled by name.
    ''' </summary>
    Friend WithEvents mnuTray As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBuy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnlock As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSepDemo As System.Windows.Forms.MenuItem
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblLoading As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCopyRight As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The field's type is CustomTabControl, imported from ClearMyHistory.CustomTabControl, rather
    ''' than the standard TabControl.
    ''' </summary>
    Friend WithEvents tcPages As CustomTabControl
    Friend WithEvents tpIE As System.Windows.Forms.TabPage
    Friend WithEvents tpFireFox As System.Windows.Forms.TabPage
    Friend WithEvents tpOpera As System.Windows.Forms.TabPage
    Friend WithEvents tpNetscape As System.Windows.Forms.TabPage
    Friend WithEvents tpWindows As System.Windows.Forms.TabPage
    Friend WithEvents tpApplications As System.Windows.Forms.TabPage
    Friend WithEvents tpSettings As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents myTitleBar As gdtitle.gdTitleBar

#End Region

    ''' <summary>
    ''' Int32 holds at most 2,147,483,647 milliseconds, about 24.8 days, so a longer span would
    ''' overflow this field.
    ''' </summary>
    Private totalMilliSeconds As Integer

#End Region

End Class

#End Region
