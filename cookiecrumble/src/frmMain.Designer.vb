<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    Friend WithEvents gdTitleBar1 As gdtitle.gdTitleBar
    Friend WithEvents cmdAbout As ptBtn.ptBtn
    Friend WithEvents cmdRegister As ptBtn.ptBtn

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gdTitleBar1 = New gdtitle.gdTitleBar()
        Me.cmdAbout = New ptBtn.ptBtn()
        Me.cmdRegister = New ptBtn.ptBtn()
        Me.SuspendLayout()
        '
        'gdTitleBar1
        '
        Me.gdTitleBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.gdTitleBar1.Location = New System.Drawing.Point(0, 0)
        Me.gdTitleBar1.Name = "gdTitleBar1"
        Me.gdTitleBar1.Size = New System.Drawing.Size(453, 24)
        Me.gdTitleBar1.TabIndex = 0
        '
        'cmdAbout
        '
        Me.cmdAbout.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdAbout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbout.Location = New System.Drawing.Point(365, 160)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(80, 23)
        Me.cmdAbout.TabIndex = 1
        Me.cmdAbout.Text = "&About"
        Me.cmdAbout.ThemeColor = System.Drawing.Color.Empty
        '
        'cmdRegister
        '
        Me.cmdRegister.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdRegister.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRegister.Location = New System.Drawing.Point(277, 160)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(80, 23)
        Me.cmdRegister.TabIndex = 2
        Me.cmdRegister.Text = "&Register"
        Me.cmdRegister.ThemeColor = System.Drawing.Color.Empty
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(453, 192)
        Me.Controls.Add(Me.cmdRegister)
        Me.Controls.Add(Me.cmdAbout)
        Me.Controls.Add(Me.gdTitleBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
End Class
