<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class gdTitleBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picClose = New System.Windows.Forms.PictureBox
        Me.lblCap = New System.Windows.Forms.Label
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.Image = Global.gdtitle.My.Resources.Resources.Close
        Me.picClose.Location = New System.Drawing.Point(433, 4)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(15, 15)
        Me.picClose.TabIndex = 36
        Me.picClose.TabStop = False
        '
        'lblCap
        '
        Me.lblCap.BackColor = System.Drawing.Color.Black
        Me.lblCap.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCap.Location = New System.Drawing.Point(0, 0)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(453, 24)
        Me.lblCap.TabIndex = 35
        '
        'gdTitleBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.lblCap)
        Me.Name = "gdTitleBar"
        Me.Size = New System.Drawing.Size(453, 24)
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblCap As System.Windows.Forms.Label

End Class
