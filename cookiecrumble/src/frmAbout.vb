Public Class frmAbout
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UiHelpers.adjustforDPI(Me, 0, 0)

        ' Setting TopMost on and then off brings the dialog to the front once without keeping it
        ' above other windows.
        Me.TopMost = True
        Me.TopMost = False
        ' This runs after adjustforDPI so the background is built at the size the form has after
        ' that call.
        Me.BackgroundImage = UiHelpers.frmBackground(Me.Width, Me.Height)

        If cookiecrumble.myAPI.DemoMode Then
            lblLisc.Text = "Trial Key: " & cookiecrumble.myAPI.ProductKey
        Else
            lblLisc.Text = "License Code: " & cookiecrumble.myAPI.ProductKey

        End If
        lblVer.Text = Application.ProductName & " " & Application.ProductVersion

        Me.Text = "About " & Application.ProductName


    End Sub

    Private Sub frmAbout_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' If anything here throws, the catch skips the rest of the drawing, so the separator
            ' lines are drawn only when the icon draws.
            ' The icon and the pens are new on every paint, so each is disposed once drawn.
            Using icon As Image = Resources.GetImage("appicon")
                e.Graphics.DrawImage(icon, New Point(21 * scaleX, 25 * scaleY))
            End Using

            Using linePen As New Pen(Color.DarkGray, 1)
                e.Graphics.DrawLine(linePen, 97 * scaleX, 75 * scaleY, 351 * scaleX, 75 * scaleY)
            End Using

            ' A 50% black line (alpha 128 of 255), one pixel right and down, shadows the gray line
            ' above.
            Using shadowPen As New Pen(Color.FromArgb(128, 0, 0, 0), 1)
                e.Graphics.DrawLine(shadowPen, 98 * scaleX, 76 * scaleY, 352 * scaleX, 76 * scaleY)
            End Using
        Catch
        End Try

    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim homeURL As String = "http://www.sample-vendor.example/"
        Try
            Process.Start(homeURL)

        Catch
        End Try
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' This reuses cmdClose, so both buttons close the dialog with DialogResult OK.
        Me.cmdClose.PerformClick()
    End Sub
End Class
