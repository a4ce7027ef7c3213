Namespace Global.ClearHistoryLib

    ''' <summary>
    ''' A key combination that raises Pressed wherever the focus is on the desktop.
    ''' </summary>
    Public Class SystemHotkey

        Public Event Pressed As EventHandler

        Private key As Shortcut = Shortcut.None

        Public Property Shortcut() As Shortcut
            Get
                Return key
            End Get
            Set(ByVal value As Shortcut)
                key = value
            End Set
        End Property
    End Class
End Namespace
