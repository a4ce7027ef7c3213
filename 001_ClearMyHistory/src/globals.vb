Imports xcore, uiexp, ClearHistoryLib
Module globals
    Public scaleX As Double
    Public scaleY As Double

    Public startup_args() As String

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for dialogs, the clipboard and drag and
    ''' drop.
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal Args() As String)

        UnhandledExceptionManager.AddHandler()
        ' Read before any form is built, so forms can size themselves with scaleX and scaleY.
        getScales(scaleX, scaleY)

        startup_args = Args

        myAPI = New local.ExtendedAppAPI()

        ' Handlers are attached before setupApp and Application.Run so no event raised during
        ' setup is missed.
        AddHandler AppContext.OnStartMainApp, AddressOf startMainApp
        AddHandler AppContext.OnAppRegistered, AddressOf local.programRegister
        AddHandler AppContext.OnInputOldKey, AddressOf local.oldKey
        AddHandler AppContext.OnAppRegisteredEXP, AddressOf local.programRegister_EXPIRED

        Dim splash As Form = New frmMain
        ' When setup fails, End stops the process at once and the message loop never starts.
        If Not core.setupApp(Args, splash) Then
            End
        End If

        Try
            Application.Run(AppContext)
        Catch ex As NullReferenceException
            'I don't know where this bug is coming from except usually when the mouse is escaped when in
            'some kind of maximized, dragging mode.
        End Try

    End Sub

    Public Sub startMainApp()

        ' True means another window was opened instead, so the default one is skipped.
        If local_startMainApp() Then Exit Sub

        AppContext.SwitchTo(New ClearMyHistory.frmMain, False)

    End Sub
End Module
