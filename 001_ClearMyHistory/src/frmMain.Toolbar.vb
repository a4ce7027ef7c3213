Imports System.Xml
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.IO
Imports System.Threading
Imports ClearHistoryLib

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region " Data declarations "

	Public userProfile As String = ""
	Private blnCheckchange As Boolean = False
	Dim doAlerts As Boolean = True
	Private appState As ApplicationState = ApplicationState.STARTING_UP
	' This is the list of controls that will be hidden after we load the Settings State
	Private hideList As New ArrayList()


#End Region

	Sub New()
		MyBase.New()
		Me.InitializeComponent()
		' AllPaintingInWmPaint only takes effect together with UserPaint. With DoubleBuffer, this
		' set reduces flicker when the form is resized and redrawn.
		Me.SetStyle(ControlStyles.DoubleBuffer, True)
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		Me.SetStyle(ControlStyles.ResizeRedraw, True)
		Me.SetStyle(ControlStyles.UserPaint, True)
		' Both delegates are built once here and kept in public fields for the lifetime of the
		' form.
		UIdelegate = New DelegateUpdateFormUI(AddressOf UpdateUIMessage)
		Progressdelegate = New DelegateFinishProgress(AddressOf FinishProgress)
	End Sub

	#Region "Dispose"
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub


	'Required by the Windows Form Designer

	#End Region

#Region " Windows Form Designer generated code "

	Private WithEvents cmsNotifyIcon As System.Windows.Forms.ContextMenuStrip
	Private WithEvents Settings As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents Restore As System.Windows.Forms.ToolStripMenuItem
	Private WithEvents tsExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents tmScheduler As System.Windows.Forms.Timer
	Public WithEvents tmClearAll As System.Windows.Forms.Timer
	Private WithEvents tsMainBar As System.Windows.Forms.ToolStrip
	Private WithEvents tsbtnClearAll As System.Windows.Forms.ToolStripButton
	Private WithEvents tsbtnCheckAll As System.Windows.Forms.ToolStripButton
	Private WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
	Private WithEvents tsbtnUnlock As System.Windows.Forms.ToolStripButton

#End Region

