' Stand-in for the vendor's web API (licence and block-list server), which can't be had here.
' Usage: mono ApiServer.exe <port> <block-list file>. It listens on 127.0.0.1 and answers the form
' POSTs of AppAPI.GetPage with "NAME: value" lines. Like every licence server stand-in it refuses
' all keys; cmd=lst serves the host names of the block-list file, one name a line.
Public Module Program
    Function Answer(ByVal command As String, ByVal listFile As String) As String
        Select Case command
            Case "xkey", "key"
                Return "STATUS: -4" & vbLf & "DEMO: False" & vbLf
            Case "lst"
                Dim names = File.ReadAllLines(listFile).Select(Function(l) l.Trim()).Where(Function(l) l <> "" AndAlso Not l.StartsWith("#"))
                Return "STATUS: 2" & vbLf & "DEMO: False" & vbLf & "HOSTS: " & String.Join(";", names) & vbLf
            Case Else
                Return "STATUS: -2" & vbLf & "DEMO: False" & vbLf
        End Select
    End Function

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("API stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As String = New StreamReader(context.Request.InputStream).ReadToEnd()
            Console.WriteLine(body.Trim())
            Dim command As String = body.Split("&"c).Select(Function(p) p.Trim()).Where(Function(p) p.StartsWith("cmd=")).Select(Function(p) p.Substring(4)).FirstOrDefault()
            Dim reply As Byte() = Text.Encoding.ASCII.GetBytes(Answer(command, args(1)))
            context.Response.ContentLength64 = reply.Length
            context.Response.OutputStream.Write(reply, 0, reply.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
