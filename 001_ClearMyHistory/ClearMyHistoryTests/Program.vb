Imports System.Reflection
Imports ClearMyHistory
Imports xcore

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as globals.Main does, short of the message loop, and answers its dialogs.
''' </summary>
Friend Module Program

    ''' <summary>
    ''' Runs Main's steps in a new scratch working folder and returns the main window.
    ''' </summary>
    Function Start(ByVal ParamArray args() As String) As frmMain
        ' The "N" format gives a GUID without hyphens, so each start gets an empty folder with no
        ' saved state or settings in it.
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "work", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return StartIn(folder, args)
    End Function

    Function StartIn(ByVal folder As String, ByVal ParamArray args() As String) As frmMain
        ' ToArray takes a copy first, because disposing a form changes OpenForms while it is being
        ' enumerated. Leftover windows from earlier tests are removed, so only the new one stays
        ' open.
        For Each old As frmMain In Application.OpenForms.OfType(Of frmMain)().ToArray()
            old.Dispose()
        Next
        ' The working folder is set before setupApp. As StartTests shows, the saved state and
        ' settings files are read from this folder.
        Environment.CurrentDirectory = folder
        core.AppContext = New MyAppContext
        globals.startup_args = args
        core.myAPI = New local.ExtendedAppAPI()
        AddHandler core.AppContext.OnStartMainApp, AddressOf globals.startMainApp
        AddHandler core.AppContext.OnAppRegistered, AddressOf local.programRegister
        AddHandler core.AppContext.OnInputOldKey, AddressOf local.oldKey
        AddHandler core.AppContext.OnAppRegisteredEXP, AddressOf local.programRegister_EXPIRED
        Assert.True(core.setupApp(args, New frmMain))
        ' One DoEvents pass handles the messages queued during setup before the main form is
        ' returned.
        Application.DoEvents()
        Return CType(core.AppContext.MainForm, frmMain)
    End Function

    ''' <summary>
    ''' A field is tried first and a property second. If neither exists, GetProperty returns Nothing
    ''' and the call throws.
    ''' </summary>
    Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim f As FieldInfo = owner.GetType().GetField(name, flags)
        If f IsNot Nothing Then Return CType(f.GetValue(owner), T)
        Return CType(owner.GetType().GetProperty(name, flags).GetValue(owner, Nothing), T)
    End Function

    ''' <summary>
    ''' Runs action; each message box or About box it opens is read and answered with reply.
    ''' Returns what they said.
    ''' </summary>
    Function Answer(ByVal action As Action, Optional ByVal reply As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        Dim done As Boolean = False
        ' The watcher polls every 100 ms on its own thread while action blocks the UI thread in a
        ' modal box.
        Dim watcher As New Threading.Thread(
            Sub()
                While Not done
                    Threading.Thread.Sleep(100)
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        ' Message boxes are matched by type name. The About box is matched by
                        ' type, and its text comes from lblInfo.
                        If box.Visible AndAlso (box.GetType().Name = "MessageBoxForm" OrElse TypeOf box Is frmAbout) Then
                            ' Invoke runs the read and the reply on the UI thread. Setting
                            ' DialogResult closes the modal box, and action can then continue.
                            box.Invoke(Sub()
                                           texts.Add(If(TypeOf box Is frmAbout, CType(box, frmAbout).lblInfo.Text, Field(Of String)(box, "msgbox_text")))
                                           box.DialogResult = reply
                                       End Sub)
                        End If
                    Next
                End While
            End Sub)
        watcher.Start()
        Try
            action()
        Finally
            ' done is set in Finally, so the watcher stops even if action throws. Join makes sure
            ' texts is complete before it is returned.
            done = True
            watcher.Join()
        End Try
        Return texts
    End Function
End Module
