Imports System.IO
Imports System.Text.RegularExpressions

Public Class sysHostFile

    Dim m_file As String
    Dim m_buff As String

    Public Sub New()
        If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
            m_file = GetTheWindowsDirectory() & "\system32\drivers\etc\hosts"
        Else
            m_file = GetTheWindowsDirectory() & "\hosts"
        End If
    End Sub

    Private Declare Function GetWindowsDirectory Lib "kernel32.dll" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' The ANSI API fills a 250-space buffer and returns the number of characters written, so Left
    ''' cuts off the padding. For example, "C:\WINDOWS" returns 10.
    ''' </summary>
    Function GetTheWindowsDirectory() As String
        Dim strBuff As String
        strBuff = Space(250)
        Dim lngRetVal As Long
        lngRetVal = GetWindowsDirectory(strBuff, 250)
        strBuff = Left(strBuff, CInt(lngRetVal))
        ' Return buffer.
        GetTheWindowsDirectory = strBuff
    End Function

    ''' <summary>
    ''' Any failure while reading or backing up is rethrown as a bare IOException. Returns Nothing
    ''' when the begin marker is absent.
    ''' </summary>
    Public Function readHosts() As String()
        Try
            Dim sReader As New StreamReader(m_file)
            m_buff = sReader.ReadToEnd
            sReader.Close()

            Dim sWriter As New StreamWriter(m_file & ".bak")
            sWriter.Write(m_buff)
            sWriter.Close()

        Catch ex As Exception
            Throw New IOException

        End Try

        ' The capture runs from just after the marker up to the next '#', so it stops at the end
        ' marker or at any commented line inside the block.
        Dim getBlockPattern As New Regex("# BEGIN AdGuard Host Blocking.([^#]*)")

        Dim blockMatch As Match = getBlockPattern.Match(m_buff)

        ' Skips the address-like run of digits and dots and captures the rest of the line. Because
        ' $ stops before \n, the trailing carriage return is trimmed below.
        Dim entryPattern As New Regex("[\d|\.]+ *(.*?)$", RegexOptions.Multiline)

        If (blockMatch.Success) Then

            Dim ret As New ArrayList
            Dim entryMatches As MatchCollection = entryPattern.Matches(blockMatch.Groups(1).Value)
            Dim entry As Match
            For Each entry In entryMatches
                ret.Add(entry.Groups(1).Value.TrimEnd(Chr(13)))
            Next

            Return ret.ToArray(GetType(String))

        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Progress moves through 201 to 299 and ends at 300. For example, with four hosts the values
    ''' are 225, 250, 275 and 299.
    ''' </summary>
    Public Function writeHosts(ByVal hosts() As String, ByRef progress As mkccontrols.windows.forms.control.mkc_ProgressBar) As Boolean

        Dim file As Object
        Dim fsObject As Object
        Try
            fsObject = CreateObject("Scripting.FileSystemObject")
            file = fsObject.GetFile(m_file)
            file.Attributes = 0

        Catch ex As Exception
            Return False

        End Try

        ' Singleline lets '.' span lines, and the lazy match stops at the first end marker.
        Dim getBlockPattern As New Regex("# BEGIN AdGuard Host Blocking.(.*?)# END AdGuard Host Blocking", RegexOptions.Singleline)

        Dim blockMatch As Match = getBlockPattern.Match(m_buff)

        Dim newHosts As String = ""

        Dim x As Integer = 1
        For Each hostLine As String In hosts
            Dim hostName As String = If(hostLine Is Nothing, "", hostLine.Trim())
            ' Names that fail the check are dropped silently but still advance the progress value.
            If IsHostEntryName(hostName) Then
                newHosts = newHosts & "127.0.0.1       " & hostName & vbCrLf
            End If
            If ((x / hosts.Length * 100) < 100) Then
                progress.Value = 201 + Int((x / hosts.Length) * 100)
            Else
                progress.Value = 299
            End If
            x = x + 1

        Next
        ' New lines are added after the block's current contents, which places them before the end
        ' marker. Existing entries are kept and duplicates are not checked. Without a block, a new
        ' one is appended at the end of the file.
        If (blockMatch.Success) Then

            Dim hostSection As String = blockMatch.Groups(1).Value
            hostSection = hostSection & vbCrLf & newHosts
            m_buff = m_buff.Remove(blockMatch.Groups(1).Index, blockMatch.Groups(1).Length)
            m_buff = m_buff.Insert(blockMatch.Groups(1).Index, hostSection)


        Else
            m_buff = m_buff & vbCrLf & vbCrLf & "# BEGIN AdGuard Host Blocking" & vbCrLf & newHosts & "# END AdGuard Host Blocking"

        End If

        progress.Value = 300

        Try
            Dim sWriter As New StreamWriter(m_file)
            sWriter.Write(m_buff)
            sWriter.Close()
        Catch ex As Exception
            Return False
        End Try

        ' The file has already been written, so a failure to set the read-only flag again is
        ' ignored.
        Try
            fsObject = CreateObject("Scripting.FileSystemObject")
            file = fsObject.GetFile(m_file)
            file.Attributes = 1

        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Rejects names with whitespace, control characters or '#', so every entry stays on one line
    ''' and cannot start a comment.
    ''' </summary>
    Private Shared Function IsHostEntryName(ByVal name As String) As Boolean
        If String.IsNullOrEmpty(name) Then Return False
        For Each c As Char In name
            If Char.IsWhiteSpace(c) OrElse Char.IsControl(c) OrElse c = "#"c Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Removes the whole block, markers included. If there is no block, the failed match has index
    ''' and length 0, so the file is written back unchanged.
    ''' </summary>
    Public Function clearHosts()
        Dim f As Object
        Dim fs As Object
        Try
            fs = CreateObject("Scripting.FileSystemObject")
            f = fs.GetFile(m_file)
            f.Attributes = 0

        Catch ex As Exception
            Return False

        End Try


        Dim getBlockPattern As New Regex("# BEGIN AdGuard Host Blocking.(.*?)# END AdGuard Host Blocking", RegexOptions.Singleline)

        Dim blockMatch As Match = getBlockPattern.Match(m_buff)


        m_buff = m_buff.Remove(blockMatch.Groups(0).Index, blockMatch.Groups(0).Length)


        Try
            Dim sWriter As New StreamWriter(m_file)
            sWriter.Write(m_buff)
            sWriter.Close()
        Catch ex As Exception
            Return False
        End Try
        Try
            fs = CreateObject("Scripting.FileSystemObject")
            f = fs.GetFile(m_file)
            f.Attributes = 1

        Catch ex As Exception

        End Try
        Return True
    End Function

End Class
