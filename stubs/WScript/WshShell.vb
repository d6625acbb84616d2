' Stand-in for Windows Script Host's WScript.Shell, which these machines lack. CreateObject("WScript.Shell")
' finds it when this DLL sits in the program's own folder; a shortcut's Save writes a plain text file
' holding its target, working folder and window style, one a line.
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly fullName As String

    Public Sub New(ByVal path As String)
        fullName = path
    End Sub

    Public Property TargetPath As String
    Public Property WorkingDirectory As String
    Public Property WindowStyle As Integer

    Public Sub Save()
        IO.File.WriteAllLines(fullName, {TargetPath, WorkingDirectory, WindowStyle.ToString()})
    End Sub
End Class
