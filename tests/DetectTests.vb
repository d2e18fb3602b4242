Imports Microsoft.Win32

''' <summary>001: Dotnet452detect.exe from the setup folder, with HKLM's Release value as given.</summary>
Public Class DetectTests
    ''' <summary>
    ''' Clean removes the whole NET Framework Setup key first, so a release of Nothing means the
    ''' detector finds no Release value at all. Otherwise the value is written before the run, and
    ''' what the detector hands to explorer becomes the result.
    ''' </summary>
    Private Function Detect(release As Object, args As String) As String()
        Clean()
        If release IsNot Nothing Then
            Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full")
                key.SetValue("Release", release)
            End Using
        End If
        Assert.True(Run(Path.Combine(SetupDir, "Dotnet452detect.exe"), args).WaitForExit(20000))
        Return Explorer()
    End Function

    <Fact>
    Sub HandsOnToSetupWhenNet452IsThere()
        Assert.Equal({SetupDir & "\Setup.exe"}, Detect(379893, ""))
    End Sub

    <Fact>
    Sub AsksForNetFirstWhenItIsMissingOrOlder()
        ' With no key, both the batch file and the page are handed on. With /NoPage and 379892,
        ' one below the 379893 the other test passes with, only the batch file is handed on.
        Assert.Equal({SetupDir & "\Continue_Installation.bat", SetupDir & "\Dotnet_required.html"}, Detect(Nothing, ""))
        Assert.Equal({SetupDir & "\Continue_Installation.bat"}, Detect(379892, "/NoPage"))
    End Sub
End Class
