' Saves the form's checkbox states and its schedule and hotkey settings into two shared DataSets
' written as XML, and puts those values back onto the controls. BuildDataTables must run first,
' because every other routine here indexes Tables(0) of dsSettings or dsXmlReadWrite. The checkbox
' routines walk the control tree recursively and match each CheckBox to a row by its Name.
' WriteSettings stores three keyed rows whose values join fields with "~", and ReadSettings splits
' them back by row position. The form also answers a custom window message by coming to the front,
' and it updates its progress and status display.
#Region " Imports "

Imports xcore
Imports xcore.MyAppContext
Imports ClearHistoryLib.SystemHotkey
Imports System.Data.DataSet
Imports System.Threading
Imports System.Xml
Imports System.Drawing.Imaging
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Declarations "


    ''' <summary>
    ''' PrepareFormUI moves the state from STARTING_UP to DOING_SOMETHING once the UI is ready.
    ''' </summary>
    Private Enum ApplicationState
        STARTING_UP = -1
        DOING_SOMETHING = 0
    End Enum

#End Region

#Region " Overriden Commands "
    ''' <summary>
    ''' A message whose id equals core.MessageId restores a hidden or minimized form and brings it
    ''' forward. Every other message goes to the base handler.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = core.MessageId Then
            If Me.Visible = False Or Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
                Me.Visible = True
            End If
            ' Turning TopMost on and then off raises the window above the others without keeping
            ' it pinned there.
            Me.TopMost = True
            Me.TopMost = False
        Else
            MyBase.DefWndProc(m)
        End If
    End Sub
#End Region

