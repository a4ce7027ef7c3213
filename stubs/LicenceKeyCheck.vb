' Stand-in for the program's licence key check. No key server or key list exists here, so every
' key is refused and the program stays unregistered (demo mode).
Namespace Global.xcore

    Public Module LicenceKeyCheck

        Public Function IsRegistered() As Boolean
            Return False
        End Function

        Public Function Accepts(ByVal key As String) As Boolean
            Return False
        End Function
    End Module
End Namespace
