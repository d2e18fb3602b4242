' Runs one job picked by the command-line argument and then exits: opening web pages, fetching a
' news feed into the cache, playing one-shot sounds, or running a weather sound loop alongside the
' main program. Values in the application's per-user settings store (GetSetting, SaveSetting,
' DeleteSetting) carry information between the two processes. The main program's side supplies
' URLs, the weather mode, a timestamp and a quit flag, and this process reads them again and
' again. SoundPlayer plays asynchronously, so most branches stay alive in DoEvents loops that
' count changes of Now.Second. Labels 30 and 35 let the weather loop restart itself and let sound
' branches cut straight to the menu-sound checks.
Imports System.IO
Imports System.Media

Module Module1

    ''' <summary>
    ''' Win32 SetWindowPos. Both calls below pass the taskbar handle from FindWindow, zero position
    ''' and size, and flag &amp;H40 (SWP_SHOWWINDOW), just before the weather loop ends.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' ANSI FindWindow. It returns the handle as Integer and is used only to find the
    ''' "SHELL_TRAYWND" class window.
    ''' </summary>
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    ''' <summary>
    ''' Per-user data folder ending in a backslash, so asset names such as "App\t0008" or
    ''' "Environments\a0002" can be appended directly.
    ''' </summary>
    Friend WorkDir As String = Microsoft.VisualBasic.FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\"

    ''' <summary>
    ''' Declared as Object, so comparisons and assignments are late-bound. 0 means the main program
    ''' was found at the last liveness check; 1 means it was missing once and one more miss ends the
    ''' weather loop.
    ''' </summary>
    Private haltCnt As Object = 0

    ''' <summary>
    ''' Seconds timestamp of the last liveness check in /weathergen. It stays -99 until that branch
    ''' sets it.
    ''' </summary>
    Private haltTmr As Object = -99

    ''' <summary>
    ''' Entry point. Command() is lower-cased and compared against each known switch. An unknown
    ''' switch passes every test and reaches Application.Exit.
    ''' </summary>
    Sub Main()
        ' Any runtime error, such as a missing sound file, an unreachable URL or a setting that
        ' cannot be converted to a number, skips to the next statement. Every branch therefore
        ' runs to its end.
        On Error Resume Next

        ' Both /ext modes watch the Downloads folder. Only plain /ext also opens a page and keeps
        ' to a single running copy.
        If LCase(Command()) = "/ext" Or LCase(Command()) = "/ext_listen" Then

            If LCase(Command()) = "/ext" Then
                ' The page depends on whether the alternative environment file exists. The
                ' Language setting "EN" picks the English page, and any other value, unset
                ' included, picks the other one.
                If File.Exists(WorkDir & "Environments\Alternativ_4.Kaminfeuer5") Then
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Language", "") = "EN" Then
                        Shell("explorer ""http://goto.brisario.com/122.html""", AppWinStyle.NormalFocus)
                    Else
                        Shell("explorer ""http://goto.brisario.com/121.html""", AppWinStyle.NormalFocus)
                    End If
                ElseIf GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Language", "") = "EN" Then
                    Shell("explorer ""http://goto.brisario.com/081.html""", AppWinStyle.NormalFocus)
                Else
                    Shell("explorer ""http://goto.brisario.com/080.html""", AppWinStyle.NormalFocus)
                End If

                ' Counts running processes whose lower-cased name matches. With more than one,
                ' this instance exits after opening the page and never starts watching.
                Dim extCount As Integer = 0
                For Each proc As Process In Process.GetProcesses()
                    If LCase(proc.ProcessName) = "kaminfeuer5_ext" Then
                        extCount = extCount + 1
                    End If
                Next
                If extCount > 1 Then
                    Application.Exit()
                    Exit Sub
                End If
            End If

            ' Milliseconds since a fixed epoch. Only the difference to later readings matters,
            ' here for the 5-second grace period in the loop below.
            Dim startMillisec As Double = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds
            ' Derives the folder above Documents. A trailing backslash is dropped, then the path
            ' is cut just after the last remaining backslash. Example: "C:\Users\x\Documents"
            ' becomes "C:\Users\x\", so the watched folder is "C:\Users\x\Downloads\".
            Dim docPath As String = Microsoft.VisualBasic.FileIO.SpecialDirectories.MyDocuments
            If Right(docPath, 1) = "\" Then
                docPath = Left(docPath, Len(docPath) - 1)
            End If
            For pos As Integer = Len(docPath) To 1 Step -1
                If Right(Left(docPath, pos), 1) = "\" Then
                    docPath = Left(docPath, pos)
                    Exit For
                End If
            Next

            ' Without a Downloads folder there is nothing to watch and the helper exits.
            If Not Directory.Exists(docPath & "Downloads\") Then
                Application.Exit()
            Else
                ' The watcher and timer live on Form1. Enabling them here and pumping messages in
                ' the loop below lets their events run without showing a form loop.
                My.Forms.Form1.FileSystemWatcher1.Path = docPath & "Downloads\"
                My.Forms.Form1.FileSystemWatcher1.EnableRaisingEvents = True
                My.Forms.Form1.Timer1.Enabled = True
                ' Pumps messages until Timer1 is disabled. After the first 5 seconds, finding any
                ' process with the main program's name disables it here, which ends the wait.
                Do
                    Application.DoEvents()
                    If startMillisec + 5000 < (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds Then
                        If Process.GetProcessesByName("kaminfeuer5").GetUpperBound(0) >= 0 Then
                            My.Forms.Form1.Timer1.Enabled = False
                        End If
                    End If
                Loop While My.Forms.Form1.Timer1.Enabled
                Application.Exit()
            End If

        Else

            ' Application folder, always ending in a backslash after jump10, e.g. "C:\App" becomes
            ' "C:\App\". Bundled sounds such as t0001 or m0001 are appended to it.
            Dim CurrentPath As String = My.Application.Info.DirectoryPath

            If Right(CurrentPath, 1) = "\" Then GoTo jump10
            CurrentPath = CurrentPath & "\"

jump10:
            Dim url As String = ""
            ' /doc and /wprod only open a page through explorer and exit.
            If LCase(Command()) = "/doc" Then
                ' Called without a default. An unset Language falls to Case Else, just like any
                ' value other than "EN".
                Select Case GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Language")
                    Case "EN"
                        Shell("explorer.exe ""https://www.brisario.com/support/kaminfeuer5_manual.php?os=windows&lang=en""", AppWinStyle.NormalFocus)
                    Case Else
                        Shell("explorer.exe ""https://www.brisario.com/support/kaminfeuer5_manual.php?os=windows&lang=de""", AppWinStyle.NormalFocus)
                End Select
                Application.Exit()
            ElseIf LCase(Command()) = "/wprod" Then
                Shell("explorer.exe ""https://www.brisario.com/weitereprodukte/""", AppWinStyle.NormalFocus)
                Application.Exit()
            Else
                ' /get_robots and /get_news take the same steps and differ only in the cache file
                ' they write.
                If LCase(Command()) = "/get_robots" Then
                    ' The URL comes from Temporary\News_URL. When it is empty, the download is
                    ' skipped and the next check at jump20 runs.
                    url = GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "News_URL", "")
                    If url = "" Then GoTo jump20
                    Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
                    ' Redirects are not followed automatically, so the code can check a single
                    ' Location header and accept it only if it is absolute.
                    request.AllowAutoRedirect = False
                    Dim response As System.Net.HttpWebResponse = request.GetResponse()
                    Dim the_loc As String
                    ' The status enum converts to its numeric text, so 301, 302 and 307 all begin
                    ' with "30".
                    If Left(response.StatusCode, 2) = "30" Then
                        the_loc = ""
                        ' Only an absolute http or https Location replaces url. A relative one is
                        ' discarded, and the original URL is downloaded.
                        For idx As Integer = 0 To response.Headers.Keys.Count - 1
                            If LCase(response.Headers.Keys(idx).ToString) = "location" Then
                                the_loc = response.Headers(idx).ToString
                                If LCase(Left(the_loc, 7)) = "http://" Or LCase(Left(the_loc, 8)) = "https://" Then
                                    url = the_loc
                                Else
                                    the_loc = ""
                                End If
                            End If
                        Next
                    End If
                    ' The probe response is closed before DownloadFile opens its own connection.
                    response.Close()
                    ' No credentials, no progress UI, a 15000 ms timeout, and any previous
                    ' ~rssfeedr.tmp is overwritten.
                    My.Computer.Network.DownloadFile(url, My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\~rssfeedr.tmp", "", "", False, 15000, True)
                    ' News_Wait is set and News_URL deleted even when the download raised an
                    ' error, because errors only move on to the next statement. Each stored URL is
                    ' therefore fetched at most once.
                    SaveSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "News_Wait", "1")
                    DeleteSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "News_URL")
                End If

jump20:
                ' Same probe and download as above, written to ~rssfeed.tmp instead.
                If LCase(Command()) = "/get_news" Then
                    url = GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "News_URL", "")
                    If url = "" Then GoTo jump30
                    Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
                    request.AllowAutoRedirect = False
                    Dim response As System.Net.HttpWebResponse = request.GetResponse()
                    Dim the_loc As String
                    If Left(response.StatusCode, 2) = "30" Then
                        the_loc = ""
                        For idx As Integer = 0 To response.Headers.Keys.Count - 1
                            If LCase(response.Headers.Keys(idx).ToString) = "location" Then
                                the_loc = response.Headers(idx).ToString
                                If LCase(Left(the_loc, 7)) = "http://" Or LCase(Left(the_loc, 8)) = "https://" Then
                                    url = the_loc
                                Else
                                    the_loc = ""
                                End If
                            End If
                        Next
                    End If
                    response.Close()

                    ' 15-second timeout and overwrite. The two settings calls after it are reached
                    ' whether or not the download succeeded.
                    My.Computer.Network.DownloadFile(url, My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\~rssfeed.tmp", "", "", False, 15000, True)
                    SaveSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "News_Wait", "1")
                    DeleteSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "News_URL")
                End If
