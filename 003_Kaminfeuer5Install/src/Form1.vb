''' <summary>
''' Runs a multi-step setup wizard that unpacks a bundled package file into a folder under the
''' user's Documents, writes registry settings and shortcuts, and can start the installed
''' application. Form1_Load decides between a fresh install and an update by whether the main
''' executable already exists, checks region, OS and the package header, and for fresh installs
''' shows Form2 modally. Button2_Click then moves through the Step0, Step1 and Step2 panels and
''' starts Timer1, whose single tick does the whole extraction. Class-level Integer flags such as
''' readyToQuit, laterX, isUpdate, isRepair and write_pa are the state these handlers share, and
''' FormClosing reads them to decide whether a close is allowed. encpats writes a scrambled marker
''' file and decpats reads it back to decide whether the privacy notice is shown again.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Flags are Integers used as 0/1 switches. cancelInst starts at 1, so Form1_Load quits after
    ''' Form2 unless unsetCancelInst has cleared it. t is the fade-in opacity in percent, stepped by
    ''' Timer5.
    ''' </summary>
    Dim beginL = 0, cancelInst = 1, doNotReactAnymore = 0, isRepair = 0, isUpdate = 0, laterX = 0, notSupportedCountry = 0, quitting = 0, readyToQuit = 0, showV54news = 0, t = 0
    ''' <summary>
    ''' Ends in a backslash, so file names are appended directly. Form1_Load treats an existing
    ''' Kaminfeuer5.exe here as an update.
    ''' </summary>
    Dim instDir As String = FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\App\"
    ''' <summary>
    ''' dn, flen and md5 hold the 29 package header entries at indexes 1 to 29, and index 0 stays
    ''' unused. oldX/oldY at -99 mean no window drag is in progress. pats is the freshly scrambled
    ''' marker and pats_chk the unscrambled one read back. write_pa = 1 makes Timer1 write pats to
    ''' Kaminfeuer5.pa.
    ''' </summary>
    Dim dn(29) As String, flen(29) As Object, md5(29) As String, oldX = -99, oldY = -99, pats As String, pats_chk As String, write_pa = 0
    ''' <summary>
    ''' Clears cancelInst. This is the only shown code that does so, and Form1_Load aborts after
    ''' Form2 closes unless it has been called.
    ''' </summary>
    Sub unsetCancelInst()
        cancelInst = 0
    End Sub
    ''' <summary>
    ''' Reverses encpats. It keeps the characters at the positions where encpats wrote real
    ''' characters and undoes the alternating shift: +1 on the first, -1 on the second, and so on.
    ''' After each kept character, i advances by the number of characters taken so far, plus 7 once
    ''' more than four are taken and 12 once more than eight, and then by the loop's own step. This
    ''' skips exactly the filler. Kept positions are 1, 3, 6, 10, 15, 28, 42. After the fifth at 15,
    ''' delayed is 5 and shift is 7, so i becomes 27 and Next makes it 28.
    ''' </summary>
    Sub decpats(ipats As String)
        ' Any error is passed over and the loop continues, so Form1_Load only ever sees whatever
        ' pats_chk results.
        On Error Resume Next
        Dim currentChar As Integer = 0
        Dim neuePats As String = ""
        Dim delayed As Integer = 0
        For i As Integer = 1 To Len(ipats)
            Dim shift As Integer = 0
            If currentChar = 1 Then
                neuePats = neuePats & Chr(Asc(Strings.Right(Strings.Left(ipats, i), 1)) - 1)
                delayed += 1
                ' Changing the loop variable inside a For body is allowed in VB, and Next still
                ' adds 1 on top of these jumps.
                i += delayed
                If delayed > 4 Then shift = 7
                If delayed > 8 Then shift = 12
                i += shift
                currentChar = 0
            Else
                neuePats = neuePats & Chr(Asc(Strings.Right(Strings.Left(ipats, i), 1)) + 1)
                delayed += 1
                i += delayed
                If delayed > 4 Then shift = 7
                If delayed > 8 Then shift = 12
                i += shift
                currentChar = 1
            End If
        Next
        ' Form1_Load checks only the last five characters. The date and time in front of them are
        ' never compared.
        pats_chk = neuePats
    End Sub
    ''' <summary>
    ''' Builds the marker from the current long date and time plus " PA_OK", shifting characters
    ''' alternately down and up by one, starting with down. After the i-th character it appends i
    ''' filler characters, i+7 from the fifth and i+12 from the ninth. Real characters therefore
    ''' land at positions 1, 3, 6, 10, 15, 28, 42, which is the pattern decpats walks. The result
    ''' goes to pats, and Timer1 writes it only when write_pa is 1.
    ''' </summary>
    Sub encpats()
        On Error Resume Next
        ' shift starts as Nothing, which adds as 0 in i + shift, so each of the first four
        ' characters gets exactly i filler characters.
        Dim evalpa = Now.ToLongDateString & " " & Now.ToLongTimeString & " PA_OK", currentChar As Integer, shift As Object, schutz As String
        For i = 1 To Len(evalpa)
            If currentChar = 1 Then
                schutz = schutz & Chr(Asc(Strings.Right(Strings.Left(evalpa, i), 1)) + 1)
            Else
                schutz = schutz & Chr(Asc(Strings.Right(Strings.Left(evalpa, i), 1)) - 1)
            End If
            If currentChar = 0 Then
                currentChar = 1
            Else
                currentChar = 0
            End If
            If i > 4 Then shift = 7
            If i > 8 Then shift = 12
            For q = 1 To i + shift
                ' Fix(Rnd() * 58) is 0 to 57, so filler character codes run from 65 to 122.
                schutz = schutz & Chr(65 + Fix(Rnd() * 58))
            Next
        Next
        pats = schutz
    End Sub
    ''' <summary>
    ''' Closing goes through without asking once readyToQuit or laterX is set. Otherwise it is
    ''' refused after unpacking and needs a confirmation before it. Timer1 is paused during the
    ''' question so unpacking cannot start underneath it.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        If readyToQuit = 1 Then Exit Sub
        If laterX = 1 Then Exit Sub
        ' Value is raised only in Timer1, where it is set to Maximum once every file has been
        ' written.
        If ProgressBar1.Value > 1 Then
            e.Cancel = True
            Exit Sub
        End If
        Dim timerWasEnabled As Integer = 0
        If Timer1.Enabled = True Then timerWasEnabled = 1
        Timer1.Enabled = False
        Dim bye
        If lang.Text = "1" Then
            bye = MsgBox("Do you really want to abort the installation?", vbYesNo + vbQuestion, Me.Text)
        Else
            bye = MsgBox("Möchten Sie die Installation wirklich abbrechen?", vbYesNo + vbQuestion, Me.Text)
        End If
        If bye = vbNo Then
            e.Cancel = True
            If timerWasEnabled = 1 Then Timer1.Enabled = True
            Exit Sub
        End If
        quitting = 1
    End Sub
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' An existing main executable marks an update. In that case the language comes from the
        ' saved setting, and the marker file decides whether the privacy notice is shown again.
        If My.Computer.FileSystem.FileExists(instDir & "Kaminfeuer5.exe") = True Then
            isUpdate = 1
            If GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Language", "") = "EN" Then lang.Text = "1"
            ' If the marker file is missing, the open and read fail silently. pat_text stays
            ' empty, pats_chk comes out empty, and the notice stays visible with write_pa set.
            FileOpen(19, instDir & "Kaminfeuer5.pa", OpenMode.Input)
            Dim pat_text As String = LineInput(19)
            FileClose(19)
            decpats(pat_text)
            ' Hiding Label12 here also stops Button2_Click from calling encpats, because that call
            ' tests Label12.Visible. write_pa is set in exactly the cases where the label stays
            ' visible.
            If Strings.Right(pats_chk, 5) = "PA_OK" Then
                Label12.Visible = False
                Label13.Visible = False
                LinkLabel4.Visible = False
            Else
                write_pa = 1
            End If
        Else
            write_pa = 1
        End If
        If isUpdate = 0 Then
            ' The region test runs only for fresh installs and only warns. Example: culture
            ' "de-DE" ends in "-de" and passes, while "en-US" ends in "-us" and sets the flag,
            ' which Timer1 later saves as a confirmation.
            If LCase(Strings.Right(Globalization.CultureInfo.CurrentCulture.ToString, 3)) = "-us" Then notSupportedCountry = 1 ' Auszuschließende Regionen hier eintragen.
            If LCase(Strings.Right(Globalization.CultureInfo.CurrentCulture.ToString, 3)) = "-ca" Then notSupportedCountry = 1 ' Auszuschließende Regionen hier eintragen.
            If LCase(Strings.Right(Globalization.CultureInfo.CurrentUICulture.ToString, 3)) = "-us" Then notSupportedCountry = 1   ' Auszuschließende Regionen hier eintragen.
            If LCase(Strings.Right(Globalization.CultureInfo.CurrentUICulture.ToString, 3)) = "-ca" Then notSupportedCountry = 1   ' Auszuschließende Regionen hier eintragen.
            If notSupportedCountry = 1 Then MsgBox("This application is not available in the USA and Canada. Please make sure that your region is set correctly in Windows settings. By using this app, you confirm that you do not live in one of these countries.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Setup")
        End If
        ' A confirmation saved by an earlier run also sets the flag, so Timer1 writes it again at
        ' the end.
        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Confirmed_not_USA_or_Canada", 0) = 1 Then notSupportedCountry = 1
        ' Only a fresh install shows Form2 modally. If the user backs out, opacity drops to 0 and
        ' readyToQuit is set first, so FormClosing lets Application.Exit through without the abort
        ' question.
        If My.Computer.FileSystem.FileExists(instDir & "Kaminfeuer5.exe") = False Then
            If isUpdate <> 1 Then
                Form2.TopMost = True
                Form2.Timer2.Enabled = True
                Form2.ShowDialog()
                If cancelInst = 1 Then
                    Me.Opacity = 0.0
                    readyToQuit = 1
                    Application.Exit()
                    Exit Sub
                End If
            End If
        End If
        Dim unsupportedOS As Integer = 0
        ' Only the first three characters are compared. "6.1.7601" gives "6.1" and passes,
        ' "6.0.6002" is rejected, and a two-digit major such as "10.0" gives "10." and passes.
        If Strings.Left(My.Computer.Info.OSVersion, 3) = "5.0" Then unsupportedOS = 1
        If Strings.Left(My.Computer.Info.OSVersion, 3) = "5.1" Then unsupportedOS = 1
        If Strings.Left(My.Computer.Info.OSVersion, 3) = "5.2" Then unsupportedOS = 1
        If Strings.Left(My.Computer.Info.OSVersion, 3) = "6.0" Then unsupportedOS = 1
        If unsupportedOS = 1 Then
            If lang.Text = "1" Then
                MsgBox("""Kaminfeuer Comprehensive Edition 5"" cannot run on this operating system. Microsoft Windows 10/ 8.x or 7 (SP1) is required.", vbOKOnly + vbCritical, "Kaminfeuer Comprehensive Edition 5")
            Else
                MsgBox("""Kaminfeuer Comprehensive Edition 5"" ist auf diesem Betriebssystem nicht lauffähig. Sie benötigen Microsoft Windows 10/ 8.x oder 7 (SP1).", vbOKOnly + vbCritical, "Kaminfeuer Comprehensive Edition 5")
                Dim bye4 = MsgBox("Ältere Versionen aus der ""Kaminfeuer""-Reihe unterstützen dieses Betriebssystem möglicherweise. Möchten Sie jetzt zur Produktseite weitergeleitet werden?", vbYesNo + vbQuestion, "Kaminfeuer Comprehensive Edition 5")
                If bye4 = vbYes Then Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/weitere_kaminfeuer_produkte.php""", vbNormalFocus, False)
            End If
            readyToQuit = 1
            Application.Exit()
            Exit Sub
        End If
        ' An installed version 6 in the sibling Documents folder blocks this setup entirely.
        If System.IO.File.Exists(FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 6\App\Kaminfeuer6.exe") = True Then
            Me.Cursor = Cursors.Arrow
            If lang.Text = "1" Then
                MsgBox("Version 6 is already installed. You need to uninstall it first to continue.", vbOKOnly + vbCritical, Me.Text)
            Else
                MsgBox("Es ist bereits Version 6 installiert. Deinstallieren Sie diese zuerst, um fortfahren zu können.", vbOKOnly + vbCritical, Me.Text)
            End If
            Me.Opacity = 0.0
            readyToQuit = 1
            Application.Exit()
            Exit Sub
        End If
        Dim tt As New ToolTip()
        ' The English branch sets every caption and loads the English agreement. The German branch
        ' changes only the update texts and the tooltip and loads the German agreement.
        If lang.Text = "1" Then
            Label2.Text = "Read the following agreement carefully." & vbCrLf & _
                          "Its acceptance is required to continue the installation:"
            Label10.Text = "Welcome to ""Kaminfeuer Comprehensive Edition 5"" Setup."
            If isUpdate = 1 Then
                Label11.Text = "Choose ""Next"" to install this update."
            Else
                Label11.Text = "Choose ""Next"" to continue."
            End If
            CheckBox1.Text = "I accept the agreement"
            If isUpdate = 1 Then
                Label5.Text = "Installing the update –"
            Else
                Label5.Text = "Installing the application –"
            End If
            Label3.Text = "Please wait a moment."
            Label12.Text = "By clicking on ""Next"" you agree to our"
            LinkLabel4.Text = "privacy statement"
            Label13.Text = "."
            CheckBox2.Text = "Run Kaminfeuer Comprehensive Edition 5 now"
            CheckBox3.Text = "Add the Kaminfeuer to the screen saver list (requires one-time administrator rights)"
            Label4.Text = "Read the documentation to familiarise yourself with this application."
            RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\EULA_EN.rtf")
            Button1.Text = "Cancel"
            Button2.Text = "Next"
            tt.SetToolTip(Panel2, "Close")
        Else
            If isUpdate = 1 Then
                Label5.Text = "Das Update wird installiert –"
                Label11.Text = "Wählen Sie ""Weiter"", um dieses Update zu installieren."
            End If
            RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\EULA_DE.rtf")
            tt.SetToolTip(Panel2, "Schließen")
        End If
        ' Only the first line is checked here. Timer1 reads the same file again for the full
        ' header.
        FileOpen(1, My.Application.Info.DirectoryPath & "\Kaminfeuer5_package", OpenMode.Input)
        Dim headerLine1 As String = LineInput(1)
        FileClose(1)
        If headerLine1 <> "#Kaminfeuer Comprehensive Edition 5 - Package" Then
            If lang.Text = "1" Then
                MsgBox("The installation package is damaged. Setup will be aborted.", vbOKOnly + vbCritical, Me.Text)
            Else
                MsgBox("Das Installationspaket ist beschädigt. Setup wird abgebrochen.", vbOKOnly + vbCritical, Me.Text)
            End If
            Me.Opacity = 0.0
            readyToQuit = 1
            Application.Exit()
            Exit Sub
        End If
        ' Right-aligns the privacy sentence on Step0. Label13 sits at the right edge, and each
        ' label to its left is placed against the next one and moved right by marginCalc.Width, so
        ' neighbouring pieces overlap by that width.
        Label13.Left = Step0.Width - Label13.Width
        LinkLabel4.Left = Label13.Left - LinkLabel4.Width + marginCalc.Width
        Label12.Left = LinkLabel4.Left - Label12.Width + marginCalc.Width
        border_top.Height = 1
        border_bottom.Height = 1
        border_left.Width = 1
        border_right.Width = 1
        ' Timer3 plays the start sound, Timer4 drops TopMost and Timer5 fades the window in. Each
        ' either runs once or stops itself.
        Timer3.Enabled = True
        Timer4.Enabled = True
        Timer5.Enabled = True
    End Sub
    ''' <summary>
    ''' Next/Finish button. What it does depends on which step panel is visible, checked from the
    ''' last step back to the first.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        If Step2.Visible = True Then
            ' doNotReactAnymore stops a second click from restarting the finish steps while the
            ' SetupA wait loop below keeps handling messages with DoEvents.
            If doNotReactAnymore = 1 Then Exit Sub
            doNotReactAnymore = 1
            Button2.Enabled = False
            ' readyToQuit lets the Application.Exit below close the form without FormClosing
            ' asking.
            readyToQuit = 1
            ' Timer1 sets these captions only after a failed install, so in that case the button
            ' just exits.
            If Button2.Text = "Schließen" Or Button2.Text = "Close" Then
            Else
                If CheckBox3.Enabled = True And CheckBox3.Checked = True Then
                    ' Add_done is set to 2 before SetupA.exe starts. The loop ends when the value
                    ' reads 1, which no shown code writes, or after 120 seconds.
                    SaveSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Add_done", 2)
                    Shell("explorer """ + My.Application.Info.DirectoryPath + "\SetupA.exe""", vbNormalFocus, False)
                    ' Seconds counted from a fixed point. Only differences matter, so waitStart +
                    ' 120 means two minutes later.
                    Dim waitStart As Double = (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds
                    Do
                        Application.DoEvents()
                        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Add_done", 0) = 1 Then Exit Do
                        If waitStart + 120 < (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds Then Exit Do
                        ' After 3 seconds without an answer, the close controls come back and
                        ' laterX is set. Panel2 or Button1 can then end the whole process with End
                        ' while this loop is still running.
                        If waitStart + 3 < (DateTime.UtcNow - New DateTime(2018, 1, 1, 0, 0, 0)).TotalSeconds Then
                            Panel2.Enabled = True
                            Panel2.BackgroundImage = closeEnabled.BackgroundImage
                            Button1.Enabled = True
                            laterX = 1
                        End If
                    Loop
                    DeleteSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Add_done")
                End If
                ' The completion page opens only for fresh installs.
                If isUpdate = 0 Then
                    If lang.Text = "1" Then
                        Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/v5_installation_complete.php?lang=en""", vbNormalNoFocus, False)
                    Else
                        Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/v5_installation_complete.php""", vbNormalNoFocus, False)
                    End If
                End If
                If CheckBox2.Checked = True Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Weather = 0 silences this sound, the start sound in Timer3 and the failure
                    ' beep in Timer1. The default of 1 plays them. The sound finishes before the
                    ' application is launched.
                    If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", 1) = 0 Then
                    Else
                        My.Computer.Audio.Play(My.Application.Info.DirectoryPath & "\Setup1", AudioPlayMode.WaitToComplete)
                    End If
                    Shell("explorer """ & instDir & "Kaminfeuer5.exe""", vbNormalFocus, False)
                    Me.Cursor = Cursors.Arrow
                End If
            End If
            Application.Exit()
        ElseIf Step1.Visible = True And CheckBox1.Checked = True Then
            Button1.Enabled = False
            Button2.Enabled = False
            Step1.Visible = False
            Step2.Visible = True
            Timer1.Enabled = True
            Me.Cursor = Cursors.AppStarting
        ElseIf Step0.Visible = True Then
            ' Label12 is visible exactly when write_pa is 1, so a fresh marker is built whenever
            ' Timer1 will write one.
            If Label12.Visible = True Then encpats()
            Dim zuwachs As Integer = 0
            ' If either agreement file is missing, FileLen fails silently and adds nothing to the
            ' total that is compared against 17000 bytes.
            zuwachs += FileLen(My.Application.Info.DirectoryPath & "\EULA_DE.rtf")
            zuwachs += FileLen(My.Application.Info.DirectoryPath & "\EULA_EN.rtf")
            If zuwachs < 17000 Then
                If lang.Text = "1" Then
                    MsgBox("The installation package is damaged. Setup will be aborted.", vbOKOnly + vbCritical, Me.Text)
                Else
                    MsgBox("Das Installationspaket ist beschädigt. Setup wird abgebrochen.", vbOKOnly + vbCritical, Me.Text)
                End If
                readyToQuit = 1
                Application.Exit()
                Exit Sub
            End If
            If isUpdate = 1 Then
                If Strings.Left(GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Version", ""), 4) = "5.0." Then showV54news = 1
                If Strings.Left(GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Version", ""), 4) = "5.1." Then showV54news = 1
                If Strings.Left(GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Version", ""), 4) = "5.2." Then showV54news = 1
                If Strings.Left(GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Version", ""), 4) = "5.3." Then showV54news = 1
                ' This is the version Timer1 saves after success, so running this setup over
                ' itself offers a repair. Timer1 then resets settings as it does for a fresh
                ' install.
                If GetSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Version", "") = "5.4.0.2" Then
                    Dim bye
                    If lang.Text = "1" Then
                        bye = MsgBox("This version is already installed. Do you want to repair the existing installation?", vbYesNo + vbQuestion, Me.Text)
                    Else
                        bye = MsgBox("Diese Version ist bereits installiert. Möchten Sie die bestehende Installation reparieren?", vbYesNo + vbQuestion, Me.Text)
                    End If
                    ' Answering No ends the setup. readyToQuit lets Me.Close through without the
                    ' abort question.
                    If bye = vbNo Then
                        readyToQuit = 1
                        Me.Close()
                        Exit Sub
                    End If
                    isRepair = 1
                    If lang.Text = "1" Then
                        Label5.Text = "Repairing the installation –"
                    Else
                        Label5.Text = "Die Installation wird repariert –"
                    End If
                End If
            End If
            ' Updates skip the agreement and start Timer1 at once. Fresh installs go to Step1,
            ' where Next stays disabled until CheckBox1 is ticked.
            Step0.Visible = False
            If isUpdate = 1 Then
                ' An existing screensaver file in the Windows folder disables the offer to add it
                ' again.
                If My.Computer.FileSystem.FileExists("C:\Windows\Kaminfeuer Comprehensive Edition 5.scr") = True Then CheckBox3.Enabled = False
                Me.Cursor = Cursors.AppStarting
                Button2.Enabled = False
                Step2.Visible = True
                Timer1.Enabled = True
            Else
                Button2.Enabled = False
                Step1.Visible = True
            End If
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error Resume Next
        If CheckBox1.Checked = True Then
            Button2.Enabled = True
        Else
            Button2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Does the install in one tick. It validates and parses the package header, tests that
    ''' Documents is writable and copies each file's bytes out of the package. On success it writes
    ''' settings, the marker and shortcuts, then turns Step2 into the finish page. It disables
    ''' itself first because the DoEvents loops below could otherwise let it tick again mid-install.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        Timer1.Enabled = False
        ' Closing through Panel2 is blocked while the install runs.
        Panel2.BackgroundImage = closeDisabled.Image
        Panel2.Enabled = False
        Dim headerLength As Object
        FileOpen(1, My.Application.Info.DirectoryPath & "\Kaminfeuer5_package", OpenMode.Input)
        Dim headerLine1 As String = LineInput(1)
        Dim headerLine2 As String
        Dim headerLine3 As String
        ' Same header check as in Form1_Load, repeated because the file is opened again here.
        If headerLine1 <> "#Kaminfeuer Comprehensive Edition 5 - Package" Then
            FileClose(1)
            Me.Cursor = Cursors.Arrow
            If lang.Text = "1" Then
                MsgBox("The installation package is damaged. Setup will be aborted.", vbOKOnly + vbCritical, Me.Text)
            Else
                MsgBox("Das Installationspaket ist beschädigt. Setup wird abgebrochen.", vbOKOnly + vbCritical, Me.Text)
            End If
            Me.Opacity = 0.0
            readyToQuit = 1
            Application.Exit()
            Exit Sub
        End If
        ' headerLength counts the header bytes of the package: each line's length plus 2 for its
        ' CRLF, at one byte per character. The 45-character first line adds 47.
        headerLength = Len(headerLine1) + 2
        ' The second and third header lines are only counted toward headerLength.
        headerLine2 = LineInput(1)
        headerLine3 = LineInput(1)
        headerLength = headerLength + Len(headerLine2) + 2 + Len(headerLine3) + 2
        ' Each of the 29 entries is three lines: target file name, byte length and a hash string.
        ' Example: a 15-character name adds 17, a length of 123456 adds 8, and a 32-character hash
        ' adds 34 to headerLength.
        For q = 1 To 29
            dn(q) = LineInput(1) : headerLength = headerLength + Len(dn(q)) + 2
            flen(q) = CLng(LineInput(1)) : headerLength = headerLength + Len(flen(q).ToString()) + 2
            md5(q) = LineInput(1) : headerLength = headerLength + Len(md5(q)) + 2
        Next
        FileClose(1)
        ' CreateDirectory also creates missing parent folders and does nothing if the folder
        ' already exists.
        My.Computer.FileSystem.CreateDirectory(instDir)
        My.Computer.FileSystem.CreateDirectory(FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\")
        My.Computer.FileSystem.CreateDirectory(FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Environments\")
        ' retried allows exactly one retry of the write test, after the user has been asked to
        ' unblock access.
        Dim retried As Integer = 0
5:
        ' Err is cleared so only an error from this test file counts. Attributes are reset to
        ' normal before the delete so that a read-only flag cannot block it.
        Err.Clear()
        FileOpen(1, FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\~write_test", OpenMode.Output)
        PrintLine(1, "___")
        FileClose(1)
        System.IO.File.SetAttributes(FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\~write_test", CType(0, IO.FileAttributes))
        My.Computer.FileSystem.DeleteFile(FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Cache\~write_test")
        ' A first failure asks the user and jumps back to label 5. A second failure, or Cancel,
        ' closes the setup with readyToQuit set, so FormClosing does not ask again.
        If Err.Number > 0 Then
            If retried = 1 Then
                If lang.Text = "1" Then
                    MsgBox("The problem still occurs. Setup will be closed now. Please check the settings of your anti-virus software and try again.", vbOKOnly + vbCritical, Me.Text)
                Else
                    MsgBox("Das Problem besteht weiterhin. Setup wird jetzt beendet. Bitte prüfen Sie die Einstellungen Ihrer Anti-Virus-Software und versuchen Sie es erneut.", vbOKOnly + vbCritical, Me.Text)
                End If
                readyToQuit = 1
                Me.Close()
                Exit Sub
            End If
            If retried = 0 Then
                Dim bye2
                If lang.Text = "1" Then
                    bye2 = MsgBox("Access to the ""Documents"" folder has been blocked. Does anti-virus software possibly prevent it? If yes, please grant access. Then select ""Ok"" to continue.", vbOKCancel + vbCritical, Me.Text)
                Else
                    bye2 = MsgBox("Der Zugriff auf den ""Dokumente""-Ordner wurde blockiert. Verhindert Anti-Virus-Software ihn möglicherweise? Falls ja, gewähren Sie bitte Zugriff. Wählen Sie anschließend ""Ok"", um fortzufahren.", vbOKCancel + vbCritical, Me.Text)
                End If
                If bye2 = vbCancel Then
                    readyToQuit = 1
                    Me.Close()
                    Exit Sub
                End If
                retried = 1
                GoTo 5
            End If
        End If
        ' installFailed = 1 marks the install as incomplete: SetupA.exe is not copied, no settings
        ' or shortcuts are written, and the finish button only closes.
        Dim installFailed As Integer = 0 ' Damit (hinter einem Virenscanner o.ä.) keine Dateien überspielt werden, die noch in der Benutzung sind.
        Dim fs = New System.IO.FileStream(My.Application.Info.DirectoryPath & "\Kaminfeuer5_package", IO.FileMode.Open)
        ' Reading headerLength bytes skips the whole header, so fs then stands at the first file's
        ' data. The files follow back to back in list order, flen(q) bytes each.
        Dim filebuffer(headerLength) As Byte
        ' VB array bounds are upper indexes, so each buffer has one spare element. Reading at
        ' offset 1 fills elements 1 to n and leaves element 0 unused.
        fs.Read(filebuffer, 1, headerLength)
        For q = 1 To 29
            ' Entries with an empty name are skipped, and no bytes are read for them.
            If Len(dn(q)) > 0 Then
                Err.Clear()
                Dim targetPath As String = instDir & dn(q)
                ' Only this entry goes to the Environments folder. Every other entry goes into
                ' instDir.
                If dn(q) = "Dark.Kaminfeuer5" Then targetPath = FileIO.SpecialDirectories.MyDocuments & "\Kaminfeuer Comprehensive Edition 5\Environments\Dark.Kaminfeuer5"
                ' FileMode.Create replaces an existing file, which is how updates and repairs
                ' overwrite the old files.
                Dim fso = New System.IO.FileStream(targetPath, IO.FileMode.Create)
                Dim filebufferX(flen(q)) As Byte
                ' Example: flen(q) = 5000 gives a 5001-element buffer. The code reads 5000 bytes
                ' into elements 1 to 5000 and writes the same 5000 out.
                fs.Read(filebufferX, 1, flen(q))
                fso.Write(filebufferX, 1, flen(q))
                fso.Close()
                ' Under On Error Resume Next a failed create or write shows through
                ' Err.Number, which was cleared at the start of this entry.
                If Err.Number > 0 Then installFailed = 1
                ' A file that is short, or gone so that FileLen fails, counts as failed too.
                If FileLen(targetPath) <> flen(q) Then
                    installFailed = 1
                End If
            End If
        Next
        fs.Close()
        ' SetupA.exe and its manifest are copied only after a complete extraction, overwriting
        ' older copies.
        If installFailed = 0 Then
            My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\SetupA.exe", instDir & "SetupA.exe", True)
            My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\SetupA.exe.manifest", instDir & "SetupA.exe.manifest", True)
        End If
        ' The scrambled marker is written as one line, which is what Form1_Load reads back with
        ' LineInput before calling decpats.
        If write_pa = 1 Then
            FileOpen(19, instDir & "Kaminfeuer5.pa", OpenMode.Output)
            PrintLine(19, pats)
            FileClose(19)
        End If
        ' From here FormClosing refuses to close until readyToQuit is set further down.
        ProgressBar1.Value = ProgressBar1.Maximum
        ' Timer2 disables itself on its first tick. This loop therefore holds the full progress
        ' bar on screen for one Timer2 interval while the window keeps responding.
        My.Application.DoEvents()
        Timer2.Enabled = True
        Do
            If Timer2.Enabled = False Then Exit Do
            Application.DoEvents()
        Loop
        Label3.Visible = False
        ProgressBar1.Visible = False
        If lang.Text = "1" Then
            If installFailed = 1 Then
                Label5.Text = "The installation of ""Kaminfeuer Comprehensive Edition 5"" could not be completed."
                Button2.Text = "Close"
            Else
                Label5.Text = "The installation of ""Kaminfeuer Comprehensive Edition 5"" was successfully completed."
            End If
        ElseIf installFailed = 1 Then
            Label5.Text = "Die Installation von ""Kaminfeuer Comprehensive Edition 5"" konnte nicht abgeschlossen werden."
            Button2.Text = "Schließen"
        Else
            Label5.Text = "Die Installation von ""Kaminfeuer Comprehensive Edition 5"" wurde erfolgreich abgeschlossen."
        End If
        ' Form3 appears only for upgrades from 5.0 through 5.3, and only after success. Last_Data
        ' is removed before it opens.
        If showV54news = 1 And installFailed = 0 Then
            DeleteSetting("Kaminfeuer Comprehensive Edition 5", "Temporary", "Last_Data")
            Form3.ShowDialog()
        End If
        Button1.Enabled = False
        Button2.Enabled = True
        If installFailed = 1 Then
        Else
            Dim docName As String
            Dim wshShell, desktopLink, docLink
            Dim userDir As String
            ' Fresh installs and repairs wipe every saved setting. The two p_ac values are read
            ' before the wipe and written back if they are not empty. Updates keep all settings.
            If isUpdate = 0 Or isRepair = 1 Then
                Dim acCode0 As String = GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "p_ac0", "")
                Dim acCode As String = GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "p_ac", "")
                DeleteSetting("Kaminfeuer Comprehensive Edition 5")
                SaveSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "1st_exec", 1)
                If lang.Text = "1" Then
                    SaveSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Language", "EN")
                Else
                    SaveSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Language", "DE")
                End If
                If Len(acCode0) > 0 Then SaveSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "p_ac0", acCode0)
                If Len(acCode) > 0 Then SaveSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "p_ac", acCode)
            End If
            ' Button2_Click compares against this version string to detect a repeat install.
            SaveSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Version", "5.4.0.2")
            ' Created only when absent, so a user's edits survive updates and repairs.
            If Not My.Computer.FileSystem.FileExists(instDir & "\Kaminfeuer5.additional") Then
                FileOpen(1, instDir & "\Kaminfeuer5.additional", OpenMode.Output)
                If lang.Text = "1" Then
                    PrintLine(1, "# Insert instructions here. See Operation Manual for further information.")
                Else
                    PrintLine(1, "# Fügen Sie hier Anweisungen ein. Weitere Informationen finden Sie in der Bedienungsanleitung.")
                End If
                PrintLine(1, "")
                PrintLine(1, "")
                FileClose(1)
            End If
            docName = "Dokumentation - Kaminfeuer"
            If lang.Text = "1" Then docName = "Documentation - Kaminfeuer"
            ' WScript.Shell is used late-bound to create .lnk files. WindowStyle 1 opens the
            ' target in a normal window.
            wshShell = CreateObject("WScript.Shell")
            desktopLink = wshShell.CreateShortcut(My.Computer.FileSystem.SpecialDirectories.Desktop & "\Kaminfeuer Comprehensive Edition 5.lnk")
            desktopLink.TargetPath = instDir & "Kaminfeuer5.exe"
            desktopLink.WindowStyle = 1
            desktopLink.IconLocation = instDir & "Kaminfeuer5.exe"
            desktopLink.Save()
            docLink = wshShell.CreateShortcut(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & docName & ".lnk")
            docLink.TargetPath = instDir & "Kaminfeuer5_Ext.exe"
            docLink.Arguments = "/doc"
            docLink.WindowStyle = 1
            docLink.IconLocation = instDir & "Kaminfeuer5_Ext.exe"
            docLink.Save()
            ' userDir is the parent of the Documents folder with a trailing backslash, found by
            ' scanning back to the last backslash. Example: C:\Users\name\Documents gives
            ' C:\Users\name\. The Start Menu path below is built from it.
            userDir = ""
            For z As Integer = Len(FileIO.SpecialDirectories.MyDocuments) To 1 Step -1
                If Strings.Right(Strings.Left(FileIO.SpecialDirectories.MyDocuments, z), 1) = "\" Then
                    userDir = Strings.Left(FileIO.SpecialDirectories.MyDocuments, z)
                    Exit For
                End If
            Next
            ' If the Documents path contains no backslash, no Start Menu entries are created.
            If Len(userDir) > 0 Then
                ' A shortcut with the older German uninstall name is removed before the new set is
                ' created.
                If System.IO.File.Exists(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\Kaminfeuer Comprehensive Edition 5 deinstallieren.lnk") Then
                    System.IO.File.Delete(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\Kaminfeuer Comprehensive Edition 5 deinstallieren.lnk")
                End If
                Dim uninstName As String = "Deinstallieren - Kaminfeuer Comprehensive Edition 5"
                If lang.Text = "1" Then uninstName = "Uninstall Kaminfeuer Comprehensive Edition 5"
                Dim tourName As String = "Produkttour - Kaminfeuer Comprehensive Edition 5"
                If lang.Text = "1" Then tourName = "Product Tour - Kaminfeuer Comprehensive Edition 5"
                docName = "Dokumentation - Kaminfeuer Comprehensive Edition 5"
                If lang.Text = "1" Then docName = "Documentation - Kaminfeuer Comprehensive Edition 5"
                Dim extName As String = "Erweiterungen herunterladen - Kaminfeuer Comprehensive Edition 5"
                If lang.Text = "1" Then extName = "Download Extensions - Kaminfeuer Comprehensive Edition 5"
                Dim tvName As String = "Auf TV wiedergeben - Kaminfeuer Comprehensive Edition 5"
                If lang.Text = "1" Then tvName = "Play on TV - Kaminfeuer Comprehensive Edition 5"
                ' MkDir fails if the folder exists, and that error is passed over. CreateDirectory
                ' then makes sure the folder exists either way.
                MkDir(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5")
                My.Computer.FileSystem.CreateDirectory(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\")
                Dim startLink = wshShell.CreateShortcut(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\Kaminfeuer Comprehensive Edition 5.lnk")
                startLink.TargetPath = instDir & "Kaminfeuer5.exe"
                startLink.WindowStyle = 1
                startLink.IconLocation = instDir & "Kaminfeuer5.exe"
                startLink.Save()
                Dim tourLink = wshShell.CreateShortcut(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\" & tourName & ".lnk")
                tourLink.TargetPath = instDir & "Kaminfeuer5_Tour.exe"
                tourLink.WindowStyle = 1
                tourLink.IconLocation = instDir & "Kaminfeuer5_Tour.exe"
                tourLink.Save()
                ' The uninstall entry starts the main executable with /uninst. The documentation
                ' and extension entries use Kaminfeuer5_Ext.exe with /doc and /ext.
                Dim uninstLink = wshShell.CreateShortcut(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\" & uninstName & ".lnk")
                uninstLink.TargetPath = instDir & "Kaminfeuer5.exe"
                uninstLink.Arguments = "/uninst"
                uninstLink.WindowStyle = 1
                uninstLink.IconLocation = instDir & "Kaminfeuer5.exe"
                uninstLink.Save()
                Dim docStartLink = wshShell.CreateShortcut(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\" & docName & ".lnk")
                docStartLink.TargetPath = instDir & "Kaminfeuer5_Ext.exe"
                docStartLink.Arguments = "/doc"
                docStartLink.WindowStyle = 1
                docStartLink.IconLocation = instDir & "Kaminfeuer5_Ext.exe"
                docStartLink.Save()
                Dim extLink = wshShell.CreateShortcut(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\" & extName & ".lnk")
                extLink.TargetPath = instDir & "Kaminfeuer5_Ext.exe"
                extLink.Arguments = "/ext"
                extLink.WindowStyle = 1
                extLink.IconLocation = instDir & "Kaminfeuer5_Ext.exe"
                extLink.Save()
                Dim tvLink = wshShell.CreateShortcut(userDir & "AppData\Roaming\Microsoft\Windows\Start Menu\Programs\Kaminfeuer Comprehensive Edition 5\" & tvName & ".lnk")
                tvLink.TargetPath = instDir & "Kaminfeuer2TV.exe"
                tvLink.WindowStyle = 1
                tvLink.IconLocation = instDir & "Kaminfeuer2TV.exe"
                tvLink.Save()
            End If
            If lang.Text = "1" Then
                Button2.Text = "Finish"
            Else
                Button2.Text = "Fertig"
            End If
            CheckBox2.Visible = True
            ' The screensaver option is hidden and unticked when the full OS name contains any of
            ' these three phrases, compared case-insensitively. Unticking matters because
            ' Button2_Click checks only Enabled and Checked.
            If InStr(" " & My.Computer.Info.OSFullName, "Windows Core", CompareMethod.Text) > 0 Or InStr(" " & My.Computer.Info.OSFullName, "Windows 10X", CompareMethod.Text) > 0 Or InStr(" " & My.Computer.Info.OSFullName, "Windows 10 X", CompareMethod.Text) > 0 Then
                CheckBox3.Visible = False
                CheckBox3.Checked = False
            Else
                CheckBox3.Visible = True
            End If
            Label4.Visible = True
            Me.Refresh()
            ' A repair has just cleared all settings above, and this message reports that.
            If isRepair = 1 Then
                If lang.Text = "1" Then
                    MsgBox("The repair is finished now. The application has been reset to factory settings.", vbInformation, Me.Text)
                Else
                    MsgBox("Die Reparatur ist jetzt abgeschlossen. Die Anwendung wurde auf die Werkseinstellungen zurückgesetzt.", vbInformation, Me.Text)
                End If
            End If
        End If
        ' Saved whether or not the install succeeded, so later runs start with the flag already
        ' set.
        If notSupportedCountry = 1 Then SaveSetting("Kaminfeuer Comprehensive Edition 5", "Boot", "Confirmed_not_USA_or_Canada", 1)
        ' From here on, Button2_Click and FormClosing both let the form close.
        readyToQuit = 1
        If installFailed = 1 Then
            If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", 1) = 0 Then
            Else
                Beep()
            End If
        End If
        ' Button2 now acts as Finish or Close, depending on the caption set above. Button2_Click
        ' checks that caption.
        Button2.Enabled = True
        Button2.Focus()
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Opens the privacy page in the browser through explorer in the chosen language. Shell does
    ''' not wait for it.
    ''' </summary>
    Private Sub LinkLabel4_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        If lang.Text = "1" Then
            Shell("explorer ""https://www.vendor.example/privacy.php""", vbNormalFocus, False)
        Else
            Shell("explorer ""https://www.vendor.example/datenschutz.php""", vbNormalFocus, False)
        End If
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' In English mode, a click while SelectionStart lies within 378–403 or 550–580 of the
    ''' agreement text unticks acceptance and loads the German agreement. Unticking disables Next
    ''' again through CheckBox1_CheckedChanged. In German mode, clicks are ignored.
    ''' </summary>
    Private Sub RichTextBox1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseDown
        On Error Resume Next
        If lang.Text = "1" Then
            If RichTextBox1.SelectionStart >= 378 And RichTextBox1.SelectionStart <= 403 Or _
               RichTextBox1.SelectionStart >= 550 And RichTextBox1.SelectionStart <= 580 Then
                CheckBox1.Checked = False
                RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\EULA_DE.rtf")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs once: the first tick only disables it, which ends the waiting loop in Timer1.
    ''' </summary>
    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        On Error Resume Next
        Timer2.Enabled = False
    End Sub
    ''' <summary>
    ''' Panel2 is the custom close button, and a left click sends the form through FormClosing. With
    ''' laterX set the close is allowed, and End then stops the process outright, including the
    ''' Button2_Click wait loop still on the call stack.
    ''' </summary>
    Private Sub Panel2_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.WindowState = FormWindowState.Minimized Then Exit Sub
            Me.Close()
            If laterX = 1 Then
                If isUpdate = 0 Then
                    If lang.Text = "1" Then
                        Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/v5_installation_complete.php?lang=en""", vbNormalNoFocus, False)
                    Else
                        Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/v5_installation_complete.php""", vbNormalNoFocus, False)
                    End If
                End If
                End
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cancel follows the same rule as Panel2. With laterX set, though, it ends the process without
    ''' calling Me.Close first, and otherwise Me.Close brings up the abort question.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        If laterX = 1 Then
            If isUpdate = 0 Then
                If lang.Text = "1" Then
                    Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/v5_installation_complete.php?lang=en""", vbNormalNoFocus, False)
                Else
                    Shell("explorer.exe ""https://www.vendor.example/kaminfeuer/v5_installation_complete.php""", vbNormalNoFocus, False)
                End If
            End If
            End
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Plays the start sound once, asynchronously, unless Weather is 0.
    ''' </summary>
    Private Sub Timer3_Tick(sender As System.Object, e As System.EventArgs) Handles Timer3.Tick
        On Error Resume Next
        Timer3.Enabled = False
        If GetSetting("Kaminfeuer Comprehensive Edition 5", "Settings", "Weather", 1) = 0 Then
        Else
            Dim sp As New System.Media.SoundPlayer(My.Application.Info.DirectoryPath & "\Setup0")
            sp.Load() : sp.Play()
        End If
    End Sub
    ''' <summary>
    ''' Drops TopMost on the first tick, so the window stays on top only until then.
    ''' </summary>
    Private Sub Timer4_Tick(sender As System.Object, e As System.EventArgs) Handles Timer4.Tick
        On Error Resume Next
        Timer4.Enabled = False
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' A drag can start only above Step0. A press anywhere else stores -99, so Form1_MouseMove
    ''' ignores it.
    ''' </summary>
    Private Sub Form1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        On Error Resume Next
        If e.Y < Step0.Top Then
            oldX = e.X
            oldY = e.Y
        Else
            oldX = -99
            oldY = -99
        End If
    End Sub
    ''' <summary>
    ''' Moves the window by the pointer's offset from the press point. Example: pressed at (100, 10)
    ''' and now at (110, 12), Left grows by 10 and Top by 2. Because e is relative to the form, the
    ''' offset drops back toward zero after each move.
    ''' </summary>
    Private Sub Form1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If oldX = -99 And oldY = -99 Then Exit Sub
            Me.Left = Me.Left - (oldX - e.X)
            Me.Top = Me.Top - (oldY - e.Y)
        End If
    End Sub
    ''' <summary>
    ''' Fades in by 10 percent per tick and stops after ten ticks, when t reaches exactly 100.
    ''' </summary>
    Private Sub Timer5_Tick(sender As System.Object, e As System.EventArgs) Handles Timer5.Tick
        On Error Resume Next
        t += 10
        Me.Opacity = t / 100
        If t = 100 Then Timer5.Enabled = False
    End Sub
    ''' <summary>
    ''' Quotes are stripped from the link text so it stays a single quoted argument to explorer.
    ''' </summary>
    Private Sub RichTextBox1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Shell("explorer.exe """ & Replace(e.LinkText, """", "") & """", vbNormalFocus, False)
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub Panel2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
    End Sub
End Class
