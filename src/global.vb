' Starts the program and holds its shared pieces: process-wide instances for settings, licensing,
' images and the application context, plus drawing helpers for the gray gradient look and a custom
' button painter. Main first handles an uninstall switch, then uses a named mutex to detect a copy
' already running; in that case it broadcasts a registered window message and exits. Otherwise it
' reads the stored key through AppSettings, has AppAPI authorize it (or a trial key when none is
' stored) and maps the result to an ApplicationState. That state picks the first form for
' AppContext before the message loop starts. AppSettings wraps one per-user registry key and the
' per-user Run key, and cResources loads images and icons by name from an embedded resource set.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports System.Reflection
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Globalization

Module [global]
#Region "Consts"
    Public Const GLOBAL_WEB_TIMEOUT As Integer = 5900
#End Region

#Region "Instances of classes"
    ''' <summary>
    ''' These are initialized with the module, so the AppSettings constructor has already created
    ''' the settings key by the time Main calls getValue on it.
    ''' </summary>
    Public myAppSettings As New AppSettings
    ''' <summary>
    ''' Main assigns MainForm from the license state and then hands this context to Application.Run.
    ''' </summary>
    Public WithEvents AppContext As New MyAppContext
    Public myAPI As New AppAPI
    Public Resources As New cResources
#End Region

#Region "Thread invoking"

    ''' <summary>
    ''' Flags for the BroadcastSystemMessage call that Main makes when another copy is already
    ''' running.
    ''' </summary>
    Private Const BSF_IGNORECURRENTTASK As Byte = &H2
    Private Const BSF_POSTMESSAGE As Byte = &H10
    ''' <summary>
    ''' This is passed by reference as the recipient set, so the broadcast goes to applications.
    ''' </summary>
    Private Const BSM_APPLICATIONS As Byte = &H8
#End Region

#Region "Vars"
    ''' <summary>
    ''' PrevInstance sets this from RegisterWindowMessage using the name built from the executable
    ''' path, so copies started from the same path get the same id.
    ''' </summary>
    Public MessageId As Integer

    ''' <summary>
    ''' This is a module field so the mutex stays referenced for the life of the process; as a local
    ''' in PrevInstance it could be collected once that method returned.
    ''' </summary>
    Private myMutex As Mutex
    Private myUniqueIdentifier As String = String.Empty

    'Run state of application
    Public appState As ApplicationState

    Private Enum BtnState
        Disabled = 0
        Normal = 1
        Hot = 2
        Pushed = 3
    End Enum
    ''' <summary>
    ''' Main sets one of these from the license result. BAD_KEY and MAIN_APP each get their own
    ''' form, and every other value leads to the registration form or the loader.
    ''' </summary>
    Enum ApplicationState
        SHOW_TIME
        EXPIRED
        MUST_REG
        FIRST_RUN
        MAIN_APP
        BAD_KEY
    End Enum

#End Region

#Region "Declares"
    Declare Function SetWindowText Lib "user32" Alias "SetWindowTextA" _
