' Stand-in for the Windows Script Host's WScript.Shell COM object, compiled into the program where the
' build is not on Windows: there is no COM there, and CreateObject("WScript.Shell") makes this class.
' A shortcut is written at its path as text holding its target and window style.
<System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell

    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut With {.FullName = path}
    End Function

End Class

Public Class WshShortcut

    Public Property FullName As String
    Public Property TargetPath As String
    Public Property WindowStyle As Integer

    Public Sub Save()
        System.IO.File.WriteAllText(FullName, "TargetPath=" & TargetPath & vbCrLf & "WindowStyle=" & WindowStyle & vbCrLf)
    End Sub

End Class
