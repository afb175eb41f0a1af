Imports System.IO

''' <summary>
''' The main window: updates the hosts file with the block list and sets start with Windows.
''' </summary>
Public Class frmMain

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        InitializeComponent()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)
        picClose.Parent = lblCap
        Me.picClose.Image = Resources.GetImage("close")
        Me.lblCap.Image = frmCaption(Me.Width)
        SetWindowText(Me.Handle, "Sir AdGuard")
        ' When isInStartup is True, setting Checked here raises CheckedChanged, which calls
        ' setStartup(True) again with the state the registry already has.
        chkStartup.Checked = myAppSettings.isInStartup()
    End Sub

    ''' <summary>
    ''' Another copy of the program broadcasts MessageId (see Main): this one comes to the front.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' A copy that is hidden or minimized is shown, restored to normal size and given focus, in
        ' that order. Every message, MessageId included, still reaches the base handler.
        If m.Msg = MessageId Then
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            Me.Activate()
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ' Disabling the button and then pumping events lets the disabled look paint before GetList
        ' blocks the UI thread. It also keeps a second click from starting another update until
        ' the button is re-enabled at the end.
        cmdUpdate.Enabled = False
        Application.DoEvents()
        ' GetList advances prgBar as it downloads and returns Nothing when the download fails, so
        ' the list can be empty but is checked only for Nothing.
        Dim list As String() = myAPI.GetList(prgBar)
        If list Is Nothing Then
            MsgBox("The block list could not be downloaded. Please check your Internet connection and try again.", MsgBoxStyle.Critical, "Error - Sir AdGuard")
        Else
            Dim hostFile As New sysHostFile
            Try
                ' Only names not yet in the block are written, so updating again adds no duplicates and no blank line.
                Dim blocked As String() = hostFile.readHosts()
                Dim newHosts As New ArrayList
                For Each hostName As String In list
                    ' For example, list {a, b, a} with blocked {b} gives newHosts {a}: b is
                    ' skipped as already blocked, and the second a is skipped as already
                    ' collected.
                    If (blocked Is Nothing OrElse Array.IndexOf(blocked, hostName) < 0) AndAlso Not newHosts.Contains(hostName) Then newHosts.Add(hostName)
                Next
                ' OrElse short-circuits: with nothing new, writeHosts is never called, the file
                ' stays unchanged and the status reads 0. Otherwise the status changes only when
                ' writeHosts returns True.
                If newHosts.Count = 0 OrElse hostFile.writeHosts(newHosts.ToArray(GetType(String)), prgBar) Then
                    lblStatus.Text = newHosts.Count & " host names added to the block list."
                Else
                    MsgBox("The hosts file could not be written. Please make sure you may change it and try again.", MsgBoxStyle.Critical, "Error - Sir AdGuard")
                End If
            Catch ex As IOException
                MsgBox("The hosts file could not be read.", MsgBoxStyle.Critical, "Error - Sir AdGuard")
            End Try
        End If
        cmdUpdate.Enabled = True
    End Sub

    Private Sub chkStartup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStartup.CheckedChanged
        ' Every change of the box, including the one raised during Load, goes straight to
        ' setStartup, which adds or removes the Run value.
        myAppSettings.setStartup(chkStartup.Checked)
    End Sub

    Private Sub lblCap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCap.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            lblCap.Capture = False
            ' The caption label drags the window the same way as in badkey: capture released, then
            ' a title-bar press passed to the default handler.
            Me.DefWndProc(Message.Create(Handle, &HA1, New IntPtr(2), IntPtr.Zero))
        End If
    End Sub

    Private Sub picClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub

    Private Sub picClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseEnter
        Me.picClose.Image = Resources.GetImage("closeh")
    End Sub

    Private Sub picClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picClose.MouseDown
        Me.picClose.Image = Resources.GetImage("closed")
    End Sub

    Private Sub picClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseLeave, picClose.MouseUp
        Me.picClose.Image = Resources.GetImage("close")
    End Sub

    Private Sub cmdUpdate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdUpdate.Paint
        DrawXPButton(sender, e)
    End Sub

End Class
