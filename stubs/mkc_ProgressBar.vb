' Stand-in for the third-party control library's mkccontrols.windows.forms.control.mkc_ProgressBar,
' which no registry serves: a plain ProgressBar with the Value that the callers set.
Namespace Global.mkccontrols.windows.forms.control
    Public Class mkc_ProgressBar
        Inherits ProgressBar
    End Class
End Namespace
