''' <summary>
''' Drives the licence side of the program against the local API server that Ready starts, which
''' refuses every key. The tests cover direct AppAPI calls, the loader window in each
''' ApplicationState, the Unlock paths to the key form, and the retry dialog of a failed request.
''' Each test that shows a window first makes it AppContext.MainForm, and Dispose clears MainForm
''' and disposes every form still open, so the next test starts bare. Message boxes and the retry
''' dialog are answered through Answering, so no test waits for a person.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    Public Sub New()
        Ready()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AppContext.MainForm = Nothing
        ' OpenForms is copied with ToList first, because disposing a form removes it from that
        ' collection while it is being walked.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

    Private Shared Function ShowAsMain(ByVal f As Form) As Form
        AppContext.MainForm = f
        f.Show()
        Pump()
        Return f
    End Function

    <Fact>
    Sub TheStandInRefusesEveryLicenceCall()
        ' The server answers cmd=xkey and cmd=key with STATUS -4 and any other command, such as
        ' the cmd=set of SetKey, with STATUS -2. The trial calls come back DEMO_EXPIRED and the
        ' key calls FAILED_SERIAL.
        Assert.Equal(AppAPI.AuthStatus.DEMO_EXPIRED, myAPI.ActiveTrialKey())
        myAPI.ProductKey = "ABCD-EFGH-IJKL-MNOP-QRST-UVWX"
        Assert.Equal(AppAPI.AuthStatus.FAILED_SERIAL, myAPI.AuthorizeStauts())
        Assert.Equal(AppAPI.AuthStatus.DEMO_EXPIRED, myAPI.GetTrialKey())
        Assert.Equal(AppAPI.AuthStatus.FAILED_SERIAL, myAPI.SetKey("ABCD-EFGH-IJKL-MNOP-QRST-UVWX"))
    End Sub

    <Theory>
    <InlineData(ApplicationState.FIRST_RUN, "Welcome", Nothing, "&Start Trial", True, True)>
    <InlineData(ApplicationState.MUST_REG, "We have detected", Nothing, "&Continue Trial", False, False)>
    <InlineData(ApplicationState.SHOW_TIME, "We hope", "0 Days, 0 Hours, 0 Minutes", "&Continue Trial", True, True)>
    <InlineData(ApplicationState.EXPIRED, "Your trial period has expired", "TRIAL EXPIRED!", "&Continue Trial", False, True)>
    Sub TheLoaderShowsEachState(ByVal state As Integer, ByVal intro As String, ByVal time As String, ByVal trial As String, ByVal trialEnabled As Boolean, ByVal buyEnabled As Boolean)
        ' appState is set before the loader is shown, since the loader's texts and buttons follow
        ' its value.
        appState = state
        Dim f As loader = ShowAsMain(New loader)
        Assert.StartsWith(intro, f.lblIntro.Text)
        Assert.Equal(time IsNot Nothing, f.lblTime.Visible)
        If time IsNot Nothing Then Assert.Equal(time, f.lblTime.Text)
        Assert.Equal(trial, f.cmdTrial.Text)
        ' Unlock stays enabled in every state, while MUST_REG disables both trial and buy.
        Assert.Equal({trialEnabled, buyEnabled, True}, {f.cmdTrial.Enabled, f.cmdBuy.Enabled, f.cmdReg.Enabled})
    End Sub

    <Fact>
    Sub StartTrialIsRefusedAndStaysOnTheLoader()
        appState = ApplicationState.FIRST_RUN
        Dim f As loader = ShowAsMain(New loader)
        Dim captions As New List(Of String)
        Answering(Sub(w) captions.Add(CloseMsgBox(w)), Sub() f.cmdTrial.PerformClick())
        ' The refused trial request ends in an error box, and the loader stays the visible
        ' MainForm.
        Assert.Contains("Error - Sir AdGuard", captions)
        Assert.Same(f, AppContext.MainForm)
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Sub ContinueTrialSwitchesToTheMainWindow()
        appState = ApplicationState.SHOW_TIME
        Dim f As loader = ShowAsMain(New loader)
        f.cmdTrial.PerformClick()
        Pump()
        ' Continuing the trial makes a frmMain the new MainForm, and the loader is hidden rather
        ' than closed.
        Assert.IsType(Of frmMain)(AppContext.MainForm)
        Assert.True(AppContext.MainForm.Visible)
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Sub UnlockOnTheLoaderOpensTheKeyForm()
        appState = ApplicationState.MUST_REG
        Dim f As loader = ShowAsMain(New loader)
        f.cmdReg.PerformClick()
        Pump()
        Assert.False(f.Visible)
        Assert.True(Application.OpenForms.OfType(Of RegistrationKeyForm)().Single().Visible)
    End Sub

    <Fact>
    Sub UnlockOnBadkeyOpensTheKeyFormWhichShowsBadkeyAgainWhenClosed()
        Dim f As badkey = ShowAsMain(New badkey)
        f.cmdReg.PerformClick()
        Pump()
        Assert.False(f.Visible)
        ' Closing the key form brings badkey back, because badkey was hidden and is still the
        ' MainForm.
        Application.OpenForms.OfType(Of RegistrationKeyForm)().Single().Close()
        Pump()
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Sub AFailedRequestAsksToRetryThenCancelGivesUp()
        Dim answered As New List(Of connectionError)
        Dim answer As Action(Of Form) =
            Sub(w)
                Dim d As connectionError = TryCast(w, connectionError)
                If d Is Nothing OrElse answered.Contains(d) Then Return
                answered.Add(d)
                ' The first dialog is answered with Retry and the second with Cancel. The answered
                ' list keeps a dialog that is still visible at the next tick from being clicked
                ' twice.
                If answered.Count = 1 Then d.cmdRetry.PerformClick() Else d.cmdCancel.PerformClick()
            End Sub
        ' FreePort's port has just been released, so nothing listens there and every attempt
        ' fails. After Cancel, GetPage throws connectError.
        Answering(answer, Sub() Assert.Throws(Of connectError)(Function() myAPI.GetPage("http://127.0.0.1:" & FreePort() & "/", "cmd=xkey")))
        Assert.Equal(2, answered.Count)
        Assert.NotEmpty(answered(0).lblErrorType.Text)
    End Sub
End Class
