Public Class gdTitleBar

    Private Declare Function SetWindowText Lib "user32" Alias "SetWindowTextA" _
    (ByVal hwnd As IntPtr, ByVal lpString As String) As Long

    Private _image As Image
    Private _title As String = ""
    ''' <summary>
    ''' An image that will displayed on the left side of the title bar
    ''' </summary>
    Public Property CaptionTitleImage() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
        End Set
    End Property
    ''' <summary>
    ''' The title text
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
            ' Without a parent the title is only stored; Load pushes it to the window later.
            If Me.Parent IsNot Nothing Then
                SetWindowText(Me.Parent.Handle, _title)
            End If
        End Set
    End Property

    Private Sub gdTitleBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set parent of image button
        picClose.Parent = lblCap
        SetWindowText(Me.Parent.Handle, _title)
    End Sub

    Public Delegate Sub closeBoxClicked()

    Public Event OnCloseBoxClicked As closeBoxClicked

    Private Sub picClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.Click
        RaiseEvent OnCloseBoxClicked()
    End Sub

    Private Sub picClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseEnter
        picClose.Image = My.Resources.CloseHot
    End Sub

    Private Sub picClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseLeave
        picClose.Image = My.Resources.Close
    End Sub

    Private Sub picClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picClose.MouseDown
        picClose.Image = My.Resources.ClosePressed
    End Sub

    Private Sub picClose_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picClose.MouseUp
        picClose.Image = My.Resources.Close
    End Sub

    Private Sub lblCap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblCap.Paint
        ' The bar is new on every paint, so it is disposed once drawn.
        Using bar As Bitmap = captionBar(Me.Width, lblCap.Height)
            e.Graphics.DrawImage(bar, New RectangleF(0, 0, Me.Width, lblCap.Height))
        End Using
    End Sub

    Private Sub lblCap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCap.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The label must release the mouse first or it keeps capture and the drag never
            ' starts.
            lblCap.Capture = False
            ' Sends &HA1 (WM_NCLBUTTONDOWN) with hit-test 2 (HTCAPTION) for the parent window, so
            ' Windows runs its own move loop as if its caption were grabbed.
            Me.DefWndProc(Message.Create(Me.Parent.Handle, &HA1, New IntPtr(2), IntPtr.Zero))
            _grab = e.Location
        End If
    End Sub

    Private _grab As Point

    Private Sub lblCap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCap.MouseMove
        ' Mono runs no move loop for the message above, so there the caption moves the window
        ' itself while the left button is down; under Windows no move reaches here meanwhile.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Parent.Location += New Size(e.X - _grab.X, e.Y - _grab.Y)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new bitmap of the given size on every call, which the caller disposes; the bar is
    ''' repainted at the current width.
    ''' </summary>
    Private Function captionBar(ByVal width As Integer, ByVal height As Integer) As Bitmap

        Dim map As New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(map)
        'Create Linear Gradiant Brush
        Dim brush As New Drawing2D.LinearGradientBrush(New RectangleF(0, 0, width, height), Color.Empty, Color.Empty, Drawing2D.LinearGradientMode.Horizontal)
        'Add 3 colors to gradiant brush
        Dim blend As New Drawing2D.ColorBlend()
        Dim colors As Color() = {ColorTranslator.FromHtml("#525252"), ColorTranslator.FromHtml("#a0a0a0"), ColorTranslator.FromHtml("#525252")}
        ' Dark at both ends, lightest in the middle: for width 453 the peak falls near x = 226.
        Dim stops As Single() = {0.0F, 0.5F, 1.0F}

        blend.Colors = colors
        blend.Positions = stops

        brush.InterpolationColors = blend
        'Draw brush with gradiant
        Try
            g.FillRectangle(brush, New RectangleF(0, 0, width, height))
        Catch ex As InvalidOperationException

        End Try
        brush.Dispose()


        If Not _image Is Nothing Then
            g.DrawImage(_image, 0, 0)
        End If

        ' For height 24 these two lines fill rows 22 and 23.
        Using upperPen As New Pen(ColorTranslator.FromHtml("#8e8e8e"), 1), lowerPen As New Pen(ColorTranslator.FromHtml("#c6c6c6"), 1)
            g.DrawLine(upperPen, 0, height - 2, width, height - 2)
            g.DrawLine(lowerPen, 0, height - 1, width, height - 1)
        End Using

        g.Dispose()

        Return map
    End Function
End Class
