Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        adjustforDPI(Me, 0, 0)
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)

        gdTitleBar1.CaptionTitleImage = Resources.GetImage("cap")
        ' This is the window title that /kill looks for.
        gdTitleBar1.Text = Application.ProductName
        ' Registering is offered only while the program runs on a trial.
        cmdRegister.Visible = myAPI.DemoMode
        AppContext.showIcon()
    End Sub

    Private Sub gdTitleBar1_OnCloseBoxClicked() Handles gdTitleBar1.OnCloseBoxClicked
        ' Closing the main form ends the program.
        Me.Close()
    End Sub

    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        Dim about As New frmAbout
        about.ShowDialog()
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        ' A key accepted there finds this form as the main form and brings it back.
        Dim keyForm As New ActivationKeyForm
        keyForm.Show()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' A second copy broadcasts MessageId before it ends (see PrevInstance); this copy answers
        ' by coming to the front. MessageId is 0 until PrevInstance has run.
        If m.Msg = MessageId And MessageId <> 0 Then
            BringBack(Me)
        End If
        MyBase.WndProc(m)
    End Sub

End Class
