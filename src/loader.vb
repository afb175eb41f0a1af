' Custom-drawn start-up window shown before the main form, laid out by the global appState. It
' offers buying, registering and starting or continuing the trial, and hands control to the main
' form through AppContext.SwitchTo. Load must apply its appState layout before a click, since the
' trial button's caption decides which path cmdTrial_Click takes.
Imports System.Windows.Forms

Public Class loader
    Inherits System.Windows.Forms.Form


    Public Sub New()
        MyBase.New()
        ' Double buffering, painting only in WM_PAINT and user painting keep the drawn background
        ' and buttons from flickering, and ResizeRedraw repaints on every resize.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the order page in the default browser. TopMost is cleared first so the browser can
    ''' come in front, and any launch failure is ignored.
    ''' </summary>
    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        Me.TopMost = False
        Dim url As String = "http://www.vendor.example/order.shtml"

        Try
            System.Diagnostics.Process.Start(url)
        Catch
        End Try
    End Sub

    Private Sub cmdTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTrial.Click

        ' Disabling the button and pumping messages repaints it before the key request runs and
        ' blocks a second click.
        cmdTrial.Enabled = False
        Application.DoEvents()
        ' Only the first-run layout gives the button this caption. With any other caption the
        ' click just opens the main form.
        If cmdTrial.Text = "&Start Trial" Then
            Select Case myAPI.GetTrialKey()
                Case AppAPI.AuthStatus.AUTHORIZED
                    myAppSettings.setValue("key", myAPI.ProductKey)

                    myAPI.AuthorizeStauts()

                    appState = ApplicationState.MAIN_APP
                    ' True makes SwitchTo leave the main form visible and restored to normal size.
                    AppContext.SwitchTo(New Global.SirAdGuard.frmMain(), True)
                    Exit Sub
                ' DEMO_EXPIRED and FAILED_SERIAL have empty bodies, so they leave the Select and
                ' reach the message below. Every other failure exits silently, and the button
                ' stays disabled in both cases.
                Case AppAPI.AuthStatus.DEMO_EXPIRED
                Case AppAPI.AuthStatus.FAILED_SERIAL

                Case AppAPI.AuthStatus.FRAUD
                    Exit Sub
                Case AppAPI.AuthStatus.FAILED_HDD_KEY
                    Exit Sub
                Case AppAPI.AuthStatus.FAILED
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
            MsgBox("Unable to start trial period. Most likely this is because someone on this computer already obtained a trial key or has a register version of the software. If you believe this to be incorrect, please contact support.", MsgBoxStyle.Critical, "Error - Sir AdGuard")
            Exit Sub

        End If
        appState = ApplicationState.MAIN_APP
        AppContext.SwitchTo(New Global.SirAdGuard.frmMain(), False)

    End Sub

    ''' <summary>
    ''' The loader is hidden, not closed, so it stays the context's main form while the key form is
    ''' open.
    ''' </summary>
    Private Sub cmdReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReg.Click
        Dim f As New Global.SirAdGuard.RegistrationKeyForm()
        Me.Hide()
        f.Show()

    End Sub

    Private Sub lblCap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblCap.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Releasing capture and sending the non-client button-down message for the caption
            ' area lets Windows drag the form by the label.
            lblCap.Capture = False

            Me.DefWndProc(Message.Create(Handle, &HA1, New IntPtr(2), IntPtr.Zero))
        End If

    End Sub

    Private Sub picClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The close button swaps among hover, pressed and normal images as the mouse enters, presses,
    ''' releases and leaves.
    ''' </summary>
    Private Sub picClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseEnter
        Me.picClose.Image = Resources.GetImage("closeh")
    End Sub

    Private Sub picClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picClose.MouseLeave
        Me.picClose.Image = Resources.GetImage("close")
    End Sub

    Private Sub picClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picClose.MouseDown
        Me.picClose.Image = Resources.GetImage("closed")
    End Sub

    Private Sub picClose_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picClose.MouseUp
        Me.picClose.Image = Resources.GetImage("close")
    End Sub

    Private Sub loader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Background and caption images are built from the form's size at load, before the
        ' first-run and must-register cases shorten it.
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)

        picClose.Parent = lblCap
        Me.picClose.Image = Resources.GetImage("close")
        Me.lblCap.Image = frmCaption(Me.Width)
        SetWindowText(Me.Handle, "Sir AdGuard")

        Select Case appState
            Case ApplicationState.FIRST_RUN 'have never run app before
                Me.lblIntro.Text = "Welcome to Sir AdGuard. The demo version is fully functional but limited to a three day trial. Buy now and start browsing safer."
                Me.lblTimeCap.Visible = False
                Me.lblTime.Visible = False
                ' The time labels are hidden, so the buttons move up to 120 and the form shrinks
                ' to 155 pixels high.
                Me.cmdBuy.Top = 120
                Me.cmdReg.Top = 120
                Me.cmdTrial.Top = 120
                Me.Height = 155
                Me.cmdTrial.Text = "&Start Trial"
            Case ApplicationState.MUST_REG
                Me.lblIntro.Text = "We have detected this computer has been assigned a full version key. Please click 'Unlock' and enter your license key. "
                Me.lblTimeCap.Visible = False
                Me.lblTime.Visible = False
                Me.cmdBuy.Top = 120
                Me.cmdReg.Top = 120
                Me.cmdTrial.Top = 120
                Me.cmdBuy.Enabled = False
                Me.cmdTrial.Enabled = False
                Me.Height = 155
            Case ApplicationState.SHOW_TIME
                Me.lblIntro.Text = "We hope you are enjoying Sir AdGuard. Be sure to visit our website to see our other privacy products, click buy now for details."
                Me.lblTime.Text = myAPI.DemoTimeStr
            Case ApplicationState.EXPIRED
                Me.lblIntro.Text = "Your trial period has expired. Start browsing with peace of mind, click 'Buy Now' to order the full version of Sir AdGuard."
                Me.lblTime.Text = "TRIAL EXPIRED!"
                Me.lblTime.ForeColor = Color.Red
                Me.lblTime.Font = New Font(Me.lblTime.Font, FontStyle.Bold)
                Me.cmdTrial.Enabled = False
        End Select

        ' The trial button stays disabled whenever a trial is unavailable, and only the first run
        ' carries the start caption that cmdTrial_Click checks.
        Select Case appState
            Case ApplicationState.MUST_REG, ApplicationState.EXPIRED
                Me.cmdTrial.Enabled = False
            Case ApplicationState.FIRST_RUN
                Me.cmdTrial.Text = "&Start Trial"
        End Select
        AppContext.mode = MyAppContext.appMode.NORMAL


    End Sub

    Private Sub loader_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.Bicubic
        e.Graphics.DrawImage(Resources.GetImage("guard"), New Point(4, 28))

    End Sub

    ''' <summary>
    ''' One handler paints all three buttons through the shared DrawXPButton routine.
    ''' </summary>
    Private Sub PaintXPButton(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdBuy.Paint, cmdTrial.Paint, cmdReg.Paint
        DrawXPButton(sender, e)

    End Sub

End Class
