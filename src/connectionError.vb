''' <summary>
''' Shown by AppAPI.GetPage when a request fails: Retry sends it again, Cancel gives up.
''' </summary>
Public Class connectionError

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        InitializeComponent()
    End Sub

    Private Sub connectionError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)
    End Sub

    Private Sub PaintXPButton(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdRetry.Paint, cmdCancel.Paint
        DrawXPButton(sender, e)
    End Sub

End Class
