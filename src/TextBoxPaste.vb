' Subclasses a text box's window to intercept pastes: short text goes in upper-cased, and longer
' text is matched as a six-part key and raised through OnPasteKey.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Class TextBoxPaste
    Inherits NativeWindow
    Public Delegate Sub PasteKey(ByVal Groups As GroupCollection)
    Public Event OnPasteKey As PasteKey
    Private tb As TextBox
    Const WM_PASTE As Integer = &H302

    Private Sub New()
    End Sub

    Public Sub New(ByVal tb As TextBox)
        MyBase.New()
        Me.tb = tb
        AssignHandle(tb.Handle)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_PASTE AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            Dim pasteText As String = CType(Clipboard.GetDataObject().GetData(DataFormats.Text), String)
            ' Into an empty box, ab12 gives 0 - 0 + 4 = 4, so it is inserted as AB12.
            If pasteText.Length = tb.SelectedText.Length Or tb.Text.Length - tb.SelectedText.Length + pasteText.Length <= 4 Then
                tb.SelectedText = UCase(pasteText)
            Else
                ' Six runs of four word characters with optional dashes between. On no match the
                ' paste is dropped, since the message never reaches the base handler.
                Dim r As Regex = New Regex("([\w]{4})-*([\w]{4})-*([\w]{4})-*([\w]{4})-*([\w]{4})-*([\w]{4})-*")
                Dim m2 As Match = r.Match(pasteText)
                If m2.Success Then
                    RaiseEvent OnPasteKey(m2.Groups)
                End If
            End If
        Else
            MyBase.WndProc(m)
        End If
    End Sub

End Class