#Region " Private Procedures "

    ''' <summary>
    ''' GetType Is GetType(CheckBox) matches only the exact type, so subclasses of CheckBox are
    ''' skipped. Each recursive call also writes the file. The outermost call writes last, so its
    ''' file holds every row.
    ''' </summary>
    Public Shared Sub ClrHisWriteXML(ByVal parent As Control)
        Dim ctrl As Control
        Dim objRow As DataRow
        Dim vals() As DataRow
        For Each ctrl In parent.Controls
            If ctrl.GetType Is GetType(CheckBox) Then
                objRow = dsXmlReadWrite.Tables(0).NewRow
                objRow(0) = ctrl.Name
                objRow(1) = CType(ctrl, CheckBox).Checked

                ' ControlName is the primary key, so any old row for this name is removed before
                ' the new one is added. Adding a duplicate key would raise a constraint error.
                vals = dsXmlReadWrite.Tables(0).Select("ControlName='" + objRow(0) + "'")
                If vals.Length > 0 Then
                    dsXmlReadWrite.Tables(0).Rows.Remove(vals(0))
                    dsXmlReadWrite.Tables(0).AcceptChanges()
                End If
                dsXmlReadWrite.Tables(0).Rows.Add(objRow)
                dsXmlReadWrite.Tables(0).AcceptChanges()

            End If
            If ctrl.Controls.Count > 0 Then ClrHisWriteXML(ctrl)
        Next
        ' The path comes from the current working directory, while WriteSettings writes to
        ' appPath.
        dsXmlReadWrite.Tables(0).WriteXml(Environment.CurrentDirectory + "\CurrentState.xml")
    End Sub

    ''' <summary>
    ''' Every row is checked against each CheckBox. A row with the same Name sets Checked to True
    ''' only when its second column reads exactly "True", and any other text clears it. A CheckBox
    ''' with no matching row keeps its current state.
    ''' </summary>
    Public Shared Sub ClrHisReadXML(ByVal parent As Control)
        Dim ctrl As Control
        Dim i As Integer
        For Each ctrl In parent.Controls
            If ctrl.GetType Is GetType(CheckBox) Then
                For i = 0 To dsXmlReadWrite.Tables(0).Rows.Count - 1
                    If dsXmlReadWrite.Tables(0).Rows(i)(1).ToString = "True" Then
                        If ctrl.Name = dsXmlReadWrite.Tables(0).Rows(i)(0).ToString Then
                            CType(ctrl, CheckBox).Checked = True
                        End If
                    Else
                        If ctrl.Name = dsXmlReadWrite.Tables(0).Rows(i)(0).ToString Then
                            CType(ctrl, CheckBox).Checked = False
                        End If
                    End If
                Next
            End If
            If ctrl.Controls.Count > 0 Then ClrHisReadXML(ctrl)
        Next
    End Sub

    ''' <summary>
    ''' Both tables have two untyped columns. The first column is the primary key, so each Item or
    ''' ControlName can appear only once.
    ''' </summary>
    Private Sub BuildDataTables()

        Dim objColumnItem As DataColumn
        Dim objColumnSettings As DataColumn
        dsSettings = New DataSet("ConfigSettings")
        dsSettings.Tables.Add("Settings")
        dsSettings.AcceptChanges()
        objColumnItem = New Data.DataColumn("Item")
        objColumnSettings = New Data.DataColumn("Settings")
        dsSettings.Tables(0).Columns.Add(objColumnItem)
        dsSettings.Tables(0).Columns.Add(objColumnSettings)
        dsSettings.Tables(0).PrimaryKey = New DataColumn() {dsSettings.Tables(0).Columns("Item")}
        dsSettings.Tables(0).AcceptChanges()


        'datasets
        dsXmlReadWrite = New DataSet("CurrentState")
        dsXmlReadWrite.Tables.Add("SaveState")
        dsXmlReadWrite.AcceptChanges()

        Dim objColumnControlName As DataColumn
        Dim objColumnCheck As DataColumn
        objColumnControlName = New Data.DataColumn("ControlName")
        objColumnCheck = New Data.DataColumn("Checked")
        dsXmlReadWrite.Tables(0).Columns.Add(objColumnControlName)
        dsXmlReadWrite.Tables(0).Columns.Add(objColumnCheck)
        dsXmlReadWrite.Tables(0).PrimaryKey = New DataColumn() {dsXmlReadWrite.Tables(0).Columns("ControlName")}
        dsXmlReadWrite.Tables(0).AcceptChanges()
    End Sub

    ''' <summary>
    ''' Rows are read by position: row 0 holds the hourly interval, row 1 the day and time, and row
    ''' 2 the hotkey. This matches the order in which WriteSettings appends them. The method only
    ''' checks that there is at least one row before it indexes rows 1 and 2.
    ''' </summary>
    Private Sub ReadSettings()
        If dsSettings.Tables(0).Rows.Count > 0 Then
            Dim Settings() As Object
            ' A stored value of "3~15" splits into hour 3 and minute 15. Convert.ToInt32 needs
            ' each part to be plain integer text.
            Settings = dsSettings.Tables(0).Rows(0)(1).ToString.Split(New Char() {"~"c})
            If Settings.Length > 0 Then
                If Settings(0) <> "" Then
                    ' The fixed date only carries the time of day. Only the hour or minute part
                    ' matters to the pickers.
                    dtEveryHour.Value = New Date(2008, 8, 22, Convert.ToInt32(Settings(0)), 0, 0)
                Else
                    ' An empty field falls back to 1 hour for the hour picker and 0 for the minute
                    ' picker.
                    dtEveryHour.Value = New Date(2008, 8, 22, 1, 0, 0)
                End If
                If Settings(1) <> "" Then
                    dtEveryMinute.Value = New Date(2008, 8, 22, 0, Convert.ToInt32(Settings(1)), 0)
                Else
                    dtEveryMinute.Value = New Date(2008, 8, 22, 0, 0, 0)
                End If
            End If
            Settings = dsSettings.Tables(0).Rows(1)(1).ToString.Split(New Char() {"~"c})
            If Settings.Length > 0 Then
                Me.cbDaysOfWeek.SelectedItem = Settings(0).ToString
                If Settings(1) <> "" Then
                    ' The stored time text is joined to a fixed date string and converted
                    ' implicitly to a Date. An empty field gives 23:57.
                    dtHour.Value = "2008/08/22 " & Settings(1)
                Else
                    dtHour.Value = New Date(2008, 8, 22, 23, 57, 0)
                End If
            End If
            Settings = dsSettings.Tables(0).Rows(2)(1).ToString.Split(New Char() {"~"c})
            If Settings.Length > 0 Then
                Me.cbShortCut.Text = Settings(0).ToString
                ' A new SystemHotkey is created and its Pressed handler is attached each time this
                ' runs.
                objClearAll = New ClearHistoryLib.SystemHotkey
                ' Setting Text first selects the matching list item, and SelectedValue then
                ' returns that item's Shortcut.
                Dim currentShortCut As Shortcut = DirectCast(cbShortCut.SelectedValue, Shortcut)
                objClearAll.Shortcut = currentShortCut
                AddHandler objClearAll.Pressed, AddressOf objClearAll_Pressed
            End If
        End If
    End Sub

    Private Sub WriteSettings()
        Dim vals() As DataRow
        ' Each setting follows the same steps: build a row, remove any row with the same Item key,
        ' then add the row. Doing all three in this fixed order keeps the row positions that
        ' ReadSettings expects.
        Dim objRow As DataRow = dsSettings.Tables(0).NewRow
        objRow(0) = "chkEveryHour"
        objRow(1) = Me.dtEveryHour.Text & "~" & Me.dtEveryMinute.Text

        vals = dsSettings.Tables(0).Select("Item='" + objRow(0) + "'")
        If vals.Length > 0 Then
            dsSettings.Tables(0).Rows.Remove(vals(0))
            dsSettings.Tables(0).AcceptChanges()
        End If
        dsSettings.Tables(0).Rows.Add(objRow)
        dsSettings.Tables(0).AcceptChanges()

        objRow = dsSettings.Tables(0).NewRow
        objRow(0) = "chkClearEveryDay"
        objRow(1) = Me.cbDaysOfWeek.Text & "~" & Me.dtHour.Text
        vals = dsSettings.Tables(0).Select("Item='" + objRow(0) + "'")
        If vals.Length > 0 Then
            dsSettings.Tables(0).Rows.Remove(vals(0))
            dsSettings.Tables(0).AcceptChanges()
        End If
        dsSettings.Tables(0).Rows.Add(objRow)
        dsSettings.Tables(0).AcceptChanges()

        objRow = dsSettings.Tables(0).NewRow
        objRow(0) = "HotKeySettings"
        objRow(1) = Me.cbShortCut.Text
        vals = dsSettings.Tables(0).Select("Item='" + objRow(0) + "'")
        If vals.Length > 0 Then
            dsSettings.Tables(0).Rows.Remove(vals(0))
            dsSettings.Tables(0).AcceptChanges()
        End If
        dsSettings.Tables(0).Rows.Add(objRow)
        dsSettings.Tables(0).AcceptChanges()

        dsSettings.Tables(0).WriteXml(appPath + "\ConfigSettings.xml")
    End Sub

    Private Sub PrepareFormUI()
        ' With a tray icon, the tray gets the context menu and double-click handler. Without one,
        ' the form appears normally in the taskbar.
        core.adjustforDPI(Me, 0, 0)
        ' prepare context menus
        If core.hasIcon Then
            mnuOpen.Text = "Open " & Application.ProductName & "..."
            mnuAbout.Text = "About " & Application.ProductName & "..."
            core.AppContext.appIcon.ContextMenu = mnuTray
            AddHandler core.AppContext.DoubleClick, AddressOf iconDblClick
        Else
            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True
        End If
        Me.myTitleBar.Text = Application.ProductName
        ' initialize state machine
        appState = ApplicationState.DOING_SOMETHING
        If Not core.hasIcon Then Me.Visible = True
        TopMost = True
        TopMost = False

    End Sub

    ''' <summary>
    ''' With Addvalue set, Value is added to the bar's current value, so 40 plus 10 gives 50.
    ''' Otherwise the bar is set straight to Value. Either way, the result must stay within the
    ''' ProgressBar range or the assignment throws.
    ''' </summary>
    Public Sub UpdateUIMessage(ByVal Message As String, ByVal UpdateProgress As Boolean, ByVal Value As Integer, ByVal Addvalue As Boolean)
        tslblMessage.Text = Message
        If UpdateProgress = True Then
            If Addvalue = True Then
                pbCleanUp.Value += Value
            Else
                pbCleanUp.Value = Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' The bar is shown full before the message box. It is then reset to 0, and the clear-all timer
    ''' is re-enabled for the next cycle.
    ''' </summary>
    Public Sub FinishProgress()
        pbCleanUp.Value = 100
        showProgress(False)
        ClearHisMessageBox("All History Successfully Cleared", MessageBoxIcon.Information)
        doAlerts = True
        pbCleanUp.Value = 0
        Me.Cursor = Cursors.Default
        tmClearAll.Enabled = True
    End Sub

    Private Sub tsbtnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnUnlock.Click
        ' The main form is hidden while the key form is open.
        Dim frmUnlock As New key()
        Me.Hide()
        frmUnlock.Show()
    End Sub

#End Region

    Private Sub cbShortCut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShortCut.SelectedIndexChanged
        ' While blnCheckchange is set, selection changes show no warning.
        If blnCheckchange Then Exit Sub
        ClearHisMessageBox("Warning! Setting hotkey " & Me.cbShortCut.Text & " will bind this keystroke to Clear My History." & ControlChars.NewLine & _
                        "It will not function with other applications while Cover My Tracks is running." & ControlChars.NewLine & _
                        "Please be sure they keystroke you select will not interfere with other programs you may use.", _
                        MessageBoxIcon.Warning)
    End Sub
End Class
