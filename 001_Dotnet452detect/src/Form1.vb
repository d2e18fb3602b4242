Imports Microsoft.Win32
Imports System.Environment

Public Class Form1
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim DotNet452Key As RegistryKey
        Dim DotNet452vKey As Object
        Dim IsDOTNET452Installed As Integer
        ' Any error is skipped, so a missing key leaves the value Nothing and the install counts
        ' as absent.
        DotNet452Key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\", False)
        DotNet452vKey = DotNet452Key.GetValue("Release")
        IsDOTNET452Installed = 0
        If DotNet452vKey = 0 Or DotNet452vKey = Nothing Then
        ElseIf DotNet452vKey >= 379893 Then
            IsDOTNET452Installed = 1
        End If
        If IsDOTNET452Installed <> 1 Then
            ChDrive(Strings.Left(My.Application.Info.DirectoryPath, 2))
            ChDir(My.Application.Info.DirectoryPath & "\")
            Shell("explorer.exe """ & My.Application.Info.DirectoryPath & "\Continue_Installation.bat""", AppWinStyle.NormalFocus)
            ' A case-insensitive /nopage argument skips opening the HTML page.
            If LCase(Command()) = "/nopage" Then
            Else
                Application.DoEvents()
                Shell("explorer.exe """ & My.Application.Info.DirectoryPath & "\Dotnet_required.html""", AppWinStyle.NormalFocus)
            End If
            End
        Else
            Shell("explorer.exe """ & My.Application.Info.DirectoryPath & "\Setup.exe""", AppWinStyle.NormalFocus)
            End
        End If
    End Sub
End Class
