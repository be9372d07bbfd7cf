Public Class loader

    Private Sub loader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        adjustforDPI(Me, 0, 0)
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)
        Me.Text = Application.ProductName

        cmdContinue.Visible = appState = ApplicationState.SHOW_TIME
        cmdStartTrial.Visible = appState = ApplicationState.FIRST_RUN
        Select Case appState
            Case ApplicationState.SHOW_TIME
                lblState.Text = "Time left in your trial of " & Application.ProductName & ": " & myAPI.DemoTimeStr & "."
                ' SHOW_TIME is also what any unknown answer leaves, so only a trial that the
                ' server granted lets the program go on.
                cmdContinue.Enabled = myAPI.DemoMode And myAPI.DemoDaysRemaing > 0
            Case ApplicationState.EXPIRED
                lblState.Text = "Your trial of " & Application.ProductName & " has expired. Please register to go on using it."
            Case ApplicationState.MUST_REG
                lblState.Text = "This copy of " & Application.ProductName & " must be registered before it can be used."
            Case ApplicationState.FIRST_RUN
                lblState.Text = "Welcome to " & Application.ProductName & "! Start your free trial, or register if you have a license key."
        End Select
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        AppContext.SwitchTo(New frmMain, True)
    End Sub

    Private Sub cmdStartTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartTrial.Click
        If myAPI.GetTrialKey() = AppAPI.AuthStatus.AUTHORIZED Then
            ' As Main does for a trial key: save it, then authorize it, which starts the trial timer.
            myAppSettings.Key = myAPI.ProductKey
            myAPI.AuthorizeStauts()
            AppContext.SwitchTo(New frmMain, True)
        Else
            lblState.Text = "Your trial of " & Application.ProductName & " could not be started. Please register to use it."
        End If
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        ' The key form shows this form again when it closes, and switches to the main window
        ' itself when a key is accepted.
        Me.Visible = False
        Dim keyForm As New ActivationKeyForm
        keyForm.Show()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Application.Exit()
    End Sub

End Class
