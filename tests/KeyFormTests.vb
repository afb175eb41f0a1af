Imports System.Reflection

Public Class KeyFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own key form, which
    ''' Dispose disposes.
    ''' </summary>
    Private ReadOnly form As RegistrationKeyForm

    Public Sub New()
        Ready()
        form = New RegistrationKeyForm()
        ' As with /reg, the key form is the MainForm that its Closing shows again.
        AppContext.MainForm = form
        form.Show()
        ' Pumping lets Load and the first paint finish before a test types into the boxes.
        Pump()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' MainForm is cleared first, so later tests do not start with a disposed form as the main
        ' form.
        AppContext.MainForm = Nothing
        form.Dispose()
    End Sub

    ''' <summary>Sends a window message to a box through Mono's message dispatch, as the system would.</summary>
    Private Shared Sub Send(ByVal box As TextBox, ByVal msg As Integer, ByVal wParam As Integer)
        Dim xplatUI As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim msgType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        ' XplatUI and its Msg enum are internal to Mono's Windows Forms, so they are reached by
        ' reflection and the integer is turned into a Msg with Enum.ToObject. The message goes
        ' through the same dispatch as real input, so the box's own key and paste handling runs.
        xplatUI.GetMethod("SendMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msgType, GetType(IntPtr), GetType(IntPtr)}, Nothing) _
            .Invoke(Nothing, {box.Handle, [Enum].ToObject(msgType, msg), New IntPtr(wParam), IntPtr.Zero})
        Pump()
    End Sub

    ''' <summary>Types into a box: WM_CHAR, then WM_KEYUP, for each character.</summary>
    Private Shared Sub Type(ByVal box As TextBox, ByVal keys As String)
        box.Focus()
        For Each c As Char In keys
            Send(box, &H102, AscW(c))
            ' WM_KEYUP carries a virtual key code, which for letters is the upper-case character
            ' code. For "a", WM_CHAR gets 97 and WM_KEYUP gets 65.
            Send(box, &H101, AscW(Char.ToUpper(c)))
        Next
    End Sub

    Private Shared Sub Paste(ByVal box As TextBox, ByVal text As String)
        Clipboard.SetText(text)
        ' &H302 is WM_PASTE; the box's handler reads the text just put on the clipboard.
        Send(box, &H302, 0)
    End Sub

    <Fact>
    Sub TheKeyFilterPassesUpperCaseAndDigitsAndSwallowsTheRest()
        ' In "A1-a", A and 1 are kept, while the dash and the lower-case a are swallowed.
        Type(form.Part1, "A1-a")
        Assert.Equal("A1", form.Part1.Text)
    End Sub

    <Fact>
    Sub AFullBoxMovesOnToTheNextEmptyOne()
        Type(form.Part1, "ABCD")
        Assert.True(form.Part2.Focused)
    End Sub

    <Fact>
    Sub APastedKeyIsSplitIntoTheSixBoxesAndAShortPasteIsUpCased()
        ' Pasting into the third box still fills all six boxes from the first, one dash-separated
        ' group each.
        Paste(form.Part3, "ABCD-EFGH-IJKL-MNOP-QRST-UVWX")
        Assert.Equal({"ABCD", "EFGH", "IJKL", "MNOP", "QRST", "UVWX"}, {form.Part1.Text, form.Part2.Text, form.Part3.Text, form.Part4.Text, form.Part5.Text, form.Part6.Text})
        form.Part2.Text = ""
        Paste(form.Part2, "ab")
        Assert.Equal("AB", form.Part2.Text)
    End Sub

    <Theory>
    <InlineData("ABCD-EFGH-IJKL-MNOP-QRST-UVWX")>
    <InlineData("-----")>
    Sub VerifySendsTheJoinedKeyAndARefusalLeavesTheBoxesEnabled(ByVal key As String)
        ' "-----" splits into six empty parts, so an all-empty key is still sent to the server and
        ' refused.
        Dim parts As String() = key.Split("-"c)
        Dim boxes As TextBox() = {form.Part1, form.Part2, form.Part3, form.Part4, form.Part5, form.Part6}
        For i As Integer = 0 To 5
            boxes(i).Text = parts(i)
        Next
        Dim captions As New List(Of String)
        Answering(Sub(w) captions.Add(CloseMsgBox(w)), Sub() form.cmdVer.PerformClick())
        Assert.Contains("Invalid Key", captions)
        ' ServerLog holds each request body as the server prints it. The trailing & shows that the
        ' key field ends right after the joined key.
        Assert.Contains("cmd=set&key=" & key & "&", ServerLog.ToString())
        Assert.True(form.cmdVer.Enabled AndAlso boxes.All(Function(b) b.Enabled))
    End Sub
End Class
