Public Class LicenceTests
    Public Sub New()
        Ready()
    End Sub

    <Fact>
    Sub TheStandInRefusesEveryLicenceCall()
        Assert.Equal(AppAPI.AuthStatus.DEMO_EXPIRED, myAPI.ActiveTrialKey())
        myAPI.ProductKey = "ABCD-EFGH-IJKL-MNOP-QRST-UVWX"
        Assert.Equal(AppAPI.AuthStatus.FAILED_SERIAL, myAPI.AuthorizeStauts())
        Assert.Equal(AppAPI.AuthStatus.DEMO_EXPIRED, myAPI.GetTrialKey())
        Assert.Equal(AppAPI.AuthStatus.FAILED_SERIAL, myAPI.SetKey("ABCD-EFGH-IJKL-MNOP-QRST-UVWX"))
    End Sub
End Class
