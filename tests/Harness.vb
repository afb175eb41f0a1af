Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up: the API stand-in on a free port in this process (its request log in ServerLog),
''' the program's ApiUrl pointed at it and the Run key, in a scratch WINDIR and registry.
''' </summary>
Module Harness
    Public Windir As String
    Public ServerLog As New StringWriter
    Private started As Boolean

    Sub Ready()
        If started Then Return
        started = True
        Windir = ScratchDir()
        ' Mono keeps HKCU under ~/.mono/registry, and the path it read from HOME at start: the
        ' tests get a registry of their own.
        GetType(Registry).Assembly.GetType("Microsoft.Win32.KeyHandler").GetField("user_store", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, Path.Combine(Windir, "registry"))
        Environment.SetEnvironmentVariable("WINDIR", Windir)
        Dim listFile As String = Path.Combine(Windir, "blocklist.txt")
        File.WriteAllLines(listFile, {"ads.example.com", "tracker.example.net", "banner.example.org"})
        Dim port As Integer = FreePort()
        Registry.SetValue("HKEY_CURRENT_USER\Software\CookieCrumble", "ApiUrl", "http://127.0.0.1:" & port & "/")
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").Close()
        Console.SetOut(TextWriter.Synchronized(ServerLog))
        Dim server As New Thread(Sub() ApiServer.Program.Main({port.ToString(), listFile})) With {.IsBackground = True}
        server.Start()
        For i As Integer = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Function ScratchDir() As String
        ScratchDir = Path.Combine(Path.GetTempPath(), "siradguard-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ScratchDir)
    End Function

    Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Writes WINDIR's hosts file (the program leaves it read-only) and returns its path.</summary>
    Function SetHosts(ByVal text As String) As String
        SetHosts = Path.Combine(Windir, "hosts")
        If File.Exists(SetHosts) Then File.SetAttributes(SetHosts, FileAttributes.Normal)
        File.WriteAllText(SetHosts, text)
    End Function

    ''' <summary>
    ''' Runs act while a timer hands each open window to answer, so no dialog waits for a person.
    ''' </summary>
    Sub Answering(ByVal answer As Action(Of Form), ByVal act As Action)
        Using t As New Windows.Forms.Timer With {.Interval = 150}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList().ForEach(answer)
            t.Start()
            act()
        End Using
    End Sub

    ''' <summary>Closes a message box and returns its caption, Nothing for other windows.</summary>
    Function CloseMsgBox(ByVal f As Form) As String
        If f.GetType().Name <> "MessageBoxForm" Then Return Nothing
        f.Close()
        Return f.Text
    End Function

    ''' <summary>Runs act while the file may not change: root passes file modes by, so it is made immutable.</summary>
    Sub WhileImmutable(ByVal path As String, ByVal act As Action)
        Process.Start("chattr", "+i """ & path & """").WaitForExit()
        Try
            act()
        Finally
            Process.Start("chattr", "-i """ & path & """").WaitForExit()
        End Try
    End Sub

    Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Thread.Sleep(20)
        Next
    End Sub
End Module
