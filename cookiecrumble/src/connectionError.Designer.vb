<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class connectionError
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblErrorType As System.Windows.Forms.Label
    Friend WithEvents cmdRetry As ptBtn.ptBtn
    Friend WithEvents cmdCancel As ptBtn.ptBtn

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblErrorType = New System.Windows.Forms.Label()
        Me.cmdRetry = New ptBtn.ptBtn()
        Me.cmdCancel = New ptBtn.ptBtn()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(392, 36)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "The license server could not be reached. Please check your Internet connection and try again."
        '
        'lblErrorType
        '
        Me.lblErrorType.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorType.Location = New System.Drawing.Point(16, 56)
        Me.lblErrorType.Name = "lblErrorType"
        Me.lblErrorType.Size = New System.Drawing.Size(392, 36)
        Me.lblErrorType.TabIndex = 1
        '
        'cmdRetry
        '
        Me.cmdRetry.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.cmdRetry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRetry.Location = New System.Drawing.Point(240, 104)
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.Size = New System.Drawing.Size(80, 23)
        Me.cmdRetry.TabIndex = 2
        Me.cmdRetry.Text = "&Retry"
        Me.cmdRetry.ThemeColor = System.Drawing.Color.Empty
        '
        'cmdCancel
        '
        Me.cmdCancel.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(328, 104)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.ThemeColor = System.Drawing.Color.Empty
        '
        'connectionError
        '
        Me.AcceptButton = Me.cmdRetry
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(424, 143)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdRetry)
        Me.Controls.Add(Me.lblErrorType)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "connectionError"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connection Error"
        Me.ResumeLayout(False)

    End Sub
End Class
