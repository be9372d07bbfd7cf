''' <summary>
''' Tells the user that the key in myAPI.ProductKey is not authorized on this computer. After DPI
''' scaling and a gradient background, New key hides this form and opens a fresh ActivationKeyForm,
''' and Exit ends the application.
''' </summary>
Public Class badkey

    Private Sub badkey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        adjustforDPI(Me, 0, 0)
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)

        lblMessage.Text = "The license key " & myAPI.ProductKey & " is not authorized for use on this computer. Please enter a new key, or exit " & Application.ProductName & "."
    End Sub

    Private Sub cmdNewKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewKey.Click
        Me.Visible = False
        Dim keyForm As New ActivationKeyForm
        keyForm.Show()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Application.Exit()
    End Sub

End Class
