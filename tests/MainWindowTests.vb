Imports System.Reflection
Imports Microsoft.Win32

Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh frmMain is built for each test and disposed in Dispose.
    ''' </summary>
    Private ReadOnly form As New frmMain

    Public Sub New()
        Ready()
        form.Show()
        Pump()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>Clicks Update and returns the captions of the message boxes it showed.</summary>
    Private Function Update() As List(Of String)
        Update = New List(Of String)
        ' captions points to the same list as the return value so that the lambda can add to it.
        Dim captions As List(Of String) = Update
        Answering(Sub(w) captions.Add(CloseMsgBox(w)), Sub() form.cmdUpdate.PerformClick())
        ' CloseMsgBox gives Nothing for every window that is not a message box, including the main
        ' form on each tick, so only real captions remain.
        captions.RemoveAll(Function(c) c Is Nothing)
    End Function

    <Fact>
    Sub UpdateWritesTheServedNamesOnce()
        Dim hosts As String = SetHosts("127.0.0.1 localhost" & vbCrLf)
        Assert.Empty(Update())
        Assert.Equal("3 host names added to the block list.", form.lblStatus.Text)
        Assert.Equal({"ads.example.com", "tracker.example.net", "banner.example.org"}, New sysHostFile().readHosts())
        Dim once As String = File.ReadAllText(hosts)
        ' The second run finds all three names already blocked, so writeHosts is never called and
        ' the file stays byte-for-byte the same.
        Assert.Empty(Update())
        Assert.Equal("0 host names added to the block list.", form.lblStatus.Text)
        Assert.Equal(once, File.ReadAllText(hosts))
    End Sub

    <Fact>
    Sub UpdateTellsWhenTheHostsFileCannotBeReadOrWritten()
        ' A missing file makes readHosts throw IOException, which is shown as the read error; the
        ' immutable file gives the write error. Both boxes carry the same caption.
        File.Delete(SetHosts(""))
        Assert.Equal({"Error - Sir AdGuard"}, Update())
        Dim hosts As String = SetHosts("127.0.0.1 localhost")
        WhileImmutable(hosts, Sub() Assert.Equal({"Error - Sir AdGuard"}, Update()))
    End Sub

    <Fact>
    Sub WithoutAServerGetListIsNothingAndUpdateTellsSo()
        Dim url As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\CookieCrumble", "ApiUrl", Nothing)
        Dim live As AppAPI = myAPI
        ' A new AppAPI is built after ApiUrl points at a port with no listener. The old object and
        ' URL come back in Finally, so later tests reach the server again.
        Registry.SetValue("HKEY_CURRENT_USER\Software\CookieCrumble", "ApiUrl", "http://127.0.0.1:" & FreePort() & "/")
        Try
            myAPI = New AppAPI
            Assert.Null(myAPI.GetList(form.prgBar))
            Assert.Equal({"Error - Sir AdGuard"}, Update())
        Finally
            Registry.SetValue("HKEY_CURRENT_USER\Software\CookieCrumble", "ApiUrl", url)
            myAPI = live
        End Try
    End Sub

    <Fact>
    Sub TheStartupBoxAddsAndRemovesTheRunValue()
        form.chkStartup.Checked = True
        Assert.True(myAppSettings.isInStartup())
        ' A second window reads the Run value on load, which shows that the setting lives in the
        ' registry and not in the form.
        Using again As New frmMain
            again.Show()
            Assert.True(again.chkStartup.Checked)
        End Using
        ' Unchecking removes the Run value, leaving the registry as it was found.
        form.chkStartup.Checked = False
        Assert.False(myAppSettings.isInStartup())
    End Sub

    <Fact>
    Sub TheMessageOfASecondCopyBringsTheWindowBack()
        ' WndProc compares against MessageId, so the test sets its own value and any number works.
        MessageId = &HC123
        form.WindowState = FormWindowState.Minimized
        form.Hide()
        Dim m As Message = Message.Create(form.Handle, MessageId, IntPtr.Zero, IntPtr.Zero)
        ' Form's protected WndProc is invoked by reflection; since it is overridable, frmMain's
        ' override handles the message directly.
        GetType(Form).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {m})
        Assert.True(form.Visible)
        Assert.Equal(FormWindowState.Normal, form.WindowState)
    End Sub
End Class
