<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivationKeyForm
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Part1 As System.Windows.Forms.TextBox
    Friend WithEvents Part2 As System.Windows.Forms.TextBox
    Friend WithEvents Part3 As System.Windows.Forms.TextBox
    Friend WithEvents Part4 As System.Windows.Forms.TextBox
    Friend WithEvents Part5 As System.Windows.Forms.TextBox
    Friend WithEvents Part6 As System.Windows.Forms.TextBox
    Friend WithEvents lblTopInstructions As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdVer As ptBtn.ptBtn
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivationKeyForm))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Part1 = New System.Windows.Forms.TextBox
        Me.Part2 = New System.Windows.Forms.TextBox
        Me.Part3 = New System.Windows.Forms.TextBox
        Me.Part4 = New System.Windows.Forms.TextBox
        Me.Part5 = New System.Windows.Forms.TextBox
        Me.Part6 = New System.Windows.Forms.TextBox
        Me.lblTopInstructions = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdVer = New ptBtn.ptBtn
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(80, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 19)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = " -"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(168, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 19)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = " -"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(256, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 19)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = " -"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(432, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 19)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = " -"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(344, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 19)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = " -"
        '
        'Part1
        '
        Me.Part1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part1.Location = New System.Drawing.Point(8, 112)
        Me.Part1.MaxLength = 4
        Me.Part1.Name = "Part1"
        Me.Part1.Size = New System.Drawing.Size(68, 26)
        Me.Part1.TabIndex = 0
        '
        'Part2
        '
        Me.Part2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part2.Location = New System.Drawing.Point(96, 112)
        Me.Part2.MaxLength = 4
        Me.Part2.Name = "Part2"
        Me.Part2.Size = New System.Drawing.Size(68, 26)
        Me.Part2.TabIndex = 1
        '
        'Part3
        '
        Me.Part3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part3.Location = New System.Drawing.Point(184, 112)
        Me.Part3.MaxLength = 4
        Me.Part3.Name = "Part3"
        Me.Part3.Size = New System.Drawing.Size(68, 26)
        Me.Part3.TabIndex = 2
        '
        'Part4
        '
        Me.Part4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part4.Location = New System.Drawing.Point(272, 112)
        Me.Part4.MaxLength = 4
        Me.Part4.Name = "Part4"
        Me.Part4.Size = New System.Drawing.Size(68, 26)
        Me.Part4.TabIndex = 3
        '
        'Part5
        '
        Me.Part5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part5.Location = New System.Drawing.Point(360, 112)
        Me.Part5.MaxLength = 4
        Me.Part5.Name = "Part5"
        Me.Part5.Size = New System.Drawing.Size(68, 26)
        Me.Part5.TabIndex = 4
        '
        'Part6
        '
        Me.Part6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part6.Location = New System.Drawing.Point(448, 112)
        Me.Part6.MaxLength = 4
        Me.Part6.Name = "Part6"
        Me.Part6.Size = New System.Drawing.Size(68, 26)
        Me.Part6.TabIndex = 5
        '
        'lblTopInstructions
        '
        Me.lblTopInstructions.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTopInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopInstructions.Location = New System.Drawing.Point(88, 19)
        Me.lblTopInstructions.Name = "lblTopInstructions"
        Me.lblTopInstructions.Size = New System.Drawing.Size(408, 65)
        Me.lblTopInstructions.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(5, 195)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(504, 39)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Tip: To easily copy your license key from your receipt, highlight the key, choose" & _
            " Edit, and click Copy. Then return to this window. "
        '
        'cmdVer
        '
        Me.cmdVer.ButtonTheme = ptBtn.ptBtn.Themes.Panther
        Me.cmdVer.Enabled = False
        Me.cmdVer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVer.Location = New System.Drawing.Point(435, 152)
        Me.cmdVer.Name = "cmdVer"
        Me.cmdVer.Size = New System.Drawing.Size(80, 23)
        Me.cmdVer.TabIndex = 22
        Me.cmdVer.Text = "&Verify"
        Me.cmdVer.ThemeColor = System.Drawing.Color.Empty
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.armor
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(74, 76)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'ActivationKeyForm
        '
        Me.ClientSize = New System.Drawing.Size(522, 243)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdVer)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblTopInstructions)
        Me.Controls.Add(Me.Part6)
        Me.Controls.Add(Me.Part5)
        Me.Controls.Add(Me.Part4)
        Me.Controls.Add(Me.Part3)
        Me.Controls.Add(Me.Part2)
        Me.Controls.Add(Me.Part1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "key"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Software Activation Key"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