jump30:

                ' /thunder plays one random thunder clip and waits up to about 26 seconds. Its
                ' quit check can be disabled by the options file.
                If LCase(Command()) = "/thunder" Then
                    Dim dontstopthunder As Integer = 0
                    Dim poslen As Integer = 0
                    Dim optionLine As String
                    ' FileLen errors if the options file is missing. poslen then stays 0 and
                    ' reading is skipped.
                    poslen = FileLen(My.Application.Info.DirectoryPath & "\Kaminfeuer5.additional")
                    If poslen > 0 Then
                        FileOpen(1, My.Application.Info.DirectoryPath & "\Kaminfeuer5.additional", OpenMode.Input)
                        ' Spaces are removed and case is ignored, so a line "DontStopThunder = 1"
                        ' also sets the flag.
                        Do Until EOF(1)
                            optionLine = LineInput(1)
                            optionLine = optionLine.Replace(" ", "")
                            If LCase(optionLine) = "dontstopthunder=1" Then
                                dontstopthunder = 1
                            End If
                        Loop
                        FileClose(1)
                    End If
                    Randomize(Now.Millisecond)
                    Dim t1 As String = ""
                    ' Rnd is below 1, so Fix(Rnd()*6.99) yields 0 to 6, or 0 to 13 when the extra
                    ' App\t0008 asset exists. Example: Rnd 0.5 gives 3.495, then 3, so t0004
                    ' plays.
                    Dim rnd1 As Double = Fix(Rnd() * 6.99)
                    If File.Exists(WorkDir & "App\t0008") Then
                        rnd1 = Fix(Rnd() * 13.99)
                    End If

                    If rnd1 = 0 Then t1 = "t0001"
                    If rnd1 = 1 Then t1 = "t0002"
                    If rnd1 = 2 Then t1 = "t0003"
                    If rnd1 = 3 Then t1 = "t0004"
                    If rnd1 = 4 Then t1 = "t0005"
                    If rnd1 = 5 Then t1 = "t0006"
                    If rnd1 = 6 Then t1 = "t0007"
                    If rnd1 = 7 Then t1 = "t0008"
                    If rnd1 = 8 Then t1 = "t0009"
                    If rnd1 = 9 Then t1 = "t0010"
                    If rnd1 = 10 Then t1 = "t0011"
                    If rnd1 = 11 Then t1 = "t0012"
                    If rnd1 = 12 Then t1 = "t0013"
                    If rnd1 = 13 Then t1 = "t0014"

                    Dim player As SoundPlayer
                    ' Clips t0008 to t0014 exist only in the data folder. t0001 to t0007 ship
                    ' beside the executable.
                    If t1 = "t0008" Or t1 = "t0009" Or t1 = "t0010" Or t1 = "t0011" Or t1 = "t0012" Or t1 = "t0013" Or t1 = "t0014" Then
                        player = New SoundPlayer(WorkDir & "App\" & t1)
                    Else
                        player = New SoundPlayer(CurrentPath & t1)
                    End If
                    ' Load reads the file synchronously. Play returns at once, so the loop below
                    ' keeps the process alive while the sound plays.
                    player.Load()
                    player.Play()
                    ' Each time Now.Second changes, the counter rises by one. While the second is
                    ' unchanged, the loop jumps straight back without pumping messages. The loop
                    ' ends at the 26th change.
                    Dim checksec As Integer = Now.Second
                    Dim checksec2 As Integer = 0

                    Do
                        If checksec = Now.Second Then GoTo thunder20
                        checksec = Now.Second
                        Application.DoEvents()
                        ' Quit_ext text "1" compares equal to the number 1. Unless dontstopthunder
                        ' is set, the jump to 35 skips the rest and ends at Application.Exit.
                        If dontstopthunder = 0 And GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Quit_ext", "0") = 1 Then GoTo 35
                        checksec2 = checksec2 + 1
                        If checksec2 > 25 Then
                            Exit Do
                        End If
thunder20: Loop
                End If

                If LCase(Command()) = "/windshear" Then
                    ' In mode 4 with a non-zero W_Break, this branch does nothing at all.
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 4 AndAlso GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "W_Break", "0") > 0 Then GoTo windshear10
                    Randomize(Now.Millisecond)
                    Dim t1 As String = ""
                    ' Picks 0 to 2, or 0 to 6 when App\w0004 exists. w0004 to w0007 load from the
                    ' data folder, the rest from the application folder.
                    Dim rnd1 As Double = Fix(Rnd() * 2.99)
                    If File.Exists(WorkDir & "App\w0004") Then
                        rnd1 = Fix(Rnd() * 6.99)
                    End If

                    If rnd1 = 0 Then t1 = "w0001"
                    If rnd1 = 1 Then t1 = "w0002"
                    If rnd1 = 2 Then t1 = "w0003"
                    If rnd1 = 3 Then t1 = "w0004"
                    If rnd1 = 4 Then t1 = "w0005"
                    If rnd1 = 5 Then t1 = "w0006"
                    If rnd1 = 6 Then t1 = "w0007"
                    Dim player As SoundPlayer
                    If t1 = "w0004" Or t1 = "w0005" Or t1 = "w0006" Or t1 = "w0007" Then
                        player = New SoundPlayer(WorkDir & "App\" & t1)
                    Else
                        player = New SoundPlayer(CurrentPath & t1)
                    End If
                    player.Load()
                    player.Play()
                    ' Waits for 9 second-changes, unless Quit_ext becomes 1.
                    Dim checksec As Integer = Now.Second
                    Dim checksec2 As Integer = 0
                    Do
                        If checksec = Now.Second Then GoTo windshear20
                        checksec = Now.Second
                        Application.DoEvents()
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Quit_ext", "0") = 1 Then GoTo 35
                        checksec2 = checksec2 + 1
                        If checksec2 > 8 Then
                            Exit Do
                        End If
windshear20: Loop
windshear10:
                End If

                ' Plays the cached _content6 file and waits for up to 61 second-changes or until
                ' Quit_ext is set.
                If LCase(Command()) = "/addtnlsnd" Then
                    Randomize(Now.Millisecond)
                    Dim player As New SoundPlayer(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\_content6")
                    player.Load()
                    player.Play()
                    Dim checksec As Integer = Now.Second
                    Dim checksec2 As Integer = 0
                    Do
                        If checksec = Now.Second Then GoTo additnlsnd20
                        checksec = Now.Second
                        Application.DoEvents()
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Quit_ext", "0") = 1 Then GoTo 35
                        checksec2 = checksec2 + 1
                        If checksec2 > 60 Then
                            Exit Do
                        End If
additnlsnd20: Loop
                End If

                ' Same pattern with the cached _contentC file, waiting for up to 21
                ' second-changes.
                If LCase(Command()) = "/kceo_opener" Then
                    Randomize(Now.Millisecond)
                    Dim player As New SoundPlayer(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\_contentC")
                    player.Load()
                    player.Play()
                    Dim checksec As Integer = Now.Second
                    Dim checksec2 As Integer = 0
                    Do
                        If checksec = Now.Second Then GoTo kceo_opener20
                        checksec = Now.Second
                        Application.DoEvents()
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Quit_ext", "0") = 1 Then GoTo 35
                        checksec2 = checksec2 + 1
                        If checksec2 > 20 Then
                            Exit Do
                        End If
kceo_opener20: Loop
                End If

                ' Long-running weather sound loop. It restarts its sound choice when the main
                ' program flags a change, and it ends on quit, a stale timestamp or a missing main
                ' process.
                If LCase(Command()) = "/weathergen" Then
                    ' Seeds the liveness timer, so the first process check comes about 7 seconds
                    ' later.
                    haltTmr = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds
                    ' matchedMinute holds the minute whose timestamp matched. counter counts
                    ' seconds without a match. nowsec is the last second handled. gustSeconds is
                    ' -99 when idle and otherwise counts seconds since s0007 started.
                    Dim matchedMinute As Integer = -99
                    Dim counter As Integer = 0
                    Dim nowsec As Integer = 0
                    Dim gustSeconds As Integer = -99

30:
                    ' Re-entry point of GoTo 30. Weather_changed is cleared first, so a later
                    ' change can be seen again.
                    DeleteSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Weather_changed")
                    ' Weather modes below 2, and mode 5, start s0004 and stop it at once and clear
                    ' any pending gust. The default "1" applies when the setting is unset.
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") < 2 Or GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 5 Then
                        Dim player4 As New SoundPlayer(CurrentPath & "s0004")
                        player4.Load()
                        player4.Play()
                        player4.Stop()
                        gustSeconds = -99
                    End If
                    ' Mode 2 loops s0004, but the individual setting "Wintergarten" loops
                    ' Environments\a0002 instead.
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 2 Then
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Individuell", "") = "Wintergarten" Then
                            Dim player5 As New SoundPlayer(WorkDir & "Environments\a0002")
                            player5.Load()
                            player5.PlayLooping()
                        Else
                            Dim player5 As New SoundPlayer(CurrentPath & "s0004")
                            player5.Load()
                            player5.PlayLooping()
                        End If
                        gustSeconds = -99
                    End If
                    ' Mode 3 loops s0005, or a0002 for "Wintergarten".
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 3 Then
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Individuell", "") = "Wintergarten" Then
                            Dim player5 As New SoundPlayer(WorkDir & "Environments\a0002")
                            player5.Load()
                            player5.PlayLooping()
                        Else
                            Dim player5 As New SoundPlayer(CurrentPath & "s0005")
                            player5.Load()
                            player5.PlayLooping()
                        End If
                        gustSeconds = -99
                    End If

                    ' Mode 4 depends on W_Break. 0 loops s0005; 1 plays App\s0007 once and starts
                    ' the gust count at 0; 2 plays App\s0008, loading and starting it a second
                    ' time after a Stop.
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "W_Break", "0") = 0 Then
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 4 Then
                            Dim player7 As New SoundPlayer(CurrentPath & "s0005")
                            player7.Load()
                            player7.PlayLooping()
                            gustSeconds = -99
                        End If
                    End If
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "W_Break", "0") = 1 Then
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 4 Then
                            Dim player6 As New SoundPlayer(WorkDir & "App\s0007")
                            player6.Load()
                            player6.Play()
                            gustSeconds = 0
                        End If
                    End If
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "W_Break", "0") = 2 Then
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 4 Then
                            Dim player6 As New SoundPlayer(WorkDir & "App\s0008")
                            player6.Load()
                            player6.Play()
                            player6.Stop()
                            player6.Load()
                            player6.Play()
                        End If
                    End If

                    ' Every pass checks Weather_changed, which restarts at 30, and Quit_ext, which
                    ' ends the loop, before any per-second work.
                    Do
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Weather_changed", "0") = 1 Then GoTo 30
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Quit_ext", "0") = 1 Then Exit Do
                        ' Per-second work is skipped for the rest of a minute whose timestamp
                        ' already matched, and between ticks of the same second. Both skips still
                        ' reach the liveness check at weathergen40.
                        If matchedMinute = Now.Minute Then GoTo weathergen40
                        If nowsec = Now.Second Then GoTo weathergen40

                        ' Compares against hour and minute joined without padding, e.g. 9:05 gives
                        ' "95". A match resets counter and parks the loop until the minute
                        ' changes.
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "ExecTimeStamp") = Now.Hour.ToString & Now.Minute.ToString Then
                            counter = 0
                            matchedMinute = Now.Minute
                        Else
                            ' Counter rises once per new second without a match. The 31st
                            ' unmatched second shows the taskbar and ends the loop.
                            counter = counter + 1
                            If counter > 30 Then
                                SetWindowPos(FindWindow("SHELL_TRAYWND", ""), 0, 0, 0, 0, 0, &H40)
                                Exit Do
                            End If
                        End If
                        nowsec = Now.Second

                        ' gustSeconds counts seconds after s0007 started. At 29 it fires once and
                        ' returns to -99. If the mode is no longer 4 by then, it counts on and
                        ' never fires.
                        If gustSeconds >= 0 Then
                            ' Example: W_Break 1 sets the count to 0. It reaches 29 about 29
                            ' seconds later, and s0007 is started and stopped at once.
                            gustSeconds = gustSeconds + 1
                            If gustSeconds = 29 Then
                                If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") = 4 Then
                                    Dim player6 As New SoundPlayer(WorkDir & "App\s0007")
                                    player6.Load()
                                    player6.Play()
                                    player6.Stop()
                                    gustSeconds = -99
                                End If
                            End If
                        End If

