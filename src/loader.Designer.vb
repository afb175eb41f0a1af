<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class loader
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.cmdReg = New System.Windows.Forms.Button
        Me.cmdTrial = New System.Windows.Forms.Button
        Me.cmdBuy = New System.Windows.Forms.Button
        Me.lblIntro = New System.Windows.Forms.Label
        Me.lblTimeCap = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.picClose = New System.Windows.Forms.PictureBox
        Me.lblCap = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.Color.Transparent
        Me.cmdReg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReg.Location = New System.Drawing.Point(112, 168)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.Size = New System.Drawing.Size(96, 32)
        Me.cmdReg.TabIndex = 11
        Me.cmdReg.Text = "&Unlock"
        '
        'cmdTrial
        '
        Me.cmdTrial.BackColor = System.Drawing.Color.Transparent
        Me.cmdTrial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTrial.Location = New System.Drawing.Point(344, 168)
        Me.cmdTrial.Name = "cmdTrial"
        Me.cmdTrial.Size = New System.Drawing.Size(104, 32)
        Me.cmdTrial.TabIndex = 10
        Me.cmdTrial.Text = "&Continue Trial"
        '
        'cmdBuy
        '
        Me.cmdBuy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBuy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuy.Location = New System.Drawing.Point(232, 168)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.Size = New System.Drawing.Size(96, 32)
        Me.cmdBuy.TabIndex = 9
        Me.cmdBuy.Text = "&Buy Now"
        '
        'lblIntro
        '
        Me.lblIntro.BackColor = System.Drawing.Color.Transparent
        Me.lblIntro.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntro.Location = New System.Drawing.Point(112, 32)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(360, 64)
        Me.lblIntro.TabIndex = 35
        '
        'lblTimeCap
        '
        Me.lblTimeCap.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeCap.Location = New System.Drawing.Point(112, 104)
        Me.lblTimeCap.Name = "lblTimeCap"
        Me.lblTimeCap.Size = New System.Drawing.Size(256, 24)
        Me.lblTimeCap.TabIndex = 36
        Me.lblTimeCap.Text = "Time Remaining on Free Trial: "
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.Transparent
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(128, 128)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(272, 32)
        Me.lblTime.TabIndex = 37
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.Location = New System.Drawing.Point(456, 4)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(15, 15)
        Me.picClose.TabIndex = 39
        Me.picClose.TabStop = False
        '
        'lblCap
        '
        Me.lblCap.BackColor = System.Drawing.Color.Black
        Me.lblCap.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(474, 24)
        Me.lblCap.TabIndex = 38
        '
        'loader
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 206)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picClose, Me.lblCap, Me.lblTime, Me.lblTimeCap, Me.lblIntro, Me.cmdReg, Me.cmdTrial, Me.cmdBuy})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "loader"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdReg As System.Windows.Forms.Button
    Friend WithEvents cmdTrial As System.Windows.Forms.Button
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents cmdBuy As System.Windows.Forms.Button
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents lblTimeCap As System.Windows.Forms.Label
    Friend WithEvents lblCap As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
End Class
