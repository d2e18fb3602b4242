' Stand-in for the Windows Script Host's WScript.Shell, which does not exist here. Compiled into
' Setup.exe; CreateObject("WScript.Shell") finds it by its ProgId. It offers only what setup calls:
' CreateShortcut, and on the shortcut TargetPath, Arguments, WindowStyle, IconLocation and Save.
' Save writes a small text file, not a real shell link.

<System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut With {.FullName = path}
    End Function
End Class

Public Class WshShortcut
    Public FullName As String
    Public TargetPath As String = ""
    Public Arguments As String = ""
    Public WindowStyle As Integer = 1
    Public IconLocation As String = ""

    Public Sub Save()
        System.IO.File.WriteAllLines(FullName, {"Target=" & TargetPath, "Arguments=" & Arguments, "Icon=" & IconLocation})
    End Sub
End Class