#Region " Menu Handlers "

	''' <summary>
	''' Tweaks Settings To Clear Page File When System Is Shutdown
	''' </summary>
	Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click

		'Tweaks Settings To Clear Page File When System Is Shutdown
		Dim objUtil As New Util
		If chkPageFile.Checked Then
			objUtil.ClearPageFile(1)
		Else
			objUtil.ClearPageFile(0)
		End If

		' Run Application On Windows Startup
		If chkStartUp.Checked Then
			Util.RunOnStartup(True)
		Else
			Util.RunOnStartup(False)
		End If

		'Delete History.dat File
		Dim regLocation As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Group Policy\State\Machine\Scripts"
		If chkDelHisDat.Checked Then

			Try
				' The key is deleted and then recreated so the value is always written fresh.
				' Passing False means no exception when the key is absent. The call still throws
				' if DeleteIndex has subkeys of its own.
				Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(regLocation & "\" & "DeleteIndex", False)
				Dim regKey, subKey As Microsoft.Win32.RegistryKey
				' Writing under HKLM needs admin rights. If access is denied, or the Scripts key
				' is absent and OpenSubKey returns Nothing, the next lines throw, and the Catch
				' reports it as the other branch does.
				regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regLocation, True)
				subKey = regKey.CreateSubKey("DeleteIndex")
				subKey.SetValue("DeleteIndex", "1", RegistryValueKind.String)

				'Retrieve the DeleteIndex subkey
				Dim tempKey As Microsoft.Win32.RegistryKey
				tempKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regLocation & "\" & "DeleteIndex")
				tempKey.Close()
				subKey.Close()
				regKey.Close()
			Catch
				MessageBox.Show("   Error Saving Settings.   ", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Try

			'This Method Will Perform The Actual Installation
			Dim myNewInstall As New Util
			' This runs whether or not the registry write above succeeded.
			myNewInstall.InstallService((Application.StartupPath & "\DeleteIndexFileHistory.exe"), "MyNewService", "Delete Index File History")
		Else

			Try
				Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(regLocation & "\" & "DeleteIndex", False)

				' Set DeleteIndex To 0
				Dim regKey, subKey As Microsoft.Win32.RegistryKey
				regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regLocation, True)
				subKey = regKey.CreateSubKey("DeleteIndex")
				subKey.SetValue("DeleteIndex", "0", RegistryValueKind.String)

				'Retrieve the DeleteIndex subkey
				Dim tempKey As Microsoft.Win32.RegistryKey
				tempKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regLocation & "\" & "DeleteIndex")
				tempKey.Close()
				subKey.Close()
				regKey.Close()
			Catch
				MessageBox.Show("   Error Saving Settings.   ", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Try
		End If

		' Set Shortcut Key Combo To Clear History
		' Useing ClearHistoryLib.dll For Key Capture

		objClearAll = New ClearHistoryLib.SystemHotkey
		Dim mySC As Shortcut
		' If nothing is selected, SelectedValue is Nothing and the cast yields Shortcut.None (0).
		mySC = CType(cbShortCut.SelectedValue, Shortcut)
		objClearAll.Shortcut = mySC

		' The handler is attached after Shortcut is assigned, on the new instance created just
		' above.
		AddHandler objClearAll.Pressed, AddressOf objClearAll_Pressed

		'Writes All Settings To Xml File (CurrentState.xml)
		ClrHisWriteXML(Me)

		'Writes Internal Settings State For Fast Loading MainForm
		WriteSettings()

		'Shows A Completion Dialog To The User
		MessageBox.Show("   Settings Saved Successfully.   ", "Save Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

		' UpdateUI - With Success Message
		UpdateUIMessage("Settings Saved Successfully...", False, 0, False)

	End Sub

	''' <summary>
	''' CheckAll
	''' </summary>
	Private Sub tsbtnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnCheckAll.Click
		' Check All Checkboxes On Form
		FormDesigner.CheckAll(Me)
		' UpdateUI - With Success Message
		UpdateUIMessage("All Settings Checked...", False, 0, False)

	End Sub


	''' <summary>
	''' Clear All History Button
	''' </summary>
	Private Sub tsbtnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

		Try

			' Show Dialog Confirmation

			If (ClearHisDialogResult("Are you sure you want to clear all history?", MessageBoxIcon.Question)) Then

				' Rigester we made a Setting Change
				blnCheckchange = True

				' Read Initial State As XML
				dsXmlReadWrite = New DataSet
				' The path is resolved against Environment.CurrentDirectory, not the executable's
				' folder. A missing or malformed file throws and is reported by the Catch below.
				dsXmlReadWrite.ReadXml(Environment.CurrentDirectory & "\" & "CurrentState.xml")

				' blnCheckchange stays True only while the loaded state is pushed into the
				' controls. The Finally resets it even when reading fails.
				ClrHisReadXML(Me)

				'UpdateUI - With Success Message
				UpdateUIMessage("Reset Completed...", False, 0, False)

			End If


		Catch errorException As Exception

			'Error
			ClearHisMessageBox(errorException.Message, MessageBoxIcon.Error)

		Finally

			' DeRigester Last Action
			blnCheckchange = False

		End Try

	End Sub

	''' <summary>
	''' Exit 
	''' </summary>
	Private Sub tsbtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExit.Click

		' Exit Application
		Application.Exit()

	End Sub

	Private Sub tsbtnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnClearAll.Click

		If ClearHisDialogResult("Are you sure you want to clear all history?", MessageBoxIcon.Question) Then

			' Cursor, progress bar and tmClearAll are all prepared before the worker starts.
			' Turning the timer off before Start restarts its interval if it was already running.
			Me.Cursor = Cursors.WaitCursor

			'' Show ProgressBar
			pbCleanUp.Visible = True

			'' Disable Scheduler
			tmClearAll.Enabled = False

			'' Start Scheduler
			tmClearAll.Start()

			' Reset on every run, so alerts are on again regardless of the previous run.
			doAlerts = True

			' Set Progessbar At 25% If False
			showProgress(True)

			' Creating new HistoryManager obejct which copies mainforms hanlde and reference
			Dim hisManage As New HistoryManager(Me, Me.Handle)

			' Running ClearAll In New Thread
			Dim aThread As New Thread(AddressOf hisManage.ClearAllHistory)
			' The apartment state must be set before Start. SetApartmentState throws once the
			' thread is running.
			aThread.SetApartmentState(ApartmentState.STA)
			' The thread is a foreground thread by default, so the process keeps running until
			' cleanup finishes, even after the form closes.
			aThread.Start()

		End If

	End Sub

#End Region

End Class
