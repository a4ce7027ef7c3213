Namespace Global.uiexp

    ''' <summary>
    ''' Form-wide helpers: the colour set over the background image, and Check All.
    ''' </summary>
    Public Class FormDesigner

        ''' <summary>
        ''' Lets the form's background show through its labels, boxes and buttons' surroundings.
        ''' </summary>
        Public Shared Sub ApplyColorAndFont(ByVal parent As Control)
            For Each ctrl As Control In parent.Controls
                If TypeOf ctrl Is Label OrElse TypeOf ctrl Is CheckBox OrElse TypeOf ctrl Is RadioButton OrElse TypeOf ctrl Is GroupBox Then
                    ctrl.BackColor = Color.Transparent
                End If
                ApplyColorAndFont(ctrl)
            Next
        End Sub

        ''' <summary>
        ''' Ticks every check box of the form, nested ones too.
        ''' </summary>
        Public Shared Sub CheckAll(ByVal parent As Control)
            For Each ctrl As Control In parent.Controls
                If TypeOf ctrl Is CheckBox Then CType(ctrl, CheckBox).Checked = True
                CheckAll(ctrl)
            Next
        End Sub
    End Class
End Namespace
