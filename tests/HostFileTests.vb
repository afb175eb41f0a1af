Imports mkccontrols.windows.forms.control

Public Class HostFileTests
    Const Block As String = "# BEGIN AdGuard Host Blocking" & vbCrLf & "127.0.0.1       ads.example.com" & vbCrLf & "# END AdGuard Host Blocking"

    Public Sub New()
        Ready()
    End Sub

    ''' <summary>
    ''' Each write gets a fresh bar, so no progress value carries over from one call to the next.
    ''' </summary>
    Private Shared Function Bar() As mkc_ProgressBar
        Return New mkc_ProgressBar With {.Maximum = 300}
    End Function

    <Fact>
    Sub UninstallRemovesTheBlockAndKeepsABackup()
        Dim dir As String = ScratchDir()
        Dim hosts As String = Path.Combine(dir, "hosts")
        Dim before As String = "127.0.0.1 localhost" & vbCrLf & vbCrLf & Block
        File.WriteAllText(hosts, before)
        ' The uninstall runs as a separate mono process with WINDIR set to its own scratch
        ' directory, so the harness hosts file is left alone. MONO_IOMAP=all lets Mono resolve
        ' Windows-style paths.
        Dim start As New ProcessStartInfo("mono", """" & GetType(sysHostFile).Assembly.Location & """ /uninstall") With {.UseShellExecute = False}
        start.EnvironmentVariables("WINDIR") = dir
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(start)
            ' WaitForExit returns False after 60 seconds, which fails the test instead of letting
            ' it hang.
            Assert.True(p.WaitForExit(60000))
        End Using
        ' Only the block's text goes: the blank line in front of it stays, so "localhost" is still
        ' followed by two line breaks.
        Assert.Equal("127.0.0.1 localhost" & vbCrLf & vbCrLf, File.ReadAllText(hosts))
        Assert.Equal(before, File.ReadAllText(hosts & ".bak"))
    End Sub

    <Fact>
    Sub ReadHostsReturnsTheBlockNamesAndKeepsABackup()
        Dim hosts As String = SetHosts("127.0.0.1 localhost" & vbCrLf)
        ' Without markers readHosts gives Nothing, not an empty array; frmMain's update checks for
        ' exactly that.
        Assert.Null(New sysHostFile().readHosts())
        SetHosts("127.0.0.1 localhost" & vbCrLf & Block & vbCrLf)
        Assert.Equal({"ads.example.com"}, New sysHostFile().readHosts())
        ' The backup holds the file exactly as it was read, trailing line break included.
        Assert.Equal("127.0.0.1 localhost" & vbCrLf & Block & vbCrLf, File.ReadAllText(hosts & ".bak"))
    End Sub

    <Fact>
    Sub ReadHostsWithoutAHostsFileThrowsIOException()
        ' SetHosts writes an empty file only to get its path and clear any read-only flag, so the
        ' delete succeeds.
        File.Delete(SetHosts(""))
        Assert.Throws(Of IOException)(Function() New sysHostFile().readHosts())
    End Sub

    <Fact>
    Sub WriteHostsSkipsBadNamesCreatesTheBlockThenAddsToIt()
        Dim hosts As String = SetHosts("127.0.0.1 localhost")
        Dim f As New sysHostFile()
        f.readHosts()
        ' Of the six names, the empty, blank, spaced and #-prefixed ones are dropped and only a
        ' and b are written, yet the call still returns True.
        Assert.True(f.writeHosts({"a.example.com", "", "  ", "bad name", "#c.example.com", "b.example.com"}, Bar()))
        Assert.Equal({"a.example.com", "b.example.com"}, New sysHostFile().readHosts())
        f = New sysHostFile()
        f.readHosts()
        Assert.True(f.writeHosts({"c.example.com"}, Bar()))
        Assert.Equal({"a.example.com", "b.example.com", "c.example.com"}, New sysHostFile().readHosts())
        Dim text As String = File.ReadAllText(hosts)
        ' The first write puts a blank line between the old content and the new block. The second
        ' write adds c inside that block, so exactly one "# BEGIN" follows.
        Assert.StartsWith("127.0.0.1 localhost" & vbCrLf & vbCrLf & "# BEGIN AdGuard Host Blocking", text)
        Assert.Single(text.Split({"# BEGIN"}, StringSplitOptions.None).Skip(1))
    End Sub

    <Fact>
    Sub WriteHostsOnAHostsFileThatMayNotChangeReturnsFalse()
        Dim hosts As String = SetHosts("127.0.0.1 localhost")
        Dim f As New sysHostFile()
        f.readHosts()
        ' chattr +i stops even root from changing the file, so writeHosts must report False and
        ' leave the text as it was.
        WhileImmutable(hosts, Sub() Assert.False(f.writeHosts({"a.example.com"}, Bar())))
        Assert.Equal("127.0.0.1 localhost", File.ReadAllText(hosts))
    End Sub

    <Fact>
    Sub ClearHostsRemovesExactlyTheBlock()
        Dim hosts As String = SetHosts("before" & vbCrLf & Block & vbCrLf & "after" & vbCrLf)
        Dim f As New sysHostFile()
        f.readHosts()
        Assert.True(f.clearHosts())
        ' "before" + CRLF + Block + CRLF + "after" + CRLF becomes "before" + CRLF + CRLF + "after"
        ' + CRLF: the block's own text goes and both line breaks around it stay.
        Assert.Equal("before" & vbCrLf & vbCrLf & "after" & vbCrLf, File.ReadAllText(hosts))
    End Sub
End Class
