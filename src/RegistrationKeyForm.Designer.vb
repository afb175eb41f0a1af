Partial Class RegistrationKeyForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdVer = New System.Windows.Forms.Button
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdVer
        '
        Me.cmdVer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVer.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdVer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVer.Location = New System.Drawing.Point(376, 152)
        Me.cmdVer.Name = "cmdVer"
        Me.cmdVer.Size = New System.Drawing.Size(80, 32)
        Me.cmdVer.TabIndex = 6
        Me.cmdVer.Text = "&Verify"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(255, Byte))
        Me.Label2.Location = New System.Drawing.Point(88, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = " -"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(255, Byte))
        Me.Label3.Location = New System.Drawing.Point(160, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = " -"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(255, Byte))
        Me.Label4.Location = New System.Drawing.Point(232, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = " -"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(255, Byte))
        Me.Label5.Location = New System.Drawing.Point(304, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = " -"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(255, Byte))
        Me.Label6.Location = New System.Drawing.Point(376, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = " -"
        '
        'Part1
        '
        Me.Part1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part1.Location = New System.Drawing.Point(32, 112)
        Me.Part1.MaxLength = 4
        Me.Part1.Name = "Part1"
        Me.Part1.Size = New System.Drawing.Size(56, 26)
        Me.Part1.TabIndex = 0
        Me.Part1.Text = ""
        '
        'Part2
        '
        Me.Part2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part2.Location = New System.Drawing.Point(104, 112)
        Me.Part2.MaxLength = 4
        Me.Part2.Name = "Part2"
        Me.Part2.Size = New System.Drawing.Size(56, 26)
        Me.Part2.TabIndex = 1
        Me.Part2.Text = ""
        '
        'Part3
        '
        Me.Part3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part3.Location = New System.Drawing.Point(176, 112)
        Me.Part3.MaxLength = 4
        Me.Part3.Name = "Part3"
        Me.Part3.Size = New System.Drawing.Size(56, 26)
        Me.Part3.TabIndex = 2
        Me.Part3.Text = ""
        '
        'Part4
        '
        Me.Part4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part4.Location = New System.Drawing.Point(248, 112)
        Me.Part4.MaxLength = 4
        Me.Part4.Name = "Part4"
        Me.Part4.Size = New System.Drawing.Size(56, 26)
        Me.Part4.TabIndex = 3
        Me.Part4.Text = ""
        '
        'Part5
        '
        Me.Part5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part5.Location = New System.Drawing.Point(320, 112)
        Me.Part5.MaxLength = 4
        Me.Part5.Name = "Part5"
        Me.Part5.Size = New System.Drawing.Size(56, 26)
        Me.Part5.TabIndex = 4
        Me.Part5.Text = ""
        '
        'Part6
        '
        Me.Part6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Part6.Location = New System.Drawing.Point(392, 112)
        Me.Part6.MaxLength = 4
        Me.Part6.Name = "Part6"
        Me.Part6.Size = New System.Drawing.Size(56, 26)
        Me.Part6.TabIndex = 5
        Me.Part6.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte), CType(255, Byte))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(88, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 56)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "To register your copy of Sir AdGuard, please input the registration code you were" & _
            " given in the boxes provided below."
        '
        'RegistrationKeyForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 191)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Part6, Me.Part5, Me.Part4, Me.Part3, Me.Part2, Me.Part1, Me.Label6, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.cmdVer})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationKeyForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Software Activation Key"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdVer As System.Windows.Forms.Button
    Public WithEvents Part1 As System.Windows.Forms.TextBox
    Friend WithEvents Part2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Part6 As System.Windows.Forms.TextBox
    Friend WithEvents Part3 As System.Windows.Forms.TextBox
    Friend WithEvents Part4 As System.Windows.Forms.TextBox
    Friend WithEvents Part5 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
