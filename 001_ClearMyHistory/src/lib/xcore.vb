Namespace Global.xcore

    ''' <summary>
    ''' The program's start-up core: licence state, tray icon, screen scale and the application
    ''' context that holds the main window.
    ''' </summary>
    Public Module core

        Public myAPI As AppAPI
        Public AppContext As New MyAppContext
        Public hasIcon As Boolean
        ''' <summary>
        ''' The window message that asks the main window to show itself.
        ''' </summary>
        Public ReadOnly MessageId As Integer = &H8000 + 1

        ''' <summary>
        ''' Reads the licence state, puts up the tray icon and starts the main window. The splash
        ''' form is only a stand-by window: it is never shown and is released here.
        ''' </summary>
        Public Function setupApp(ByVal args() As String, ByVal splash As Form) As Boolean
            myAPI.DemoMode = Not LicenceKeyCheck.IsRegistered()

            AppContext.appIcon = New NotifyIcon()
            AppContext.appIcon.Icon = Global.ClearMyHistory.My.Resources.tray_default
            AppContext.appIcon.Text = Application.ProductName
            AppContext.appIcon.Visible = True
            hasIcon = True

            If splash IsNot Nothing Then splash.Dispose()
            AppContext.StartMainApp()
            Return True
        End Function

        ''' <summary>
        ''' Scales a form by the screen's DPI and widens it by the given extra pixels.
        ''' </summary>
        Public Sub adjustforDPI(ByVal frm As Form, ByVal extraWidth As Integer, ByVal extraHeight As Integer)
            Dim x, y As Double
            getScales(x, y)
            If x <> 1 OrElse y <> 1 Then frm.Scale(New SizeF(CSng(x), CSng(y)))
            frm.Size = New Size(frm.Width + extraWidth, frm.Height + extraHeight)
        End Sub

        ''' <summary>
        ''' The screen's DPI against the 96 DPI the forms were designed at.
        ''' </summary>
        Public Sub getScales(ByRef scaleX As Double, ByRef scaleY As Double)
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                scaleX = g.DpiX / 96
                scaleY = g.DpiY / 96
            End Using
        End Sub

        ''' <summary>
        ''' The main window's background: a vertical gradient of the control colours.
        ''' </summary>
        Public Function frmBackground(ByVal width As Integer, ByVal height As Integer) As Image
            Dim bmp As New Bitmap(Math.Max(1, width), Math.Max(1, height))
            Using g As Graphics = Graphics.FromImage(bmp), br As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, bmp.Width, bmp.Height), SystemColors.ControlLightLight, SystemColors.Control, Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(br, 0, 0, bmp.Width, bmp.Height)
            End Using
            Return bmp
        End Function
    End Module

    ''' <summary>
    ''' What the program may do; DemoMode stays True while it is unregistered.
    ''' </summary>
    Public Class AppAPI
        Public DemoMode As Boolean = True
    End Class

    ''' <summary>
    ''' Holds the main window and the tray icon, and carries the start and registration events.
    ''' </summary>
    Public Class MyAppContext : Inherits ApplicationContext

        Public Event OnStartMainApp()
        Public Event OnAppRegistered()
        Public Event OnInputOldKey(ByVal key As String)
        Public Event OnAppRegisteredEXP()
        Public Event DoubleClick As EventHandler

        Private WithEvents icon As NotifyIcon

        Public Property appIcon() As NotifyIcon
            Get
                Return icon
            End Get
            Set(ByVal value As NotifyIcon)
                icon = value
            End Set
        End Property

        Public Sub StartMainApp()
            RaiseEvent OnStartMainApp()
        End Sub

        Public Sub AppRegistered()
            RaiseEvent OnAppRegistered()
        End Sub

        Private Sub icon_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles icon.DoubleClick
            RaiseEvent DoubleClick(sender, e)
        End Sub

        ''' <summary>
        ''' Makes form the main window and shows it; the old main window is closed when asked.
        ''' </summary>
        Public Sub SwitchTo(ByVal form As Form, ByVal closeCurrent As Boolean)
            Dim old As Form = MainForm
            MainForm = form
            form.Show()
            If closeCurrent AndAlso old IsNot Nothing Then old.Close()
        End Sub

        Protected Overrides Sub ExitThreadCore()
            If icon IsNot Nothing Then icon.Dispose()
            MyBase.ExitThreadCore()
        End Sub
    End Class

    ''' <summary>
    ''' Shows any exception that nothing else caught, on the UI thread or any other.
    ''' </summary>
    Public Class UnhandledExceptionManager
        Public Shared Sub [AddHandler]()
            AddHandler Application.ThreadException, Sub(s, e) Show(e.Exception)
            AddHandler AppDomain.CurrentDomain.UnhandledException, Sub(s, e) Show(CType(e.ExceptionObject, Exception))
        End Sub

        Private Shared Sub Show(ByVal ex As Exception)
            MessageBox.Show(ex.GetType().Name & ": " & ex.Message, Application.ProductName & " - Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Class
End Namespace
