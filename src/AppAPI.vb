Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.IO

''' <summary>
''' Talks to a licensing web service through form-encoded POST requests and runs the trial
''' countdown. The constructor collects the assembly version and machine identifiers, and GetPage
''' appends them to every request body. Each command method posts through GetPage, reads "NAME:
''' value" lines from the reply with paramFilter, and stores the key, demo flag, IP and country code
''' in fields. When AuthorizeStauts reports an authorized demo, it starts a one-second timer that
''' counts m_demoTimeout down and exits the application at zero. Connection failures arrive as
''' connectError, and every command method except GetList answers them by exiting.
''' </summary>
Public Class AppAPI
    <DllImport("kernel32.dll")> _
        Private Shared Function GetVolumeInformation( _
    ByVal PathName As String, _
    ByVal VolumeNameBuffer As StringBuilder, _
    ByVal VolumeNameSize As Integer, _
    ByRef VolumeSerialNumber As UInteger, ByRef MaximumComponentLength As Integer, ByRef FileSystemFlags As Integer, _
    ByVal FileSystemNameBuffer As StringBuilder, _
    ByVal FileSystemNameSize As Integer) _
    As Boolean
    End Function

    ''' <summary>
    ''' Shared across instances, so each HttpWebRequest attempt gets 6600 ms.
    ''' </summary>
    Private Shared API_TIMEOUT As Integer = 6600
    Private WithEvents m_zTimer As Timer
    Private API_URL As String = myAppSettings.getValue("ApiUrl", "http://api.vendor.example")
    ''' <summary>
    ''' AuthorizeStauts sets the interval to 1000 ms, so each tick removes one second from
    ''' m_demoTimeout.
    ''' </summary>
    Private Sub zTimerTick(sender As Object, e As EventArgs) Handles m_zTimer.Tick
        m_demoTimeout = m_demoTimeout - 1

        If m_demoTimeout <= 0 Then
            m_zTimer.Enabled = False
            AppContext.MainForm.Visible = False

            Dim result As Integer = MsgBox("Your Trial Period Has Expired. Would you like to visit our website where you can purchase a full version of Sir AdGuard?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Trial Expired!")
            ' MsgBox returns 6 (MsgBoxResult.Yes) when the user chooses Yes.
            If (result = 6) Then
                Try
                    ' A failure to start the browser is swallowed, so Application.Exit below still
                    ' runs.
                    Process.Start("http://www.vendor.example/order.shtml")
                Catch
                End Try

            End If
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Returns the volume serial as uppercase hex without leading zeros, so serial 0x1A2B3C4D gives
    ''' "1A2B3C4D". The API's Boolean result is not checked, and after a failed call the serial
    ''' keeps its initial 0, which gives "0".
    ''' </summary>
    Private Function GetVolumeSerial(ByVal driveLetter As String) As String
        Dim VolumeSerialNumber As UInteger = 0
        Dim MaximumComponentLength As Integer = 0
        Dim FileSystemFlags As Integer
        Dim VolumeNameBuffer As New StringBuilder(256)
        Dim FileSystemNameBuffer As New StringBuilder(256)
        driveLetter = driveLetter & ":" & "\\"

        Dim bRetVal As Boolean = _
      GetVolumeInformation(driveLetter, VolumeNameBuffer, 256, _
            VolumeSerialNumber, MaximumComponentLength, FileSystemFlags, FileSystemNameBuffer, _
            256)
        ' Widening to Int64 keeps Hex from treating a serial above Integer.MaxValue as negative.
        Return Hex(Convert.ToInt64(VolumeSerialNumber))
    End Function

    Dim m_hddserial As String
    ''' <summary>
    ''' Stays Nothing when the OS is not NT or the volume lookup throws, and in that case GetPage
    ''' leaves out the xhcode parameter.
    ''' </summary>
    Dim m_xhddserial As String
    Dim m_serial As String
    Dim m_publicIP As String
    Dim m_publicIPCC As String
    Dim m_ver As String
    Dim m_demo As Boolean
    ''' <summary>
    ''' Seconds left in the trial, taken from ZTIME and decremented by zTimerTick.
    ''' </summary>
    Dim m_demoTimeout As Integer
    ''' <summary>
    ''' These values match the STATUS numbers parsed from replies, but the callers compare against
    ''' the raw integers 1 and 2.
    ''' </summary>
    Enum AuthStatus
        AUTHORIZED = 1
        FAILED = 0
        FAILED_HDD_KEY = -1
        FAILED_SERIAL = -2
        FRAUD = -3
        DEMO_EXPIRED = -4
        RESPONCE = 2
    End Enum

    ''' <summary>
    ''' A WebException increments boundary, and the Finally block turns it into connectError
    ''' straight away, so each pass of the outer loop sends one request. The request is repeated
    ''' only when the dialog returns Retry. If retryAlert is False, or the dialog returns anything
    ''' else, connectError is rethrown to the caller. Exceptions other than WebException leave
    ''' boundary at 0, so Finally does not throw and they propagate unchanged.
    ''' </summary>
    Public Function GetPage(ByVal webAddress As String, ByVal postData As String, Optional ByVal retryAlert As Boolean = True, Optional ByRef progBar As mkccontrols.windows.forms.control.mkc_ProgressBar = Nothing) As String
        ' postData is passed ByVal, so these appended identifiers never reach the caller's string.
        postData = postData & "&ver=" & m_ver & "&hcode=" & m_hddserial & "&product=920"

        If (m_xhddserial IsNot Nothing) Then
            postData = postData & "&xhcode=" & m_xhddserial
        End If
        Dim boundary As Integer = 0
        Dim CTemp As String = Nothing
        While (True)
            Try
                While boundary < 3
                    Try
                        Dim request As HttpWebRequest = WebRequest.Create(webAddress)
                        request.KeepAlive = False
                        request.Timeout = API_TIMEOUT
                        request.Proxy = New WebProxy()
                        request.AllowAutoRedirect = True
                        request.ProtocolVersion = HttpVersion.Version10
                        request.UserAgent = "Mozilla/3.0 (compatible; My Browser/1.0)"
                        request.Method = "POST"
                        request.ContentType = "application/x-www-form-urlencoded"
                        ' The extra 2 counts the vbCrLf that WriteLine adds. The length is counted
                        ' in characters, so it equals the bytes sent only for single-byte text
                        ' such as URL-encoded data.
                        request.ContentLength = postData.Length + 2


                        Dim requestWriter As New StreamWriter(request.GetRequestStream())
                        ' Fixes the terminator at exactly two characters so it agrees with
                        ' ContentLength.
                        requestWriter.NewLine = vbCrLf
                        requestWriter.WriteLine(postData)
                        requestWriter.Close()
                        Dim bResponse As String = ""
                        If (progBar IsNot Nothing) Then

                            ' Reads the reply in 500-byte blocks and sets the bar to a percentage
                            ' of ContentLength. For example, with 2000 bytes, the first block sets
                            ' 25 and then sleeps 120 ms; once the ratio reaches 100, the bar stays
                            ' at 100.
                            Dim readRecCount As Integer = 0
                            Dim response As WebResponse = request.GetResponse()
                            Dim totalBytes As Integer = response.ContentLength
                            Dim readBlocSize As Integer = 500
                            Dim buffer(readBlocSize - 1) As Byte
                            Dim responseStream As Stream = response.GetResponseStream()

                            Dim progIndex As Single = 0
                            Do
                                readRecCount = responseStream.Read(buffer, 0, readBlocSize)

                                ' Each block is decoded separately with the system default ANSI
                                ' code page.
                                bResponse = bResponse + System.Text.Encoding.Default.GetString(buffer, 0, readRecCount)

                                If (bResponse.Length * 100 / totalBytes) < 100 Then
                                    progBar.Value = Int(bResponse.Length * 100 / totalBytes)
                                    System.Threading.Thread.Sleep(120)
                                Else
                                    progBar.Value = 100
                                End If
                            Loop Until readRecCount = 0
                            response.Close()
                            progBar.Value = 100

                        Else
                            Dim response As WebResponse = request.GetResponse
                            Dim sr As New StreamReader(response.GetResponseStream)

                            bResponse = sr.ReadToEnd()
                            response.Close()
                            boundary = 0
                        End If
                        ' After the function result is set, Exit Function still runs Finally, but
                        ' boundary is 0 on this path, so nothing is thrown.
                        GetPage = bResponse
                        Exit Function

                    Catch e As WebException
                        CTemp = e.Message

                        boundary = boundary + 1

                    Finally 'hack for: try more, try run after you try hard, and stop try everything for ever funtion
                        If boundary > 0 Then 'if not success response
                            Throw New connectError(CTemp)
                        End If
                    End Try

                End While

            Catch ex As connectError
                If (retryAlert) Then
                    Dim frmErr As New connectionError

                    frmErr.lblErrorType.Text = ex.orignalError
                    If (frmErr.ShowDialog = Windows.Forms.DialogResult.Retry) Then
                        ' Resetting boundary lets the outer While (True) send the whole request
                        ' again.
                        boundary = 0

                    Else
                        Throw
                    End If
                Else
                    Throw
                End If
            End Try

        End While

    End Function

    ''' <summary>
    ''' Returns the text after the first line that starts with the given name followed by a colon
    ''' and one or more spaces, and returns Nothing when no line matches. For example, "STATUS: 1"
    ''' gives "1". The name is inserted into the pattern without escaping.
    ''' </summary>
    Private Function paramFilter(ByVal param As String, ByVal res As String) As String
        Dim filter As Regex
        Dim findings As Match
        filter = New Regex(param & ": +(.*?)$", RegexOptions.Multiline)

        findings = filter.Match(res)

        If (findings.Success) Then
            Return findings.Groups(1).Value

        End If
        Return Nothing
    End Function

    Public Readonly Property HDDSerial() As String
        Get
            Return m_hddserial
        End Get
    End Property

    Public Readonly Property DemoMode() As Boolean
        Get
            Return m_demo
        End Get
    End Property

    Public Readonly Property PublicIP() As String
        Get
            Return m_publicIP
        End Get
    End Property

    Public Readonly Property PublicIPCountryCode() As String
        Get
            Return m_publicIPCC
        End Get
    End Property

    Public Property ProductKey() As String
        Set(ByVal value As String)
            m_serial = value
        End Set
        Get
            Return m_serial
        End Get
    End Property

    Public Readonly Property DemoDaysRemaing() As Integer
        Get
            Return (m_demoTimeout \ 86400) + Int(m_demoTimeout Mod 86400 > 0)
        End Get
    End Property

    Public Readonly Property DemoTimeStr() As String
        Get
            Dim dDays As Integer = (m_demoTimeout \ 86400)
            Dim dHour As Integer
            Dim dMin As Integer
            Dim dSec As Integer = (m_demoTimeout Mod 60)
            dMin = ((m_demoTimeout \ 60) Mod 60)
            dHour = ((m_demoTimeout \ 3600) Mod 24)

            If (dSec > 0) Then dMin = (dMin + 1) Mod 60
            Return dDays & " Days, " & dHour & " Hours, " & dMin & " Minutes"

        End Get
    End Property

    ''' <summary>
    ''' GetCallingAssembly reports the version of the assembly that calls this constructor. Demo
    ''' mode stays on until a reply turns it off.
    ''' </summary>
    Public Sub New()
        m_ver = System.Reflection.Assembly.GetCallingAssembly.GetName.Version.ToString()
        If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
            Try
                ' Any failure here is ignored, so m_xhddserial stays Nothing.
                m_xhddserial = GetVolumeSerial("C")

            Catch
            End Try
        End If


        m_hddserial = getHCODE()
        m_demo = True

    End Sub

    ''' <summary>
    ''' After Application.Exit in the catch, the function returns its default value 0, which is
    ''' FAILED.
    ''' </summary>
    Public Function AuthorizeStauts() As AuthStatus
        Try
            Dim res As String = GetPage(API_URL, "cmd=auth&key=" & m_serial)
            AuthorizeStauts = Int(paramFilter("STATUS", res))
            ' Relies on VB's implicit String-to-Boolean conversion, so DEMO must be text such as
            ' True, False or a number.
            m_demo = paramFilter("DEMO", res)

            If (AuthorizeStauts = 1) Then
                If (m_demo) Then
                    ' ZTIME is a number of seconds, and each new timer decrements it once per
                    ' second.
                    m_demoTimeout = Int(paramFilter("ZTIME", res))
                    m_zTimer = New Timer
                    m_zTimer.Interval = 1000
                    m_zTimer.Enabled = True
                End If

                m_publicIP = paramFilter("IP", res)
                m_publicIPCC = paramFilter("CC", res)
            End If
        Catch ex As connectError
            Application.Exit()

        End Try

    End Function

    ''' <summary>
    ''' Stores the returned key only when STATUS is 2. GetTrialKey stores its key on STATUS 1
    ''' instead.
    ''' </summary>
    Public Function ActiveTrialKey() As AuthStatus
        Try
            Dim res As String = GetPage(API_URL, "cmd=xkey")
            ActiveTrialKey = Int(paramFilter("STATUS", res))
            m_demo = paramFilter("DEMO", res)

            If (ActiveTrialKey = 2) Then m_serial = paramFilter("KEY", res)
        Catch ex As connectError
            Application.Exit()

        End Try
    End Function

    Public Function GetTrialKey() As AuthStatus
        Try
            Dim res As String = GetPage(API_URL, "cmd=key")
            GetTrialKey = Int(paramFilter("STATUS", res))
            If (GetTrialKey = 1) Then m_serial = paramFilter("KEY", res)
        Catch ex As connectError
            Application.Exit()
        End Try

    End Function

    ''' <summary>
    ''' Stores the caller's key and clears demo mode only after the server replies with STATUS 1.
    ''' </summary>
    Public Function SetKey(ByVal key As String) As AuthStatus
        Try
            Dim res As String = GetPage(API_URL, "cmd=set&key=" & key)
            SetKey = Int(paramFilter("STATUS", res))
            If (SetKey = 1) Then
                m_serial = key
                m_demo = False
                m_publicIP = paramFilter("IP", res)
                m_publicIPCC = paramFilter("CC", res)
            End If
        Catch ex As connectError
            Application.Exit()
        End Try
    End Function

    Public Function GetList(ByRef progBar As mkccontrols.windows.forms.control.mkc_ProgressBar) As String()
        Try
            ' retryAlert is False, so a connection failure raises no dialog and this method
            ' returns Nothing instead of exiting.
            Dim res As String = GetPage(API_URL, "cmd=lst&key=" & m_serial, False, progBar)
            Dim iResult As AuthStatus = Int(paramFilter("STATUS", res))

            If (iResult = 2) Then
                ' HOSTS carries the host names separated by semicolons.
                Return paramFilter("HOSTS", res).Split(";"c)
            End If
            Return Nothing
        Catch ex As connectError
            Return Nothing
        End Try
    End Function

End Class
