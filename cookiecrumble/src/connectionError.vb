Public Class connectionError

    ''' <summary>
    ''' AppAPI.GetPage puts the error's text into lblErrorType, and tries again on Retry.
    ''' </summary>
    Private Sub connectionError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        adjustforDPI(Me, 0, 0)
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)
    End Sub

End Class
