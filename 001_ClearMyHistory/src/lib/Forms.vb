Imports xcore

''' <summary>
''' Takes an unlock key. An accepted key registers the program; any other is refused with a
''' message. Closing the form brings the main window back.
''' </summary>
Public Class key : Inherits Form

    Friend WithEvents txtKey As New TextBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button
    ''' <summary>
    ''' Set only after a key is accepted; OnFormClosed reads it to decide whether to bring the main
    ''' window back.
    ''' </summary>
    Private registered As Boolean

    Public Sub New()
        Text = "Unlock " & Application.ProductName
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        ClientSize = New Size(320, 100)
        ' The prompt and the empty-key warning share the same resource text.
        Dim prompt As New Label With {.Text = My.Resources.INPUT_KEY, .Location = New Point(10, 10), .AutoSize = True}
        txtKey.SetBounds(10, 32, 300, 20)
        btnOK.Text = "Unlock"
        btnOK.SetBounds(154, 64, 75, 25)
        btnCancel.Text = "Cancel"
        btnCancel.SetBounds(235, 64, 75, 25)
        Controls.AddRange(New Control() {prompt, txtKey, btnOK, btnCancel})
        ' Enter triggers Unlock and Esc triggers Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' A key that is only whitespace counts as empty, and the trimmed text is what gets
        ' checked.
        If txtKey.Text.Trim() = "" Then
            MessageBox.Show(My.Resources.INPUT_KEY, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf LicenceKeyCheck.Accepts(txtKey.Text.Trim()) Then
            ' This must be set before Close, because Close runs OnFormClosed, which would
            ' otherwise show the main window again.
            registered = True
            Close()
            ' These two steps run after the form has closed, and only for an accepted key.
            core.myAPI.DemoMode = False
            core.AppContext.AppRegistered()
        Else
            MessageBox.Show(My.Resources.BADKEY, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' Cancel, the close box, or any close without an accepted key brings back the main form,
        ' if one exists.
        If Not registered AndAlso core.AppContext.MainForm IsNot Nothing Then core.AppContext.MainForm.Show()
    End Sub
End Class

''' <summary>
''' Product name, version and copyright.
''' </summary>
Public Class frmAbout : Inherits Form

    Friend lblInfo As New Label

    Public Sub New()
        Text = "About " & Application.ProductName
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(300, 110)
        lblInfo.Text = Application.ProductName & vbCrLf & "Version " & Application.ProductVersion & vbCrLf & _
            CType(Attribute.GetCustomAttribute(GetType(frmAbout).Assembly, GetType(Reflection.AssemblyCopyrightAttribute)), Reflection.AssemblyCopyrightAttribute).Copyright
        lblInfo.SetBounds(10, 10, 280, 60)
        ' Because the button has a DialogResult, clicking it closes the form when it is shown with
        ' ShowDialog.
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        btnOK.SetBounds(215, 75, 75, 25)
        Controls.AddRange(New Control() {lblInfo, btnOK})
        AcceptButton = btnOK
    End Sub
End Class
