' Stand-in for Windows Script Host's WScript.Shell object, which Mono cannot create through COM.
' It holds only what modSendTo関係.SendTo_Check calls: CreateShortcut, and the shortcut's
' TargetPath and Save. The shortcut file holds its target path as plain text, not in the
' Windows shell link format.
Imports System.IO
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal PathLink As String) As Object
        Return New WshShortcut(PathLink)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly link_Path As String
    ''' <summary>
    ''' Read from the shortcut file where it exists, else "".
    ''' </summary>
    Public Property TargetPath As String = ""

    Friend Sub New(ByVal PathLink As String)
        link_Path = PathLink
        If File.Exists(link_Path) Then TargetPath = File.ReadAllText(link_Path)
    End Sub

    Public Sub Save()
        File.WriteAllText(link_Path, TargetPath)
    End Sub
End Class