(ByVal hwnd As IntPtr, ByVal lpString As String) As Long

    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Long) As Long

    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    Private Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Main calls this with -1, -1, which asks Windows to trim the process working set.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean
    End Function

    <DllImport("USER32.DLL")> _
    Private Function BroadcastSystemMessage(ByVal dwFlags As Integer, ByRef pdwRecipients As Integer, ByVal uiMessage As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <DllImport("USER32.DLL")> _
    Private Function RegisterWindowMessage(ByVal pString As String) As Integer
    End Function

    <DllImport("hipcor.dll")> _
    Public Function getHCODE() As String
    End Function

#End Region
    '==============================
    ': PROGRAM ENTRY POINT
    '==============================
    <STAThread()> _
    Sub Main(ByVal Args() As String)
        ' Array.IndexOf compares whole arguments exactly, so only "/uninstall" spelled this way
        ' matches. It clears the hosts entries and ends the process before the instance check and
        ' the licensing run.
        If Array.IndexOf(Args, "/uninstall") > -1 Then
            ' Should uninstall actions !
            Dim _host As New sysHostFile
            _host.readHosts()
            _host.clearHosts()
            End
        End If

        ' PrevInstance also creates the mutex and MessageId, so it must run before the broadcast
        ' below uses MessageId.
        If PrevInstance() Then
            Dim ret As Integer
            Dim recipients As Integer = BSM_APPLICATIONS
            Dim flags As Integer

            flags = flags Or BSF_IGNORECURRENTTASK
            ' The broadcast is posted rather than sent. BSF_IGNORECURRENTTASK keeps this process
            ' from receiving its own message.
            flags = flags Or BSF_POSTMESSAGE

            ' wParam and lParam are zero, so the message id alone is the signal. The return value
            ' is not checked.
            ret = BroadcastSystemMessage(flags, recipients, MessageId, 0, 0)

            End
        End If

        ' Make common application checks..
        Dim key As String = myAppSettings.getValue("key")

        ' The same name "key" that setValue/delValue write. Nothing means no key has been stored yet.
        If key Is Nothing Then
            ' Lets check if a freebie..
            Select Case myAPI.ActiveTrialKey()
                ' Trial path. Any status not listed here leaves appState at its default of zero,
                ' which is SHOW_TIME, so that case ends at the loader form.
                Case AppAPI.AuthStatus.AUTHORIZED
                    appState = ApplicationState.FIRST_RUN
                Case AppAPI.AuthStatus.DEMO_EXPIRED
                    appState = ApplicationState.EXPIRED
                Case AppAPI.AuthStatus.RESPONCE
                    ' In demo mode the key produced by the API is stored and authorized, so the
                    ' next launch takes the stored-key branch instead of this one.
                    If myAPI.DemoMode Then
                        ' Here we are a demo. Authorize demo state.. Respond to user.
                        myAppSettings.setValue("key", myAPI.ProductKey)
                        myAPI.AuthorizeStauts()
                        appState = ApplicationState.SHOW_TIME
                    Else
                        appState = ApplicationState.MUST_REG
                    End If
                Case AppAPI.AuthStatus.FRAUD
                    MsgBox("Your license key and/or your computer has been fraud listed. You must contact support to re-activate your software. Sir AdGuard will now exit.")
                    End
            End Select
        Else
            ' If place here we have a key. Check it..
            myAPI.ProductKey = key
            ' Stored-key path. Every status other than those handled below ends the process
            ' through Case Else.
            Select Case myAPI.AuthorizeStauts()
                Case AppAPI.AuthStatus.AUTHORIZED
                    If myAPI.DemoMode Then
                        appState = ApplicationState.SHOW_TIME
                    Else
                        appState = ApplicationState.MAIN_APP
                    End If
                Case AppAPI.AuthStatus.DEMO_EXPIRED
                    appState = ApplicationState.EXPIRED
                Case AppAPI.AuthStatus.FAILED_HDD_KEY
                    ' A demo key deletes the stored key and exits, so the next start goes through
                    ' the trial path. A non-demo key falls through to BAD_KEY.
                    If myAPI.DemoMode Then
                        ' Here we have a demo key & failed hdd.. This actualy PREvents hdd validations ! 
                        myAppSettings.delValue("key")
                        MsgBox("Trial key not authorized for use on this computer. Please restart Sir AdGuard.", MsgBoxStyle.Critical, "Error - Sir AdGuard")
                        End
                    End If
                    appState = ApplicationState.BAD_KEY
                Case AppAPI.AuthStatus.FAILED_SERIAL
                    ' The stored key is removed before exiting, so the next launch starts again
                    ' from the trial path.
                    myAppSettings.delValue("key")
                    MsgBox("The provided product key is invalid. Please contact support for assistance.", MsgBoxStyle.Critical, "Sir AdGuard - Product Key Invalid")
                    End
                Case AppAPI.AuthStatus.FRAUD
                    MsgBox("Your license key and/or your computer has been fraud listed. You must contact support to re-activate your software. Sir AdGuard will now exit.")
                    End
                Case Else
                    End
            End Select
        End If
        ' "/reg" is only checked for states without their own form. For example, EXPIRED with
        ' "/reg" opens RegistrationKeyForm, and EXPIRED without it opens the loader.
        Select Case appState
            Case ApplicationState.BAD_KEY
                AppContext.MainForm = New badkey
            Case ApplicationState.MAIN_APP
                AppContext.MainForm = New frmMain
            Case Else
                If Array.IndexOf(Args, "/reg") > -1 Then
                    AppContext.MainForm = New RegistrationKeyForm
                Else
                    AppContext.MainForm = New loader
                End If
        End Select

        ' Collect garbage...
        GC.Collect()
        ' Waiting for finalizers after the collection lets their memory be freed before the
        ' working set is trimmed.
        GC.WaitForPendingFinalizers()

        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
        End If

        ' Only NullReferenceException is caught here, so any other exception from the message loop
        ' still propagates.
        Try
            Application.Run(AppContext)
        Catch ex As NullReferenceException ' Just incase always exit cleanly !
        End Try

    End Sub
    ''' <summary>
    ''' Backslashes are replaced because a backslash in a mutex name marks a namespace prefix. For
    ''' example, C:\App\x.exe becomes C:_App_x.exe. WaitOne waits one millisecond and returns False
    ''' when another process holds the mutex, which this method reports as True.
    ''' </summary>
    Private Function PrevInstance() As Boolean
        Dim isFirst As Boolean

        myUniqueIdentifier = Application.ExecutablePath.Replace("\", "_")
        myMutex = New Mutex(False, myUniqueIdentifier)
        MessageId = RegisterWindowMessage(myUniqueIdentifier)

        isFirst = myMutex.WaitOne(1, True)

        Return Not isFirst
    End Function
    '==============================
    ': Checks system
    '==============================
    Public Function FirefoxInstalled() As Boolean
        Try
            ' Scans the subkey names under the machine-wide uninstall key and stops at the first
            ' one starting with the tested prefix, so names with version suffixes also match. Only
            ' IOException is turned into False.
            Dim rMain As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", False)
            Dim uninstallnames As String() = rMain.GetSubKeyNames

            ' Set flag false
            Dim bFFExists As Boolean = False
            Dim uin As String

            For Each uin In uninstallnames
                If uin.StartsWith("Mozilla Firefox") Then bFFExists = True : Exit For
            Next

            rMain.Close()

            Return bFFExists
        Catch ex As System.IO.IOException
            Return False
        End Try
    End Function
    '==============================
    ': Draws Pretty backgrounds
    '==============================
    Public Function frmBackground(ByVal width As Integer, ByVal height As Integer) As Bitmap
        ' The horizontal gradient runs from darker edges to a lighter center. The two Gray colors
        ' given to the brush are replaced by InterpolationColors. The caller owns the returned
        ' bitmap.
        Dim frmArea As New Bitmap(width, height)

        'Copy the graphics of the bitmap to a new graphics class property
        Dim g As Graphics = Graphics.FromImage(frmArea)

        'Create a new gradient - The most important thing to notice here is the included HTML colour idea
        Dim cb As New ColorBlend(3)

        cb.Colors = New Color() {ColorTranslator.FromHtml("#b7b7b7"), ColorTranslator.FromHtml("#dcdcdc"), ColorTranslator.FromHtml("#b7b7b7")}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}

        'Create the gradient brush with interpolation colours
        Dim brush As New LinearGradientBrush(New RectangleF(0, 0, width, height), Color.Gray, Color.Gray, LinearGradientMode.Horizontal)
        brush.InterpolationColors = cb

        'Fill the background
        g.FillRectangle(brush, New RectangleF(0, 0, width, height))

        brush.Dispose()
        g.Dispose()

        ' Returns you the bitmap...
        Return frmArea

    End Function

    ''' <summary>
    ''' The caption is always 24 pixels high. Rows 22 and 23 hold a two-tone bottom border, and the
    ''' "cap" image is drawn last at the top-left, over the gradient.
    ''' </summary>
    Public Function frmCaption(ByVal width As Integer) As Bitmap
        Dim frmArea As New Bitmap(width, 24)

        'Copy the graphics of the bitmap to a new graphics class property
        Dim g As Graphics = Graphics.FromImage(frmArea)

        'Create a new gradient - The most important thing to notice here is the included HTML colour idea
        Dim cb As New ColorBlend(3)

        cb.Colors = New Color() {Drawing.ColorTranslator.FromHtml("#525252"), _
                                 Drawing.ColorTranslator.FromHtml("#9e9e9e"), _
                                 Drawing.ColorTranslator.FromHtml("#525252")}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}

        'Create the gradient brush with interpolation colours
        Dim brush As New LinearGradientBrush(New RectangleF(0, 0, width, 24), Color.Gray, Color.Gray, LinearGradientMode.Horizontal)
        brush.InterpolationColors = cb

        'Fill the background
        g.FillRectangle(brush, New RectangleF(0, 0, width, 24))
        brush.Dispose()

        'Draw a bottom border
        Using pen As New Pen(Drawing.ColorTranslator.FromHtml("#6d6d6d"))
            g.DrawLine(pen, 0, 22, width, 22)
        End Using
        Using pen As New Pen(Drawing.ColorTranslator.FromHtml("#c9c9c9"))
            g.DrawLine(pen, 0, 23, width, 23)
        End Using

        g.DrawImage(Resources.GetImage("cap"), New Point(0, 0))

        g.Dispose()

        ' Returns you the bitmap...
        Return frmArea

    End Function
    ''' <summary>
    ''' Paint handler for a Button; a sender of any other type throws InvalidCastException. The
    ''' state comes from the live mouse position and buttons, not from the event arguments.
    ''' </summary>
    Sub DrawXPButton(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim Isdown As Boolean

        'Declare necessary variables
        Dim b As Button
        b = DirectCast(sender, Button)

        Dim state As BtnState

        Dim rect As Rectangle
        Dim rctF As RectangleF
        Dim bounds As RectangleF
        Dim localmouse As Point
        Dim pth As GraphicsPath
        Dim innerPath As GraphicsPath

        ' b.Bounds is in the parent's coordinates, so the mouse position is converted to the
        ' parent's client space before the hit test.
        localmouse = b.Parent.PointToClient(Control.MousePosition)

        rect = b.Bounds
        Dim isMouseOver As Boolean = rect.Contains(localmouse)

        ' The button counts as down only while the left button is held and the pointer is over it.
        Isdown = Not ((Control.MouseButtons And MouseButtons.Left) = 0) And isMouseOver

        'Choose state
        If Not b.Enabled Then
            state = BtnState.Disabled
        ElseIf Not Isdown Then
            If isMouseOver Then
                state = BtnState.Hot
            Else
                state = BtnState.Normal
            End If
        Else
            If isMouseOver Then
                state = BtnState.Pushed
            Else
                state = BtnState.Hot

            End If
        End If

        'Common tasks
        rect = New Rectangle(1, 1, b.Width - 5, b.Height - 5)
        rctF = New RectangleF(rect.X, rect.Y, rect.Width, rect.Height)
        ' The rounded outline is inset one pixel and is 5 pixels smaller than the button, leaving
        ' room for the bevel lines drawn later.
        pth = RoundRectPath(rect, 4)

        e.Graphics.FillRectangle(New SolidBrush(b.Parent.BackColor), e.ClipRectangle)

        If Not b.Parent.BackgroundImage Is Nothing Then
            ' Copies the slice of the parent's background image found at the button's location, so
            ' the area outside the rounded path blends with the parent.
            e.Graphics.DrawImage(b.Parent.BackgroundImage, New Rectangle(0, 0, b.Width, b.Height), b.Left, b.Top, b.Width, b.Height, GraphicsUnit.Pixel)
        End If

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        'Fill the background
        Dim border As Pen = New Pen(Color.Black)
        Dim hotline As Pen

        If state = BtnState.Pushed Then
            hotline = New Pen(Color.FromArgb(255, 0, 25, 149))
            e.Graphics.DrawPath(hotline, pth)

        ElseIf state = BtnState.Hot Then
            hotline = New Pen(Color.FromArgb(255, 0, 25, 149))
            e.Graphics.DrawPath(hotline, pth)

        Else
            e.Graphics.DrawPath(border, pth)
        End If

        e.Graphics.FillPath(New SolidBrush(Color.FromArgb(255, 222, 223, 236)), pth)

        ' 65 brushes form a vertical gradient. For i = 64 in Normal state, red and green are 255 -
        ' 64/3 = 233.67, which rounds to 234, and blue is 255 - 12.8, which rounds to 242.
        Dim radBrush(64) As SolidBrush

        Dim isHotnDown As Boolean = False 'Isdown & hover

        For i As Integer = 0 To 64
            If state = BtnState.Hot Then 'hot
                If isHotnDown Then 'hot & down = same color R draws
                    radBrush(i) = New SolidBrush(Color.FromArgb(255, 255 - i / 4, 255 - i / 4, 255 - i / 3))
                Else 'this is hot and not pressed
                    radBrush(i) = New SolidBrush(Color.FromArgb(255, 255 - i / 4, 255 - i / 4, 255 - i / 5))
                End If
            Else 'nothing
                If isHotnDown Then 'down
                    radBrush(i) = New SolidBrush(Color.FromArgb(255, 255 - i / 3, 255 - i / 3, 255 - i / 4))
                Else 'up
                    radBrush(i) = New SolidBrush(Color.FromArgb(255, 255 - i / 3, 255 - i / 3, 255 - i / 5))
                End If
            End If
        Next i

        Dim brushIndex As Integer
        bounds = pth.GetBounds()
        ' Each row i is scaled into the brush table. With bounds height 20 and i = 5, the index is
        ' 5 * 63 / 20 = 15.75, which rounds to 16. Each rectangle starts at row i and is i + 1
        ' tall, so every later fill paints over the earlier ones from row i down.
        For i As Integer = bounds.Top To bounds.Height - CInt(bounds.Height / 2)

            brushIndex = i * 63 / bounds.Height ' ratio as per resolution
            Dim curSquare As RectangleF = New RectangleF(bounds.Left + 1, i, bounds.Width - 2, i + 1)

            Try
                e.Graphics.FillRectangle(radBrush(brushIndex), curSquare)

            Catch : End Try
        Next

        ' The inner rectangle gives the highlight ring. For an 80-pixel-wide button, the outer
        ' rect is x 1, width 75, right edge 76, and the inner rect is x 2, width 73.
        rect = New Rectangle(rect.Left + 1, rect.Top + 1, rect.Right - 3, rect.Bottom - 3)
        innerPath = RoundRectPath(rect, 2)

        If state = BtnState.Pushed Then
            e.Graphics.DrawPath(New Pen(Color.FromArgb(255, 250, 196, 88), 2), innerPath)
        ElseIf state = BtnState.Hot Then
            e.Graphics.DrawPath(New Pen(Color.FromArgb(255, 153, 198, 252), 2), innerPath)
        End If

        'Draw text
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

        ' Dark lines go on the left and top and light lines on the right and bottom to give a
        ' raised bevel; disabled buttons skip the bevel.
        If state <> BtnState.Disabled Then
            'Draw the highlights - top
            Dim ir As New Rectangle(0, 0, b.Width - 2, b.Height - 2)

            'Left and top
            e.Graphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, ir.Left, ir.Bottom - 5, ir.Left, ir.Top + 4)
            e.Graphics.DrawArc(System.Drawing.SystemPens.ControlDarkDark, New Rectangle(ir.Left, ir.Top, 8, 8), 180, 90)
            e.Graphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, ir.Left + 4, ir.Top, ir.Right - 5, ir.Top)

            'Right and bottom
            e.Graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, ir.Right - 1, ir.Top + 4, ir.Right - 1, ir.Bottom - 5)
            e.Graphics.DrawArc(System.Drawing.SystemPens.ControlLightLight, New Rectangle(ir.Right - 9, ir.Bottom - 9, 8, 8), 0, 90)
            e.Graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, ir.Right - 5, ir.Bottom - 1, ir.Left + 4, ir.Bottom - 1)
            e.Graphics.DrawArc(System.Drawing.SystemPens.ControlLight, New Rectangle(ir.Left, ir.Bottom - 9, 8, 8), 90, 90)

        End If
        Select Case state
            Case BtnState.Disabled
                e.Graphics.DrawString(b.Text, b.Font, New SolidBrush(Color.DarkGray), rctF, sf)
            Case BtnState.Normal, BtnState.Hot
                e.Graphics.DrawString(b.Text, b.Font, New SolidBrush(b.ForeColor), rctF, sf)
            Case BtnState.Pushed
                ' Pushed text is shifted one pixel right and down so the button looks pressed in.
                e.Graphics.DrawString(b.Text, b.Font, New SolidBrush(b.ForeColor), New RectangleF(rctF.X + 1, rctF.Y + 1, rctF.Width, rctF.Height), sf)
        End Select
        For Each br As SolidBrush In radBrush
            br.Dispose()
        Next
        border.Dispose()
        If hotline IsNot Nothing Then hotline.Dispose()
        innerPath.Dispose()
        pth.Dispose()
        sf.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the path clockwise from the top edge, with each corner an arc inside a square twice
    ''' the radius wide. For rect (1, 1, 75, 20) with radius 4, the top line runs from x 5 to x 72
    ''' and the top-right arc sits in (68, 1, 8, 8), starting at 270 degrees.
    ''' </summary>
    Function RoundRectPath(ByVal rect As Rectangle, ByVal cornerRadius As Integer) As GraphicsPath
        Dim r As Integer = cornerRadius * 2
        Dim pth As New GraphicsPath()
        pth.AddLine(rect.Left + cornerRadius, rect.Top, rect.Right - cornerRadius, rect.Top)
        pth.AddArc(New Rectangle(rect.Right - r, rect.Top, r, r), 270, 90)
        pth.AddLine(rect.Right, rect.Top + cornerRadius, rect.Right, rect.Bottom - cornerRadius)
        pth.AddArc(New Rectangle(rect.Right - r, rect.Bottom - r, r, r), 0, 90)
        pth.AddLine(rect.Right - cornerRadius, rect.Bottom, rect.Left + cornerRadius, rect.Bottom)
        pth.AddArc(New Rectangle(rect.Left, rect.Bottom - r, r, r), 90, 90)
        pth.AddLine(rect.Left, rect.Bottom - cornerRadius, rect.Left, rect.Top + cornerRadius)
        pth.AddArc(New Rectangle(rect.Left, rect.Top, r, r), 180, 90)
        pth.CloseFigure()
        Return pth
    End Function
End Module

''' <summary>
''' The text is kept only in orignalError; the base Exception gets no message, so code that needs
''' the text reads this field.
''' </summary>
Public Class connectError
    Inherits Exception
    Public orignalError As String
    Public Sub New(ByVal message As String)
        orignalError = message
    End Sub
End Class

Public Class cResources
    Private m_images As System.Resources.ResourceManager

    Public Sub New()
        ' GetObject returns Nothing for a missing name, and DirectCast passes Nothing through. A
        ' resource of the wrong type throws InvalidCastException.
        m_images = New System.Resources.ResourceManager("SirAdGuard.Images", Assembly.GetExecutingAssembly())
    End Sub

    Public ReadOnly Property Images() As System.Resources.ResourceManager
        Get
            Return m_images
        End Get
    End Property

    ''' <summary>
    ''' The id is formatted with the invariant culture, so id 12 always looks up "12", whatever the
    ''' current locale.
    ''' </summary>
    Public Function GetImage(ByVal imageId As Integer) As Image
        Return DirectCast(m_images.GetObject(imageId.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture), Image)
    End Function

    Public Function GetImage(ByVal imageId As String) As Image
        Return DirectCast(m_images.GetObject(imageId, CultureInfo.InvariantCulture), Image)
    End Function

    Public Function GetIcon(ByVal imageId As Integer) As Icon
        Return DirectCast(m_images.GetObject(imageId.ToString(CultureInfo.InvariantCulture), CultureInfo.InvariantCulture), Icon)
    End Function

    Public Function GetIcon(ByVal imageId As String) As Icon
        Return DirectCast(m_images.GetObject(imageId, CultureInfo.InvariantCulture), Icon)
    End Function
End Class

Public Class AppSettings
    Private Const KEY_NAME As String = "CookieCrumble"

    ''' <summary>
    ''' Ensures the settings subkey exists, because every other method opens it by path and would
    ''' get Nothing otherwise.
    ''' </summary>
    Public Sub New()
        Dim subKeys As String()
        Dim softwareKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software", True)
        subKeys = softwareKey.GetSubKeyNames()
        If Array.IndexOf(subKeys, KEY_NAME) < 0 Then
            softwareKey.CreateSubKey(KEY_NAME)
        End If
        softwareKey.Close()
    End Sub

    ''' <summary>
    ''' RegistryKey.SetValue picks the registry type from the value, for example a String becomes
    ''' REG_SZ and an Integer becomes REG_DWORD.
    ''' </summary>
    Public Sub setValue(ByVal name As String, ByVal value As Object)
        Dim settingsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\CookieCrumble", True)
        settingsKey.SetValue(name, value)
        settingsKey.Close()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the name is absent, which Main uses to tell that no key has been
    ''' stored.
    ''' </summary>
    Public Function getValue(ByVal name As String) As Object
        Dim settingsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\CookieCrumble", False)
        Dim value As Object = settingsKey.GetValue(name)
        settingsKey.Close()
        Return value
    End Function

    Public Function getValue(ByVal name As String, ByVal defaultValue As Object) As Object
        Dim settingsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\CookieCrumble", False)
        Dim value As Object = settingsKey.GetValue(name, defaultValue)
        settingsKey.Close()
        Return value
    End Function

    Public Sub delValue(ByVal name As String)
        Dim settingsKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\CookieCrumble", True)
        ' With throwOnMissing set to False, deleting a name that is not there does nothing.
        settingsKey.DeleteValue(name, False)
        settingsKey.Close()
    End Sub

    ''' <summary>
    ''' Ensures the Run subkey exists, then reopens it writable. Adding writes the current
    ''' executable path under KEY_NAME. Any error on removal is ignored, and only IOException is
    ''' caught around the whole method.
    ''' </summary>
    Public Sub setStartup(ByVal addit As Boolean)
        Try
            Dim subKeys As String()
            Dim runKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion", True)
            subKeys = runKey.GetSubKeyNames()
            If Array.IndexOf(subKeys, "Run") < 0 Then
                runKey.CreateSubKey("Run")
            End If
            runKey.Close()
            runKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If addit Then
                runKey.SetValue(KEY_NAME, Application.ExecutablePath)
            Else
                Try
                    runKey.DeleteValue(KEY_NAME)
                Catch
                End Try
            End If
            runKey.Close()
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that a value named KEY_NAME exists, not that its path matches this executable.
    ''' The names are copied out before the key is closed.
    ''' </summary>
    Public Function isInStartup() As Boolean
        Try
            Dim runKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", False)
            If runKey Is Nothing Then
                Return False
            End If
            Dim valueNames As String() = runKey.GetValueNames()
            runKey.Close()
            Return Array.IndexOf(valueNames, KEY_NAME) >= 0
        Catch ex As IOException
            Return False
        End Try
    End Function
End Class
