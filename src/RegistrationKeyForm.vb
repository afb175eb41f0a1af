' Collects a six-part registration key in the text boxes Part1 to Part6, filtering and
' upper-casing keystrokes, moving focus from box to box and accepting a whole pasted key through
' TextBoxPaste wrappers. When the verify button is clicked, the parts are joined with hyphens and
' passed to myAPI.SetKey. The returned status decides whether the form shows an error, stores the
' key and switches forms, or exits the application. Closing the form shows AppContext.MainForm
' again.
Imports System.Text.RegularExpressions
Public Class RegistrationKeyForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' These styles make the form paint through a back buffer in its own Paint handler and
        ' repaint on resize, which cuts flicker over the generated background image.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

    End Sub

    Private WithEvents tbp6 As TextBoxPaste
    Private WithEvents tbp5 As TextBoxPaste
    Private WithEvents tbp4 As TextBoxPaste
    Private WithEvents tbp3 As TextBoxPaste
    Private WithEvents tbp1 As TextBoxPaste
    Private WithEvents tbp2 As TextBoxPaste

    Private Sub RegistrationKeyForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' draw background image
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)

        ' Each wrapper is created only after InitializeComponent has built the Part boxes, so the
        ' WithEvents fields start raising OnPasteKey from the first Load onward.
        tbp1 = New TextBoxPaste(Part1)
        tbp2 = New TextBoxPaste(Part2)
        tbp3 = New TextBoxPaste(Part3)
        tbp4 = New TextBoxPaste(Part4)
        tbp5 = New TextBoxPaste(Part5)
        tbp6 = New TextBoxPaste(Part6)
    End Sub

    ''' <summary>
    ''' Any of the six boxes can raise this handler. It expects capture groups 1 to 6 to hold the
    ''' six key parts, because Groups(0) is the whole match. The key is spread across every box,
    ''' whichever box received the paste.
    ''' </summary>
    Private Sub PasteKey(ByVal Groups As System.Text.RegularExpressions.GroupCollection) Handles tbp1.OnPasteKey, _
                                                                                                  tbp2.OnPasteKey, _
                                                                                                  tbp3.OnPasteKey, _
                                                                                                  tbp4.OnPasteKey, _
                                                                                                  tbp5.OnPasteKey, _
                                                                                                  tbp6.OnPasteKey
        Part1.Text = Groups(1).Value
        Part2.Text = Groups(2).Value
        Part3.Text = Groups(3).Value
        Part4.Text = Groups(4).Value
        Part5.Text = Groups(5).Value
        Part6.Text = Groups(6).Value
        ' The caret is left after the fourth character of the last box, which is the end of a full
        ' four-character part.
        Part6.Focus()
        Part6.Select(4, 0)
    End Sub

    Private Sub Part1to6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Part1.KeyPress, _
                                                                                                                     Part2.KeyPress, _
                                                                                                                     Part3.KeyPress, _
                                                                                                                     Part4.KeyPress, _
                                                                                                                     Part5.KeyPress, _
                                                                                                                     Part6.KeyPress

        ' Setting Handled to True suppresses the character, so the boxes only ever receive what
        ' filterKey lets through.
        e.Handled = filterKey(e)

    End Sub
    ''' <summary>
    ''' This auto-advances focus. For example, once the fourth character is typed into Part1 with
    ''' the caret at the end, and Part2 is still empty, focus jumps to Part2. Requiring the next box
    ''' to be empty stops the jump while an existing key is being edited. Part2 to Part5 repeat the
    ''' same rule for the box that follows each one.
    ''' </summary>
    Private Sub Part1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part1.KeyUp
        If Part1.Text.Length = 4 And Part1.SelectionStart = 4 And Part2.Text.Length = 0 Then
            Part2.Focus()
        End If

    End Sub
    Private Sub Part2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part2.KeyUp
        If Part2.Text.Length = 4 And Part2.SelectionStart = 4 And Part3.Text.Length = 0 Then
            Part3.Focus()
        End If
    End Sub
    Private Sub Part3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part3.KeyUp
        If Part3.Text.Length = 4 And Part3.SelectionStart = 4 And Part4.Text.Length = 0 Then
            Part4.Focus()
        End If
    End Sub
    Private Sub Part4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part4.KeyUp
        If Part4.Text.Length = 4 And Part4.SelectionStart = 4 And Part5.Text.Length = 0 Then
            Part5.Focus()
        End If
    End Sub
    Private Sub Part5_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part5.KeyUp
        If Part5.Text.Length = 4 And Part5.SelectionStart = 4 And Part6.Text.Length = 0 Then
            Part6.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns True to suppress a key. Uppercase letters, digits, backspace (8) and Ctrl+V, Ctrl+C,
    ''' Ctrl+X and Ctrl+Z (22, 3, 24, 26) fall through to the False at the end and are kept.
    ''' </summary>
    Private Function filterKey(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case Asc(e.KeyChar)

            Case 65 To 90
            Case 48 To 57
            Case 8
            Case 22
            Case 3
            Case 24
            Case 26
            ' A lowercase letter is suppressed and resent in uppercase. For example, "a" (97)
            ' becomes "A" (65), which comes back through KeyPress and passes the 65 to 90 case.
            Case 97 To 122
                SendKeys.Send(Chr(Asc(e.KeyChar) - 32))
                Return True
            Case Else
                Return True
        End Select
        Return False
    End Function


    Private Sub RegistrationKeyForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Brings the main form back whenever this form closes, including when the status branches
        ' below switch forms.
        AppContext.MainForm.Show()
    End Sub

    Private Sub RegistrationKeyForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.DrawImage(Resources.GetImage("armor"), New Point(8, 8))
    End Sub

    ''' <summary>
    ''' Any change of visibility puts focus in the first box, so key entry starts at Part1.
    ''' </summary>
    Private Sub RegistrationKeyForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Part1.Select()
    End Sub

    Private Sub cmdVer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVer.Click
        cmdVer.Enabled = False
        Part1.Enabled = False
        Part2.Enabled = False
        Part3.Enabled = False
        Part4.Enabled = False
        Part5.Enabled = False
        Part6.Enabled = False
        ' Lets the disabled button and boxes repaint before SetKey runs, which may block the UI
        ' thread.
        System.Windows.Forms.Application.DoEvents()

        ' For example, parts ABCD, EFGH and so on give "ABCD-EFGH-...", six four-character parts
        ' joined by five hyphens.
        Dim key As String = Part1.Text & "-" & Part2.Text & "-" & Part3.Text & "-" & Part4.Text & "-" & Part5.Text & "-" & Part6.Text
        Dim status As AppAPI.AuthStatus = myAPI.SetKey(key)
        Select Case status
            Case AppAPI.AuthStatus.FAILED_SERIAL
                MsgBox("The key provided appears to be invalid. Please check you entry and try again.", MsgBoxStyle.Critical, "Invalid Key")

            ' The key is stored in settings and on myAPI before the badkey form takes over.
            Case AppAPI.AuthStatus.FAILED_HDD_KEY
                myAppSettings.setValue("key", key)
                Me.Visible = False
                myAPI.ProductKey = key
                AppContext.SwitchTo(New badkey, False)

            Case AppAPI.AuthStatus.FRAUD
                MsgBox("The license key you entered and/or your computer has been fraud listed. You must contact support to activate your software. Cookie Crumble will now exit.")
                Application.Exit()


            Case AppAPI.AuthStatus.AUTHORIZED
                myAppSettings.setValue("key", key)
                Me.Visible = False
                MsgBox("Thank you for registering your copy of Sir AdGuard!", MsgBoxStyle.Information, "Key Accepted")
                AppContext.SwitchTo(New frmMain, True)
        End Select

        ' The controls are re-enabled after every status, including the branches that have already
        ' hidden the form. A status not listed above shows nothing and simply re-enables the
        ' controls.
        cmdVer.Enabled = True
        Part1.Enabled = True
        Part2.Enabled = True
        Part3.Enabled = True
        Part4.Enabled = True
        Part5.Enabled = True
        Part6.Enabled = True
    End Sub

    Private Sub cmdVer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdVer.Paint
        DrawXPButton(sender, e)
    End Sub
End Class
