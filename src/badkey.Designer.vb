<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class badkey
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
        Me.lblIntro = New System.Windows.Forms.Label
        Me.picClose = New System.Windows.Forms.PictureBox
        Me.lblCap = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdReg
        '
        Me.cmdReg.BackColor = System.Drawing.Color.Transparent
        Me.cmdReg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReg.Location = New System.Drawing.Point(352, 112)
        Me.cmdReg.Name = "cmdReg"
        Me.cmdReg.Size = New System.Drawing.Size(96, 32)
        Me.cmdReg.TabIndex = 0
        Me.cmdReg.Text = "&Unlock"
        '
        'lblIntro
        '
        Me.lblIntro.BackColor = System.Drawing.Color.Transparent
        Me.lblIntro.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntro.Location = New System.Drawing.Point(112, 32)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(360, 72)
        Me.lblIntro.TabIndex = 1
        Me.lblIntro.Text = "Your license key is valid, but it is registered to another computer. Click 'Unlock' and enter a key for this computer, or contact support to move your license."
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.Location = New System.Drawing.Point(456, 4)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(15, 15)
        Me.picClose.TabIndex = 3
        Me.picClose.TabStop = False
        '
        'lblCap
        '
        Me.lblCap.BackColor = System.Drawing.Color.Black
        Me.lblCap.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(474, 24)
        Me.lblCap.TabIndex = 2
        '
        'badkey
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 155)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picClose, Me.lblCap, Me.lblIntro, Me.cmdReg})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "badkey"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdReg As System.Windows.Forms.Button
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents lblCap As System.Windows.Forms.Label
End Class
