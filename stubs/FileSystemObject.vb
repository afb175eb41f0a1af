Imports System.IO
Imports System.Runtime.InteropServices

' Stand-in for the COM class Scripting.FileSystemObject, which Mono does not have: CreateObject
' finds it by its ProgId. Only GetFile and the file's Attributes (0 normal, 1 read-only) are used.
<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public Function GetFile(ByVal path As String) As ScriptingFile
        If Not File.Exists(path) Then Throw New FileNotFoundException("File not found", path)
        Return New ScriptingFile(path)
    End Function
End Class

Public Class ScriptingFile
    Private ReadOnly m_path As String

    Public Sub New(ByVal path As String)
        m_path = path
    End Sub

    Public WriteOnly Property Attributes() As Integer
        Set(ByVal value As Integer)
            File.SetAttributes(m_path, If((value And 1) = 1, FileAttributes.ReadOnly, FileAttributes.Normal))
        End Set
    End Property
End Class
