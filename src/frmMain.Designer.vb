<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.prgBar = New mkccontrols.windows.forms.control.mkc_ProgressBar
        Me.lblIntro = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.chkStartup = New System.Windows.Forms.CheckBox
        Me.picClose = New System.Windows.Forms.PictureBox
        Me.lblCap = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.Location = New System.Drawing.Point(352, 144)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(96, 32)
        Me.cmdUpdate.TabIndex = 0
        Me.cmdUpdate.Text = "&Update"
        '
        'prgBar
        '
        Me.prgBar.Location = New System.Drawing.Point(112, 104)
        Me.prgBar.Maximum = 300
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(336, 16)
        Me.prgBar.TabIndex = 2
        '
        'lblIntro
        '
        Me.lblIntro.BackColor = System.Drawing.Color.Transparent
        Me.lblIntro.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntro.Location = New System.Drawing.Point(112, 32)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(360, 64)
        Me.lblIntro.TabIndex = 3
        Me.lblIntro.Text = "Sir AdGuard blocks ad servers through your hosts file. Click 'Update' to download the newest block list."
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(112, 124)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(336, 16)
        Me.lblStatus.TabIndex = 4
        '
        'chkStartup
        '
        Me.chkStartup.BackColor = System.Drawing.Color.Transparent
        Me.chkStartup.Location = New System.Drawing.Point(112, 152)
        Me.chkStartup.Name = "chkStartup"
        Me.chkStartup.Size = New System.Drawing.Size(224, 24)
        Me.chkStartup.TabIndex = 1
        Me.chkStartup.Text = "&Start Sir AdGuard with Windows"
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.Location = New System.Drawing.Point(456, 4)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(15, 15)
        Me.picClose.TabIndex = 6
        Me.picClose.TabStop = False
        '
        'lblCap
        '
        Me.lblCap.BackColor = System.Drawing.Color.Black
        Me.lblCap.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(474, 24)
        Me.lblCap.TabIndex = 5
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 190)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picClose, Me.lblCap, Me.lblIntro, Me.prgBar, Me.lblStatus, Me.chkStartup, Me.cmdUpdate})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents prgBar As mkccontrols.windows.forms.control.mkc_ProgressBar
    Friend WithEvents lblIntro As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents chkStartup As System.Windows.Forms.CheckBox
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents lblCap As System.Windows.Forms.Label
End Class
