<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class loader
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
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents cmdContinue As ptBtn.ptBtn
    Friend WithEvents cmdStartTrial As ptBtn.ptBtn
    Friend WithEvents cmdRegister As ptBtn.ptBtn
    Friend WithEvents cmdExit As ptBtn.ptBtn

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblState = New System.Windows.Forms.Label()
        Me.cmdContinue = New ptBtn.ptBtn()
        Me.cmdStartTrial = New ptBtn.ptBtn()
        Me.cmdRegister = New ptBtn.ptBtn()
        Me.cmdExit = New ptBtn.ptBtn()
        Me.SuspendLayout()
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.Color.Transparent
        Me.lblState.Location = New System.Drawing.Point(16, 16)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(392, 72)
        Me.lblState.TabIndex = 0
        '
        'cmdContinue
        '
        Me.cmdContinue.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdContinue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdContinue.Location = New System.Drawing.Point(16, 104)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(80, 23)
        Me.cmdContinue.TabIndex = 1
        Me.cmdContinue.Text = "&Continue"
        Me.cmdContinue.ThemeColor = System.Drawing.Color.Empty
        '
        'cmdStartTrial
        '
        Me.cmdStartTrial.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdStartTrial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStartTrial.Location = New System.Drawing.Point(104, 104)
        Me.cmdStartTrial.Name = "cmdStartTrial"
        Me.cmdStartTrial.Size = New System.Drawing.Size(80, 23)
        Me.cmdStartTrial.TabIndex = 2
        Me.cmdStartTrial.Text = "&Start trial"
        Me.cmdStartTrial.ThemeColor = System.Drawing.Color.Empty
        '
        'cmdRegister
        '
        Me.cmdRegister.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdRegister.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRegister.Location = New System.Drawing.Point(240, 104)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(80, 23)
        Me.cmdRegister.TabIndex = 3
        Me.cmdRegister.Text = "&Register"
        Me.cmdRegister.ThemeColor = System.Drawing.Color.Empty
        '
        'cmdExit
        '
        Me.cmdExit.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(328, 104)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 23)
        Me.cmdExit.TabIndex = 4
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.ThemeColor = System.Drawing.Color.Empty
        '
        'loader
        '
        Me.ClientSize = New System.Drawing.Size(424, 143)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdRegister)
        Me.Controls.Add(Me.cmdStartTrial)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.lblState)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "loader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome"
        Me.ResumeLayout(False)

    End Sub
End Class
