' Application context whose main form can be swapped at run time, plus a settable mode flag that
' starts at LOADING.
Imports System.Windows.Forms

Public Class MyAppContext
    Inherits ApplicationContext

    Private _mode As appMode = appMode.LOADING
    Private _myForm As Form

    Public Property mode() As appMode
        Get
            Return _mode
        End Get
        Set(ByVal Value As appMode)
            _mode = Value
        End Set
    End Property

    Public Sub SwitchTo(ByVal NewForm As Form, Optional ByVal forceVis As Boolean = False)

        Dim oldForm As Form = Me.MainForm
        ' MainForm is reassigned before the old form closes, so the context follows the new form
        ' and closing the old one does not end the message loop.
        Me.MainForm = NewForm
        oldForm.Visible = False
        NewForm.Show()
        oldForm.Close()
        If forceVis = True Then
            Me.MainForm.Visible = True
            Me.MainForm.WindowState = FormWindowState.Normal
        End If


    End Sub

    Public Sub New()
        MyBase.New()
    End Sub
    Public Enum appMode
        LOADING = 0
        NORMAL = 1
        LOOKING = 2
        HIDDING = 3
    End Enum
End Class
