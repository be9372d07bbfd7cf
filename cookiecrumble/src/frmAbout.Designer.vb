<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblLisc As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVer As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.lblVer = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLisc = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.cmdOk = New ptBtn.ptBtn()
        Me.SuspendLayout()
        '
        'lblVer
        '
        Me.lblVer.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVer.Location = New System.Drawing.Point(96, 16)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(200, 18)
        Me.lblVer.TabIndex = 0
        Me.lblVer.Text = "AppVer"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(96, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(248, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Copyright © 2006-2012 Sample Software LLC"
        '
        'lblLisc
        '
        Me.lblLisc.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblLisc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLisc.Location = New System.Drawing.Point(96, 88)
        Me.lblLisc.Name = "lblLisc"
        Me.lblLisc.Size = New System.Drawing.Size(320, 18)
        Me.lblLisc.TabIndex = 2
        Me.lblLisc.Text = "License Code:"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Location = New System.Drawing.Point(352, 168)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(84, 29)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "&Ok"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(96, 48)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(152, 19)
        Me.LinkLabel1.TabIndex = 5
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.sample-vendor.example/"
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'cmdOk
        '
        Me.cmdOk.ButtonTheme = ptBtn.ptBtn.Themes.ClassicStyle
        Me.cmdOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.Location = New System.Drawing.Point(352, 120)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(80, 28)
        Me.cmdOk.TabIndex = 21
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.ThemeColor = System.Drawing.Color.Empty
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(442, 158)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblLisc)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblVer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About APP"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOk As ptBtn.ptBtn
End Class
