' Supplies the app-specific handlers for startup and key events: a startup hook, messages for
' accepted, expired and previous-version keys, and an AppAPI subclass.
Imports xcore
Module local

    Public Function local_startMainApp() As Boolean

        ' Returning False lets startMainApp continue and open frmMain; True would make it exit
        ' early.
        Return False
    End Function

    Public Sub programRegister()

        MsgBox("Thank you for registering your copy of " & Application.ProductName & "!", MsgBoxStyle.Information, "Key Accepted")

        AppContext.SwitchTo(New frmMain, True)

        ' Reads the form back from AppContext after SwitchTo and unlocks it.
        Dim main As frmMain = AppContext.MainForm
        main.doUnlock()

    End Sub

    Public Sub programRegister_EXPIRED()
        MsgBox("Your key has expired and must be upgraded for to restore full access.")
    End Sub

    Public Sub oldKey(ByVal key As String)

        MsgBox("Your unlock code is for a previous version.")
    End Sub

    Public Class ExtendedAppAPI : Inherits AppAPI

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub newCommand()
        End Sub
    End Class
End Module