' Reached on every pass, including skipped ones, so liveness is checked even while the timestamp
' logic waits.
weathergen40:
                        ' After more than 7 seconds, finding the main process resets haltCnt and
                        ' the timer. A first miss sets haltCnt to 1 and moves the timer 3 seconds
                        ' back, so the next check comes about 4 seconds later. Example: a miss at
                        ' 100 sets 97, and a second miss after 104 shows the taskbar and exits.
                        If haltTmr + 7 < (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds Then
                            If Process.GetProcessesByName("kaminfeuer5").GetUpperBound(0) >= 0 Then
                                haltCnt = 0
                            Else
                                If haltCnt = 1 Then
                                    SetWindowPos(FindWindow("SHELL_TRAYWND", ""), 0, 0, 0, 0, 0, &H40)
                                    Exit Do
                                End If
                                haltCnt = 1
                                haltTmr = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds - 3
                            End If
                            If haltCnt = 0 Then haltTmr = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds
                        End If
                    Loop
                End If

35:
                ' Quit jumps from the sound branches land just above this check. Each menu sound
                ' below plays only when the Weather setting is above 0.
                If LCase(Command()) = "/menusnd" Then
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") > 0 Then
                        ' After loading m0001, messages are pumped for 100 ms before playback
                        ' starts. The loop then waits for 4 second-changes.
                        Dim checkmillisec As Double = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds
                        Dim player As New SoundPlayer(CurrentPath & "m0001")
                        player.Load()
menusnd20:
                        Application.DoEvents()
                        If checkmillisec + 100 > (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds Then GoTo menusnd20

                        player.Play()
                        Dim checksec As Integer = Now.Second
                        Dim checksec2 As Integer = 0
                        Do
                            If checksec = Now.Second Then GoTo menusnd30
                            checksec = Now.Second
                            Application.DoEvents()
                            checksec2 = checksec2 + 1
                            If checksec2 > 3 Then
                                Exit Do
                            End If
menusnd30: Loop
                    End If
                End If

                If LCase(Command()) = "/menusnd2" Then
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") > 0 Then
                        ' m0004 plays with no delay and the same wait of 4 second-changes.
                        Dim player2 As New SoundPlayer(CurrentPath & "m0004")
                        player2.Load()
                        player2.Play()
                        Dim checksec As Integer = Now.Second
                        Dim checksec2 As Integer = 0
                        Do
                            If checksec = Now.Second Then GoTo menusnd2_30
                            checksec = Now.Second
                            Application.DoEvents()
                            checksec2 = checksec2 + 1
                            If checksec2 > 3 Then
                                Exit Do
                            End If
menusnd2_30: Loop
                    End If
                End If

                If LCase(Command()) = "/wpsnd" Then
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") > 0 Then
                        ' m0005 plays with no delay, waiting for 4 second-changes.
                        Dim player_w As New SoundPlayer(CurrentPath & "m0005")
                        player_w.Load()
                        player_w.Play()
                        Dim checksec As Integer = Now.Second
                        Dim checksec2 As Integer = 0
                        Do
                            If checksec = Now.Second Then GoTo menusndw_30
                            checksec = Now.Second
                            Application.DoEvents()
                            checksec2 = checksec2 + 1
                            If checksec2 > 3 Then
                                Exit Do
                            End If
menusndw_30: Loop
                    End If
                End If

                If LCase(Command()) = "/go_online" Then
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") > 0 Then
                        ' m0002 starts after a 40 ms message-pumping delay, and the loop waits for
                        ' 7 second-changes.
                        Dim checkmillisec As Double = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds
                        Dim player As New SoundPlayer(CurrentPath & "m0002")
                        player.Load()
goonline30:
                        Application.DoEvents()
                        If checkmillisec + 40 > (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds Then GoTo goonline30

                        player.Play()
                        Dim checksec As Integer = Now.Second
                        Dim checksec2 As Integer = 0
                        Do
                            If checksec = Now.Second Then GoTo goonline40
                            checksec = Now.Second
                            Application.DoEvents()
                            checksec2 = checksec2 + 1
                            If checksec2 > 6 Then
                                Exit Do
                            End If
goonline40: Loop
                    End If
                End If

                If LCase(Command()) = "/leave_online" Then
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", "1") > 0 Then
                        ' m0003 starts after the same 40 ms delay and waits for 7 second-changes.
                        Dim checkmillisec As Double = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds
                        Dim player As New SoundPlayer(CurrentPath & "m0003")
                        player.Load()
loonline30:
                        Application.DoEvents()
                        If checkmillisec + 40 > (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalMilliseconds Then GoTo loonline30

                        player.Play()
                        Dim checksec As Integer = Now.Second
                        Dim checksec2 As Integer = 0
                        Do
                            If checksec = Now.Second Then GoTo loonline40
                            checksec = Now.Second
                            Application.DoEvents()
                            checksec2 = checksec2 + 1
                            If checksec2 > 6 Then
                                Exit Do
                            End If
loonline40: Loop
                    End If
                End If

                ' Every path outside the /ext modes ends here, including branches that jumped to
                ' label 35.
                Application.Exit()
            End If
        End If
    End Sub

End Module
