Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuTray = New System.Windows.Forms.ContextMenu
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuBuy = New System.Windows.Forms.MenuItem
        Me.mnuUnlock = New System.Windows.Forms.MenuItem
        Me.mnuSepDemo = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.myTitleBar = New gdtitle.gdTitleBar
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsNotifyIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Settings = New System.Windows.Forms.ToolStripMenuItem
        Me.Restore = New System.Windows.Forms.ToolStripMenuItem
        Me.tsExit = New System.Windows.Forms.ToolStripMenuItem
        Me.tmScheduler = New System.Windows.Forms.Timer(Me.components)
        Me.tmClearAll = New System.Windows.Forms.Timer(Me.components)
        Me.lblLoading = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblCopyRight = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsMainBar = New System.Windows.Forms.ToolStrip
        Me.tsbtnClearAll = New System.Windows.Forms.ToolStripButton
        Me.tsbtnCheckAll = New System.Windows.Forms.ToolStripButton
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton
        Me.tsbExit = New System.Windows.Forms.ToolStripButton
        Me.tsbtnUnlock = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.pbCleanUp = New System.Windows.Forms.ToolStripProgressBar
        Me.tslblProgress = New System.Windows.Forms.ToolStripLabel
        Me.tslblMessage = New System.Windows.Forms.ToolStripLabel
        Me.niCoverMyTracks = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.sideBarMenu = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBar
        Me.sbpIE = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpFirefox = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpOpera = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpNetscape = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpWindows = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpWindowsFiles = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpAppHistory = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpSettings = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.sbpScheduler = New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane
        Me.Label7 = New System.Windows.Forms.Label
        Me.tcPages = New ClearMyHistory.CustomTabControl
        Me.tpIE = New System.Windows.Forms.TabPage
        Me.panIE = New System.Windows.Forms.Panel
        Me.btnIEClrBrowHist = New fsButton.fsButton
        Me.btnIEDelTempIntFile = New fsButton.fsButton
        Me.chkDelHisDat = New System.Windows.Forms.CheckBox
        Me.lblIEDescription = New System.Windows.Forms.Label
        Me.btnIEDelStorPass = New fsButton.fsButton
        Me.chkIEClrBrowHist = New System.Windows.Forms.CheckBox
        Me.btnIEDelCook = New fsButton.fsButton
        Me.chkIEDelTempIntFile = New System.Windows.Forms.CheckBox
        Me.chkIEDelCook = New System.Windows.Forms.CheckBox
        Me.chkIEDelStorPass = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rbMaxthon = New System.Windows.Forms.RadioButton
        Me.rbMSNExplorer = New System.Windows.Forms.RadioButton
        Me.rbIE = New System.Windows.Forms.RadioButton
        Me.tpFireFox = New System.Windows.Forms.TabPage
        Me.panFirefox = New System.Windows.Forms.Panel
        Me.btnFireClrBrowHist = New fsButton.fsButton
        Me.btnFireDelTempIntFile = New fsButton.fsButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnFireDelStorPass = New fsButton.fsButton
        Me.chkFireClrBrowHist = New System.Windows.Forms.CheckBox
        Me.btnFireDelCook = New fsButton.fsButton
        Me.chkFireDelTempIntFile = New System.Windows.Forms.CheckBox
        Me.chkFireDelCook = New System.Windows.Forms.CheckBox
        Me.chkFireDelStorPass = New System.Windows.Forms.CheckBox
        Me.tpOpera = New System.Windows.Forms.TabPage
        Me.panOpera = New System.Windows.Forms.Panel
        Me.btnOperaClrBrowHist = New fsButton.fsButton
        Me.btnOperaDelTempIntFile = New fsButton.fsButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnOperaDelStorPass = New fsButton.fsButton
        Me.chkOperaClrBrowHist = New System.Windows.Forms.CheckBox
        Me.btnOperaDelCook = New fsButton.fsButton
        Me.chkOperaDelTempIntFile = New System.Windows.Forms.CheckBox
        Me.chkOperaDelCook = New System.Windows.Forms.CheckBox
        Me.chkOperaDelStorPass = New System.Windows.Forms.CheckBox
        Me.tpNetscape = New System.Windows.Forms.TabPage
        Me.panNetscape = New System.Windows.Forms.Panel
        Me.btnNetClrBrowHist = New fsButton.fsButton
        Me.btnNetDelTempIntFile = New fsButton.fsButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnNetDelStorPass = New fsButton.fsButton
        Me.chkNetClrBrowHist = New System.Windows.Forms.CheckBox
        Me.btnNetDelCook = New fsButton.fsButton
        Me.chkNetDelTempIntFile = New System.Windows.Forms.CheckBox
        Me.chkNetDelCook = New System.Windows.Forms.CheckBox
        Me.chkNetDelStorPass = New System.Windows.Forms.CheckBox
        Me.tpWindows = New System.Windows.Forms.TabPage
        Me.panWinSettings = New System.Windows.Forms.Panel
        Me.btnClearStartItems = New fsButton.fsButton
        Me.btnClearFindSearch = New fsButton.fsButton
        Me.chkWinRunHist = New System.Windows.Forms.CheckBox
        Me.btnClearOpenSave = New fsButton.fsButton
        Me.chkRecentOpenSave = New System.Windows.Forms.CheckBox
        Me.chlStartMenu = New System.Windows.Forms.CheckBox
        Me.chkWinSearchFile = New System.Windows.Forms.CheckBox
        Me.chkRecentDocs = New System.Windows.Forms.CheckBox
        Me.btnRecentDoc = New fsButton.fsButton
        Me.btnClearRun = New fsButton.fsButton
        Me.tpApplications = New System.Windows.Forms.TabPage
        Me.panAppHistory = New System.Windows.Forms.Panel
        Me.btnClearGoogle = New fsButton.fsButton
        Me.btnClearToolbar = New fsButton.fsButton
        Me.btnMediaPlayer = New fsButton.fsButton
        Me.btnClearOffice = New fsButton.fsButton
        Me.chkClearGoogle = New System.Windows.Forms.CheckBox
        Me.chkClearMedia = New System.Windows.Forms.CheckBox
        Me.chkClearOffice = New System.Windows.Forms.CheckBox
        Me.chkClearToolBar = New System.Windows.Forms.CheckBox
        Me.tpSettings = New System.Windows.Forms.TabPage
        Me.panSettings = New System.Windows.Forms.Panel
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.chkCloseGoogle = New System.Windows.Forms.CheckBox
        Me.chkCloseNet = New System.Windows.Forms.CheckBox
        Me.chkCloseOpera = New System.Windows.Forms.CheckBox
        Me.chkCloseIE = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.label4 = New System.Windows.Forms.Label
        Me.cbShortCut = New System.Windows.Forms.ComboBox
        Me.chkStartUp = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.panWinFiles = New System.Windows.Forms.Panel
        Me.btnDelTemp = New fsButton.fsButton
        Me.btnClearClip = New fsButton.fsButton
        Me.chkWinTempFolders = New System.Windows.Forms.CheckBox
        Me.chkPageFile = New System.Windows.Forms.CheckBox
        Me.chkEmptyRecyclebin = New System.Windows.Forms.CheckBox
        Me.chkClearClipboard = New System.Windows.Forms.CheckBox
        Me.btnClearRecycle = New fsButton.fsButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.panSchedule = New System.Windows.Forms.Panel
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.cbDaysOfWeek = New System.Windows.Forms.ComboBox
        Me.dtHour = New System.Windows.Forms.DateTimePicker
        Me.chkClearEveryDay = New System.Windows.Forms.CheckBox
        Me.groupBox3 = New System.Windows.Forms.GroupBox
        Me.label5 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.dtEveryMinute = New System.Windows.Forms.DateTimePicker
        Me.dtEveryHour = New System.Windows.Forms.DateTimePicker
        Me.chkEveryHour = New System.Windows.Forms.CheckBox
        Me.chkCloseFire = New System.Windows.Forms.CheckBox
        Me.cmsNotifyIcon.SuspendLayout()
        Me.tsMainBar.SuspendLayout()
        CType(Me.sideBarMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sideBarMenu.SuspendLayout()
        Me.tcPages.SuspendLayout()
        Me.tpIE.SuspendLayout()
        Me.panIE.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tpFireFox.SuspendLayout()
        Me.panFirefox.SuspendLayout()
        Me.tpOpera.SuspendLayout()
        Me.panOpera.SuspendLayout()
        Me.tpNetscape.SuspendLayout()
        Me.panNetscape.SuspendLayout()
        Me.tpWindows.SuspendLayout()
        Me.panWinSettings.SuspendLayout()
        Me.tpApplications.SuspendLayout()
        Me.panAppHistory.SuspendLayout()
        Me.tpSettings.SuspendLayout()
        Me.panSettings.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panWinFiles.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.panSchedule.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuTray
        '
        Me.mnuTray.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpen, Me.MenuItem2, Me.mnuBuy, Me.mnuUnlock, Me.mnuSepDemo, Me.mnuAbout, Me.mnuExit})
        '
        'mnuOpen
        '
        Me.mnuOpen.DefaultItem = True
        Me.mnuOpen.Index = 0
        Me.mnuOpen.Text = "Open..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'mnuBuy
        '
        Me.mnuBuy.Index = 2
        Me.mnuBuy.Text = "&Buy Now!"
        '
        'mnuUnlock
        '
        Me.mnuUnlock.Index = 3
        Me.mnuUnlock.Text = "Unlock"
        '
        'mnuSepDemo
        '
        Me.mnuSepDemo.Index = 4
        Me.mnuSepDemo.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 5
        Me.mnuAbout.Text = "About..."
        '
        'mnuExit
        '
        Me.mnuExit.Index = 6
        Me.mnuExit.Text = "E&xit"
        '
        'ttMain
        '
        Me.ttMain.AutoPopDelay = 10000
        Me.ttMain.InitialDelay = 500
        Me.ttMain.ReshowDelay = 100
        '
        'myTitleBar
        '
        Me.myTitleBar.CaptionTitleImage = CType(resources.GetObject("myTitleBar.CaptionTitleImage"), System.Drawing.Image)
        Me.myTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.myTitleBar.Location = New System.Drawing.Point(0, 0)
        Me.myTitleBar.Name = "myTitleBar"
        Me.myTitleBar.Size = New System.Drawing.Size(633, 24)
        Me.myTitleBar.TabIndex = 41
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 41)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 41)
        '
        'cmsNotifyIcon
        '
        Me.cmsNotifyIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Settings, Me.Restore, Me.tsExit})
        Me.cmsNotifyIcon.Name = "cmsNotifyIcon"
        Me.cmsNotifyIcon.Size = New System.Drawing.Size(125, 70)
        '
        'Settings
        '
        Me.Settings.Name = "Settings"
        Me.Settings.Size = New System.Drawing.Size(124, 22)
        Me.Settings.Text = "Settings"
        '
        'Restore
        '
        Me.Restore.Name = "Restore"
        Me.Restore.Size = New System.Drawing.Size(124, 22)
        Me.Restore.Text = "Restore"
        '
        'tsExit
        '
        Me.tsExit.Name = "tsExit"
        Me.tsExit.Size = New System.Drawing.Size(124, 22)
        Me.tsExit.Text = "Exit"
        '
        'tmScheduler
        '
        Me.tmScheduler.Interval = 1000
        '
        'tmClearAll
        '
        Me.tmClearAll.Enabled = True
        Me.tmClearAll.Interval = 60000
        '
        'lblLoading
        '
        Me.lblLoading.AutoSize = False
        Me.lblLoading.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblLoading.Image = My.Resources.Resources.Progress
        Me.lblLoading.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(17, 17)
        Me.lblLoading.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(105, 17)
        Me.lblStatus.Text = "Application Ready..."
        '
        'lblCopyRight
        '
        Me.lblCopyRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.lblCopyRight.ForeColor = System.Drawing.Color.Gray
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.Size = New System.Drawing.Size(678, 17)
        Me.lblCopyRight.Spring = True
        Me.lblCopyRight.Text = "Copyright © 2008 Example Software, Inc. All Rights Reserved."
        '
        'tsMainBar
        '
        Me.tsMainBar.AutoSize = False
        Me.tsMainBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnClearAll, Me.tsbtnCheckAll, Me.tsbtnSave, Me.tsbExit, Me.tsbtnUnlock, Me.ToolStripSeparator4, Me.pbCleanUp, Me.tslblProgress, Me.tslblMessage})
        Me.tsMainBar.Location = New System.Drawing.Point(0, 24)
        Me.tsMainBar.Name = "tsMainBar"
        Me.tsMainBar.Size = New System.Drawing.Size(633, 42)
        Me.tsMainBar.TabIndex = 46
        Me.tsMainBar.Text = "toolStrip1"
        '
        'tsbtnClearAll
        '
        Me.tsbtnClearAll.Image = My.Resources.Resources.ClearAll
        Me.tsbtnClearAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnClearAll.Name = "tsbtnClearAll"
        Me.tsbtnClearAll.Size = New System.Drawing.Size(122, 39)
        Me.tsbtnClearAll.Text = "Clear My History"
        '
        'tsbtnCheckAll
        '
        Me.tsbtnCheckAll.Image = My.Resources.Resources.check_all
        Me.tsbtnCheckAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnCheckAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnCheckAll.Name = "tsbtnCheckAll"
        Me.tsbtnCheckAll.Size = New System.Drawing.Size(86, 39)
        Me.tsbtnCheckAll.Text = "Check All"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.Image = My.Resources.Resources.save
        Me.tsbtnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(67, 39)
        Me.tsbtnSave.Text = "Save"
        '
        'tsbExit
        '
        Me.tsbExit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbExit.Image = My.Resources.Resources.Door1
        Me.tsbExit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExit.Name = "tsbExit"
        Me.tsbExit.Size = New System.Drawing.Size(61, 39)
        Me.tsbExit.Text = "Exit"
        '
        'tsbtnUnlock
        '
        Me.tsbtnUnlock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbtnUnlock.Image = CType(resources.GetObject("tsbtnUnlock.Image"), System.Drawing.Image)
        Me.tsbtnUnlock.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbtnUnlock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnUnlock.Name = "tsbtnUnlock"
        Me.tsbtnUnlock.Size = New System.Drawing.Size(74, 39)
        Me.tsbtnUnlock.Text = "Unlock"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 42)
        Me.ToolStripSeparator4.Visible = False
        '
        'pbCleanUp
        '
        Me.pbCleanUp.AutoSize = False
        Me.pbCleanUp.Name = "pbCleanUp"
        Me.pbCleanUp.Size = New System.Drawing.Size(100, 20)
        Me.pbCleanUp.Visible = False
        '
        'tslblProgress
        '
        Me.tslblProgress.Image = My.Resources.Resources.Progress
        Me.tslblProgress.Name = "tslblProgress"
        Me.tslblProgress.Size = New System.Drawing.Size(16, 39)
        Me.tslblProgress.Visible = False
        '
        'tslblMessage
        '
        Me.tslblMessage.Name = "tslblMessage"
        Me.tslblMessage.Size = New System.Drawing.Size(106, 13)
        Me.tslblMessage.Text = "Preparing to Clear..."
        Me.tslblMessage.Visible = False
        '
        'niCoverMyTracks
        '
        Me.niCoverMyTracks.Icon = CType(resources.GetObject("niCoverMyTracks.Icon"), System.Drawing.Icon)
        '
        'sideBarMenu
        '
        Me.sideBarMenu.BaseReferencedFontSize = 11.0!
        Me.sideBarMenu.ClientPaneVisible = False
        Me.sideBarMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.sideBarMenu.ExpandedLines = 9
        Me.sideBarMenu.Location = New System.Drawing.Point(0, 66)
        Me.sideBarMenu.Name = "sideBarMenu"
        Me.sideBarMenu.Panes.AddRange(New Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarPane() {Me.sbpIE, Me.sbpFirefox, Me.sbpOpera, Me.sbpNetscape, Me.sbpWindows, Me.sbpWindowsFiles, Me.sbpAppHistory, Me.sbpSettings, Me.sbpScheduler})
        Me.sideBarMenu.SelectedPane = Me.sbpIE
        Me.sideBarMenu.ShowExpandButton = False
        Me.sideBarMenu.Size = New System.Drawing.Size(180, 291)
        Me.sideBarMenu.TabIndex = 47
        Me.sideBarMenu.Theme = Talterex.WinForms.Controls.ShortcutBarBase.ShortcutBarTheme.Office2003
        '
        'sbpIE
        '
        Me.sbpIE.CaptionVisible = False
        Me.sbpIE.LargeImage = My.Resources.Resources.ie
        Me.sbpIE.Name = "sbpIE"
        Me.sbpIE.Text = "Internet Explorer"
        '
        'sbpFirefox
        '
        Me.sbpFirefox.CaptionVisible = False
        Me.sbpFirefox.LargeImage = My.Resources.Resources.fire
        Me.sbpFirefox.Name = "sbpFirefox"
        Me.sbpFirefox.Text = "FireFox"
        '
        'sbpOpera
        '
        Me.sbpOpera.CaptionVisible = False
        Me.sbpOpera.LargeImage = My.Resources.Resources.opera
        Me.sbpOpera.Name = "sbpOpera"
        Me.sbpOpera.Text = "Opera"
        '
        'sbpNetscape
        '
        Me.sbpNetscape.CaptionVisible = False
        Me.sbpNetscape.LargeImage = My.Resources.Resources.nav
        Me.sbpNetscape.Name = "sbpNetscape"
        Me.sbpNetscape.Text = "Netscape"
        '
        'sbpWindows
        '
        Me.sbpWindows.CaptionVisible = False
        Me.sbpWindows.LargeImage = My.Resources.Resources.win
        Me.sbpWindows.Name = "sbpWindows"
        Me.sbpWindows.Text = "Windows History"
        '
        'sbpWindowsFiles
        '
        Me.sbpWindowsFiles.CaptionVisible = False
        Me.sbpWindowsFiles.LargeImage = My.Resources.Resources.os
        Me.sbpWindowsFiles.Name = "sbpWindowsFiles"
        Me.sbpWindowsFiles.Text = "System Files"
        '
        'sbpAppHistory
        '
        Me.sbpAppHistory.CaptionVisible = False
        Me.sbpAppHistory.LargeImage = My.Resources.Resources.apphistory
        Me.sbpAppHistory.Name = "sbpAppHistory"
        Me.sbpAppHistory.Text = "Application History"
        '
        'sbpSettings
        '
        Me.sbpSettings.CaptionVisible = False
        Me.sbpSettings.LargeImage = My.Resources.Resources.options
        Me.sbpSettings.Name = "sbpSettings"
        Me.sbpSettings.Text = "Settings"
        '
        'sbpScheduler
        '
        Me.sbpScheduler.CaptionVisible = False
        Me.sbpScheduler.LargeImage = My.Resources.Resources.cal
        Me.sbpScheduler.Name = "sbpScheduler"
        Me.sbpScheduler.Text = "Scheduler"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(365, 339)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(6, 0, 0, 3)
        Me.Label7.Size = New System.Drawing.Size(265, 15)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "Copyright © 2008 Example Software, Inc. All Rights Reserved."
        '
        'tcPages
        '
        Me.tcPages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcPages.Controls.Add(Me.tpIE)
        Me.tcPages.Controls.Add(Me.tpFireFox)
        Me.tcPages.Controls.Add(Me.tpOpera)
        Me.tcPages.Controls.Add(Me.tpNetscape)
        Me.tcPages.Controls.Add(Me.tpWindows)
        Me.tcPages.Controls.Add(Me.tpApplications)
        Me.tcPages.Controls.Add(Me.tpSettings)
        Me.tcPages.Controls.Add(Me.TabPage1)
        Me.tcPages.Controls.Add(Me.TabPage2)
        Me.tcPages.Location = New System.Drawing.Point(183, 83)
        Me.tcPages.Name = "tcPages"
        Me.tcPages.PageEndColor = System.Drawing.Color.Transparent
        Me.tcPages.PageStartColor = System.Drawing.Color.Transparent
        Me.tcPages.SelectedIndex = 0
        Me.tcPages.Size = New System.Drawing.Size(447, 241)
        Me.tcPages.TabIndex = 45
        Me.tcPages.Visible = False
        '
        'tpIE
        '
        Me.tpIE.BackgroundImage = CType(resources.GetObject("tpIE.BackgroundImage"), System.Drawing.Image)
        Me.tpIE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpIE.Controls.Add(Me.panIE)
        Me.tpIE.ImageIndex = 4
        Me.tpIE.Location = New System.Drawing.Point(4, 22)
        Me.tpIE.Name = "tpIE"
        Me.tpIE.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIE.Size = New System.Drawing.Size(439, 215)
        Me.tpIE.TabIndex = 0
        Me.tpIE.Text = "Internet Explorer"
        Me.tpIE.UseVisualStyleBackColor = True
        '
        'panIE
        '
        Me.panIE.Controls.Add(Me.btnIEClrBrowHist)
        Me.panIE.Controls.Add(Me.btnIEDelTempIntFile)
        Me.panIE.Controls.Add(Me.chkDelHisDat)
        Me.panIE.Controls.Add(Me.lblIEDescription)
        Me.panIE.Controls.Add(Me.btnIEDelStorPass)
        Me.panIE.Controls.Add(Me.chkIEClrBrowHist)
        Me.panIE.Controls.Add(Me.btnIEDelCook)
        Me.panIE.Controls.Add(Me.chkIEDelTempIntFile)
        Me.panIE.Controls.Add(Me.chkIEDelCook)
        Me.panIE.Controls.Add(Me.chkIEDelStorPass)
        Me.panIE.Controls.Add(Me.GroupBox4)
        Me.panIE.Location = New System.Drawing.Point(4, 5)
        Me.panIE.Name = "panIE"
        Me.panIE.Size = New System.Drawing.Size(429, 183)
        Me.panIE.TabIndex = 13
        Me.panIE.Visible = False
        '
        'btnIEClrBrowHist
        '
        Me.btnIEClrBrowHist.Location = New System.Drawing.Point(353, 0)
        Me.btnIEClrBrowHist.Name = "btnIEClrBrowHist"
        Me.btnIEClrBrowHist.Size = New System.Drawing.Size(73, 23)
        Me.btnIEClrBrowHist.TabIndex = 37
        Me.btnIEClrBrowHist.TabStop = False
        Me.btnIEClrBrowHist.Text = "Clear Now"
        '
        'btnIEDelTempIntFile
        '
        Me.btnIEDelTempIntFile.Location = New System.Drawing.Point(353, 70)
        Me.btnIEDelTempIntFile.Name = "btnIEDelTempIntFile"
        Me.btnIEDelTempIntFile.Size = New System.Drawing.Size(73, 23)
        Me.btnIEDelTempIntFile.TabIndex = 36
        Me.btnIEDelTempIntFile.TabStop = False
        Me.btnIEDelTempIntFile.Text = "Delete Now"
        '
        'chkDelHisDat
        '
        Me.chkDelHisDat.AutoSize = True
        Me.chkDelHisDat.Location = New System.Drawing.Point(3, 38)
        Me.chkDelHisDat.Name = "chkDelHisDat"
        Me.chkDelHisDat.Size = New System.Drawing.Size(103, 17)
        Me.chkDelHisDat.TabIndex = 35
        Me.chkDelHisDat.Text = "Delete index.dat"
        Me.chkDelHisDat.UseVisualStyleBackColor = True
        '
        'lblIEDescription
        '
        Me.lblIEDescription.AutoSize = True
        Me.lblIEDescription.ForeColor = System.Drawing.Color.DimGray
        Me.lblIEDescription.Location = New System.Drawing.Point(21, 18)
        Me.lblIEDescription.Name = "lblIEDescription"
        Me.lblIEDescription.Size = New System.Drawing.Size(321, 13)
        Me.lblIEDescription.TabIndex = 42
        Me.lblIEDescription.Text = "(Including Browsing, Search, Address Bar and Form AutoComplete)"
        '
        'btnIEDelStorPass
        '
        Me.btnIEDelStorPass.Location = New System.Drawing.Point(353, 140)
        Me.btnIEDelStorPass.Name = "btnIEDelStorPass"
        Me.btnIEDelStorPass.Size = New System.Drawing.Size(73, 23)
        Me.btnIEDelStorPass.TabIndex = 34
        Me.btnIEDelStorPass.TabStop = False
        Me.btnIEDelStorPass.Text = "Delete Now"
        '
        'chkIEClrBrowHist
        '
        Me.chkIEClrBrowHist.AutoSize = True
        Me.chkIEClrBrowHist.Location = New System.Drawing.Point(3, 3)
        Me.chkIEClrBrowHist.Name = "chkIEClrBrowHist"
        Me.chkIEClrBrowHist.Size = New System.Drawing.Size(126, 17)
        Me.chkIEClrBrowHist.TabIndex = 38
        Me.chkIEClrBrowHist.Tag = ""
        Me.chkIEClrBrowHist.Text = "Clear Browser History"
        Me.chkIEClrBrowHist.UseVisualStyleBackColor = True
        '
        'btnIEDelCook
        '
        Me.btnIEDelCook.Location = New System.Drawing.Point(353, 105)
        Me.btnIEDelCook.Name = "btnIEDelCook"
        Me.btnIEDelCook.Size = New System.Drawing.Size(73, 23)
        Me.btnIEDelCook.TabIndex = 33
        Me.btnIEDelCook.TabStop = False
        Me.btnIEDelCook.Text = "Delete Now"
        '
        'chkIEDelTempIntFile
        '
        Me.chkIEDelTempIntFile.AutoSize = True
        Me.chkIEDelTempIntFile.Location = New System.Drawing.Point(3, 73)
        Me.chkIEDelTempIntFile.Name = "chkIEDelTempIntFile"
        Me.chkIEDelTempIntFile.Size = New System.Drawing.Size(213, 17)
        Me.chkIEDelTempIntFile.TabIndex = 41
        Me.chkIEDelTempIntFile.Text = "Delete Temporary Internet Files (Cache)"
        Me.chkIEDelTempIntFile.UseVisualStyleBackColor = True
        '
        'chkIEDelCook
        '
        Me.chkIEDelCook.AutoSize = True
        Me.chkIEDelCook.Location = New System.Drawing.Point(3, 108)
        Me.chkIEDelCook.Name = "chkIEDelCook"
        Me.chkIEDelCook.Size = New System.Drawing.Size(98, 17)
        Me.chkIEDelCook.TabIndex = 39
        Me.chkIEDelCook.Text = "Delete Cookies"
        Me.chkIEDelCook.UseVisualStyleBackColor = True
        '
        'chkIEDelStorPass
        '
        Me.chkIEDelStorPass.AutoSize = True
        Me.chkIEDelStorPass.Location = New System.Drawing.Point(3, 143)
        Me.chkIEDelStorPass.Name = "chkIEDelStorPass"
        Me.chkIEDelStorPass.Size = New System.Drawing.Size(143, 17)
        Me.chkIEDelStorPass.TabIndex = 40
        Me.chkIEDelStorPass.Text = "Delete stored Passwords"
        Me.chkIEDelStorPass.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbMaxthon)
        Me.GroupBox4.Controls.Add(Me.rbMSNExplorer)
        Me.GroupBox4.Controls.Add(Me.rbIE)
        Me.GroupBox4.Location = New System.Drawing.Point(-152, -64)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(505, 38)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        '
        'rbMaxthon
        '
        Me.rbMaxthon.AutoSize = True
        Me.rbMaxthon.Location = New System.Drawing.Point(356, 15)
        Me.rbMaxthon.Name = "rbMaxthon"
        Me.rbMaxthon.Size = New System.Drawing.Size(105, 17)
        Me.rbMaxthon.TabIndex = 2
        Me.rbMaxthon.Text = "Maxthon (MyIE2)"
        Me.rbMaxthon.UseVisualStyleBackColor = True
        '
        'rbMSNExplorer
        '
        Me.rbMSNExplorer.AutoSize = True
        Me.rbMSNExplorer.Location = New System.Drawing.Point(191, 15)
        Me.rbMSNExplorer.Name = "rbMSNExplorer"
        Me.rbMSNExplorer.Size = New System.Drawing.Size(90, 17)
        Me.rbMSNExplorer.TabIndex = 1
        Me.rbMSNExplorer.Text = "MSN Explorer"
        Me.rbMSNExplorer.UseVisualStyleBackColor = True
        '
        'rbIE
        '
        Me.rbIE.AutoSize = True
        Me.rbIE.Checked = True
        Me.rbIE.Location = New System.Drawing.Point(9, 15)
        Me.rbIE.Name = "rbIE"
        Me.rbIE.Size = New System.Drawing.Size(102, 17)
        Me.rbIE.TabIndex = 0
        Me.rbIE.TabStop = True
        Me.rbIE.Text = "Internet Explorer"
        Me.rbIE.UseVisualStyleBackColor = True
        '
        'tpFireFox
        '
        Me.tpFireFox.BackgroundImage = CType(resources.GetObject("tpFireFox.BackgroundImage"), System.Drawing.Image)
        Me.tpFireFox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpFireFox.Controls.Add(Me.panFirefox)
        Me.tpFireFox.ImageIndex = 3
        Me.tpFireFox.Location = New System.Drawing.Point(4, 22)
        Me.tpFireFox.Name = "tpFireFox"
        Me.tpFireFox.Size = New System.Drawing.Size(439, 215)
        Me.tpFireFox.TabIndex = 3
        Me.tpFireFox.Text = "Fire Fox"
        Me.tpFireFox.UseVisualStyleBackColor = True
        '
        'panFirefox
        '
        Me.panFirefox.Controls.Add(Me.btnFireClrBrowHist)
        Me.panFirefox.Controls.Add(Me.btnFireDelTempIntFile)
        Me.panFirefox.Controls.Add(Me.Label8)
        Me.panFirefox.Controls.Add(Me.btnFireDelStorPass)
        Me.panFirefox.Controls.Add(Me.chkFireClrBrowHist)
        Me.panFirefox.Controls.Add(Me.btnFireDelCook)
        Me.panFirefox.Controls.Add(Me.chkFireDelTempIntFile)
        Me.panFirefox.Controls.Add(Me.chkFireDelCook)
        Me.panFirefox.Controls.Add(Me.chkFireDelStorPass)
        Me.panFirefox.Location = New System.Drawing.Point(4, 4)
        Me.panFirefox.Name = "panFirefox"
        Me.panFirefox.Size = New System.Drawing.Size(432, 208)
        Me.panFirefox.TabIndex = 26
        Me.panFirefox.Visible = False
        '
        'btnFireClrBrowHist
        '
        Me.btnFireClrBrowHist.Location = New System.Drawing.Point(353, 0)
        Me.btnFireClrBrowHist.Name = "btnFireClrBrowHist"
        Me.btnFireClrBrowHist.Size = New System.Drawing.Size(73, 23)
        Me.btnFireClrBrowHist.TabIndex = 37
        Me.btnFireClrBrowHist.TabStop = False
        Me.btnFireClrBrowHist.Text = "Clear Now"
        '
        'btnFireDelTempIntFile
        '
        Me.btnFireDelTempIntFile.Location = New System.Drawing.Point(353, 35)
        Me.btnFireDelTempIntFile.Name = "btnFireDelTempIntFile"
        Me.btnFireDelTempIntFile.Size = New System.Drawing.Size(73, 23)
        Me.btnFireDelTempIntFile.TabIndex = 36
        Me.btnFireDelTempIntFile.TabStop = False
        Me.btnFireDelTempIntFile.Text = "Clear Now"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.DimGray
        Me.Label8.Location = New System.Drawing.Point(21, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(321, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "(Including Browsing, Search, Address Bar and Form AutoComplete)"
        '
        'btnFireDelStorPass
        '
        Me.btnFireDelStorPass.Location = New System.Drawing.Point(353, 105)
        Me.btnFireDelStorPass.Name = "btnFireDelStorPass"
        Me.btnFireDelStorPass.Size = New System.Drawing.Size(73, 23)
        Me.btnFireDelStorPass.TabIndex = 35
        Me.btnFireDelStorPass.TabStop = False
        Me.btnFireDelStorPass.Text = "Delete Now"
        '
        'chkFireClrBrowHist
        '
        Me.chkFireClrBrowHist.AutoSize = True
        Me.chkFireClrBrowHist.Location = New System.Drawing.Point(3, 3)
        Me.chkFireClrBrowHist.Name = "chkFireClrBrowHist"
        Me.chkFireClrBrowHist.Size = New System.Drawing.Size(126, 17)
        Me.chkFireClrBrowHist.TabIndex = 38
        Me.chkFireClrBrowHist.Text = "Clear Browser History"
        Me.chkFireClrBrowHist.UseVisualStyleBackColor = True
        '
        'btnFireDelCook
        '
        Me.btnFireDelCook.Location = New System.Drawing.Point(353, 70)
        Me.btnFireDelCook.Name = "btnFireDelCook"
        Me.btnFireDelCook.Size = New System.Drawing.Size(73, 23)
        Me.btnFireDelCook.TabIndex = 34
        Me.btnFireDelCook.TabStop = False
        Me.btnFireDelCook.Text = "Delete Now"
        '
        'chkFireDelTempIntFile
        '
        Me.chkFireDelTempIntFile.AutoSize = True
        Me.chkFireDelTempIntFile.Location = New System.Drawing.Point(3, 38)
        Me.chkFireDelTempIntFile.Name = "chkFireDelTempIntFile"
        Me.chkFireDelTempIntFile.Size = New System.Drawing.Size(84, 17)
        Me.chkFireDelTempIntFile.TabIndex = 41
        Me.chkFireDelTempIntFile.Text = "Clear Cache"
        Me.chkFireDelTempIntFile.UseVisualStyleBackColor = True
        '
        'chkFireDelCook
        '
        Me.chkFireDelCook.AutoSize = True
        Me.chkFireDelCook.Location = New System.Drawing.Point(3, 73)
        Me.chkFireDelCook.Name = "chkFireDelCook"
        Me.chkFireDelCook.Size = New System.Drawing.Size(98, 17)
        Me.chkFireDelCook.TabIndex = 39
        Me.chkFireDelCook.Text = "Delete Cookies"
        Me.chkFireDelCook.UseVisualStyleBackColor = True
        '
        'chkFireDelStorPass
        '
        Me.chkFireDelStorPass.AutoSize = True
        Me.chkFireDelStorPass.Location = New System.Drawing.Point(3, 108)
        Me.chkFireDelStorPass.Name = "chkFireDelStorPass"
        Me.chkFireDelStorPass.Size = New System.Drawing.Size(145, 17)
        Me.chkFireDelStorPass.TabIndex = 40
        Me.chkFireDelStorPass.Text = "Delete Stored Passwords"
        Me.chkFireDelStorPass.UseVisualStyleBackColor = True
        '
        'tpOpera
        '
        Me.tpOpera.BackgroundImage = CType(resources.GetObject("tpOpera.BackgroundImage"), System.Drawing.Image)
        Me.tpOpera.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpOpera.Controls.Add(Me.panOpera)
        Me.tpOpera.ImageIndex = 6
        Me.tpOpera.Location = New System.Drawing.Point(4, 22)
        Me.tpOpera.Name = "tpOpera"
        Me.tpOpera.Size = New System.Drawing.Size(439, 215)
        Me.tpOpera.TabIndex = 4
        Me.tpOpera.Text = "Opera"
        Me.tpOpera.UseVisualStyleBackColor = True
        '
        'panOpera
        '
        Me.panOpera.Controls.Add(Me.btnOperaClrBrowHist)
        Me.panOpera.Controls.Add(Me.btnOperaDelTempIntFile)
        Me.panOpera.Controls.Add(Me.Label10)
        Me.panOpera.Controls.Add(Me.btnOperaDelStorPass)
        Me.panOpera.Controls.Add(Me.chkOperaClrBrowHist)
        Me.panOpera.Controls.Add(Me.btnOperaDelCook)
        Me.panOpera.Controls.Add(Me.chkOperaDelTempIntFile)
        Me.panOpera.Controls.Add(Me.chkOperaDelCook)
        Me.panOpera.Controls.Add(Me.chkOperaDelStorPass)
        Me.panOpera.Location = New System.Drawing.Point(3, 3)
        Me.panOpera.Name = "panOpera"
        Me.panOpera.Size = New System.Drawing.Size(431, 209)
        Me.panOpera.TabIndex = 0
        Me.panOpera.Visible = False
        '
        'btnOperaClrBrowHist
        '
        Me.btnOperaClrBrowHist.Location = New System.Drawing.Point(353, 0)
        Me.btnOperaClrBrowHist.Name = "btnOperaClrBrowHist"
        Me.btnOperaClrBrowHist.Size = New System.Drawing.Size(73, 23)
        Me.btnOperaClrBrowHist.TabIndex = 38
        Me.btnOperaClrBrowHist.TabStop = False
        Me.btnOperaClrBrowHist.Text = "Clear Now"
        '
        'btnOperaDelTempIntFile
        '
        Me.btnOperaDelTempIntFile.Location = New System.Drawing.Point(353, 35)
        Me.btnOperaDelTempIntFile.Name = "btnOperaDelTempIntFile"
        Me.btnOperaDelTempIntFile.Size = New System.Drawing.Size(73, 23)
        Me.btnOperaDelTempIntFile.TabIndex = 37
        Me.btnOperaDelTempIntFile.TabStop = False
        Me.btnOperaDelTempIntFile.Text = "Clear Now"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.DimGray
        Me.Label10.Location = New System.Drawing.Point(21, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(321, 13)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "(Including Browsing, Search, Address Bar and Form AutoComplete)"
        '
        'btnOperaDelStorPass
        '
        Me.btnOperaDelStorPass.Location = New System.Drawing.Point(353, 105)
        Me.btnOperaDelStorPass.Name = "btnOperaDelStorPass"
        Me.btnOperaDelStorPass.Size = New System.Drawing.Size(73, 23)
        Me.btnOperaDelStorPass.TabIndex = 36
        Me.btnOperaDelStorPass.TabStop = False
        Me.btnOperaDelStorPass.Text = "Delete Now"
        '
        'chkOperaClrBrowHist
        '
        Me.chkOperaClrBrowHist.AutoSize = True
        Me.chkOperaClrBrowHist.Location = New System.Drawing.Point(3, 3)
        Me.chkOperaClrBrowHist.Name = "chkOperaClrBrowHist"
        Me.chkOperaClrBrowHist.Size = New System.Drawing.Size(126, 17)
        Me.chkOperaClrBrowHist.TabIndex = 39
        Me.chkOperaClrBrowHist.Text = "Clear Browser History"
        Me.chkOperaClrBrowHist.UseVisualStyleBackColor = True
        '
        'btnOperaDelCook
        '
        Me.btnOperaDelCook.Location = New System.Drawing.Point(353, 70)
        Me.btnOperaDelCook.Name = "btnOperaDelCook"
        Me.btnOperaDelCook.Size = New System.Drawing.Size(73, 23)
        Me.btnOperaDelCook.TabIndex = 35
        Me.btnOperaDelCook.TabStop = False
        Me.btnOperaDelCook.Text = "Delete Now"
        '
        'chkOperaDelTempIntFile
        '
        Me.chkOperaDelTempIntFile.AutoSize = True
        Me.chkOperaDelTempIntFile.Location = New System.Drawing.Point(3, 38)
        Me.chkOperaDelTempIntFile.Name = "chkOperaDelTempIntFile"
        Me.chkOperaDelTempIntFile.Size = New System.Drawing.Size(84, 17)
        Me.chkOperaDelTempIntFile.TabIndex = 42
        Me.chkOperaDelTempIntFile.Text = "Clear Cache"
        Me.chkOperaDelTempIntFile.UseVisualStyleBackColor = True
        '
        'chkOperaDelCook
        '
        Me.chkOperaDelCook.AutoSize = True
        Me.chkOperaDelCook.Location = New System.Drawing.Point(3, 73)
        Me.chkOperaDelCook.Name = "chkOperaDelCook"
        Me.chkOperaDelCook.Size = New System.Drawing.Size(98, 17)
        Me.chkOperaDelCook.TabIndex = 40
        Me.chkOperaDelCook.Text = "Delete Cookies"
        Me.chkOperaDelCook.UseVisualStyleBackColor = True
        '
        'chkOperaDelStorPass
        '
        Me.chkOperaDelStorPass.AutoSize = True
        Me.chkOperaDelStorPass.Location = New System.Drawing.Point(3, 108)
        Me.chkOperaDelStorPass.Name = "chkOperaDelStorPass"
        Me.chkOperaDelStorPass.Size = New System.Drawing.Size(143, 17)
        Me.chkOperaDelStorPass.TabIndex = 41
        Me.chkOperaDelStorPass.Text = "Delete stored Passwords"
        Me.chkOperaDelStorPass.UseVisualStyleBackColor = True
        '
        'tpNetscape
        '
        Me.tpNetscape.BackgroundImage = CType(resources.GetObject("tpNetscape.BackgroundImage"), System.Drawing.Image)
        Me.tpNetscape.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpNetscape.Controls.Add(Me.panNetscape)
        Me.tpNetscape.ImageIndex = 5
        Me.tpNetscape.Location = New System.Drawing.Point(4, 22)
        Me.tpNetscape.Name = "tpNetscape"
        Me.tpNetscape.Size = New System.Drawing.Size(439, 215)
        Me.tpNetscape.TabIndex = 5
        Me.tpNetscape.Text = "Netscape"
        Me.tpNetscape.UseVisualStyleBackColor = True
        '
        'panNetscape
        '
        Me.panNetscape.Controls.Add(Me.btnNetClrBrowHist)
        Me.panNetscape.Controls.Add(Me.btnNetDelTempIntFile)
        Me.panNetscape.Controls.Add(Me.Label9)
        Me.panNetscape.Controls.Add(Me.btnNetDelStorPass)
        Me.panNetscape.Controls.Add(Me.chkNetClrBrowHist)
        Me.panNetscape.Controls.Add(Me.btnNetDelCook)
        Me.panNetscape.Controls.Add(Me.chkNetDelTempIntFile)
        Me.panNetscape.Controls.Add(Me.chkNetDelCook)
        Me.panNetscape.Controls.Add(Me.chkNetDelStorPass)
        Me.panNetscape.Location = New System.Drawing.Point(3, 3)
        Me.panNetscape.Name = "panNetscape"
        Me.panNetscape.Size = New System.Drawing.Size(433, 209)
        Me.panNetscape.TabIndex = 0
        Me.panNetscape.Visible = False
        '
        'btnNetClrBrowHist
        '
        Me.btnNetClrBrowHist.Location = New System.Drawing.Point(353, 0)
        Me.btnNetClrBrowHist.Name = "btnNetClrBrowHist"
        Me.btnNetClrBrowHist.Size = New System.Drawing.Size(73, 23)
        Me.btnNetClrBrowHist.TabIndex = 38
        Me.btnNetClrBrowHist.TabStop = False
        Me.btnNetClrBrowHist.Text = "Clear Now"
        '
        'btnNetDelTempIntFile
        '
        Me.btnNetDelTempIntFile.Location = New System.Drawing.Point(353, 35)
        Me.btnNetDelTempIntFile.Name = "btnNetDelTempIntFile"
        Me.btnNetDelTempIntFile.Size = New System.Drawing.Size(73, 23)
        Me.btnNetDelTempIntFile.TabIndex = 37
        Me.btnNetDelTempIntFile.TabStop = False
        Me.btnNetDelTempIntFile.Text = "Clear Now"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(21, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(321, 13)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "(Including Browsing, Search, Address Bar and Form AutoComplete)"
        '
        'btnNetDelStorPass
        '
        Me.btnNetDelStorPass.Location = New System.Drawing.Point(353, 105)
        Me.btnNetDelStorPass.Name = "btnNetDelStorPass"
        Me.btnNetDelStorPass.Size = New System.Drawing.Size(73, 23)
        Me.btnNetDelStorPass.TabIndex = 36
        Me.btnNetDelStorPass.TabStop = False
        Me.btnNetDelStorPass.Text = "Delete Now"
        '
        'chkNetClrBrowHist
        '
        Me.chkNetClrBrowHist.AutoSize = True
        Me.chkNetClrBrowHist.Location = New System.Drawing.Point(3, 3)
        Me.chkNetClrBrowHist.Name = "chkNetClrBrowHist"
        Me.chkNetClrBrowHist.Size = New System.Drawing.Size(126, 17)
        Me.chkNetClrBrowHist.TabIndex = 39
        Me.chkNetClrBrowHist.Text = "Clear Browser History"
        Me.chkNetClrBrowHist.UseVisualStyleBackColor = True
        '
        'btnNetDelCook
        '
        Me.btnNetDelCook.Location = New System.Drawing.Point(353, 70)
        Me.btnNetDelCook.Name = "btnNetDelCook"
        Me.btnNetDelCook.Size = New System.Drawing.Size(73, 23)
        Me.btnNetDelCook.TabIndex = 35
        Me.btnNetDelCook.TabStop = False
        Me.btnNetDelCook.Text = "Delete Now"
        '
        'chkNetDelTempIntFile
        '
        Me.chkNetDelTempIntFile.AutoSize = True
        Me.chkNetDelTempIntFile.Location = New System.Drawing.Point(3, 38)
        Me.chkNetDelTempIntFile.Name = "chkNetDelTempIntFile"
        Me.chkNetDelTempIntFile.Size = New System.Drawing.Size(84, 17)
        Me.chkNetDelTempIntFile.TabIndex = 42
        Me.chkNetDelTempIntFile.Text = "Clear Cache"
        Me.chkNetDelTempIntFile.UseVisualStyleBackColor = True
        '
        'chkNetDelCook
        '
        Me.chkNetDelCook.AutoSize = True
        Me.chkNetDelCook.Location = New System.Drawing.Point(3, 73)
        Me.chkNetDelCook.Name = "chkNetDelCook"
        Me.chkNetDelCook.Size = New System.Drawing.Size(98, 17)
        Me.chkNetDelCook.TabIndex = 40
        Me.chkNetDelCook.Text = "Delete Cookies"
        Me.chkNetDelCook.UseVisualStyleBackColor = True
        '
        'chkNetDelStorPass
        '
        Me.chkNetDelStorPass.AutoSize = True
        Me.chkNetDelStorPass.Location = New System.Drawing.Point(3, 108)
        Me.chkNetDelStorPass.Name = "chkNetDelStorPass"
        Me.chkNetDelStorPass.Size = New System.Drawing.Size(143, 17)
        Me.chkNetDelStorPass.TabIndex = 41
        Me.chkNetDelStorPass.Text = "Delete stored Passwords"
        Me.chkNetDelStorPass.UseVisualStyleBackColor = True
        '
        'tpWindows
        '
        Me.tpWindows.BackgroundImage = CType(resources.GetObject("tpWindows.BackgroundImage"), System.Drawing.Image)
        Me.tpWindows.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpWindows.Controls.Add(Me.panWinSettings)
        Me.tpWindows.ImageIndex = 1
        Me.tpWindows.Location = New System.Drawing.Point(4, 22)
        Me.tpWindows.Name = "tpWindows"
        Me.tpWindows.Size = New System.Drawing.Size(439, 215)
        Me.tpWindows.TabIndex = 6
        Me.tpWindows.Text = "Windows History"
        Me.tpWindows.UseVisualStyleBackColor = True
        '
        'panWinSettings
        '
        Me.panWinSettings.Controls.Add(Me.btnClearStartItems)
        Me.panWinSettings.Controls.Add(Me.btnClearFindSearch)
        Me.panWinSettings.Controls.Add(Me.chkWinRunHist)
        Me.panWinSettings.Controls.Add(Me.btnClearOpenSave)
        Me.panWinSettings.Controls.Add(Me.chkRecentOpenSave)
        Me.panWinSettings.Controls.Add(Me.chlStartMenu)
        Me.panWinSettings.Controls.Add(Me.chkWinSearchFile)
        Me.panWinSettings.Controls.Add(Me.chkRecentDocs)
        Me.panWinSettings.Controls.Add(Me.btnRecentDoc)
        Me.panWinSettings.Controls.Add(Me.btnClearRun)
        Me.panWinSettings.Location = New System.Drawing.Point(3, 3)
        Me.panWinSettings.Name = "panWinSettings"
        Me.panWinSettings.Size = New System.Drawing.Size(431, 176)
        Me.panWinSettings.TabIndex = 2
        Me.panWinSettings.Visible = False
        '
        'btnClearStartItems
        '
        Me.btnClearStartItems.Location = New System.Drawing.Point(353, 105)
        Me.btnClearStartItems.Name = "btnClearStartItems"
        Me.btnClearStartItems.Size = New System.Drawing.Size(73, 23)
        Me.btnClearStartItems.TabIndex = 25
        Me.btnClearStartItems.TabStop = False
        Me.btnClearStartItems.Text = "Clear Now"
        '
        'btnClearFindSearch
        '
        Me.btnClearFindSearch.Location = New System.Drawing.Point(353, 70)
        Me.btnClearFindSearch.Name = "btnClearFindSearch"
        Me.btnClearFindSearch.Size = New System.Drawing.Size(73, 23)
        Me.btnClearFindSearch.TabIndex = 23
        Me.btnClearFindSearch.TabStop = False
        Me.btnClearFindSearch.Text = "Clear Now"
        '
        'chkWinRunHist
        '
        Me.chkWinRunHist.AutoSize = True
        Me.chkWinRunHist.BackColor = System.Drawing.Color.Transparent
        Me.chkWinRunHist.Location = New System.Drawing.Point(3, 38)
        Me.chkWinRunHist.Name = "chkWinRunHist"
        Me.chkWinRunHist.Size = New System.Drawing.Size(155, 17)
        Me.chkWinRunHist.TabIndex = 30
        Me.chkWinRunHist.Text = "Clear Windows Run History"
        Me.chkWinRunHist.UseVisualStyleBackColor = False
        '
        'btnClearOpenSave
        '
        Me.btnClearOpenSave.Location = New System.Drawing.Point(353, 140)
        Me.btnClearOpenSave.Name = "btnClearOpenSave"
        Me.btnClearOpenSave.Size = New System.Drawing.Size(73, 23)
        Me.btnClearOpenSave.TabIndex = 24
        Me.btnClearOpenSave.TabStop = False
        Me.btnClearOpenSave.Text = "Clear Now"
        '
        'chkRecentOpenSave
        '
        Me.chkRecentOpenSave.AutoSize = True
        Me.chkRecentOpenSave.BackColor = System.Drawing.Color.Transparent
        Me.chkRecentOpenSave.Location = New System.Drawing.Point(3, 143)
        Me.chkRecentOpenSave.Name = "chkRecentOpenSave"
        Me.chkRecentOpenSave.Size = New System.Drawing.Size(184, 17)
        Me.chkRecentOpenSave.TabIndex = 29
        Me.chkRecentOpenSave.Text = "Clear recently open/save Files list"
        Me.chkRecentOpenSave.UseVisualStyleBackColor = False
        '
        'chlStartMenu
        '
        Me.chlStartMenu.AutoSize = True
        Me.chlStartMenu.BackColor = System.Drawing.Color.Transparent
        Me.chlStartMenu.Location = New System.Drawing.Point(3, 108)
        Me.chlStartMenu.Name = "chlStartMenu"
        Me.chlStartMenu.Size = New System.Drawing.Size(181, 17)
        Me.chlStartMenu.TabIndex = 28
        Me.chlStartMenu.Text = "Clear Start Menu Open Programs"
        Me.chlStartMenu.UseVisualStyleBackColor = False
        '
        'chkWinSearchFile
        '
        Me.chkWinSearchFile.AutoSize = True
        Me.chkWinSearchFile.BackColor = System.Drawing.Color.Transparent
        Me.chkWinSearchFile.Location = New System.Drawing.Point(3, 73)
        Me.chkWinSearchFile.Name = "chkWinSearchFile"
        Me.chkWinSearchFile.Size = New System.Drawing.Size(259, 17)
        Me.chkWinSearchFile.TabIndex = 27
        Me.chkWinSearchFile.Text = "Clear Windows search ""Files and Folders"" History"
        Me.chkWinSearchFile.UseVisualStyleBackColor = False
        '
        'chkRecentDocs
        '
        Me.chkRecentDocs.AutoSize = True
        Me.chkRecentDocs.BackColor = System.Drawing.Color.Transparent
        Me.chkRecentDocs.Location = New System.Drawing.Point(3, 3)
        Me.chkRecentDocs.Name = "chkRecentDocs"
        Me.chkRecentDocs.Size = New System.Drawing.Size(160, 17)
        Me.chkRecentDocs.TabIndex = 26
        Me.chkRecentDocs.Text = "Clear Recent Documents list"
        Me.chkRecentDocs.UseVisualStyleBackColor = False
        '
        'btnRecentDoc
        '
        Me.btnRecentDoc.Location = New System.Drawing.Point(353, 0)
        Me.btnRecentDoc.Name = "btnRecentDoc"
        Me.btnRecentDoc.Size = New System.Drawing.Size(73, 23)
        Me.btnRecentDoc.TabIndex = 22
        Me.btnRecentDoc.TabStop = False
        Me.btnRecentDoc.Text = "Clear Now"
        '
        'btnClearRun
        '
        Me.btnClearRun.Location = New System.Drawing.Point(353, 35)
        Me.btnClearRun.Name = "btnClearRun"
        Me.btnClearRun.Size = New System.Drawing.Size(73, 23)
        Me.btnClearRun.TabIndex = 21
        Me.btnClearRun.TabStop = False
        Me.btnClearRun.Text = "Clear Now"
        '
        'tpApplications
        '
        Me.tpApplications.BackgroundImage = CType(resources.GetObject("tpApplications.BackgroundImage"), System.Drawing.Image)
        Me.tpApplications.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpApplications.Controls.Add(Me.panAppHistory)
        Me.tpApplications.ImageIndex = 2
        Me.tpApplications.Location = New System.Drawing.Point(4, 22)
        Me.tpApplications.Name = "tpApplications"
        Me.tpApplications.Size = New System.Drawing.Size(439, 215)
        Me.tpApplications.TabIndex = 7
        Me.tpApplications.Text = "Applications History"
        Me.tpApplications.UseVisualStyleBackColor = True
        '
        'panAppHistory
        '
        Me.panAppHistory.Controls.Add(Me.btnClearGoogle)
        Me.panAppHistory.Controls.Add(Me.btnClearToolbar)
        Me.panAppHistory.Controls.Add(Me.btnMediaPlayer)
        Me.panAppHistory.Controls.Add(Me.btnClearOffice)
        Me.panAppHistory.Controls.Add(Me.chkClearGoogle)
        Me.panAppHistory.Controls.Add(Me.chkClearMedia)
        Me.panAppHistory.Controls.Add(Me.chkClearOffice)
        Me.panAppHistory.Controls.Add(Me.chkClearToolBar)
        Me.panAppHistory.Location = New System.Drawing.Point(3, 3)
        Me.panAppHistory.Name = "panAppHistory"
        Me.panAppHistory.Size = New System.Drawing.Size(431, 209)
        Me.panAppHistory.TabIndex = 0
        Me.panAppHistory.Visible = False
        '
        'btnClearGoogle
        '
        Me.btnClearGoogle.Location = New System.Drawing.Point(353, 105)
        Me.btnClearGoogle.Name = "btnClearGoogle"
        Me.btnClearGoogle.Size = New System.Drawing.Size(74, 23)
        Me.btnClearGoogle.TabIndex = 17
        Me.btnClearGoogle.Text = "Clear Now"
        '
        'btnClearToolbar
        '
        Me.btnClearToolbar.Location = New System.Drawing.Point(353, 0)
        Me.btnClearToolbar.Name = "btnClearToolbar"
        Me.btnClearToolbar.Size = New System.Drawing.Size(74, 23)
        Me.btnClearToolbar.TabIndex = 16
        Me.btnClearToolbar.Text = "Clear Now"
        '
        'btnMediaPlayer
        '
        Me.btnMediaPlayer.Location = New System.Drawing.Point(353, 70)
        Me.btnMediaPlayer.Name = "btnMediaPlayer"
        Me.btnMediaPlayer.Size = New System.Drawing.Size(73, 23)
        Me.btnMediaPlayer.TabIndex = 14
        Me.btnMediaPlayer.TabStop = False
        Me.btnMediaPlayer.Text = "Clear Now"
        '
        'btnClearOffice
        '
        Me.btnClearOffice.Location = New System.Drawing.Point(353, 35)
        Me.btnClearOffice.Name = "btnClearOffice"
        Me.btnClearOffice.Size = New System.Drawing.Size(74, 23)
        Me.btnClearOffice.TabIndex = 15
        Me.btnClearOffice.Text = "Clear Now"
        '
        'chkClearGoogle
        '
        Me.chkClearGoogle.AutoSize = True
        Me.chkClearGoogle.BackColor = System.Drawing.Color.Transparent
        Me.chkClearGoogle.Location = New System.Drawing.Point(3, 108)
        Me.chkClearGoogle.Name = "chkClearGoogle"
        Me.chkClearGoogle.Size = New System.Drawing.Size(163, 17)
        Me.chkClearGoogle.TabIndex = 13
        Me.chkClearGoogle.Text = "Clear Google Desktop history"
        Me.chkClearGoogle.UseVisualStyleBackColor = False
        '
        'chkClearMedia
        '
        Me.chkClearMedia.AutoSize = True
        Me.chkClearMedia.BackColor = System.Drawing.Color.Transparent
        Me.chkClearMedia.Location = New System.Drawing.Point(3, 73)
        Me.chkClearMedia.Name = "chkClearMedia"
        Me.chkClearMedia.Size = New System.Drawing.Size(194, 17)
        Me.chkClearMedia.TabIndex = 12
        Me.chkClearMedia.Text = "Clear Windows Media Player history"
        Me.chkClearMedia.UseVisualStyleBackColor = False
        '
        'chkClearOffice
        '
        Me.chkClearOffice.AutoSize = True
        Me.chkClearOffice.BackColor = System.Drawing.Color.Transparent
        Me.chkClearOffice.Location = New System.Drawing.Point(3, 38)
        Me.chkClearOffice.Name = "chkClearOffice"
        Me.chkClearOffice.Size = New System.Drawing.Size(209, 17)
        Me.chkClearOffice.TabIndex = 11
        Me.chkClearOffice.Text = "Clear Microsoft Office history (MRU list)"
        Me.chkClearOffice.UseVisualStyleBackColor = False
        '
        'chkClearToolBar
        '
        Me.chkClearToolBar.AutoSize = True
        Me.chkClearToolBar.BackColor = System.Drawing.Color.Transparent
        Me.chkClearToolBar.Location = New System.Drawing.Point(3, 3)
        Me.chkClearToolBar.Name = "chkClearToolBar"
        Me.chkClearToolBar.Size = New System.Drawing.Size(302, 17)
        Me.chkClearToolBar.TabIndex = 10
        Me.chkClearToolBar.Text = "Clear Toolbar Search history(Google/Yahoo!/MSN toolbar)"
        Me.chkClearToolBar.UseVisualStyleBackColor = False
        '
        'tpSettings
        '
        Me.tpSettings.BackgroundImage = CType(resources.GetObject("tpSettings.BackgroundImage"), System.Drawing.Image)
        Me.tpSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpSettings.Controls.Add(Me.panSettings)
        Me.tpSettings.ImageIndex = 0
        Me.tpSettings.Location = New System.Drawing.Point(4, 22)
        Me.tpSettings.Name = "tpSettings"
        Me.tpSettings.Size = New System.Drawing.Size(439, 215)
        Me.tpSettings.TabIndex = 8
        Me.tpSettings.Text = "Settings"
        Me.tpSettings.UseVisualStyleBackColor = True
        '
        'panSettings
        '
        Me.panSettings.Controls.Add(Me.GroupBox5)
        Me.panSettings.Controls.Add(Me.GroupBox1)
        Me.panSettings.Controls.Add(Me.chkStartUp)
        Me.panSettings.Location = New System.Drawing.Point(3, 3)
        Me.panSettings.Name = "panSettings"
        Me.panSettings.Size = New System.Drawing.Size(431, 209)
        Me.panSettings.TabIndex = 0
        Me.panSettings.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkCloseFire)
        Me.GroupBox5.Controls.Add(Me.chkCloseGoogle)
        Me.GroupBox5.Controls.Add(Me.chkCloseNet)
        Me.GroupBox5.Controls.Add(Me.chkCloseOpera)
        Me.GroupBox5.Controls.Add(Me.chkCloseIE)
        Me.GroupBox5.Location = New System.Drawing.Point(232, 38)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(196, 120)
        Me.GroupBox5.TabIndex = 13
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Close These Programs on Clear"
        '
        'chkCloseGoogle
        '
        Me.chkCloseGoogle.AutoSize = True
        Me.chkCloseGoogle.Location = New System.Drawing.Point(7, 93)
        Me.chkCloseGoogle.Name = "chkCloseGoogle"
        Me.chkCloseGoogle.Size = New System.Drawing.Size(100, 17)
        Me.chkCloseGoogle.TabIndex = 3
        Me.chkCloseGoogle.Text = "GoogleDesktop"
        Me.chkCloseGoogle.UseVisualStyleBackColor = True
        '
        'chkCloseNet
        '
        Me.chkCloseNet.AutoSize = True
        Me.chkCloseNet.Location = New System.Drawing.Point(7, 75)
        Me.chkCloseNet.Name = "chkCloseNet"
        Me.chkCloseNet.Size = New System.Drawing.Size(72, 17)
        Me.chkCloseNet.TabIndex = 2
        Me.chkCloseNet.Text = "Netscape"
        Me.chkCloseNet.UseVisualStyleBackColor = True
        '
        'chkCloseOpera
        '
        Me.chkCloseOpera.AutoSize = True
        Me.chkCloseOpera.Location = New System.Drawing.Point(7, 57)
        Me.chkCloseOpera.Name = "chkCloseOpera"
        Me.chkCloseOpera.Size = New System.Drawing.Size(55, 17)
        Me.chkCloseOpera.TabIndex = 1
        Me.chkCloseOpera.Text = "Opera"
        Me.chkCloseOpera.UseVisualStyleBackColor = True
        '
        'chkCloseIE
        '
        Me.chkCloseIE.AutoSize = True
        Me.chkCloseIE.Location = New System.Drawing.Point(7, 20)
        Me.chkCloseIE.Name = "chkCloseIE"
        Me.chkCloseIE.Size = New System.Drawing.Size(103, 17)
        Me.chkCloseIE.TabIndex = 0
        Me.chkCloseIE.Text = "Internet Explorer"
        Me.chkCloseIE.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.label4)
        Me.GroupBox1.Controls.Add(Me.cbShortCut)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(223, 120)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hot Key Settings"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(4, 43)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(45, 13)
        Me.label4.TabIndex = 7
        Me.label4.Text = "Clear All"
        '
        'cbShortCut
        '
        Me.cbShortCut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbShortCut.FormattingEnabled = True
        Me.cbShortCut.Location = New System.Drawing.Point(55, 40)
        Me.cbShortCut.Name = "cbShortCut"
        Me.cbShortCut.Size = New System.Drawing.Size(162, 21)
        Me.cbShortCut.TabIndex = 0
        '
        'chkStartUp
        '
        Me.chkStartUp.AutoSize = True
        Me.chkStartUp.ForeColor = System.Drawing.Color.Black
        Me.chkStartUp.Location = New System.Drawing.Point(3, 3)
        Me.chkStartUp.Name = "chkStartUp"
        Me.chkStartUp.Size = New System.Drawing.Size(117, 17)
        Me.chkStartUp.TabIndex = 11
        Me.chkStartUp.Text = "Start with Windows"
        Me.chkStartUp.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.BackgroundImage = CType(resources.GetObject("TabPage1.BackgroundImage"), System.Drawing.Image)
        Me.TabPage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage1.Controls.Add(Me.panWinFiles)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(439, 215)
        Me.TabPage1.TabIndex = 9
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'panWinFiles
        '
        Me.panWinFiles.Controls.Add(Me.btnDelTemp)
        Me.panWinFiles.Controls.Add(Me.btnClearClip)
        Me.panWinFiles.Controls.Add(Me.chkWinTempFolders)
        Me.panWinFiles.Controls.Add(Me.chkPageFile)
        Me.panWinFiles.Controls.Add(Me.chkEmptyRecyclebin)
        Me.panWinFiles.Controls.Add(Me.chkClearClipboard)
        Me.panWinFiles.Controls.Add(Me.btnClearRecycle)
        Me.panWinFiles.Location = New System.Drawing.Point(6, 3)
        Me.panWinFiles.Name = "panWinFiles"
        Me.panWinFiles.Size = New System.Drawing.Size(430, 206)
        Me.panWinFiles.TabIndex = 0
        Me.panWinFiles.Visible = False
        '
        'btnDelTemp
        '
        Me.btnDelTemp.Location = New System.Drawing.Point(353, 70)
        Me.btnDelTemp.Name = "btnDelTemp"
        Me.btnDelTemp.Size = New System.Drawing.Size(73, 23)
        Me.btnDelTemp.TabIndex = 15
        Me.btnDelTemp.TabStop = False
        Me.btnDelTemp.Text = "Clear Now"
        '
        'btnClearClip
        '
        Me.btnClearClip.Location = New System.Drawing.Point(353, 0)
        Me.btnClearClip.Name = "btnClearClip"
        Me.btnClearClip.Size = New System.Drawing.Size(73, 23)
        Me.btnClearClip.TabIndex = 17
        Me.btnClearClip.Text = "Clear Now"
        '
        'chkWinTempFolders
        '
        Me.chkWinTempFolders.AutoSize = True
        Me.chkWinTempFolders.BackColor = System.Drawing.Color.Transparent
        Me.chkWinTempFolders.Location = New System.Drawing.Point(3, 73)
        Me.chkWinTempFolders.Name = "chkWinTempFolders"
        Me.chkWinTempFolders.Size = New System.Drawing.Size(192, 17)
        Me.chkWinTempFolders.TabIndex = 21
        Me.chkWinTempFolders.Text = "Empty Windows Temporary Folders"
        Me.chkWinTempFolders.UseVisualStyleBackColor = False
        '
        'chkPageFile
        '
        Me.chkPageFile.AutoSize = True
        Me.chkPageFile.BackColor = System.Drawing.Color.Transparent
        Me.chkPageFile.Location = New System.Drawing.Point(3, 108)
        Me.chkPageFile.Name = "chkPageFile"
        Me.chkPageFile.Size = New System.Drawing.Size(175, 17)
        Me.chkPageFile.TabIndex = 20
        Me.chkPageFile.Text = "Clear Page File at PC shutdown"
        Me.chkPageFile.UseVisualStyleBackColor = False
        '
        'chkEmptyRecyclebin
        '
        Me.chkEmptyRecyclebin.AutoSize = True
        Me.chkEmptyRecyclebin.BackColor = System.Drawing.Color.Transparent
        Me.chkEmptyRecyclebin.Location = New System.Drawing.Point(3, 38)
        Me.chkEmptyRecyclebin.Name = "chkEmptyRecyclebin"
        Me.chkEmptyRecyclebin.Size = New System.Drawing.Size(115, 17)
        Me.chkEmptyRecyclebin.TabIndex = 19
        Me.chkEmptyRecyclebin.Text = "Empty Recycle Bin"
        Me.chkEmptyRecyclebin.UseVisualStyleBackColor = False
        '
        'chkClearClipboard
        '
        Me.chkClearClipboard.AutoSize = True
        Me.chkClearClipboard.BackColor = System.Drawing.Color.Transparent
        Me.chkClearClipboard.Location = New System.Drawing.Point(3, 3)
        Me.chkClearClipboard.Name = "chkClearClipboard"
        Me.chkClearClipboard.Size = New System.Drawing.Size(97, 17)
        Me.chkClearClipboard.TabIndex = 18
        Me.chkClearClipboard.Text = "Clear Clipboard"
        Me.chkClearClipboard.UseVisualStyleBackColor = False
        '
        'btnClearRecycle
        '
        Me.btnClearRecycle.Location = New System.Drawing.Point(353, 35)
        Me.btnClearRecycle.Name = "btnClearRecycle"
        Me.btnClearRecycle.Size = New System.Drawing.Size(73, 23)
        Me.btnClearRecycle.TabIndex = 16
        Me.btnClearRecycle.TabStop = False
        Me.btnClearRecycle.Text = "Clear Now"
        '
        'TabPage2
        '
        Me.TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), System.Drawing.Image)
        Me.TabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage2.Controls.Add(Me.panSchedule)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(439, 215)
        Me.TabPage2.TabIndex = 10
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'panSchedule
        '
        Me.panSchedule.Controls.Add(Me.groupBox2)
        Me.panSchedule.Controls.Add(Me.groupBox3)
        Me.panSchedule.Location = New System.Drawing.Point(6, 6)
        Me.panSchedule.Name = "panSchedule"
        Me.panSchedule.Size = New System.Drawing.Size(427, 203)
        Me.panSchedule.TabIndex = 0
        Me.panSchedule.Visible = False
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.cbDaysOfWeek)
        Me.groupBox2.Controls.Add(Me.dtHour)
        Me.groupBox2.Controls.Add(Me.chkClearEveryDay)
        Me.groupBox2.Location = New System.Drawing.Point(194, 3)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(230, 96)
        Me.groupBox2.TabIndex = 7
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Weekly"
        '
        'cbDaysOfWeek
        '
        Me.cbDaysOfWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDaysOfWeek.Enabled = False
        Me.cbDaysOfWeek.FormattingEnabled = True
        Me.cbDaysOfWeek.Items.AddRange(New Object() {"EVERYDAY", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.cbDaysOfWeek.Location = New System.Drawing.Point(6, 41)
        Me.cbDaysOfWeek.Name = "cbDaysOfWeek"
        Me.cbDaysOfWeek.Size = New System.Drawing.Size(125, 21)
        Me.cbDaysOfWeek.TabIndex = 9
        '
        'dtHour
        '
        Me.dtHour.CustomFormat = "hh:mm tt"
        Me.dtHour.Enabled = False
        Me.dtHour.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtHour.Location = New System.Drawing.Point(137, 41)
        Me.dtHour.Name = "dtHour"
        Me.dtHour.ShowUpDown = True
        Me.dtHour.Size = New System.Drawing.Size(87, 20)
        Me.dtHour.TabIndex = 3
        '
        'chkClearEveryDay
        '
        Me.chkClearEveryDay.AutoSize = True
        Me.chkClearEveryDay.Location = New System.Drawing.Point(6, 16)
        Me.chkClearEveryDay.Name = "chkClearEveryDay"
        Me.chkClearEveryDay.Size = New System.Drawing.Size(90, 17)
        Me.chkClearEveryDay.TabIndex = 2
        Me.chkClearEveryDay.Text = "Do a clear on"
        Me.chkClearEveryDay.UseVisualStyleBackColor = True
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.label5)
        Me.groupBox3.Controls.Add(Me.label6)
        Me.groupBox3.Controls.Add(Me.dtEveryMinute)
        Me.groupBox3.Controls.Add(Me.dtEveryHour)
        Me.groupBox3.Controls.Add(Me.chkEveryHour)
        Me.groupBox3.Location = New System.Drawing.Point(3, 3)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(164, 96)
        Me.groupBox3.TabIndex = 9
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Continuous"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(29, 47)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(41, 13)
        Me.label5.TabIndex = 6
        Me.label5.Text = "Hour(s)"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(29, 74)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(50, 13)
        Me.label6.TabIndex = 5
        Me.label6.Text = "Minute(s)"
        '
        'dtEveryMinute
        '
        Me.dtEveryMinute.CustomFormat = "mm"
        Me.dtEveryMinute.Enabled = False
        Me.dtEveryMinute.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtEveryMinute.Location = New System.Drawing.Point(80, 69)
        Me.dtEveryMinute.Name = "dtEveryMinute"
        Me.dtEveryMinute.ShowUpDown = True
        Me.dtEveryMinute.Size = New System.Drawing.Size(57, 20)
        Me.dtEveryMinute.TabIndex = 4
        '
        'dtEveryHour
        '
        Me.dtEveryHour.CustomFormat = "HH"
        Me.dtEveryHour.Enabled = False
        Me.dtEveryHour.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtEveryHour.Location = New System.Drawing.Point(80, 42)
        Me.dtEveryHour.Name = "dtEveryHour"
        Me.dtEveryHour.ShowUpDown = True
        Me.dtEveryHour.Size = New System.Drawing.Size(57, 20)
        Me.dtEveryHour.TabIndex = 3
        '
        'chkEveryHour
        '
        Me.chkEveryHour.AutoSize = True
        Me.chkEveryHour.Location = New System.Drawing.Point(6, 19)
        Me.chkEveryHour.Name = "chkEveryHour"
        Me.chkEveryHour.Size = New System.Drawing.Size(79, 17)
        Me.chkEveryHour.TabIndex = 2
        Me.chkEveryHour.Text = "Clear every"
        Me.chkEveryHour.UseVisualStyleBackColor = True
        '
        'chkCloseFire
        '
        Me.chkCloseFire.AutoSize = True
        Me.chkCloseFire.Location = New System.Drawing.Point(7, 38)
        Me.chkCloseFire.Name = "chkCloseFire"
        Me.chkCloseFire.Size = New System.Drawing.Size(60, 17)
        Me.chkCloseFire.TabIndex = 4
        Me.chkCloseFire.Text = "FireFox"
        Me.chkCloseFire.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(633, 357)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.sideBarMenu)
        Me.Controls.Add(Me.tsMainBar)
        Me.Controls.Add(Me.myTitleBar)
        Me.Controls.Add(Me.tcPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.cmsNotifyIcon.ResumeLayout(False)
        Me.tsMainBar.ResumeLayout(False)
        Me.tsMainBar.PerformLayout()
        CType(Me.sideBarMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sideBarMenu.ResumeLayout(False)
        Me.tcPages.ResumeLayout(False)
        Me.tpIE.ResumeLayout(False)
        Me.panIE.ResumeLayout(False)
        Me.panIE.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tpFireFox.ResumeLayout(False)
        Me.panFirefox.ResumeLayout(False)
        Me.panFirefox.PerformLayout()
        Me.tpOpera.ResumeLayout(False)
        Me.panOpera.ResumeLayout(False)
        Me.panOpera.PerformLayout()
        Me.tpNetscape.ResumeLayout(False)
        Me.panNetscape.ResumeLayout(False)
        Me.panNetscape.PerformLayout()
        Me.tpWindows.ResumeLayout(False)
        Me.panWinSettings.ResumeLayout(False)
        Me.panWinSettings.PerformLayout()
        Me.tpApplications.ResumeLayout(False)
        Me.panAppHistory.ResumeLayout(False)
        Me.panAppHistory.PerformLayout()
        Me.tpSettings.ResumeLayout(False)
        Me.panSettings.ResumeLayout(False)
        Me.panSettings.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.panWinFiles.ResumeLayout(False)
        Me.panWinFiles.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.panSchedule.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
