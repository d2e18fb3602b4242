Imports Microsoft.Win32

''' <summary>
''' What the tests share: the folders, the stand-ins of stubs/, and the programs started as the
''' README starts them. HOME comes from test.runsettings and is shared with every program run.
''' </summary>
Public Module Host
    Public Const App As String = "Kaminfeuer Comprehensive Edition 5"
    Public ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public ReadOnly Home As String = Environment.GetEnvironmentVariable("HOME")
    Public ReadOnly DataDir As String = Path.Combine(Home, App)
    Public ReadOnly SetupDir As String = Path.Combine(Root, "out", "setup")
    Public ReadOnly ExplorerLog As String = Path.Combine(Home, "explorer.log")

    Private Function FindRoot(dir As String) As String
        Do Until File.Exists(Path.Combine(dir, "setup-folder.sh"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir.TrimEnd("/"c)
    End Function

    ''' <summary>Clears what an earlier test left (data folder, Downloads, Desktop, settings, logs) and puts the stand-ins in place.</summary>
    Public Sub Clean()
        Dim stubs = Path.Combine(Root, "stubs")
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(stubs) Then Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("EXPLORER_LOG", ExplorerLog)
        For Each d In {DataDir, Home & "Downloads", Path.Combine(Home, "Desktop"), Path.Combine(Home, "prog")}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        Directory.CreateDirectory(Path.Combine(Home, "Desktop"))
        File.Copy(Path.Combine(stubs, "asoundrc"), Path.Combine(Home, ".asoundrc"), True)
        File.Delete(ExplorerLog)
        Try
            DeleteSetting(App)
        Catch
        End Try
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\NET Framework Setup", False)
    End Sub

    ''' <summary>Starts a program with mono (or the given copy of it); its sounds go to soundLog (SOUND_LOG of stubs/asoundrc).</summary>
    Public Function Run(exe As String, args As String, Optional soundLog As String = "/dev/null", Optional runtime As String = "mono") As Process
        Dim info As New ProcessStartInfo(runtime, """" & exe & """ " & args) With {.UseShellExecute = False}
        info.EnvironmentVariables("SOUND_LOG") = soundLog
        Return Process.Start(info)
    End Function

    ''' <summary>What the programs handed to explorer, once at least count lines are there (10 s at most).</summary>
    Public Function Explorer(Optional count As Integer = 1) As String()
        WaitUntil(Function() File.Exists(ExplorerLog) AndAlso File.ReadAllLines(ExplorerLog).Length >= count, 10)
        Threading.Thread.Sleep(500)
        Return If(File.Exists(ExplorerLog), File.ReadAllLines(ExplorerLog), {})
    End Function

    Public Function Setting(section As String, key As String) As String
        Return GetSetting(App, section, key, "")
    End Function
End Module

''' <summary>Apart from Host, whose folders setup's own domain cannot work out.</summary>
Public Module Polling
    Public Function WaitUntil(condition As Func(Of Boolean), seconds As Double) As Boolean
        Dim deadline = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > deadline Then Return False
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function
End Module
