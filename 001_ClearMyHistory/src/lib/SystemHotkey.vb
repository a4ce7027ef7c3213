Imports System.Runtime.InteropServices

Namespace Global.ClearHistoryLib

    ''' <summary>
    ''' A key combination that raises Pressed wherever the focus is on the desktop. Setting
    ''' Shortcut grabs the combination on the X display, releasing the one held before;
    ''' Shortcut.None grabs nothing. Pressed is raised on the thread that set Shortcut.
    ''' </summary>
    Public Class SystemHotkey

        Public Event Pressed As EventHandler

        Private key As Shortcut = Shortcut.None
        Private grabbed As Integer

        ' One connection serves every hotkey; the newest holder of a combination gets its presses.
        Private Shared display As IntPtr
        Private Shared ReadOnly holders As New Dictionary(Of Integer, SystemHotkey)
        Private Shared WithEvents poll As Timer

        Private Const KeyPress As Integer = 2
        Private Const LockMask As Integer = 2
        Private Const NumLockMask As Integer = 16

        <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XGrabKey(ByVal display As IntPtr, ByVal keycode As Integer, ByVal modifiers As Integer, ByVal window As IntPtr, ByVal ownerEvents As Boolean, ByVal pointerMode As Integer, ByVal keyboardMode As Integer) As Integer
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XUngrabKey(ByVal display As IntPtr, ByVal keycode As Integer, ByVal modifiers As Integer, ByVal window As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XPending(ByVal display As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XNextEvent(ByVal display As IntPtr, ByVal xevent As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> Private Shared Function XFlush(ByVal display As IntPtr) As Integer
        End Function

        Public Property Shortcut() As Shortcut
            Get
                Return key
            End Get
            Set(ByVal value As Shortcut)
                Release()
                key = value
                If value <> Shortcut.None Then Grab()
            End Set
        End Property

        ''' <summary>
        ''' The combination as an X key code in the low byte and X modifier bits above it; 0 when
        ''' the key has no X equivalent.
        ''' </summary>
        Private Function Combination() As Integer
            Dim k As Keys = CType(key, Keys) And Keys.KeyCode
            Dim sym As Integer
            Select Case k
                Case Keys.A To Keys.Z : sym = AscW("a"c) + (k - Keys.A)
                Case Keys.D0 To Keys.D9 : sym = AscW("0"c) + (k - Keys.D0)
                Case Keys.F1 To Keys.F12 : sym = &HFFBE + (k - Keys.F1)
                Case Keys.Insert : sym = &HFF63
                Case Keys.Delete : sym = &HFFFF
                Case Keys.Back : sym = &HFF08
                Case Keys.Left : sym = &HFF51
                Case Keys.Up : sym = &HFF52
                Case Keys.Right : sym = &HFF53
                Case Keys.Down : sym = &HFF54
            End Select
            Dim code As Integer = XKeysymToKeycode(display, New IntPtr(sym))
            If code = 0 Then Return 0
            Dim mods As Integer = 0
            If (CType(key, Keys) And Keys.Shift) <> 0 Then mods = mods Or 1
            If (CType(key, Keys) And Keys.Control) <> 0 Then mods = mods Or 4
            If (CType(key, Keys) And Keys.Alt) <> 0 Then mods = mods Or 8
            Return code Or (mods << 8)
        End Function

        Private Sub Grab()
            If display = IntPtr.Zero Then
                display = XOpenDisplay(IntPtr.Zero)
                If display = IntPtr.Zero Then Return
                poll = New Timer With {.Interval = 50, .Enabled = True}
            End If
            grabbed = Combination()
            If grabbed = 0 Then Return
            ' The grab is repeated with Caps Lock and Num Lock on, so they do not hide the keys.
            For Each locks As Integer In {0, LockMask, NumLockMask, LockMask Or NumLockMask}
                XGrabKey(display, grabbed And &HFF, (grabbed >> 8) Or locks, XDefaultRootWindow(display), True, 1, 1)
            Next
            XFlush(display)
            holders(grabbed) = Me
        End Sub

        Private Sub Release()
            If grabbed = 0 Then Return
            If holders.ContainsKey(grabbed) AndAlso holders(grabbed) Is Me Then
                For Each locks As Integer In {0, LockMask, NumLockMask, LockMask Or NumLockMask}
                    XUngrabKey(display, grabbed And &HFF, (grabbed >> 8) Or locks, XDefaultRootWindow(display))
                Next
                XFlush(display)
                holders.Remove(grabbed)
            End If
            grabbed = 0
        End Sub

        Private Sub OnPressed()
            RaiseEvent Pressed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Reads the key presses the grabs brought in and raises Pressed on their holders.
        ''' </summary>
        Private Shared Sub poll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles poll.Tick
            Dim xevent As IntPtr = Marshal.AllocHGlobal(192)
            Try
                While XPending(display) > 0
                    XNextEvent(display, xevent)
                    If Marshal.ReadInt32(xevent) = KeyPress Then
                        ' XKeyEvent: state at byte 80, keycode at byte 84 on 64-bit.
                        Dim state As Integer = Marshal.ReadInt32(xevent, 16 + 8 * IntPtr.Size)
                        Dim code As Integer = Marshal.ReadInt32(xevent, 20 + 8 * IntPtr.Size)
                        Dim holder As SystemHotkey = Nothing
                        If holders.TryGetValue(code Or ((state And 13) << 8), holder) Then holder.OnPressed()
                    End If
                End While
            Finally
                Marshal.FreeHGlobal(xevent)
            End Try
        End Sub
    End Class
End Namespace
