Namespace Global.fsButton
    ''' <summary>
    ''' The program's flat push button.
    ''' </summary>
    Public Class fsButton : Inherits Button
        ''' <summary>
        ''' Forcing FlatStyle in the constructor gives every instance the flat look, whatever the
        ''' designer sets first.
        ''' </summary>
        Public Sub New()
            FlatStyle = FlatStyle.Flat
        End Sub
    End Class
End Namespace

Namespace Global.gdtitle
    ''' <summary>
    ''' A caption bar: image, text and a close box that raises OnCloseBoxClicked.
    ''' </summary>
    Public Class gdTitleBar : Inherits Control

        ''' <summary>
        ''' Raised only when the left button is released inside CloseBox; where the press began is
        ''' not checked.
        ''' </summary>
        Public Event OnCloseBoxClicked As EventHandler

        ''' <summary>
        ''' Optional icon; when it is Nothing the caption text starts 4 pixels from the left edge.
        ''' </summary>
        Private image As Image

        Public Sub New()
            ' With UserPaint and AllPaintingInWmPaint, OnPaint draws the whole control, background
            ' included. ResizeRedraw is needed because the gradient and CloseBox both depend on
            ' the current size.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property CaptionTitleImage() As Image
            Get
                Return image
            End Get
            Set(ByVal value As Image)
                image = value
                ' The image is drawn only in OnPaint, so a repaint is requested for the change to
                ' show.
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property CloseBox() As Rectangle
            Get
                ' A square of side Height - 4, inset 2 pixels from the top and right edges. For
                ' example, Width 200 and Height 24 give X 178, Y 2 and a 20 by 20 box ending at X
                ' 198.
                Return New Rectangle(Width - Height + 2, 2, Height - 4, Height - 4)
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            ' The text is painted by OnPaint rather than by the base control, so a change needs a
            ' repaint.
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Using br As New Drawing2D.LinearGradientBrush(ClientRectangle, SystemColors.ActiveCaption, SystemColors.GradientActiveCaption, Drawing2D.LinearGradientMode.Horizontal)
                g.FillRectangle(br, ClientRectangle)
            End Using
            Dim left As Integer = 4
            If image IsNot Nothing Then
                ' The 16 by 16 icon is centred vertically: Height 24 gives Y = 4. The text then
                ' starts at 24, leaving a 4 pixel gap after the icon.
                g.DrawImage(image, left, (Height - 16) \ 2, 16, 16)
                left += 20
            End If
            ' The text area ends at CloseBox.Left, so a long caption is cut with an ellipsis
            ' instead of running under the close box.
            TextRenderer.DrawText(g, Text, New Font(Font, FontStyle.Bold), New Rectangle(left, 0, CloseBox.Left - left, Height), SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            ' The close box is always drawn in its normal state; pressing it gives no visual
            ' feedback.
            ControlPaint.DrawCaptionButton(g, CloseBox, CaptionButton.Close, ButtonState.Normal)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left AndAlso CloseBox.Contains(e.Location) Then RaiseEvent OnCloseBoxClicked(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

''' <summary>
''' A tab control whose pages are filled with a gradient from PageStartColor to PageEndColor.
''' </summary>
Public Class CustomTabControl : Inherits TabControl

    ''' <summary>
    ''' With both colours Transparent, the page gradient paints nothing visible until the properties
    ''' are set.
    ''' </summary>
    Private startColor As Color = Color.Transparent
    Private endColor As Color = Color.Transparent

    Public Property PageStartColor() As Color
        Get
            Return startColor
        End Get
        Set(ByVal value As Color)
            startColor = value
            ' Passing True also invalidates the child pages, which is where the gradient is
            ' actually drawn.
            Invalidate(True)
        End Set
    End Property

    Public Property PageEndColor() As Color
        Get
            Return endColor
        End Get
        Set(ByVal value As Color)
            endColor = value
            Invalidate(True)
        End Set
    End Property

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' The tab control paints each page through the page's Paint event, so every control added
        ' to it gets the gradient.
        AddHandler e.Control.Paint, AddressOf PaintPage
    End Sub

    Private Sub PaintPage(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim page As Control = CType(sender, Control)
        ' An empty rectangle would make the LinearGradientBrush constructor throw, so zero-sized
        ' pages are skipped.
        If page.Width < 1 OrElse page.Height < 1 Then Return
        Using br As New Drawing2D.LinearGradientBrush(page.ClientRectangle, startColor, endColor, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(br, page.ClientRectangle)
        End Using
    End Sub
End Class
