Imports System.Net

''' <summary>002: Kaminfeuer5_Ext.exe with one switch, run from a program folder of the test's own.</summary>
Public Class ExtTests
    ''' <summary>
    ''' The program folder is rebuilt for each test. It holds the executable, the renamed runtime
    ''' copy, the program-folder clips and any process named like the main program.
    ''' </summary>
    Private Shared ReadOnly Prog As String = Path.Combine(Home, "prog")
    Private Shared ReadOnly Ext As String = Path.Combine(Prog, "Kaminfeuer5_Ext.exe")
    ''' <summary>
    ''' Each byte the sound device receives lands in this file as one sample. Played reads it back.
    ''' </summary>
    Private Shared ReadOnly SoundLog As String = Path.Combine(Home, "sound.raw")

    ''' <summary>
    ''' xUnit makes a new instance per test, so every test starts from an empty data folder holding
    ''' only the Environments, Cache and App subfolders.
    ''' </summary>
    Public Sub New()
        Clean()
        Directory.CreateDirectory(Path.Combine(DataDir, "Environments"))
        Directory.CreateDirectory(Path.Combine(DataDir, "Cache"))
        Directory.CreateDirectory(Path.Combine(DataDir, "App"))
        Directory.CreateDirectory(Prog)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Kaminfeuer5_Ext.exe"), Ext)
        ' Path.ChangeExtension with Nothing drops the .exe, so the runtime copy is
        ' prog/Kaminfeuer5_Ext beside the program. This is the file Start launches.
        File.Copy(Process.GetCurrentProcess().MainModule.FileName, Path.ChangeExtension(Ext, Nothing))
        ' A log left by an earlier test would add its letters to Played.
        File.Delete(SoundLog)
    End Sub

    ''' <summary>
    ''' Starts Kaminfeuer5_Ext.exe. Mono names another mono process after its runtime's file, so the
    ''' program runs on a copy of the runtime named Kaminfeuer5_Ext, for /ext to find its own instances.
    ''' </summary>
    Private Shared Function Start(switch As String, Optional soundLog As String = "/dev/null") As Process
        Return Run(Ext, switch, soundLog, Path.ChangeExtension(Ext, Nothing))
    End Function

    ''' <summary>
    ''' A WAV clip whose samples all have the given value, so the sound log tells which clip played;
    ''' long enough to pass the sound device's buffer while the program still runs.
    ''' </summary>
    Private Shared Sub Clip(folder As String, name As String, value As Char)
        ' 40000 one-byte samples at 8000 samples a second last five seconds.
        Dim data(39999) As Byte
        For i = 0 To data.Length - 1
            ' AscW of the letters used here stays below 256, so each sample byte equals the
            ' letter's code. For example, "R" fills the clip with 82.
            data(i) = AscW(value)
        Next
        Using w As New BinaryWriter(File.Create(Path.Combine(folder, name)))
            ' The RIFF size counts everything after its own field: 4 bytes of "WAVE", 8 + 16 for
            ' the fmt chunk and 8 for the data header. That gives 36 plus the samples.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + data.Length) : w.Write("WAVEfmt ".ToCharArray())
            ' The fmt chunk holds 16 bytes: PCM format 1, one channel, 8000 Hz, 8000 bytes a
            ' second, block align 1, 8 bits a sample.
            w.Write(16) : w.Write(1S) : w.Write(1S) : w.Write(8000) : w.Write(8000) : w.Write(1S) : w.Write(8S)
            w.Write("data".ToCharArray()) : w.Write(data.Length) : w.Write(data)
        End Using
    End Sub

    ''' <summary>Clips prefix0001 and so on, numbers first to last, of the values value, value + 1 and so on.</summary>
    Private Shared Sub Clips(folder As String, prefix As String, first As Integer, last As Integer, value As Char)
        For n = first To last
            ' Clips(Prog, "t", 1, 7, "A"c) writes t0001 with A up to t0007 with G. Clips(App, "t",
            ' 8, 14, "H"c) writes t0008 with H up to t0014 with N, so each letter names one clip.
            Clip(folder, prefix & n.ToString("0000"), ChrW(AscW(value) + n - first))
        Next
    End Sub

    ''' <summary>The distinct sample values in a sound log, as characters ("" when nothing played).</summary>
    Private Shared Function Played(Optional log As String = Nothing) As String
        log = If(log, SoundLog)
        If Not File.Exists(log) Then Return ""
        ' Distinct and OrderBy reduce the log to one letter per clip, however long it played. Two
        ' clips give their letters in order, such as "KL".
        Return New String(File.ReadAllBytes(log).Distinct().Select(Function(b) ChrW(b)).OrderBy(Function(c) c).ToArray())
    End Function

    ''' <summary>Runs a switch to its end (at most the given seconds) and returns what it played.</summary>
    Private Shared Function Play(switch As String, seconds As Integer) As String
        ' The switch runs with the real log rather than /dev/null. A run still going after the
        ' given seconds fails with the switch named.
        Assert.True(Start(switch, SoundLog).WaitForExit(seconds * 1000), switch & " did not end")
        Return Played()
    End Function

    ''' <summary>Stands in for the main program: a process named kaminfeuer5.</summary>
    Private Shared Function MainProgram() As Process
        ' Copying /bin/sleep under that name puts a process called kaminfeuer5 in the process
        ' list. It sleeps for 120 seconds unless killed, and True lets the copy overwrite.
        File.Copy("/bin/sleep", Path.Combine(Prog, "kaminfeuer5"), True)
        Return Process.Start(Path.Combine(Prog, "kaminfeuer5"), "120")
    End Function

    <Fact>
    Sub WatchMovesDownloadedExtensionsUntilTheMainProgramRuns()
        ' Built the same way as in Clean, which deletes this folder before each test.
        Dim downloads = Home & "Downloads"
        Directory.CreateDirectory(downloads)
        Dim watch = Start("/ext_listen")
        ' The watcher only reports files created after it starts, so it gets three seconds to come
        ' up.
        Threading.Thread.Sleep(3000)
        File.WriteAllText(Path.Combine(downloads, "A.Kaminfeuer5"), "a")
        ' This file fails the extension check and must stay behind.
        File.WriteAllText(Path.Combine(downloads, "notes.txt"), "t")
        Assert.True(WaitUntil(Function() File.Exists(Path.Combine(DataDir, "Environments", "A.Kaminfeuer5")), 10))
        File.WriteAllText(Path.Combine(downloads, "B.part"), "b")
        ' Writing B.part and then renaming it exercises the Renamed event, as a browser finishing
        ' a download would.
        File.Move(Path.Combine(downloads, "B.part"), Path.Combine(downloads, "B.Kaminfeuer5"))
        Assert.True(WaitUntil(Function() File.Exists(Path.Combine(DataDir, "Environments", "B.Kaminfeuer5")), 10))
        ' Both extension files were moved, not copied, so only the text file remains.
        Assert.Equal({Path.Combine(downloads, "notes.txt")}, Directory.GetFiles(downloads))
        Assert.False(watch.HasExited)
        Dim main = MainProgram()
        Try
            ' Once a process of the main program's name exists, the watcher must end within 8
            ' seconds. Finally kills that process even when the assertion fails.
            Assert.True(watch.WaitForExit(8000))
        Finally
            main.Kill()
        End Try
    End Sub

    <Fact>
    Sub ExtOpensTheExtensionPageOfItsSettingsAndRunsOnce()
        Directory.CreateDirectory(Home & "Downloads")
        Dim first = Start("/ext")
        Try
            ' With no Language setting, the first run hands one page to explorer and keeps
            ' running.
            Assert.Equal({"http://goto.brisario.com/080.html"}, Explorer())
            SaveSetting(App, "Boot", "Language", "EN")
            File.WriteAllText(Path.Combine(DataDir, "Environments", "Alternativ_4.Kaminfeuer5"), "")
            ' With English chosen and an environment file present, a second /ext run ends by
            ' itself. Explorer(2).Last is the page it handed on.
            Assert.True(Start("/ext").WaitForExit(10000))
            Assert.Equal("http://goto.brisario.com/122.html", Explorer(2).Last())
            ' The second run exits while the first still runs, so only one instance stays.
            Assert.False(first.HasExited)
        Finally
            first.Kill()
        End Try
    End Sub

    <Fact>
    Sub DocAndWprodOpenTheirPages()
        Assert.True(Start("/doc").WaitForExit(10000))
        SaveSetting(App, "Boot", "Language", "EN")
        ' Only the Language setting changes between these runs: the manual's lang parameter goes
        ' from de to en.
        Assert.True(Start("/doc").WaitForExit(10000))
        Assert.True(Start("/wprod").WaitForExit(10000))
        ' Explorer(3) waits for all three lines, which keep the order of the runs.
        Assert.Equal({"https://www.brisario.com/support/kaminfeuer5_manual.php?os=windows&lang=de",
                      "https://www.brisario.com/support/kaminfeuer5_manual.php?os=windows&lang=en",
                      "https://www.brisario.com/weitereprodukte/"}, Explorer(3))
    End Sub

    <Fact>
    Sub NewsDownloadFollowsOneRedirect()
        ' Random.Next excludes its upper bound, so the port lies from 20000 to 59999.
        Dim port = New Random().Next(20000, 60000)
        Dim server As New HttpListener()
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        ' The task answers exactly four requests, two for each of the two runs below.
        Dim serve = Threading.Tasks.Task.Run(
            Sub()
                ' Each run asks once itself, then once more to download.
                For n = 1 To 4
                    Dim ctx = server.GetContext()
                    If ctx.Request.Url.AbsolutePath = "/news" Then
                        ctx.Response.StatusCode = 302
                        ' /news answers 302 pointing at /feed, and /feed answers with the body.
                        ' The download must follow this one redirect to get the body.
                        ctx.Response.RedirectLocation = "http://127.0.0.1:" & port & "/feed"
                    Else
                        Dim body = Text.Encoding.UTF8.GetBytes("<rss>feed</rss>")
                        ctx.Response.OutputStream.Write(body, 0, body.Length)
                    End If
                    ctx.Response.Close()
                Next
            End Sub)
        Try
            SaveSetting(App, "Temporary", "News_URL", "http://127.0.0.1:" & port & "/news")
            Assert.True(Start("/get_news").WaitForExit(30000))
            Assert.Equal("<rss>feed</rss>", File.ReadAllText(Path.Combine(DataDir, "Cache", "~rssfeed.tmp")))
            ' After a download, News_Wait becomes "1" and News_URL is emptied.
            Assert.Equal("1", Setting("Temporary", "News_Wait"))
            Assert.Equal("", Setting("Temporary", "News_URL"))
            SaveSetting(App, "Temporary", "News_URL", "http://127.0.0.1:" & port & "/feed")
            ' /get_robots is given /feed directly and writes its own cache file, ~rssfeedr.tmp.
            Assert.True(Start("/get_robots").WaitForExit(30000))
            Assert.Equal("<rss>feed</rss>", File.ReadAllText(Path.Combine(DataDir, "Cache", "~rssfeedr.tmp")))
        Finally
            ' Stop runs even after a failed assertion and releases the port.
            server.Stop()
        End Try
    End Sub

    <Fact>
    Sub NoNewsUrlDownloadsNothing()
        Assert.True(Start("/get_news").WaitForExit(10000))
        ' Without a News_URL setting, nothing is written to Cache and News_Wait stays unset.
        Assert.Empty(Directory.GetFiles(Path.Combine(DataDir, "Cache")))
        Assert.Equal("", Setting("Temporary", "News_Wait"))
    End Sub

    <Fact>
    Sub ThunderPlaysOneOfItsClipsUntilQuit()
        Clips(Prog, "t", 1, 7, "A"c)
        ' With Quit_ext at 1, a run must end within Play's three seconds, which is less than one
        ' clip's five.
        SaveSetting(App, "Temporary", "Quit_ext", "1")
        Assert.Contains(Play("/thunder", 3), {"A", "B", "C", "D", "E", "F", "G"})
        ' With App\t0008 there, clips 8 to 14 come from App\: within a few runs one of them plays.
        Clips(Path.Combine(DataDir, "App"), "t", 8, 14, "H"c)
        ' Each try is a fresh run, and ten runs give the random choice ten chances to pick an App
        ' clip.
        Assert.True(Enumerable.Range(1, 10).Any(Function(run) {"H", "I", "J", "K", "L", "M", "N"}.Contains(Play("/thunder", 3))))
    End Sub

    <Fact>
    Sub DontStopThunderPlaysOnAfterQuit()
        Clips(Prog, "t", 1, 7, "A"c)
        ' The option file in the program folder sets DontStopThunder, under which Quit_ext does
        ' not end the run.
        File.WriteAllLines(Path.Combine(Prog, "Kaminfeuer5.additional"), {"# options", "DontStopThunder = 1"})
        SaveSetting(App, "Temporary", "Quit_ext", "1")
        Dim thunder = Start("/thunder", SoundLog)
        ' Still running after 4 seconds means the run ignored Quit_ext. The process is then
        ' killed.
        Assert.False(thunder.WaitForExit(4000))
        thunder.Kill()
    End Sub

    <Fact>
    Sub WindshearPlaysOneOfItsClipsButNotInAStormBreak()
        Clips(Prog, "w", 1, 3, "H"c)
        SaveSetting(App, "Temporary", "Quit_ext", "1")
        Assert.Contains(Play("/windshear", 3), {"H", "I", "J"})
        Clips(Path.Combine(DataDir, "App"), "w", 4, 7, "K"c)
        ' The w clips 4 to 7 in App give K to N. Any one run among ten playing one of them passes.
        Assert.True(Enumerable.Range(1, 10).Any(Function(run) {"K", "L", "M", "N"}.Contains(Play("/windshear", 3))))
        ' Deleting the log makes the empty result below depend on this run alone.
        File.Delete(SoundLog)
        SaveSetting(App, "Settings", "Weather", "4")
        SaveSetting(App, "Temporary", "W_Break", "1")
        ' Weather 4 together with W_Break 1 stops the clip from playing.
        Assert.Equal("", Play("/windshear", 3))
    End Sub

    <Fact>
    Sub AdditionalSoundsPlayTheirCacheClips()
        Clip(Path.Combine(DataDir, "Cache"), "_content6", "K")
        Clip(Path.Combine(DataDir, "Cache"), "_contentC", "L")
        SaveSetting(App, "Temporary", "Quit_ext", "1")
        Assert.Equal("K", Play("/addtnlsnd", 3))
        ' Each additional-sound switch plays one Cache clip: _content6 gives K and _contentC gives
        ' L.
        Assert.Equal("L", Play("/kceo_opener", 3))
    End Sub

    <Fact>
    Sub WeathergenPlaysTheWeatherUntilQuitOrTheMainProgramEnds()
        Clip(Prog, "s0004", "R")
        Clip(Path.Combine(DataDir, "App"), "s0007", "T")
        SaveSetting(App, "Settings", "Weather", "2")
        SaveSetting(App, "Temporary", "Quit_ext", "1")
        ' Weather 2 picks s0004 from the program folder, so R plays.
        Assert.Equal("R", Play("/weathergen", 3))
        ' Without Quit_ext, the run keeps going as long as the main program's process exists.
        DeleteSetting(App, "Temporary", "Quit_ext")
        File.Delete(SoundLog)
        Dim main = MainProgram()
        Dim weather = Start("/weathergen", SoundLog)
        ' The failure message adds what has played so far.
        Assert.True(WaitUntil(Function() Played().Contains("R"), 5), "R " & Played())
        SaveSetting(App, "Settings", "Weather", "4")
        SaveSetting(App, "Temporary", "W_Break", "1")
        ' Weather_changed prompts the running process to take up the new weather, which plays
        ' s0007 from App.
        SaveSetting(App, "Temporary", "Weather_changed", "1")
        Assert.True(WaitUntil(Function() Played().Contains("T"), 5), "T " & Played())
        main.Kill()
        ' Killing the main program's process must end the weather run within 15 seconds.
        Assert.True(weather.WaitForExit(15000))
    End Sub

    <Fact>
    Sub UiCuesPlayTheirClipsUnlessWeatherIsOff()
        Dim cues = {"/menusnd", "/go_online", "/leave_online", "/menusnd2", "/wpsnd"}
        Clips(Prog, "m", 1, 5, "M"c)
        ' Each cue writes to its own log, such as sound.rawmenusnd, so the five runs at once don't
        ' mix their samples.
        Dim runs = cues.Select(Function(c) Start(c, SoundLog & c.Substring(1))).ToArray()
        Assert.All(runs, Sub(r) Assert.True(r.WaitForExit(15000)))
        ' In the order of cues, clips m0001 to m0005 give M to Q, one clip for each cue.
        Assert.Equal({"M", "N", "O", "P", "Q"}, cues.Select(Function(c) Played(SoundLog & c.Substring(1))))
        SaveSetting(App, "Settings", "Weather", "0")
        ' The default log has not been written in this test, so "" means Weather 0 silenced the
        ' cue.
        Assert.Equal("", Play("/menusnd", 10))
    End Sub
End Class
