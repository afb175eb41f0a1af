''' <summary>
''' Shown when a full key is valid but registered to another computer. Unlock opens key entry.
''' </summary>
Public Class badkey

    Public Sub New()
        MyBase.New()
        ' Double buffering together with UserPaint makes the form paint off-screen first, so the
        ' drawn background and caption images do not flicker on repaint.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        InitializeComponent()
    End Sub

    Private Sub badkey_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)
        ' Parenting the close picture to the caption label draws it over the caption image instead
        ' of behind it.
        picClose.Parent = lblCap
        Me.picClose.Image = Resources.GetImage("close")
        Me.lblCap.Image = frmCaption(Me.Width)
        SetWindowText(Me.Handle, "Sir AdGuard")
    End Sub

    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click
        Dim f As New Global.SirAdGuard.RegistrationKeyForm()
        ' Hidden rather than closed: the key form shows the MainForm again when it closes.
        Me.Hide()
        f.Show()
    End Sub

    Private Sub lblCap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCap.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            lblCap.Capture = False
            ' Mouse capture is released and WM_NCLBUTTONDOWN with HTCAPTION goes to the default
            ' handler. The system then treats the press as one on a title bar, so dragging the
            ' caption label moves the window.
            Me.DefWndProc(Message.Create(Handle, &HA1, New IntPtr(2), IntPtr.Zero))
        End If
    End Sub

    Private Sub picClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub

    Private Sub picClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseEnter
        ' The close picture has three states: "closeh" while hovered, "closed" while pressed, and
        ' "close" again on leave or release.
        Me.picClose.Image = Resources.GetImage("closeh")
    End Sub

    Private Sub picClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picClose.MouseDown
        Me.picClose.Image = Resources.GetImage("closed")
    End Sub

    Private Sub picClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseLeave, picClose.MouseUp
        Me.picClose.Image = Resources.GetImage("close")
    End Sub

    Private Sub cmdReg_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdReg.Paint
        ' Each paint of cmdReg goes through the shared DrawXPButton, which gives the button the
        ' same look as the buttons on the other forms.
        DrawXPButton(sender, e)
    End Sub

End Class
