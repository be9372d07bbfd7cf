<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class badkey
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
    Friend WithEvents cmdNewKey As ptBtn.ptBtn
    Friend WithEvents cmdExit As ptBtn.ptBtn

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.cmdNewKey = New ptBtn.ptBtn()
        Me.cmdExit = New ptBtn.ptBtn()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(392, 72)
        Me.lblMessage.TabIndex = 0
        '
        'cmdNewKey
        '
        Me.cmdNewKey.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdNewKey.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewKey.Location = New System.Drawing.Point(240, 104)
        Me.cmdNewKey.Name = "cmdNewKey"
        Me.cmdNewKey.Size = New System.Drawing.Size(80, 23)
        Me.cmdNewKey.TabIndex = 1
        Me.cmdNewKey.Text = "&Enter new key"
        Me.cmdNewKey.ThemeColor = System.Drawing.Color.Empty
        '
        'cmdExit
        '
        Me.cmdExit.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(328, 104)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 23)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.ThemeColor = System.Drawing.Color.Empty
        '
        'badkey
        '
        Me.ClientSize = New System.Drawing.Size(424, 143)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdNewKey)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "badkey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Key Not Authorized"
        Me.ResumeLayout(False)

    End Sub
End Class
